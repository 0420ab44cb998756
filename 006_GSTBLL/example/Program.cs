using System;
using System.Threading;

namespace GSTBLL.Example
{
    /// <summary>
    /// GSTBLL.Example.exe server [port] [database] [seats]: the server side (002 behind its licence check),
    /// until it is ended. GSTBLL.Example.exe [server] [desk] [database]: the client, through 006 and that server.
    /// </summary>
    static class Program
    {
        [STAThread]
        static int Main(string[] args)
        {
            if (args.Length > 0 && args[0] == "server")
            {
                int port = args.Length > 1 ? int.Parse(args[1]) : Constants.Port, seats = args.Length > 3 ? int.Parse(args[3]) : 1;
                string database = args.Length > 2 ? args[2] : "gstbll_example";
                if (!new ServerHost().Publish(port, database, seats))
                    return 1;
                Console.WriteLine("WGSTServer published on port " + port + " (database " + database + ", " + seats + " seat(s)); end it with Ctrl+C");
                Thread.Sleep(Timeout.Infinite);
            }
            return Jobs.Run(args.Length > 0 ? args[0] : "127.0.0.1", args.Length > 1 ? args[1] : Environment.MachineName, args.Length > 2 ? args[2] : "gstbll_example");
        }
    }
}
