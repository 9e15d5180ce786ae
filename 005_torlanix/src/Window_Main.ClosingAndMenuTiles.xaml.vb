Imports System.ComponentModel
Imports System.Net
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Navigation

Partial Public Class Window_Main
    Inherits System.Windows.Window

    ''' <summary>
    ''' The checks run in a fixed order. Log_Close "1" and AuthorizeMode_Save "D4" each open another
    ''' window and return without cancelling, so the close goes ahead. Then AC_User 0 asks about
    ''' exiting and AC_User 1 asks about switching operator. Any other AC_User value leaves e.Cancel
    ''' untouched, so the window closes.
    ''' </summary>
    Private Sub Window_Main2_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            If Window_Login.Log_Close = "1" Then
                Dim rnuwindow As New Window_AutoRuning_DispathForm
                ' ShowDialog blocks this handler until the dispatch form closes; only then does
                ' Exit Sub let this window close.
                rnuwindow.ShowDialog()
                Exit Sub
            End If
            If AuthorizeMode_Save = "D4" Then
                Dim w As New Window_Main_Select
                w.Show()
                Exit Sub
            End If
            Try
                ' AC_User 0 means exit. Yes records the logout and ends the process; No cancels
                ' the close.
                If AC_User = 0 Then
                    If MessageBox.Show("真的要退出《" & SoftWare_Name & "》吗？", SoftWare_Name, MessageBoxButton.YesNo, MessageBoxImage.Question) = Windows.MessageBoxResult.Yes Then
                        Me.Cursor = Cursors.Wait
                        Try
                            Dim errstr As String = ""
                            Dim int_Affected As Integer = 0
                            Dim sqlstr As String = ""
                            Dim stredat As System.Data.DataTable = Nothing
                            ' The logout record stamps DownTime in yyyy-MM-dd HH:mm:ss form and
                            ' clears LoginTag. Single quotes are doubled, so a UserID O'Neil is
                            ' written as O''Neil and stays inside the literal.
                            sqlstr = "update Limits_User Set DownTime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',LoginTag=0 Where UserID='" & Replace(UserID, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
                            Dim Para1 As Boolean = True
                            ' If this write throws, the Catch only shows a message, and the exit
                            ' still continues after it.
                            the_svc.EXE_SQL_CAL("", sqlstr, errstr, int_Affected, Para1, False, Para1, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        Catch ex As Exception
                            Me.Cursor = Cursors.Arrow
                            MsgBox("向系统写入退出状态时出现错误！" & vbCr & "错误原因：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
                        End Try
                        e.Cancel = False
                        Me.Cursor = Cursors.Arrow
                        ' The End that follows stops the whole process at once, so nothing after
                        ' it in this handler or elsewhere in the window runs.
                        System.GC.Collect()
                        End
                    Else
                        Me.Cursor = Cursors.Arrow
                        ' Setting e.Cancel keeps the window open after the user answers No.
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
                If AC_User = 1 Then
                    ' VB's And does not short-circuit, so the dialog is always shown and its
                    ' answer is combined with the AC_User test.
                    If MessageBox.Show("真的要切换操作员吗？", SoftWare_Name, MessageBoxButton.YesNo, MessageBoxImage.Question) = Windows.MessageBoxResult.Yes And AC_User = 1 Then
                        Me.Cursor = Cursors.Wait
                        Try
                            Dim [myclass] As New Class_DataOpt(ConntionString_SQL)
                            Dim errstr As String = ""
                            Dim sqlstr As String = ""
                            Dim stredat As System.Data.DataTable = Nothing
                            sqlstr = "Update Limits_User Set DownTime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',LoginTag=0 Where UserID='" & Replace(UserID, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
                            Dim Para1 As Boolean = True
                            ' The row count goes to txtAffectRows, not to a local, so this call
                            ' updates that shared value.
                            the_svc.EXE_SQL_CAL("", sqlstr, errstr, txtAffectRows, Para1, False, Para1, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        Catch ex As Exception
                            Me.Cursor = Cursors.Arrow
                            MsgBox("向系统写入退出状态时出现错误！" & vbCr & "错误原因：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
                        End Try
                        ' The window is hidden before the new process starts, so only the new
                        ' instance appears while this one ends.
                        Me.Hide()
                        e.Cancel = False
                        Me.Cursor = Cursors.Arrow
                        System.GC.Collect()
                        ' The path is built from the current working directory, not from the
                        ' program's own folder. The launch only finds the executable when the two
                        ' match. It is started with the argument "UP", and End then stops this
                        ' process.
                        Dim filepath As String = System.IO.Directory.GetCurrentDirectory & "\" & "BrameTix.EXE"
                        System.Diagnostics.Process.Start(filepath, "UP")
                        End
                    Else
                        ' Declining the switch resets AC_User to 0, so the next close attempt
                        ' takes the exit prompt instead.
                        AC_User = 0
                        Me.Cursor = Cursors.Arrow
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                Me.Cursor = Cursors.Arrow
                MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
                ' After an unexpected error the close is allowed to proceed.
                e.Cancel = False
            End Try
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
#Region "登录数据上传"
    ''' <summary>
    ''' Each call inserts one login record with the unit details, login name, current time, machine
    ''' name and licence number, with single quotes doubled in each text value. Only exceptions
    ''' reach the message box; a result the service reports through errstr is not shown.
    ''' </summary>
    Private Sub UserUnit_Upload()
        Try
            Dim errstr As String = ""
            Dim int_Affected As Integer = 0
            Dim sqlstr As String = ""
            Dim stredat As System.Data.DataTable = Nothing
            sqlstr = "Insert into UserUnit_LoginRecord(detection_unit,zg_unit,sj_unit,address,tel,login_name,login_time,email,machine_code,LicenseNumber) values('" & Replace(DetectionUnit, "'", "''") & "','" & Replace(zg_unit, "'", "''") & "','" & Replace(sj_unit, "'", "''") & "','" & Replace(unit_address, "'", "''") & "','" & Replace(unit_tel, "'", "''") & "','" & Replace(LoginName, "'", "''") & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & Replace(unit_email, "'", "''") & "','" & Replace(System.Environment.MachineName, "'", "''") & "','" & Replace(LicenseNumber, "'", "''") & "')"
            Dim Para1 As Boolean = True
            the_svc.EXE_SQL_CAL("", sqlstr, errstr, int_Affected, Para1, False, Para1, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            If errstr = "执行成功！" Then

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
#End Region
    Sub DateTime_Timer_1()
        Try
            ' "yyyy年MM月" gives the year and month, for example 2024年03月. The day, weekday and time
            ' follow in separate fields, each read from a fresh Now.
            TextBlock_year.Text = Format(Now, "yyyy年MM月")
            TextBlock_day.Text = Format(Now, "dd")
            ' "dddd" gives the full weekday name in the current culture.
            TextBlock_week.Text = Format(Now, "dddd")
            Dim CNDate As CNDate
            CNDate = New CNDate
            TextBlock_CNDate.Text = CNDate.GetCNDate
            TextBlock_time.Text = Format(Now, "HH:mm:ss")
            ' Whatever Frame1 shows, every branch below leaves Border_FLDQJC_Return collapsed.
            If Frame1.Source Is Nothing Then
                Border_FLDQJC_Return.Visibility = Windows.Visibility.Collapsed
            Else
                If Frame1.Source.ToString = "FLGL_DBMS2014;component/windows/page_fldqjc_reportmain.xaml" Then
                    Border_FLDQJC_Return.Visibility = Windows.Visibility.Collapsed
                Else
                    Border_FLDQJC_Return.Visibility = Windows.Visibility.Collapsed
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' The probe requests the Center_Url setting with the default credentials. A non-empty body
    ''' turns the status border Lime, while an empty body warns and turns it Red. GetResponse throws
    ''' for unreachable hosts and error status codes, and that exception closes the main window.
    ''' </summary>
    Sub DateTime_Timer_Login()
        Dim mytest As WebRequest = WebRequest.Create(My.Settings.Center_Url)
        mytest.Credentials = CredentialCache.DefaultCredentials
        Try
            Using myhttp As HttpWebResponse = CType(mytest.GetResponse(), HttpWebResponse)
            Console.WriteLine(myhttp.StatusDescription)
            Dim mystream As IO.Stream = myhttp.GetResponseStream()
            Dim sm As New IO.StreamReader(mystream)
            Dim myhtml As String = sm.ReadToEnd()
            ' The reader and stream are closed explicitly only on this branch; Using still
            ' disposes the response on both branches.
            If myhtml.Length <> 0 Then
                sm.Close()
                mystream.Close()
                myhttp.Close()
                Me.Border_Server1State.Background = Brushes.Lime
                Me.Border_Server1State.ToolTip = "与本地区服务器连接正常！"
            Else
                MsgBox("由于网络不稳定导致此时与SQL服务器连接失败，请检查网络连接或服务器状态是否正常，网络连接不稳定可能会导致正在编辑的数据丢失或平台异常退出！", MsgBoxStyle.Information, "提示")
                Me.Border_Server1State.Background = Brushes.Red
                Me.Border_Server1State.ToolTip = "与本地区服务器连接异常，可能会造成未保存的数据丢失！"
            End If
            End Using
            ' This refresh runs after either probe outcome, as long as no exception occurred and
            ' Window_Load is set.
            If Not Window_Load Is Nothing Then
                Window_Load.Data_Table()
            End If
        Catch ex As Exception
            MsgBox("无法连接远程服务器！" & vbCr & vbCr & "错误原因及代码：" & ex.Message, MsgBoxStyle.Information, SoftWare_Name)
            ' Close raises Window_Main2_Closing, so the user still goes through the logout prompt
            ' from that handler.
            Me.Close()
        End Try
    End Sub
#Region "菜单栏按钮单击事件"
    ''' <summary>
    ''' Each menu tile follows the same gate. First, the_fuc_of_registertype_is_on must return an
    ''' empty string; any other text is shown as the reason and stops the handler. Second, the unit
    ''' must be chosen: only the pair "待选择" with "000000" blocks, because And needs both to match.
    ''' Then Frame1 navigates, and Frame1_Navigating fades the change in.
    ''' </summary>
    Private Sub Border_SJSH_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button_SJSH.MouseLeftButtonDown
        Try
            Dim fuc_name As String = the_fuc_of_registertype_is_on("Border_SJSH")
            If fuc_name = "" Then
            Else
                MsgBox(fuc_name, MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            If DetectionUnit = "待选择" And DetectionUnit_Code = "000000" Then
                MsgBox("请点击窗口左上角或最下方状态栏中的单位选择按钮，选择防雷技术服务单位！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            ' Fram_UP is pointed at Frame1 before navigating. Of these tiles, only the 设计评价, 入口验收
            ' and 定期检测 handlers set it.
            Fram_UP = Frame1
            Frame1.Source = New Uri("page_FLSJSH_main.xaml", UriKind.RelativeOrAbsolute)
            ' Only this tile handler switches Border_Clicked to the dynamic highlight style.
            Border_Clicked.Style = CType(FindResource("shortcutItemStyleDYN"), Style)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '入口验收按钮
    Private Sub Border_JGYS_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button_YSJC.MouseLeftButtonDown
        ' This handler has no Try, so an exception from the check or the navigation is not caught
        ' here.
        Dim fuc_name As String = the_fuc_of_registertype_is_on("Border_JGYS")
        If fuc_name = "" Then
        Else
            MsgBox(fuc_name, MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        If DetectionUnit = "待选择" And DetectionUnit_Code = "000000" Then
            MsgBox("请点击窗口左上角或最下方状态栏中的单位选择按钮，选择防雷技术服务单位！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        Fram_UP = Frame1
        Frame1.Source = New Uri("page_flYSjc_main.xaml", UriKind.RelativeOrAbsolute)
    End Sub
    '定期检测按钮
    Private Sub Border_NDJC_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button_DQJC.MouseLeftButtonDown
        Dim fuc_name As String = the_fuc_of_registertype_is_on("Border_NDJC")
        If fuc_name = "" Then
        Else
            MsgBox(fuc_name, MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        If DetectionUnit = "待选择" And DetectionUnit_Code = "000000" Then
            MsgBox("请点击窗口左上角或最下方状态栏中的单位选择按钮，选择防雷技术服务单位！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        Fram_UP = Frame1
        Frame1.Source = New Uri("page_fldqjc_main.xaml", UriKind.RelativeOrAbsolute)
    End Sub
    '风险评估按钮
    Private Sub Border_FXPG_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button_FXPG.MouseLeftButtonDown
        Dim fuc_name As String = the_fuc_of_registertype_is_on("Border_FXPG")
        If fuc_name = "" Then
        Else
            MsgBox(fuc_name, MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        If DetectionUnit = "待选择" And DetectionUnit_Code = "000000" Then
            MsgBox("请点击窗口左上角或最下方状态栏中的单位选择按钮，选择防雷技术服务单位！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        ' This handler does not set Fram_UP, so Fram_UP keeps whatever frame an earlier tile
        ' stored.
        Frame1.Source = New Uri("page_FXPG_main.xaml", UriKind.RelativeOrAbsolute)
    End Sub
    '雷灾调查按钮
    Private Sub Border_LZDC_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button_LZDC.MouseLeftButtonDown
        Dim fuc_name As String = the_fuc_of_registertype_is_on("Border_LZDC")
        If fuc_name = "" Then
        Else
            MsgBox(fuc_name, MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        If DetectionUnit = "待选择" And DetectionUnit_Code = "000000" Then
            MsgBox("请点击窗口左上角或最下方状态栏中的单位选择按钮，选择防雷技术服务单位！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        Frame1.Source = New Uri("page_lzdc_main.xaml", UriKind.RelativeOrAbsolute)
    End Sub
    '检测依据规范按钮
    Private Sub Border_JCYJ_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_JCYJ.MouseLeftButtonDown
        ' This tile skips the registration check; after the unit check it only shows a notice and
        ' never navigates.
        If DetectionUnit = "待选择" And DetectionUnit_Code = "000000" Then
            MsgBox("请点击窗口左上角或最下方状态栏中的单位选择按钮，选择防雷技术服务单位！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        MsgBox("该功能正在建设中！", MsgBoxStyle.Information, "提示")
    End Sub
    '省电多网按钮
    Private Sub Border_CYVEVAN_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button_CYVEVAN.MouseLeftButtonDown
        Dim fuc_name As String = the_fuc_of_registertype_is_on("Border_CYVEVAN")
        If fuc_name = "" Then
        Else
            MsgBox(fuc_name, MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        If DetectionUnit = "待选择" And DetectionUnit_Code = "000000" Then
            MsgBox("请点击窗口左上角或最下方状态栏中的单位选择按钮，选择防雷技术服务单位！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        ' Only the two units named here open the page; every other unit gets the installation
        ' notice instead.
        If DetectionUnit = "本溪市防雷中心" Or DetectionUnit = "辽宁省气象局" Then
            Frame1.Source = New Uri("page_cyvevan_main.xaml", UriKind.RelativeOrAbsolute)
        Else
            MsgBox("该功能模块的运行文件大小约为5G，需要单独配置安装，如需使用请联系技术支持！", MsgBoxStyle.Information, SoftWare_Name)
        End If
    End Sub
    '网络通按钮
    Private Sub Border_Web_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_Web.MouseLeftButtonDown
        ' Process.Start with a URL opens it through the shell, normally in the default browser.
        Process.Start("http://www.lightning-center.example/")
    End Sub
    '防雷报告按钮
    Private Sub Border_FZBG_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button_FZBG.MouseLeftButtonDown
        Dim fuc_name As String = the_fuc_of_registertype_is_on("Border_FZBG")
        If fuc_name = "" Then
        Else
            MsgBox(fuc_name, MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        If DetectionUnit = "待选择" And DetectionUnit_Code = "000000" Then
            MsgBox("请点击窗口左上角或最下方状态栏中的单位选择按钮，选择防雷技术服务单位！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        Frame1.Source = New Uri("page_FZBG_main.xaml", UriKind.RelativeOrAbsolute)
    End Sub
    '综合统计按钮
    Private Sub Border_TJ_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button_TJ.MouseLeftButtonDown
        ' This tile has no unit check, so it opens even when no unit is chosen.
        Try
            Dim fuc_name As String = the_fuc_of_registertype_is_on("Border_TJ")
            If fuc_name = "" Then
            Else
                MsgBox(fuc_name, MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            Frame1.Source = New Uri("page_ZHTJ_main.xaml", UriKind.RelativeOrAbsolute)
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '全省统计查询按钮
    Private Sub Border_Statistic_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_Statistic.MouseLeftButtonDown
        Try
            ' ClickCount = 1 keeps the second press of a double-click from opening another window.
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                ' C3 opens a borderless province statistics window, and B2 opens a similar window
                ' with a fixed starting size. A1 and any other code open nothing.
                Select Case AuthorizeMode
                    Case "C3"
                        Dim RunWin As New NavigationWindow
                        RunWin.WindowStyle = WindowStyle.None
                        RunWin.Background = Brushes.Transparent
                        RunWin.BorderThickness = New Thickness(2)
                        RunWin.BorderBrush = New SolidColorBrush(Color.FromArgb(&H50, &H61, &H79, &H96))
                        RunWin.Effect = New Effects.DropShadowEffect() With {.BlurRadius = "6", .Color = Color.FromArgb(&HFF, &HFF, &HFF, &HFF), .Direction = "270", .Opacity = "0.75", .ShadowDepth = "1"}
                        RunWin.ResizeMode = ResizeMode.NoResize

                        RunWin.MinHeight = 720
                        RunWin.MinWidth = 1050
                        ' Capping MaxHeight at the work-area height keeps the window from
                        ' extending under the taskbar.
                        RunWin.MaxHeight = SystemParameters.WorkArea.Height
                        RunWin.Name = "abc"
                        RunWin.WindowStartupLocation = WindowStartupLocation.CenterScreen
                        RunWin.ShowsNavigationUI = False
                        RunWin.Title = "全省防雷业务工作综合统计与分析"
                        RunWin.Source = New Uri("windows\Page_WholeProvinceStatistics.xaml", UriKind.Relative)
                        ' Each click stores the new window under the key "abc" and in Page_Close,
                        ' replacing the previous one. An earlier window stays open but can no
                        ' longer be reached through either.
                        Application.Current.Properties.Item("abc") = RunWin
                        ' An owned window stays above its owner and closes when the owner closes.
                        RunWin.Owner = Window_Login.windows_main
                        Page_Close = RunWin
                        RunWin.Show()
                        RunWin.Activate()
                        RunWin.Focus()
                    Case "A1"
                        Exit Sub
                    Case "B2"
                        Dim RunWin1 As NavigationWindow = New NavigationWindow()
                        RunWin1.WindowStyle = System.Windows.WindowStyle.None
                        RunWin1.Background = Brushes.Transparent

                        RunWin1.BorderThickness = New System.Windows.Thickness(2)
                        RunWin1.BorderBrush = New System.Windows.Media.SolidColorBrush(
                            System.Windows.Media.Color.FromArgb(&H50, &H61, &H79, &H96))
                        RunWin1.Effect =
                            New System.Windows.Media.Effects.DropShadowEffect() With {.BlurRadius = "6",
                               .Color = System.Windows.Media.Color.FromArgb(&HFF, &HFF, &HFF, &HFF), .Direction = "270",
                               .Opacity = "0.75", .ShadowDepth = "1"}
                        RunWin1.ResizeMode = System.Windows.ResizeMode.NoResize

                        RunWin1.MinHeight = 700
                        RunWin1.MinWidth = 1050
                        RunWin1.Name = "abc"
                        ' This second Background assignment replaces the Transparent one set
                        ' above.
                        RunWin1.Background = Brushes.Black
                        RunWin1.Source = New Uri("windows\Page_WholeProvinceStatistics.xaml", UriKind.Relative)
                        Application.Current.Properties.Item("abc") = RunWin1
                        RunWin1.Owner = Window_Login.windows_main
                        Page_Close = RunWin1
                        RunWin1.WindowStartupLocation = WindowStartupLocation.CenterScreen
                        RunWin1.ShowsNavigationUI = False
                        RunWin1.Title = "全地区防雷业务工作综合统计与分析"
                        RunWin1.Left = 0
                        RunWin1.Top = 0
                        RunWin1.Width = 1000
                        RunWin1.Height = 600
                        ' RC_Normal records Rect(0, 0, 1000, 600) from the values just assigned.
                        Dim Windows_Rect As Rect = New Rect(RunWin1.Left, RunWin1.Top, RunWin1.Width, RunWin1.Height)
                        RC_Normal = Windows_Rect
                        RunWin1.Show()
                        RunWin1.Activate()
                        RunWin1.Focus()
                End Select
                ' The cursor is reset only on the single-click path; the Catch resets it for
                ' errors.
                Me.Cursor = Cursors.Arrow
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '系统设置按钮
    Private Sub Border_SystemSet_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button_SET.MouseLeftButtonDown
        ' The settings tile checks registration only, so it opens even when no unit is chosen.
        Dim fuc_name As String = the_fuc_of_registertype_is_on("Border_SystemSet")
        If fuc_name = "" Then
        Else
            MsgBox(fuc_name, MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        Frame1.Source = New Uri("page_systemset_main.xaml", UriKind.RelativeOrAbsolute)
    End Sub
#End Region
End Class
