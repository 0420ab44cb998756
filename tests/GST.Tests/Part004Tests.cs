/*
 * Drives the 004 service end to end under mono-service. A database is first built by running the
 * 003 example, and JSON register files are laid out in a fresh folder that the GstApi program
 * serves on port 18093. The service's shipped settings are rewritten to that database, to that
 * port, to a short period and to a chosen batch size. Sync then polls until a sale response has
 * been saved and the database shows sales marked read, kills both processes and returns the
 * folder. Kept reads the requests and responses saved there, and the tests compare them, and the
 * tables, with the expected rows.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using Newtonsoft.Json.Linq;
using Xunit;

namespace GST.Tests
{
    /// <summary>
    /// 004_GSTAPIWindowsService run as a user runs it: under mono-service, with its shipped settings
    /// pointed at a test database (created by 003's example) and at the GST API stand-in on a test port.
    /// </summary>
    public class Part004Tests
    {
        const string Project = "004_GSTAPIWindowsService/src";
        /// <summary>
        /// This is the port the GstApi program listens on and also the port in the rewritten URLs;
        /// the shipped files use 8093, which the replacements swap out.
        /// </summary>
        const int Port = 18093;

        /// <summary>
        /// Serves the given registers ("Sale" -> its JSON rows) from the stand-in, runs the service until
        /// it has posted the sales' responses, and returns the stand-in's folder.
        /// </summary>
        static string Sync(string database, int recordCount, params (string Register, string Json)[] registers)
        {
            Repo.Mysql("DROP DATABASE IF EXISTS " + database);
            using (var setup = Repo.StartMono(Path.Combine(Repo.Output("003_GSTSETUPIIS/example"), "GSTSETUPIIS.Example.exe"), database))
            {
                Assert.True(setup.WaitForExit(60000) && setup.ExitCode == 0, "the database was not created");
            }

            // A GUID-named folder per call keeps one test's saved requests out of another test's
            // Kept results.
            string api = Path.Combine(Repo.Temp, "gstapi-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(api);
            // Each register becomes its own file, e.g. ("Sale", json) is written as Sale.json.
            foreach (var (register, json) in registers) File.WriteAllText(Path.Combine(api, register + ".json"), json);

            string app = Repo.CopyOutput(Project);
            string setting = Path.Combine(app, "setting");
            Directory.CreateDirectory(setting);
            string shipped = Path.Combine(Repo.Output(Project), "setting");
            // Each Replace must match a shipped value exactly; if one differs, nothing is replaced
            // and the service runs with the shipped setting. RecordCount is the batch size that
            // the batching test checks.
            File.WriteAllText(Path.Combine(setting, "ConfigFile.xml"), File.ReadAllText(Path.Combine(shipped, "ConfigFile.xml"))
                .Replace("<DatabaseName>webgst</DatabaseName>", "<DatabaseName>" + database + "</DatabaseName>")
                .Replace("<TimePeriod>1</TimePeriod>", "<TimePeriod>0.02</TimePeriod>")
                .Replace("<RecordCount>2000</RecordCount>", "<RecordCount>" + recordCount + "</RecordCount>")
                .Replace(":8093/", ":" + Port + "/"));
            // The second settings file only needs its URLs moved to the test port.
            File.WriteAllText(Path.Combine(setting, "Bus1ApiConfig.xml"), File.ReadAllText(Path.Combine(shipped, "Bus1ApiConfig.xml")).Replace(":8093/", ":" + Port + "/"));

            using (var stand = Repo.StartMono(Path.Combine(Repo.Output("stubs/GstApi"), "GstApi.exe"), api, Port.ToString()))
            {
                try
                {
                    // Polls for up to 30 s until a TCP connect to the port succeeds; a refused
                    // connect throws SocketException and counts as not ready yet.
                    Assert.True(Repo.WaitFor(() => { try { new TcpClient("127.0.0.1", Port).Close(); return true; } catch (SocketException) { return false; } }, 30), "the stand-in did not start");
                    // --no-daemon keeps the service in the started process, so the Kill below ends
                    // it.
                    var psi = new ProcessStartInfo("mono-service", "--no-daemon -l:service.lock GST_API_WindowsService.exe") { UseShellExecute = false, WorkingDirectory = app };
                    psi.EnvironmentVariables["MONO_IOMAP"] = "all";
                    using (var service = Process.Start(psi))
                    {
                        // Posted, and the service has marked the posted sales read.
                        bool posted = Repo.WaitFor(() => Directory.Exists(Path.Combine(api, "Response")) && Directory.GetFiles(Path.Combine(api, "Response"), "Sale.*").Length > 0
                            && Repo.Mysql("SELECT COUNT(*) FROM " + database + ".gst_saleregister WHERE IsRead = 1").Trim() != "0", 90);
                        // The service is killed whether or not the wait succeeded, and only then
                        // is the result asserted, so a failed wait leaves no service running.
                        service.Kill();
                        Assert.True(posted, "the service posted no responses");
                    }
                }
                finally
                {
                    // In finally so the API program is ended even when an assertion above throws.
                    stand.Kill();
                }
            }
            return api;
        }

        /// <summary>
        /// Returns one register's saved files from one folder (UploadData or Response), ordered by
        /// the number between the first two dots, so Sale.2.json comes before Sale.10.json, which a
        /// string sort would reverse. A top-level JSON array is wrapped as an object whose "rows"
        /// holds it, so every entry is a JObject.
        /// </summary>
        static JObject[] Kept(string api, string kind, string name)
        {
            return Directory.GetFiles(Path.Combine(api, kind), name + ".*.json")
                .OrderBy(f => int.Parse(Path.GetFileName(f).Split('.')[1]))
                .Select(f => JToken.Parse(File.ReadAllText(f)))
                .Select(t => t as JObject ?? new JObject { ["rows"] = t })
                .ToArray();
        }

        static string Sale(string invoice, string line, int year, int month, string hsnCode)
        {
            // Builds one sale row as JSON; a null hsnCode leaves the HSNCode key out, which the
            // first test uses to get a rejected row.
            return "{\"PartyCode\":\"P001\",\"InvoiceNo\":\"" + invoice + "\",\"Date\":\"2019-04-05\",\"Value\":1180,\"TaxableValue\":1000,\"IGSTRate\":18,\"IGSTValue\":180,"
                + (hsnCode == null ? "" : "\"HSNCode\":\"" + hsnCode + "\",") + "\"Year\":" + year + ",\"Month\":" + month + ",\"LineItemCode\":\"" + line + "\"}";
        }

        [Fact]
        public void OneTickFetchesStoresUploadsMarksAndPostsTheResponses()
        {
            string api = Sync("gst004job", 2000,
                ("Party", "[{\"PartyName\":\"Sharma Traders\",\"PartyCode\":\"P001\",\"GSTIN\":\"07AAAAA0000A1Z5\",\"RowId\":\"R1\",\"IsCR\":1}]"),
                ("Sale", "[" + Sale("INV-1", "L1", 2019, 4, "8471") + "," + Sale("INV-2", "L2", 2019, 4, null) + "]"));

            // The columns are tab-separated as the mysql client prints them; the single party row
            // must end up completed, successful and read.
            Assert.Equal(new[] { "Sharma Traders\t07AAAAA0000A1Z5\t1\t1\t1" },
                Repo.Mysql("SELECT PartyName, GSTIN, IsCompleted, IsSuccess, IsRead FROM gst004job.gst_partymaster").Split(new[] { '\n' }, StringSplitOptions.RemoveEmptyEntries));
            // INV-2, sent without an HSN code, is completed but unsuccessful and carries the
            // reason in ErrorMsg; INV-1's empty ErrorMsg shows as nothing between two tabs.
            Assert.Equal(new[] { "INV-1\t1180.00\t1\t1\t\t1", "INV-2\t1180.00\t1\t0\tHSN code is required\t1" },
                Repo.Mysql("SELECT InvoiceNo, Value, IsCompleted, IsSuccess, ErrorMsg, IsRead FROM gst004job.gst_saleregister ORDER BY InvoiceNo").Split(new[] { '\n' }, StringSplitOptions.RemoveEmptyEntries));

            // Single: both sales of April 2019 go in one request.
            JObject upload = Kept(api, "UploadData", "Sale").Single();
            Assert.Equal(new[] { "INV-1", "INV-2" }, upload["Push_Data_List"].Select(r => (string)r["InvoiceNo"]));
            Assert.Equal("2019", (string)upload["Year"]);
            Assert.Equal("4", (string)upload["Month"]);
            Assert.Equal("R1", (string)Kept(api, "UploadData", "Party").Single()["Push_Data_List"][0]["RowId"]);

            JToken responses = Kept(api, "Response", "Sale").Single()["rows"];
            // Each response row is compared as RowId:Reason:Status, sorted so that the order of
            // the responses does not matter.
            Assert.Equal(new[] { "L1::1", "L2:HSN code is required:0" }, responses.Select(r => r["RowId"] + ":" + r["Reason"] + ":" + r["Status"]).OrderBy(s => s));
            Assert.Single(Kept(api, "Response", "Party"));
        }

        [Fact]
        public void BatchesHoldAtMostRecordCountRowsNeverSplitAnInvoiceAndSendOneRequestAMonth()
        {
            string api = Sync("gst004batch", 3,
                ("Sale", "[" + Sale("A", "A1", 2019, 4, "1001") + "," + Sale("B", "B1", 2019, 5, "1002") + "," + Sale("C", "C1", 2019, 5, "1003") + "," + Sale("C", "C2", 2019, 5, "1004") + "]"));

            // The first three rows end inside invoice C, so C goes whole into the next batch; the first
            // batch holds two months and goes as two requests.
            Assert.Equal(new[] { "2019/4:A", "2019/5:B", "2019/5:C,C" }, Batches(api));
            // All four rows end completed and successful, though they went over three requests.
            Assert.Equal("4", Repo.Mysql("SELECT COUNT(*) FROM gst004batch.gst_saleregister WHERE IsCompleted = 1 AND IsSuccess = 1").Trim());

            // An invoice with more rows than a batch holds goes over as many batches as it needs.
            api = Sync("gst004long", 1, ("Sale", "[" + Sale("A", "A1", 2019, 4, "1001") + "," + Sale("C", "C1", 2019, 5, "1003") + "," + Sale("C", "C2", 2019, 5, "1004") + "]"));
            // With RecordCount 1, invoice C's two rows go as two requests of one row each.
            Assert.Equal(new[] { "2019/4:A", "2019/5:C", "2019/5:C" }, Batches(api));

            // Each sale request as "year/month:its invoice numbers".
            string[] Batches(string folder) => Kept(folder, "UploadData", "Sale").Select(u => u["Year"] + "/" + u["Month"] + ":" + string.Join(",", u["Push_Data_List"].Select(r => (string)r["InvoiceNo"]))).ToArray();
        }

        [Fact]
        public void RowsWithYearOrMonthZeroAreNotSentAndAreMarkedInvalid()
        {
            string api = Sync("gst004month", 2000,
                ("Sale", "[" + Sale("A", "A1", 2019, 4, "1001") + "," + Sale("B", "B1", 0, 4, "1002") + "," + Sale("C", "C1", 2019, 0, "1003") + "]"));

            // Only A, whose year and month are both nonzero, reaches the API.
            Assert.Equal(new[] { "A" }, Kept(api, "UploadData", "Sale").Select(u => string.Join(",", u["Push_Data_List"].Select(r => (string)r["InvoiceNo"]))));
            Assert.Equal(new[] { "A\t1\t1\t", "B\t1\t0\tInvalid Year or Month", "C\t1\t0\tInvalid Year or Month" },
                Repo.Mysql("SELECT InvoiceNo, IsCompleted, IsSuccess, ErrorMsg FROM gst004month.gst_saleregister ORDER BY InvoiceNo").Split(new[] { '\n' }, StringSplitOptions.RemoveEmptyEntries));
        }
    }
}
