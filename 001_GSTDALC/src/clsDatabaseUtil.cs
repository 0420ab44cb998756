/*
 * Wraps ADO.NET access to SQL Server: a static, process-wide registry maps upper-cased database
 * names to connection strings that passed a test open, and each clsDatabaseUtil instance looks up
 * its string when constructed. The instance then opens one SqlConnection, and optionally one
 * SqlTransaction, and attaches every later command to them. The expected order is
 * CreateSQLConnection to register the name, the constructor, Open, optionally BeginTransaction,
 * the GetDataSet or Execute calls, CommitTransaction or RollBack, then Close. Static builders turn
 * an EntityBaseNew's properties into parameterised INSERT, UPDATE or DELETE text on a caller's
 * SqlCommand, which an instance method then runs. Failures are logged through WebtelException and
 * turned into empty or default results, except non-query errors inside a transaction, which are
 * rethrown. DataSetCodec separately converts a DataSet or ArrayList to and from BinaryFormatter
 * bytes passed through a BZip2 stream.
 */
using GSTEntity;
using System;
using System.Data;
using System.Text;
using System.Data.SqlClient;
using System.Collections.Generic;
using WebtelException;
using GSTUtility;
using System.Collections;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using Web.Ziper;

namespace GSTDALC
{
    #region Class -- DATABASE UTILITY (INSERT/UPDATE/DELETE/SELECT, ETC)
    /// <summary>
    /// Instances hold the open connection and transaction; as a MarshalByRefObject, a remoting
    /// client works through a proxy to one instance rather than with a copy of it.
    /// </summary>
    [Serializable()]
    public class clsDatabaseUtil : MarshalByRefObject
    {
        /// <summary>
        /// Created anew by each Open and attached to every command this instance runs; it stays
        /// null until Open is called, so a command run before Open ends in a logged exception.
        /// </summary>
        private SqlConnection CurrentCon;
        /// <summary>
        /// Set only by BeginTransaction; every command method attaches it while the Transaction
        /// flag is true.
        /// </summary>
        private SqlTransaction TR;
        /// <summary>
        /// Connection string found for the constructor's database name; it is empty when that name
        /// was never registered.
        /// </summary>
        private string localcon = "";
        /// <summary>
        /// Seconds applied by ExecuteNonQuery, ExecuteScalar and ExecuteDeleteQuery; the GetDataSet
        /// overloads and ExecuteProcedure set 0 instead, which ADO.NET treats as no limit.
        /// </summary>
        private int TimeOut = 600;

        /// <summary>
        /// Transaction is true from a successful BeginTransaction until a successful commit, a
        /// rollback or Close; ConnectionExist records whether the constructor found a usable
        /// string; IsOpen holds the result of the last Open or Close.
        /// </summary>
        private bool Transaction, ConnectionExist, IsOpen;


        /// <summary>
        /// These static settings are shared by every instance and thread in the process, and
        /// GetConnectionString reads them at call time, so they must be set before
        /// CreateSQLConnection(string) is called.
        /// </summary>
        static string _DatabaseServerName = "db-server.example";
        static string _Password = "<password>";
        static string _UserID = "<user-id>";
        static int _AuthenticationType = 0;
        static int _SQLType = 0;

        static int _dDatabase = 0;

        static string _DatabasePath = "";

        /// <summary>
        /// Registry keyed by upper-cased database name; an entry is added only after its string
        /// opens successfully, and lookups scan it comparing upper-cased names.
        /// </summary>
        static Hashtable connectionStrings = new Hashtable();

        /// <summary>
        /// Supplies the Database= part of the string built by GetConnectionString.
        /// </summary>
        public static string DatabasePath
        {
            get
            {
                return _DatabasePath;
            }
            set
            {
                _DatabasePath = value;
            }
        }

        public static int dDatabase
        {
            get
            {
                return _dDatabase;
            }
            set
            {
                _dDatabase = value;
            }
        }

        public static int SQLType
        {
            get
            {
                return _SQLType;
            }
            set
            {
                _SQLType = value;
            }
        }
        public static string DatabaseServerName
        {
            get
            {
                return _DatabaseServerName;
            }
            set
            {
                _DatabaseServerName = value;
            }
        }

        public static string Password
        {
            get
            {
                return _Password;
            }
            set
            {
                _Password = value;
            }
        }
        public static string UserID
        {
            get
            {
                return _UserID;
            }
            set
            {
                _UserID = value;
            }
        }
        public static int AuthenticationType
        {
            get
            {
                return _AuthenticationType;
            }
            set
            {
                _AuthenticationType = value;
            }
        }

