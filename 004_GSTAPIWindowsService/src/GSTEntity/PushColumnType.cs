using System;
using MySql.Data.MySqlClient;

namespace GSTEntity
{
    /// <summary>
    /// The MySQL parameter type of a push entity's column, after its property's type: text, whole
    /// number, key, date or amount.
    /// </summary>
    static class PushColumnType
    {
        public static MySqlDbType Of(EntityBaseNew entity, string propertyName)
        {
            Type type = entity.GetType().GetProperty(propertyName).PropertyType;
            if (type == typeof(string)) return MySqlDbType.VarChar;
            if (type == typeof(int)) return MySqlDbType.Int32;
            if (type == typeof(long)) return MySqlDbType.Int64;
            if (type == typeof(DateTime?)) return MySqlDbType.DateTime;
            return MySqlDbType.Decimal;
        }
    }
}
