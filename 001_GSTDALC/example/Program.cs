using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using GSTDALC;
using GSTEntity;
using GSTUtility;
using MySql.Data.MySqlClient;

namespace GSTDALC.Example
{
    /// <summary>A party row as an entity of the data layer.</summary>
    [Serializable]
    public class Party : EntityBaseNew
    {
        public Party() { Tablename = "gst_partymaster"; }
        public long ID { get; set; }
        public long AssesseeID { get; set; }
        public long PremiseID { get; set; }
        public string PartyCode { get; set; }
        public string DealerName { get; set; }
    }

    /// <summary>
    /// Runs the data layer's jobs against MariaDB the way the server program hosts it: usage
    /// GSTDALC.Example.exe [server] [user] [password] [database].
    /// </summary>
    static class Program
    {
        static void Main(string[] args)
        {
            string server = args.Length > 0 ? args[0] : "127.0.0.1", user = args.Length > 1 ? args[1] : "root";
            string password = args.Length > 2 ? args[2] : "gst", database = args.Length > 3 ? args[3] : "gstdalc_example";

            // The host's part: the server, the application database and its schema, the database type.
            GSTUtility.clsSQLServer.ApplicationServerName = server;
            GSTUtility.clsSQLServer.Userid = user;
            GSTUtility.clsSQLServer.Password = password;
            CreateDatabase(database);
            clconstException.Commonvariables.MYSQLDBNAME = database;
            Console.WriteLine("connection registered: " + clsMySQLDatabaseUtil.CreateMySQLConnection(database));
            ApplicationRegistration_DALC.SetDBType(DatabaseType.MySQL);
            ApplicationRegistration_DALC.SetMasterAndLavel(PartyMasterType.PartyMaster, (PartyMasterLavel)3);

            var ex = new BrasatiaException.BrasatiaException();
            var party = new Party { AssesseeID = 1, PremiseID = 2, PartyCode = "P1", DealerName = "Asha Traders" };
            new BaseDALC().Insert_New(new List<EntityPChild> { party }, ref ex);
            Console.WriteLine("entity save: flag " + ex.WFlag + ", " + ex.Message + " (its statement text rests on the hidden string table, README.md)");

            Console.WriteLine("parties put in directly: " + Registers.Put("gst_partymaster", new { AssesseeID = 1, PremiseID = 2, PartyCode = "P1", DealerName = "Asha Traders" })
                + ", " + Registers.Put("gst_partymaster", new { AssesseeID = 1, PremiseID = 2, PartyCode = "P2", DealerName = "Bharat Steels" }));
            Print("read back with GetDataSet", new BaseDALC().GetDataSet(new List<string> { "select ID, PartyCode, DealerName from gst_partymaster order by ID" }, new List<string> { "gst_partymaster" }, ref ex));

            long id = Convert.ToInt64(new PartyMaster_DALC().CheckPartyExist("P1", ref ex).Tables[0].Rows[0]["ID"]);
            Console.WriteLine("party P1 exists with id " + id);
            Console.WriteLine("update: " + new BaseDALC().Update("update gst_partymaster set DealerName = concat(DealerName, ' Ltd') where PartyCode = 'P1'", ref ex));
            Print("party list (unit 1/2)", new PartyMaster_DALC().GetDataPartylist(1, 2, ref ex));
            Console.WriteLine("delete P2: " + new BaseDALC().Delete("delete from gst_partymaster where PartyCode = 'P2'", ref ex));
            Console.WriteLine("delete the parties of unit 1/2: " + new PartyMaster_DALC().DeletePartyMaster(1, 2, ref ex));
            Print("party list after the deletes", new PartyMaster_DALC().GetDataPartylist(1, 2, ref ex));

            ApplicationRegistration_DALC.SetNoofUser(2);
            foreach (string client in new[] { "desk1", "desk2", "desk3" })
            {
                var seat = new BrasatiaException.BrasatiaException();
                Console.WriteLine("seat for " + client + ": " + ApplicationRegistration_DALC.AddClient(client, ref seat) + " " + seat.Error_Message);
            }

            string app = AppDomain.CurrentDomain.BaseDirectory;
            Directory.CreateDirectory(Path.Combine(app, "LocalUpdate"));
            File.WriteAllBytes(Path.Combine(app, "LocalUpdate", "GSTBLLApp.ZIP"), new byte[] { 80, 75, 5, 6 });
            var update = new LocalUpdate_DALC();
            var lu = new BrasatiaException.BrasatiaException();
            byte[] zip = update.Get_ZipFile("GSTBLLApp.ZIP", ref lu);
            update.CreateTempFolder(ref lu);
            Console.WriteLine("live update: served " + zip.Length + " bytes (" + lu.Get_ExceptionNumber() + "), stored back: " + update.Set_ZipFile(zip, "GSTBLLApp.ZIP", ref lu));

            Registers.Run();
        }

        static void CreateDatabase(string database)
        {
            using (var connection = new MySqlConnection(clsMySQLDatabaseUtil.GetMySqlConnectionString("")))
            {
                connection.Open();
                new MySqlCommand("DROP DATABASE IF EXISTS `" + database + "`; CREATE DATABASE `" + database + "`", connection).ExecuteNonQuery();
                connection.ChangeDatabase(database);
                foreach (string schema in new[] { "gst.sql", "registers.sql" })
                    new MySqlScript(connection, File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "db", schema))).Execute();
            }
        }

        static void Print(string title, DataSet data)
        {
            Console.WriteLine(title + ":");
            foreach (DataTable table in data.Tables)
                foreach (DataRow row in table.Rows)
                    Console.WriteLine("  " + string.Join(" | ", row.ItemArray));
        }
    }
}
