/*
 * Holds one Oracle connection with an optional transaction and runs queries, non-queries, scalars
 * and stored procedures through the Oracle.ManagedDataAccess classes. CreateOracleConnection
 * builds a string from setting/ConfigFile.xml, test-opens it and caches it under the upper-cased
 * name. The constructor then fetches the string for that name. Calls go in this order: register,
 * construct, Open, optionally BeginTransaction, run commands, Commit or RollBack, then Close.
 * Errors are caught inside the methods and written to the object from WebtelException.getObject,
 * and false, 0, or an empty or partial DataSet is returned instead.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using MySql.Data.MySqlClient;
using System.Data;
using WebtelException;
using System.Xml;
using System.IO;
using Oracle.ManagedDataAccess.Client;

namespace GST_API_WindowsService
{
    [Serializable]
    public class clsOracleDatabaseUtil
    {
        /// <summary>
        /// A separate cache from the MySQL class, so names must be registered through this class's
        /// CreateOracleConnection.
        /// </summary>
        private static Hashtable HS_glbCon = new Hashtable();
        /// <summary>
        /// The string found for this instance's name, or "" when the name was never registered
        /// here.
        /// </summary>
        private string localcon = "";
        /// <summary>
        /// Timeout in seconds for ExecuteNonQuery, ExecuteDeleteQuery and ExecuteScalar. The
        /// DataSet and procedure methods always use 102.
        /// </summary>
        private int TimeOut = 120;
        /// <summary>
        /// Set by BeginTransaction and cleared by a successful Commit or RollBack. While it is
        /// true, every command gets TR attached.
        /// </summary>
        private bool Transaction = false;
        private bool ConnectionExist = false;
        private bool IsOpen = false;

        /// <summary>
        /// Replaced on each Open. The command methods bind to whatever connection this holds.
        /// </summary>
        private OracleConnection CurrentCon;
        /// <summary>
        /// Only meaningful while Transaction is true.
        /// </summary>
        private OracleTransaction TR;

        #region Properties
        public bool IsConnectionExist
        {
            get { return this.ConnectionExist; }
        }
        public bool TransactionStarted
        {
            get { return this.Transaction; }
        }
        public bool ConOpened
        {
            get { return this.IsOpen; }
        }
        /// <summary>
        /// Write-only. It affects later non-query, delete and scalar calls only.
        /// </summary>
        public int CommandTimeOut
        {
            set
            {
                TimeOut = value;
            }
        }
        #endregion

        public clsOracleDatabaseUtil(string DatabaseName)
        {
            try
            {
                localcon = getConnection(DatabaseName);
                // Strings shorter than 10 characters, including the "" for an unknown name, mark
                // the instance as having no connection. Open still attempts any non-empty string.
                if (localcon == null || (localcon.Length < 10))
                {
                    ConnectionExist = false;
                    return;

                }
                else
                {
                    ConnectionExist = true;
                }
            }
            catch (Exception Ex)
            {
                ConnectionExist = false;
                setDataBaseErrorMessage(Ex.Message);
            }
        }

        /// <summary>
        /// A failed Oracle open or a missing connection string returns false and clears
        /// ConOpened. The error appears only in the shared error object.
        /// </summary>
        public bool Open()
        {
            bool retvalue = false;
            if (localcon.Length > 0)
            {
                try
                {
                    CurrentCon = new OracleConnection(localcon);
                    CurrentCon.Open();
                    retvalue = true;
                }
                catch (Exception Ex)
                {
                    setDataBaseErrorMessage(Ex.Message);
                }
            }
            IsOpen = retvalue;
            return retvalue;
        }

        /// <summary>
        /// Requires a successful Open. The flag takes the outcome, so after a failed begin the
        /// commands run without a transaction.
        /// </summary>
        public bool BeginTransaction()
        {
            bool retvalue = false;
            try
            {
                if (ConOpened)
                {
                    TR = this.CurrentCon.BeginTransaction();
                    retvalue = true;
                }
                else
                {
                    retvalue = false;
                }
            }
            catch (Exception Ex)
            {
                setDataBaseErrorMessage(Ex.Message);
            }
            this.Transaction = retvalue;
            return retvalue;
        }

        /// <summary>
        /// Returns false without effect when the connection is closed or no transaction is active.
        /// </summary>
        public bool Commit()
        {
            bool retvalue = false;
            try
            {
                if (ConOpened)
                {
                    if (TransactionStarted)
                    {
                        try
                        {
                            // If the commit throws, the flag stays true, so a RollBack can still
                            // be attempted.
                            TR.Commit();
                            this.Transaction = false;
                            retvalue = true;
                        }
                        catch (Exception Ex)
                        {
                            setDataBaseErrorMessage(Ex.Message);
                        }
                    }
                }
                else
                {
                    retvalue = false;
                }
            }
            catch (Exception Ex)
            {
                setDataBaseErrorMessage(Ex.Message);
            }
            return retvalue;
        }

        /// <summary>
        /// Mirrors Commit: it returns false when closed or without a transaction, and clears the
        /// flag only after a successful rollback.
        /// </summary>
        public bool RollBack()
        {
            bool retvalue = false;
            try
            {
                if (ConOpened)
                {
                    if (TransactionStarted)
                    {
                        try
                        {
                            TR.Rollback();
                            this.Transaction = false;
                            retvalue = true;
                        }
                        catch (Exception Ex)
                        {
                            setDataBaseErrorMessage(Ex.Message);
                        }
                    }
                }
                else
                {
                    retvalue = false;
                }
            }
            catch (Exception Ex)
            {
                setDataBaseErrorMessage(Ex.Message);
            }
            return retvalue;
        }

        /// <summary>
        /// Only IsOpen is cleared here. TransactionStarted keeps its value until Commit, RollBack
        /// or BeginTransaction changes it. With ConOpened false, nothing happens and false is
        /// returned.
        /// </summary>
        public bool Close()
        {
            bool retvalue = false;
            if (ConOpened)
            {
                try
                {
                    CurrentCon.Close();
                    CurrentCon.Dispose();
                    retvalue = true;
                    this.IsOpen = false;
                }
                catch (Exception Ex)
                {
                    setDataBaseErrorMessage(Ex.Message);
                }
            }
            return retvalue;
        }

        /// <summary>
        /// Registers an Oracle connection string, test-opening it through OracleConnection.
        /// </summary>
        public static bool CreateOracleConnection(String DatabaseName)
        {
            bool retvalue;
            String stringConn = GetOracleConnectionString(DatabaseName);
            retvalue = SetGlobalConnection(stringConn, DatabaseName);
            return retvalue;
        }

        /// <summary>
        /// Values "1" and "2" build the same Data Source/Initial Catalog and MySQL-style strings as
        /// the MySQL class. "4" builds an Oracle connect descriptor. Whatever the type,
        /// SetGlobalConnection test-opens the result with OracleConnection. An unknown type, a
        /// missing file or a parse error gives "".
        /// </summary>
        public static string GetOracleConnectionString(string DatabaseName)
        {
            string retvalue = "";
            string SystemIP = "";
            string DataBaseName = "";
            string UserName = "";
            string Password = "";
            string Port = "";

            if (System.IO.File.Exists(AppDomain.CurrentDomain.BaseDirectory + "/setting/ConfigFile.xml"))
            {
                try
                {
                    XmlDocument doc = new XmlDocument();
                    doc.Load(AppDomain.CurrentDomain.BaseDirectory + "/setting/ConfigFile.xml");
                    XmlNode Type = doc.SelectSingleNode("ServerConfig/DatabaseType");
                    if (Type != null)
                    {
                        if (UtilityFunction.DBNullToStr(Type.InnerText) == "1")
                        {
                            XmlNode Node = doc.SelectSingleNode("ServerConfig/SQLString");
                            // A missing node still produces a string, with empty parts. A missing
                            // child element throws, and the swallowed exception leaves the result
                            // "".
                            if (Node != null)
                            {
                                SystemIP = Node["SystemIp"].InnerText;
                                DataBaseName = Node["DatabaseName"].InnerText;
                                UserName = Node["UserName"].InnerText;
                                Password = Node["Password"].InnerText;
                            }

                            retvalue = "Data Source=" + SystemIP + ";Initial Catalog=" + DataBaseName + ";User Id=" + UserName + ";Password=" + Password + ";Integrated Security=False;Connection Timeout=180;";
                        }
                        else if (UtilityFunction.DBNullToStr(Type.InnerText) == "2")
                        {
                            XmlNode Node = doc.SelectSingleNode("ServerConfig/MYSQLString");
                            if (Node != null)
                            {
                                SystemIP = Node["SystemIp"].InnerText;
                                DataBaseName = Node["DatabaseName"].InnerText;
                                UserName = Node["UserName"].InnerText;
                                Password = Node["Password"].InnerText;
                                Port = Node["Port"].InnerText;
                            }
                            retvalue = "Server=" + SystemIP + ";Database=" + DataBaseName + ";User ID=" + UserName + ";Password=" + Password + ";Pooling=true;Max Pool Size=30;Min Pool Size=5;Port=" + Port;
                        }
                        else if (UtilityFunction.DBNullToStr(Type.InnerText) == "4") //Oracle
                        {
                            XmlNode Node = doc.SelectSingleNode("ServerConfig/ORACLEString");
                            if (Node != null)
                            {
                                SystemIP = Node["SystemIp"].InnerText;
                                DataBaseName = Node["DatabaseName"].InnerText;
                                UserName = Node["UserName"].InnerText;
                                Password = Node["Password"].InnerText;
                                Port = Node["Port"].InnerText;
                            }
                            // DatabaseName is sent as SERVICE_NAME, so a value of XE produces
                            // (SERVICE_NAME = XE) and is not treated as a SID. A Port of 1521
                            // appears as (PORT = 1521).
                            retvalue = "User Id = " + UserName + "; Password = " + Password + "; Data Source = (DESCRIPTION = (ADDRESS = (PROTOCOL = TCP)(HOST = " + SystemIP + ")(PORT = " + Port + "))(CONNECT_DATA = (SERVICE_NAME = " + DataBaseName + ")))";
                        }
                    }
                }
                catch (Exception)
                {
                }
            }
            return retvalue;
        }

        /// <summary>
        /// Proves the string by opening and closing a throwaway OracleConnection before caching it.
        /// On failure the error is recorded, false is returned, and the name stays unregistered.
        /// The existence check guards Hashtable.Add, which throws on a duplicate key. An already
        /// cached name returns true and keeps its first string.
        /// </summary>
        static private bool SetGlobalConnection(String conString, String DatabaseName)
        {
            bool retvalue = false;
            try
            {
                if (!IFConnectionExist(DatabaseName))
                {
                    OracleConnection _CurrentCon = null;
                    _CurrentCon = new OracleConnection(conString);
                    _CurrentCon.Open();
                    _CurrentCon.Close();
                    // Stored upper-cased to match the case-insensitive lookups below.
                    HS_glbCon.Add(DatabaseName.ToUpper(), conString);
                }
                retvalue = true;
            }
            catch (Exception Ex)
            {
                setDataBaseErrorMessage(Ex.Message.ToString());
                retvalue = false;
            }
            return retvalue;
        }

        /// <summary>
        /// A linear scan comparing upper-cased names, so any casing of a registered name matches.
        /// Returns "" when none does.
        /// </summary>
        private String getConnection(string DatabaseName)
        {
            IDictionaryEnumerator IDE = HS_glbCon.GetEnumerator();
            while (IDE.MoveNext())
            {
                if (IDE.Key.ToString().ToUpper() == DatabaseName.ToUpper())
                {
                    return (String)IDE.Value;
                }
            }
            return "";
        }

        /// <summary>
        /// The same scan as getConnection, but it only reports whether the name is present.
        /// </summary>
        static private bool IFConnectionExist(String DatabaseName)
        {
            IDictionaryEnumerator IDE = HS_glbCon.GetEnumerator();
            while (IDE.MoveNext())
            {
                if (IDE.Key.ToString().ToUpper() == DatabaseName.ToUpper())
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Returns an empty DataSet unless Open succeeded. The command joins the active transaction
        /// if there is one, and the rows go into the adapter's default table, "Table".
        /// </summary>
        public DataSet GetDataSet(OracleCommand Command)
        {
            DataSet ds = new DataSet();
            if (ConOpened)
            {
                try
                {
                    OracleDataAdapter sqlAdap = null;
                    Command.CommandTimeout = 102;
                    Command.Connection = CurrentCon;
                    if (TransactionStarted)
                    {
                        Command.Transaction = TR;
                    }
                    sqlAdap = new OracleDataAdapter(Command);
                    sqlAdap.Fill(ds);
                }
                catch (Exception Ex)
                {
                    setDataBaseErrorMessage(Ex.Message);
                }
            }
            return ds;
        }

        /// <summary>
        /// A single adapter and command run every query, so parameters on Command apply to all of
        /// them. QueryTableName must have an entry for each index of Querylist. If it runs short,
        /// the index error is caught and the tables filled so far are returned.
        /// </summary>
        public DataSet GetDataSet(OracleCommand Command, List<String> Querylist, List<String> QueryTableName)
        {
            DataSet ds = new DataSet();
            if (ConOpened)
            {
                try
                {
                    OracleDataAdapter sqlAdap = null;
                    Command.CommandTimeout = 102;
                    Command.Connection = CurrentCon;
                    if (TransactionStarted)
                    {
                        Command.Transaction = TR;
                    }
                    sqlAdap = new OracleDataAdapter(Command);
                    for (short i = 0; i <= Querylist.Count - 1; i++)
                    {
                        sqlAdap.SelectCommand.CommandText = Querylist[i];
                        sqlAdap.Fill(ds, QueryTableName[i]);
                    }
                }
                catch (Exception Ex)
                {
                    setDataBaseErrorMessage(Ex.Message);
                }
            }
            return ds;
        }

        /// <summary>
        /// Each key names the table its query fills, in the dictionary's enumeration order. A
        /// failing query stops the loop but keeps the earlier tables.
        /// </summary>
        public DataSet GetDataSet(OracleCommand Command, Dictionary<String, String> lstQuery)
        {
            DataSet ds = new DataSet();
            if (ConOpened)
            {
                try
                {
                    OracleDataAdapter sqlAdap = null;
                    Command.CommandTimeout = 102;
                    Command.Connection = CurrentCon;
                    if (TransactionStarted)
                    {
                        Command.Transaction = TR;
                    }
                    sqlAdap = new OracleDataAdapter(Command);
                    foreach (string lstKey in lstQuery.Keys)
                    {
                        sqlAdap.SelectCommand.CommandText = lstQuery[lstKey];
                        sqlAdap.Fill(ds, lstKey);
                    }
                }
                catch (Exception Ex)
                {
                    setDataBaseErrorMessage(Ex.Message);
                }
            }
            return ds;
        }

        /// <summary>
        /// Without a ConOpened check, a missing connection makes the command throw. The caught
        /// error returns 0, which matches a statement that changed no rows.
        /// </summary>
        public int ExecuteNonQuery(OracleCommand Command)
        {
            int retValue = 0;
            try
            {
                Command.CommandTimeout = this.TimeOut;
                Command.Connection = CurrentCon;
                if (this.TransactionStarted)
                {
                    Command.Transaction = TR;
                }
                retValue = Command.ExecuteNonQuery();

            }
            catch (Exception Ex)
            {
                setDataBaseErrorMessage(Ex.Message);
            }
            return retValue;
        }

        /// <summary>
        /// Same as ExecuteNonQuery, except a failure also sets Message to "Failed" next to
        /// DatabaseError.
        /// </summary>
        public int ExecuteDeleteQuery(OracleCommand Command)
        {
            int retValue = 0;
            try
            {
                Command.CommandTimeout = this.TimeOut;
                Command.Connection = CurrentCon;
                if (this.TransactionStarted)
                {
                    Command.Transaction = TR;
                }
                retValue = Command.ExecuteNonQuery();

            }
            catch (Exception Ex)
            {
                WebtelException.WebtelException objException = WebtelException.WebtelException.getObject();
                objException.DatabaseError = Ex.Message;
                objException.Message = "Failed";
            }
            return retValue;
        }

        public object ExecuteScalar(OracleCommand Command)
        {
            // A failed call returns this plain object, which differs from the null or DBNull.Value
            // a successful query can produce.
            object retValue = new object();
            try
            {
                Command.CommandTimeout = this.TimeOut;
                Command.Connection = CurrentCon;
                if (this.TransactionStarted)
                {
                    Command.Transaction = TR;
                }
                retValue = Command.ExecuteScalar();

            }
            catch (Exception Ex)
            {
                setDataBaseErrorMessage(Ex.Message);
            }
            return retValue;
        }

        /// <summary>
        /// The parameter list is typed as MySqlParameter. Each one is copied into an
        /// OracleParameter by name, value and direction.
        /// </summary>
        public DataSet ExecuteProcedure(OracleCommand Command, string ProcedureName, List<MySqlParameter> _ParameterList)
        {
            // Runs ProcedureName as a stored procedure and fills every result set into the
            // DataSet. Nothing runs unless Open succeeded.
            DataSet DS = new DataSet();
            if (ConOpened)
            {
                try
                {
                    OracleDataAdapter sqlAdap = null;
                    Command.CommandTimeout = 102;
                    Command.Connection = CurrentCon;
                    Command.CommandType = CommandType.StoredProcedure;
                    Command.CommandText = ProcedureName;
                    // OracleCommand binds parameters by position unless the caller has set
                    // BindByName, so the list order must match the procedure's parameter order.
                    // The Oracle type is inferred from each value, and the new parameters are
                    // appended to any the command already holds.
                    foreach (MySqlParameter param in _ParameterList)
                    {
                        Command.Parameters.Add(new OracleParameter(param.ParameterName, param.Value) { Direction = param.Direction });
                    }

                    if (TransactionStarted)
                    {
                        Command.Transaction = TR;
                    }
                    sqlAdap = new OracleDataAdapter(Command);
                    sqlAdap.Fill(DS);
                }
                catch (Exception Ex)
                {
                    setDataBaseErrorMessage(Ex.Message);
                }
            }
            return DS;
        }

        /// <summary>
        /// Static so that SetGlobalConnection can use it as well as the instance methods. It writes
        /// the message to DatabaseError on the object from getObject.
        /// </summary>
        static void setDataBaseErrorMessage(string errMsg)
        {
            WebtelException.WebtelException objException = WebtelException.WebtelException.getObject();
            objException.DatabaseError = errMsg;
        }
    }
}
