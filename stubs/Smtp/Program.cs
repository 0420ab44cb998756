// Stand-in for the mail server of the sites (SMTP), which can't be had here: it listens on 127.0.0.1, takes
// every message it is given (any sender, recipient or login) and keeps it in the folder of its setting as
// <time>-<n>.eml, the message as sent, its envelope recipients first as "X-Rcpt-To:" lines.
using System;
using System.Configuration;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace SmtpStandIn
{
    static class Program
    {
        static string folder;
        static int count;

        static void Main()
        {
            folder = ConfigurationManager.AppSettings["Folder"];
            Directory.CreateDirectory(folder);
            var listener = new TcpListener(IPAddress.Loopback, int.Parse(ConfigurationManager.AppSettings["Port"]));
            listener.Start();
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                new Thread(() =>
                {
                    try { Serve(client); }
                    catch (IOException) { }     // the sender hung up
                }) { IsBackground = true }.Start();
            }
        }

        static void Serve(TcpClient client)
        {
            using (client)
            using (var stream = client.GetStream())
            using (var reader = new StreamReader(stream, Encoding.ASCII))
            using (var writer = new StreamWriter(stream, Encoding.ASCII) { NewLine = "\r\n", AutoFlush = true })
            {
                var recipients = new StringBuilder();
                writer.WriteLine("220 localhost SMTP stand-in");
                string line;
                while ((line = reader.ReadLine()) != null)
                {
                    // Any verb not handled below, MAIL among them, is answered 250 OK without
                    // checking its order. A real SMTP server answers an unknown command with an
                    // error and wants MAIL before RCPT and RCPT before DATA.
                    string verb = line.Split(' ')[0].ToUpperInvariant();
                    if (verb == "EHLO") { writer.WriteLine("250-localhost"); writer.WriteLine("250 AUTH LOGIN PLAIN"); }
                    else if (verb == "AUTH") Authenticate(line, reader, writer);
                    else if (verb == "RCPT") { recipients.Append("X-Rcpt-To: " + line.Substring(line.IndexOf(':') + 1).Trim() + "\r\n"); writer.WriteLine("250 OK"); }
                    else if (verb == "DATA")
                    {
                        writer.WriteLine("354 End data with <CR><LF>.<CR><LF>");
                        var message = new StringBuilder(recipients.ToString());
                        while ((line = reader.ReadLine()) != null && line != ".") message.Append((line.StartsWith("..") ? line.Substring(1) : line) + "\r\n");
                        File.WriteAllText(Path.Combine(folder, DateTime.Now.Ticks + "-" + Interlocked.Increment(ref count) + ".eml"), message.ToString());
                        recipients.Clear();
                        writer.WriteLine("250 OK queued");
                    }
                    else if (verb == "QUIT") { writer.WriteLine("221 Bye"); return; }
                    else writer.WriteLine("250 OK");
                }
            }
        }

        /// <summary>Accepts any login: AUTH PLAIN with or without its credentials, AUTH LOGIN's two questions.</summary>
        static void Authenticate(string line, StreamReader reader, StreamWriter writer)
        {
            string[] parts = line.Split(' ');
            if (parts.Length > 1 && parts[1].ToUpperInvariant() == "LOGIN")
            {
                if (parts.Length < 3) { writer.WriteLine("334 VXNlcm5hbWU6"); reader.ReadLine(); }
                writer.WriteLine("334 UGFzc3dvcmQ6");
                reader.ReadLine();
            }
            else if (parts.Length < 3) { writer.WriteLine("334 "); reader.ReadLine(); }
            writer.WriteLine("235 Authentication successful");
        }
    }
}
