/*
 * Sets up a local MySQL server and the application's database during setup. InstallMySql silently
 * installs MySQL from bundled MSI files, configures the instance and grants root access.
 * CheckandRunMysql uses WinServiceHelper to start the Windows service. The instance methods read
 * server, user, password and port from an XML config file under the startup folder, through
 * GetConnectionString. They use that to test a connection, create the service database and run DDL
 * statements from an XML document. Most steps log through Utility.WriteLog and report failure as
 * false instead of throwing, so callers must check the return values.
 */
using System;
using System.Windows.Forms;
using MySql.Data.MySqlClient;
using System.IO;
using System.Xml;
using System.Text.RegularExpressions;
namespace GSTSETUPIIS
{
    public class GSTApplicatationClass
    {
        System.Windows.Forms.DialogResult Result;

        /// <summary>
        /// Returns true only when a connection to the server's built-in "mysql" database opens with
        /// the configured credentials. Any exception, including one from reading the config, is
        /// logged and gives false.
        /// </summary>
        public bool CheckMySqlDatabase()
        {
            bool result = false;

            try
            {
                Utility.WriteLog("GSTApplicatationClass/CheckMySqlDatabase", "Method is called.");

                result = CheckDbConnection();
            }
            catch (Exception ex)
            {
                Utility.WriteLog("GSTApplicatationClass/CheckMySqlDatabase", ex.Message.ToString());
            }

            return result;
        }

        /// <summary>
        /// Opens a connection and closes it at once, only to test that the server can be reached.
        /// It behaves like CheckDatabase("mysql") but logs under its own name.
        /// </summary>
        private bool CheckDbConnection()
        {
            bool result = false;

            Utility.WriteLog("GSTApplicatationClass/CheckDbConnection", "Method is called.");

            // The connection string names the "mysql" system database, which every MySQL server
            // has, so success depends only on the server address, port and credentials.
            string conStr = GetConnectionString("mysql");

            Utility.WriteLog("GSTApplicatationClass/CheckDbConnection", "Connection string from config file: " + HidePassword(conStr));

            try
            {
                MySqlConnection myConnection = new MySqlConnection(conStr);

                myConnection.Open();
                myConnection.Close();

                result = true;

                Utility.WriteLog("GSTApplicatationClass/CheckDbConnection", "MySQL connection was successfully open.");
            }
            catch (Exception ex)
            {
                result = false;

                Utility.WriteLog("GSTApplicatationClass/CheckDbConnection", "MySQL connection unsuccessful with Error: " + ex.Message);
            }

            return result;
        }

        /// <summary>
        /// Starts the local Windows service through WinServiceHelper if the service exists but is
        /// not running, then reports whether it is running. A missing service, or one that is not
        /// running after the helper's one-minute wait, gives false.
        /// </summary>
        public static bool CheckandRunMysql()
        {
            Utility.WriteLog("GSTApplicatationClass/CheckandRunMysql", "Method is called.");

            bool result = false;
            WinServiceHelper ws = new WinServiceHelper("WEBTELGST", "localhost");

            ServiceStatus serviceStatus = ws.CheckServiceExist();

            if (serviceStatus == ServiceStatus.Exist)
            {
                if (ws.CheckServiceRuning() == false)
                {
                    ws.RunWndService();
                }
                // RunWndService ends by fetching the service list again, so this check reads a
                // fresh status and not the one captured before the start request.
                result = ws.CheckServiceRuning();
            }
            else
            {
                Utility.WriteLog("GSTApplicatationClass/CheckandRunMysql", "Win Service not exist.");
            }

            ws = null;

            return result;
        }

