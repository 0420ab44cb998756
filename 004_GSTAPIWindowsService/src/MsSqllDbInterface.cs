/*
 * Declares one member that returns a SQL Server parameter type (SqlDbType).
 */
using System.Data;

namespace GST_API_WindowsService
{
    public interface MsSqllDbInterface
    {
        SqlDbType CurrObjMsSqlDbType();
    }
}