        /// <summary>
        /// Only resolves the string; no connection is opened until Open is called.
        /// </summary>
        public clsDatabaseUtil(string DatabaseName)
        {
            try
            {
                localcon = FindConnectionString(DatabaseName);
                // A result shorter than 20 characters counts as missing, including the empty
                // string returned for an unregistered name; GetDataSet, BeginTransaction,
                // CommitTransaction, RollBack and Close then do nothing.
                if (localcon == null || localcon.Length < 20)
                {
                    ConnectionExist = false;
                    return;
                }
                ConnectionExist = true;
            }
            catch (Exception e)
            {
                ConnectionExist = false;
                SetError(Convert.ToString(e));
            }
        }
        /// <summary>
        /// Joins the static settings into key=value pairs. For example, with DatabasePath "Sales"
        /// the result is Server=…;Database=Sales;User ID=…;Password=…;Timeout=30, where the
        /// Database part comes from DatabasePath.
        /// </summary>
        public static string GetConnectionString(string DatabaseName)
        {
            string[] strstring = new string[9];
            strstring[0] = "Server=";
            strstring[1] = clsDatabaseUtil.DatabaseServerName;
            strstring[2] = ";Database=";
            strstring[3] = clsDatabaseUtil.DatabasePath;
            strstring[4] = ";User ID=";
            strstring[5] = clsDatabaseUtil.UserID;
            strstring[6] = ";Password=";
            strstring[7] = clsDatabaseUtil.Password;
            strstring[8] = ";Timeout=30";
            string DBConString = string.Concat(strstring);
            return DBConString;
        }

        public bool IsConnectionExist
        {
            get
            {
                return ConnectionExist;
            }
        }

        public bool TransactionStarted
        {
            get { return Transaction; }
        }
        public bool ConOpened
        {
            get
            {
                return IsOpen;
            }
        }
        /// <summary>
        /// Write-only; the new value affects only commands run later through ExecuteNonQuery,
        /// ExecuteScalar or ExecuteDeleteQuery.
        /// </summary>
        public int CommandTimeOut
        {
            set { TimeOut = value; }
        }



        /// <summary>
        /// Builds a fresh SqlConnection from the registered string on each call and opens it; a
        /// failure is logged and returns false rather than throwing. The local IsOpen hides the
        /// field until the result is copied at the end.
        /// </summary>
        public bool Open()
        {
            bool IsOpen = false;
            // localcon is empty for an unregistered name, so Open then returns false without
            // logging anything.
            if (localcon.Length > 0)
            {
                try
                {
                    CurrentCon = new SqlConnection(localcon);
                    CurrentCon.Open();
                    IsOpen = true;
                }
                catch (Exception e)
                {
                    SetError(Convert.ToString(e));
                }
            }
            // Copies the local result into the field, so ConOpened reports the outcome of this
            // call, including false after a failed reopen.
            this.IsOpen = IsOpen;
            return IsOpen;
        }

        /// <summary>
        /// Starts the transaction on CurrentCon, so Open must have succeeded first; if CurrentCon
        /// is null or closed, the exception is logged and the flag stays false.
        /// </summary>
        public bool BeginTransaction()
        {
            bool b = false;
            try
            {
                if (IsConnectionExist)
                {
                    TR = CurrentCon.BeginTransaction();
                    b = true;
                }
                else
                {
                    b = false;
                }
            }
            catch (Exception e)
            {
                SetError(Convert.ToString(e));
            }
            Transaction = b;
            return b;
        }

        /// <summary>
        /// Commits only when a transaction is active. With none active it returns false without
        /// logging; on a commit failure it logs the error and leaves the Transaction flag set.
        /// </summary>
        public bool CommitTransaction()
        {
            bool b = false;
            try
            {
                if (IsConnectionExist)
                {
                    if (TransactionStarted)
                    {
                        try
                        {
                            TR.Commit();
                            Transaction = false;
                            b = true;
                        }
                        catch (Exception e)
                        {
                            SetError(Convert.ToString(e));
                        }
                    }
                }
                else
                {
                    b = false;
                }
            }
            catch (Exception e)
            {
                SetError(Convert.ToString(e));
            }
            return b;
        }

        /// <summary>
        /// Works like CommitTransaction: it rolls back only an active transaction and clears the
        /// flag only after Rollback returns.
        /// </summary>
        public bool RollBack()
        {
            bool b = false;
            try
            {
                if (IsConnectionExist)
                {
                    if (TransactionStarted)
                    {
                        try
                        {
                            TR.Rollback();
                            Transaction = false;
                            b = true;
                        }
                        catch (Exception e)
                        {
                            SetError(Convert.ToString(e));
                        }
                    }
                }
                else
                {
                    b = false;
                }
            }
            catch (Exception e)
            {
                SetError(Convert.ToString(e));
            }
            return b;
        }

