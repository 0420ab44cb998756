/*
 * Declares three members that return a value, a name object and a table name string.
 */
namespace GST_API_WindowsService
{
    public interface MyDbInterface
    {
        object CurrObjVal();

        object GetObjName();

        string GetTableName();
    }
}
