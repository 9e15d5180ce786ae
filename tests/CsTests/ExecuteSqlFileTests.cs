/*
 * Runs DBAccess.ExecuteSqlFile against a StandInServer that the xUnit collection fixture starts
 * once, creates two tables on and points DBAccess at. Each case writes a script to a temporary
 * file and runs it. It then reads the named table back over its own connection to check which rows
 * the run left.
 */
using System;
using System.Data.SqlClient;
using System.IO;
using ExecuteSqlFile;
using SqlServerStandIn;
using Xunit;

namespace CsTests
{
    // DBAccess keeps one connection for the process, so one stand-in server serves every case here and in SchemaTests.
    [CollectionDefinition(SqlServerFixture.Name)]
    public sealed class SqlServerCollection : ICollectionFixture<SqlServerFixture> { }

    public sealed class SqlServerFixture : IDisposable
    {
        public const string Name = "SQL Server stand-in";

        public readonly StandInServer Server = new StandInServer();

        public SqlServerFixture()
        {
            Server.Execute("CREATE TABLE job_ok (batch INT, name NVARCHAR(20)); CREATE TABLE job_fail (batch INT, name NVARCHAR(20))");
            // The host is given as "address,port", SQL Server's form for a port; DBAccess must be
            // set before any case runs a file.
            DBAccess.iniconstr("127.0.0.1," + Server.Port, "jobs", "u", "p");
        }

        public void Dispose() { Server.Dispose(); }
    }

    [Collection(SqlServerFixture.Name)]
    public class ExecuteSqlFileTests
    {
        private readonly SqlServerFixture _db;

        public ExecuteSqlFileTests(SqlServerFixture db) { _db = db; }

        [Fact]
        public void ExecuteSqlFile_answers_false_for_a_file_that_does_not_exist()
        {
            // A fresh Guid in the name makes sure that no such file exists.
            string missing = Path.Combine(Path.GetTempPath(), "no_such_script_" + System.Guid.NewGuid().ToString("N") + ".sql");
            Assert.False(DBAccess.ExecuteSqlFile(missing));
        }

        private bool RunFile(string text)
        {
            // The finally deletes the file even when the run throws.
            string file = Path.GetTempFileName();
            try
            {
                File.WriteAllText(file, text);
                return DBAccess.ExecuteSqlFile(file);
            }
            finally { File.Delete(file); }
        }

        private string Rows(string table)
        {
            using (var c = new SqlConnection(_db.Server.ConnectionString("jobs")))
            using (var cmd = new SqlCommand("SELECT name FROM " + table + " ORDER BY batch, name", c))
            {
                c.Open();
                string all = "";
                using (var r = cmd.ExecuteReader()) while (r.Read()) all += r.GetString(0) + ";";
                return all;
            }
        }

        [Fact]
        public void ExecuteSqlFile_runs_every_batch_of_a_file()
        {
            Assert.True(RunFile("INSERT INTO job_ok (batch, name) VALUES (1, 'a')\r\n\r\nGO\r\n" +
                                "INSERT job_ok (batch, name) VALUES (2, N'b')\r\nINSERT job_ok (batch, name) VALUES (2, 'c')\r\nGO\r\n" +
                                "UPDATE job_ok SET name = 'd' WHERE batch = 1\r\n"));
            // Batch 1 inserts (1,'a'), batch 2 inserts (2,'b') and (2,'c'), and batch 3 renames
            // batch 1's row to 'd'; ordered by batch and then by name, that reads d;b;c;.
            Assert.Equal("d;b;c;", Rows("job_ok"));
        }

        [Fact]
        public void ExecuteSqlFile_rolls_back_every_batch_when_one_fails()
        {
            Assert.False(RunFile("INSERT INTO job_fail (batch, name) VALUES (1, 'a')\r\nGO\r\nINSERT INTO no_such_table VALUES (2)\r\nGO\r\n"));
            // The failing second batch must undo the first batch's insert too, so job_fail is left
            // empty.
            Assert.Equal("", Rows("job_fail"));
        }
    }
}