        /// <summary>
        /// Closing a SqlConnection with a pending transaction rolls that transaction back, which is
        /// why the flag is cleared here. ClearPool drops pooled connections for this string, and
        /// ClearAllPools then drops every pool in the process, so later Opens by any instance
        /// create new physical connections. If Open never ran, CurrentCon is null and the exception
        /// is logged and false returned.
        /// </summary>
        public bool Close()
        {
            bool IsClose = false;
            if (IsConnectionExist)
            {
                try
                {
                    CurrentCon.Close();
                    SqlConnection.ClearPool(CurrentCon);

                    IsClose = true;
                    IsOpen = false;
                    Transaction = false;
                    SqlConnection.ClearAllPools();
                }
                catch (Exception e)
                {
                    SetError(Convert.ToString(e));
                }
            }
            return IsClose;
        }

        // The organisation check's way of driving a connection helper: the helper is the first argument.
        public static bool OpenSqlConn(clsDatabaseUtil util) { return util.Open(); }
        /// <summary>
        /// Counterpart of OpenSqlConn; it forwards to Close and returns its result.
        /// </summary>
        public static bool CloseSqlConn(clsDatabaseUtil util) { return util.Close(); }

        /// <summary>Runs the command as the named method does: ExecuteNonQuery (rows affected) or ExecuteScalar.</summary>
        public static object ExecSqlCommand(clsDatabaseUtil util, SqlCommand command, string method)
        {
            // Any method name other than exactly "ExecuteScalar" (a case-sensitive match) falls
            // through to ExecuteNonQuery, whose int row count is returned boxed.
            return method == "ExecuteScalar" ? util.ExecuteScalar(command) : util.ExecuteNonQuery(command);
        }

        /// <summary>
        /// Builds the string from the static settings and registers it under DatabaseName; it
        /// returns true at once if the name is already registered in any letter case.
        /// </summary>
        public static bool CreateSQLConnection(string DatabaseName)
        {
            return CreateSQLConnection(GetConnectionString(DatabaseName), DatabaseName);
        }

        /// <summary>
        /// Builds a Jet OLE DB string from Path\DatabaseName. If the name is already registered, it
        /// test-opens this string and then empties the whole registry, so every other database must
        /// be registered again. The test open is outside any try block, so an exception from it
        /// reaches the caller before the registry is touched.
        /// </summary>
        public static bool CreateAccessConnection(string Path, string UserName, string Password, string DatabaseName)
        {
            string con = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Path + "\\" + DatabaseName + ";User ID=" + UserName
                       + ";Password=" + Password + ";";
            if (ConnectionStringExists(DatabaseName))
            {
                SqlConnection testConnection = new SqlConnection(con);
                testConnection.Open();
                testConnection.Close();
                connectionStrings.Clear();
            }

            return CreateSQLConnection(con, DatabaseName);
        }


        /// <summary>
        /// Adds a string only after a test open and close succeed. A name already registered keeps
        /// its first string and still returns true. Failures are logged and return false.
        /// </summary>
        static bool CreateSQLConnection(string connectionString, string DatabaseName)
        {
            bool createConnection = false;
            try
            {
                if (!ConnectionStringExists(DatabaseName))
                {
                    SqlConnection SQLConnection = new SqlConnection(connectionString);
                    SQLConnection.Open();
                    SQLConnection.Close();
                    // The key is stored upper-cased, and both lookups upper-case each side, so
                    // "sales" and "SALES" find the same entry.
                    connectionStrings.Add(DatabaseName.ToUpper(), connectionString);
                }
                createConnection = true;
            }
            catch (Exception ex)
            {
                SetError(Convert.ToString(ex));
                createConnection = false;
            }
            return createConnection;
        }
        /// <summary>
        /// Scans the whole registry with a case-insensitive name match and returns the empty string
        /// when the name is absent, which the constructor treats as no connection.
        /// </summary>
        string FindConnectionString(string DatabaseName)
        {
            foreach (System.Collections.DictionaryEntry de in connectionStrings)
            {
                if (de.Key.ToString().ToUpper() == DatabaseName.ToUpper())
                {
                    return (string)de.Value;
                }
            }
            return "";
        }

        /// <summary>
        /// Same scan as FindConnectionString, but it only reports whether the name is present.
        /// </summary>
        static bool ConnectionStringExists(string DatabaseName)
        {

            foreach (System.Collections.DictionaryEntry de in connectionStrings)
            {
                if (de.Key.ToString().ToUpper() == DatabaseName.ToUpper())
                {
                    return true;
                }
            }
            return false;

        }


        //used to fetch result from database
        public DataSet GetDataSet(SqlCommand Command)
        {

            // A DataSet is always returned: it is empty when the instance has no string or when
            // execution fails, and the error is logged. The command joins the current transaction
            // if one is active.
            DataSet ds = new DataSet();
            if (IsConnectionExist)
            {
                try
                {
                    // 0 removes the time limit here, unlike the TimeOut value used by the
                    // non-query methods.
                    Command.CommandTimeout = 0;
                    Command.Connection = CurrentCon;
                    if (TransactionStarted)
                        Command.Transaction = TR;

                    SqlDataAdapter objAdap = new SqlDataAdapter(Command);
                    // Each result set the command returns becomes a table named Table, Table1 and
                    // so on, in the server's order.
                    objAdap.Fill(ds);
                }
                catch (Exception e)
                {
                    SetError(Convert.ToString(e));
                }
            }
            return ds;
        }

