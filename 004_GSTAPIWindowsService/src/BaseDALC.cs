/*
 * Runs GST register bookkeeping against SQL Server, MySQL or Oracle, picking the provider from the
 * static AppDatabasetype on every call. Constructors prepare the helper connection objects
 * clsDatabaseUtil, clsMySQLDatabaseUtil and clsOracleDatabaseUtil. Of the shown methods, only
 * InsertNew and the SQL Server path of GetDataSet use them; the other query and update methods
 * open a fresh provider connection from GetAppConnectionString, which rereads
 * setting/ConfigFile.xml on each call. The update methods write push outcomes back to the party
 * master, sale, purchase, credit/debit note and advance tax tables. The database type must be set,
 * through SetDBType or a typed constructor, before an instance is built, because the default value
 * matches no provider. Most failures are swallowed or logged, so callers usually get an empty
 * DataSet, 0 or false instead of an exception.
 */
using System;
using System.Data;
using MySql.Data.MySqlClient;
using System.Data.SqlClient;
using System.Collections.Generic;
using BrasatiaException;
using Oracle.ManagedDataAccess.Client;
using System.Runtime.CompilerServices;
using System.IO;

namespace GST_API_WindowsService
{
    /// <summary>
    /// Every public method checks AppDatabasetype at call time, not the value in force when the
    /// instance was built. Calling SetDBType, or building another instance with a typed
    /// constructor, therefore redirects every existing instance to the new provider.
    /// </summary>
    public class BaseDALC
    {
        /// <summary>
        /// InsertNew points this at the caller's result object. Message, InsertedId and
        /// DatabaseError written through it are what the caller reads after the call.
        /// </summary>
        protected BrasatiaException.BrasatiaException webex;
        /// <summary>
        /// Database name handed to the helper classes: DBOrganisation from the parameterless and
        /// typed constructors, or DBComp followed by the company id from the company constructors.
        /// </summary>
        protected string mdl_dbname;
        /// <summary>
        /// SQL Server helper created by the constructors. InsertNew, InsertChildSQL and GetDataSet
        /// use it, and InsertNew and GetDataSet close it and set it to null when they finish.
        /// </summary>
        protected clsDatabaseUtil con;
        /// <summary>
        /// MySQL helper created by the constructors and used by InsertNew, which runs its
        /// transaction on it and then sets it to null. A second InsertNew on the same instance
        /// finds it null.
        /// </summary>
        protected clsMySQLDatabaseUtil mysqlcon;
        /// <summary>
        /// Oracle helper created by the constructors for the Oracle type.
        /// </summary>
        protected clsOracleDatabaseUtil Oraclecon;
        /// <summary>
        /// Command object that InsertChildSQL rebuilds for each SQL Server insert; InsertNew clears
        /// it in its finally block.
        /// </summary>
        protected SqlCommand cmd;
        /// <summary>
        /// Command object rebuilt for each MySQL parent insert in InsertNew.
        /// </summary>
        protected MySqlCommand mysqlcmd;
        protected Oracle.DataAccess.Client.OracleCommand oraclecmd;
        /// <summary>
        /// Static and shared by all instances. Its default is 0, which matches no enum member.
        /// Until it is set, constructors create no helper, GetDataSet returns an empty DataSet, the
        /// update methods return 0 and InsertNew returns true without touching a database.
        /// </summary>
        public static DatabaseType AppDatabasetype;
        /// <summary>
        /// Server, Database, UserID and Password are filled by GetAppConnectionString and kept
        /// between calls. If a config section is missing, the connection string is built from
        /// whatever the previous call left here; null fields add nothing to the concatenated text.
        /// </summary>
        string Server;
        string Database;
        string UserID;
        string Password;
        /// <summary>
        /// Last connection string built by this instance. It is returned unchanged when the config
        /// file is missing or reading it throws.
        /// </summary>
        string applicationString = string.Empty;
        /// <summary>
        /// Only the MySQL and Oracle config sections set Port, so it stays empty until one of them
        /// is read.
        /// </summary>
        string Port = "";

