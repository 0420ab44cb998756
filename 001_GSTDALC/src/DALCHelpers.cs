using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using clconstException;
using GSTUtility;
using MySql.Data.MySqlClient;

namespace GSTDALC
{
    // The helpers the data classes of 001 call by name besides their base class, one group a helper
    // family: where they hand over queries they run them through BaseDALC's operations; the rest
    // record outcomes on the caller's error holder.

    #region status and error reporting

    public enum ExceptionCategory
    {
        DATAACCESS
    }

    public static class StatusReporter
    {
        public static void Report(WebtelException.WebtelException holder, string status)
        {
            holder.WMessage(status);
        }
    }

    public static class ErrorLogger
    {
        public static void Log(WebtelException.WebtelException holder, string message)
        {
            holder.ConstructBrasatiaException(message);
        }
    }

    public static class ExceptionMessageBuilder
    {
        public static string Build(Exception e)
        {
            return e.Message;
        }
    }

    public static class LogUtility
    {
        public static string getExceptionDescription(Exception e)
        {
            return e.Message;
        }
    }

    /// <summary>What a data class writes into funname when a call succeeds or fails.</summary>
    public static class Global
    {
        public const string FILE_FUNCTION_SUCC = "Success";
        public const string FILE_FUNCTION_FAIL = "Failed";
    }

    public static class ErrorHandler
    {
        public static string GetExceptionID(Exception e)
        {
            return e.GetType().Name + ": " + e.Message;
        }

        /// <summary>Records the error on the holder; the data class goes on to return its empty result.</summary>
        public static void RecordError(WebtelException.WebtelException holder, string exceptionId)
        {
            holder.ConstructBrasatiaException(exceptionId);
        }
    }

    /// <summary>The 3B reads' status and table naming.</summary>
    public static class CommonFunction
    {
        public static void FillDataSet(DataTable table, string name)
        {
            table.TableName = name;
        }

        public static void RunTimeMessage(WebtelException.WebtelException holder, string message)
        {
            holder.WMessage(message);
        }

        public static void ErrorMessage(WebtelException.WebtelException holder, string message)
        {
            holder.ConstructBrasatiaException(message);
        }

        public static string ReturnErr(Exception e)
        {
            return e.Message;
        }
    }

    public static class General
    {
        public const string QUERY_COMPLETED = "DALC: query completed";
        public const string QUERY_FAILED = "DALC: query failed";

        public static void AddDebugMessageList(WebtelException.WebtelException holder, string message)
        {
            holder.PrintLogMessage(message);
        }
    }

    /// <summary>The texts a company's delete check answers with: "used in {0}{1}".</summary>
    public static class GSTConstants
    {
        public const string VaildateAssessee = "The assessee cannot be deleted: it is used in {0}{1}";
        public const string VaildateAssesseeData = "premises";
        public const string VaildateAssesseeDataMapping = "user mappings";
        public const string Vaildateuidmapping = ", user mappings";
        public const string VaildateUserData = "users";
        public const string Vaildateuser = ", users";
        public const string endmsg = ".";
    }

    /// <summary>The texts a business vertical's delete check answers with.</summary>
    public static class GSTMessages
    {
        public const string USED_IN_RTO = "returns";
        public const string USED_IN_TRASACTION = "transactions";
        public const string USED_IN_TRASACTION_FIRST = ", transactions";
        public const string USED_IN_B2B = "B2B invoices";
        public const string USED_IN_B2B_FIRST = ", B2B invoices";
        public const string USED_IN_MASTERS_PLACEHOLDER = "The business vertical is used in {0}{1}";
        public const string USED_IN_MASTERS_SECOND = " and cannot be deleted.";
    }

    #endregion

    #region named values

    public class Constants : UTILITIES.Constants
    {
        public const string DALC_SUCCESS = "Success";
        public const string DALC_EXCEP = "Failed";
        public const string TABLE = "Table";
        public const string TABLE1 = "Table1";
        public const string TABLE2 = "Table2";
        public const int Zero_Value = 0;
        public const string SINGLE_INVERTED_COMMA = "'";
        /// <summary>The query-type parameter of the premise procedure.</summary>
        public const string MySql_Param_Q_Type = "Q_Type";
        public const string PREM_DEL_FLAG = "DelFlag";
        public const string PREM_BUS_VERT_ID = "BusinessVerticalId";

        /// <summary>The database types by number, as GSTUtility.DatabaseType numbers them.</summary>
        public enum Appdatabase
        {
            MySQL = 1,
            SqlServer = 2
        }
    }

    public enum ConstantAppDbType
    {
        MYSQL,
        SQLSERVER
    }

