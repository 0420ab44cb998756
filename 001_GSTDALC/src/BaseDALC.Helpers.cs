using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Text.RegularExpressions;
using GSTUtility;
using MySql.Data.MySqlClient;

namespace GSTDALC
{
    /// <summary>
    /// What the data classes of the other helper families call on their base: each family's way of
    /// handing over its queries, procedure calls and statements, carried out by BaseDALC's own
    /// operations on the class's database (MySQL, or SQL Server where the type says so).
    /// </summary>
    public partial class BaseDALC
    {
        /// <summary>The status the 3B reads report when a result set is missing, and when all are there.</summary>
        protected string nullMessage = "DALC: a result set is missing", start = "DALC: result sets named";

        protected readonly DALCUtility Utilityobj = DALCUtility.Instance, utilityobject = DALCUtility.Instance,
            objDALCQuery = DALCUtility.Instance, objdbutility = DALCUtility.Instance, objDataExtractV = DALCUtility.Instance;

        /// <summary>The application database this instance works on.</summary>
        protected string AppDatabaseName
        {
            get { return mdl_dbname; }
        }

        /// <summary>
        /// BaseDALC's own operations release the connection helper when they finish; a data class that
        /// makes another call on the same instance gets a fresh one.
        /// </summary>
        internal void Renew()
        {
            if (AppDatabasetype == DatabaseType.mysql && mysqlcon == null)
                mysqlcon = new clsMySQLDatabaseUtil(mdl_dbname);
            else if (AppDatabasetype == DatabaseType.mssql && con == null)
                con = new clsDatabaseUtil(mdl_dbname);
        }

        protected clsMySQLDatabaseUtil GetInstanceForMySql(string DatabaseName)
        {
            return new clsMySQLDatabaseUtil(DatabaseName);
        }

        protected clsDatabaseUtil GetInstanceForSql(string DatabaseName)
        {
            return new clsDatabaseUtil(DatabaseName);
        }

        /// <summary>Runs work on this instance's connection with the outcome rules of BaseDALC's own reads.</summary>
        T Run<T>(ref BrasatiaException.BrasatiaException webexception, Func<T> onMySql, Func<T> onSqlServer, T failed)
        {
            webex = webexception;
            Renew();
            T result = failed;
            try
            {
                if (AppDatabasetype == DatabaseType.mysql ? mysqlcon.mysqlConnectionOpen() : con.Open())
                {
                    result = AppDatabasetype == DatabaseType.mysql ? onMySql() : onSqlServer();
                    webex.WSet(92);
                }
            }
            catch (Exception e)
            {
                webex.WSet(1);
                webex.WAdd(e);
            }
            finally
            {
                if (mysqlcon != null) mysqlcon.mysqlConnectionClose();
                if (con != null) con.Close();
            }
            return result;
        }

        /// <summary>
        /// CALL name(...) with the values in order, padded with NULL up to the procedure's own number of
        /// parameters (MySQL procedures have no defaults).
        /// </summary>
        MySqlCommand MySqlCall(string name, IList<object> values)
        {
            var count = new MySqlCommand("SELECT COUNT(*) FROM information_schema.PARAMETERS WHERE SPECIFIC_SCHEMA = DATABASE() AND SPECIFIC_NAME = @name AND PARAMETER_MODE IS NOT NULL");
            count.Parameters.AddWithValue("@name", name);
            int n = Math.Max(values.Count, Convert.ToInt32(mysqlcon.ExecuteScalar(count)));
            var call = new MySqlCommand("CALL " + name + "(" + string.Join(", ", Enumerable.Range(0, n).Select(i => "@p" + i)) + ")");
            for (int i = 0; i < n; i++)
                call.Parameters.AddWithValue("@p" + i, i < values.Count ? values[i] : DBNull.Value);
            return call;
        }

