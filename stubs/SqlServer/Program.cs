// Stand-in for Microsoft SQL Server, which can't be had on these machines: it listens on 127.0.0.1 for
// TDS, the protocol SqlClient speaks, and runs what it receives on MariaDB, one MariaDB database per
// SQL Server database (lower-cased name). Settings in SqlServerStandIn.exe.config; the option "--port N" overrides
// the port.
using System;
using System.Configuration;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace SqlServerStandIn
{
    static class Program
    {
        static void Main(string[] args)
        {
            int port = int.Parse(ConfigurationManager.AppSettings["Port"] ?? "1433");
            for (int i = 0; i + 1 < args.Length; i++)
                if (args[i] == "--port") port = int.Parse(args[i + 1]);
            string mariaDb = ConfigurationManager.AppSettings["MariaDb"];
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" + port);
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                new Thread(() => new Session(client, mariaDb).Run()) { IsBackground = true }.Start();
            }
        }
    }
}
