using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data;
using System.Data.Entity;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Linq;
using Xunit;

namespace GST.Tests
{
    /// <summary>stubs/SqlServer: SqlClient and EF6's SQL Server provider against the stand-in, on a MariaDB database of these tests.</summary>
    public class SqlServerStandInTests
    {
        internal const string Connection = "Data Source=127.0.0.1;Initial Catalog=standintest;User ID=sa;Password=any";

        static SqlServerStandInTests()
        {
            StandIn.Start();
            // The text is piped to the mysql client, so DELIMITER // (a client command) lets the
            // semicolon inside the procedure body stay part of CREATE PROCEDURE. Dropping the
            // database first means each run starts from exactly these three rows, which the counts
            // in the tests depend on.
            StandIn.MariaDb(@"DROP DATABASE IF EXISTS standintest; CREATE DATABASE standintest; USE standintest;
CREATE TABLE items (ID INT AUTO_INCREMENT PRIMARY KEY, Name VARCHAR(50), Price DECIMAL(10,2), Made DATETIME);
INSERT INTO items (Name, Price, Made) VALUES ('pen', 10.50, '2020-01-02 03:04:05'), ('pencil', 4, '2020-02-03'), ('book', 99, '2021-05-06');
DELIMITER //
CREATE PROCEDURE addup(IN a INT, IN b INT, OUT total INT) BEGIN SET total = a + b; SELECT a, b; END//");
        }

        static SqlConnection Open()
        {
            var c = new SqlConnection(Connection);
            c.Open();
            return c;
        }

        [Fact]
        public void AParameterisedQueryReturnsTheMatchingRowsWithTheirTypes()
        {
            using (var c = Open())
            {
                // Trace: LIKE '%pen%' matches pen and pencil, both priced above 1, and ordering by
                // Price DESC puts pen (10.50) first, so TOP 1 leaves only pen.
                var command = new SqlCommand("SELECT TOP 1 [Name], Price, Made FROM [dbo].[Items] WHERE Name LIKE N'%' + @part + '%' AND ISNULL(Price, 0) > @min ORDER BY Price DESC", c);
                command.Parameters.AddWithValue("@part", "pen");
                command.Parameters.AddWithValue("@min", 1m);
                var rows = new List<(string, decimal, DateTime)>();
                using (var r = command.ExecuteReader())
                    while (r.Read()) rows.Add((r.GetString(0), r.GetDecimal(1), r.GetDateTime(2)));
                Assert.Equal(new[] { ("pen", 10.50m, new DateTime(2020, 1, 2, 3, 4, 5)) }, rows);
            }
        }

        [Fact]
        public void AStoredProcedureFillsItsOutputParameter()
        {
            using (var c = Open())
            {
                var command = new SqlCommand("addup", c) { CommandType = CommandType.StoredProcedure };
                command.Parameters.AddWithValue("@a", 2);
                command.Parameters.AddWithValue("@b", 3);
                // Output and return-value parameters are only read after the reader is disposed,
                // because SqlClient fills them once the results are closed.
                var total = command.Parameters.Add("@total", SqlDbType.Int);
                total.Direction = ParameterDirection.Output;
                var status = command.Parameters.Add("@status", SqlDbType.Int);
                status.Direction = ParameterDirection.ReturnValue;
                // The procedure's SELECT a, b arrives as the reader's single row.
                using (var r = command.ExecuteReader())
                {
                    Assert.True(r.Read());
                    Assert.Equal((2, 3), (r.GetInt32(0), r.GetInt32(1)));
                }
                // 2 + 3 from the procedure's SET total.
                Assert.Equal(5, total.Value);
                Assert.Equal(0, status.Value);
            }
        }

        [Fact]
        public void AFailingStatementGivesASqlExceptionAndTheConnectionGoesOnCounting()
        {
            using (var c = Open())
            {
                var e = Assert.Throws<SqlException>(() => new SqlCommand("SELECT * FROM [dbo].[NoSuchTable]", c).ExecuteNonQuery());
                // 208 is SQL Server's number for an invalid object name.
                Assert.Equal(208, e.Number);
                // Equal compares against a boxed int, so the count must come back as a 32-bit
                // integer, and the query must work on the same connection after the failure.
                Assert.Equal(3, new SqlCommand("SELECT COUNT(*) FROM items", c).ExecuteScalar());
                // IDs 1 and 2 match; no value changes, so the expected 2 counts matched rows.
                Assert.Equal(2, new SqlCommand("UPDATE items SET Price = Price WHERE ID < 3", c).ExecuteNonQuery());
            }
        }

        [Fact]
        public void DatePartCaseOperandsOfConcatenationAndDecimalParametersRunAsEntityFrameworkSendsThem()
        {
            using (var c = Open())
            {
                // Row 2 is pencil at price 4, which is not above 5, so C2 is "pencil cheap".
                var command = new SqlCommand("SELECT DATEPART (month, SysDateTime()) AS [C1], [Name] + N' ' + CASE WHEN (Price > 5) THEN N'dear' ELSE N'cheap' END AS [C2], @p AS [C3] FROM [dbo].[Items] WHERE ID = 2", c);
                command.Parameters.Add("@p", SqlDbType.Decimal).Value = 1m;
                using (var r = command.ExecuteReader())
                {
                    Assert.True(r.Read());
                    Assert.Equal((DateTime.Now.Month, "pencil cheap", 1m), (r.GetInt32(0), r.GetString(1), r.GetDecimal(2)));
                }
            }
        }

        [Fact]
        public void ADbContextQueryRunsThroughEntityFramework()
        {
            string start = "pen";
            using (var shop = new StandInShop())
            {
                // The captured local makes EF send "pen" as a parameter; pen and pencil match, and
                // ordering by price (4, then 10.50) gives pencil first.
                Assert.Equal(new[] { "pencil", "pen" }, shop.Items.Where(i => i.Name.StartsWith(start)).OrderBy(i => i.Price).Select(i => i.Name).ToList());
                // Only pen (10.50) and book (99) cost more than 5.
                Assert.Equal(2, shop.Items.Count(i => i.Price > 5));
                // book's 2021 date is the latest.
                Assert.Equal("book", shop.Items.OrderByDescending(i => i.Made).First().Name);
            }
        }
    }

