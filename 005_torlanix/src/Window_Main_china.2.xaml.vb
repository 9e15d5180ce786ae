Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Imports System.Windows.Navigation

Partial Public Class Window_Main_china
    Inherits System.Windows.Window

#Region "导航栏点击事件"
    Private Sub Border_JGYS_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_JGYS.MouseLeftButtonDown
        ' Navigation is refused only while both the unit name and the unit code still hold their
        ' placeholder values.
        If DetectionUnit = "待选择" And DetectionUnit_Code = "000000" Then
            MsgBox("请点击窗口左上角或最下方状态栏中的单位选择按钮，选择防雷技术服务单位！", MsgBoxStyle.Information, "提示")
        Else
            ' Fram_UP is pointed at this frame before navigating. In this class only the
            ' acceptance and periodic-inspection entries assign it.
            Fram_UP = Frame1
            Frame1.Source = New System.Uri("page_flYSjc_main.xaml", UriKind.RelativeOrAbsolute)
            ' The old highlight is cleared before Border_Clicked is reassigned. Reversing these
            ' steps would leave the previous entry highlighted.
            Border_Clicked.Style = Me.FindResource("shortcutItemStyleDYN")
            Border_JGYS.Style = Me.FindResource("BordClickedStyle")
            Border_Clicked = Border_JGYS
        End If
    End Sub

    Private Sub Border_NDJC_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_NDJC.MouseLeftButtonDown
        If DetectionUnit = "待选择" And DetectionUnit_Code = "000000" Then
            MsgBox("请点击窗口左上角或最下方状态栏中的单位选择按钮，选择防雷技术服务单位！", MsgBoxStyle.Information, "提示")
        Else
            Fram_UP = Frame1
            Frame1.Source = New System.Uri("page_fldqjc_main.xaml", UriKind.RelativeOrAbsolute)
            Border_Clicked.Style = Me.FindResource("shortcutItemStyleDYN")
            Border_NDJC.Style = Me.FindResource("BordClickedStyle")
            Border_Clicked = Border_NDJC
        End If
    End Sub

    Private Sub Border_FXPG_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        If DetectionUnit = "待选择" And DetectionUnit_Code = "000000" Then
            MsgBox("请点击窗口左上角或最下方状态栏中的单位选择按钮，选择防雷技术服务单位！", MsgBoxStyle.Information, "提示")
        Else
            Frame1.Source = New System.Uri("page_FXPG_main.xaml", UriKind.RelativeOrAbsolute)
            Border_Clicked.Style = Me.FindResource("shortcutItemStyleDYN")
        End If
    End Sub

    Private Sub Border_LZDC_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_LZDC.MouseLeftButtonDown
        If DetectionUnit = "待选择" And DetectionUnit_Code = "000000" Then
            MsgBox("请点击窗口左上角或最下方状态栏中的单位选择按钮，选择防雷技术服务单位！", MsgBoxStyle.Information, "提示")
        Else
            Frame1.Source = New System.Uri("page_lzdc_main.xaml", UriKind.RelativeOrAbsolute)
            Border_Clicked.Style = Me.FindResource("shortcutItemStyleDYN")
            Border_LZDC.Style = Me.FindResource("BordClickedStyle")
            Border_Clicked = Border_LZDC
        End If
    End Sub

    Private Sub Border_JCYJ_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_JCYJ.MouseLeftButtonDown
        If DetectionUnit = "待选择" And DetectionUnit_Code = "000000" Then
            MsgBox("请点击窗口左上角或最下方状态栏中的单位选择按钮，选择防雷技术服务单位！", MsgBoxStyle.Information, "提示")
        Else
            MsgBox("该功能正在建设中！", MsgBoxStyle.Information, "提示")
        End If
    End Sub

    Private Sub Border_CYVEVAN_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_CYVEVAN.MouseLeftButtonDown
        If DetectionUnit = "待选择" And DetectionUnit_Code = "000000" Then
            MsgBox("请点击窗口左上角或最下方状态栏中的单位选择按钮，选择防雷技术服务单位！", MsgBoxStyle.Information, "提示")
        Else
            ' The module opens only for these two exact unit names. Any other selected unit gets
            ' the installation notice instead.
            If DetectionUnit = "本溪市防雷中心" Or DetectionUnit = "辽宁省气象局" Then
                Frame1.Source = New System.Uri("page_cyvevan_main.xaml", UriKind.RelativeOrAbsolute)
                Border_Clicked.Style = Me.FindResource("shortcutItemStyleDYN")
                Border_CYVEVAN.Style = Me.FindResource("BordClickedStyle")
                Border_Clicked = Border_CYVEVAN
            Else
                MsgBox("该功能模块的运行文件大小约为5G，需要单独配置安装，如需使用请联系技术支持！", MsgBoxStyle.Information, SoftWare_Name)
            End If
        End If

    End Sub
    Private Sub Border_Web_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        System.Diagnostics.Process.Start("http://www.lightning-center.example/")
    End Sub
    Private Sub Border_FZBG_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_FZBG.MouseLeftButtonDown
        If DetectionUnit = "待选择" And DetectionUnit_Code = "000000" Then
            MsgBox("请点击窗口左上角或最下方状态栏中的单位选择按钮，选择防雷技术服务单位！", MsgBoxStyle.Information, "提示")
        Else
            Frame1.Source = New System.Uri("page_FZBG_main.xaml", UriKind.RelativeOrAbsolute)
            Border_Clicked.Style = Me.FindResource("shortcutItemStyleDYN")
            Border_FZBG.Style = Me.FindResource("BordClickedStyle")
            Border_Clicked = Border_FZBG
        End If
    End Sub

    ''' <summary>
    ''' Not gated on unit selection, unlike the inspection and report entries. Statistics, settings
    ''' and home open even before a unit is chosen.
    ''' </summary>
    Private Sub Border_TJ_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_TJ.MouseLeftButtonDown

        Try
            Frame1.Source = New System.Uri("page_ZHTJ_main.xaml", UriKind.RelativeOrAbsolute)
            Border_Clicked.Style = Me.FindResource("shortcutItemStyleDYN")
            Border_TJ.Style = Me.FindResource("BordClickedStyle")
            Border_Clicked = Border_TJ
            Cursor = System.Windows.Input.Cursors.Arrow
        Catch ex As Exception
            Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)   '打印错误信息
        End Try
    End Sub
    Private Sub Border_Statistic_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_Statistic.MouseLeftButtonDown
        Try
            ' Acts only on the first press of a left click. The second press of a double click has
            ' ClickCount 2 and is ignored.
            If e.ChangedButton = System.Windows.Input.MouseButton.Left And e.ClickCount = 1 Then
                ' "C3" opens the province-wide statistics window and "B2" the region-wide one.
                ' "A1" and any other value open nothing.
                Select Case AuthorizeMode
                    Case "C3"
                        Dim window5 As New NavigationWindow
                        window5.WindowStyle = System.Windows.WindowStyle.None            '窗体边框无
                        window5.Background = System.Windows.Media.Brushes.Transparent    '窗体背景透明
                        window5.BorderThickness = New Thickness(2)                      '窗体边框宽度
                        window5.BorderBrush = New SolidColorBrush(System.Windows.Media.Color.FromArgb(80, 97, 121, 150))    '窗体边框颜色
                        ' 窗体阴影
                        window5.Effect = New System.Windows.Media.Effects.DropShadowEffect With {.BlurRadius = "6", .Color = System.Windows.Media.Color.FromArgb(255, 255, 255, 255), .Direction = "270", .Opacity = "0.75", .ShadowDepth = "1"}
                        window5.ResizeMode = System.Windows.ResizeMode.NoResize
                        window5.MinHeight = 720
                        window5.MinWidth = 1050
                        ' Caps the height only in the C3 branch. The B2 window gets no such limit.
                        window5.MaxHeight = SystemParameters.WorkArea.Height ' 避免最大化的时候挡住了任务栏的问题
                        window5.Name = "abc"
                        window5.WindowStartupLocation = System.Windows.WindowStartupLocation.CenterScreen
                        window5.ShowsNavigationUI = False           '是否显示导航窗体默认的地址栏and工具栏 
                        window5.Title = "全省防雷业务工作综合统计与分析"
                        window5.Source = New System.Uri("windows\Page_WholeProvinceStatistics.xaml", UriKind.Relative)
                        ' Every opening overwrites the "abc" entry, so lookups by this key only
                        ' find the latest statistics window.
                        Application.Current.Properties("abc") = window5                                '定义公共属性名，以至于以后可以找到该窗体，并进行引用
                        ' As an owned window it is minimised and closed together with the main
                        ' login window.
                        window5.Owner = Window_Login.windows_main
                        Page_Close = window5
                        window5.Show()
                        window5.Activate()
                        window5.Focus()
                    Case "A1"
                        Exit Sub
                    Case "B2"
                        Dim window6 As New NavigationWindow
                        window6.WindowStyle = System.Windows.WindowStyle.None            '窗体边框无
                        window6.Background = System.Windows.Media.Brushes.Transparent    '窗体背景透明
                        window6.BorderThickness = New Thickness(2)                      '窗体边框宽度
                        window6.BorderBrush = New SolidColorBrush(System.Windows.Media.Color.FromArgb(80, 97, 121, 150))    '窗体边框颜色
                        ' 窗体阴影
                        window6.Effect = New System.Windows.Media.Effects.DropShadowEffect With {.BlurRadius = "6", .Color = System.Windows.Media.Color.FromArgb(255, 255, 255, 255), .Direction = "270", .Opacity = "0.75", .ShadowDepth = "1"}
                        window6.ResizeMode = System.Windows.ResizeMode.NoResize
                        window6.MinHeight = 700
                        window6.MinWidth = 1050

                        window6.Name = "abc"
                        ' Replaces the transparent background set above, so this window is drawn
                        ' on black.
                        window6.Background = System.Windows.Media.Brushes.Black
                        window6.Source = New System.Uri("windows\Page_WholeProvinceStatistics.xaml", UriKind.Relative)
                        Application.Current.Properties("abc") = window6                                '定义公共属性名，以至于以后可以找到该窗体，并进行引用
                        window6.Owner = Window_Login.windows_main
                        Page_Close = window6
                        window6.WindowStartupLocation = System.Windows.WindowStartupLocation.CenterScreen
                        window6.ShowsNavigationUI = False           '是否显示导航窗体默认的地址栏and工具栏 
                        window6.Title = "全地区防雷业务工作综合统计与分析"

                        ' Placed at the screen origin with a requested size of 1000×600. MinWidth
                        ' 1050 and MinHeight 700 still apply when it is rendered.
                        window6.Left = 0
                        window6.Top = 0
                        window6.Width = 1000
                        window6.Height = 600
                        ' RC_Normal receives the requested bounds, here (0, 0, 1000, 600), taken
                        ' from the property values rather than the rendered size.
                        Dim rc As Rect = New Rect(window6.Left, window6.Top, window6.Width, window6.Height)
                        RC_Normal = rc
                        window6.Show()
                        window6.Activate()
                        window6.Focus()
                End Select
                Cursor = System.Windows.Input.Cursors.Arrow
            End If
        Catch ex As Exception
            Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)   '打印错误信息
        End Try

    End Sub
    Private Sub Border_SystemSet_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_SystemSet.MouseLeftButtonDown
        Frame1.Source = New System.Uri("page_systemset_main.xaml", UriKind.RelativeOrAbsolute)
        Border_Clicked.Style = Me.FindResource("shortcutItemStyleDYN")
        Border_SystemSet.Style = Me.FindResource("BordClickedStyle")
        Border_Clicked = Border_SystemSet
    End Sub

    Private Sub Border_Home_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_Home.MouseLeftButtonDown
        Frame1.Source = New System.Uri("page_home.xaml", UriKind.RelativeOrAbsolute)
        Border_Clicked.Style = Me.FindResource("shortcutItemStyleDYN")
        Border_Home.Style = Me.FindResource("BordClickedStyle")
        Border_Clicked = Border_Home
    End Sub