        /// <summary>EXEC name with the values in order; parameters left out take the procedure's defaults.</summary>
        static SqlCommand SqlCall(string name, IList<object> values)
        {
            var call = new SqlCommand("EXEC " + name + " " + string.Join(", ", values.Select((v, i) => "@p" + i)));
            for (int i = 0; i < values.Count; i++)
                call.Parameters.AddWithValue("@p" + i, values[i] ?? DBNull.Value);
            return call;
        }

        /// <summary>Every result set of a procedure call.</summary>
        protected DataSet CallProcedure(string name, IList<object> values, ref BrasatiaException.BrasatiaException webexception)
        {
            return Run(ref webexception, () => mysqlcon.GetDataSet(MySqlCall(name, values)), () => con.GetDataSet(SqlCall(name, values)), new DataSet());
        }

        #region procedures with where clauses (advance tax, bank, business place, representatives)

        /// <summary>
        /// Calls a procedure with the dictionary's values in order: the keys are what the caller calls
        /// the parameters, not always what the procedure calls them. The name may come in brackets.
        /// </summary>
        protected DataSet SelectQueryDataSet(Dictionary<string, string> Parameters, string ProcName, ref BrasatiaException.BrasatiaException webexception)
        {
            return CallProcedure(ProcName.Trim('[', ']'), Parameters.Values.Cast<object>().ToList(), ref webexception);
        }

        /// <summary>Runs a procedure without arguments; true when it changed rows.</summary>
        protected bool ExecuteProcedure(string ProcName, ref BrasatiaException.BrasatiaException webexception)
        {
            string name = ProcName.Trim('[', ']');
            var none = new object[0];
            return Run(ref webexception, () => mysqlcon.ExecuteNonQuery(MySqlCall(name, none)) > 0, () => con.ExecuteNonQuery(SqlCall(name, none)) > 0, false);
        }

        /// <summary>Removes the rows of a table that the where clause picks (both delete actions); true when it removed any.</summary>
        protected bool ExecuteSqlQuery(sqlactionHandler Action, gen_tbl_IdentityInfo Info, gen_tbl_QueryParams QueryParams, ref BrasatiaException.BrasatiaException webexception)
        {
            Renew();
            return Delete("DELETE FROM " + QueryParams.table_name_st + " " + QueryParams.col_name_with_where_param_st, ref webexception);
        }

        /// <summary>The statements in one transaction (BaseDALC's batch rules).</summary>
        protected bool ExecuteSqlQueryList(List<string> Queries, ref BrasatiaException.BrasatiaException webexception)
        {
            Renew();
            return Delete(Queries, ref webexception);
        }

        #endregion

        #region select bodies keyed by table (KMP, documents, pending, HSN/ITC, distribution)

        /// <summary>
        /// Each entry is a select: under a key starting "Select" the value is all that follows SELECT;
        /// under a table's name it is the column list and what follows the table (where, group by).
        /// Each result is the table of its key.
        /// </summary>
        protected DataSet FetchData(Dictionary<string, string> Queries, ref BrasatiaException.BrasatiaException webexception)
        {
            var texts = new List<string>();
            foreach (var query in Queries)
            {
                if (query.Key.StartsWith("Select", StringComparison.OrdinalIgnoreCase))
                {
                    texts.Add("SELECT" + query.Value);
                    continue;
                }
                Match where = Regex.Match(query.Value, @"\bwhere\b", RegexOptions.IgnoreCase);
                int at = where.Success ? where.Index : query.Value.Length;
                texts.Add("SELECT " + query.Value.Substring(0, at) + " FROM " + query.Key + " " + query.Value.Substring(at));
            }
            Renew();
            return GetDataSet(texts, Queries.Keys.ToList(), ref webexception);
        }

        protected void OnFinished(WebtelException.WebtelException holder, string code)
        {
            holder.BrasatiaInformation(code);
            holder.Set_Success(true);
        }

        protected void OnError(WebtelException.WebtelException holder, string code)
        {
            holder.BrasatiaInformation(code);
            holder.Set_Success(false);
        }

