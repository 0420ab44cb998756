// Stand-in for the tax portal that 015's registration site talks to and that can't be had here: an HTTP server on
// 127.0.0.1 (settings in App.config) with the portal's calls that the site makes.
//   GET  /master/jursd/state/<code>          the state's wards, from <Data>/wards.json: {"data":[{"n":[ward, ...]}]}
//   GET  /master/registration/ifsc/<IFSC>    the branch, from <Data>/ifsc.json: {"data":[{"n":address,"b":bank}]}
//   GET  /services/captcha                   a new captcha for the caller's session (cookie "portal-session"): a JPEG
//                                            of the code, which also stands in its comment (so a test can read it)
//   POST /services/authenticate              {username, password, captcha}: the session's captcha must match (any
//                                            login is taken); the session is then signed in
//   POST /services/registration              a signed-in session's registration (JSON with its "pan"): kept as
//                                            <Kept>/registration/<n>.json; answers its ARN
//   GET  /services/logout                    ends the sign-in
//   POST /services/search/status             {stcd, type "pan", value, captcha}: the status of the latest registration
//                                            kept for that PAN in that state
// A captcha serves for one check. Errors answer 4xx with {"message": ...}.
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace GstPortal
{
    static class Program
    {
        class Session { public string Captcha; public bool SignedIn; }

        static readonly Dictionary<string, Session> sessions = new Dictionary<string, Session>();
        static readonly Random random = new Random();
        static string data, kept;

        static void Main()
        {
            data = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ConfigurationManager.AppSettings["Data"]);
            kept = Path.Combine(ConfigurationManager.AppSettings["Kept"], "registration");
            Directory.CreateDirectory(kept);
            var listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + ConfigurationManager.AppSettings["Port"] + "/");
            listener.Start();
            while (true)
            {
                HttpListenerContext context = listener.GetContext();
                HttpListenerResponse response = context.Response;
                byte[] body;
                try
                {
                    string id = context.Request.Cookies["portal-session"]?.Value;
                    if (id == null || !sessions.ContainsKey(id))
                    {
                        sessions[id = Guid.NewGuid().ToString("N")] = new Session();
                        response.SetCookie(new Cookie("portal-session", id, "/"));
                    }
                    response.ContentType = "application/json; charset=utf-8";
                    body = Answer(context.Request, response, sessions[id]);
                }
                catch (Exception e)
                {
                    response.StatusCode = 500;
                    body = Message(e.Message);
                }
                response.OutputStream.Write(body, 0, body.Length);
                response.Close();
            }
        }

        static byte[] Answer(HttpListenerRequest request, HttpListenerResponse response, Session session)
        {
            string path = request.Url.AbsolutePath.TrimEnd('/');
            JObject posted = request.HttpMethod == "POST" ? JObject.Parse(new StreamReader(request.InputStream, Encoding.UTF8).ReadToEnd()) : null;
            if (path.StartsWith("/master/jursd/state/"))
            {
                JToken wards = List("wards.json")[path.Substring(20)];
                return Json(new { data = wards == null ? new object[0] : new object[] { new { n = wards } } });
            }
            if (path.StartsWith("/master/registration/ifsc/"))
            {
                JToken branch = List("ifsc.json")[path.Substring(26).ToUpperInvariant()];
                return Json(new { data = branch == null ? new object[0] : new object[] { branch } });
            }
            switch (path)
            {
                case "/services/captcha":
                    response.ContentType = "image/jpeg";
                    return CaptchaImage(session.Captcha = new string(Enumerable.Range(0, 6).Select(i => "ABCDEFGHJKLMNPQRSTUVWXYZ23456789"[random.Next(32)]).ToArray()));
                case "/services/authenticate" when posted != null:
                    if (!CaptchaMatches(session, posted)) return Refuse(response, 400, "Enter the characters shown in the image.");
                    session.SignedIn = true;
                    return Json(new { status = 1 });
                case "/services/registration" when posted != null:
                    if (!session.SignedIn) return Refuse(response, 401, "Your session has expired. Please sign in again.");
                    if (string.IsNullOrWhiteSpace((string)posted["pan"])) return Refuse(response, 400, "PAN is required.");
                    int n = Directory.GetFiles(kept, "*.json").Length + 1;
                    string arn = "AA" + posted["stcd"] + DateTime.Now.ToString("ddMMyy") + n.ToString("D7");
                    posted["arn"] = arn;
                    File.WriteAllText(Path.Combine(kept, n + ".json"), posted.ToString());
                    return Json(new { arn });
                case "/services/logout":
                    session.SignedIn = false;
                    return Json(new { status = 1 });
                case "/services/search/status" when posted != null:
                    if (!CaptchaMatches(session, posted)) return Refuse(response, 400, "Enter the characters shown in the image.");
                    string pan = ((string)posted["value"] ?? "").ToUpperInvariant();
                    JObject found = Directory.GetFiles(kept, "*.json").OrderBy(f => int.Parse(Path.GetFileNameWithoutExtension(f))).Select(f => JObject.Parse(File.ReadAllText(f)))
                        .LastOrDefault(r => ((string)r["pan"] ?? "").ToUpperInvariant() == pan && (string)r["stcd"] == (string)posted["stcd"] && (string)posted["type"] == "pan");
                    if (found == null) return Refuse(response, 404, "No registration application found for this PAN.");
                    return Json(new { status = "ARN " + found["arn"] + ": Pending for Processing" });
            }
            return Refuse(response, 404, "Not found");
        }

        static JObject List(string file) => JObject.Parse(File.ReadAllText(Path.Combine(data, file)));

        /// <summary>Whether the posted captcha is the one the session was last given (any case); it serves once.</summary>
        static bool CaptchaMatches(Session session, JObject posted)
        {
            bool matches = session.Captcha != null && string.Equals(session.Captcha, (string)posted["captcha"], StringComparison.OrdinalIgnoreCase);
            session.Captcha = null;
            return matches;
        }

        /// <summary>A JPEG of the code, the code also in its comment segment (FF FE) right after the start of image.</summary>
        static byte[] CaptchaImage(string code)
        {
            using (var bitmap = new Bitmap(140, 40))
            using (var g = Graphics.FromImage(bitmap))
            using (var font = new Font(FontFamily.GenericMonospace, 20, FontStyle.Bold))
            using (var jpeg = new MemoryStream())
            {
                g.Clear(Color.White);
                g.DrawString(code, font, Brushes.DarkBlue, 8, 5);
                bitmap.Save(jpeg, ImageFormat.Jpeg);
                byte[] image = jpeg.ToArray(), comment = Encoding.ASCII.GetBytes(code);
                byte[] segment = { 0xFF, 0xFE, 0, (byte)(comment.Length + 2) };
                return image.Take(2).Concat(segment).Concat(comment).Concat(image.Skip(2)).ToArray();
            }
        }

        static byte[] Refuse(HttpListenerResponse response, int status, string message)
        {
            response.StatusCode = status;
            return Message(message);
        }

        static byte[] Message(string message) => Json(new { message });

        static byte[] Json(object value) => Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(value));
    }
}
