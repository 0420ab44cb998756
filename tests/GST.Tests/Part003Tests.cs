/*
 * Runs the 003 example under Mono against a named MariaDB database and checks both its exit code
 * and what the server then holds. Prepare writes a settings file into a copy of the built output
 * with the password swapped in, and Run starts that copy and waits at most a minute. Each test
 * drops its database first, so the outcome does not depend on earlier runs. The right password
 * must give exit code 0 and the seven tables; a wrong one must give 1, no database and a log line.
 */
using System.IO;
using Xunit;

namespace GST.Tests
{
    /// <summary>003_GSTSETUPIIS: its example run as a user runs it, against the MariaDB that .ci/run starts.</summary>
    public class Part003Tests
    {
        const string Project = "003_GSTSETUPIIS/example";

        /// <summary>A fresh copy of the example with its settings file, the password in it replaced by the given one.</summary>
        static string Prepare(string password, out string exe)
        {
            // The password is written into a copy, so the built output keeps the shipped settings
            // that are read as the source below.
            string app = Repo.CopyOutput(Project);
            exe = Path.Combine(app, "GSTSETUPIIS.Example.exe");
            string setting = Path.Combine(app, "GSTWinService", "setting");
            Directory.CreateDirectory(setting);
            // The text always comes from the build output, not the copy, so the Replace starts
            // from the shipped password tag; if that tag differs, Replace matches nothing and the
            // shipped password stays.
            string config = File.ReadAllText(Path.Combine(Repo.Output(Project), "GSTWinService", "setting", "ConfigFile.xml"));
            File.WriteAllText(Path.Combine(setting, "ConfigFile.xml"), config.Replace("<Password>gst</Password>", "<Password>" + password + "</Password>"));
            return app;
        }

        static int Run(string exe, string database)
        {
            using (var p = Repo.StartMono(exe, database))
            {
                // WaitForExit returns false after 60000 ms, which fails the test before ExitCode
                // is read from a process still running.
                Assert.True(p.WaitForExit(60000), "the example did not end");
                return p.ExitCode;
            }
        }

        [Fact]
        public void ChecksTheServerAndCreatesTheDatabaseWithItsTables()
        {
            Prepare("gst", out string exe);
            Repo.Mysql("DROP DATABASE IF EXISTS gst003test");

            Assert.Equal(0, Run(exe, "gst003test"));
            // Rows come back newline-separated and sorted by ORDER BY 1, so the expected array
            // must keep that order.
            Assert.Equal(new[] { "gst_advancetax", "gst_advancetaxPurchase", "gst_creditdebitnoteregisterpurchase", "gst_partymaster", "gst_purchaseregistermaster", "gst_pushcreditdebitnoteregister", "gst_saleregister" },
                Repo.Mysql("SELECT TABLE_NAME FROM information_schema.TABLES WHERE TABLE_SCHEMA = 'gst003test' ORDER BY 1").Split(new[] { '\n' }, System.StringSplitOptions.RemoveEmptyEntries));

            // A second run finds the database and its tables and succeeds again.
            Assert.Equal(0, Run(exe, "gst003test"));
        }

        [Fact]
        public void AServerThatRefusesTheSignInGivesFalseAndCreatesNothing()
        {
            string app = Prepare("wrong", out string exe);
            Repo.Mysql("DROP DATABASE IF EXISTS gst003refused");

            Assert.Equal(1, Run(exe, "gst003refused"));
            // An empty result from SHOW DATABASES means no database was created.
            Assert.Equal("", Repo.Mysql("SHOW DATABASES LIKE 'gst003refused'"));
            Assert.Contains("MySQL connection unsuccessful", File.ReadAllText(Path.Combine(app, "log.txt")));
        }
    }
}