    /// <summary>The pieces the premise and signatory classes build their query types from.</summary>
    public static class Common
    {
        public const string P_TYPR = "P_TYPE";
        public const string P_VALUE = "P_VALUE";
        public const string ARG = "(";
        public const string ARG_E = ")";
        public const string COMMA = ",";
        public const string EQUAL = "=";

        public static ConstantAppDbType AppDatabasetype
        {
            get { return ApplicationRegistration_DALC.ApplicationDatatype == DatabaseType.mssql ? ConstantAppDbType.SQLSERVER : ConstantAppDbType.MYSQL; }
        }
    }

    public static class Queries
    {
        public const string CheckPremiseExist = "CheckPremiseExist";
        public const string CheckPremiseExistForAuditor = "CheckPremiseExistForAuditor";
    }

    public static class AddParameters
    {
        public static void AddPara(Dictionary<string, string> parameters, string name, string value)
        {
            parameters[name] = value;
        }

        public static void AddPara(List<string> parameters, string name, string value)
        {
            parameters.Add(name);
            parameters.Add(value);
        }
    }

    /// <summary>The application database's connection and the premise procedure's command on either engine.</summary>
    public static class Queryhelper
    {
        public static string GetDatabaseName()
        {
            return Commonvariables.MYSQLDBNAME;
        }

        public static MySqlCommand GetMySQLCommand()
        {
            return new MySqlCommand("SP_GST_PremiseMaster");
        }

        public static SqlCommand GetSqlServerCommand()
        {
            return new SqlCommand("SP_GST_PremiseMaster");
        }
    }

    public static class DatabaseConnection
    {
        public static clsMySQLDatabaseUtil DBase(string DatabaseName)
        {
            return new clsMySQLDatabaseUtil(DatabaseName);
        }
    }

    public static class DBUtilConnecton
    {
        public static clsDatabaseUtil DBase(string DatabaseName)
        {
            return new clsDatabaseUtil(DatabaseName);
        }
    }

    /// <summary>The 2A/R2 purchase procedures that run without arguments.</summary>
    public enum StoredProcConstants
    {
        SP_DWConnectionString__R2_DeletePurchageRegisterR2
    }

    public static class MonthYearFormatter
    {
        /// <summary>The period condition of a month: year and month columns.</summary>
        public static string Format(int Fyear, int MonthId)
        {
            return "Fyear = " + Fyear + " and MonthId = " + MonthId;
        }
    }

    /// <summary>The advance-tax and master tables the data classes delete from and flag.</summary>
    public static class GST_AdvanceTBL
    {
        public const string tableName = "GST_Advance";
    }

    public static class Gst_AdvanceItemTbl
    {
        public const string tableName = "GST_AdvanceItem";
    }

    public static class GST_BankMasterTBL
    {
        public const string tableName = "GST_BankMaster";
    }

    public static class GST_BusinessPlaceTBL
    {
        public const string tableName = "GST_BusinessPlace";
    }

    /// <summary>The identity a delete would report back; the deletes here report none.</summary>
    public class gen_tbl_IdentityInfo
    {
    }

    /// <summary>What ExecuteSqlQuery runs: the action, the table and the where clause.</summary>
    public class gen_tbl_QueryParams
    {
        public sqlactionHandler action_in;
        public string table_name_st;
        public string col_name_with_where_param_st;
    }

    #endregion

    #region query hand-over

    /// <summary>
    /// The data classes' utility objects: empty results and query lists, SQL literals, outcome
    /// messages, and the reads of the classes that hold a WebtelException.
    /// </summary>
    [Serializable]
    public class DALCUtility
    {
        public static readonly DALCUtility Instance = new DALCUtility();

        public DataSet GetDataSet()
        {
            return new DataSet();
        }

        public List<string> GetLstQuery()
        {
            return new List<string>();
        }

        public Dictionary<string, string> GetObject()
        {
            return new Dictionary<string, string>();
        }

        /// <summary>A quoted SQL text literal, NULL for none.</summary>
        public string GetOptString(string value)
        {
            return value == null ? "NULL" : "'" + value.Replace("\\", "\\\\").Replace("'", "''") + "'";
        }

        public string GetOptDouble(ref double value)
        {
            return value.ToString(System.Globalization.CultureInfo.InvariantCulture);
        }

        public void SetStatusMessage(WebtelException.WebtelException holder, string message)
        {
            holder.WMessage(message);
        }

        public string ReplaceMessageString(string template, string value, string end)
        {
            return string.Format(template, value, end);
        }

        /// <summary>The named queries of a class that holds a WebtelException.</summary>
        public DataSet getDataSet(BaseDALC dalc, Dictionary<string, string> queries, ref WebtelException.WebtelException webexception)
        {
            return DALCHolder.With(ref webexception, (ref BrasatiaException.BrasatiaException holder) => CommDALC.GetDataset(dalc, queries, ref holder));
        }
    }

