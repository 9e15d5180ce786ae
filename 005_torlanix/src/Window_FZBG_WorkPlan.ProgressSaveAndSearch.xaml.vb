Imports System.Printing
Imports System.Management
Imports Microsoft.Win32
Imports System.Windows.Input

Partial Public Class Window_FZBG_WorkPlan
    Inherits System.Windows.Window





















#Region "工作计划进度"
    '保存工作计划进度
    Private Sub Button_DTPSave_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_DTPSave.Click
        ' Saves the progress entry, then sets the parent task's CompletionStatus from the slider,
        ' reloads both grids and returns the tabs to the to-do view. isaddoredit_1 picks the mode:
        ' "1" inserts a DwTaskProgress record and "2" updates one. Any other value skips that
        ' write but still runs the status update below.
        Try
            If isaddoredit_1 = "1" Then        '保存工作计划进度
                DataInformation("DwTaskProgress", "Insert")
            End If
            If isaddoredit_1 = "2" Then       '编辑工作计划进度
                DataInformation("DwTaskProgress", "Update")
            End If
            Dim sp_1 As String = Nothing
            Dim sp_2 As Integer = 0
            ' The string cases are compared as numbers against the slider's Double value. Exactly
            ' 100 marks the task '2', and 0 or 45 keep it at '1'. A value such as 99.6 falls to
            ' Case Else, which also gives '1'.
            Select Case Slider_DTPProgress.Value
                Case "0"
                    ' Doubling each single quote keeps a DW_ID that contains an apostrophe inside
                    ' the SQL literal. The row must also match the current LicenseNumber, and
                    ' global_sql is appended after that.
                    strSQL = "Update DwTask Set Plan_Progress='" & Slider_DTPProgress.Value & "',CompletionStatus='1' Where  DW_ID='" & Replace(TextBox_DW_ID.Text, "'", "''") & "' and LicenseNumber='" & LicenseNumber & "' " + global_sql
                    the_svc.EXE_SQL_CAL("", strSQL, sp_1, sp_2, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)      '保存任务单标题：CompletionStatus='1'
                Case Is = "100"
                    strSQL = "Update DwTask Set Plan_Progress='" & Slider_DTPProgress.Value & "',CompletionStatus='2' Where  DW_ID='" & Replace(TextBox_DW_ID.Text, "'", "''") & "' and LicenseNumber='" & LicenseNumber & "'" + global_sql
                    the_svc.EXE_SQL_CAL("", strSQL, sp_1, sp_2, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, False, True)
                Case Else
                    strSQL = "Update DwTask Set Plan_Progress='" & Slider_DTPProgress.Value & "',CompletionStatus='1' Where  DW_ID='" & Replace(TextBox_DW_ID.Text, "'", "''") & "' and LicenseNumber='" & LicenseNumber & "'" + global_sql
                    the_svc.EXE_SQL_CAL("", strSQL, sp_1, sp_2, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, False, True)  '保存任务单标题：CompletionStatus='1'
            End Select
            ' Str is set to this task's ID just before the progress Select, so the grid reloads
            ' with the entries of the task being edited.
            Str = " And TaskId='" & Replace(TextBox_DW_ID.Text, "'", "''") & "'"
            DataInformation("DwTaskProgress", "Select")
            DataGrid_DwTaskProgress.ItemsSource = Daset_DTP.Tables(0).DefaultView
            ' Row 0 is selected only when the reload returned rows, so an empty grid is left
            ' without a selection.
            If DataGrid_DwTaskProgress.Items.Count <> 0 Then
                DataGrid_DwTaskProgress.SelectedIndex = 0
            End If
            ' The task lists are then reloaded without status '3', limited to tasks that the login
            ' name created or is responsible for.
            Str = "And  CompletionStatus<>'3' and (CreateName='" & LoginName & "'  or UserName='" & LoginName & "')"
            DataInformation("DwTask", "Select")
            DataInformation("DwTask", "DwTask_AP")
            Is_Edit(WrapPanel1, False)
            ' Add and modify are enabled again while cancel and save are disabled, so another save
            ' first needs a new add or modify.
            Button_DTPAdd.IsEnabled = True
            Button_DTPmodify.IsEnabled = True
            Button_DTPCancel.IsEnabled = False
            Button_DTPSave.IsEnabled = False
            TabItem_ToDo.Visibility = System.Windows.Visibility.Visible
            TabItem_ToDo.Focus()
            TabItem_ToDo.IsSelected = True
            TabItem_Done.Visibility = Windows.Visibility.Visible    '已办任务
            TabItem_Assisting.Visibility = Windows.Visibility.Visible   '协办任务
            TabItem_CarriedOut.Visibility = Windows.Visibility.Collapsed    '已完结任务
            TabItem_CreatPW.Visibility = Windows.Visibility.Collapsed       '编辑任务单
            MsgBox("保存成功！", vbInformation, "提示")
        Catch ex As Exception
            ' The normal cursor is restored before the error box is shown, with the software name
            ' as the box's title.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
