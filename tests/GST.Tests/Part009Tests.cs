/*
 * Loads company 2's schema from the example's comp2.sql with two sale summary rows, runs the built
 * example under mono and compares its whole standard output, one tab-separated line per row.
 */
using System.Diagnostics;
using System.IO;
using Xunit;

namespace GST.Tests
{
    /// <summary>009_GSTAPIEntity: its example reads company 2's party-wise sale summary through APIContext and the SQL Server stand-in.</summary>
    public class Part009Tests
    {
        [Fact]
        public void TheExamplePrintsTheSaleSummaryRows()
        {
            StandIn.Start();
            // The rows go in with rowidx 2 first, so the expected output, led by rowidx 1, is not
            // simply insertion order.
            StandIn.MariaDb(File.ReadAllText(Path.Combine(Repo.Root, "009_GSTAPIEntity", "db", "comp2.sql")) + @"
DELETE FROM partywisesalesummaries;
INSERT INTO partywisesalesummaries (rowidx, TINNo, PartyName, InvoiceNo, Date, value, HSNCode, TaxableValue, IGSTValue, State) VALUES
 (2, '07AAACB2894G1Z3', 'Bharat Stores', 'INV-002', '07/04/2019', 590, '3004', 500, 90, 'Delhi'),
 (1, '09ABCDE1234F1Z5', 'Sharma Traders', 'INV-001', '05/04/2019', 1180, '8471', 1000, 180, 'Uttar Pradesh');");

            string exe = Path.Combine(Repo.CopyOutput("009_GSTAPIEntity/example"), "GSTAPI.Entity.Example.exe");
            var psi = new ProcessStartInfo("mono", "\"" + exe + "\"") { UseShellExecute = false, RedirectStandardOutput = true };
            string output;
            using (var p = Process.Start(psi))
            {
                // Standard output is read to its end before WaitForExit; waiting first could block
                // once the child fills the pipe.
                output = p.StandardOutput.ReadToEnd();
                p.WaitForExit();
            }
            // Each line holds rowidx, PartyName, TINNo, InvoiceNo, Date, HSNCode, value,
            // TaxableValue, IGSTValue, two 0 fields, then State, ending in a bare newline.
            Assert.Equal(
                "1\tSharma Traders\t09ABCDE1234F1Z5\tINV-001\t05/04/2019\t8471\t1180\t1000\t180\t0\t0\tUttar Pradesh\n" +
                "2\tBharat Stores\t07AAACB2894G1Z3\tINV-002\t07/04/2019\t3004\t590\t500\t90\t0\t0\tDelhi\n", output);
        }
    }
}