        /// <summary>
        /// Installs MySQL offline when its install folder is missing, then configures the instance
        /// and root access. If the folder already exists, nothing is installed and true is
        /// returned. The steps run in a fixed order: run the MSI, place my.ini, run the instance
        /// config, then run the grant query. Each step after the MSI runs only while
        /// blnmsifileInstall is still true, so one failure skips the rest.
        /// </summary>
        public static bool InstallMySql()
        {
            Utility.WriteLog("GSTApplicationClass/InstallMySql", "Method is called.");

            bool blnSuccess = true;
            string strDiveLetter = "C";
            string tmpDiveLetter = strDiveLetter;
            string fullMySqlPath = "";
            string programFilesFolder = "";

            //Check if file name "mytemp.ini" present in folder

            if (File.Exists(Path.Combine(Application.StartupPath, mdl_global.GSTWinServiceName, "Tools", "mytemp.ini")))
            {
                // A stale copy from an earlier run is removed first. A failed delete is ignored
                // because the copy below overwrites the file anyway.
                try
                {
                    //If found find it, delete it.
                    Utility.WriteLog("GSTApplicationClass/InstallMySql", "mytemp.ini file found, going to deleted this file.");
                    File.Delete(Path.Combine(Application.StartupPath, mdl_global.GSTWinServiceName, "Tools", "mytemp.ini"));

                }
                catch { }
            }
            try
            {
                // Setup works on a copy, so the bundled my.ini is left untouched. If this copy
                // fails, the later existence check on mytemp.ini is what stops the install.
                File.Copy(Path.Combine(Application.StartupPath, mdl_global.GSTWinServiceName, "Tools", "my.ini"), Path.Combine(Application.StartupPath, mdl_global.GSTWinServiceName, "Tools", "mytemp.ini"), true);
                Utility.WriteLog("GSTApplicationClass/InstallMySql", "Copied my.ini file.");

            }
            catch
            {
                Utility.WriteLog("GSTApplicationClass/InstallMySql", "Exception in copying my.ini file.");
            }
            if (tmpDiveLetter.Trim().Length == 0)
            {
                tmpDiveLetter = strDiveLetter;
            }
            // With the fixed "C" drive letter this gives C:\Program Files\MySQL\MySQL Server 5.5
            // on both 32-bit and 64-bit systems. Only programFilesFolder depends on bitness.
            fullMySqlPath = tmpDiveLetter;
            fullMySqlPath += ":\\Program Files\\MySQL\\MySQL Server 5.5";
            if (Environment.Is64BitOperatingSystem == true)
            {
                tmpDiveLetter += ":\\Program Files (x86)";
            }
            else
            {
                tmpDiveLetter += ":\\Program Files";
            }
            // programFilesFolder is "C:\Program Files (x86)" on a 64-bit OS and "C:\Program Files"
            // otherwise. It later selects which MSI to run.
            programFilesFolder = tmpDiveLetter;

            // Makes sure a MySQL folder exists under the bitness-specific Program Files folder.
            // Strings.Left(..., 1) takes just the drive letter back out of tmpDiveLetter. Errors
            // from creating the folder are ignored.
            if (Environment.Is64BitOperatingSystem == false)
            {
                if (!System.IO.Directory.Exists(Microsoft.VisualBasic.Strings.Left(tmpDiveLetter, 1) + ":\\Program Files\\MySQL"))
                {
                    try
                    {
                        System.IO.Directory.CreateDirectory(Microsoft.VisualBasic.Strings.Left(tmpDiveLetter, 1) + ":\\Program Files\\MySQL");
                    }
                    catch (System.Exception ex)
                    {
                    }
                }
            }
            else
            {
                if (Environment.Is64BitOperatingSystem == true)
                {
                    if (!System.IO.Directory.Exists(Microsoft.VisualBasic.Strings.Left(tmpDiveLetter, 1) + ":\\Program Files (x86)\\MySQL"))
                    {
                        try
                        {
                            System.IO.Directory.CreateDirectory(Microsoft.VisualBasic.Strings.Left(tmpDiveLetter, 1) + ":\\Program Files (x86)\\MySQL");
                        }
                        catch (System.Exception ex)
                        {
                        }
                    }
                }
            }
            // The install runs only when the server folder is absent. Running setup again on a
            // machine that already has the folder skips every step and leaves blnSuccess true.
            if (!System.IO.Directory.Exists(fullMySqlPath))
            {
                //'Offline Installation
                Utility.WriteLog("InstallMySql", "Installed MySql in case of Single User");
                bool blnmsifileInstall = true;
                string Source = null;
                string mySqlInstallDir = fullMySqlPath + "\\";
                string tempQuery = "GRANT ALL PRIVILEGES ON *.* TO 'root'@'%' IDENTIFIED BY 'ROOT_PASSWORD_PLACEHOLDER' WITH GRANT OPTION;";
                // On a 64-bit OS programFilesFolder equals "C:\Program Files (x86)", so
                // mysql64.msi is chosen; otherwise mysql.msi is used. Both files come from the
                // Tools folder under GSTWinServiceName beside the executable.
                if (programFilesFolder == strDiveLetter + ":\\Program Files (x86)")
                {
                    Source = Application.StartupPath + "\\" + mdl_global.GSTWinServiceName + "\\Tools\\mysql64.msi";
                }
                else
                {
                    Source = Application.StartupPath + "\\" + mdl_global.GSTWinServiceName + "\\Tools\\mysql.msi";
                }
                System.Diagnostics.Process aProcess = new System.Diagnostics.Process();
                try
                {
                    Utility.WriteLog("InstallMySql", "Install MySQL msi File");
                    Utility.WriteLog("InstallMySql", "/i \"" + Source + "\" /qn INSTALLDIR=\"" + mySqlInstallDir + "\" /L \"" + Application.StartupPath + "\\MSI-MySQL-Log.txt\"");

                    // msiexec runs with /i (install), /qn (no UI), INSTALLDIR set to the server
                    // folder and /L writing a log under the GSTWinServiceName folder. WaitForExit
                    // blocks setup until the installer finishes.
                    aProcess.StartInfo.FileName = "msiexec";
                    aProcess.StartInfo.Arguments = "/i \"" + Source + "\" /qn INSTALLDIR=\"" + mySqlInstallDir + "\" /L \"" + Application.StartupPath + "\\" + mdl_global.GSTWinServiceName + "\\MSI-MySQL-Log.txt\"";
                    aProcess.Start();
                    aProcess.WaitForExit();
                    Utility.WriteLog("InstallMySql", "Install MySQL msi File Completed");
                }
                catch (System.Exception ex)
                {
                    // Only an exception from starting the process or waiting on it counts as
                    // failure. The installer's exit code is not read.
                    blnmsifileInstall = false;
                    Utility.WriteLog("InstallMySql", "Problem Install MySQL msi File Completed");
                }

                try
                {
                    if (blnmsifileInstall == true)
                    {
                        Utility.WriteLog("InstallMySql", "Move My ini file to " + mySqlInstallDir);
                        // The copy made earlier is placed in the install folder as my.ini for the
                        // instance configuration. This File.Copy overload does not overwrite, so
                        // an existing my.ini makes it throw and marks the install as failed.
                        if (File.Exists(Application.StartupPath + "\\" + mdl_global.GSTWinServiceName + "\\Tools\\mytemp.ini"))
                        {
                            try
                            {
                                File.Copy(Application.StartupPath + "\\" + mdl_global.GSTWinServiceName + "\\Tools\\mytemp.ini", mySqlInstallDir + "\\my.ini");
                            }
                            catch (System.Exception ex)
                            {
                                Utility.WriteLog("InstallMySql", "Error : " + ex.ToString());
                                blnmsifileInstall = false;
                            }
                        }
                        else
                        {
                            Utility.WriteLog("InstallMySql", "My ini file not found in find target");
                            blnmsifileInstall = false;
                        }
                    }
                }
                catch (System.Exception ex)
                {
                    Utility.WriteLog("InstallMySql", "Error :" + ex.ToString());
                    blnmsifileInstall = false;
                }

                try
                {
                    if (blnmsifileInstall == true)
                    {
                        //'Run mysqlinstanceconfig.exe for InstanceInstall
                        Utility.WriteLog("InstallMySql", "Install MySQL Instance File");
                        aProcess = new System.Diagnostics.Process();
                        // Runs the instance configuration tool from the newly installed bin
                        // folder. It passes the my.ini placed above, port 3312, a root password
                        // and the same Windows service name that CheckandRunMysql later looks for.
                        aProcess.StartInfo.FileName = mySqlInstallDir + "bin\\mysqlinstanceconfig.exe";
                        aProcess.StartInfo.Arguments = "-i -q \" - l" + Application.StartupPath + "\\" + mdl_global.GSTWinServiceName + "\\mysql_install_log.txt\" \"-nMySQL Server 5.5\" \"-p" + fullMySqlPath + "\" -v5.5.56 \" - c" + mySqlInstallDir + "my.ini\" ServerType=DEVELOPMENT DatabaseType=INNODB  ConnectionUsage=DSS Port=3312 ServiceName=WEBTELGST RootPassword=ROOT_PASSWORD_PLACEHOLDER";
                        aProcess.Start();
                        aProcess.WaitForExit();
                        Utility.WriteLog("InstallMySql", "Install MySQL Instance File Completed");
                    }
                }
                catch (System.Exception ex)
                {
                    blnmsifileInstall = false;
                    Utility.WriteLog("InstallMySql", "Problem Install MySQL Instance File");
                }

                try
                {
                    if (blnmsifileInstall == true)
                    {
                        Utility.WriteLog("InstallMySql", "Set Password and Services to MySQL");
                        // Uses the mysql client to run tempQuery as root. The query grants all
                        // privileges to root from any host ('%'), so root can also log in from
                        // other machines.
                        aProcess = new System.Diagnostics.Process();
                        aProcess.StartInfo.FileName = mySqlInstallDir + "bin\\mysql.exe";
                        aProcess.StartInfo.Arguments = "-uroot -pROOT_PASSWORD_PLACEHOLDER -e \"" + tempQuery + "\"";
                        aProcess.Start();
                        aProcess.WaitForExit();
                        Utility.WriteLog("InstallMySql", "Set Password and Services to MySQL Completed");
                    }
                    Utility.WriteLog("InstallMySql", "Installation of MySql Completed in case of Single User");
                }
                catch (System.Exception ex)
                {
                    blnmsifileInstall = false;
                    Utility.WriteLog("InstallMySql", "Problem in Set Password and Services to MySQL");
                }
                // The result is whatever flag value survived all the steps, so a failure at any
                // step returns false.
                blnSuccess = blnmsifileInstall;
            }
            return blnSuccess;
        }

