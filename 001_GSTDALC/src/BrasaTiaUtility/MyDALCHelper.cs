/*
 * Gives the 3B return's data classes two ways to reach a stored procedure through a BaseDALC. The
 * Add...ParamToMySqlPrmtrLst methods append named MySQL parameters to a list, which ExecuteDataSet
 * or ExecuteNonQry then passes with the procedure name to the data class's own connection. Reads
 * go through BaseDAC.GetDataSet, whose overload is picked by parameter type: MySqlParameter here
 * for MySQL, SqlParameter in DALCHelper for SQL Server.
 */
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using GSTDALC;
using MySql.Data.MySqlClient;

namespace BrasaTiaUtility
{
    /// <summary>The 3B return's procedure calls on MySQL: parameters by name, reads and saves.</summary>
    public static class MyDALCHelper
    {
        /// <summary>
        /// The list is passed by ref but only appended to, so callers build it with repeated calls,
        /// one parameter per call, before running the procedure.
        /// </summary>
        public static void AddIntParamToMySqlPrmtrLst(ref List<MySqlParameter> parameters, string name, int value)
        {
            parameters.Add(new MySqlParameter(name, value));
        }

        public static void AddDblParamToMySqlPrmtrLst(ref List<MySqlParameter> parameters, string name, double value)
        {
            parameters.Add(new MySqlParameter(name, value));
        }

        public static void AddDecParamToMySqlPrmtrLst(ref List<MySqlParameter> parameters, string name, decimal value)
        {
            parameters.Add(new MySqlParameter(name, value));
        }

        public static void AddStrParamToMySqlPrmtrLst(ref List<MySqlParameter> parameters, string name, string value)
        {
            parameters.Add(new MySqlParameter(name, value));
        }

        public static DataSet ExecuteDataSet(BaseDALC dalc, string procedure, List<MySqlParameter> parameters, ref BrasatiaException.BrasatiaException webexception)
        {
            return BaseDAC.GetDataSet(dalc, procedure, parameters, ref webexception);
        }

        /// <summary>True when the procedure changed rows.</summary>
        public static bool ExecuteNonQry(BaseDALC dalc, string procedure, List<MySqlParameter> parameters, ref BrasatiaException.BrasatiaException webexception)
        {
            // Renew restores the connection helper that an earlier BaseDALC operation on this
            // instance released; BaseDAC.GetDataSet does the same for reads.
            dalc.Renew();
            return dalc.ExecuteProcedureinsert(procedure, parameters, ref webexception);
        }
    }

    /// <summary>The 3B return's reads on SQL Server.</summary>
    public static class DALCHelper
    {
        public static DataSet ExecuteDataset(BaseDALC dalc, string procedure, List<SqlParameter> parameters, ref BrasatiaException.BrasatiaException webexception)
        {
            return BaseDAC.GetDataSet(dalc, procedure, parameters, ref webexception);
        }
    }
}
