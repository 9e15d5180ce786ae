' Event handlers for one page of a partial class. Combo boxes and date pickers fill their matching
' text boxes. Numeric text boxes filter keystrokes so only digits and a single decimal point get
' through. Choosing a sub-item loads its SJSH_tblContent rows. Picking a sub-item in
' SJSH_tblSubItemDataGrid sets the shared SJSH_SubItemID, mirrors the selection onto
' DataGrid_tblSubItem, and that grid's SelectionChanged handler runs the content query and binds
' the results. Each handler wraps its body in Try/Catch and reports failures in a message box
' rather than letting them escape the event.
Imports torlanix.MainModule
Imports torlanix.SYS_DBConnection
Imports System.ComponentModel
Imports System.Windows.Input
Imports System.Data.OleDb
Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page
    ''' <summary>
    ''' When the drop-down closes, the chosen phrase is copied into the editable text box and focus
    ''' moves there. Text that is empty or only spaces (Len of Trim is 0) leaves the text box as it
    ''' was, so closing the list without a choice keeps what the user typed.
    ''' </summary>
    Private Sub ComboBox_Comments_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_Comments.DropDownClosed
        Try
            If Len(Trim(ComboBox_Comments.Text)) > 0 Then
                TextBox_Comments.Text = ComboBox_Comments.Text
                TextBox_Comments.Focus()
            End If
        Catch ex As Exception
            ' The cursor is reset before the message box so it does not stay busy if an earlier
            ' step set it.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message(), MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Same copy-on-close pattern as the comments combo, applied to the sub-item evaluation result.
    ''' </summary>
    Private Sub ComboBox_SubItem_EvaluationResult_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_SubItem_EvaluationResult.DropDownClosed
        Try
            If Len(Trim(ComboBox_SubItem_EvaluationResult.Text)) > 0 Then
                TextBox_SubItem_EvaluationResult.Text = ComboBox_SubItem_EvaluationResult.Text
                TextBox_SubItem_EvaluationResult.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message(), MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Same copy-on-close pattern, applied to the conclusion field.
    ''' </summary>
    Private Sub ComboBox_Conclusion_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_Conclusion.DropDownClosed
        Try
            If Len(Trim(ComboBox_Conclusion.Text)) > 0 Then
                TextBox_Conclusion.Text = ComboBox_Conclusion.Text
                TextBox_Conclusion.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message(), MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' CDate parses the picker's text using the current culture, and Format rewrites it with a
    ''' four-digit year and two-digit month and day joined by hyphens. The text box, not the picker,
    ''' ends up holding the normalized value. Blank picker text is skipped.
    ''' </summary>
    Private Sub DatePicker_SubItemStartDate_CalendarClosed(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles DatePicker_SubItemStartDate.CalendarClosed
        Try
            If Len(Trim(DatePicker_SubItemStartDate.Text)) > 0 Then
                TextBox_SubItemStartDate.Text = Format(CDate(DatePicker_SubItemStartDate.Text), "yyyy-MM-dd")
                TextBox_SubItemStartDate.Focus()
            End If
        Catch ex As Exception
            ' Reached when the picker text cannot be parsed by CDate. The user is asked to type
            ' the date by hand in yyyy-MM-dd form, and focus is moved to the text box so they can
            ' do so at once.
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_SubItemStartDate.Focus()
        End Try
    End Sub
    ''' <summary>
    ''' Same parse-and-normalize step as the start date, for the sub-item end date.
    ''' </summary>
    Private Sub DatePicker_SubItemEndDate_CalendarClosed(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles DatePicker_SubItemEndDate.CalendarClosed
        Try
            If Len(Trim(DatePicker_SubItemEndDate.Text)) > 0 Then
                TextBox_SubItemEndDate.Text = Format(CDate(DatePicker_SubItemEndDate.Text), "yyyy-MM-dd")
                TextBox_SubItemEndDate.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_SubItemEndDate.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Same parse-and-normalize step, for the evaluation approval date.
    ''' </summary>
    Private Sub DatePicker_EvaluationApprovalDate_CalendarClosed(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles DatePicker_EvaluationApprovalDate.CalendarClosed
        Try
            If Len(Trim(DatePicker_EvaluationApprovalDate.Text)) > 0 Then
                TextBox_EvaluationApprovalDate.Text = Format(CDate(DatePicker_EvaluationApprovalDate.Text), "yyyy-MM-dd")
                TextBox_EvaluationApprovalDate.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_EvaluationApprovalDate.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Same parse-and-normalize step, for the review approval date.
    ''' </summary>
    Private Sub DatePicker_ReviewApprovalDate_CalendarClosed(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles DatePicker_ReviewApprovalDate.CalendarClosed
        Try
            If Len(Trim(DatePicker_ReviewApprovalDate.Text)) > 0 Then
                TextBox_ReviewApprovalDate.Text = Format(CDate(DatePicker_ReviewApprovalDate.Text), "yyyy-MM-dd")
                TextBox_ReviewApprovalDate.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_ReviewApprovalDate.Focus()
        End Try
    End Sub
    ''' <summary>
    ''' Marking a KeyDown as handled keeps the key from reaching the text box. Numpad digits and the
    ''' numpad decimal are let through. Top-row digits and the period are let through only when
    ''' Shift is not the held modifier. Every other key is marked handled.
    ''' </summary>
    Private Sub TextBox_BuiltUpArea_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles TextBox_BuiltUpArea.KeyDown
        Try
            If (e.Key >= Key.NumPad0 And e.Key <= Key.NumPad9) Or e.Key = Key.Decimal Then '数字
                ' The check looks at the current text, so for "12.5" a further decimal key is
                ' blocked, while for "125" it is allowed and gives "125.".
                If (TextBox_BuiltUpArea.Text.Contains(".") And e.Key = Key.Decimal) Then   '包含小数点，只允许输入一个小数点
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            ElseIf ((e.Key >= Key.D0 And e.Key <= Key.D9) Or e.Key = Key.OemPeriod) And e.KeyboardDevice.Modifiers <> ModifierKeys.Shift Then 'Shift+数字是符号
                ' Same single-point rule for the main-keyboard period. Both the numpad and
                ' main-keyboard checks look for the same "." character, so once either key has
                ' inserted a point, both are refused.
                If TextBox_BuiltUpArea.Text.Contains(".") And e.Key = Key.OemPeriod Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            Else
                e.Handled = True
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message(), MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Same digit-and-single-point key filter as the built-up area box.
    ''' </summary>
    Private Sub TextBox_AreaCovered_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles TextBox_AreaCovered.KeyDown
        Try
            If (e.Key >= Key.NumPad0 And e.Key <= Key.NumPad9) Or e.Key = Key.Decimal Then '数字
                If (TextBox_AreaCovered.Text.Contains(".") And e.Key = Key.Decimal) Then   '包含小数点，只允许输入一个小数点
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            ElseIf ((e.Key >= Key.D0 And e.Key <= Key.D9) Or e.Key = Key.OemPeriod) And e.KeyboardDevice.Modifiers <> ModifierKeys.Shift Then 'Shift+数字是符号
                If TextBox_AreaCovered.Text.Contains(".") And e.Key = Key.OemPeriod Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            Else
                e.Handled = True
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message(), MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Same key filter, applied to the unit number box, so a decimal point is accepted here too.
    ''' </summary>
    Private Sub TextBox_UnitNumber_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles TextBox_UnitNumber.KeyDown
        Try
            If (e.Key >= Key.NumPad0 And e.Key <= Key.NumPad9) Or e.Key = Key.Decimal Then '数字
                If (TextBox_UnitNumber.Text.Contains(".") And e.Key = Key.Decimal) Then   '包含小数点，只允许输入一个小数点
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            ElseIf ((e.Key >= Key.D0 And e.Key <= Key.D9) Or e.Key = Key.OemPeriod) And e.KeyboardDevice.Modifiers <> ModifierKeys.Shift Then 'Shift+数字是符号
                If TextBox_UnitNumber.Text.Contains(".") And e.Key = Key.OemPeriod Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            Else
                e.Handled = True
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message(), MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Same key filter, applied to the building number box.
    ''' </summary>
    Private Sub TextBox_BuildingNumber_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles TextBox_BuildingNumber.KeyDown
        Try
            If (e.Key >= Key.NumPad0 And e.Key <= Key.NumPad9) Or e.Key = Key.Decimal Then '数字
                If (TextBox_BuildingNumber.Text.Contains(".") And e.Key = Key.Decimal) Then   '包含小数点，只允许输入一个小数点
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            ElseIf ((e.Key >= Key.D0 And e.Key <= Key.D9) Or e.Key = Key.OemPeriod) And e.KeyboardDevice.Modifiers <> ModifierKeys.Shift Then 'Shift+数字是符号
                If TextBox_BuildingNumber.Text.Contains(".") And e.Key = Key.OemPeriod Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            Else
                e.Handled = True
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message(), MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Same key filter, applied to the TextBox_FlorrUp box.
    ''' </summary>
    Private Sub TextBox_FlorrUp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles TextBox_FlorrUp.KeyDown
        Try
            If (e.Key >= Key.NumPad0 And e.Key <= Key.NumPad9) Or e.Key = Key.Decimal Then '数字
                If (TextBox_FlorrUp.Text.Contains(".") And e.Key = Key.Decimal) Then   '包含小数点，只允许输入一个小数点
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            ElseIf ((e.Key >= Key.D0 And e.Key <= Key.D9) Or e.Key = Key.OemPeriod) And e.KeyboardDevice.Modifiers <> ModifierKeys.Shift Then 'Shift+数字是符号
                If TextBox_FlorrUp.Text.Contains(".") And e.Key = Key.OemPeriod Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            Else
                e.Handled = True
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message(), MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Same key filter, applied to the floor-down box.
    ''' </summary>
    Private Sub TextBox_FloorDown_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles TextBox_FloorDown.KeyDown
        Try
            If (e.Key >= Key.NumPad0 And e.Key <= Key.NumPad9) Or e.Key = Key.Decimal Then '数字
                If (TextBox_FloorDown.Text.Contains(".") And e.Key = Key.Decimal) Then   '包含小数点，只允许输入一个小数点
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            ElseIf ((e.Key >= Key.D0 And e.Key <= Key.D9) Or e.Key = Key.OemPeriod) And e.KeyboardDevice.Modifiers <> ModifierKeys.Shift Then 'Shift+数字是符号
                If TextBox_FloorDown.Text.Contains(".") And e.Key = Key.OemPeriod Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            Else
                e.Handled = True
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message(), MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '子项代码
    Private Sub Button_Sub_UseCategory_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Sub_UseCategory.Click
        Try
            ' The dialog is opened with the "SubItem_IndustryType" argument. After it closes, the
            ' result is read from slots 2 and 3 of the shared DataType array.
            Dim DataTypeForm As Page_FLSJSH_DataType = New Page_FLSJSH_DataType("SubItem_IndustryType")
            DataTypeForm.ShowDialog()
            ' DialogResult is a nullable Boolean. A dialog closed without a result (Nothing) is
            ' treated like False here, so the text boxes are left unchanged.
            If DataTypeForm.DialogResult Then
                TextBox_Sub_UseCategoryID.Text = DataType(2)
                TextBox_Sub_UseCategory.Text = DataType(3)
            End If
            ' Both slots are cleared whatever the outcome, so values left in them do not carry
            ' over to the next read of DataType.
            DataType(2) = ""
            DataType(3) = ""
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message(), MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Releasing the mouse on the sub-item summary grid unlocks both tabs and copies its selected
    ''' index onto DataGrid_tblSubItem. When that index changes, WPF raises
    ''' DataGrid_tblSubItem_SelectionChanged, which runs before the rest of this method.
    ''' </summary>
    Private Sub SJSH_tblSubItemDataGrid_MouseLeftButtonUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles SJSH_tblSubItemDataGrid.MouseLeftButtonUp
        Try
            TabItem_tblItem.IsEnabled = True
            TabItem_tblSubItem.IsEnabled = True
            TabItem_tblSubItem.Focus()
            DataGrid_tblSubItem.SelectedIndex = SJSH_tblSubItemDataGrid.SelectedIndex
            If SJSH_tblSubItemDataGrid.SelectedItems.Count = 0 Then
                ' With no row selected, a fresh GUID is used as the current sub-item id. Otherwise
                ' the row's SubItemID text is converted through the type converter obtained for
                ' ConvertGuid.
                SJSH_SubItemID = System.Guid.NewGuid()
            Else
                SJSH_SubItemID = TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(SJSH_tblSubItemDataGrid.SelectedItem("SubItemID").ToString)
            End If
            If SJSH_tblSubItemDataGrid.SelectedIndex >= 0 Then
                ' Single quotes in the id are doubled so that the value stays inside the quoted
                ' SQL literal. The global_sql text is appended after the WHERE condition and
                ' before the ordering by TempLateID.
                sql = "SELECT  * FROM  SJSH_tblContent  WHERE    SubItemID = '" + SJSH_tblSubItemDataGrid.SelectedItem("SubItemID").ToString.Replace("'", "''") + "' " + global_sql + "  ORDER BY TempLateID"
                Dim ds As DataSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' The wrap panel is bound to the selected summary row only when content rows
                ' exist. DataGrid_tblSubItem is rebound to sjsh_subbsic on the next line either
                ' way.
                If ds.Tables(0).Rows.Count > 0 Then
                    DataGrid_tblSubItem.ItemsSource = sjsh_subbsic.Tables(0).DefaultView
                    WrapPanel_tblSubItem.DataContext = SJSH_tblSubItemDataGrid.SelectedItem
                End If
                DataGrid_tblSubItem.ItemsSource = sjsh_subbsic.Tables(0).DefaultView
                SJSH_tblContentDataGrid.Items.Refresh()
            End If
            ' Exactly one of the two add buttons is visible. Button_TQAddNew shows while the
            ' content grid is empty, and Button_SH_AddNew shows once it has rows.
            If SJSH_tblContentDataGrid.Items.Count = 0 Then
                Button_SH_AddNew.Visibility = Windows.Visibility.Collapsed
                Button_TQAddNew.Visibility = Windows.Visibility.Visible
            Else
                Button_SH_AddNew.Visibility = Windows.Visibility.Visible
                Button_TQAddNew.Visibility = Windows.Visibility.Collapsed
            End If
            ' Edit state and button permissions are reapplied last, after the selection and
            ' content grid have settled.
            EditTextbox_Isedit()
            ButtonEdit_Limits1()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message(), MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Clearing test_item first matters because Fill adds rows to an existing table. Without the
    ''' clear, each selection would append to the previous sub-item's content instead of replacing
    ''' it at Tables(0).
    ''' </summary>
    Private Sub DataGrid_tblSubItem_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles DataGrid_tblSubItem.SelectionChanged
        Try
            test_item.Tables.Clear()
            WrapPanel_tblSubItem.DataContext = DataGrid_tblSubItem.SelectedItem
            If SJSH_tblSubItemDataGrid.Items.Count = 0 Then
                TextBox_dq1.Text = CStr(0)
                TextBlock_zong1.Text = "0"
            Else
                If SJSH_tblSubItemDataGrid.Items.Count > 0 Then
                    ' The current id comes from TextBox_SubItemID, inside the wrap panel just
                    ' rebound to the selected row. An empty box yields a new GUID, which matches
                    ' no stored content, so an empty grid results.
                    If (TextBox_SubItemID.Text = "") Or (SJSH_tblSubItemDataGrid.Items.Count = 0) Then
                        SJSH_SubItemID = System.Guid.NewGuid()
                    Else
                        SJSH_SubItemID = TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(TextBox_SubItemID.Text)
                    End If
                    Dim strSql As String = " SELECT * FROM SJSH_tblContent WHERE (SubItemID = '" + SJSH_SubItemID.ToString + "') " + global_sql + "  order by TempLateID"
                    ' A connection is opened for each selection change. The Finally block closes
                    ' it even when Fill throws, and the exception then reaches the outer Catch.
                    Dim conn As OleDbConnection = New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
                    conn.Open()
                    Try
                        adapter.SelectCommand = New OleDbCommand(strSql, conn)
                        ' Attaching a command builder lets the shared adapter generate insert,
                        ' update and delete commands from this SELECT for a later Update call.
                        builder = New OleDbCommandBuilder(adapter)
                        adapter.Fill(test_item)
                    Finally
                        conn.Close()
                    End Try
                    SJSH_tblContentDataGrid.ItemsSource = test_item.Tables(0).DefaultView
                    DataGrid_tblSubItem.Items.Refresh()
                    ' The content grid is shrunk to 28 when there are no rows, and set to 400 when
                    ' it has rows.
                    If SJSH_tblContentDataGrid.Items.Count = 0 Then
                        SJSH_tblContentDataGrid.Height = 28
                    Else
                        SJSH_tblContentDataGrid.Height = 400
                    End If
                End If
                ' The position shown is one-based. For example, SelectedIndex 2 displays "3", and
                ' no selection (-1) displays "0". The total shown comes from the summary grid's
                ' count.
                TextBox_dq1.Text = CStr(DataGrid_tblSubItem.SelectedIndex + 1)
                TextBlock_zong1.Text = SJSH_tblSubItemDataGrid.Items.Count.ToString()
                ' Scrolling happens only when this grid has a selected value and the summary grid
                ' also has a selection.
                If DataGrid_tblSubItem.SelectedValue Is Nothing Then
                ElseIf SJSH_tblSubItemDataGrid.SelectedIndex <> -1 Then
                    DataGrid_tblSubItem.ScrollIntoView(SJSH_tblSubItemDataGrid.SelectedValue)
                End If
                TabItem_tblSubItem.Focus()
            End If
            ' Navigation buttons follow the position. With 5 rows, position 1 disables First and
            ' Previous, position "5" matches the count and disables Next and Last, and position 3
            ' enables all four.
            If CDbl(TextBox_dq1.Text) = 1 Then
                Button_SubLast.IsEnabled = True
                Button_SubFirst.IsEnabled = False
                Button_SubPrevious.IsEnabled = False
                Button_SubNext.IsEnabled = True
            ElseIf TextBox_dq1.Text = DataGrid_tblSubItem.Items.Count.ToString() Then
                Button_SubLast.IsEnabled = False
                Button_SubFirst.IsEnabled = True
                Button_SubPrevious.IsEnabled = True
                Button_SubNext.IsEnabled = False
            Else
                Button_SubLast.IsEnabled = True
                Button_SubFirst.IsEnabled = True
                Button_SubPrevious.IsEnabled = True
                Button_SubNext.IsEnabled = True
            End If
            ' A single row is both first and last, so this overrides the branches above and
            ' disables all four buttons.
            If CDbl(TextBox_dq1.Text) = 1 And SJSH_tblSubItemDataGrid.Items.Count = 1 Then
                Button_SubLast.IsEnabled = False
                Button_SubFirst.IsEnabled = False
                Button_SubPrevious.IsEnabled = False
                Button_SubNext.IsEnabled = False
            End If
            ButtonEdit_Limits1()
            ' The content-section buttons are turned off after every selection change, whatever
            ' the position.
            SH_Button_IsEnable(False)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message(), MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Clicking DataGrid_tblSubItem with nothing selected only shows a notice that there is no
    ''' sub-item, and the method stops there.
    ''' </summary>
    Private Sub DataGrid_tblSubItem_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles DataGrid_tblSubItem.MouseLeftButtonDown
        Try
            If DataGrid_tblSubItem.SelectedItems.Count = 0 Then
                MsgBox("没有子项目！", MsgBoxStyle.Information, SoftWare_Name)
            Else
                If DataGrid_tblSubItem.Items.Count > 0 Then
                    ' SJSH_SubItemID is taken from the text box, while the query below uses the
                    ' clicked row's SubItemID column. The two agree only when the wrap panel
                    ' already shows that row.
                    If (TextBox_SubItemID.Text = "") Or (DataGrid_tblSubItem.Items.Count = 0) Then
                        SJSH_SubItemID = System.Guid.NewGuid()
                    Else
                        SJSH_SubItemID = TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(TextBox_SubItemID.Text)
                    End If

                    sql = "SELECT  * FROM  SJSH_tblContent  WHERE    SubItemID = '" + DataGrid_tblSubItem.SelectedItem("SubItemID").ToString.Replace("'", "''") + "' " + global_sql + " ORDER BY TempLateID"
                    Dim ds As DataSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If ds.Tables(0).Rows.Count > 0 Then
                        ' Here the results go to the content grid's DataContext, not its
                        ' ItemsSource. The wrap panel is repointed only when rows came back.
                        SJSH_tblContentDataGrid.DataContext = ds.Tables(0).DefaultView
                        WrapPanel_tblSubItem.DataContext = DataGrid_tblSubItem.SelectedItem
                    End If
                    ' DataGrid_tblSubItem is rebound to sjsh_subbsic and refreshed whether or not
                    ' the query returned rows.
                    DataGrid_tblSubItem.ItemsSource = sjsh_subbsic.Tables(0).DefaultView
                    DataGrid_tblSubItem.Items.Refresh()
                End If
                TabItem_tblSubItem.Focus()
                ' Button permissions are reapplied only when a row was selected. The no-selection
                ' branch skips this call and the tab focus.
                ButtonEdit_Limits1()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message(), MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
End Class
