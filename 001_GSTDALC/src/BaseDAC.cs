using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using GSTUtility;

namespace GSTDALC
{
    /// <summary>
    /// Runs a stored procedure for a data class. The procedure comes as "Name!@Param!value!@Param2!value2"
    /// (under "@ProcName" for reads); the values are SQL text as the data class wrote them. It runs on
    /// the data class's own connection, so the data class's error holder records the outcome.
    /// </summary>
    public static class BaseDAC
    {
        public static DataSet GetAll(BaseDALC dalc, Dictionary<string, string> parameters, ref BrasatiaException.BrasatiaException webexception)
        {
            string procedure = parameters["@ProcName"];
            return dalc.GetDataSet(new List<string> { CallText(procedure) }, new List<string> { procedure.Split('!')[0] }, ref webexception);
        }

        /// <summary>A report procedure's result sets, its parameters matched by name.</summary>
        public static DataSet GetDataSet(BaseDALC dalc, string procedure, List<MySql.Data.MySqlClient.MySqlParameter> parameters, ref BrasatiaException.BrasatiaException webexception)
        {
            dalc.Renew();
            return dalc.ExecuteProcedure(procedure, parameters, ref webexception);
        }

        public static DataSet GetDataSet(BaseDALC dalc, string procedure, List<System.Data.SqlClient.SqlParameter> parameters, ref BrasatiaException.BrasatiaException webexception)
        {
            dalc.Renew();
            return dalc.ExecuteProcedureMsSql(procedure, parameters, ref webexception);
        }

        public static bool Delete(BaseDALC dalc, string procedure, ref BrasatiaException.BrasatiaException webexception)
        {
            return dalc.Delete(CallText(procedure), ref webexception);
        }

        public static bool Update(BaseDALC dalc, string query, ref BrasatiaException.BrasatiaException webexception)
        {
            return dalc.Update(query, ref webexception);
        }

        /// <summary>CALL name(values) on MySQL, EXEC name @param=value, ... on SQL Server.</summary>
        static string CallText(string procedure)
        {
            string[] parts = procedure.Split('!');
            var pairs = Enumerable.Range(0, (parts.Length - 1) / 2).Select(i => new { Name = parts[1 + 2 * i], Value = parts[2 + 2 * i] }).ToList();
            if (ApplicationRegistration_DALC.ApplicationDatatype == DatabaseType.mssql)
                return "EXEC " + parts[0] + " " + string.Join(", ", pairs.Select(p => p.Name + "=" + p.Value));
            return "CALL " + parts[0] + "(" + string.Join(", ", pairs.Select(p => p.Value)) + ")";
        }
    }
}