        /// <summary>
        /// Runs several SELECT texts through one command and adapter, changing only CommandText, so
        /// any parameters already on Command are sent with every query. Querylist[i] fills the
        /// table QueryTableName[i]; for example, queries for A and B with names ["A","B"] give
        /// tables A and B. A shorter name list throws; the error is logged and the tables already
        /// filled are returned.
        /// </summary>
        public DataSet GetDataSet(SqlCommand Command, List<String> Querylist, List<string> QueryTableName)
        {
            DataSet ds = new DataSet();
            if (IsConnectionExist)
            {
                try
                {
                    SqlDataAdapter objAdap = null;
                    Command.CommandTimeout = 0;
                    Command.Connection = CurrentCon;
                    if (TransactionStarted)
                        Command.Transaction = TR;
                    objAdap = new SqlDataAdapter(Command);
                    // The counter is a short, so it covers lists of up to 32,767 queries.
                    for (short i = 0; i <= Querylist.Count - 1; i++)
                    {
                        objAdap.SelectCommand.CommandText = Querylist[i];
                        objAdap.Fill(ds, QueryTableName[i]);
                    }
                }
                catch (Exception e)
                {
                    SetError(Convert.ToString(e));
                }
            }
            return ds;
        }

        /// <summary>
        /// Each dictionary value is the SQL text and its key names the table it fills; tables are
        /// filled in the dictionary's enumeration order, and all queries share Command's
        /// parameters.
        /// </summary>
        public DataSet GetDataSet(SqlCommand Command, Dictionary<string, string> lstQuery)
        {
            DataSet ds = new DataSet();
            if (IsConnectionExist)
            {
                try
                {
                    SqlDataAdapter objAdap = null;
                    Command.CommandTimeout = 0;
                    Command.Connection = CurrentCon;
                    if (TransactionStarted)
                        Command.Transaction = TR;
                    objAdap = new SqlDataAdapter(Command);
                    foreach (string keyName in lstQuery.Keys)
                    {
                        objAdap.SelectCommand.CommandText = lstQuery[keyName];
                        objAdap.Fill(ds, keyName);
                    }
                }
                catch (Exception e)
                {
                    SetError(Convert.ToString(e));
                }
            }
            return ds;
        }

        //Used to insert,delete,update database
        public int ExecuteNonQuery(SqlCommand Command)
        {
            // No connection check is made here. The result stays 0 when the command fails outside
            // a transaction, so callers cannot tell that case from a statement that affected no
            // rows.
            int value = 0;

            try
            {
                // Uses the instance TimeOut, which is 600 seconds unless CommandTimeOut was set,
                // rather than the unlimited timeout of the dataset methods.
                Command.CommandTimeout = TimeOut;
                Command.Connection = CurrentCon;

                if (TransactionStarted)
                    Command.Transaction = TR;

                value = Command.ExecuteNonQuery();
            }
            catch (Exception e)
            {
                SetError(Convert.ToString(e));
                // Inside a transaction the error is logged and then rethrown, so the caller can
                // call RollBack; outside one, the error is swallowed and 0 is returned.
                if (TransactionStarted)
                    throw;
            }
            return value;
        }

        public object ExecuteScalar(SqlCommand Command)
        {
            // Starts as a plain object, so a failed call returns that placeholder rather than
            // null. Success replaces it with the first column of the first row: null when no row
            // comes back, or DBNull.Value for SQL NULL. Errors are never rethrown here, even
            // inside a transaction.
            object value = new object();
            try
            {
                Command.CommandTimeout = TimeOut;
                Command.Connection = CurrentCon;

                if (TransactionStarted)
                    Command.Transaction = TR;

                // Commands built by GetInsertQuery and GetUpdateQuretyNew end with a SELECT of
                // NEWID, so this returns the new identity (a decimal from SCOPE_IDENTITY) or the
                // updated Id.
                value = Command.ExecuteScalar();
            }
            catch (Exception e)
            {
                SetError(Convert.ToString(e));
            }
            return value;
        }

        /// <summary>
        /// Used by the connection, transaction and query methods to log failures; it creates a new
        /// WebtelException per call and passes Exception.ToString text, which includes the type,
        /// message and stack trace.
        /// </summary>
        static void SetError(String Ex)
        {
            WebtelException.WebtelException webEx = new WebtelException.WebtelException();
            webEx.LogErrorStringInDatabase(Ex);
        }


        #region Static Query Calling Function from Common Layer

