' Builds a nine-button WPF menu page for periodic lightning-protection testing and routes each
' button to its function. On load it reads control rules for the current registration type from a
' service, collapses the buttons those rules hide, sets every caption and icon, and starts a
' half-second timer that keeps a to-do badge on Menu_Button1 up to date. Limits_Load runs after
' that code, so the IsEnabled and Visibility values it sets for the authorization mode override
' the earlier ones. Each click handler first asks the rule array whether the control is blocked,
' then shows a notice, retargets the shared frame MainModule.Fram_UP, or opens a maximized
' Page_FLDQJC_Main1 window. Before opening that window it writes the Shared fields Load_Type,
' is_me and Page_Close.
Imports System.Windows
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports MapInfo
Imports MapInfo.Data
Imports MapInfo.Mapping
Imports MapInfo.Geometry
Imports System.Drawing.Imaging
Imports FLGL_DBMS2014.fun_License

Partial Public Class Page_FLDQJC_Main
    '页面帮助变量窗体参数
    Public Shared Page_Close As Window
    ''' <summary>
    ''' Shared across every instance and overwritten by each menu handler with a label for the
    ''' function being opened. Whichever handler ran last decides its value: opening the charge
    ''' window and then the report-pickup window leaves it holding the pickup label while both
    ''' windows are open.
    ''' </summary>
    Public Shared Load_Type As String
    '窗体变量
    Public Shared is_me As Boolean = False
    '创建顺序
    Dim the_svc As New torlanix.SVC.Service1

    ''' <summary>
    ''' One row of the registration-type rule table. All four fields are kept as text, and the two
    ''' flags are only ever compared with the literal "FALSE", so any other text, including the
    ''' empty string produced from a database null, counts as visible or enabled.
    ''' </summary>
    Public Structure style_of_registertype
        Dim Controls_Name As String
        Dim Isvisible As String
        Dim Isenable As String
        Dim The_Info As String
    End Structure
    ''' <summary>
    ''' Upper bound 9 gives ten slots. The load loop enlarges it when more rows are returned and
    ''' fills one slot per returned row in query order. Any slots left over keep Nothing in every field.
    ''' </summary>
    Dim the_style_of_registertype(9) As style_of_registertype
    ''' <summary>
    ''' Holds the DataSet returned by the rule query in the Loaded handler, and the loop copies its
    ''' rows into the array from there.
    ''' </summary>
    Dim the_style_of_daset As DataSet = Nothing

    ''' <summary>
    ''' Scans the whole array and returns The_Info from the first slot whose Controls_Name matches
    ''' and whose Isenable is "FALSE". It returns "" when no slot matches, and callers treat "" as
    ''' permission to continue. A matching row whose The_Info was null in the database also yields
    ''' "", so that control still opens. Unfilled slots hold Nothing, and Nothing never equals
    ''' "FALSE", so they are never matched.
    ''' </summary>
    Public Function the_fuc_of_registertype_is_on(ByVal control_name As String) As String
        Dim record_From_Registertype As style_of_registertype
        For Each record_From_Registertype In the_style_of_registertype
            '查找权限表中有无控件的信息
            If control_name = record_From_Registertype.Controls_Name And record_From_Registertype.Isenable = "FALSE" Then
                Return record_From_Registertype.The_Info
            End If
        Next record_From_Registertype
        Return ""
    End Function

    '定时器工作
    Private WithEvents ToDo_Timer As New System.Windows.Threading.DispatcherTimer()
    Public Sub DateTime_Timer_2(sender As Object, e As EventArgs) Handles ToDo_Timer.Tick
        '每次触发时刷新待办数量
        If MainModule.todo_DQJC1 <> 0 Then
            Me.Menu_Button1.the_corner_Label.Content = MainModule.todo_DQJC1.ToString
            Me.Menu_Button1.the_corner_Border.Visibility = Windows.Visibility.Visible

        Else
            Me.Menu_Button1.the_corner_Border.Visibility = Windows.Visibility.Hidden
        End If

    End Sub
    ''' <summary>
    ''' Order matters here. Rules are loaded and buttons hidden first, then the theme, timer and
    ''' captions are applied, and Limits_Load runs last, outside the Try, so it still runs if this
    ''' block throws.
    ''' </summary>
    Private Sub Page_FLDQJC_Main_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Try
            '初始化页面操作变量
            Dim the_record_count As Integer = 0
            Dim the_error As String = ""
            ' Selects level-2 rule rows for MainModule.RegisterType whose description contains the
            ' periodic-testing second-level menu text. The rows come back in the order the query
            ' returns them.
            the_style_of_daset = the_svc.SQL_UserRegister("", "select * from The_Style_Of_RegisterType where RegisterType= '" + MainModule.RegisterType + "' and Menu_Level='2' and Discribe_About like '%定期检测二级菜单%'", the_error, the_record_count, True, False, True, Nothing)
            ' A count of 0 is treated as a failed permission fetch and ends the process; with one
            ' or more rows, each row is copied in and checked.
            If the_record_count > 0 Then
                Dim record_1 As Integer = 0
                ' Each row is copied into the array, which is enlarged first to fit every row.
                ReDim Preserve the_style_of_registertype(Math.Max(9, the_record_count - 1))
                ' Each of the four columns is copied to the same slot index as its row. For
                ' example, with 12 rows the array is resized to upper bound 11 and slots 0 to 11
                ' are filled.
                For record_1 = 0 To the_record_count - 1
                    '赋值到预设表单变量中
                    the_style_of_registertype(record_1).Controls_Name = the_style_of_daset.Tables(0).Rows(record_1).Item("Controls_Name").ToString()
                    the_style_of_registertype(record_1).Isvisible = the_style_of_daset.Tables(0).Rows(record_1).Item("Isvisible").ToString()
                    the_style_of_registertype(record_1).Isenable = the_style_of_daset.Tables(0).Rows(record_1).Item("Isenable").ToString()
                    the_style_of_registertype(record_1).The_Info = the_style_of_daset.Tables(0).Rows(record_1).Item("The_Info").ToString()
                    'Main_Menu
                    If the_style_of_registertype(record_1).Controls_Name = "DQJC_Border_DAJL" And the_style_of_registertype(record_1).Isvisible = "FALSE" Then

                        ' Only Isvisible is used here; Isenable is checked later, at click time,
                        ' by the_fuc_of_registertype_is_on. A hidden button is Collapsed, so it
                        ' gives up its layout space.
                        Me.Menu_Button2.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(record_1).Controls_Name = "DQJC_Border_JCJH" And the_style_of_registertype(record_1).Isvisible = "FALSE" Then

                        Me.Menu_Button3.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(record_1).Controls_Name = "DQJC_Border_JCYY" And the_style_of_registertype(record_1).Isvisible = "FALSE" Then

                        Menu_Button4.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(record_1).Controls_Name = "DQJC_Border_JCBG" And the_style_of_registertype(record_1).Isvisible = "FALSE" Then

                        ' The report-approval entry is Menu_Button1 even though it is checked
                        ' fourth. The control names map to buttons 2, 3, 4, 1, 5, 6, 7, 8, 9 in
                        ' the order they are tested here.
                        Menu_Button1.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(record_1).Controls_Name = "DQJC_Border_BGLQ" And the_style_of_registertype(record_1).Isvisible = "FALSE" Then

                        Menu_Button5.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(record_1).Controls_Name = "DQJC_Border_SFGL" And the_style_of_registertype(record_1).Isvisible = "FALSE" Then

                        Menu_Button6.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(record_1).Controls_Name = "DQJC_Border_LCJK" And the_style_of_registertype(record_1).Isvisible = "FALSE" Then

                        Menu_Button7.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(record_1).Controls_Name = "DQJC_Border_TestState" And the_style_of_registertype(record_1).Isvisible = "FALSE" Then

                        Menu_Button8.Visibility = Windows.Visibility.Collapsed
                    End If
                    If the_style_of_registertype(record_1).Controls_Name = "DQJC_Border_TJHZ" And the_style_of_registertype(record_1).Isvisible = "FALSE" Then

                        Menu_Button9.Visibility = Windows.Visibility.Collapsed

                    End If


                Next
            Else
                ' With no rule rows the user is told to re-enter the platform, and the process is
                ' then killed.
                MsgBox("获取平台权限异常，请重新进入平台！", MsgBoxStyle.Information, "提示")
                '退出程序
                Dim this_application = Process.GetCurrentProcess  '获取当前进程单例 
                ' Process.Kill ends the process at once, so nothing after this line runs: no
                ' theme, no timer and no Limits_Load.
                this_application.Kill()
            End If

            '样式加载
            MainModule.StyleValue = Me
            '初始化界面主题
            MainModule.ZT_Style(MainModule.StyleValue)

            '定时任务部分
            ToDo_Timer.Interval = New TimeSpan(0, 0, 0, 0, 500)
            ' The timer starts before the captions are set, and the Unloaded handler stops it, so
            ' it only ticks while the page is loaded.
            ToDo_Timer.Start()
            ' Captions and icons are assigned in code on every load, after the visibility pass, so
            ' a rule row can hide a button but cannot change its text or image.
            Me.Menu_Button2.the_Image.Source = bitmap_test.returnbitmap("Ico/建立档案1.dat")
            Me.Menu_Button2.the_name.Text = "单位档案管理"

            Me.Menu_Button3.the_Image.Source = bitmap_test.returnbitmap("Ico/时限设置.dat")
            Me.Menu_Button3.the_name.Text = "检测计划管理"

            Me.Menu_Button4.the_Image.Source = bitmap_test.returnbitmap("Ico/电话.dat")
            Me.Menu_Button4.the_name.Text = "检测预约管理"

            Me.Menu_Button1.the_Image.Source = bitmap_test.returnbitmap("Ico/各类报告汇总.dat")
            Me.Menu_Button1.the_name.Text = "报告制作审批"

            Me.Menu_Button5.the_Image.Source = bitmap_test.returnbitmap("Ico/报告领取.dat")
            Me.Menu_Button5.the_name.Text = "报告领取登记"

            Me.Menu_Button6.the_Image.Source = bitmap_test.returnbitmap("Ico/财务管理.dat")
            Me.Menu_Button6.the_name.Text = "检测收费管理"

            Me.Menu_Button7.the_Image.Source = bitmap_test.returnbitmap("Ico/流程监控.dat")
            Me.Menu_Button7.the_name.Text = "业务流程监控"

            Me.Menu_Button8.the_Image.Source = bitmap_test.returnbitmap("Ico/过程跟踪.dat")
            Me.Menu_Button8.the_name.Text = "检测状态监控"

            Me.Menu_Button9.the_Image.Source = bitmap_test.returnbitmap("Ico/统计汇总.dat")
            Me.Menu_Button9.the_name.Text = "综合统计汇总"

            '检查代办数量
            Dim the_DataSet As DataSet = Nothing

            Dim the_LoginName As String = MainModule.LoginName

            Dim the_word As String = "< 13 and testmark>0"

            If SYS_IsRegister.AuthorizeMode = "A1" Then

            End If
        Catch ex As Exception
            ' The error is shown but not rethrown. Steps after the failing line are skipped, but
            ' Limits_Load below still runs.
            MsgBox("加载资源文件时出现错误！原因：" & ex.Message, MsgBoxStyle.Information, "提示")
        End Try
        '业务权限控制
        Call Limits_Load()

    End Sub

    Private Sub Page_FLDQJC_Main_Unloaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Unloaded
        ' A running DispatcherTimer stays referenced by the dispatcher and keeps firing, updating
        ' this page's badge, until it is stopped, so it is stopped whenever the page leaves the
        ' tree.
        ToDo_Timer.Stop()
    End Sub
    ''' <summary>
    ''' Applies menu permissions according to SYS_IsRegister.AuthorizeMode. For "A1" it enables or
    ''' disables each button from a per-user query; "B2", "C3" and "D4" apply fixed layouts; any
    ''' other mode leaves the buttons exactly as the Loaded handler set them.
    ''' </summary>
    Private Sub Limits_Load()
        Try
            '-------------------------------------------------------------------主导航菜单权限----------------------------------------------------
            Select Case SYS_IsRegister.AuthorizeMode
                ' Each block below runs the same query shape against View_Limits: the current user
                ' ID, an actionName pattern, and MainModule.global_sql appended as extra SQL text.
                ' The button is enabled when at least one row comes back. Only IsEnabled changes
                ' here, so a button collapsed by the rule table stays collapsed.
                Case "A1"
                    Dim the_DataSet As DataSet
                    Dim the_DtaTable As DataTable = Nothing
                    Dim the_DtaTable2 As DataTable = Nothing
                    Dim sqlTable As Class_DataOpt = New Class_DataOpt(SYS_DBConnection.ConntionString_SQL)
                    Dim sqlstr As String = ""
                    Dim is_access As Boolean
                    Dim linecount As Integer = 0
                    Dim the_error As String = ""
                    '检测权限第一级菜单
                    the_DataSet = New DataSet
                    ' A local service instance separate from the page-level the_svc field; it
                    ' serves all nine permission queries.
                    Dim the_svc As New SVC.Service1
                    is_access = True
                    ' The same sqlstr, linecount and is_access variables are passed to every query
                    ' in this case, so whatever the service leaves in them carries over to the
                    ' next call.
                    the_DataSet = the_svc.EXE_SQL_CAL("", "Select DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" + MainModule.UserID + "' and actionName like '%定期检测\单位建档%' " + MainModule.global_sql, sqlstr, linecount, is_access, False, is_access, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                    the_DtaTable = the_DataSet.Tables(0)
                    ' Only the row count is read; which actions matched, or how many, makes no
                    ' difference.
                    If the_DtaTable.Rows.Count > 0 Then
                        '单位建档
                        Me.Menu_Button2.IsEnabled = True


                    Else

                        '单位建档
                        Me.Menu_Button2.IsEnabled = False
                    End If

                    ' Both references are cleared before the next query reassigns them.
                    the_DataSet = Nothing
                    the_DtaTable = Nothing
                    '检测权限第二级菜单
                    the_DataSet = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" + MainModule.UserID + "' and actionName like '%定期检测\检测计划%' " + MainModule.global_sql, sqlstr, linecount, is_access, False, is_access, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                    the_DtaTable = the_DataSet.Tables(0)
                    If the_DtaTable.Rows.Count > 0 Then

                        '检测计划管理
                        Me.Menu_Button3.IsEnabled = True


                    Else
                        '检测计划管理
                        Me.Menu_Button3.IsEnabled = False


                    End If

                    the_DataSet = Nothing
                    the_DtaTable = Nothing
                    '检测权限第三级菜单


                    the_DataSet = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" + MainModule.UserID + "' and actionName like '%定期检测\检测预约%' " + MainModule.global_sql, sqlstr, linecount, is_access, False, is_access, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                    the_DtaTable = the_DataSet.Tables(0)
                    If the_DtaTable.Rows.Count > 0 Then
                        '检测预约管理
                        Me.Menu_Button4.IsEnabled = True


                    Else
                        '检测预约管理
                        Me.Menu_Button4.IsEnabled = False


                    End If
                    the_DataSet = Nothing
                    the_DtaTable = Nothing
                    '检测权限第三级菜单


                    the_DataSet = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" + MainModule.UserID + "' and actionName like '%定期检测\报告管理%' " + MainModule.global_sql, sqlstr, linecount, is_access, False, is_access, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                    the_DtaTable = the_DataSet.Tables(0)
                    If the_DtaTable.Rows.Count > 0 Then
                        '报告制作审批
                        Me.Menu_Button1.IsEnabled = True

                    Else
                        '报告制作审批
                        Me.Menu_Button1.IsEnabled = False

                    End If

                    the_DataSet = Nothing
                    the_DtaTable = Nothing
                    '检测权限第三级菜单


                    the_DataSet = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" + MainModule.UserID + "' and actionName like '%定期检测\报告管理\报告领取%' " + MainModule.global_sql, sqlstr, linecount, is_access, False, is_access, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                    the_DtaTable = the_DataSet.Tables(0)
                    If the_DtaTable.Rows.Count > 0 Then
                        '报告领取登记
                        Me.Menu_Button5.IsEnabled = True

                    Else
                        '报告领取登记
                        Me.Menu_Button5.IsEnabled = False

                    End If

                    the_DataSet = Nothing
                    the_DtaTable = Nothing
                    '检测权限第三级菜单


                    the_DataSet = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" + MainModule.UserID + "' and actionName like '%定期检测\收费管理%' " + MainModule.global_sql, sqlstr, linecount, is_access, False, is_access, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                    the_DtaTable = the_DataSet.Tables(0)
                    If the_DtaTable.Rows.Count > 0 Then
                        '检测收费管理
                        Me.Menu_Button6.IsEnabled = True

                    Else
                        '检测收费管理
                        Me.Menu_Button6.IsEnabled = False

                    End If

                    the_DataSet = Nothing
                    the_DtaTable = Nothing
                    '检测权限第三级菜单
                    the_DataSet = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" + MainModule.UserID + "' and actionName like '%定期检测\业务流程监控%' " + MainModule.global_sql, sqlstr, linecount, is_access, False, is_access, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                    the_DtaTable = the_DataSet.Tables(0)
                    If the_DtaTable.Rows.Count > 0 Then
                        '业务流程监控
                        Me.Menu_Button7.IsEnabled = True

                    Else
                        '业务流程监控
                        Me.Menu_Button7.IsEnabled = False

                    End If

                    the_DataSet = Nothing
                    the_DtaTable = Nothing
                    '检测权限第三级菜单
                    the_DataSet = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" + MainModule.UserID + "' and actionName like '%定期检测\检测状态监控%' " + MainModule.global_sql, sqlstr, linecount, is_access, False, is_access, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                    the_DtaTable = the_DataSet.Tables(0)
                    If the_DtaTable.Rows.Count > 0 Then

                        '检测状态监控
                        Me.Menu_Button8.IsEnabled = True

                    Else
                        '检测状态监控
                        Me.Menu_Button8.IsEnabled = False

                    End If
                    the_DataSet = Nothing
                    the_DtaTable = Nothing
                    '检测权限第三级菜单
                    the_DataSet = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" + MainModule.UserID + "' and actionName like '%定期检测\综合统计%' " + MainModule.global_sql, sqlstr, linecount, is_access, False, is_access, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                    the_DtaTable = the_DataSet.Tables(0)
                    If the_DtaTable.Rows.Count > 0 Then

                        '综合统计汇总
                        Me.Menu_Button9.IsEnabled = True
                    Else
                        '综合统计汇总
                        Me.Menu_Button9.IsEnabled = False

                    End If


                ' A fixed layout. Buttons 3, 4, 5, 6 and 9 are collapsed, and button 3 is enabled
                ' even though it is hidden. Buttons 1 and 7 are enabled and button 8 is made
                ' visible, which overrides a collapse from the rule table. Button 2 keeps whatever
                ' state the load step gave it.
                Case "C3", "D4"
                    Me.Menu_Button3.IsEnabled = True
                    Me.Menu_Button3.Visibility = Windows.Visibility.Collapsed
                    Me.Menu_Button4.Visibility = Windows.Visibility.Collapsed
                    Me.Menu_Button1.IsEnabled = True
                    Me.Menu_Button5.Visibility = Windows.Visibility.Collapsed
                    Me.Menu_Button6.Visibility = Windows.Visibility.Collapsed
                    Me.Menu_Button7.IsEnabled = True
                    Me.Menu_Button8.Visibility = Windows.Visibility.Visible
                    Me.Menu_Button9.Visibility = Windows.Visibility.Collapsed
                ' Like the C3/D4 layout, except that button 1 is also collapsed and button 2 is
                ' explicitly enabled, which leaves buttons 2, 7 and 8 as the entries the user can
                ' reach.
                Case "B2"
                    Me.Menu_Button2.IsEnabled = True
                    Me.Menu_Button3.Visibility = Windows.Visibility.Collapsed
                    Me.Menu_Button4.Visibility = Windows.Visibility.Collapsed
                    Me.Menu_Button1.Visibility = Windows.Visibility.Collapsed
                    Me.Menu_Button5.Visibility = Windows.Visibility.Collapsed
                    Me.Menu_Button6.Visibility = Windows.Visibility.Collapsed
                    Me.Menu_Button7.IsEnabled = True
                    Me.Menu_Button8.Visibility = Windows.Visibility.Visible
                    Me.Menu_Button9.Visibility = Windows.Visibility.Collapsed

            End Select


        Catch ex As Exception
            ' Any exception during the queries, such as a result without a table, lands here. All
            ' nine buttons are then disabled, overriding any that were already enabled, while
            ' their visibility is left unchanged.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("权限加载时出现错误！" + vbCr + "错误原因：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Me.Menu_Button1.IsEnabled = False
            Me.Menu_Button2.IsEnabled = False
            Me.Menu_Button3.IsEnabled = False
            Me.Menu_Button4.IsEnabled = False
            Me.Menu_Button5.IsEnabled = False
            Me.Menu_Button6.IsEnabled = False
            Me.Menu_Button7.IsEnabled = False
            Me.Menu_Button8.IsEnabled = False
            Me.Menu_Button9.IsEnabled = False
        End Try

    End Sub



    '单位建档信息管理
    Private Sub Border_DAJL_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button2.MouseDown
        '菜单针对权限控制
        '###########################################################################
        Try
            ' This handler checks the rule table before the mouse-button test, so any press,
            ' including right-clicks and the second press of a double-click, shows the block
            ' message for a blocked control.
            Dim the_control_return As String = ""
            the_control_return = the_fuc_of_registertype_is_on("DQJC_Border_DAJL")
            If the_control_return <> "" Then
                '提示，不能操作
                MsgBox(the_control_return, MsgBoxStyle.Information, "提示")
                Exit Sub
            End If

            ' ClickCount = 1 lets only the first press of a double-click through. The second press
            ' arrives with ClickCount 2 and is ignored.
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                '选择地区
                Dim Dialog As Window_DD_Pro = New Window_DD_Pro()
                Dialog.ShowDialog()
                ' DialogResult is a nullable Boolean, and Visual Basic treats Nothing as False in
                ' an If, so closing the region dialog without confirming exits here.
                If Dialog.DialogResult Then
                    ' The chosen province, city and district are stored in Shared fields on
                    ' Page_FLDQJC_UnitsFile before the frame loads that page, so the page can read
                    ' the selection.
                    Page_FLDQJC_UnitsFile.province_name = Dialog.ComboBox_Pro.Text
                    Page_FLDQJC_UnitsFile.city_name = Dialog.ComboBox_City.Text
                    Page_FLDQJC_UnitsFile.district_name = Dialog.ComboBox_District.Text
                Else
                    Exit Sub
                End If
                ' Opens a new host window on every click. Clicking again opens another window
                ' rather than reusing the first one.
                Dim vehiclemonitoring_win As Page_FLDQJC_Main1 = New Page_FLDQJC_Main1()
                vehiclemonitoring_win.Title = "防雷装置定期检测管理"
                Load_Type = "防雷装置定期检测单位基础档案信息管理"
                is_me = True
                ' Page_Close only ever points at the most recently opened host window, because
                ' each handler replaces it.
                Page_Close = vehiclemonitoring_win
                vehiclemonitoring_win.WindowState = WindowState.Maximized
                ' Caps the height at the desktop work area, which excludes the taskbar, so the
                ' maximized window does not cover it.
                vehiclemonitoring_win.MaxHeight = System.Windows.SystemParameters.WorkArea.Height
                '加载列表窗体
                vehiclemonitoring_win.Frame1.Source = New Uri("page_fldqjc_unitsfile.xaml", UriKind.Relative)
                vehiclemonitoring_win.Show()
            End If
        Catch ex As Exception
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    '检测计划管理
    Private Sub Border_JCJH_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button3.MouseDown
        Try
            ' Left single-click only. The rule check comes after the mouse test, so other presses
            ' do nothing at all.
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                '菜单针对权限控制
                '###########################################################################
                Dim the_control_return As String = ""
                the_control_return = the_fuc_of_registertype_is_on("DQJC_Border_JCJH")
                If the_control_return <> "" Then
                    '提示，不能操作
                    MsgBox(the_control_return, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                ' Once the rule check passes, this entry only shows a notice that the function is
                ' not yet available.
                MsgBox("该功能暂时没有开通！", MsgBoxStyle.Information, SYS_IsRegister.SoftWare_Name)
            End If
        Catch ex As Exception
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, "错误")
        End Try

    End Sub

    '检测预约管理
    Private Sub Border_JCYY_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button4.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                '菜单针对权限控制
                '###########################################################################
                Dim the_control_return As String = ""
                the_control_return = the_fuc_of_registertype_is_on("DQJC_Border_JCYY")
                If the_control_return <> "" Then
                    '提示，不能操作
                    MsgBox(the_control_return, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                ' Same behaviour as the plan-management entry: a rule check followed by a
                ' not-yet-available notice.
                MsgBox("该功能暂时没有开通！", MsgBoxStyle.Information, SYS_IsRegister.SoftWare_Name)
            End If
        Catch ex As Exception
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, "错误")
        End Try

    End Sub

    ''报告制作审批
    Private Sub Border_JCBG_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button1.MouseDown
        Try
            ' Unlike the other entries there is no ClickCount test here, so each press of a
            ' double-click sets the frame source again.
            If e.ChangedButton = Input.MouseButton.Left Then
                '菜单针对权限控制
                '###########################################################################
                Dim the_control_return As String = ""
                the_control_return = the_fuc_of_registertype_is_on("DQJC_Border_JCBG")
                If the_control_return <> "" Then
                    '提示，不能操作
                    MsgBox(the_control_return, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                ' Navigates the shared frame held in MainModule instead of opening a new window.
                ' RelativeOrAbsolute accepts either form of URI.
                MainModule.Fram_UP.Source = New Uri("page_fldqjc_reportmain.xaml", UriKind.RelativeOrAbsolute)
                ' Load_Type is set after the navigation call here, but before it in the handlers
                ' that open windows.
                Load_Type = "防雷装置定期检测报告管理"
            End If
        Catch ex As Exception
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, "错误")
        End Try

    End Sub

    ''报告领取登记
    Private Sub Border_BGLQ_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button5.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                '菜单针对权限控制
                '###########################################################################
                Dim the_control_return As String = ""
                the_control_return = the_fuc_of_registertype_is_on("DQJC_Border_BGLQ")
                If the_control_return <> "" Then
                    '提示，不能操作
                    MsgBox(the_control_return, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                ' Same window pattern as the unit-file entry, without the region dialog; the
                ' hosted page is the report-state list.
                Dim vehiclemonitoring_win As Page_FLDQJC_Main1 = New Page_FLDQJC_Main1()
                vehiclemonitoring_win.Title = "防雷装置定期检测管理"
                Load_Type = "防雷装置定期检测报告领取管理"
                is_me = True
                Page_Close = vehiclemonitoring_win
                vehiclemonitoring_win.WindowState = WindowState.Maximized
                vehiclemonitoring_win.MaxHeight = System.Windows.SystemParameters.WorkArea.Height
                '加载列表窗体
                vehiclemonitoring_win.Frame1.Source = New Uri("Page_FLDQJC_ReportState.xaml", UriKind.Relative)
                vehiclemonitoring_win.Show()
            End If
        Catch ex As Exception
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, "错误")
        End Try

    End Sub

    ''收费管理
    Private Sub Border_SFGL_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button6.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                '菜单针对权限控制
                '###########################################################################
                Dim the_control_return As String = ""
                the_control_return = the_fuc_of_registertype_is_on("DQJC_Border_SFGL")
                If the_control_return <> "" Then
                    '提示，不能操作
                    MsgBox(the_control_return, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Dim vehiclemonitoring_win As Page_FLDQJC_Main1 = New Page_FLDQJC_Main1()
                vehiclemonitoring_win.Title = "防雷装置定期检测管理"
                Load_Type = "防雷装置定期检测收费管理"
                is_me = True
                Page_Close = vehiclemonitoring_win
                vehiclemonitoring_win.WindowState = WindowState.Maximized
                vehiclemonitoring_win.MaxHeight = System.Windows.SystemParameters.WorkArea.Height
                '加载列表窗体
                vehiclemonitoring_win.Frame1.Source = New Uri("page_fldqjc_unitsfile_charge.xaml", UriKind.Relative)
                vehiclemonitoring_win.Show()

            End If
        Catch ex As Exception
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, "错误")
        End Try

    End Sub

    Private Sub Border_LCJK_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button7.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                '菜单针对权限控制
                '###########################################################################
                Dim the_control_return As String = ""
                the_control_return = the_fuc_of_registertype_is_on("DQJC_Border_LCJK")
                If the_control_return <> "" Then
                    '提示，不能操作
                    MsgBox(the_control_return, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Dim vehiclemonitoring_win As Page_FLDQJC_Main1 = New Page_FLDQJC_Main1()
                vehiclemonitoring_win.Title = "防雷装置定期检测管理"
                Load_Type = "防雷装置定期检测业务流程监控与管理"
                is_me = True
                Page_Close = vehiclemonitoring_win
                vehiclemonitoring_win.WindowState = WindowState.Maximized
                vehiclemonitoring_win.MaxHeight = System.Windows.SystemParameters.WorkArea.Height
                ' Sets minimum dimensions before showing the window, so the statistics page never
                ' shrinks below 1050 by 700 when the user restores it from maximized.
                vehiclemonitoring_win.MinHeight = 700
                vehiclemonitoring_win.MinWidth = 1050

                '加载列表窗体
                Dim fram_url As New Uri("Page_FLDQJC_ReportStatistics.xaml", UriKind.Relative)
                vehiclemonitoring_win.Frame1.Source = fram_url
                vehiclemonitoring_win.Show()
            End If
        Catch ex As Exception
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    Private Sub Border_TestState_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button8.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                '菜单针对权限控制
                '###########################################################################
                Dim the_control_return As String = ""
                the_control_return = the_fuc_of_registertype_is_on("DQJC_Border_TestState")
                If the_control_return <> "" Then
                    '提示，不能操作
                    MsgBox(the_control_return, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Dim vehiclemonitoring_win As Page_FLDQJC_Main1 = New Page_FLDQJC_Main1()
                ' The only entry that uses a different window title, naming status management.
                vehiclemonitoring_win.Title = "防雷装置定期检测状态管理"
                Load_Type = "防雷装置定期检测检测状态监控与管理"
                is_me = True
                Page_Close = vehiclemonitoring_win
                vehiclemonitoring_win.WindowState = WindowState.Maximized
                vehiclemonitoring_win.MaxHeight = System.Windows.SystemParameters.WorkArea.Height

                '加载列表窗体
                Dim fram_url As New Uri("Page_FLDQJC_TestState.xaml", UriKind.Relative)
                vehiclemonitoring_win.Frame1.Source = fram_url
                vehiclemonitoring_win.Show()
            End If
        Catch ex As Exception
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, "错误")
        End Try

    End Sub

    Private Sub Border_TJHZ_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button9.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                '菜单针对权限控制
                '###########################################################################
                Dim the_control_return As String = ""
                the_control_return = the_fuc_of_registertype_is_on("DQJC_Border_TJHZ")
                If the_control_return <> "" Then
                    '提示，不能操作
                    MsgBox(the_control_return, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Dim vehiclemonitoring_win As Page_FLDQJC_Main1 = New Page_FLDQJC_Main1()
                vehiclemonitoring_win.Title = "防雷装置定期检测管理"
                Load_Type = "防雷装置定期检测综合统计与分析"
                is_me = True
                Page_Close = vehiclemonitoring_win
                vehiclemonitoring_win.WindowState = WindowState.Maximized
                vehiclemonitoring_win.MaxHeight = System.Windows.SystemParameters.WorkArea.Height
                '加载列表窗体
                Dim fram_url As New Uri("Page_FLDQJC_Statistics.xaml", UriKind.Relative)
                vehiclemonitoring_win.Frame1.Source = fram_url
                ' ShowDialog makes this window modal. This handler blocks until it closes, unlike
                ' the other entries, which call Show and return straight away.
                vehiclemonitoring_win.ShowDialog()
            End If
        Catch ex As Exception
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub


End Class
