Imports System.Math
Imports System.Data.SqlClient
Imports System.Printing
Imports System.Drawing.Printing
Imports System.Management
Imports System.Data.OleDb
Imports System
Imports System.Windows
Imports System.Windows.Controls

Partial Public Class Page_FZBG_Equipment

    Inherits System.Windows.Controls.Page


    '仪器、装备管理: the record editor over basic (table Equipment); the detail panel follows the grid's row.
    Private Sub isedit1(ByVal isedit As Boolean)
        ' Errors from toggling the panel are reported in a message box rather than thrown, so the
        ' caller still goes on to set the buttons.
        Try
            Is_Edit(WrapPanel_Equipment, isedit)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' One flag drives two opposite groups: True enables Add, Modify, Delete, paging, Exit and grid
    ''' clicks, and False enables only Save and Cancel.
    ''' </summary>
    Private Sub Button_IsEnable1(ByVal Other_isenable As Boolean)
        BZ_Add.IsEnabled = Other_isenable
        BZ_Modify.IsEnabled = Other_isenable
        BZ_Save.IsEnabled = Not Other_isenable
        BZ_Cancel.IsEnabled = Not Other_isenable
        BZ_Del.IsEnabled = Other_isenable
        ' With hit testing off, clicks never reach the grid, so the selected row, and with it the
        ' panel's DataContext, stays fixed while a record is being edited.
        EquipmentDataGrid.IsHitTestVisible = Other_isenable
        button_first.IsEnabled = Other_isenable
        Button_previous.IsEnabled = Other_isenable
        button_next.IsEnabled = Other_isenable
        button_last.IsEnabled = Other_isenable
        Button_exit.IsEnabled = Other_isenable
        ' TextBox_dq is read-only whatever the flag, so the position can only change through the
        ' grid and the paging buttons.
        TextBox_dq.IsReadOnly = True
    End Sub

    ' Writes the added, changed and deleted rows of basic back to table Equipment.
    Private Function Equipment_Update() As Boolean
        ' The connection is opened and disposed on each call, while adapter and builder are page
        ' fields reused across calls.
        Using conn As New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
            adapter.SelectCommand = New OleDbCommand("SELECT * FROM Equipment", conn)
            ' RefreshSchema makes the builder derive its insert, update and delete commands from
            ' the new SELECT. Without it, the builder could keep commands from an earlier query.
            builder = New OleDbCommandBuilder(adapter)
            builder.RefreshSchema()
            adapter.Update(basic.Tables(0))
        End Using
        ' If Update throws, this line is skipped and the rows keep their pending state. That lets
        ' Cancel or the delete handler's RejectChanges restore them.
        basic.Tables(0).AcceptChanges()
        ' True is the only value returned; a failure reaches the caller as an exception.
        Return True
    End Function

    Private Sub BZ_Modify_Click(sender As Object, e As RoutedEventArgs) Handles BZ_Modify.Click
        If EquipmentDataGrid.SelectedItem Is Nothing Then Exit Sub
        ' Save and Cancel both reset this to an empty string.
        editorupdate = "2"
        isedit1(True)
        Button_IsEnable1(False)
    End Sub

    Private Sub BZ_Save_Click(sender As Object, e As RoutedEventArgs) Handles BZ_Save.Click
        Try
            ExplicitUpdate(WrapPanel_Equipment)
            If Equipment_Update() Then
                editorupdate = ""
                isedit1(False)
                Button_IsEnable1(True)
                ' Button_IsEnable1 does not touch these two boxes, so Save and Cancel reopen them
                ' explicitly.
                TextBox_Type.IsReadOnly = False
                TextBox_DepartMent.IsReadOnly = False
                MsgBox("保存成功！", MsgBoxStyle.Information, "提示")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub BZ_Cancel_Click(sender As Object, e As RoutedEventArgs) Handles BZ_Cancel.Click
        Try
            ' RejectChanges reverts every pending row in the table, not only the selected one.
            basic.Tables(0).RejectChanges()
            ' Clearing the DataContext first forces the bindings to re-read the reverted values.
            ' Assigning the same item again would not refresh them.
            WrapPanel_Equipment.DataContext = Nothing
            WrapPanel_Equipment.DataContext = EquipmentDataGrid.SelectedItem
            editorupdate = ""
            isedit1(False)
            Button_IsEnable1(True)
            TextBox_Type.IsReadOnly = False
            TextBox_DepartMent.IsReadOnly = False
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub BZ_Del_Click(sender As Object, e As RoutedEventArgs) Handles BZ_Del.Click
        Try
            If EquipmentDataGrid.SelectedItem Is Nothing Then Exit Sub
            If MsgBox("真的要删除这条记录吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                ' Delete only marks the row as Deleted; Equipment_Update then sends the DELETE.
                ' Its return value is not checked.
                CType(EquipmentDataGrid.SelectedItem, DataRowView).Delete()
                Equipment_Update()
            End If
        Catch ex As Exception
            ' If the write fails, this brings the deleted row back, so the grid again matches the
            ' table.
            basic.Tables(0).RejectChanges()
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub EquipmentDataGrid_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles EquipmentDataGrid.SelectionChanged
        ' SelectedIndex is -1 when nothing is selected, for example on an empty grid. The panel
        ' then keeps its previous record.
        If EquipmentDataGrid.SelectedIndex < 0 Then Exit Sub
        WrapPanel_Equipment.DataContext = EquipmentDataGrid.SelectedItem
        ' Shows a 1-based position: index 0 of 10 items displays "1" and "/10".
        TextBox_dq.Text = EquipmentDataGrid.SelectedIndex + 1
        TextBlock_zong.Text = "/" & EquipmentDataGrid.Items.Count.ToString
        EquipmentDataGrid.ScrollIntoView(EquipmentDataGrid.SelectedItem)
        ' At index 0, First and Previous are off; at Count-1, Next and Last are off. With a single
        ' item, all four are off.
        button_first.IsEnabled = EquipmentDataGrid.SelectedIndex > 0
        Button_previous.IsEnabled = EquipmentDataGrid.SelectedIndex > 0
        button_next.IsEnabled = EquipmentDataGrid.SelectedIndex < EquipmentDataGrid.Items.Count - 1
        button_last.IsEnabled = EquipmentDataGrid.SelectedIndex < EquipmentDataGrid.Items.Count - 1
    End Sub

    Private Sub button_first_Click(sender As Object, e As RoutedEventArgs) Handles button_first.Click
        ' Each change of SelectedIndex raises SelectionChanged, which rebinds the panel and
        ' updates the position and buttons.
        If EquipmentDataGrid.Items.Count <> 0 Then EquipmentDataGrid.SelectedIndex = 0
    End Sub

    Private Sub Button_previous_Click(sender As Object, e As RoutedEventArgs) Handles Button_previous.Click
        If EquipmentDataGrid.SelectedIndex > 0 Then EquipmentDataGrid.SelectedIndex -= 1
    End Sub

    Private Sub button_next_Click(sender As Object, e As RoutedEventArgs) Handles button_next.Click
        ' The bound check stops the index from moving past the last row.
        If EquipmentDataGrid.SelectedIndex < EquipmentDataGrid.Items.Count - 1 Then EquipmentDataGrid.SelectedIndex += 1
    End Sub

    Private Sub button_last_Click(sender As Object, e As RoutedEventArgs) Handles button_last.Click
        If EquipmentDataGrid.Items.Count <> 0 Then EquipmentDataGrid.SelectedIndex = EquipmentDataGrid.Items.Count - 1
    End Sub

    Private Sub ComboBox3_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.DropDownClosed
        ' Only a non-empty choice is copied, so closing the list without picking keeps the current
        ' text.
        If ComboBox3.Text <> "" Then TextBox_Department1.Text = ComboBox3.Text
    End Sub

    Private Sub DatePicker_accept_date_CalendarClosed(sender As Object, e As System.Windows.RoutedEventArgs) Handles DatePicker_accept_date.CalendarClosed
        Try
            ' CDate parses the picker text, which is then reformatted as four-digit year, 年,
            ' two-digit month, 月, two-digit day, 日. Text that cannot be parsed lands in the Catch.
            If Len(Trim(DatePicker_accept_date.Text)) > 0 Then TextBox_accept_date.Text = Format(CDate(DatePicker_accept_date.Text), "yyyy年MM月dd日") : TextBox_accept_date.Focus()
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy年MM月dd日", MsgBoxStyle.Critical, "错误")
            TextBox_accept_date.Focus()
        End Try
    End Sub

    Private Sub DatePicker_leave_date_CalendarClosed(sender As Object, e As System.Windows.RoutedEventArgs) Handles DatePicker_leave_date.CalendarClosed
        Try
            ' Works the same way as the acceptance date, but for the leave date.
            If Len(Trim(DatePicker_leave_date.Text)) > 0 Then TextBox_leave_date.Text = Format(CDate(DatePicker_leave_date.Text), "yyyy年MM月dd日") : TextBox_leave_date.Focus()
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy年MM月dd日", MsgBoxStyle.Critical, "错误")
            TextBox_leave_date.Focus()
        End Try
    End Sub

End Class
