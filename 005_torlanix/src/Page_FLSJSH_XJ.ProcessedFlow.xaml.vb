' Code-behind for a page that records elapsed time on workflow steps and repairs a sub-item's
' workflow state. UpdateProessedFlow finds the open Public_FlowRecord row for a report and status
' tag, works out hours used, hours left, an overdue grade and a progress ratio from its StartTime
' and TimeLimit, then closes that row with those figures. The two context-menu handlers realign
' SJSH_tblSubItem's status tag, status text and operator with whatever Public_FlowRecord rows
' remain, or clear them. All of them share page-level fields such as DaSet, dt, txtMsg and the
' Flow_ variables, and all send SQL through the_svc.EXE_SQL_CAL.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports C1.WPF.Excel
Imports System.Net.Mime.MediaTypeNames
Imports C1.WPF
Imports C1.WPF.DataGrid
Imports System.Printing
Imports C1.C1Excel
Imports C1.WPF.FlexGrid
Imports System.Windows.Input

Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page

    '*******************更新流程信息的方法*******************
    Private Sub UpdateProessedFlow(ByVal StatusTag As Integer, ByVal StrReportNumber As String)
        ' StatusTag is the step being closed and StrReportNumber picks the report; single quotes
        ' in text values are doubled so they stay inside the SQL literals.
        Try
            DaSet = New DataSet
            '生成最终的流程信息
            If StatusTag >= 13 Then '从归档之后的流程信息从public_flowrecord表中获取
                ' From tag 13 upward, rows already marked isprocess 1 are also matched, so a step
                ' at or past that tag can be read and closed again; the update later uses the same
                ' filter so it hits the same rows.
                DaSet = the_svc.EXE_SQL_CAL("", "select * from Public_FlowRecord where CurrentStatusTag='" & StatusTag & "' and ReportNumber='" & Replace(StrReportNumber, "'", "''") & "' and (isprocess='0' or isprocess='1') and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1,True)
            Else
                DaSet = the_svc.EXE_SQL_CAL("", "select * from Public_FlowRecord where CurrentStatusTag='" & StatusTag & "' and ReportNumber='" & Replace(StrReportNumber, "'", "''") & "' and isprocess='0' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1,True)
            End If
            ' Only the first returned row feeds the time figures, even if the filter matches
            ' several.
            dt = DaSet.Tables(0)
            If dt.Rows.Count > 0 Then
                '1,已用时间=IF(ISBLANK(H2),N2*24,NOW()-H2)
                If IsDBNull(dt.Rows(0).Item("StartTime")) Then
                    ' With no StartTime, the step counts as having used its whole limit: a
                    ' TimeLimit of 2 gives 48 hours used, 0 left and overdue grade 0.
                    Flow_TimeConsumption = dt.Rows(0).Item("TimeLimit") * 24   '非正常情况下的数据处理
                Else
                    ' DateDiff by hour counts hour boundaries crossed, so a start at 9:59 read at
                    ' 10:01 gives 1 hour.
                    Flow_TimeConsumption = DateDiff(DateInterval.Hour, CDate(dt.Rows(0).Item("StartTime")), Now)
                End If

                '2,剩余时间=N2*24-R2
                Flow_RemainingTime = dt.Rows(0).Item("TimeLimit") * 24 - Flow_TimeConsumption

                '3,超时标记=IF(T2<0,IF(ABS(T2)<N2*24,1,2),0)  是否超时：0正常，1超时，2严重超时
                If Flow_RemainingTime >= 0 Then
                    ' Grade 0 while hours left is zero or more; for example, a 2-day limit (48 h)
                    ' with 60 h used leaves -12, and 12 < 48 gives grade 1, while 100 h used
                    ' leaves -52 and 52 >= 48 gives grade 2.
                    Flow_TimeOutTag = 0
                ElseIf ((Flow_RemainingTime * -1) < dt.Rows(0).Item("TimeLimit") * 24) Then
                    Flow_TimeOutTag = 1
                Else
                    Flow_TimeOutTag = 2
                End If

                '4,剩余进度=IFERROR(SUM(T2/(N2*24)*100),1)
                Flow_RemainingProgress = CInt(Flow_RemainingTime) / CInt(dt.Rows(0).Item("TimeLimit") * 24)

            Else
                ' No matching open row means there is nothing to close, so the sub returns before
                ' any update.
                MsgBox("流程状态信息丢失！", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "提示")
                Exit Sub
            End If

            '更新流程信息，将流程信息存储到历史流程表中
            If StatusTag >= 13 Then
                '更新流程信息，将流程信息存储到历史流程表中
                strSQL_Update = "update Public_FlowRecord set isprocess=1,submittime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',stoptime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',submitter='" & Replace(LoginName, "'", "''") & "',TimeOutTag='" & Flow_TimeOutTag & "',TimeConsumption='" & Flow_TimeConsumption & "',RemainingTime='" & Flow_RemainingTime & "',RemainingProgress='" & Flow_RemainingProgress & "' where CurrentStatusTag='" & StatusTag & "' and ReportNumber='" & Replace(StrReportNumber, "'", "''") & "' and (isprocess='0' or isprocess='1') and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
            Else
                '更新流程信息，将流程信息存储到历史流程表中
                strSQL_Update = "update Public_FlowRecord set isprocess=1,submittime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',stoptime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',submitter='" & Replace(LoginName, "'", "''") & "',TimeOutTag='" & Flow_TimeOutTag & "',TimeConsumption='" & Flow_TimeConsumption & "',RemainingTime='" & Flow_RemainingTime & "',RemainingProgress='" & Flow_RemainingProgress & "' where CurrentStatusTag='" & StatusTag & "' and ReportNumber='" & Replace(StrReportNumber, "'", "''") & "' and isprocess='0' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
            End If
            ' The update closes the step by setting isprocess to 1, stamping submit and stop times
            ' with the same moment, recording the login name and storing the four computed
            ' figures.
            the_svc.EXE_SQL_CAL("", strSQL_Update, txtMsg, txtAffectRows, sp, False, False, Nothing, Province, DetectionUnit, LicenseNumber, sp1,True)
            ' Success is judged only by the message text the service call returns in txtMsg.
            If txtMsg <> "执行成功！" Then
                MsgBox("在提交业务流程过程中更新流程状态出现错误！" & vbCr & "错误原因：" & txtMsg)
            End If
        Catch ex As Exception
            ' Any exception resets the cursor and shows the message instead of propagating to the
            ' caller.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

#Region "清理流程变量"
    '===============================================
    ' Description : 清理流程变量
    '===============================================
    Private Sub ClearVariable()
        ' Sets each Flow_ field back to Nothing, which for any value-typed field means its default
        ' such as 0 or an empty date.
        Flow_ItemID = Nothing
        Flow_UnitID = Nothing
        Flow_ReportNumber = Nothing
        Flow_FlowId = Nothing
        Flow_BusinessType = Nothing
        Flow_BusinessSubType = Nothing
        Flow_BusinessSubType1 = Nothing
        Flow_ItemStages = Nothing
        Flow_FlowName = Nothing
        Flow_CurrentStatusTag = Nothing
        Flow_CurrentStatus = Nothing
        Flow_NextStatus = Nothing
        Flow_FlowSource = Nothing
        Flow_OperationContent = Nothing
        Flow_ApprovalOpinion = Nothing
        Flow_RemainingTime = Nothing
        Flow_RemainingProgress = Nothing
        Flow_TimeLimit = Nothing
        Flow_TimeOutTag = Nothing
        Flow_TimeConsumption = Nothing
        Flow_FlowNameBlame = Nothing
        Flow_DelayLimit = Nothing
        Flow_Notes = Nothing
        Flow_Manager = Nothing
        Flow_StartTime = Nothing
        Flow_StopTime = Nothing
        Flow_Handler = Nothing
        Flow_Department = Nothing
        Flow_DepartmentID = Nothing
        Flow_OperateType = Nothing
        Flow_LoadType = Nothing
        Flow_LastOperator = Nothing
        Flow_EmergencyDegree = Nothing
        Flow_EmergencyDegreeName = Nothing
    End Sub
#End Region

    '*******************同步流程状态*******************
    Private Sub ContexMenu_SubSyncFlowState_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles ContexMenu_SubSyncFlowState.Click
        ' Repairs a sub-item whose stored status or operator no longer matches its flow records,
        ' after the user confirms.
        Try
            If MsgBox("该功能适用于因异常原因导致报告当前状态、办理人与业务流程审批不一致，流程无法提交的情况下使用，确定执行此操作吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                DaSet = New DataSet
                ' Flow records are matched on the report number text box, the sub-item ID as
                ' UnitID, and the licence number.
                DaSet = the_svc.EXE_SQL_CAL("", "select * from Public_FlowRecord where reportnumber='" & Replace(TextBox_ItemNO.Text, "'", "''") & "' and UnitID='" & Replace(TextBox_SubItemID.Text, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                dt = DaSet.Tables(0)
                ' No flow records at all: the sub-item is reset to status tag 0 with empty status
                ' and operator, ready to start the flow from its first step.
                If dt.Rows.Count = 0 Then
                    TextBox_Sub_CurrentStatus.Text = ""
                    TextBox_Sub_CurrentStatusTag.Text = "0"
                    TextBox_SOperator1.Text = ""
                    ' The text boxes are filled before this call and the update, because the
                    ' update reads its values back from those same boxes.
                    ExplicitUpdate(WrapPanel_SubFlowTime)
                    the_svc.EXE_SQL_CAL("", "update SJSH_tblSubItem set SubmitTime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',CurrentStatusTag='" & Replace(TextBox_Sub_CurrentStatusTag.Text, "'", "''") & "',CurrentStatus='" & Replace(TextBox_Sub_CurrentStatus.Text, "'", "''") & "',Operator='" & Replace(TextBox_SOperator1.Text, "'", "''") & "' where SubItemID='" & Replace(TextBox_SubItemID.Text, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    MsgBox("发现错误已经修复，请以任务创建者身份进行登录，然后点击提交按钮，该任务将进入业务流程的第一个环节！", MsgBoxStyle.Information, "提示")
                    FUN_OperationLog.OperationLog(TextBox_ItemID.Text.ToString, TextBox_ItemName.Text, TextBox_SubItemID.Text.ToString, "SJSH_tblSubItem", "SJSH_tblSubItem", "设计评价", "报告管理", ReportType, "修复异常", "修复异常", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                Else
                    ' The rows are read again here and the decision below rests on this second
                    ' result.
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from Public_FlowRecord where reportnumber='" & Replace(TextBox_ItemNO.Text, "'", "''") & "' and UnitID='" & Replace(TextBox_SubItemID.Text, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    dt = DaSet.Tables(0)
                    If dt.Rows.Count > 0 Then
                        ' More than one record is treated as inconsistent: every record for this
                        ' report and unit is deleted, whatever its isprocess value, and the
                        ' sub-item is reset to tag 0 as in the no-record case.
                        If dt.Rows.Count > 1 Then
                            the_svc.EXE_SQL_CAL("", "delete from Public_FlowRecord where reportnumber='" & Replace(TextBox_ItemNO.Text, "'", "''") & "' and UnitID='" & Replace(TextBox_SubItemID.Text, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                            TextBox_Sub_CurrentStatus.Text = ""
                            TextBox_Sub_CurrentStatusTag.Text = "0"
                            TextBox_SOperator1.Text = ""
                            ExplicitUpdate(WrapPanel_SubFlowTime)
                            the_svc.EXE_SQL_CAL("", "update SJSH_tblSubItem set SubmitTime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',CurrentStatusTag='" & Replace(TextBox_Sub_CurrentStatusTag.Text, "'", "''") & "',CurrentStatus='" & Replace(TextBox_Sub_CurrentStatus.Text, "'", "''") & "',Operator='" & Replace(TextBox_SOperator1.Text, "'", "''") & "' where SubItemID='" & Replace(TextBox_SubItemID.Text, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                            MsgBox("发现错误已经修复，请以任务创建者身份进行登录，然后点击提交按钮，该任务将进入业务流程的第一个环节！", MsgBoxStyle.Information, "提示")
                            FUN_OperationLog.OperationLog(TextBox_ItemID.Text.ToString, TextBox_ItemName.Text, TextBox_SubItemID.Text.ToString, "SJSH_tblSubItem", "SJSH_tblSubItem", "设计评价", "报告管理", ReportTypeName, "修复异常", "删除未处理的流程", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                        Else
                            ' Exactly one record: its CurrentStatus, CurrentStatusTag and Handler
                            ' are copied onto the sub-item, so the item takes the state that
                            ' record holds.
                            TextBox_Sub_CurrentStatus.Text = dt.Rows(0).Item("CurrentStatus")
                            TextBox_Sub_CurrentStatusTag.Text = dt.Rows(0).Item("CurrentStatusTag")
                            TextBox_SOperator1.Text = dt.Rows(0).Item("Handler")
                            ExplicitUpdate(WrapPanel_SubFlowTime)
                            the_svc.EXE_SQL_CAL("", "update SJSH_tblSubItem set SubmitTime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',CurrentStatusTag='" & Replace(TextBox_Sub_CurrentStatusTag.Text, "'", "''") & "',CurrentStatus='" & Replace(TextBox_Sub_CurrentStatus.Text, "'", "''") & "',Operator='" & Replace(TextBox_SOperator1.Text, "'", "''") & "' where SubItemID='" & Replace(TextBox_SubItemID.Text, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                            MsgBox("异常流程状态修复成功！", MsgBoxStyle.Information, "提示")
                            FUN_OperationLog.OperationLog(TextBox_ItemID.Text.ToString, TextBox_ItemName.Text, TextBox_SubItemID.Text.ToString, "SJSH_tblSubItem", "SJSH_tblSubItem", "设计评价", "报告管理", ReportTypeName, "修复异常", "修复异常", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                        End If
                    Else
                        ' Reached only when the second read finds nothing although the first one
                        ' found rows.
                        MsgBox("没有发现异常流程状态！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    End If
                End If
            End If
        Catch ex As Exception
            ' Errors from any step end the repair where they occur, so earlier deletes or updates
            ' stay applied.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    '*******************清除流程状态*******************
    Private Sub ContexMenu_SubClearFlowState_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles ContexMenu_SubClearFlowState.Click
        ' Clears the open flow records of the current sub-item so it can be resubmitted from the
        ' start.
        Try
            ' Only operators with Limits_Pz set may run this; others are stopped before the
            ' confirmation prompt.
            If Not Limits_Pz Then
                MsgBox("该功能必须由具备批准权限的操作员进行操作！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            If MsgBox("该功能适用于因异常原因导致报告当前状态异常，无法返回上一个业务流程的情况下使用，确定执行此操作吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                DaSet = New DataSet
                ' Unlike the sync handler, only records still open (isprocess 0) are deleted, so
                ' closed steps stay in the history.
                the_svc.EXE_SQL_CAL("", "delete from Public_FlowRecord where reportnumber='" & Replace(TextBox_ItemNO.Text, "'", "''") & "' and UnitID='" & Replace(TextBox_SubItemID.Text, "'", "''") & "' and isprocess='0' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                TextBox_Sub_CurrentStatus.Text = ""
                TextBox_Sub_CurrentStatusTag.Text = "0"
                TextBox_SOperator1.Text = ""
                ExplicitUpdate(WrapPanel_SubFlowTime)
                ' After the open records go, the sub-item is set to status tag 0 with blank status
                ' and operator, read back from the text boxes set just above.
                the_svc.EXE_SQL_CAL("", "update SJSH_tblSubItem set SubmitTime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',CurrentStatusTag='" & Replace(TextBox_Sub_CurrentStatusTag.Text, "'", "''") & "',CurrentStatus='" & Replace(TextBox_Sub_CurrentStatus.Text, "'", "''") & "',Operator='" & Replace(TextBox_SOperator1.Text, "'", "''") & "' where SubItemID='" & Replace(TextBox_SubItemID.Text, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                MsgBox("发现错误已经修复，请以任务创建者身份进行登录，然后点击提交按钮，该任务将进入业务流程的第一个环节！", MsgBoxStyle.Information, "提示")
                ' The log entry records this as a flow clearance that deleted unprocessed flow
                ' records, tagged with the current login and department.
                FUN_OperationLog.OperationLog(TextBox_ItemID.Text.ToString, TextBox_ItemName.Text, TextBox_SubItemID.Text.ToString, "SJSH_tblSubItem", "SJSH_tblSubItem", "设计评价", "报告管理", ReportTypeName, "清除流程", "删除未处理的流程", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

End Class
