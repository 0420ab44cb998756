/*
 * Installer for the WebtelServiceUtil service that starts the service as soon as installation
 * finishes.
 */
using System.Configuration.Install;
using System.ServiceProcess;

namespace GST_API_WindowsService
{
    [System.ComponentModel.RunInstallerAttribute(true)]
    public partial class ProjectInstaller : System.Configuration.Install.Installer
    {
        /// <summary>
        /// Created only to hold the service name for ServiceController and never added to
        /// Installers. Its name must match the designer's serviceInstaller1.ServiceName, or the
        /// start looks up the wrong service.
        /// </summary>
        private readonly ServiceInstaller serviceInstaller;

        public ProjectInstaller()
        {
            // Subscribed on the installer as a whole, so it fires after every installer in
            // Installers has run.
            AfterInstall += new InstallEventHandler(ServiceInstaller_AfterInstall);

            serviceInstaller = new ServiceInstaller();

            //---------------------- Set the service name. ------------------------
            serviceInstaller.ServiceName = "WebtelServiceUtil";
            //---------------------------------------------------------------------
            InitializeComponent();
        }

        private void ServiceInstaller_AfterInstall(object sender, InstallEventArgs e)
        {
            using (ServiceController sc = new ServiceController(serviceInstaller.ServiceName))
            {
                // Asks the Service Control Manager to start the service just installed.
                // ServiceController.Start throws if the service cannot be started.
                sc.Start();
            }
        }

        private void serviceInstaller1_AfterInstall(object sender, InstallEventArgs e)
        {
        }
    }
}