        /// <summary>
        /// Fills cmd from the entity. Id 0 gives a parameterised INSERT ending in SELECT
        /// SCOPE_IDENTITY. A non-zero Id gives a mark-as-read UPDATE for MailInbox, a DELETE by Id
        /// for Agent, or otherwise an UPDATE of the non-null columns. Building errors are logged
        /// and leave cmd holding whatever parameters were added before the failure.
        /// </summary>
        public static bool GetInsertQuery(EntityBaseNew objEntity, ref SqlCommand cmd)
        {
            bool fStatus = false;
            StringBuilder sbSave = new StringBuilder();
            StringBuilder sbParam = new StringBuilder();
            WebtelException.WebtelException webEx = new WebtelException.WebtelException();
            object OBJ = null;
            if (objEntity.Id == 0)
            {
                sbSave.Append("INSERT INTO " + objEntity.mTableName + " (");
                sbParam.Append(") VALUES(");
                // GetFirstKey positions a cursor and GetMember and PropertyName read the current
                // property; the do-while runs its body before GetLastKey is first tested, and
                // repeats while GetLastKey returns true.
                objEntity.GetFirstKey();
                int x = 0;
                try
                {
                    do
                    {
                        // A null member adds neither a column nor a parameter, so the database
                        // default or NULL applies to that column.
                        if (objEntity.GetMember() == null)
                        {
                            if (objEntity.GetPrimaryKey())
                            {
                                sbSave.Append("");
                                sbParam.Append("");
                            }
                        }
                        else
                        {
                            if (objEntity.GetPrimaryKey())
                            {
                                sbSave.Append("," + objEntity.PropertyName());
                                sbParam.Append(",@" + objEntity.PropertyName());
                            }
                            else
                            {
                                // The Id column is left out so the table assigns the identity;
                                // continue in a do-while goes straight to the GetLastKey test.
                                if (objEntity.PropertyName().Trim() == "Id")
                                    continue;
                                // x marks whether the first non-key column has been written; only
                                // that first column goes in without a leading comma. Example:
                                // Name="A" and Code=7 give INSERT INTO T (Name,Code)
                                // VALUES(@Name,@Code); SELECT SCOPE_IDENTITY () AS NEWID;
                                if (x == 0)
                                {
                                    sbSave.Append(objEntity.PropertyName());
                                    sbParam.Append("@" + objEntity.PropertyName());
                                    x = x + 1;
                                }
                                else
                                {
                                    sbSave.Append("," + objEntity.PropertyName());
                                    sbParam.Append(",@" + objEntity.PropertyName());
                                }
                            }
                            // For Image-typed columns, a value whose text is empty or whitespace
                            // is sent as an empty string; any other value keeps its original
                            // object.
                            if (objEntity.GetKeyDataType(objEntity.PropertyName()) == SqlDbType.Image)
                            {
                                if (objEntity.GetMember().ToString().Trim().Length == 0)
                                {
                                    OBJ = "";
                                }
                                else
                                {
                                    OBJ = objEntity.GetMember();
                                }
                            }
                            else
                            {
                                OBJ = objEntity.GetMember();
                            }
                            cmd.Parameters.Add(clsDatabaseUtil.AddParameter("@" + objEntity.PropertyName(), OBJ, objEntity.GetKeyDataType(objEntity.PropertyName()))); // SET UP SQL PARAMETER
                        }
                    }
                    while (objEntity.GetLastKey());
                    cmd.CommandType = CommandType.Text;
                    // SCOPE_IDENTITY returns the identity created in this batch, so ExecuteScalar
                    // on this command yields the new row's Id.
                    cmd.CommandText = sbSave.ToString() + sbParam.ToString() + "); SELECT SCOPE_IDENTITY () AS NEWID;";
                    sbSave = null;
                    sbParam = null;
                }
                catch (Exception e)
                {
                    fStatus = false;
                    webEx.LogErrorStringInDatabase(Convert.ToString(e));
                }
            }
            else
            {
                // Reads Id through GetPropertyValue; the generic UPDATE branch later replaces it
                // with the Id member read from the cursor.
                long id = Convert.ToInt64(objEntity.GetPropertyValue("Id"));
                // MailInbox rows are only marked as read: the column named by objEntity.Status is
                // set to the literal 'Read', and no other member is written.
                if (objEntity.GetType() == (int)EntityTableTypes.MailInbox)
                {
                    sbSave.Append("UPDATE " + objEntity.mTableName + " set ");
                    try
                    {
                        sbSave.Append(objEntity.Status + "= 'Read'");
                        sbSave.Append(" WHERE ID = @ID");
                        cmd.Parameters.Add(clsDatabaseUtil.AddParameter("@ID", id, SqlDbType.BigInt));
                        cmd.CommandType = CommandType.Text;
                        // The Id is appended as literal text so ExecuteScalar returns it, matching
                        // the NEWID column of the INSERT form.
                        cmd.CommandText = sbSave.ToString() + " SELECT " + id.ToString() + " AS NEWID";
                        sbSave = null;
                    }
                    catch (Exception e)
                    {
                        fStatus = false;
                        webEx.LogErrorStringInDatabase(Convert.ToString(e));
                    }
                }
                else if (objEntity.GetType() == (int)EntityTableTypes.Agent)
                {
                    // For Agent entities, a non-zero Id deletes the row instead of updating it,
                    // and the trailing SELECT still returns the Id.
                    sbSave.Append("Delete from " + objEntity.mTableName);
                    try
                    {
                        sbSave.Append(" WHERE ID = @ID");
                        cmd.Parameters.Add(clsDatabaseUtil.AddParameter("@ID", id, SqlDbType.BigInt));
                        cmd.CommandType = CommandType.Text;
                        cmd.CommandText = sbSave.ToString() + " SELECT " + id.ToString() + " AS NEWID";
                        sbSave = null;
                    }
                    catch (Exception e)
                    {
                        fStatus = false;
                        webEx.LogErrorStringInDatabase(Convert.ToString(e));
                    }
                }
                else
                {
                    sbSave.Append("UPDATE " + objEntity.mTableName + " set ");
                    objEntity.GetFirstKey();
                    int x = 0;
                    try
                    {
                        do
                        {
                            // Null members are skipped, so this path cannot set a column to NULL;
                            // GetUpdateQuretyNew sends DBNull.Value instead.
                            if (objEntity.GetMember() != null)
                            {
                                // The Id member supplies the WHERE value instead of being set.
                                // CommonHijri, PT and CreatedBy are never written on update, so
                                // their stored values stay unchanged.
                                if (objEntity.PropertyName().Trim() == "Id")
                                {
                                    id = Convert.ToInt64(objEntity.GetMember());
                                }
                                else if (objEntity.PropertyName().Trim() != "CommonHijri"
                                         && objEntity.PropertyName().Trim() != "PT"
                                         && objEntity.PropertyName().Trim() != "CreatedBy")
                                {
                                    if (x == 0)
                                    {
                                        sbSave.Append(objEntity.PropertyName() + "=@" + objEntity.PropertyName());
                                        x = x + 1;
                                    }
                                    else
                                    {
                                        sbSave.Append("," + objEntity.PropertyName() + "=@" + objEntity.PropertyName());
                                    }
                                    // Same blank-to-empty-string rule as the INSERT branch, except
                                    // that a non-blank Image value is sent as its string form.
                                    if (objEntity.GetKeyDataType(objEntity.PropertyName()) == SqlDbType.Image)
                                    {
                                        if (objEntity.GetMember().ToString().Trim().Length == 0)
                                        {
                                            OBJ = "";
                                        }
                                        else
                                        {
                                            OBJ = objEntity.GetMember().ToString();
                                        }
                                    }
                                    else
                                    {
                                        OBJ = objEntity.GetMember();
                                    }

                                    cmd.Parameters.Add(clsDatabaseUtil.AddParameter("@" + objEntity.PropertyName(), OBJ, objEntity.GetKeyDataType(objEntity.PropertyName())));
                                }
                            }

                        }
                        while (objEntity.GetLastKey());

                        // Example: Id=5, Name="B" and CreatedBy=1 give UPDATE T set Name=@Name
                        // WHERE ID = @ID SELECT 5 AS NEWID, with @ID as BigInt 5.
                        sbSave.Append(" WHERE ID = @ID");
                        cmd.Parameters.Add(clsDatabaseUtil.AddParameter("@ID", id, SqlDbType.BigInt));
                        cmd.CommandType = CommandType.Text;
                        cmd.CommandText = sbSave.ToString() + " SELECT " + id.ToString() + " AS NEWID";
                        sbSave = null;
                    }
                    catch (Exception e)
                    {
                        fStatus = false;
                        webEx.LogErrorStringInDatabase(Convert.ToString(e));
                    }
                }
            }
            return fStatus;
        }

