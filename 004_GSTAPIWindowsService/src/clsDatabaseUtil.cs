/*
 * Opens SQL Server connections, runs commands and builds parameterized INSERT, UPDATE and DELETE
 * commands from EntityBaseNew objects. Connection strings are checked by opening them once, then
 * kept in a static hashtable keyed by the upper-cased database name, and each instance copies its
 * string from there in the constructor. The intended order is: register the name, construct, Open,
 * optionally BeginTransaction, run commands, Commit or RollBack, then Close. The execute methods
 * attach the instance's open connection and, when a transaction is active, its transaction to the
 * caller's SqlCommand. Failures inside the try blocks are not thrown but written to the shared
 * BrasatiaException object, so callers check the returned false, 0 or empty DataSet and then that
 * object.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using GSTEntity;
using BrasatiaException;
using System.Xml;
using GSTUtility;
using System.Collections.Generic;

namespace GST_API_WindowsService
{
    /// <summary>
    /// Each instance holds one SqlConnection and at most one SqlTransaction, while the settings and
    /// the registry of connection strings are static and shared by all instances in the AppDomain.
    /// Deriving from MarshalByRefObject lets an instance be used across AppDomain boundaries
    /// through a proxy instead of being copied.
    /// </summary>
    [Serializable()]
    public class clsDatabaseUtil : MarshalByRefObject
    {
        /// <summary>
        /// Connection string found for this instance's database name in the static registry, or
        /// empty when the name was not registered. Open does nothing while it is empty.
        /// </summary>
        private string localcon = "";
        /// <summary>
        /// Seconds, used by ExecuteNonQuery, ExecuteScalar and ExecuteDeleteQuery. GetDataSet and
        /// ExecuteProcedure set 102 seconds instead.
        /// </summary>
        private int TimeOut = 120;
        /// <summary>
        /// Set by BeginTransaction and cleared by a successful Commit or RollBack, or by Close. While
        /// it is true, every command run through this instance is enlisted in TR.
        /// </summary>
        private bool Transaction = false;
        /// <summary>
        /// True when the constructor found a registered string of at least 10 characters. Open does
        /// not read it.
        /// </summary>
        private bool ConnectionExist = false;
        /// <summary>
        /// Set by Open to its result and cleared by Close. It gates BeginTransaction, Commit,
        /// RollBack, Close, GetDataSet and ExecuteProcedure, but not ExecuteNonQuery, ExecuteScalar
        /// or ExecuteDeleteQuery.
        /// </summary>
        private bool IsOpen = false;

        /// <summary>
        /// These static settings are only read and written through their properties. None of the
        /// methods here build a connection string from them.
        /// </summary>
        private static string l_dbs = "dbserver";
        public static string DatabasePath
        {
            get { return l_databasepath; }
            set { l_databasepath = value; }
        }
        public static int dDatabase
        {
            get { return l_databaseType; }
            set { l_databaseType = value; }
        }
        public static int SQLType
        {
            get { return l_sqltype; }
            set { l_sqltype = value; }
        }
        public static string DatabaseServerName
        {
            get { return l_dbs; }
            set { l_dbs = value; }
        }
        private static string l_pwd = "<password>";
        public static string Password
        {
            get { return l_pwd; }
            set { l_pwd = value; }
        }
        private static string l_uid = "sa";
        public static string UserID
        {
            get { return l_uid; }
            set { l_uid = value; }
        }
        private static int l_autp = 2;
        public static int AuthenticationType
        {
            get { return l_autp; }
            set { l_autp = value; }
        }
        private static int l_sqltype = 2;
        private static int l_databaseType = 1;
        private static string l_databasepath = "";
        /// <summary>
        /// Created by Open and disposed by Close. It is null until the first successful Open.
        /// </summary>
        private SqlConnection CurrentCon;
        /// <summary>
        /// Created by BeginTransaction on CurrentCon. It stays assigned after Commit or RollBack,
        /// so the Transaction flag, not this field, tells whether it is usable.
        /// </summary>
        private SqlTransaction TR;
        /// <summary>
        /// Registry shared by every instance. Keys are upper-cased database names and values are
        /// connection strings that opened at least once. SetGlobalConnection adds entries and
        /// CreateAccessConnection can clear them.
        /// </summary>
        private static System.Collections.Hashtable HS_glbCon = new System.Collections.Hashtable();

        /// <summary>
        /// The DatabaseName argument is not read. Server, catalog and credentials all come from
        /// setting/ConfigFile.xml under the application base directory. DatabaseType "1" gives a
        /// SQL Server string with a 180-second connect timeout. DatabaseType "2" gives a string
        /// with pooling limits and a Port. Any other type, a missing file or node, or an exception
        /// while loading gives an empty string, and nothing is recorded in the error object.
        /// </summary>
        public static string GetConnectionString(string DatabaseName)
        {
            string cString = "";
            string SystemIp = "";
            string DatabaseNameX = "";
            string Username = "";
            string Password = "";
            string Port = "";



            if (System.IO.File.Exists(AppDomain.CurrentDomain.BaseDirectory + "/setting/ConfigFile.xml"))
            {
                try
                {
                    XmlDocument xmldoc = new XmlDocument();
                    xmldoc.Load(AppDomain.CurrentDomain.BaseDirectory + "/setting/ConfigFile.xml");
                    XmlNode root = xmldoc.SelectSingleNode("ServerConfig/DatabaseType");
                    if (root != null)
                    {
                        // SQL SERVER
                        if (UtilityFunction.DBNullToStr(root.InnerText) == "1")
                        {
                            XmlNode tempNode = xmldoc.SelectSingleNode("ServerConfig/SQLString");
                            // If the SQLString node is missing, the fields stay empty but the
                            // string is still built, for example "Data Source=;Initial
                            // Catalog=;...".
                            if (tempNode != null)
                            {
                                // The indexer returns null for a missing child element, so reading
                                // InnerText throws. The catch below then returns the empty string.
                                SystemIp = tempNode["SystemIp"].InnerText;
                                DatabaseNameX = tempNode["DatabaseName"].InnerText;
                                Username = tempNode["UserName"].InnerText;
                                Password = tempNode["Password"].InnerText;
                            }
                            cString = "Data Source=" + SystemIp + ";Initial Catalog=" + DatabaseNameX + ";User Id=" + Username + ";Password=" + Password + ";Integrated Security=False;Connection Timeout=180;";
                        }
                        //MYSQL SERVER
                        else if (UtilityFunction.DBNullToStr(root.InnerText) == "2")
                        {
                            XmlNode tempNode = xmldoc.SelectSingleNode("ServerConfig/MYSQLString");
                            if (tempNode != null)
                            {
                                SystemIp = tempNode["SystemIp"].InnerText;
                                DatabaseNameX = tempNode["DatabaseName"].InnerText;
                                Username = tempNode["UserName"].InnerText;
                                Password = tempNode["Password"].InnerText;
                                Port = tempNode["Port"].InnerText;
                            }
                            cString = "Server=" + SystemIp + ";Database=" + DatabaseNameX + ";User ID=" + Username + ";Password=" + Password + ";Pooling=true;Max Pool Size=30;Min Pool Size=5;Port=" + Port;
                        }

                    }
                }
                catch (Exception)
                {

                }

            }
            return cString;
        }

        public bool IsConnectionExist
        {
            get { return ConnectionExist; }
        }

        public bool TransactionStarted
        {
            get { return Transaction; }
        }

        public bool ConOpened
        {
            get { return IsOpen; }
        }

        /// <summary>
        /// Changes only the timeout used by ExecuteNonQuery, ExecuteScalar and ExecuteDeleteQuery.
        /// </summary>
        public int CommandTimeOut
        {
            set { TimeOut = value; }
        }

        /// <summary>
        /// Only looks up the registered string and does not open anything. The name must match the
        /// one given to CreateSQLConnection, ignoring case, not the catalog in the config file.
        /// </summary>
        public clsDatabaseUtil(string DatabaseName)
        {
            try
            {

                localcon = getConnection(DatabaseName);

                // getConnection returns "" for an unregistered name, so the length test covers
                // that case. For example, a name nobody registered leaves ConnectionExist false.
                if (localcon == null || localcon.Length < 10)
                {
                    ConnectionExist = false;
                    return;
                }
                else
                {
                    ConnectionExist = true;
                }
            }
            catch (Exception e)
            {
                ConnectionExist = false;
                // Failures are never thrown to the caller. They are recorded in the shared
                // BrasatiaException object as DatabaseError, with Message set to "Failed".
                setDataBaseErrorMessage(e.Message);
            }
        }

        /// <summary>
        /// Creates a new SqlConnection on every call, so the instance can be reopened after Close.
        /// When localcon is empty it returns false without recording an error.
        /// </summary>
        public bool Open()          // Opens database connection
        {
            bool b_flag = false;
            if (localcon.Length > 0)
            {
                try
                {
                    CurrentCon = new SqlConnection(localcon);
                    CurrentCon.Open();
                    b_flag = true;
                }
                catch (Exception e)
                {
                    setDataBaseErrorMessage(e.Message);
                }
            }
            IsOpen = b_flag;
            return b_flag;
        }

        /// <summary>
        /// The flag is overwritten with the result. Calling this while the connection is closed
        /// leaves Transaction false and records no error.
        /// </summary>
        public bool BeginTransaction()
        {
            bool b_flag = false;
            try
            {
                if (ConOpened)
                {
                    TR = CurrentCon.BeginTransaction();
                    b_flag = true;
                }
                else
                {
                    b_flag = false;
                }
            }
            catch (Exception e)
            {
                setDataBaseErrorMessage(e.Message);
            }

            Transaction = b_flag;
            return b_flag;
        }

        /// <summary>
        /// Returns true only when the connection is open, a transaction is active and Commit
        /// succeeds. If Commit throws, the Transaction flag stays true, so RollBack can still be
        /// called. With no active transaction it returns false and records nothing.
        /// </summary>
        public bool Commit()
        {
            bool b_flag = false;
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
                            b_flag = true;
                        }
                        catch (Exception e)
                        {
                            setDataBaseErrorMessage(e.Message);
                        }
                    }
                }
                else
                {
                    b_flag = false;
                }
            }
            catch (Exception e)
            {
                setDataBaseErrorMessage(e.Message);
            }
            return b_flag;
        }

        /// <summary>
        /// Follows the same rules as Commit. A failed Rollback leaves the Transaction flag set.
        /// </summary>
        public bool RollBack()
        {
            bool b_flag = false;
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
                            b_flag = true;
                        }
                        catch (Exception e)
                        {
                            setDataBaseErrorMessage(e.Message);
                        }
                    }
                }
                else
                {
                    b_flag = false;
                }
            }
            catch (Exception e)
            {
                setDataBaseErrorMessage(e.Message);
            }
            return b_flag;
        }

        /// <summary>
        /// Does nothing and returns false unless Open succeeded. The Transaction flag is cleared, so
        /// finish any transaction with Commit or RollBack first.
        /// </summary>
        public bool Close()
        {
            bool b_flag = false;
            if (ConOpened)
            {
                try
                {
                    CurrentCon.Close();
                    // Disposing is harmless here because Open builds a fresh SqlConnection next
                    // time.
                    CurrentCon.Dispose();
                    b_flag = true;
                    IsOpen = false;
                    Transaction = false;
                }
                catch (Exception e)
                {
                    setDataBaseErrorMessage(e.Message);
                }
            }
            return b_flag;
        }

        /// <summary>
        /// Tests and registers the config-file string under the caller's name. If the name is
        /// already registered, it returns true without testing or replacing the stored string.
        /// </summary>
        public static bool CreateSQLConnection(String DatabaseName)
        {
            string sqlcon = GetConnectionString(DatabaseName);
            return (SetGlobalConnection(sqlcon, DatabaseName));
        }

        /// <summary>
        /// The string is built from the path, database file name and credentials. When the name is
        /// already registered, a connection is opened and closed with the new string, and then the
        /// whole registry is cleared, removing every name and not just this one. After that,
        /// SetGlobalConnection registers the name again.
        /// </summary>
        public static bool CreateAccessConnection(String Path, String UserName, String Password, String DatabaseName)
        {
            string MS_AccessCon = ""; // Global MS_Access Connection String

            MS_AccessCon = @"Provider = Microsoft.Jet.OLEDB.4.0; Data Source =" + Path + "\\" + DatabaseName + ";User ID=" + UserName + ";Jet OLEDB:Database Password=" + Password + "; ";


            if (IFConnectionExist(DatabaseName))
            {
                SqlConnection glbCon = null;
                glbCon = new SqlConnection(MS_AccessCon);
                glbCon.Open();
                glbCon.Close();
                HS_glbCon.Clear();
            }

            return (SetGlobalConnection(MS_AccessCon, DatabaseName));

        }

        /// <summary>
        /// A string is stored only after it has opened once, so a failed Open leaves the registry
        /// unchanged, records the error and returns false. An existing entry counts as success, and
        /// the existence check keeps Hashtable.Add from throwing on a duplicate key.
        /// </summary>
        private static bool SetGlobalConnection(String conString, String DatabaseName)
        {
            bool b_flag = false;
            try
            {
                if (!IFConnectionExist(DatabaseName))
                {
                    SqlConnection glbCon = null;
                    glbCon = new SqlConnection(conString);
                    glbCon.Open();
                    glbCon.Close();
                    // Keys are stored upper-cased; the lookups upper-case both sides, so "Gst",
                    // "GST" and "gst" all find the same entry.
                    HS_glbCon.Add(DatabaseName.ToUpper(), conString);
                }
                b_flag = true;
            }
            catch (Exception e)
            {
                setDataBaseErrorMessage(e.Message.ToString());
                b_flag = false;
            }
            return b_flag;
        }

        /// <summary>
        /// Linear scan with a case-insensitive match. For example, registering "Gst" stores the key
        /// "GST", and a lookup for "gst" returns its string. An unknown name returns "".
        /// </summary>
        private string getConnection(string DatabaseName)
        {
            System.Collections.IDictionaryEnumerator oEmuHashTable = HS_glbCon.GetEnumerator();
            while (oEmuHashTable.MoveNext())
            {
                if (oEmuHashTable.Key.ToString().ToUpper() == DatabaseName.ToUpper())
                {
                    return ((string)oEmuHashTable.Value);
                }
            }
            return "";
        }

        /// <summary>
        /// Same scan as getConnection, but returns only whether the name is present.
        /// </summary>
        private static bool IFConnectionExist(string DatabaseName)
        {
            System.Collections.IDictionaryEnumerator oEmuHashTable = HS_glbCon.GetEnumerator();
            while (oEmuHashTable.MoveNext())
            {
                if (oEmuHashTable.Key.ToString().ToUpper() == DatabaseName.ToUpper())
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Returns an empty DataSet when the connection is not open (with no error recorded) or
        /// when Fill fails. SqlClient rejects a command on a connection with a pending local
        /// transaction unless Command.Transaction is set, so this enlistment is needed inside a
        /// transaction.
        /// </summary>
        public DataSet GetDataSet(SqlCommand Command)
        {
            DataSet dSet = new System.Data.DataSet();
            if (ConOpened)
            {
                try
                {
                    SqlDataAdapter myDataAdapter = null;
                    Command.CommandTimeout = 102;
                    Command.Connection = CurrentCon;
                    if (TransactionStarted)
                        Command.Transaction = TR;
                    myDataAdapter = new SqlDataAdapter(Command);
                    // A batch that returns several result sets produces the tables Table, Table1
                    // and so on.
                    myDataAdapter.Fill(dSet);
                }
                catch (Exception e)
                {
                    setDataBaseErrorMessage(e.Message);
                }
            }
            return dSet;
        }

        /// <summary>
        /// Runs each query through the same command, so they all share its parameters, and fills
        /// the table named at the same index in QueryTableName. If QueryTableName is shorter, the
        /// index throws. The error is recorded, and the tables filled so far stay in the returned
        /// DataSet. An empty Querylist returns an empty DataSet.
        /// </summary>
        public DataSet GetDataSet(SqlCommand Command, List<string> Querylist, List<string> QueryTableName)
        {
            DataSet dSet = new System.Data.DataSet();
            if (ConOpened)
            {
                try
                {
                    SqlDataAdapter myDataAdapter = null;
                    Command.CommandTimeout = 102;
                    Command.Connection = CurrentCon;
                    if (TransactionStarted)
                        Command.Transaction = TR;
                    myDataAdapter = new SqlDataAdapter(Command);

                    for (Int16 i = 0; i <= Querylist.Count - 1; i++)
                    {
                        // SelectCommand is the caller's Command object, so its CommandText holds
                        // the last query after the call.
                        myDataAdapter.SelectCommand.CommandText = Querylist[i];
                        myDataAdapter.Fill(dSet, QueryTableName[i]);
                    }
                }
                catch (Exception e)
                {
                    setDataBaseErrorMessage(e.Message);
                }
            }
            return dSet;
        }

        /// <summary>
        /// Each key is the table name and each value its query. This is the only overload that sets
        /// Message to "Success" on success. It does not clear an earlier DatabaseError.
        /// </summary>
        public DataSet GetDataSet(SqlCommand Command, Dictionary<string, string> lstQuery)
        {
            DataSet dSet = new System.Data.DataSet();
            if (ConOpened)
            {
                try
                {
                    SqlDataAdapter myDataAdapter = null;
                    Command.CommandTimeout = 102;
                    Command.Connection = CurrentCon;
                    if (TransactionStarted)
                        Command.Transaction = TR;
                    myDataAdapter = new SqlDataAdapter(Command);

                    foreach (string qutTable in lstQuery.Keys)
                    {
                        myDataAdapter.SelectCommand.CommandText = lstQuery[qutTable];
                        myDataAdapter.Fill(dSet, qutTable);
                    }

                    BrasatiaException.BrasatiaException Error;
                    Error = BrasatiaException.BrasatiaException.getObject();
                    Error.Message = "Success";
                }
                catch (Exception e)
                {
                    setDataBaseErrorMessage(e.Message);
                }
            }
            return dSet;
        }

        /// <summary>
        /// Returns the number of affected rows, or 0 when the command fails. Because the open state
        /// is not checked, a closed connection also ends in a recorded error and 0.
        /// </summary>
        public int ExecuteNonQuery(SqlCommand Command)
        {
            int retval = 0;
            try
            {
                Command.CommandTimeout = TimeOut;
                Command.Connection = CurrentCon;

                if (TransactionStarted)
                    Command.Transaction = TR;
                retval = Command.ExecuteNonQuery();
            }
            catch (Exception e)
            {
                setDataBaseErrorMessage(e.Message);
            }
            return retval;
        }

        /// <summary>
        /// On failure it returns the plain object created here, not null. On success it returns the
        /// first column of the first row, or null when there are no rows. Commands from
        /// GetInsertQuery end with "Select ... as newId", so this returns the new or existing id;
        /// SCOPE_IDENTITY() arrives as a decimal.
        /// </summary>
        public object ExecuteScalar(SqlCommand Command)
        {
            object retVal = new object();
            try
            {
                Command.CommandTimeout = TimeOut;
                Command.Connection = CurrentCon;

                if (TransactionStarted)
                    Command.Transaction = TR;
                retVal = Command.ExecuteScalar();
            }
            catch (Exception e)
            {
                setDataBaseErrorMessage(e.Message);
            }
            return retVal;
        }


        /// <summary>
        /// All errors in this class funnel into the object returned by
        /// BrasatiaException.getObject(). Each call overwrites DatabaseError, so only the most
        /// recent failure is kept.
        /// </summary>
        private static void setDataBaseErrorMessage(string errMsg)
        {
            BrasatiaException.BrasatiaException Error;
            Error = BrasatiaException.BrasatiaException.getObject();
            Error.DatabaseError = errMsg;
            Error.Message = "Failed";
        }

        /// <summary>
        /// Chooses the statement from the entity state. GetId() of 0 gives an INSERT. Otherwise
        /// IsDeleteRow() of 1 sets the GetDelFlag() column to 1, 2 deletes the row, and any other
        /// value gives an UPDATE. Each text ends with a SELECT of the id for ExecuteScalar.
        /// Parameters are appended to cmd's existing collection, so cmd should have none with the
        /// same names.
        /// </summary>
        public static bool GetInsertQuery(EntityBaseNew objEntity, ref SqlCommand cmd)
        {
            bool b_OK = true;

            System.Text.StringBuilder SQLQry = new System.Text.StringBuilder();
            System.Text.StringBuilder SQLQryTemp = new System.Text.StringBuilder();
            BrasatiaException.BrasatiaException Error;
            Error = BrasatiaException.BrasatiaException.getObject();

            object ObjVal = null;
            if (objEntity.GetId() == 0)
            {
                SQLQry.Append("INSERT INTO " + objEntity.GetTableName() + " ( ");
                SQLQryTemp.Append("Values ( ");

                objEntity.InitPos();
                int Counter = 0;
                try
                {
                    // The do-while handles the current field before MoveNext, so the entity's
                    // cursor is expected to be on a field after InitPos.
                    do
                    {
                        // Fields with a null value are left out of both lists. A null last field
                        // only closes the parentheses.
                        if (objEntity.CurrObjectVal() == null)
                        {
                            if (objEntity.IsLastItem())
                            {
                                SQLQry.Append(" ) ");
                                SQLQryTemp.Append(" ) ");
                            }
                            else
                            {

                            }
                        }
                        else
                        {
                            // The last field is appended with a leading separator and the closing
                            // parenthesis, and the id check below is not reached for it.
                            if (objEntity.IsLastItem())
                            {
                                SQLQry.Append(" , " + objEntity.GetObjectName() + " ) ");
                                SQLQryTemp.Append(" , @" + objEntity.GetObjectName() + " ) ");
                            }
                            else
                            {
                                if (objEntity.GetObjectName().ToString().ToLower() == "id")
                                {
                                    // Inside a do-while, continue jumps to the MoveNext condition,
                                    // so the cursor still advances and no parameter is added for
                                    // id.
                                    continue;
                                }
                                // Counter marks that the first column has been written, so later
                                // ones get a separator. For example, non-null Name, Code and
                                // Amount (the last field) give "INSERT INTO T ( Name   , Code ,
                                // Amount ) Values ( @Name   , @Code , @Amount )".
                                if (Counter == 0)
                                {
                                    SQLQry.Append(objEntity.GetObjectName() + "  ");
                                    SQLQryTemp.Append("@" + objEntity.GetObjectName() + "  ");
                                    Counter++;
                                }
                                else
                                {
                                    SQLQry.Append(" , " + objEntity.GetObjectName());
                                    SQLQryTemp.Append(" , @" + objEntity.GetObjectName());
                                }
                            }


                            // A blank or whitespace-only VarChar value is sent as a single space,
                            // so "   " becomes " ". Other types are passed as they are.
                            if (objEntity.CurrObjSqlDbType(objEntity.GetObjectName()) == SqlDbType.VarChar)
                            {
                                if (objEntity.CurrObjectVal().ToString().Trim().Length == 0)
                                {
                                    ObjVal = " ";
                                }
                                else
                                {
                                    ObjVal = objEntity.CurrObjectVal();
                                }
                            }
                            else
                            {
                                ObjVal = objEntity.CurrObjectVal();
                            }
                            cmd.Parameters.Add(AddParameter("@" + objEntity.GetObjectName(), ObjVal, objEntity.CurrObjSqlDbType(objEntity.GetObjectName())));
                        }
                    } while (objEntity.MoveNext());

                    cmd.CommandType = System.Data.CommandType.Text;
                    // SCOPE_IDENTITY() returns the identity value created by this INSERT within
                    // the same batch.
                    cmd.CommandText = SQLQry.ToString() + " " + SQLQryTemp.ToString() + "  Select SCOPE_IDENTITY() as newId";
                    SQLQry = null;
                    SQLQryTemp = null;
                }
                catch (System.Exception e)
                {
                    b_OK = false;
                    Error.DatabaseError = e.Message.ToString();
                    Error.Message = "Failed";
                }

            }
            else
            {
                Int64 key = 0;
                // This conversion is outside the try blocks, so a failure here reaches the caller
                // instead of the error object.
                key = Convert.ToInt64(objEntity.CurrObjectVal("id"));

                if (objEntity.IsDeleteRow() == 1)
                {
                    SQLQry.Append("UPDATE " + objEntity.GetTableName() + " Set ");
                    try
                    {
                        SQLQry.Append(objEntity.GetDelFlag() + " = 1");
                        SQLQry.Append(" WHERE Id = @Id");
                        cmd.Parameters.Add(AddParameter("@Id", key, SqlDbType.BigInt));
                        cmd.CommandType = System.Data.CommandType.Text;
                        // For key 42 the text is "UPDATE T Set <GetDelFlag()> = 1 WHERE Id = @Id;
                        // Select 42 as newId", so the row stays in the table.
                        cmd.CommandText = SQLQry.ToString() + ";  Select " + key.ToString() + " as newId";
                        SQLQry = null;
                    }
                    catch (System.Exception e)
                    {
                        b_OK = false;
                        Error.DatabaseError = e.Message.ToString();
                        Error.Message = "Failed";
                    }
                }
                else if (objEntity.IsDeleteRow() == 2)
                {
                    // Physically removes the row, giving "delete from T WHERE Id = @Id;  Select 42
                    // as newId" for key 42.
                    SQLQry.Append("delete from " + objEntity.GetTableName());
                    try
                    {
                        SQLQry.Append(" WHERE Id = @Id");
                        cmd.Parameters.Add(AddParameter("@Id", key, SqlDbType.BigInt));
                        cmd.CommandType = System.Data.CommandType.Text;
                        cmd.CommandText = SQLQry.ToString() + ";  Select " + key.ToString() + " as newId";
                        SQLQry = null;
                    }
                    catch (System.Exception e)
                    {
                        b_OK = false;
                        Error.DatabaseError = e.Message.ToString();
                        Error.Message = "Failed";
                    }
                }
                else
                {
                    SQLQry.Append("UPDATE " + objEntity.GetTableName() + " Set ");
                    objEntity.InitPos();
                    int Counter = 0;
                    try
                    {
                        do
                        {
                            // Null fields are skipped, so their columns keep their stored values.
                            if (objEntity.CurrObjectVal() == null)
                            {
                                continue;
                            }
                            else if (objEntity.GetObjectName().ToString().ToLower() == "id")
                            {
                                // The key is taken again from the id field met by the cursor, and
                                // this value is used in the WHERE clause.
                                key = Convert.ToInt64(objEntity.CurrObjectVal());
                                continue;
                            }
                            else if (objEntity.GetObjectName().ToString().ToLower() == "createdbyusertype" || objEntity.GetObjectName().ToString().ToLower() == "createdbyuserid" || objEntity.GetObjectName().ToString().ToLower() == "createdon")
                            {
                                // Creation audit fields are not written, so an update keeps the
                                // original creator and creation time.
                                continue;
                            }

                            // For example, non-null Name and Code with key 42 give "UPDATE T Set
                            // Name = @Name , Code = @Code WHERE Id = @Id  Select 42 as newId".
                            if (Counter == 0)
                            {
                                SQLQry.Append(objEntity.GetObjectName() + " = @" + objEntity.GetObjectName());
                                Counter++;
                            }
                            else
                            {
                                SQLQry.Append(" , " + objEntity.GetObjectName() + " = @" + objEntity.GetObjectName());
                            }
                            if (objEntity.CurrObjSqlDbType(objEntity.GetObjectName()) == SqlDbType.VarChar)
                            {
                                if (objEntity.CurrObjectVal().ToString().Trim().Length == 0)
                                    ObjVal = " ";
                                else
                                    ObjVal = objEntity.CurrObjectVal().ToString();
                            }
                            else
                                ObjVal = objEntity.CurrObjectVal();
                            cmd.Parameters.Add(AddParameter("@" + objEntity.GetObjectName(), ObjVal, objEntity.CurrObjSqlDbType(objEntity.GetObjectName())));
                        }
                        while (objEntity.MoveNext());
                        SQLQry.Append(" WHERE Id = @Id");
                        cmd.Parameters.Add(AddParameter("@Id", key, SqlDbType.BigInt));
                        cmd.CommandType = System.Data.CommandType.Text;
                        cmd.CommandText = SQLQry.ToString() + "  Select " + key.ToString() + " as newId";
                        SQLQry = null;
                    }
                    catch (System.Exception e)
                    {
                        b_OK = false;
                        Error.DatabaseError = e.Message.ToString();
                        Error.Message = "Failed";
                    }

                }
            }
            return (b_OK);
        }

        /// <summary>
        /// Size is not set, so SqlClient infers it from the value for variable-length types.
        /// </summary>
        public static SqlParameter AddParameter(string PName, object PValue, System.Data.SqlDbType PDBType)
        {
            SqlParameter Parm = new SqlParameter(PName, PDBType);
            Parm.Value = PValue;
            return Parm;
        }

        /// <summary>
        /// No value is set. The caller reads Parm.Value after the command has run.
        /// </summary>
        public static SqlParameter AddOutoputParameter(string PName, System.Data.SqlDbType PDBType)
        {
            SqlParameter Parm = new SqlParameter(PName, PDBType);
            Parm.Direction = System.Data.ParameterDirection.Output;
            return Parm;

        }

        /// <summary>
        /// Builds text only when GetId() is not 0 and IsDeleteRow() is 2. In every other case cmd
        /// is left untouched and true is still returned, so true does not mean a command was built.
        /// No id SELECT is appended, so run the result with ExecuteDeleteQuery or ExecuteNonQuery
        /// to get the row count.
        /// </summary>
        public static bool GetMasterDeleteQuery(EntityBaseNew objEntity, ref SqlCommand cmd)
        {
            bool b_OK = true;

            System.Text.StringBuilder SQLQry = new System.Text.StringBuilder();
            System.Text.StringBuilder SQLQryTemp = new System.Text.StringBuilder();
            BrasatiaException.BrasatiaException Error;
            Error = BrasatiaException.BrasatiaException.getObject();

            object ObjVal = null;
            if (objEntity.GetId() != 0)
            {
                Int64 key = 0;
                key = Convert.ToInt64(objEntity.CurrObjectVal("id"));

                if (objEntity.IsDeleteRow() == 1)
                {
                }
                else if (objEntity.IsDeleteRow() == 2)
                {
                    SQLQry.Append("delete from " + objEntity.GetTableName());
                    try
                    {
                        SQLQry.Append(" WHERE id = @Id");
                        cmd.Parameters.Add(AddParameter("@Id", key, SqlDbType.BigInt));
                        cmd.CommandType = System.Data.CommandType.Text;
                        cmd.CommandText = SQLQry.ToString();
                        SQLQry = null;
                    }
                    catch (System.Exception e)
                    {
                        b_OK = false;
                        Error.DatabaseError = e.Message.ToString();
                        Error.Message = "Failed";
                    }
                }
                else
                {


                }
            }
            return (b_OK);
        }

        public static bool GetChildDeleteQuery(EntityBaseNew objEntity, ref SqlCommand cmd, long id)
        {
            bool b_OK = true;

            System.Text.StringBuilder SQLQry = new System.Text.StringBuilder();
            BrasatiaException.BrasatiaException Error;
            Error = BrasatiaException.BrasatiaException.getObject();
            SQLQry.Append("delete from " + objEntity.GetTableName());
            try
            {
                SQLQry.Append(" WHERE " + objEntity.GetMasterColumnName() + " = @Id");
                cmd.Parameters.Add(AddParameter("@Id", id, SqlDbType.BigInt));
                cmd.CommandType = System.Data.CommandType.Text;
                cmd.CommandText = SQLQry.ToString();
                SQLQry = null;
            }
            catch (System.Exception e)
            {
                b_OK = false;
                Error.DatabaseError = e.Message.ToString();
                Error.Message = "Failed";
            }

            return (b_OK);
        }

        /// <summary>
        /// Behaves like ExecuteNonQuery: it returns the affected row count, or 0 after recording
        /// the error in the same two fields.
        /// </summary>
        public int ExecuteDeleteQuery(SqlCommand Command)
        {
            int retval = 0;
            try
            {
                Command.CommandTimeout = TimeOut;
                Command.Connection = CurrentCon;
                if (TransactionStarted)
                    Command.Transaction = TR;
                retval = Command.ExecuteNonQuery();
            }
            catch (Exception e)
            {
                BrasatiaException.BrasatiaException Error;
                Error = BrasatiaException.BrasatiaException.getObject();
                Error.DatabaseError = e.Message;
                Error.Message = "Failed";
            }
            return retval;
        }

        /// <summary>
        /// Parameters already on Command are kept, and the listed ones are added after them. A
        /// SqlParameter can belong to only one SqlParameterCollection, so reusing the same list
        /// with another command throws unless it is first removed from this one. The error is then
        /// recorded, and an empty DataSet is returned.
        /// </summary>
        public DataSet ExecuteProcedure(SqlCommand Command, string ProcedureName, List<SqlParameter> _ParameterList)
        {
            DataSet dSet = new System.Data.DataSet();
            if (ConOpened)
            {
                try
                {
                    SqlDataAdapter myDataAdapter = null;
                    Command.CommandTimeout = 102;
                    Command.Connection = CurrentCon;
                    Command.CommandType = System.Data.CommandType.StoredProcedure;
                    Command.CommandText = ProcedureName;
                    foreach (SqlParameter _SqlP in _ParameterList)
                    {
                        Command.Parameters.Add(_SqlP);
                    }
                    if (TransactionStarted)
                        Command.Transaction = TR;
                    myDataAdapter = new SqlDataAdapter(Command);
                    myDataAdapter.Fill(dSet);
                }
                catch (Exception e)
                {
                    setDataBaseErrorMessage(e.Message);
                }
            }
            return dSet;
        }

        /// <summary>
        /// Updates only the fields for which IsProperChange() is true, plus the WHERE on Id. Unlike
        /// the UPDATE in GetInsertQuery, a changed field with a null value is not skipped: for
        /// VarChar it becomes a single space, and for other types DBNull is passed as the
        /// parameter value.
        /// </summary>
        public static bool GetUpdateQuretyNew(EntityBaseNew objEntity, ref SqlCommand cmd)
        {
            bool b_OK = true;

            System.Text.StringBuilder SQLQry = new System.Text.StringBuilder();
            System.Text.StringBuilder SQLQryTemp = new System.Text.StringBuilder();
            BrasatiaException.BrasatiaException Error;
            Error = BrasatiaException.BrasatiaException.getObject();

            object ObjVal = null;

            SQLQry.Append("UPDATE " + objEntity.GetTableName() + " Set ");
            objEntity.InitPos();
            int Counter = 0;
            try
            {
                Int64 key = 0;
                // The key is read before the loop and inside the try, so a bad id is recorded as a
                // failure instead of being thrown.
                key = Convert.ToInt64(objEntity.CurrObjectVal("id"));

                do
                {
                    if (objEntity.GetObjectName().ToString().ToLower() == "id")
                    {
                        // Skips the id field. The continue still goes through MoveNext.
                        continue;
                    }

                    // Unchanged fields are skipped before any text or parameter is added. For
                    // example, with Name and Amount changed, Code unchanged and key 42, the text
                    // is "UPDATE T Set Name = @Name , Amount = @Amount WHERE Id = @Id;  Select 42
                    // as newId".
                    if (Counter == 0)
                    {
                        if (objEntity.IsProperChange(objEntity.GetObjectName()))
                        {
                            SQLQry.Append(objEntity.GetObjectName() + " = @" + objEntity.GetObjectName());
                            Counter++;
                        }
                        else
                        {
                            continue;
                        }

                    }
                    else
                    {
                        if (objEntity.IsProperChange(objEntity.GetObjectName()))
                        {
                            SQLQry.Append(" , " + objEntity.GetObjectName() + " = @" + objEntity.GetObjectName());
                        }
                        else
                        {
                            continue;

                        }
                    }
                    if (objEntity.CurrObjSqlDbType(objEntity.GetObjectName()) == SqlDbType.VarChar)
                    {
                        if (string.IsNullOrEmpty(Convert.ToString(objEntity.CurrObjectVal())) || objEntity.CurrObjectVal().ToString().Trim().Length == 0)
                            ObjVal = " ";
                        else
                            ObjVal = objEntity.CurrObjectVal().ToString();
                    }
                    else
                        ObjVal = objEntity.CurrObjectVal() ?? DBNull.Value;
                    cmd.Parameters.Add(AddParameter("@" + objEntity.GetObjectName(), ObjVal, objEntity.CurrObjSqlDbType(objEntity.GetObjectName())));
                }
                while (objEntity.MoveNext());
                SQLQry.Append(" WHERE Id = @Id");


                // @Id is added after the loop, so it follows the changed-field parameters in
                // cmd.Parameters.
                cmd.Parameters.Add(AddParameter("@Id", key, SqlDbType.BigInt));
                cmd.CommandType = System.Data.CommandType.Text;
                cmd.CommandText = SQLQry.ToString() + ";  Select " + key.ToString() + " as newId";
                SQLQry = null;
            }
            catch (System.Exception e)
            {
                b_OK = false;
                Error.DatabaseError = e.Message.ToString();
                Error.Message = "Failed";
            }
            return (b_OK);
        }

    }
}
