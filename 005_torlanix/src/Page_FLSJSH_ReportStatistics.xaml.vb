Imports System.Windows.Media.Animation
Imports Microsoft.Reporting.WinForms
Imports System.Data.SqlClient
Imports System.Data
Imports System.Math

''' <summary>
''' Lists and counts the design-review items of the current detection unit by loading them from the
''' database into one DataSet and then filtering that set in memory. The load handler and the Filter
''' button each build a SELECT on SJSH_tblItem, run it through the_svc.EXE_SQL_CAL, store the result
''' in DaSet and bind Tables(0) to the grid. The counter routines then count rows of that same table
''' by CurrentStatus text or by ProjctNature. The state radio buttons only store a CurrentStatustag
''' range, which takes effect on the next Filter click, while the status and project-type buttons
''' re-filter DaSet without a new query. ReportTypeName_Find carries the chosen project type into
''' later counts and status-button filters until a load or Filter click clears it, and
''' double-clicking a row publishes its fields to MainModule and opens a modal detail window.
''' </summary>
Public Class Page_FLSJSH_ReportStatistics

    '定义筛选条件
    Dim Filter_Project As String = Nothing
    Dim Filter_Conditions As String = Nothing
    '报告状态
    Private ReportStateName As String
    Private ReportStateName1 As String = Nothing
    Private ReportStateName2 As String = Nothing
    Private ReportStateName3 As String = Nothing
    Private ReportStateName4 As String = Nothing
    Private ReportStateName5 As String = Nothing
    Private ReportStateName6 As String = Nothing
    Private ReportStateName7 As String = Nothing
    '--------
    Dim abc As String = "abcd"
    'sql数据库连接

    Dim connstring As String
    Dim conn1 As SqlConnection
    Dim command1 As SqlCommand
    Dim ada1 As SqlDataAdapter
    Private ScalarQuery_ReportTypeName1 As String
    Private ScalarQuery_ReportTypeName2 As String
    Private ScalarQuery_ReportTypeName3 As String
    Private ScalarQuery_ReportTypeName4 As String
    Private ScalarQuery_ReportTypeName5 As String
    Private ScalarQuery_ReportTypeName6 As String
    Private ScalarQuery_ReportTypeName7 As String
    ''' <summary>
    ''' Start and stop of the date window as text. The load handler stores them normalised to
    ''' yyyy-MM-dd, while a Filter click copies the two date text boxes exactly as typed.
    ''' </summary>
    Private StartDate As String
    Private StopDate As String

    Private Limits_Addnew As Boolean
    Private Limits_Edit As Boolean
    Private Limits_Delete As Boolean
    Private Limits_View As Boolean
    Private Limits_Print As Boolean
    Private Limits_Statistics As Boolean


    ''' <summary>
    ''' Set to 0 at load and to 1 when the find expander collapses. Because the field is a String,
    ''' the numbers are stored as "0" and "1".
    ''' </summary>
    Private Expander_Find_String As String
    ''' <summary>
    ''' Exclusive CurrentStatustag bounds for the database query: a row passes when Low &lt; tag
    ''' &lt; High. Each state radio button writes a pair two apart, so a single whole tag remains;
    ''' for example, Low 3 and High 5 leave tag 4. The "All" pair, 0 and 16, lets tags 1 through 15
    ''' through. Report_CurrentStatus_FL also branches on the text of High.
    ''' </summary>
    Private Report_CurrentStatus_High As String
    Private Report_CurrentStatus_Low As String

    ''' <summary>
    ''' Bounds used by the status buttons to filter DaSet in memory with the same exclusive rule as
    ''' the query. They are independent of Report_CurrentStatus_Low/High and never change what the
    ''' database query fetches.
    ''' </summary>
    Private Button_Report_CurrentStatus_High As String
    Private Button_Report_CurrentStatus_Low As String


    ''' <summary>
    ''' Project-nature substring placed inside LIKE '%...%' patterns by the state counters and the
    ''' status buttons. Button_XJZH and Button_ZXZH set it; the load handler and each Filter click
    ''' reset it so that those patterns match any project nature.
    ''' </summary>
    Private ReportTypeName_Find As String

    Public Shared Page_Close As Window
    Dim ConntionString_SQL As String = ""
    ''' <summary>
    ''' Service object through which every query on this page runs; its EXE_SQL_CAL call returns the
    ''' DataSet kept in DaSet.
    ''' </summary>
    Dim the_svc As New torlanix.SVC.Service1
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Dim dt As DataTable = Nothing
    ''' <summary>
    ''' Result of the most recent query. Tables(0) feeds the grid, every counter and every in-memory
    ''' button filter, so the buttons can only narrow what the last load or Filter click fetched.
    ''' </summary>
    Dim DaSet As Data.DataSet
    Dim sp As Boolean = True    '默认登录版主检测所 filegrading_table
    Public Shared is_me As Boolean = False

    Private Sub Page1_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

#Region "显示进度条"
        ' Created before the Try so that the Catch can stop it; it starts only after the
        ' connection text has been chosen.
        Dim the_progress As New Class_Progress("加载进度", "正在加载数据，请稍后...", 30)
#End Region

        Try
            MainModule.StyleValue = Me                              '标记本窗体是被谁打开的，将调用者的句柄信息传入
            ZT_Style(Me)

            ' The page hides its own title border and removes the grid margin, so the content
            ' fills the area of whatever hosts it.
            Border_Title.Visibility = Windows.Visibility.Collapsed
            Grid2.Margin = New System.Windows.Thickness(0)

            ' Outside mode A1, the title label shows the detection unit name followed by a fixed
            ' system title.
            If SYS_IsRegister.AuthorizeMode <> "A1" Then
                Label_Title.Content = SYS_DBConnection.DetectionUnit & "——防雷装置设计技术评价业务流程监控与管理"  '左上标题
            End If

            '-----连接数据库-----
            If SYS_IsRegister.AuthorizeMode_Save = "A1" Then
                ' Mode A1, tested here on AuthorizeMode_Save rather than AuthorizeMode, takes a
                ' ready-made connection string. Other modes build one whose database name starts
                ' with FLGLDB_ followed by the detection code.
                ConntionString_SQL = SYS_DBConnection.ConntionString_SQL
            Else
                ' The first two characters of current_detectioncode choose the server. A code
                ' starting with "21" uses the local server credentials and database FLGLDB_<code>;
                ' any other code uses the central-server credentials and appends _<DetectionUnit>
                ' to the database name. A code shorter than two characters makes Substring throw,
                ' and the Catch reports it.
                If current_detectioncode.Substring(0, 2) = "21" Then
                    Me.ConntionString_SQL = "Data source=" & SYS_DBConnection.ServerName & ";database=FLGLDB_" & current_detectioncode & ";user id=" & SYS_DBConnection.User & ";password=" & SYS_DBConnection.DBPassword & ";connect timeout=1000"
                Else
                    Me.ConntionString_SQL = "Data source=" & SYS_DBConnection.CenterServer_ServerName & ";database=FLGLDB_" & current_detectioncode & "_" & SYS_DBConnection.DetectionUnit & ";user id=" & SYS_DBConnection.CenterServer_User & ";password=" & SYS_DBConnection.CenterServer_DBPassword & ";connect timeout=1000"
                End If
            End If


            the_progress.Start()
            ' The default window runs from the first day of the current year to today.
            TextBox_StartDate.Text = Year(Now) & "-01-01"
            TextBox_StopDate.Text = Format(Now, "yyyy-MM-dd")


            ' CDate followed by Format normalises the box text, so StartDate and StopDate hold
            ' yyyy-MM-dd strings when the first query is built.
            StartDate = Format(CDate(TextBox_StartDate.Text), "yyyy-MM-dd")
            StopDate = Format(CDate(TextBox_StopDate.Text), "yyyy-MM-dd")

            ' Cleared so that both counter routines called below count every project nature.
            ReportTypeName_Find = ""

            Dim sSQL As String = ""
            ' The initial query filters only on unit code and submittime. The lower bound is
            ' strict, and the upper bound is StopDate plus one day, so items submitted at any hour
            ' of the stop day are included. global_sql is inserted just before ORDER BY, so it
            ' must be empty or a clause that continues the WHERE.
            sSQL = "SELECT * FROM  SJSH_tblItem  WHERE  DetectionUnit_Code = '" & SYS_DBConnection.DetectionUnit_Code & "' and  submittime>'" & Me.StartDate & "' and submittime<'" & CDate(Me.StopDate).AddDays(1) & "' " & global_sql & " ORDER BY FillInDate DESC"
            ' The returned DataSet replaces DaSet. If it holds no first table, the next line
            ' throws and the Catch shows the message before any counter runs.
            DaSet = the_svc.EXE_SQL_CAL("", sSQL, Me.txtMsg, Me.txtAffectRows, Me.sp, False, Me.sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
            FLYSJC_BasicInformationDataGrid.ItemsSource = DaSet.Tables(0).DefaultView


            '!!初始化筛选条件
            ComboBox_Filter1.Text = "全部"
            ' Filter1 starts on "全部" (all), so the first Filter click ignores the keyword box. The
            ' state radio panel starts collapsed, and Button_State toggles it.
            ComboBox_Filter2.Text = "包含"
            WrapPanel_States1.Visibility = Windows.Visibility.Collapsed
            '!!表示筛选条件展开
            Expander_Find_String = 0

            Me.Report_CurrentStatus_High = 16   ' 16在办结(13)之上，即包含全部状态
            Me.Report_CurrentStatus_Low = 0

            ' Both counter routines read DaSet, so they have to run after the query above.
            ' Report_Button_QB fills the two project-type totals and Report_CurrentStatus_QB fills
            ' the eleven state totals.
            Report_Button_QB()
            Report_CurrentStatus_QB()

            '调整TabContorl位置
            TabControl_UnitName.Margin = New Windows.Thickness(2, WrapPanel_Main.ActualHeight + 1, 2, 0)

            ' The progress display is stopped and released only after every load step has
            ' succeeded.
            the_progress.Sstop()
            the_progress = Nothing

        Catch ex As Exception
            ' Any failure during loading stops the progress display and shows the message. The
            ' page stays open with whatever had been set before the error.
            the_progress.Sstop()
            the_progress = Nothing
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try

    End Sub

    Private Sub Expander_Find_Collapsed(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Expander_Find.Collapsed
        Try
            '!!表示筛选条件隐含
            Expander_Find_String = 1
            ' Collapsing the find panel moves the tab control to a fixed top offset of 35,
            ' replacing the offset based on panel height that is used at load and on resize.
            TabControl_UnitName.Margin = New Windows.Thickness(2, 35, 2, 0)

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    '!!由于datepicker是先隐藏字母，1当文本的时候已经是2013-03-29，所以
    Private Sub DatePicker_StartDate_CalendarClosed(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_StartDate.CalendarClosed
        Try
            ' An empty picker leaves the text box unchanged. Otherwise the picked date is written
            ' as yyyy-MM-dd, which is the text Button_Filter_Click later copies into StartDate.
            If DatePicker_StartDate.Text = Nothing Then Exit Sub
            TextBox_StartDate.Text = Format(CDate(DatePicker_StartDate.Text), "yyyy-MM-dd")

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub DatePicker_StopDate_CalendarClosed(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_StopDate.CalendarClosed
        Try
            ' Works the same way as the start picker: only a picked date overwrites the stop text
            ' box.
            If DatePicker_StopDate.Text = Nothing Then Exit Sub

            TextBox_StopDate.Text = Format(CDate(DatePicker_StopDate.Text), "yyyy-MM-dd")
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub ComboBox_Filter1_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_Filter1.DropDownClosed

        Try
            ' Choosing "全部" (all) empties the keyword box because that query branch ignores the
            ' keyword; any other choice keeps the typed text.
            If ComboBox_Filter1.Text = Nothing Then Exit Sub
            If ComboBox_Filter1.Text = "全部" Then
                TextBox_DetectionUnit.Text = Nothing

            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button_Filter_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Filter.Click

        Try

            ' Number 0 matches no button in button_is_selected, so every status and type button
            ' goes back to the plain style.
            button_is_selected(0)

            ' The wait cursor is set back to the arrow both after the result message and in the
            ' Catch.
            Me.Cursor = System.Windows.Input.Cursors.Wait

            '----!!时间段----


            Me.StartDate = TextBox_StartDate.Text
            ' The text boxes are copied as typed. StopDate later passes through CDate, so text
            ' that is not a date makes the query build throw, and the Catch reports it.
            Me.StopDate = TextBox_StopDate.Text
            ' Each Filter click drops any earlier project-type choice, so the counters and status
            ' buttons again cover every project nature.
            Me.ReportTypeName_Find = ""

            Dim sSQL As String = ""

            ' Filter1 chooses which column the keyword matches: "全部" matches none, "项目名称" matches
            ' itemname, "检测所" matches testpopedom and "报告类别" matches projctnature. Any other text
            ' runs no query and leaves the previous DaSet in place, although the counters are
            ' still recomputed from it.
            Select Case ComboBox_Filter1.Text
                Case Is = "全部"
                    ' ComboBox_Filter21 chooses the date column: "报审日期" filters on FillInDate and
                    ' anything else on submittime. Both forms keep Report_CurrentStatus_Low <
                    ' CurrentStatustag < Report_CurrentStatus_High and end the window at StopDate
                    ' plus one day.
                    If ComboBox_Filter21.Text = "报审日期" Then
                        sSQL = "SELECT * FROM  SJSH_tblItem  WHERE   (DetectionUnit_Code = '" & SYS_DBConnection.DetectionUnit_Code & "') AND (ProjctNature like '%%') " & "and CurrentStatustag>'" & Me.Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Me.Report_CurrentStatus_High & "' and FillInDate>'" & Replace(Me.StartDate, "'", "''") & "' and FillInDate<'" & CDate(Me.StopDate).AddDays(1) & "' " & MainModule.global_sql & " ORDER BY FillInDate DESC"
                    Else
                        sSQL = "SELECT * FROM  SJSH_tblItem  WHERE   (DetectionUnit_Code = '" & SYS_DBConnection.DetectionUnit_Code & "') AND (ProjctNature like '%%') " & "and CurrentStatustag>'" & Me.Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Me.Report_CurrentStatus_High & "' and submittime>'" & Replace(Me.StartDate, "'", "''") & "' and submittime<'" & CDate(Me.StopDate).AddDays(1) & "' " & MainModule.global_sql & " ORDER BY FillInDate DESC"
                    End If
                    '-----------------------------------连接数据库-----------------------------------
                    DaSet = the_svc.EXE_SQL_CAL("", sSQL, Me.txtMsg, Me.txtAffectRows, Me.sp, False, Me.sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                    ' The grid shows the full result; the status and type buttons later narrow
                    ' this same table without querying again.
                    FLYSJC_BasicInformationDataGrid.ItemsSource = DaSet.Tables(0).DefaultView
                Case Is = "项目名称"
                    ' The keyword goes into a LIKE '%...%' pattern with each single quote doubled,
                    ' so a name containing an apostrophe stays inside the SQL literal. The other
                    ' two text columns keep the pattern '%%'.
                    UnitName = TextBox_DetectionUnit.Text
                    If ComboBox_Filter21.Text = "报审日期" Then
                        sSQL = "SELECT * FROM  SJSH_tblItem  WHERE   DetectionUnit_Code = '" & SYS_DBConnection.DetectionUnit_Code & "' AND itemname like '%" & Replace(UnitName, "'", "''") & "%' " & " AND testpopedom like '%%' and  projctnature like '%%' and   " & " CurrentStatustag>'" & Me.Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Me.Report_CurrentStatus_High & "' and FillInDate>'" & Replace(StartDate, "'", "''") & "' and FillInDate<'" & CDate(Me.StopDate).AddDays(1) & "' " & MainModule.global_sql & " ORDER BY FillInDate DESC"
                    Else
                        sSQL = "SELECT * FROM  SJSH_tblItem  WHERE   DetectionUnit_Code = '" & SYS_DBConnection.DetectionUnit_Code & "' AND itemname like '%" & Replace(UnitName, "'", "''") & "%' " & " AND testpopedom like '%%' and  projctnature like '%%' and   " & " CurrentStatustag>'" & Me.Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Me.Report_CurrentStatus_High & "' and submittime>'" & Replace(StartDate, "'", "''") & "' and submittime<'" & CDate(Me.StopDate).AddDays(1) & "' " & MainModule.global_sql & " ORDER BY FillInDate DESC"
                    End If

                    '-----------------------------------连接数据库-----------------------------------
                    DaSet = the_svc.EXE_SQL_CAL("", sSQL, Me.txtMsg, Me.txtAffectRows, Me.sp, False, Me.sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                    FLYSJC_BasicInformationDataGrid.ItemsSource = DaSet.Tables(0).DefaultView
                Case Is = "检测所"
                    ' This is the same query as the item-name branch, with the keyword applied to
                    ' testpopedom instead of itemname.
                    TestPopedom = TextBox_DetectionUnit.Text
                    If ComboBox_Filter21.Text = "报审日期" Then
                        sSQL = "SELECT * FROM  SJSH_tblItem  WHERE   DetectionUnit_Code = '" & SYS_DBConnection.DetectionUnit_Code & "' AND itemname like '%%' " & " AND testpopedom like '%" & Replace(TestPopedom, "'", "''") & "%' and  projctnature like '%%' and   " & " CurrentStatustag>'" & Me.Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Me.Report_CurrentStatus_High & "' and FillInDate>'" & Replace(StartDate, "'", "''") & "' and FillInDate<'" & CDate(Me.StopDate).AddDays(1) & "' " & MainModule.global_sql & " ORDER BY FillInDate DESC"
                    Else
                        sSQL = "SELECT * FROM  SJSH_tblItem  WHERE   DetectionUnit_Code = '" & SYS_DBConnection.DetectionUnit_Code & "' AND itemname like '%%' " & " AND testpopedom like '%" & Replace(TestPopedom, "'", "''") & "%' and  projctnature like '%%' and   " & " CurrentStatustag>'" & Me.Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Me.Report_CurrentStatus_High & "' and submittime>'" & Replace(StartDate, "'", "''") & "' and submittime<'" & CDate(Me.StopDate).AddDays(1) & "' " & MainModule.global_sql & " ORDER BY FillInDate DESC"
                    End If
                    '-----------------------------------连接数据库-----------------------------------
                    DaSet = the_svc.EXE_SQL_CAL("", sSQL, Me.txtMsg, Me.txtAffectRows, Me.sp, False, Me.sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                    FLYSJC_BasicInformationDataGrid.ItemsSource = DaSet.Tables(0).DefaultView
                Case Is = "报告类别"
                    ' The keyword is applied to projctnature; ReportType is assigned from the text
                    ' box and then quoted the same way.
                    ReportType = TextBox_DetectionUnit.Text
                    If ComboBox_Filter21.Text = "报审日期" Then
                        sSQL = "SELECT * FROM  SJSH_tblItem  WHERE   DetectionUnit_Code = '" & SYS_DBConnection.DetectionUnit_Code & "' AND itemname like '%%' " & " AND testpopedom like '%%' and  projctnature like '%" & Replace(ReportType, "'", "''") & "%' and   " & " CurrentStatustag>'" & Me.Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Me.Report_CurrentStatus_High & "' and FillInDate>'" & Replace(StartDate, "'", "''") & "' and FillInDate<'" & CDate(Me.StopDate).AddDays(1) & "' " & MainModule.global_sql & " ORDER BY FillInDate DESC"
                    Else
                        sSQL = "SELECT * FROM  SJSH_tblItem  WHERE   DetectionUnit_Code = '" & SYS_DBConnection.DetectionUnit_Code & "' AND itemname like '%%' " & " AND testpopedom like '%%' and  projctnature like '%" & Replace(ReportType, "'", "''") & "%' and   " & " CurrentStatustag>'" & Me.Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Me.Report_CurrentStatus_High & "' and submittime>'" & Replace(StartDate, "'", "''") & "' and submittime<'" & CDate(Me.StopDate).AddDays(1) & "' " & MainModule.global_sql & " ORDER BY FillInDate DESC"
                    End If
                    '-----------------------------------连接数据库-----------------------------------
                    DaSet = the_svc.EXE_SQL_CAL("", sSQL, Me.txtMsg, Me.txtAffectRows, Me.sp, False, Me.sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                    FLYSJC_BasicInformationDataGrid.ItemsSource = DaSet.Tables(0).DefaultView
            End Select


            ' The state totals are recomputed from the new DaSet. With the "All" radio button
            ' checked, every state is counted; otherwise only the state selected by
            ' Report_CurrentStatus_High gets a count.
            If RadioButton_QB.IsChecked = True Then
                Report_CurrentStatus_QB()
            Else
                Report_CurrentStatus_FL()
            End If

            ' The button bounds are set to the full range while the project-type totals are
            ' refreshed, and both are set back to Nothing after the result message.
            Me.Button_Report_CurrentStatus_High = 16
            Me.Button_Report_CurrentStatus_Low = 0

            Report_Button_QB()
            ' The message reports how many rows the grid now holds; for example, twelve rows give
            ' "查询到：12个单位！".
            MsgBox("查询到：" & Me.FLYSJC_BasicInformationDataGrid.Items.Count.ToString & "个单位！", MsgBoxStyle.Information, "查询结果")

            Me.Button_Report_CurrentStatus_High = Nothing
            Me.Button_Report_CurrentStatus_Low = Nothing
            Me.Cursor = System.Windows.Input.Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Fills the eleven state counters by counting DaSet rows whose CurrentStatus text equals each
    ''' state name and whose ProjctNature contains ReportTypeName_Find. It counts the whole cached
    ''' table rather than the grid, so a status-button filter on the grid leaves these numbers
    ''' unchanged.
    ''' </summary>
    Private Sub Report_CurrentStatus_QB()
        Try
            Dim t As Integer
            ' GetUpperBound(0) of the Select result is one less than the number of matches, and -1
            ' when nothing matches; the If turns it into the count. For example, 4 matches give 3
            ' and then 4, and no matches give -1 and then 0. The same conversion repeats for every
            ' counter below.
            t = DaSet.Tables(0).Select("CurrentStatus='数据整理中' and ProjctNature like '%" & Me.ReportTypeName_Find & "%'").GetUpperBound(0)
            If t = -1 Then
                t = 0
            Else
                t = t + 1
            End If
            TextBlock_SJZLZ.Text = t.ToString

            ' Counted by the CurrentStatus text, not by CurrentStatustag, so a row is counted only
            ' when its text matches this name exactly.
            t = DaSet.Tables(0).Select("CurrentStatus='审核未通过' and ProjctNature like '%" & Me.ReportTypeName_Find & "%'").GetUpperBound(0)
            If t = -1 Then
                t = 0
            Else
                t = t + 1
            End If
            TextBlock_SHWTG.Text = t.ToString

            t = DaSet.Tables(0).Select("CurrentStatus='等待审核' and ProjctNature like '%" & Me.ReportTypeName_Find & "%'").GetUpperBound(0)
            If t = -1 Then
                t = 0
            Else
                t = t + 1
            End If
            TextBlock_DDSH.Text = t.ToString


            t = DaSet.Tables(0).Select("CurrentStatus='批准未通过' and ProjctNature like '%" & Me.ReportTypeName_Find & "%'").GetUpperBound(0)
            If t = -1 Then
                t = 0
            Else
                t = t + 1
            End If
            TextBlock_PZWTG.Text = t.ToString

            t = DaSet.Tables(0).Select("CurrentStatus='等待批准' and ProjctNature like '%" & Me.ReportTypeName_Find & "%'").GetUpperBound(0)
            If t = -1 Then
                t = 0
            Else
                t = t + 1
            End If
            TextBlock_DDPZ.Text = t.ToString

            t = DaSet.Tables(0).Select("CurrentStatus='批准有误' and ProjctNature like '%" & Me.ReportTypeName_Find & "%'").GetUpperBound(0)
            If t = -1 Then
                t = 0
            Else
                t = t + 1
            End If
            TextBlock_PZYW.Text = t.ToString

            t = DaSet.Tables(0).Select("CurrentStatus='等待打印' and ProjctNature like '%" & Me.ReportTypeName_Find & "%'").GetUpperBound(0)
            If t = -1 Then
                t = 0
            Else
                t = t + 1
            End If
            TextBlock_DDDY.Text = t.ToString

            t = DaSet.Tables(0).Select("CurrentStatus='打印有误' and ProjctNature like '%" & Me.ReportTypeName_Find & "%'").GetUpperBound(0)
            If t = -1 Then
                t = 0
            Else
                t = t + 1
            End If
            TextBlock_DYYW.Text = t.ToString

            t = DaSet.Tables(0).Select("CurrentStatus='等待签字盖章' and ProjctNature like '%" & Me.ReportTypeName_Find & "%'").GetUpperBound(0)
            If t = -1 Then
                t = 0
            Else
                t = t + 1
            End If
            TextBlock_DDQZGZ.Text = t.ToString


            t = DaSet.Tables(0).Select("CurrentStatus='等待用户领取报告' and ProjctNature like '%" & Me.ReportTypeName_Find & "%'").GetUpperBound(0)
            If t = -1 Then
                t = 0
            Else
                t = t + 1
            End If
            TextBlock_DDYHLQ.Text = t.ToString


            ' Finished items, the last of the eleven counters; a status text outside these eleven
            ' names is counted nowhere.
            t = DaSet.Tables(0).Select("CurrentStatus='已办结' and ProjctNature like '%" & Me.ReportTypeName_Find & "%'").GetUpperBound(0)
            If t = -1 Then
                t = 0
            Else
                t = t + 1
            End If
            TextBlock_YBJ.Text = t.ToString
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try


    End Sub

    ''' <summary>
    ''' Used when a single state radio button is checked. It branches on the High bound text, counts
    ''' only the state that bound selects and sets every other counter to 0. Unlike
    ''' Report_CurrentStatus_QB, it does not apply ReportTypeName_Find. A High text with no matching
    ''' Case leaves every counter as it was.
    ''' </summary>
    Private Sub Report_CurrentStatus_FL()
        Try
            Dim t As Integer

            Select Case Report_CurrentStatus_High
                ' High "2" is the bound set by the data-preparation radio button (Low 0), so the
                ' "数据整理中" count is shown alone.
                Case Is = "2"
                    t = DaSet.Tables(0).Select("CurrentStatus='数据整理中'").GetUpperBound(0)
                    If t = -1 Then
                        t = 0
                    Else
                        t = t + 1
                    End If
                    ' Assigning the Integer t to Text converts it to its decimal string, as the
                    ' ToString calls elsewhere do.
                    TextBlock_SJZLZ.Text = t
                    TextBlock_SHWTG.Text = 0
                    TextBlock_DDSH.Text = 0

                    TextBlock_PZWTG.Text = 0
                    TextBlock_DDPZ.Text = 0
                    TextBlock_PZYW.Text = 0
                    TextBlock_DDDY.Text = 0
                    TextBlock_DYYW.Text = 0
                    TextBlock_DDQZGZ.Text = 0

                    TextBlock_DDYHLQ.Text = 0
                    TextBlock_YBJ.Text = 0
                ' High "3" (Low 1) is the audit-failed radio button; only "审核未通过" is counted.
                Case Is = "3"
                    TextBlock_SJZLZ.Text = 0
                    t = DaSet.Tables(0).Select("CurrentStatus='审核未通过'").GetUpperBound(0)
                    If t = -1 Then
                        t = 0
                    Else
                        t = t + 1
                    End If
                    TextBlock_SHWTG.Text = t.ToString
                    TextBlock_DDSH.Text = 0

                    TextBlock_PZWTG.Text = 0
                    TextBlock_DDPZ.Text = 0
                    TextBlock_PZYW.Text = 0
                    TextBlock_DDDY.Text = 0
                    TextBlock_DYYW.Text = 0
                    TextBlock_DDQZGZ.Text = 0

                    TextBlock_DDYHLQ.Text = 0
                    TextBlock_YBJ.Text = 0

                ' High "4" (Low 2) is the awaiting-audit radio button; only "等待审核" is counted.
                Case Is = "4"
                    TextBlock_SJZLZ.Text = 0
                    TextBlock_SHWTG.Text = 0


                    t = DaSet.Tables(0).Select("CurrentStatus='等待审核'").GetUpperBound(0)
                    If t = -1 Then
                        t = 0
                    Else
                        t = t + 1
                    End If
                    TextBlock_DDSH.Text = t.ToString

                    TextBlock_PZWTG.Text = 0
                    TextBlock_DDPZ.Text = 0
                    TextBlock_PZYW.Text = 0
                    TextBlock_DDDY.Text = 0
                    TextBlock_DYYW.Text = 0
                    TextBlock_DDQZGZ.Text = 0

                    TextBlock_DDYHLQ.Text = 0
                    TextBlock_YBJ.Text = 0
                ' High "5" (Low 3) is the approval-failed radio button; only "批准未通过" is counted.
                Case Is = "5"
                    TextBlock_SJZLZ.Text = 0
                    TextBlock_SHWTG.Text = 0
                    TextBlock_DDSH.Text = 0
                    t = DaSet.Tables(0).Select("CurrentStatus='批准未通过'").GetUpperBound(0)
                    If t = -1 Then
                        t = 0
                    Else
                        t = t + 1
                    End If
                    TextBlock_PZWTG.Text = t.ToString
                    TextBlock_DDPZ.Text = 0
                    TextBlock_PZYW.Text = 0
                    TextBlock_DDDY.Text = 0
                    TextBlock_DYYW.Text = 0
                    TextBlock_DDQZGZ.Text = 0

                    TextBlock_DDYHLQ.Text = 0
                    TextBlock_YBJ.Text = 0


                ' High "6" (Low 4) is the awaiting-approval radio button; only "等待批准" is counted.
                Case Is = "6"
                    TextBlock_SJZLZ.Text = 0
                    TextBlock_SHWTG.Text = 0
                    TextBlock_DDSH.Text = 0
                    TextBlock_PZWTG.Text = 0
                    t = DaSet.Tables(0).Select("CurrentStatus='等待批准'").GetUpperBound(0)
                    If t = -1 Then
                        t = 0
                    Else
                        t = t + 1
                    End If
                    TextBlock_DDPZ.Text = t
                    TextBlock_PZYW.Text = 0
                    TextBlock_DDDY.Text = 0
                    TextBlock_DYYW.Text = 0
                    TextBlock_DDQZGZ.Text = 0

                    TextBlock_DDYHLQ.Text = 0
                    TextBlock_YBJ.Text = 0


                ' High "7" (Low 5) is the approval-error radio button; only "批准有误" is counted.
                Case Is = "7"

                    TextBlock_SJZLZ.Text = 0
                    TextBlock_SHWTG.Text = 0
                    TextBlock_DDSH.Text = 0
                    TextBlock_PZWTG.Text = 0
                    TextBlock_DDPZ.Text = 0
                    t = DaSet.Tables(0).Select("CurrentStatus='批准有误'").GetUpperBound(0)
                    If t = -1 Then
                        t = 0
                    Else
                        t = t + 1
                    End If
                    TextBlock_PZYW.Text = t.ToString
                    TextBlock_DDDY.Text = 0
                    TextBlock_DYYW.Text = 0
                    TextBlock_DDQZGZ.Text = 0

                    TextBlock_DDYHLQ.Text = 0
                    TextBlock_YBJ.Text = 0
                ' High "8" (Low 6) is the awaiting-print radio button; only "等待打印" is counted.
                Case Is = "8"
                    TextBlock_SJZLZ.Text = 0
                    TextBlock_SHWTG.Text = 0
                    TextBlock_DDSH.Text = 0
                    TextBlock_PZWTG.Text = 0
                    TextBlock_DDPZ.Text = 0
                    TextBlock_PZYW.Text = 0
                    t = DaSet.Tables(0).Select("CurrentStatus='等待打印'").GetUpperBound(0)
                    If t = -1 Then
                        t = 0
                    Else
                        t = t + 1
                    End If
                    TextBlock_DDDY.Text = t.ToString
                    TextBlock_DYYW.Text = 0
                    TextBlock_DDQZGZ.Text = 0

                    TextBlock_DDYHLQ.Text = 0
                    TextBlock_YBJ.Text = 0
                ' High "9" (Low 7) is the print-error radio button; only "打印有误" is counted.
                Case Is = "9"
                    TextBlock_SJZLZ.Text = 0
                    TextBlock_SHWTG.Text = 0
                    TextBlock_DDSH.Text = 0
                    TextBlock_PZWTG.Text = 0
                    TextBlock_DDPZ.Text = 0
                    TextBlock_PZYW.Text = 0
                    TextBlock_DDDY.Text = 0
                    t = DaSet.Tables(0).Select("CurrentStatus='打印有误'").GetUpperBound(0)
                    If t = -1 Then
                        t = 0
                    Else
                        t = t + 1
                    End If
                    TextBlock_DYYW.Text = t.ToString
                    TextBlock_DDQZGZ.Text = 0

                    TextBlock_DDYHLQ.Text = 0
                    TextBlock_YBJ.Text = 0
                ' High "10" (Low 8) is the awaiting-signature radio button; only "等待签字盖章" is
                ' counted.
                Case Is = "10"
                    TextBlock_SJZLZ.Text = 0
                    TextBlock_SHWTG.Text = 0
                    TextBlock_DDSH.Text = 0
                    TextBlock_PZWTG.Text = 0
                    TextBlock_DDPZ.Text = 0
                    TextBlock_PZYW.Text = 0
                    TextBlock_DDDY.Text = 0
                    TextBlock_DYYW.Text = 0
                    t = DaSet.Tables(0).Select("CurrentStatus='等待签字盖章'").GetUpperBound(0)
                    If t = -1 Then
                        t = 0
                    Else
                        t = t + 1
                    End If
                    TextBlock_DDQZGZ.Text = t.ToString
                    TextBlock_DDYHLQ.Text = 0
                    TextBlock_YBJ.Text = 0

                ' High "16" is the bound of the "All" radio button, and here it zeroes every
                ' counter. Button_Filter_Click reaches this routine only when the All radio button
                ' is not checked, which happens after load while High still holds its initial 16.
                Case Is = "16"
                    TextBlock_SJZLZ.Text = 0
                    TextBlock_SHWTG.Text = 0
                    TextBlock_DDSH.Text = 0
                    TextBlock_PZWTG.Text = 0
                    TextBlock_DDPZ.Text = 0
                    TextBlock_PZYW.Text = 0
                    TextBlock_DDDY.Text = 0
                    TextBlock_DYYW.Text = 0
                    TextBlock_DDQZGZ.Text = 0

                    TextBlock_DDYHLQ.Text = 0
                    TextBlock_YBJ.Text = 0


                ' High "12" (Low 10) skips from 10 to 12, matching the radio button for reports
                ' awaiting collection by the user.
                Case Is = "12"
                    TextBlock_SJZLZ.Text = 0
                    TextBlock_SHWTG.Text = 0
                    TextBlock_DDSH.Text = 0
                    TextBlock_PZWTG.Text = 0
                    TextBlock_DDPZ.Text = 0
                    TextBlock_PZYW.Text = 0
                    TextBlock_DDDY.Text = 0
                    TextBlock_DYYW.Text = 0
                    TextBlock_DDQZGZ.Text = 0
                    t = DaSet.Tables(0).Select("CurrentStatus='等待用户领取报告'").GetUpperBound(0)
                    If t = -1 Then
                        t = 0
                    Else
                        t = t + 1
                    End If
                    TextBlock_DDYHLQ.Text = t.ToString
                    TextBlock_YBJ.Text = 0

                ' High "14" (Low 12) is the finished radio button; only "已办结" is counted, and the
                ' awaiting-collection counter above it is zeroed.
                Case Is = "14"
                    TextBlock_SJZLZ.Text = 0
                    TextBlock_SHWTG.Text = 0
                    TextBlock_DDSH.Text = 0
                    TextBlock_PZWTG.Text = 0
                    TextBlock_DDPZ.Text = 0
                    TextBlock_PZYW.Text = 0
                    TextBlock_DDDY.Text = 0
                    TextBlock_DYYW.Text = 0
                    TextBlock_DDQZGZ.Text = 0

                    TextBlock_DDYHLQ.Text = 0
                    t = DaSet.Tables(0).Select("CurrentStatus='已办结'").GetUpperBound(0)
                    If t = -1 Then
                        t = 0
                    Else
                        t = t + 1
                    End If
                    TextBlock_YBJ.Text = t.ToString
            End Select
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Counts DaSet rows whose ProjctNature equals each of the two project types exactly and writes
    ''' the totals to the two type-button counters. Rows of any other nature appear in neither
    ''' total, and the state bounds and ReportTypeName_Find are not applied.
    ''' </summary>
    Private Sub Report_Button_QB()
        Try


            Dim t As Integer
            t = DaSet.Tables(0).Select("ProjctNature='新、改、扩建项目'").GetUpperBound(0)
            If t = -1 Then
                t = 0
            Else
                t = t + 1
            End If
            TextBlock_XJZH.Text = t.ToString

            t = DaSet.Tables(0).Select("ProjctNature='专项防雷工程'").GetUpperBound(0)
            If t = -1 Then
                t = 0
            Else
                t = t + 1
            End If
            TextBlock_ZXZH.Text = t.ToString
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try


    End Sub

    ''' <summary>
    ''' Counts each project type within the unit code, the Report_CurrentStatus_Low/High tag range
    ''' and a TestDate window that includes both ends.
    ''' </summary>
    Private Sub Report_Button_FL()
        Try
            Dim t As Integer
            Me.ReportTypeName_Find = "新、改、扩建项目"
            ' The filter is evaluated by DataTable.Select on the cached rows, not by the database,
            ' so it can only count rows the last query returned.
            t = DaSet.Tables(0).Select("DetectionUnit_Code='" & SYS_DBConnection.DetectionUnit_Code & "' and ProjctNature='" & Me.ReportTypeName_Find & "' and CurrentStatusTag < '" & Me.Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Me.Report_CurrentStatus_Low & "' AND TestDate >= '" & Me.StartDate & "' AND TestDate <= '" & Me.StopDate & "'").GetUpperBound(0)
            If t = -1 Then
                t = 0
            Else
                t = t + 1
            End If
            Me.TextBlock_XJZH.Text = t.ToString
            t = 0
            ' ReportTypeName_Find is left holding "专项防雷工程" after this routine, so later state
            ' counters and status-button filters use that type until a load or Filter click clears
            ' it.
            Me.ReportTypeName_Find = "专项防雷工程"
            t = DaSet.Tables(0).Select("DetectionUnit_Code='" & SYS_DBConnection.DetectionUnit_Code & "' and ProjctNature='" & Me.ReportTypeName_Find & "' and CurrentStatusTag < '" & Me.Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Me.Report_CurrentStatus_Low & "' AND TestDate >= '" & Me.StartDate & "' AND TestDate <= '" & Me.StopDate & "'").GetUpperBound(0)
            If t = -1 Then
                t = 0
            Else
                t = t + 1
            End If
            Me.TextBlock_ZXZH.Text = t.ToString

            t = 0


        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' The state radio buttons only store the tag bounds and copy their caption into TextBox_State.
    ''' The grid and counters change on the next Filter click, which puts the bounds into the query.
    ''' </summary>
    Private Sub RadioButton_QB_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_QB.Click

        Try
            If RadioButton_QB.IsChecked = True Then
                Me.Report_CurrentStatus_High = 16  '代表已提交打印，
                Me.Report_CurrentStatus_Low = 0
                TextBox_State.Text = RadioButton_QB.Content

            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub RadioButton_SJZLZ_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_SJZLZ.Click

        Try
            If RadioButton_SJZLZ.IsChecked = True Then
                Me.Report_CurrentStatus_High = 2   '数据整理中，
                ' With Low 0, only tag 1 satisfies 0 < tag < 2.
                Me.Report_CurrentStatus_Low = 0
                TextBox_State.Text = RadioButton_SJZLZ.Content
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub RadioButton_SHWTG_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_SHWTG.Click

        Try
            If RadioButton_SHWTG.IsChecked = True Then

                Me.Report_CurrentStatus_High = 3   '审核未通过
                ' Low 1 and High 3 leave tag 2.
                Me.Report_CurrentStatus_Low = 1
                TextBox_State.Text = RadioButton_SHWTG.Content
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try

    End Sub

    Private Sub RadioButton_DDSH_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_DDSH.Click
        Try
            If RadioButton_DDSH.IsChecked = True Then

                Me.Report_CurrentStatus_High = 4   '等待审核
                ' Low 2 and High 4 leave tag 3.
                Me.Report_CurrentStatus_Low = 2
                TextBox_State.Text = RadioButton_DDSH.Content
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub RadioButton_PZWTG_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_PZWTG.Click

        Try
            If RadioButton_PZWTG.IsChecked = True Then
                Me.Report_CurrentStatus_High = 5  '批准未通过
                ' Low 3 and High 5 leave tag 4.
                Me.Report_CurrentStatus_Low = 3
                TextBox_State.Text = RadioButton_PZWTG.Content
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub RadioButton_DDPZ_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_DDPZ.Click
        Try
            If RadioButton_DDPZ.IsChecked = True Then
                Me.Report_CurrentStatus_High = 6  '等待批准
                ' Low 4 and High 6 leave tag 5.
                Me.Report_CurrentStatus_Low = 4
                TextBox_State.Text = RadioButton_DDPZ.Content
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub RadioButton_PZYW_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_PZYW.Click


        Try
            If RadioButton_PZYW.IsChecked = True Then
                Me.Report_CurrentStatus_High = 7   '批准有误
                ' Low 5 and High 7 leave tag 6.
                Me.Report_CurrentStatus_Low = 5
                TextBox_State.Text = RadioButton_PZYW.Content
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub RadioButton_DDDY_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_DDDY.Click


        Try
            If RadioButton_DDDY.IsChecked = True Then
                Me.Report_CurrentStatus_High = 8  '等待打印
                ' Low 6 and High 8 leave tag 7.
                Me.Report_CurrentStatus_Low = 6
                TextBox_State.Text = RadioButton_DDDY.Content
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub RadioButton_DYYW_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_DYYW.Click

        Try
            If RadioButton_DYYW.IsChecked = True Then
                Me.Report_CurrentStatus_High = 9   '打印有误
                ' Low 7 and High 9 leave tag 8.
                Me.Report_CurrentStatus_Low = 7
                TextBox_State.Text = RadioButton_DYYW.Content
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub RadioButton_DDQZGZ_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_DDQZGZ.Click
        Try
            If RadioButton_DDQZGZ.IsChecked = True Then
                Me.Report_CurrentStatus_High = 10    '等待盖章
                ' Low 8 and High 10 leave tag 9.
                Me.Report_CurrentStatus_Low = 8
                TextBox_State.Text = RadioButton_DDQZGZ.Content
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub RadioButton_DDYHLQBG_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_DDYHLQBG.Click
        Try
            If RadioButton_DDYHLQBG.IsChecked = True Then
                Me.Report_CurrentStatus_High = 12     '等待用户领取报告
                ' Low 10 and High 12 leave tag 11.
                Me.Report_CurrentStatus_Low = 10
                TextBox_State.Text = RadioButton_DDYHLQBG.Content
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub RadioButton_YBJ_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_YBJ.Click

        Try
            If RadioButton_YBJ.IsChecked = True Then
                Me.Report_CurrentStatus_High = 14     '已办结
                ' Low 12 and High 14 leave tag 13, the finished tag also referred to in the load
                ' handler.
                Me.Report_CurrentStatus_Low = 12
                TextBox_State.Text = RadioButton_YBJ.Content
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Status buttons narrow the grid without a query. Each highlights itself, stores a tag range
    ''' two apart, copies the schema of DaSet.Tables(0), imports the rows in that range whose
    ''' ProjctNature contains ReportTypeName_Find and binds the copy. DaSet itself is untouched, so
    ''' the counters and later button clicks still see the full result.
    ''' </summary>
    Private Sub Button_SJZLZ_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SJZLZ.Click

        Try

            button_is_selected(1)
            Me.Button_Report_CurrentStatus_High = "2"
            Me.Button_Report_CurrentStatus_Low = "0"

            Dim the_data_table As DataTable
            Dim the_data_row As DataRow()
            If DaSet.Tables(0) Is Nothing Then Exit Sub

            the_data_table = New DataTable("t2")
            ' Clone copies the columns but no rows, so the table created on the line above is
            ' replaced at once and the grid shows only the rows imported below.
            the_data_table = DaSet.Tables(0).Clone
            ' The same exclusive rule as the query is applied to the cached rows: Low 0 and High 2
            ' keep tag 1. If a type button was clicked last, ReportTypeName_Find narrows the
            ' result to that project type.
            the_data_row = DaSet.Tables(0).Select("ProjctNature like '%" & Me.ReportTypeName_Find & "%' and  CurrentStatustag>'" & Me.Button_Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Me.Button_Report_CurrentStatus_High & "'")
            ' ImportRow copies each matching row into the new table, leaving DaSet's rows in
            ' place. With no match, the upper bound is -1, the loop does not run and the grid
            ' shows an empty table.
            For i As Integer = 0 To the_data_row.GetUpperBound(0)
                the_data_table.ImportRow(the_data_row(i))
            Next
            FLYSJC_BasicInformationDataGrid.ItemsSource = the_data_table.DefaultView


        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try

    End Sub

    Private Sub Button_SHWTG_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SHWTG.Click

        Try

            ' Highlights button 2 and keeps tag 2, which lies between 1 and 3, within the current
            ' project type.
            button_is_selected(2)
            Me.Button_Report_CurrentStatus_High = "3"
            Me.Button_Report_CurrentStatus_Low = "1"

            Dim the_data_table As DataTable
            Dim the_data_row As DataRow()
            If DaSet.Tables(0) Is Nothing Then Exit Sub

            the_data_table = New DataTable("t2")
            the_data_table = DaSet.Tables(0).Clone
            the_data_row = DaSet.Tables(0).Select("ProjctNature like '%" & Me.ReportTypeName_Find & "%' and  CurrentStatustag>'" & Me.Button_Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Me.Button_Report_CurrentStatus_High & "'")
            For i As Integer = 0 To the_data_row.GetUpperBound(0)
                the_data_table.ImportRow(the_data_row(i))
            Next
            FLYSJC_BasicInformationDataGrid.ItemsSource = the_data_table.DefaultView


        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try

    End Sub

    Private Sub Button_DDSH_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_DDSH.Click

        Try
            ' Highlights button 3 and keeps tag 3, which lies between 2 and 4.
            button_is_selected(3)
            Me.Button_Report_CurrentStatus_High = "4"
            Me.Button_Report_CurrentStatus_Low = "2"

            Dim the_data_table As DataTable
            Dim the_data_row As DataRow()
            If DaSet.Tables(0) Is Nothing Then Exit Sub

            the_data_table = New DataTable("t2")
            the_data_table = DaSet.Tables(0).Clone
            the_data_row = DaSet.Tables(0).Select("ProjctNature like '%" & Me.ReportTypeName_Find & "%' and  CurrentStatustag>'" & Me.Button_Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Me.Button_Report_CurrentStatus_High & "'")
            For i As Integer = 0 To the_data_row.GetUpperBound(0)
                the_data_table.ImportRow(the_data_row(i))
            Next
            FLYSJC_BasicInformationDataGrid.ItemsSource = the_data_table.DefaultView


        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button_PZWTG_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_PZWTG.Click

        Try
            ' Highlights button 4 and keeps tag 4, which lies between 3 and 5.
            button_is_selected(4)
            Me.Button_Report_CurrentStatus_High = "5"
            Me.Button_Report_CurrentStatus_Low = "3"

            Dim the_data_table As DataTable
            Dim the_data_row As DataRow()
            If DaSet.Tables(0) Is Nothing Then Exit Sub

            the_data_table = New DataTable("t2")
            the_data_table = DaSet.Tables(0).Clone
            the_data_row = DaSet.Tables(0).Select("ProjctNature like '%" & Me.ReportTypeName_Find & "%' and  CurrentStatustag>'" & Me.Button_Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Me.Button_Report_CurrentStatus_High & "'")
            For i As Integer = 0 To the_data_row.GetUpperBound(0)
                the_data_table.ImportRow(the_data_row(i))
            Next
            FLYSJC_BasicInformationDataGrid.ItemsSource = the_data_table.DefaultView


        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button_DDPZ_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_DDPZ.Click


        Try

            ' Highlights button 5 and keeps tag 5, which lies between 4 and 6.
            button_is_selected(5)
            Me.Button_Report_CurrentStatus_High = "6"
            Me.Button_Report_CurrentStatus_Low = "4"

            Dim the_data_table As DataTable
            Dim the_data_row As DataRow()
            If DaSet.Tables(0) Is Nothing Then Exit Sub

            the_data_table = New DataTable("t2")
            the_data_table = DaSet.Tables(0).Clone
            the_data_row = DaSet.Tables(0).Select("ProjctNature like '%" & Me.ReportTypeName_Find & "%' and  CurrentStatustag>'" & Me.Button_Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Me.Button_Report_CurrentStatus_High & "'")
            For i As Integer = 0 To the_data_row.GetUpperBound(0)
                the_data_table.ImportRow(the_data_row(i))
            Next
            FLYSJC_BasicInformationDataGrid.ItemsSource = the_data_table.DefaultView


        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button_PZYW_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_PZYW.Click

        Try
            ' Highlights button 6 and keeps tag 6, which lies between 5 and 7.
            button_is_selected(6)
            Me.Button_Report_CurrentStatus_High = "7"
            Me.Button_Report_CurrentStatus_Low = "5"

            Dim the_data_table As DataTable
            Dim the_data_row As DataRow()
            If DaSet.Tables(0) Is Nothing Then Exit Sub

            the_data_table = New DataTable("t2")
            the_data_table = DaSet.Tables(0).Clone
            the_data_row = DaSet.Tables(0).Select("ProjctNature like '%" & Me.ReportTypeName_Find & "%' and  CurrentStatustag>'" & Me.Button_Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Me.Button_Report_CurrentStatus_High & "'")
            For i As Integer = 0 To the_data_row.GetUpperBound(0)
                the_data_table.ImportRow(the_data_row(i))
            Next
            FLYSJC_BasicInformationDataGrid.ItemsSource = the_data_table.DefaultView


        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button_DDDY_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_DDDY.Click

        Try
            ' Highlights button 7 and keeps tag 7, which lies between 6 and 8.
            button_is_selected(7)
            Me.Button_Report_CurrentStatus_High = "8"
            Me.Button_Report_CurrentStatus_Low = "6"

            Dim the_data_table As DataTable
            Dim the_data_row As DataRow()
            If DaSet.Tables(0) Is Nothing Then Exit Sub

            the_data_table = New DataTable("t2")
            the_data_table = DaSet.Tables(0).Clone
            the_data_row = DaSet.Tables(0).Select("ProjctNature like '%" & Me.ReportTypeName_Find & "%' and  CurrentStatustag>'" & Me.Button_Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Me.Button_Report_CurrentStatus_High & "'")
            For i As Integer = 0 To the_data_row.GetUpperBound(0)
                the_data_table.ImportRow(the_data_row(i))
            Next
            FLYSJC_BasicInformationDataGrid.ItemsSource = the_data_table.DefaultView


        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button_DYYW_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_DYYW.Click

        Try
            ' Highlights button 8 and keeps tag 8, which lies between 7 and 9.
            button_is_selected(8)
            Me.Button_Report_CurrentStatus_High = "9"
            Me.Button_Report_CurrentStatus_Low = "7"

            Dim the_data_table As DataTable
            Dim the_data_row As DataRow()
            If DaSet.Tables(0) Is Nothing Then Exit Sub

            the_data_table = New DataTable("t2")
            the_data_table = DaSet.Tables(0).Clone
            the_data_row = DaSet.Tables(0).Select("ProjctNature like '%" & Me.ReportTypeName_Find & "%' and  CurrentStatustag>'" & Me.Button_Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Me.Button_Report_CurrentStatus_High & "'")
            For i As Integer = 0 To the_data_row.GetUpperBound(0)
                the_data_table.ImportRow(the_data_row(i))
            Next
            FLYSJC_BasicInformationDataGrid.ItemsSource = the_data_table.DefaultView


        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button_DDQZGZ_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_DDQZGZ.Click

        Try
            ' Highlights button 9 and keeps tag 9, which lies between 8 and 10.
            button_is_selected(9)
            Me.Button_Report_CurrentStatus_High = "10"
            Me.Button_Report_CurrentStatus_Low = "8"

            Dim the_data_table As DataTable
            Dim the_data_row As DataRow()
            If DaSet.Tables(0) Is Nothing Then Exit Sub

            the_data_table = New DataTable("t2")
            the_data_table = DaSet.Tables(0).Clone
            the_data_row = DaSet.Tables(0).Select("ProjctNature like '%" & Me.ReportTypeName_Find & "%' and  CurrentStatustag>'" & Me.Button_Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Me.Button_Report_CurrentStatus_High & "'")
            For i As Integer = 0 To the_data_row.GetUpperBound(0)
                the_data_table.ImportRow(the_data_row(i))
            Next
            FLYSJC_BasicInformationDataGrid.ItemsSource = the_data_table.DefaultView


        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button_DDYHLQ_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_DDYHLQ.Click

        Try
            ' Highlights button 10 and keeps tag 11, which lies between 10 and 12, so tag 10 is
            ' shown by no status button.
            button_is_selected(10)
            Me.Button_Report_CurrentStatus_High = "12"
            Me.Button_Report_CurrentStatus_Low = "10"

            Dim the_data_table As DataTable
            Dim the_data_row As DataRow()
            If DaSet.Tables(0) Is Nothing Then Exit Sub

            the_data_table = New DataTable("t2")
            the_data_table = DaSet.Tables(0).Clone
            the_data_row = DaSet.Tables(0).Select("ProjctNature like '%" & Me.ReportTypeName_Find & "%' and  CurrentStatustag>'" & Me.Button_Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Me.Button_Report_CurrentStatus_High & "'")
            For i As Integer = 0 To the_data_row.GetUpperBound(0)
                the_data_table.ImportRow(the_data_row(i))
            Next
            FLYSJC_BasicInformationDataGrid.ItemsSource = the_data_table.DefaultView


        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button_YBJ_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_YBJ.Click

        Try
            ' Highlights button 11 and keeps tag 13, which lies between 12 and 14.
            button_is_selected(11)
            Me.Button_Report_CurrentStatus_High = "14"
            Me.Button_Report_CurrentStatus_Low = "12"

            Dim the_data_table As DataTable
            Dim the_data_row As DataRow()
            If DaSet.Tables(0) Is Nothing Then Exit Sub

            the_data_table = New DataTable("t2")
            the_data_table = DaSet.Tables(0).Clone
            the_data_row = DaSet.Tables(0).Select("ProjctNature like '%" & Me.ReportTypeName_Find & "%' and  CurrentStatustag>'" & Me.Button_Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Me.Button_Report_CurrentStatus_High & "'")
            For i As Integer = 0 To the_data_row.GetUpperBound(0)
                the_data_table.ImportRow(the_data_row(i))
            Next
            FLYSJC_BasicInformationDataGrid.ItemsSource = the_data_table.DefaultView


        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Sets the project type to "新、改、扩建项目", shows every cached row whose ProjctNature contains it
    ''' and recounts the state totals for that type only. The type stays in ReportTypeName_Find, so
    ''' status buttons clicked afterwards filter within it.
    ''' </summary>
    Private Sub Button_XJZH_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_XJZH.Click
        Try
            button_is_selected(12)
            Me.ReportTypeName_Find = "新、改、扩建项目"
            Dim the_data_table As DataTable
            Dim the_data_row As DataRow()

            If DaSet.Tables(0) IsNot Nothing Then

                the_data_table = New DataTable("t2")
                the_data_table = DaSet.Tables(0).Clone
                ' No tag range is applied here, so rows of this type in every state are shown.
                the_data_row = DaSet.Tables(0).Select("ProjctNature like '%" & Me.ReportTypeName_Find & "%'")
                For i As Integer = 0 To the_data_row.GetUpperBound(0)
                    the_data_table.ImportRow(the_data_row(i))

                Next
                FLYSJC_BasicInformationDataGrid.ItemsSource = the_data_table.DefaultView
            End If
            ' The recount reads DaSet rather than the grid, so it reflects the whole cached result
            ' for this type.
            Report_CurrentStatus_QB()

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' This is the same flow as Button_XJZH_Click, with the type "专项防雷工程" and button number 13.
    ''' </summary>
    Private Sub Button_ZXZH_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_ZXZH.Click

        Try
            button_is_selected(13)
            Me.ReportTypeName_Find = "专项防雷工程"
            Dim the_data_table As DataTable
            Dim the_data_row As DataRow()

            If DaSet.Tables(0) IsNot Nothing Then

                the_data_table = New DataTable("t2")
                the_data_table = DaSet.Tables(0).Clone
                the_data_row = DaSet.Tables(0).Select("ProjctNature like '%" & Me.ReportTypeName_Find & "%'")
                For i As Integer = 0 To the_data_row.GetUpperBound(0)
                    the_data_table.ImportRow(the_data_row(i))

                Next
                FLYSJC_BasicInformationDataGrid.ItemsSource = the_data_table.DefaultView
            End If
            ' The state totals now count only rows whose ProjctNature contains "专项防雷工程".
            Report_CurrentStatus_QB()

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try

    End Sub

    Private Sub FLYSJC_BasicInformationDataGrid_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles FLYSJC_BasicInformationDataGrid.MouseDown
        Try
            ' Mode B2 skips the hint, just as it skips opening details on double-click.
            If SYS_IsRegister.AuthorizeMode = "B2" Then Exit Sub
            ' A single left press while no row is selected shows a hint to double-click; once a
            ' row is selected, the press does nothing here.
            If (e.ChangedButton = System.Windows.Input.MouseButton.Left) And e.ClickCount = 1 AndAlso FLYSJC_BasicInformationDataGrid.SelectedItems.Count = 0 Then
                MsgBox("请双击记录进入流程查看页面！", MsgBoxStyle.Information, SYS_IsRegister.SoftWare_Name)
                Exit Sub
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Writes RemainingProgress for each grid row as the share of the time limit still left: hours
    ''' allowed are TimeLimit × 24, minus whole hours since SubMittime, divided by the hours
    ''' allowed. For example, TimeLimit 5 gives 120 hours, and 30 hours elapsed give (120 − 30) /
    ''' 120 = 0.75; past the limit, the value becomes negative.
    ''' </summary>
    Private Sub ProgressBar()
        Try


            Dim i As Integer = 0
            ' count is the index of the last row, so an empty grid gives -1 and the While body
            ' never runs.
            Dim count As Integer = FLYSJC_BasicInformationDataGrid.Items.Count - 1
            Dim data As System.Data.DataRowView = Nothing
            While i <= count
                ' Each grid item is cast to DataRowView, so the value is written into whichever
                ' table the grid is bound to: the full DaSet table or a button's copy.
                data = CType(FLYSJC_BasicInformationDataGrid.Items(i), System.Data.DataRowView)
                data.Item("RemainingProgress") = ((data.Item("TimeLimit") * 24) - (DateDiff(DateInterval.Hour, CDate(data.Item("SubMittime")), Now))) / (data.Item("TimeLimit") * 24)
                i = i + 1
            End While
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误ProgressBar过程：" & ex.Message, MsgBoxStyle.Information, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' When the page unloads, it clears the shared report type and the project-type filter, then
    ''' disposes the report viewer's local report.
    ''' </summary>
    Private Sub Page_FLYSJC_BasicInformation_Find_Unloaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        Try


            MainModule.ReportType = Nothing

            Me.ReportTypeName_Find = Nothing
            ReportViewer.LocalReport.Dispose()

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the tab control one unit below the current height of the filter panel whenever the
    ''' panel wraps or resizes.
    ''' </summary>
    Private Sub WrapPanel_Main_SizeChanged(ByVal sender As Object, ByVal e As System.Windows.SizeChangedEventArgs) Handles WrapPanel_Main.SizeChanged


        Try
            '调整TabContorl位置
            TabControl_UnitName.Margin = New Windows.Thickness(2, WrapPanel_Main.ActualHeight + 1, 2, 0)
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button_State_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_State.Click


        Try
            ' When the state panel is collapsed, it is shown and the handler exits; otherwise the
            ' next line collapses it, so each click toggles the panel.
            If WrapPanel_States1.Visibility = Windows.Visibility.Collapsed Then WrapPanel_States1.Visibility = Windows.Visibility.Visible : Exit Sub
            WrapPanel_States1.Visibility = Windows.Visibility.Collapsed
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub FLYSJC_BasicInformationDataGrid_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles FLYSJC_BasicInformationDataGrid.SelectionChanged

        ' The header of column 1 shows the selected position over the row count; for example, the
        ' third of 40 rows gives "项目名称（3/40）". With nothing selected, SelectedIndex is -1, which
        ' gives 0/40.
        If FLYSJC_BasicInformationDataGrid.Items.Count > 0 Then
            FLYSJC_BasicInformationDataGrid.Columns(1).Header = "项目名称（" & FLYSJC_BasicInformationDataGrid.SelectedIndex + 1 & "/" & FLYSJC_BasicInformationDataGrid.Items.Count & "）"
        End If
    End Sub


    Private Sub FLYSJC_BasicInformationDataGrid_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles FLYSJC_BasicInformationDataGrid.MouseDoubleClick
        Try

            If SYS_IsRegister.AuthorizeMode = "B2" Then Exit Sub

            ' The selected row's fields are written to MainModule before the detail window is
            ' created: TJCX_Name slots 1 to 3, ReportType and SerialNumber.
            MainModule.TJCX_Name(1) = 1
            ' SelectedItem is read by column name. With no row selected, it is Nothing, the lookup
            ' throws and the Catch shows the message before any window opens.
            MainModule.ReportType = FLYSJC_BasicInformationDataGrid.SelectedItem("ProjctNature").ToString
            MainModule.TJCX_Name(2) = FLYSJC_BasicInformationDataGrid.SelectedItem("ItemName").ToString
            MainModule.TJCX_Name(3) = FLYSJC_BasicInformationDataGrid.SelectedItem("ItemDescribe").ToString

            MainModule.SerialNumber = FLYSJC_BasicInformationDataGrid.SelectedItem("ItemNo").ToString
            Dim the_window As New Page_FLSJSH_Main_sub1
            the_window.Title = "防雷装置设计评价报告管理"
            ' The flag is True only while the modal window is open. ShowDialog blocks until the
            ' window closes, and then the flag is set back to False.
            Page_FLSJSH_Main_sub.is_me = True
            the_window.WindowState = WindowState.Maximized
            the_window.MaxHeight = SystemParameters.WorkArea.Height
            ' The window's frame navigates to Page_FLSJSH_XJ.xaml, the page it shows for the
            ' chosen item.
            the_window.Frame1.Source = New Uri("Page_FLSJSH_XJ.xaml", UriKind.Relative)

            the_window.ShowDialog()

            Page_FLSJSH_Main_sub.is_me = False
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Gives the clicked style to the button whose number is passed and the plain style to each of
    ''' the other twelve. Numbers 1 to 11 are the state buttons in workflow order, and 12 and 13 are
    ''' the two project-type buttons; 0 or any other number resets all thirteen. FindResource throws
    ''' if either style key cannot be found.
    ''' </summary>
    Public Sub button_is_selected(number As Integer)

        If number = 1 Then
            Button_SJZLZ.Style = Me.FindResource("buttonstyle_clicked")
        Else
            Button_SJZLZ.Style = Me.FindResource("buttonstyle")
        End If
        If number = 2 Then
            Button_SHWTG.Style = Me.FindResource("buttonstyle_clicked")
        Else
            Button_SHWTG.Style = Me.FindResource("buttonstyle")
        End If
        If number = 3 Then
            Button_DDSH.Style = Me.FindResource("buttonstyle_clicked")
        Else
            Button_DDSH.Style = Me.FindResource("buttonstyle")
        End If
        If number = 4 Then
            Button_PZWTG.Style = Me.FindResource("buttonstyle_clicked")
        Else
            Button_PZWTG.Style = Me.FindResource("buttonstyle")
        End If
        If number = 5 Then
            Button_DDPZ.Style = Me.FindResource("buttonstyle_clicked")
        Else
            Button_DDPZ.Style = Me.FindResource("buttonstyle")
        End If
        If number = 6 Then
            Button_PZYW.Style = Me.FindResource("buttonstyle_clicked")
        Else
            Button_PZYW.Style = Me.FindResource("buttonstyle")
        End If
        If number = 7 Then
            Button_DDDY.Style = Me.FindResource("buttonstyle_clicked")
        Else
            Button_DDDY.Style = Me.FindResource("buttonstyle")
        End If
        If number = 8 Then
            Button_DYYW.Style = Me.FindResource("buttonstyle_clicked")
        Else
            Button_DYYW.Style = Me.FindResource("buttonstyle")
        End If
        If number = 9 Then
            Button_DDQZGZ.Style = Me.FindResource("buttonstyle_clicked")
        Else
            Button_DDQZGZ.Style = Me.FindResource("buttonstyle")
        End If
        If number = 10 Then
            Button_DDYHLQ.Style = Me.FindResource("buttonstyle_clicked")
        Else
            Button_DDYHLQ.Style = Me.FindResource("buttonstyle")
        End If
        If number = 11 Then
            Button_YBJ.Style = Me.FindResource("buttonstyle_clicked")
        Else
            Button_YBJ.Style = Me.FindResource("buttonstyle")
        End If
        If number = 12 Then
            Button_XJZH.Style = Me.FindResource("buttonstyle_clicked")
        Else
            Button_XJZH.Style = Me.FindResource("buttonstyle")
        End If
        If number = 13 Then
            Button_ZXZH.Style = Me.FindResource("buttonstyle_clicked")
        Else
            Button_ZXZH.Style = Me.FindResource("buttonstyle")
        End If

    End Sub

    ''' <summary>
    ''' An empty second handler for Button_XJZH.Click; everything the button does happens in
    ''' Button_XJZH_Click.
    ''' </summary>
    Private Sub Button_XJZH_Click_1(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_XJZH.Click

    End Sub
End Class