        protected void HandleExce(WebtelException.WebtelException holder, string description)
        {
            holder.ConstructBrasatiaException(description);
        }

        protected bool alterData(string Query, ref BrasatiaException.BrasatiaException webexception)
        {
            return ExecuteBasicQuery(Query, ref webexception);
        }

        protected bool SaveData(List<string> Queries, ref BrasatiaException.BrasatiaException webexception)
        {
            return ExecuteSqlQueryList(Queries, ref webexception);
        }

        #endregion

        #region record reads with collections (sales, TDS deposits, ISD, users, Tally ledgers)

        /// <summary>The record each data class of this family reads: the table its deletes and results name.</summary>
        static readonly Dictionary<string, string> RecordTables = new Dictionary<string, string>
        {
            { "SaleRegisterMaster_DALC", "GST_TransactionMaster" },
            { "GST_TDSDeposit_DALC", "GST_TDSDeposit" },
            { "InwsupfromISD_DALC", "Inwsupfrom_ISD" },
            { "GST_UserMaster_DALC", "GST_UserMaster" },
            { "GST_TallyLedgerMaster_DALC", "GST_TallyLedgerMaster" },
        };

        protected Dictionary<string, string> GetDictionaryObject()
        {
            return new Dictionary<string, string>();
        }

        protected void SetDictionaryValue(Dictionary<string, string> Parameters, string Name, string Value)
        {
            Parameters[Name] = Value;
        }

        protected void SetStatusMessage(WebtelException.WebtelException holder, string message)
        {
            holder.WMessage(message);
        }

        protected void populateExceptionDetails(WebtelException.WebtelException holder, ExceptionCategory category, Exception e)
        {
            holder.ConstructBrasatiaException(category + ": " + e.Message);
        }

        /// <summary>"P.name" is this data layer's own schema: the name alone.</summary>
        static string Own(string text)
        {
            return Regex.Replace(text, @"\bP\.(\w+)", "$1");
        }

        /// <summary>F_get_querystring_rxv('field', record) reads a field of the record: the column.</summary>
        static string Fields(string condition)
        {
            return Regex.Replace(condition, @"F_get_querystring_rxv\(\s*'([^']*)'\s*,[^)]*\)", "`$1`");
        }

        /// <summary>
        /// Reads the class's record and its collections. "mode", "fields" and "where" describe the record,
        /// "col&lt;name&gt;" and "wherecol&lt;name&gt;" a collection. A value "P.name" is the view to read from
        /// ("P.name args", a procedure to call with them); any other value is a condition. Without a view the
        /// record comes from its table and a collection from the view of its name. Each result is the table
        /// of its record or collection.
        /// </summary>
        protected DataSet SelectData(Dictionary<string, string> Parameters, ref BrasatiaException.BrasatiaException webexception)
        {
            string record = RecordTables[GetType().Name];
            var recordKeys = new[] { "mode", "fields", "where" };
            var names = new List<string>();
            if (recordKeys.Any(Parameters.ContainsKey)) names.Add(record);
            names.AddRange(Parameters.Keys.Where(k => k.StartsWith("col") || k.StartsWith("wherecol")).Select(k => k.Substring(k.IndexOf("col") + 3)).Distinct());
            var texts = new List<string>();
            foreach (string name in names)
            {
                var keys = name == record ? recordKeys : new[] { "col" + name, "wherecol" + name };
                var values = keys.Where(Parameters.ContainsKey).Select(k => Parameters[k].Trim()).ToList();
                string source = values.FirstOrDefault(v => v.StartsWith("P.")) ?? name;
                string where = string.Join(" and ", values.Where(v => !v.StartsWith("P.")).Select(Fields));
                Match call = Regex.Match(source, @"^P\.(\w+)\s+(.+?)(\s+as\s+\w+)?$");
                texts.Add(call.Success ? "CALL " + call.Groups[1] + "(" + call.Groups[2] + ")"
                    : "SELECT * FROM " + Own(source) + (where == "" ? "" : " WHERE " + where));
            }
            Renew();
            return GetDataSet(texts, names, ref webexception);
        }

