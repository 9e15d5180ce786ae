' Shows statistics for lightning-protection acceptance inspection reports. On load it queries a
' web service for this unit's records dated from January 1 of the current year to today, binds
' them to a grid and fills counters by report status and by report type. The DataSet kept in dada
' is the hub: the status buttons and type buttons never query again but filter its first table in
' memory into a copied table for the grid. Button_Filter_Click runs a new query built from the
' date boxes, the status band chosen with the radio buttons and the optional text filter. The band
' is held in Report_CurrentStatus_Low/High as exclusive bounds on CurrentStatusTag, and
' ReportTypeName_Find carries the last chosen report type into the status counts and status
' buttons. Each time the grid is rebound after a query or a type button, ProgressBar writes a
' remaining-time fraction into each shown row.
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class Page_FLYSJC_ReportStatistics
    Inherits System.Windows.Controls.Page

    Private Filter_Project As String = Nothing
    Private Filter_Conditions As String = Nothing

    Private ReportStateName As String
    Private ReportStateName1 As String = Nothing
    Private ReportStateName2 As String = Nothing
    Private ReportStateName3 As String = Nothing
    Private ReportStateName4 As String = Nothing
    Private ReportStateName5 As String = Nothing
    Private ReportStateName6 As String = Nothing
    Private ReportStateName7 As String = Nothing
    Private abc As String = "abcd"

    Private connstring As String

    Private conn1 As SqlConnection
    Private command1 As SqlCommand
    Private ada1 As SqlDataAdapter

    Private ScalarQuery_ReportTypeName1 As String
    Private ScalarQuery_ReportTypeName2 As String
    Private ScalarQuery_ReportTypeName3 As String
    Private ScalarQuery_ReportTypeName4 As String
    Private ScalarQuery_ReportTypeName5 As String
    Private ScalarQuery_ReportTypeName6 As String
    Private ScalarQuery_ReportTypeName7 As String

    Private StartDate, StopDate As String

    Private Limits_Addnew As Boolean 'If you can add
    Private Limits_Edit As Boolean 'If you can modify
    Private Limits_Delete As Boolean 'If you can delete
    Private Limits_View As Boolean 'If you can browse
    Private Limits_Print As Boolean 'If you can print
    Private Limits_Statistics As Boolean 'Is statistics

    Public Shared Page_Close As Windows.Window
    ''' <summary>
    ''' Holds "0" after loading and "1" once the find expander has collapsed; the field is a String,
    ''' so these numbers are stored as text.
    ''' </summary>
    Dim Expander_Find_String As String
    ''' <summary>
    ''' Exclusive upper and lower bounds on CurrentStatusTag for the server query in
    ''' Button_Filter_Click. The status radio buttons set them, and loading starts them at 16 and 0.
    ''' Report_CurrentStatus_FL picks its case from the text of the upper bound, e.g. "4" for the
    ''' 等待审核 band 2–4.
    ''' </summary>
    Private Report_CurrentStatus_High As String
    Private Report_CurrentStatus_Low As String
    ''' <summary>
    ''' Bounds used only by the in-memory status buttons. Each button sets both before filtering,
    ''' and Button_Filter_Click sets them to Nothing after a new query.
    ''' </summary>
    Private Button_Report_CurrentStatus_High As String
    Private Button_Report_CurrentStatus_Low As String
    Public Shared is_me As Boolean = False
    ''' <summary>
    ''' Report-type text placed inside LIKE '%…%' patterns when counting or filtering dada. An empty
    ''' string turns the pattern into '%%', which accepts any non-null type. The type buttons set
    ''' it, Report_Button_QB empties it again, and Unloaded sets it to Nothing.
    ''' </summary>
    Private ReportTypeName_Find As String
    Private DaSet As DataSet
    ''' <summary>
    ''' Service proxy through which every query on this page runs; EXE_SQL_CAL returns a DataSet
    ''' whose first table feeds the grid.
    ''' </summary>
    Private the_svc As New SVC.Service1
    Private txtMsg As String = ""
    Private txtAffectRows As Integer = 0
    Private sp As Boolean = True
    ''' <summary>
    ''' Result of the last server query. The counters, the status buttons and the type buttons read
    ''' its first table without changing its rows, because they copy matching rows into a separate
    ''' table before binding.
    ''' </summary>
    Dim dada As DataSet = Nothing
    Dim ConntionString_SQL As String = ""        'SQL2005的连接字符串
    ''' <summary>
    ''' Runs when the page is loaded. It applies the shared style, picks the connection string, sets
    ''' the default date range, runs the first query, and then fills the grid and every counter. All
    ''' of this happens behind a progress window that is closed in both the success path and the
    ''' error path.
    ''' </summary>
    Private Sub Page1_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded


        StyleValue = Me
        ZT_Style(StyleValue)

        ' The progress window is created before the Try block so that the Catch block can close it
        ' too.
        Dim cpg As New Class_Progress("加载进度", "正在加载数据，请稍后...", 30)


        Try

            Border_Title.Visibility = Windows.Visibility.Collapsed
            Grid2.Margin = New Thickness(0, 0, 0, 0)
            ' Outside mode A1 the title label names the detection unit; in A1 the label keeps the
            ' content it already has.
            If AuthorizeMode <> "A1" Then
                Label_Title.Content = DetectionUnit + "——防雷装置验收检测业务流程监控与管理"
            End If


            ' Chooses the database. Mode A1 reuses the shared connection string. Otherwise, a
            ' detection code starting with "21" selects database FLGLDB_<code> on ServerName with
            ' the local credentials, and any other code selects FLGLDB_<code>_<unit> on the center
            ' server. A code shorter than two characters makes Substring throw, which goes to the
            ' Catch block.
            If AuthorizeMode_Save = "A1" Then
                ConntionString_SQL = SYS_DBConnection.ConntionString_SQL      'SQL2005的连接字符串
            Else
                If current_detectioncode.Substring(0, 2) = "21" Then

                    ConntionString_SQL = "Data source=" & ServerName & ";database=FLGLDB_" & current_detectioncode & ";user id=" & User & ";password=" & DBPassword & ";connect timeout=1000"

                Else
                    ConntionString_SQL = "Data source=" & CenterServer_ServerName & ";database=FLGLDB_" & current_detectioncode & "_" & DetectionUnit & ";user id=" & CenterServer_User & ";password=" & CenterServer_DBPassword & ";connect timeout=1000"

                End If
            End If

            cpg.Start()

            ' The default range runs from January 1 of the current year to today, both written as
            ' yyyy-MM-dd text. For example, on 15 March of year Y the boxes show Y-01-01 and
            ' Y-03-15.
            TextBox_StartDate.Text = Year(Now()) & "-01-01"
            TextBox_StopDate.Text = Format(Now(), "yyyy-MM-dd")


            ' Passing the box text through CDate and Format makes StartDate and StopDate
            ' yyyy-MM-dd. In that fixed-width format, text order matches date order, and the
            ' string comparisons on TestDate depend on this.
            StartDate = Format(CDate(TextBox_StartDate.Text), "yyyy-MM-dd")
            StopDate = Format(CDate(TextBox_StopDate.Text), "yyyy-MM-dd")

            ' Empty, so the first query's ReportTypeName LIKE '%%' accepts every non-null report
            ' type.
            ReportTypeName_Find = ""

            Dim sql As String
            ' First query: this unit's records with TestMark '1', CurrentStatusTag between '0' and
            ' '16' (both bounds exclusive) and TestDate inside the default range, plus whatever
            ' global_sql appends, newest submission first. The Operator LIKE '%%' term accepts any
            ' non-null operator.
            sql = "SELECT * FROM FLYSJC_BasicInformation WHERE DetectionUnit_Code = '" & DetectionUnit_Code & "' " & "AND ReportTypeName LIKE '%" & ReportTypeName_Find & "%' " & "AND Operator LIKE '%%' AND CurrentStatusTag >'0' AND CurrentStatusTag <'16' AND TestDate >='" & StartDate & "' AND TestDate <= '" & StopDate & "' and TestMark='1' " & global_sql & " ORDER BY SubmitTime DESC"
            ' The returned DataSet becomes dada, which all later in-memory filtering works from;
            ' the grid is bound to a view of its first table.
            dada = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            FLYSJC_BasicInformationDataGrid.ItemsSource = dada.Tables(0).DefaultView

            ' Fills RemainingProgress for each row now in the grid. It must follow the binding
            ' because it walks the grid's items.
            ProgressBar()

            ' The default filter field is 全部, which means no text filter; 包含 is shown in the
            ' second box.
            ComboBox_Filter1.Text = "全部"

            ComboBox_Filter2.Text = "包含"

            ' The state radio panel starts hidden; Button_State toggles it.
            WrapPanel_States1.Visibility = Windows.Visibility.Collapsed
            Expander_Find_String = 0
            ' The initial band 0–16 is the one the 全部 radio stores, so a filter run without
            ' touching the radios uses the same status range as this load query.
            Report_CurrentStatus_High = 16
            Report_CurrentStatus_Low = 0

            ' Order matters here. Report_Button_QB counts the three report types and ends by
            ' emptying ReportTypeName_Find, so the status counts that follow include every type.
            Report_Button_QB()
            Report_CurrentStatus_QB()

            ' Places the tab control one pixel below the wrap panel; WrapPanel_Main_SizeChanged
            ' keeps it there when the panel later changes size.
            TabControl_UnitName.Margin = New Thickness(2, WrapPanel_Main.ActualHeight + 1, 2, 0)


            cpg.Sstop() '关闭进度条
            cpg = Nothing

        Catch ex As Exception
            cpg.Sstop() '关闭进度条
            cpg = Nothing
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try


    End Sub


