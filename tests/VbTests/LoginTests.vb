Imports System.Reflection
Imports Microsoft.Win32
Imports SqlServerStandIn
Imports Xunit

' Part 005's start chain: DatabaseConnection, through the SOAP proxy and the central service stand-in,
' finds the licence the registry holds in licenseregister and sets the connection strings and the unit.
Public Class LoginTests

    <Fact>
    Public Sub DatabaseConnection_SetsConnectionAndUnitForTheRegisteredLicence()
        Const UserData As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"
        ' The service runs on the "FLGL" catalog, which is where licenseregister is created below.
        Using sql As New StandInServer(), svc As New CentralServiceStandIn.CentralService(sql.ConnectionString("FLGL"))
            svc.Start()
            sql.Execute("CREATE TABLE licenseregister (UnitName nvarchar(50), LicenseCode nvarchar(50), unit nvarchar(50), servername nvarchar(50), databasename nvarchar(50), DB_user_name nvarchar(50), DB_password nvarchar(50))")
            ' The row matches the registry's unit name and licence code. Its server and database
            ' values must produce a connection string equal to sql.ConnectionString("FLGL").
            sql.Execute("INSERT INTO licenseregister VALUES ('测试防雷检测中心', 'LIC-0001', '测试防雷检测中心', '127.0.0.1', 'FLGL', 'sa', NULL)")
            ' the_svc is SYS_DBConnection's private Shared proxy. Redirecting its Url makes
            ' DatabaseConnection query this test's service.
            Dim field As FieldInfo = GetType(torlanix.SYS_DBConnection).GetField("the_svc", BindingFlags.NonPublic Or BindingFlags.Static)
            CType(field.GetValue(Nothing), torlanix.SVC.Service1).Url = svc.Url
            Registry.SetValue(UserData, "UnitName", "测试防雷检测中心")
            ' Organization_code is what DatabaseConnection copies into DetectionUnit_Code.
            Registry.SetValue(UserData, "Organization_code", "123456789")
            Try
                ' This value is set inside Try so that Finally always removes it.
                Registry.SetValue(UserData, "LicenseCode", "LIC-0001")
                Assert.True(torlanix.SYS_DBConnection.DatabaseConnection(torlanix.SYS_IsRegister.AuthorizeMode_Business))
                Assert.Equal(sql.ConnectionString("FLGL"), torlanix.SYS_DBConnection.ConntionString_SQL)
                ' The same connection string is set both for local SQL and for the central server.
                Assert.Equal(sql.ConnectionString("FLGL"), torlanix.SYS_DBConnection.ConntionString_CenterServer)
                Assert.Equal("测试防雷检测中心", torlanix.SYS_DBConnection.DetectionUnit)
                Assert.Equal("123456789", torlanix.SYS_DBConnection.DetectionUnit_Code)
                ' No row for another code: the module tells it in a message box, which can't open without a display.
                torlanix.SYS_DBConnection.ConntionString_SQL = Nothing
                Registry.SetValue(UserData, "LicenseCode", "LIC-9999")
                Try
                    ' Either a False answer or a TypeInitializationException is accepted, since
                    ' the message box can't open here.
                    Assert.False(torlanix.SYS_DBConnection.DatabaseConnection(torlanix.SYS_IsRegister.AuthorizeMode_Business))
                Catch ex As TypeInitializationException
                End Try
                ' ConntionString_SQL was cleared beforehand, so any value here would mean the
                ' failed lookup still set the connection.
                Assert.Null(torlanix.SYS_DBConnection.ConntionString_SQL)
            Finally
                ' All three registry values are removed even when an assertion fails, so that no
                ' other test sees them.
                Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\LPMS\Preferences\UserData", True)
                key.DeleteValue("LicenseCode", False)
                key.DeleteValue("UnitName", False)
                key.DeleteValue("Organization_code", False)
            End Try
        End Using
    End Sub
End Class
