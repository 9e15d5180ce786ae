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

        private static bool? _applied;

        // The schema runs once on the collection's one server.
        private static bool SchemaApplied()
        {
            if (_applied == null) _applied = DBAccess.ExecuteSqlFile(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "schema.sql"));
            return _applied.Value;
        }

        private SqlConnection Database()
        {
            Assert.True(SchemaApplied());
            var c = new SqlConnection(_db.Server.ConnectionString("FLGL_DB_210500"));
            c.Open();
            return c;
        }

        private static int Exec(SqlConnection c, string sql)
        {
            using (var cmd = new SqlCommand(sql, c)) return cmd.ExecuteNonQuery();
        }

        private static DataTable Fill(SqlConnection c, string sql)
        {
            var t = new DataTable();
            using (var a = new SqlDataAdapter(sql, c)) a.Fill(t);
            return t;
        }

        [Fact]
        public void The_schema_runs_and_the_login_operator_query_finds_an_operator_of_the_unit()
        {
            Assert.True(SchemaApplied());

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

        [Fact]
        public void The_units_file_pages_industry_sync_sets_the_units_IndustryID()
        {
            using (var c = Database())
            {
                Exec(c, "INSERT INTO DD_FLDQJC_IndustryType (IndustryType, IndustryID) VALUES ('化工', 'I7')");
                Exec(c, "INSERT INTO FLDQJC_UnitsFile (UnitID, Industry_Type) VALUES ('U-sync', '化工')");
                // Page_FLDQJC_UnitsFile's 同步行业类别代码 for the unit shown.
                Assert.Equal(1, Exec(c, "Update DQJC_UnitsFile Set DQJC_UnitsFile.IndustryID=DQJC_IndustryType.IndustryID From FLDQJC_UnitsFile DQJC_UnitsFile,DD_FLDQJC_IndustryType DQJC_IndustryType Where DQJC_UnitsFile.Industry_Type=DQJC_IndustryType.IndustryType And DQJC_UnitsFile.UnitID='U-sync'"));
                Assert.Equal("I7", Fill(c, "SELECT IndustryID FROM FLDQJC_UnitsFile WHERE UnitID='U-sync'").Rows[0][0]);
            }
        }

        [Fact]
        public void The_equipment_page_adds_edits_and_deletes_a_record()
        {
            using (var c = Database())
            {
                // FZBG_Equipment's list, BZ_Add's new row, and Equipment_Update's command builder over SELECT * FROM Equipment.
                var basic = Fill(c, "SELECT * FROM Equipment WHERE (unit LIKE '%检测中心%') AND (Type LIKE '%%')  ORDER BY id, Type");
                var row = basic.NewRow();
                row["EquipmentID"] = Guid.NewGuid().ToString();
                row["unit_code"] = "C01";
                row["unit"] = "检测中心";
                basic.Rows.Add(row);
                using (var adapter = new SqlDataAdapter("SELECT * FROM Equipment", c))
                using (new SqlCommandBuilder(adapter))
                {
                    Assert.Equal(1, adapter.Update(basic));
                    row["model"] = "ZC-8";
                    Assert.Equal(1, adapter.Update(basic));
                    row.Delete();
                    Assert.Equal(1, adapter.Update(basic));
                }
            }
        }

        [Fact]
        public void A_lightning_survey_added_on_the_LZDC_page_gets_a_SerialNumber_to_delete_it_by()
        {
            using (var c = Database())
            {
                // Page_LZDC_LZDC's Insert_kcjl, Select_kcjl and Delete_kcjl (the edits match the same way).
                Exec(c, "insert into  FL_LZDC (lightningstroke_Unitname,location_Address,GPS_E,GPS_N,GPS_H,Report_people,Report_people_tel,ReportContent,Report_Date,site_Name,site_Name_tel,site_situationIntroduction,lightningInjured_number,DirectLossAmount,IndirectPecuniaryLossAmount,BuildinglightningProofFacilitietheStatusQuo,Surroundings,EquipmentDamageSituation,LinesLightningProtection,EquipmentGrounded,FieldSamplingName,OtherConditions,DetectionUnit,DetectionUnit_Code,LicenseNumber) values " +
                        "('甲厂', '某路','123.1', '41.2', '10', '张三', '123', '雷击', '2024-05-06', '现场', '456', '', '0', '1000', '0','', '', '', '', '', '', '', '检测中心', 'C01','LZ-1')");
                var rows = Fill(c, "Select * From FL_LZDC Where DetectionUnit_Code='C01' and LicenseNumber='LZ-1'");
                Assert.Equal(1, Exec(c, "Delete From  FL_LZDC WHERE SerialNumber ='" + rows.Rows[0]["SerialNumber"] + "' and LicenseNumber='LZ-1'"));
            }
        }
    }
}
