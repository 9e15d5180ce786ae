Imports System.Reflection
Imports Microsoft.Win32
Imports SqlServerStandIn
Imports Xunit

' These tests and UpdateTests share the registry's licence entries and SYS_IsRegister's proxy: no two run at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Part 005's SQL through its SOAP proxy SVC.Service1 to the central service stand-in, which runs it on
' the SQL Server stand-in; and the licence check behind it, which the licence side always refuses.
Public Class CentralServiceTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own server and service. VB
    ''' runs field initializers in declaration order, so Sql exists before Svc reads its "FLGL"
    ''' connection string on the next line.
    ''' </summary>
    Private ReadOnly Sql As New StandInServer()
    ''' <summary>
    ''' Svc runs incoming SQL against Sql's "FLGL" catalog, so the tables each test creates there
    ''' are the ones the proxy calls see.
    ''' </summary>
    Private ReadOnly Svc As New CentralServiceStandIn.CentralService(Sql.ConnectionString("FLGL"))

    Public Sub New()
        ' The service is started in the constructor so that Svc.Url already answers before any
        ' test points a proxy at it.
        Svc.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Svc is disposed before Sql because it runs its queries on Sql's catalog.
        Svc.Dispose()
        Sql.Dispose()
    End Sub

    <Fact>
    Public Sub ExeSqlCal_AnswersRowsCountsAndErrors()
        Sql.Execute("CREATE TABLE Limits_User (ID int, LoginName nvarchar(50), LoginTag nvarchar(1))")
        ' Two rows carry LoginTag '0' and one carries '1', so both the SELECT and the UPDATE below
        ' must report exactly 2 rows.
        Sql.Execute("INSERT INTO Limits_User VALUES (1, 'a', '0'), (2, 'b', '0'), (3, 'c', '1')")
        Dim proxy As New torlanix.SVC.Service1 With {.Url = Svc.Url}
        Dim msg As String = "", rows As Integer, sp As Boolean = True
        ' The ORDER BY ID makes Rows(1) deterministically the 'b' row. msg and rows come back
        ' filled by the call, and a SELECT reports the count of rows returned.
        Dim ds As DataSet = proxy.EXE_SQL_CAL("", "SELECT * FROM Limits_User WHERE LoginTag='0' ORDER BY ID", msg, rows, sp, False, True, Nothing, "p", "u", "c", False, True)
        Assert.Equal("执行成功！", msg)
        Assert.Equal(2, rows)
        Assert.Equal("b", ds.Tables(0).Rows(1)("LoginName"))
        ' For an UPDATE, rows holds the number of rows changed, and msg holds the same success
        ' text as for a SELECT.
        ds = proxy.EXE_SQL_CAL("", "UPDATE Limits_User SET LoginTag='1' WHERE LoginTag='0'", msg, rows, sp, False, True, Nothing, "p", "u", "c", False, True)
        Assert.Equal(2, rows)
        Assert.Equal("执行成功！", msg)
        ds = proxy.EXE_SQL_CAL("", "SELECT * FROM NoSuchTable", msg, rows, sp, False, True, Nothing, "p", "u", "c", False, True)
        ' When the query fails, the answer is either no DataSet or one without tables. rows is -1
        ' and msg carries the error text, which names the missing table.
        Assert.True(ds Is Nothing OrElse ds.Tables.Count = 0)
        Assert.Equal(-1, rows)
        Assert.Contains("NoSuchTable", msg)
    End Sub

    <Fact>
    Public Sub IsRegister_RefusesALicenceTheRegistryAndDatabaseHold()
        Const UserData As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"
        Sql.Execute("CREATE TABLE LicenseRegister_Collective (ID nvarchar(40), LicenseNumber nvarchar(40), AuthorizeMode nvarchar(2), StopTime datetime)")
        Sql.Execute("INSERT INTO LicenseRegister_Collective VALUES ('1', 'LIC-0001', 'C3', '2999-01-01')")
        ' the_svc is a private Shared proxy inside SYS_IsRegister. Pointing its Url at Svc sends
        ' IsRegister's calls to this test's service.
        Dim field As FieldInfo = GetType(torlanix.SYS_IsRegister).GetField("the_svc", BindingFlags.NonPublic Or BindingFlags.Static)
        CType(field.GetValue(Nothing), torlanix.SVC.Service1).Url = Svc.Url
        Registry.SetValue(UserData, "UnitName", "测试防雷检测中心")
        Registry.SetValue(UserData, "LicenseCode", "LIC-0001")
        Try
            ' The registry and the table hold the same licence code, yet the answer is "Fail" and
            ' AuthorizeMode stays empty.
            Assert.Equal("Fail", torlanix.SYS_IsRegister.IsRegister(Nothing))
            Assert.Equal("", torlanix.SYS_IsRegister.AuthorizeMode)
        Finally
            ' The values are removed in Finally so that they never leak into UpdateTests, which
            ' reads the same key. Passing False lets DeleteValue skip a value that is already
            ' gone.
            Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\LPMS\Preferences\UserData", True)
            key.DeleteValue("LicenseCode", False)
            key.DeleteValue("UnitName", False)
        End Try
    End Sub
End Class
