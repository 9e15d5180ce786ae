' Drives the task and progress editing part of the work-plan window. On the task side it adds,
' edits, validates, saves, cancels and deletes work tasks in the task grid. On the progress side
' it opens a selected task for execution and adds progress rows to it. The handlers pass nothing
' to each other directly; they share window-level state: the mode flag isaddoredit_1 ("1" for add,
' "2" for edit, "" after a cancel), the filter fragment Str that is set just before each Select
' request, and the tables DaSet and Daset_DTP behind the two grids. Tab visibility is switched by
' hand in each handler, and picking a task reloads its progress rows, which the execution handler
' then counts.
Imports C1.WPF
Imports System.Windows.Controls
Imports C1.WPF.Excel
Imports C1.C1Excel
Imports System.Data.SqlClient
Imports TXTextControl
Imports Microsoft.Win32

Partial Public Class Window_FZBG_WorkPlan
    Inherits System.Windows.Window

#Region "选择相关人员信息"
    Private Sub Button_Department_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Department.Click
        ' Tab_RBNumber is set before the dialog opens so the shared value is already "1"
        ' (department) when Window_FZBG_RYBM reads it; the personnel button uses "2".
        Tab_RBNumber = "1"
        Dim WindowFZBG_RYBM As New Window_FZBG_RYBM
        ' ShowDialog is modal, so the shared DepartmentName and DepartmentID are read only after
        ' the picker closes.
        WindowFZBG_RYBM.ShowDialog()
        ' In VB a string compared with Nothing equals it when empty, so both a Nothing and an
        ' empty name leave the text boxes unchanged, for example when the picker is closed without
        ' a choice.
        If DepartmentName <> Nothing Then
            TextBox_DepartmentName.Text = DepartmentName
            TextBox_DepartmentID.Text = DepartmentID
        End If
    End Sub

    Private Sub Button_Personnel_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Personnel.Click
        Tab_RBNumber = "2"
        Dim WindowFZBG_RYBM As New Window_FZBG_RYBM
        WindowFZBG_RYBM.ShowDialog()
        ' The same rule applies as for the department: an empty or Nothing PersonnelName keeps the
        ' current user and ID, and the ID comes from the shared UserID.
        If PersonnelName <> Nothing Then
            TextBox_UserName.Text = PersonnelName
            TextBox_PersonnelID.Text = UserID
        End If
    End Sub

    Private Sub RadioButton_Importance3_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_Importance3.Click
        ' Importance is kept as a string code ("3", "2" or "1") in shared state; the modify
        ' handler sets the matching radio button back from the row's Importance column.
        Importance = "3"
    End Sub

    Private Sub RadioButton_Importance2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_Importance2.Click
        Importance = "2"
    End Sub

    Private Sub RadioButton_Importance1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_Importance1.Click
        Importance = "1"
    End Sub


    Private Sub ComboBox_PlanType_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_PlanType.DropDownClosed
        Try
            ' Trim plus Len skips a blank or whitespace-only choice, so closing the list without
            ' picking keeps the previous TextBox_PlanType and PlanType.
            If Len(Trim(ComboBox_PlanType.Text)) > 0 Then
                TextBox_PlanType.Text = ComboBox_PlanType.Text
                TextBox_PlanType.Focus()
                ' The displayed type text maps to a code: "工作任务" gives "1", "检测计划" gives "2", and
                ' any other text falls back to "1".
                Select Case ComboBox_PlanType.Text
                    Case "工作任务"
                        PlanType = "1"
                    Case "检测计划"
                        PlanType = "2"
                    Case Else
                        PlanType = "1"
                End Select
            End If
        Catch ex As Exception
            ' The cursor is reset in every Catch because some handlers switch to the Wait cursor
            ' before the failing step.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    ' The XAML joins SelectionChanged too; the combo's Text is updated only after this event, so
    ' the choice is read once the dispatcher has committed it.
    Private Sub ComboBox_PlanType_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs)
        Dispatcher.BeginInvoke(New Action(Sub() ComboBox_PlanType_DropDownClosed(sender, e)))
    End Sub

    Private Sub Button_WPSave_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            ' Required fields are checked in a fixed order (title, type, department, person,
            ' content); the first empty one gets the message and the focus, and nothing is
            ' written.
            If TextBox_PlanTitle.Text = "" Then
                MsgBox("工作标题不能为空！", vbInformation, "提示")
                TextBox_PlanTitle.Focus()
                Exit Sub
            ElseIf TextBox_PlanType.Text = "" Then
                MsgBox("工作类型不能为空！", vbInformation, "提示")
                TextBox_PlanType.Focus()
                Exit Sub
            ElseIf TextBox_DepartmentName.Text = "" Then
                MsgBox("主办部门名称不能为空！", vbInformation, "提示")
                TextBox_DepartmentName.Focus()
                Exit Sub
            ElseIf TextBox_UserName.Text = "" Then
                MsgBox("主办人姓名不能为空！", vbInformation, "提示")
                TextBox_UserName.Focus()
                Exit Sub
            ElseIf TextBox_PlanContent.Text = "" Then
                MsgBox("任务内容不能为空！", vbInformation, "提示")
                TextBox_PlanContent.Focus()
                Exit Sub
            Else
                ' The mode flag picks the write: "1" sends an Insert request and "2" an Update
                ' request. Any other value, such as "" after a cancel, skips both and goes
                ' straight to the reload and the message.
                If isaddoredit_1 = "1" Then
                    DataInformation("DwTask", "Insert") '插入数据库
                End If

                If isaddoredit_1 = "2" Then
                    DataInformation("DwTask", "Update")
                End If

                DataInformation("DwTask", "Select")
                MsgBox("保存成功！", vbInformation, "提示")

                ' After a save, the view goes back to the list: the create and execute tabs are
                ' hidden and the to-do, done and assisting tabs are shown again.
                TabItem_CreatPW.Visibility = Windows.Visibility.Collapsed
                TabItem_Assisting.Visibility = Windows.Visibility.Visible
                TabItem_ToDo.Visibility = Windows.Visibility.Visible
                TabItem_ToDo.Focus()
                TabItem_Done.Visibility = Windows.Visibility.Visible
                TabItem_CarriedOut.Visibility = Windows.Visibility.Collapsed
                ' The filter is built before the next Select. It keeps rows whose CompletionStatus
                ' is not '4' and that were created by or assigned to the login name. Each single
                ' quote is doubled so that a name such as O'Neil stays inside its quoted literal.
                Str = "And  CompletionStatus<>'4' and (CreateName='" & Replace(LoginName, "'", "''") & "'  or UserName='" & Replace(LoginName, "'", "''") & "')"
                DataInformation("DwTask", "Select")
                DataInformation("DwTask", "DwTask_AP")
                ' Execution stays disabled until the task grid's SelectionChanged enables it again
                ' for a new selection.
                Button_CarriedOut.IsEnabled = False '“开始执行”按钮设置为不可用
                Is_Edit(WrapPanel1, False) '设置为只读、不可用
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' 新增工作任务（创建计划）
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button_NewAddWork_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            ' The Wait cursor is set here, so both the success path and the Catch must restore
            ' Arrow.
            Me.Cursor = System.Windows.Input.Cursors.Wait
            isaddoredit_1 = "1"
            WrapPanel1.DataContext = Nothing
            TabItem_CreatPW.Visibility = Windows.Visibility.Visible
            TabItem_CreatPW.Focus()
            TabItem_CreatPW.IsSelected = True
            TabItem_ToDo.Visibility = Windows.Visibility.Collapsed
            TabItem_Done.Visibility = Windows.Visibility.Collapsed
            TabItem_Assisting.Visibility = Windows.Visibility.Collapsed
            Is_Edit(WrapPanel1, True)   '设置为可编辑
            ' A blank row with a fresh GUID in DW_ID is appended to the first table of DaSet. The
            ' cancel handler relies on it staying the last row when it removes it.
            Dim Da_Row As DataRow = DaSet.Tables(0).NewRow
            Da_Row("DW_ID") = Guid.NewGuid.ToString
            DaSet.Tables(0).Rows.Add(Da_Row)
            DataGrid_DwTask_DB.ItemsSource = DaSet.Tables(0).DefaultView
            ' Selecting the last index moves the grid onto the row just appended, because it was
            ' added at the end of the default view.
            DataGrid_DwTask_DB.SelectedIndex = DataGrid_DwTask_DB.Items.Count - 1
            TextBox_PlanTitle.Text = Nothing
            TextBox_PlanType.Text = Nothing
            ' All three importance radios are cleared, so none is shown as chosen for the new
            ' task.
            RadioButton_Importance1.IsChecked = False
            RadioButton_Importance2.IsChecked = False
            RadioButton_Importance3.IsChecked = False
            TextBox_DepartmentName.Text = Nothing
            TextBox_UserName.Text = Nothing
            TextBox_PlanContent.Text = Nothing
            TextBox_CreateName.Text = Nothing
            TextBox_CreateTime.Text = Nothing
            ' The creator fields are filled from the shared LoginName and UserID, and the creation
            ' time from Now, so the user does not type them.
            TextBox_CreateName.Text = LoginName
            TextBox_CreateUserID.Text = UserID
            TextBox_CreateTime.Text = Now
            Me.Cursor = System.Windows.Input.Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' 取消新增
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button_WPCancel_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            ' Only in add mode is the placeholder row removed. It is the last row because the
            ' new-task handler appended it. An Added row that is deleted leaves the table
            ' entirely.
            If isaddoredit_1 = "1" Then
                DaSet.Tables(0).Rows(DaSet.Tables(0).Rows.Count - 1).Delete()
                ' DataContext is set to Nothing first because assigning the same object again
                ' would not refresh the bindings. The second assignment rebinds the form to
                ' whatever the grid now selects.
                Grid_CreatPW.DataContext = Nothing
                Grid_CreatPW.DataContext = DataGrid_DwTask_DB.SelectedItem
            End If
            TabItem_CreatPW.Visibility = Windows.Visibility.Collapsed
            TabItem_CarriedOut.Visibility = Windows.Visibility.Collapsed
            TabItem_Assisting.Visibility = Windows.Visibility.Visible
            TabItem_ToDo.Visibility = Windows.Visibility.Visible
            TabItem_ToDo.Focus()
            TabItem_Done.Visibility = Windows.Visibility.Visible
            Is_Edit(WrapPanel1, False)  '设置为只读
            ' Clearing the mode means a later save with no new add or edit issues neither the
            ' Insert nor the Update request.
            isaddoredit_1 = ""
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' 修改工作任务（创建计划）
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button_modifyWork_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Me.Cursor = System.Windows.Input.Cursors.Wait
            ' Nothing happens on an empty grid. A grid with rows but no selection gets the "select
            ' a record" message.
            If DataGrid_DwTask_DB.Items.Count <> 0 Then
                If DataGrid_DwTask_DB.SelectedIndex <> -1 Then
                    ' Only tasks whose CompletionStatus is "0" can be edited. Any other status
                    ' shows the "already being carried out" message and leaves the form read-only.
                    If DataGrid_DwTask_DB.SelectedItem("CompletionStatus").ToString = "0" Then
                        isaddoredit_1 = "2"
                        ' The string is compared with integer cases, so VB converts it to a
                        ' number: "2" matches Case 2. Text that is not numeric raises an exception
                        ' that the Catch reports. A number outside 1 to 3 leaves the radios
                        ' unchanged.
                        Select Case DataGrid_DwTask_DB.SelectedItem("Importance").ToString
                            Case 1
                                RadioButton_Importance1.IsChecked = True
                            Case 2
                                RadioButton_Importance2.IsChecked = True
                            Case 3
                                RadioButton_Importance3.IsChecked = True
                        End Select

                        TabItem_CreatPW.Visibility = Windows.Visibility.Visible
                        TabItem_CreatPW.Focus()
                        TabItem_ToDo.Visibility = Windows.Visibility.Collapsed
                        TabItem_Done.Visibility = Windows.Visibility.Collapsed
                        TabItem_CarriedOut.Visibility = Windows.Visibility.Collapsed
                        TabItem_Assisting.Visibility = Windows.Visibility.Collapsed

                        ' The edit form is bound directly to the selected row view, so edits land
                        ' in that row before the Update request is made.
                        Grid_CreatPW.DataContext = DataGrid_DwTask_DB.SelectedItem

                        Is_Edit(WrapPanel1, True) '修改为可编辑
                    Else
                        MsgBox("工作任务已经开始执行，不能修改工作任务内容", vbInformation, "提示！")
                    End If
                Else
                    MsgBox("请选择相关记录!", vbInformation, "提示！")

                End If
            End If
            Me.Cursor = System.Windows.Input.Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' 删除工作任务（创建计划）
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button_DeleteWork_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            ' With no selection the handler does nothing. Like editing, deleting is allowed only
            ' for CompletionStatus "0".
            If DataGrid_DwTask_DB.SelectedIndex <> -1 Then
                If DataGrid_DwTask_DB.SelectedItem("CompletionStatus").ToString = "0" Then
                    DataInformation("DwTask", "Delete") '在数据库中删除记录
                    ' The reload filter after a delete keeps rows whose CompletionStatus is not
                    ' '3', created by or assigned to the login name. Quotes are doubled as in the
                    ' save handler.
                    Str = "And  CompletionStatus<>'3' and (CreateName='" & Replace(LoginName, "'", "''") & "'  or UserName='" & Replace(LoginName, "'", "''") & "')"
                    DataInformation("DwTask", "Select")
                    MsgBox("删除成功！", vbOKOnly)
                Else
                    MsgBox("工作任务已经开始执行，不能修改工作任务内容", vbInformation, "提示！")
                End If
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
#End Region