        /// <summary>
        /// The value is assigned as given; a null value leaves the parameter unsupplied, which
        /// SqlClient rejects at execution, so SQL NULL needs DBNull.Value.
        /// </summary>
        public static SqlParameter AddParameter(String PName, Object PValue, SqlDbType PDBType)
        {
            SqlParameter sqlParameter = new SqlParameter(PName, PDBType);
            sqlParameter.Value = PValue;
            return sqlParameter;
        }

        /// <summary>
        /// Creates a parameter with no value whose Direction is Output; the server's value is read
        /// from Value after the command runs. Variable-length types such as NVarChar also need a
        /// Size set before execution.
        /// </summary>
        public static SqlParameter AddOutoputParameter(String PName, SqlDbType PDBType)
        {
            SqlParameter sqlParameter = new SqlParameter(PName, PDBType);
            sqlParameter.Direction = ParameterDirection.Output;
            return sqlParameter;
        }

        /// <summary>
        /// Builds a DELETE by Id only for TaskInstanceRequestDetail entities with a non-zero Id;
        /// for any other type, or Id 0, cmd is left unchanged. No trailing SELECT is added, so
        /// ExecuteDeleteQuery returns the number of deleted rows.
        /// </summary>
        public static bool GetMasterDeleteQuery(EntityBaseNew objEntity, ref SqlCommand cmd)
        {
            bool fStatus = false;
            System.Text.StringBuilder sbDelete = new System.Text.StringBuilder();
            WebtelException.WebtelException webEx = new WebtelException.WebtelException();
            if (objEntity.Id != 0)
            {
                long id = Convert.ToInt64(objEntity.GetPropertyValue("Id"));
                if (objEntity.GetType() != (int)EntityTableTypes.Error && objEntity.GetType() == (int)EntityTableTypes.TaskInstanceRequestDetail)
                {
                    sbDelete.Append("Delete from " + objEntity.mTableName);
                    try
                    {
                        sbDelete.Append(" where Id = @ID");
                        cmd.Parameters.Add(clsDatabaseUtil.AddParameter("@ID", id, SqlDbType.BigInt));
                        cmd.CommandType = CommandType.Text;
                        cmd.CommandText = sbDelete.ToString();
                        sbDelete = null;
                    }
                    catch (Exception e)
                    {
                        fStatus = false;
                        webEx.LogErrorStringInDatabase(Convert.ToString(e));
                    }
                }
            }
            return fStatus;
        }

