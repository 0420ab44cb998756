/*
 * Wraps one MySQL connection with an optional transaction and runs queries, non-queries, scalars
 * and stored procedures on it. CreateMySQLConnection builds a connection string from
 * setting/ConfigFile.xml, test-opens it and caches it under the upper-cased name in a static
 * table. The constructor then looks up its string by that name. Calls go in this order: register
 * the name, construct, Open, optionally BeginTransaction, run commands, Commit or RollBack, then
 * Close. Errors are caught inside the methods, their message goes to the object from
 * WebtelException.getObject, and the method returns false, 0, or an empty or partial DataSet.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using MySql.Data.MySqlClient;
using System.Data;
using WebtelException;
using System.Xml;
using System.IO;

namespace GST_API_WindowsService
{
    [Serializable]
    public class clsMySQLDatabaseUtil
    {
        /// <summary>
        /// Static, so every instance sees it. Keys are upper-cased database names and values are
        /// connection strings that passed a test open.
        /// </summary>
        private static Hashtable HS_glbCon = new Hashtable();
        /// <summary>
        /// The connection string found for this instance's name. It stays "" when the name was
        /// never registered.
        /// </summary>
        private string localcon = "";
        /// <summary>
        /// Timeout in seconds for ExecuteNonQuery, ExecuteDeleteQuery and ExecuteScalar. The
        /// DataSet and procedure methods use a fixed 102 instead.
        /// </summary>
        private int TimeOut = 120;
        private bool Transaction = false;
        private bool ConnectionExist = false;
        private bool IsOpen = false;

        /// <summary>
        /// Replaced by each Open. Every command method binds its command to whatever connection
        /// this holds.
        /// </summary>
        private MySqlConnection CurrentCon;
        /// <summary>
        /// Only meaningful while Transaction is true. The command methods attach it to their
        /// command in that case.
        /// </summary>
        private MySqlTransaction TR;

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
        /// Write-only. It changes TimeOut for later non-query, delete and scalar calls, not for the
        /// DataSet or procedure methods.
        /// </summary>
        public int CommandTimeOut
        {
            set
            {
                TimeOut = value;
            }
        }
        #endregion

        public clsMySQLDatabaseUtil(string DatabaseName)
        {
            try
            {
                localcon = getConnection(DatabaseName);
                // A string shorter than 10 characters, including the "" returned for an
                // unregistered name, marks the instance as having no connection. Open still tries
                // any non-empty string.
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
        /// Opens a new connection on every call. A failed open or an empty localcon returns false
        /// and leaves ConOpened false. The error message is kept in the shared error object.
        /// </summary>
        public bool Open()
        {
            bool retvalue = false;
            if (localcon.Length > 0)
            {
                try
                {
                    CurrentCon = new MySqlConnection(localcon);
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
        /// Needs a successful Open first. The flag is set to the outcome, so a failed begin leaves
        /// TransactionStarted false and later commands run outside any transaction.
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
        /// Returns false with no effect when the connection is closed or no transaction was begun.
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
                            // If TR.Commit throws, the flag stays true, so a RollBack can still be
                            // attempted on the same transaction.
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
        /// Disposes the connection, so another Open is needed before further commands. The
        /// transaction flag is cleared.
        /// </summary>
        public bool Close()
        {
            bool retvalue = false;
            // With ConOpened false, this returns false without touching CurrentCon.
            if (ConOpened)
            {
                try
                {
                    CurrentCon.Close();
                    CurrentCon.Dispose();
                    retvalue = true;
                    this.IsOpen = false;
                    this.Transaction = false;
                }
                catch (Exception Ex)
                {
                    setDataBaseErrorMessage(Ex.Message);
                }
            }
            return retvalue;
        }

        /// <summary>
        /// Must run before an instance is constructed for that name, or the constructor finds no
        /// string. The config file is read on every call, but a name already cached keeps its first
        /// string and returns true without a new test open.
        /// </summary>
        public static bool CreateMySQLConnection(String DatabaseName)
        {
            bool retvalue;
            String stringConn = GetMySqlConnectionString(DatabaseName);
            retvalue = SetGlobalConnection(stringConn, DatabaseName);
            return retvalue;
        }

        /// <summary>
        /// The DatabaseType element selects the node. "1" reads SQLString and builds a Data
        /// Source/Initial Catalog string. "2" reads MYSQLString and appends pooling of 5 to 30
        /// connections and the port, so a Port of 3306 ends the string with Port=3306. Any other
        /// value or a missing file returns "".
        /// </summary>
        public static string GetMySqlConnectionString(string DatabaseName)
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
                            // A missing node still yields a string, with empty host, database and
                            // credentials. A missing child element throws, and the swallowed
                            // exception leaves the result "".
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
                    }
                }
                catch (Exception)
                {
                }
            }
            return retvalue;
        }

        /// <summary>
        /// Opens and closes a throwaway connection to prove the string works before caching it. An
        /// empty or unreachable string throws, the error is recorded, and false is returned with
        /// the name left unregistered. The existence check comes first because Hashtable.Add throws
        /// on a duplicate key.
        /// </summary>
        static private bool SetGlobalConnection(String conString, String DatabaseName)
        {
            bool retvalue = false;
            try
            {
                if (!IFConnectionExist(DatabaseName))
                {
                    MySqlConnection _CurrentCon = null;
                    _CurrentCon = new MySqlConnection(conString);
                    _CurrentCon.Open();
                    _CurrentCon.Close();
                    // Keys are stored upper-cased to match the case-insensitive lookups below.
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
        /// A linear scan comparing upper-cased names, so "Gst" and "GST" find the same entry.
        /// Returns "" when nothing matches.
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
        /// The same case-insensitive scan as getConnection, but it only reports whether the name is
        /// present.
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
        /// Returns an empty DataSet unless Open succeeded. The command joins the open transaction
        /// if one exists, and the rows land in the adapter's default table name, "Table".
        /// </summary>
        public DataSet GetDataSet(MySqlCommand Command)
        {
            DataSet ds = new DataSet();
            if (ConOpened)
            {
                try
                {
                    MySqlDataAdapter sqlAdap = null;
                    Command.CommandTimeout = 102;
                    Command.Connection = CurrentCon;
                    if (TransactionStarted)
                    {
                        Command.Transaction = TR;
                    }
                    sqlAdap = new MySqlDataAdapter(Command);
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
        /// One adapter and one command run every query, so any parameters on Command apply to each
        /// of them. QueryTableName[i] names the table for Querylist[i] and needs at least as many
        /// entries. A shorter list raises an index error, which is caught, and the tables filled so
        /// far are returned.
        /// </summary>
        public DataSet GetDataSet(MySqlCommand Command, List<String> Querylist, List<String> QueryTableName)
        {
            DataSet ds = new DataSet();
            if (ConOpened)
            {
                try
                {
                    MySqlDataAdapter sqlAdap = null;
                    Command.CommandTimeout = 102;
                    Command.Connection = CurrentCon;
                    if (TransactionStarted)
                    {
                        Command.Transaction = TR;
                    }
                    sqlAdap = new MySqlDataAdapter(Command);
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
        /// Each key names the table that its query fills. Queries run in the dictionary's
        /// enumeration order, and a failure stops the loop while keeping the earlier tables.
        /// </summary>
        public DataSet GetDataSet(MySqlCommand Command, Dictionary<String, String> lstQuery)
        {
            DataSet ds = new DataSet();
            if (ConOpened)
            {
                try
                {
                    MySqlDataAdapter sqlAdap = null;
                    Command.CommandTimeout = 102;
                    Command.Connection = CurrentCon;
                    if (TransactionStarted)
                    {
                        Command.Transaction = TR;
                    }
                    sqlAdap = new MySqlDataAdapter(Command);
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
        /// There is no ConOpened check here. Without an open connection the command fails, and the
        /// caught error returns 0, the same value as a statement that affected no rows.
        /// </summary>
        public int ExecuteNonQuery(MySqlCommand Command)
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
        /// Behaves like ExecuteNonQuery except on failure, where it also sets Message to "Failed"
        /// on the error object alongside DatabaseError.
        /// </summary>
        public int ExecuteDeleteQuery(MySqlCommand Command)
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
        
        public object ExecuteScalar(MySqlCommand Command)
        {
            // This plain object is what a failed call returns, so callers can tell a failure apart
            // from the null or DBNull.Value that a query itself can yield.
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
        /// Sets the command to StoredProcedure with ProcedureName as its text and appends each list
        /// entry to Command.Parameters, keeping any parameters it already had. Every result set
        /// goes into the DataSet. Nothing runs unless Open succeeded.
        /// </summary>
        public DataSet ExecuteProcedure(MySqlCommand Command, string ProcedureName, List<MySqlParameter> _ParameterList)
        {
            DataSet DS = new DataSet();
            if (ConOpened)
            {
                try
                {
                    MySqlDataAdapter sqlAdap = null;
                    Command.CommandTimeout = 102;
                    Command.Connection = CurrentCon;
                    Command.CommandType = CommandType.StoredProcedure;
                    Command.CommandText = ProcedureName;
                    foreach(MySqlParameter param in _ParameterList)
                    {
                        Command.Parameters.Add(param);
                    }
                    
                    if (TransactionStarted)
                    {
                        Command.Transaction = TR; 
                    }
                    sqlAdap = new MySqlDataAdapter(Command);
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
        /// Static so that the static SetGlobalConnection can report through it as well as the
        /// instance methods. It writes the message to DatabaseError on the object from getObject.
        /// </summary>
        static void setDataBaseErrorMessage(string errMsg)
        {
            WebtelException.WebtelException objException = WebtelException.WebtelException.getObject();
            objException.DatabaseError = errMsg;
        }
    }
}
