// Stand-in for the maker's live-update server, which can't be had: serves the files of a folder (the version
// file gstliveupdate.xml and the update archives) over HTTP on 127.0.0.1, as 007_DALNOVO downloads them.
// Usage: mono LiveUpdate.exe <folder> [port]   (port 8091 unless given)
using System;
using System.IO;
using System.Net;

namespace LiveUpdate
{
    static class Program
    {
        static void Main(string[] args)
        {
            string folder = Path.GetFullPath(args.Length > 0 ? args[0] : ".");
            int port = args.Length > 1 ? int.Parse(args[1]) : 8091;
            var listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            listener.Start();
            Console.WriteLine("Serving " + folder + " on http://127.0.0.1:" + port + "/");
            while (true)
            {
                HttpListenerContext context = listener.GetContext();
                try
                {
                    Serve(folder, context);
                }
                catch (Exception ex)
                {
                    Console.WriteLine(ex.Message);
                }
                context.Response.Close();
            }
        }

        /// <summary>GET /a/b.zip answers with the file a/b.zip under the folder, or 404.</summary>
        static void Serve(string folder, HttpListenerContext context)
        {
            string file = Path.GetFullPath(Path.Combine(folder, Uri.UnescapeDataString(context.Request.Url.AbsolutePath).TrimStart('/')));
            Console.WriteLine(context.Request.HttpMethod + " " + context.Request.Url.AbsolutePath);
            if (!file.StartsWith(folder + Path.DirectorySeparatorChar) || !File.Exists(file))
            {
                context.Response.StatusCode = 404;
                return;
            }
            byte[] content = File.ReadAllBytes(file);
            context.Response.ContentLength64 = content.Length;
            context.Response.OutputStream.Write(content, 0, content.Length);
        }
    }
}
