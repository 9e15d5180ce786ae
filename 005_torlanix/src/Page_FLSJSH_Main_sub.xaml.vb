' Runs a WPF menu page for lightning-protection design evaluation. Two menu buttons each open a
' maximized Page_FLSJSH_Main_sub1 window whose frame shows Page_FLSJSH_XJ.xaml, and each marks its
' job kind through the shared ReportType and load_type. A third entry opens a borderless
' navigation window for statistics. On load the page sets its icons, applies the AuthorizeMode
' permission rules and starts a half-second timer that copies the to-do counts into badges on the
' two menu buttons; unloading stops that timer. The shared fields is_me, Page_Close and load_type
' are written here and left for other code to read.
Imports System.Windows.Threading
Imports System.Data.SqlClient
Imports System.Management
Imports System.Windows.Navigation
Class Page_FLSJSH_Main_sub
    ''' <summary>
    ''' Set to True each time this page opens a window; nothing in this class sets it back to False.
    ''' </summary>
    Public Shared is_me As Boolean = False
    ''' <summary>
    ''' Holds the most recently opened window, either a Page_FLSJSH_Main_sub1 or a NavigationWindow;
    ''' each new open overwrites it.
    ''' </summary>
    Public Shared Page_Close As Window
    ''' <summary>
    ''' Runs every 500 ms between Loaded and Unloaded, refreshing the two badge counts.
    ''' </summary>
    Private WithEvents ToDo_Timer As New System.Windows.Threading.DispatcherTimer
    Public Shared load_type As String
    Private Sub Border_XJGCSH_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Menu_Button1.MouseDown
        Try
            ' Only a single left click acts; the second press of a double click has ClickCount 2
            ' and is ignored.
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                '设置流程类型
                If ReportType <> Nothing Then
                    MsgBox("您正在对：" & ReportType & "防雷装置设计评价报告埋行数据管理，请结束该任务后再进行其它的操作！", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Dim new_win_1 As New Page_FLSJSH_Main_sub1
                new_win_1.Title = "防雷装置设计技术评价管理"
                ' ReportType is set before Show, so from now on the guard above blocks further
                ' opens from either menu button.
                ReportType = "新、改、扩建项目"
                load_type = "新、改、扩建项目防雷装置设计技术评价报告管理"
                is_me = True
                Page_Close = new_win_1
                new_win_1.WindowState = WindowState.Maximized
                ' Caps the maximized height at the desktop work area, which excludes the taskbar.
                new_win_1.MaxHeight = SystemParameters.WorkArea.Height
                new_win_1.Frame1.Source = New Uri("Page_FLSJSH_XJ.xaml", UriKind.Relative)
                new_win_1.Show()

            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the first button, differing only in ReportType and load_type, so both windows
    ''' load the same Page_FLSJSH_XJ.xaml and differ only by those shared values.
    ''' </summary>
    Private Sub Border_ZYGCSH_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Menu_Button2.MouseDown
        Try
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                '设置流程类型
                If ReportType <> Nothing Then
                    MsgBox("您正在对：" & ReportType & "防雷装置设计评价报告埋行数据管理，请结束该任务后再进行其它的操作！", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Dim new_win_1 As New Page_FLSJSH_Main_sub1
                new_win_1.Title = "防雷装置设计技术评价管理"
                ReportType = "专项防雷工程"
                load_type = "专项防雷工程防雷装置设计技术评价报告管理"
                is_me = True
                Page_Close = new_win_1
                new_win_1.WindowState = WindowState.Maximized
                new_win_1.MaxHeight = SystemParameters.WorkArea.Height
                new_win_1.Frame1.Source = New Uri("Page_FLSJSH_XJ.xaml", UriKind.Relative)
                new_win_1.Show()

            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    ''' <summary>
    ''' Applies permissions by AuthorizeMode: A1 keeps everything; C3 and D4 hide the report pickup,
    ''' fee and statistics borders; B2 hides the same three and also disables both menu buttons; any
    ''' other value changes nothing.
    ''' </summary>
    Private Sub Limits_Load()
        Try
            Dim str As String = AuthorizeMode
            Select Case str
                Case "A1"
                    Exit Sub
                Case "C3", "D4"
                    Border_BGLQ.Visibility = Visibility.Collapsed
                    Border_SFGL.Visibility = Visibility.Collapsed
                    Border_TJHZ.Visibility = Visibility.Collapsed
                Case "B2"
                    Border_BGLQ.Visibility = Visibility.Collapsed
                    Border_SFGL.Visibility = Visibility.Collapsed
                    Border_TJHZ.Visibility = Visibility.Collapsed

                    Menu_Button1.IsEnabled = False
                    Menu_Button2.IsEnabled = False
            End Select
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Limits_Load runs last, so permission changes apply after the icons and labels are set; an
    ''' exception earlier in the method skips the permission step.
    ''' </summary>
    Private Sub Page_SJSH_Main_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            Me.ToDo_Timer.Interval = TimeSpan.FromMilliseconds(500)
            ToDo_Timer.Start()
            Menu_Button1.the_Image.Source = bitmap_test.returnbitmap("Ico/调查分析.dat")
            Menu_Button1.the_name.Text = "新改扩建项目"
            Menu_Button2.the_Image.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri(System.AppDomain.CurrentDomain.BaseDirectory & "/Ico/违规工程.ico", UriKind.Absolute))
            Menu_Button2.the_name.Text = "专项防雷工程"
            Image28.Source = bitmap_test.returnbitmap("Ico/报告领取.dat")
            Image59.Source = bitmap_test.returnbitmap("Ico/财务管理.dat")
            Image6.Source = bitmap_test.returnbitmap("Ico/流程监控.dat")
            Image63.Source = bitmap_test.returnbitmap("Ico/统计汇总.dat")
            Image63.Source = bitmap_test.returnbitmap("Ico/统计汇总.dat")
            Limits_Load()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Page_SJSH_Main_Unloaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        ' Stopping the timer here keeps its ticks from updating badges on a page that is no longer
        ' shown.
        ToDo_Timer.Stop()
    End Sub

    Private Sub Border_SJSC_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Border_SJSC.MouseDown
        Try

            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                MsgBox("没有要上传的数据！", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "提示")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only when attached in markup or elsewhere in code.
    ''' </summary>
    Private Sub Border_TimeLimit_MouseDown(sender As Object, e As MouseButtonEventArgs)
        Try
            Me.Cursor = Cursors.Wait
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                ' Flow_BusinessType is set before the dialog is built, so it is already in place
                ' when Window_FlowTimeLimit opens. ShowDialog blocks until the dialog closes, so
                ' the wait cursor stays on this page until then.
                Flow_BusinessType = "设计评价"
                Dim time_limit_window As New Window_FlowTimeLimit
                time_limit_window.ShowDialog()
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Sub DateTime_Timer_2(ByVal sender As Object, ByVal e As EventArgs) Handles ToDo_Timer.Tick
        Try
            If todo_SJPJ2_XGKJ <> 0 Then
                Menu_Button1.the_corner_Border.Visibility = Visibility.Visible
                Menu_Button1.the_corner_Label.Content = todo_SJPJ2_XGKJ.ToString
            Else
                Menu_Button1.the_corner_Border.Visibility = Visibility.Hidden
            End If
            If todo_SJPJ2_ZXFL <> 0 Then
                Menu_Button2.the_corner_Border.Visibility = Visibility.Visible
                Menu_Button2.the_corner_Label.Content = todo_SJPJ2_ZXFL.ToString
            Else
                Menu_Button2.the_corner_Border.Visibility = Visibility.Hidden
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Border_LCJK_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles Border_LCJK.MouseLeftButtonDown
        Try
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                ' Opens Page_FLSJSH_Main1.xaml in a separate maximized NavigationWindow. Unlike
                ' the menu buttons it neither checks nor sets ReportType, so it opens even while a
                ' report task is running.
                Dim win As NavigationWindow = New NavigationWindow()
                win.WindowStyle = WindowStyle.None
                win.Background = Brushes.Transparent
                win.BorderThickness = New Thickness(2)
                win.BorderBrush = New SolidColorBrush(Color.FromArgb(80, 97, 121, 150))
                win.BorderThickness = New Thickness(0)
                win.Effect = New System.Windows.Media.Effects.DropShadowEffect() With {.BlurRadius = "6", .Color = Color.FromArgb(255, 255, 255, 255), .Direction = "270", .Opacity = "0.75", .ShadowDepth = "1"}
                win.ResizeMode = ResizeMode.NoResize
                win.MinHeight = 700
                win.MinWidth = 1050
                win.MaxHeight = SystemParameters.WorkArea.Height
                win.Name = "abc"
                win.Source = New Uri("windows\Page_FLSJSH_Main1.xaml", UriKind.Relative)
                ' Stores the window under the key "abc" in the application properties, so other
                ' code can fetch it by that key; loadpage is set next, before the window is shown.
                Application.Current.Properties("abc") = win
                loadpage = "Page_FLSJSH_ReportStatistics.xaml"
                win.WindowStartupLocation = WindowStartupLocation.CenterScreen
                ' Owner ties this window to the main window, so it stays above that window and
                ' closes when that window closes.
                win.Owner = Window_Login.windows_main
                win.WindowState = WindowState.Maximized
                win.Title = "防雷装置设计技术评价管理"
                load_type = "专项防雷工程项目设计技术评价管理"
                is_me = True
                win.ShowsNavigationUI = False
                Page_Close = win
                win.Show()
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
End Class
