/*
 * Wraps one MySQL connection and an optional transaction per instance, while connection strings
 * live in a static name-to-string table shared by all instances. The expected order is: register a
 * name with CreateMySQLConnection, construct an instance with that name, open it, optionally begin
 * a transaction, run commands or fills, commit or roll back, then close. Every command method
 * attaches the current connection, and also the transaction while one is active. Most failures are
 * logged through ErrorLog and turned into false, zero, an empty DataSet or a placeholder object.
 * ExecuteNonQuery and ExecuteDeleteQuery rethrow, but only while a transaction is active.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using MySql.Data.MySqlClient;
using BrasatiaException;

namespace GSTDALC
{
    [Serializable]
    public class clsMySQLDatabaseUtil
    {
        // MySQL Database connectivity and its utility.

        #region "PRIVATE VARIABLES"
        
        private MySqlConnection CurrentCon;
        /// <summary>
        /// Set by mysqlBeginTransaction and attached to each command while Transaction is true.
        /// </summary>
        private MySqlTransaction TR;
        /// <summary>
        /// Connection string copied from ConnectionTable at construction; it is empty when the name
        /// was not registered, which makes mysqlConnectionOpen skip the open and return false.
        /// </summary>
        private string localcon;
        /// <summary>
        /// Seconds applied to ExecuteNonQuery, ExecuteDeleteQuery and ExecuteScalar; 60 unless
        /// CommandTimeOut changes it. The fill and procedure methods set 0 instead.
        /// </summary>
        private int TimeOut;
        /// <summary>
        /// True between a successful begin and a successful commit, rollback or close.
        /// </summary>
        private bool Transaction;
        private bool ConnectionExist;
        /// <summary>
        /// Holds the outcome of the latest open attempt and is cleared by a successful close; the
        /// fill, procedure, transaction and close methods check it before using CurrentCon.
        /// </summary>
        private bool IsOpen;
        
        #endregion
        
        /// <summary>
        /// Only looks the name up in the shared table and opens nothing. An unregistered name
        /// yields the empty string, so ConnectionExist is false; any stored string shorter than 10
        /// characters is treated the same way.
        /// </summary>
        public clsMySQLDatabaseUtil(string DatabaseName)
        {
            localcon = "";
            TimeOut = 60;
            try
            {
                localcon = Fetchconnectionstring(DatabaseName);
                if (localcon == null | localcon.Length < 10)
                {
                    ConnectionExist = false;
                }
                else
                {
                    ConnectionExist = true;
                }
            }
            catch (Exception Ex)
            {
                ConnectionExist = false;
                ErrorLog(Ex.Message);
            }
        }

        #region "PROPERTIES"

        /// <summary>
        /// Static, so every instance in the process sees the same registrations; keys are stored
        /// trimmed and nothing in this class removes an entry.
        /// </summary>
        private static Hashtable ConnectionTable = new Hashtable();
        
        public bool IsConnectionExist
        {
            get
            {
                return ConnectionExist;
            }
        }

        public bool TransactionStarted
        {
            get
            {
                return Transaction;
            }
        }

        public bool ConOpened
        {
            get
            {
                return IsOpen;
            }
        }

        /// <summary>
        /// Write-only; the new value applies to commands run after the change.
        /// </summary>
        public int CommandTimeOut
        {
            set
            {
                TimeOut = value;
            }
        }
        
        #endregion
        
        #region "Open/Begin Transaction Command"

        /// <summary>
        /// Creates a new MySqlConnection from localcon on each call and opens it; a string of one
        /// character or less skips the attempt and returns false.
        /// </summary>
        public bool mysqlConnectionOpen()
        {
            bool flag = false;

            if (localcon.Length > 1)
            {
                try
                {
                    CurrentCon = new MySqlConnection(localcon);
                    CurrentCon.Open();
                    flag = true;
                }
                catch (Exception Ex)
                {
                    ErrorLog(Ex.Message);
                }
            }
            // Set from this attempt alone, so a failed reopen marks the helper as closed.
            IsOpen = flag;
            return flag;
        }

        /// <summary>
        /// Starts a transaction on the open connection; the result also becomes the Transaction
        /// flag, so after a failed begin later commands run without a transaction.
        /// </summary>
        public bool mysqlBeginTransaction()
        {
            bool flag = false;
            try
            {
                if (ConOpened)
                {
                    TR = CurrentCon.BeginTransaction();
                    flag = true;
                }
                else
                {
                    flag = false;
                }
            }
            catch (Exception Ex)
            {
                ErrorLog(Ex.Message);
            }
            Transaction = flag;
            return flag;
        }

        #endregion

        #region "Commit/Rollback Transaction"

        /// <summary>
        /// Returns true only if the helper is open, a transaction was started and Commit succeeded;
        /// a Commit that throws is logged, returns false and leaves Transaction true.
        /// </summary>
        public bool mysqlCommit()
        {
            bool flag = false;
            try
            {
                if (ConOpened)
                {
                    if (TransactionStarted)
                    {
                        try
                        {
                            TR.Commit();
                            Transaction = false;
                            flag = true;
                        }
                        catch (Exception Ex)
                        {
                            ErrorLog(Ex.Message);
                        }
                    }
                }
                else
                {
                    flag = false;
                }
            }
            catch (Exception Ex)
            {
                ErrorLog(Ex.Message);
            }
            return flag;
        }

        /// <summary>
        /// Same checks as mysqlCommit; after a successful rollback Transaction is false, and later
        /// commands run outside any transaction.
        /// </summary>
        public bool mysqlRollback()
        {
            bool flag = false;
            try
            {
                if (ConOpened)
                {
                    if (TransactionStarted)
                    {
                        try
                        {
                            TR.Rollback();
                            Transaction = false;
                            flag = true;
                        }
                        catch (Exception Ex)
                        {
                            ErrorLog(Ex.Message);
                        }
                    }
                }
                else
                {
                    flag = false;
                }
            }
            catch (Exception Ex)
            {
                ErrorLog(Ex.Message);
            }
            return flag;
        }
        
        /// <summary>
        /// Disposes and closes the connection, clears both IsOpen and Transaction, and forces a
        /// garbage collection; it returns false without doing anything when the helper was not
        /// open.
        /// </summary>
        public bool mysqlConnectionClose()
        {
            bool flag = false;
            if (ConOpened)
            {
                try
                {
                    CurrentCon.Dispose();
                    CurrentCon.Close();
                    flag = true;
                    IsOpen = false;
                    Transaction = false;
                    System.GC.Collect();
                }
                catch (Exception Ex)
                {
                    ErrorLog(Ex.Message);
                }
            }
            return flag;
        }

        #endregion
        
        #region "Utility Functions"

        // The organisation save's way of driving a connection helper: the helper is the first argument.
        public static bool OpenMySqlConn(clsMySQLDatabaseUtil util) { return util.mysqlConnectionOpen(); }
        public static bool BeginMySqlTran(clsMySQLDatabaseUtil util) { return util.mysqlBeginTransaction(); }
        public static bool CommitMySqlTran(clsMySQLDatabaseUtil util) { return util.mysqlCommit(); }
        public static bool RollbackMySqlTran(clsMySQLDatabaseUtil util) { return util.mysqlRollback(); }
        public static bool CloseMySqlConn(clsMySQLDatabaseUtil util) { return util.mysqlConnectionClose(); }

        /// <summary>Runs the command as the named method does: ExecuteNonQuery (rows affected) or ExecuteScalar.</summary>
        public static object ExecMySqlCommand(clsMySQLDatabaseUtil util, MySqlCommand command, string method)
        {
            // Any method text other than exactly ExecuteScalar, null included, runs
            // ExecuteNonQuery, and the result is then a boxed int of affected rows.
            return method == "ExecuteScalar" ? util.ExecuteScalar(command) : util.ExecuteNonQuery(command);
        }

        /// <summary>
        /// Builds the string from clsSQLServer settings and registers it under DatabaseName. It
        /// also returns true when the name was already registered, and in that case the new string
        /// is neither tested nor stored.
        /// </summary>
        public static bool CreateMySQLConnection(string DatabaseName)
        {
            return RegisterConnectionString(GetMySqlConnectionString(DatabaseName), DatabaseName);
        }

        public static string GetMySqlConnectionString(string DatabaseName)
        {            
            // Server, database and login come first, followed by fixed pool settings (at most 50
            // pooled connections, a connection lifetime of 100 seconds) and zero dates allowed;
            // ConnectionOptions is appended after the fixed options.
            return string.Concat(new string[] { "Server=",
                                                GSTUtility.clsSQLServer.ApplicationServerName,
                                                "; Database=",
                                                DatabaseName,
                                                "; User ID=",
                                                GSTUtility.clsSQLServer.Userid, 
                                                "; Password=", 
                                                GSTUtility.clsSQLServer.Password,
                                                "; Max Pool Size=50;Connection Lifetime=100;Allow Zero Datetime=True;",
                                                GSTUtility.clsSQLServer.ConnectionOptions });
        }

        /// <summary>
        /// Test-opens the string before storing it, so only strings that connected at registration
        /// time enter the table; a failed open is logged, returns false and stores nothing.
        /// </summary>
        private static bool RegisterConnectionString(string localconnstr, string name)
        {
            bool flag = false;
            try
            {
                if (!Checkconnectionexist(name))
                {
                    MySqlConnection MyCon = new MySqlConnection(localconnstr);
                    MyCon.Open();
                    MyCon.Close();
                    MyCon.Dispose();
                    ConnectionTable.Add(name.Trim(), localconnstr);
                }
                flag = true;
            }
            catch (Exception Ex)
            {
                ErrorLog(Ex.Message);
                flag = false;
            }
            return flag;
        }

        /// <summary>
        /// Linear scan comparing trimmed names with ordinal, case-sensitive equality; returns the
        /// matching string or the empty string.
        /// </summary>
        private string Fetchconnectionstring(string connName)
        {
            IDictionaryEnumerator en = ConnectionTable.GetEnumerator();
            while (en.MoveNext())
            {
                if (Convert.ToString(en.Key).Trim().Equals(connName.Trim()))
                {
                    return (string)en.Value;
                }
            }
            return "";
        }

        /// <summary>
        /// Uses the same trimmed comparison as Fetchconnectionstring rather than Hashtable's own
        /// key lookup, so a name given with extra spaces still matches its stored key.
        /// </summary>
        private static bool Checkconnectionexist(string connName)
        {
            IDictionaryEnumerator en = ConnectionTable.GetEnumerator();
            while (en.MoveNext())
            {
                if (Convert.ToString(en.Key).Trim().Equals(connName.Trim()))
                {
                    return true;
                }                
            }
            return false;
        }

        #endregion

        #region "DATA RETREIVAL FUNCTIONS"

        /// <summary>
        /// Fills a DataSet from the command with no time limit (CommandTimeout 0). When the helper
        /// is closed or the fill throws, the result is an empty DataSet that looks the same as a
        /// query that returned nothing.
        /// </summary>
        public DataSet GetDataSet(MySqlCommand Command)
        {
            DataSet ds = new DataSet();
            if (ConOpened)
            {
                try
                {
                    Command.CommandTimeout = 0;
                    Command.Connection = CurrentCon;
                    if (TransactionStarted)
                    {
                        Command.Transaction = TR;
                    }

                    new MySqlDataAdapter(Command).Fill(ds);
                }
                catch (Exception Ex)
                {
                    ErrorLog(Ex.Message);
                }

            }

            return ds;
        }

        
        /// <summary>
        /// Reruns one adapter with each query text and fills the table named at the same index in
        /// QueryTableName. Example: queries [A, B] with names [hdr, det] give tables hdr and det.
        /// If a later query fails, the tables filled before it stay in the returned DataSet.
        /// </summary>
        public DataSet GetDataSet(MySqlCommand Command, List<string> Querylist, List<string> QueryTableName)
        {
            DataSet ds = new DataSet();
            if (ConOpened)
            {
                try
                {
                    MySqlDataAdapter adap = null;
                    Command.CommandTimeout = 0;
                    Command.Connection = CurrentCon;
                    if (TransactionStarted)
                    {
                        Command.Transaction = TR;
                    }

                    adap = new MySqlDataAdapter(Command);
                    // QueryTableName must have at least as many entries as Querylist; a shorter
                    // list throws inside the loop, and the error is logged.
                    for (short i = 0; i <= Querylist.Count - 1; i++)
                    {
                        adap.SelectCommand.CommandText = Querylist[i];
                        adap.Fill(ds, QueryTableName[i]);
                    }
                }
                catch (Exception Ex)
                {
                    ErrorLog(Ex.Message);
                }
            }
            return ds;
        }

        /// <summary>
        /// Works like the list overload but takes each table name from its dictionary key, so each
        /// name is filled at most once.
        /// </summary>
        public DataSet GetDataSet(MySqlCommand Command, Dictionary<string, string> lstQuery)
        {
            DataSet ds = new DataSet();
            if (ConOpened)
            {
                try
                {
                    MySqlDataAdapter adap = null;
                    Command.CommandTimeout = 0;
                    Command.Connection = CurrentCon;
                    if (TransactionStarted)
                    {
                        Command.Transaction = TR;
                    }

                    adap = new MySqlDataAdapter(Command);
                    foreach (string key in lstQuery.Keys)
                    {
                        adap.SelectCommand.CommandText = lstQuery[key];
                        adap.Fill(ds, key);
                    }
                    // Reached only after every fill has succeeded.
                    GSTUtility.clsGlobal.IntializeException(GSTUtility.clsGlobal.GetNewException());
                }
                catch (Exception ex)
                {
                    ErrorLog(ex.Message);
                }
            }
            return ds;
        }

        /// <summary>
        /// Uses TimeOut rather than 0 and does not check ConOpened; if no connection is open, the
        /// execute throws and the error is handled like any other failure.
        /// </summary>
        public int ExecuteNonQuery(MySqlCommand Command)
        {
            int retval = 0;
            
            try
            {
                Command.CommandTimeout = TimeOut;
                Command.Connection = CurrentCon;
                if (TransactionStarted)
                {
                    Command.Transaction = TR;
                }
                // Outside a transaction, zero is returned both when no rows were affected and when an
                // error occurred, so callers cannot tell these apart by the value.
                retval = Command.ExecuteNonQuery();
            }
            catch (Exception Ex)
            {
                ErrorLog(Ex.Message);
                // Inside a transaction the exception is rethrown after logging, so the caller's
                // own handler sees it and can roll back.
                if (TransactionStarted)
                    throw;
            }
            return retval;
        }
        
        /// <summary>
        /// Follows the same flow as ExecuteNonQuery but records the message by building the
        /// exception object here instead of calling ErrorLog.
        /// </summary>
        public int ExecuteDeleteQuery(MySqlCommand Command)
        {
            int retval = 0;

            try
            {
                Command.CommandTimeout = TimeOut;
                Command.Connection = CurrentCon;
                if (TransactionStarted)
                {
                    Command.Transaction = TR;
                }
                retval = Command.ExecuteNonQuery();
            }
            catch (Exception Ex)
            {
                BrasatiaException.BrasatiaException objEx = GSTUtility.clsGlobal.GetNewException();
                objEx.ConstructBrasatiaException(Ex.Message);
                GSTUtility.clsGlobal.SetException(objEx, "0");
                if (TransactionStarted)
                    throw;
            }
            return retval;
        }
        
        /// <summary>
        /// Returns the first column of the first row. A failure returns the placeholder object
        /// created first, so a non-null result does not by itself show success; a query with no
        /// rows makes ExecuteScalar return null.
        /// </summary>
        public object ExecuteScalar(MySqlCommand Command)
        {
            object retval = new object();
            try
            {
                Command.CommandTimeout = TimeOut;
                Command.Connection = CurrentCon;
                if (TransactionStarted)
                {
                    Command.Transaction = TR;
                }

                retval = Command.ExecuteScalar();
            }
            catch (Exception Ex)
            {
                ErrorLog(Ex.Message);
            }

            return retval;
        }

        /// <summary>
        /// Runs ProcedureName as a stored procedure and fills its result sets into a DataSet; the
        /// list's parameters are added to any already on the command, so reusing one command across
        /// calls accumulates them.
        /// </summary>
        public DataSet ExecuteProcedure(MySqlCommand Command, string ProcedureName, List<MySqlParameter> _ParameterList)
        {
            DataSet ds = new DataSet();
            if (ConOpened)
            {
                try
                {
                    Command.CommandTimeout = 0;
                    Command.Connection = CurrentCon;
                    Command.CommandType = CommandType.StoredProcedure;
                    Command.CommandText = ProcedureName;

                    foreach (MySqlParameter _Parameters in _ParameterList)
                    {
                        Command.Parameters.Add(_Parameters);
                    }
                    
                    if (TransactionStarted)
                    {
                        Command.Transaction = TR;
                    }
                    new MySqlDataAdapter(Command).Fill(ds);
                }
                catch (Exception Ex)
                {
                    ErrorLog(Ex.Message);
                }
            }

            return ds;
        }
        
        /// <summary>
        /// Wraps the message in a fresh object from GetNewException and passes it to
        /// clsGlobal.SetException with the same "0" argument used throughout this class.
        /// </summary>
        private static void ErrorLog(string ErrMsg)
        {
            BrasatiaException.BrasatiaException objEx = GSTUtility.clsGlobal.GetNewException();
            objEx.ConstructBrasatiaException(ErrMsg);
            GSTUtility.clsGlobal.SetException(objEx, "0");
        }

        /// <summary>
        /// Returns true only when the procedure call reports more than zero affected rows; zero
        /// rows, a closed helper or any error all give false.
        /// </summary>
        public bool ExecuteProcedureinsert(MySqlCommand Command, string ProcedureName, List<MySqlParameter> _ParameterList)
        {
            bool flag = false;
            if (ConOpened)
            {
                try
                {
                    Command.CommandTimeout = 0;
                    Command.Connection = CurrentCon;
                    Command.CommandType = CommandType.StoredProcedure;
                    Command.CommandText = ProcedureName;

                    foreach (MySqlParameter _Parameters in _ParameterList)
                    {
                        Command.Parameters.Add(_Parameters);
                    }
                    
                    if (TransactionStarted)
                    {
                        Command.Transaction = TR;
                    }

                    if (Command.ExecuteNonQuery() > 0)
                    {
                        flag = true;
                    }                    
                }
                catch (Exception Ex)
                {
                    ErrorLog(Ex.Message);
                }

            }
            return flag;
        }
        
        #endregion
        }
}