    static class DALCHolder
    {
        internal delegate T Operation<T>(ref BrasatiaException.BrasatiaException holder);

        /// <summary>
        /// Runs a base operation for a class that holds a WebtelException: with the holder itself, or with a
        /// new one that then takes its place.
        /// </summary>
        internal static T With<T>(ref WebtelException.WebtelException webexception, Operation<T> operation)
        {
            BrasatiaException.BrasatiaException holder = webexception as BrasatiaException.BrasatiaException ?? new BrasatiaException.BrasatiaException();
            T result = operation(ref holder);
            webexception = holder;
            return result;
        }
    }

    /// <summary>Named queries and statements of the purchase (R2) and TCS classes.</summary>
    public static class CommDALC
    {
        public static DataSet GetDataset(BaseDALC dalc, Dictionary<string, string> queries, ref BrasatiaException.BrasatiaException webexception)
        {
            dalc.Renew();
            return dalc.GetDataSet(queries, ref webexception);
        }

        /// <summary>A statement, or a procedure named alone (run without arguments); true when it changed rows.</summary>
        public static bool ExecQuery(BaseDALC dalc, string query, ref BrasatiaException.BrasatiaException webexception)
        {
            if (!query.Trim().Contains(" "))
                query = (ApplicationRegistration_DALC.ApplicationDatatype == DatabaseType.mssql ? "EXEC " : "CALL ") + query.Trim() + (ApplicationRegistration_DALC.ApplicationDatatype == DatabaseType.mssql ? "" : "()");
            dalc.Renew();
            return dalc.Delete(query, ref webexception);
        }
    }

    /// <summary>Runs the statement a situation (UTILITIES.DBHelper.MakeParam) carries, and reads named queries.</summary>
    public class DBHelper : UTILITIES.DBHelper
    {
        public static DataSet ExecuteDataSetWithDictonary(BaseDALC dalc, Dictionary<string, string> queries, ref BrasatiaException.BrasatiaException webexception)
        {
            return CommDALC.GetDataset(dalc, queries, ref webexception);
        }

        /// <summary>True when the statement changed rows.</summary>
        public static bool ExecuteBoolWithString(BaseDALC dalc, string situation, ref BrasatiaException.BrasatiaException webexception)
        {
            dalc.Renew();
            return dalc.Delete(situation.Substring(situation.IndexOf(':') + 1), ref webexception);
        }
    }

    /// <summary>Procedure calls of the report classes that hold a WebtelException.</summary>
    public static class clsMySQLUtility
    {
        public static MySqlParameter Param(string name, object value)
        {
            return new MySqlParameter(name, value);
        }

        public static DataSet GetDataset(BaseDALC dalc, string procedure, List<MySqlParameter> parameters, ref WebtelException.WebtelException webexception)
        {
            return DALCHolder.With(ref webexception, (ref BrasatiaException.BrasatiaException holder) => BaseDAC.GetDataSet(dalc, procedure, parameters, ref holder));
        }
    }

    public static class clsSQLUtility
    {
        public static SqlParameter CreateParam(string name, object value)
        {
            return new SqlParameter(name, value);
        }

        public static DataSet GetDataset(BaseDALC dalc, string procedure, List<SqlParameter> parameters, ref WebtelException.WebtelException webexception)
        {
            return DALCHolder.With(ref webexception, (ref BrasatiaException.BrasatiaException holder) => BaseDAC.GetDataSet(dalc, procedure, parameters, ref holder));
        }
    }

    /// <summary>Argument strings of the returns' procedure calls and reads of their first result.</summary>
    public static class DataExtensions
    {
        /// <summary>Name/value pairs as name=value, a value without a name as itself, joined by &amp;.</summary>
        public static string ToURIQueryStr(this object[] values)
        {
            var parts = new List<string>();
            for (int i = 0; i < values.Length; i += 2)
                parts.Add(i + 1 < values.Length ? Uri.EscapeDataString(Convert.ToString(values[i])) + "=" + Uri.EscapeDataString(Convert.ToString(values[i + 1])) : Uri.EscapeDataString(Convert.ToString(values[i])));
            return string.Join("&", parts);
        }

        public static DataTable GetFirstTable(this DataSet data)
        {
            return data.Tables.Count > 0 ? data.Tables[0] : new DataTable();
        }

        public static DataRow GetFirstRow(this DataTable table)
        {
            return table.Rows.Count > 0 ? table.Rows[0] : null;
        }

        /// <summary>The column as a whole number; 0 for no row or no value.</summary>
        public static int ToInt32(this DataRow row, string column)
        {
            return row == null ? 0 : UtilityFunction.DBNullToint(row[column]);
        }
    }

    #endregion
}
