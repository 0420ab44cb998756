/*
 * Drives the example client end to end: connect, take a seat, then, with the seat held, put rows
 * in directly and walk masters, GSTR-1, GSTR-2, challans, computation, returns and live update,
 * printing each result to the console. Run returns 1 when the server does not answer or refuses
 * the seat, and 0 after a full run. The seat is given back in a finally block, so a step that
 * throws still frees it before the exception leaves Run.
 */
using System;
using System.IO;
using System.IO.Compression;
using System.Text.RegularExpressions;

namespace GSTBLL.Example
{
    /// <summary>The example client's run: each job family in turn, through 006 and the server, for May and June 2017.</summary>
    static class Jobs
    {
        public static int Run(string server, string desk, string database)
        {
            var client = new Client();
            if (!client.Connect(server))
            {
                Console.WriteLine("the server at " + server + " does not answer (Config\\ServerPort.xml names its port)");
                return 1;
            }
            // TakeSeat returns an empty string on success, so the same value decides both the
            // printed message and whether to stop.
            string refusal = client.TakeSeat(desk);
            Console.WriteLine("seat for " + desk + ": " + (refusal == "" ? "taken" : refusal) + "; seats: " + string.Join(", ", client.Seats()));
            if (refusal != "")
                return 1;
            try
            {
                bool[] checks = client.StartupChecks();
                Console.WriteLine("start-up checks: assessee " + checks[0] + ", premise " + checks[1] + ", auditor's premise " + checks[2]);

                // Saving records through 006 and the server rests on the hidden strings (README): the rows go in directly.
                var rows = new Rows(server, database);
                rows.Party("P1", "Asha Traders", "27AAACA1234A1Z5", "27");
                rows.Party("P2", "Bharat Steels", "29AABCB5678B1Z2", "29");
                // Parties go in first because each invoice row takes a party's id, read back here
                // by code; a code with no row gives 0.
                long asha = client.PartyId("P1"), bharat = client.PartyId("P2");
                rows.SaleInvoice(5, "S-1", asha, 1000m);
                rows.SaleInvoice(5, "S-2", bharat, 500m);
                rows.Note(5, "CN-1", "C", 100m);
                rows.Advance(5, "ADV-1", 5000m);
                rows.PurchaseInvoice(5, "B-7", bharat, 800m);
                rows.PurchaseNote(5, "DN-9", "D", 40m);
                rows.Tds(5, "C-1", 10000m);
                rows.Challan(5, "CIN-1", ("IGST", 1500m));
                Console.WriteLine("put in directly: parties P1, P2; for May sale invoices S-1, S-2, credit note CN-1, advance ADV-1, purchase invoice B-7, debit note DN-9, TDS credit of contract C-1, challan CIN-1");

                Console.WriteLine("masters:");
                Console.WriteLine("  parties: " + string.Join(", ", client.Parties()) + "; P1 is " + client.PartyName(asha));
                Console.WriteLine("  a party's entity save: " + client.SavePartyAsEntity("V1", "Vendor One"));

                Console.WriteLine("GSTR-1:");
                long[] sales = client.SaleIds(5);
                Console.WriteLine("  May's sale invoices: " + sales.Length + "; invoice " + sales[0] + " is " + client.SaleInvoice(sales[0]));
                // Each delete lists the notes, removes the first id the list gives and lists
                // again, so the line shows the register before and after. An empty list makes the
                // [0] index throw, which ends the run through the finally block.
                Console.WriteLine("  notes: " + string.Join(", ", client.Notes(5)) + "; delete CN-1: " + client.DeleteNote(client.NoteIds(5)[0]) + "; notes: " + string.Join(", ", client.Notes(5)));
                Console.WriteLine("  advances: " + string.Join(", ", client.Advances(5)) + "; delete ADV-1: " + client.DeleteAdvance(client.AdvanceIds(5)[0]) + "; advances: " + string.Join(", ", client.Advances(5)));

                Console.WriteLine("GSTR-2:");
                Console.WriteLine("  May's purchases: " + string.Join(", ", client.Purchases(5)));
                Console.WriteLine("  notes: " + string.Join(", ", client.PurchaseNotes(5)) + "; delete DN-9: " + client.DeletePurchaseNote(client.PurchaseNoteIds(5)[0]) + "; notes: " + string.Join(", ", client.PurchaseNotes(5)));
                Console.WriteLine("  TDS: " + string.Join(", ", client.Tds(5)));

                Console.WriteLine("challans: " + string.Join(", ", client.Challans(5)) + "; paid: " + string.Join(", ", client.ChallanHeads(client.ChallanIds(5)[0])));

                Console.WriteLine("computation and dashboard:");
                foreach (string registers in client.Computation(5))
                    Console.WriteLine("  May " + registers);
                // Every row above is put in for May, so June's check shows what the registers hold
                // for a month this run did not fill.
                Console.WriteLine("  May has sales, purchases: " + string.Join(", ", client.RecordsOf(5)) + "; June: " + string.Join(", ", client.RecordsOf(6)));

                Console.WriteLine("returns:");
                Console.WriteLine("  GSTR-1 items: " + string.Join(", ", client.Gstr1Items(5)));
                Console.WriteLine("  GSTR-2 invoices: " + string.Join(", ", client.Gstr2Invoices(5)));

                Console.WriteLine("live update:");
                // The pattern drops a leading XML declaration, with any non-word characters before
                // it, and joins lines by removing each line break and the whitespace around it, so
                // "<a>\n  <b/>\n</a>" prints as "<a><b/></a>"; a null file prints as empty.
                Console.WriteLine("  server version " + client.ServerVersion() + " (its version file: " + Regex.Replace(client.ServerConfig() ?? "", @"^\W*<\?xml[^>]*>|\s*\n\s*", "") + "), local update " + client.LocalUpdateVersion());
                // The archive is made before the upload so the local update has a module archive
                // to send.
                MakeTallyImportArchive();
                Console.WriteLine("  send the local update: " + client.UploadLocalUpdate());

                Console.WriteLine("delete the parties: " + client.DeleteParties() + "; parties: " + string.Join(", ", client.Parties()));
            }
            finally
            {
                Console.WriteLine("leave the seat: " + client.LeaveSeat(desk));
            }
            return 0;
        }

        /// <summary>The Tally import module's archive of the local update, when the client has none yet.</summary>
        static void MakeTallyImportArchive()
        {
            string archive = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Brasatia_ClientDBLocalUpdateInfo.XML", "TallyImportApp.ZIP");
            if (File.Exists(archive))
                return;
            // The writer is disposed before the archive, so the entry's text is flushed before the
            // archive is written out.
            using (ZipArchive zip = ZipFile.Open(archive, ZipArchiveMode.Create))
            using (StreamWriter entry = new StreamWriter(zip.CreateEntry("TallyImport.txt").Open()))
                entry.Write("Tally import module");
        }
    }
}