        /// <summary>
        /// Builds a provider-specific connection string from the XML config file on every call,
        /// with no caching. The DatabaseType element in the file selects the section and format.
        /// This choice is independent of AppDatabasetype, so the file and the static field must
        /// agree for the update methods to reach the right server.
        /// </summary>
        public string GetAppConnectionString()
        {

            // The path is the application base directory plus /setting/ConfigFile.xml. If the file
            // is absent, the method returns the previous string, or an empty one on a new
            // instance.
            if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + "/setting/ConfigFile.xml"))
            {
                try
                {
                    var xmlDoc = new System.Xml.XmlDocument();
                    xmlDoc.Load(AppDomain.CurrentDomain.BaseDirectory + "/setting/ConfigFile.xml");
                    // The element text is compared with "1", "2" and "4", the same numbers as
                    // SQLServer, MySQLServer and ORACLE in the DatabaseType enum. Any other text,
                    // including "3", builds nothing.
                    var xmlNode = xmlDoc.SelectSingleNode("ServerConfig/DatabaseType");
                    if (xmlNode != null)
                    {
                        // Text "1" selects the SQL Server section and format.
                        if (UtilityFunction.DBNullToStr(xmlNode.InnerText) == "1")
                        {
                            var XmlNodeSQL = xmlDoc.SelectSingleNode("ServerConfig/SQLString");
                            if (XmlNodeSQL != null)
                            {
                                // The XmlNode indexer returns the first child element with that
                                // name, or null if there is none. A missing element therefore
                                // throws a NullReferenceException, which the empty catch below
                                // swallows, leaving applicationString as it was.
                                Server = XmlNodeSQL["SystemIp"].InnerText;
                                Database = XmlNodeSQL["DatabaseName"].InnerText;
                                UserID = XmlNodeSQL["UserName"].InnerText;
                                Password = XmlNodeSQL["Password"].InnerText;
                            }
                            // For SystemIp srv, DatabaseName db, UserName u and Password p, this
                            // yields "Data Source=srv;Initial Catalog=db;User
                            // Id=u;Password=p;Integrated Security=False;Connection Timeout=180;".
                            // The login waits up to 180 seconds.
                            applicationString = "Data Source=" + Server + ";Initial Catalog=" + Database + ";User Id=" + UserID + ";Password=" + Password + ";Integrated Security=False;Connection Timeout=180;";
                        }
                        // Text "2" selects the MySQL section, which also needs a Port element.
                        if (UtilityFunction.DBNullToStr(xmlNode.InnerText) == "2")
                        {
                            var XmlNodeMySQL = xmlDoc.SelectSingleNode("ServerConfig/MYSQLString");
                            if (XmlNodeMySQL != null)
                            {
                                Server = XmlNodeMySQL["SystemIp"].InnerText;
                                Database = XmlNodeMySQL["DatabaseName"].InnerText;
                                UserID = XmlNodeMySQL["UserName"].InnerText;
                                Password = XmlNodeMySQL["Password"].InnerText;
                                Port = XmlNodeMySQL["Port"].InnerText;
                            }
                            // Pooling keeps between 5 and 30 MySQL connections per distinct
                            // string. The many open/close pairs in the update methods therefore
                            // reuse pooled connections.
                            applicationString = "Server=" + Server + ";Database=" + Database + ";User ID=" + UserID + ";Password=" + Password + ";Pooling=true;Max Pool Size=30;Min Pool Size=5;Port=" + Port;
                        }
                        // Text "4" selects the Oracle section. The value "3" (MSAccess in the
                        // enum) has no section here.
                        if (UtilityFunction.DBNullToStr(xmlNode.InnerText) == "4")
                        {
                            var XmlNodeORACLE = xmlDoc.SelectSingleNode("ServerConfig/ORACLEString");
                            if (XmlNodeORACLE != null)
                            {
                                Server = XmlNodeORACLE["SystemIp"].InnerText;
                                Database = XmlNodeORACLE["DatabaseName"].InnerText;
                                UserID = XmlNodeORACLE["UserName"].InnerText;
                                Password = XmlNodeORACLE["Password"].InnerText;
                                Port = XmlNodeORACLE["Port"].InnerText;
                            }
                            // Builds an inline Oracle connect descriptor, so no tnsnames entry is
                            // needed. DatabaseName is used as the SERVICE_NAME, and SystemIp and
                            // Port become HOST and PORT of a single TCP address.
                            applicationString = "User Id = " + UserID + "; Password = " + Password + "; Data Source = (DESCRIPTION = (ADDRESS = (PROTOCOL = TCP)(HOST = " + Server + ")(PORT = " + Port + "))(CONNECT_DATA = (SERVICE_NAME = " + Database + ")))";
                        }
                    }
                }
                catch (Exception)
                {
                }
            }
            // Returns the string built on this call, or the one left by an earlier call when
            // nothing matched or an exception stopped the build.
            return applicationString;
        }

        /// <summary>
        /// Runs strselect as plain text with no parameters and returns the filled DataSet. Any
        /// failure yields the empty DataSet created at the start, so an empty result cannot be told
        /// apart from an error.
        /// </summary>
        public DataSet GetDataSet(string strselect)
        {
            var ds = new DataSet();
            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                // MySQL and Oracle use a new provider connection per call, built from the config
                // file rather than from the helpers made by the constructor.
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());
                var cmd = new MySqlCommand(strselect, con);
                try
                {
                    
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        // Hands the already opened command to the MySQL overload, which sets the
                        // timeout and fills the set.
                        ds = GetDataSet(cmd, strselect);
                    
                }
                catch (Exception)
                {
                }
                finally
                {
                    // Closes the per-call connection whether the fill succeeded or not.
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                try
                {
                    // The SQL Server path uses the clsDatabaseUtil helper made by the constructor,
                    // not the config file. It proceeds only when the helper's Open reports true;
                    // otherwise ds stays empty.
                    if (con.Open())
                    {
                        cmd = new SqlCommand(strselect);
                        cmd.CommandType = CommandType.Text;
                        ds = con.GetDataSet(cmd);
                    }
                }
                catch (Exception)
                {
                }
                finally
                {
                    // After closing, con and cmd are set to null, so this instance's SQL Server
                    // helper serves a single call.
                    con.Close();
                    con = null;
                    cmd = null;
                }
            }

            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                // Oracle uses the managed ODP.NET client with a connection built from the config
                // file.
                OracleConnection con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());
                OracleCommand cmd = new Oracle.ManagedDataAccess.Client.OracleCommand(strselect, con);
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    ds = GetDataSet(cmd, strselect);
                }
                catch (Exception ex)
                {
                    // Unlike the other branches, Oracle failures are logged with the connection's
                    // DataSource and the exception message before the empty DataSet is returned.
                    UtilityFunction.WriteErrorLog("ConStr : " + con.DataSource);
                    UtilityFunction.WriteErrorLog("GetDataSet Exception : " + ex.Message);
                }
                finally
                {
                    con.Close();
                }
            }
            // Holds either the filled set or the empty set created at the start.
            return ds;
        }

        /// <summary>
        /// Fills a DataSet through a MySqlDataAdapter on a command whose connection the caller has
        /// already opened. Errors are swallowed and give an empty set.
        /// </summary>
        public DataSet GetDataSet(MySqlCommand Command, string strselect)
        {
            var ds = new DataSet();
            try
            {
                MySqlDataAdapter adap = null;
                // Each command may run for up to 102 seconds before the provider aborts it.
                Command.CommandTimeout = 102;
                adap = new MySqlDataAdapter(Command);
                // Because the connection is already open, the adapter leaves it open after
                // filling, and the caller must close it.
                adap.Fill(ds);
            }
            catch (Exception)
            {
            }

            return ds;
        }

        /// <summary>
        /// Oracle version of the overload above: same 102 second timeout and same empty-set result
        /// on error. The connection is expected to be open already.
        /// </summary>
        public DataSet GetDataSet(OracleCommand Command, string strselect)
        {
            var ds = new DataSet();
            try
            {
                OracleDataAdapter adap = null;
                Command.CommandTimeout = 102;
                adap = new OracleDataAdapter(Command);
                adap.Fill(ds);
            }
            catch (Exception)
            {
            }

            return ds;
        }

        /// <summary>
        /// The numbers match the DatabaseType codes read from ConfigFile.xml in
        /// GetAppConnectionString.
        /// </summary>
        public enum DatabaseType
        {
            SQLServer = 1,
            MySQLServer = 2,
            /// <summary>
            /// No method in this class has a branch for MSAccess. With this value set, every method
            /// does nothing and returns its default result.
            /// </summary>
            MSAccess = 3,
            ORACLE = 4
        };

        /// <summary>
        /// Uses whatever AppDatabasetype already holds, so SetDBType or a typed constructor must
        /// run first. With the default value of 0, none of the branches match and no helper is
        /// created.
        /// </summary>
        public BaseDALC()
        {
            // Each branch prepares a provider connection for the organisation database and then a
            // helper object that InsertNew or GetDataSet later opens.
            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                // DBOrganisation names the organisation database that the helper classes connect
                // to.
                clsMySQLDatabaseUtil.CreateMySQLConnection(GSTApplicatationClass.DBOrganisation);
                // Records the database name used by the helper created on the next line.
                mdl_dbname = GSTApplicatationClass.DBOrganisation;
                mysqlcon = new clsMySQLDatabaseUtil(GSTApplicatationClass.DBOrganisation);
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                // SQL Server sets the name first and then creates the connection and helper from
                // it.
                mdl_dbname = GSTApplicatationClass.DBOrganisation;
                clsDatabaseUtil.CreateSQLConnection(mdl_dbname);
                con = new clsDatabaseUtil(mdl_dbname);
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                // Oracle prepares the connection and helper for the organisation database in the
                // same order as the MySQL branch.
                clsOracleDatabaseUtil.CreateOracleConnection(GSTApplicatationClass.DBOrganisation);
                mdl_dbname = GSTApplicatationClass.DBOrganisation;
                Oraclecon = new clsOracleDatabaseUtil(GSTApplicatationClass.DBOrganisation);
            }
        }

        /// <summary>
        /// Sets the shared database type before building the helpers. Every existing instance
        /// switches to this provider as well.
        /// </summary>
        public BaseDALC(DatabaseType ApplicationDBtype)
        {
            // The branches below read the static field just assigned, not the parameter.
            AppDatabasetype = ApplicationDBtype;
            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                clsMySQLDatabaseUtil.CreateMySQLConnection(GSTApplicatationClass.DBOrganisation);
                mdl_dbname = GSTApplicatationClass.DBOrganisation;
                mysqlcon = new clsMySQLDatabaseUtil(GSTApplicatationClass.DBOrganisation);
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                mdl_dbname = GSTApplicatationClass.DBOrganisation;
                clsDatabaseUtil.CreateSQLConnection(mdl_dbname);
                con = new clsDatabaseUtil(mdl_dbname);
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                clsOracleDatabaseUtil.CreateOracleConnection(GSTApplicatationClass.DBOrganisation);
                mdl_dbname = GSTApplicatationClass.DBOrganisation;
                Oraclecon = new clsOracleDatabaseUtil(GSTApplicatationClass.DBOrganisation);
            }
        }

        /// <summary>
        /// Always uses MySQL and overwrites the static type for all instances. It targets the
        /// company database instead of the organisation database.
        /// </summary>
        public BaseDALC(int compId)
        {
            AppDatabasetype = DatabaseType.MySQLServer;
            // The name is DBComp followed by the id in decimal; for compId 7 it is DBComp's text
            // with "7" appended.
            mdl_dbname = GSTApplicatationClass.DBComp + compId.ToString();
            clsMySQLDatabaseUtil.CreateMySQLConnection(mdl_dbname);
            mysqlcon = new clsMySQLDatabaseUtil(mdl_dbname);
        }
        /// <summary>
        /// Sets the shared database type and prepares helpers for the company database DBComp
        /// followed by compId.
        /// </summary>
        public BaseDALC(DatabaseType ApplicationDBtype, int compId)
        {
            // Like the other typed constructor, this changes the provider for every instance.
            AppDatabasetype = ApplicationDBtype;
            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                mdl_dbname = GSTApplicatationClass.DBComp + compId.ToString();
                clsMySQLDatabaseUtil.CreateMySQLConnection(mdl_dbname);
                mysqlcon = new clsMySQLDatabaseUtil(mdl_dbname);
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                mdl_dbname = GSTApplicatationClass.DBComp + compId.ToString();
                clsDatabaseUtil.CreateSQLConnection(mdl_dbname);
                con = new clsDatabaseUtil(mdl_dbname);
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                mdl_dbname = GSTApplicatationClass.DBComp + compId.ToString();
                clsOracleDatabaseUtil.CreateOracleConnection(mdl_dbname);
                Oraclecon = new clsOracleDatabaseUtil(GSTApplicatationClass.DBOrganisation);
            }
            mdl_dbname = GSTApplicatationClass.DBComp + compId.ToString();
            clsMySQLDatabaseUtil.CreateMySQLConnection(mdl_dbname);
            mysqlcon = new clsMySQLDatabaseUtil(mdl_dbname);
        }
        /// <summary>
        /// Changes the provider for all instances without building helpers. Only instances
        /// constructed afterwards get helpers for the new type.
        /// </summary>
        public static void SetDBType(DatabaseType Dbtype)
        {
            AppDatabasetype = Dbtype;
        }
        /// <summary>
        /// Synchronized locks on the instance, so two threads calling InsertNew on the same object
        /// run one after the other. Calls on different instances are not serialised.
        /// </summary>
        [MethodImpl(MethodImplOptions.Synchronized)]
        public bool InsertNew(List<GSTEntity.EntityPChild> objEntity, ref BrasatiaException.BrasatiaException webexception)
        {
            // Starts true and becomes false only in a rollback path, so a provider other than
            // MySQL or SQL Server returns true.
            bool success = true;
            long id;
            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                try
                {
                    // The caller's object is stored in the field so the whole method writes its
                    // outcome there.
                    webex = webexception;
                    if (mysqlcon.Open())
                    {
                        if (mysqlcon.BeginTransaction())
                        {
                            // Resets InsertedId so a failed run cannot leave an id from an earlier
                            // call.
                            webex.InsertedId = 0;
                            //Insert MasterData
                            foreach (GSTEntity.EntityPChild objPC in objEntity)
                            {
                                // Only the Parents part of each item is inserted here. A null
                                // parent is skipped and leaves Message as it was.
                                var objParent = objPC.Parents;
                                if (objParent != null)
                                {
                                    mysqlcmd = new MySqlCommand();
                                    // The helper builds the insert into the command and reports
                                    // whether it succeeded. When it reports false, the item is
                                    // skipped without a failure.
                                    if (MySqlDatabaseSetup.GetInsertQueryNewAutoIncrement(objParent, ref mysqlcmd))
                                    {
                                        // The scalar result, expected to be the new id, passes
                                        // through DBNullConvert with "I" and is parsed as long. A
                                        // DBNull or non-numeric value leaves id at 0 and so marks
                                        // the item Failed.
                                        long.TryParse(GSTEntity.EntityBase.DBNullConvert((mysqlcon.ExecuteScalar(mysqlcmd)), "I").ToString(), out id);
                                        if (id > 0)
                                        {
                                            // With three parents that get ids 10, 11 and 12,
                                            // Message ends as "Success" and InsertedId as 12, the
                                            // id of the last parent.
                                            webex.Message = "Success";
                                            webex.InsertedId = id;
                                        }
                                        else
                                        {
                                            webex.Message = "Failed";
                                        }
                                    }
                                }
                                // Stops at the first failure so Message stays "Failed" for the
                                // finally block, which then rolls back every earlier insert.
                                if (webex.Message == "Failed") { break; }
                            }

                        }
                        else
                        {
                            // A transaction that cannot be started counts as failure and leads to
                            // a rollback below.
                            webex.Message = "Failed";
                        }
                    }
                    else
                    {
                        // An Open that reports false is recorded the same way as a failed insert.
                        webex.Message = "Failed";
                    }
                }
                catch (Exception ex)
                {
                    // Any exception, including one from a null list, is stored in DatabaseError
                    // and turned into "Failed".
                    webex.DatabaseError = ex.Message;
                    webex.Message = "Failed";
                }
                finally
                {
                    // The commit depends only on the final Message. An empty list or one made only
                    // of null parents leaves the caller's Message untouched, so it commits and
                    // returns true only if the caller passed Message already set to "Success";
                    // otherwise it rolls back and returns false.
                    if (webex.Message == "Success")
                    {
                        mysqlcon.Commit();
                    }
                    else
                    {
                        // Every rolled-back run reports InsertedId 0.
                        webex.InsertedId = 0;
                        if (mysqlcon != null) mysqlcon.RollBack();
                        success = false;
                    }
                    // The helper is closed and then dropped, so this instance has no MySQL helper
                    // for later InsertNew calls.
                    if (mysqlcon != null) mysqlcon.Close();
                    mysqlcon = null;
                    mysqlcmd = null;
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                // Same transaction pattern on the SQL Server helper, with the per-item work moved
                // into InsertChildSQL.
                try
                {
                    webex = webexception;
                    if (con.Open())
                    {
                        if (con.BeginTransaction())
                        {
                            webex.InsertedId = 0;
                            //Insert MasterData
                            foreach (GSTEntity.EntityPChild objPC in objEntity)
                            {
                                // Null items are skipped; their Parents would otherwise be read
                                // from a null reference.
                                if (objPC != null)
                                {
                                    var objParent = objPC.Parents;
                                    // InsertChildSQL writes Message itself, so this branch reads
                                    // the outcome from webex instead of the return value.
                                    if (!InsertChildSQL(objParent))
                                    {
                                        if (webex.Message == "Failed") { break; }
                                    }
                                }
                                // Breaking on the first failure keeps "Failed" in Message so the
                                // finally block rolls back.
                                if (webex.Message == "Failed") { break; }
                            }

                        }
                        else
                        {
                            webex.Message = "Failed";
                        }
                    }
                    else
                    {
                        webex.Message = "Failed";
                    }
                }
                catch (Exception ex)
                {
                    webex.DatabaseError = ex.Message;
                    webex.Message = "Failed";
                }
                finally
                {
                    // Same commit rule as the MySQL branch: the last Message written decides
                    // between commit and rollback.
                    if (webex.Message == "Success")
                    {
                        con.Commit();
                    }
                    else
                    {
                        webex.InsertedId = 0;
                        if (con != null) con.RollBack();
                        success = false;
                    }
                    if (con != null) con.Close();
                    // Dropping the helper after closing means a second SQL Server InsertNew on
                    // this instance has no helper to open.
                    con = null;
                    cmd = null;
                }
            }
            return success;
        }
        /// <summary>
        /// Works out an id for one entity and records it in webex. Rows whose IsDeleteRow is -1
        /// reuse their existing id; all others are inserted through the SQL Server helper and take
        /// the id that the insert returns. The result is true only for an id greater than 0.
        /// </summary>
        private bool InsertChildSQL(GSTEntity.EntityBaseNew obj_Entity)
        {
            bool success = false;
            long id = 0;
            // A new command per entity so no parameters carry over from the previous insert.
            cmd = new SqlCommand();
            // A value of -1 skips the insert entirely and uses GetId. An existing id of 0 or less
            // still counts as failure.
            if (obj_Entity.IsDeleteRow() == -1)
            {
                id = obj_Entity.GetId();
            }
            else
            {
                // If GetInsertQuery cannot build the insert, id stays 0 and the entity is reported
                // as Failed.
                if (clsDatabaseUtil.GetInsertQuery(obj_Entity, ref cmd))
                {
                    // Same conversion as the MySQL path: a DBNull or non-numeric scalar parses to
                    // 0 and counts as failure.
                    long.TryParse(GSTEntity.EntityBase.DBNullConvert((con.ExecuteScalar(cmd)), "I").ToString(), out id);
                }
            }
            if (id > 0)
            {
                // Success overwrites any earlier Message, so after a loop of inserts webex shows
                // the last entity's id.
                webex.Message = "Success";
                webex.InsertedId = id;

                success = true;
                if (obj_Entity.Child.Count > 0)
                {
                }
            }
            else
            {
                // Setting "Failed" here is what makes InsertNew break out of its loop and roll
                // back.
                webex.Message = "Failed";
                return false;
            }
            return success;
        }

        /// <summary>
        /// Records the error message for each failed party by PartyCode, setting IsSuccess to 0 and
        /// stamping ModifyDate. Returns the row count of the last statement run, not a total; an
        /// empty list returns 0.
        /// </summary>
        public int UpdatePartyMasterResult(List<GSTEntity.Push_ErrorList> objErrorList)
        {
            int returnid = 0;

            // All entries share one connection opened once, so an exception on any entry ends the
            // loop and later entries are not updated.
            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                // The connection comes from the config file on every call, not from the
                // constructor's helper.
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());

                try
                {
                    con.Open();
                    foreach (var ErrorEntity in objErrorList)
                    {
                        // IFNULL turns a null PartyCode into an empty string, so a null PartyCode
                        // on the error entry is not matched, while an empty one matches rows whose
                        // code is null or empty.
                        var cmd = new MySqlCommand("Update gst_partymaster set IsSuccess=0 ,ErrorMsg=?ErrorMsg,ModifyDate=NOW() WHERE IFNULL(PartyCode,'')=?PartyCode", con);
                        cmd.Parameters.AddWithValue("?ErrorMsg", ErrorEntity.ErrorMessage);
                        cmd.Parameters.AddWithValue("?PartyCode", ErrorEntity.PartyCode);
                        cmd.CommandType = CommandType.Text;
                        // Each assignment replaces the previous count. With three entries updating
                        // 2, 0 and 1 rows, the method returns 1.
                        returnid = cmd.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    // The failure is logged and the count reached so far is still returned.
                    UtilityFunction.WriteErrorLog("BaseDALC => UpdatePartyMasterResult Exception: " + ex.Message);
                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                // Same per-entry update for SQL Server, with @ names and getdate() for the
                // timestamp.
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());
                try
                {
                    con.Open();

                    foreach (var ErrorEntity in objErrorList)
                    {
                        // ISNULL gives the same null-to-empty match as the MySQL branch.
                        var cmd = new SqlCommand("Update gst_partymaster set IsSuccess=0 ,ErrorMsg=@ErrorMsg,ModifyDate=getdate() WHERE Isnull(PartyCode,'')=@PartyCode", con);
                        cmd.Parameters.AddWithValue("@ErrorMsg", ErrorEntity.ErrorMessage);
                        cmd.Parameters.AddWithValue("@PartyCode", ErrorEntity.PartyCode);
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("BaseDALC => UpdatePartyMasterResult Exception: " + ex.Message);
                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                // Oracle version with : placeholders and SYSDATE. Failures here are swallowed
                // without a log entry.
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());

                try
                {
                    con.Open();
                    foreach (var ErrorEntity in objErrorList)
                    {
                        // Oracle stores an empty string as NULL, so NVL(PartyCode,'') leaves nulls
                        // as NULL and rows with no PartyCode do not match here. ODP.NET binds
                        // parameters by position unless BindByName is set, so the Add order below
                        // must follow the order of the placeholders.
                        var cmd = new OracleCommand("Update gst_partymaster set IsSuccess=0 ,ErrorMsg=:ErrorMsg,ModifyDate=SYSDATE WHERE NVL(PartyCode,'')= :PartyCode", con);
                        cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("ErrorMsg", ErrorEntity.ErrorMessage));
                        cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("PartyCode", ErrorEntity.PartyCode));
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                }
                catch (Exception)
                {
                }
                finally
                {
                    con.Close();
                }
            }
            // The last statement's count, or 0 when nothing ran or the first statement failed.
            return returnid;
        }

        /// <summary>
        /// Marks the given party rows as done: IsSuccess and IsCompleted become 1, ErrorMsg is
        /// cleared and ModifyDate is stamped. allIds is a comma-separated id list. The return value
        /// is the row count of the last statement executed.
        /// </summary>
        public int UpdatePartyMasterSet(string allIds)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());

                // FIND_IN_SET matches ID against the whole list in one statement, so "3,7,12"
                // updates rows 3, 7 and 12. Items are compared as exact text, so an item with a
                // space such as " 7" does not match 7.
                var cmd = new MySqlCommand("Update gst_partymaster set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate=NOW()  WHERE FIND_IN_SET(ID, ?allIds) > 0", con);
                cmd.Parameters.AddWithValue("?allIds", allIds);
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                // SQL Server and Oracle run one statement per id, each opening and closing the
                // same connection object. A closed connection may be opened again.
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());

                // Split keeps every piece, including empty ones and surrounding spaces. This call
                // sits outside any try block, so a null allIds throws to the caller.
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    // The IN list holds a single parameter, so each statement updates at most the
                    // rows with that one id.
                    var cmd = new SqlCommand("Update gst_partymaster set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate=getdate()  WHERE id in(@Id)", con);
                    cmd.Parameters.AddWithValue("@Id", id);
                    try
                    {
                        // Each id is in its own try block. A failed id, for example a non-numeric
                        // piece that cannot convert, is skipped and the loop moves on.
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        // For "5,9" the method returns only the count from the id 9 statement.
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {

                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                // Oracle follows the same per-id pattern as SQL Server.
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    var cmd = new OracleCommand("Update gst_partymaster set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate = SYSDATE  WHERE id in ( :Id)", con);
                    try
                    {
                        // The parameter is added inside the try block here, unlike the other
                        // methods, so errors from it are also swallowed per id.
                        cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("Id", id));
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {
                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            // The count from the last executed statement, or 0.
            return returnid;
        }

        /// <summary>
        /// Sets IsRead to 1 for the listed party ids and leaves the success and completion flags
        /// alone. Uses the same comma list and per-provider handling as UpdatePartyMasterSet.
        /// </summary>
        public int UpdatePartyMasterIsRead(string allIds)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());

                // One FIND_IN_SET statement covers the whole list; an empty list matches no rows.
                var cmd = new MySqlCommand("Update gst_partymaster set IsRead=1  WHERE FIND_IN_SET(ID, ?allIds) > 0", con);
                cmd.Parameters.AddWithValue("?allIds", allIds);
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());
                // A null list throws before any try block is entered, as in the other per-id
                // methods.
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    // Each statement flags the rows for a single id and overwrites returnid with
                    // its count.
                    var cmd = new SqlCommand("Update gst_partymaster set IsRead=1  WHERE ID in(@Id)", con);
                    cmd.Parameters.AddWithValue("@Id", id);
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {

                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());
                // Oracle needs no conversion step because the id string is bound as a parameter
                // per statement.
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    var cmd = new OracleCommand("Update gst_partymaster set IsRead=1  WHERE ID in(:Id)", con);
                    cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("Id", id));
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {
                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            // Reports only the last statement's row count, not how many ids were flagged in total.
            return returnid;
        }

        /// <summary>
        /// Marks listed sale register rows as succeeded and completed and clears their error text.
        /// The same comma list format as the party master methods applies.
        /// </summary>
        public int UpdateSaleSet(string allIds)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());

                // The parameter is named args_ID here but matched with FIND_IN_SET exactly as in
                // the other MySQL Set methods.
                var cmd = new MySqlCommand("Update gst_saleregister set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate=NOW() WHERE FIND_IN_SET(ID, ?args_ID) > 0", con);
                cmd.Parameters.AddWithValue("?args_ID", allIds);
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());
                // SQL Server updates one id per statement and keeps going after a failed one.
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    // getdate() stamps ModifyDate with the database server's local time, not the
                    // service's clock.
                    var cmd = new SqlCommand("Update gst_saleregister set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate=getdate() WHERE ID in (@args_ID)", con);
                    cmd.Parameters.AddWithValue("@args_ID", id);
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {

                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());
                // Oracle branch with the same per-id loop; each open and close pair works on the
                // same connection object.
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    // SYSDATE takes the Oracle server's date and time for ModifyDate.
                    var cmd = new OracleCommand("Update gst_saleregister set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate=SYSDATE WHERE ID in (:args_ID)", con);
                    cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("args_ID", id));
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {
                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            // For a list of n ids, this is the count from the nth statement only.
            return returnid;
        }

        /// <summary>
        /// Writes each pushed error back to its sale row, matched by invoice number, HSN code, year
        /// and month. Returns the count of the last update executed.
        /// </summary>
        public int UpdateSaleResult(List<GSTEntity.Push_ErrorList> objErrorList, int year, int month)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());

                try
                {
                    con.Open();
                    foreach (var ErrorEntity in objErrorList)
                    {
                        // year and month are ints joined straight into the SQL text, so only
                        // digits and a minus sign can appear. A row with a null Year or MONTH
                        // matches only when 0 is passed. For month 4, the text ends with
                        // "IFNULL(MONTH,0)=4".
                        var cmd = new MySqlCommand("Update gst_saleregister set IsSuccess=0 ,ErrorMsg=?ErrorMsg,ModifyDate=NOW() WHERE IFNULL(InvoiceNo,'')=?InvoiceNo AND IFNULL(HSNCode,'')=?HSNCode AND IFNULL(Year,0)=" + year + " AND IFNULL(MONTH,0)=" + month, con);
                        cmd.Parameters.AddWithValue("?ErrorMsg", ErrorEntity.ErrorMessage);
                        cmd.Parameters.AddWithValue("?InvoiceNo", ErrorEntity.InvoiceNo);
                        cmd.Parameters.AddWithValue("?HSNCode", ErrorEntity.HSNCode);
                        cmd.CommandType = CommandType.Text;
                        // The whole loop shares one try block, so one failing entry stops the
                        // remaining ones, and the error is logged below.
                        returnid = cmd.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("BaseDALC => UpdateSaleResult Exception: " + ex.Message);
                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());

                try
                {
                    con.Open();

                    foreach (var ErrorEntity in objErrorList)
                    {
                        // SQL Server form of the same match, using ISNULL for the null-to-default
                        // step.
                        var cmd = new SqlCommand("Update gst_saleregister set IsSuccess=0 ,ErrorMsg=@ErrorMsg,ModifyDate=getdate() WHERE ISNULL(InvoiceNo,'')=@InvoiceNo AND ISNULL(HSNCode,'')=@HSNCode AND ISNULL(Year,0)=" + year + " AND ISNULL(MONTH,0)=" + month, con);
                        cmd.Parameters.AddWithValue("@ErrorMsg", ErrorEntity.ErrorMessage);
                        cmd.Parameters.AddWithValue("@InvoiceNo", ErrorEntity.InvoiceNo);
                        cmd.Parameters.AddWithValue("@HSNCode", ErrorEntity.HSNCode);
                        cmd.CommandType = CommandType.Text;
                        // As in the other Result methods, only the last entry's count survives.
                        returnid = cmd.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("BaseDALC => UpdateSaleResult Exception: " + ex.Message);
                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());

                try
                {
                    con.Open();
                    foreach (var ErrorEntity in objErrorList)
                    {
                        // In Oracle, NVL(InvoiceNo,'') keeps nulls as NULL because '' is NULL
                        // there, so null invoice or HSN values never equal a bound value.
                        var cmd = new OracleCommand("Update gst_saleregister set IsSuccess=0 ,ErrorMsg=:ErrorMsg,ModifyDate=SYSDATE WHERE NVL(InvoiceNo,'')=:InvoiceNo AND NVL(HSNCode,'')=:HSNCode AND NVL(Year,0)=" + year + " AND NVL(MONTH,0)=" + month, con);
                        cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("ErrorMsg", ErrorEntity.ErrorMessage));
                        cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("InvoiceNo", ErrorEntity.InvoiceNo));
                        cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("HSNCode", ErrorEntity.HSNCode));
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("BaseDALC => UpdateSaleResult Exception: " + ex.Message);
                }
                finally
                {
                    con.Close();
                }
            }
            // 0 for an empty list; otherwise the count from the last entry that ran.
            return returnid;
        }

        /// <summary>
        /// Closes out one year and month of the sale register. Every row not yet completed gets
        /// IsSuccess 0, the fixed message "Invalid Year or Month" and IsCompleted 1. Returns the
        /// number of rows changed.
        /// </summary>
        public int UpdateSaleResult(int year, int month)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());

                // Only rows whose IsCompleted is 0 or null are touched, and they are set to 1, so
                // a second call for the same period changes nothing and returns 0.
                var cmd = new MySqlCommand("Update gst_saleregister set IsSuccess=0 ,ErrorMsg=?ErrorMsg,ModifyDate=NOW(),IsCompleted=1 WHERE IFNULL(Year,0)=" + year + " AND IFNULL(MONTH,0)=" + month + " AND IFNULL(IsCompleted,0) = 0", con);
                // The message is bound as a parameter while year and month are concatenated as
                // integers.
                cmd.Parameters.AddWithValue("?ErrorMsg", "Invalid Year or Month");
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());

                // SQL Server version with the same filter and flags.
                var cmd = new SqlCommand("Update gst_saleregister set IsSuccess=0 ,ErrorMsg=@ErrorMsg,ModifyDate=Getdate(),IsCompleted=1 WHERE ISNULL(Year,0)=" + year + " AND ISNULL(MONTH,0)=" + month + " AND ISNULL(IsCompleted,0) = 0", con);
                cmd.Parameters.AddWithValue("@ErrorMsg", "Invalid Year or Month");
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());

                // Oracle version. NVL(IsCompleted,0) makes null flags count as not completed, as
                // in the other branches.
                var cmd = new OracleCommand("Update gst_saleregister set IsSuccess=0 ,ErrorMsg=:ErrorMsg,ModifyDate=SYSDATE,IsCompleted=1 WHERE NVL(Year,0)=" + year + " AND NVL(MONTH,0)=" + month + " AND NVL(IsCompleted,0) = 0", con);
                cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("ErrorMsg", "Invalid Year or Month"));
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {
                }
                finally
                {
                    con.Close();
                }
            }
            // The row count from the single statement, or 0 if it failed.
            return returnid;
        }

        /// <summary>
        /// Flags listed sale register rows as read without changing their success or completion
        /// state.
        /// </summary>
        public int UpdateSaleRegisterIsRead(string allIds)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());

                // One MySQL statement for the whole comma list.
                var cmd = new MySqlCommand("Update gst_saleregister set IsRead=1  WHERE FIND_IN_SET(ID, ?allIds) > 0", con);
                cmd.Parameters.AddWithValue("?allIds", allIds);
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());
                // The list is split for SQL Server and Oracle, with one statement and one
                // open/close pair per piece.
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    var cmd = new SqlCommand("Update gst_saleregister set IsRead=1  WHERE Id in(@Id)", con);
                    cmd.Parameters.AddWithValue("@Id", id);
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {

                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    // Oracle form of the per-id read flag; the id string is bound by position.
                    var cmd = new OracleCommand("Update gst_saleregister set IsRead=1  WHERE Id in(:Id)", con);
                    cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("Id", id));
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {
                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            // Only the last id's statement count is returned.
            return returnid;
        }

        /// <summary>
        /// Marks listed purchase register rows as succeeded and completed. MySQL and SQL Server
        /// update gst_purchaseregistermaster; Oracle updates gst_purreg.
        /// </summary>
        public int UpdatePurchaseSet(string allIds)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());

                // FIND_IN_SET lets one statement cover every id in the list.
                var cmd = new MySqlCommand("Update gst_purchaseregistermaster set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate=NOW() WHERE FIND_IN_SET(ID, ?args_ID) > 0", con);
                cmd.Parameters.AddWithValue("?args_ID", allIds);
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());
                // Per-id statements on SQL Server; an id that fails to update is skipped silently.
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    var cmd = new SqlCommand("Update gst_purchaseregistermaster set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate=Getdate() WHERE ID in (@args_ID) ", con);
                    cmd.Parameters.AddWithValue("@args_ID", id);
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {

                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    // The Oracle table name differs from the one used for MySQL and SQL Server,
                    // and the same name is used by the other Oracle purchase methods below.
                    var cmd = new OracleCommand("Update gst_purreg set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate=SYSDATE WHERE ID in (:args_ID) ", con);
                    cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("args_ID", id));
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {
                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            // The count from the last id processed.
            return returnid;
        }

        /// <summary>
        /// Writes each purchase error back to its row, matched by party code, HSN code, invoice
        /// number, year and month. Returns the last statement's row count.
        /// </summary>
        public int UpdatePurchaseResult(List<GSTEntity.Push_ErrorList> objErrorList, int year, int month)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());
                try
                {
                    con.Open();
                    foreach (var ErrorEntity in objErrorList)
                    {
                        // Five-part match. MySQL parameters are bound by name, so the order of the
                        // AddWithValue calls does not matter here.
                        var cmd = new MySqlCommand("Update gst_purchaseregistermaster set IsSuccess=0 ,ErrorMsg=?ErrorMsg,ModifyDate=NOW() WHERE IFNULL(PartyCode,'')=?PartyCode AND IFNULL(HSNCode,'')=?HSNCode AND IFNULL(InvoiceNo,'')=?InvoiceNo AND IFNULL(Year,0)=" + year + " AND IFNULL(Month,0)= " + month, con);
                        cmd.Parameters.AddWithValue("?ErrorMsg", ErrorEntity.ErrorMessage);
                        cmd.Parameters.AddWithValue("?InvoiceNo", ErrorEntity.InvoiceNo);
                        cmd.Parameters.AddWithValue("?HSNCode", ErrorEntity.HSNCode);
                        cmd.Parameters.AddWithValue("?PartyCode", ErrorEntity.PartyCode);
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    // Logged failures end the loop early; entries after the failing one are left
                    // unchanged.
                    UtilityFunction.WriteErrorLog("BaseDALC => UpdatePurchaseResult Exception : " + ex.Message);
                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());

                try
                {
                    con.Open();

                    foreach (var ErrorEntity in objErrorList)
                    {
                        // SQL Server version with the same five-part key.
                        SqlCommand cmd = null;
                        cmd = new SqlCommand("Update gst_purchaseregistermaster set IsSuccess=0 ,ErrorMsg=@ErrorMsg,ModifyDate=getdate() WHERE ISNULL(PartyCode,'')=@PartyCode AND ISNULL(HSNCode,'')=@HSNCode AND ISNULL(InvoiceNo,'')=@InvoiceNo AND ISNULL(Year,0)=" + year + " AND ISNULL(MONTH,0)=" + month, con);
                        cmd.Parameters.AddWithValue("@ErrorMsg", ErrorEntity.ErrorMessage);
                        cmd.Parameters.AddWithValue("@InvoiceNo", ErrorEntity.InvoiceNo);
                        cmd.Parameters.AddWithValue("@HSNCode", ErrorEntity.HSNCode);
                        cmd.Parameters.AddWithValue("@PartyCode", ErrorEntity.PartyCode);
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("BaseDALC => UpdatePurchaseResult Exception : " + ex.Message);
                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());

                try
                {
                    con.Open();
                    foreach (var ErrorEntity in objErrorList)
                    {
                        OracleCommand cmd = null;
                        // Oracle matches differently: a row whose InvoiceNo, HSNCode or PartyCode
                        // is null matches any value for that field. One error entry can therefore
                        // mark several rows of the period.
                        cmd = new OracleCommand("Update gst_purreg set IsSuccess=0 ,ErrorMsg=:ErrorMsg,ModifyDate=SYSDATE WHERE (InvoiceNo=:InvoiceNo OR InvoiceNo IS NULL)  AND (HSNCode=:HSNCode OR HSNCode IS NULL) AND (PartyCode=:PartyCode OR PartyCode IS NULL) AND NVL(Year,0)=" + year + " AND NVL(MONTH,0)=" + month, con);
                        cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("ErrorMsg", ErrorEntity.ErrorMessage));
                        cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("InvoiceNo", ErrorEntity.InvoiceNo));
                        cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("HSNCode", ErrorEntity.HSNCode));
                        // Added after InvoiceNo and HSNCode to follow the placeholder order,
                        // because ODP.NET binds by position by default.
                        cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("PartyCode", ErrorEntity.PartyCode));
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("BaseDALC => UpdatePurchaseResult Exception : " + ex.Message);
                }
                finally
                {
                    con.Close();
                }
            }
            // The count from the final entry's update.
            return returnid;
        }

        /// <summary>
        /// Closes out a purchase period: every uncompleted row for the year and month is marked
        /// failed with "Invalid Year or Month" and completed, so repeat calls touch nothing new.
        /// </summary>
        public int UpdatePurchaseResult(int year, int month)
        {
            int returnid = 0;
            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());
                // The column written as Iscompleted names the same IsCompleted column read in the
                // filter, since these databases normally treat column names without case.
                var cmd = new MySqlCommand("Update gst_purchaseregistermaster set IsSuccess=0 ,ErrorMsg=?ErrorMsg,ModifyDate=NOW(),Iscompleted=1 WHERE  IFNULL(Year,0)=" + year + " AND IFNULL(MONTH,0)=" + month + " AND IFNULL(IsCompleted,0) = 0", con);
                cmd.Parameters.AddWithValue("?ErrorMsg", "Invalid Year or Month");
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());
                // SQL Server version using getdate() and ISNULL.
                var cmd = new SqlCommand("Update gst_purchaseregistermaster set IsSuccess=0 ,ErrorMsg=@ErrorMsg,ModifyDate=Getdate(),Iscompleted=1 WHERE  ISNULL(Year,0)=" + year + " AND ISNULL(MONTH,0)=" + month + " AND ISNULL(IsCompleted,0) = 0", con);
                cmd.Parameters.AddWithValue("@ErrorMsg", "Invalid Year or Month");
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());
                // Oracle version on gst_purreg.
                var cmd = new OracleCommand("Update gst_purreg set IsSuccess=0 ,ErrorMsg=:ErrorMsg,ModifyDate=SYSDATE,Iscompleted=1 WHERE  NVL(Year,0)=" + year + " AND NVL(MONTH,0)=" + month + " AND NVL(IsCompleted,0) = 0", con);
                cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("ErrorMsg", "Invalid Year or Month"));
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {
                }
                finally
                {
                    con.Close();
                }
            }
            // Number of rows closed by the one statement, or 0.
            return returnid;
        }

        /// <summary>
        /// Flags listed purchase rows as read, on gst_purchaseregistermaster for MySQL and SQL
        /// Server and on gst_purreg for Oracle.
        /// </summary>
        public int UpdatePurchaseRegisterIsRead(string allIds)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());

                // Single FIND_IN_SET statement over the whole list.
                var cmd = new MySqlCommand("Update gst_purchaseregistermaster set IsRead=1  WHERE FIND_IN_SET(ID, ?allIds) > 0", con);
                cmd.Parameters.AddWithValue("?allIds", allIds);
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());
                // A null list fails here, before any try block, and the exception reaches the
                // caller.
                var arrId = allIds.Split(',');

                foreach (var id in arrId)
                {
                    var cmd = new SqlCommand("Update gst_purchaseregistermaster set IsRead=1  WHERE ID in(@Id)", con);
                    cmd.Parameters.AddWithValue("@Id", id);
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {

                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    // Oracle per-id read flag on the gst_purreg table.
                    var cmd = new OracleCommand("Update gst_purreg set IsRead=1  WHERE ID in(:Id)", con);
                    cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("Id", id));
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {
                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            // The last statement's count.
            return returnid;
        }

        /// <summary>
        /// Marks listed credit/debit note rows as succeeded and completed. MySQL and SQL Server use
        /// gst_pushcreditdebitnoteregister; Oracle uses gst_crdrreg.
        /// </summary>
        public int UpdateDrCrNoteSet(string allIds)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());

                // One statement marks every id in the list.
                var cmd = new MySqlCommand("Update gst_pushcreditdebitnoteregister set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate=NOW() WHERE FIND_IN_SET(ID, ?args_ID) > 0", con);
                cmd.Parameters.AddWithValue("?args_ID", allIds);
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());
                // One statement and one connection open per id, each failure skipped.
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    var cmd = new SqlCommand("Update gst_pushcreditdebitnoteregister set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate=Getdate() WHERE ID in(@args_ID)", con);
                    cmd.Parameters.AddWithValue("@args_ID", id);
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {

                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    // Oracle updates the shorter-named note table, which the other Oracle note
                    // methods below also use.
                    var cmd = new OracleCommand("Update gst_crdrreg set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate=SYSDATE WHERE ID in(:args_ID)", con);
                    cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("args_ID", id));
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {

                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            // Count from the last id's update only.
            return returnid;
        }

        /// <summary>
        /// Writes each note error back to its row by note number, note type, year and month. The
        /// note number comes from the entity's InvoiceNo field.
        /// </summary>
        public int UpdateDrCrNoteResult(List<GSTEntity.Push_ErrorList> objErrorList, int year, int month)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());

                try
                {

                    con.Open();
                    foreach (var ErrorEntity in objErrorList)
                    {
                        // A row with a null NoteNum or NoteType is treated as empty text, so it
                        // matches only an empty value on the error entry.
                        var cmd = new MySqlCommand("Update gst_pushcreditdebitnoteregister set IsSuccess=0 ,ErrorMsg=?ErrorMsg,ModifyDate=NOW() WHERE IFNULL(NoteNum,'')=?NoteNum AND IFNULL(NoteType,'')=?NoteType  AND IFNULL(Year,0)=" + year + " AND IFNULL(MONTH,0)=" + month, con);
                        cmd.Parameters.AddWithValue("?ErrorMsg", ErrorEntity.ErrorMessage);
                        // InvoiceNo supplies the note number; Push_ErrorList has no separate field
                        // for it in this code.
                        cmd.Parameters.AddWithValue("?NoteNum", ErrorEntity.InvoiceNo);
                        cmd.Parameters.AddWithValue("?NoteType", ErrorEntity.NoteType);
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("BaseDALC => UpdateDrCrNoteResult Exception: " + ex.Message);
                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());

                try
                {
                    con.Open();
                    foreach (var ErrorEntity in objErrorList)
                    {
                        // SQL Server version of the same match.
                        var cmd = new SqlCommand("Update gst_pushcreditdebitnoteregister set IsSuccess=0 ,ErrorMsg=@ErrorMsg,ModifyDate=Getdate() WHERE ISNULL(NoteNum,'')=@NoteNum AND ISNULL(NoteType,'')=@NoteType  AND ISNULL(Year,0)=" + year + " AND ISNULL(MONTH,0)=" + month, con);
                        cmd.Parameters.AddWithValue("@ErrorMsg", ErrorEntity.ErrorMessage);
                        cmd.Parameters.AddWithValue("@NoteNum", ErrorEntity.InvoiceNo);
                        cmd.Parameters.AddWithValue("@NoteType", ErrorEntity.NoteType);
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("BaseDALC => UpdateDrCrNoteResult Exception: " + ex.Message);
                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());

                try
                {
                    con.Open();
                    foreach (var ErrorEntity in objErrorList)
                    {
                        // Oracle version; placeholders and Add calls share the order ErrorMsg,
                        // NoteNum, NoteType for positional binding.
                        var cmd = new OracleCommand("Update gst_crdrreg set IsSuccess=0 ,ErrorMsg=:ErrorMsg,ModifyDate=SYSDATE WHERE NVL(NoteNum,'')=:NoteNum AND NVL(NoteType,'')=:NoteType  AND NVL(Year,0)=" + year + " AND NVL(MONTH,0)=" + month, con);
                        cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("ErrorMsg", ErrorEntity.ErrorMessage));
                        cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("NoteNum", ErrorEntity.InvoiceNo));
                        cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("NoteType", ErrorEntity.NoteType));
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("BaseDALC => UpdateDrCrNoteResult Exception: " + ex.Message);
                }
                finally
                {
                    con.Close();
                }
            }
            // Last entry's row count, or 0 for an empty list.
            return returnid;
        }

        /// <summary>
        /// Closes out a note period by marking every uncompleted row for the year and month as
        /// failed and completed with the fixed invalid-period message.
        /// </summary>
        public int UpdateDrCrNoteResult(int year, int month)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());
                // The IsCompleted filter makes the call change each row at most once.
                var cmd = new MySqlCommand("Update gst_pushcreditdebitnoteregister set IsSuccess=0 ,ErrorMsg=?ErrorMsg,ModifyDate=NOW(),IsCompleted=1 WHERE  IFNULL(Year,0)=" + year + " AND IFNULL(MONTH,0)=" + month + " AND IFNULL(IsCompleted,0)=0", con);
                cmd.Parameters.AddWithValue("?ErrorMsg", "Invalid Year or Month");
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());
                // SQL Server version of the close-out.
                var cmd = new SqlCommand("Update gst_pushcreditdebitnoteregister set IsSuccess=0 ,ErrorMsg=@ErrorMsg,ModifyDate=Getdate(),IsCompleted=1 WHERE  ISNULL(Year,0)=" + year + " AND  ISNULL(MONTH,0)=" + month + " AND ISNULL(IsCompleted,0)=0", con);
                cmd.Parameters.AddWithValue("@ErrorMsg", "Invalid Year or Month");
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());
                // Oracle version on gst_crdrreg.
                var cmd = new OracleCommand("Update gst_crdrreg set IsSuccess=0 ,ErrorMsg=:ErrorMsg,ModifyDate=SYSDATE,IsCompleted=1 WHERE  NVL(Year,0)=" + year + " AND NVL(MONTH,0)=" + month + " AND NVL(IsCompleted,0)=0", con);
                cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("ErrorMsg", "Invalid Year or Month"));
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {
                }
                finally
                {
                    con.Close();
                }
            }
            // Rows closed by the single statement.
            return returnid;
        }

        /// <summary>
        /// Flags the listed note rows as read.
        /// </summary>
        public int UpdateDrCrNoteIsRead(string allIds)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());

                // FIND_IN_SET over the comma list in one MySQL statement.
                var cmd = new MySqlCommand("Update gst_pushcreditdebitnoteregister set IsRead=1  WHERE FIND_IN_SET(ID, ?allIds) > 0", con);
                cmd.Parameters.AddWithValue("?allIds", allIds);
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());
                // The split pieces are sent one by one to SQL Server, each as its own update.
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    var cmd = new SqlCommand("Update gst_pushcreditdebitnoteregister set IsRead=1  WHERE ID in(@Id)", con);
                    cmd.Parameters.AddWithValue("@Id", id);
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {

                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    // Oracle per-id update on gst_crdrreg.
                    var cmd = new OracleCommand("Update gst_crdrreg set IsRead=1  WHERE ID in(:Id)", con);
                    cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("Id", id));
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {
                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            // Returns the last piece's count.
            return returnid;
        }

        /// <summary>
        /// Marks listed sale-side advance tax rows as succeeded and completed and clears their
        /// error text; every provider uses gst_advancetax.
        /// </summary>
        public int UpdateAdvanceTaxSet(string allIds)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());

                // One statement for the whole list on MySQL.
                var cmd = new MySqlCommand("Update gst_advancetax set IsSuccess=1 ,IsCompleted=1,ErrorMsg='' , ModifyDate=NOW() WHERE FIND_IN_SET(ID, ?args_ID) > 0", con);
                cmd.Parameters.AddWithValue("?args_ID", allIds);
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());
                // SQL Server loops over the pieces; each failure is ignored and the next id is
                // tried.
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    var cmd = new SqlCommand("Update gst_advancetax set IsSuccess=1 ,IsCompleted=1,ErrorMsg='' , ModifyDate=GetDate() WHERE ID in(@args_ID)", con);
                    cmd.Parameters.AddWithValue("@args_ID", id);
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {

                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    // Oracle uses the same table name as the other two providers for advance tax.
                    var cmd = new OracleCommand("Update gst_advancetax set IsSuccess=1 ,IsCompleted=1,ErrorMsg='' , ModifyDate=SYSDATE WHERE ID in(:args_ID)", con);
                    cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("args_ID", id));
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {

                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            // The count from the final id's statement.
            return returnid;
        }

        /// <summary>
        /// Writes each advance tax error back by document number, HSN code, year and month. The
        /// document number is taken from the entity's InvoiceNo.
        /// </summary>
        public int UpdateAdvanceTaxResult(List<GSTEntity.Push_ErrorList> objErrorList, int year, int month)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());

                try
                {
                    con.Open();
                    foreach (var ErrorEntity in objErrorList)
                    {
                        // Null DocumentNo or HSNCode columns compare as empty text on MySQL.
                        var cmd = new MySqlCommand("Update gst_advancetax set IsSuccess=0,ErrorMsg=?ErrorMsg,ModifyDate=NOW() WHERE IFNULL(DocumentNo,'')=?DocumentNo AND IFNULL(HSNCode,'')=?HSNCode AND IFNULL(Year,0)=" + year + " AND IFNULL(MONTH,0)=" + month, con);
                        cmd.Parameters.AddWithValue("?ErrorMsg", ErrorEntity.ErrorMessage);
                        // InvoiceNo carries the document number for this table.
                        cmd.Parameters.AddWithValue("?DocumentNo", ErrorEntity.InvoiceNo);
                        cmd.Parameters.AddWithValue("?HSNCode", ErrorEntity.HSNCode);
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("BaseDALC => UpdateAdvanceTaxResult Exception: " + ex.Message);
                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());

                try
                {
                    con.Open();
                    foreach (var ErrorEntity in objErrorList)
                    {
                        // SQL Server version; an exception stops the loop and is logged.
                        var cmd = new SqlCommand("Update gst_advancetax set IsSuccess=0,ErrorMsg=@ErrorMsg,ModifyDate=Getdate() WHERE ISNULL(DocumentNo,'')=@DocumentNo AND ISNULL(HSNCode,'')=@HSNCode AND ISNULL(Year,0)=" + year + " AND ISNULL(MONTH,0)=" + month, con);
                        cmd.Parameters.AddWithValue("@ErrorMsg", ErrorEntity.ErrorMessage);
                        cmd.Parameters.AddWithValue("@DocumentNo", ErrorEntity.InvoiceNo);
                        cmd.Parameters.AddWithValue("@HSNCode", ErrorEntity.HSNCode);
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("BaseDALC => UpdateAdvanceTaxResult Exception: " + ex.Message);
                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());

                try
                {
                    con.Open();
                    foreach (var ErrorEntity in objErrorList)
                    {
                        // Oracle version with positional binding in placeholder order.
                        var cmd = new OracleCommand("Update gst_advancetax set IsSuccess=0,ErrorMsg=:ErrorMsg,ModifyDate=SYSDATE WHERE NVL(DocumentNo,'')=:DocumentNo AND NVL(HSNCode,'')=:HSNCode AND NVL(Year,0)=" + year + " AND NVL(MONTH,0)=" + month, con);
                        cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("ErrorMsg", ErrorEntity.ErrorMessage));
                        cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("DocumentNo", ErrorEntity.InvoiceNo));
                        cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("HSNCode", ErrorEntity.HSNCode));
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("BaseDALC => UpdateAdvanceTaxResult Exception: " + ex.Message);
                }
                finally
                {
                    con.Close();
                }
            }
            // The last entry's count.
            return returnid;
        }

        /// <summary>
        /// Closes out an advance tax period. The fixed message here is "Invalid Year Or Month",
        /// with a capital O, unlike the other tables.
        /// </summary>
        public int UpdateAdvanceTaxResult(int year, int month)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());
                // The IsCompleted check comes first in the WHERE clause but filters the same as in
                // the other close-out methods.
                var cmd = new MySqlCommand("Update gst_advancetax set IsSuccess=0,ErrorMsg=?ErrorMsg,ModifyDate=NOW(),IsCompleted=1 WHERE IFNULL(IsCompleted,0)=0 AND IFNULL(Year,0)=" + year + " AND IFNULL(MONTH,0)=" + month, con);
                cmd.Parameters.AddWithValue("?ErrorMsg", "Invalid Year Or Month");
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());
                // SQL Server version of the close-out.
                var cmd = new SqlCommand("Update gst_advancetax set IsSuccess=0,ErrorMsg=@ErrorMsg,ModifyDate=Getdate(),IsCompleted=1 WHERE ISNULL(IsCompleted,0)=0 AND ISNULL(Year,0)=" + year + " AND ISNULL(MONTH,0)=" + month, con);
                cmd.Parameters.AddWithValue("@ErrorMsg", "Invalid Year Or Month");
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());
                // Oracle version of the close-out.
                var cmd = new OracleCommand("Update gst_advancetax set IsSuccess=0,ErrorMsg=:ErrorMsg,ModifyDate=SYSDATE,IsCompleted=1 WHERE NVL(IsCompleted,0)=0 AND NVL(Year,0)=" + year + " AND NVL(MONTH,0)=" + month, con);
                cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("ErrorMsg", "Invalid Year Or Month"));
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {
                }
                finally
                {
                    con.Close();
                }
            }
            // Rows changed by the single statement.
            return returnid;
        }

        /// <summary>
        /// Flags listed sale-side advance tax rows as read.
        /// </summary>
        public int UpdateAdvanceTaxSaleIsRead(string allIds)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());

                // One MySQL statement; ids missing from the table simply match nothing.
                var cmd = new MySqlCommand("Update gst_advancetax set IsRead=1  WHERE FIND_IN_SET(ID, ?allIds) > 0", con);
                cmd.Parameters.AddWithValue("?allIds", allIds);
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());
                // One SQL Server statement per piece of the split list.
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    var cmd = new SqlCommand("Update gst_advancetax set IsRead=1  WHERE Id in (@Id) ", con);
                    cmd.Parameters.AddWithValue("@Id", id);
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {

                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    // Oracle version of the per-id flag.
                    var cmd = new OracleCommand("Update gst_advancetax set IsRead=1  WHERE Id in (:Id) ", con);
                    cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("Id", id));
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {
                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            // Count from the last piece only.
            return returnid;
        }

        /// <summary>
        /// Marks listed purchase-side credit/debit note rows as succeeded and completed. Oracle
        /// uses gst_crdrregpur; the other providers use gst_creditdebitnoteregisterpurchase.
        /// </summary>
        public int UpdateDrCrNotePurchaseSet(string allIds)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());

                // Whole list in one FIND_IN_SET statement.
                var cmd = new MySqlCommand("Update gst_creditdebitnoteregisterpurchase set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate=NOW() WHERE FIND_IN_SET(ID, ?args_ID) > 0", con);
                cmd.Parameters.AddWithValue("?args_ID", allIds);
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());
                // Per-id statements with individual error swallowing.
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    var cmd = new SqlCommand("Update gst_creditdebitnoteregisterpurchase set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate=Getdate() WHERE ID in(@args_ID) ", con);
                    cmd.Parameters.AddWithValue("@args_ID", id);
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {

                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    // The Oracle table name here is the one the other purchase note methods also
                    // use.
                    var cmd = new OracleCommand("Update gst_crdrregpur set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate=SYSDATE WHERE ID in(:args_ID) ", con);
                    cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("args_ID", id));
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {

                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            // Last statement's count.
            return returnid;
        }

        /// <summary>
        /// Writes each purchase note error back by note number, note type, party code, year and
        /// month. The note number is taken from InvoiceNo.
        /// </summary>
        public int UpdateDrCrNotePurchaseResult(List<GSTEntity.Push_ErrorList> objErrorList, int year, int month)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());

                try
                {
                    con.Open();
                    foreach (var ErrorEntity in objErrorList)
                    {
                        // Four-part text match plus the concatenated integer year and month.
                        var cmd = new MySqlCommand("Update gst_creditdebitnoteregisterpurchase set IsSuccess=0 ,ErrorMsg=?ErrorMsg,ModifyDate=NOW() WHERE IFNULL(NoteNum,'')=?NoteNum AND IFNULL(NoteType,'')=?NoteType AND IFNULL(PartyCode,'')=?PartyCode AND IFNULL(Year,0)=" + year + " AND IFNULL(MONTH,0)=" + month, con);
                        cmd.Parameters.AddWithValue("?ErrorMsg", ErrorEntity.ErrorMessage);
                        cmd.Parameters.AddWithValue("?NoteNum", ErrorEntity.InvoiceNo);
                        cmd.Parameters.AddWithValue("?NoteType", ErrorEntity.NoteType);
                        cmd.Parameters.AddWithValue("?PartyCode", ErrorEntity.PartyCode);
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("BaseDALC => UpdateDrCrNotePurchaseResult Exception: " + ex.Message);
                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());

                try
                {
                    con.Open();
                    foreach (var ErrorEntity in objErrorList)
                    {
                        // SQL Server version; one failing entry ends the loop and is logged.
                        var cmd = new SqlCommand("Update gst_creditdebitnoteregisterpurchase set IsSuccess=0 ,ErrorMsg=@ErrorMsg,ModifyDate=Getdate() WHERE ISNULL(NoteNum,'')=@NoteNum AND ISNULL(NoteType,'')=@NoteType AND ISNULL(PartyCode,'')=@PartyCode AND ISNULL(Year,0)=" + year + " AND ISNULL(MONTH,0)=" + month, con);
                        cmd.Parameters.AddWithValue("@ErrorMsg", ErrorEntity.ErrorMessage);
                        cmd.Parameters.AddWithValue("@NoteNum", ErrorEntity.InvoiceNo);
                        cmd.Parameters.AddWithValue("@NoteType", ErrorEntity.NoteType);
                        cmd.Parameters.AddWithValue("@PartyCode", ErrorEntity.PartyCode);
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("BaseDALC => UpdateDrCrNotePurchaseResult Exception: " + ex.Message);
                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());

                try
                {
                    con.Open();
                    foreach (var ErrorEntity in objErrorList)
                    {
                        // Oracle version. The Add calls follow the placeholder order ErrorMsg,
                        // NoteNum, NoteType, PartyCode because binding is positional.
                        var cmd = new OracleCommand("Update gst_crdrregpur set IsSuccess=0 ,ErrorMsg=:ErrorMsg,ModifyDate=SYSDATE WHERE NVL(NoteNum,'')=:NoteNum AND NVL(NoteType,'')=:NoteType AND NVL(PartyCode,'')=:PartyCode AND NVL(Year,0)=" + year + " AND NVL(MONTH,0)=" + month, con);
                        cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("ErrorMsg", ErrorEntity.ErrorMessage));
                        cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("NoteNum", ErrorEntity.InvoiceNo));
                        cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("NoteType", ErrorEntity.NoteType));
                        cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("PartyCode", ErrorEntity.PartyCode));
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("BaseDALC => UpdateDrCrNotePurchaseResult Exception: " + ex.Message);
                }
                finally
                {
                    con.Close();
                }
            }
            // The count from the last entry processed.
            return returnid;
        }

        /// <summary>
        /// Closes out a purchase note period, marking every uncompleted row as failed and
        /// completed.
        /// </summary>
        public int UpdateDrCrNotePurchaseResult(int year, int month)
        {
            int returnid = 0;
            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());
                // Only rows not yet completed are changed, and they are then completed, so reruns
                // change nothing.
                var cmd = new MySqlCommand("Update gst_creditdebitnoteregisterpurchase set IsSuccess=0 ,ErrorMsg=?ErrorMsg,ModifyDate=NOW(),Iscompleted=1 WHERE IFNULL(Iscompleted,0)=0 AND IFNULL(Year,0)=" + year + " AND IFNULL(MONTH,0)=" + month, con);
                cmd.Parameters.AddWithValue("?ErrorMsg", "Invalid Year or Month");
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {
                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());
                // SQL Server version of the close-out.
                var cmd = new SqlCommand("Update gst_creditdebitnoteregisterpurchase set IsSuccess=0 ,ErrorMsg=@ErrorMsg,ModifyDate=Getdate(),Iscompleted=1 WHERE ISNULL(Iscompleted,0)=0 AND ISNULL(Year,0)=" + year + " AND ISNULL(MONTH,0)=" + month, con);
                cmd.Parameters.AddWithValue("@ErrorMsg", "Invalid Year or Month");
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());
                // Oracle version on gst_crdrregpur.
                var cmd = new OracleCommand("Update gst_crdrregpur set IsSuccess=0 ,ErrorMsg=:ErrorMsg,ModifyDate=SYSDATE,Iscompleted=1 WHERE NVL(Iscompleted,0)=0 AND NVL(Year,0)=" + year + " AND NVL(MONTH,0)=" + month, con);
                cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("ErrorMsg", "Invalid Year or Month"));
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }

            }
            // Rows changed by the one statement.
            return returnid;
        }

        /// <summary>
        /// Flags listed purchase note rows as read.
        /// </summary>
        public int UpdateDrCrNotePurchaseIsRead(string allIds)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());

                // Single MySQL statement over the comma list.
                var cmd = new MySqlCommand("Update gst_creditdebitnoteregisterpurchase set IsRead=1  WHERE FIND_IN_SET(ID, ?allIds) > 0", con);
                cmd.Parameters.AddWithValue("?allIds", allIds);
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());
                // SQL Server handles each piece separately.
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    var cmd = new SqlCommand("Update gst_creditdebitnoteregisterpurchase set IsRead=1  WHERE ID in(@Id)", con);
                    cmd.Parameters.AddWithValue("@Id", id);
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {

                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    // Oracle per-id flag on gst_crdrregpur.
                    var cmd = new OracleCommand("Update gst_crdrregpur set IsRead=1  WHERE ID in(:Id)", con);
                    cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("Id", id));
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {
                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            // Only the last piece's count is returned.
            return returnid;
        }

        /// <summary>
        /// Marks listed purchase-side advance tax rows as succeeded and completed; all three
        /// providers use gst_advancetaxPurchase.
        /// </summary>
        public int UpdateAdvanceTaxPurchaseSet(string allIds)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());

                // The list is matched in one FIND_IN_SET statement.
                var cmd = new MySqlCommand("Update gst_advancetaxPurchase set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate=NOW() WHERE FIND_IN_SET(ID, ?args_ID) > 0", con);
                cmd.Parameters.AddWithValue("?args_ID", allIds);
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());
                // Per-id SQL Server statements; failures are skipped.
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    var cmd = new SqlCommand("Update gst_advancetaxPurchase set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate=GetDate() WHERE ID in(@args_ID)", con);
                    cmd.Parameters.AddWithValue("@args_ID", id);
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {

                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    // Oracle per-id statements on the same table name.
                    var cmd = new OracleCommand("Update gst_advancetaxPurchase set IsSuccess=1,IsCompleted=1 ,ErrorMsg='' , ModifyDate=SYSDATE WHERE ID in(:args_ID)", con);
                    cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("args_ID", id));
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {

                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            // The final id's count.
            return returnid;
        }

        /// <summary>
        /// Writes each purchase advance tax error back by document number, party code, year and
        /// month. The document number is taken from InvoiceNo, and no HSN code is part of the match
        /// here.
        /// </summary>
        public int UpdateAdvanceTaxPurchaseResult(List<GSTEntity.Push_ErrorList> objErrorList, int year, int month)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());

                try
                {
                    con.Open();
                    foreach (var ErrorEntity in objErrorList)
                    {
                        // Null DocumentNo or PartyCode columns compare as empty text.
                        var cmd = new MySqlCommand("Update gst_advancetaxPurchase set IsSuccess=0 ,ErrorMsg=?ErrorMsg,ModifyDate=NOW() WHERE IFNULL(DocumentNo,'')=?DocumentNo AND IFNULL(PartyCode,'')=?PartyCode AND IFNULL(Year,0)=" + year + " AND IFNULL(MONTH,0)=" + month, con);
                        cmd.Parameters.AddWithValue("?ErrorMsg", ErrorEntity.ErrorMessage);
                        cmd.Parameters.AddWithValue("?DocumentNo", ErrorEntity.InvoiceNo);
                        cmd.Parameters.AddWithValue("?PartyCode", ErrorEntity.PartyCode);
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("BaseDALC => UpdateAdvanceTaxPurchaseResult Exception: " + ex.Message);
                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());

                try
                {
                    con.Open();
                    foreach (var ErrorEntity in objErrorList)
                    {
                        // SQL Server version; an exception ends the loop and is logged.
                        var cmd = new SqlCommand("Update gst_advancetaxPurchase set IsSuccess=0 ,ErrorMsg=@ErrorMsg,ModifyDate=Getdate() WHERE ISNULL(DocumentNo,'')=@DocumentNo AND ISNULL(PartyCode,'')=@PartyCode AND ISNULL(Year,0)=" + year + " AND ISNULL(MONTH,0)=" + month, con);
                        cmd.Parameters.AddWithValue("@ErrorMsg", ErrorEntity.ErrorMessage);
                        cmd.Parameters.AddWithValue("@DocumentNo", ErrorEntity.InvoiceNo);
                        cmd.Parameters.AddWithValue("@PartyCode", ErrorEntity.PartyCode);
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("BaseDALC => UpdateAdvanceTaxPurchaseResult Exception: " + ex.Message);
                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());

                try
                {
                    con.Open();
                    foreach (var ErrorEntity in objErrorList)
                    {
                        // Oracle version; parameters are added in placeholder order for positional
                        // binding.
                        var cmd = new OracleCommand("Update gst_advancetaxPurchase set IsSuccess=0 ,ErrorMsg=:ErrorMsg,ModifyDate=SYSDATE WHERE NVL(DocumentNo,'')=:DocumentNo AND NVL(PartyCode,'')=:PartyCode AND NVL(Year,0)=" + year + " AND NVL(MONTH,0)=" + month, con);
                        cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("ErrorMsg", ErrorEntity.ErrorMessage));
                        cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("DocumentNo", ErrorEntity.InvoiceNo));
                        cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("PartyCode", ErrorEntity.PartyCode));
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("BaseDALC => UpdateAdvanceTaxPurchaseResult Exception: " + ex.Message);
                }
                finally
                {
                    con.Close();
                }
            }
            // The last entry's row count.
            return returnid;
        }

        /// <summary>
        /// Closes out a purchase advance tax period by marking uncompleted rows as failed and
        /// completed.
        /// </summary>
        public int UpdateAdvanceTaxPurchaseResult(int year, int month)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());
                // The filter and the IsCompleted update together make the call change each row at
                // most once.
                var cmd = new MySqlCommand("Update gst_advancetaxPurchase set IsSuccess=0 ,ErrorMsg=?ErrorMsg,ModifyDate=NOW(),Iscompleted=1 WHERE IFNULL(Iscompleted,0)=0 AND IFNULL(Year,0)=" + year + " AND IFNULL(MONTH,0)=" + month, con);
                cmd.Parameters.AddWithValue("?ErrorMsg", "Invalid Year or Month");
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());
                // SQL Server version of the close-out.
                var cmd = new SqlCommand("Update gst_advancetaxPurchase set IsSuccess=0 ,ErrorMsg=@ErrorMsg,ModifyDate=Getdate(),Iscompleted=1 WHERE ISNULL(Iscompleted,0)=0 AND ISNULL(Year,0)=" + year + " AND ISNULL(MONTH,0)=" + month, con);
                cmd.Parameters.AddWithValue("@ErrorMsg", "Invalid Year or Month");
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());
                // Oracle version of the close-out.
                var cmd = new OracleCommand("Update gst_advancetaxPurchase set IsSuccess=0 ,ErrorMsg=:ErrorMsg,ModifyDate=SYSDATE,Iscompleted=1 WHERE NVL(Iscompleted,0)=0 AND NVL(Year,0)=" + year + " AND NVL(MONTH,0)=" + month, con);
                cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("ErrorMsg", "Invalid Year or Month"));
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {
                }
                finally
                {
                    con.Close();
                }
            }
            // Rows closed by the single statement.
            return returnid;
        }

        /// <summary>
        /// Flags listed purchase advance tax rows as read.
        /// </summary>
        public int UpdateAdvanceTaxPurchaseIsRead(string allIds)
        {
            int returnid = 0;

            if (AppDatabasetype == DatabaseType.MySQLServer)
            {
                var con = new MySql.Data.MySqlClient.MySqlConnection(GetAppConnectionString());

                // One FIND_IN_SET statement for the whole list.
                var cmd = new MySqlCommand("Update gst_advancetaxPurchase set IsRead=1  WHERE FIND_IN_SET(ID, ?allIds) > 0", con);
                cmd.Parameters.AddWithValue("?allIds", allIds);
                try
                {
                    con.Open();
                    cmd.CommandType = CommandType.Text;
                    returnid = cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {

                }
                finally
                {
                    con.Close();
                }
            }
            else if (AppDatabasetype == DatabaseType.SQLServer)
            {
                var con = new System.Data.SqlClient.SqlConnection(GetAppConnectionString());
                // SQL Server splits the list and updates one id per statement.
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    var cmd = new SqlCommand("Update gst_advancetaxPurchase set IsRead=1  WHERE ID in(@Id)", con);
                    cmd.Parameters.AddWithValue("@Id", id);
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {

                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            else if (AppDatabasetype == DatabaseType.ORACLE)
            {
                var con = new Oracle.ManagedDataAccess.Client.OracleConnection(GetAppConnectionString());
                var arrId = allIds.Split(',');
                foreach (var id in arrId)
                {
                    // Oracle per-id flag on gst_advancetaxPurchase.
                    var cmd = new OracleCommand("Update gst_advancetaxPurchase set IsRead=1  WHERE ID in(:Id)", con);
                    cmd.Parameters.Add(new Oracle.ManagedDataAccess.Client.OracleParameter("Id", id));
                    try
                    {
                        con.Open();
                        cmd.CommandType = CommandType.Text;
                        returnid = cmd.ExecuteNonQuery();
                    }
                    catch (Exception)
                    {
                    }
                    finally
                    {
                        con.Close();
                    }
                }
            }
            // The count from the last statement executed, or 0.
            return returnid;
        }
    }
}