        /// <summary>
        /// Runs CreateDatabase and then CreateTables; CreateTables runs even when CreateDatabase
        /// returns false. The result is true only when both report success. CreateTables connects
        /// to the service database, so if that database is absent it fails to connect and returns
        /// false.
        /// </summary>
        public bool CreateDbTables()
        {
            bool result = false;

            bool isDbCreated = false;
            bool isTableCreated = false;

            try
            {
                Utility.WriteLog("GSTApplicationClass/CreateDbTables", "Method is called.");

                isDbCreated = CreateDatabase();
                isTableCreated = CreateTables();

                Utility.WriteLog("GSTApplicationClass/CreateDbTables", "Is Database created: " + isDbCreated.ToString() + "<>Is Table created: " + isTableCreated.ToString());

                if (isDbCreated && isTableCreated)
                {
                    result = true;
                }
            }
            catch (Exception ex)
            {
                Utility.WriteLog("GSTApplicationClass/CreateDbTables", "Exception: " + ex.Message);
            }

            return result;
        }

        /// <summary>
        /// The server must first be reachable through the "mysql" database. If it is not, false is
        /// returned without trying to create anything. A service database that already exists
        /// counts as success.
        /// </summary>
        private bool CreateDatabase()
        {
            bool result = false;

            Utility.WriteLog("GSTApplicationClass/CreateDatabase", "Method is called.");

            if (CheckDatabase("mysql"))
            {
                Utility.WriteLog("GSTApplicationClass/CreateDatabase", "mysql database found successfully.");

                if (!CheckDatabase(mdl_global.ServiceDbName))
                {
                    Utility.WriteLog("GSTApplicationClass/CreateDatabase", "Win Service database not found. Going to create with the name: " + mdl_global.ServiceDbName);

                    try
                    {
                        // The name comes straight from mdl_global.ServiceDbName. The statement
                        // runs over a connection to the "mysql" database because the target
                        // database does not exist yet.
                        string createDbCommand = "Create Database " + mdl_global.ServiceDbName;

                        MySqlConnection conn = new MySqlConnection(GetConnectionString("mysql"));
                        MySqlCommand comm = new MySqlCommand();

                        conn.Open();

                        comm.CommandText = createDbCommand;
                        comm.CommandType = System.Data.CommandType.Text;
                        comm.Connection = conn;

                        comm.ExecuteNonQuery();
                        conn.Close();

                        // Success is confirmed by actually connecting to the new database, not by
                        // trusting ExecuteNonQuery alone.
                        result = CheckDatabase(mdl_global.ServiceDbName);

                        Utility.WriteLog("GSTApplicationClass/CreateDatabase", "Win Service database created successfully.");
                    }
                    catch (Exception ex)
                    {
                        result = false;
                        Utility.WriteLog("GSTApplicationClass/CreateDatabase", "Error in creating database. Exception: " + ex.Message);
                    }
                }
                else
                {
                    result = true;
                    Utility.WriteLog("GSTApplicationClass/CreateDatabase", "Win service database is already exist with the name: " + mdl_global.ServiceDbName);
                }
            }

            return result;
        }

