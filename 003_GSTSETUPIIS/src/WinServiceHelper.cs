/*
 * Finds and starts one Windows service on a given machine. CheckServiceExist must run first: it
 * fetches the machine's services and stores the matching controller in MyServiceSc, which the
 * status and start methods all read. RunWndService starts the service and then repeats the lookup,
 * so later status checks use a fresh controller.
 */
using System;
using System.Linq;
using System.ServiceProcess;
using System.Windows.Forms;

namespace GSTSETUPIIS
{
    public enum ServiceStatus
    {
        Exist = 0,
        NotExist = 1,
        Unknown = 2,
        Exception = 3
    }
    public class WinServiceHelper
    {
        public ServiceController MyServiceSc { get; set; }

        private string _ServiceName;
        private string _MachineName;

        private ServiceController[] scServices;

        public WinServiceHelper()
        {
            _ServiceName = "";
            _MachineName = "";
            scServices = null;

        }
        /// <summary>
        /// Disposes every controller from the most recent GetServices call, including the one held
        /// in MyServiceSc.
        /// </summary>
        ~WinServiceHelper()
        {
            if (scServices != null)
            {
                foreach (ServiceController sc in scServices)
                {
                    try { sc.Dispose(); }
                    catch { }
                }
            }
        }
        public WinServiceHelper(string ServiceName, string MachineName)
        {
            _ServiceName = ServiceName;
            _MachineName = MachineName;
            scServices = null;
        }
        public ServiceStatus CheckServiceExist()
        {
            ServiceStatus ReturnResult = ServiceStatus.Unknown;
            ServiceController sttemp;
            try
            {
                scServices = System.ServiceProcess.ServiceController.GetServices(_MachineName);
                // Upper-casing both names makes the match ignore case. When nothing matches,
                // MyServiceSc keeps whatever it held before.
                sttemp = scServices.Where(s => s.ServiceName.ToUpper() == _ServiceName.ToUpper()).FirstOrDefault();
                if (sttemp != null)
                {
                    MyServiceSc = sttemp;
                    ReturnResult = ServiceStatus.Exist;
                }
                else
                    ReturnResult = ServiceStatus.NotExist;
            }
            catch (System.ComponentModel.Win32Exception win32Ex)
            {
                // Access errors, lookup errors and bad machine names all map to
                // ServiceStatus.Exception, which is kept separate from NotExist.
                ReturnResult = ServiceStatus.Exception;
            }
            catch (InvalidOperationException)
            {
                ReturnResult = ServiceStatus.Exception;
            }
            catch (ArgumentException)
            {
                ReturnResult = ServiceStatus.Exception;
            }
            finally
            {
                sttemp = null;
            }
            return ReturnResult;
        }
        /// <summary>
        /// Returns false both when no lookup has found the service yet and when the service is in
        /// any state other than Running.
        /// </summary>
        public bool CheckServiceRuning()
        {
            bool retVlaue = false;
            if (MyServiceSc != null)
                if (MyServiceSc.Status == ServiceControllerStatus.Running)
                    retVlaue = true;

            return retVlaue;
        }
        public bool CheckServiceStoped()
        {
            bool retVlaue = false;
            if (MyServiceSc != null)
                if (MyServiceSc.Status == ServiceControllerStatus.Stopped)
                    retVlaue = true;

            return retVlaue;
        }
        public void RunWndService()
        {
            try
            {
                // A start is requested only when the service is neither Running nor StartPending.
                // The wait then allows up to one minute (TimeSpan of 0 days, 0 hours, 1 minute, 0
                // seconds). A timeout, or a null MyServiceSc, is swallowed by the catch.
                if ((MyServiceSc.Status != ServiceControllerStatus.Running) && (MyServiceSc.Status != ServiceControllerStatus.StartPending))
                    MyServiceSc.Start();

                MyServiceSc.WaitForStatus(ServiceControllerStatus.Running, new TimeSpan(0, 0, 1, 0));
            }
            catch (Exception ex)
            {

            }
            // Fetches the service list again so MyServiceSc holds a new controller whose Status
            // shows the state after the start attempt.
            CheckServiceExist();
        }      
    }
}
