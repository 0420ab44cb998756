/*
 * Creates the service database and reports on it from the console. An optional first argument
 * replaces the database name before any setup call. The server check is only printed, but a failed
 * table creation ends the run with code 1. Otherwise it reads the server settings from
 * ConfigFile.xml, connects to the database and lists each table with its column count.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Xml;
using MySql.Data.MySqlClient;

namespace GSTSETUPIIS.Example
{
    /// <summary>
    /// Checks the MySQL server named in GSTWinService\setting\ConfigFile.xml, creates the service database
    /// (webgst, or the name given as the first argument) with its tables, and prints the tables.
    /// </summary>
    static class Program
    {
        static int Main(string[] args)
        {
            // This is set before any setup call, so the name printed with CreateDbTables and the
            // database connected to below are both the argument.
            if (args.Length > 0)
            {
                mdl_global.ServiceDbName = args[0];
            }

            GSTApplicatationClass setup = new GSTApplicatationClass();

            bool serverFound = setup.CheckMySqlDatabase();
            Console.WriteLine("CheckMySqlDatabase: " + serverFound);

            bool created = setup.CreateDbTables();
            Console.WriteLine("CreateDbTables (" + mdl_global.ServiceDbName + "): " + created);

            if (!created)
            {
                Console.WriteLine("See log.txt beside the program.");
                // The listing below runs only after a successful creation.
                return 1;
            }

            XmlDocument config = new XmlDocument();
            config.Load(Path.Combine(Application.StartupPath, "GSTWinService", "setting", "ConfigFile.xml"));
            XmlNode server = config.SelectSingleNode("ServerConfig/Configuration");

            MySqlConnectionStringBuilder conStr = new MySqlConnectionStringBuilder();
            conStr.Server = server["Server"].InnerText;
            // uint.Parse throws on a port that is not a plain unsigned number, so the run ends
            // with an exception rather than an exit code.
            conStr.Port = uint.Parse(server["Port"].InnerText);
            conStr.UserID = server["UserID"].InnerText;
            conStr.Password = server["Password"].InnerText;
            conStr.Database = mdl_global.ServiceDbName;

            using (MySqlConnection connection = new MySqlConnection(conStr.ConnectionString))
            {
                connection.Open();
                // COLUMNS holds one row per column, so grouping by table gives its column count,
                // e.g. "  name (12 columns)".
                MySqlCommand command = new MySqlCommand("SELECT TABLE_NAME, COUNT(*) FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = ?db GROUP BY TABLE_NAME ORDER BY TABLE_NAME", connection);
                command.Parameters.AddWithValue("?db", mdl_global.ServiceDbName);

                using (MySqlDataReader reader = command.ExecuteReader())
                {
                    while (reader.Read())
                    {
                        Console.WriteLine("  " + reader.GetString(0) + " (" + reader.GetInt64(1) + " columns)");
                    }
                }
            }

            return 0;
        }
    }
}
