' Drives the second-level menu of the acceptance-inspection area. On load it fetches permission
' rows for the current RegisterType from the service and copies them into an array. It collapses
' the menu buttons whose rows are marked hidden, then applies further limits by AuthorizeMode and
' starts a half-second timer that refreshes a badge count. Each menu click first asks
' the_fuc_of_registertype_is_on whether the matching control is disabled; if so, it shows that
' row's message and stops. Otherwise most handlers set the shared load_type, clear
' Page_FLYSJC_Main_sub.is_me, record the window in Page_Close and open a maximized
' Page_FLYSJC_Main1 modally, with a chosen page loaded in its Frame1.
Imports torlanix.SVC
Imports System.Data.SqlClient
Imports TXTextControl
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Threading
Imports System.Printing
Imports System.Windows.Xps
Imports System.Windows.Xps.Packaging


Partial Public Class Page_FLYSJC_Main
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Starts ticking every 500 ms only once the load handler starts it. It runs on the UI
    ''' dispatcher, so the tick can set controls directly, and Unloaded stops it.
    ''' </summary>
    Private WithEvents ToDo_Timer As New System.Windows.Threading.DispatcherTimer
    ''' <summary>
    ''' Shared across all instances of this page, so it holds whichever Page_FLYSJC_Main1 window a
    ''' handler assigned last.
    ''' </summary>
    Public Shared Page_Close As Window
    ''' <summary>
    ''' Shared across instances; each menu handler overwrites it with a label for the chosen
    ''' function before it shows its window or navigates.
    ''' </summary>
    Public Shared load_type As String
    ''' <summary>
    ''' Service proxy used by the load handler to run the permission query.
    ''' </summary>
    Dim the_svc As New SVC.Service1
    ''' <summary>
    ''' One permission row. Every field keeps the text the query returned, so flags are tested
    ''' against the literal string "FALSE" rather than a Boolean.
    ''' </summary>
    Structure style_of_registertype
        Public Controls_Name As String
        Public Isvisible As String
        Public Isenable As String
        Public The_Info As String
    End Structure
    ''' <summary>
    ''' Declared with upper bound 9, so the array holds ten entries (0 to 9); the Loaded handler
    ''' enlarges it when more rows are returned and fills one per permission row.
    ''' </summary>
    Dim the_style_of_registertype(9) As style_of_registertype
    ''' <summary>
    ''' Holds the raw query result; its first table's rows are copied into the array by index.
    ''' </summary>
    Dim the_style_of_daset As DataSet = Nothing
    ''' <summary>
    ''' Returns The_Info from the first slot whose name equals control_name and whose Isenable is
    ''' "FALSE". Otherwise it returns an empty string, which callers take as permission to go on.
    ''' Example: a row (YSJC_Border_SFGL, Isenable "FALSE", The_Info "msg") makes a call for
    ''' YSJC_Border_SFGL return "msg". A row with Isenable "TRUE", or no row at all, gives "".
    ''' </summary>
    Public Function the_fuc_of_registertype_is_on(ByVal control_name As String) As String
        ' Walks every slot, including any that the permission query left unfilled.
        For Each item In the_style_of_registertype
            ' Unfilled slots hold Nothing in both strings, and Nothing never equals "FALSE", so
            ' empty slots cannot refuse a click.
            If control_name = item.Controls_Name And item.Isenable = "FALSE" Then
                Return item.The_Info
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Applies limits by AuthorizeMode after the permission rows have been applied. It only
    ''' collapses or disables, never reshows, so a button hidden by a row stays hidden. A mode not
    ''' listed here changes nothing, just like A1.
    ''' </summary>
    Private Sub Limits_Load()
        Try
            '验证注册类型
            Select Case (AuthorizeMode)
                Case "A1" '正版
                    Exit Sub
                ' C3 and D4 collapse the same three buttons, those for report collection, fee
                ' management and statistics.
                Case "C3", "D4" '网络版
                    Me.Menu_Button3.Visibility = Windows.Visibility.Collapsed
                    Me.Menu_Button4.Visibility = Windows.Visibility.Collapsed
                    Me.Menu_Button6.Visibility = Windows.Visibility.Collapsed
                ' B2 collapses the same three and also disables Menu_Button1, which stays visible
                ' but ignores input.
                Case "B2" '单机版
                    Me.Menu_Button3.Visibility = Windows.Visibility.Collapsed
                    Me.Menu_Button4.Visibility = Windows.Visibility.Collapsed
                    Me.Menu_Button6.Visibility = Windows.Visibility.Collapsed
                    Me.Menu_Button1.IsEnabled = False
            End Select
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Each tick hides both borders and redraws the badge on Menu_Button1 from the sum of the three
    ''' shared to-do counters. Example: counts 2, 0 and 3 show "5" with the badge visible; three
    ''' zeros hide the badge.
    ''' </summary>
    Public Sub DateTime_Timer_2(ByVal sender As Object, ByVal e As EventArgs) Handles ToDo_Timer.Tick
        Try

            Me.Border_XJ_DB.Visibility = Windows.Visibility.Hidden
            If todo_YSJC2_XJZHYS + todo_YSJC2_ZXGCYS + todo_YSJC2_JZTD <> 0 Then
                Me.Menu_Button1.the_corner_Label.Content = (todo_YSJC2_XJZHYS + todo_YSJC2_ZXGCYS + todo_YSJC2_JZTD).ToString()
                Me.Menu_Button1.the_corner_Border.Visibility = Windows.Visibility.Visible
            Else
                Me.Menu_Button1.the_corner_Border.Visibility = Windows.Visibility.Hidden
            End If

            Me.Border_TD_DB.Visibility = Windows.Visibility.Hidden
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub
    Public Shared is_me As Boolean = False
    ''' <summary>
    ''' Runs in this order: permission query and row-based hiding, then the timer, icons and
    ''' captions, and last Limits_Load. Any exception jumps to the Catch, so every later step is
    ''' skipped.
    ''' </summary>
    Private Sub Page_FLYSJC_Main_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            Dim the_count As Integer = 0
            Dim ErrSTR As String = ""
            '获取注册信息
            the_style_of_daset = the_svc.SQL_UserRegister("", "select * from The_Style_Of_RegisterType where RegisterType= '" & Replace(RegisterType, "'", "''") & "' and Menu_Level='2' and Discribe_About like '%验收检测二级菜单%'", ErrSTR, the_count, True, False, True, Nothing)
            If the_count > 0 Then
                Dim I As Integer
                ' Rows are copied by index into the array, which is enlarged to fit every row.
                ' An exception raised here goes to the Catch below and skips starting the timer.
                ReDim Preserve the_style_of_registertype(Math.Max(9, the_count - 1))
                For I = 0 To the_count - 1
                    the_style_of_registertype(I).Controls_Name = the_style_of_daset.Tables(0).Rows(I)("Controls_Name").ToString()
                    the_style_of_registertype(I).Isvisible = the_style_of_daset.Tables(0).Rows(I)("Isvisible").ToString()
                    the_style_of_registertype(I).Isenable = the_style_of_daset.Tables(0).Rows(I)("Isenable").ToString()
                    the_style_of_registertype(I).The_Info = the_style_of_daset.Tables(0).Rows(I)("The_Info").ToString()
                    '判断控件是否隐藏
                    If the_style_of_registertype(I).Controls_Name = "YSJC_Border_DAJL" And the_style_of_registertype(I).Isvisible = "FALSE" Then
                        Me.Menu_Button2.Visibility = Windows.Visibility.Collapsed
                    End If
                    ' The YSJC_Border_PJBG row governs Menu_Button1's visibility, while that
                    ' button's click handler checks the YSJC_Border_JCBG row.
                    If the_style_of_registertype(I).Controls_Name = "YSJC_Border_PJBG" And the_style_of_registertype(I).Isvisible = "FALSE" Then
                        Me.Menu_Button1.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(I).Controls_Name = "YSJC_Border_BGLQ" And the_style_of_registertype(I).Isvisible = "FALSE" Then
                        Me.Menu_Button3.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(I).Controls_Name = "YSJC_Border_SFGL" And the_style_of_registertype(I).Isvisible = "FALSE" Then
                        Me.Menu_Button4.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(I).Controls_Name = "YSJC_Border_LCJK" And the_style_of_registertype(I).Isvisible = "FALSE" Then
                        Me.Menu_Button5.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(I).Controls_Name = "YSJC_Border_TJHZ" And the_style_of_registertype(I).Isvisible = "FALSE" Then
                        Me.Menu_Button6.Visibility = Windows.Visibility.Collapsed
                    End If



                Next
            Else
                ' With no permission rows, the user is told and the whole process is killed once
                ' the box closes, so the timer and the rest of setup never run.
                MsgBox("获取平台权限异常，请重新进入平台！", MsgBoxStyle.Information, "提示")
                Dim thisproc As Process = Process.GetCurrentProcess
                thisproc.Kill()
            End If


            ' The timer starts only after the rows are applied, so the first badge refresh comes
            ' about half a second after load.
            ToDo_Timer.Interval = TimeSpan.FromMilliseconds(500)
            ToDo_Timer.Start()

            '信息提示
            Menu_Button2.the_Image.Source = bitmap_test.returnbitmap("Ico/建立档案1.dat")
            Menu_Button2.the_name.Text = "项目档案管理"
            Menu_Button1.the_Image.Source = bitmap_test.returnbitmap("Ico/各类报告汇总.dat")
            Menu_Button1.the_name.Text = "报告制作审批"
            Image49.Source = bitmap_test.returnbitmap("Ico/跟踪验收检测.dat")


            Image87.Source = bitmap_test.returnbitmap("Ico/统计汇总.dat")
            Menu_Button3.the_Image.Source = bitmap_test.returnbitmap("Ico/报告领取.dat")
            Menu_Button3.the_name.Text = "报告领取登记"
            Image64.Source = bitmap_test.returnbitmap("Ico/数据上传.dat")
            Menu_Button4.the_Image.Source = bitmap_test.returnbitmap("Ico/财务管理.dat")
            Menu_Button4.the_name.Text = "检测收费管理"
            Menu_Button5.the_Image.Source = bitmap_test.returnbitmap("Ico/流程监控.dat")
            Menu_Button5.the_name.Text = "业务流程监控"

            Menu_Button6.the_Image.Source = bitmap_test.returnbitmap("Ico/统计汇总.dat")
            Menu_Button6.the_name.Text = "统计汇总"
            Limits_Load()
            If AuthorizeMode = "A1" Then
                Dim pdm_dataopt = New Class_DataOpt(ConntionString_SQL)
                Dim ds_notnice As DataSet = Nothing
                Dim LoginName_t = LoginName
                Dim th_true As String = "< 13  and testmark>0"
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Stopping on Unloaded keeps the tick from touching this page after it leaves the tree. The
    ''' next Loaded starts it again and reruns the permission query.
    ''' </summary>
    Private Sub Page_FLYSJC_Main_Unloaded(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded
        ToDo_Timer.Stop()
    End Sub

    Private Sub Border_SJSC_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Border_SJSC.MouseDown

        Try

            Me.Cursor = Cursors.Wait
            If (e.ChangedButton = MouseButton.Left And e.ClickCount = 1) Then
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.Critical, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Only a single left click opens the window; a double click's second press has ClickCount 2
    ''' and is ignored. ShowDialog blocks here until the statistics window closes.
    ''' </summary>
    Private Sub Border_TJHZ_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Menu_Button6.MouseDown
        Try
            If (e.ChangedButton = MouseButton.Left And e.ClickCount = 1) Then


                Dim the_return = the_fuc_of_registertype_is_on("YSJC_Border_TJHZ")
                If the_return = "" Then
                Else
                    MsgBox(the_return, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If


                Dim the_class As New Page_FLYSJC_Main1
                the_class.Title = "防雷验收装置检测管理"
                load_type = "防雷装置验收检测综合统计、汇总"
                Page_FLYSJC_Main_sub.is_me = False
                Page_Close = the_class
                the_class.WindowState = System.Windows.WindowState.Maximized
                ' Capping MaxHeight to the work area keeps the maximized window within the screen
                ' space left by the taskbar.
                the_class.MaxHeight = SystemParameters.WorkArea.Height
                the_class.Frame1.Source = New Uri("Page_FLYSJC_Statistics.xaml", UriKind.Relative)
                the_class.ShowDialog()
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same permission name and target page as Border_LCJK_MouseDown. It has no
    ''' mouse-button test and does not assign Page_Close, so Page_Close keeps the window set before.
    ''' </summary>
    Private Sub Border_BGLC_MouseDown(sender As Object, e As MouseButtonEventArgs)


        Try

            Dim the_return = the_fuc_of_registertype_is_on("YSJC_Border_LCJK")
            If the_return = "" Then
            Else
                MsgBox(the_return, MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            Dim the_class As New Page_FLYSJC_Main1
            the_class.Title = "防雷装置验收检测管理"
            load_type = "验收检测业务流程监控与管理"
            Page_FLYSJC_Main_sub.is_me = False
            the_class.WindowState = System.Windows.WindowState.Maximized
            the_class.MaxHeight = SystemParameters.WorkArea.Height
            the_class.Frame1.Source = New Uri("Page_FLYSJC_ReportStatistics.xaml", UriKind.Relative)
            the_class.ShowDialog()
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as the statistics handler: a single left click, a refusal check on the
    ''' YSJC_Border_BGLQ row, then the report-state page in a maximized modal window.
    ''' </summary>
    Private Sub Border_BGLQ_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Menu_Button3.MouseDown
        Try
            If (e.ChangedButton = MouseButton.Left And e.ClickCount = 1) Then


                Dim the_return = the_fuc_of_registertype_is_on("YSJC_Border_BGLQ")
                If the_return = "" Then
                Else
                    MsgBox(the_return, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If

                Dim the_class As New Page_FLYSJC_Main1
                the_class.Title = "防雷装置验收检测管理"
                load_type = "防雷装置综合验收检测待领取报告管理"
                Page_FLYSJC_Main_sub.is_me = False
                Page_Close = the_class
                the_class.WindowState = System.Windows.WindowState.Maximized
                the_class.MaxHeight = SystemParameters.WorkArea.Height
                the_class.Frame1.Source = New Uri("Page_flysjc_reportstate.xaml", UriKind.Relative)
                the_class.ShowDialog()
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the report template page without calling the_fuc_of_registertype_is_on, so no
    ''' permission row can refuse it.
    ''' </summary>
    Private Sub Border_BGMB_MouseDown(sender As Object, e As MouseButtonEventArgs)


        Try

            Dim the_class As New Page_FLYSJC_Main1
            the_class.Title = "防雷验收检测管理"
            load_type = "防雷装置验收检测管理"
            Page_FLYSJC_Main_sub.is_me = False
            Page_Close = the_class
            the_class.WindowState = System.Windows.WindowState.Maximized
            the_class.MaxHeight = SystemParameters.WorkArea.Height
            the_class.Frame1.Source = New Uri("Page_FLYSJC_ReportTempLate.xaml", UriKind.Relative)
            the_class.ShowDialog()
        Catch ex As Exception


            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    ''' <summary>
    ''' There is no button or click-count test, so a press of any mouse button passes the permission
    ''' check and opens the window.
    ''' </summary>
    Private Sub Border_LCJK_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Menu_Button5.MouseDown
        Try

            Dim the_return = the_fuc_of_registertype_is_on("YSJC_Border_LCJK")
            If the_return = "" Then
            Else
                MsgBox(the_return, MsgBoxStyle.Information, "提示")
                Exit Sub
            End If

            Dim the_class As New Page_FLYSJC_Main1
            the_class.Title = "防雷装置验收检测管理"
            load_type = "验收检测业务流程监控与管理"
            is_me = False
            Page_Close = the_class
            the_class.WindowState = System.Windows.WindowState.Maximized
            the_class.MaxHeight = SystemParameters.WorkArea.Height
            the_class.Frame1.Source = New Uri("Page_FLYSJC_ReportStatistics.xaml", UriKind.Relative)
            the_class.ShowDialog()
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the shared Flow_BusinessType before the time-limit window is created. The wait cursor
    ''' stays on this page while that dialog is open, because ShowDialog blocks until it closes.
    ''' </summary>
    Private Sub Border_TimeLimit_MouseDown(sender As Object, e As MouseButtonEventArgs)
        Try
            Me.Cursor = Cursors.Wait
            If (e.ChangedButton = MouseButton.Left And e.ClickCount = 1) Then
                Flow_BusinessType = "验收检测"
                Dim timeLimitWindow As New Window_FlowTimeLimit
                timeLimitWindow.ShowDialog()
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.Critical, "错误")
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    Private Sub Border_SFGL_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Menu_Button4.MouseDown

        Try


            Dim the_return = the_fuc_of_registertype_is_on("YSJC_Border_SFGL")
            If the_return = "" Then
            Else
                MsgBox(the_return, MsgBoxStyle.Information, "提示")
                Exit Sub
            End If


        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    ''' <summary>
    ''' Handles MouseLeftButtonDown, so no button test is needed. Rather than opening a window, it
    ''' loads page_flysjc_main_sub.xaml into this page's own Fram_UP.
    ''' </summary>
    Private Sub Border_JCBG_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles Menu_Button1.MouseLeftButtonDown


        Dim the_return = the_fuc_of_registertype_is_on("YSJC_Border_JCBG")
        If the_return = "" Then
        Else
            MsgBox(the_return, MsgBoxStyle.Information, "提示")
            Exit Sub
        End If

        Fram_UP.Source = New Uri("page_flysjc_main_sub.xaml", UriKind.RelativeOrAbsolute)
        load_type = "防雷装置验收检测报告管理"
    End Sub

    ''' <summary>
    ''' A single left click first checks the YSJC_Border_DAJL row. If nothing refuses it, the
    ''' project archives page opens in a maximized modal window.
    ''' </summary>
    Private Sub Border_DAJL_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles Menu_Button2.MouseLeftButtonDown

        Try

            If (e.ChangedButton = MouseButton.Left And e.ClickCount = 1) Then


                Dim the_return = the_fuc_of_registertype_is_on("YSJC_Border_DAJL")
                If the_return = "" Then
                Else
                    MsgBox(the_return, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If


                Dim the_class As New Page_FLYSJC_Main1
                the_class.Title = "新、改、扩建项目档案管理"
                load_type = "新、改、扩建项目档案管理"
                Page_FLYSJC_Main_sub.is_me = False
                Page_Close = the_class
                the_class.WindowState = System.Windows.WindowState.Maximized
                the_class.MaxHeight = SystemParameters.WorkArea.Height
                the_class.Frame1.Source = New Uri("Page_FLSJSH_YSJC_ProjectArchives.xaml", UriKind.Relative)
                the_class.ShowDialog()
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
End Class