        public static bool GetChildDeleteQuery(EntityBaseNew objEntity, ref SqlCommand cmd, long id)
        {
            bool fStatus = false;
            System.Text.StringBuilder sbDelete = new System.Text.StringBuilder();
            WebtelException.WebtelException webEx = new WebtelException.WebtelException();
            sbDelete.Append("Delete from " + objEntity.mTableName);
            try
            {
                sbDelete.Append(" where " + objEntity.ParentId + " = @ID");
                cmd.Parameters.Add(clsDatabaseUtil.AddParameter("@ID", id, SqlDbType.BigInt));
                cmd.CommandType = CommandType.Text;
                cmd.CommandText = sbDelete.ToString();
                sbDelete = null;
            }
            catch (Exception e)
            {
                fStatus = false;
                webEx.LogErrorStringInDatabase(Convert.ToString(e));
            }
            return fStatus;
        }

        /// <summary>
        /// Same steps as ExecuteNonQuery, but it logs through WebtelException directly; inside a
        /// transaction the error is rethrown so the caller can roll back.
        /// </summary>
        public int ExecuteDeleteQuery(SqlCommand Command)
        {
            int value = 0;
            try
            {
                Command.CommandTimeout = TimeOut;
                Command.Connection = CurrentCon;
                if (TransactionStarted)
                    Command.Transaction = TR;
                value = Command.ExecuteNonQuery();
            }
            catch (Exception e)
            {
                WebtelException.WebtelException webEx = new WebtelException.WebtelException();
                webEx.LogErrorStringInDatabase(Convert.ToString(e));
                if (TransactionStarted)
                    throw;
            }
            return value;
        }

        /// <summary>
        /// Replaces the command's type and text with the procedure name, then adds each listed
        /// parameter on top of any already on Command. An SqlParameter can belong to only one
        /// command's collection, so a list reused with another command throws; the error is logged
        /// and an empty DataSet returned. Output parameters in the list hold their values after
        /// Fill.
        /// </summary>
        public DataSet ExecuteProcedure(SqlCommand Command, string ProcedureName, List<SqlParameter> _ParameterList)
        {
            DataSet ds = new DataSet();
            if (IsConnectionExist)
            {
                try
                {
                    Command.CommandTimeout = 0;
                    Command.Connection = CurrentCon;
                    Command.CommandType = CommandType.StoredProcedure;
                    Command.CommandText = ProcedureName;
                    foreach (SqlParameter Param in _ParameterList)
                    {
                        Command.Parameters.Add(Param);
                    }
                    if (TransactionStarted)
                        Command.Transaction = TR;
                    SqlDataAdapter objAdap = new SqlDataAdapter(Command);
                    objAdap.Fill(ds);
                }
                catch (Exception e)
                {
                    SetError(Convert.ToString(e));
                }
            }
            return ds;
        }

