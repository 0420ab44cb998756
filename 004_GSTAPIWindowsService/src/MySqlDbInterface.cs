using MySql.Data.MySqlClient;

namespace GST_API_WindowsService
{
    /// <summary>
    /// This class interface used for those entity which use to mapped with the DataTable.
    /// </summary>
    public interface MySqlDbInterface
    {
        /// <summary>
        /// Supplies the MySQL parameter type for the mapped entity value.
        /// </summary>
        MySqlDbType CurrObjMySqlDbType();

    }
}
