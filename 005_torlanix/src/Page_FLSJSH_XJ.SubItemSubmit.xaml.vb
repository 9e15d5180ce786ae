Imports System.Data.SqlClient
Imports System.Windows.Input
Imports torlanix.SVC
Imports C1.WPF
Imports DBMS_FrameWork
Imports Microsoft.Win32
Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Moves a sub-item through the approval flow in one of three cases, chosen by its status tag
    ''' and its status label: it has no flow yet, it is a finished task shown read-only, or it is a
    ''' normal submit. The Flow_* page fields are filled from the form before Window_ApprovalFlow is
    ''' created. ClearVariable runs after each case that completes.
    ''' </summary>
    Private Sub Button_Sub_Submit_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_Sub_Submit.Click

        Try
            Dim p As New Class_Progress("请稍后", "正在提交业务流程...", 15)
            Me.Cursor = Cursors.Wait
            ' StartTime is taken before any prompt, so the operation log covers the whole span
            ' from the click to completion.
            StartTime = Format(Now(), "yyyy-MM-dd HH:mm:ss")

            Dim windowApprovalFlow As Window_ApprovalFlow
            ' An empty or "0" tag means the sub-item never entered the flow. Both the Yes and the
            ' No answer end in this block, which restores the cursor and clears the shared flow
            ' variables.
            If TextBox_Sub_CurrentStatusTag.Text = "" Or TextBox_Sub_CurrentStatusTag.Text = "0" Then


                If MsgBox("因兼容性问题该任务没有进入业务审批流程，提交后将进入审批流程的<数据整理>环节，确认吗？" _
                  , MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示") = MsgBoxResult.Yes Then

                    Flow_StartTime = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                    ' Enters step 1 as the first flow step, so the log entry below writes the
                    ' state "数据整理中" directly.
                    Sub_SubmitNextFlow("1", 1)

                    OperationLog(TextBox_ItemID.Text.ToString(), TextBox_ItemName.Text, TextBox_SubItemID.Text.ToString(), "SJSH_tblSubItem", "SJSH_tblSubItem", "设计评价", Limits_ReportType, ReportType, "进入流程", "数据整理中", LoginName, StartTime, Format(Now(), "yyyy-MM-dd HH:mm:ss"), Department)

                    MsgBox("该任务已经进入审批流程的第一个环节<" & Flow_FlowName & ">！", MsgBoxStyle.Information, "提示")

                End If
                Me.Cursor = Cursors.Arrow
                Call ClearVariable()
                Return
            End If

            ' The tag text is converted to a number for the comparison, so "12" counts as at least
            ' 7. Only a user without approval rights (Limits_Pz False) whose task shows "等待打印" is
            ' offered the history. If Cancel is chosen, a tag above 7 matches nothing below, while
            ' a tag of exactly 7 still reaches the submit branch.
            If TextBox_Sub_CurrentStatusTag.Text >= 7 And Label38.Content = "等待打印" And Limits_Pz = False Then
                If MsgBox("该任务已经办结，单击确定查看该任务审批流程历史记录！", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "提示") = MsgBoxResult.Ok Then
                    Flow_ItemID = TextBox_ItemID.Text
                    Flow_UnitID = TextBox_SubItemID.Text
                    Flow_ReportNumber = TextBox_ItemNO.Text
                    Flow_CurrentStatusTag = TextBox_Sub_CurrentStatusTag.Text
                    Flow_LoadType = "查看审批过程"

                    windowApprovalFlow = New Window_ApprovalFlow
                    windowApprovalFlow.Show()
                    windowApprovalFlow.Topmost = True
                    Me.Cursor = Cursors.Arrow
                    Call ClearVariable()
                    Return
                End If
            End If

            ' The submit branch takes any tag up to 7, or a higher tag whose label is not "等待打印".
            ' Example: tag 9 with label "等待打印" and Limits_Pz True matches neither this branch nor
            ' the history prompt, so the click does nothing.
            If TextBox_Sub_CurrentStatusTag.Text <= 7 Or (TextBox_Sub_CurrentStatusTag.Text >= 7 And Label38.Content <> "等待打印") Then

                Flow_LoadType = "提交任务"
                Flow_ItemID = TextBox_ItemID.Text
                Flow_UnitID = TextBox_SubItemID.Text
                Flow_ReportNumber = TextBox_ItemNO.Text
                Flow_CurrentStatusTag = TextBox_Sub_CurrentStatusTag.Text
                Flow_StartTime = Format(Now(), "yyyy-MM-dd HH:mm:ss")

                Dim windowApprovalFlow1 As New Window_ApprovalFlow
                windowApprovalFlow1._ParentWindow = Me
                ' Tab 0 is the main item tab; any other tab marks the approval window as working
                ' on a sub-item.
                If TabControl1.SelectedIndex = 0 Then
                    windowApprovalFlow1._is_sub = False
                Else
                    windowApprovalFlow1._is_sub = True
                End If
                windowApprovalFlow1.Topmost = True
                windowApprovalFlow1.Show()


                Me.Cursor = Cursors.Wait

                ' Flow_OperateType picks the outcome. "审批通过" advances with step type "2" from the
                ' current tag, "审批未通过" returns through Sub_SubmitBeforeFlow, and "未审批" leaves
                ' without logging or clearing the variables.
                Select Case Flow_OperateType
                    Case "审批通过"
                        Sub_SubmitNextFlow("2", CInt(TextBox_Sub_CurrentStatusTag.Text))
                        MsgBox("已经成功将业务提交到下一个流程环节<" & Flow_FlowName & ">！", MsgBoxStyle.Information, "提示")
                    Case "审批未通过"
                        ' Passes Flow_CurrentStatusTag, which was set from the text box above, as
                        ' an Integer.
                        Sub_SubmitBeforeFlow(CInt(Flow_CurrentStatusTag))
                        MsgBox("已经成功将业务返回到责任环节<" & Flow_FlowName & ">！", MsgBoxStyle.Information, "提示")
                    Case "未审批"
                        Me.Cursor = Cursors.Arrow
                        Return
                End Select
                OperationLog(TextBox_ItemID.Text.ToString(), TextBox_ItemName.Text, TextBox_SubItemID.Text.ToString(), "SJSH_tblSubItem", "SJSH_tblSubItem", "设计评价", Limits_ReportType, ReportType, "提交流程", Flow_CurrentStatus, LoginName, StartTime, Format(Now(), "yyyy-MM-dd HH:mm:ss"), Department)

                ' Resetting the outcome keeps a later click from reusing this decision.
                Flow_OperateType = "未审批"

                Call ClearVariable()

            End If
            Me.Cursor = Cursors.Arrow

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("提交流程状态时出现错误，错误代码：" & ex.Message, MsgBoxStyle.Critical, "示例省防雷业务综合管理平台")
        End Try
    End Sub

    ''' <summary>
    ''' Records a return for rework. The target tag is made even: an odd tag 5 becomes "6" and an
    ''' even tag 6 stays 6. The flow status for that tag is loaded into the Flow_* fields and a new
    ''' pending Public_FlowRecord row is inserted. The step being left is then marked processed and
    ''' the item's basic info is updated.
    ''' </summary>
    Private Sub Sub_SubmitBeforeFlow(ByVal StatusTag As Integer)
        Try
            If StatusTag Mod 2 = 1 Then '退回是审批后的状态
                Flow_CurrentStatusTag = CStr(StatusTag + 1)
            Else
                Flow_CurrentStatusTag = StatusTag
            End If
            Call Sub_ExtractFlowStatus("设计评价", Limits_ReportType, "报告管理", Flow_CurrentStatusTag)
            Call Sub_WriteFlowVariable()
            ' Each department field becomes either the literal NULL or a quoted, escaped value,
            ' because it is spliced into the VALUES list without surrounding quotes.
            If Len(Trim(Flow_DepartmentID)) = 0 Then
                Flow_DepartmentID = "NULL"
            Else
                Flow_DepartmentID = "'" + Sql_Text(Flow_DepartmentID.ToString) + "'"
            End If
            If Len(Trim(Flow_Department)) = 0 Then
                Flow_Department = "NULL"
            Else
                Flow_Department = "'" + Sql_Text(Flow_Department) + "'"
            End If

            ' The new row is written as follows. OperationContent is fixed to "返回重办". TimeOutTag
            ' and TimeConsumption start at 0, StopTime and Submittime are NULL, submitter is "未知"
            ' and HandlerType is "个人". IsProcess is '0', which makes this row the pending step,
            ' and the upload columns stay NULL.
            strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, CreateTime,FlowID,ItemID, UnitID, ReportNumber, BusinessType," & _
                                    " BusinessSubType,BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, CurrentStatus,NextStatus,FlowSource,OperationContent,TimeLimit,TimeOutTag,DelayLimit,TimeConsumption,RemainingTime,RemainingProgress,FlowName_Blame,Operator,StartTime,StopTime,Submittime,submitter,DepartmentID, DepartmentName, EmergencyDegree, HandlerType, ProcessDepartmentID, ProcessDepartment,handler,IsProcess,Approvalopinion,Notes,Manager,Computer,ComputerSerialNumber,DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) VALUES ('" _
                                        & Guid.NewGuid().ToString & "','" & Format(Now(), "yyyy-MM-dd HH:mm:ss") _
                                        & "','" & Flow_FlowId.ToString & "','" & Sql_Text(Flow_ItemID) & "','" & Sql_Text(Flow_UnitID) & "','" & Sql_Text(Flow_ReportNumber) & "','" & Sql_Text(Flow_BusinessType) & "','" & Sql_Text(Flow_BusinessSubType) & "','" & Sql_Text(Flow_BusinessSubType1) & "','" & Sql_Text(Flow_ItemStages) & "','" & Sql_Text(Flow_FlowName) _
                                        & "','" & Sql_Text(Flow_CurrentStatusTag) & "','" _
                                        & Sql_Text(Flow_CurrentStatus) & "','" & Sql_Text(Flow_NextStatus) & "','" & Sql_Text(Flow_FlowSource) & "','" & _
                                      "返回重办" & _
                                        "','" & Sql_Text(Flow_TimeLimit) & "','0','" & _
                                       Sql_Text(Flow_DelayLimit) & "','0','" & Sql_Text(Flow_RemainingTime) & "','" & Sql_Text(Flow_RemainingProgress) & "','" & Sql_Text(Flow_FlowNameBlame) & "','" & Sql_Text(LoginName) & "','" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "',NULL,NULL," & "'未知','" & Sql_Text(DepartmentID.ToString) & "','" & Sql_Text(Department) & "','" & Sql_Text(Flow_EmergencyDegree) & "','个人'," & Flow_DepartmentID & "," & Flow_Department & ",'" & Sql_Text(Flow_Handler) & "','0','" & Sql_Text(Flow_ApprovalOpinion) & "','" & Sql_Text(Flow_Notes) & "','" & Sql_Text(Flow_Manager) & "','" & Sql_Text(Environment.MachineName) & "','" & Sql_Text(GetCpuID()) & "','" & Sql_Text(DetectionUnit_Code) & "','" & Sql_Text(DetectionUnit) & "','0',null,null,null,null,'" & Sql_Text(LicenseNumber) & "')"
            the_svc.EXE_SQL_CAL("", strSQL_Insert, txtMsg, txtAffectRows, sp, False, False, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            ' Only the exact text "执行成功！" counts as success. Any other result aborts before the
            ' current record is closed, so the old step stays pending.
            If txtMsg <> "执行成功！" Then
                Throw New Exception("在业务流程返回重办过程中出现错误！" & vbCr & "错误原因：" & txtMsg)

            End If

            ' Uses the tag from the text box, which is the step being left, not the adjusted
            ' Flow_CurrentStatusTag.
            Call Sub_UpdateProessedFlow(TextBox_Sub_CurrentStatusTag.Text, TextBox_ItemNO.Text, TextBox_SubItemID.Text)
            Call Sub_UpdateBasicInfo_Flow()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            ' Rethrows so that the click handler's message box reports the failure.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Escapes a value for a single-quoted SQL literal by doubling each quote, so "a'b" becomes
    ''' "a''b".
    ''' </summary>
    Private Function Sql_Text(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function


End Class
