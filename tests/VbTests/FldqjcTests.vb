Imports SqlServerStandIn
Imports torlanix
Imports Xunit

' Part 005's periodic-inspection module (FLDQJC): the operation log its record screens write.
Public Class FldqjcTests

    <Fact>
    Public Sub OperationLogWritesOneRowPerActionInTheLogsColumns()
        Using server As New StandInServer()
            ' SortID numbers rows in insert order, which the ORDER BY below relies on.
            server.Execute("CREATE TABLE Public_OperationLog (SortID integer primary key autoincrement, LogID nvarchar(50), UnitID nvarchar(50), ItemID nvarchar(50), ItemName nvarchar(50), TableName nvarchar(50), BusinessType nvarchar(20), BusinessSubType nvarchar(20), BusinessSubType1 nvarchar(20), ReportNumber nvarchar(50), OperationType nvarchar(20), OperationContent nvarchar(50), Operator nvarchar(20), DepartmentName nvarchar(20), StartTime nvarchar(20), StopTime nvarchar(20), Computer nvarchar(50), ComputerSerialNumber nvarchar(50), DetectionUnit_Code nvarchar(20), DetectionUnit nvarchar(50))")
            ' OperationLog takes its connection and unit from these Shared fields.
            ' DetectionUnit_Code must then appear in every row it writes.
            SYS_DBConnection.ConntionString_SQL = server.ConnectionString("FLGL")
            SYS_DBConnection.DetectionUnit = "某检测所"
            SYS_DBConnection.DetectionUnit_Code = "D01"
            ' The item name contains a single quote, and the stored ItemName must match it
            ' exactly.
            FUN_OperationLog.OperationLog("B1", "机构'甲", "U1", "FLDQJC_UnitsFile_Branch", "UnitFile_001", "定期检测", "单位建档", "下属机构", "添加", "添加", "张三", "2026-01-02 08:00:00", "2026-01-02 08:05:00", "一部")
            ' The last argument, the department, is Nothing here and must be stored as DBNull.
            FUN_OperationLog.OperationLog("B1", "机构'甲", "U1", "FLDQJC_UnitsFile_Branch", "UnitFile_001", "定期检测", "单位建档", "下属机构", "删除", "删除", "张三", "2026-01-02 09:00:00", "2026-01-02 09:01:00", Nothing)
            Dim msg As String = Nothing, rows As Integer
            ' ItemID 'B1' selects just these two calls, and ordering by SortID makes Rows(0) the
            ' first call ("添加").
            Dim ds As DataSet = New Class_DataOpt(server.ConnectionString("FLGL")).ExecuteSQL("SELECT * FROM Public_OperationLog WHERE ItemID='B1' ORDER BY SortID", msg, rows)
            Assert.Equal(2, rows)
            Dim r As DataRow = ds.Tables(0).Rows(0)
            Assert.Equal("机构'甲", r("ItemName"))
            Assert.Equal("U1", r("UnitID"))
            Assert.Equal("下属机构", r("BusinessSubType1"))
            Assert.Equal("添加", r("OperationType"))
            Assert.Equal("张三", r("Operator"))
            Assert.Equal("2026-01-02 08:05:00", r("StopTime"))
            Assert.Equal("D01", r("DetectionUnit_Code"))
            ' Each call generates its own LogID, so the two rows must carry different ids.
            Assert.NotEqual(r("LogID"), ds.Tables(0).Rows(1)("LogID"))
            Assert.Equal("删除", ds.Tables(0).Rows(1)("OperationType"))
            Assert.True(IsDBNull(ds.Tables(0).Rows(1)("DepartmentName")))
        End Using
    End Sub
End Class