#End Region


    Private Sub Grid_桌面_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Grid_桌面.MouseLeftButtonDown
        Frame1.Source = New System.Uri("page_home.xaml", UriKind.RelativeOrAbsolute)
        Border_Clicked.Style = Me.FindResource("shortcutItemStyleDYN")
        Border_Home.Style = Me.FindResource("BordClickedStyle")
        Border_Clicked = Border_Home
    End Sub

#Region "重新连接数据库"
    ''' <summary>
    ''' Unit selection dialog. On OK the chosen name and code become the global unit, the banner is
    ''' shown, and the frame returns home.
    ''' </summary>
    Private Sub Border_XXSJ_MouseLeftButtonDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs)
        Try
            Dim W As New Window_System_DetectionSelect
            W.ShowDialog()
            If W.DialogResult = True Then
                StackPanel_unit.Visibility = Windows.Visibility.Visible
                ' The dialog's text boxes stay readable after ShowDialog returns, so the values
                ' are taken from them here.
                DetectionUnit = W.TextBox_DetectionUnit.Text
                DetectionUnit_Code = W.TextBox_DetectionUnitCode.Text
                TextBlock_Unit.Text = "您已进入【" & W.TextBox_DetectionUnit.Text & "】防雷业务综合管理平台！"

                ' Runs after DetectionUnit and DetectionUnit_Code are assigned, so it is called
                ' with the new unit already in place.
                Sub_ShowServiceModule("1")
                Frame1.Source = New System.Uri("page_home.xaml", UriKind.RelativeOrAbsolute)
                Border_Clicked.Style = Me.FindResource("shortcutItemStyleDYN")
                Border_Home.Style = Me.FindResource("BordClickedStyle")
                Border_Clicked = Border_Home
            Else
                ' On cancel the banner is hidden if either value is still a placeholder. A
                ' previously chosen unit keeps its banner.
                If DetectionUnit = "待选择" Or DetectionUnit_Code = "000000" Then
                    StackPanel_unit.Visibility = Windows.Visibility.Collapsed
                End If
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message.ToString)  '打印错误信息
        End Try
    End Sub

    Private Sub Border_Exit_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_Exit.MouseLeftButtonDown
        Me.Close()
    End Sub
