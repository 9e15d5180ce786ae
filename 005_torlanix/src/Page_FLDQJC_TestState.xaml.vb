' A WPF page that collects filter choices for detection-state monitoring: department, city,
' district, a date range and a cycle. On Loaded it sets default texts and fills the department,
' city and district combo boxes through the service's EXE_SQL_CAL call. The other handlers copy
' choices from the date pickers and the department combo into the matching text boxes. Opening the
' district drop-down re-queries districts for the city at the same index in city_daset, so the
' city rows loaded on Loaded must line up with the city combo's items. Every query passes the
' shared txtMsg, txtAffectRows and sp fields.
Partial Public Class Page_FLDQJC_TestState
    Inherits System.Windows.Controls.Page

    Dim ds As DataSet = Nothing
    Dim dt As DataTable = Nothing
    Private Unit_Name_ID As New Guid
    Private Unit_ID As New Guid
    Private Branch_ID As New Guid '公司实体ID
    Private DepartMent_Text As String = Nothing '选择的检测部门
    Private District_Text As String = Nothing '选择的区域
    Private StrDetectionCycle As String = Nothing '选择的周期
    ''' <summary>
    ''' Assigned only on Loaded when AuthorizeMode_Save is "A1"; otherwise it stays an empty string.
    ''' </summary>
    Private ConntionString_SQL As String = ""
    Private txtMsg As String = "" '执行SQL的输出信息
    Private txtAffectRows As Integer = 0  '执行SQL受印象的记录条数
    Dim the_svc As New SVC.Service1
    ''' <summary>
    ''' Passed in two argument positions of every EXE_SQL_CAL call on this page.
    ''' </summary>
    Dim sp As Boolean = True
#Region "定义查询数据集合"
    Private Branch_Basic As DataSet '公司基本信息
    Private UnitsFile_Basic As DataSet
    Private city_daset As DataSet
    Private depart_daset As DataSet
    Private District_daset As DataSet
    Private City_Number
#End Region
#Region "创建表格索引代码"
    Dim dt1 As New DataTable("t2")
    Dim all_lines As Integer = 0
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Page_FLDQJC_TestState_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            Me.Border1.Visibility = Windows.Visibility.Collapsed
            Me.Grid_C.Margin = New Thickness(0)
            Me.Cursor = Cursors.Wait
            Me.Button_DetectionCycle.Visibility = Windows.Visibility.Collapsed
            ' This check reads AuthorizeMode_Save, while the city default further down reads
            ' AuthorizeMode.
            If SYS_IsRegister.AuthorizeMode_Save = "A1" Then
                ConntionString_SQL = SYS_DBConnection.ConntionString_SQL '主数据库
            Else
                If MainModule.current_detectioncode.Substring(0, 2) = "21" Then
                End If
                Me.Label_ReportTitle.Content = SYS_DBConnection.DetectionUnit & "——检测状态监控与管理" '分数据库
            End If

            ' The end date defaults to today and the start date to the first day of the current
            ' year, both in yyyy-MM-dd form.
            Me.TextBox_EndDate.Text = Format(Now, "yyyy-MM-dd")
            Me.TextBox_EndDate2.Text = Now.Year.ToString & "-01-01"
            Me.TextBox_DepartMent.Text = "全部"
            Me.TextBox_District.Text = "全部"
            Me.TextBox_address.Text = "全部"
            Me.TextBox_StateDate.Text = "场所"
            ComboBox_DetectionCycle.Text = "半年"
            ' The filter fields start as empty strings, while their text boxes show "全部".
            DepartMent_Text = ""
            District_Text = "" '选择的区域
            StrDetectionCycle = "" '选择的周期
            ' Places the tab control 3 px below the expander, using whatever ActualHeight the
            ' layout has at load time.
            Me.TabControl_UnitName.Margin = New Thickness(2, Me.Expander_Find.ActualHeight + 3, 2, 0)
            ' Departments are limited to DepartmentType '业务' with global_sql appended. The same
            ' view feeds both the combo and WrapPanel8's DataContext.
            depart_daset = the_svc.EXE_SQL_CAL("", "select * from BasicInfo_Department where DepartmentType='业务' " & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            ComboBox_DepartMent.ItemsSource = depart_daset.Tables(0).DefaultView
            Me.WrapPanel8.DataContext = depart_daset.Tables(0).DefaultView
            '------------------------------------------------------------下拉框加载所在城市
            city_daset = the_svc.EXE_SQL_CAL("", "select * from DD_City ", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            Me.ComboBox_City.ItemsSource = city_daset.Tables(0).DefaultView
            '------------------------------------------------------------下拉框加载所在区域
            District_daset = the_svc.EXE_SQL_CAL("", "select * from DD_District ", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            Me.ComboBox_District.ItemsSource = District_daset.Tables(0).DefaultView
            If SYS_IsRegister.AuthorizeMode = "A1" Then
                Me.ComboBox_City.Text = City
            Else
                Me.ComboBox_City.Text = City_SJ
            End If
            ' B2 mode hides View_PP_state2.
            If SYS_IsRegister.AuthorizeMode = "B2" Then
                Me.View_PP_state2.Visibility = Windows.Visibility.Collapsed
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    '初始化日期，并检测日期的正确性

    Private Sub DatePicker_StateDate_CalendarClosed(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_StateDate.CalendarClosed
        Try
            ' Exits when no date was picked; text that CDate cannot parse throws and is reported
            ' below.
            If DatePicker_StateDate.Text = Nothing Then Exit Sub
            Me.TextBox_StateDate.Text = Format(CDate(DatePicker_StateDate.Text), "yyyy-MM-dd")
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

    Private Sub DatePicker_EndDate_CalendarClosed(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_EndDate.CalendarClosed
        Try
            If DatePicker_EndDate.Text = Nothing Then Exit Sub
            Me.TextBox_EndDate.Text = Format(CDate(DatePicker_EndDate.Text), "yyyy-MM-dd")
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub ComboBox_DepartMent_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_DepartMent.DropDownClosed
        Try
            ' The department text box changes only when the combo has non-empty text.
            If ComboBox_DepartMent.Text = Nothing Then Exit Sub
            Me.TextBox_DepartMent.Text = ComboBox_DepartMent.Text
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub ComboBox_District_DropDownOpened(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_District.DropDownOpened
        Try
            ' ComboBox_City.SelectedIndex is used as a row index into city_daset. With no matching
            ' selection, an index of -1 throws, and the catch reports the typed city as invalid.
            ' Single quotes in cityid are doubled before the value is placed in the SQL text.
            District_daset = the_svc.EXE_SQL_CAL("", "SELECT * FROM DD_District WHERE CityID ='" & city_daset.Tables(0).Rows(ComboBox_City.SelectedIndex).Item("cityid").ToString().Replace("'", "''") & "' " & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            Me.ComboBox_District.ItemsSource = District_daset.Tables(0).DefaultView
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            ' The message names the city text shown in the combo, not the row that was looked up.
            MsgBox("<" & ComboBox_City.Text & ">不是有效的城市名称，错误原因：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
End Class