        /// <summary>Runs a statement ("P.name" alone calls that procedure); true when it changed rows.</summary>
        protected bool ExecuteSQL(string Query, ref BrasatiaException.BrasatiaException webexception)
        {
            Match procedure = Regex.Match(Query.Trim(), @"^P\.(\w+)$");
            Renew();
            return Delete(procedure.Success ? "CALL " + procedure.Groups[1] + "()" : Own(Query), ref webexception);
        }

        #endregion

        /// <summary>A statement of a class that holds a WebtelException; true when it changed rows.</summary>
        protected bool PostMySql(string Query, ref WebtelException.WebtelException webexception)
        {
            Renew();
            return DALCHolder.With(ref webexception, (ref BrasatiaException.BrasatiaException holder) => Delete(Query, ref holder));
        }

        #region named queries (challans, company, distribution, computation list)

        protected DataSet PerformDataOperation(Dictionary<string, string> Queries, ref BrasatiaException.BrasatiaException webexception)
        {
            Renew();
            return GetDataSet(Queries, ref webexception);
        }

        protected bool ExecuteBasicQuery(string Query, ref BrasatiaException.BrasatiaException webexception)
        {
            Renew();
            return Delete(Query, ref webexception);
        }

        protected bool ExecuteBasicQuery(List<string> Queries, ref BrasatiaException.BrasatiaException webexception)
        {
            return ExecuteSqlQueryList(Queries, ref webexception);
        }

        /// <summary>The keyword, followed by the clause when the value is given (an empty value leaves the keyword alone).</summary>
        protected string GetOptPara(string Keyword, object Value, string Clause)
        {
            return Keyword + (Convert.ToString(Value) == "" ? "" : Clause);
        }

        #endregion

        #region procedure calls named in a list (returns)

        /// <summary>
        /// Calls each procedure with the values of its argument string (ToURIQueryStr: "name=value", or
        /// a value alone, joined by &amp;) in order; its result is the table of its name.
        /// </summary>
        protected DataSet executeDataset(Dictionary<string, string> Procedures, ref BrasatiaException.BrasatiaException webexception)
        {
            var result = new DataSet();
            foreach (var procedure in Procedures)
            {
                var values = procedure.Value.Split(new[] { '&' }, StringSplitOptions.RemoveEmptyEntries)
                    .Select(part => (object)Uri.UnescapeDataString(part.Substring(part.IndexOf('=') + 1))).ToList();
                DataSet part1 = CallProcedure(procedure.Key, values, ref webexception);
                while (part1.Tables.Count > 0)
                {
                    DataTable table = part1.Tables[0];
                    part1.Tables.Remove(table);
                    table.TableName = result.Tables.Contains(procedure.Key) ? procedure.Key + result.Tables.Count : procedure.Key;
                    result.Tables.Add(table);
                }
            }
            return result;
        }

        #endregion

        #region amendment sales register

        /// <summary>Each value is a select, or a procedure call "name(args)"; each result is the table of its key.</summary>
        protected DataSet GetDataSetfromMasterProc(Dictionary<string, string> Queries, ref BrasatiaException.BrasatiaException webexception)
        {
            var texts = Queries.ToDictionary(q => q.Key, q => q.Value.TrimStart().StartsWith("select", StringComparison.OrdinalIgnoreCase) ? q.Value : "CALL " + q.Value);
            return PerformDataOperation(texts, ref webexception);
        }

        protected bool ExecuteNonQueryUsingSQLString(string Query, ref BrasatiaException.BrasatiaException webexception)
        {
            return ExecuteBasicQuery(Query, ref webexception);
        }

        #endregion

        #region query types of the premise and signatory procedures

        /// <summary>The class's query procedure: SP_ and the class name without _DALC.</summary>
        string QueryProcedure
        {
            get { return "SP_" + GetType().Name.Replace("_DALC", ""); }
        }

