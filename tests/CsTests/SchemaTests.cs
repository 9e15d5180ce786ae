/*
 * Checks that schema.sql, run once through DBAccess.ExecuteSqlFile on the collection's shared
 * server, builds tables in database FLGL_DB_210500 that the application's own SQL can work
 * against. Cases reach the database through their own SqlConnections. They either send raw
 * statements through Exec and Fill, or, in AddChangeDelete, use the insert, update and delete that
 * a SqlCommandBuilder makes over a grid's SELECT. Rows stay on the server between cases, so the
 * cases key their rows by their own licence numbers, codes or fresh Guids, and the builder cases
 * delete what they add.
 */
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

        /// <summary>
        /// Null until the schema has run, then its result. It is static because xUnit makes a new
        /// instance of the class for each case, so the script runs once for the class.
        /// </summary>
        private static bool? _applied;

        // The schema runs once on the collection's one server.
        private static bool SchemaApplied()
        {
            // schema.sql is read from the test output folder, so it must be copied there. A false
            // result is kept as well, so after a failed run later cases fail their Assert at once
            // rather than running the script again.
            if (_applied == null) _applied = DBAccess.ExecuteSqlFile(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "schema.sql"));
            return _applied.Value;
        }

        private SqlConnection Database()
        {
            // Asserting first makes a case fail here, on a schema that did not run, rather than
            // later on a missing table.
            Assert.True(SchemaApplied());
            // DBAccess ran the script while connected to "jobs", so the script itself has to leave
            // its tables in this database.
            var c = new SqlConnection(_db.Server.ConnectionString("FLGL_DB_210500"));
            c.Open();
            return c;
        }

        private static int Exec(SqlConnection c, string sql)
        {
            // Returns the number of rows affected, which the cases assert on.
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
            // This case opens its own connection instead of using Database, so it asserts the
            // schema itself first.
            Assert.True(SchemaApplied());

            string unit = "示例防雷检测中心", licenceNumber = "LN-0001";
            using (var c = new SqlConnection(_db.Server.ConnectionString("FLGL_DB_210500")))
            {
                c.Open();
                // Only the columns the login query reads are given; the insert succeeding shows
                // that the rest take defaults or allow NULL.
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
                // With global_sql the licence condition appears twice, which still matches only
                // the row inserted above; no other case writes this unit with LN-0001.
                string the_sql1 = "Select * From Limits_User Where Unit='" + unit + "' and LicenseNumber='" + licenceNumber + "'" + global_sql;
                var operators = new DataTable();
                using (var query = new SqlDataAdapter(the_sql1, c)) query.Fill(operators);

                Assert.Equal(1, operators.Rows.Count);
                // Name and Password come back as strings, which Assert.Equal compares with the
                // expected strings.
                Assert.Equal("admin", operators.Rows[0]["Name"]);
                Assert.Equal("secret", operators.Rows[0]["Password"]);
            }
        }

        [Fact]
        public void The_units_file_pages_industry_sync_sets_the_units_IndustryID()
        {
            using (var c = Database())
            {
                // A fresh Guid as UnitID keeps the UPDATE below to this one row.
                string unit = Guid.NewGuid().ToString();
                // The type table maps the industry name 化工 to the code I7, which the sync copies
                // onto the unit.
                Exec(c, "INSERT INTO DD_FLDQJC_IndustryType (IndustryType, IndustryID) VALUES ('化工', 'I7')");
                Exec(c, "INSERT INTO FLDQJC_UnitsFile (UnitID, Industry_Type) VALUES ('" + unit + "', '化工')");
                // Page_FLDQJC_UnitsFile's 同步行业类别代码 for the unit shown.
                Assert.Equal(1, Exec(c, "Update DQJC_UnitsFile Set DQJC_UnitsFile.IndustryID=DQJC_IndustryType.IndustryID From FLDQJC_UnitsFile DQJC_UnitsFile,DD_FLDQJC_IndustryType DQJC_IndustryType Where DQJC_UnitsFile.Industry_Type=DQJC_IndustryType.IndustryType And DQJC_UnitsFile.UnitID='" + unit + "'"));
                // The UPDATE joins the unit to the type row on the industry name, under the
                // aliases the page uses. It touches one row and leaves IndustryID I7 on it.
                Assert.Equal("I7", Fill(c, "SELECT IndustryID FROM FLDQJC_UnitsFile WHERE UnitID='" + unit + "'").Rows[0][0]);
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
                // A separate adapter over the whole table. The command builder makes its INSERT,
                // UPDATE and DELETE from this SELECT, and for the UPDATE and DELETE it needs a
                // primary key or unique column in Equipment.
                using (var adapter = new SqlDataAdapter("SELECT * FROM Equipment", c))
                using (new SqlCommandBuilder(adapter))
                {
                    // Update inserts the Added row and then marks it Unchanged, so the next change
                    // is sent as an UPDATE and the delete as a DELETE, each of one row.
                    Assert.Equal(1, adapter.Update(basic));
                    row["model"] = "ZC-8";
                    Assert.Equal(1, adapter.Update(basic));
                    row.Delete();
                    Assert.Equal(1, adapter.Update(basic));
                }
            }
        }

        // Through a command builder over the grid's SELECT: adds a row carrying the given "column=value"s, saves it,
        // sets the changed "column=value" and saves, then deletes the row and saves. A column given without a value
        // is a key the table numbers itself, read back after the add.
        private static void AddChangeDelete(SqlConnection c, string select, string change, params object[] columns)
        {
            // The command builder attaches itself to the adapter and makes the insert, update and
            // delete commands from the grid's SELECT.
            using (var adapter = new SqlDataAdapter(select, c))
            using (new SqlCommandBuilder(adapter))
            {
                var rows = new DataTable();
                // Filling first gives the table the SELECT's columns, along with whatever rows the
                // SELECT already matches.
                adapter.Fill(rows);
                var row = rows.NewRow();
                bool numbered = false;
                // Each argument is a "column=value" string or an array of them, so the item and
                // charge groups can be passed whole; any other argument type throws on the cast. A
                // bare column name sets nothing and marks a key that the table numbers itself.
                foreach (var group in columns)
                    foreach (string column in group as string[] ?? new[] { (string)group })
                        if (column.Contains("=")) Set(row, column); else numbered = true;
                rows.Rows.Add(row);
                // Only the new row is Added, so Update sends a single INSERT.
                Assert.Equal(1, adapter.Update(rows));
                // The INSERT does not bring the server's number back into the DataRow, so without
                // a refill the UPDATE and DELETE would look for a row with an empty key. Rows[0]
                // is taken as the added row, so the SELECT must match only that row, as it does
                // with TaskId T-33.
                if (numbered)
                {
                    rows.Clear();
                    adapter.Fill(rows);
                    row = rows.Rows[0];
                }
                // The change must contain "=". Update and delete compare the row's original values
                // in their WHERE, and an Update that touches no row throws DBConcurrencyException
                // before the Assert is reached.
                Set(row, change);
                Assert.Equal(1, adapter.Update(rows));
                row.Delete();
                Assert.Equal(1, adapter.Update(rows));
            }
        }

        private static void Set(DataRow row, string columnAndValue)
        {
            // Splits at the first "=", so the value may be empty ("HiddenDangerItem=" gives an
            // empty string) or may contain further "=" signs.
            int split = columnAndValue.IndexOf('=');
            row[columnAndValue.Substring(0, split)] = columnAndValue.Substring(split + 1);
        }

        [Fact]
        public void The_grids_saved_through_a_command_builder_add_change_and_delete_their_rows()
        {
            // Each call gives a new Guid string, so key columns such as TestItemID differ on every
            // row added.
            Func<string> id = () => Guid.NewGuid().ToString();
            // The branch Guid keeps the report-state SELECT below to the row that call adds.
            string branch = id();
            // Dates are written as text in yyyy-MM-dd form for SQL Server to convert.
            string now = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), today = DateTime.Now.ToString("yyyy-MM-dd");
            // The test item and charge columns the test item grids copy from row to row.
            string[] item = { "ItemCategory2=接闪器", "TestItem=接闪带", "TestStandard=GB 50057", "MeasureValue=0.5", "TestItemUnit=Ω" };
            // The item and charge groups are passed as arrays to several calls below, and
            // AddChangeDelete flattens them.
            string[] charge = { "ChargeTag=0", "ChargeItem=--", "ChargeUnit=--", "IsCalculatedHeight=0", "TestItemHeight=1", "IsCalculatedEnvironment=0",
                                "ItemEnvironment=1", "ChargeStandard=0", "ChargeStandardID=0", "ChargeUnitPrice=0" };
            // Every AddChangeDelete call deletes the row it added, so these tables are left as
            // they were for the other cases.
            using (var c = Database())
            {
                // FLDQJC's template rows (and the ProtectionGrade the charge editor reads) and Window_FLDQJC_ReportManage's grid.
                AddChangeDelete(c, "SELECT   *  FROM      FLDQJC_TestItem WHERE   SerialNumber= 'S-33'  order by SequenceNumber", "MeasureValue=0.8",
                    "TestItemID=" + id(), "Serialnumber=S-33", "SequenceNumber=1", item, charge, "TemplateTag=0", "SiteYearID=SY-33", "GreatTime=" + now,
                    "LicenseNumber=LN-33", "ProtectionGrade=第三类");
                // The report manager's new hidden dangers.
                AddChangeDelete(c, "SELECT   *  FROM  FLDQJC_TestHiddenDanger WHERE   SerialNumber= 'S-33'  order by YHSequenceNumber", "RecheckResult=合格",
                    "HiddenDangerID=" + id(), "SiteYearID=SY-33", "HiddenDangerItem=接闪带", "TestStandard1=GB 50057", "GreatTime=" + now, "SerialNumber=S-33",
                    "YHSequenceNumber=1", "RecheckResult=不合格", "RecheckDate=--", "RecheckValue=--", "LicenseNumber=LN-33");
                // The report state page's 办结 of the chosen reports.
                AddChangeDelete(c, "SELECT * FROM FLDQJC_BasicInformation WHERE  DetectionUnit_Code = 'C-33' AND BranchID = '" + branch + "' AND CurrentStatus <>'' AND Test_Year = '2024' ", "Choice=False",
                    "SerialNumber=S-33", "LicenseNumber=LN-33", "DetectionUnit_Code=C-33", "BranchID=" + branch, "Test_Year=2024", "Choice=True", "GetDate=" + today,
                    "GetPerson=李四", "ResponSiblePerson=王五", "GetNotes=--", "CurrentStatus=已办结", "CurrentStatusTag=13", "Operator=admin", "UploadTag=-1");
                // The acceptance page's added test items, and the charges its editor reads.
                AddChangeDelete(c, " SELECT   *  FROM      FLYSJC_TestItem WHERE   (SerialNumber = 'S-33')  ORDER BY SequenceNumber", "MeasureValue=0.8",
                    "TestItemID=" + id(), "SerialNumber=S-33", "GreatTime=" + now, "ItemID=I-33", "SequenceNumber=1", item, charge, "TemplateTag=0",
                    "LicenseNumber=LN-33", "uploadtag=1");
                // HiddenDangerItem and TestStandard1 are set to empty strings rather than left
                // NULL.
                AddChangeDelete(c, "SELECT   *  FROM      FLYSJC_TestHiddenDanger WHERE   SerialNumber= 'S-33'  order by YHSequenceNumber", "RecheckResult=合格",
                    "HiddenDangerID=" + id(), "HiddenDangerItem=", "TestStandard1=", "GreatTime=" + now, "SerialNumber=S-33", "YHSequenceNumber=1",
                    "RecheckResult=不合格", "RecheckDate=--", "RecheckValue=--", "ItemID=I-33", "LicenseNumber=LN-33", "uploadtag=-1");
                // Page_TypeSet's new report types (the parameter page's SELECT of the same kind).
                AddChangeDelete(c, "SELECT  * FROM DD_ReportType where ReportType='定期检测' ", "ReportTypeName=防雷装置定期检测报告",
                    "ReportTypeID=1", "ReportType=定期检测", "ReportTypeName=", "ReportType_Tag=", "ReportTemplate=", "ReportTitleName=", "TestItem_IndexID=" + id());
                // Page_Site_Type's public and private items, and the index rows of Window_Sitetype_View.
                AddChangeDelete(c, "Select * From DD_ReportType_TestItem_public where 1=1  order by SequenceNumber", "MeasureValue=0.8",
                    "TestItemID=" + id(), "SequenceNumber=1", "GroupID=" + id(), "ReportTypeID=RT-33", item, charge, "GreatTime=" + now, "TempLateTag=0",
                    "LicenseNumber=LN-33", "TestItemNumber=0", "uploadtag=-1");
                // The private items take the public items' columns plus ReportTypeName and
                // SiteYearID.
                AddChangeDelete(c, "Select * From DD_ReportType_TestItem_private Where ReportTypeID = 'RT-33'    order by SequenceNumber", "MeasureValue=0.8",
                    "TestItemID=" + id(), "SequenceNumber=1", "GroupID=" + id(), "ReportTypeID=RT-33", item, charge, "GreatTime=" + now, "TempLateTag=0",
                    "LicenseNumber=LN-33", "ReportTypeName=防雷装置定期检测报告", "SiteYearID=SY-33", "TestItemNumber=0", "uploadtag=-1");
                // ID is a bare name, so the table numbers the row. The row is read back by
                // ReportTypeID RT-33, which only this call writes to the index table, and
                // SequenceNumber then goes from 1 to 2.
                AddChangeDelete(c, "Select * From DD_ReportType_TestItem_Index Where ReportTypeID = 'RT-33'  order by SequenceNumber", "SequenceNumber=2",
                    "ID", "GroupID=" + id(), "ReportTypeID=RT-33", "SequenceNumber=1", "TestItem=接闪带", "Is_Group=否", "ItemCategory2=接闪器");
                // The new row has no LicenseNumber, so it does not match the SELECT. That does not
                // matter here: no refill is needed, and the same DataRow is updated and deleted.
                AddChangeDelete(c, "Select * From DD_FLDQJC_IndustryTypeGroup where LicenseNumber='LN-33'", "Industry_Type=化工",
                    "ID=" + id(), "Number=1");
                // The flow time limits (rows of a business type and licence).
                AddChangeDelete(c, "SELECT   *  FROM      DD_FlowStatus WHERE   BusinessType= '定期检测' and LicenseNumber='LN-33' order by SortID", "TimeLimit=5",
                    "ID", "BusinessType=定期检测", "LicenseNumber=LN-33", "TimeLimit=3", "DelayLimit=2");
                // The design review's contents, bases, comments and additional material.
                AddChangeDelete(c, " SELECT * FROM SJSH_tblContent WHERE (SubItemID = 'SI-33')   order by TempLateID", "DesignS=--",
                    "ContentID=" + id(), "SubItemID=SI-33", "GreatTime=" + now, "SubItemNO=1", "ItemID=I-33", "LicenseNumber=LN-33");
                // These SELECTs filter on ItemID I-33 (the content table above on SubItemID
                // SI-33). Each row carries a fresh Guid key, so none of them is refilled.
                AddChangeDelete(c, "select * from SJSH_tblBasis where ItemID='I-33'  order by SequenceNo", "BasisName=GB 50343",
                    "BasisID=" + id(), "ItemID=I-33", "ItemNo=N-33", "SequenceNumber=1", "BasisType=相关技术规范", "BasisName=GB 50057", "ExecutionDate=" + now,
                    "DetectionUnit_Code=C-33", "LicenseNumber=LN-33", "SequenceNo=1");
                AddChangeDelete(c, "SELECT  *  FROM SJSH_tblComments WHERE   ItemID = 'I-33'  ORDER BY SequenceNumber", "Comments=符合",
                    "CommentsID=" + id(), "ItemID=I-33", "GreatTime=" + now, "ItemNo=N-33", "SubItemContent=接闪器", "Comments=--", "Result=--", "Operator=admin",
                    "LicenseNumber=LN-33", "SequenceNumber=1", "CDrawingNumber=--", "MComments=--", "CommentsDate=" + today, "ItemName=甲厂",
                    "DetectionUnit_Code=C-33", "ItemDescribe=--", "DetectionUnit=检测中心", "upload_machine=PC-33");
                AddChangeDelete(c, "SELECT * FROM SJSH_tblAdditionalMaterial WHERE ItemID = 'I-33'  ORDER BY SequenceNumber", "MaterialName=接地图",
                    "AddID=" + id(), "SequenceNumber=1", "ItemID=I-33", "ItemNo=N-33", "ItemName=甲厂", "GreatTime=" + now, "Operator=admin", "LicenseNumber=LN-33",
                    "MaterialName=--", "AdditionalDate=" + today, "DetectionUnit_Code=C-33", "ItemDescribe=--", "DetectionUnit=检测中心", "upload_machine=PC-33");
                // The equipment page's 申领 of an instrument, and the site its box names.
                AddChangeDelete(c, "SELECT  * FROM      Equipment_Management where (DetectionUnit_Code = 'C-33') AND (State = '2') AND (Group_NO LIKE '%检测一部%')  ORDER BY Group_NO, EquipmentName", "UnitNameOrSiteName=甲厂",
                    "EM_ID=" + id(), "EquipmentID=E-33", "Group_NO=检测一部", "BarCode=B-33", "StateGetPerson=admin", "StateGetTime=" + now, "EquipmentName=接地电阻仪",
                    "EquipmentNumber=1", "DetectionUnit=检测中心", "DetectionUnit_Code=C-33", "State=2", "OutPerson=李四", "LicenseNumber=LN-33");
                // The quality inspection and record windows' added entries.
                foreach (string table in new[] { "Public_Quality_inspection", "Public_Record_P" })
                    AddChangeDelete(c, "SELECT   *  FROM      " + table + " WHERE   ReportNumber= 'S-33' and LicenseNumber='LN-33'", "the_error_content=编号错误",
                        "ID=" + id(), "CreateTime=" + now, "Handler=admin", "FlowName=审核", "ReportNumber=S-33", "the_error_content=--",
                        "matter_of_principle=0", "Not_matter_of_principle=0", "LicenseNumber=LN-33");
                // The work plan's helpers and the report counters.
                AddChangeDelete(c, "SELECT  * FROM DwTaskHelper Where TaskId='T-33'   ORDER BY CreateTime Desc", "HelperName=王五",
                    "ID", "TaskId=T-33", "HelperName=李四", "CreateTime=" + now);
                // As with DwTaskHelper above, the bare ID makes the row be read back after the
                // add, here by LicenseNumber LN-33; CurrentNumber then goes from 7 to 8.
                AddChangeDelete(c, "SELECT * FROM Public_SerialNumber where  LicenseNumber='LN-33'", "CurrentNumber=8",
                    "ID", "BusinessType=定期检测", "CurrentNumber=7", "LicenseNumber=LN-33");

                // Window_Public_CAD's first save of a drawing.
                using (var insert = new SqlCommand("insert into  Public_FileStore  (filetype,serialnumber ,filename,CreatorName, DetectionUnit_Code,SiteYearID,BusinessType,BusinessSubType,BusinessSubType1,cadimage,LicenseNumber) values ('AutoCAD文件','S-33','cadimage','admin','C-33','SY-33','定期检测','报告管理','检测报告',@imgDataT,'LN-33')", c))
                {
                    // The byte array parameter carries the drawing as binary data into the
                    // cadimage column.
                    insert.Parameters.AddWithValue("@imgDataT", new byte[] { 1, 2, 3 });
                    Assert.Equal(1, insert.ExecuteNonQuery());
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
                // The INSERT gives no SerialNumber, so the schema must supply one. The row is
                // found by code C01 and licence LZ-1, which only this case writes.
                var rows = Fill(c, "Select * From FL_LZDC Where DetectionUnit_Code='C01' and LicenseNumber='LZ-1'");
                // Deleting by the SerialNumber read back must remove exactly this row.
                Assert.Equal(1, Exec(c, "Delete From  FL_LZDC WHERE SerialNumber ='" + rows.Rows[0]["SerialNumber"] + "' and LicenseNumber='LZ-1'"));
            }
        }

        [Fact]
        public void The_ids_the_code_takes_into_a_Guid_come_back_as_Guids_and_IsEnable_as_the_Boolean_of_IsChecked()
        {
            // global_sql repeats the licence filter in the WHEREs below, as the queries there
            // append it; LN-38 is used by no other case.
            string global_sql = " and LicenseNumber='LN-38'", now = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), testDate = "2024-05-06";
            // One three-byte array serves as every image value in this case.
            var image = new byte[] { 1, 2, 3 };
            using (var c = Database())
            {
                // 操作员帐号及权限管理: Window_System_Limits' new operator, System_Limits' new group and MainWindow's Button_AddGroup giving it to the
                // operator, each read back with its grid's query into the Guid that the grids' double-clicks and the group buttons take.
                Exec(c, "INSERT Into Limits_User (UserID,DepartmentID,DepartmentName,Name,Post,Unit,Password,CreatTime,GreatorID,DetectionUnit_Code,DetectionUnit,Personal_ID,LicenseNumber) values ('" + Guid.NewGuid().ToString() + "'," +
                        "NULL,'','张三','检测员','乙检测站','123456','" + now + "'," + "NULL,'C-38','乙检测站','','LN-38')");
                // AND binds before OR, so a row matches either by unit and name, or by name,
                // detection unit code and licence. Of the rows the cases add, only this user
                // matches either way, and it is read as Rows[0].
                DataRow user = Fill(c, "Select * From Limits_User Where Unit Like '%乙检测站%' and Name LIKE '%%' OR Name LIKE '%%' and DetectionUnit_Code ='C-38'" + global_sql + " Order by id").Rows[0];
                // UserID was inserted as a Guid string but comes back as a Guid, so the column is
                // uniqueidentifier; a string column would make the cast throw.
                Guid userId = (Guid)user["UserID"];
                Exec(c, "INSERT Into Limits_Group (GroupID,GroupName,GroupDescription,GreatorID,GreatorName,CreateTime,LicenseNumber) values ('" + Guid.NewGuid().ToString() + "','检测员组','检测报告的录入',NULL,'管理员','" + now + "','LN-38') ");
                // DataTable.Select picks the group out of the whole ordered list in memory by its
                // name.
                DataRow group = Fill(c, "SELECT * FROM Limits_Group where 1=1 ORDER BY SingleOrder").Select("GroupName='检测员组'")[0];
                Guid groupId = (Guid)group["GroupID"];
                // Both ids go back in as their string forms.
                Exec(c, "Insert into Limits_UserGroupRelation (UserID,UserName,GroupID,GroupName,GroupDescription,GreatorID,GreatorName,CreateTime,LicenseNumber) values ('" + userId.ToString() + "','张三','" + group["GroupID"].ToString() +
                        "','检测员组','检测报告的录入','" + Guid.NewGuid().ToString() + "','管理员','" + now + "','LN-38')");
                DataRow relation = Fill(c, "SELECT * FROM Limits_UserGroupRelation WHERE UserID = '" + userId.ToString() + "'" + global_sql + " ORDER BY GroupName").Rows[0];
                // The relation's ids read back equal to the Guids read above, so those columns are
                // uniqueidentifier too.
                Assert.Equal(groupId, (Guid)relation["GroupID"]);
                Assert.Equal(userId, (Guid)relation["UserID"]);

                // The units file's new unit and branch, and Page_FLDQJC_ReportManage's new report on a site of the branch, read back as the test-state
                // page fills its unit and branch grids and as the report-state page finds the branch's reports; the Guids are taken as the test-state,
                // report-state and report-statistics pages take them from those grids.
                string unit = Guid.NewGuid().ToString(), branch = Guid.NewGuid().ToString(), site = Guid.NewGuid().ToString();
                // Most columns get empty strings, the dates get NULL, and ISClosing gets the
                // string 'False', which SQL Server converts when the column is bit.
                Exec(c, "INSERT INTO FLDQJC_UnitsFile (UnitID,CreateTime,EntryPersonnel,UnitName,AdministrativeUnit,CertificateNumber,ORGCode,UnitNature,IndustryID,Industry_Type,BusinessScope,DangerousSource,Product,RegisteredCapital,Province,City,District,Address,ZIP,GPS_E,GPS_N,GPS_H,Corporation,CorporationPost, Corporation_TEL,Corporation_TEL1,SafetyOfficer,SafetyOfficerPost,SafetyOfficer_TEL,SafetyOfficer_TEL1,ContactPerson,ContactPersonPost,ContactPerson_TEL,ContactPerson_TEL1,Email,BuildDate,ISClosing,ClosingTime,UnitOverview,PersonnelNumbers,BuildingHighest,BuildingArea,FloorArea,LPSafeDuty,LWReceiving,RiskEvaluation,CheckORacceptance,LPSInstall,LDEP,DisasterHistory,SafeEducation,LSWfile,BranchNumber,SiteNumber,State_Change_Info,DepartmentID,DepartmentName,DetectionUnit,DetectionUnit_Code,TestMark,State,LicenseNumber) values ( '"
                        + unit + "','" + now
                        + "','张三','甲厂','','','','','' ,'','','','','','','','','','','','','','','', '','','','','','','','','','','',NULL,'False',NULL,'','','','','', '','','','','','','','','',NULL,'','','','','乙检测站','C-38','1','','LN-38')");
                Exec(c, "INSERT INTO FLDQJC_UnitsFile_Branch (BranchID,BrName,CreateTime,EntryPersonnel,BranchTag,UnitID,City,District,BrAddress,BrDangerousSource,BranchTypeID,Branch_Type,BrZIP,BrEmail,BrGPS_E,BrGPS_N,BrGPS_H,BrSafetyOfficer,BrSafetyOfficerPost,BrSafetyOfficer_TEL,BrSafetyOfficer_TEL1,BrContactPerson,BrContactPersonPost,BrContactPerson_TEL,BrContactPerson_TEL1,BrProduct, BrOverview,BrBuildDate,BrISClosing,BrClosingTime,BrLPSInstall,DepartmentID,DepartmentName,SiteNumber,BRDepartment,State,State_Change_Info,DetectionUnit,DetectionUnit_Code,TestMark,LicenseNumber) values ( '"
                        + branch + "','一车间','" + now + "','张三','','" + unit + "','','','' ,'','','','','','','','','','','','','','','', '','','',NULL,'False',NULL,'','','','','','','','乙检测站','C-38','1','LN-38')");
                // Test_Year is year(getdate()) and CurrentStatus is non-empty, which is what the
                // report query below filters on; BarCodeImage gets the image parameter.
                using (var insert = new SqlCommand("INSERT INTO FLDQJC_BasicInformation (SiteID,UnitID,UnitName,BranchID,BranchName,SiteName,SiteNature,SiteTypeID,SiteType,DetectionCycle,AdministrativeArea,City,District,SiteAddress,SiteGPS_E,SiteGPS_N,SiteGPS_H,Environment,Scale,SiteOverview,SiteNotes,SiteBuildDate,SiteIsClosing,SiteClosingTime,SiteProduct,SiteDangerousSource, LightningFrequency,ProtectionGrade,TotalFloor,TheFloor,DetectionUnit,DetectionUnit_Code,TestMark,Test_Year,SerialNumber,ReportTypeName,IndustryID,Industry_Type,BranchTypeID,Branch_Type,BarCode,BarCodeImage,CreateTime, DataAddnew_Operator,DataAddnew_StartTime,Province,BrSafetyOfficer,BrSafetyOfficer_TEL,BrSafetyOfficer_TEL1,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1,TestDate,TestNature,ValidDate,TestResult,TestCost_Account,DangerNotice,FJ_number,LastRecheckDate,WeatherState,SoilState,SoilResistivity,TestCondition,TestBasis,TestEquipment,TestPeroration,Jianyi,Notes,TestPopedom,TestHead,TestPerson,Operator,CurrentStatusTag,CurrentStatus,FlowName,submittime,BrandType,ProductName,CarType,RegistryDate,VehicleCode,FullyMass,GeneralMass,LPZ,JF_MJ,LockTag,The_tester,The_Read_Person,The_Write_Person,The_Draw_Person,The_head_of_unit,The_Test_Car,The_Driver,LicenseNumber)Values('"
                                              + site + "','" + unit + "','甲厂','" + branch
                                              + "','一车间','一号楼','','','','一年','' ,'','','','','','','','','','','','','','','', '','','','','乙检测站','C-38',1,year(getdate()),'S-38','定期检测','','','','','D-38',@imgDataT,'" + now + "','张三','"
                                              + now + "','', '','','','','','','" + testDate + "','','','合格','','','','','','','','','','','','','','','','','张三','1','数据整理','等待审核','" + now
                                              + "','','','',NULL ,'','','', '', '','00100001000010000100001000010000100001000010000100001000010000100','','','','','','','','LN-38')", c))
                {
                    insert.Parameters.AddWithValue("@imgDataT", image);
                    Assert.Equal(1, insert.ExecuteNonQuery());
                }
                // SortID DESC puts the newest row first, though the unit Guid alone already picks
                // this row.
                DataRow unitRow = Fill(c, "SELECT * FROM FLDQJC_UnitsFile WHERE  UnitID ='" + unit + "' " + global_sql + " ORDER BY SortID DESC").Rows[0];
                Guid unitId = (Guid)unitRow["UnitID"];
                // new Guid(unit) parses the inserted string, so the equality shows that the id
                // round-trips.
                Assert.Equal(new Guid(unit), unitId);
                DataRow branchRow = Fill(c, "SELECT * FROM FLDQJC_UnitsFile_Branch WHERE UnitID ='" + unitId.ToString() + "' " + global_sql + " ORDER BY SortID DESC").Rows[0];
                Guid branchId = (Guid)branchRow["BranchID"];
                Assert.Equal(new Guid(branch), branchId);
                // The branch's UnitID reads back as the unit's Guid, which ties the branch to the
                // unit.
                Assert.Equal(unitId, (Guid)branchRow["UnitID"]);
                // DateTime.Now.Year as text is compared with the year(getdate()) written on
                // insert.
                DataRow report = Fill(c, "SELECT * FROM FLDQJC_BasicInformation WHERE  DetectionUnit_Code = 'C-38' AND BranchID = '" + branchId.ToString() + "' AND CurrentStatus <>'' AND Test_Year ='" + DateTime.Now.Year + "' " + global_sql).Rows[0];
                Assert.Equal(unitId, (Guid)report["UnitID"]);

                // A flow step of DD_FlowStatus (configuration the code reads, written here with its FlowID as a GUID parameter), read as a new
                // design-review project's flow record reads it.
                var flow = Guid.NewGuid();
                // FlowID is passed as a Guid parameter, which goes to the server as
                // uniqueidentifier.
                using (var insert = new SqlCommand("INSERT INTO DD_FlowStatus (FlowID, BusinessType, BusinessSubType, BusinessSubType1, CurrentStatusTag, FlowName, CurrentStatus, LicenseNumber) " +
                                                   "VALUES (@flow, @type, @subType, @subType1, @tag, @name, @status, @licence)", c))
                {
                    object[] values = { "@flow", flow, "@type", "设计审核", "@subType", "项目管理", "@subType1", "新建项目", "@tag", "1", "@name", "创建任务", "@status", "数据整理", "@licence", "LN-38" };
                    // The array holds name and value pairs: its 16 entries give 8 parameters, with
                    // the names at i = 0, 2, 4 and so on.
                    for (int i = 0; i < values.Length; i += 2) insert.Parameters.AddWithValue((string)values[i], values[i + 1]);
                    Assert.Equal(1, insert.ExecuteNonQuery());
                }
                DataRow step = Fill(c, "select * from DD_FlowStatus where businesstype='设计审核' and businesssubtype='项目管理' and businesssubtype1='新建项目' and CurrentStatusTag='1' and LicenseNumber='LN-38'" + global_sql).Rows[0];
                // The column is asked for as FlowId; DataRow lookup falls back to a
                // case-insensitive match, so it finds FlowID.
                Assert.Equal(flow, (Guid)step["FlowId"]);

                // The electronic signature's save (signature 1 added with 启用电子签名 ticked, signature 2 saved with it unticked), each read back into
                // IsChecked, and the approval window's filter on the enabled signatures.
                using (var insert = new SqlCommand("Insert into DD_ElectronicSignature(id,CreateTime,Name,IDcard_Number,ElectronicSignature_IDcode1,ElectronicSignature_Image1,IsEnable,LicenseNumber) values('" + Guid.NewGuid().ToString() + "','" + now +
                                                   "','张三','210100199001010011','SIG-1',@imgDataT,'True','LN-38')", c))
                {
                    insert.Parameters.AddWithValue("@imgDataT", image);
                    Assert.Equal(1, insert.ExecuteNonQuery());
                }
                // IsEnable comes back as a bool, so the column is bit and the string 'True' was
                // stored as true.
                Assert.Equal(true, (bool?)Fill(c, "select * from DD_ElectronicSignature where name='张三'" + global_sql).Rows[0]["IsEnable"]);
                // The filter compares the bit column with the string 'True', which SQL Server
                // converts, and it finds the one enabled signature.
                Assert.Equal(1, Fill(c, "select * from DD_ElectronicSignature where isenable='True' and  name='张三' and LicenseNumber='LN-38'" + global_sql).Rows.Count);
                // The update adds signature 2 and sets IsEnable to 'False'; the name and licence
                // keep it to one row.
                using (var update = new SqlCommand("update  DD_ElectronicSignature set IDcard_Number='210100199001010011',ElectronicSignature_IDcode2='SIG-2',ElectronicSignature_Image2=@imgDataT,IsEnable='False' where  name ='张三' and LicenseNumber='LN-38'" + global_sql, c))
                {
                    update.Parameters.AddWithValue("@imgDataT", image);
                    Assert.Equal(1, update.ExecuteNonQuery());
                }
                Assert.Equal(false, (bool?)Fill(c, "select * from DD_ElectronicSignature where name='张三'" + global_sql).Rows[0]["IsEnable"]);
                // With IsEnable now false, the enabled-signature filter finds nothing.
                Assert.Equal(0, Fill(c, "select * from DD_ElectronicSignature where isenable='True' and  name='张三' and LicenseNumber='LN-38'" + global_sql).Rows.Count);

                // The official seal's save of seal 1 on the licence's row, read back into IsChecked and as the approval window tests it. The row is
                // written with parameters here: the window's own first INSERT names LicenseNumber twice, which SQL Server refuses.
                string detectionUnitGuid = Guid.NewGuid().ToString();
                using (var insert = new SqlCommand("INSERT INTO DD_Electronic_official_seal (ID, LicenseNumber, DetectionUnit_GUID) VALUES (@id, @licence, @unit)", c))
                {
                    insert.Parameters.AddWithValue("@id", Guid.NewGuid().ToString());
                    insert.Parameters.AddWithValue("@licence", "LN-38");
                    insert.Parameters.AddWithValue("@unit", detectionUnitGuid);
                    Assert.Equal(1, insert.ExecuteNonQuery());
                }
                // The seal row written above is the only one with LN-38, so the update touches one
                // row.
                using (var update = new SqlCommand("update  DD_Electronic_official_seal set Electronic_official_seal_Name1='检测专用章', Electronic_official_seal_ID1='SEAL-1',Electronic_official_seal_Image1=@imgDataT,IsEnable='True' where LicenseNumber='LN-38'" + global_sql, c))
                {
                    update.Parameters.AddWithValue("@imgDataT", image);
                    Assert.Equal(1, update.ExecuteNonQuery());
                }
                // AND binds before OR, so the row matches by licence alone; the Guid condition
                // applies only together with the licence.
                DataRow seal = Fill(c, "select * from DD_Electronic_official_seal where LicenseNumber='LN-38' or ID='" + detectionUnitGuid + "' and LicenseNumber='LN-38'" + global_sql).Rows[0];
                Assert.Equal(true, (bool?)seal["IsEnable"]);
                // bool.ToString gives "True", the text form of the enabled flag.
                Assert.Equal("True", seal["IsEnable"].ToString());
            }
        }
    }
}
