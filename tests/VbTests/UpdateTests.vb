Imports System.IO
Imports System.Net.Sockets
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' For parts 006 and 007's update jobs: a vsftpd of its own on a free loopback port (anonymous,
''' read-only) serving an UpdateFiles tree. Class_Progress_Update reports through its window class's
''' Shared fields; under Mono that class loads through stubs/PresentationFramework (no window is made).
''' </summary>
Public NotInheritable Class UpdateFtpFixture
    Implements IDisposable
    Public ReadOnly Port As Integer
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "vsftpd" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Server As Process

    Public Sub New()
        For Each f In {"UpdateFiles/images/new.dat", "UpdateFiles/images/old.dat", "UpdateFiles/update.sql"}
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Root, "files", f)))
            File.WriteAllText(Path.Combine(Root, "files", f), "content of " & f)
        Next
        Dim probe As New TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start() : Port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port : probe.Stop()
        File.WriteAllText(Path.Combine(Root, "vsftpd.conf"), String.Join(vbLf, {"listen=YES", "listen_address=127.0.0.1", "listen_port=" & Port,
            "background=NO", "run_as_launching_user=YES", "anonymous_enable=YES", "no_anon_password=YES", "anon_root=" & Path.Combine(Root, "files"),
            "local_enable=NO", "write_enable=NO", "pasv_enable=YES", "pasv_address=127.0.0.1", "seccomp_sandbox=NO", "secure_chroot_dir=" & Root}) & vbLf)
        Server = Process.Start(New ProcessStartInfo("/usr/sbin/vsftpd", Path.Combine(Root, "vsftpd.conf")) With {.UseShellExecute = False})
        For i As Integer = 1 To 50
            Try
                Using c As New TcpClient("127.0.0.1", Port)
                    Exit For
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Server.HasExited Then Server.Kill()
        Server.WaitForExit()
        Directory.Delete(Root, True)
    End Sub
End Class

' Behind the licence check: the registry names the unit (no licence code, so the check itself answers
' "False"), the SQL Server stand-in lists version 2.5 (two files) newer than the installed 1.10, and 1.0.
' A pass stops after the downloads, where the update record calls ReadMachineCode.dll (Windows only)
' and the error box can't show here.
Public Class UpdateTests
    Implements IClassFixture(Of UpdateFtpFixture), IDisposable
    Private Const UserData As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"
    Private ReadOnly Ftp As UpdateFtpFixture
    Private ReadOnly Sql As New SqlServerStandIn.StandInServer()
    Private ReadOnly Downloads As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UpdateDownLoaded")

    Public Sub New(ftp As UpdateFtpFixture)
        Me.Ftp = ftp
        If Directory.Exists(Downloads) Then Directory.Delete(Downloads, True)
        Registry.SetValue(UserData, "UnitName", "测试防雷检测中心")
        Sql.Execute("CREATE TABLE SoftWareupdate_Ver (ver varchar(10), UpdateContent nvarchar(50), ftpuser varchar(20), ftppass varchar(20), filename nvarchar(50), filepath nvarchar(50), name nvarchar(50))")
        Sql.Execute("INSERT INTO SoftWareupdate_Ver VALUES ('2.5', 'fixes', 'anonymous', 'x', 'new', 'images', 'new.dat'), ('2.5', 'fixes', 'anonymous', 'x', 'update', '', 'update.sql'), ('1.0', 'first', 'anonymous', 'x', 'old', 'images', 'old.dat')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Sql.Dispose()
        Registry.CurrentUser.OpenSubKey("Software\LPMS\Preferences\UserData", True)?.DeleteValue("UnitName", False)
    End Sub

    Private Function Downloaded() As String()
        Return Directory.GetFiles(Downloads).Select(Function(f) Path.GetFileName(f) & "=" & File.ReadAllText(f)).OrderBy(Function(s) s).ToArray()
    End Function

    ' The repair tool fetches the files of every listed version again.
    <Fact>
    Public Sub Repair_DownloadsTheListedVersionsFiles()
        torlanix.SYS_DBConnection.ConntionString_CenterServer = Sql.ConnectionString("update")
        FLGL_DBMS_UpdateRepair.My.MySettings.Default("UpdateFtpServer1") = "127.0.0.1:" & Ftp.Port
        Dim update As New FLGL_DBMS_UpdateRepair.Class_Progress_Update()
        Record.Exception(AddressOf update.DoSome)
        Assert.Equal(2.5, FLGL_DBMS_UpdateRepair.Class_Progress_Update.dst_ver)
        Assert.Equal({"new.dat=content of UpdateFiles/images/new.dat", "old.dat=content of UpdateFiles/images/old.dat", "update.sql=content of UpdateFiles/update.sql"}, Downloaded())
    End Sub

    ' The updater fetches only the newer versions' files, through the central service, from the FTP server
    ' and folder MainWindow gets for the unit's province (set here).
    <Fact>
    Public Sub Updater_DownloadsTheNewerVersionsFiles()
        Using svc As New CentralServiceStandIn.CentralService(Sql.ConnectionString("update"))
            svc.Start()
            torlanix.My.MySettings.Default("FLGL_DBMS2014_SVC_Service1") = svc.Url
            File.WriteAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ver.txt"), "1.10")
            BrameTix.MainWindow.The_Update_File_DB_Name = "SoftWareupdate_Ver"
            BrameTix.MainWindow.The_IP1 = "127.0.0.1:" & Ftp.Port
            BrameTix.MainWindow.The_Main_File_Path = "/UpdateFiles"
            BrameTix.MainWindow.The_Ftp_User = "anonymous"
            Dim update As New BrameTix.Class_Progress_Update()
            Record.Exception(AddressOf update.DoSome)
            Assert.Equal(2.5, BrameTix.Class_Progress_Update.dst_ver)
            Assert.Equal({"new.dat=content of UpdateFiles/images/new.dat", "update.sql=content of UpdateFiles/update.sql"}, Downloaded())
        End Using
    End Sub

    <Fact>
    Public Sub Repair_LicenceCheck_AnswersFalseWithoutLicence()
        Assert.Equal("False", torlanix.SYS_IsRegister.IsRegister(Nothing))
    End Sub
End Class
