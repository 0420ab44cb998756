// The controls of the page's markup that its code uses (the designer declarations no file held).
namespace GstRegistration
{
    public partial class signup
    {
        protected global::MSCaptcha.CaptchaControl Captcha1;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msform;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg;
        protected global::System.Web.UI.HtmlControls.HtmlInputPassword pwd;
        protected global::System.Web.UI.WebControls.TextBox txt_captcha;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtemail;
        protected global::System.Web.UI.HtmlControls.HtmlInputText uid;
    }
}
