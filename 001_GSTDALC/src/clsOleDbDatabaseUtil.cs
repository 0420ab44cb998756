/*
 * Wraps one OLE DB connection and an optional transaction per instance, following the same order
 * of register, construct, open, begin, run, commit or roll back, and close as the MySQL helper.
 * Connection strings live in a static name-to-string table. CreateOleDbConnection adds them from
 * an XML file beside the application with decrypted values, CreateAndRegisterConnection from
 * explicit values, and CreateAccessConnection for a Jet file. Static properties hold server
 * settings shared by the whole process, and BuildConnectionStringFromConfig overwrites three of
 * them. Most failures are logged and turned into default results; ExecuteNonQuery rethrows when a
 * transaction is active.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Data;
using System.Data.OleDb;
using System.Xml;
using System.Windows.Forms;
using BrasatiaException;
using System.Data.Odbc;

namespace GSTDALC
{
    /// <summary>
    /// Derives from MarshalByRefObject, so callers in another application domain use the instance
    /// by reference; being internal, it is created only within this assembly.
    /// </summary>
    [Serializable]
    internal sealed class clsOledbDatabaseUtil : MarshalByRefObject
    {
        #region "PRIVATE VARIABLES"

        /// <summary>
        /// Created anew from localcon by each Open call.
        /// </summary>
        private OleDbConnection CurrentCon;

        /// <summary>
        /// Held between BeginTransaction and commit or rollback, and attached to each command while
        /// Transaction is true.
        /// </summary>
        private OleDbTransaction TR;

        private string localcon;

        /// <summary>
        /// Seconds for ExecuteNonQuery and ExecuteScalar, 60 by default; the fill methods set 0
        /// instead.
        /// </summary>
        private int TimeOut;

        private bool Transaction;

        private bool ConnectionExist;
        
        /// <summary>
        /// Set by Open from the result of the latest attempt and cleared by Close.
        /// </summary>
        private bool IsOpen;

        #endregion

        #region "VARIABLES"

        /// <summary>
        /// Overwritten by BuildConnectionStringFromConfig with the decrypted Data_Source value;
        /// like _UserID and _Password, it is shared by every instance.
        /// </summary>
        private static string _DatabaseServerName = "";

        private static string _Password = "";

        private static string _UserID = "";

        /// <summary>
        /// This field and the three after it are private and reached only through their properties;
        /// nothing else in this class reads them.
        /// </summary>
        private static int _AuthenticationType = 0;

        private static int _SQLType = -1;

        private static int _dDatabase = 1;

        private static string _DatabasePath = "";
        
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
        /// Static and shared by every instance; keys are stored trimmed, and
        /// CreateAndRegisterConnection is the only method here that removes an entry.
        /// </summary>
        private static Hashtable ConnectionTable = new Hashtable();
        #endregion

        #region "NEW FUNCTION"

        /// <summary>
        /// Copies the registered string for the trimmed name. An unknown name gives the empty
        /// string, so ConnectionExist is false and Open later returns false without trying.
        /// </summary>
        public clsOledbDatabaseUtil(string DatabaseName)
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

        /// <summary>
        /// Returns an empty string when the config file is missing. The DatabaseName argument is
        /// replaced by the decrypted Initial_Catalog value and so has no effect on the string
        /// built, though CreateOleDbConnection still registers the entry under the caller's name.
        /// </summary>
        public static string BuildConnectionStringFromConfig(string DatabaseName)
        {
            string localConnectionString = "";

            if (System.IO.File.Exists(string.Concat(AppDomain.CurrentDomain.BaseDirectory, GSTUtility.clsGlobal.strappServerConfigFile)))
            {
                XmlDocument xmlDoc = new XmlDocument();
                // With no resolver set, external resources referenced from the file are not
                // fetched during the load.
                xmlDoc.XmlResolver = null;
                xmlDoc.Load(string.Concat(AppDomain.CurrentDomain.BaseDirectory, GSTUtility.clsGlobal.strappServerConfigFile));

                // Each of the four nodes is decrypted with its own second argument to Decrypt, and
                // the results fill the static server, user and password fields as a side effect.
                _DatabaseServerName = GSTUtility.clsDataSecurity.Decrypt(GSTUtility.clsXmlDocument.GetNodevalue(xmlDoc, "Data_Source"), 4).ToString();

                DatabaseName = GSTUtility.clsDataSecurity.Decrypt(GSTUtility.clsXmlDocument.GetNodevalue(xmlDoc, "Initial_Catalog"), 5).ToString();

                _UserID = GSTUtility.clsDataSecurity.Decrypt(GSTUtility.clsXmlDocument.GetNodevalue(xmlDoc, "User_Id"), 6).ToString();

                _Password = GSTUtility.clsDataSecurity.Decrypt(GSTUtility.clsXmlDocument.GetNodevalue(xmlDoc, "Password"), 7).ToString();
                // The SQL login from the file signs in (no integrated security, which would take
                // precedence over UID and Password).
                localConnectionString = string.Concat(new string[] { "Provider=SQLOLEDB.1;Persist Security Info=False;Data Source=",
                                                                     _DatabaseServerName,
                                                                     "; Initial Catalog=",
                                                                     DatabaseName,
                                                                     ";UID=",
                                                                     _UserID,
                                                                     "; Password=",
                                                                     _Password,
                                                                     ";" });
            }

            return localConnectionString;
        }
        #endregion

        #region "PROPERTIES"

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
        /// Needs localcon to be longer than one character, otherwise it returns false without
        /// trying; each call creates a fresh OleDbConnection, and IsOpen reflects only this
        /// attempt.
        /// </summary>
        public bool Open()
        {
            bool flag = false;

            if (localcon.Length > 1)
            {
                try
                {
                    CurrentCon = new OleDbConnection(localcon);
                    CurrentCon.Open();
                    flag = true;
                }
                catch (Exception Ex)
                {
                    ErrorLog(Ex.Message);
                }
            }
            IsOpen = flag;
            return flag;
        }


        /// <summary>
        /// The result also sets Transaction, so after a failed begin later commands run outside any
        /// transaction.
        /// </summary>
        public bool BeginTransaction()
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
        /// True only when the helper is open, a transaction is active and Commit succeeds; a Commit
        /// that throws is logged and leaves Transaction true.
        /// </summary>
        public bool CommitTransaction()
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
        /// Follows the same checks as CommitTransaction; a successful rollback clears Transaction.
        /// </summary>
        public bool RollBackTransaction()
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
        /// Disposes and closes the connection, clears IsOpen and forces a garbage collection; the
        /// Transaction flag is left as it was.
        /// </summary>
        public bool Close()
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
        
        /// <summary>
        /// Registers the config-built string under the caller's DatabaseName. A missing config file
        /// gives an empty string, and its test open throws, so false is returned. A name already
        /// registered returns true and keeps its existing string.
        /// </summary>
        public static bool CreateOleDbConnection(string DatabaseName)
        {
            return RegisterConnectionString(BuildConnectionStringFromConfig(DatabaseName), DatabaseName);
        }

        public static bool CreateAndRegisterConnection(string DatabaseServerName, string UID, string Pwd, string DatabaseName)
        {
            // The login uses the User ID and PWD keywords, and this string is built the same way
            // whether or not the name already exists.
            string localConnectionString = string.Concat(new string[] { "Provider=SQLOLEDB.1;Persist Security Info=False;Data Source=",
                                                                 DatabaseServerName,
                                                                 "; Initial Catalog=",
                                                                 DatabaseName,
                                                                 "; User ID=",
                                                                 UID,
                                                                 ";PWD=", 
                                                                 Pwd,
                                                                 ";" });
            // Re-registering an existing name first test-opens the new string, then removes that
            // name's entry, so the add below stores the new string. If the open throws, the
            // exception reaches the caller rather than being logged.
            if (Checkconnectionexist(DatabaseName))
            {
                OleDbConnection ObjCon = new OleDbConnection(localConnectionString);
                ObjCon.Open();
                ObjCon.Close();
                ConnectionTable.Remove(DatabaseName.Trim());
            }
            return RegisterConnectionString(localConnectionString, DatabaseName);
        }

        /// <summary>Registers an Access (Jet) file under its name, test-opening it first.</summary>
        public static bool CreateAccessConnection(string Path, string UserName, string Password, string DatabaseName)
        {
            // Example: Path books and DatabaseName sales.mdb give Data Source=books\sales.mdb,
            // registered under sales.mdb.
            return RegisterConnectionString("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Path + "\\" + DatabaseName + ";User ID=" + UserName + ";Password=" + Password + ";", DatabaseName);
        }

        /// <summary>
        /// Stores the string only when the trimmed name is new and a test open succeeds; an
        /// existing name returns true without testing or replacing its string.
        /// </summary>
        private static bool RegisterConnectionString(string localconnstr, string name)
        {
            bool flag = false;
            try
            {
                if (!Checkconnectionexist(name))
                {
                    OleDbConnection ObjCon = new OleDbConnection(localconnstr);
                    ObjCon.Open();
                    ObjCon.Close();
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
        /// Linear scan of trimmed keys with ordinal, case-sensitive comparison; returns the empty
        /// string when nothing matches.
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
        /// The comparison is on trimmed names, matching how keys are stored in
        /// RegisterConnectionString.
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
        /// Fills with no time limit (CommandTimeout 0); a closed helper or a failing fill yields an
        /// empty DataSet.
        /// </summary>
        public DataSet GetDataSet(OleDbCommand Command)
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
                    new OleDbDataAdapter(Command).Fill(ds);
                }
                catch (Exception Ex)
                {
                    ErrorLog(Ex.Message);
                }

            }

            return ds;
        }

        /// <summary>
        /// Reruns one adapter with each query text and fills the table at the same index in
        /// QueryTableName, which must be at least as long; tables filled before a failure stay in
        /// the result.
        /// </summary>
        public DataSet GetDataSet(OleDbCommand Command, List<string> Querylist, List<string> QueryTableName)
        {
            DataSet ds = new DataSet();
            if (ConOpened)
            {
                try
                {
                    OleDbDataAdapter adap = null;
                    Command.CommandTimeout = 0;
                    Command.Connection = CurrentCon;
                    if (TransactionStarted)
                    {
                        Command.Transaction = TR;
                    }

                    adap = new OleDbDataAdapter(Command);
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
        /// Uses TimeOut and does not check ConOpened. Outside a transaction a failure is logged and
        /// 0 is returned; inside one the exception is rethrown so the caller sees it.
        /// </summary>
        public int ExecuteNonQuery(OleDbCommand Command)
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
                ErrorLog(Ex.Message);
                if (TransactionStarted)
                    throw;
            }
            return retval;
        }

        /// <summary>
        /// A failure returns the placeholder object created first rather than null; a query with no
        /// rows makes ExecuteScalar itself return null.
        /// </summary>
        public object ExecuteScalar(OleDbCommand Command)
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
        /// Builds the message into a fresh object from GetNewException; this method neither keeps
        /// that object nor passes it to SetException.
        /// </summary>
        private static void ErrorLog(string ErrMsg)
        {
            GSTUtility.clsGlobal.GetNewException().ConstructBrasatiaException(ErrMsg);
        }
        #endregion
    }
}
