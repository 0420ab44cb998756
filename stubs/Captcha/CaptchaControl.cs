// Stand-in for the MSCaptcha captcha control (not served by any registry): each rendering draws a new random
// code, kept in the session, shown as plain text; ValidateCaptcha compares what the user typed with the code
// last shown and sets UserValidated.
using System;
using System.Security.Cryptography;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace MSCaptcha
{
    public class CaptchaControl : WebControl
    {
        const string Letters = "ABCDEFGHJKLMNPQRSTUVWXYZ23456789";

        public int CaptchaLength { get; set; } = 5;
        public bool UserValidated { get; private set; }

        string SessionKey => "Captcha:" + UniqueID;

        public void ValidateCaptcha(string userEntry)
        {
            string code = Page.Session[SessionKey] as string;
            UserValidated = code != null && string.Equals(code, userEntry, StringComparison.OrdinalIgnoreCase);
            Page.Session.Remove(SessionKey);
        }

        protected override HtmlTextWriterTag TagKey => HtmlTextWriterTag.Span;

        protected override void RenderContents(HtmlTextWriter writer)
        {
            var bytes = new byte[CaptchaLength];
            using (var random = RandomNumberGenerator.Create()) random.GetBytes(bytes);
            var code = new char[CaptchaLength];
            for (int i = 0; i < code.Length; i++) code[i] = Letters[bytes[i] % Letters.Length];
            Page.Session[SessionKey] = new string(code);
            writer.Write(code);
        }
    }
}
