' Drives the charge-management page: keeping the per-unit charge grid, its record-position box and
' its button states in step with the current selection, and filtering the unit table and the
' charge table in memory. Both filters copy rows out of the UnitsFile_Basic and UFChange_Basic
' tables into fresh tables and rebind the grids and panels to them. Setting SelectedIndex to 0
' after each rebind raises the charge grid's SelectionChanged handler, which recomputes position,
' edit rights and file counts. The remaining handlers turn calendar picks into formatted date text
' and limit the three cost boxes to decimal-number keystrokes.
Imports Microsoft.Win32
Imports System
Imports System.Data.SqlClient
Imports System.Data
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports MapInfo
Imports System.Windows.Controls.DataVisualization.Charting
Imports COine.Pagers
Imports C1.WPF
Imports C1.WPF.DataGrid
Imports System.Windows.Xps.Packaging


Partial Public Class Page_FLDQJC_UnitsFile_Charge
    Inherits System.Windows.Controls.Page

    '=====  数据控件响应事件 收费管理

    Private Sub FLDQJC_UnitsFile_ChargeDataGrid_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles FLDQJC_UnitsFile_ChargeDataGrid.SelectionChanged   'DataGrid选中行发生变化时，读取该行单位对应的历年费用

        ' Every step below shares one Try, so a failure in the permission query also skips the
        ' navigation-button and file-count updates that follow it.
        Try

            ' With an empty grid the position and total boxes are reset to 0, and the permission
            ' and binding work is skipped.
            If FLDQJC_UnitsFile_ChargeDataGrid.Items.Count = 0 Then
                TextBox_dq.Text = 0
                TextBlock_zong.Text = "0"
            Else
                ' SelectedIndex is -1 when nothing is selected; then neither the panel nor the
                ' counters change.
                If FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex >= 0 Then
                    ' Binding the cost panel to the selected row lets its fields show that row's
                    ' values.
                    WrapPanel_UnitsFile_Cost.DataContext = FLDQJC_UnitsFile_ChargeDataGrid.SelectedItem
                    ' In this branch only the edit button is enabled; the delete button keeps
                    ' whatever state it already had.
                    If Limits_Print = True Then '超级用户
                        button_edit.IsEnabled = True
                    Else
                        Dim dataset_group As DataSet
                        Dim sql As String
                        ' The login name has single quotes doubled so it stays inside the SQL
                        ' string literal, and the shared global_sql clause is appended before the
                        ' ordering.
                        sql = "SELECT  * FROM      Limits_User WHERE   (DepartmentName IN (SELECT   DepartmentName FROM      BasicInfo_Department WHERE   (DepartmentType = '业务'))) and name='" & Replace(LoginName, "'", "''") & "'" & global_sql & " order by DepartmentName"
                        dataset_group = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        ' The code reads txtAffectRows, as left by the call, as the number of
                        ' permission rows matched; with none, edit and delete are both turned off.
                        If txtAffectRows > 0 Then
                            ' Only the first permission row is compared, which is the lowest
                            ' DepartmentName because of the ORDER BY. Edit and delete are enabled
                            ' when the selected row's TestPopedom equals that department and the
                            ' row is not marked 已归档.
                            If FLDQJC_UnitsFile_ChargeDataGrid.SelectedItem("TestPopedom").ToString() = dataset_group.Tables(0).Rows(0).Item("DepartmentName").ToString And FLDQJC_UnitsFile_ChargeDataGrid.SelectedItem("TestPopedom").ToString() <> "已归档" Then
                                button_edit.IsEnabled = True
                                button_dele.IsEnabled = True
                            Else
                                button_edit.IsEnabled = False
                                button_dele.IsEnabled = False
                            End If
                        Else
                            button_edit.IsEnabled = False
                            button_dele.IsEnabled = False
                        End If
                    End If

                    ' The position box is 1-based: SelectedIndex 0 shows 1, and the total is the
                    ' grid's item count, so with 5 rows and the third selected it reads 3 of 5.
                    TextBox_dq.Text = FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex + 1
                    TextBlock_zong.Text = FLDQJC_UnitsFile_ChargeDataGrid.Items.Count.ToString
                    ' Scrolling only when a value is selected avoids asking the grid to bring a
                    ' null item into view.
                    If FLDQJC_UnitsFile_ChargeDataGrid.SelectedValue IsNot Nothing Then
                        FLDQJC_UnitsFile_ChargeDataGrid.ScrollIntoView(FLDQJC_UnitsFile_ChargeDataGrid.SelectedValue)
                    End If
                End If

            End If

            ' At position 1, First and Previous are off. The last-position test below compares
            ' against the grid's item count.
            If TextBox_dq.Text = 1 Then
                button_last.IsEnabled = True
                button_first.IsEnabled = False
                Button_previous.IsEnabled = False
                button_next.IsEnabled = True
            ElseIf TextBox_dq.Text = FLDQJC_UnitsFile_ChargeDataGrid.Items.Count.ToString Then
                ' With an empty grid the position box holds 0 and the count is 0, so this branch
                ' is the one that matches.
                button_last.IsEnabled = False
                button_first.IsEnabled = True
                Button_previous.IsEnabled = True
                button_next.IsEnabled = False
            Else
                button_last.IsEnabled = True
                button_first.IsEnabled = True
                Button_previous.IsEnabled = True
                button_next.IsEnabled = True
            End If

            ' A single-row grid satisfies both earlier tests, but the first branch wins there, so
            ' this block runs afterwards and turns all four navigation buttons off. Plain And
            ' evaluates both comparisons.
            If TextBox_dq.Text = 1 And TextBox_dq.Text = FLDQJC_UnitsFile_ChargeDataGrid.Items.Count Then
                button_last.IsEnabled = False
                button_first.IsEnabled = False
                Button_previous.IsEnabled = False
                button_next.IsEnabled = False
            End If

            '检测委托书
            daSet = the_svc.EXE_SQL_CAL("", "select * FROM Public_FileStore where ItemID='" & Replace(TextBox_UnitID.Text, "'", "''") & "' and BusinessSubType1='检测委托书'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' The count of stored 检测委托书 files for the unit in TextBox_UnitID is appended to the
            ' button caption, for example 检测委托书(2); with no files the bare caption is restored.
            ' The query runs after the row is bound, so it uses whatever TextBox_UnitID holds at
            ' that point.
            If txtAffectRows > 0 Then
                Button8.Content = "检测委托书(" & txtAffectRows.ToString & ")"
            Else
                Button8.Content = "检测委托书"
            End If
            '意见反馈表
            daSet = the_svc.EXE_SQL_CAL("", "select * FROM Public_FileStore where ItemID='" & Replace(TextBox_UnitID.Text, "'", "''") & "' and BusinessSubType1='意见反馈表'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' Same count-in-caption rule as above, for stored 意见反馈表 files.
            If txtAffectRows > 0 Then
                Button9.Content = "意见反馈表(" & txtAffectRows.ToString & ")"
            Else
                Button9.Content = "意见反馈表"
            End If
        Catch ex As Exception
            ' The cursor is reset to the arrow before the message box so a wait cursor set
            ' elsewhere does not remain after the error.
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Live name filter: each keystroke rebuilds both the unit list and the current year's charge
    ''' list from their full source tables.
    ''' </summary>
    Private Sub TextBox_UnitsFile_Filter_TextChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox_UnitsFile_Filter.TextChanged
        Try
            ' Is Nothing binds before = False, so this reads as IsNot Nothing.
            If UnitsFile_Basic.Tables(0) Is Nothing = False Then
                Dim MyDataSet As New DataSet
                Dim dt2 As New DataTable("t2")
                ' Clone copies only the schema, so dt2 starts empty and receives the matches
                ' through ImportRow.
                dt2 = UnitsFile_Basic.Tables(0).Clone()
                ' The regex wraps [, ], * and % in brackets so DataTable.Select treats them as
                ' literal characters in LIKE, and quotes are doubled; typing a%b builds the
                ' pattern UnitName Like '%a[%]b%'.
                Dim dr() As DataRow = UnitsFile_Basic.Tables(0).Select("UnitName Like '%" & Replace(System.Text.RegularExpressions.Regex.Replace(TextBox_UnitsFile_Filter.Text, "[\[\]*%]", "[$0]"), "'", "''") & "%'")
                Dim j As Integer = 0
                For j = 0 To dr.GetUpperBound(0)
                    dt2.ImportRow(dr(j))
                Next
                ' The grid and WrapPanel18 are bound to the same view, so the panel follows the
                ' grid's current row.
                FLDQJC_UnitsFileDataGrid.ItemsSource = dt2.DefaultView
                WrapPanel18.DataContext = dt2.DefaultView

                ' Resetting the selection to the first match keeps the bound detail panel from
                ' pointing at a row that is no longer in the list.
                FLDQJC_UnitsFileDataGrid.SelectedIndex = 0
            End If

            ' The charge table is also limited to test_year equal to TextBox_Year.Text, so
            ' filtering by name never mixes years.
            If UFChange_Basic.Tables(0) Is Nothing = False Then
                Dim MyDataSet As New DataSet
                Dim dt2 As New DataTable("t2")
                dt2 = UFChange_Basic.Tables(0).Clone()
                ' The year text goes into the filter without escaping, so it must hold a value the
                ' Select expression can parse.
                Dim dr() As DataRow = UFChange_Basic.Tables(0).Select("unitname like '%" & Replace(System.Text.RegularExpressions.Regex.Replace(TextBox_UnitsFile_Filter.Text, "[\[\]*%]", "[$0]"), "'", "''") & "%' and test_year = '" & TextBox_Year.Text & "'")
                Dim j As Integer = 0
                For j = 0 To dr.GetUpperBound(0)
                    dt2.ImportRow(dr(j))
                Next
                ' The charge grid and all four detail containers share one view, which keeps them
                ' on the same current row.
                FLDQJC_UnitsFile_ChargeDataGrid.ItemsSource = dt2.DefaultView

                GridChange.DataContext = dt2.DefaultView
                WrapPanel14.DataContext = dt2.DefaultView
                Grid3.DataContext = dt2.DefaultView
                WrapPanel_UnitsFile_Cost.DataContext = dt2.DefaultView

                ' This selection change raises the SelectionChanged handler above, which refreshes
                ' the position box, edit rights and file counts for the first filtered row.
                FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex = 0
            End If

        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Switches the toolbar between two states: passing True enables add, edit, delete and
    ''' navigation and disables save and cancel; False does the opposite. The parameter is only
    ''' read.
    ''' </summary>
    Private Sub Button_IsEnable(ByRef Other_isenable As Boolean)
        Try
            button_AddNew.IsEnabled = Other_isenable
            button_edit.IsEnabled = Other_isenable
            ' Save and cancel are always the inverse of the other buttons, so at any time only one
            ' of the two groups is usable.
            button_save.IsEnabled = Not Other_isenable
            button_cancel.IsEnabled = Not Other_isenable
            button_dele.IsEnabled = Other_isenable
            button_first.IsEnabled = Other_isenable
            Button_previous.IsEnabled = Other_isenable
            button_next.IsEnabled = Other_isenable
            button_last.IsEnabled = Other_isenable
            TextBox_dq.IsReadOnly = True
            ' At the first record, first and previous stay off even when navigation is being
            ' enabled.
            If TextBox_dq.Text = "1" Then
                button_first.IsEnabled = False
                Button_previous.IsEnabled = False
            End If

        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the picked date into the charge-date text box in Chinese date form when the calendar
    ''' closes.
    ''' </summary>
    Private Sub DatePicker_ChargesDate_CalendarClosed(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_ChargesDate.CalendarClosed
        Try
            ' Comparing a String with Nothing in VB also matches an empty string, so an empty
            ' picker returns without touching the text box.
            If DatePicker_ChargesDate.Text = Nothing Then
                Return
            Else
                ' The three-letter year pattern still writes all digits of a four-digit year, so
                ' 2021-03-05 becomes 2021年03月05日.
                TextBox_ChargesDate.Text = Format(CDate(DatePicker_ChargesDate.Text), "yyy年MM月dd日")
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)

        End Try

    End Sub
    ''' <summary>
    ''' Same as the charge-date handler, for the invoice date; 2021-03-05 gives 2021年03月05日.
    ''' </summary>
    Private Sub DatePicker_InvoiceDate_CalendarClosed(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_InvoiceDate.CalendarClosed
        Try
            If DatePicker_InvoiceDate.Text = Nothing Then
                Return
            Else
                TextBox_InvoiceDate.Text = Format(CDate(DatePicker_InvoiceDate.Text), "yyyy年MM月dd日")
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the lower bound of the date search with the picked date in the same Chinese form.
    ''' </summary>
    Private Sub DatePicker_Find1_CalendarClosed(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_Find1.CalendarClosed
        Try
            If DatePicker_Find1.Text = Nothing Then
                Return
            Else
                TextBox_Find1.Text = Format(CDate(DatePicker_Find1.Text), "yyyy年MM月dd日")
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the upper bound of the date search with the picked date in the same Chinese form.
    ''' </summary>
    Private Sub DatePicker_Find2_CalendarClosed(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_Find2.CalendarClosed
        Try
            If DatePicker_Find2.Text = Nothing Then
                Return
            Else
                TextBox_Find2.Text = Format(CDate(DatePicker_Find2.Text), "yyyy年MM月dd日")
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the combo-driven search: ComboBox_Filter_1 picks the column, ComboBox_Filter_2 picks
    ''' contains or equals, and the result count shown is the size of the filtered charge table.
    ''' </summary>
    Private Sub Button_Find_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Find.Click

        '初步查询
        Try
            Dim Filter_Time As String
            ' The year is matched with LIKE, so a ComboBox_Year value of 2020 builds  and
            ' Test_Year like '%2020%'. That clause is applied only to the charge table, never to
            ' the unit table.
            Filter_Time = " and  Test_Year like '%" & ComboBox_Year.Text & "%'"  '年度查询条件

            ' Filter_Project and Filter_Conditions are class-level fields; if the combo text
            ' matches no case, the value left by an earlier search is reused.
            Select Case ComboBox_Filter_1.Text
                Case "单位名称"
                    Filter_Project = "UnitName"
                Case "检测所"
                    Filter_Project = "TestPopedom"
            End Select

            ' When the operator text matches neither case, no table is filtered and the message
            ' below reports the the_Number left by an earlier search.
            Select Case ComboBox_Filter_2.Text
                Case "包含"
                    Filter_Conditions = " Like"
                    ' A search by 检测所 filters only the charge table, since TestPopedom is read
                    ' from the charge rows; the unit grid keeps its current contents.
                    If ComboBox_Filter_1.Text = "检测所" Then
                        If UFChange_Basic.Tables(0) Is Nothing = False Then
                            Dim MyDataSet As New DataSet
                            Dim dt2 As New DataTable("t2")
                            dt2 = UFChange_Basic.Tables(0).Clone()
                            ' For 检测所, 包含 and text 一所 with year 2020, the expression is
                            ' TestPopedom Like'%一所%'  and  Test_Year like '%2020%'.
                            Dim dr() As DataRow = UFChange_Basic.Tables(0).Select(Filter_Project & Filter_Conditions & "'%" & TextBox_Filter.Text & "%' " & Filter_Time)
                            Dim j As Integer = 0
                            For j = 0 To dr.GetUpperBound(0)
                                dt2.ImportRow(dr(j))
                            Next

                            FLDQJC_UnitsFile_ChargeDataGrid.ItemsSource = dt2.DefaultView
                            GridChange.DataContext = dt2.DefaultView
                            WrapPanel14.DataContext = dt2.DefaultView
                            Grid3.DataContext = dt2.DefaultView
                            WrapPanel_UnitsFile_Cost.DataContext = dt2.DefaultView

                            FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex = 0
                            ' the_Number counts charge rows, so the message reports how many
                            ' charge records for the year matched.
                            the_Number = dt2.Rows.Count.ToString
                        End If
                    Else
                        ' A search by unit name first narrows the unit grid, without the year
                        ' clause, and then the charge grid, with it.
                        If UnitsFile_Basic.Tables(0) Is Nothing = False Then
                            Dim MyDataSet As New DataSet
                            Dim dt2 As New DataTable("t2")
                            dt2 = UnitsFile_Basic.Tables(0).Clone()
                            ' Unlike the live filter, the search text is inserted as typed, so
                            ' LIKE wildcards in it keep their pattern meaning.
                            Dim dr() As DataRow = UnitsFile_Basic.Tables(0).Select(Filter_Project & Filter_Conditions & " '%" & TextBox_Filter.Text & "%' ")
                            Dim j As Integer = 0
                            For j = 0 To dr.GetUpperBound(0)
                                dt2.ImportRow(dr(j))
                            Next

                            FLDQJC_UnitsFileDataGrid.ItemsSource = dt2.DefaultView
                            WrapPanel18.DataContext = dt2.DefaultView

                            FLDQJC_UnitsFileDataGrid.SelectedIndex = 0
                        End If
                        ' The charge grid is filtered second, and its row count becomes the
                        ' reported result.
                        If UFChange_Basic.Tables(0) Is Nothing = False Then
                            Dim MyDataSet As New DataSet
                            Dim dt2 As New DataTable("t2")
                            dt2 = UFChange_Basic.Tables(0).Clone()
                            Dim dr() As DataRow = UFChange_Basic.Tables(0).Select(Filter_Project & Filter_Conditions & "'%" & TextBox_Filter.Text & "%' " & Filter_Time)
                            Dim j As Integer = 0
                            For j = 0 To dr.GetUpperBound(0)
                                dt2.ImportRow(dr(j))
                            Next

                            FLDQJC_UnitsFile_ChargeDataGrid.ItemsSource = dt2.DefaultView
                            GridChange.DataContext = dt2.DefaultView
                            WrapPanel14.DataContext = dt2.DefaultView
                            Grid3.DataContext = dt2.DefaultView
                            WrapPanel_UnitsFile_Cost.DataContext = dt2.DefaultView

                            FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex = 0
                            the_Number = dt2.Rows.Count.ToString
                        End If
                    End If
                ' The equals branch mirrors the contains branch, with = and an exact quoted value
                ' instead of a LIKE pattern.
                Case "等于"
                    Filter_Conditions = " ="

                    If ComboBox_Filter_1.Text = "检测所" Then
                        If UFChange_Basic.Tables(0) Is Nothing = False Then
                            Dim MyDataSet As New DataSet
                            Dim dt2 As New DataTable("t2")
                            dt2 = UFChange_Basic.Tables(0).Clone()
                            ' Even with = on the column, the year is still matched by LIKE, for
                            ' example TestPopedom ='一所'  and  Test_Year like '%2020%'.
                            Dim dr() As DataRow = UFChange_Basic.Tables(0).Select(Filter_Project & Filter_Conditions & "'" & TextBox_Filter.Text & "' " & Filter_Time)
                            Dim j As Integer = 0
                            For j = 0 To dr.GetUpperBound(0)
                                dt2.ImportRow(dr(j))
                            Next

                            FLDQJC_UnitsFile_ChargeDataGrid.ItemsSource = dt2.DefaultView
                            GridChange.DataContext = dt2.DefaultView
                            WrapPanel14.DataContext = dt2.DefaultView
                            Grid3.DataContext = dt2.DefaultView
                            WrapPanel_UnitsFile_Cost.DataContext = dt2.DefaultView

                            FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex = 0
                            the_Number = dt2.Rows.Count.ToString
                        End If
                    Else
                        If UnitsFile_Basic.Tables(0) Is Nothing = False Then
                            Dim MyDataSet As New DataSet
                            Dim dt2 As New DataTable("t2")
                            dt2 = UnitsFile_Basic.Tables(0).Clone()
                            ' Exact unit-name match on the unit table, again without the year
                            ' clause.
                            Dim dr() As DataRow = UnitsFile_Basic.Tables(0).Select(Filter_Project & Filter_Conditions & " '" & TextBox_Filter.Text & "' ")
                            Dim j As Integer = 0
                            For j = 0 To dr.GetUpperBound(0)
                                dt2.ImportRow(dr(j))
                            Next

                            FLDQJC_UnitsFileDataGrid.ItemsSource = dt2.DefaultView
                            WrapPanel18.DataContext = dt2.DefaultView

                            FLDQJC_UnitsFileDataGrid.SelectedIndex = 0
                        End If
                        If UFChange_Basic.Tables(0) Is Nothing = False Then
                            Dim dt2 As New DataTable("t2")
                            dt2 = UFChange_Basic.Tables(0).Clone()
                            Dim dr() As DataRow = UFChange_Basic.Tables(0).Select(Filter_Project & Filter_Conditions & "'" & TextBox_Filter.Text & "' " & Filter_Time)
                            Dim j As Integer = 0
                            For j = 0 To dr.GetUpperBound(0)
                                dt2.ImportRow(dr(j))
                            Next

                            FLDQJC_UnitsFile_ChargeDataGrid.ItemsSource = dt2.DefaultView
                            GridChange.DataContext = dt2.DefaultView
                            WrapPanel14.DataContext = dt2.DefaultView
                            Grid3.DataContext = dt2.DefaultView
                            WrapPanel_UnitsFile_Cost.DataContext = dt2.DefaultView

                            FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex = 0
                            the_Number = dt2.Rows.Count.ToString
                        End If
                    End If

            End Select

            ' The message runs after either branch; the_Number is a class-level value, so it
            ' reflects the latest completed filter.
            MsgBox("查询到：" & the_Number & "个单位！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "查询结果")

            ' The unit grid is moved to its first row again after the message, whichever column
            ' was searched.
            FLDQJC_UnitsFileDataGrid.SelectedIndex = 0
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Accepts only decimal-number keystrokes in the previous-year cost box; setting e.Handled to
    ''' True drops the key before it reaches the text.
    ''' </summary>
    Private Sub TextBox_PreviousYearCost_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles TextBox_PreviousYearCost.KeyDown
        Try
            ' Number-pad digits and the number-pad decimal key pass through without a modifier
            ' check.
            If ((e.Key >= Key.NumPad0) AndAlso (e.Key <= Key.NumPad9)) OrElse e.Key = Key.Decimal Then
                ' A second decimal point is refused by looking at the current text, so 12.5
                ' followed by . stays 12.5.
                If TextBox_PreviousYearCost.Text.Contains(".") = True AndAlso e.Key = Key.Decimal Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            ElseIf (((e.Key >= Key.D0) AndAlso (e.Key <= Key.D9)) OrElse e.Key = Key.OemPeriod) AndAlso e.KeyboardDevice.Modifiers <> ModifierKeys.Shift Then
                ' Top-row digits and the period pass only when the modifier state is not exactly
                ' Shift, so Shift+8, which types *, is refused.
                If TextBox_PreviousYearCost.Text.Contains(".") = True AndAlso e.Key = Key.OemPeriod Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            Else
                ' Every other key, editing and navigation keys included, is marked handled, the
                ' prompt is shown and focus is returned to the box.
                e.Handled = True
                MsgBox("请输入数字！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Title:="提示")
                Me.TextBox_PreviousYearCost.Focus()
                Return
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same decimal-number keystroke rules to the adjusted cost box: digits from either
    ''' keypad, at most one decimal point, and the prompt for any other key.
    ''' </summary>
    Private Sub TextBox_AdjustCost_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles TextBox_AdjustCost.KeyDown
        Try
            If ((e.Key >= Key.NumPad0) AndAlso (e.Key <= Key.NumPad9)) OrElse e.Key = Key.Decimal Then
                If Me.TextBox_AdjustCost.Text.Contains(".") = True AndAlso e.Key = Key.Decimal Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            ElseIf (((e.Key >= Key.D0) AndAlso (e.Key <= Key.D9)) OrElse e.Key = Key.OemPeriod) AndAlso e.KeyboardDevice.Modifiers <> ModifierKeys.Shift Then
                If TextBox_AdjustCost.Text.Contains(".") = True AndAlso e.Key = Key.OemPeriod Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            Else
                e.Handled = True
                MsgBox("请输入数字！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Title:="提示")
                Me.TextBox_AdjustCost.Focus()
                Return
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same decimal-number keystroke rules to the receivable cost box: digits from
    ''' either keypad, at most one decimal point, and the prompt for any other key.
    ''' </summary>
    Private Sub TextBox_ReceivableCost_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles TextBox_ReceivableCost.KeyDown
        Try
            If ((e.Key >= Key.NumPad0) AndAlso (e.Key <= Key.NumPad9)) OrElse e.Key = Key.Decimal Then
                If TextBox_ReceivableCost.Text.Contains(".") = True AndAlso e.Key = Key.Decimal Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            ElseIf (((e.Key >= Key.D0) AndAlso (e.Key <= Key.D9)) OrElse e.Key = Key.OemPeriod) AndAlso e.KeyboardDevice.Modifiers <> ModifierKeys.Shift Then
                If TextBox_ReceivableCost.Text.Contains(".") = True AndAlso e.Key = Key.OemPeriod Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            Else
                e.Handled = True
                MsgBox("请输入数字！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Title:="提示")
                Me.TextBox_ReceivableCost.Focus()
                Return
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try
    End Sub

End Class
