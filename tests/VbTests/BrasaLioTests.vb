' Part 003's monitor: passes of Class_ToDo against the SQL Server and sync-service stand-ins.
Imports System.Data.SqlClient
Imports System.IO
Imports SqlServerStandIn
Imports SyncServiceStandIn
Imports Xunit

Public Class BrasaLioTests
    ' Part 008's client reads its endpoint from the config file once per AppDomain, so the monitor
    ' runs in a domain of its own whose config is BrasaLio.exe.config with the stand-in's address.
    ' 008 is loaded there first: Mono finds the contract by scanning the loaded assemblies' types,
    ' and BrasaLio's windows can't load without WPF.
    Shared ToDo As BrasaLio.Class_ToDo

    Shared Sub StartMonitor()
        ' Under Mono, SYS_DBConnection's SOAP proxy puts System.Web's config system in place, which
        ' reads no exe config: the client one is put back. Mono's settings provider reads no config
        ' in a second domain: the remote databases are pointed at the stand-in here.
        Dim f As Reflection.FieldInfo = GetType(Configuration.ConfigurationManager).GetField("configSystem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim client As Object = f.GetValue(Nothing)
        Dim sql As String = CStr(AppDomain.CurrentDomain.GetData("sql"))
        SetConnection(sql)
        f.SetValue(Nothing, client)
        For Each name As String In {"RemoteDB1", "RemoteDB2", "RemoteDB3"}
            BrasaLio.My.Settings(name) = sql
        Next
        ToDo = New BrasaLio.Class_ToDo
        If CBool(AppDomain.CurrentDomain.GetData("failed")) Then ToDo.faletimes = ToDo.maxfaletimes
        ToDo.Start()
    End Sub

    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Shared Sub SetConnection(cs As String)
        torlanix.SYS_DBConnection.ConntionString_SQL = cs
    End Sub

    Shared Sub StopMonitor()
        ToDo.Sstop()
    End Sub

    Shared Function Scalar(sql As StandInServer, q As String) As Object
        Using c As New SqlConnection(sql.ConnectionString("FLGL_DB_210500")), cmd As New SqlCommand(q, c)
            c.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ' Runs the monitor, SYNC_Config.txt naming a known user with pwd and a project (no file when
    ' pwd is Nothing), until Sync_state reads want; gives the system_log rows of the sync service.
    Shared Function Run(pwd As String, failed As Boolean, want As String) As String
        Using sql As New StandInServer, sync As New SyncService
            sql.Execute("CREATE TABLE Sever_State (Is_alive TEXT, Sync_state TEXT, Center_state TEXT); INSERT INTO Sever_State VALUES (NULL, 'x', NULL); CREATE TABLE system_log (type_name TEXT, the_time TEXT, discribe TEXT)")
            sync.AddUser("monitor", "secret")
            Dim uid As Long = sync.AddProject("upload")
            sync.Start()
            Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
            File.Delete(Path.Combine(dir, "SYNC_Config.txt"))
            If pwd IsNot Nothing Then File.WriteAllLines(Path.Combine(dir, "SYNC_Config.txt"), {"monitor", pwd, CStr(uid)})
            Dim cfg As String = Path.GetTempFileName()
            File.WriteAllText(cfg, File.ReadAllText(Path.Combine(dir, "BrasaLio.exe.config")).Replace("http://127.0.0.1:9001/entry/Soap", sync.Address))
            Dim d As AppDomain = AppDomain.CreateDomain("BrasaLio", Nothing, New AppDomainSetup With {.ApplicationBase = dir, .ConfigurationFile = cfg})
            d.Load(GetType(TorlaLia.SyncNavigator.ThirdPartyLib.CSyncNavigatorControlCtrl).Assembly.FullName)
            d.SetData("sql", sql.ConnectionString("FLGL_DB_210500"))
            d.SetData("failed", failed)
            d.DoCallBack(AddressOf StartMonitor)
            Dim t As Date = Now.AddSeconds(30)
            Do Until CStr(Scalar(sql, "select Sync_state from Sever_State")) = want OrElse Now > t
                Threading.Thread.Sleep(200)
            Loop
            d.DoCallBack(AddressOf StopMonitor)
            AppDomain.Unload(d)
            File.Delete(cfg)
            Assert.Equal(want, CStr(Scalar(sql, "select Sync_state from Sever_State")))
            Return Convert.ToString(Scalar(sql, "select group_concat(discribe) from system_log where type_name='同步服务'"))
        End Using
    End Function

    <Fact>
    Public Sub A_pass_with_a_known_sync_user_sets_Sync_state_1()
        Assert.Equal("", Run("secret", False, "1"))
    End Sub

    <Fact>
    Public Sub After_maxfaletimes_failing_passes_the_failure_is_logged_once_and_Sync_state_is_0()
        Assert.Equal("数据库同步服务异常", Run("wrong", True, "0"))
    End Sub

    <Fact>
    Public Sub Without_SYNC_Config_txt_the_monitor_keeps_running_and_logs_the_failure()
        Assert.Equal("数据库同步服务连接失败", Run(Nothing, True, "0"))
    End Sub
End Class