        /// <summary>
        /// P_TYPE (and P_VALUE) name one query type of the class's procedure, read into TABLE1; otherwise
        /// each entry is a table and the query type (with its arguments) that fills it.
        /// </summary>
        protected DataSet LoadData(Dictionary<string, string> Parameters, ref BrasatiaException.BrasatiaException webexception)
        {
            var calls = new Dictionary<string, object[]>();
            string type;
            if (Parameters.TryGetValue(Common.P_TYPR, out type))
            {
                string value;
                Parameters.TryGetValue(Common.P_VALUE, out value);
                calls.Add(Constants.TABLE1, new object[] { type, value });
            }
            else
                foreach (var entry in Parameters) calls.Add(entry.Key, new object[] { entry.Value, null });
            var result = new DataSet();
            foreach (var call in calls)
            {
                DataSet part = CallProcedure(QueryProcedure, call.Value, ref webexception);
                if (part.Tables.Count == 0) continue;
                DataTable table = part.Tables[0];
                part.Tables.Remove(table);
                table.TableName = call.Key;
                result.Tables.Add(table);
            }
            return result;
        }

        /// <summary>Runs a query type given as P_TYPE/P_VALUE pairs (AddParameters); true when it changed rows.</summary>
        protected bool ExecuteNonQuery(List<string> Parameters, ref BrasatiaException.BrasatiaException webexception)
        {
            var values = new object[] { Parameters[Parameters.IndexOf(Common.P_TYPR) + 1], Parameters.Contains(Common.P_VALUE) ? Parameters[Parameters.IndexOf(Common.P_VALUE) + 1] : null };
            string name = QueryProcedure;
            return Run(ref webexception, () => mysqlcon.ExecuteNonQuery(MySqlCall(name, values)) > 0, () => con.ExecuteNonQuery(SqlCall(name, values)) > 0, false);
        }

        #endregion

        #region statements with their values as parameters (the remoting facade's reads without a data class)

        /// <summary>A select whose values go as @p0, @p1, ... in order; its rows come back as table tableName.</summary>
        public DataSet SelectRows(string tableName, string query, ref BrasatiaException.BrasatiaException webexception, params object[] values)
        {
            DataSet rows = Run(ref webexception, () => mysqlcon.GetDataSet(Parameterised(new MySqlCommand(query), values)),
                () => con.GetDataSet(Parameterised(new SqlCommand(query), values)), new DataSet());
            if (rows.Tables.Count > 0) rows.Tables[0].TableName = tableName;
            return rows;
        }

        /// <summary>A statement whose values go as @p0, @p1, ... in order; true when it changed rows.</summary>
        public bool ChangeRows(string query, ref BrasatiaException.BrasatiaException webexception, params object[] values)
        {
            return Run(ref webexception, () => mysqlcon.ExecuteNonQuery(Parameterised(new MySqlCommand(query), values)) > 0,
                () => con.ExecuteNonQuery(Parameterised(new SqlCommand(query), values)) > 0, false);
        }

        static T Parameterised<T>(T command, object[] values) where T : System.Data.Common.DbCommand
        {
            for (int i = 0; i < values.Length; i++)
            {
                var parameter = command.CreateParameter();
                parameter.ParameterName = "@p" + i;
                parameter.Value = values[i] ?? DBNull.Value;
                command.Parameters.Add(parameter);
            }
            return command;
        }

        #endregion

        /// <summary>Calls a method of this data class by name with the arguments and the caller's error holder.</summary>
        public object ExecuteOrmanageMethods(string MethodName, object Argument, ref BrasatiaException.BrasatiaException webexception)
        {
            var arguments = new object[] { Argument, webexception };
            object result = GetType().GetMethod(MethodName).Invoke(this, arguments);
            webexception = (BrasatiaException.BrasatiaException)arguments[1];
            return result;
        }
    }
}
