using System;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using ExecuteSqlFile;
using Xunit;

namespace CsTests
{
    // The suite's schema (005_torlanix/src/database/schema.sql), run as part 009 runs a file, on the SQL Server stand-in.
    [Collection(SqlServerFixture.Name)]
    public class SchemaTests
    {
        private readonly SqlServerFixture _db;

        public SchemaTests(SqlServerFixture db) { _db = db; }

        [Fact]
        public void The_schema_runs_and_the_login_operator_query_finds_an_operator_of_the_unit()
        {
            Assert.True(DBAccess.ExecuteSqlFile(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "schema.sql")));

            string unit = "示例防雷检测中心", licenceNumber = "LN-0001";
            using (var c = new SqlConnection(_db.Server.ConnectionString("FLGL_DB_210500")))
            {
                c.Open();
                using (var insert = new SqlCommand("INSERT INTO Limits_User (UserID, Name, Password, Unit, LicenseNumber) VALUES (@id, @name, @pwd, @unit, @licence)", c))
                {
                    insert.Parameters.AddWithValue("@id", Guid.NewGuid().ToString());
                    insert.Parameters.AddWithValue("@name", "admin");
                    insert.Parameters.AddWithValue("@pwd", "secret");
                    insert.Parameters.AddWithValue("@unit", unit);
                    insert.Parameters.AddWithValue("@licence", licenceNumber);
                    insert.ExecuteNonQuery();
                }

                // Window_Login's operator query, with global_sql as SYS_IsRegister sets it.
                string global_sql = " and LicenseNumber='" + licenceNumber + "'";
                string the_sql1 = "Select * From Limits_User Where Unit='" + unit + "' and LicenseNumber='" + licenceNumber + "'" + global_sql;
                var operators = new DataTable();
                using (var query = new SqlDataAdapter(the_sql1, c)) query.Fill(operators);

                Assert.Equal(1, operators.Rows.Count);
                Assert.Equal("admin", operators.Rows[0]["Name"]);
                Assert.Equal("secret", operators.Rows[0]["Password"]);
            }
        }
    }
}