#Region "选择工作任务，开始执行"
    Private Sub Button_CarriedOut_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            ' The execute tab is filled from the selected task: its DW_ID and title, with the
            ' current user and Now as the progress author and time.
            If DataGrid_DwTask_DB.Items.Count <> 0 Then
                If DataGrid_DwTask_DB.SelectedIndex <> -1 Then
                    TabItem_ToDo.Visibility = Windows.Visibility.Visible
                    TabItem_CarriedOut.Visibility = Windows.Visibility.Visible
                    TabItem_CarriedOut.Focus()
                    TextBox_DW_ID.Text = DataGrid_DwTask_DB.SelectedItem("DW_ID").ToString
                    Label_PlanTitle.Content = DataGrid_DwTask_DB.SelectedItem("Plan_Title").ToString
                    TextBox_CreateNameID1.Text = UserID
                    TextBox_CreateName1.Text = LoginName
                    TextBox_DTPCreateTime.Text = Now
                    WrapPanel23.Visibility = Windows.Visibility.Visible
                    WrapPanel25.Visibility = Windows.Visibility.Visible
                    ' Status "3" switches to a review layout. The explain box shrinks from 155 to
                    ' 115 to make room for the note row, the note widens to 630 with no margin,
                    ' and the two radio buttons and the two action buttons are hidden. Any other
                    ' status restores the 290-wide note, with a left margin of 10, beside those
                    ' controls.
                    If DataGrid_DwTask_DB.SelectedItem("CompletionStatus").ToString = "3" Then
                        TextBox_Explain.Height = 115
                        WrapPanel29.Visibility = Windows.Visibility.Visible
                        Label28.Visibility = Windows.Visibility.Visible
                        TextBox_Note.Visibility = Windows.Visibility.Visible
                        TextBox_Note.Width = 630
                        TextBox_Note.Margin = New Windows.Thickness(0)
                        Label29.Visibility = Windows.Visibility.Collapsed
                        RadioButton_TG.Visibility = Windows.Visibility.Collapsed
                        RadioButton_WTG.Visibility = Windows.Visibility.Collapsed
                        Button_WorkOK1.Visibility = Windows.Visibility.Collapsed
                        Button_WorkQC.Visibility = Windows.Visibility.Collapsed
                    Else
                        Label28.Visibility = Windows.Visibility.Collapsed
                        Label29.Visibility = Windows.Visibility.Visible
                        TextBox_Explain.Height = 155
                        RadioButton_TG.Visibility = Windows.Visibility.Visible
                        RadioButton_WTG.Visibility = Windows.Visibility.Visible
                        TextBox_Note.Width = 290
                        TextBox_Note.Margin = New Windows.Thickness(10, 0, 0, 0)
                        Button_WorkOK1.Visibility = Windows.Visibility.Visible
                        Button_WorkQC.Visibility = Windows.Visibility.Visible
                        WrapPanel29.Visibility = Windows.Visibility.Collapsed
                    End If
                    ' The progress grid was already loaded for this task by the task grid's
                    ' SelectionChanged, so its count decides the mode. With no rows, the form
                    ' starts in add mode ("1") and only Save and Cancel are enabled. Otherwise Add
                    ' and Modify are enabled and Save and Cancel are disabled.
                    If DataGrid_DwTaskProgress.Items.Count = 0 Then
                        isaddoredit_1 = "1" '新增
                        WrapPanel_CarriedOut.DataContext = Nothing
                        Button_DTPAdd.IsEnabled = False
                        Button_DTPmodify.IsEnabled = False
                        Button_DTPCancel.IsEnabled = True
                        Button_DTPSave.IsEnabled = True
                        ' In first-entry mode all other tabs are hidden, so the user can leave the
                        ' execute tab only through Save or Cancel.
                        TabItem_Assisting.Visibility = Windows.Visibility.Collapsed
                        TabItem_CreatPW.Visibility = Windows.Visibility.Collapsed
                        TabItem_Done.Visibility = Windows.Visibility.Collapsed
                        TabItem_ToDo.Visibility = Windows.Visibility.Collapsed
                    Else
                        Button_DTPAdd.IsEnabled = True  '新增按钮设置为可用
                        Button_DTPmodify.IsEnabled = True   '编辑按钮设置为可用
                        Button_DTPCancel.IsEnabled = False      '取消按钮设置为不可用
                        Button_DTPSave.IsEnabled = False        '保存按钮设置为不可用
                    End If
                End If
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    Private Sub DataGrid_DwTask_DB_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs)
        Try
            If DataGrid_DwTask_DB.Items.Count > 0 Then
                If DataGrid_DwTask_DB.SelectedIndex <> -1 Then
                    ' This repeats the same status-"3" layout switch as the execute handler, so
                    ' the form already matches the status when a row is picked. Only this handler
                    ' also copies the row's Note into TextBox_Note.
                    If DataGrid_DwTask_DB.SelectedItem("CompletionStatus").ToString = "3" Then
                        TextBox_Note.Text = DataGrid_DwTask_DB.SelectedItem("Note").ToString
                        TextBox_Explain.Height = 115
                        WrapPanel29.Visibility = Windows.Visibility.Visible
                        Label28.Visibility = Windows.Visibility.Visible
                        TextBox_Note.Visibility = Windows.Visibility.Visible
                        TextBox_Note.Width = 630
                        TextBox_Note.Margin = New Windows.Thickness(0)
                        Label29.Visibility = Windows.Visibility.Collapsed
                        RadioButton_TG.Visibility = Windows.Visibility.Collapsed
                        RadioButton_WTG.Visibility = Windows.Visibility.Collapsed

                        Button_WorkOK1.Visibility = Windows.Visibility.Collapsed
                        Button_WorkQC.Visibility = Windows.Visibility.Collapsed

                    Else
                        Label28.Visibility = Windows.Visibility.Collapsed
                        Label29.Visibility = Windows.Visibility.Visible
                        TextBox_Explain.Height = 155
                        RadioButton_TG.Visibility = Windows.Visibility.Visible
                        RadioButton_WTG.Visibility = Windows.Visibility.Visible
                        TextBox_Note.Width = 290
                        TextBox_Note.Margin = New Windows.Thickness(10, 0, 0, 0)
                        Button_WorkOK1.Visibility = Windows.Visibility.Visible
                        Button_WorkQC.Visibility = Windows.Visibility.Visible
                        WrapPanel29.Visibility = Windows.Visibility.Collapsed
                    End If
                    ' Str is set to a TaskId filter just before the progress Select. The DW_ID is
                    ' quote-doubled, and the request sees the value that is current at call time.
                    Str = " And TaskId='" & Replace(DataGrid_DwTask_DB.SelectedItem("DW_ID").ToString, "'", "''") & "'"
                    DataInformation("DwTaskProgress", "Select")
                    DataGrid_DwTaskProgress.SelectedIndex = 0
                    ' The progress grid is rebound to the reloaded first table of Daset_DTP, and
                    ' the detail panel then follows the progress grid's current selection.
                    DataGrid_DwTaskProgress.ItemsSource = Daset_DTP.Tables(0).DefaultView
                    WrapPanel_Content.DataContext = DataGrid_DwTaskProgress.SelectedItem

                End If
            End If
            ' This check sits outside the row-count test, so any selection enables execution.
            If DataGrid_DwTask_DB.SelectedIndex <> -1 Then
                Button_CarriedOut.IsEnabled = True '“开始执行”按钮设置为可用
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
#End Region
#Region "选择任务进度"
    Private Sub DataGrid_DwTaskProgress_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles DataGrid_DwTaskProgress.SelectionChanged
        ' When the grid is empty, the detail panel keeps its previous DataContext instead of being
        ' cleared.
        If DataGrid_DwTaskProgress.Items.Count > 0 Then
            WrapPanel_Content.DataContext = DataGrid_DwTaskProgress.SelectedItem

        End If
    End Sub
