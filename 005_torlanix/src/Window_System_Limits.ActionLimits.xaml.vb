Imports System.Data
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class Window_System_Limits
    Inherits System.Windows.Window

#Region "按钮控制"
    '''<summary>
    '''新建权限，将所有控件制空
    '''</summary>
    '''<remarks></remarks>
    Private Sub Button_Limits_AddNew_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_Limits_AddNew.Click
        Try
            ' IsAddorEdit holds the form mode: "1" adding, "2" editing, "" idle. Save and Cancel
            ' both branch on it.
            IsAddorEdit = "1"
            ' The blank row is appended to the bound table, so it appears as the grid's last item
            ' and Cancel can later remove it by that position.
            Dim Row_add As DataRow = Limits_Action_Data.Tables(0).NewRow
            Row_add("ActionID") = Guid.NewGuid.ToString
            Limits_Action_Data.Tables(0).Rows.Add(Row_add)
            ' Selecting the last item raises SelectionChanged, which binds WrapPanel9 to the new
            ' row before the text boxes below are filled.
            Limits_ActionDataGrid1.SelectedIndex = Limits_ActionDataGrid1.Items.Count - 1    '获取DataGrid行数
            TextBox_Limits_Name.Focus()                             '设置光标位置
            ' The insert in Save reads the ActionID from this text box, not from the row's own
            ' ActionID column.
            TextBox_Limits_ActionID.Text = Guid.NewGuid.ToString                          '自动生成ActionID
            TextBox_Limits_ActionViewMode.Text = "True"
            TextBox_ActionCreatorID1.Text = UserID
            TextBox_ActionCreatorName1.Text = LoginName
            ' Now is converted to text in the current culture, and Save inserts that text as
            ' CreateTime.
            TextBox_ActionCreateTime.Text = Now
            ' Is_Edit(WrapPanel9, True) is undone by Is_Edit(WrapPanel9, False) after a successful
            ' save or on cancel.
            Is_Edit(Me.WrapPanel9, True)        '添加中只能修改数据,不能增加表
            ' Passing False enables only Save and Cancel and makes the grid ignore clicks, so the
            ' selection cannot move away from the row being added.
            Button_IsEnable_Action(False)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & "Button_Limits_AddNew_Click" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '''<summary>
    '''编辑权限
    '''</summary>
    '''<remarks></remarks>
    Private Sub Button_Limits_Edit_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_Limits_Edit.Click
        Try
            ' Editing works on the currently selected row. The creator fields are overwritten with
            ' the current user, so the last editor is stored as creator.
            IsAddorEdit = "2"
            TextBox_ActionCreatorID1.Text = UserID
            TextBox_ActionCreatorName1.Text = LoginName
            Is_Edit(Me.WrapPanel9, True)
            Button_IsEnable_Action(False)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & "Button_Limits_Edit_Click" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    '''<summary>
    '''保存（添加、编辑）权限
    '''</summary>
    '''<remarks></remarks>
    Private Sub Button_Limits_Save_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_Limits_Save.Click
        Try
            Dim str_ErrMsg As String = ""
            Dim str_sql As String
            Dim str_sql2 As String

            ' In Visual Basic, comparing a string to Nothing also matches the empty string, so an
            ' empty box fails this check.
            If TextBox_Limits_Name.Text = Nothing Then
                MsgBox("权限名称不能为空！", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "提示")
                TextBox_Limits_Name.Focus()
                Exit Sub
            End If
            If TextBox_Limits_Description.Text = Nothing Then
                MsgBox("权限描述不能为空！", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "提示")
                TextBox_Limits_Description.Focus()
                Exit Sub
            End If
            If TextBox_Limits_Action.Text = Nothing Then
                MsgBox("权限符号不能为空！", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "提示")
                TextBox_Limits_Action.Focus()
                Exit Sub
            End If
            ' This runs before any box is read, so the SQL below is built from the values the user
            ' typed.
            ExplicitUpdate(Me.WrapPanel9)       '更新绑定的数据信息
            If IsAddorEdit = "1" Then       '添加一个权限记录
                ' Every value has its single quotes doubled, so text such as O'Brien stays inside
                ' its quoted literal.
                str_sql = "Insert Into Limits_Action (ActionID,ActionName,ActionDescription,Action,CreateTime,CreatorID,CreatorName,ViewMode,LicenseNumber) " & _
                "values ('" & Replace(TextBox_Limits_ActionID.Text, "'", "''") & "','" & Replace(TextBox_Limits_Name.Text, "'", "''") & "','" & Replace(TextBox_Limits_Description.Text, "'", "''") & "','" & Replace(TextBox_Limits_Action.Text, "'", "''") & "','" & Replace(TextBox_ActionCreateTime.Text, "'", "''") & "','" & Replace(TextBox_ActionCreatorID1.Text, "'", "''") & "','" & Replace(TextBox_ActionCreatorName1.Text, "'", "''") & "','" & Replace(TextBox_Limits_ActionViewMode.Text, "'", "''") & "','" & Replace(LicenseNumber, "'", "''") & "')"
                ' The service reports its outcome in txtMsg. Only the exact text 执行成功！ counts as
                ' success further down.
                the_svc.EXE_SQL_CAL("", str_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                str_ErrMsg = txtMsg
            End If
            If IsAddorEdit = "2" Then       '编辑一个权限记录
                ' The row is found by the ActionID of the selected grid item together with
                ' LicenseNumber, and global_sql adds further conditions.
                str_sql2 = "Update Limits_Action Set ActionName='" & Replace(TextBox_Limits_Name.Text, "'", "''") & "',ActionDescription='" & Replace(TextBox_Limits_Description.Text, "'", "''") & "',Action='" & Replace(TextBox_Limits_Action.Text, "'", "''") & "',CreatorID='" & Replace(TextBox_ActionCreatorID1.Text, "'", "''") & "',CreatorName='" & Replace(TextBox_ActionCreatorName1.Text, "'", "''") & "',ViewMode='" & Replace(TextBox_Limits_ActionViewMode.Text, "'", "''") & "' Where ActionID='" & Replace(Limits_ActionDataGrid1.SelectedItem("ActionID").ToString, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
                the_svc.EXE_SQL_CAL("", str_sql2, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                str_ErrMsg = txtMsg
            End If
            ' If IsAddorEdit was neither "1" nor "2", str_ErrMsg stays empty and the failure
            ' message is shown.
            If str_ErrMsg = "执行成功！" Then
                Is_Edit(Me.WrapPanel9, False)
                Button_IsEnable_Action(True)
                str_ErrMsg = ""
                IsAddorEdit = ""
                MsgBox("保存成功！", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "提示")
                ' The whole table is reloaded in SingleOrder order, and all three views are
                ' rebound to the new DataSet. This replaces the blank row that AddNew appended
                ' with the row actually stored.
                Limits_Action_Data = the_svc.EXE_SQL_CAL("", "SELECT * FROM Limits_Action where 1=1" + global_sql + " ORDER BY SingleOrder", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                Limits_ActionDataGrid.ItemsSource = Limits_Action_Data.Tables(0).DefaultView
                Grid2.DataContext = Limits_Action_Data.Tables(0).DefaultView
                Limits_ActionDataGrid1.ItemsSource = Limits_Action_Data.Tables(0).DefaultView
            Else
                MsgBox("保存失败！", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "提示")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & "Button_Limits_Save_Click " & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '''<summary>
    '''取消权限的添加或者编辑
    '''</summary>
    '''<remarks></remarks>
    Private Sub Button_Limits_Cancel_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_Limits_Cancel.Click
        Try
            ' This removes the row at the grid's last index, which is the row AddNew appended. It
            ' relies on the grid listing the table's rows in table order.
            If IsAddorEdit = "1" Then           '取消添加记录
                Limits_Action_Data.Tables(0).Rows.RemoveAt(Limits_ActionDataGrid1.Items.Count - 1)
            End If
            If IsAddorEdit = "2" Then           '取消编辑
                ' Rebinding to the same view refreshes the form from the row.
                Grid2.DataContext = Limits_Action_Data.Tables(0).DefaultView
                Limits_ActionDataGrid1.ItemsSource = Limits_Action_Data.Tables(0).DefaultView
            End If
            Is_Edit(Me.WrapPanel9, False)   '取消添加与编辑时设置控件不可用
            Button_IsEnable_Action(True)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & "Button_Limits_Cancel_Click " & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '''<summary>
    '''删除权限
    '''</summary>
    '''<remarks></remarks>
    Private Sub Button_Limits_Delect_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_Limits_Delect.Click
        Try
            ' Nothing is deleted unless the user answers Yes.
            If MsgBox("真的要删除这条记录吗?", vbQuestion + vbYesNo, "提示") = vbYes Then
                ' With no row selected, indexing a Nothing SelectedItem throws, and the Catch
                ' reports the error.
                Dim str_sql As String = "Delete From Limits_Action Where ActionID='" & Replace(Limits_ActionDataGrid1.SelectedItem("ActionID").ToString, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
                the_svc.EXE_SQL_CAL("", str_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                Dim str_ErrMsg As String = txtMsg
                If str_ErrMsg = "执行成功！" Then
                    str_ErrMsg = ""
                    MsgBox("删除成功！", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "提示")
                    ' After a delete the table is reloaded and rebound the same way as after a
                    ' save.
                    Limits_Action_Data = the_svc.EXE_SQL_CAL("", "SELECT * FROM Limits_Action where 1=1" + global_sql + " ORDER BY SingleOrder", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    Limits_ActionDataGrid.ItemsSource = Limits_Action_Data.Tables(0).DefaultView
                    Grid2.DataContext = Limits_Action_Data.Tables(0).DefaultView
                    Limits_ActionDataGrid1.ItemsSource = Limits_Action_Data.Tables(0).DefaultView
                Else
                    MsgBox("删除失败！", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "提示")
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & "Button_Limits_Delect_Click" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

#End Region
    '''<summary>
    '''权限信息表选中行发生变化
    '''</summary>
    '''<remarks></remarks>
    Private Sub Limits_ActionDataGrid1_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles Limits_ActionDataGrid1.SelectionChanged
        Try
            If Limits_Action_Data.Tables(0).Rows.Count > 0 Then
                ' The detail panel follows the grid selection, so the text boxes edit whichever
                ' row is selected.
                WrapPanel9.DataContext = Limits_ActionDataGrid1.SelectedItem
                If Limits_ActionDataGrid1.Items.CurrentPosition > -1 Then
                    Dim if_last As Boolean = Limits_ActionDataGrid1.Items.IsCurrentAfterLast
                    ' The header shows a 1-based position. For example, current position 2 of 5
                    ' items gives 操作权限（3/5）.
                    Me.Limits_ActionDataGrid1.Columns(0).Header = "操作权限（" & (Limits_ActionDataGrid1.Items.CurrentPosition + 1) & "/" & Limits_ActionDataGrid1.Items.Count & "）"
                End If
            Else
                ' An empty table shows 操作权限（0） with no position.
                Me.Limits_ActionDataGrid1.Columns(0).Header = "操作权限（0）"
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & "Limits_ActionDataGrid1_SelectionChanged" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '''<summary>
    '''设置权限显示界面
    '''</summary>
    '''<remarks></remarks>
    Private Sub Button_IsEnable_Action(ByVal Other_isenable As Boolean)
        ' A single flag switches the whole form: True is browse mode, and False is edit mode,
        ' where only Save and Cancel are usable.
        Try
            Button_Limits_AddNew.IsEnabled = Other_isenable
            Button_Limits_Edit.IsEnabled = Other_isenable
            Button_Limits_Save.IsEnabled = Not Other_isenable
            Button_Limits_Cancel.IsEnabled = Not Other_isenable
            Button_Limits_Delect.IsEnabled = Other_isenable
            ' IsHitTestVisible False blocks mouse selection in the grid while a record is being
            ' edited.
            Limits_ActionDataGrid1.IsHitTestVisible = Other_isenable
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & "Button_IsEnable_Action" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '''<summary>
    '''分组界面，点击tabitem选项时选中相应的权限设置组
    '''</summary>
    '''<remarks></remarks>
    Private Sub TabControl1_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles TabControl1.MouseUp
        Try
            ' SelectedIndex is an Integer, so Visual Basic converts each string case to a number.
            ' Only tabs 0, 3 and 4 collapse the two group tabs; any other tab leaves them as they
            ' are.
            Select Case TabControl1.SelectedIndex
                Case "0"
                    Me.TabItem_Group.Visibility = Visibility.Collapsed
                    Me.TabItem_GroupLimitsManger.Visibility = Visibility.Collapsed
                    TabItem_User.Focus()
                Case "3"
                    Me.TabItem_Group.Visibility = Visibility.Collapsed
                    Me.TabItem_GroupLimitsManger.Visibility = Visibility.Collapsed
                    TabItem_LimitsGroupManger.Focus()
                Case "4"
                    Me.TabItem_Group.Visibility = Visibility.Collapsed
                    Me.TabItem_GroupLimitsManger.Visibility = Visibility.Collapsed
                    TabItem_LimitsManger.Focus()
            End Select
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & "TabControl1_MouseUp " & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' ContainerFromIndex returns Nothing for a row that has no generated container yet, for
    ''' example one scrolled out of view. UpdateLayout forces generation before the retry, but the
    ''' result can still be Nothing.
    ''' </summary>
    Public Function GetDataGridRow(ByVal dataGrid As DataGrid, ByVal rowIndex As Integer) As DataGridRow
        Dim row As DataGridRow = DirectCast(dataGrid.ItemContainerGenerator.ContainerFromIndex(rowIndex), DataGridRow)
        If row Is Nothing Then
            dataGrid.UpdateLayout()
            row = DirectCast(dataGrid.ItemContainerGenerator.ContainerFromIndex(rowIndex), DataGridRow)
        End If
        Return row
    End Function

    Private Sub Button_uploadhead_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_uploadhead.Click
        ' The upload window needs a user name, so nothing happens without a selected user row.
        If Me.Limits_UserDataGrid.SelectedItem Is Nothing Then Exit Sub
        Dim win_setting As New Window_System_Uploadhead(1)
        ' The selected user's Name is set on the upload window before it is shown, so it is in
        ' place when the dialog opens.
        win_setting.the_update_name = Me.Limits_UserDataGrid.SelectedItem("Name").ToString
        win_setting.ShowDialog()
    End Sub

    '''<summary>
    '''权限管理界面  权限用户组设置选中行发生变化
    '''</summary>
    '''<remarks></remarks>
    Private Sub Limits_GroupDataGrid1_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles Limits_GroupDataGrid1.SelectionChanged
        ' When the grid field is Nothing, no panel is rebound.
        If Limits_GroupDataGrid1 Is Nothing Then
        Else
            ' All three panels bind to the same selected group row, so they always show one group.
            Limits_Group_Grid.DataContext = Limits_GroupDataGrid1.SelectedItem
            Limits_GroupGrid_1.DataContext = Limits_GroupDataGrid1.SelectedItem
            Grid1.DataContext = Limits_GroupDataGrid1.SelectedItem
        End If
    End Sub


    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        ' The safety settings window is modal and blocks this window until it closes.
        Dim winsave As New Window_Safety_Set()
        winsave.ShowDialog()
    End Sub

End Class
