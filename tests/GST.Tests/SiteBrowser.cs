using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace GST.Tests
{
    /// <summary>A browser of a site on this machine (011 on 127.0.0.1:8080, 015 on 8081): its cookies, no automatic
    /// redirects, and the page it last read.</summary>
    class SiteBrowser
    {
        public readonly CookieContainer Cookies = new CookieContainer();
        readonly HttpClient http;
        protected string lastPage = "";

        public SiteBrowser(int port) =>
            http = new HttpClient(new HttpClientHandler { CookieContainer = Cookies, AllowAutoRedirect = false }) { BaseAddress = new Uri("http://127.0.0.1:" + port) };

        /// <summary>Runs the part's start script, which hosts its site and starts what it needs.</summary>
        public static void Start(string part)
        {
            var start = Process.Start(new ProcessStartInfo(Path.Combine(Repo.Root, part, "start")) { UseShellExecute = false, RedirectStandardOutput = true });
            start.StandardOutput.ReadToEnd();
            start.WaitForExit();
            if (start.ExitCode != 0) throw new InvalidOperationException(part + "/start failed");
        }

        public HttpResponseMessage Get(string path) => http.GetAsync(path).Result;

        /// <summary>The page's text; it must answer 200.</summary>
        public string Page(string path)
        {
            var r = Get(path);
            Assert.True(r.StatusCode == HttpStatusCode.OK, path + ": " + r.StatusCode + " " + Regex.Match(r.Content.ReadAsStringAsync().Result, "<title>.*?</title>|Description:[^<]*").Value);
            return lastPage = r.Content.ReadAsStringAsync().Result;
        }

        /// <summary>Posts a form of name, value pairs.</summary>
        public HttpResponseMessage Post(string path, params string[] fields) =>
            Send(path, new FormUrlEncodedContent(Enumerable.Range(0, fields.Length / 2).Select(i => new KeyValuePair<string, string>(fields[2 * i], fields[2 * i + 1]))));

        public HttpResponseMessage Send(string path, HttpContent content) => http.PostAsync(path, content).Result;
    }
}