    public class StandInShop : DbContext
    {
        /// <summary>
        /// The DbContext is handed the same connection string as the raw SqlClient tests.
        /// </summary>
        public StandInShop() : base(SqlServerStandInTests.Connection) { }
        public DbSet<StandInItem> Items { get; set; }
    }

    /// <summary>
    /// Without this attribute EF's conventions would map the class to a pluralised table named
    /// after it, not to Items.
    /// </summary>
    [Table("Items")]
    public class StandInItem
    {
        /// <summary>
        /// Taken as the key by EF's naming convention.
        /// </summary>
        public int ID { get; set; }
        public string Name { get; set; }
        public decimal Price { get; set; }
        public DateTime Made { get; set; }
    }

    /// <summary>The SQL Server stand-in on 127.0.0.1:1433 (started by .ci/run, else here), and MariaDB itself.</summary>
    static class StandIn
    {
        public static void Start() => Run(Path.Combine(Repo.Root, "stubs", "SqlServer", "start"), null);

        public static void MariaDb(string sql) => Run("mysql", sql);

        /// <summary>
        /// Input goes to standard input and the stream is closed, so a program reading until end of
        /// input can finish. A non-zero exit throws; from the static constructor this fails every
        /// test in the class.
        /// </summary>
        static void Run(string program, string input)
        {
            var p = Process.Start(new ProcessStartInfo(program) { UseShellExecute = false, RedirectStandardInput = true });
            p.StandardInput.Write(input ?? "");
            p.StandardInput.Close();
            p.WaitForExit();
            if (p.ExitCode != 0) throw new InvalidOperationException(program + " failed");
        }
    }
}
