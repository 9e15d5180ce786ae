Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Threading


''' <summary>
''' Serves as the menu page for lightning-protection design evaluation, with six menu buttons. On
''' load it fetches permission rows for the current register type and caches them in
''' the_style_of_registertype. Rows whose Isvisible is "FALSE" collapse their button, and
''' Limits_Load then applies further restrictions from the authorization mode. Each click handler
''' asks the_fuc_of_registertype_is_on for a blocking message before it navigates or opens a window.
''' A 500 ms timer keeps the badge on Menu_Button1 updated from shared counters, and the shared
''' fields load_type, is_me and Page_Close pass the chosen module and the opened window to other
''' pages.
''' </summary>
Public Class Page_FLSJSH_Main

    ''' <summary>
    ''' Started in the Loaded handler and stopped in the Unloaded handler; each tick runs
    ''' DateTime_Timer_2.
    ''' </summary>
    Private WithEvents ToDo_Timer As New DispatcherTimer
    ''' <summary>
    ''' Holds the last window opened by the LCJK or DAJL handler. It is shared, so code outside this
    ''' page can reach that window.
    ''' </summary>
    Public Shared Page_Close As Windows.Window
    Private the_svc As New SVC.Service1
    ''' <summary>
    ''' Set to the caption of the module chosen from this menu, just before navigating or opening a
    ''' window.
    ''' </summary>
    Public Shared load_type As String
    ''' <summary>
    ''' Starts with 10 slots (0 to 9). An unused slot has Nothing for every field, so a lookup by a
    ''' non-empty control name never matches it.
    ''' </summary>
    Private the_style_of_registertype(9) As style_of_registertype
    Private the_style_of_daset As System.Data.DataSet = Nothing
    Public Shared is_me As Boolean = False
    ''' <summary>
    ''' One permission row. The flags are compared only against the exact text "FALSE", so any other
    ''' spelling counts as visible or enabled.
    ''' </summary>
    Structure style_of_registertype
        Dim Controls_Name As String
        Dim Isvisible As String
        Dim Isenable As String
        Dim The_Info As String
    End Structure
    Public Sub New()

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub
    ''' <summary>
    ''' Scans every slot and returns The_Info of the first row whose name matches and whose Isenable
    ''' is "FALSE". The callers treat a result of "" as permission to proceed and any other text as
    ''' the message to show instead.
    ''' </summary>
    Function the_fuc_of_registertype_is_on(ByVal control_name As String) As String
        For Each i As style_of_registertype In the_style_of_registertype
            If control_name = i.Controls_Name And i.Isenable = "FALSE" Then
                Return i.The_Info
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Only collapses or disables buttons and never restores them. "A1" leaves the menu as it is,
    ''' and any mode not listed also changes nothing. "B2" hides the same three buttons as "C3" and
    ''' "D4" and also disables Menu_Button1.
    ''' </summary>
    Private Sub Limits_Load()
        Try
            Select Case SYS_IsRegister.AuthorizeMode
                Case "A1"
                    Return
                Case "C3", "D4"
                    Me.Menu_Button3.Visibility = Windows.Visibility.Collapsed '报告领取
                    Me.Menu_Button4.Visibility = Windows.Visibility.Collapsed '收费管理
                    Me.Menu_Button6.Visibility = Windows.Visibility.Collapsed '统计汇总
                Case "B2"
                    Me.Menu_Button3.Visibility = Windows.Visibility.Collapsed '报告领取
                    Me.Menu_Button4.Visibility = Windows.Visibility.Collapsed '收费管理
                    Me.Menu_Button6.Visibility = Windows.Visibility.Collapsed '统计汇总
                    Me.Menu_Button1.IsEnabled = False '报告制作

            End Select
        Catch ex As Exception
            ' Restores the cursor before the error box so the page does not stay in a busy state.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    Private Sub Page_SJSH_Main_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            Dim the_reurn_value As Integer = 0
            Dim err_info As String = ""
            ' Doubles any single quotes in RegisterType before putting it into the SQL text.
            ' the_reurn_value is then used as the number of rows in Tables(0).
            the_style_of_daset = the_svc.SQL_UserRegister("", "select * from The_Style_Of_RegisterType where RegisterType= '" + Replace(MainModule.RegisterType, "'", "''") + "' and Menu_Level='2' and Discribe_About like '%设计审核二级菜单%'", err_info, the_reurn_value, True, False, True, Nothing)


            ' A count of zero or less means no permissions were found, and the branch below ends
            ' the process.
            If the_reurn_value > 0 Then
                ' Grows the array to fit the rows but never shrinks it below 10 slots. For
                ' example, 4 rows keep slots 0 to 9 with 6 unused, and 15 rows give slots 0 to 14.
                ' Preserve keeps values already stored in the slots beyond the new rows.
                ReDim Preserve the_style_of_registertype(Math.Max(9, the_reurn_value - 1))
                For k = 0 To the_reurn_value - 1
                    the_style_of_registertype(k).Controls_Name = the_style_of_daset.Tables(0).Rows(k)("Controls_Name").ToString
                    the_style_of_registertype(k).Isvisible = the_style_of_daset.Tables(0).Rows(k)("Isvisible").ToString
                    the_style_of_registertype(k).Isenable = the_style_of_daset.Tables(0).Rows(k)("Isenable").ToString
                    the_style_of_registertype(k).The_Info = the_style_of_daset.Tables(0).Rows(k)("The_Info").ToString
                    ' The six control names map to buttons as follows: DAJL to Button2, PJBG to
                    ' Button1, BGLQ to Button3, SFGL to Button4, LCJK to Button5 and TJHZ to
                    ' Button6.
                    If the_style_of_registertype(k).Controls_Name = "SJSH_Border_DAJL" And the_style_of_registertype(k).Isvisible = "FALSE" Then
                        Menu_Button2.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(k).Controls_Name = "SJSH_Border_PJBG" And the_style_of_registertype(k).Isvisible = "FALSE" Then
                        Menu_Button1.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(k).Controls_Name = "SJSH_Border_BGLQ" And the_style_of_registertype(k).Isvisible = "FALSE" Then
                        Menu_Button3.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(k).Controls_Name = "SJSH_Border_SFGL" And the_style_of_registertype(k).Isvisible = "FALSE" Then
                        Menu_Button4.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(k).Controls_Name = "SJSH_Border_LCJK" And the_style_of_registertype(k).Isvisible = "FALSE" Then
                        Menu_Button5.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(k).Controls_Name = "SJSH_Border_TJHZ" And the_style_of_registertype(k).Isvisible = "FALSE" Then
                        Menu_Button6.Visibility = Windows.Visibility.Collapsed
                    End If
                Next
            Else
                MsgBox("获取平台权限异常，请重新进入平台！", MsgBoxStyle.Information, "提示")
                ' Kill ends the process at once, so nothing after the message runs.
                Dim ExProcess As System.Diagnostics.Process
                ExProcess = System.Diagnostics.Process.GetCurrentProcess()
                ExProcess.Kill()
            End If
            ToDo_Timer.Interval = TimeSpan.FromMilliseconds(500)
            ToDo_Timer.Start()

            ' Icons are loaded by relative path through bitmap_test.returnbitmap, and captions are
            ' set here rather than in the markup.
            Menu_Button2.the_Image.Source = bitmap_test.returnbitmap("Ico/建立档案1.dat")
            Menu_Button2.the_name.Text = "项目档案管理"
            Menu_Button1.the_Image.Source = bitmap_test.returnbitmap("Ico/各类报告汇总.dat")
            Menu_Button1.the_name.Text = "报告制作审批"
            Menu_Button3.the_Image.Source = bitmap_test.returnbitmap("Ico/报告领取.dat")
            Menu_Button3.the_name.Text = "报告领取"
            Menu_Button4.the_Image.Source = bitmap_test.returnbitmap("Ico/财务管理.dat")
            Menu_Button4.the_name.Text = "收费管理"
            Menu_Button5.the_Image.Source = bitmap_test.returnbitmap("Ico/流程监控.dat")
            Menu_Button5.the_name.Text = "流程监控"
            Menu_Button6.the_Image.Source = bitmap_test.returnbitmap("Ico/统计汇总.dat")
            Menu_Button6.the_name.Text = "统计汇总"
            ' Runs after the table-based rules. Both only collapse or disable, so a button hidden
            ' by either one stays hidden.
            Limits_Load()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try

    End Sub

    Private Sub Page_SJSH_Main_Unloaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        ' Stopping the timer keeps ticks from updating the page after it has been unloaded.
        ToDo_Timer.Stop()
    End Sub

    Private Sub Border_SJSC_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_SJSC.MouseDown
        ' Reacts only to a single left click; double clicks and other buttons do nothing.
        If e.ChangedButton = System.Windows.Input.MouseButton.Left And e.ClickCount = 1 Then
            MsgBox("没有要上传的数据！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
    End Sub

    Private Sub Border_TimeLimit_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        Try

            ' The wait cursor stays on until the modal dialog closes, because ShowDialog blocks.
            Me.Cursor = Cursors.Wait
            If e.ChangedButton = System.Windows.Input.MouseButton.Left And e.ClickCount = 1 Then
                ' Sets the shared business type before the time-limit window is created.
                MainModule.Flow_BusinessType = "设计评价"
                Dim wind As New Window_FlowTimeLimit()
                wind.ShowDialog()
            End If
                Me.Cursor = Cursors.Arrow

        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.Critical, "错误")
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Hides Border_JZW_DB on every tick and shows the sum of the two counters as the badge. For
    ''' example, 3 and 2 show "5", while a sum of exactly 0 hides the badge.
    ''' </summary>
    Public Sub DateTime_Timer_2(ByVal sender As System.Object, ByVal e As EventArgs) Handles ToDo_Timer.Tick
        Border_JZW_DB.Visibility = Windows.Visibility.Hidden
        If MainModule.todo_SJPJ2_XGKJ + MainModule.todo_SJPJ2_ZXFL <> 0 Then
            Menu_Button1.the_corner_Border.Visibility = System.Windows.Visibility.Visible
            Menu_Button1.the_corner_Label.Content = (MainModule.todo_SJPJ2_XGKJ + MainModule.todo_SJPJ2_ZXFL).ToString
        Else
            Menu_Button1.the_corner_Border.Visibility = System.Windows.Visibility.Hidden
        End If

    End Sub
    ''' <summary>
    ''' After the permission check passes, opens Page_FLSJSH_Main1 without blocking, with its frame
    ''' on the report statistics page, and sets is_me to True.
    ''' </summary>
    Private Sub Border_LCJK_MouseLeftButtonDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button5.MouseLeftButtonDown

        Try
            If e.ChangedButton = System.Windows.Input.MouseButton.Left And e.ClickCount = 1 Then
                Dim the_get_info As String = the_fuc_of_registertype_is_on("SJSH_Border_LCJK")
                Select Case the_get_info
                    Case ""
                    Case Else
                        MsgBox(the_get_info, MsgBoxStyle.Information, "提示")
                        Exit Sub
                End Select
                Dim the_window_load_ReportStatistics As torlanix.Page_FLSJSH_Main1 = New torlanix.Page_FLSJSH_Main1()
                the_window_load_ReportStatistics.Title = "防雷装置设计技术评价业务流程监控"
                load_type = "防雷装置设计技术评价业务流程监控"
                is_me = True
                Page_Close = the_window_load_ReportStatistics
                the_window_load_ReportStatistics.WindowState = Windows.WindowState.Maximized
                ' Limits the maximized window's height to the screen work area.
                the_window_load_ReportStatistics.MaxHeight = SystemParameters.WorkArea.Height
                the_window_load_ReportStatistics.Frame1.Source = New Uri("Page_FLSJSH_ReportStatistics.xaml", UriKind.Relative)
                the_window_load_ReportStatistics.Show()
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the other handlers with full bodies, this one does not check the mouse button or
    ''' click count. It swaps the shared frame Fram_UP to the sub page instead of opening a window.
    ''' </summary>
    Private Sub Border_PJBG_MouseLeftButtonDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button1.MouseLeftButtonDown
        Dim the_get_info As String = the_fuc_of_registertype_is_on("SJSH_Border_PJBG")
        Select Case the_get_info
            Case ""
            Case Else
                MsgBox(the_get_info, MsgBoxStyle.Information, "提示")
                Exit Sub
        End Select
        MainModule.Fram_UP.Source = New Uri("Page_FLSJSH_Main_sub.xaml", UriKind.RelativeOrAbsolute)
        load_type = "防雷装置设计技术评价管理"
    End Sub

    Private Sub Border_DAJL_MouseLeftButtonDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button2.MouseLeftButtonDown
        Try
            If e.ChangedButton = System.Windows.Input.MouseButton.Left And e.ClickCount = 1 Then
                Dim the_get_info As String = the_fuc_of_registertype_is_on("SJSH_Border_DAJL")
                Select Case the_get_info
                    Case ""
                    Case Else
                        MsgBox(the_get_info, MsgBoxStyle.Information, "提示")
                        Exit Sub
                End Select

                Dim the_window_load_DAJL As torlanix.Page_FLSJSH_Main1 = New torlanix.Page_FLSJSH_Main1()
                load_type = "新、改、扩建项目档案管理"
                the_window_load_DAJL.Title = "新、改、扩建项目档案管理"
                ' Clears the flag on Page_FLSJSH_Main_sub, not on this page's own is_me.
                Page_FLSJSH_Main_sub.is_me = False
                Page_Close = the_window_load_DAJL
                the_window_load_DAJL.WindowState = Windows.WindowState.Maximized
                the_window_load_DAJL.MaxHeight = SystemParameters.WorkArea.Height
                the_window_load_DAJL.Frame1.Source = New Uri("Page_FLSJSH_YSJC_ProjectArchives.xaml", UriKind.Relative)
                ' Opens modally, so this handler waits until the archive window closes, unlike the
                ' non-blocking Show in the LCJK handler.
                the_window_load_DAJL.ShowDialog()


            End If

        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Shows the blocking message when report collection is disabled; when it is allowed, nothing
    ''' else happens.
    ''' </summary>
    Private Sub Border_BGLQ_MouseLeftButtonDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button3.MouseLeftButtonDown
        Dim the_get_info As String = the_fuc_of_registertype_is_on("SJSH_Border_BGLQ")
        Select Case the_get_info
            Case ""
            Case Else
                MsgBox(the_get_info, MsgBoxStyle.Information, "提示")
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Same as above for fee management: only the disabled message is shown.
    ''' </summary>
    Private Sub Border_SFGL_MouseLeftButtonDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button4.MouseLeftButtonDown
        Dim the_get_info As String = the_fuc_of_registertype_is_on("SJSH_Border_SFGL")
        Select Case the_get_info
            Case ""
            Case Else
                MsgBox(the_get_info, MsgBoxStyle.Information, "提示")
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Same as above for statistics: only the disabled message is shown.
    ''' </summary>
    Private Sub Border_TJHZ_MouseLeftButtonDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button6.MouseLeftButtonDown
        Dim the_get_info As String = the_fuc_of_registertype_is_on("SJSH_Border_TJHZ")
        Select Case the_get_info
            Case ""
            Case Else
                MsgBox(the_get_info, MsgBoxStyle.Information, "提示")
                Exit Sub
        End Select

    End Sub

End Class
