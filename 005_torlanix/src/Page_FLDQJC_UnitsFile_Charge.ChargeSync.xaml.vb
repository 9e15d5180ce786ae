' Synchronizes per-unit charge records for the year typed in TextBox_Year, copying data from
' FLDQJC_BasicInformation into FLDQJC_UnitsFile_Charge when Button_sync is clicked. The handler
' lists the distinct UnitIDs with TestMark above zero, then looks up each unit's distinct
' TestPopedom values. A unit with several popedoms gets one charge row per popedom; any other unit
' gets a single row keyed by unit and year. Each row totals TestCost_Account, joins site names and
' counts reports, then is inserted when no charge row exists or updated when exactly one does. All
' SQL is built as text, with user-derived values passed through EscapeQuotes and global_sql
' appended to every query's filter.
Imports C1.WPF
Imports C1.WPF.DataGrid
Imports System.Windows
Imports System.Windows.Media.Animation
Imports MapInfo.Data
Imports MapInfo.Geometry
Imports System.Data.SqlClient

Partial Public Class Page_FLDQJC_UnitsFile_Charge
    Inherits System.Windows.Controls.Page
    ''' <summary>
    ''' Runs the whole sync in one pass and reports the outcome by message box. A duplicate charge
    ''' row stops the run and shows the duplicates for editing. Rows already inserted or updated for
    ''' earlier units stay written, because no transaction wraps the loop. Any exception is caught
    ''' at the bottom and shown.
    ''' </summary>
    Private Sub Button_sync_Click(sender As Object, e As RoutedEventArgs) Handles Button_sync.Click
        Try
            Dim loop_index As Integer
            Dim Loop_by_UnitID As Integer = 1
            Dim loop_index_Current As Integer = 0
            Dim Charge_txtMsg As String = ""
            ' Charge_* receives the row count of the most recent FLDQJC_UnitsFile_Charge lookup,
            ' and that count picks insert, update or the duplicate warning. The daSet_for_* and
            ' popedom_* pairs are kept apart so later queries don't overwrite that count before it
            ' is tested.
            Dim Charge_txtAffectRows As Integer = 0
            Dim daSet_for_txtMsg As String = ""
            Dim daSet_for_txtAffectRows As Integer = 0
            Dim popedom_txtMsg As String = ""
            Dim popedom_txtAffectRows As Integer = 0
            Dim unitname As String = ""
            Dim unitid As String = ""
            Dim TestPopedom As String = ""
            Dim TestCost As Double = 0
            Dim Test_Year_Send As String = ""
            Dim MaxTestDate As String = ""
            Dim CurrentStatus As String = ""
            Dim CurrentStatus_Name As String = ""
            Dim report_number As Integer = 0
            Dim Industry_Type As String = ""
            ' Despite its name, this builds the site-name list that is written to the sitename
            ' column, not a cost. It must be emptied after each unit or popedom, or names from one
            ' record would carry into the next.
            Dim ReceivableCost As String = ""
            Dim popedomSet As New DataSet
            ' Gets every distinct UnitID tested in the chosen year with TestMark above zero. The
            ' code relies on EXE_SQL_CAL filling txtAffectRows with the row count, and that count
            ' bounds the main loop below.
            daSet = the_svc.EXE_SQL_CAL("", "select distinct UnitID  FROM FLDQJC_BasicInformation where year(testdate)='" & EscapeQuotes(TextBox_Year.Text) & "' and TestMark>0" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            ' Sets the progress total from the unit count minus one.
            Loop_by_UnitID = txtAffectRows - 1

            Dim wnd As New Class_Progress_list_CYVEVAN("", "", 60, "正在同步收费信息，请耐心等待。。。")
            wnd.Start()
            ' With exactly one unit the total would be 0, so it is raised to 1; the progress
            ' window is never handed a zero total.
            If Loop_by_UnitID = 0 Then
                Loop_by_UnitID = 1
            End If
            ' per2 and per1 are shared fields of the progress class. per2 is set once here, and
            ' per1 is advanced after each unit finishes.
            Class_Progress_list_CYVEVAN.per2 = Loop_by_UnitID
            For loop_index = 0 To txtAffectRows - 1
                ' Distinct popedoms for this unit in the year. The count returned in
                ' popedom_txtAffectRows decides which branch handles the unit.
                popedomSet = the_svc.EXE_SQL_CAL("", "select  DISTINCT TestPopedom  FROM FLDQJC_BasicInformation where year(testdate)='" + EscapeQuotes(TextBox_Year.Text) + "' and unitid='" + EscapeQuotes(daSet.Tables(0).Rows(loop_index).Item("UnitID").ToString) + "' " & " and TestMark>0" & global_sql, popedom_txtMsg, popedom_txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ' More than one popedom: each popedom is synced as its own charge row. Otherwise
                ' the else branch syncs the unit as a single row and matches existing charge rows
                ' by unit and year only.
                If popedom_txtAffectRows > 1 Then
                    For i = 0 To popedom_txtAffectRows - 1
                        ' Only the row count matters here, since the result is discarded.
                        ' Charge_txtAffectRows then holds how many charge rows already exist for
                        ' this unit, year and popedom.
                        the_svc.EXE_SQL_CAL("", "select *   FROM FLDQJC_UnitsFile_Charge where Test_Year='" + EscapeQuotes(TextBox_Year.Text) + "' and unitid='" + EscapeQuotes(daSet.Tables(0).Rows(loop_index).Item("UnitID").ToString) + "' and testpopedom='" & EscapeQuotes(popedomSet.Tables(0).Rows(i).Item("TestPopedom").ToString) & "'" & global_sql, Charge_txtMsg, Charge_txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        ' Fetches this popedom's tested records, whose costs and site names are
                        ' summed below. Its count goes into daSet_for_txtAffectRows, which keeps
                        ' the charge count from the line above intact.
                        daSet_for = the_svc.EXE_SQL_CAL("", "select *  FROM FLDQJC_BasicInformation where year(testdate)='" + EscapeQuotes(TextBox_Year.Text) + "' and unitid='" + EscapeQuotes(daSet.Tables(0).Rows(loop_index).Item("UnitID").ToString) + "' and testpopedom='" & EscapeQuotes(popedomSet.Tables(0).Rows(i).Item("TestPopedom").ToString) & "' " & " and TestMark>0" & global_sql, daSet_for_txtMsg, daSet_for_txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        ' A popedom that is blank or DBNull gets no charge row of its own.
                        If popedomSet.Tables(0).Rows(i).Item("TestPopedom").ToString = "" Or IsDBNull(popedomSet.Tables(0).Rows(i).Item("TestPopedom")) Then Continue For
                        ' The report count is the number of tested records found for this popedom.
                        report_number = daSet_for_txtAffectRows
                        TestCost = 0
                        ' Example: two records with TestCost_Account 100 and 250.5 and sitenames A
                        ' and B give TestCost 350.5, site list "A、B" and report_number 2. A blank
                        ' or non-numeric cost makes Double.Parse throw, which ends the run in the
                        ' Catch below.
                        For j = 0 To daSet_for_txtAffectRows - 1
                            TestCost += Double.Parse(daSet_for.Tables(0).Rows(j).Item("TestCost_Account").ToString)
                            If j = 0 Then
                                ReceivableCost += daSet_for.Tables(0).Rows(j).Item("sitename").ToString
                            Else
                                ReceivableCost += "、" & daSet_for.Tables(0).Rows(j).Item("sitename").ToString
                            End If
                        Next
                        ' No charge row exists yet, so a new one is inserted. Name, id and popedom
                        ' come from the first tested record.
                        If Charge_txtAffectRows = 0 Then
                            unitname = daSet_for.Tables(0).Rows(0).Item("unitname").ToString
                            unitid = daSet_for.Tables(0).Rows(0).Item("unitid").ToString
                            TestPopedom = daSet_for.Tables(0).Rows(0).Item("TestPopedom").ToString
                            Test_Year_Send = TextBox_Year.Text
                            ' Reads status and industry from the unit's records sorted ascending
                            ' by CurrentStatusTag, so Rows(0) carries the lowest tag. This query
                            ' is not narrowed to the popedom. It reuses Charge_txtAffectRows,
                            ' which is no longer needed in this branch.
                            daSet_for = the_svc.EXE_SQL_CAL("", "select *   FROM FLDQJC_BasicInformation where year(testdate)='" + EscapeQuotes(TextBox_Year.Text) + "' and unitid='" + EscapeQuotes(daSet.Tables(0).Rows(loop_index).Item("UnitID").ToString) + "' " & " and TestMark>0 " & global_sql + "  order by CurrentStatusTag", Charge_txtMsg, Charge_txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                            CurrentStatus = daSet_for.Tables(0).Rows(0).Item("CurrentStatusTag").ToString
                            CurrentStatus_Name = daSet_for.Tables(0).Rows(0).Item("CurrentStatus").ToString
                            Industry_Type = daSet_for.Tables(0).Rows(0).Item("Industry_Type").ToString
                            ' Sorted ascending by testdate, so Rows(0) holds the earliest TestDate
                            ' for the unit, despite the variable's name.
                            daSet_for = the_svc.EXE_SQL_CAL("", "select *   FROM FLDQJC_BasicInformation where year(testdate)='" + EscapeQuotes(TextBox_Year.Text) + "' and unitid='" + EscapeQuotes(daSet.Tables(0).Rows(loop_index).Item("UnitID").ToString) + "' " & " and TestMark>0 " & global_sql + " order by testdate", Charge_txtMsg, Charge_txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                            MaxTestDate = daSet_for.Tables(0).Rows(0).Item("TestDate").ToString
                            ' On insert, AdjustCost and ReceivableCost both get the computed
                            ' TestCost, and sitename gets the joined site list. CDate must be able
                            ' to parse the stored TestDate text, or the call throws and the Catch
                            ' reports it.
                            the_svc.EXE_SQL_CAL("", "insert into FLDQJC_UnitsFile_Charge (unitname,unitid,TestPopedom,AdjustCost,test_year,DetectionUnit,DetectionUnit_Code,CurrentStatus,TestDate,ReceivableCost,report_number,CurrentStatus_name,Industry_Type,sitename,LicenseNumber) values('" & EscapeQuotes(unitname) & "','" & EscapeQuotes(unitid) & "','" & EscapeQuotes(TestPopedom) & "','" & TestCost.ToString & "','" & EscapeQuotes(Test_Year_Send) & "','" & SYS_DBConnection.DetectionUnit & "','" & SYS_DBConnection.DetectionUnit_Code & "','" & EscapeQuotes(CurrentStatus) & "','" & Format(CDate(MaxTestDate), "yyyy-MM-dd HH:mm:ss") & "','" & TestCost.ToString & "','" & report_number.ToString & "','" & EscapeQuotes(CurrentStatus_Name) & "','" & EscapeQuotes(Industry_Type) & "','" & EscapeQuotes(ReceivableCost) & "','" & LicenseNumber & "')", Charge_txtMsg, Charge_txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        ElseIf Charge_txtAffectRows > 1 Then
                            ' Two or more charge rows match, so the run stops. The progress window
                            ' is closed before the modal warning, which names the unit and asks
                            ' for the redundant records to be deleted before syncing again.
                            wnd.Sstop()
                            MsgBox("（" & daSet_for.Tables(0).Rows(0).Item("unitname").ToString & "） 此单位信息有冗余记录，请删除冗余记录后重新同步！", vbInformation, "警告")
                            ' Loads every charge row for this detection unit code. The next lines
                            ' narrow it in memory to the offending unit and year.
                            UFChange_Basic = the_svc.EXE_SQL_CAL("", "Select * From FLDQJC_UnitsFile_Charge Where DetectionUnit_Code = '" & SYS_DBConnection.DetectionUnit_Code & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                            If UFChange_Basic.Tables(0) IsNot Nothing Then
                                Dim daSet_UnitRedundancy As New DataSet
                                Dim daSet_UnitRedundancy_table As New DataTable("t2")
                                ' Clone copies only the schema, so the imported rows fit the bound
                                ' grid columns.
                                daSet_UnitRedundancy_table = UFChange_Basic.Tables(0).Clone 'result dataset should have same schema with mainTable
                                ' DataTable.Select uses its own filter syntax, where a doubled
                                ' quote also escapes a quote. That is why EscapeQuotes is used
                                ' here as well.
                                Dim foundRow() As DataRow = UFChange_Basic.Tables(0).Select("UnitID = '" & EscapeQuotes(daSet_for.Tables(0).Rows(0).Item("unitid").ToString) & "' and Test_Year='" & EscapeQuotes(TextBox_Year.Text) & "'")
                                For K = 0 To foundRow.GetUpperBound(0)
                                    daSet_UnitRedundancy_table.ImportRow(foundRow(K))
                                Next K
                                ' The grid and the detail panels share one DefaultView, so
                                ' selecting row 0 fills the panels with the first duplicate.
                                FLDQJC_UnitsFile_ChargeDataGrid.ItemsSource = daSet_UnitRedundancy_table.DefaultView
                                GridChange.DataContext = daSet_UnitRedundancy_table.DefaultView
                                WrapPanel14.DataContext = daSet_UnitRedundancy_table.DefaultView
                                Grid3.DataContext = daSet_UnitRedundancy_table.DefaultView
                                WrapPanel_UnitsFile_Cost.DataContext = daSet_UnitRedundancy_table.DefaultView
                                FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex = 0
                            End If
                            Me.TabItem1.Focus()
                            ' Leaves without PopulateGrid, so the duplicate rows stay on screen
                            ' for the user to delete.
                            Exit Sub
                        ElseIf Charge_txtAffectRows = -1 Then
                            MsgBox("统计异常！")
                        Else
                            ' Same status and date lookups as the insert path, but narrowed to
                            ' this popedom.
                            daSet_for = the_svc.EXE_SQL_CAL("", "select *   FROM FLDQJC_BasicInformation where year(testdate)='" + EscapeQuotes(TextBox_Year.Text) + "' and unitid='" + EscapeQuotes(daSet.Tables(0).Rows(loop_index).Item("UnitID").ToString) + "' " & " and testpopedom='" & EscapeQuotes(popedomSet.Tables(0).Rows(i).Item("TestPopedom").ToString) & "' " & " and TestMark>0 " & global_sql + " order by CurrentStatusTag", Charge_txtMsg, Charge_txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                            CurrentStatus = daSet_for.Tables(0).Rows(0).Item("CurrentStatusTag").ToString
                            CurrentStatus_Name = daSet_for.Tables(0).Rows(0).Item("CurrentStatus").ToString
                            Industry_Type = daSet_for.Tables(0).Rows(0).Item("Industry_Type").ToString
                            daSet_for = the_svc.EXE_SQL_CAL("", "select *   FROM FLDQJC_BasicInformation where year(testdate)='" + EscapeQuotes(TextBox_Year.Text) + "' and unitid='" + EscapeQuotes(daSet.Tables(0).Rows(loop_index).Item("UnitID").ToString) + "' " & " and testpopedom='" & EscapeQuotes(popedomSet.Tables(0).Rows(i).Item("TestPopedom").ToString) & "' " & " and TestMark>0 " & global_sql + " order by testdate", Charge_txtMsg, Charge_txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                            MaxTestDate = daSet_for.Tables(0).Rows(0).Item("TestDate").ToString
                            ' Re-reads the existing charge row so its ReceivableCost and
                            ' AdjustCost can be checked before they are overwritten.
                            daSet_for = the_svc.EXE_SQL_CAL("", "select *   FROM FLDQJC_UnitsFile_Charge where Test_Year='" + EscapeQuotes(TextBox_Year.Text) + "' and unitid='" + EscapeQuotes(daSet.Tables(0).Rows(loop_index).Item("UnitID").ToString) + "' " & " and testpopedom='" & EscapeQuotes(popedomSet.Tables(0).Rows(i).Item("TestPopedom").ToString) & "' " & global_sql + " order by testdate", Charge_txtMsg, Charge_txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                            ' An existing ReceivableCost is left untouched; only AdjustCost and
                            ' the descriptive fields are refreshed.
                            If Not IsDBNull(daSet_for.Tables(0).Rows(0).Item("ReceivableCost")) Then
                                the_svc.EXE_SQL_CAL("", "update FLDQJC_UnitsFile_Charge set AdjustCost='" & TestCost.ToString & "',CurrentStatus='" & EscapeQuotes(CurrentStatus) & "',TestDate='" & Format(CDate(MaxTestDate), "yyyy-MM-dd HH:mm:ss") & "',report_number='" & report_number.ToString & "',CurrentStatus_name='" & EscapeQuotes(CurrentStatus_Name) & "',Industry_Type='" & EscapeQuotes(Industry_Type) & "',sitename='" & EscapeQuotes(ReceivableCost) & "'  where unitid='" & EscapeQuotes(daSet.Tables(0).Rows(loop_index).Item("UnitID").ToString) & "' and Test_Year='" + EscapeQuotes(TextBox_Year.Text) + "'  and testpopedom='" & EscapeQuotes(popedomSet.Tables(0).Rows(i).Item("TestPopedom").ToString) & "'" & global_sql, Charge_txtMsg, Charge_txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                            Else
                                ' When ReceivableCost is DBNull, it is seeded from the row's
                                ' previous AdjustCost, read before this statement replaces
                                ' AdjustCost with the new total.
                                the_svc.EXE_SQL_CAL("", "update FLDQJC_UnitsFile_Charge set AdjustCost='" & TestCost.ToString & "',CurrentStatus='" & EscapeQuotes(CurrentStatus) & "',TestDate='" & Format(CDate(MaxTestDate), "yyyy-MM-dd HH:mm:ss") & "',ReceivableCost='" & EscapeQuotes(daSet_for.Tables(0).Rows(0).Item("AdjustCost").ToString) & "',report_number='" & report_number.ToString & "',CurrentStatus_name='" & EscapeQuotes(CurrentStatus_Name) & "',Industry_Type='" & EscapeQuotes(Industry_Type) & "',sitename='" & EscapeQuotes(ReceivableCost) & "'  where unitid='" & EscapeQuotes(daSet.Tables(0).Rows(loop_index).Item("UnitID").ToString) & "' and Test_Year='" + EscapeQuotes(TextBox_Year.Text) + "' and testpopedom='" & EscapeQuotes(popedomSet.Tables(0).Rows(i).Item("TestPopedom").ToString) & "'" & global_sql, Charge_txtMsg, Charge_txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                            End If

                        End If
                        ' Clears the site list so the next popedom starts empty.
                        ReceivableCost = ""
                    Next
                    ' Progress advances once per unit, after all of the unit's popedoms are done.
                    loop_index_Current += 1
                    Class_Progress_list_CYVEVAN.per1 = loop_index_Current
                Else
                    ' Single-popedom or no-popedom unit: counts existing charge rows by unit and
                    ' year only, so they are matched regardless of popedom.
                    the_svc.EXE_SQL_CAL("", "select *   FROM FLDQJC_UnitsFile_Charge where Test_Year='" + EscapeQuotes(TextBox_Year.Text) + "' and unitid='" + EscapeQuotes(daSet.Tables(0).Rows(loop_index).Item("UnitID").ToString) + "'" & global_sql, Charge_txtMsg, Charge_txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    ' Fetches all the unit's tested records for the year, which are summed the
                    ' same way as in the per-popedom branch.
                    daSet_for = the_svc.EXE_SQL_CAL("", "select *  FROM FLDQJC_BasicInformation where year(testdate)='" + EscapeQuotes(TextBox_Year.Text) + "' and unitid='" + EscapeQuotes(daSet.Tables(0).Rows(loop_index).Item("UnitID").ToString) + "' " & " and TestMark>0" & global_sql, daSet_for_txtMsg, daSet_for_txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    report_number = daSet_for_txtAffectRows
                    TestCost = 0
                    For j = 0 To daSet_for_txtAffectRows - 1
                        TestCost += Double.Parse(daSet_for.Tables(0).Rows(j).Item("TestCost_Account").ToString)
                        If j = 0 Then
                            ReceivableCost += daSet_for.Tables(0).Rows(j).Item("sitename").ToString
                        Else
                            ReceivableCost += "、" & daSet_for.Tables(0).Rows(j).Item("sitename").ToString
                        End If
                    Next
                    ' Here zero and -1 both lead to an insert, unlike the per-popedom branch,
                    ' where -1 only shows an error.
                    If Charge_txtAffectRows <= 0 Then
                        unitname = daSet_for.Tables(0).Rows(0).Item("unitname").ToString
                        unitid = daSet_for.Tables(0).Rows(0).Item("unitid").ToString
                        ' TestPopedom is taken from the first record and may be empty for a unit
                        ' without one.
                        TestPopedom = daSet_for.Tables(0).Rows(0).Item("TestPopedom").ToString
                        Test_Year_Send = TextBox_Year.Text
                        daSet_for = the_svc.EXE_SQL_CAL("", "select *   FROM FLDQJC_BasicInformation where year(testdate)='" + EscapeQuotes(TextBox_Year.Text) + "' and unitid='" + EscapeQuotes(daSet.Tables(0).Rows(loop_index).Item("UnitID").ToString) + "' " & " and TestMark>0 " & global_sql + " order by CurrentStatusTag", Charge_txtMsg, Charge_txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        CurrentStatus = daSet_for.Tables(0).Rows(0).Item("CurrentStatusTag").ToString
                        CurrentStatus_Name = daSet_for.Tables(0).Rows(0).Item("CurrentStatus").ToString
                        Industry_Type = daSet_for.Tables(0).Rows(0).Item("Industry_Type").ToString
                        daSet_for = the_svc.EXE_SQL_CAL("", "select *   FROM FLDQJC_BasicInformation where year(testdate)='" + EscapeQuotes(TextBox_Year.Text) + "' and unitid='" + EscapeQuotes(daSet.Tables(0).Rows(loop_index).Item("UnitID").ToString) + "' " & " and TestMark>0 " & global_sql + " order by testdate", Charge_txtMsg, Charge_txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        MaxTestDate = daSet_for.Tables(0).Rows(0).Item("TestDate").ToString
                        ' Same insert layout as the per-popedom branch: AdjustCost and
                        ' ReceivableCost both get TestCost, and sitename gets the joined names.
                        the_svc.EXE_SQL_CAL("", "insert into FLDQJC_UnitsFile_Charge (unitname,unitid,TestPopedom,AdjustCost,test_year,DetectionUnit,DetectionUnit_Code,CurrentStatus,TestDate,ReceivableCost,report_number,CurrentStatus_name,Industry_Type,sitename,LicenseNumber) values('" & EscapeQuotes(unitname) & "','" & EscapeQuotes(unitid) & "','" & EscapeQuotes(TestPopedom) & "','" & TestCost.ToString & "','" & EscapeQuotes(Test_Year_Send) & "','" & SYS_DBConnection.DetectionUnit & "','" & SYS_DBConnection.DetectionUnit_Code & "','" & EscapeQuotes(CurrentStatus) & "','" & Format(CDate(MaxTestDate), "yyyy-MM-dd HH:mm:ss") & "','" & TestCost.ToString & "','" & report_number.ToString & "','" & EscapeQuotes(CurrentStatus_Name) & "','" & EscapeQuotes(Industry_Type) & "','" & EscapeQuotes(ReceivableCost) & "','" & LicenseNumber & "')", Charge_txtMsg, Charge_txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    ElseIf Charge_txtAffectRows > 1 Then
                        ' Same duplicate handling as above, at unit level.
                        wnd.Sstop()
                        MsgBox("（" & daSet_for.Tables(0).Rows(0).Item("unitname").ToString & "） 此单位信息有冗余记录，请删除冗余记录后重新同步！", vbInformation, "警告")
                        ' Reuses txtAffectRows, which bounds the main loop. This is harmless only
                        ' because the method exits just after.
                        UFChange_Basic = the_svc.EXE_SQL_CAL("", "Select * From FLDQJC_UnitsFile_Charge Where DetectionUnit_Code = '" & SYS_DBConnection.DetectionUnit_Code & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        If UFChange_Basic.Tables(0) IsNot Nothing Then
                            Dim daSet_UnitRedundancy As New DataSet
                            Dim daSet_UnitRedundancy_table As New DataTable("t2")
                            daSet_UnitRedundancy_table = UFChange_Basic.Tables(0).Clone 'result dataset should have same schema with mainTable
                            ' Filters on UnitID and Test_Year only, so every charge row of the
                            ' unit for the year is shown.
                            Dim foundRow() As DataRow = UFChange_Basic.Tables(0).Select("UnitID = '" & EscapeQuotes(daSet_for.Tables(0).Rows(0).Item("unitid").ToString) & "' and Test_Year='" & EscapeQuotes(TextBox_Year.Text) & "'")
                            For K = 0 To foundRow.GetUpperBound(0)
                                daSet_UnitRedundancy_table.ImportRow(foundRow(K))
                            Next K
                            FLDQJC_UnitsFile_ChargeDataGrid.ItemsSource = daSet_UnitRedundancy_table.DefaultView
                            GridChange.DataContext = daSet_UnitRedundancy_table.DefaultView
                            WrapPanel14.DataContext = daSet_UnitRedundancy_table.DefaultView
                            Grid3.DataContext = daSet_UnitRedundancy_table.DefaultView
                            WrapPanel_UnitsFile_Cost.DataContext = daSet_UnitRedundancy_table.DefaultView
                            FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex = 0
                        End If
                        Me.TabItem1.Focus()
                        Exit Sub
                    Else
                        daSet_for = the_svc.EXE_SQL_CAL("", "select *   FROM FLDQJC_BasicInformation where year(testdate)='" + EscapeQuotes(TextBox_Year.Text) + "' and unitid='" + EscapeQuotes(daSet.Tables(0).Rows(loop_index).Item("UnitID").ToString) + "' " & " and TestMark>0 " & global_sql + "  order by CurrentStatusTag", Charge_txtMsg, Charge_txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        CurrentStatus = daSet_for.Tables(0).Rows(0).Item("CurrentStatusTag").ToString
                        CurrentStatus_Name = daSet_for.Tables(0).Rows(0).Item("CurrentStatus").ToString
                        Industry_Type = daSet_for.Tables(0).Rows(0).Item("Industry_Type").ToString
                        daSet_for = the_svc.EXE_SQL_CAL("", "select *   FROM FLDQJC_BasicInformation where year(testdate)='" + EscapeQuotes(TextBox_Year.Text) + "' and unitid='" + EscapeQuotes(daSet.Tables(0).Rows(loop_index).Item("UnitID").ToString) + "' " & " and TestMark>0 " & global_sql + " order by testdate", Charge_txtMsg, Charge_txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        MaxTestDate = daSet_for.Tables(0).Rows(0).Item("TestDate").ToString
                        ' Re-reads the existing row before the update, so its old AdjustCost can
                        ' seed a missing ReceivableCost.
                        daSet_for = the_svc.EXE_SQL_CAL("", "select *   FROM FLDQJC_UnitsFile_Charge where Test_Year='" + EscapeQuotes(TextBox_Year.Text) + "' and unitid='" + EscapeQuotes(daSet.Tables(0).Rows(loop_index).Item("UnitID").ToString) + "' " & global_sql + " order by testdate", Charge_txtMsg, Charge_txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        If Not IsDBNull(daSet_for.Tables(0).Rows(0).Item("ReceivableCost")) Then
                            ' The WHERE clause matches by unit and year without popedom, so it
                            ' reaches whatever single charge row the count found.
                            the_svc.EXE_SQL_CAL("", "update FLDQJC_UnitsFile_Charge set AdjustCost='" & TestCost.ToString & "',CurrentStatus='" & EscapeQuotes(CurrentStatus) & "',TestDate='" & Format(CDate(MaxTestDate), "yyyy-MM-dd HH:mm:ss") & "',report_number='" & report_number.ToString & "',CurrentStatus_name='" & EscapeQuotes(CurrentStatus_Name) & "',Industry_Type='" & EscapeQuotes(Industry_Type) & "',sitename='" & EscapeQuotes(ReceivableCost) & "'  where unitid='" & EscapeQuotes(daSet.Tables(0).Rows(loop_index).Item("UnitID").ToString) & "' and Test_Year='" + EscapeQuotes(TextBox_Year.Text) & "'" & global_sql, Charge_txtMsg, Charge_txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        Else
                            ' Seeds a missing ReceivableCost from the prior AdjustCost, the same
                            ' rule as the per-popedom update.
                            the_svc.EXE_SQL_CAL("", "update FLDQJC_UnitsFile_Charge set AdjustCost='" & TestCost.ToString & "',CurrentStatus='" & EscapeQuotes(CurrentStatus) & "',TestDate='" & Format(CDate(MaxTestDate), "yyyy-MM-dd HH:mm:ss") & "',ReceivableCost='" & EscapeQuotes(daSet_for.Tables(0).Rows(0).Item("AdjustCost").ToString) & "',report_number='" & report_number.ToString & "',CurrentStatus_name='" & EscapeQuotes(CurrentStatus_Name) & "',Industry_Type='" & EscapeQuotes(Industry_Type) & "',sitename='" & EscapeQuotes(ReceivableCost) & "'  where unitid='" & EscapeQuotes(daSet.Tables(0).Rows(loop_index).Item("UnitID").ToString) & "' and Test_Year='" + EscapeQuotes(TextBox_Year.Text) & "'" & global_sql, Charge_txtMsg, Charge_txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        End If

                    End If

                    loop_index_Current += 1
                    Class_Progress_list_CYVEVAN.per1 = loop_index_Current
                End If
                ' Cleared again at the end of each unit, covering the single-row branch, which has
                ' no reset of its own.
                ReceivableCost = ""
            Next
            ' Runs only after every unit is synced without a duplicate stop, and is called before
            ' the progress window closes.
            PopulateGrid(True)
            wnd.Sstop()
            MsgBox("同步完成！", vbInformation, "提示")
        Catch ex As Exception
            ' Resets the cursor and shows the exception message titled with the software name.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL or DataTable.Select
    ''' literal; for example, it's becomes it''s. Nothing comes back as an empty string, so callers
    ''' can pass unchecked text.
    ''' </summary>
    Private Shared Function EscapeQuotes(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function

End Class
