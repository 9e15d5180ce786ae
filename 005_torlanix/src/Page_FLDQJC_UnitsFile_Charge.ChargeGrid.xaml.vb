' Builds a charge statistics report for a date range and shows it in C1FlexGrid1, either as a
' per-department summary or as a per-record detail list. The mode comes from ComboBox3, the range
' from TextBox_Find1 and TextBox_Find2, and the department filter from ComboBox_Filter_3. Each
' query goes through the_svc.EXE_SQL_CAL, and the code then reads the shared daSet and
' txtAffectRows fields, so each section depends on the call just before it. Rows are collected
' into the shared The_News_Table, which is bound to the grid only at the end, under a merged
' two-row header. In summary mode, a null amount stops the report and loads that unit's records
' into the editing controls on TabItem1 instead.
Imports System
Imports System.Linq
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports System.Windows.Media.Animation
Imports System.Windows.Controls.Primitives

Imports System.Data.SqlClient


Imports C1.WPF
Imports C1.WPF.FlexGrid
Imports C1.WPF.Excel
Imports C1.WPF.Pdf
Imports C1.WPF.C1Chart

Imports System.Windows.Threading


Partial Public Class Page_FLDQJC_UnitsFile_Charge
    Inherits Page


    ''' <summary>
    ''' Rebuilds The_News_Table and the grid headers on every call, so it can be run again after the
    ''' filters change. The summary branch ends with Exit Sub, so each call produces exactly one of
    ''' the two layouts.
    ''' </summary>
    Private Sub PopulateGrid(ByVal bound As Boolean)

        ' Any exception ends up in the Catch below, including a CDate failure when a date box
        ' holds text that cannot be read as a date. The grid then keeps whatever it showed before.
        Try

            ' Only the exact text "汇总表" selects the per-department summary. Any other value of
            ' ComboBox3 falls through to the detail list further down.
            If ComboBox3.Text = "汇总表" Then

                ' A new table is created here so columns from a previous run, in either layout,
                ' are not carried over.
                The_News_Table = New DataTable("t1")
                The_News_Table.Clear()
                '
                Dim total_ReportNumber_c_all As Double
                Dim total_CheckedUnitCompany_c_all As Double
                Dim total_AdjustCost_c_all As Double


                Dim total_ReportNumber_c_Ed_all As Double
                Dim total_CheckedUnitCompany_c_Ed_all As Double

                Dim total_ReceiptsCost_all As Double
                Dim total_UnqualifiedUnits_all As Double
                Dim total_difference_all As Double

                Dim total_ReceivableCost_c_all As Double

                '
                Dim temp_rows As DataRow
                ' Slots 1 to 11 hold the columns. All are String, so counts and amounts are stored
                ' as text and parsed back with Double.Parse when the 合计 row is totalled.
                Dim col(11) As DataColumn
                col(1) = New DataColumn("序号", System.Type.GetType("System.String"))
                col(2) = New DataColumn("部门", System.Type.GetType("System.String"))
                col(3) = New DataColumn("检测单位数", System.Type.GetType("System.String"))
                col(4) = New DataColumn("报告份数", System.Type.GetType("System.String"))
                col(5) = New DataColumn("核算款", System.Type.GetType("System.String"))
                col(6) = New DataColumn("应收款", System.Type.GetType("System.String"))
                col(7) = New DataColumn("交款单位数", System.Type.GetType("System.String"))
                col(8) = New DataColumn("交款报告份数", System.Type.GetType("System.String"))
                col(9) = New DataColumn("实收款", System.Type.GetType("System.String"))
                col(10) = New DataColumn("欠款单位数", System.Type.GetType("System.String"))
                col(11) = New DataColumn("欠款金额", System.Type.GetType("System.String"))


                ' The order in which columns are added sets the grid column order. It must match
                ' itemList below, because header row 1 is filled by column index.
                For i As Integer = 1 To 11
                    The_News_Table.Columns.Add(col(i))
                Next

                Dim sql_1 As String
                Dim sql As String
                Dim global_sql As String

                ' Both ends of the TestDate range are inclusive and sent as yyyy-MM-dd text. Every
                ' department query below appends this same clause.
                sql_1 = " and TestDate>='" + CDate(TextBox_Find1.Text).ToString("yyyy-MM-dd") + "' and TestDate<='" + CDate(TextBox_Find2.Text).ToString("yyyy-MM-dd") + "'"
                sql = " and chargesdate>='" + CDate(TextBox_Find1.Text).ToString("yyyy-MM-dd") + "' and chargesdate<='" + CDate(TextBox_Find2.Text).ToString("yyyy-MM-dd") + "'"


                ' One pass per row of Basic_Department.Tables(0). Each pass that is not skipped
                ' adds one row to The_News_Table.
                For C1_for = 0 To Basic_Department.Tables(0).Rows.Count - 1

                    '选定部门时（即功能2中选定专项检测或者功能3中选定部门时），其他部门的统计不显示
                    If ComboBox_Filter_3.Text = "全部" Then
                    ElseIf Basic_Department.Tables(0).Rows(C1_for).Item("DepartmentName").ToString <> ComboBox_Filter_3.Text Then
                        ' The empty "全部" branch lets every department through. With any other
                        ' filter text, only the department whose DepartmentName equals it gets a
                        ' row, and all the others are skipped.
                        Continue For
                    End If

                    ' Each cell of this row is filled from a separate query on
                    ' FLDQJC_UnitsFile_Charge for this department. The row is added only after
                    ' every section has finished without taking the exit path.
                    temp_rows = The_News_Table.NewRow

                    If ComboBox_Filter_3.Text = "全部" Then
                        ' Numbering follows the department's position in Basic_Department. For
                        ' example, the third department gets "3".
                        temp_rows.Item("序号") = (C1_for + 1).ToString
                    Else
                        ' With one department selected there is only one data row, so it is
                        ' numbered "1".
                        temp_rows.Item("序号") = "1"
                    End If

                    temp_rows.Item("部门") = Basic_Department.Tables(0).Rows(C1_for).Item("DepartmentName").ToString

                    global_sql = "select * FROM FLDQJC_UnitsFile_Charge where TestPopedom='" +
                                SqlLiteral(Basic_Department.Tables(0).Rows(C1_for).Item("DepartmentName")) + "' " + sql_1 + MainModule.global_sql

                    '检测单位数
                    daSet = the_svc.EXE_SQL_CAL("", "select * FROM FLDQJC_UnitsFile_Charge where TestPopedom='" +
                                SqlLiteral(Basic_Department.Tables(0).Rows(C1_for).Item("DepartmentName")) + "' " + sql_1 +
                                 MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                 Province, DetectionUnit, LicenseNumber, sp1, True)

                    ' txtAffectRows is read as the number of charge rows the query matched. 检测单位数
                    ' is therefore the count of this department's charge records within the date
                    ' range.
                    temp_rows.Item("检测单位数") = txtAffectRows.ToString

                    ' The same query is run again, and daSet now holds those rows for summing
                    ' report_number. daSet and txtAffectRows are overwritten by every EXE_SQL_CAL
                    ' call, so each section reads only its own query's result.
                    daSet = the_svc.EXE_SQL_CAL("", "select * FROM FLDQJC_UnitsFile_Charge where TestPopedom='" +
                                SqlLiteral(Basic_Department.Tables(0).Rows(C1_for).Item("DepartmentName")) + "' " + sql_1 +
                                 MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                 Province, DetectionUnit, LicenseNumber, sp1, True)


                    ' Starts at 0, so a department with no matching rows shows "0".
                    Dim total_report_number As Double = 0

                    '报告份数
                    If txtAffectRows > 0 Then
                        ' The loop bound is txtAffectRows, not daSet.Tables(0).Rows.Count. It
                        ' relies on both describing the same result.
                        For c_li = 0 To txtAffectRows - 1    '判断报告份数是否为空
                            ' Non-null values are parsed from their text form. Text that is not a
                            ' number throws and is reported by the Catch.
                            If Not IsDBNull(daSet.Tables(0).Rows(c_li).Item("report_number")) Then
                                total_report_number = total_report_number + Double.Parse(daSet.Tables(0).Rows(c_li).Item("report_number").ToString)
                            Else
                                ' A single null report_number stops the whole summary. The message
                                ' names the unit, and the code below opens that unit's records for
                                ' correction.
                                MsgBox(daSet.Tables(0).Rows(c_li).Item("unitname").ToString & "报告份数异常！", MsgBoxStyle.Information, "警告")
                                ' This lookup is keyed on the DetectionUnit_Code field, not on the
                                ' current row. It also resets txtAffectRows, which is harmless
                                ' only because the branch always ends in Exit Sub.
                                UFChange_Basic = the_svc.EXE_SQL_CAL("", "Select * From FLDQJC_UnitsFile_Charge where DetectionUnit_Code='" + SqlLiteral(DetectionUnit_Code) + "'" + MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                    Province, DetectionUnit, LicenseNumber, sp1, True)
                                '如果部门数据库中存有此软件录入的检测单位
                                If UFChange_Basic.Tables(0) IsNot Nothing Then
                                    Dim temp = New DataSet
                                    Dim temp_1 = New DataTable("t2")
                                    ' Clone copies only the schema, so temp_1 starts empty and
                                    ' ends up holding just the rows imported below.
                                    temp_1 = UFChange_Basic.Tables(0).Clone
                                    Dim rows() As DataRow

                                    ' Picks the rows whose UnitID equals the offending charge
                                    ' row's UnitID. If none match, GetUpperBound returns -1, the
                                    ' import loop does not run, and the controls bind to an empty
                                    ' table.
                                    rows = UFChange_Basic.Tables(0).Select("UnitID = '" + daSet.Tables(0).Rows(c_li).Item("UnitID").ToString + "'")

                                    For i = 0 To rows.GetUpperBound(0)
                                        temp_1.ImportRow(rows(i))
                                    Next

                                    ' The same view is bound to the list and to the four edit
                                    ' panels, so the panels show whichever record the list
                                    ' selects. SelectedIndex 0 selects the first imported row.
                                    FLDQJC_UnitsFile_ChargeDataGrid.ItemsSource = temp_1.DefaultView
                                    GridChange.DataContext = temp_1.DefaultView

                                    WrapPanel14.DataContext = temp_1.DefaultView
                                    Grid3.DataContext = temp_1.DefaultView
                                    WrapPanel_UnitsFile_Cost.DataContext = temp_1.DefaultView
                                    FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex = 0
                                End If
                                ' Moves the user to TabItem1 to fix the record. C1FlexGrid1 keeps
                                ' its previous ItemsSource because binding only happens at the end
                                ' of a completed run.
                                TabItem1.Focus()
                                Exit Sub
                            End If
                        Next
                    End If

                    ' Stores the sum as text, for example "12" for rows with 5 and 7 reports.
                    temp_rows.Item("报告份数") = total_report_number.ToString

                    global_sql = "select * FROM FLDQJC_UnitsFile_Charge where TestPopedom='" +
                        SqlLiteral(Basic_Department.Tables(0).Rows(C1_for).Item("DepartmentName")) + "' " + sql_1 + MainModule.global_sql


                    ' A third run of the same department query, this time feeding the AdjustCost
                    ' (核算款) sum.
                    daSet = the_svc.EXE_SQL_CAL("", "select * FROM FLDQJC_UnitsFile_Charge where TestPopedom='" +
                                SqlLiteral(Basic_Department.Tables(0).Rows(C1_for).Item("DepartmentName")) + "' " + sql_1 +
                                 MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                 Province, DetectionUnit, LicenseNumber, sp1, True)


                    ' Same pattern as the report count: non-null values are added, and a null one
                    ' stops the report.
                    Dim total_AdjustCost As Double = 0

                    If txtAffectRows > 0 Then
                        For c_li = 0 To txtAffectRows - 1
                            If Not IsDBNull(daSet.Tables(0).Rows(c_li).Item("AdjustCost")) Then
                                total_AdjustCost = total_AdjustCost + Double.Parse(daSet.Tables(0).Rows(c_li).Item("AdjustCost").ToString)
                            Else
                                ' Same correction path as for a missing report count, but with a
                                ' message about 核算款.
                                MsgBox(daSet.Tables(0).Rows(c_li).Item("unitname").ToString & "核算款异常！", MsgBoxStyle.Information, "警告")
                                global_sql = "Select * From FLDQJC_UnitsFile_Charge DetectionUnit_Code='" + SqlLiteral(DetectionUnit_Code) + "'"

                                UFChange_Basic = the_svc.EXE_SQL_CAL("", "Select * From FLDQJC_UnitsFile_Charge where DetectionUnit_Code='" + SqlLiteral(DetectionUnit_Code) + "'" + MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing,
                 Province, DetectionUnit, LicenseNumber, sp1, True)
                                '如果部门数据库中存有此软件录入的检测单位
                                If UFChange_Basic.Tables(0) IsNot Nothing Then
                                    Dim temp = New DataSet
                                    Dim temp_1 = New DataTable("t2")
                                    temp_1 = UFChange_Basic.Tables(0).Clone
                                    Dim rows() As DataRow

                                    rows = UFChange_Basic.Tables(0).Select("UnitID = '" + daSet.Tables(0).Rows(c_li).Item("UnitID").ToString + "'")

                                    For i = 0 To rows.GetUpperBound(0)
                                        temp_1.ImportRow(rows(i))
                                    Next

                                    FLDQJC_UnitsFile_ChargeDataGrid.ItemsSource = temp_1.DefaultView
                                    GridChange.DataContext = temp_1.DefaultView

                                    WrapPanel14.DataContext = temp_1.DefaultView
                                    Grid3.DataContext = temp_1.DefaultView
                                    WrapPanel_UnitsFile_Cost.DataContext = temp_1.DefaultView
                                    FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex = 0
                                End If

                                TabItem1.Focus()

                                Exit Sub
                            End If
                        Next
                    End If

                    ' The department's AdjustCost total, stored as text for the 合计 pass.
                    temp_rows.Item("核算款") = total_AdjustCost.ToString


                    '**************************应收金额********************************
                    '根据检测时间计算应收款项
                    global_sql = "select * FROM FLDQJC_UnitsFile_Charge where TestPopedom='" +
                            SqlLiteral(Basic_Department.Tables(0).Rows(C1_for).Item("DepartmentName")) + "' " + sql_1 + MainModule.global_sql

                    ' Receivable amounts are filtered by TestDate, like every other summary query.
                    daSet = the_svc.EXE_SQL_CAL("", "select * FROM FLDQJC_UnitsFile_Charge where TestPopedom='" +
                                SqlLiteral(Basic_Department.Tables(0).Rows(C1_for).Item("DepartmentName")) + "' " + sql_1 +
                                 MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                 Province, DetectionUnit, LicenseNumber, sp1, True)

                    ' Accumulates ReceivableCost. For example, rows with 300 and 450 give "750".
                    Dim total_ReceivableCost As Double = 0
                    If txtAffectRows > 0 Then
                        For c_li = 0 To txtAffectRows - 1
                            If Not IsDBNull(daSet.Tables(0).Rows(c_li).Item("ReceivableCost")) Then
                                total_ReceivableCost = total_ReceivableCost + Double.Parse(daSet.Tables(0).Rows(c_li).Item("ReceivableCost").ToString)
                            Else
                                ' A null ReceivableCost takes the same correction path and ends
                                ' the run.
                                MsgBox(daSet.Tables(0).Rows(c_li).Item("unitname").ToString & "应收款异常！", MsgBoxStyle.Information, "警告")

                                UFChange_Basic = the_svc.EXE_SQL_CAL("", "Select * From FLDQJC_UnitsFile_Charge where DetectionUnit_Code='" + SqlLiteral(DetectionUnit_Code) + "'" + MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing,
               Province, DetectionUnit, LicenseNumber, sp1, True)
                                '如果部门数据库中存有此软件录入的检测单位
                                If UFChange_Basic.Tables(0) IsNot Nothing Then
                                    Dim temp = New DataSet
                                    Dim temp_1 = New DataTable("t2")
                                    temp_1 = UFChange_Basic.Tables(0).Clone
                                    Dim rows() As DataRow

                                    rows = UFChange_Basic.Tables(0).Select("UnitID = '" + daSet.Tables(0).Rows(c_li).Item("UnitID").ToString + "'")

                                    For i = 0 To rows.GetUpperBound(0)
                                        temp_1.ImportRow(rows(i))
                                    Next


                                    FLDQJC_UnitsFile_ChargeDataGrid.ItemsSource = temp_1.DefaultView
                                    GridChange.DataContext = temp_1.DefaultView

                                    WrapPanel14.DataContext = temp_1.DefaultView
                                    Grid3.DataContext = temp_1.DefaultView
                                    WrapPanel_UnitsFile_Cost.DataContext = temp_1.DefaultView
                                    FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex = 0
                                End If

                                TabItem1.Focus()

                                Exit Sub
                            End If
                        Next
                    End If

                    ' Stored as text. The 合计 row later parses it back.
                    temp_rows.Item("应收款") = total_ReceivableCost.ToString


                    '**************************实收金额*******************************
                    '实收费用为0的，不算入交款单位
                    daSet = the_svc.EXE_SQL_CAL("", "select * FROM FLDQJC_UnitsFile_Charge where TestPopedom='" +
                                SqlLiteral(Basic_Department.Tables(0).Rows(C1_for).Item("DepartmentName")) + "' and( ReceiptsCost is not null and ReceiptsCost >0)" + sql_1 +
                                 MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                 Province, DetectionUnit, LicenseNumber, sp1, True)


                    '交款单位数
                    temp_rows.Item("交款单位数") = txtAffectRows.ToString

                    ' Accumulates report_number over paying rows only, which gives 交款报告份数.
                    Dim total_unitID_number As Integer = 0 '单位数

                    ' The 0.0 literal makes this a Double accumulator for the received amounts.
                    Dim total_ReceiptsCost = 0.0

                    '交款报告份数
                    '实收款
                    For c_li = 0 To txtAffectRows - 1
                        ' The paying-rows query already excludes null ReceiptsCost, so in practice
                        ' a null report_number is what sends a paying row here.
                        If (IsDBNull(daSet.Tables(0).Rows(c_li).Item("report_number")) _
                           Or IsDBNull(daSet.Tables(0).Rows(c_li).Item("ReceiptsCost"))) Then
                            ' Same correction path as the earlier sections, with a message about
                            ' report count or amount.
                            MsgBox(daSet.Tables(0).Rows(c_li).Item("unitname").ToString & " 报告份数或应收款项异常！", MsgBoxStyle.Information, "警告")

                            UFChange_Basic = the_svc.EXE_SQL_CAL("", "Select * From FLDQJC_UnitsFile_Charge where DetectionUnit_Code='" + SqlLiteral(DetectionUnit_Code) + "'" + MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing,
                 Province, DetectionUnit, LicenseNumber, sp1, True)
                            '如果部门数据库中存有此软件录入的检测单位
                            If UFChange_Basic.Tables(0) IsNot Nothing Then
                                Dim temp = New DataSet
                                Dim temp_1 = New DataTable("t2")
                                temp_1 = UFChange_Basic.Tables(0).Clone
                                Dim rows() As DataRow

                                rows = UFChange_Basic.Tables(0).Select("UnitID = '" + daSet.Tables(0).Rows(c_li).Item("UnitID").ToString + "'")

                                For i = 0 To rows.GetUpperBound(0)
                                    temp_1.ImportRow(rows(i))
                                Next


                                FLDQJC_UnitsFile_ChargeDataGrid.ItemsSource = temp_1.DefaultView
                                GridChange.DataContext = temp_1.DefaultView

                                WrapPanel14.DataContext = temp_1.DefaultView
                                Grid3.DataContext = temp_1.DefaultView
                                WrapPanel_UnitsFile_Cost.DataContext = temp_1.DefaultView
                                FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex = 0
                            End If

                            TabItem1.Focus()

                            Exit Sub
                        Else
                            ' For example, paying rows with report_number 2 and 3 and ReceiptsCost
                            ' 100 and 250 give 5 reports and 350 received.
                            total_unitID_number = total_unitID_number + Double.Parse(daSet.Tables(0).Rows(c_li).Item("report_number").ToString)
                            total_ReceiptsCost = total_ReceiptsCost + Double.Parse(daSet.Tables(0).Rows(c_li).Item("ReceiptsCost").ToString)
                        End If
                    Next

                    ' Paid report count and received total for this department, both stored as
                    ' text.
                    temp_rows.Item("交款报告份数") = total_unitID_number.ToString
                    temp_rows.Item("实收款") = total_ReceiptsCost.ToString


                    '欠款单位
                    ''**************************欠款费用********************************
                    global_sql = "select * FROM FLDQJC_UnitsFile_Charge where TestPopedom='" +
                                SqlLiteral(Basic_Department.Tables(0).Rows(C1_for).Item("DepartmentName")) + "'  and( ReceiptsCost <> ReceivableCost or ReceiptsCost is null) " + sql_1 + MainModule.global_sql

                    ' 欠款金额 adds each matching row's unpaid part. For example, a row with 500
                    ' receivable and 200 received adds 300. In SQL, a row
                    ' whose ReceivableCost is null and ReceiptsCost is set compares as unknown and
                    ' is left out. An overpaid row is left out.
                    daSet = the_svc.EXE_SQL_CAL("", "select * FROM FLDQJC_UnitsFile_Charge where TestPopedom='" +
                                SqlLiteral(Basic_Department.Tables(0).Rows(C1_for).Item("DepartmentName")) + "'  and( ReceiptsCost < ReceivableCost or ReceiptsCost is null) " + sql_1 +
                                 MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                 Province, DetectionUnit, LicenseNumber, sp1, True)

                    ' Sum of unpaid balances over the rows the query above returned.
                    Dim total_difference As Double = 0

                    ' Each returned row counts as one owing record. The row count is reused below
                    ' as 欠款单位数.
                    For c_li = 0 To txtAffectRows - 1
                        ' A row can reach this check with a null ReceivableCost only when
                        ' ReceiptsCost is also null, through the "is null" clause of the query.
                        If Not IsDBNull(daSet.Tables(0).Rows(c_li).Item("ReceivableCost")) Then
                            Dim received_cost As Double = 0
                            ' A null ReceiptsCost counts as 0 received, so the full receivable is
                            ' added. For example, 400 receivable with nothing received adds 400.
                            If Not IsDBNull(daSet.Tables(0).Rows(c_li).Item("ReceiptsCost")) Then received_cost = Double.Parse(daSet.Tables(0).Rows(c_li).Item("ReceiptsCost").ToString)
                            total_difference = total_difference + Double.Parse(daSet.Tables(0).Rows(c_li).Item("ReceivableCost").ToString) - received_cost
                        Else
                            ' Receivable missing on an owing row, so the same correction path runs
                            ' and the report stops.
                            MsgBox(daSet.Tables(0).Rows(c_li).Item("unitname").ToString & " 应收款异常！", MsgBoxStyle.Information, "警告")

                            UFChange_Basic = the_svc.EXE_SQL_CAL("", "Select * From FLDQJC_UnitsFile_Charge where DetectionUnit_Code='" + SqlLiteral(DetectionUnit_Code) + "'" + MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing,
               Province, DetectionUnit, LicenseNumber, sp1, True)
                            '如果部门数据库中存有此软件录入的检测单位
                            If UFChange_Basic.Tables(0) IsNot Nothing Then
                                Dim temp = New DataSet
                                Dim temp_1 = New DataTable("t2")
                                temp_1 = UFChange_Basic.Tables(0).Clone
                                Dim rows() As DataRow

                                rows = UFChange_Basic.Tables(0).Select("UnitID = '" + daSet.Tables(0).Rows(c_li).Item("UnitID").ToString + "'")

                                For i = 0 To rows.GetUpperBound(0)
                                    temp_1.ImportRow(rows(i))
                                Next


                                FLDQJC_UnitsFile_ChargeDataGrid.ItemsSource = temp_1.DefaultView
                                GridChange.DataContext = temp_1.DefaultView

                                WrapPanel14.DataContext = temp_1.DefaultView
                                Grid3.DataContext = temp_1.DefaultView
                                WrapPanel_UnitsFile_Cost.DataContext = temp_1.DefaultView
                                FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex = 0
                            End If

                            TabItem1.Focus()

                            Exit Sub

                        End If
                    Next
                    ' txtAffectRows still holds the owing-rows count here, because every branch
                    ' that calls the service again exits first.
                    temp_rows.Item("欠款单位数") = txtAffectRows.ToString
                    temp_rows.Item("欠款金额") = total_difference.ToString

                    ' The department row is added only after all five sections finished without
                    ' exiting.
                    The_News_Table.Rows.Add(temp_rows)

                Next


                '合计计算，考虑对所有部门分别计算，再求和，而不是针对all计算几个量
                '求和
                '检测单位数
                total_CheckedUnitCompany_c_all = 0
                '报告份数
                total_ReportNumber_c_all = 0
                '核算款
                total_AdjustCost_c_all = 0
                '应收款
                total_ReceivableCost_c_all = 0

                '交款单位数
                total_CheckedUnitCompany_c_Ed_all = 0
                '交款报告份数
                total_ReportNumber_c_Ed_all = 0
                '实收款
                total_ReceiptsCost_all = 0
                '欠款单位数
                total_UnqualifiedUnits_all = 0
                '欠款金额
                total_difference_all = 0


                ' Totals the department rows by parsing their stored text. It must run before the
                ' 合计 row is added, or the loop would also add that row to itself.
                For i As Integer = 0 To The_News_Table.Rows.Count() - 1

                    total_CheckedUnitCompany_c_all = total_CheckedUnitCompany_c_all + Double.Parse(The_News_Table.Rows(i).Item("检测单位数").ToString)
                    total_ReportNumber_c_all = total_ReportNumber_c_all + Double.Parse(The_News_Table.Rows(i).Item("报告份数").ToString)
                    total_AdjustCost_c_all = total_AdjustCost_c_all + Double.Parse(The_News_Table.Rows(i).Item("核算款").ToString)
                    total_ReceivableCost_c_all = total_ReceivableCost_c_all + Double.Parse(The_News_Table.Rows(i).Item("应收款").ToString)

                    total_CheckedUnitCompany_c_Ed_all = total_CheckedUnitCompany_c_Ed_all + Double.Parse(The_News_Table.Rows(i).Item("交款单位数").ToString)
                    total_ReportNumber_c_Ed_all = total_ReportNumber_c_Ed_all + Double.Parse(The_News_Table.Rows(i).Item("交款报告份数").ToString)
                    total_ReceiptsCost_all = total_ReceiptsCost_all + Double.Parse(The_News_Table.Rows(i).Item("实收款").ToString)
                    total_UnqualifiedUnits_all = total_UnqualifiedUnits_all + Double.Parse(The_News_Table.Rows(i).Item("欠款单位数").ToString)
                    total_difference_all = total_difference_all + Double.Parse(The_News_Table.Rows(i).Item("欠款金额").ToString)

                Next

                '合计统计
                temp_rows = The_News_Table.NewRow

                ' The 合计 row is numbered one past the data rows. For example, three departments
                ' give "4", and a single selected department gives "2".
                temp_rows.Item("序号") = (The_News_Table.Rows.Count() + 1).ToString
                temp_rows.Item("部门") = "合计"
                temp_rows.Item("检测单位数") = total_CheckedUnitCompany_c_all.ToString
                temp_rows.Item("报告份数") = total_ReportNumber_c_all.ToString
                temp_rows.Item("核算款") = total_AdjustCost_c_all.ToString
                temp_rows.Item("应收款") = total_ReceivableCost_c_all.ToString
                temp_rows.Item("交款单位数") = total_CheckedUnitCompany_c_Ed_all.ToString
                temp_rows.Item("交款报告份数") = total_ReportNumber_c_Ed_all.ToString
                temp_rows.Item("实收款") = total_ReceiptsCost_all.ToString
                temp_rows.Item("欠款单位数") = total_UnqualifiedUnits_all.ToString
                temp_rows.Item("欠款金额") = total_difference_all.ToString

                ' The totals row is always the last row of the table.
                The_News_Table.Rows.Add(temp_rows)


                ' Clears the old header rows first, so repeated runs do not stack more header rows
                ' on top of the two added below.
                C1FlexGrid1.ColumnHeaders.Rows.Clear()

                ' Binding the view creates the grid's columns. The header loop below walks
                ' dFlexGrid.Columns, so it follows whatever columns exist after this line.
                C1FlexGrid1.ItemsSource = The_News_Table.DefaultView

                '再添加
                Dim dFlexGrid As GridPanel


                ' Merging applies only to the column header area. Only row 0 is then opened for
                ' merging, so the column-name row stays separate.
                C1FlexGrid1.AllowMerging = C1.WPF.FlexGrid.AllowMerging.ColumnHeaders

                dFlexGrid = C1FlexGrid1.ColumnHeaders

                ' Row 0 holds the title and row 1 holds the column names.
                dFlexGrid.Rows.Add(New Row())
                dFlexGrid.Rows.Add(New Row())


                Dim itemList = New List(Of String)

                ' The same names, in the same order, as the table columns, because they are
                ' matched by index.
                itemList.Add("序号")
                itemList.Add("部门")
                itemList.Add("检测单位数")
                itemList.Add("报告份数")
                itemList.Add("核算款")
                itemList.Add("应收款")
                itemList.Add("交款单位数")
                itemList.Add("交款报告份数")
                itemList.Add("实收款")
                itemList.Add("欠款单位数")
                itemList.Add("欠款金额")

                Dim dColumn As List(Of String) = itemList


                ' Writes identical title text into every cell of row 0. The adjacent equal cells
                ' then merge into one banner spanning all columns.
                For CN = 0 To dFlexGrid.Columns.Count - 1
                    dFlexGrid(0, CN) = "统计汇总表 （" + CDate(TextBox_Find1.Text).ToString("yyyy年MM月dd日") + "——" +
                        CDate(TextBox_Find2.Text).ToString("yyyy年MM月dd日") + "）"

                    ' Item(CN) needs one entry per grid column. A grid with more columns than
                    ' entries would throw here.
                    dFlexGrid(1, CN) = dColumn.Item(CN)
                Next

                dFlexGrid.Rows(0).AllowMerging = True
                ' Centres the merged title across the width of the table.
                dFlexGrid.Rows(0).HorizontalAlignment = HorizontalAlignment.Center

                ' Sizes every column to its content, with 10 added as extra space.
                C1FlexGrid1.AutoSizeColumns(0, C1FlexGrid1.Columns.Count - 1, 10)


                ' Ends the summary path so the detail code below does not overwrite the grid.
                Exit Sub

            End If


            '新建talbe，然后创建列
            '往flexgrid里面添加数据

            The_News_Table = New DataTable("t1")
            The_News_Table.Clear()

            ' Slots 1 to 14 hold the detail columns, all String. Their order must match
            ' itemList_detail further down.
            Dim col_detail(14) As DataColumn
            col_detail(1) = New DataColumn("序号", System.Type.GetType("System.String"))
            col_detail(2) = New DataColumn("部门", System.Type.GetType("System.String"))
            col_detail(3) = New DataColumn("检测时间", System.Type.GetType("System.String"))
            col_detail(4) = New DataColumn("受检单位名称", System.Type.GetType("System.String"))
            col_detail(5) = New DataColumn("联系人", System.Type.GetType("System.String"))
            col_detail(6) = New DataColumn("电话", System.Type.GetType("System.String"))
            col_detail(7) = New DataColumn("行业类别", System.Type.GetType("System.String"))
            col_detail(8) = New DataColumn("报告份数", System.Type.GetType("System.String"))
            col_detail(9) = New DataColumn("核算款", System.Type.GetType("System.String"))
            col_detail(10) = New DataColumn("应收款", System.Type.GetType("System.String"))
            col_detail(11) = New DataColumn("实收款", System.Type.GetType("System.String"))
            col_detail(12) = New DataColumn("是否开发票", System.Type.GetType("System.String"))
            col_detail(13) = New DataColumn("回款日期", System.Type.GetType("System.String"))
            col_detail(14) = New DataColumn("相关说明", System.Type.GetType("System.String"))

            For i As Integer = 1 To 14
                The_News_Table.Columns.Add(col_detail(i))
            Next

            Dim sql_detail_1 As String
            Dim sql_detail As String
            Dim sql_filter As String

            ' Uses the same inclusive TestDate range as the summary.
            sql_detail_1 = " and TestDate>='" + CDate(TextBox_Find1.Text).ToString("yyyy-MM-dd") + "' and TestDate<='" + CDate(TextBox_Find2.Text).ToString("yyyy-MM-dd") + "'"
            sql_detail = " and chargesdate>='" + CDate(TextBox_Find1.Text).ToString("yyyy-MM-dd") + "' and chargesdate<='" + CDate(TextBox_Find2.Text).ToString("yyyy-MM-dd") + "'"

            sql_filter = ""
            ' "全部" adds no department condition. Any other text filters on TestPopedom, with
            ' single quotes doubled in the same way SqlLiteral does.
            If ComboBox_Filter_3.Text = "全部" Then
            Else
                sql_filter = " and TestPopedom='" + ComboBox_Filter_3.Text.Replace("'", "''") + "'"
            End If

            ' The inner join on UnitID returns only charge rows that have a matching unit record,
            ' adding contact fields from FLDQJC_UnitsFile. Ordering by TestPopedom groups the rows
            ' by department.
            daSet = the_svc.EXE_SQL_CAL("", "SELECT   dbo.FLDQJC_UnitsFile_Charge.UnitName, dbo.FLDQJC_UnitsFile_Charge.Test_Year, dbo.FLDQJC_UnitsFile_Charge.TestDate, dbo.FLDQJC_UnitsFile.ContactPerson, dbo.FLDQJC_UnitsFile.SafetyOfficer,  dbo.FLDQJC_UnitsFile.SafetyOfficer_TEL, dbo.FLDQJC_UnitsFile.ContactPerson_TEL, dbo.FLDQJC_UnitsFile_Charge.Industry_Type, dbo.FLDQJC_UnitsFile_Charge.report_number, dbo.FLDQJC_UnitsFile_Charge.AdjustCost, dbo.FLDQJC_UnitsFile_Charge.ReceivableCost, dbo.FLDQJC_UnitsFile_Charge.ReceiptsCost, dbo.FLDQJC_UnitsFile_Charge.InvoicePerson, dbo.FLDQJC_UnitsFile_Charge.Remark, dbo.FLDQJC_UnitsFile_Charge.TestPopedom, dbo.FLDQJC_UnitsFile.Industry_Type FROM      dbo.FLDQJC_UnitsFile INNER JOIN  dbo.FLDQJC_UnitsFile_Charge ON dbo.FLDQJC_UnitsFile.UnitID = dbo.FLDQJC_UnitsFile_Charge.UnitID where 1=1 " +
                         sql_detail_1 + sql_filter + MainModule.global_sql + " order by TestPopedom", txtMsg, txtAffectRows, sp, False, sp, Nothing,
                         Province, DetectionUnit, LicenseNumber, sp1, True)

            Dim temp_rows_detail As DataRow

            ' One grid row per returned charge record.
            For c_li = 0 To txtAffectRows - 1
                temp_rows_detail = The_News_Table.NewRow

                ' Numbering runs continuously across departments and does not restart for each
                ' group.
                temp_rows_detail.Item("序号") = (c_li + 1).ToString
                temp_rows_detail.Item("部门") = daSet.Tables(0).Rows(c_li).Item("TestPopedom").ToString
                ' Reformats the test date as a Chinese-style date. An empty or unreadable testdate
                ' makes CDate throw, which abandons the whole list through the Catch.
                temp_rows_detail.Item("检测时间") = CDate(daSet.Tables(0).Rows(c_li).Item("testdate").ToString).ToString("yyyy年MM月dd日")
                temp_rows_detail.Item("受检单位名称") = daSet.Tables(0).Rows(c_li).Item("unitname").ToString
                temp_rows_detail.Item("联系人") = daSet.Tables(0).Rows(c_li).Item("ContactPerson").ToString
                ' The 电话 column shows the contact person's phone.
                temp_rows_detail.Item("电话") = daSet.Tables(0).Rows(c_li).Item("ContactPerson_TEL").ToString
                temp_rows_detail.Item("行业类别") = daSet.Tables(0).Rows(c_li).Item("Industry_Type").ToString
                ' Unlike the summary, null amounts here just become empty text and do not stop the
                ' report.
                temp_rows_detail.Item("报告份数") = daSet.Tables(0).Rows(c_li).Item("report_number").ToString
                temp_rows_detail.Item("核算款") = daSet.Tables(0).Rows(c_li).Item("AdjustCost").ToString
                temp_rows_detail.Item("应收款") = daSet.Tables(0).Rows(c_li).Item("ReceivableCost").ToString
                temp_rows_detail.Item("实收款") = daSet.Tables(0).Rows(c_li).Item("ReceiptsCost").ToString

                ' Any non-null InvoicePerson, even empty text, counts as invoiced (是).
                If Not IsDBNull(daSet.Tables(0).Rows(c_li).Item("InvoicePerson")) Then
                    temp_rows_detail.Item("是否开发票") = "是"
                Else
                    temp_rows_detail.Item("是否开发票") = "否"
                End If

                ' 回款日期 is always left blank.
                temp_rows_detail.Item("回款日期") = ""
                temp_rows_detail.Item("相关说明") = daSet.Tables(0).Rows(c_li).Item("Remark").ToString

                The_News_Table.Rows.Add(temp_rows_detail)
            Next

            ' The same header rebuild as in the summary: clear the rows, bind the data, then add
            ' the title row and the column-name row.
            C1FlexGrid1.ColumnHeaders.Rows.Clear()

            C1FlexGrid1.ItemsSource = The_News_Table.DefaultView

            Dim dFlexGrid_detail As GridPanel

            C1FlexGrid1.AllowMerging = C1.WPF.FlexGrid.AllowMerging.ColumnHeaders

            ' Works on the column-header panel, which has its own rows and cells separate from the
            ' data.
            dFlexGrid_detail = C1FlexGrid1.ColumnHeaders

            dFlexGrid_detail.Rows.Add(New Row())
            dFlexGrid_detail.Rows.Add(New Row())

            Dim itemList_detail = New List(Of String)

            itemList_detail.Add("序号")
            itemList_detail.Add("部门")
            itemList_detail.Add("检测时间")
            itemList_detail.Add("受检单位名称")
            itemList_detail.Add("联系人")
            itemList_detail.Add("电话")
            itemList_detail.Add("行业类别")
            itemList_detail.Add("报告份数")
            itemList_detail.Add("核算款")
            itemList_detail.Add("应收款")
            itemList_detail.Add("实收款")
            itemList_detail.Add("是否开发票")
            itemList_detail.Add("回款日期")
            itemList_detail.Add("相关说明")

            Dim dColumn_detail As List(Of String) = itemList_detail

            ' The title 收费明细表 with the date range goes into every row-0 cell so that they merge.
            ' Row 1 takes the names from itemList_detail by index.
            For CN = 0 To dFlexGrid_detail.Columns.Count - 1
                dFlexGrid_detail(0, CN) = "收费明细表 （" + CDate(TextBox_Find1.Text).ToString("yyyy年MM月dd日") + "——" +
                    CDate(TextBox_Find2.Text).ToString("yyyy年MM月dd日") + "）"

                dFlexGrid_detail(1, CN) = dColumn_detail.Item(CN)
            Next

            dFlexGrid_detail.Rows(0).AllowMerging = True
            dFlexGrid_detail.Rows(0).HorizontalAlignment = HorizontalAlignment.Center

            ' Fits every detail column to its content, with the same extra space of 10.
            C1FlexGrid1.AutoSizeColumns(0, C1FlexGrid1.Columns.Count - 1, 10)

        Catch ex As Exception
            ' Restores the normal cursor before the error box, so the page does not stay in a busy
            ' cursor.
            Me.Cursor = Cursors.Arrow
            ' Shows the exception text, titled with SYS_IsRegister.SoftWare_Name. The grid keeps
            ' its previous contents.
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Turns a value into text that can sit between single quotes in SQL, by doubling each quote.
    ''' For example, A'B becomes A''B.
    ''' </summary>
    Private Shared Function SqlLiteral(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function

End Class
