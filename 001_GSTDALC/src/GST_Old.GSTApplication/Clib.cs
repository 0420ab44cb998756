using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using GSTDALC;
using MySql.Data.MySqlClient;

namespace GST_Old.GSTApplication
{
    /// <summary>Command helpers of BaseDALC: they set up a command and run it on a connection helper.</summary>
    public static class Clib
    {
        /// <summary>Follows a save statement so that the command returns the id of the row it wrote.</summary>
        public const string SCALAR_QUERY = "; select last_insert_id()";

        public static void set_cmd_type(DbCommand command, CommandType type)
        {
            command.CommandType = type;
        }

        public static void SetCommandText(DbCommand command, string query)
        {
            command.CommandText = query;
        }

        /// <summary>Reads a command's result as a whole number; false (and 0) when it is none.</summary>
        public static bool represent_long(object value, out long result)
        {
            return long.TryParse(Convert.ToString(value), out result);
        }

        public static object MySqlQueryScalar(clsMySQLDatabaseUtil connection, MySqlCommand command, string scalarQuery)
        {
            command.CommandText += scalarQuery;
            return connection.ExecuteScalar(command);
        }

        public static object SqlQueryScalar(clsDatabaseUtil connection, SqlCommand command)
        {
            return connection.ExecuteScalar(command);
        }

        public static int MySqlQuery(clsMySQLDatabaseUtil connection, MySqlCommand command)
        {
            return connection.ExecuteNonQuery(command);
        }

        public static DataSet ExecSeqDataSet(clsMySQLDatabaseUtil connection, MySqlCommand command, List<string> queries, List<string> tableNames)
        {
            return connection.GetDataSet(command, queries, tableNames);
        }

        public static DataSet GetNamedQueriesDataSet(clsMySQLDatabaseUtil connection, MySqlCommand command, Dictionary<string, string> queries)
        {
            return connection.GetDataSet(command, queries);
        }
    }
}