        /// <summary>
        /// Treats "the database exists" as "a connection naming it opens". A wrong password or a
        /// stopped server therefore also reads as a missing database.
        /// </summary>
        private bool CheckDatabase(string dbName)
        {
            bool result = false;

            Utility.WriteLog("GSTApplicatationClass/CheckDatabase", "Method is called with Database Name: " + dbName);

            string conStr = GetConnectionString(dbName);

            Utility.WriteLog("GSTApplicatationClass/CheckDatabase", "Connection String: " + HidePassword(conStr));

            try
            {
                MySqlConnection myConnection = new MySqlConnection(conStr);

                myConnection.Open();
                myConnection.Close();

                result = true;

                Utility.WriteLog("GSTApplicatationClass/CheckDatabase", "Database found successfully.");
            }
            catch (Exception ex)
            {
                result = false;

                Utility.WriteLog("GSTApplicatationClass/CheckDatabase", "Exception: " + ex.Message);
            }

            return result;
        }

        /// <summary>
        /// Builds a MySQL connection string for dbName from setting\ConfigFile.xml in the
        /// GSTWinServiceName folder beside the executable. If the file is absent, an empty string
        /// is returned. If any of the Server, UserID, Password or Port nodes is missing,
        /// SelectSingleNode returns null and InnerText throws; the error is logged and an empty
        /// string is returned.
        /// </summary>
        private string GetConnectionString(string dbName)
        {
            string result = string.Empty;
            string ConString = string.Empty;

            try
            {
                Utility.WriteLog("GSTApplicatationClass/GetConnectionString", "Method is called.");

                // Here result holds only the config file path. The value actually returned is
                // ConString.
                result = Application.StartupPath + "\\" + mdl_global.GSTWinServiceName + "\\setting\\ConfigFile.xml";

                Utility.WriteLog("GSTApplicatationClass/GetConnectionString", "Configuration file path: " + result);

                if (File.Exists(result))
                {
                    Utility.WriteLog("GSTApplicatationClass/GetConnectionString", "Config file found.");

                    XmlDocument doc = new XmlDocument();
                    doc.Load(result);

                    string Server = doc.SelectSingleNode("ServerConfig/Configuration/Server").InnerText;
                    string UserID = doc.SelectSingleNode("ServerConfig/Configuration/UserID").InnerText;
                    string Password = doc.SelectSingleNode("ServerConfig/Configuration/Password").InnerText;
                    string Port = doc.SelectSingleNode("ServerConfig/Configuration/Port").InnerText;

                    // For example, Server=localhost, UserID=root, Port=3312 and dbName "webgst"
                    // give "Server=localhost;Database=webgst;User
                    // ID=root;Password=...;Pooling=true;Max Pool Size=30;Min Pool
                    // Size=5;Port=3312". Pooling keeps up to 30 connections for each distinct
                    // string.
                    ConString = string.Format(@"Server={0};Database={1};User ID={2};Password={3};Pooling=true;Max Pool Size=30;Min Pool Size=5;Port={4}", Server, dbName, UserID, Password, Port);

                    Utility.WriteLog("GSTApplicatationClass/GetConnectionString", "Connection string: " + HidePassword(ConString));

                }

            }
            catch (Exception ex)
            {
                Utility.WriteLog("GSTApplicatationClass/GetConnectionString", "Exception: " + ex.Message);

            }

            return ConString;
        }

