' Drives the platform's main window. The Loaded handler builds the whole interface while the
' window is hidden behind a progress dialog. It picks which service tiles appear from the
' authorization mode, records the login on the provincial center server, starts the timers and
' then shows the window maximized. Public timer bodies refresh the clock, cycle a scrolling
' marquee through three message sources and poll the local SQL server. The Closing handler either
' quits or restarts the program for an operator switch, after writing a logout record through
' the_svc; navigation tiles load pages into Frame1 and move the highlight tracked in
' Border_Clicked.
Imports System.IO
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Imports System.Windows.Threading
Partial Public Class Window_Main_china
    Inherits Window

    ''' <summary>
    ''' Runs once when the window loads. All setup sits in one Try, so any failure stops the
    ''' progress dialog, reports the message and closes the window; closing raises Closing, so
    ''' Window_Main2_Closing still runs after a load error.
    ''' </summary>
    Private Sub Window_Main_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' The progress dialog is created before the Try body runs, so both the success path and
        ' the Catch can call Sstop on it; it is only started at x.Start further down, after the
        ' images have been set.
        Dim x As New Class_Progress("加载进度", "正在初始化，请稍后...", 30)
        Try
            '载入皮肤配置
            StyleValue = Me
            ZT_Style(StyleValue)
            ' The window stays hidden during setup and is shown only at Me.Show near the end, so
            ' the tile and layout changes below are never seen half done.
            Me.Hide()
            Border_Home.Visibility = Windows.Visibility.Collapsed
            Button_Date.Visibility = Windows.Visibility.Collapsed
            StackPanel_unit.Visibility = Windows.Visibility.Collapsed
            todo_thread.Start()
            lbTest.Content = ""
            ' Parks the marquee label at the right edge of its container: a left margin equal to
            ' the container width puts the text just out of view, and Movetext_Timer_1 then slides
            ' it left by 6 on each call.
            lbTest.Margin = New Thickness(Border_ScrollingMarquee.ActualWidth, lbTest.Margin.Top, lbTest.Margin.Right, lbTest.Margin.Bottom)
            ' Starts the marquee timer with no delay and a period of 100, once lbTest is in the
            ' starting position that Movetext_Timer_1 expects.
            Movetext_Timer.Change(0, 100)
            '********************进行界面设置*******************************
            Dim image1 As New ImageBrush
            image1.ImageSource = bitmap_test.returnbitmap("Images/背景/桌面背景.dat")
            image1.Stretch = Stretch.UniformToFill
            Grid_主窗口.Background = image1

            '设置皮肤设置图片
            Dim image2 As New ImageBrush
            image2.ImageSource = bitmap_test.returnbitmap("Images/导航1.dat")

            Grid_桌面.Background = image2
            Me.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory + "/Ico/rsd.ico", UriKind.Absolute))
            '标题栏图标
            Image_TitleIco.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory + "/Ico/rsd.ico", UriKind.Absolute))
            '皮肤设置
            Image_Style.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory + "/Ico/皮肤.jpg", UriKind.Absolute))
            '桌面界面图标设置
            Image_桌面_平台首面.Source = bitmap_test.returnbitmap("Ico/2.dat")

            Image_桌面_设计评价.Source = bitmap_test.returnbitmap("Ico/设计评价(2).dat")
            Image_桌面_验收检测.Source = bitmap_test.returnbitmap("Ico/建筑物1.dat")
            Image_桌面_定期检测.Source = bitmap_test.returnbitmap("Ico/跟踪验收检测.dat")
            Image_桌面_雷灾调查.Source = bitmap_test.returnbitmap("Ico/风险评估行政审批1.dat")
            Image_桌面_闪电定位.Source = bitmap_test.returnbitmap("Ico/雷电预警.dat")
            Image_桌面_辅助办公.Source = bitmap_test.returnbitmap("Ico/辅助办公(2).dat")
            Image_桌面_综合统计.Source = bitmap_test.returnbitmap("Ico/综合统计汇总3.dat")
            Image_桌面_全省统计.Source = bitmap_test.returnbitmap("Ico/综合统计汇总3.dat")
            Image_桌面_雷电预警.Source = bitmap_test.returnbitmap("Ico/雷电预警.dat")
            Image_桌面_系统管理.Source = bitmap_test.returnbitmap("Ico/ColorSyncUtility.dat")
            Image_桌面_退出.Source = bitmap_test.returnbitmap("Ico/退出3.dat")
            '菜单栏图标设置
            Image_Menu_修改密码.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory + "/Ico/密码设置.ico", UriKind.Absolute))
            Image_主页返回.Source = bitmap_test.returnbitmap("Ico/super-mono-3d-part2-46.dat")
            Image_Menu_主菜单.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory + "/Ico/state.ico", UriKind.Absolute))
            Image_Menu_注册.Source = bitmap_test.returnbitmap("Ico/竣工验收.dat")
            Image_Menu_修复.Source = bitmap_test.returnbitmap("Images/刷新.dat")
            Image_Menu_减灾网.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory + "/Ico/rsd.ico", UriKind.Absolute))

            Image_Menu_切换模式.Source = bitmap_test.returnbitmap("Images/页面切换1.dat")
            Image_Menu_平台锁定.Source = bitmap_test.returnbitmap("Ico/系统锁定.dat")
            Image_Menu_登录状态.Source = bitmap_test.returnbitmap("Ico/操作员1.dat")
            Image_Menu_待办任务.Source = bitmap_test.returnbitmap("Ico/时限设置.dat")
            Image_Menu_切换用户.Source = bitmap_test.returnbitmap("Ico/用户切换.dat")
            Image_Menu_帮助.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory + "/Ico/违规工程.ico", UriKind.Absolute))
            Image_Menu_技术支持.Source = bitmap_test.returnbitmap("Ico/技术支持.dat")
            Image_Menu_关于.Source = bitmap_test.returnbitmap("Ico/关于.dat")
            Image_Menu_退出平台.Source = bitmap_test.returnbitmap("Ico/3.dat")

            '待办任务
            Menu_ToDoTasks.Visibility = Windows.Visibility.Collapsed
            ' The web button and its menu item are shown only for this software name; any other
            ' name hides them. Menu_ToDoTasks ends up collapsed on both branches.
            If SYS_IsRegister.SoftWare_Name = "辽宁省防雷业务综合管理平台" Or SYS_IsRegister.SoftWare_Name = "辽宁省防雷业务综合管理平台" Then
                Button_web.Visibility = Windows.Visibility.Visible
                Menu_LNFL_WEB.Visibility = Windows.Visibility.Visible
            Else
                Button_web.Visibility = Windows.Visibility.Collapsed
                Menu_LNFL_WEB.Visibility = Windows.Visibility.Collapsed
                Menu_ToDoTasks.Visibility = Windows.Visibility.Collapsed
            End If
            x.Start()

            '************************加载服务功能********************
            Select Case SYS_IsRegister.AuthorizeMode
                ' A1 uses service layout 1 with the comprehensive-statistics caption; B2 and C3
                ' share layout 2 and differ only in the caption (regional versus province-wide).
                ' Any other mode leaves the tiles as declared and the caption unchanged.
                Case "A1"
                    Sub_ShowServiceModule("1")
                    TextBlock_tj_type.Text = "综合统计"
                    StackPanel_unit.Visibility = Windows.Visibility.Collapsed
                Case "B2"
                    Sub_ShowServiceModule("2")
                    TextBlock_tj_type.Text = "地区统计"
                    StackPanel_unit.Visibility = Windows.Visibility.Collapsed
                Case "C3"
                    Sub_ShowServiceModule("2")
                    TextBlock_tj_type.Text = "全省统计"
                    StackPanel_unit.Visibility = Windows.Visibility.Collapsed
            End Select
            '----------------隐藏设置中心模块----------------------
            Border_FLDQJC_Return.Visibility = Windows.Visibility.Collapsed
            Label_Title.Content = SYS_IsRegister.SoftWare_Name
            Statusbaritem_unitname.Content = SYS_DBConnection.DetectionUnit_Name
            statusbaritem_userName.Content = LoginName
            statusbaritem_departmentname.Content = Department
            statusbaritem_Post.Content = post
            ' Runs synchronously during loading, so a slow center server delays the window
            ' appearing; problems there only mark Border_Server2State red or show a notice and
            ' never abort the load.
            UserUnit_Upload() '上传用户单位登陆信息
            ' The clock refresh uses a period of 1000 and the local-server check a period of
            ' 60000, and both fire immediately.
            DateTime_Timer.Change(0, 1000)
            Login_Timer.Change(0, 60000)
            '载入主页
            Frame1.Source = New Uri("page_home.xaml", UriKind.RelativeOrAbsolute)
            Border_Home.Style = Me.FindResource("BordClickedStyle")
            Border_Clicked = Border_Home
            Limits_Load()
            Dim strReturn As String = Nothing
            ' IsRegister returns text that is compared with the string "True"; strReturn receives
            ' an extra output that is not used here.
            If SYS_IsRegister.IsRegister(strReturn) = "True" Then
                Me.Title = SYS_IsRegister.SoftWare_Name & "_" & SYS_IsRegister.SoftWare_Version1 & "（已授权注册）"
                Label_TitleName.Content = SYS_IsRegister.SoftWare_Name
                IsAuthorization = "已授权注册"
            Else
                Me.Title = SYS_IsRegister.SoftWare_Name & "_" & SYS_IsRegister.SoftWare_Version1 & "（未授权注册）"
                Label_TitleName.Content = SYS_IsRegister.SoftWare_Name
                IsAuthorization = "未授权注册"
                '限制使用功能
                Border_SJSH.IsEnabled = False
                Border_JGYS.IsEnabled = False
                Border_NDJC.IsEnabled = False
                Border_LZDC.IsEnabled = False
                Border_CYVEVAN.IsEnabled = False
                Border_FZBG.IsEnabled = False
                Border_TJ.IsEnabled = False
                Border_Statistic.IsEnabled = False
                Border_SystemSet.IsEnabled = False
            End If
            ToDo_Timer.Change(0, 2000)
            ' The borderless style is set before maximizing, and MaxHeight is capped to the work
            ' area so the maximized borderless window stops at the taskbar instead of covering it.
            Me.WindowStyle = Windows.WindowStyle.None
            Me.MaxHeight = SystemParameters.WorkArea.Height
            Me.WindowState = Windows.WindowState.Maximized
            Dim myDoubleAnimation As New ThicknessAnimation()
            myDoubleAnimation.From = New Thickness(10, 0, 10, 0)
            myDoubleAnimation.To = New Thickness(10, 2, 10, 0)
            myDoubleAnimation.Duration = New Duration(TimeSpan.FromSeconds(1))
            myDoubleAnimation.RepeatBehavior = RepeatBehavior.Forever
            ' Button2 is squeezed to almost zero width around its right edge, because CenterX
            ' equals its width, so it is effectively hidden. The transform is kept in the field
            ' StrCoordinate_xy so ScaleX can later be raised toward 1 to unfold the button
            ' leftwards.
            StrCoordinate_xy = New ScaleTransform
            StrCoordinate_xy.ScaleX = 0.0001
            StrCoordinate_xy.ScaleY = 1
            StrCoordinate_xy.CenterX = Button2.ActualWidth
            StrCoordinate_xy.CenterY = Button2.ActualHeight / 2
            Button2.RenderTransform = StrCoordinate_xy
            '----------隐藏空间受限模块-------------
            Border_CYVEVAN.Visibility = Windows.Visibility.Collapsed
            Border_FZBG.Visibility = Windows.Visibility.Collapsed
            Me.Show()
            x.Sstop()
            x = Nothing
        Catch ex As Exception
            ' Stops the progress dialog before reporting, as the success path does at the end of
            ' the Try.
            x.Sstop()
            x = Nothing
            Me.Cursor = Cursors.Arrow
            MsgBox("加载系统功能模块时出现错误！" & vbCr & "错误原因：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Me.Close()
        End Try

    End Sub
    '************************滚动字幕*****************************
    Public Sub Movetext_Timer_1()
        ' Advances the marquee one step per call. current_msg_type selects the source: 0 is the
        ' system message in yellow, and 1 and 2 are the province and unit messages in white.
        If current_msg_type = 0 Then
            lbTest.Content = Class_ToDo.system_msg
            lbTest.Foreground = Brushes.Yellow
        ElseIf current_msg_type = 1 Then
            lbTest.Content = Class_ToDo.province_msg
            lbTest.Foreground = Brushes.White
        ElseIf current_msg_type = 2 Then
            lbTest.Content = Class_ToDo.unit_msg
            lbTest.Foreground = Brushes.White
        End If
        ' Label1 holds a copy of the current text and is used only for measuring; the UpdateLayout
        ' calls force layout passes so Label1.ActualWidth matches the new text before the
        ' end-of-run check below.
        Me.UpdateLayout()
        Label1.Content = lbTest.Content
        Me.UpdateLayout()
        ' lbTest moves 6 units left, while all_long counts the total distance travelled since the
        ' last reset.
        lbTest.Margin = New Thickness(lbTest.Margin.Left - 6, lbTest.Margin.Top, lbTest.Margin.Right, lbTest.Margin.Bottom)
        all_long = all_long + 6
        Me.UpdateLayout()
        ' A run ends once the text has crossed the whole container plus its own width, that is,
        ' when its tail leaves the left edge. Example: with a container 500 wide and text 300 wide
        ' the sum is 800, and all_long first exceeds it on the 134th call at 804; the label then
        ' returns to the right edge.
        If all_long > Label1.ActualWidth + Border_ScrollingMarquee.ActualWidth Then
            lbTest.Margin = New Thickness(Border_ScrollingMarquee.ActualWidth, lbTest.Margin.Top, lbTest.Margin.Right, lbTest.Margin.Bottom)
            all_long = 0
            ' Message types cycle 0, 1, 2 and then back to 0.
            If current_msg_type = 2 Then
                current_msg_type = 0
            Else
                current_msg_type = current_msg_type + 1
            End If
        End If
    End Sub
    '控制服务模式的可见性
    Private Sub Sub_ShowServiceModule(ByVal strModel As String)
        ' Layout 1 shows the service-module panel with tight margins and hides the statistics
        ' tile. Layout 2 hides the panel and spreads the home, statistics, settings and exit tiles
        ' with 30-unit side margins. Any other value changes nothing.
        Select Case strModel
            Case "1"
                WrapPanel_ServiceModule.Visibility = Windows.Visibility.Visible
                Border_Home.Margin = New Thickness(2, 3, 2, 3)
                Border_Statistic.Visibility = Windows.Visibility.Collapsed
                Border_Statistic.Margin = New Thickness(30, 3, 30, 3)
                Border_SystemSet.Visibility = Windows.Visibility.Visible
                Border_SystemSet.Margin = New Thickness(2, 3, 2, 3)
                Border_Exit.Margin = New Thickness(2, 3, 2, 3)
            Case "2"
                WrapPanel_ServiceModule.Visibility = Windows.Visibility.Collapsed
                Border_Home.Margin = New Thickness(30, 3, 30, 3)
                Border_Statistic.Visibility = Windows.Visibility.Visible
                Border_Statistic.Margin = New Thickness(30, 3, 30, 3)
                Border_SystemSet.Visibility = Windows.Visibility.Visible
                Border_SystemSet.Margin = New Thickness(30, 3, 30, 3)
                Border_Exit.Margin = New Thickness(30, 3, 30, 3)
        End Select
    End Sub
    '*************重设窗体大小****************************************
    Private Sub Window_Main_SizeChanged(sender As System.Object, e As System.Windows.SizeChangedEventArgs) Handles Me.SizeChanged
        Try
            ' Fits the desktop grid to the window. Wider than 1200 gives a fixed 1150, over 1040
            ' up to 1200 leaves a 40-unit gutter, and 1040 or less falls back to 950. Example: a
            ' window 1100 wide gives 1060; exactly 1200 gives 1160, and 1201 gives 1150.
            If Me.ActualWidth > 1040 Then
                If Me.ActualWidth > 1200 Then
                    Grid_桌面.Width = 1150
                Else
                    Grid_桌面.Width = Me.ActualWidth - 40
                End If
            Else
                Grid_桌面.Width = 950
            End If
        Catch ex As Exception
            ' Any failure while sizing falls back to the same 950 used for narrow windows.
            Grid_桌面.Width = 950
        End Try
    End Sub
    '************************窗体状态************************************
    Private Sub Window_Main_StateChanged(sender As System.Object, e As System.EventArgs) Handles Me.StateChanged
        Try
            ' Minimizing closes Window_Load1 if it exists; the Nothing test skips the call when
            ' that window was never created.
            If Me.WindowState = Windows.WindowState.Minimized Then
                If Window_Load1 Is Nothing = False Then
                    Window_Load1.Close()
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    '***************************窗口关闭事件*****************************
    Private Sub Window_Main2_Closing(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        '登陆窗体
        If SYS_IsRegister.AuthorizeMode_Save = "D4" Then
            ' In D4 mode, closing opens the login-selection window and lets this window close with
            ' no prompt and no logout record.
            Dim x As Window_Login_select = New Window_Login_select
            x.Show()
        Else
            Try
                ' AC_User 0 means a plain exit. After confirmation, the user row is stamped with
                ' the current time and logintag 0, and End stops the whole process; a failed write
                ' is reported but does not prevent the exit. Answering No cancels the close.
                If AC_User = 0 Then
                    If MessageBox.Show("真的要退出《" & SYS_IsRegister.SoftWare_Name & "》吗？", SYS_IsRegister.SoftWare_Name, MessageBoxButton.YesNo, MessageBoxImage.Question) = Windows.MessageBoxResult.Yes Then
                        Me.Cursor = Cursors.Wait
                        Try
                            Dim errstr As String = ""
                            Dim affectrows As Integer = Nothing
                            Dim strSQL As String = ""
                            Dim tb As DataTable = Nothing
                            ' Single quotes in UserID are doubled so the value stays inside its
                            ' SQL string literal.
                            strSQL = "update Limits_User set " & _
                         "downtime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & _
                         "',logintag=0 where userid='" & Replace(UserID, "'", "''") & "'"
                            the_svc.EXE_SQL_CAL("", strSQL, errstr, affectrows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                        Catch ex As Exception
                            Me.Cursor = Cursors.Arrow
                            MsgBox("向系统写入退出状态时出现错误！" & vbCr & "错误原因：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
                        End Try

                        ' End below terminates the process at once, so after a confirmed exit the
                        ' AC_User = 1 branch is never reached.
                        e.Cancel = False
                        Me.Cursor = Cursors.Arrow
                        GC.Collect()
                        End
                    Else
                        Me.Cursor = Cursors.Arrow
                        e.Cancel = True
                    End If
                End If
                ' AC_User 1 means an operator switch. On Yes, the same logout update is sent, the
                ' window is hidden, BrameTix.EXE is started with the argument UP, and this process
                ' ends. On No, AC_User is reset to 0 so a later close counts as a normal exit, and
                ' the close is cancelled.
                If AC_User = 1 Then
                    If MessageBox.Show("真的要切换操作员吗？", SYS_IsRegister.SoftWare_Name, MessageBoxButton.YesNo, MessageBoxImage.Question) = Windows.MessageBoxResult.Yes And AC_User = 1 Then
                        Me.Cursor = Cursors.Wait
                        Try
                            Dim da As New Class_DataOpt(SYS_DBConnection.ConntionString_SQL)
                            Dim Strout As String = ""
                            Dim strSQL As String = ""
                            Dim dt As DataTable = Nothing
                            strSQL = "update Limits_User set " & _
                         "downtime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & _
                         "',logintag=0 where userid='" & Replace(UserID, "'", "''") & "'"
                            '向分级数据库服务器发送数据
                            the_svc.EXE_SQL_CAL("", strSQL, Strout, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        Catch ex As Exception
                            Me.Cursor = Cursors.Arrow
                            MsgBox("向系统写入退出状态时出现错误！" & vbCr & "错误原因：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
                        End Try
                        Me.Hide()
                        e.Cancel = False
                        Me.Cursor = Cursors.Arrow
                        GC.Collect()
                        ' The executable path comes from the current working directory, not from
                        ' the application base directory used for the icons.
                        Process.Start(System.IO.Directory.GetCurrentDirectory() & "\BrameTix.EXE", "UP")
                        End
                    Else
                        AC_User = 0
                        Me.Cursor = Cursors.Arrow
                        e.Cancel = True
                    End If
                End If
            Catch ex As Exception
                Me.Cursor = Cursors.Arrow
                MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
                ' Any unexpected error lets the close go ahead.
                e.Cancel = False
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Records this login on the provincial center server. Two checks run in order: first whether
    ''' the server answers, then whether its database is reachable. Either failure marks
    ''' Border_Server2State red with a matching tooltip and skips the insert; success leaves the
    ''' indicator unchanged.
    ''' </summary>
    Private Sub UserUnit_Upload()
        Try
            Dim da As New Class_DataOpt(SYS_DBConnection.ConntionString_CenterServer)
            Dim errstr As String = ""
            Dim affectrows As Integer = Nothing
            Dim strSQL As String = ""
            Dim tb As DataTable = Nothing
            '-----------连接省局中心服务器----------------------
            Dim ISServer As Class_DB_ISConnect = New Class_DB_ISConnect(SYS_DBConnection.ConntionString_CenterServer)
            If ISServer.ISServerConnect = False Then
                Me.Border_Server2State.Background = Brushes.Red
                Me.Border_Server2State.ToolTip = "与省局中心服务器连接异常！"
                Exit Sub
            End If
            If ISServer.IsDBConnect = False Then
                Me.Border_Server2State.Background = Brushes.Red
                Me.Border_Server2State.ToolTip = "与省局中心服务器连接异常，不会影响平台的正常运行，但可能会导致数据无法上传到省局中心服务器！"
                Exit Sub
            End If
            ' Every text field gets its single quotes doubled. login_time uses the same yyyy-MM-dd
            ' HH:mm:ss format as the logout updates, and machine_code is the local machine name.
            strSQL = "Insert into UserUnit_LoginRecord(detection_unit,zg_unit,sj_unit,address,tel,login_name,login_time,email,machine_code) values('" & Replace(SYS_DBConnection.DetectionUnit, "'", "''") & "','" & _
                Replace(zg_unit, "'", "''") & "','" & Replace(sj_unit, "'", "''") & "','" & Replace(unit_address, "'", "''") & "','" & Replace(unit_tel, "'", "''") & "','" & Replace(LoginName, "'", "''") & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & Replace(unit_email, "'", "''") & "','" & Replace(Environment.MachineName, "'", "''") & "')"
            the_svc.EXE_SQL_CAL("", strSQL, errstr, affectrows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            ' Success is recognised only by this exact status text in errstr; any other result
            ' shows an informational notice and loading carries on.
            If errstr = "执行成功！" Then

            Else
                MsgBox("与省局中心服务器连接失败，该错误不会影响平台的正常运行，但会导致数据无法上传到省局中心服务器！", MsgBoxStyle.Information, "提示")

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    '**************登陆状态监控-服务器状态*******************
    Public Sub DateTime_Timer_1()
        ' Refreshes the date panel: year and month, day, weekday name and time all come from Now,
        ' and CNDate supplies the text for TextBlock_CNDate.
        TextBlock_year.Text = Format(Now, "yyyy年MM月")
        TextBlock_day.Text = Format(Now, "dd")
        TextBlock_week.Text = Format(Now, "dddd")
        Dim conDate As New CNDate
        TextBlock_CNDate.Text = conDate.GetCNDate()
        TextBlock_time.Text = Format(Now, "HH:mm:ss")

        ' Border_FLDQJC_Return ends up collapsed on every branch, whatever page Frame1 is showing.
        If Frame1.Source Is Nothing Then
            Border_FLDQJC_Return.Visibility = Windows.Visibility.Collapsed
        ElseIf Frame1.Source.ToString = "FLGL_DBMS2014;component/windows/page_fldqjc_reportmain.xaml" Then
            Border_FLDQJC_Return.Visibility = Windows.Visibility.Collapsed
        Else
            Border_FLDQJC_Return.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub
    Public Sub DateTime_Timer_Login()

        ' Polls the local SQL server. On failure it shows a modal notice and turns
        ' Border_Server1State red; on success it turns it lime, so the indicator recovers by
        ' itself on the first check after the connection returns.
        Dim LocalServer As Class_DB_ISConnect = New Class_DB_ISConnect(SYS_DBConnection.ConntionString_SQL)
        If LocalServer.ISServerConnect = False Then
            MsgBox("由于网络不稳定导致此时与SQL服务器连接失败，请检查网络连接或服务器状态是否正常，网络连接不稳定可能会导致正在编辑的数据丢失或平台异常退出！", MsgBoxStyle.Information, "提示")
            Me.Border_Server1State.Background = Brushes.Red
            Me.Border_Server1State.ToolTip = "与本地区服务器连接异常，可能会造成未保存的数据丢失！"

        Else
            Me.Border_Server1State.Background = Brushes.Lime
            Me.Border_Server1State.ToolTip = "与本地区服务器连接正常！"
        End If
    End Sub
    '***************防雷器具检测报告****************************
    Private Sub Border_SJSH_MouseLeftButtonDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_SJSH.MouseLeftButtonDown
        '加载防雷业务单位选择
        If SYS_DBConnection.DetectionUnit = "待选择" And SYS_DBConnection.DetectionUnit_Code = "000000" Then
            ' The unit 待选择 together with code 000000 marks that no service unit has been chosen
            ' yet, so the page is refused until one is picked.
            MsgBox("请点击窗口左上角或最下方状态栏中的单位选择按钮，选择防雷技术服务单位！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        ' Fram_UP receives Frame1 before navigating. The previously highlighted tile is then given
        ' the normal shortcut style and this tile the clicked style, and Border_Clicked is updated
        ' so the next click can restyle it.
        Fram_UP = Frame1
        Frame1.Source = New Uri("page_FLSJSH_main.xaml", UriKind.RelativeOrAbsolute)
        Border_Clicked.Style = Me.FindResource("shortcutItemStyleDYN")
        Border_SJSH.Style = Me.FindResource("BordClickedStyle")
        Border_Clicked = Border_SJSH
    End Sub
End Class
