/*
 * Reads and checks premise records through the query layer inherited from BaseDALC. Most methods
 * build a dictionary whose Common.P_TYPR entry names a query type, and they return either the
 * DataSet from LoadData or a row-count test on it. That query-type name sometimes has an id, a
 * quoted GSTIN or an extra SQL condition appended straight onto it, and an optional Common.P_VALUE
 * entry carries arguments. Text values go through EscapeSqlValue before being wrapped in single
 * quotes, and each LoadData caller logs QUERY_COMPLETED or QUERY_FAILED into the caller's
 * webexception and passes failures to BoException.Throw. The two CheckPremise methods instead open
 * a MySQL or SQL Server connection themselves, chosen by Common.AppDatabasetype, and run a scalar
 * stored-procedure call.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;
using BrasatiaException;
using GSTUtility;
using GSTEntity;
using MySql.Data.MySqlClient;
namespace GSTDALC
{
    /// <summary>
    /// Keeps no state besides the two parameter dictionaries below, so the query methods can be
    /// called in any order.
    /// </summary>
    public class GST_PremiseMaster_DALC : BaseDALC
    {
        /// <summary>
        /// Parameter dictionary shared by GetDataGST_PremiseMasterList and the by-GSTIN, by-code
        /// and API lookups; each of them replaces it with a new dictionary before adding entries,
        /// so nothing from an earlier call is carried over.
        /// </summary>
        Dictionary<string, string> ht;
        /// <summary>
        /// Parameter dictionary used only by GetDataGST_PremiseMasterById, likewise recreated on
        /// every call.
        /// </summary>
        Dictionary<string, string> htById;
        /// <summary>
        /// Created For - For get a premise master details
        /// </summary>
        /// <param name="webexception"></param>
        /// <returns>DataSet of premise master details</returns>
        public DataSet GetDataGST_PremiseMasterList(ref BrasatiaException.BrasatiaException webexception)
        {
            // Starts as an empty DataSet, so if LoadData throws and BoException.Throw returns
            // instead of throwing, the caller receives an empty set rather than null.
            DataSet ds = new DataSet();
            ht = new Dictionary<string, string>();
            try
            {
                // Only the query type is set and no Common.P_VALUE entry is added, so the query is
                // sent without arguments.
                AddParameters.AddPara(ht, Common.P_TYPR, "BIND");
                ds = LoadData(ht, ref webexception);                
                // Logged only when LoadData returned without throwing; a failure skips this and
                // logs QUERY_FAILED instead.
                General.AddDebugMessageList(webexception, General.QUERY_COMPLETED);

            }
            catch (Exception exception)
            {
                General.AddDebugMessageList(webexception, General.QUERY_FAILED);
                // The exception is handed over together with the webexception that now holds the
                // failure message, so the debug list and the error travel as one.
                BrasatiaException.BoException.Throw(webexception, exception);
            }
            return ds;
        }
        /// <summary>
        /// Created For - For get a premise master data using id
        /// </summary>
        /// <param name="prmId"></param>
        /// <param name="webexception"></param>
        /// <returns>Dataset of premise master</returns>
        public DataSet GetDataGST_PremiseMasterById(Double prmId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            htById = new Dictionary<string, string>();
            try
            {
                // The id is appended to the query type with no separator or quotes; an integral
                // Double such as 12 formats as "12", giving "BINDBYID12".
                AddParameters.AddPara(htById, Common.P_TYPR, "BINDBYID" + prmId);
                ds = LoadData(htById, ref webexception);
                General.AddDebugMessageList(webexception, General.QUERY_COMPLETED);
            }
            catch (Exception exception)
            {
                General.AddDebugMessageList(webexception, General.QUERY_FAILED);
                BrasatiaException.BoException.Throw(webexception, exception);
            }
            return ds;
        }
        /// <summary>
        /// Created For - For get all assignee data with premise details
        /// </summary>
        /// <param name="webexception"></param>
        /// <returns>Dataset list of assignee with premise details</returns>
        public DataSet GetAllPremiseListWithAssesseeDetails(ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            Dictionary<string, string> htList = new Dictionary<string, string>();
            try
            {
                // This is the same parameter that GetAssignedPremiseListWithAssesseeDetails sends
                // when its UserId is not positive.
                AddParameters.AddPara(htList, Common.P_TYPR, "BINDALLWITHASSIGNEE");
                ds = LoadData(htList, ref webexception);
                General.AddDebugMessageList(webexception, General.QUERY_COMPLETED);
            }
            catch (Exception exception)
            {
                General.AddDebugMessageList(webexception, General.QUERY_FAILED);
                BrasatiaException.BoException.Throw(webexception, exception);
            }
            return ds;
        }
        /// <summary>
        /// Created For - For get all premise data based on user
        /// </summary>
        /// <param name="AssesseeId"></param>
        /// <param name="webexception"></param>
        /// <returns>Dataset alist of premise</returns>
        public DataSet GetAllPremiseList(Double AssesseeId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            Dictionary<string, string> htList = new Dictionary<string, string>();
            try
            {
                // The assessee id and an extra IS_PRIMARY_GSTIN=1 condition are appended directly
                // to the type name; AssesseeId 7 yields "GETALLWITHASSIGNEE7 AND
                // IS_PRIMARY_GSTIN=1 ", trailing space included.
                AddParameters.AddPara(htList, Common.P_TYPR, "GETALLWITHASSIGNEE" + AssesseeId + " AND IS_PRIMARY_GSTIN=1 ");
                ds = LoadData(htList, ref webexception);
                General.AddDebugMessageList(webexception, General.QUERY_COMPLETED);
            }
            catch (Exception exception)
            {
                General.AddDebugMessageList(webexception, General.QUERY_FAILED);
                BrasatiaException.BoException.Throw(webexception, exception);
            }
            return ds;
        }
        /// <summary>
        /// Created For:To check User has blank gstin more than one in same state
        /// </summary>
        /// <param name="AssesseeId"></param>
        /// <param name="StateCode"></param>
        /// <param name="webexception"></param>
        /// <returns>bool</returns>
        public bool IsGstinBlankMoreThenOneSameState(Double AssesseeId, string StateCode, ref BrasatiaException.BrasatiaException webexception)
        {
            // Stays false when the DataSet is null, when the table under Constants.TABLE1 is
            // missing, or when it has no more rows than Constants.Zero_Value; any returned row
            // makes it true, so how many blank GSTINs count is decided by the query, not here.
            bool result = false;
            DataSet ds = new DataSet();
            Dictionary<string, string> htList = new Dictionary<string, string>();
            try
            {
                AddParameters.AddPara(htList, Common.P_TYPR, "IsBlankGstinAssigned");
                // Arguments sit between Common.ARG and Common.ARG_E: the numeric id unquoted, then
                // Common.COMMA, then the state code in single quotes after its own quotes are
                // doubled, so a state code O'X is sent as 'O''X'.
                AddParameters.AddPara(htList, Common.P_VALUE, Common.ARG + AssesseeId + Common.COMMA + Constants.SINGLE_INVERTED_COMMA + EscapeSqlValue(StateCode) + Constants.SINGLE_INVERTED_COMMA + Common.ARG_E);
                ds = LoadData(htList, ref webexception);
                if (ds != null)
                {
                    if (ds.Tables[Constants.TABLE1] != null)
                    {
                        if (ds.Tables[Constants.TABLE1].Rows.Count > Constants.Zero_Value)
                        {
                            result = true;
                        }
                    }
                }
                General.AddDebugMessageList(webexception, General.QUERY_COMPLETED);
            }
            catch (Exception exception)
            {
                General.AddDebugMessageList(webexception, General.QUERY_FAILED);
                BrasatiaException.BoException.Throw(webexception, exception);
            }
            return result;
        }
        /// <summary>
        /// Created For:To check gstin exist or not
        /// </summary>
        /// <param name="AssesseeId"></param>
        /// <param name="GSTIN"></param>
        /// <param name="PremiseId"></param>
        /// <param name="webexception"></param>
        /// <returns>bool</returns>
        public bool IsGstinExist(Double AssesseeId, string GSTIN, Double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            bool result = false;
            DataSet ds = new DataSet();
            Dictionary<string, string> htList = new Dictionary<string, string>();
            try
            {
                AddParameters.AddPara(htList, Common.P_TYPR, "IsGstinExist");
                // Argument order is the quoted GSTIN, then AssesseeId, then PremiseId, joined by
                // Common.COMMA and, unlike the blank-GSTIN check, not wrapped in Common.ARG and
                // Common.ARG_E; GSTIN AB, assessee 3 and premise 9 give 'AB', 3 and 9 in that
                // order.
                AddParameters.AddPara(htList, Common.P_VALUE, Constants.SINGLE_INVERTED_COMMA + EscapeSqlValue(GSTIN) + Constants.SINGLE_INVERTED_COMMA + Common.COMMA + AssesseeId + Common.COMMA + PremiseId);
                ds = LoadData(htList, ref webexception);
                if (ds != null)
                {
                    if (ds.Tables[Constants.TABLE1] != null)
                    {
                        // Any returned row counts as an existing GSTIN; how PremiseId narrows the
                        // match is up to the query.
                        if (ds.Tables[Constants.TABLE1].Rows.Count > Constants.Zero_Value)
                        {
                            result = true;
                        }
                    }
                }
                General.AddDebugMessageList(webexception, General.QUERY_COMPLETED);
            }
            catch (Exception exception)
            {
                General.AddDebugMessageList(webexception, General.QUERY_FAILED);
                BrasatiaException.BoException.Throw(webexception, exception);
            }
            return result;
        }
        /// <summary>
        /// Created For - For Check premise data is exist in DB
        /// </summary>        
        /// <returns>true if premise data exists</returns>
        public bool CheckPremiseExist()
        {
            // Returns false without querying when Common.AppDatabasetype is neither MYSQL nor
            // SQLSERVER or when the connection does not open, and also when any exception occurs,
            // since the catch blocks are empty; webexception plays no part here.
            bool result = false;
            if (Common.AppDatabasetype == ConstantAppDbType.MYSQL)
            {
                // Each branch gets its own connection utility for the database named by
                // Queryhelper, so this method uses neither LoadData nor the dictionaries.
                clsMySQLDatabaseUtil mySQLDatabaseUtil = DatabaseConnection.DBase(Queryhelper.GetDatabaseName());
                try
                {
                    if (mySQLDatabaseUtil.mysqlConnectionOpen())
                    {                        
                        MySqlCommand sqlCommand = Queryhelper.GetMySQLCommand();
                        sqlCommand.CommandType = CommandType.StoredProcedure;
                        // The query type travels as the stored-procedure parameter named by
                        // Constants.MySql_Param_Q_Type; the SQL Server branch reuses that same
                        // parameter name.
                        sqlCommand.Parameters.AddWithValue(Constants.MySql_Param_Q_Type, Queries.CheckPremiseExist);
                        // Convert.ToInt32 turns a null scalar into 0, so an empty result reads as
                        // no premises; a DBNull or non-numeric value throws, lands in the empty
                        // catch and leaves result false.
                        int count = Convert.ToInt32(mySQLDatabaseUtil.ExecuteScalar(sqlCommand));
                        // The connection is closed right after the scalar is read, before the
                        // count is tested.
                        mySQLDatabaseUtil.mysqlConnectionClose();
                        sqlCommand = null;
                        if (count > Constants.Zero_Value)
                        {
                            result = true;
                        }
                    }
                }
                catch (Exception)
                {
                }
            }
            else if (Common.AppDatabasetype == ConstantAppDbType.SQLSERVER)
            {
                clsDatabaseUtil sqlDatabaseUtil = DBUtilConnecton.DBase(Queryhelper.GetDatabaseName());
                try
                {
                    if (sqlDatabaseUtil.Open())
                    {
                        // Mirrors the MySQL branch with the SQL Server command and utility types.
                        SqlCommand sqlCommand = Queryhelper.GetSqlServerCommand();
                        sqlCommand.CommandType = CommandType.StoredProcedure;
                        sqlCommand.Parameters.AddWithValue(Constants.MySql_Param_Q_Type, Queries.CheckPremiseExist);
                        int count = Convert.ToInt32(sqlDatabaseUtil.ExecuteScalar(sqlCommand));
                        sqlDatabaseUtil.Close();
                        sqlCommand = null;
                        if (count > Constants.Zero_Value)
                        {
                            result = true;
                        }
                    }
                }
                catch (Exception)
                {
                }
            }
            return result;
        }
        /// <summary>
        /// Created For - For Check premise data is exist in DB
        /// </summary>        
        /// <returns>true if premise data exists</returns>
        public bool CheckPremiseForAuditorVersion()
        {
            // Same structure and failure handling as CheckPremiseExist; only the query type
            // differs.
            bool result = false;
            if (Common.AppDatabasetype == ConstantAppDbType.MYSQL)
            {
                clsMySQLDatabaseUtil mySQLDatabaseUtil = DatabaseConnection.DBase(Queryhelper.GetDatabaseName());
                try
                {
                    if (mySQLDatabaseUtil.mysqlConnectionOpen())
                    {
                        MySqlCommand sqlCommand = Queryhelper.GetMySQLCommand();
                        sqlCommand.CommandType = CommandType.StoredProcedure;
                        // Queries.CheckPremiseExistForAuditor replaces Queries.CheckPremiseExist
                        // as the query type; the SQL Server branch sends the same one.
                        sqlCommand.Parameters.AddWithValue(Constants.MySql_Param_Q_Type, Queries.CheckPremiseExistForAuditor);
                        int count = Convert.ToInt32(mySQLDatabaseUtil.ExecuteScalar(sqlCommand));
                        bool flag = mySQLDatabaseUtil.mysqlConnectionClose();
                        sqlCommand = null;
                        if (count > Constants.Zero_Value)
                        {
                            result = true;
                        }
                    }
                }
                catch (Exception)
                {
                }
            }
            else if (Common.AppDatabasetype == ConstantAppDbType.SQLSERVER)
            {
                clsDatabaseUtil sqlDatabaseUtil = DBUtilConnecton.DBase(Queryhelper.GetDatabaseName());
                try
                {
                    if (sqlDatabaseUtil.Open())
                    {
                        SqlCommand sqlCommand = Queryhelper.GetSqlServerCommand();
                        sqlCommand.CommandType = CommandType.StoredProcedure;
                        sqlCommand.Parameters.AddWithValue(Constants.MySql_Param_Q_Type, Queries.CheckPremiseExistForAuditor);
                        int count = Convert.ToInt32(sqlDatabaseUtil.ExecuteScalar(sqlCommand));
                        bool flag = sqlDatabaseUtil.Close();
                        sqlCommand = null;
                        if (count > Constants.Zero_Value)
                        {
                            result = true;
                        }
                    }
                }
                catch (Exception)
                {
                }
            }
            return result;
        }
        /// <summary>
        /// Created For - For get all assignee data with premise details
        /// </summary>
        /// <param name="UserId"></param>
        /// <param name="webexception"></param>
        /// <returns>Dataset list of assignee with premise details</returns>
        public DataSet GetAssignedPremiseListWithAssesseeDetails(Int64 UserId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            Dictionary<string, string> htList = new Dictionary<string, string>();
            try
            {
                // Empty by default, so a UserId of 0 or below sends plain "BINDALLWITHASSIGNEE",
                // the same parameter as GetAllPremiseListWithAssesseeDetails.
                string userCondition = "";
                if (UserId > 0)                     
                {
                    // The fragment ends in "AND" and is appended straight after the type name;
                    // UserId 5 gives "BINDALLWITHASSIGNEE ASSUSER.USER_ID = 5  AND".
                    userCondition = " ASSUSER.USER_ID = " + UserId + "  AND";
                }
                AddParameters.AddPara(htList, Common.P_TYPR, "BINDALLWITHASSIGNEE" + userCondition);
                ds = LoadData(htList, ref webexception);
                General.AddDebugMessageList(webexception, General.QUERY_COMPLETED);
            }
            catch (Exception exception)
            {
                General.AddDebugMessageList(webexception, General.QUERY_FAILED);
                BrasatiaException.BoException.Throw(webexception, exception);
            }
            return ds;
        }
        /// <summary>
        /// Created For - For get premise data based on GSTIN - for auditor
        /// </summary>    
        /// <param name="GSTIN"></param>
        /// <param name="webexception"></param>
        /// <returns>Dataset</returns>
        public DataSet GetPremiseDataByGSTIN(string GSTIN, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            ht = new Dictionary<string, string>();
            try
            {
                // The GSTIN is escaped and then enclosed in single quotes right after the type
                // name, so AB'C becomes "GetPremiseDataByGSTIN'AB''C'"; a null GSTIN leaves just
                // the two quotes, since null concatenates as empty text.
                AddParameters.AddPara(ht, Common.P_TYPR, "GetPremiseDataByGSTIN" + Constants.SINGLE_INVERTED_COMMA + EscapeSqlValue(GSTIN) + Constants.SINGLE_INVERTED_COMMA);
                ds = LoadData(ht, ref webexception);
                General.AddDebugMessageList(webexception, General.QUERY_COMPLETED);
            }
            catch (Exception exception)
            {
                General.AddDebugMessageList(webexception, General.QUERY_FAILED);
                BrasatiaException.BoException.Throw(webexception, exception);
            }
            return ds;
        }
        /// <summary>
        /// Created For - For get premise data based on Conflict busness vertical code - for license
        /// </summary>    
        /// <param name="BusVerticalCode"></param>
        /// <param name="webexception"></param>
        /// <returns>Dataset</returns>
        public DataSet GetPremiseDataByBusVirticalCode(string BusVerticalCode, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            ht = new Dictionary<string, string>();
            try
            {
                // Built the same way as the GSTIN lookup, with the business-vertical code quoted
                // after the type name.
                AddParameters.AddPara(ht, Common.P_TYPR, "GetPremiseDataByBusVirticalCode" + Constants.SINGLE_INVERTED_COMMA + EscapeSqlValue(BusVerticalCode) + Constants.SINGLE_INVERTED_COMMA);
                ds = LoadData(ht, ref webexception);
                General.AddDebugMessageList(webexception, General.QUERY_COMPLETED);
            }
            catch (Exception exception)
            {
                General.AddDebugMessageList(webexception, General.QUERY_FAILED);
                BrasatiaException.BoException.Throw(webexception, exception);
            }
            return ds;
        }
        /// <summary>
        /// Created For:To Update the del flag of premise
        /// </summary>
        /// <param name="BusinessVerticalId"></param>
        /// <param name="DelFlag"></param>
        /// <param name="webexception"></param>
        /// <returns></returns>
        public bool UpdateDelFlag(Int64 BusinessVerticalId, int DelFlag, ref BrasatiaException.BrasatiaException webexception)
        {
            bool result = false;
            // Goes through the List<string> overload of AddPara and through ExecuteNonQuery
            // instead of the dictionary and LoadData path.
            List<string> HT = new List<string>();
            try
            {
                AddParameters.AddPara(HT, Common.P_TYPR, "Update_DelFlag");
                // The value is two assignments separated by Common.COMMA, each a column constant
                // joined by Common.EQUAL to its number; DelFlag 1 and id 4 give PREM_DEL_FLAG,
                // EQUAL, 1, COMMA, PREM_BUS_VERT_ID, EQUAL, 4 in that order.
                AddParameters.AddPara(HT, Common.P_VALUE, Constants.PREM_DEL_FLAG + Common.EQUAL + DelFlag + Common.COMMA + Constants.PREM_BUS_VERT_ID + Common.EQUAL + BusinessVerticalId);
                // Returns whatever ExecuteNonQuery reports; unlike the read methods no
                // QUERY_COMPLETED message is logged on success, only QUERY_FAILED on an exception.
                result = ExecuteNonQuery(HT, ref webexception);
            }
            catch (Exception exception)
            {
                General.AddDebugMessageList(webexception, General.QUERY_FAILED);
                BoException.Throw(webexception, exception);
            }
            return result;
        }
        /// <summary>
        /// Created For: To check whether business vertical is used
        /// </summary>
        /// <param name="BusinessVerticalId"></param>
        /// <param name="webexception"></param>
        /// <param name="res"></param>
        /// <returns></returns>
        public bool IsBusinessVerticalUsed(long BusinessVerticalId, ref BrasatiaException.BrasatiaException webexception, ref string res)
        {
            // True when any of the three lookups returns rows, and res receives the combined
            // message built below.
            bool isUsed = false;
            DataSet ds = new DataSet();
            Dictionary<string, string> htList = new Dictionary<string, string>();
            try
            {
                // All three checks share one dictionary keyed by table constants instead of
                // Common.P_TYPR, each value a query name followed by the id between Common.ARG and
                // Common.ARG_E; the results are then read back from ds under those same keys.
                AddParameters.AddPara(htList, Constants.TABLE1, "AcmTrsTableIdCheck" + Common.ARG + BusinessVerticalId + Common.ARG_E);
                AddParameters.AddPara(htList, Constants.TABLE2, "B2BBUTableIdCheck" + Common.ARG + BusinessVerticalId + Common.ARG_E);
                AddParameters.AddPara(htList, Constants.TABLE, "RTOTableIdCheck" + Common.ARG + BusinessVerticalId + Common.ARG_E);
                ds = LoadData(htList, ref webexception);
                if (ds != null)
                {
                    // res is reset only once a DataSet came back, so if ds is null the caller's
                    // res is left as it was.
                    res = "";
                    if (ds.Tables.Count > Constants.Zero_Value)
                    {
                        // The RTO table is checked first so its message leads; a later hit from
                        // the transaction or B2B table is appended using the _FIRST variant of its
                        // message instead of the standalone one.
                        if (ds.Tables[Constants.TABLE] != null)
                        {
                            if (ds.Tables[Constants.TABLE].Rows.Count > Constants.Zero_Value)
                            {
                                isUsed = true;
                                res = GSTMessages.USED_IN_RTO;
                            }
                        }
                        if (ds.Tables.Count > Constants.Zero_Value)
                        {
                            if (ds.Tables[Constants.TABLE1] != null)
                            {
                                if (ds.Tables[Constants.TABLE1].Rows.Count > Constants.Zero_Value)
                                {
                                    isUsed = true;
                                    if (res == "")
                                    {
                                        res = GSTMessages.USED_IN_TRASACTION;
                                    }
                                    else
                                    {
                                        // With rows in both the RTO and transaction tables, res
                                        // becomes USED_IN_RTO followed by
                                        // USED_IN_TRASACTION_FIRST.
                                        res = res + GSTMessages.USED_IN_TRASACTION_FIRST;
                                    }
                                }
                            }
                        }
                        if (ds.Tables.Count > Constants.Zero_Value)
                        {
                            if (ds.Tables[Constants.TABLE2] != null)
                            {
                                if (ds.Tables[Constants.TABLE2].Rows.Count > Constants.Zero_Value)
                                {
                                    isUsed = true;
                                    if (res == "")
                                    {
                                        res = GSTMessages.USED_IN_B2B;
                                    }
                                    else
                                    {
                                        res = res + GSTMessages.USED_IN_B2B_FIRST;
                                    }
                                }
                            }
                        }                        
                        // Only a non-empty res is wrapped, with the collected text as the first
                        // format argument of USED_IN_MASTERS_PLACEHOLDER and
                        // USED_IN_MASTERS_SECOND as the second.
                        if (!string.IsNullOrEmpty(res))
                        {
                            res = string.Format(GSTMessages.USED_IN_MASTERS_PLACEHOLDER, res, GSTMessages.USED_IN_MASTERS_SECOND);
                        }
                    }
                }
                General.AddDebugMessageList(webexception, General.QUERY_COMPLETED);
            }
            catch (Exception exception)
            {
                General.AddDebugMessageList(webexception, General.QUERY_FAILED);
                BrasatiaException.BoException.Throw(webexception, exception);
            }
            return isUsed;
        }

        /// <summary>
        /// Created For: To Bind the GST Premise Data by GSTIN for API
        /// </summary>
        /// <param name="GSTIN"></param>
        /// <param name="webexception"></param>
        /// <returns></returns>
        public DataSet GetPremiseDataByGSTINForAPI(string GSTIN, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            ht = new Dictionary<string, string>();
            try
            {
                // Same quoting as the GSTIN lookup above, but with the GetPremiseData_ForAPI type
                // name.
                AddParameters.AddPara(ht, Common.P_TYPR, "GetPremiseData_ForAPI" + Constants.SINGLE_INVERTED_COMMA + EscapeSqlValue(GSTIN) + Constants.SINGLE_INVERTED_COMMA);
                ds = LoadData(ht, ref webexception);
                General.AddDebugMessageList(webexception, General.QUERY_COMPLETED);
            }
            catch (Exception exception)
            {
                General.AddDebugMessageList(webexception, General.QUERY_FAILED);
                BrasatiaException.BoException.Throw(webexception, exception);
            }
            return ds;
        }

        /// <summary>
        /// Doubles each single quote so the value can sit between the single quotes that callers
        /// add around it, for example O'Neil becomes O''Neil; null is returned as null instead of
        /// throwing.
        /// </summary>
        private static string EscapeSqlValue(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }
    }
}