#End Region
#Region "任务进度新增，保存，修改，取消"
    Private Sub Button_DTPCancel_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_DTPCancel.Click
        ' Cancel reloads the progress rows for the task in TextBox_DW_ID, using the same
        ' quote-doubled TaskId filter, and selects the first row if any.
        Str = " And TaskId='" & Replace(TextBox_DW_ID.Text, "'", "''") & "'"
        DataInformation("DwTaskProgress", "Select")
        DataGrid_DwTaskProgress.ItemsSource = Daset_DTP.Tables(0).DefaultView
        If DataGrid_DwTaskProgress.Items.Count <> 0 Then
            DataGrid_DwTaskProgress.SelectedIndex = 0
        End If
        Is_Edit(WrapPanel1, False)  '设置为只读
        Button_DTPAdd.IsEnabled = True  '新增按钮设置为可用
        Button_DTPmodify.IsEnabled = True   '编辑按钮设置为可用
        Button_DTPCancel.IsEnabled = False  '取消按钮设置为不可用
        Button_DTPSave.IsEnabled = False    '保存按钮设置为不可用
        ' In add mode, RejectChanges drops rows added since the last AcceptChanges. The panel is
        ' cleared and then rebound so the bindings refresh even if the selected item did not
        ' change.
        If isaddoredit_1 = "1" Then
            Daset_DTP.Tables(0).RejectChanges()
            WrapPanel_Content.DataContext = Nothing
            WrapPanel_Content.DataContext = DataGrid_DwTaskProgress.SelectedItem
        End If
        ' Whatever the mode, cancel ends on the to-do tab with the execute and create tabs hidden.
        TabItem_CreatPW.Visibility = Windows.Visibility.Collapsed
        TabItem_CarriedOut.Visibility = Windows.Visibility.Collapsed
        TabItem_Assisting.Visibility = Windows.Visibility.Visible
        TabItem_Done.Visibility = Windows.Visibility.Visible
        TabItem_ToDo.Visibility = Windows.Visibility.Visible
        TabItem_ToDo.Focus()
        TabItem_ToDo.IsSelected = True
    End Sub

    Private Sub Button_DTPAdd_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_DTPAdd.Click
        Try
            ' This puts the progress form into add mode and hides the other tabs until the user
            ' saves or cancels.
            isaddoredit_1 = "1"
            TabItem_Assisting.Visibility = Windows.Visibility.Collapsed
            TabItem_CreatPW.Visibility = Windows.Visibility.Collapsed
            TabItem_Done.Visibility = Windows.Visibility.Collapsed
            TabItem_ToDo.Visibility = Windows.Visibility.Collapsed
            Button_DTPAdd.IsEnabled = False
            Button_DTPmodify.IsEnabled = False
            Button_DTPCancel.IsEnabled = True
            Button_DTPSave.IsEnabled = True
            Dim Da_Row As DataRow = Daset_DTP.Tables(0).NewRow
            ' The new ID is the grid's current item count plus one; with 3 progress rows shown,
            ' the new row gets ID 4. TaskId links the row to the selected task.
            Da_Row("ID") = DataGrid_DwTaskProgress.Items.Count + 1
            ' This needs a selected task: with none, SelectedItem is Nothing, the lookup throws,
            ' and the Catch shows the error.
            Da_Row("TaskId") = DataGrid_DwTask_DB.SelectedItem("DW_ID").ToString
            Daset_DTP.Tables(0).Rows.Add(Da_Row)
            ' The grid moves onto the appended row, so its SelectionChanged binds the detail panel
            ' to that new row.
            DataGrid_DwTaskProgress.SelectedIndex = DataGrid_DwTaskProgress.Items.Count - 1
            TextBox_DW_ID.Text = DataGrid_DwTask_DB.SelectedItem("DW_ID").ToString
            TextBox_CreateNameID1.Text = UserID
            TextBox_CreateName1.Text = LoginName
            TextBox_DTPCreateTime.Text = Now
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_DTPModify_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        ' This switches only the mode flag to "2" and swaps WrapPanel28 for WrapPanel25. Unlike
        ' add, it leaves the tabs and the Save and Cancel buttons as they are.
        isaddoredit_1 = "2"
        WrapPanel25.Visibility = Windows.Visibility.Visible
        WrapPanel28.Visibility = Windows.Visibility.Collapsed
    End Sub

#End Region

End Class
