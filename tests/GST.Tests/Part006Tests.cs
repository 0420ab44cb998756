/*
 * Checks 006's client business layer against a live server process started from a copy of the
 * example folder. Session copies the example with its subfolders, points the server port file at a
 * free port and, for tcp, adds a file to the copy. It then starts the example's server side, waits
 * for the line saying it is published, creates an application domain based in the copy and gets
 * from it a Client that connects to the server. Rows writes table rows straight into the session's
 * database; each test puts rows in, reads them through Client and deletes some. Disposing the
 * Session unloads the domain and ends the server.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using GSTBLL.Example;
using Xunit;

namespace GST.Tests
{
    /// <summary>
    /// 006_GSTBLL: the client's business layer against the server (002), both from a copy of the example's
    /// output: the server side started as a user starts it (GSTBLL.Example.exe server, 002 behind its licence
    /// check), the client's jobs run through 006 in an application domain of its own (its channel and the
    /// server's object are the domain's), with the port file naming the server's port. Saving records through 006
    /// rests on the hidden strings (README): the rows that the reads need are put in directly (Rows).
    /// </summary>
    public class Part006Tests
    {
        const string Example = "006_GSTBLL/example";

        /// <summary>A server and a client domain over one copy of the example; ends both.</summary>
        sealed class Session : IDisposable
        {
            /// <summary>
            /// Field initialisers run before the constructor body, so the copy already exists when
            /// the port file is edited.
            /// </summary>
            public readonly string Folder = CopyExample();
            public readonly Client Client;
            public readonly string Database;
            public readonly Rows Rows;
            /// <summary>
            /// Kept only for Dispose, which ends this process and unloads the domain.
            /// </summary>
            readonly Process server;
            readonly AppDomain domain;

            public Session(string name, int seats = 1, string transport = "http")
            {
                // A port picked per session keeps sessions off the shipped 8078 and off each
                // other.
                int port = FreePort();
                string portFile = Path.Combine(Folder, "Config", "ServerPort.xml");
                // Only the text >8078< is swapped; the shipped file must hold exactly that value
                // or the port stays unchanged.
                File.WriteAllText(portFile, File.ReadAllText(portFile).Replace(">8078<", ">" + port + "<"));
                if (transport == "tcp")
                    File.WriteAllText(Path.Combine(Folder, "tcpchannel.dll"), "");
                var published = new StringBuilder();
                Database = "gst006_" + name;
                Rows = new Rows("127.0.0.1", Database);
                // The server side gets its port, database name and number of seats as arguments.
                server = Start(published, "server", port.ToString(), Database, seats.ToString());
                // Waits up to 60 s for either the published line or an early exit; if the server
                // ended, the next assert fails with its output as the message.
                Assert.True(Repo.WaitFor(() => server.HasExited || Text(published).Contains("WGSTServer published"), 60), "the server was not published: " + Text(published));
                Assert.False(server.HasExited, Text(published));
                // ApplicationBase is the copy, so the new domain loads its assemblies from there.
                domain = AppDomain.CreateDomain("client-" + name, null, new AppDomainSetup { ApplicationBase = Folder });
                Client = (Client)domain.CreateInstanceAndUnwrap(typeof(Client).Assembly.FullName, typeof(Client).FullName);
                Assert.True(Client.Connect("127.0.0.1"), "the client did not reach the server");
            }

            /// <summary>Runs the example (its server or client side) from the copy, its output kept in the builder, which
            /// holds Ended once the output is closed (Mono may hand on lines after WaitForExit returns).</summary>
            public Process Start(StringBuilder output, params string[] args)
            {
                // Only standard output is redirected; the test looks for lines in it.
                var psi = new ProcessStartInfo("mono", "GSTBLL.Example.exe " + string.Join(" ", args)) { UseShellExecute = false, WorkingDirectory = Folder, RedirectStandardOutput = true };
                psi.EnvironmentVariables["MONO_IOMAP"] = "all";
                Process program = Process.Start(psi);
                // A null Data marks the end of the stream and is stored as Ended, which is how
                // callers tell that the output is complete; the lock is there because the handler
                // runs on another thread.
                program.OutputDataReceived += (sender, line) => { lock (output) output.AppendLine(line.Data ?? Ended); };
                program.BeginOutputReadLine();
                return program;
            }

            public const string Ended = "(output closed)";

            /// <summary>The output so far, read under the lock that the output handler takes.</summary>
            public static string Text(StringBuilder output) { lock (output) return output.ToString(); }

            /// <summary>
            /// The domain is unloaded first, then the server is killed if still running, and the
            /// wait after that makes sure it has exited before the next session starts.
            /// </summary>
            public void Dispose()
            {
                if (domain != null)
                    AppDomain.Unload(domain);
                if (!server.HasExited)
                    server.Kill();
                server.WaitForExit();
            }
        }

        /// <summary>
        /// Each immediate subfolder of the output is recreated in the copy and its files copied;
        /// folders below that level are not copied, which puts Config/ServerPort.xml in the copy.
        /// </summary>
        static string CopyExample()
        {
            string folder = Repo.CopyOutput(Example);
            foreach (string directory in Directory.GetDirectories(Repo.Output(Example)))
            {
                string copy = Path.Combine(folder, Path.GetFileName(directory));
                Directory.CreateDirectory(copy);
                foreach (string file in Directory.GetFiles(directory))
                    File.Copy(file, Path.Combine(copy, Path.GetFileName(file)));
            }
            return folder;
        }

        static int FreePort()
        {
            // Binding port 0 lets the system choose a free loopback port, which is read back from
            // LocalEndpoint and released by Stop.
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            return port;
        }

        [Theory]
        [InlineData("tcp")]
        [InlineData("http")]
        public void AClientTakesASeatAndIsRefusedPastTheNumberOfUsers(string transport)
        {
            using (var session = new Session("seats_" + transport, seats: 1, transport: transport))
            {
                // An empty string means the seat was granted; a refusal returns a message.
                Assert.Equal("", session.Client.TakeSeat("DESK-1"));
                Assert.True(session.Client.HasSeat("DESK-1"));
                Assert.Equal(new[] { "DESK-1" }, session.Client.Seats());
                // With one seat, the second desk is refused until DESK-1 leaves.
                Assert.StartsWith("Maximum user limit of 1", session.Client.TakeSeat("DESK-2"));
                Assert.False(session.Client.HasSeat("DESK-2"));
                Assert.True(session.Client.LeaveSeat("DESK-1"));
                Assert.Equal("", session.Client.TakeSeat("DESK-2"));
            }
        }

        [Fact]
        public void TheStartUpChecksFindTheAssesseeAndNoPremise()
        {
            using (var session = new Session("checks"))
                // The premises' tables are not in the tree (README), so neither edition's premise is found.
                Assert.Equal(new[] { true, false, false }, session.Client.StartupChecks());
        }

        [Fact]
        public void PartiesAreListedFoundAndDeletedThroughTheServer()
        {
            using (var session = new Session("parties"))
            {
                Client client = session.Client;
                session.Rows.Party("P1", "Asha Traders", "27AAACA1234A1Z5", "27");
                session.Rows.Party("P2", "Bharat Steels", "29AABCB5678B1Z2", "29");
                Assert.Equal(new[] { "Asha Traders", "Bharat Steels" }, client.Parties());
                Assert.Equal("Bharat Steels", client.PartyName(client.PartyId("P2")));
                // An unknown party code gives id 0.
                Assert.Equal(0, client.PartyId("P3"));
                // The entity save rests on the hidden strings: the server rolls it back.
                Assert.Equal("False: Rolled Back, No Entry.", client.SavePartyAsEntity("V1", "Vendor One"));
                Assert.True(client.DeleteParties());
                Assert.Empty(client.Parties());
            }
        }

        [Fact]
        public void SalesTheirNotesAndAdvancesAreReadAndDeleted()
        {
            using (var session = new Session("gstr1"))
            {
                Client client = session.Client;
                Rows rows = session.Rows;
                rows.Party("P1", "Asha Traders", "27AAACA1234A1Z5", "27");
                rows.SaleInvoice(5, "S-1", client.PartyId("P1"), 1000m);
                rows.SaleInvoice(6, "S-2", client.PartyId("P1"), 500m);
                rows.SaleInvoice(5, "S-3", client.PartyId("P1"), 250m);
                // Month 5 has S-1 and S-3, while S-2 is in month 6; may[0] is S-1, as the next
                // assert shows.
                long[] may = client.SaleIds(5);
                Assert.Equal(2, may.Length);
                Assert.Equal("S-1", client.SaleInvoice(may[0]));
                // A deleted invoice's lines leave the month's computation, GSTR-1 data and HSN summary with it.
                Assert.True(client.DeleteSale(may[0]));
                // Only S-3's 250 is left in May's lines after S-1 is deleted.
                Assert.Equal(new[] { "250.00", "250.00" }, client.SaleLines(5));
                // The HSN summary now holds only S-3's amount under its code.
                Assert.Equal(new[] { "9983 250.00" }, client.Gstr1Items(5));

                rows.Note(5, "CN-1", "C", 100m);
                rows.Note(5, "DN-1", "D", 40m);
                Assert.Equal(new[] { "CN-1", "DN-1" }, client.Notes(5));
                // The first note id is CN-1's, as the list that remains afterwards shows.
                Assert.True(client.DeleteNote(client.NoteIds(5)[0]));
                Assert.Equal(new[] { "DN-1" }, client.Notes(5));

                rows.Advance(5, "ADV-1", 5000m);
                Assert.Equal(new[] { "ADV-1" }, client.Advances(5));
                Assert.Empty(client.Advances(6));
                Assert.True(client.DeleteAdvance(client.AdvanceIds(5)[0]));
                Assert.Empty(client.Advances(5));
            }
        }

        [Fact]
        public void PurchasesTheirNotesAndTdsCreditAreReadAndDeleted()
        {
            using (var session = new Session("gstr2"))
            {
                Client client = session.Client;
                Rows rows = session.Rows;
                // Party id 0: the purchase row refers to no inserted party.
                rows.PurchaseInvoice(5, "B-7", 0, 800m);
                Assert.Equal(new[] { "B-7" }, client.Purchases(5));
                Assert.Empty(client.Purchases(6));

                rows.PurchaseNote(5, "DN-9", "D", 40m);
                Assert.Equal(new[] { "DN-9" }, client.PurchaseNotes(5));
                Assert.True(client.DeletePurchaseNote(client.PurchaseNoteIds(5)[0]));
                Assert.Empty(client.PurchaseNotes(5));

                rows.Tds(5, "C-1", 10000m);
                rows.Tds(6, "C-2", 5000m);
                // C-2 is in month 6, so month 5 lists only C-1.
                Assert.Equal(new[] { "C-1" }, client.Tds(5));
            }
        }

        [Fact]
        public void ChallansAreReadWithTheirTaxPaid()
        {
            using (var session = new Session("challans"))
            {
                Client client = session.Client;
                // Each challan is given its tax heads as name and amount pairs.
                session.Rows.Challan(5, "CIN-1", ("CGST", 750m), ("SGST", 750m));
                session.Rows.Challan(5, "CIN-2", ("IGST", 700m));
                Assert.Equal(new[] { "CIN-1", "CIN-2" }, client.Challans(5));
                long[] ids = client.ChallanIds(5);
                // Heads are printed as name and amount with two decimals, in the order they were
                // put in.
                Assert.Equal(new[] { "CGST 750.00", "SGST 750.00" }, client.ChallanHeads(ids[0]));
                Assert.Equal(new[] { "IGST 700.00" }, client.ChallanHeads(ids[1]));
                Assert.Empty(client.Challans(6));
            }
        }

        /// <summary>As a new user tries it: the server side, then the example client, each a program of its own.</summary>
        [Fact]
        public void TheExampleClientsSaleAndPurchaseShowInTheMonthsComputation()
        {
            var run = new StringBuilder();
            using (var session = new Session("example", seats: 2))
            using (Process client = session.Start(run, "127.0.0.1", "DESK-9", session.Database))
            {
                // Waits up to 120 s for the closed-output marker, so the output checked below is
                // complete.
                Assert.True(Repo.WaitFor(() => Session.Text(run).Contains(Session.Ended), 120), "the example client did not end: " + Session.Text(run));
                client.WaitForExit();
                string output = Session.Text(run);
                // The whole output is the failure message, so a non-zero exit shows what the
                // client printed.
                Assert.True(client.ExitCode == 0, output);
                Assert.Contains("put in directly: parties P1, P2; for May sale invoices S-1, S-2,", output);
                Assert.Contains("May gst_SaleRegisterMaster: S-1, S-2", output);
                Assert.Contains("May gst_2purchaseregistermaster: B-7", output);
                Assert.Contains("May has sales, purchases: True, True; June: False, False", output);
            }
        }

        [Fact]
        public void TheReturnsDataOfTheMonthHoldItsInvoices()
        {
            using (var session = new Session("returns"))
            {
                Client client = session.Client;
                session.Rows.SaleInvoice(5, "S-1", 0, 1000m);
                session.Rows.SaleInvoice(6, "S-2", 0, 300m);
                session.Rows.PurchaseInvoice(5, "B-7", 0, 800m);
                // S-2 is in month 6, so month 5's items hold only S-1's 1000.
                Assert.Equal(new[] { "9983 1000.00" }, client.Gstr1Items(5));
                Assert.Equal(new[] { "B-7" }, client.Gstr2Invoices(5));
                Assert.Empty(client.Gstr2Invoices(6));
                // B-7 is listed twice in May's printed purchases.
                Assert.Equal(new[] { "B-7", "B-7" }, client.PrintedPurchases(5));
            }
        }

        [Fact]
        public void TheClientSendsItsLocalUpdateToTheServer()
        {
            using (var session = new Session("update"))
            {
                // local is a folder inside the copy despite its .XML name; the archive is written
                // into it.
                string local = Path.Combine(session.Folder, "Brasatia_ClientDBLocalUpdateInfo.XML");
                File.WriteAllText(Path.Combine(local, "TallyImportApp.ZIP"), "archive");
                Assert.Equal(1.4m, session.Client.LocalUpdateVersion());
                Assert.True(session.Client.UploadLocalUpdate());
                // Client and server share the copy, so what the server receives lands in
                // TempUpdate in the same folder.
                string received = Path.Combine(session.Folder, "TempUpdate");
                Assert.Equal("archive", File.ReadAllText(Path.Combine(received, "TallyImportApp.ZIP")));
                Assert.Equal(File.ReadAllText(Path.Combine(local, "Brasatia_GSTServerConfig.XML")), File.ReadAllText(Path.Combine(received, "Brasatia_GSTServerConfig.XML")));
                Assert.Contains("<Major>1</Major>", session.Client.ServerConfig());

                // Modules as current on the server as on the client: nothing to fetch, and the update succeeds.
                string installed = Path.Combine(session.Folder, "Brasatia_ServerDBLocalUpdateInfo.TMP");
                string served = Path.Combine(session.Folder, "Config", "Major_Minor_Bug_Version.xml");
                Directory.CreateDirectory(installed);
                File.Copy(Path.Combine(local, "Brasatia_GSTServerConfig.XML"), Path.Combine(installed, "Brasatia_GSTServerConfig.XML"));
                // The served version file is overwritten (true) with the client's own file, so the
                // versions match.
                File.Copy(Path.Combine(local, "Brasatia_GSTServerConfig.XML"), served, true);
                Assert.True(session.Client.DownloadUpdate());

                // A module newer on the server is fetched into its own folder of the client's temp folder.
                File.WriteAllText(served, File.ReadAllText(served).Replace("<BLL>1</BLL>", "<BLL>2</BLL>"));
                Directory.CreateDirectory(Path.Combine(session.Folder, "LocalUpdate", "GST_BLL"));
                File.WriteAllText(Path.Combine(session.Folder, "LocalUpdate", "GST_BLL", "App.ZIP"), "module");
                Assert.True(session.Client.DownloadUpdate());
                Assert.Equal("module", File.ReadAllText(Path.Combine(session.Folder, "Brasatia_GSTClientConfig.XML", "GST_BLL", "App.ZIP")));

                // A client settings file that can't be read ends the update as failed.
                File.WriteAllText(Path.Combine(installed, "Brasatia_GSTServerConfig.XML"), "<unreadable");
                // Unreadable XML in the installed settings file makes DownloadUpdate return false.
                Assert.False(session.Client.DownloadUpdate());
            }
        }
    }
}