#End Region


    Private Sub Border_FLDQJC_Return_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_FLDQJC_Return.MouseLeftButtonDown
        Fram_UP = Frame1
        Frame1.Source = New System.Uri("page_fldqjc_main.xaml", UriKind.RelativeOrAbsolute)
    End Sub

    ''' <summary>
    ''' Button_Switch_Click repeats this toggle. The two header texts must be kept in step when
    ''' either is changed.
    ''' </summary>
    Private Sub Menu_Change_Click(sender As Object, e As RoutedEventArgs) Handles Menu_Change.Click
        If WindowState = System.Windows.WindowState.Maximized Then
            Menu_Change.Header = "切换到全屏模式切"
            Me.WindowState = System.Windows.WindowState.Normal
        Else
            Menu_Change.Header = "换到常规模式"
            Me.WindowState = System.Windows.WindowState.Maximized
        End If
    End Sub

    Private Sub Menu_PassWordSet_Click(sender As Object, e As RoutedEventArgs) Handles Menu_PassWordSet.Click
        Try
            Cursor = System.Windows.Input.Cursors.Wait
            Dim w As New Window_System_PasswordSet
            w.Style = Me.FindResource("NoResize_Window")
            w.ShowDialog()
            Cursor = System.Windows.Input.Cursors.Arrow
        Catch ex As Exception
            Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)   '打印错误信息
        End Try
    End Sub

    Private Sub Menu_repair_Click(sender As Object, e As RoutedEventArgs) Handles Menu_repair.Click
        ' The StreamWriter overwrites any existing ver.txt in the application's base directory.
        Dim SW_DbConnectionString1 As New System.IO.StreamWriter(System.AppDomain.CurrentDomain.BaseDirectory & "/ver.txt")
        ' Write(String, Object) treats "2.0" as a format string with no placeholders, so the file
        ' holds exactly "2.0" and False is not written.
        SW_DbConnectionString1.Write("2.0", False)
        SW_DbConnectionString1.Close()
        MsgBox("下次启动平台时将进行最新版本的升级！", MsgBoxStyle.Information, "提示")

    End Sub

    Private Sub Menu_Register_Click(sender As Object, e As RoutedEventArgs) Handles Menu_Register.Click

        Dim W As New f
        W.ShowDialog()
    End Sub

    Private Sub Menu_FENBERIO_WEB_Click(sender As Object, e As RoutedEventArgs) Handles Menu_FENBERIO_WEB.Click
        Try
            System.Diagnostics.Process.Start("http://www.lightning-center.example/")
        Catch ex As Exception
            MsgBox("网站无法加载，错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)   '打印错误信息
        End Try
    End Sub

    Private Sub Menu_SystemClose_Click(sender As Object, e As RoutedEventArgs) Handles Menu_SystemClose.Click
        Me.Close()
    End Sub

    Private Sub Menu_SystemLock_Click(sender As Object, e As RoutedEventArgs) Handles Menu_SystemLock.Click
        Dim Window_Lock As New Window_System_Lock

        Window_Lock.Owner = Me
        Window_Lock.ShowDialog()

    End Sub

    Private Sub Menu_Help_Click(sender As Object, e As RoutedEventArgs) Handles Menu_Help.Click
        Try
            ' The path is built from the current working directory, not the base directory used
            ' for ver.txt. Any failure to start the document is reported as a missing file.
            System.Diagnostics.Process.Start(System.IO.Directory.GetCurrentDirectory & "\Help\操作手册.doc")
        Catch ex As Exception
            MsgBox("帮助文件不存在，该文件可能被删除！", MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    Private Sub Menu_Support_Click(sender As Object, e As RoutedEventArgs) Handles Menu_Support.Click
        Dim Window_Support As New Window_System_Support

        Window_Support.Owner = Me
        Window_Support.ShowDialog()
    End Sub

    Private Sub Menu_About_Click(sender As Object, e As RoutedEventArgs) Handles Menu_About.Click
        Dim Window_About As New Window_System_About

        Window_About.Owner = Me
        Window_About.ShowDialog()
    End Sub

    Private Sub Menu_UserChange_Click(sender As Object, e As RoutedEventArgs) Handles Menu_UserChange.Click
        ' Must be set before Close. Closing starts inside that call, so any closing logic reads
        ' the value already assigned.
        AC_User = 1
        Me.Close()


    End Sub

    Private Sub Menu_UserStates_Click(sender As Object, e As RoutedEventArgs) Handles Menu_UserStates.Click
    End Sub

    Private Sub Menu_ToDoTasks_Click(sender As Object, e As RoutedEventArgs) Handles Menu_ToDoTasks.Click
        ' Window_Load1 being non-Nothing means the task window has already been loaded. A repeat
        ' request only shows the notice.
        If Window_Load1 Is Nothing Then
        Else
            MsgBox("已经加载并在屏幕顶部停靠！", MsgBoxStyle.Information, "提示")
            Exit Sub '加载一次就够了
        End If
    End Sub

    Private Sub MenuItem_system_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles MenuItem_system.MouseDoubleClick
        Me.Close()
    End Sub

    Private Sub Button_Switch_Click(sender As Object, e As RoutedEventArgs)

        If WindowState = System.Windows.WindowState.Maximized Then
            Menu_Change.Header = "切换到全屏模式切"
            Me.WindowState = System.Windows.WindowState.Normal
        Else
            Menu_Change.Header = "换到常规模式"
            Me.WindowState = System.Windows.WindowState.Maximized
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the pending-task badges from the counters. A badge shows only when its count is
    ''' non-zero. Hidden rather than Collapsed keeps its layout space reserved.
    ''' </summary>
    Sub ToDo_Timer_Tick()
        If todo_DQJC1 <> 0 Then


            Border_DQJC_DB.Visibility = System.Windows.Visibility.Visible

            Label_dqjc_db.Content = todo_DQJC1.ToString
        Else
            Border_DQJC_DB.Visibility = System.Windows.Visibility.Hidden
        End If

        If todo_YSJC1 <> 0 Then


            Border_YSJC_DB.Visibility = System.Windows.Visibility.Visible

            Label_YSJC_DB.Content = todo_YSJC1.ToString
        Else
            Border_YSJC_DB.Visibility = System.Windows.Visibility.Hidden

        End If


        If todo_SJPJ1 <> 0 Then


            Border_SJPJ_DB.Visibility = System.Windows.Visibility.Visible

            Label_SJPJ_DB.Content = todo_SJPJ1.ToString
        Else
            Border_SJPJ_DB.Visibility = System.Windows.Visibility.Hidden
        End If

        ' Uses > 0 where the badges above use <> 0, so a negative feedback count shows the plain
        ' caption.
        If todo_feedback > 0 Then

            Button_ProblemFeedback.Content = "问题反馈(" & todo_feedback.ToString & ")"
            ' Begin runs on every tick while feedback is pending, so the animation restarts from
            ' its start each time the timer fires.
            Dim sb As Storyboard = Me.FindResource("Storyboard1")
            sb.Begin()

        Else

            Button_ProblemFeedback.Content = "问题反馈"
            ' Stop is also called on every tick while nothing is pending, including when the
            ' storyboard was never started.
            Dim sb As Storyboard = Me.FindResource("Storyboard1")
            sb.Stop()

        End If

    End Sub

    Private Sub Border_DQJC_DB_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_DQJC_DB.MouseDown

        Try

        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    Private Sub Border_YSJC_DB_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_YSJC_DB.MouseDown

        Try

        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    Private Sub Border_SJPJ_DB_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_SJPJ_DB.MouseDown

        Try

        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

End Class
