// Stand-in for the maker's licence module (GSTD.Modules), which is not in the source tree. Its checks gate
// the data layer's database checks (GSTApplicatationClass, ApplicationRegistration_DALC.MySqlDatabaseExist).
// No licence can be had here, so every check refuses.
namespace GSTD
{
    public static class Modules
    {
        public static bool CheckLicenseModules(string databaseName)
        {
            return false;
        }

        public static bool CheckLicenseModules_MSSQL(string databaseName)
        {
            return false;
        }
    }
}
