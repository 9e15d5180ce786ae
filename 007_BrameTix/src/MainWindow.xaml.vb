Imports System.Threading
Imports Microsoft.Win32
Imports System.Math
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Class MainWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Ticks once a second on the UI thread, copying the worker's progress into ProgressBar1 and
    ''' reacting to the shared state text; failure cases stop it so their message stays on screen.
    ''' </summary>
    Dim WithEvents timer As System.Windows.Threading.DispatcherTimer
    Private arrow As Integer = 0
    ''' <summary>
    ''' Background update worker started in Window_Loaded; Button_Retry_Click replaces it with a
    ''' fresh instance rather than restarting the old one.
    ''' </summary>
    Private Class_Update As Class_Progress_Update
    ''' <summary>
    ''' Status text read on each tick by timer_tick; the Select Case there acts only on its exact
    ''' phrases, so any other value, including Nothing, changes only the progress bar.
    ''' </summary>
    Public Shared state As String
    ''' <summary>
    ''' These shared settings are filled in Window_Loaded from the update-set row of the unit's
    ''' province; when that row is missing the process is ended before they are used.
    ''' </summary>
    Public Shared The_Unit_Name As String
    Public Shared The_Update_File_DB_Name As String
    Public Shared The_Main_File_Path As String
    Public Shared The_IP1 As String
    Public Shared The_IP2 As String
    Public Shared The_IP3 As String
    Public Shared The_Ftp_User As String
    Public Shared The_Ftp_Pass As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Private WithEvents Button_Login As New System.Windows.Controls.Button
    Private WithEvents Button_Exit As New System.Windows.Controls.Button
    Private WithEvents Button_Retry As New System.Windows.Controls.Button
    ''' <summary>
    ''' Full key path including the hive name, the form Registry.GetValue expects.
    ''' </summary>
    Private Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"

    Private the_svc As SVC.Service1 = New SVC.Service1
    ''' <summary>
    ''' Passed as flag arguments to every service call in this class.
    ''' </summary>
    Public sp As Boolean = True
    Private x(10) As Integer

    ''' <summary>
    ''' Startup order: required files, then the version file, desktop shortcut, registry and
    ''' database lookup, the three buttons, and finally the timer and update worker.
    ''' </summary>
    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Try
            ' Relative paths resolve against the current directory, so the program must start in
            ' its own folder; a missing file ends the process at once through End.
            If Not File.Exists("database\SystemDB.mdb") Then
                MsgBox("配置文件SystemDB.mdb 丢失，无法继续运行！", MsgBoxStyle.Exclamation, "错误")
                End
            End If
            If Not File.Exists("sqlscript.dll") Then
                MsgBox("sqlscript.dll 文件丢失，无法继续运行！", MsgBoxStyle.Exclamation, "错误")
                End
            End If
            If Not File.Exists("ReadMachineCode.dll") Then
                MsgBox("ReadMachineCode.dll 文件丢失，无法继续运行！", MsgBoxStyle.Exclamation, "错误")
                End
            End If
            If Not File.Exists("ftp.dll") Then
                MsgBox("ftp.dll 文件丢失，无法继续运行！", MsgBoxStyle.Exclamation, "错误")
                End
            End If
            ' A missing version file is recreated with a starting version so the update check has
            ' something to compare against; failing to write it means the folder is not writable
            ' and the program ends.
            If Not File.Exists("ver.txt") Then
            Try
                MsgBox("ver.txt 文件丢失，试图创建该文件！", MsgBoxStyle.Exclamation, "错误")
                Dim sr As StreamWriter = New StreamWriter(System.AppDomain.CurrentDomain.BaseDirectory + "/ver.txt")
                ' The False binds as a format argument; "1.10" has no placeholder, so only "1.10"
                ' is written.
                sr.Write("1.10", False)
                sr.Close()
            Catch ex As Exception
                MsgBox("Create ver.txt时失败，业务平台程序所在文件夹没有访问权限！", MsgBoxStyle.Exclamation, "提示")
                End
            End Try
            End If
            ' Runs before the registry check, so the shortcut is refreshed even when the program
            ' hands off early below.
            Me.CreateDesktopShortcut()

            Dim strSQL As String = Nothing
            Dim dr As Data.DataSet = Nothing
            Dim The_prv As String = ""
            Dim Registry_Pth As String = ""
            Dim tmpdr As Integer = 0
            ' The unit name comes from the registry, its province from the license table, and the
            ' FTP and update settings from the row for that province; without a registered unit or
            ' a settings row, the main program is started with "UP" and this process is killed.
            If IsRegistryExist(Registry_D, "UnitName") = True Then
                The_Unit_Name = Registry.GetValue(Registry_D, "UnitName", 0)
                ' Single quotes are doubled so the unit name stays inside the SQL literal.
                dr = the_svc.SQL_UserRegister("", "SELECT * FROM LicenseRegister_Collective where UnitName= '" + Replace(The_Unit_Name, "'", "''") + "'", Registry_Pth, tmpdr, sp, False, True, Nothing)
                ' Rows(0) assumes the unit has a license row; if it has none, the exception
                ' reaches the Catch below and the program ends.
                The_prv = dr.Tables(0).Rows(0)("Province").ToString
                tmpdr = 0
                dr = the_svc.SQL_UserRegister("", "SELECT * FROM The_Collective_Update_Set where Province= '" + Replace(The_prv, "'", "''") _
                                              + "'", Registry_Pth, tmpdr, sp, False, True, Nothing)
                ' tmpdr is reset before the call and tested after it to decide whether a settings
                ' row was found.
                If tmpdr > 0 Then
                    The_Update_File_DB_Name = dr.Tables(0).Rows(0)("Update_File_DB_Name").ToString
                    The_Main_File_Path = dr.Tables(0).Rows(0)("Main_File_Path").ToString
                    The_IP1 = dr.Tables(0).Rows(0)("FTP_IP1").ToString
                    The_IP2 = dr.Tables(0).Rows(0)("FTP_IP2").ToString
                    The_IP3 = dr.Tables(0).Rows(0)("FTP_IP3").ToString
                    The_Ftp_User = dr.Tables(0).Rows(0)("FTP_User").ToString
                    The_Ftp_Pass = dr.Tables(0).Rows(0)("FTP_Pass").ToString
                Else
                    Dim arg As String = "UP"
                    Process.Start(Directory.GetCurrentDirectory + "\FLGL_DBMS2014.EXE", arg)
                    Dim vbCurrentProcess As Process = Process.GetCurrentProcess
                    ' Kill ends the process immediately, with no Closing events and no cleanup.
                    vbCurrentProcess.Kill()
                End If
            Else
                Dim arg As String = "UP"
                Process.Start(Directory.GetCurrentDirectory + "\FLGL_DBMS2014.EXE", arg)
                Dim vbCurrentProcess As Process = Process.GetCurrentProcess
                vbCurrentProcess.Kill()
            End If

            ' For these two unit names timer_tick queries a fixed file table instead of
            ' The_Update_File_DB_Name.
            If The_Unit_Name = "本溪市防雷中心" Or The_Unit_Name = "本溪市防雷装置检测所" Then
                Class_Progress_Update.isnative = 1
            End If
            TextBox_UpdateInfo.Text = "正在获取平台最新版本信息..."
            Me.Button_Login.SetResourceReference(System.Windows.FrameworkElement.StyleProperty, "buttonstyle")
            Me.Button_Login.Width = 70
            Me.Button_Login.Height = 26
            Me.Button_Login.Content = "直接登录"
            ' Buttons are placed in grid1 relative to Grid2's height as measured during Loaded;
            ' they stay collapsed until a failure state shows them.
            Me.Button_Login.Margin = New System.Windows.Thickness(790, Me.Grid2.ActualHeight - 10, 0, 0)
            Button_Login.Cursor = System.Windows.Input.Cursors.Hand
            Me.grid1.Children.Add(Me.Button_Login)
            Me.Button_Login.Visibility = Visibility.Collapsed

            Me.Button_Retry.SetResourceReference(System.Windows.FrameworkElement.StyleProperty, "buttonstyle")
            Me.Button_Retry.Width = 70
            Me.Button_Retry.Height = 26
            Me.Button_Retry.Content = "重试更新"
            Me.Button_Retry.Margin = New System.Windows.Thickness(940, Me.Grid2.ActualHeight - 10, 0, 0)
            Button_Retry.Cursor = System.Windows.Input.Cursors.Hand
            Me.grid1.Children.Add(Me.Button_Retry)
            Me.Button_Retry.Visibility = Visibility.Collapsed

            Me.Button_Exit.SetResourceReference(System.Windows.FrameworkElement.StyleProperty, "buttonstyle")
            Me.Button_Exit.Width = 70
            Me.Button_Exit.Height = 26
            Me.Button_Exit.Content = "退 出"
            Me.Button_Exit.Margin = New System.Windows.Thickness(940, Me.Grid2.ActualHeight + 65, 0, 0)
            Button_Exit.Cursor = System.Windows.Input.Cursors.Hand
            Me.grid1.Children.Add(Me.Button_Exit)
            Me.WindowStartupLocation = System.Windows.WindowStartupLocation.CenterScreen
            ' The timer starts before the worker, and its first tick arrives only one second
            ' later.
            timer = New System.Windows.Threading.DispatcherTimer
            timer.Interval = TimeSpan.FromSeconds(1)
            timer.Start()
            Me.ProgressBar1.Minimum = 0
            Me.ProgressBar1.Maximum = 100
            Class_Update = New Class_Progress_Update
            Class_Update.Start()
            ' Gives the worker a reference to this window.
            Class_Progress_Update.the_main_window = Me
            ' The window is hidden while the check runs; the timer keeps ticking and the window is
            ' never shown again in this class.
            Me.Visibility = Visibility.Hidden

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("检查更新时失败！" + vbCr + "位置在Window_Loaded，错误原因：" + ex.Message, MsgBoxStyle.Critical, "提示")
            Me.Close()
            End
        End Try

    End Sub

    'DELETE GDI FATAL ERROR
    <DllImport("gdi32.dll", EntryPoint:="DeleteObject", SetLastError:=True)> _
    Private Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Acts on the shared state text each second. The four failure phrases show the login and retry
    ''' buttons and stop the timer. "连接成功" shows the versions once dst_ver is known. "无需更新" hands
    ''' off to the main program, and "下载完成" installs the files and then hands off.
    ''' </summary>
    Private Sub timer_tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timer.Tick '此方法在每次计时器经过间隔时引发。

        Try
            Me.ProgressBar1.Value = Class_Progress_Update.pp
            ' Hidden on every tick, so it stays visible only in the failure cases, which stop the
            ' timer right after showing it.
            Button_Retry.Visibility = Visibility.Collapsed
            Select Case state
                Case "无网络连接"
                    TextBox_UpdateInfo.Text = "与更新服务器连接失败，请检查网络连接，以确保您的平台是最新版本！"
                    Button_Login.Visibility = Visibility.Visible
                    Button_Retry.Visibility = Visibility.Visible
                    timer.Stop()
                Case "异常"
                    TextBox_UpdateInfo.Text = "远程更新服务器的FTP服务可能停止工作，无法下载更新文件！"
                    Button_Login.Visibility = Visibility.Visible
                    Button_Retry.Visibility = Visibility.Visible
                    timer.Stop()
                Case "权限不足"
                    TextBox_UpdateInfo.Text = "本地<ProgramFiles\FLGL_DBMS2014>文件夹权限不足，无法下载更新文件！"
                    Button_Login.Visibility = Visibility.Visible
                    Button_Retry.Visibility = Visibility.Visible
                    timer.Stop()
                Case "版本信息或下载路径异常"
                    TextBox_UpdateInfo.Text = "更新服务器中无法找到相关更新文件，可能是配置错误，无法继续更新！"
                    Button_Login.Visibility = Visibility.Visible
                    Button_Retry.Visibility = Visibility.Visible
                    timer.Stop()
                Case "连接成功"
                    ' dst_ver stays 0 until the latest version is known, so the message only says
                    ' the connection succeeded.
                    If Class_Progress_Update.dst_ver = 0 Then
                        TextBox_UpdateInfo.Text = "与更新服务器连接成功，正在检查软件的最新版本，请稍后..."
                    Else
                        TextBox_UpdateInfo.Text = "平台当前版本为：" + Class_Progress_Update.src_ver.ToString + "，最新版本为：" + Class_Progress_Update.dst_ver.ToString + "，正在下载..."
                        TextBox_UpdateInfo.Text = TextBox_UpdateInfo.Text + vbCr + "更新内容：" + vbCr + Class_Progress_Update.StrUpdateContent
                    End If
                Case "无需更新"
                    TextBox_UpdateInfo.Text = "您的平台已经是最新版本，无需更新！"
                    ' Nothing to install, so control passes to the main program with "UP" and this
                    ' process ends.
                    Me.Visibility = Visibility.Hidden
                    Process.Start(Directory.GetCurrentDirectory + "\FLGL_DBMS2014.EXE", "UP")
                    timer.Stop()
                    Hide()
                    Process.GetCurrentProcess.Kill()
                Case "下载完成"
                    TextBox_UpdateInfo.Text = TextBox_UpdateInfo.Text + vbCr + "更新文件下载完成，您的平台正在进行更新中..."
                    Dim cmd1 As New Class_DataOpt(SYS_DBConnection.ConntionString_CenterServer)
                    Dim dr As Data.DataSet = Nothing
                    Dim the_sql_message As String = ""
                    Dim rowscount As Integer = 0
                    ' Lists each distinct file newer than the installed version; rowscount, as
                    ' returned, bounds the loop below.
                    If Class_Progress_Update.isnative = 1 Then
                        dr = (the_svc.EXE_SQL_CAL("", "SELECT DISTINCT filename,filepath,name FROM " _
                                                                   + "SoftWareupdate_Ver_N" _
                                                                   + " where ver >'" + Class_Progress_Update.src_ver.ToString + "'", the_sql_message, rowscount, sp, False, sp, Nothing, "辽宁省", SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, True, True))
                    Else
                        dr = (the_svc.EXE_SQL_CAL("", "SELECT DISTINCT filename,filepath,name FROM " _
                                                                   + The_Update_File_DB_Name _
                                                                   + " where ver >'" + Class_Progress_Update.src_ver.ToString + "'", the_sql_message, rowscount, sp, False, sp, Nothing, "辽宁省", SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, True, True))
                    End If
                    Dim flg_sql_updated As Boolean = True
                    Dim maxbarnumbers As Integer = rowscount
                    ' Install progress starts at 20 percent and rises by bar_step per row. With 10
                    ' rows, bar_step = Round(0.1) = 0 and presentb = Round(2.0) = 2, so Setup_Bar
                    ' shows (2/10)*100 = 20 throughout. With zero rows the loop is skipped, so no
                    ' division by zero happens.
                    Dim bar_step As Integer = Round(rowscount / 100)
                    Dim presentb As Integer = Round((rowscount / 100) * 20)
                    For i As Integer = 0 To rowscount - 1
                        ' Rows naming BrameTix.exe, the file the desktop shortcut targets, are not
                        ' copied; only the bar advances.
                        If dr.Tables(0).Rows(i)("name").ToString = "BrameTix.exe" Then
                            presentb = presentb + bar_step
                        Else
                            ' Script rows are not copied. In authorize mode A1 the user is first
                            ' warned that the database will be backed up.
                            If dr.Tables(0).Rows(i)("name").ToString.EndsWith(".sql", System.StringComparison.Ordinal) Then
                                If SYS_IsRegister.AuthorizeMode = "A1" Then
                                    If flg_sql_updated = True Then
                                        Me.Setup_Bar.Value = (presentb / maxbarnumbers) * 100
                                        MsgBox("本次需要对数据库进行更新，为了保证数据库的安全正在对数据库进行备份，大概需要10分钟时间，在此期间请不要强制关闭该程序，否则可能会造成数据库结构损坏或数据丢失，请耐心等待！", MsgBoxStyle.Information, "提示")
                                        Try
                                        Catch ex As Exception
                                            Try
                                            Catch ex1 As Exception
                                                Try
                                                Catch ex2 As Exception
                                                    Try
                                                    Catch ex3 As Exception
                                                        MsgBox("数据库备份时出现异常，升级中止！" + vbCr + "原因：" + ex3.Message.ToString, MsgBoxStyle.Exclamation, "提示")
                                                        Me.Close()
                                                        End
                                                    End Try
                                                End Try
                                            End Try
                                        End Try
                                    End If
                                End If
                                presentb = presentb + bar_step
                            Else
                                ' Downloaded files are read from UpdateDownLoaded under the
                                ' current directory. With a filepath, the folder is created if
                                ' needed and the file overwritten there; otherwise it lands in the
                                ' current directory.
                                If dr.Tables(0).Rows(i)("filepath").ToString <> "" Then
                                    Directory.CreateDirectory(dr.Tables(0).Rows(i)("filepath").ToString)
                                    File.Copy("UpdateDownLoaded\" + dr.Tables(0).Rows(i)("name").ToString, dr.Tables(0).Rows(i)("filepath").ToString + "\" + dr.Tables(0).Rows(i)("name").ToString, True)
                                Else
                                    File.Copy("UpdateDownLoaded\" + dr.Tables(0).Rows(i)("name").ToString, dr.Tables(0).Rows(i)("name").ToString, True)
                                End If
                                presentb = presentb + bar_step
                                Me.Setup_Bar.Value = (presentb / maxbarnumbers) * 100
                            End If
                        End If
                    Next
                    ' Overwrites the version file with the version just installed.
                    Dim sr As StreamWriter = New StreamWriter(System.AppDomain.CurrentDomain.BaseDirectory + "/ver.txt")
                    sr.Write(CType(Class_Progress_Update.dst_ver, String), False)
                    sr.Close()
                    ' Hands off to the main program with the same "UP" argument used on every exit
                    ' path, then ends this process.
                    Process.Start(Directory.GetCurrentDirectory + "\FLGL_DBMS2014.EXE", "UP")

                    timer.Stop()
                    Hide()
                    Process.GetCurrentProcess.Kill()
            End Select

        Catch ex As Exception
            MsgBox("更新时在 timer_tick中出现错误！" & vbCr & "原因：" & ex.Message, MsgBoxStyle.Critical, "提示")
            Me.Close()
            End
        End Try

    End Sub

    ''' <summary>
    ''' Restarts polling and launches a new worker without resetting state, so the next tick shows
    ''' whatever the worker has set by then.
    ''' </summary>
    Private Sub Button_Retry_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Retry.Click
        timer.Start()
        Me.ProgressBar1.Minimum = 0
        Me.ProgressBar1.Maximum = 100
        Class_Update = New Class_Progress_Update
        Class_Update.Start()
    End Sub

    ''' <summary>
    ''' Skips the update entirely and starts the main program as the successful paths do.
    ''' </summary>
    Private Sub Button_Login_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Login.Click
        Try
            Me.Hide()
            Me.Visibility = Visibility.Collapsed
            Process.Start(Directory.GetCurrentDirectory + "\FLGL_DBMS2014.EXE", "UP")
            timer.Stop()
            Hide()
            Process.GetCurrentProcess.Kill()
        Catch ex As Exception
            MsgBox("无法直接登录！" + vbCr + "错误原因：" + ex.Message, MsgBoxStyle.Critical, "提示")
            Me.Close()
            End
        End Try
    End Sub

    ''' <summary>
    ''' End terminates the whole process after Close, so no later code in the application runs.
    ''' </summary>
    Private Sub Button_Exit_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Exit.Click
        timer.Stop()
        Me.Close()
        End
    End Sub

    ''' <summary>
    ''' GetHbitmap creates a GDI bitmap handle that is not released automatically. The WPF image is
    ''' built from it, then DeleteObject frees the handle. A failed delete throws Win32Exception,
    ''' which picks up the error code recorded through SetLastError.
    ''' </summary>
    Public Shared Function ChangeBitmapToImageSource(ByVal bitmap As System.Drawing.Bitmap) As System.Windows.Media.ImageSource
        Dim hBitmap As IntPtr = bitmap.GetHbitmap()
        Dim retval As System.Windows.Media.ImageSource = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(hBitmap, IntPtr.Zero, System.Windows.Int32Rect.Empty, System.Windows.Media.Imaging.BitmapSizeOptions.FromEmptyOptions())

        If Not DeleteObject(hBitmap) Then
            Throw New Win32Exception()
        End If

        Return retval
    End Function


    ''' <summary>
    ''' Removes the shortcut with the older name from the user's desktop and from the public
    ''' desktop, then creates the current one only if it is absent.
    ''' </summary>
    Private Sub CreateDesktopShortcut()
        Dim productname As String = My.Application.Info.CompanyName + My.Application.Info.ProductName
        Dim path As String
        path = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Dim linkOld As FileInfo = New FileInfo(path + "\\" & "辽宁省防雷业务综合管理平台.lnk")
        ' Left(path, 9) keeps the drive and users folder of the desktop path, for example
        ' "C:\Users\" from "C:\Users\someone\Desktop", giving "C:\Users\Public\Desktop\\".
        Dim linkOld_COM As FileInfo = New FileInfo(Strings.Left(path, 9) + "Public\Desktop\\" & "辽宁省防雷业务综合管理平台.lnk")
        If linkOld.Exists Then
            linkOld.Delete()
            linkOld = Nothing
        End If
        If linkOld_COM.Exists Then
            linkOld_COM.Delete()
            linkOld_COM = Nothing
        End If
        Dim path1 As String
        path1 = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Dim link As FileInfo = New FileInfo(path1 + "\\" & "防雷业务综合管理平台.lnk")
        If Not link.Exists Then
            ' Creates the Windows Script Host shell object from its COM class ID and uses it to
            ' write the .lnk file.
            Dim shell As IWshRuntimeLibrary.WshShell = CType(System.Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("72C24DD5-D70A-438B-8A42-98424B88AFB8"))), IWshRuntimeLibrary.WshShell)
            Dim Shortcut As IWshRuntimeLibrary.IWshShortcut = CType(shell.CreateShortcut(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) + "\\" + "防雷业务综合管理平台.lnk"), IWshRuntimeLibrary.IWshShortcut)

            Shortcut.WorkingDirectory = Environment.CurrentDirectory '快捷的属性起始位置
            Shortcut.WindowStyle = 1  '打开窗口类型
            Shortcut.Description = productname     '说明
            Shortcut.IconLocation = System.AppDomain.CurrentDomain.BaseDirectory + "\\" + "BrameTix.exe "   '图标

            Shortcut.TargetPath = System.AppDomain.CurrentDomain.BaseDirectory + "\\" + "BrameTix.exe "     '目标
            Shortcut.Save()    '创建
        End If
    End Sub
    ''' <summary>
    ''' Registry.GetValue returns Nothing when the key is absent and the default 0 when the value is
    ''' absent. Under this loose comparison 0 = Nothing is True, so both count as missing, as does a
    ''' stored "0" or an empty string.
    ''' </summary>
    Public Function IsRegistryExist(ByVal Registry_Directory As String, ByVal Registry_KeyName As String) As Boolean
        If Registry.GetValue(Registry_Directory, Registry_KeyName, 0) = Nothing Or Registry.GetValue(Registry_Directory, Registry_KeyName, 0) = "0" Then
            Return False
        Else
            Return True
        End If
    End Function
End Class