#End Region

#Region "DwTask 数据窗口任务单"

    Private Sub ComboBox_WorkType_DropDownClosed(sender As Object, e As System.EventArgs)
        Try
            ' Blank or whitespace-only text is ignored, so TextBox_WortkType keeps its last value.
            ' Button_Find_Click switches on that text box, not on the combo.
            If Len(Trim(ComboBox_WorkType.Text)) > 0 Then
                TextBox_WortkType.Text = ComboBox_WorkType.Text
                TextBox_WortkType.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_WorkType_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs)
        ' The call is queued on the dispatcher so the copy runs after the selection change
        ' finishes. While SelectionChanged runs, the combo's Text still holds the previous item.
        Dispatcher.BeginInvoke(New Action(Sub() ComboBox_WorkType_DropDownClosed(sender, e)))
    End Sub

    ' The two pickers bound the search of Button_Find; a new bound searches again once both are set.
    Private Sub C1DateTimePicker_PlanStart1_ValueChanged(sender As Object, e As C1.WPF.DateTimeEditors.DateTimeChangedEventArgs)
        ' And evaluates both sides, and clearing either picker stops the search. e is passed as
        ' Nothing, and Button_Find_Click never reads it.
        If C1DateTimePicker_PlanStart1.DateTime.HasValue And C1DateTimePicker_PlanEnd1.DateTime.HasValue Then Button_Find_Click(sender, Nothing)
    End Sub

    Private Sub C1DateTimePicker_PlanEnd1_ValueChanged(sender As Object, e As C1.WPF.DateTimeEditors.DateTimeChangedEventArgs)
        ' Either picker's change goes through the same check, so the search runs only when both
        ' hold a date.
        C1DateTimePicker_PlanStart1_ValueChanged(sender, e)
    End Sub

    ' The planned start is read when the task is saved (Button_WPSave_Click); nothing in the code
    ' acts on its change.
    Private Sub C1DateTimePicker_PlanStart_ValueChanged(sender As Object, e As C1.WPF.DateTimeEditors.DateTimeChangedEventArgs)
    End Sub
    ''' <summary>
    ''' Builds a filter from the status text and the two date bounds, queries DwTask and binds a
    ''' display copy of the result. The status codes are '1' to do, '2' done, '3' review failed and
    ''' '4' completed. For example, "已办任务" gives st="2" and adds CompletionStatus='2'.
    ''' </summary>
    Private Sub Button_Find_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Dim i As Integer
        Dim cellText As String
        Dim st As String
        Select Case TextBox_WortkType.Text
            Case "全  部"
                st = ""
            Case "待办任务"
                st = "1"
                '查询---工作任务类型：工作任务----待办任务
                Str = "And  Plan_StartTime>='" & C1DateTimePicker_PlanStart1.DateTime & "' and Plan_EndTime<='" & C1DateTimePicker_PlanEnd1.DateTime & "' and CompletionStatus='" & st & "' and  (CreateName='" & LoginName & "'  or UserName='" & LoginName & "')"
            Case "已办任务"
                st = "2"
                '查询---工作任务类型：工作任务----已办任务
                Str = "And  Plan_StartTime>='" & C1DateTimePicker_PlanStart1.DateTime & "' and Plan_EndTime<='" & C1DateTimePicker_PlanEnd1.DateTime & "' and CompletionStatus='" & st & "' and  (CreateName='" & LoginName & "'  or UserName='" & LoginName & "')"
            Case "审核未通过"
                st = "3"
                Str = "And  Plan_StartTime>='" & C1DateTimePicker_PlanStart1.DateTime & "' and Plan_EndTime<='" & C1DateTimePicker_PlanEnd1.DateTime & "' and CompletionStatus='" & st & "' and  (CreateName='" & LoginName & "'  or UserName='" & LoginName & "')"
            Case "已完成任务"
                st = "4"
                Str = "And  Plan_StartTime>='" & C1DateTimePicker_PlanStart1.DateTime & "' and Plan_EndTime<='" & C1DateTimePicker_PlanEnd1.DateTime & "' and CompletionStatus='" & st & "' and  (CreateName='" & LoginName & "'  or UserName='" & LoginName & "')"
            ' Any other text drops the status condition and keeps only the date and user limits.
            Case Else
                Str = "And  Plan_StartTime>='" & C1DateTimePicker_PlanStart1.DateTime & "' and Plan_EndTime<='" & C1DateTimePicker_PlanEnd1.DateTime & "' and  (CreateName='" & LoginName & "'  or UserName='" & LoginName & "')"
        End Select
        ' Testmark='1' and the license number apply to every search, and the newest tasks come
        ' first.
        strSQL = "Select * From DwTask Where Testmark='1' " + Str + " and LicenseNumber='" & LicenseNumber & "' Order by CreateTime Desc"
        ' The call fills txtMsg and txtAffectRows, and the code below reads them to decide whether
        ' and how the grid is rebound.
        DaSet = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
        ' Clearing Str stops this filter from carrying into the next query that reads it.
        Str = Nothing
        ' Any message other than exactly "执行成功！" leaves the grid showing its previous rows.
        If txtMsg = "执行成功！" Then
            ' When there are rows, a display table is built that turns codes into text. When there
            ' are none, the empty result is bound directly so the grid clears.
            If txtAffectRows > 0 Then      ' dataset #3 if begin
                dt = New DataTable("DwTask")
                ' Slots dc(1) through dc(21) are filled, and dc(0) is not used here.
                ' Plan_StartTime and Plan_EndTime are String columns, so they hold the ToString
                ' form of the values.
                dc(1) = New DataColumn("DW_ID", Type.GetType("System.String"))
                dc(2) = New DataColumn("CreateTime", Type.GetType("System.DateTime"))
                dc(3) = New DataColumn("Plan_Type", Type.GetType("System.String"))
                dc(4) = New DataColumn("Plan_Content", Type.GetType("System.String"))
                dc(5) = New DataColumn("Plan_StartTime", Type.GetType("System.String"))
                dc(6) = New DataColumn("Plan_EndTime", Type.GetType("System.String"))
                dc(7) = New DataColumn("DepartmentID", Type.GetType("System.String"))
                dc(8) = New DataColumn("DepartmentName", Type.GetType("System.String"))
                dc(9) = New DataColumn("UserID", Type.GetType("System.String"))
                dc(10) = New DataColumn("UserName", Type.GetType("System.String"))
                dc(11) = New DataColumn("CreateUserID", Type.GetType("System.String"))
                dc(12) = New DataColumn("CreateName", Type.GetType("System.String"))
                dc(13) = New DataColumn("Plan_Progress", Type.GetType("System.String"))
                dc(14) = New DataColumn("Importance", Type.GetType("System.String"))
                dc(15) = New DataColumn("CompletionStatus", Type.GetType("System.String"))
                dc(16) = New DataColumn("TestMark", Type.GetType("System.String"))
                dc(17) = New DataColumn("DetectionUnit_Code", Type.GetType("System.String"))
                dc(18) = New DataColumn("DetectionUnit", Type.GetType("System.String"))
                dc(19) = New DataColumn("LicenseNumber", Type.GetType("System.String"))
                dc(20) = New DataColumn("Organization_code", Type.GetType("System.String"))
                dc(21) = New DataColumn("plan_Title", Type.GetType("System.String"))
                dt.Columns.Add(dc(1))
                dt.Columns.Add(dc(2))
                dt.Columns.Add(dc(3))
                dt.Columns.Add(dc(4))
                dt.Columns.Add(dc(5))
                dt.Columns.Add(dc(6))
                dt.Columns.Add(dc(7))
                dt.Columns.Add(dc(8))
                dt.Columns.Add(dc(9))
                dt.Columns.Add(dc(10))
                dt.Columns.Add(dc(11))
                dt.Columns.Add(dc(12))
                dt.Columns.Add(dc(13))
                dt.Columns.Add(dc(14))
                dt.Columns.Add(dc(15))
                dt.Columns.Add(dc(16))
                dt.Columns.Add(dc(17))
                dt.Columns.Add(dc(18))
                dt.Columns.Add(dc(19))
                dt.Columns.Add(dc(20))
                dt.Columns.Add(dc(21))
                ' txtAffectRows is taken as the row count of Tables(0), and the loop reads rows 0
                ' to txtAffectRows-1.
                For i = 0 To txtAffectRows - 1
                    dr = dt.NewRow
                    dr("DW_ID") = DaSet.Tables(0).Rows(i).Item("DW_ID").ToString
                    ' CreateTime is copied without ToString so the DateTime column receives the
                    ' original value.
                    dr("CreateTime") = DaSet.Tables(0).Rows(i).Item("CreateTime")
                    cellText = DaSet.Tables(0).Rows(i).Item("Plan_Type").ToString   '工作任务
                    ' Plan_Type "1" shows as 工作任务 and "2" as 工作计划. Any other code shows blank.
                    If cellText = "1" Then
                        dr("Plan_Type") = "工作任务"
                    ElseIf cellText = "2" Then
                        dr("Plan_Type") = "工作计划"
                    Else
                        dr("Plan_Type") = ""
                    End If
                    dr("plan_Title") = DaSet.Tables(0).Rows(i).Item("plan_Title").ToString
                    dr("Plan_Content") = DaSet.Tables(0).Rows(i).Item("Plan_Content").ToString
                    dr("Plan_StartTime") = DaSet.Tables(0).Rows(i).Item("Plan_StartTime").ToString
                    dr("Plan_EndTime") = DaSet.Tables(0).Rows(i).Item("Plan_EndTime").ToString
                    dr("CreateUserID") = DaSet.Tables(0).Rows(i).Item("CreateUserID").ToString
                    dr("CreateName") = DaSet.Tables(0).Rows(i).Item("CreateName").ToString
                    dr("DepartmentID") = DaSet.Tables(0).Rows(i).Item("DepartmentID").ToString  '责任单位编号
                    dr("DepartmentName") = DaSet.Tables(0).Rows(i).Item("DepartmentName").ToString  '责任单位名称
                    dr("UserID") = DaSet.Tables(0).Rows(i).Item("UserID").ToString    '责任部门编号
                    dr("UserName") = DaSet.Tables(0).Rows(i).Item("UserName").ToString   '责任部门名称
                    cellText = DaSet.Tables(0).Rows(i).Item("Plan_Progress").ToString
                    ' Progress is shown in three states. Exactly "100" is 已完成, "0" is 未开始, and any
                    ' other value, such as "45", is 未完成.
                    If cellText = "100" Then
                        dr("Plan_Progress") = "已完成"
                    ElseIf cellText = "0" Then
                        dr("Plan_Progress") = "未开始"
                    Else
                        dr("Plan_Progress") = "未完成"
                    End If
                    dr("Importance") = DaSet.Tables(0).Rows(i).Item("Importance").ToString
                    dr("CompletionStatus") = DaSet.Tables(0).Rows(i).Item("CompletionStatus").ToString
                    dr("TestMark") = DaSet.Tables(0).Rows(i).Item("TestMark").ToString
                    dr("DetectionUnit_Code") = DaSet.Tables(0).Rows(i).Item("DetectionUnit_Code").ToString
                    dr("DetectionUnit") = DaSet.Tables(0).Rows(i).Item("DetectionUnit").ToString
                    dr("LicenseNumber") = DaSet.Tables(0).Rows(i).Item("LicenseNumber").ToString
                    dr("Organization_code") = DaSet.Tables(0).Rows(i).Item("Organization_code").ToString
                    dt.Rows.Add(dr)
                Next
                ' The grid gets the display table, and DaSet still holds the raw rows.
                DataGrid_DwTask_DB.ItemsSource = dt.DefaultView
            Else
                DataGrid_DwTask_DB.ItemsSource = DaSet.Tables(0).DefaultView
            End If       ' dataset #3 if ref_count>0
        End If
    End Sub

    '打开进度
    Private Sub Button_WorkOK_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        ' Three checks run in order: the grid has rows, a row is selected, and the task's status
        ' is not '3'. Each failure shows its own message.
        If DataGrid_DwTaskAP.Items.Count > 0 Then
            If DataGrid_DwTaskAP.SelectedIndex > -1 Then
                ' SelectedItem is indexed by column name, so the grid's items must expose a
                ' CompletionStatus column.
                If DataGrid_DwTaskAP.SelectedItem("CompletionStatus") = "3" Then
                    MsgBox("该工作任务已办结!", vbInformation, "提示！")
                Else
                    ' Opening the progress tab shows WrapPanel29 and hides WrapPanel23 and
                    ' WrapPanel25.
                    TabItem_CarriedOut.Visibility = Windows.Visibility.Visible
                    TabItem_CarriedOut.Focus()
                    TabItem_CarriedOut.IsSelected = True
                    WrapPanel29.Visibility = Windows.Visibility.Visible
                    WrapPanel23.Visibility = Windows.Visibility.Collapsed
                    WrapPanel25.Visibility = Windows.Visibility.Collapsed
                End If
            Else
                MsgBox("请选择相关记录!", vbInformation, "提示！")
            End If
        Else
            MsgBox("没有相关记录!", vbInformation, "提示！")
        End If
    End Sub

    ' 出督办单 (supervision sheet): nothing in the code says what the sheet holds or where it goes.
    Private Sub Button_WorkCK_Click(sender As Object, e As System.Windows.RoutedEventArgs)
    End Sub

    Private Sub RadioButton_WTG_Checked(sender As Object, e As System.Windows.RoutedEventArgs) Handles RadioButton_WTG.Checked
        If RadioButton_WTG.IsChecked = True Then
            ' Marking a review as failed shows the note box and drops the slider to 90.
            ' Button_WorkOK1_Click then writes that 90 into progress entries that stand at 100.
            TextBox_Note.Visibility = Windows.Visibility.Visible
            Slider_DTPProgress.Value = 90
        Else
            TextBox_Note.Visibility = Windows.Visibility.Hidden
            Slider_DTPProgress.Value = 100
        End If
    End Sub

    Private Sub RadioButton_TG_Checked(sender As Object, e As System.Windows.RoutedEventArgs) Handles RadioButton_TG.Checked
        If RadioButton_TG.IsChecked = True Then
            ' Passing hides the note box and restores the slider to 100.
            TextBox_Note.Visibility = Windows.Visibility.Hidden
            Slider_DTPProgress.Value = 100
        Else
            TextBox_Note.Visibility = Windows.Visibility.Hidden
        End If
    End Sub

    ''' <summary>
    ''' Records the review result for the task selected in DataGrid_DwTaskAP, then reloads both task
    ''' lists and shows the done tab. A pass sets CompletionStatus '4'. A fail sets '3', stores the
    ''' note and rewrites progress entries at 100 with the slider value.
    ''' </summary>
    Private Sub Button_WorkOK1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_WorkOK1.Click
        Try
            If RadioButton_TG.IsChecked = True Then
                ' DW_ID is read straight from the selected row, so a row must be selected before
                ' this runs.
                strSQL = "Update DwTask Set CompletionStatus='4' Where DW_ID='" & DataGrid_DwTaskAP.SelectedItem("DW_ID").ToString & "' and LicenseNumber='" & LicenseNumber & "'  " + global_sql
                the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            End If
            If RadioButton_WTG.IsChecked = True Then
                ' Single quotes in the note are doubled so the text stays inside the SQL literal.
                strSQL = "Update DwTask Set CompletionStatus='3',Note='" & Replace(TextBox_Note.Text, "'", "''") & "' Where DW_ID='" & DataGrid_DwTaskAP.SelectedItem("DW_ID").ToString & "'  and LicenseNumber='" & LicenseNumber & "' " + global_sql
                the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                strSQL = "Update DwTaskProgress Set Progress='" & Slider_DTPProgress.Value & "' Where Progress='100' and LicenseNumber='" & LicenseNumber & "'" + global_sql
                the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            End If
            ' This check runs after the updates. With neither option checked no update has run, so
            ' only the message is shown.
            If RadioButton_TG.IsChecked = False And RadioButton_WTG.IsChecked = False Then
                MsgBox("请选择审核通过或未通过", vbInformation, "提示！")
                Exit Sub
            End If
            ' Tasks with status '4' are left out of both reloaded lists, and Str is set again
            ' before the second call.
            Str = "And  CompletionStatus<>'4' and (CreateName='" & LoginName & "'  or UserName='" & LoginName & "')"
            DataInformation("DwTask", "Select")
            Str = "And  CompletionStatus<>'4' and (CreateName='" & LoginName & "'  or UserName='" & LoginName & "')"
            DataInformation("DwTask", "DwTask_AP")
            TabItem_CreatPW.Visibility = Windows.Visibility.Collapsed
            TabItem_ToDo.Visibility = Windows.Visibility.Visible
            ' The done tab is focused and selected. The to-do, done and assisting tabs are shown,
            ' and the edit and progress tabs are hidden.
            TabItem_Done.Focus()
            TabItem_Done.IsSelected = True
            TabItem_Done.Visibility = Windows.Visibility.Visible    '已办任务
            TabItem_Assisting.Visibility = Windows.Visibility.Visible   '协办任务
            TabItem_CarriedOut.Visibility = Windows.Visibility.Collapsed

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

#End Region

End Class
