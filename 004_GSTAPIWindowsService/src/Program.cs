/*
 * Entry point that either registers the service or runs it. Started from a console, it installs on
 * -install or uninstalls on -uninstall through ManagedInstallerClass, using this executable's
 * path, and does nothing for other arguments or none. Started by the Service Control Manager, it
 * hosts Service1.
 */
using System.Configuration.Install;
using System.Reflection;
using System.ServiceProcess;

namespace GST_API_WindowsService
{
    static class Program
    {
        static void Main(string[] args)
        {
            if (System.Environment.UserInteractive)
            {
                if (args.Length > 0)
                {
                    switch (args[0])
                    {
                        case "-install":
                            ManagedInstallerClass.InstallHelper(new string[] { Assembly.GetExecutingAssembly().Location });
                            break;
                        case "-uninstall":
                            ManagedInstallerClass.InstallHelper(new string[] { "/u", Assembly.GetExecutingAssembly().Location });
                            break;
                    }
                }
            }
            else
            {
                ServiceBase[] servicesToRun = new ServiceBase[]
                {
                        new Service1()
                };
                ServiceBase.Run(servicesToRun);
            }
        }
    }
}
