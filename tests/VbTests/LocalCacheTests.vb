Imports System.IO
Imports System.Data.SqlServerCe
Imports torlanix
Imports Xunit

' Part 005's local cache (LocalCacheDB.sdf, through the SQL CE stand-in): SQL through Local_Class_DataOpt.
Public Class LocalCacheTests

    <Fact>
    Public Sub ExecuteSqlStoresInsertedRowsSelectsThemAndReportsErrors()
        ' The connection string comes from SYS_DBConnection and points at LocalCacheDB.sdf under
        ' the base directory's database folder.
        Dim cs As String = SYS_DBConnection.ConntionString_LocalCacheDB
        Dim dir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "database")
        ' The folder is created first because File.Delete throws when the directory is missing,
        ' though not when only the file is. Deleting the file makes the CREATE TABLE start from an
        ' empty cache.
        Directory.CreateDirectory(dir)
        File.Delete(Path.Combine(dir, "LocalCacheDB.sdf"))
        Using cn As New SqlCeConnection(cs)
            cn.Open()
            Dim cmd As SqlCeCommand = cn.CreateCommand()
            cmd.CommandText = "CREATE TABLE FLDQJC_Statistics_CityDetailed_RE (ID nvarchar(40), type nvarchar(20), date nvarchar(20))"
            cmd.ExecuteNonQuery()
        End Using
        Dim opt As New Local_Class_DataOpt(cs)
        Dim msg As String = Nothing, rows As Integer
        ' An insert returns no DataSet and sets msg to the success text.
        Assert.Null(opt.ExecuteSQL("insert into FLDQJC_Statistics_CityDetailed_RE (type,ID) values('所有行业','a')", msg, rows))
        Assert.Equal("执行成功！", msg)
        opt.ExecuteSQL("insert into FLDQJC_Statistics_CityDetailed_RE (type,ID) values('验收检测','b')", msg, rows)
        ' The filter drops the '验收检测' row, so only 'a' remains and rows is 1.
        Dim ds As DataSet = opt.ExecuteSQL("select * from FLDQJC_Statistics_CityDetailed_RE where type is not null  and type<>'验收检测' and type<>'设计审核'", msg, rows)
        Assert.Equal(1, rows)
        Assert.Equal("a", ds.Tables(0).Rows(0)("ID"))
        Assert.Null(opt.ExecuteSQL("select * from NoSuchTable", msg, rows))
        Assert.Equal(-1, rows)
        ' On failure, msg begins with the failure text and then carries the error naming the
        ' table.
        Assert.StartsWith("执行失败！", msg)
        Assert.Contains("NoSuchTable", msg)
    End Sub
End Class