        public static bool GetUpdateQuretyNew(EntityBaseNew objEntity, ref SqlCommand cmd)
        {
            bool fStatus = false;
            System.Text.StringBuilder sbSave = new System.Text.StringBuilder();
            WebtelException.WebtelException webEx = new WebtelException.WebtelException();
            Object Obj = null;
            sbSave.Append("UPDATE " + objEntity.mTableName + " set ");
            objEntity.GetFirstKey();
            int x = 0;
            try
            {
                // Id comes from GetPropertyValue, and the Id property itself is never placed in
                // the SET list.
                long id = Convert.ToInt64(objEntity.GetPropertyValue("Id"));
                do
                {
                    if (objEntity.PropertyName().Trim() != "Id")
                    {
                        if (x == 0)
                        {
                            // A property failing IsOld is skipped before x is incremented, so the
                            // first property that passes still gets no leading comma; continue
                            // goes to the GetLastKey test.
                            if (!objEntity.IsOld(objEntity.PropertyName()))
                                continue;
                            sbSave.Append(objEntity.PropertyName() + "=@" + objEntity.PropertyName());
                            x = x + 1;
                        }
                        else
                        {
                            if (!objEntity.IsOld(objEntity.PropertyName()))
                                continue;
                            sbSave.Append("," + objEntity.PropertyName() + "=@" + objEntity.PropertyName());
                        }

                        // Blank or null Image values are sent as an empty string, and any other
                        // Image value as its string form.
                        if (objEntity.GetKeyDataType(objEntity.PropertyName()) == SqlDbType.Image)
                        {
                            //Replace Null with blank
                            if (string.IsNullOrEmpty(Convert.ToString(objEntity.GetMember()))
                                            || objEntity.GetMember().ToString().Trim().Length == 0)
                            {
                                Obj = "";
                            }
                            else
                            {
                                Obj = objEntity.GetMember().ToString();
                            }
                        }
                        else
                        {
                            Obj = objEntity.GetMember() ?? DBNull.Value;
                        }

                        cmd.Parameters.Add(clsDatabaseUtil.AddParameter("@" + objEntity.PropertyName(), Obj
                                                                            , objEntity.GetKeyDataType(objEntity.PropertyName())));
                    }
                }
                while (objEntity.GetLastKey());
                sbSave.Append(" WHERE ID = @ID");
                cmd.Parameters.Add(clsDatabaseUtil.AddParameter("@ID", id, SqlDbType.BigInt));
                cmd.CommandType = CommandType.Text;
                cmd.CommandText = sbSave.ToString() + " SELECT " + id.ToString() + " AS NEWID";
                sbSave = null;
            }
            catch (Exception e)
            {
                fStatus = false;
                webEx.LogErrorStringInDatabase(Convert.ToString(e));
            }
            return fStatus;
        }
        #endregion
    }
    #endregion

    /// <summary>
    /// Pairs of methods turn a DataSet or ArrayList into BZip2-compressed BinaryFormatter bytes and
    /// back. Each reading method casts to its own type, so bytes from the other pair throw
    /// InvalidCastException.
    /// </summary>
    public class DataSetCodec
    {
        public static byte[] CompressDataSet(DataSet ds)
        {
            BinaryFormatter bf = new BinaryFormatter();
            MemoryStream rtrnDS = new MemoryStream();
            BZip2.WebBinaryZipOutStream StreamOutZip = new BZip2.WebBinaryZipOutStream(rtrnDS);
            bf.Serialize(StreamOutZip, ds);
            // The zip stream is closed before ToArray so all compressed data reaches the
            // MemoryStream; ToArray still works on a closed MemoryStream.
            StreamOutZip.Close();
            StreamOutZip.Flush();
            return rtrnDS.ToArray();
        }
        /// <summary>
        /// len is always set to 0; it does not report the decompressed size.
        /// </summary>
        public static DataSet DecompressDataSet(byte[] bytDs, out int len)
        {
            len = 0;
            BinaryFormatter bf = new BinaryFormatter();
            BZip2.WebBinaryZipInStream zipIn = new BZip2.WebBinaryZipInStream(new MemoryStream(bytDs));
            // Deserializes straight from the decompressing stream; the cast throws
            // InvalidCastException if the bytes held something other than a DataSet.
            return (DataSet)bf.Deserialize(zipIn);
        }

        /// <summary>
        /// Same steps as CompressDataSet for an ArrayList; every element must be serializable, or
        /// Serialize throws, and nothing here catches the exception.
        /// </summary>
        public static byte[] GetArrListByte(ArrayList arrList)
        {
            BinaryFormatter bf = new BinaryFormatter();
            MemoryStream rtrnArrList = new MemoryStream();
            BZip2.WebBinaryZipOutStream StreamOutZip = new BZip2.WebBinaryZipOutStream(rtrnArrList);
            bf.Serialize(StreamOutZip, arrList);
            StreamOutZip.Close();
            StreamOutZip.Flush();
            return rtrnArrList.ToArray();
        }

        /// <summary>
        /// Reverses GetArrListByte; any decompression or cast error reaches the caller uncaught.
        /// </summary>
        public static ArrayList GetByteArrList(byte[] bData)
        {
            BinaryFormatter bf = new BinaryFormatter();
            BZip2.WebBinaryZipInStream zipIn = new BZip2.WebBinaryZipInStream(new MemoryStream(bData));
            return (ArrayList)bf.Deserialize(zipIn);
        }
    }
}