#Region "   查找框相关    "

#Region "   查找框相关    "


#Region "  查找框控制-界面联动-可修改-检测单位"


    ''' <summary>
    ''' When the find expander collapses, the tab control moves up to a fixed 35-pixel top margin,
    ''' and Expander_Find_String records the collapsed state as "1".
    ''' </summary>
    Private Sub Expander_Find_Collapsed(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Expander_Find.Collapsed
        Try
            Expander_Find_String = 1
            TabControl_UnitName.Margin = New Thickness(2, 35, 2, 0)

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try

    End Sub

#End Region

#Region "起始日期"
    '**修改"起始日期"DatePicker中的时间触发DatePicker1中的时间格式为yyyy/mm/dd，并在文本框中realtime显示
    Private Sub DatePicker_StartDate_CalendarClosed(sender As Object, e As System.Windows.RoutedEventArgs) Handles DatePicker_StartDate.CalendarClosed
        ' An empty picker leaves the text box unchanged. Otherwise the picked date is written as
        ' yyyy-MM-dd, which is the text Button_Filter_Click later uses as it stands.
        Try
            If DatePicker_StartDate.Text = Nothing Then
                Exit Sub
            Else
                TextBox_StartDate.Text = Format(CDate(DatePicker_StartDate.Text), "yyyy-MM-dd")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
#End Region

#Region "截止日期"

    '**修改"截止日期"DatePicker中的时间触发DatePicker2中的时间格式为yyyy/mm/dd，并在文本框中realtime显示
    Private Sub DatePicker_StopDate_CalendarClosed(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles DatePicker_StopDate.CalendarClosed
        ' Works the same way as the start picker: the stop box receives yyyy-MM-dd text, and an
        ' empty picker leaves the box as it was.
        Try
            If DatePicker_StopDate.Text = Nothing Then
                Exit Sub
            Else
                TextBox_StopDate.Text = Format(CDate(DatePicker_StopDate.Text), "yyyy-MM-dd")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
#End Region

#Region "筛选条件项"
    ''' <summary>
    ''' Choosing 全部 empties the filter text, which makes Button_Filter_Click skip its second,
    ''' narrower query. Other choices keep the text.
    ''' </summary>
    Private Sub ComboBox_Filter1_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_Filter1.DropDownClosed
        Try
            If ComboBox_Filter1.Text = Nothing Then
                Exit Sub
            Else
                If ComboBox_Filter1.Text = "全部" Then
                    TextBox_DetectionUnit.Text = Nothing

                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' Runs a new server query for the current status band and date range and can narrow it with
    ''' the text filter. It then recomputes progress and all counters and reports how many rows the
    ''' grid holds.
    ''' </summary>
    Private Sub Button_Filter_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Filter.Click

        Try
            ' The number 0 matches no button in button_is_selected, so every status button and
            ' type button goes back to the normal style.
            button_is_selected(0)

            Me.Cursor = Cursors.Wait
            ' The dates are taken from the boxes as typed, not reformatted, so TestDate is
            ' compared against this exact text. Doubling single quotes in the query keeps a quote
            ' in a box from ending the SQL literal.
            StartDate = TextBox_StartDate.Text
            StopDate = TextBox_StopDate.Text

            Dim sql As String
            ' Base query: tags must lie strictly between the band bounds. For example, band 2–4
            ' from 等待审核 lets a tag of 3 through while 2 and 4 fall outside. The result is bound at
            ' once, so it stays in the grid when the filter text is empty.
            sql = "SELECT   * FROM FLYSJC_BasicInformation WHERE  DetectionUnit_Code = '" & DetectionUnit_Code & "'  AND CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "' AND TestDate >= '" & Replace(StartDate, "'", "''") & "' AND TestDate <= '" & Replace(StopDate, "'", "''") & "' and TestMark='1' " & global_sql & " ORDER BY SubmitTime DESC"
            dada = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            FLYSJC_BasicInformationDataGrid.ItemsSource = dada.Tables(0).DefaultView

            ' Non-empty filter text replaces dada with a narrower query. Only the three item texts
            ' below are handled; any other field text leaves the base result in place.
            If (TextBox_DetectionUnit.Text <> Nothing) Then
                Select Case ComboBox_Filter1.Text
                    Case "项目名称"
                        ' UnitName is also read by the other two cases, so this project text is
                        ' part of those queries as well.
                        UnitName = TextBox_DetectionUnit.Text

                        sql = "SELECT * FROM FLYSJC_BasicInformation WHERE DetectionUnit_Code = '" & DetectionUnit_Code & "' AND ItemName LIKE '%" & Replace(UnitName, "'", "''") & "%' AND CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "' AND TestDate >= '" & Replace(StartDate, "'", "''") & "' AND TestDate <= '" & Replace(StopDate, "'", "''") & "' and TestMark='1' " & global_sql & " ORDER BY SubmitTime DESC"
                        dada = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        FLYSJC_BasicInformationDataGrid.ItemsSource = dada.Tables(0).DefaultView


                    Case "检测所"

                        TestPopedom = TextBox_DetectionUnit.Text

                        ' This case does not set UnitName. If it still holds text from an earlier
                        ' 项目名称 search, that text narrows this search as well. TestPopedom is
                        ' matched as a substring of the entered text.
                        sql = "SELECT *  FROM FLYSJC_BasicInformation WHERE DetectionUnit_Code = '" & DetectionUnit_Code & "' AND ItemName LIKE '%" & Replace(UnitName, "'", "''") & "%' AND TestPopedom LIKE '%" & Replace(TestPopedom, "'", "''") & "%' AND CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "' AND TestDate >= '" & Replace(StartDate, "'", "''") & "' AND TestDate <= '" & Replace(StopDate, "'", "''") & "' and TestMark='1' " & global_sql & " ORDER BY SubmitTime DESC"
                        dada = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        FLYSJC_BasicInformationDataGrid.ItemsSource = dada.Tables(0).DefaultView

                    Case "报告类别"

                        ReportType = TextBox_DetectionUnit.Text

                        ' ReportType receives the text and is matched as a substring of
                        ' ReportTypeName. The same UnitName carry-over as in the 检测所 case applies
                        ' here.
                        sql = "SELECT *  FROM FLYSJC_BasicInformation WHERE  DetectionUnit_Code = '" & DetectionUnit_Code & "' AND ItemName LIKE '%" & Replace(UnitName, "'", "''") & "%' AND ReportTypeName LIKE '%" & Replace(ReportType, "'", "''") & "%'  AND CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "' AND TestDate >= '" & Replace(StartDate, "'", "''") & "' AND TestDate <= '" & Replace(StopDate, "'", "''") & "' and TestMark='1' " & global_sql & " ORDER BY SubmitTime DESC"
                        dada = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        FLYSJC_BasicInformationDataGrid.ItemsSource = dada.Tables(0).DefaultView

                End Select

            End If


            ' Progress is recomputed for the rows now bound, whichever query produced them.
            ProgressBar()

            ' With 全部 checked, all eleven status counters are counted, filtered by
            ' ReportTypeName_Find. Because Report_Button_QB empties that field only afterwards, a
            ' type chosen with a type button before filtering still narrows these counts. With any
            ' other radio, only the checked band's counter is counted and the rest show 0.
            If (RadioButton_QB.IsChecked = True) Then
                Report_CurrentStatus_QB()
            Else
                Report_CurrentStatus_FL()
            End If
            Report_Button_QB()
            ' The count is read from the grid items, which are the rows of whichever query was
            ' bound last.
            MsgBox("查询到：" & FLYSJC_BasicInformationDataGrid.Items.Count.ToString & "个单位！", vbInformation, "查询结果")


            ' The grid now shows a new query rather than a status-button view, so the
            ' status-button bounds are cleared.
            Button_Report_CurrentStatus_High = Nothing
            Button_Report_CurrentStatus_Low = Nothing

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try

    End Sub

#End Region

#End Region

#End Region


#Region "报告状态按钮"
    ''' <summary>
    ''' Counts the rows of dada's first table for each of the eleven CurrentStatus names, each time
    ''' also requiring ReportTypeName to contain ReportTypeName_Find and TestMark to be '1', and
    ''' writes each count into its text block. Select returns an array whose upper bound is one less
    ''' than its length: three matches give 2, which becomes 3, and no matches give -1, which
    ''' becomes 0.
    ''' </summary>
    Private Sub Report_CurrentStatus_QB()
        Dim matchCount As Integer
        Try
            '数据整理中
            matchCount = dada.Tables(0).Select("CurrentStatus='数据整理中' and ReportTypeName like '%" & ReportTypeName_Find & "%' and TestMark='1'").GetUpperBound(0)
            If (matchCount = -1) Then
                matchCount = 0
            Else
                matchCount = matchCount + 1
            End If
            TextBlock_SJZLZ.Text = matchCount.ToString
            '审核未通过
            matchCount = dada.Tables(0).Select("CurrentStatus='审核未通过' and ReportTypeName like '%" & ReportTypeName_Find & "%' and TestMark='1'").GetUpperBound(0)
            If (matchCount = -1) Then
                matchCount = 0
            Else
                matchCount = matchCount + 1
            End If
            TextBlock_SHWTG.Text = matchCount.ToString
            '等待审核
            matchCount = dada.Tables(0).Select("CurrentStatus='等待审核' and ReportTypeName like '%" & ReportTypeName_Find & "%' and TestMark='1'").GetUpperBound(0)
            If (matchCount = -1) Then
                matchCount = 0
            Else
                matchCount = matchCount + 1
            End If
            TextBlock_DDSH.Text = matchCount.ToString
            '批准未通过
            matchCount = dada.Tables(0).Select("CurrentStatus='批准未通过' and ReportTypeName like '%" & ReportTypeName_Find & "%' and TestMark='1'").GetUpperBound(0)
            If (matchCount = -1) Then
                matchCount = 0
            Else
                matchCount = matchCount + 1
            End If
            TextBlock_PZWTG.Text = matchCount.ToString
            '等待批准
            matchCount = dada.Tables(0).Select("CurrentStatus='等待批准' and ReportTypeName like '%" & ReportTypeName_Find & "%' and TestMark='1'").GetUpperBound(0)
            If (matchCount = -1) Then
                matchCount = 0
            Else
                matchCount = matchCount + 1
            End If
            TextBlock_DDPZ.Text = matchCount.ToString
            '批准有误
            matchCount = dada.Tables(0).Select("CurrentStatus='批准有误' and ReportTypeName like '%" & ReportTypeName_Find & "%'  and TestMark='1'").GetUpperBound(0)
            If (matchCount = -1) Then
                matchCount = 0
            Else
                matchCount = matchCount + 1
            End If
            TextBlock_PZYW.Text = matchCount.ToString
            '等待打印
            matchCount = dada.Tables(0).Select("CurrentStatus='等待打印' and ReportTypeName like '%" & ReportTypeName_Find & "%' and TestMark='1'").GetUpperBound(0)
            If (matchCount = -1) Then
                matchCount = 0
            Else
                matchCount = matchCount + 1
            End If
            TextBlock_DDDY.Text = matchCount.ToString
            '打印有误
            matchCount = dada.Tables(0).Select("CurrentStatus='打印有误' and ReportTypeName like '%" & ReportTypeName_Find & "%' and TestMark='1'").GetUpperBound(0)
            If (matchCount = -1) Then
                matchCount = 0
            Else
                matchCount = matchCount + 1
            End If
            TextBlock_DYYW.Text = matchCount.ToString
            '等待签字盖章
            matchCount = dada.Tables(0).Select("CurrentStatus='等待签字盖章' and ReportTypeName like '%" & ReportTypeName_Find & "%' and TestMark='1'").GetUpperBound(0)
            If (matchCount = -1) Then
                matchCount = 0
            Else
                matchCount = matchCount + 1
            End If
            TextBlock_DDQZGZ.Text = matchCount.ToString
            '等待用户领取报告
            matchCount = dada.Tables(0).Select("CurrentStatus='等待用户领取报告' and ReportTypeName like '%" & ReportTypeName_Find & "%' and TestMark='1'").GetUpperBound(0)
            If (matchCount = -1) Then
                matchCount = 0
            Else
                matchCount = matchCount + 1
            End If
            TextBlock_DDYHLQ.Text = matchCount.ToString
            '已办结
            matchCount = dada.Tables(0).Select("CurrentStatus='已办结' and ReportTypeName like '%" & ReportTypeName_Find & "%' and TestMark='1'").GetUpperBound(0)
            If (matchCount = -1) Then
                matchCount = 0
            Else
                matchCount = matchCount + 1
            End If
            TextBlock_YBJ.Text = matchCount.ToString

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Shows a count only for the status whose radio band ends at Report_CurrentStatus_High and
    ''' writes 0 into every other counter. For example, "8" (band 6–8 from 等待打印) counts rows whose
    ''' CurrentStatus is 等待打印. Unlike Report_CurrentStatus_QB, it ignores ReportTypeName_Find, and
    ''' it matches by status name rather than by tag.
    ''' </summary>
    Private Sub Report_CurrentStatus_FL()
        Dim matchCount As Integer
        Try
            ' Every upper bound a radio button stores (2 through 10, 12, 14 and 16) has a case
            ' here. A value without a case leaves all counters as they were.
            Select Case Report_CurrentStatus_High

                Case "2"
                    '数据整理中
                    matchCount = dada.Tables(0).Select("CurrentStatus='数据整理中' and TestMark='1'").GetUpperBound(0)
                    If (matchCount = -1) Then
                        matchCount = 0
                    Else
                        matchCount = matchCount + 1
                    End If
                    TextBlock_SJZLZ.Text = matchCount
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


                Case "3"
                    TextBlock_SJZLZ.Text = 0
                    '审核未通过
                    matchCount = dada.Tables(0).Select("CurrentStatus='审核未通过' and TestMark='1'").GetUpperBound(0)
                    If (matchCount = -1) Then
                        matchCount = 0
                    Else
                        matchCount = matchCount + 1
                    End If
                    TextBlock_SHWTG.Text = matchCount.ToString
                    TextBlock_DDSH.Text = 0
                    TextBlock_PZWTG.Text = 0
                    TextBlock_DDPZ.Text = 0
                    TextBlock_PZYW.Text = 0
                    TextBlock_DDDY.Text = 0
                    TextBlock_DYYW.Text = 0
                    TextBlock_DDQZGZ.Text = 0
                    TextBlock_DDYHLQ.Text = 0
                    TextBlock_YBJ.Text = 0


                Case "4"
                    '等待审核
                    TextBlock_SJZLZ.Text = 0
                    TextBlock_SHWTG.Text = 0
                    matchCount = dada.Tables(0).Select("CurrentStatus='等待审核' and TestMark='1'").GetUpperBound(0)
                    If (matchCount = -1) Then
                        matchCount = 0
                    Else
                        matchCount = matchCount + 1
                    End If
                    TextBlock_DDSH.Text = matchCount.ToString
                    TextBlock_PZWTG.Text = 0
                    TextBlock_DDPZ.Text = 0
                    TextBlock_PZYW.Text = 0
                    TextBlock_DDDY.Text = 0
                    TextBlock_DYYW.Text = 0
                    TextBlock_DDQZGZ.Text = 0
                    TextBlock_DDYHLQ.Text = 0
                    TextBlock_YBJ.Text = 0


                Case "5"

                    TextBlock_SJZLZ.Text = 0
                    TextBlock_SHWTG.Text = 0
                    TextBlock_DDSH.Text = 0
                    '批准未通过
                    matchCount = dada.Tables(0).Select("CurrentStatus='批准未通过' and TestMark='1'").GetUpperBound(0)
                    If (matchCount = -1) Then
                        matchCount = 0
                    Else
                        matchCount = matchCount + 1
                    End If
                    TextBlock_PZWTG.Text = matchCount.ToString
                    TextBlock_DDPZ.Text = 0
                    TextBlock_PZYW.Text = 0
                    TextBlock_DDDY.Text = 0
                    TextBlock_DYYW.Text = 0
                    TextBlock_DDQZGZ.Text = 0
                    TextBlock_DDYHLQ.Text = 0
                    TextBlock_YBJ.Text = 0

                Case "6"

                    TextBlock_SJZLZ.Text = 0
                    TextBlock_SHWTG.Text = 0
                    TextBlock_DDSH.Text = 0
                    TextBlock_PZWTG.Text = 0
                    '等待批准
                    matchCount = dada.Tables(0).Select("CurrentStatus='等待批准' and TestMark='1'").GetUpperBound(0)
                    If (matchCount = -1) Then
                        matchCount = 0
                    Else
                        matchCount = matchCount + 1
                    End If
                    TextBlock_DDPZ.Text = matchCount
                    TextBlock_PZYW.Text = 0
                    TextBlock_DDDY.Text = 0
                    TextBlock_DYYW.Text = 0
                    TextBlock_DDQZGZ.Text = 0
                    TextBlock_DDYHLQ.Text = 0
                    TextBlock_YBJ.Text = 0


                Case "7"

                    TextBlock_SJZLZ.Text = 0
                    TextBlock_SHWTG.Text = 0
                    TextBlock_DDSH.Text = 0
                    TextBlock_PZWTG.Text = 0
                    TextBlock_DDPZ.Text = 0
                    '批准有误
                    matchCount = dada.Tables(0).Select("CurrentStatus='批准有误' and TestMark='1'").GetUpperBound(0)
                    If (matchCount = -1) Then
                        matchCount = 0
                    Else
                        matchCount = matchCount + 1
                    End If
                    TextBlock_PZYW.Text = matchCount.ToString
                    TextBlock_DDDY.Text = 0
                    TextBlock_DYYW.Text = 0
                    TextBlock_DDQZGZ.Text = 0
                    TextBlock_DDYHLQ.Text = 0
                    TextBlock_YBJ.Text = 0


                Case "8"

                    TextBlock_SJZLZ.Text = 0
                    TextBlock_SHWTG.Text = 0
                    TextBlock_DDSH.Text = 0
                    TextBlock_PZWTG.Text = 0
                    TextBlock_DDPZ.Text = 0
                    TextBlock_PZYW.Text = 0
                    '等待打印
                    matchCount = dada.Tables(0).Select("CurrentStatus='等待打印' and TestMark='1'").GetUpperBound(0)
                    If (matchCount = -1) Then
                        matchCount = 0
                    Else
                        matchCount = matchCount + 1
                    End If
                    TextBlock_DDDY.Text = matchCount.ToString
                    TextBlock_DYYW.Text = 0
                    TextBlock_DDQZGZ.Text = 0
                    TextBlock_DDYHLQ.Text = 0
                    TextBlock_YBJ.Text = 0


                Case "9"

                    TextBlock_SJZLZ.Text = 0
                    TextBlock_SHWTG.Text = 0
                    TextBlock_DDSH.Text = 0
                    TextBlock_PZWTG.Text = 0
                    TextBlock_DDPZ.Text = 0
                    TextBlock_PZYW.Text = 0
                    TextBlock_DDDY.Text = 0
                    '打印有误
                    matchCount = dada.Tables(0).Select("CurrentStatus='打印有误' and TestMark='1'").GetUpperBound(0)
                    If (matchCount = -1) Then
                        matchCount = 0
                    Else
                        matchCount = matchCount + 1
                    End If
                    TextBlock_DYYW.Text = matchCount.ToString
                    TextBlock_DDQZGZ.Text = 0
                    TextBlock_DDYHLQ.Text = 0
                    TextBlock_YBJ.Text = 0


                Case "10"

                    TextBlock_SJZLZ.Text = 0
                    TextBlock_SHWTG.Text = 0
                    TextBlock_DDSH.Text = 0
                    TextBlock_PZWTG.Text = 0
                    TextBlock_DDPZ.Text = 0
                    TextBlock_PZYW.Text = 0
                    TextBlock_DDDY.Text = 0
                    TextBlock_DYYW.Text = 0
                    '等待签字盖章
                    matchCount = dada.Tables(0).Select("CurrentStatus='等待签字盖章' and TestMark='1'").GetUpperBound(0)
                    If (matchCount = -1) Then
                        matchCount = 0
                    Else
                        matchCount = matchCount + 1
                    End If
                    TextBlock_DDQZGZ.Text = matchCount.ToString
                    TextBlock_DDYHLQ.Text = 0
                    TextBlock_YBJ.Text = 0

                ' Upper bound 16 belongs to the 全部 band; on this path it sets all eleven counters
                ' to 0.
                Case "16"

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

                Case "12"

                    TextBlock_SJZLZ.Text = 0
                    TextBlock_SHWTG.Text = 0
                    TextBlock_DDSH.Text = 0
                    TextBlock_PZWTG.Text = 0
                    TextBlock_DDPZ.Text = 0
                    TextBlock_PZYW.Text = 0
                    TextBlock_DDDY.Text = 0
                    TextBlock_DYYW.Text = 0
                    TextBlock_DDQZGZ.Text = 0
                    '等待用户领取报告
                    matchCount = dada.Tables(0).Select("CurrentStatus='等待用户领取报告' and TestMark='1'").GetUpperBound(0)
                    If (matchCount = -1) Then
                        matchCount = 0
                    Else
                        matchCount = matchCount + 1
                    End If
                    TextBlock_DDYHLQ.Text = matchCount
                    TextBlock_YBJ.Text = 0

                Case "14"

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
                    '已办结
                    matchCount = dada.Tables(0).Select("CurrentStatus='已办结' and TestMark='1'").GetUpperBound(0)
                    If (matchCount = -1) Then
                        matchCount = 0
                    Else
                        matchCount = matchCount + 1
                    End If
                    TextBlock_YBJ.Text = matchCount

            End Select
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Counts the rows of dada's first table whose ReportTypeName exactly equals each of the three
    ''' type names, with TestMark '1', and shows the counts on the type buttons. ReportTypeName_Find
    ''' is set for each type, but the filters use the literal names. The field is emptied at the
    ''' end, and later status counts and status buttons read that as any type.
    ''' </summary>
    Private Sub Report_Button_QB()
        Dim matchCount As Integer
        Try
            ReportTypeName_Find = "新建工程综合验收"
            matchCount = dada.Tables(0).Select("ReportTypeName='新建工程综合验收' and TestMark='1'").GetUpperBound(0)
            If (matchCount = -1) Then
                matchCount = 0
            Else
                matchCount = matchCount + 1
            End If
            TextBlock_XJZH.Text = matchCount

            ReportTypeName_Find = "专项防雷工程验收"
            matchCount = dada.Tables(0).Select("ReportTypeName='专项防雷工程验收' and TestMark='1'").GetUpperBound(0)
            If (matchCount = -1) Then
                matchCount = 0
            Else
                matchCount = matchCount + 1
            End If
            TextBlock_ZXZH.Text = matchCount

            ReportTypeName_Find = "建筑塔吊"
            matchCount = dada.Tables(0).Select("ReportTypeName='建筑塔吊' and TestMark='1'").GetUpperBound(0)
            If (matchCount = -1) Then
                matchCount = 0
            Else
                matchCount = matchCount + 1
            End If
            TextBlock_JZTD.Text = matchCount

            ReportTypeName_Find = ""
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Works like Report_Button_QB, but each type count also requires this unit's code, a
    ''' CurrentStatusTag inside the current band, and a TestDate between StartDate and StopDate. It
    ''' leaves ReportTypeName_Find set to 建筑塔吊, so status counts and status buttons that run after
    ''' it filter by that type.
    ''' </summary>
    Private Sub Report_Button_FL()
        Dim matchCount As Integer
        Try
            ReportTypeName_Find = "新建工程综合验收"

            matchCount = dada.Tables(0).Select("DetectionUnit_Code='" & DetectionUnit_Code & "' and ReportTypeName='" & ReportTypeName_Find & "' and CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "' AND TestDate >= '" & StartDate & "' AND TestDate <= '" & StopDate & "' and TestMark='1'").GetUpperBound(0)
            If (matchCount = -1) Then
                matchCount = 0
            Else
                matchCount = matchCount + 1
            End If
            TextBlock_XJZH.Text = matchCount

            matchCount = 0
            ReportTypeName_Find = "专项防雷工程验收"

            matchCount = dada.Tables(0).Select("DetectionUnit_Code='" & DetectionUnit_Code & "' and ReportTypeName='" & ReportTypeName_Find & "' and CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "' AND TestDate >= '" & StartDate & "' AND TestDate <= '" & StopDate & "' and TestMark='1'").GetUpperBound(0)
            If (matchCount = -1) Then
                matchCount = 0
            Else
                matchCount = matchCount + 1
            End If
            TextBlock_ZXZH.Text = matchCount

            matchCount = 0
            ReportTypeName_Find = "建筑塔吊"

            matchCount = dada.Tables(0).Select("DetectionUnit_Code='" & DetectionUnit_Code & "' and ReportTypeName='" & ReportTypeName_Find & "' and CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "' AND TestDate >= '" & StartDate & "' AND TestDate <= '" & StopDate & "' and TestMark='1'").GetUpperBound(0)
            If (matchCount = -1) Then
                matchCount = 0
            Else
                matchCount = matchCount + 1
            End If
            TextBlock_JZTD.Text = matchCount

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

#Region "工作状态的联动"

#Region "全部"
    ''' <summary>
    ''' The radio handlers only store a band and show the choice in TextBox_State; nothing is
    ''' queried until Button_Filter_Click runs. 全部 uses 0–16, the widest band on the page.
    ''' </summary>
    Private Sub RadioButton_QB_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_QB.Click
        Try
            If (RadioButton_QB.IsChecked = True) Then
                Report_CurrentStatus_High = 16
                Report_CurrentStatus_Low = 0
                TextBox_State.Text = RadioButton_QB.Content
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
#End Region

#Region "数据整理中"
    ''' <summary>
    ''' Band 0–2: a tag of 1 passes, while 0 and 2 do not.
    ''' </summary>
    Private Sub RadioButton_SJZLZ_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_SJZLZ.Click
        Try
            If (RadioButton_SJZLZ.IsChecked = True) Then
                Report_CurrentStatus_High = 2
                Report_CurrentStatus_Low = 0
                TextBox_State.Text = RadioButton_SJZLZ.Content
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

#End Region

#Region "审核未通过"

    ''' <summary>
    ''' Band 1–3: a tag of 2 passes, while the neighbouring tags 1 and 3 do not.
    ''' </summary>
    Private Sub RadioButton_SHWTG_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_SHWTG.Click
        Try
            If (RadioButton_SHWTG.IsChecked = True) Then
                Report_CurrentStatus_High = 3
                Report_CurrentStatus_Low = 1
                TextBox_State.Text = RadioButton_SHWTG.Content
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
#End Region

#Region "等待审核"

    ''' <summary>
    ''' Band 2–4: a tag of 3 passes.
    ''' </summary>
    Private Sub RadioButton_DDSH_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_DDSH.Click
        Try
            If (RadioButton_DDSH.IsChecked = True) Then
                Report_CurrentStatus_High = 4
                Report_CurrentStatus_Low = 2
                TextBox_State.Text = RadioButton_DDSH.Content
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

#End Region

#Region "批准未通过"

    ''' <summary>
    ''' Band 3–5: a tag of 4 passes.
    ''' </summary>
    Private Sub RadioButton_PZWTG_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_PZWTG.Click
        Try
            If (RadioButton_PZWTG.IsChecked = True) Then
                Report_CurrentStatus_High = 5
                Report_CurrentStatus_Low = 3
                TextBox_State.Text = RadioButton_PZWTG.Content

            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
#End Region

#Region "等待批准"

    ''' <summary>
    ''' Band 4–6: a tag of 5 passes.
    ''' </summary>
    Private Sub RadioButton_DDPZ_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_DDPZ.Click
        Try
            If (RadioButton_DDPZ.IsChecked = True) Then
                Report_CurrentStatus_High = 6
                Report_CurrentStatus_Low = 4
                TextBox_State.Text = RadioButton_DDPZ.Content
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
#End Region

#Region "批准有误"

    ''' <summary>
    ''' Band 5–7: a tag of 6 passes.
    ''' </summary>
    Private Sub RadioButton_PZYW_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_PZYW.Click
        Try
            If (RadioButton_PZYW.IsChecked = True) Then
                Report_CurrentStatus_High = 7
                Report_CurrentStatus_Low = 5
                TextBox_State.Text = RadioButton_PZYW.Content
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

#End Region

#Region "等待打印"

    ''' <summary>
    ''' Band 6–8: a tag of 7 passes.
    ''' </summary>
    Private Sub RadioButton_DDDY_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_DDDY.Click
        Try
            If (RadioButton_DDDY.IsChecked = True) Then
                Report_CurrentStatus_High = 8
                Report_CurrentStatus_Low = 6
                TextBox_State.Text = RadioButton_DDDY.Content
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
#End Region

#Region "打印有误"

    ''' <summary>
    ''' Band 7–9: a tag of 8 passes.
    ''' </summary>
    Private Sub RadioButton_DYYW_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_DYYW.Click
        Try
            If (RadioButton_DYYW.IsChecked = True) Then
                Report_CurrentStatus_High = 9
                Report_CurrentStatus_Low = 7
                TextBox_State.Text = RadioButton_DYYW.Content
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try

    End Sub
#End Region

#Region "等待签字盖章"

    ''' <summary>
    ''' Band 8–10: a tag of 9 passes.
    ''' </summary>
    Private Sub RadioButton_DDQZGZ_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_DDQZGZ.Click
        Try
            If (RadioButton_DDQZGZ.IsChecked = True) Then
                Report_CurrentStatus_High = 10
                Report_CurrentStatus_Low = 8
                TextBox_State.Text = RadioButton_DDQZGZ.Content
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try

    End Sub
#End Region

#Region "等待用户领取报告"

    ''' <summary>
    ''' Band 10–12 skips past 10, so a tag of 11 passes.
    ''' </summary>
    Private Sub RadioButton_DDYHLQBG_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_DDYHLQBG.Click
        Try
            If (RadioButton_DDYHLQBG.IsChecked = True) Then
                Report_CurrentStatus_High = 12
                Report_CurrentStatus_Low = 10
                TextBox_State.Text = RadioButton_DDYHLQBG.Content
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
#End Region

#Region "已办结"

    ''' <summary>
    ''' Band 12–14: a tag of 13 passes.
    ''' </summary>
    Private Sub RadioButton_YBJ_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_YBJ.Click
        Try
            If (RadioButton_YBJ.IsChecked = True) Then
                Report_CurrentStatus_High = 14
                Report_CurrentStatus_Low = 12
                TextBox_State.Text = RadioButton_YBJ.Content
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
#End Region

#End Region

#Region " 未指定状态的报告类别按钮-报告状态"

    ''' <summary>
    ''' Status buttons filter the dada already loaded, in memory. Each one highlights itself, stores
    ''' its band, copies the rows whose tag lies strictly inside the band and whose type contains
    ''' ReportTypeName_Find into a schema clone, and binds that clone. The rows are imported, so
    ''' dada keeps all of them and the next status or type button filters the full result again.
    ''' Counters and RemainingProgress are not recomputed; the imported rows carry the values held
    ''' in dada.
    ''' </summary>
    Private Sub Button_SJZLZ_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SJZLZ.Click
        Try


            button_is_selected(1)
            Button_Report_CurrentStatus_High = 2
            Button_Report_CurrentStatus_Low = 0
            Dim Rows() As DataRow, i As Integer
            Dim udt As DataTable
            If Not (dada.Tables(0) Is Nothing) Then
                udt = New DataTable("t2")
                ' Clone copies only the columns, so the table created on the line above is
                ' replaced by an empty table with the same schema.
                udt = dada.Tables(0).Clone
                ' Bounds 0 and 2 let a tag of 1 through. The ReportTypeName term combines this
                ' with the last chosen report type, or with any type when ReportTypeName_Find is
                ' empty.
                Rows = dada.Tables(0).Select("ReportTypeName like '%" & ReportTypeName_Find & "%' and  CurrentStatustag>'" & Button_Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Button_Report_CurrentStatus_High & "' and TestMark='1'")
                ' For an empty result the upper bound is -1, so the loop body never runs and the
                ' grid gets an empty view.
                For i = 0 To Rows.GetUpperBound(0)
                    udt.ImportRow(Rows(i))
                Next
                FLYSJC_BasicInformationDataGrid.ItemsSource = udt.DefaultView
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

#Region "审核未通过"
    ''' <summary>
    ''' Same in-memory filter with bounds 1 and 3, so a tag of 2 passes; this is the second button
    ''' in button_is_selected.
    ''' </summary>
    Private Sub Button_SHWTG_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SHWTG.Click
        Try

            button_is_selected(2)
            Button_Report_CurrentStatus_High = 3
            Button_Report_CurrentStatus_Low = 1
            Dim Rows() As DataRow, i As Integer
            Dim udt As DataTable
            If Not (dada.Tables(0) Is Nothing) Then
                udt = New DataTable("t2")
                udt = dada.Tables(0).Clone
                Rows = dada.Tables(0).Select("ReportTypeName like '%" & ReportTypeName_Find & "%' and  CurrentStatustag>'" & Button_Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Button_Report_CurrentStatus_High & "' and TestMark='1'")
                For i = 0 To Rows.GetUpperBound(0)
                    udt.ImportRow(Rows(i))
                Next
                FLYSJC_BasicInformationDataGrid.ItemsSource = udt.DefaultView
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

#End Region


#Region "等待审核"

    ''' <summary>
    ''' Same in-memory filter with bounds 2 and 4, so a tag of 3 passes.
    ''' </summary>
    Private Sub Button_DDSH_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_DDSH.Click

        Try

            button_is_selected(3)
            Button_Report_CurrentStatus_High = 4
            Button_Report_CurrentStatus_Low = 2
            Dim Rows() As DataRow, i As Integer
            Dim udt As DataTable
            If Not (dada.Tables(0) Is Nothing) Then
                udt = New DataTable("t2")
                udt = dada.Tables(0).Clone
                Rows = dada.Tables(0).Select("ReportTypeName like '%" & ReportTypeName_Find & "%' and  CurrentStatustag>'" & Button_Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Button_Report_CurrentStatus_High & "' and TestMark='1'")
                For i = 0 To Rows.GetUpperBound(0)
                    udt.ImportRow(Rows(i))
                Next
                FLYSJC_BasicInformationDataGrid.ItemsSource = udt.DefaultView
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

#End Region


#Region "批准未通过"

    ''' <summary>
    ''' Same in-memory filter with bounds 3 and 5, so a tag of 4 passes.
    ''' </summary>
    Private Sub Button_PZWTG_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_PZWTG.Click

        Try

            button_is_selected(4)
            Button_Report_CurrentStatus_High = 5
            Button_Report_CurrentStatus_Low = 3
            Dim Rows() As DataRow, i As Integer
            Dim udt As DataTable
            If Not (dada.Tables(0) Is Nothing) Then
                udt = New DataTable("t2")
                udt = dada.Tables(0).Clone
                Rows = dada.Tables(0).Select("ReportTypeName like '%" & ReportTypeName_Find & "%' and  CurrentStatustag>'" & Button_Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Button_Report_CurrentStatus_High & "' and TestMark='1'")
                For i = 0 To Rows.GetUpperBound(0)
                    udt.ImportRow(Rows(i))
                Next
                FLYSJC_BasicInformationDataGrid.ItemsSource = udt.DefaultView
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub


#End Region


#Region "等待批准"

    ''' <summary>
    ''' Same in-memory filter with bounds 4 and 6, so a tag of 5 passes.
    ''' </summary>
    Private Sub Button_DDPZ_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_DDPZ.Click
        Try

            button_is_selected(5)
            Button_Report_CurrentStatus_High = 6
            Button_Report_CurrentStatus_Low = 4
            Dim Rows() As DataRow, i As Integer
            Dim udt As DataTable
            If Not (dada.Tables(0) Is Nothing) Then
                udt = New DataTable("t2")
                udt = dada.Tables(0).Clone
                Rows = dada.Tables(0).Select("ReportTypeName like '%" & ReportTypeName_Find & "%' and  CurrentStatustag>'" & Button_Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Button_Report_CurrentStatus_High & "' and TestMark='1'")
                For i = 0 To Rows.GetUpperBound(0)
                    udt.ImportRow(Rows(i))
                Next
                FLYSJC_BasicInformationDataGrid.ItemsSource = udt.DefaultView
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

#End Region

#Region "批准有误"

    ''' <summary>
    ''' Same in-memory filter with bounds 5 and 7, so a tag of 6 passes.
    ''' </summary>
    Private Sub Button_PZYW_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_PZYW.Click
        Try

            button_is_selected(6)

            Button_Report_CurrentStatus_High = 7
            Button_Report_CurrentStatus_Low = 5
            Dim Rows() As DataRow, i As Integer
            Dim udt As DataTable
            If Not (dada.Tables(0) Is Nothing) Then
                udt = New DataTable("t2")
                udt = dada.Tables(0).Clone
                Rows = dada.Tables(0).Select("ReportTypeName like '%" & ReportTypeName_Find & "%' and  CurrentStatustag>'" & Button_Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Button_Report_CurrentStatus_High & "' and TestMark='1'")
                For i = 0 To Rows.GetUpperBound(0)
                    udt.ImportRow(Rows(i))
                Next
                FLYSJC_BasicInformationDataGrid.ItemsSource = udt.DefaultView
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub


#End Region


#Region "等待打印"

    ''' <summary>
    ''' Same in-memory filter with bounds 6 and 8, so a tag of 7 passes.
    ''' </summary>
    Private Sub Button_DDDY_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_DDDY.Click
        Try

            button_is_selected(7)
            Button_Report_CurrentStatus_High = 8
            Button_Report_CurrentStatus_Low = 6
            Dim Rows() As DataRow, i As Integer
            Dim udt As DataTable
            If Not (dada.Tables(0) Is Nothing) Then
                udt = New DataTable("t2")
                udt = dada.Tables(0).Clone
                Rows = dada.Tables(0).Select("ReportTypeName like '%" & ReportTypeName_Find & "%' and  CurrentStatustag>'" & Button_Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Button_Report_CurrentStatus_High & "' and TestMark='1'")
                For i = 0 To Rows.GetUpperBound(0)
                    udt.ImportRow(Rows(i))
                Next
                FLYSJC_BasicInformationDataGrid.ItemsSource = udt.DefaultView
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

#End Region


#Region "打印有误"

    ''' <summary>
    ''' Same in-memory filter with bounds 7 and 9, so a tag of 8 passes.
    ''' </summary>
    Private Sub Button_DYYW_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_DYYW.Click
        Try

            button_is_selected(8)
            Button_Report_CurrentStatus_High = 9
            Button_Report_CurrentStatus_Low = 7
            Dim Rows() As DataRow, i As Integer
            Dim udt As DataTable
            If Not (dada.Tables(0) Is Nothing) Then
                udt = New DataTable("t2")
                udt = dada.Tables(0).Clone
                Rows = dada.Tables(0).Select("ReportTypeName like '%" & ReportTypeName_Find & "%' and  CurrentStatustag>'" & Button_Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Button_Report_CurrentStatus_High & "' and TestMark='1'")
                For i = 0 To Rows.GetUpperBound(0)
                    udt.ImportRow(Rows(i))
                Next
                FLYSJC_BasicInformationDataGrid.ItemsSource = udt.DefaultView
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub


#End Region


#Region "等待签字盖章"

    ''' <summary>
    ''' Same in-memory filter with bounds 8 and 10, so a tag of 9 passes.
    ''' </summary>
    Private Sub Button_DDQZGZ_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_DDQZGZ.Click
        Try

            button_is_selected(9)
            Button_Report_CurrentStatus_High = 10
            Button_Report_CurrentStatus_Low = 8
            Dim Rows() As DataRow, i As Integer
            Dim udt As DataTable
            If Not (dada.Tables(0) Is Nothing) Then
                udt = New DataTable("t2")
                udt = dada.Tables(0).Clone
                Rows = dada.Tables(0).Select("ReportTypeName like '%" & ReportTypeName_Find & "%' and  CurrentStatustag>'" & Button_Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Button_Report_CurrentStatus_High & "' and TestMark='1'")
                For i = 0 To Rows.GetUpperBound(0)
                    udt.ImportRow(Rows(i))
                Next
                FLYSJC_BasicInformationDataGrid.ItemsSource = udt.DefaultView
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub


#End Region


#Region "等待用户领取报告"

    ''' <summary>
    ''' Same in-memory filter, letting a tag of 11 through; this is the tenth button in
    ''' button_is_selected.
    ''' </summary>
    Private Sub Button_DDYHLQ_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_DDYHLQ.Click
        Try

            button_is_selected(10)
            ' These bounds, 10 and 12, are the ones the 等待用户领取报告 radio stores.
            Button_Report_CurrentStatus_High = 12
            Button_Report_CurrentStatus_Low = 10
            Dim Rows() As DataRow, i As Integer
            Dim udt As DataTable
            If Not (dada.Tables(0) Is Nothing) Then
                udt = New DataTable("t2")
                udt = dada.Tables(0).Clone
                Rows = dada.Tables(0).Select("ReportTypeName like '%" & ReportTypeName_Find & "%' and  CurrentStatustag>'" & Button_Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Button_Report_CurrentStatus_High & "' and TestMark='1'")
                For i = 0 To Rows.GetUpperBound(0)
                    udt.ImportRow(Rows(i))
                Next
                FLYSJC_BasicInformationDataGrid.ItemsSource = udt.DefaultView
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub


#End Region


#Region "已办结"

    ''' <summary>
    ''' Same in-memory filter, letting a tag of 13 through; this is the last status button, number
    ''' 11.
    ''' </summary>
    Private Sub Button_YBJ_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_YBJ.Click
        Try

            button_is_selected(11)
            ' These bounds, 12 and 14, are the ones the 已办结 radio stores.
            Button_Report_CurrentStatus_High = 14
            Button_Report_CurrentStatus_Low = 12
            Dim Rows() As DataRow, i As Integer
            Dim udt As DataTable
            If Not (dada.Tables(0) Is Nothing) Then
                udt = New DataTable("t2")
                udt = dada.Tables(0).Clone
                Rows = dada.Tables(0).Select("ReportTypeName like '%" & ReportTypeName_Find & "%' and  CurrentStatustag>'" & Button_Report_CurrentStatus_Low & "' and CurrentStatustag<'" & Button_Report_CurrentStatus_High & "' and TestMark='1'")
                For i = 0 To Rows.GetUpperBound(0)
                    udt.ImportRow(Rows(i))
                Next
                FLYSJC_BasicInformationDataGrid.ItemsSource = udt.DefaultView
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
#End Region

#End Region

#Region " 1、建筑物防雷" '--------建筑物防雷

#Region "新建工程综合验收"

    ''' <summary>
    ''' Type buttons set ReportTypeName_Find and bind only the rows whose ReportTypeName contains
    ''' it. They then recompute remaining progress on that copy and recount the eleven status
    ''' counters for the type. The stored type also narrows later status buttons and, through
    ''' Report_CurrentStatus_QB, the counts after a new filter.
    ''' </summary>
    Private Sub Button_XJZH_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_XJZH.Click
        Try
            button_is_selected(12)
            ReportTypeName_Find = "新建工程综合验收"


            If Not (dada.Tables(0) Is Nothing) Then
                Dim udt As New DataTable("t2")
                udt = dada.Tables(0).Clone
                ' This is a substring match, while the counter on this button uses an exact match.
                ' So a type name that only contains 新建工程综合验收 is listed here but not counted there.
                Dim Rows() As DataRow = dada.Tables(0).Select("ReportTypeName like '%" & ReportTypeName_Find & "%' and TestMark='1'")
                Dim i As Integer
                For i = 0 To Rows.GetUpperBound(0)

                    udt.ImportRow(Rows(i))
                Next
                FLYSJC_BasicInformationDataGrid.ItemsSource = udt.DefaultView
            End If

            ' Must follow the binding, because ProgressBar writes into the rows the grid now
            ' shows, which are the copies in udt.
            ProgressBar()

            Report_CurrentStatus_QB()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

#End Region

#Region "专项防雷工程验收"

    ''' <summary>
    ''' Same flow as the 新建工程综合验收 button, for 专项防雷工程验收, highlighting type button 13.
    ''' </summary>
    Private Sub Button_ZXZH_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_ZXZH.Click
        Try
            button_is_selected(13)
            ReportTypeName_Find = "专项防雷工程验收"


            If Not (dada.Tables(0) Is Nothing) Then
                Dim udt As New DataTable("t2")
                udt = dada.Tables(0).Clone
                Dim Rows() As DataRow = dada.Tables(0).Select("ReportTypeName like '%" & ReportTypeName_Find & "%' and TestMark='1'")
                Dim i As Integer
                For i = 0 To Rows.GetUpperBound(0)
                    udt.ImportRow(Rows(i))
                Next
                FLYSJC_BasicInformationDataGrid.ItemsSource = udt.DefaultView
            End If

            ProgressBar()

            Report_CurrentStatus_QB()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
#End Region

#End Region

#Region " 2、建筑塔吊验收"

    ''' <summary>
    ''' Same flow for 建筑塔吊, the last type button (14); the substring match also lists any type whose
    ''' name contains 建筑塔吊.
    ''' </summary>
    Private Sub Button_JZTD_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_JZTD.Click

        Try
            button_is_selected(14)
            ReportTypeName_Find = "建筑塔吊"

            If Not (dada.Tables(0) Is Nothing) Then
                Dim udt As New DataTable("t2")
                udt = dada.Tables(0).Clone
                Dim Rows() As DataRow = dada.Tables(0).Select("ReportTypeName like '%" & ReportTypeName_Find & "%' and TestMark='1'")
                Dim i As Integer
                For i = 0 To Rows.GetUpperBound(0)
                    udt.ImportRow(Rows(i))
                Next
                FLYSJC_BasicInformationDataGrid.ItemsSource = udt.DefaultView
            End If

            ProgressBar()

            Report_CurrentStatus_QB()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try

    End Sub

#End Region


#Region "双击进入防雷装置检测单位流程查看"
    ''' <summary>
    ''' In mode B2 the detail view cannot be opened. A single left click with nothing selected only
    ''' shows a hint to double-click, and a single left click on a selected row does nothing. Any
    ''' other press, such as a left double click or a non-left button, opens the report detail
    ''' dialog for the selected row.
    ''' </summary>
    Private Sub FLYSJC_BasicInformationDataGrid_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles FLYSJC_BasicInformationDataGrid.MouseDown
        Try
            If AuthorizeMode = "B2" Then Exit Sub

            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then


                If FLYSJC_BasicInformationDataGrid.SelectedItems.Count = 0 Then
                    MsgBox("请双击记录进入流程查看页面！", vbInformation, SoftWare_Name)
                    Exit Sub
                End If

            Else


                ' Copies the selected row's type, ItemID, ItemDescribe and SerialNumber into
                ' shared variables before the dialog opens. With no selected row, SelectedItem is
                ' Nothing and these reads throw, which the Catch block reports.
                TJCX_Name(1) = 1
                ReportType = FLYSJC_BasicInformationDataGrid.SelectedItem("ReportTypeName").ToString '报告类别
                TJCX_Name(2) = FLYSJC_BasicInformationDataGrid.SelectedItem("ItemID").ToString
                TJCX_Name(3) = FLYSJC_BasicInformationDataGrid.SelectedItem("ItemDescribe").ToString
                SerialNumber = FLYSJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString


                ' The dialog's frame loads Page_FLYSJC_XJZH.xaml for every row, whatever its
                ' report type. ShowDialog blocks this handler until the window closes.
                Dim window As New Page_FLYSJC_Main_sub1
                Page_FLYSJC_Main_sub.load_type = "新建工程防雷装置综合验收检测报告管理"
                window.Title = "防雷装置验收检测报告管理"
                Page_FLYSJC_Main_sub.is_me = True
                window.WindowState = WindowState.Maximized
                window.MaxHeight = System.Windows.SystemParameters.WorkArea.Height
                window.Frame1.Source = New Uri("Page_FLYSJC_XJZH.xaml", UriKind.Relative)
                window.ShowDialog()
                Page_FLSJSH_Main_sub.is_me = False
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

#End Region

#Region "剩余进度显示"
    ''' <summary>
    ''' For each row in the grid, writes RemainingProgress = (TimeLimit×24 − hours since SubMittime)
    ''' ÷ (TimeLimit×24), the share of the time limit still left when TimeLimit is read as days. For
    ''' example, TimeLimit 5 gives 120 hours; a submission 30 hours ago gives (120 − 30) ÷ 120 =
    ''' 0.75. After the limit has passed, the value is negative. The first row that fails stops the
    ''' loop and shows the error.
    ''' </summary>
    Private Sub ProgressBar()
        Try
            Dim i, n As Integer, drv As DataRowView, dgd As DataGrid
            dgd = FLYSJC_BasicInformationDataGrid
            ' With an empty grid, n is -1 and the loop does not run.
            i = 0 : n = dgd.Items.Count - 1
            drv = Nothing
            For i = 0 To n
                ' Every binding on this page is a DataTable's DefaultView, so each item is a
                ' DataRowView. Writing through the view changes the row of the table currently
                ' bound.
                drv = DirectCast(dgd.Items(i), DataRowView)
                ' DateDiff with DateInterval.Hour counts the hour boundaries between the
                ' submission time and now, so only whole hours reduce the remaining share.
                drv("RemainingProgress") = (drv("TimeLimit") * 24 - DateDiff(DateInterval.Hour, CDate(drv("SubMittime")), Now)) / (drv("TimeLimit") * 24)
            Next i
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误ProgressBar过程：" & ex.Message, vbInformation, SoftWare_Name)
        End Try
    End Sub

#End Region

#Region "退出"
    ''' <summary>
    ''' When the page unloads, it clears the report-type values used by its filters and disposes the
    ''' report viewer's local report.
    ''' </summary>
    Private Sub Page_FLYSJC_BasicInformation_Find_Unloaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        Try
            ReportType = Nothing
            ReportTypeName_Find = Nothing


            ReportViewer.LocalReport.Dispose()

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
#End Region

#Region "   自动宽度"


    ''' <summary>
    ''' Keeps the tab control's top margin one pixel below the wrap panel whenever the panel grows
    ''' or shrinks, for example when its buttons wrap onto another row.
    ''' </summary>
    Private Sub WrapPanel_Main_SizeChanged(sender As Object, e As System.Windows.SizeChangedEventArgs) Handles WrapPanel_Main.SizeChanged
        Try
            TabControl_UnitName.Margin = New Thickness(2, WrapPanel_Main.ActualHeight + 1, 2, 0)

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
#End Region


#Region "展开隐藏"

    ''' <summary>
    ''' Shows or hides the state radio panel, which Page1_Loaded starts collapsed.
    ''' </summary>
    Private Sub Button_State_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_State.Click
        Try
            If WrapPanel_States1.Visibility = Windows.Visibility.Collapsed Then
                WrapPanel_States1.Visibility = Windows.Visibility.Visible
            Else
                WrapPanel_States1.Visibility = Windows.Visibility.Collapsed
            End If


        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub


#End Region


#Region "工程项目名称"

    ''' <summary>
    ''' Column 2's header shows position/total. For example, the third of 40 rows gives 工程名称（3/40）;
    ''' with no selection, SelectedIndex is -1, which gives 0/40.
    ''' </summary>
    Private Sub FLYSJC_BasicInformationDataGrid_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles FLYSJC_BasicInformationDataGrid.SelectionChanged


        Me.FLYSJC_BasicInformationDataGrid.Columns(2).Header = "工程名称（" & (FLYSJC_BasicInformationDataGrid.SelectedIndex + 1) & "/" & FLYSJC_BasicInformationDataGrid.Items.Count & "）"
    End Sub
#End Region


#Region "按钮控制"
    ''' <summary>
    ''' Highlights the button with the given number and resets all the others: 1–11 are the status
    ''' buttons in status order, and 12–14 are the three type buttons. Any other number, such as the
    ''' 0 from Button_Filter_Click, leaves all fourteen in the normal style. FindResource throws if
    ''' a style key is not found, and the exception reaches the caller's Catch block.
    ''' </summary>
    Sub button_is_selected(ByVal number As Integer)
        If number = 1 Then
            Button_SJZLZ.Style = FindResource("buttonstyle_clicked")
        Else
            Button_SJZLZ.Style = FindResource("buttonstyle")


        End If

        If number = 2 Then
            Button_SHWTG.Style = FindResource("buttonstyle_clicked")


        Else
            Button_SHWTG.Style = FindResource("buttonstyle")


        End If

        If number = 3 Then
            Button_DDSH.Style = FindResource("buttonstyle_clicked")


        Else
            Button_DDSH.Style = FindResource("buttonstyle")


        End If

        If number = 4 Then
            Button_PZWTG.Style = FindResource("buttonstyle_clicked")

        Else
            Button_PZWTG.Style = FindResource("buttonstyle")


        End If

        If number = 5 Then
            Button_DDPZ.Style = FindResource("buttonstyle_clicked")


        Else
            Button_DDPZ.Style = FindResource("buttonstyle")


        End If

        If number = 6 Then
            Button_PZYW.Style = FindResource("buttonstyle_clicked")


        Else
            Button_PZYW.Style = FindResource("buttonstyle")


        End If
        If number = 7 Then
            Button_DDDY.Style = FindResource("buttonstyle_clicked")


        Else
            Button_DDDY.Style = FindResource("buttonstyle")


        End If

        If number = 8 Then
            Button_DYYW.Style = FindResource("buttonstyle_clicked")


        Else
            Button_DYYW.Style = FindResource("buttonstyle")

        End If

        If number = 9 Then
            Button_DDQZGZ.Style = FindResource("buttonstyle_clicked")


        Else
            Button_DDQZGZ.Style = FindResource("buttonstyle")

        End If

        If number = 10 Then
            Button_DDYHLQ.Style = FindResource("buttonstyle_clicked")


        Else
            Button_DDYHLQ.Style = FindResource("buttonstyle")
        End If


        If number = 11 Then
            Button_YBJ.Style = FindResource("buttonstyle_clicked")


        Else
            Button_YBJ.Style = FindResource("buttonstyle")
        End If

        If number = 12 Then
            Button_XJZH.Style = FindResource("buttonstyle_clicked")

        Else
            Button_XJZH.Style = FindResource("buttonstyle")
        End If

        If number = 13 Then
            Button_ZXZH.Style = FindResource("buttonstyle_clicked")

        Else
            Button_ZXZH.Style = FindResource("buttonstyle")

        End If

        If number = 14 Then
            Button_JZTD.Style = FindResource("buttonstyle_clicked")

        Else
            Button_JZTD.Style = FindResource("buttonstyle")


        End If
    End Sub
#End Region


#End Region

End Class
