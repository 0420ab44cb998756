using System;
using System.ServiceProcess;
using Brasatia;
using GST_Brasatia;
using BrasatiaException;

namespace GST_API_WindowsService
{
    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        static void Main(string[] args)
        {
            if (Environment.UserInteractive)
            {
                GST_API_WindowsService s = new GST_API_WindowsService();
                System.Threading.Thread.Sleep(2000);
                s.StartService(args);
            }
            else
            {
                ServiceBase[] ServicesToRun;
                ServicesToRun = new ServiceBase[] 
                    { 
                        new GST_API_WindowsService() ,
                        
                    };
                ServiceBase.Run(ServicesToRun);
            }
            
        }

    }
}
