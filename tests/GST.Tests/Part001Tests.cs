using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using BrasatiaException;
using clconstException;
using GSTDALC;
using GSTUtility;
using MySql.Data.MySqlClient;
using Xunit;

namespace GST.Tests
{
    /// <summary>
    /// 001_GSTDALC: the data classes called as the server program calls them once its licence-gated
    /// database checks are behind it, against the MariaDB that .ci/run starts. Each test uses a database of
    /// its own, with the part's schema (001_GSTDALC/db/gst.sql).
    /// </summary>
    [Collection("001 data layer")]
    public class Part001Tests
    {
        /// <summary>
        /// Creates the database afresh with the part's schema (001_GSTDALC/db), registers its connection and makes
        /// it the application's, as the server program does. The 001 tests share that setting, so they run one at a time.
        /// </summary>
        internal static void CreateDatabase(string database)
        {
            clsSQLServer.ApplicationServerName = "127.0.0.1";
            clsSQLServer.Userid = "root";
            clsSQLServer.Password = "gst";
            using (var connection = new MySqlConnection(clsMySQLDatabaseUtil.GetMySqlConnectionString("")))
            {
                connection.Open();
                new MySqlCommand("DROP DATABASE IF EXISTS " + database + "; CREATE DATABASE " + database, connection).ExecuteNonQuery();
                connection.ChangeDatabase(database);
                foreach (string schema in new[] { "gst.sql", "registers.sql" })
                    new MySqlScript(connection, File.ReadAllText(Path.Combine(Repo.Root, "001_GSTDALC/db", schema))).Execute();
            }
            Assert.True(clsMySQLDatabaseUtil.CreateMySQLConnection(database));
            Commonvariables.MYSQLDBNAME = database;
            ApplicationRegistration_DALC.SetDBType(DatabaseType.MySQL);
        }

        static void UseDatabase(string database)
        {
            CreateDatabase(database);
            Part001Registers.Put("gst_partymaster", new { AssesseeID = 1, PremiseID = 2, PartyCode = "P1", DealerName = "Asha" });
            Part001Registers.Put("gst_partymaster", new { AssesseeID = 1, PremiseID = 2, PartyCode = "P2", DealerName = "Bharat" });
            Part001Registers.Put("gst_partymaster", new { AssesseeID = 1, PremiseID = 3, PartyCode = "P3", DealerName = "Chetan" });
        }

        static DataTable Parties(ref BrasatiaException.BrasatiaException ex)
        {
            return new BaseDALC().GetDataSet(new List<string> { "select PartyCode, DealerName from gst_partymaster order by ID" }, new List<string> { "gst_partymaster" }, ref ex).Tables["gst_partymaster"];
        }

        [Fact]
        public void ARegisteredConnectionServesTheDataClassesAndAnUnknownDatabaseIsRefused()
        {
            UseDatabase("gst001_register");
            var ex = new BrasatiaException.BrasatiaException();
            DataSet data = new BaseDALC().GetDataSet(new List<string> { "select count(*) from gst_partymaster" }, new List<string> { "count" }, ref ex);
            Assert.Equal(3L, Convert.ToInt64(data.Tables["count"].Rows[0][0]));
            Assert.Equal(92, ex.WFlag);
            Assert.False(clsMySQLDatabaseUtil.CreateMySQLConnection("gst001_nosuchdatabase"));
        }

        [Fact]
        public void GetDataSetReadsEachQueryIntoItsNamedTable()
        {
            UseDatabase("gst001_read");
            var ex = new BrasatiaException.BrasatiaException();
            DataSet data = new BaseDALC().GetDataSet(new List<string> { "select PartyCode from gst_partymaster where PremiseID = 2 order by ID", "select count(*) from gst_partymaster" }, new List<string> { "unit", "count" }, ref ex);
            Assert.Equal(new object[] { "P1", "P2" }, new[] { data.Tables["unit"].Rows[0][0], data.Tables["unit"].Rows[1][0] });
            Assert.Equal(3L, Convert.ToInt64(data.Tables["count"].Rows[0][0]));
            Assert.Equal(3, new BaseDALC().GetDataSet("Sp_PartyMaster_GetAll_HO", ref ex).Tables[0].Rows.Count);
        }

        [Fact]
        public void UpdateAndDeleteReportWhetherTheyTouchedARow()
        {
            UseDatabase("gst001_update");
            var ex = new BrasatiaException.BrasatiaException();
            Assert.True(new BaseDALC().Update("update gst_partymaster set DealerName = 'Asha Ltd' where PartyCode = 'P1'", ref ex));
            Assert.True(new BaseDALC().Delete("delete from gst_partymaster where PartyCode = 'P2'", ref ex));
            Assert.False(new BaseDALC().Delete("delete from gst_partymaster where PartyCode = 'P2'", ref ex));
            DataTable parties = Parties(ref ex);
            Assert.Equal(2, parties.Rows.Count);
            Assert.Equal("Asha Ltd", parties.Rows[0]["DealerName"]);
        }

