Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page


    ''' <summary>
    ''' Submits a top-level item. It first requires evaluation basis rows to exist. It then follows
    ''' the same three cases as the sub-item submit, but the finished threshold is tag 13 and the
    ''' label "已办结". After a completed submit it reloads the list of pending items.
    ''' </summary>
    Private Sub Button_Submit_Click(sender As Object, e As RoutedEventArgs) Handles Button_Submit.Click
        Try
            Dim prgDlg As New Class_Progress("请稍后", "正在提交业务流程...", 15)
            Dim NumberofAffectSubRows As String
            NumberofAffectSubRows = Nothing
            Dim DaSet As DataSet
            DaSet = New DataSet
            DaSet = the_svc.EXE_SQL_CAL("", "Select * From SJSH_tblSubItem Where ItemID='" & SqlText(TextBox_ItemID.Text) & "' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' When the sub-item query succeeds, its row count is kept and txtAffectRows and txtMsg
            ' are reset, because every later service call shares these variables.
            If txtMsg = "执行成功！" Then
                NumberofAffectSubRows = txtAffectRows
                txtAffectRows = 0
                txtMsg = Nothing
            End If

            ' Loads into the page field DaSet1 the sub-items of this item whose tag is not '7'.
            DaSet1 = the_svc.EXE_SQL_CAL("", "Select * From SJSH_tblSubItem Where ItemID='" & SqlText(TextBox_ItemID.Text) & "'and CurrentStatusTag<>'7' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            Dim DaSet11 As DataSet
            ' Basis rows match by ItemID or ItemNo within the licence. Zero rows after a
            ' successful query stops the submit with a prompt; if the query itself fails, the
            ' check is skipped and the submit goes on.
            DaSet11 = the_svc.EXE_SQL_CAL("", "Select * From SJSH_tblBasis Where (ItemID='" & SqlText(TextBox_ItemID.Text) & "' or ItemNo='" & SqlText(TextBox_ItemNO.Text) & "') and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            If txtMsg = "执行成功！" Then
                If txtAffectRows <= 0 Then
                    MsgBox("请输入评价依据！", MsgBoxStyle.Information, "提示")
                    ' This exit comes before the cursor is set to wait, so there is nothing to
                    ' restore.
                    Exit Sub
                End If
            End If
            Me.Cursor = Cursors.Wait        ' 光标设置为沙漏

            StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
            ' This is the same never-entered-flow case as for sub-items. Here the log uses the
            ' item ID in both ID positions and the table SJSH_tblItem.
            If TextBox_CurrentStatusTag.Text = "" Or TextBox_CurrentStatusTag.Text = "0" Then
                If MsgBox("因兼容性问题该任务没有进入业务审批流程，提交后将进入审批流程的<数据整理>环节，确认吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示") = MsgBoxResult.Yes Then
                    Flow_StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
                    SubmitNextFlow("1", 1)
                    OperationLog(TextBox_ItemID.Text.ToString, TextBox_ItemName.Text, TextBox_ItemID.Text.ToString, "SJSH_tblItem", "SJSH_tblItem", "设计评价", Limits_ReportType, ReportType, "进入流程", "数据整理中", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                    MsgBox("该任务已经进入审批流程的第一个环节<" & Flow_FlowName & ">！", MsgBoxStyle.Information, "提示")
                End If
                Me.Cursor = Cursors.Arrow       ' 光标设置为默认形状
                ClearVariable()
                Return
            End If

            If TextBox_CurrentStatusTag.Text >= 13 And Label6.Content = "已办结" And Limits_Pz = False Then
                If MsgBox("该任务已经办结，单击确定查看该任务审批流程历史记录！", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "提示") = MsgBoxResult.Ok Then
                    Flow_ItemID = TextBox_ItemID.Text
                    ' For a top-level item, the unit ID is the item ID itself.
                    Flow_UnitID = TextBox_ItemID.Text
                    Flow_ReportNumber = TextBox_ItemNO.Text
                    Flow_CurrentStatusTag = TextBox_CurrentStatusTag.Text
                    Flow_LoadType = "查看审批过程"
                    Dim wdlg_ApprovalFlow As New Window_ApprovalFlow
                    wdlg_ApprovalFlow.Topmost = True
                    ' ShowDialog blocks, so the history window must close before the variables are
                    ' cleared.
                    wdlg_ApprovalFlow.ShowDialog()
                    Me.Cursor = Cursors.Arrow       ' 光标设置为默认形状
                    ClearVariable()
                    Return
                End If
            End If
            ' The submit case covers any tag below 13, exactly 13 for a user with approval rights,
            ' or a tag of 13 or more whose label is not "已办结". Example: tag 13, label "已办结", no
            ' rights and Cancel chosen above; none of the three terms holds, so nothing is
            ' submitted.
            If TextBox_CurrentStatusTag.Text < 13 Or (TextBox_CurrentStatusTag.Text <= 13 And Limits_Pz) Or (TextBox_CurrentStatusTag.Text >= 13 And Label6.Content <> "已办结") Then
                Flow_LoadType = "提交任务"
                Flow_ItemID = TextBox_ItemID.Text
                Flow_UnitID = TextBox_ItemID.Text
                Flow_ReportNumber = TextBox_ItemNO.Text
                Flow_CurrentStatusTag = TextBox_CurrentStatusTag.Text
                Flow_StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
                Dim wdlg_ApprovalFlow As New Window_ApprovalFlow
                wdlg_ApprovalFlow._ParentWindow = Me
                If TabControl1.SelectedIndex = 0 Then
                    wdlg_ApprovalFlow._is_sub = False
                Else
                    wdlg_ApprovalFlow._is_sub = True
                End If
                ' The dialog is modal, so the Flow_OperateType read below is the value left once
                ' the approval window closes.
                wdlg_ApprovalFlow.ShowDialog()
                Me.Cursor = Cursors.Wait
                ' Approve and reject each run inside the progress dialog and then refresh the
                ' to-do list. "未审批" returns without logging, without resetting Flow_OperateType
                ' and without reloading the grid.
                Select Case Flow_OperateType
                    Case "审批通过"
                        prgDlg.Start()
                        ' Step type "2" advances from the tag shown on the form.
                        SubmitNextFlow("2", TextBox_CurrentStatusTag.Text)
                        refresh_todo()
                        prgDlg.Sstop()
                    Case "审批未通过"
                        prgDlg.Start()
                        SubmitBeforeFlow(Flow_CurrentStatusTag)
                        refresh_todo()
                        prgDlg.Sstop()
                    Case "未审批"
                        Me.Cursor = Cursors.Arrow
                        Return

                End Select
                OperationLog(TextBox_ItemID.Text.ToString, TextBox_ItemName.Text, TextBox_ItemID.Text.ToString, "SJSH_tblItem", "SJSH_tblItem", "设计评价", Limits_ReportType, ReportType, "提交流程", Flow_CurrentStatus, LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                ' Resetting the outcome keeps a later click from reusing this decision.
                Flow_OperateType = "未审批"
                ClearVariable()
                Dim sql As String
                ' Reloads the items of this detection unit and report type that are below step 13
                ' and whose Operator contains the login name, is null, or is shorter than 2
                ' characters. The condition itemno LIKE '%%' matches every non-null item number.
                sql = "SELECT  * FROM SJSH_tblItem " & _
                                       " WHERE  (DetectionUnit_Code = '" & SqlText(DetectionUnit_Code) & "') AND (ProjctNature = '" & SqlText(ReportTypeName) & "') AND (Operator LIKE '%" & SqlText(LoginName) & "%' or Operator is null or len(Operator )<2) " & _
                                        " AND  CurrentStatusTag < '13'  and " & _
                                        " (itemno LIKE '%%') " & global_sql & " ORDER BY FillInDate desc"
                sjsh_bsic = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' Both grids are cleared before rebinding, so the sub-item grid does not keep rows
                ' of the previously selected item.
                Me.SJSH_tblItemDataGrid.ItemsSource = Nothing
                Me.SJSH_tblSubItemDataGrid.ItemsSource = Nothing
                Me.SJSH_tblItemDataGrid.ItemsSource = sjsh_bsic.Tables(0).DefaultView
                Me.WrapPanel3.DataContext = SJSH_tblItemDataGrid.SelectedItem
                Me.WrapPanel77.DataContext = SJSH_tblItemDataGrid.SelectedItem
                Me.WrapPanel_tblItem.DataContext = SJSH_tblItemDataGrid.SelectedItem
                ' Row 0 is selected only when rows exist, so no index is set on an empty grid.
                If Me.SJSH_tblItemDataGrid.Items.Count <> 0 Then
                    Me.SJSH_tblItemDataGrid.SelectedIndex = 0
                End If
            End If
            Me.Cursor = Cursors.Arrow       ' 光标设置为默认形状
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow       ' 光标设置为默认形状
            MsgBox("提交流程状态时出现错误，错误代码：" & ex.Message, MsgBoxStyle.Critical, "防雷业务综合管理平台")
        End Try
    End Sub

    ''' <summary>
    ''' Repairs an item whose status disagrees with its flow records, in one of four ways. With no
    ''' records at all, the item is reset to tag 0. With several unprocessed records, all of them
    ''' are deleted and the item is reset. With exactly one unprocessed record, its status, tag and
    ''' handler are copied onto the item. If records exist but none is unprocessed, it reports that
    ''' nothing needs fixing.
    ''' </summary>
    Private Sub ContexMenu_SyncFlowState_Click(sender As Object, e As RoutedEventArgs) Handles ContexMenu_SyncFlowState.Click
        Try
            Dim blnreadonly As Boolean
            ' blnreadonly is passed in the two argument positions where other calls pass sp.
            blnreadonly = True
            If MsgBox("该功能适用于因异常原因导致报告当前状态、办理人与业务流程审批不一致，流程无法提交的情况下使用，确定执行此操作吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示") = MsgBoxResult.Yes Then
                DaSet = New DataSet
                DaSet = the_svc.EXE_SQL_CAL("", "select * from Public_FlowRecord where reportnumber='" & SqlText(TextBox_ItemNO.Text) & "' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, blnreadonly, False, blnreadonly, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                dt = DaSet.Tables(0)
                ' With no flow history, status and operator are blanked and the tag set to "0", so
                ' the creator's next submit takes the never-entered-flow path into step 1.
                If dt.Rows.Count = 0 Then
                    TextBox_CurrentStatus.Text = ""
                    TextBox_CurrentStatusTag.Text = "0"
                    TextBox_Operator.Text = ""
                    ExplicitUpdate(WrapPanel_FlowTime)
                    ' The UPDATE reads every value from the text boxes, so they must be set first.
                    ' ApprovalStateName, FlowName, TimeLimit and RemainingProgress are written as
                    ' they currently stand.
                    the_svc.EXE_SQL_CAL("", "update SJSH_tblItem set SubmitTime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',CurrentStatusTag='" & SqlText(TextBox_CurrentStatusTag.Text) & "',CurrentStatus='" & SqlText(TextBox_CurrentStatus.Text) & "',Operator='" & SqlText(TextBox_Operator.Text) & "',ApprovalStateName='" & SqlText(TextBox_ApprovalStateName.Text) & "',FlowName='" & SqlText(TextBox_FlowName.Text) & "',TimeLimit='" & SqlText(TextBox_TimeLimit.Text) & "',RemainingProgress='" & SqlText(TextBox_RemainingProgress.Text) & "',TestPopedom='" & SqlText(Department) & "' where ItemNo='" & SqlText(Label_ItemNo.Content) & "' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, blnreadonly, False, blnreadonly, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    MsgBox("发现错误已经修复，请以任务创建者身份进行登录，然后点击提交按钮，该任务将进入业务流程的第一个环节！", MsgBoxStyle.Information, "提示")
                    OperationLog(TextBox_ItemID.Text.ToString, TextBox_ItemName.Text, TextBox_ItemID.Text.ToString, "SJSH_tblItem", "SJSH_tblItem", "设计评价", "报告管理", ReportType, "修复异常", "修复异常", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                Else
                    ' Only unprocessed (isprocess='0') records stand for the pending step.
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from Public_FlowRecord where reportnumber='" & SqlText(TextBox_ItemNO.Text) & "' and isprocess='0' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, blnreadonly, False, blnreadonly, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    dt = DaSet.Tables(0)
                    If dt.Rows.Count > 0 Then
                        ' More than one pending step is treated as inconsistent. All pending
                        ' records are deleted, not only the extras, and the item goes back to tag
                        ' 0.
                        If dt.Rows.Count > 1 Then
                            the_svc.EXE_SQL_CAL("", "delete from Public_FlowRecord where reportnumber='" & SqlText(TextBox_ItemNO.Text) & "' and isprocess='0' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, blnreadonly, False, blnreadonly, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                            TextBox_CurrentStatus.Text = ""
                            TextBox_CurrentStatusTag.Text = "0"
                            TextBox_Operator.Text = ""
                            ExplicitUpdate(WrapPanel_FlowTime)
                            the_svc.EXE_SQL_CAL("", "update SJSH_tblItem set SubmitTime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',CurrentStatusTag='" & SqlText(TextBox_CurrentStatusTag.Text) & "',CurrentStatus='" & SqlText(TextBox_CurrentStatus.Text) & "',Operator='" & SqlText(TextBox_Operator.Text) & "',ApprovalStateName='" & SqlText(TextBox_ApprovalStateName.Text) & "',FlowName='" & SqlText(TextBox_FlowName.Text) & "',TimeLimit='" & SqlText(TextBox_TimeLimit.Text) & "',RemainingProgress='" & SqlText(TextBox_RemainingProgress.Text) & "',TestPopedom='" & SqlText(Department) & "' where ItemNo='" & SqlText(Label_ItemNo.Content) & "' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, blnreadonly, False, blnreadonly, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                            MsgBox("发现错误已经修复，请以任务创建者身份进行登录，然后点击提交按钮，该任务将进入业务流程的第一个环节！", MsgBoxStyle.Information, "提示")
                            OperationLog(TextBox_ItemID.Text.ToString, TextBox_ItemName.Text, TextBox_ItemID.Text.ToString, "SJSH_tblItem", "SJSH_tblItem", "设计评价", "报告管理", ReportType, "修复异常", "删除未处理的流程", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                        Else
                            ' A single pending record is taken as correct, and its CurrentStatus,
                            ' CurrentStatusTag and Handler overwrite the item's. A DBNull in any
                            ' of these columns fails the assignment and lands in the catch.
                            TextBox_CurrentStatus.Text = dt.Rows(0).Item("CurrentStatus")
                            TextBox_CurrentStatusTag.Text = dt.Rows(0).Item("CurrentStatusTag")
                            TextBox_Operator.Text = dt.Rows(0).Item("Handler")

                            ExplicitUpdate(WrapPanel_FlowTime)
                            the_svc.EXE_SQL_CAL("", "update SJSH_tblItem set SubmitTime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',CurrentStatusTag='" & SqlText(TextBox_CurrentStatusTag.Text) & "',CurrentStatus='" & SqlText(TextBox_CurrentStatus.Text) & "',Operator='" & SqlText(TextBox_Operator.Text) & "',ApprovalStateName='" & SqlText(TextBox_ApprovalStateName.Text) & "',FlowName='" & SqlText(TextBox_FlowName.Text) & "',TimeLimit='" & SqlText(TextBox_TimeLimit.Text) & "',RemainingProgress='" & SqlText(TextBox_RemainingProgress.Text) & "',TestPopedom='" & SqlText(Department) & "' where ItemNo='" & SqlText(Label_ItemNo.Content) & "' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, blnreadonly, False, blnreadonly, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                            MsgBox("异常流程状态修复成功！", MsgBoxStyle.Information, "提示")
                            OperationLog(TextBox_ItemID.Text.ToString, TextBox_ItemName.Text, TextBox_ItemID.Text.ToString, "SJSH_tblItem", "SJSH_tblItem", "设计评价", "报告管理", ReportType, "修复异常", "修复异常", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                        End If
                    Else
                        ' Flow records exist, but all of them are already processed.
                        MsgBox("没有发现异常流程状态！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    End If

                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow       ' 光标设置为默认形状
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the flow state by force, without inspecting the records. Only users with approval
    ''' rights may run it. It deletes every unprocessed flow record of the report number and resets
    ''' the item to tag 0 with blank status and operator, so the creator must submit again from step
    ''' 1.
    ''' </summary>
    Private Sub ContexMenu_ClearFlowState_Click(sender As Object, e As RoutedEventArgs) Handles ContexMenu_ClearFlowState.Click
        Try
            If Limits_Pz = False Then
                MsgBox("该功能必须由具备批准权限的操作员进行操作！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            If MsgBox("该功能适用于因异常原因导致报告当前状态异常，无法返回上一个业务流程的情况下使用，确定执行此操作吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示") = MsgBoxResult.Yes Then
                DaSet = New DataSet
                Dim blnreadonly As Boolean
                blnreadonly = True
                ' Only unprocessed rows are removed; processed flow history is kept.
                the_svc.EXE_SQL_CAL("", "delete from Public_FlowRecord where reportnumber='" & SqlText(TextBox_ItemNO.Text) & "' and isprocess='0' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, blnreadonly, False, blnreadonly, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                TextBox_CurrentStatus.Text = ""
                TextBox_CurrentStatusTag.Text = "0"
                TextBox_Operator.Text = ""
                ExplicitUpdate(WrapPanel_FlowTime)
                the_svc.EXE_SQL_CAL("", "update SJSH_tblItem set SubmitTime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',CurrentStatusTag='" & SqlText(TextBox_CurrentStatusTag.Text) & "',CurrentStatus='" & SqlText(TextBox_CurrentStatus.Text) & "',Operator='" & SqlText(TextBox_Operator.Text) & "',ApprovalStateName='" & SqlText(TextBox_ApprovalStateName.Text) & "',FlowName='" & SqlText(TextBox_FlowName.Text) & "',TimeLimit='" & SqlText(TextBox_TimeLimit.Text) & "',RemainingProgress='" & SqlText(TextBox_RemainingProgress.Text) & "',TestPopedom='" & SqlText(Department) & "' where ItemNo='" & SqlText(Label_ItemNo.Content) & "' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, blnreadonly, False, blnreadonly, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                MsgBox("发现错误已经修复，请以任务创建者身份进行登录，然后点击提交按钮，该任务将进入业务流程的第一个环节！", MsgBoxStyle.Information, "提示")
                ' This log call passes ReportTypeName, while the repair handler passes ReportType
                ' in the same position.
                OperationLog(TextBox_ItemID.Text.ToString, TextBox_ItemName.Text, TextBox_ItemID.Text.ToString, "SJSH_tblItem", "SJSH_tblItem", "设计评价", "报告管理", ReportTypeName, "清除流程", "删除未处理的流程", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow       ' 光标设置为默认形状
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub
End Class
