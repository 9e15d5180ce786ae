' A WPF page that serves as a menu hub for lightning-protection acceptance inspection work. Three
' menu buttons each open a maximized Page_FLYSJC_Main_sub1 window that hosts
' Page_FLYSJC_XJZH.xaml. Before opening it they set the shared ReportType and load_type values,
' and a ReportType that already has a value blocks opening another. Other borders open
' Page_FLYSJC_Main1 as a modal dialog over statistics, report collection, charging, templates or
' process monitoring pages. On load, AuthorizeMode hides or disables entries, and a 500 ms
' DispatcherTimer copies to-do counts into corner badges until Unloaded stops it.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Threading
Imports Microsoft.Win32

Imports System.Data.OleDb
Imports C1.WPF.FlexGrid 'FLEXWPF
Imports System.Data.SqlClient

Class Page_FLYSJC_Main_sub
    ''' <summary>
    ''' Declared WithEvents so that the Handles clause on DateTime_Timer_2 binds to Tick.
    ''' DispatcherTimer ticks on the UI thread, so the handler can set control properties directly.
    ''' </summary>
    Dim WithEvents ToDo_Timer As New System.Windows.Threading.DispatcherTimer 'AS NEW对象可以自动生成自己的事件管理器


    ''' <summary>
    ''' Shared, so it is not tied to one page instance. Each opener assigns the new child window
    ''' here before calling Show or ShowDialog, so it always holds the most recently opened window.
    ''' </summary>
    Public Shared Page_Close As Window
    ''' <summary>
    ''' Tells the opened window which management view to load. The three menu buttons open the same
    ''' XJZH page and differ only in this value, ReportType and the title.
    ''' </summary>
    Public Shared load_type As String
    ''' <summary>
    ''' Set to True by most openers. Buttons 2 and 3 also clear Page_FLSJSH_Main_sub.is_me, while
    ''' TJHZ and SFGL set that other class's flag and leave this one unchanged.
    ''' </summary>
    Public Shared is_me As Boolean = False
    Private Sub Border_XJYSJC_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Menu_Button1.MouseDown
        Try
            ' Only a left single click proceeds. The second MouseDown of a double click has
            ' ClickCount 2 and is ignored, so a double click cannot open two windows.
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then

                ' ReportType acts as a lock for the running task. VB string comparison treats
                ' Nothing as an empty string, so both Nothing and "" count as free.
                If ReportType <> Nothing Then
                    MsgBox("您正在对：" & ReportType & "防雷装置检测报告进行数据管理，请结束该任务后再进行其它操作！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If

                Dim win As Page_FLYSJC_Main_sub1
                win = New Page_FLYSJC_Main_sub1
                Page_Close = win
                ' Nothing on this page clears ReportType, so every later menu click is refused
                ' until it is reset.
                ReportType = "新建工程综合验收"
                win.Title = "防雷装置验收检测管理"
                load_type = "防雷装置综合验收检测待领取报告管理"
                is_me = True
                win.WindowState = System.Windows.WindowState.Maximized '初始最大化
                ' Capping MaxHeight at the work-area height keeps the maximized window from
                ' extending under the taskbar.
                win.MaxHeight = SystemParameters.WorkArea.Height '窗口最大高度
                win.Frame1.Source = New Uri("Page_FLYSJC_XJZH.xaml", UriKind.Relative)
                ' Show is non-modal and the handler returns at once, so only the ReportType check
                ' stops a second window from opening.
                win.Show()
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as Menu_Button1, but with the special-project acceptance ReportType and load_type.
    ''' It also clears Page_FLSJSH_Main_sub.is_me before setting this page's flag.
    ''' </summary>
    Private Sub Border_ZYGCYSJC_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Menu_Button2.MouseDown
        Try
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                If ReportType <> Nothing Then
                    MsgBox("您正在对：" & ReportType & "防雷装置检测报告进行数据管理，请结束该任务后再进行其它操作！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If

                Dim win As Page_FLYSJC_Main_sub1
                win = New Page_FLYSJC_Main_sub1
                Page_Close = win
                ReportType = "专项防雷工程验收"
                win.Title = "专项防雷工程验收"
                load_type = "专项防雷工程综合验收检测报告管理"

                Page_FLSJSH_Main_sub.is_me = False
                is_me = True
                win.WindowState = System.Windows.WindowState.Maximized '初始最大化
                win.MaxHeight = SystemParameters.WorkArea.Height '窗口最大高度
                win.Frame1.Source = New Uri("Page_FLYSJC_XJZH.xaml", UriKind.Relative)
                win.Show()

            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    ''' <summary>
    ''' Tower-crane variant of the same flow. It loads the same XJZH page, and only the shared
    ''' strings and the title tell it apart.
    ''' </summary>
    Private Sub Border_JZTD_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Menu_Button3.MouseDown
        Try
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                If ReportType <> Nothing Then
                    MsgBox("您正在对：" & ReportType & "防雷装置检测报告进行数据管理，请结束该任务后再进行其它操作！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If

                Dim win As Page_FLYSJC_Main_sub1
                win = New Page_FLYSJC_Main_sub1
                Page_Close = win
                ReportType = "建筑塔吊"
                win.Title = "建筑塔吊防雷装置检测管理"
                load_type = "建筑塔式起重机防雷装置检测报告管理"

                Page_FLSJSH_Main_sub.is_me = False
                is_me = True
                win.WindowState = System.Windows.WindowState.Maximized '初始最大化
                win.MaxHeight = SystemParameters.WorkArea.Height '窗口最大高度
                win.Frame1.Source = New Uri("Page_FLYSJC_XJZH.xaml", UriKind.Relative)
                win.Show()
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try

    End Sub
    ''' <summary>
    ''' Applies the AuthorizeMode code. A1 returns early and leaves everything available. C3 and D4
    ''' collapse the collection, charging and statistics borders. B2 does the same and also disables
    ''' menu buttons 2 and 3. Any other code changes nothing.
    ''' </summary>
    Private Sub Limits_Load()
        Try

            Select Case AuthorizeMode
                Case Is = "A1" '全部权限
                    Return '功能正常
                Case Is = "C3", "D4"
                    ' Collapsed removes the border from layout, so the remaining items close up
                    ' instead of leaving a gap.
                    Border_BGLQ.Visibility = Windows.Visibility.Collapsed '报告领取
                    Border_SFGL.Visibility = Windows.Visibility.Collapsed '收费管理
                    Border_TJHZ.Visibility = Windows.Visibility.Collapsed '报告统计
                    '其余显示项目

                Case Is = "B2"
                    Border_BGLQ.Visibility = Windows.Visibility.Collapsed '报告领取
                    Border_SFGL.Visibility = Windows.Visibility.Collapsed '收费管理
                    Border_TJHZ.Visibility = Windows.Visibility.Collapsed '报告统计
                    ' A disabled element raises no mouse events, so the MouseDown handlers for
                    ' these buttons cannot run for B2 users.
                    Menu_Button2.IsEnabled = False '专业工程验收
                    Menu_Button3.IsEnabled = False '建筑塔吊
            End Select

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Public Sub DateTime_Timer_2(ByVal sender As Object, ByVal e As EventArgs) Handles ToDo_Timer.Tick
        Try

            If todo_YSJC2_XJZHYS <> 0 Then
                Me.Menu_Button1.the_corner_Label.Content = todo_YSJC2_XJZHYS.ToString
                Me.Menu_Button1.the_corner_Border.Visibility = Windows.Visibility.Visible
            Else
                ' Hidden rather than Collapsed keeps the badge's layout space, so the button does
                ' not shift as counts change.
                Me.Menu_Button1.the_corner_Border.Visibility = Windows.Visibility.Hidden
            End If


            If todo_YSJC2_ZXGCYS <> 0 Then
                Me.Menu_Button2.the_corner_Label.Content = todo_YSJC2_ZXGCYS.ToString
                Me.Menu_Button2.the_corner_Border.Visibility = Windows.Visibility.Visible
            Else
                Me.Menu_Button2.the_corner_Border.Visibility = Windows.Visibility.Hidden
            End If


            If todo_YSJC2_JZTD <> 0 Then
                Me.Menu_Button3.the_corner_Label.Content = todo_YSJC2_JZTD.ToString
                Me.Menu_Button3.the_corner_Border.Visibility = Windows.Visibility.Visible
            Else
                Me.Menu_Button3.the_corner_Border.Visibility = Windows.Visibility.Hidden
            End If


        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub Page_FLYSJC_Main_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        Try
            ' StyleValue is assigned before ZT_Style is called with it, so the style routine works
            ' on this page.
            StyleValue = Me
            ZT_Style(StyleValue)

            ToDo_Timer.Interval = TimeSpan.FromMilliseconds(500)  '定义间隔时间 = 500毫秒，0.5秒，timespan为时间间隔,500ms读一次方法
            ' The timer starts before icons and permissions are set up, and Unloaded stops it.
            ' Loaded starts it again if the page is shown again.
            ToDo_Timer.Start() '启动DispatcherTimer，执行该方法

            ' Every icon is loaded through bitmap_test.returnbitmap from a relative path. An
            ' exception here jumps to the Catch and skips Limits_Load, leaving all entries
            ' visible.
            Image49.Source = bitmap_test.returnbitmap("Ico/跟踪验收检测.dat")

            Menu_Button1.the_Image.Source = bitmap_test.returnbitmap("Ico/建筑物1.dat")
            Menu_Button1.the_name.Text = "新建综合验收"
            Menu_Button2.the_Image.Source = bitmap_test.returnbitmap("Ico/专业验收检测.dat")
            Menu_Button2.the_name.Text = "专项工程验收"
            Menu_Button3.the_Image.Source = bitmap_test.returnbitmap("Ico/塔吊.dat")
            Menu_Button3.the_name.Text = "建筑塔吊"

            Image87.Source = bitmap_test.returnbitmap("Ico/统计汇总.dat")
            Image4.Source = bitmap_test.returnbitmap("Ico/报告领取.dat")
            Image64.Source = bitmap_test.returnbitmap("Ico/数据上传.dat")

            Image59.Source = bitmap_test.returnbitmap("Ico/财务管理.dat")
            Image6.Source = bitmap_test.returnbitmap("Ico/流程监控.dat")
            Image63.Source = bitmap_test.returnbitmap("Ico/统计汇总.dat")
            ' Called after the menu buttons are filled in, so permissions apply to fully set-up
            ' controls.
            Limits_Load()
            If AuthorizeMode = "A1" Then '全部权限
                Dim my As New Class_DataOpt(ConntionString_SQL) 'My类用于sql数据参数赋值
                Dim ds As DataSet = Nothing
                Dim where As String
                Dim fuwu_type As String = ""
                Dim fuwu As Integer = 0   '''(2=设备安装公司)(3=设备生产)
                Dim name As String = LoginName '登录人员id
                where = "< 13  and testmark>0"


            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    Private Sub Page_FLYSJC_Main_Unloaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Unloaded
        ' Without this stop, Tick would keep firing and updating badges on a page that is no
        ' longer shown.
        ToDo_Timer.Stop()
    End Sub

    Private Sub Border_SJSC_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Border_SJSC.MouseDown
        Try
            Me.Cursor = Cursors.Wait
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then

            End If


            Me.Cursor = Cursors.Arrow
        Catch exx As Exception
            MsgBox("出现错误！", MsgBoxStyle.Critical, "错误")
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub
    ''' <summary>
    ''' Opens the statistics page as a modal dialog. ShowDialog blocks this handler until the window
    ''' closes. It does not check ReportType, so it works even while a menu task is active.
    ''' </summary>
    Private Sub Border_TJHZ_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Border_TJHZ.MouseDown
        Try
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                Dim win As Page_FLYSJC_Main1
                win = New Page_FLYSJC_Main1
                win.Title = "防雷装置验收检测管理"
                load_type = "防雷装置综合验收检测待领取报告管理"
                Page_FLSJSH_Main_sub.is_me = True
                Page_Close = win
                win.WindowState = System.Windows.WindowState.Maximized '初始最大化
                win.Frame1.Source = New Uri("Page_FLYSJC_Statistics.xaml", UriKind.Relative)
                win.ShowDialog()
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    ''' <summary>
    ''' Has no Handles clause, so it runs only if it is attached from markup or other code. It sets
    ''' Page_FLYSJC_Main.is_me rather than this page's flag.
    ''' </summary>
    Private Sub Border_BGLC_MouseDown(sender As Object, e As MouseButtonEventArgs)
        Try
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                Dim win As Page_FLYSJC_Main1
                win = New Page_FLYSJC_Main1
                win.Title = "防雷装置验收检测管理"
                load_type = "验收检测业务流程监控与管理"
                Page_FLYSJC_Main.is_me = True
                Page_Close = win
                win.WindowState = System.Windows.WindowState.Maximized '初始最大化
                win.Frame1.Source = New Uri("Page_FLYSJC_ReportStatistics.xaml", UriKind.Relative)
                win.ShowDialog()
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    '报告领取（外部客户收费后到事后审核阶段，待领取阶段）
    Private Sub Border_BGLQ_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Border_BGLQ.MouseDown
        Try
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then

                Dim win As Page_FLYSJC_Main1
                win = New Page_FLYSJC_Main1
                win.Title = "防雷装置验收检测管理"
                load_type = "防雷装置综合验收检测待领取报告管理"
                is_me = True
                Page_Close = win
                win.WindowState = System.Windows.WindowState.Maximized '初始最大化
                win.Frame1.Source = New Uri("Page_flysjc_reportstate.xaml", UriKind.Relative)
                win.ShowDialog()
            End If
        Catch ex As Exception

            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    ''' <summary>
    ''' Opens the report-template page modally. Like BGLC and TimeLimit, it has no Handles clause.
    ''' </summary>
    Private Sub Border_BGMB_MouseDown(sender As Object, e As MouseButtonEventArgs)
        Try
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                Dim win As Page_FLYSJC_Main1
                win = New Page_FLYSJC_Main1
                win.Title = "防雷验收检测管理"
                load_type = "防雷装置验收检测管理"
                is_me = True
                Page_Close = win
                win.WindowState = System.Windows.WindowState.Maximized '初始最大化
                win.Frame1.Source = New Uri("Page_FLysJC_ReportTempLate.xaml", UriKind.Relative)
                win.ShowDialog()

            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    ''' <summary>
    ''' Loads the same ReportStatistics page and load_type as Border_BGLC_MouseDown, but sets this
    ''' page's is_me.
    ''' </summary>
    Private Sub Border_LCJK_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Border_LCJK.MouseDown
        Try

            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                Dim win As Page_FLYSJC_Main1
                win = New Page_FLYSJC_Main1
                win.Title = "防雷装置验收检测管理"
                load_type = "验收检测业务流程监控与管理"
                is_me = True
                Page_Close = win
                win.WindowState = System.Windows.WindowState.Maximized '初始最大化
                win.Frame1.Source = New Uri("Page_FLYSJC_ReportStatistics.xaml", UriKind.Relative)
                '流程监控
                win.ShowDialog()
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    ''' <summary>
    ''' Flow_BusinessType is set before the window is created, so Window_FlowTimeLimit can read the
    ''' business type when it opens. The wait cursor stays on while the modal window is open and is
    ''' reset only after it closes.
    ''' </summary>
    Private Sub Border_TimeLimit_MouseDown(sender As Object, e As MouseButtonEventArgs)
        Try
            Me.Cursor = Cursors.Wait
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                Flow_BusinessType = "验收检测"
                Dim win As New Window_FlowTimeLimit
                win.ShowDialog()
            End If

            Me.Cursor = Cursors.Arrow
        Catch exx As Exception
            MsgBox("出现错误！", MsgBoxStyle.Critical, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub
    ''' <summary>
    ''' Opens the unit charging page modally. This border is also collapsed for every mode except A1
    ''' and unrecognised codes.
    ''' </summary>
    Private Sub Border_SFGL_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Border_SFGL.MouseDown
        Try
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                Dim win As Page_FLYSJC_Main1
                win = New Page_FLYSJC_Main1
                win.Title = "防雷装置验收检测管理"
                load_type = "防雷装置验收检测管理"
                Page_FLSJSH_Main_sub.is_me = True
                Page_Close = win
                win.WindowState = System.Windows.WindowState.Maximized '初始最大化
                win.Frame1.Source = New Uri("Page_FLYSJC_UnitsFile_Charge.xaml", UriKind.Relative)
                win.ShowDialog()
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

End Class