        [Fact]
        public void ABatchWhoseLastStatementTouchesNothingOrWhoseStatementFailsIsRolledBack()
        {
            UseDatabase("gst001_rollback");
            var ex = new BrasatiaException.BrasatiaException();
            Assert.False(new BaseDALC().Delete(new List<string> { "delete from gst_partymaster where PartyCode = 'P1'", "delete from gst_partymaster where PartyCode = 'none'" }, ref ex));
            Assert.Equal("Rolled Back, No Entry.", ex.Message);
            Assert.Equal(3, Parties(ref ex).Rows.Count);
            Assert.True(new BaseDALC().Delete(new List<string> { "delete from gst_partymaster where PartyCode = 'none'", "delete from gst_partymaster where PartyCode = 'P1'" }, ref ex));
            Assert.Equal(2, Parties(ref ex).Rows.Count);
            Assert.False(new BaseDALC().Delete(new List<string> { "delete from gst_partymaster where PartyCode = 'P2'", "delete from no_such_table", "delete from gst_partymaster where PartyCode = 'P3'" }, ref ex));
            Assert.Equal(2, Parties(ref ex).Rows.Count);
        }

        [Fact]
        public void ThePartyMasterListsChecksAndDeletesParties()
        {
            UseDatabase("gst001_party");
            var ex = new BrasatiaException.BrasatiaException();
            ApplicationRegistration_DALC.SetMasterAndLavel(PartyMasterType.PartyMaster, (PartyMasterLavel)3);
            DataTable unit = new PartyMaster_DALC().GetDataPartylist(1, 2, ref ex).Tables[0];
            Assert.Equal(new object[] { "P1", "P2" }, new[] { unit.Rows[0]["PartyCode"], unit.Rows[1]["PartyCode"] });
            ApplicationRegistration_DALC.SetMasterAndLavel(PartyMasterType.PartyMaster, (PartyMasterLavel)1);
            Assert.Equal(3, new PartyMaster_DALC().GetDataPartylist(1, 2, ref ex).Tables[0].Rows.Count);
            Assert.Equal(1, new PartyMaster_DALC().CheckPartyExist("P3", ref ex).Tables[0].Rows.Count);
            Assert.Equal(0, new PartyMaster_DALC().CheckPartyExist("O'Neil", ref ex).Tables[0].Rows.Count);
            Assert.True(new PartyMaster_DALC().DeletePartyMaster(1, 2, ref ex));
            Assert.Equal("P3", Parties(ref ex).Rows[0]["PartyCode"]);
        }

        [Fact]
        public void TheSeatListRefusesClientsPastTheNumberOfUsers()
        {
            var ex = new BrasatiaException.BrasatiaException();
            ApplicationRegistration_DALC.SetNoofUser(2);
            Assert.True(ApplicationRegistration_DALC.AddClient("seat-a", ref ex));
            Assert.True(ApplicationRegistration_DALC.AddClient("seat-b", ref ex));
            Assert.True(ApplicationRegistration_DALC.AddClient("Seat-A", ref ex));
            Assert.False(ApplicationRegistration_DALC.AddClient("seat-c", ref ex));
            Assert.Contains("Maximum user limit of 2", ex.Error_Message.ToString());
            Assert.True(ApplicationRegistration_DALC.CheckValidClient("seat-b", ref ex));
            Assert.False(ApplicationRegistration_DALC.CheckValidClient("seat-c", ref ex));
            Assert.True(ApplicationRegistration_DALC.RemoveClient("seat-b", ref ex));
            Assert.True(ApplicationRegistration_DALC.AddClient("seat-c", ref ex));
            Assert.False(ApplicationRegistration_DALC.RemoveClient("seat-b", ref ex));
            ApplicationRegistration_DALC.RemoveClient("seat-a", ref ex);
            ApplicationRegistration_DALC.RemoveClient("seat-c", ref ex);
        }

        [Fact]
        public void TheLiveUpdateServesTheVersionFileAndArchivesAndStoresUploads()
        {
            string app = AppDomain.CurrentDomain.BaseDirectory;
            Directory.CreateDirectory(Path.Combine(app, "Config"));
            Directory.CreateDirectory(Path.Combine(app, "LocalUpdate"));
            File.WriteAllText(Path.Combine(app, "Config", "Major_Minor_Bug_Version.xml"), "<Version><Major>3</Major><Minor>7</Minor></Version>");
            File.WriteAllBytes(Path.Combine(app, "LocalUpdate", "GSTBLLApp.ZIP"), new byte[] { 1, 2, 3 });
            var update = new LocalUpdate_DALC();
            var ex = new BrasatiaException.BrasatiaException();

            Assert.Equal(File.ReadAllBytes(Path.Combine(app, "Config", "Major_Minor_Bug_Version.xml")), update.Get_ConfigXML(ref ex));
            Assert.Equal(new byte[] { 1, 2, 3 }, update.Get_ZipFile("GSTBLLApp.ZIP", ref ex));
            Assert.Equal("Confirmation", ex.Get_ExceptionNumber());
            Assert.Null(update.Get_ZipFile("../Config/Major_Minor_Bug_Version.xml", ref ex));

            Assert.True(update.CreateTempFolder(ref ex));
            Assert.True(update.Set_ZipFile(new byte[] { 4, 5 }, "GSTBLLApp.ZIP", ref ex));
            Assert.Equal(new byte[] { 4, 5 }, File.ReadAllBytes(Path.Combine(app, "TempUpdate", "GSTBLLApp.ZIP")));
            Assert.False(update.Set_ZipFile(new byte[] { 6 }, "../escaped.ZIP", ref ex));
            Assert.NotEqual("Confirmation", ex.Get_ExceptionNumber());
        }
    }
}
