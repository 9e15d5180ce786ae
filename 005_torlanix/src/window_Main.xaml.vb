' Builds and shows the main window once it loads. It reads menu permissions for the current
' register type and collapses the top-menu buttons flagged "FALSE", then applies the theme, title
' bar, icons and labels. It picks the module layout for the authorize mode, fills the status bar,
' arms the timers and shows the window maximized. The window stays hidden during setup, and a
' progress dialog runs from midway until success or failure. Sub_ShowServiceModule sets the module
' layout for a mode code, SizeChanged keeps the desktop grid width within a fixed band, and
' StateChanged closes a secondary window on minimize.
Imports System.Data.SqlClient
Imports System.Management
Imports System.Xml
Imports System.Windows.Controls.Primitives
Imports System.Windows.Forms
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting
Imports C1.WPF.C1Chart
Imports C1.WPF.C1Chart.Extended


Partial Public Class Window_Main
    Inherits System.Windows.Window

    ''' <summary>
    ''' Runs the whole start-up sequence inside one Try, so any exception from a query, file,
    ''' resource or control stops the progress dialog, shows the reason and closes the window rather
    ''' than leaving it half built.
    ''' </summary>
    Private Sub Window_Main_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' Assigned before anything else so that code reading WINMAIN afterwards refers to this
        ' window.
        WINMAIN = Me
        ' Created outside the Try so the Catch can stop it; it is only started later, once the
        ' images and labels are in place.
        Dim progress_bar As New Class_Progress("加载进度", "正在初始化，请稍后...", 30)
        Try
            ' Keeps the half-initialised window out of sight until Me.Show() near the end of the
            ' Try.
            Me.Hide()

            ' Reset before the query because the test that follows treats txtAffectRows as the
            ' number of permission rows returned.
            txtAffectRows = 0
            ' Apostrophes in RegisterType are doubled so the value stays one SQL literal, e.g. O'B
            ' becomes 'O''B'; Menu_Level='1' limits the result to top-level menu entries.
            the_style_of_daset = the_svc.SQL_UserRegister("", "select * from The_Style_Of_RegisterType where RegisterType= '" & Replace(RegisterType, "'", "''") & "' and Menu_Level='1'", txtMsg, txtAffectRows, True, False, True, Nothing)
            If txtAffectRows > 0 Then
                ' The loop indexes both the result table and the_style_of_registertype up to
                ' txtAffectRows - 1; the array is enlarged first to fit every row.
                ReDim Preserve the_style_of_registertype(Math.Max(9, txtAffectRows - 1))
                ' Copies each row into the array, then matches it against a fixed Border name. The
                ' "FALSE" test is case-sensitive under VB's default binary comparison, so "False"
                ' or "false" leaves the button visible.
                For i = 0 To txtAffectRows - 1
                    the_style_of_registertype(i).Controls_Name = the_style_of_daset.Tables(0).Rows(i).Item("Controls_Name").ToString
                    the_style_of_registertype(i).Isvisible = the_style_of_daset.Tables(0).Rows(i).Item("Isvisible").ToString
                    the_style_of_registertype(i).Isenable = the_style_of_daset.Tables(0).Rows(i).Item("Isenable").ToString
                    the_style_of_registertype(i).The_Info = the_style_of_daset.Tables(0).Rows(i).Item("The_Info").ToString
                    ' Buttons are only ever collapsed here, never made visible, so a button with
                    ' no matching row keeps its XAML visibility; Isenable is stored but not
                    ' applied in this loop.
                    If the_style_of_registertype(i).Controls_Name = "Border_SJSH" And the_style_of_registertype(i).Isvisible = "FALSE" Then
                        Menu_Button_SJSH.Visibility = Windows.Visibility.Collapsed
                    End If
                    ' The row names and button names do not always match: Border_JGYS controls
                    ' Menu_Button_YSJC and Border_NDJC controls Menu_Button_DQJC.
                    If the_style_of_registertype(i).Controls_Name = "Border_JGYS" And the_style_of_registertype(i).Isvisible = "FALSE" Then
                        Menu_Button_YSJC.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(i).Controls_Name = "Border_NDJC" And the_style_of_registertype(i).Isvisible = "FALSE" Then
                        Menu_Button_DQJC.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(i).Controls_Name = "Border_FXPG" And the_style_of_registertype(i).Isvisible = "FALSE" Then
                        Menu_Button_FXPG.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(i).Controls_Name = "Border_LZDC" And the_style_of_registertype(i).Isvisible = "FALSE" Then
                        Menu_Button_LZDC.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(i).Controls_Name = "Border_CYVEVAN" And the_style_of_registertype(i).Isvisible = "FALSE" Then
                        Menu_Button_CYVEVAN.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(i).Controls_Name = "Border_FZBG" And the_style_of_registertype(i).Isvisible = "FALSE" Then
                        Menu_Button_FZBG.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(i).Controls_Name = "Border_TJ" And the_style_of_registertype(i).Isvisible = "FALSE" Then
                        Menu_Button_TJ.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(i).Controls_Name = "Border_SystemSet" And the_style_of_registertype(i).Isvisible = "FALSE" Then
                        Menu_Button_SET.Visibility = Windows.Visibility.Collapsed
                    End If
                Next
            Else
                ' With no permission rows the process is killed outright after the message, so
                ' nothing after this point in the handler runs.
                MsgBox("获取平台权限异常，请重新进入平台！", MsgBoxStyle.Information, "提示")
                Dim the_Process As Process = Process.GetCurrentProcess()
                the_Process.Kill()
            End If
            ' StyleValue must point at this window before ZT_Style runs so the theme resources are
            ' applied here.
            StyleValue = Me
            ZT_Style(StyleValue) '主题资源


            ' FindResource throws when the key is missing, which sends control to the Catch and
            ' closes the window.
            StyleValue.Style = FindResource("NoResize_Window") '加载窗体无边框样式

            Border_Home.Visibility = Windows.Visibility.Collapsed
            Button_Date.Visibility = Windows.Visibility.Collapsed
            StackPanel_unit.Visibility = Windows.Visibility.Collapsed

            todo_thread.Start()


            Call CreateWindowTitleBar1(Me, Grid_Main, Grid_桌面, Nothing, Nothing, 0, 0, bg_Img, Rectangle_Root, 0, 35, SYS_IsRegister.SoftWare_Name, Nothing, RegisterType)


            ' set.xml is loaded by a relative path, so it resolves against the current working
            ' directory. A missing MemoryRecord root makes SelectSingleNode return Nothing, and
            ' the ChildNodes access then throws.
            Dim doc1 As New XmlDocument
            Dim theme_index As String = ""
            doc1.Load("set.xml")
            Dim Node_list1 As XmlNodeList

            Node_list1 = doc1.SelectSingleNode("MemoryRecord").ChildNodes
            ' When several Theme nodes exist, the last one wins.
            For Each Node1 As XmlNode In Node_list1
                If Node1.Name = "Theme" Then
                    theme_index = Node1.InnerText
                End If
            Next
            ' Maps the stored index "0" to "4" onto a background path. Any other value passes
            ' through unchanged (e.g. "7" stays "7"), which later makes the background-specific
            ' check fail.
            Select Case theme_index
                Case "0"
                    theme_index = "Images/back_image/桌面背景1.dat"
                Case "1"
                    theme_index = "Images/back_image/桌面背景2.dat"
                Case "2"
                    theme_index = "Images/back_image/桌面背景3.dat"
                Case "3"
                    theme_index = "Images/back_image/桌面背景4.dat"
                Case "4"
                    theme_index = "Images/back_image/桌面背景5.dat"
            End Select
            Dim mythem1 As New System.Windows.Media.ImageBrush()
            mythem1.ImageSource = returnbitmap("Images/back_image/桌面背景1.dat")
            mythem1.Stretch = Media.Stretch.UniformToFill
            Dim mythem2 As New System.Windows.Media.ImageBrush()
            mythem2.ImageSource = returnbitmap("Images/back_image/桌面背景2.dat")
            mythem2.Stretch = Media.Stretch.UniformToFill
            Dim mythem3 As New System.Windows.Media.ImageBrush()
            mythem3.ImageSource = returnbitmap("Images/back_image/桌面背景3.dat")
            mythem3.Stretch = Media.Stretch.UniformToFill
            Dim mythem4 As New System.Windows.Media.ImageBrush()
            mythem4.ImageSource = returnbitmap("Images/back_image/桌面背景4.dat")
            mythem4.Stretch = Media.Stretch.UniformToFill
            Dim mythem5 As New System.Windows.Media.ImageBrush()
            mythem5.ImageSource = returnbitmap("Images/back_image/桌面背景5.dat")
            mythem5.Stretch = Media.Stretch.UniformToFill


            ' The desktop grid gets this fixed navigation image whatever theme was read above.
            Dim mythem As New System.Windows.Media.ImageBrush()
            mythem.ImageSource = returnbitmap("Images/导航1.dat")

            Grid_桌面.Background = mythem


            ' Icon paths are made absolute from the application base directory, unlike set.xml,
            ' which depends on the working directory.
            Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri(System.AppDomain.CurrentDomain.BaseDirectory & "/Ico/rsd.ico", UriKind.Absolute))

            Image_桌面_平台首面.Source = returnbitmap("Ico/2.dat") '图片

            Menu_Button_SJSH.the_Image.Source = returnbitmap("Ico/设计评价(2).dat") '图标（顶部菜单）
            Menu_Button_SJSH.the_name.Text = "设计评价" '名称（顶部菜单）
            Menu_Button_YSJC.the_Image.Source = returnbitmap("Ico/建筑物1.dat") '图标（顶部菜单）
            Menu_Button_YSJC.the_name.Text = "验收检测" '名称（顶部菜单）
            Menu_Button_DQJC.the_Image.Source = returnbitmap("Ico/跟踪验收检测.dat") '图标（顶部菜单）
            Menu_Button_DQJC.the_name.Text = "定期检测" '名称（顶部菜单）
            Menu_Button_FXPG.the_Image.Source = returnbitmap("Ico/防雷公式计算.dat") '图标（顶部菜单）
            Menu_Button_FXPG.the_name.Text = "风险评估" '名称（顶部菜单）
            Menu_Button_LZDC.the_Image.Source = returnbitmap("Ico/风险评估行政审批1.dat") '图标（顶部菜单）
            Menu_Button_LZDC.the_name.Text = "雷灾调查" '名称（顶部菜单）
            Menu_Button_CYVEVAN.the_Image.Source = returnbitmap("Ico/雷电预警.dat") '图标（顶部菜单）
            Menu_Button_CYVEVAN.the_name.Text = "闪电定位" '名称（顶部菜单）
            Menu_Button_FZBG.the_Image.Source = returnbitmap("Ico/辅助办公(2).dat") '图标（顶部菜单）
            Menu_Button_FZBG.the_name.Text = "辅助办公" '名称（顶部菜单）

            Menu_Button_TJ.the_Image.Source = returnbitmap("Ico/综合统计汇总3.dat") '图标（顶部菜单）
            Menu_Button_TJ.the_name.Text = "综合统计" '名称（顶部菜单）

            Image_桌面_全省统计.Source = returnbitmap("Ico/综合统计汇总3.dat") '图片
            Image_桌面_市县数据.Source = returnbitmap("Ico/竣工验收.dat") '图片
            Image_桌面_雷电预警.Source = returnbitmap("Ico/雷电预警.dat") '图片
            Image_桌面_减灾网.Source = returnbitmap("Ico/防雷图标.dat") '图片

            Menu_Button_SET.the_Image.Source = returnbitmap("Ico/ColorSyncUtility.dat") '图标（顶部菜单）
            Menu_Button_SET.the_name.Text = "系统管理" '名称（顶部菜单）

            Menu_Button10.the_Image.Source = returnbitmap("Ico/退出3.dat") '图标（顶部菜单）
            Menu_Button10.the_name.Text = "退出" '名称（顶部菜单）


            Image_Menu_修改密码.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri(System.AppDomain.CurrentDomain.BaseDirectory & "/Ico/密码设置.ico", UriKind.Absolute)) '图标（主菜单）


            Image_主页返回.Source = returnbitmap("Ico/super-mono-3d-part2-46.dat") '图标（主菜单）

            Image_Menu_主菜单.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri(System.AppDomain.CurrentDomain.BaseDirectory & "/Ico/state.ico", UriKind.Absolute)) '图标（主菜单）
            Image_Menu_注册.Source = returnbitmap("Ico/竣工验收.dat") '图标（主菜单）
            Image_Menu_修复.Source = returnbitmap("Images/刷新.dat") '图标（主菜单）
            Image_Menu_减灾网.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri(System.AppDomain.CurrentDomain.BaseDirectory & "/Ico/rsd.ico", UriKind.Absolute)) '图标（主菜单）
            Image_Menu_切换模式.Source = returnbitmap("Images/页面切换1.dat") '图标（主菜单）
            Image_Menu_平台锁定.Source = returnbitmap("Ico/系统锁定.dat") '图标（主菜单）
            Image_Menu_待办任务.Source = returnbitmap("Ico/时限设置.dat") '图标（主菜单）
            Image_Menu_切换用户.Source = returnbitmap("Ico/用户切换.dat") '图标（主菜单）
            Image_Menu_帮助.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri(System.AppDomain.CurrentDomain.BaseDirectory & "/Ico/违规工程.ico", UriKind.Absolute)) '图标（主菜单）
            Image_Menu_技术支持.Source = returnbitmap("Ico/技术支持.dat") '图标（主菜单）
            Image_Menu_关于.Source = returnbitmap("Ico/关于.dat") '图标（主菜单）
            Image_Menu_退出平台.Source = returnbitmap("Ico/3.dat") '图标（主菜单）


            ' Collapsed before the name check; neither branch shows it, so the to-do entry always
            ' ends up hidden here.
            Menu_ToDoTasks.Visibility = Windows.Visibility.Collapsed


            ' The web button, its border and the web menu entry are shown and enabled only for
            ' this software name; every other name collapses and disables them.
            If SoftWare_Name = "示例省防雷业务综合管理平台" Or SoftWare_Name = "示例省防雷业务综合管理平台" Then
                Button_web.Visibility = Windows.Visibility.Visible
                Border_Web.IsEnabled = True
                Menu_FENBERIO_WEB.Visibility = Windows.Visibility.Visible
            Else
                Button_web.Visibility = Windows.Visibility.Collapsed
                Border_Web.IsEnabled = False
                Menu_FENBERIO_WEB.Visibility = Windows.Visibility.Collapsed
                Menu_ToDoTasks.Visibility = Windows.Visibility.Collapsed
            End If

            ' Started only after the icons and labels are set, so the dialog covers the slower
            ' authorisation, timer and page setup.
            progress_bar.Start()


            ' A1 gives the design-only layout with the service panel visible. B2 and C3 share the
            ' detection layout and differ only in the statistics caption. Any other mode leaves
            ' the layout as XAML defines it, with StackPanel_unit still collapsed from earlier.
            Select Case AuthorizeMode

                Case "A1"
                    Call Sub_ShowServiceModule("1") '功能明细 - 仅雷电防护设计
                    TextBlock_tj_type.Text = "综合统计"
                    StackPanel_unit.Visibility = Windows.Visibility.Collapsed
                Case "B2"
                    Call Sub_ShowServiceModule("2") '功能明细 - 仅雷电防护检测
                    TextBlock_tj_type.Text = "地区统计"
                    StackPanel_unit.Visibility = Windows.Visibility.Collapsed
                Case "C3"
                    Call Sub_ShowServiceModule("2") '功能明细 - 仅雷电防护检测
                    TextBlock_tj_type.Text = "全省统计"
                    StackPanel_unit.Visibility = Windows.Visibility.Collapsed
            End Select
            Border_FLDQJC_Return.Visibility = Windows.Visibility.Collapsed

            Label_Title.Content = SYS_IsRegister.SoftWare_Name

            Statusbaritem_unitname.Content = DetectionUnit_Name '单位名称
            statusbaritem_userName.Content = LoginName '用户名称
            statusbaritem_departmentname.Content = Department '科室名称
            statusbaritem_Post.Content = post '职位

            Call UserUnit_Upload()

            ' Change(0, period) fires the callback at once and then every period in milliseconds:
            ' every second for the clock and every minute for the login check.
            DateTime_Timer.Change(0, 1000)

            Login_Timer.Change(0, 60000)

            ' The home page is loaded first, and Border_Home is given the clicked style and stored
            ' in Border_Clicked, so the highlighted navigation border matches the page shown.
            Frame1.Source = New Uri("page_home.xaml", UriKind.RelativeOrAbsolute)
            Border_Home.Style = FindResource("BordClickedStyle")
            Border_Clicked = Border_Home
            Call Limits_Load()
            Dim win32_info As String = Nothing
            ' Registration counts only when the returned string is exactly "True". Any other
            ' result titles the window as unregistered and disables every business menu plus the
            ' statistics and XXSJ borders.
            If SYS_IsRegister.IsRegister(win32_info) = "True" Then
                Me.Title = SYS_IsRegister.SoftWare_Name & "_" & SYS_IsRegister.SoftWare_Version1 & "（已授权注册）"
                IsAuthorization = "已授权注册"
            Else
                Me.Title = SYS_IsRegister.SoftWare_Name & "_" & SYS_IsRegister.SoftWare_Version1 & "（未授权注册）"
                IsAuthorization = "未授权注册"
                Menu_Button_SJSH.IsEnabled = False
                Menu_Button_YSJC.IsEnabled = False
                Menu_Button_DQJC.IsEnabled = False
                Menu_Button_FXPG.IsEnabled = False
                Menu_Button_LZDC.IsEnabled = False
                Menu_Button_CYVEVAN.IsEnabled = False
                Menu_Button_FZBG.IsEnabled = False
                Menu_Button_TJ.IsEnabled = False
                Border_Statistic.IsEnabled = False
                Border_XXSJ.IsEnabled = False
                Menu_Button_SET.IsEnabled = False
            End If
            ' For register type "3", the licence number gets the "TY" prefix, and global_sql is
            ' built as a fragment starting with " and " so it can follow an existing WHERE
            ' condition, with apostrophes doubled as above.
            If RegisterType = "3" Then
                LicenseNumber = "TY" & LicenseNumber
                global_sql = " and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'"
            End If
            ' The to-do check is armed to run at once and then every two seconds.
            ToDo_Timer.Change(0, 2000)
            Call WorkPan_Time()
            ' WorkPan_Time runs before the work-plan timer is armed, with WorkPlan_T as its
            ' period.
            WorkPlan.Change(0, WorkPlan_T)
            Me.WindowStyle = Windows.WindowStyle.None
            ' Without a border, a maximized window would cover the taskbar; capping MaxHeight at
            ' the work area keeps it within the usable screen.
            Me.MaxHeight = System.Windows.SystemParameters.WorkArea.Height
            Me.WindowState = WindowState.Maximized

            ' The operator control is kept in Window_Load as well as being placed on Canvas_IM, so
            ' it can be reached after start-up.
            Window_Load = New window_operator
            Canvas_IM.Children.Add(Window_Load)

            Dim msg As New msg_show
            Me.Canvas_scroll_msg.Children.Add(msg)

            Dim MyThickness As New ThicknessAnimation

            MyThickness.From = New Thickness(10, 0, 10, 0)
            MyThickness.To = New Thickness(10, 2, 10, 0)
            MyThickness.Duration = TimeSpan.FromSeconds(1)
            MyThickness.RepeatBehavior = System.Windows.Media.Animation.RepeatBehavior.Forever

            ' A ScaleX of 0.0001 squeezes Button2 to a sliver while keeping its height. Centring
            ' on the right edge and mid-height means any later change to ScaleX widens or narrows
            ' it about its right edge.
            StrCoordinate_xy = New ScaleTransform With {.ScaleX = 0.0001, .ScaleY = 1}
            StrCoordinate_xy.CenterX = Button2.ActualWidth
            StrCoordinate_xy.CenterY = Button2.ActualHeight / 2


            Button2.RenderTransform = StrCoordinate_xy

            ' The earth message widgets are added only when the theme resolved to the first or
            ' second background.
            If theme_index = "Images/back_image/桌面背景1.dat" Or theme_index = "Images/back_image/桌面背景2.dat" Then
                Dim the_earth_msg As New earth_msg
                the_earth_msg.main_window = Me
                Canvas_msg.Children.Add(the_earth_msg)
                Dim the_earth_msg_X As New earth_msg_X
                the_earth_msg_X.HorizontalAlignment = Windows.HorizontalAlignment.Center
                Canvas_msg_X.Children.Add(the_earth_msg_X)

            End If

            ' The window is shown before the progress dialog is stopped, so the screen is never
            ' left empty between the two.
            Me.Show()
            progress_bar.Sstop()
            progress_bar = Nothing
        Catch ex As Exception
            ' The progress dialog is stopped here too, so it never outlives a failed load; the
            ' cursor is reset before the error box and the window then closes.
            progress_bar.Sstop()
            progress_bar = Nothing
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("加载系统功能模块时出现错误！" & vbCr & "错误原因：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Me.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Only codes "1" and "2" change anything; any other code leaves the layout untouched. The "1"
    ''' layout uses narrow 2-unit side margins, while "2" spaces every border with 30-unit margins.
    ''' </summary>
    Private Sub Sub_ShowServiceModule(ByVal strModel As String)
        Try
            Select Case strModel
                Case "1" '功能明细 - 仅雷电防护设计
                    ' Mode 1 shows the service module panel and hides the statistics, XXSJ and web
                    ' borders, while keeping system settings visible.
                    WrapPanel_ServiceModule.Visibility = Windows.Visibility.Visible
                    Border_Home.Margin = New Thickness(2, 3, 2, 3)
                    Border_Statistic.Visibility = Windows.Visibility.Collapsed
                    Border_Statistic.Margin = New Thickness(30, 3, 30, 3)
                    Border_XXSJ.Visibility = Windows.Visibility.Collapsed
                    Border_XXSJ.Margin = New Thickness(30, 3, 30, 3)
                    Menu_Button_SET.Visibility = Windows.Visibility.Visible
                    Menu_Button_SET.Margin = New Thickness(2, 3, 2, 3)
                    Border_Web.Visibility = Windows.Visibility.Collapsed
                    Border_Web.Margin = New Thickness(30, 3, 30, 3)
                    Menu_Button10.Margin = New Thickness(2, 3, 2, 3)
                Case "2" '功能明细 - 仅雷电防护检测
                    ' Mode 2 hides the service panel and shows the statistics, XXSJ, settings and
                    ' web borders instead.
                    WrapPanel_ServiceModule.Visibility = Windows.Visibility.Collapsed
                    Border_Home.Margin = New Thickness(30, 3, 30, 3)
                    Border_Statistic.Visibility = Windows.Visibility.Visible
                    Border_Statistic.Margin = New Thickness(30, 3, 30, 3)
                    Border_XXSJ.Visibility = Windows.Visibility.Visible
                    Border_XXSJ.Margin = New Thickness(30, 3, 30, 3)
                    Menu_Button_SET.Visibility = Windows.Visibility.Visible
                    Menu_Button_SET.Margin = New Thickness(30, 3, 30, 3)
                    Border_Web.Visibility = Windows.Visibility.Visible
                    Border_Web.Margin = New Thickness(30, 3, 30, 3)
                    Menu_Button10.Margin = New Thickness(30, 3, 30, 3)
            End Select
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Keeps the desktop grid within a band. Above 1200 the width is fixed at 1150; between 1041
    ''' and 1200 it is the window width minus 40 (e.g. 1100 gives 1060); at 1040 or less it is 950.
    ''' </summary>
    Private Sub Window_Main_SizeChanged(ByVal sender As System.Object, ByVal e As System.Windows.SizeChangedEventArgs) Handles Me.SizeChanged

        Try

            If Me.ActualWidth > 1040 Then
                If Me.ActualWidth > 1200 Then
                    '大于1200
                    Grid_桌面.Width = 1150
                Else
                    Grid_桌面.Width = Me.ActualWidth - 40

                End If

            Else
                Grid_桌面.Width = 950
            End If

        Catch ex As Exception
            ' Any failure while resizing falls back to the minimum width of 950.
            Grid_桌面.Width = 950
        End Try

    End Sub

    Private Sub Window_Main_StateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.StateChanged
        Try
            ' Only minimizing has an effect: the secondary window held in Window_Load1 is closed
            ' if one exists, and other state changes are ignored.
            If Me.WindowState = Windows.WindowState.Minimized Then
                If Window_Load1 IsNot Nothing Then
                    Window_Load1.Close()
                End If


            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub


End Class
