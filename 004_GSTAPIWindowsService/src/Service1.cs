/*
 * Windows service that runs a polling job on a timer. The interval, the job to run and the
 * database type come from setting/ConfigFile.xml in the application folder. The interval is read
 * once, at construction; the other two are read on every tick. Each tick stops the timer and runs
 * either an upload or the full fetch, insert, upload and response sequence chosen by IsService. It
 * logs any exception and restarts the timer in finally, so no new tick is scheduled while a run is
 * in progress.
 */
using GSTDALC;
using GSTUtility;
using System;
using System.IO;
using System.ServiceProcess;
using System.Timers;
using System.Xml;
using Timer = System.Timers.Timer;

namespace GST_API_WindowsService
{
    public partial class Service1 : ServiceBase
    {
        Timer timer1 = null;
        string ServiceOption = string.Empty;

        public Service1()
        {
            InitializeComponent();
            timer1 = new Timer();
            double TimePeriod = GetTimePeriod();
            // TimePeriod is in minutes: the default of 1 gives 60000 ms, and a setting of 5 gives
            // 300000 ms. Timer.Interval throws on 0 or below, which would make construction fail.
            timer1.Interval = 60000 * TimePeriod;
            timer1.Elapsed += new ElapsedEventHandler(this.timer1_Tick);
            timer1.Enabled = true;
        }

        protected override void OnStart(string[] args)
        {
            UtilityFunction.WriteErrorLog("Service : On Start Called");
            timer1.Enabled = true;
        }

        public void timer1_Tick(object sender, ElapsedEventArgs e)
        {
            UtilityFunction.WriteErrorLog("Call");
            // Disabled first so no further Elapsed event is raised while this run is still
            // working. The finally block turns the timer back on whatever happens.
            timer1.Enabled = false;
            GetJSONData_And_Insert getdata = new GetJSONData_And_Insert();
            InsertedData_And_Upload uploaddata = new InsertedData_And_Upload();
            Upload_Response _Upload_Response = new Upload_Response();

            try
            {
                // Both settings are reread on each tick, so edits to the config file take effect
                // on the next run without a restart.
                ServiceOption = GetServiceOption();
                SetDataBaseType();
                // Option "1" only uploads. Option "2" inserts fetched data, then uploads, then
                // processes the upload response. Any other value, including the empty string from
                // a missing file or node, is only logged.
                if (ServiceOption == "1")
                {
                    uploaddata.UploadData();
                }
                else if (ServiceOption == "2")
                {
                    // An exception in one step skips the remaining steps for this tick.
                    getdata.InsertData();
                    uploaddata.UploadData();
                    _Upload_Response.UploadResponse();
                }
                else
                {
                    UtilityFunction.WriteErrorLog("Service Error : Not Defind");
                }
            }
            catch (Exception Exception)
            {
                UtilityFunction.WriteErrorLog("Service Error : " + Exception.Message);
                if (Exception.InnerException != null) UtilityFunction.WriteErrorLog("Service Error : " + Exception.InnerException.Message);
            }
            finally
            {
                timer1.Enabled = true;
            }
        }

        /// <summary>
        /// Maps DatabaseType "1" to SQL Server and "2" to MySQL. Any other value, a missing node or
        /// file, or a load error leaves BaseDALC's current type unchanged, and such errors are not
        /// logged.
        /// </summary>
        private void SetDataBaseType()
        {
            UtilityFunction.WriteErrorLog("SetDataBaseType Called : ");
            string DBType = string.Empty;
            if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + "/setting/ConfigFile.xml"))
            {
                try
                {
                    XmlDocument xd = new XmlDocument();
                    xd.Load(AppDomain.CurrentDomain.BaseDirectory + "/setting/ConfigFile.xml");
                    XmlNode sd = xd.SelectSingleNode("ServerConfig/DatabaseType");
                    if (sd != null)
                    {
                        DBType = sd.InnerText;
                    }
                    UtilityFunction.WriteErrorLog("DatabaseType : " + DBType);
                    if (DBType == "1")
                    {
                        BaseDALC.SetDBType(BaseDALC.DatabaseType.SQLServer);
                    }
                    else if (DBType == "2")
                    {
                        BaseDALC.SetDBType(BaseDALC.DatabaseType.MySQLServer);
                    }
                }
                catch (Exception)
                {
                }
            }
        }

        /// <summary>
        /// Returns the IsService text, or an empty string when the file or node is missing. A load
        /// error reaches the catch in timer1_Tick.
        /// </summary>
        private string GetServiceOption()
        {
            string _ServiceOption = string.Empty;
            if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + "/setting/ConfigFile.xml"))
            {
                XmlDocument xd = new XmlDocument();
                xd.Load(AppDomain.CurrentDomain.BaseDirectory + "/setting/ConfigFile.xml");
                XmlNode sd = xd.SelectSingleNode("ServerConfig/IsService");
                if (sd != null)
                {
                    _ServiceOption = UtilityFunction.DBNullToStr(sd.InnerText);
                }
            }
            return _ServiceOption;
        }

        /// <summary>
        /// Called from the constructor outside any try, so an unreadable file makes construction
        /// throw. With no file or node, the period stays at 1 minute.
        /// </summary>
        private double GetTimePeriod()
        {
            double _TimePeriod = 1;
            if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + "/setting/ConfigFile.xml"))
            {
                XmlDocument xd = new XmlDocument();
                xd.Load(AppDomain.CurrentDomain.BaseDirectory + "/setting/ConfigFile.xml");
                XmlNode sd = xd.SelectSingleNode("ServerConfig/TimePeriod");
                if (sd != null)
                {
                    _TimePeriod = UtilityFunction.DBNullTodouble(sd.InnerText);
                }
            }
            return _TimePeriod;
        }

        protected override void OnStop()
        {
            UtilityFunction.WriteErrorLog("Windows Service Stoped");
            timer1.Enabled = false;
        }

        /// <summary>
        /// Starts the service logic without the Service Control Manager, which here only enables
        /// the timer.
        /// </summary>
        public void OnDebug()
        {
            OnStart(null);
        }
    }
}
