using GSTUtility;

namespace GSTD
{
    /// <summary>The database types under the names the setup code compares them by.</summary>
    public static class enumDatatypes
    {
        public const DatabaseType MYSQL = DatabaseType.MYSQL;
        public const DatabaseType MSSQL = DatabaseType.MSSQL;
    }
}