        /// <summary>
        /// Masks the password before a connection string is logged. The case-insensitive pattern
        /// replaces "Password=" and everything up to the next semicolon, so
        /// "Server=a;password=xyz;Port=1" becomes "Server=a;Password=*****;Port=1". Null or empty
        /// input is returned unchanged.
        /// </summary>
        private static string HidePassword(string conStr)
        {
            if (string.IsNullOrEmpty(conStr))
            {
                return conStr;
            }

            return Regex.Replace(conStr, "Password=[^;]*", "Password=*****", RegexOptions.IgnoreCase);
        }

        /// <summary>
        /// Executes each DDL statement from the CreateTable.xml content, one per strSQL element in
        /// document order, over a single connection to the service database. A failing statement is
        /// logged and the loop moves on, so result reflects only the last non-empty statement. With
        /// three statements where the second fails and the third succeeds, the method returns true.
        /// It returns false when there are no non-empty statements, the content is null or blank,
        /// or the connection fails to open.
        /// </summary>
        private bool CreateTables()
        {
            Utility.WriteLog("GSTApplicationClass/CreateTables", "Method is called.");


            bool result = false;
            try
            {

                MySqlConnection myConnection;
                MySqlCommand myCommand;
                string tmpDDLquery = null;
                int xmlTableNodeCounter = 0;
                XmlDocument xmldoc = new XmlDocument();
                XmlNodeList xmlnode = null;
                string errMessage = "";


                //first fetch content from external XML file that contains DDL queries
                string strContent = AccessQuery.DataStructure_STR("CreateTable.xml");

                Utility.WriteLog("GSTApplicationClass/CreateTables", "XML file content length: " + (strContent == null ? 0 : strContent.Length));

                // Null and blank content both stop here, so LoadXml never receives them.
                if (strContent == null)
                {
                    return false;
                }

                if (strContent.Trim().Length == 0)
                {
                    return false;
                }

                //load external xml file into xml document
                xmldoc.LoadXml(strContent);

                //Get tables info from xml document
                xmlnode = xmldoc.GetElementsByTagName("strSQL");

                Utility.WriteLog("GSTApplicationClass/CreateTables", "XML node count: " + xmlnode.Count);

                //Connect with WEBGST Database
                myConnection = new MySqlConnection(GetConnectionString(mdl_global.ServiceDbName));

                myConnection.Open();

                Utility.WriteLog("GSTApplicationClass/CreateTables", "Successfully connected with WEBGST database.");

                //going to create tables one by one as per its definition
                for (xmlTableNodeCounter = 0; xmlTableNodeCounter <= xmlnode.Count - 1; xmlTableNodeCounter++)
                {
                    try
                    {
                        tmpDDLquery = xmlnode[xmlTableNodeCounter].InnerText.Trim();
                        // Elements that are empty or whitespace-only trim to nothing and are
                        // skipped without changing result.
                        if (tmpDDLquery.Length > 0)
                        {
                            //make the data command to execute insert or update query
                            try
                            {
                                myCommand = new MySqlCommand();
                                myCommand.Connection = myConnection;
                                myCommand.CommandType = System.Data.CommandType.Text;
                                myCommand.CommandText = tmpDDLquery;
                                myCommand.ExecuteNonQuery();

                                myCommand = null;

                                result = true;
                            }
                            catch (Exception ex)
                            {
                                Utility.WriteLog("GSTApplicationClass/CreateTables", "Exception in query execution: " + ex.Message);

                                result = false;

                                errMessage = "";

                                if (ex.InnerException != null)
                                {
                                    Utility.WriteLog("GSTApplicationClass/CreateTables", "InnerException in query execution: " + ex.InnerException.Message);

                                    errMessage = ex.InnerException.Message;
                                }
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        Utility.WriteLog("GSTApplicationClass/CreateTables", "Exception in fetching query from xml: " + ex.Message);

                        errMessage = "";

                        if (ex.InnerException != null)
                        {
                            Utility.WriteLog("GSTApplicationClass/CreateTables", "InnerException in fetching query from xml: " + ex.InnerException.Message);

                            errMessage = ex.InnerException.Message;
                        }
                    }
                }

                myConnection.Close();
                myConnection = null;
            }
            catch (Exception ex)
            {
                Utility.WriteLog("GSTApplicationClass/CreateTables", "Exception: " + ex.Message);
            }

            return result;
        }
    }
}
