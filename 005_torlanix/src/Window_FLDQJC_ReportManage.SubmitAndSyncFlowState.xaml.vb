Imports System.Windows.Data.CollectionViewSource
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Data.DataTable
Imports System.Printing
Imports System.Windows.Controls.PrintDialog
Imports System.Drawing.Printing.PrinterSettings
Imports System.Printing.PrintDocumentImageableArea
Imports System.Drawing.Printing
Imports System.Windows
Imports System.Windows.Input
Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window

    ''' <summary>
    ''' Row count written by every EXE_SQL_CAL call in this class; nothing shown here reads it back.
    ''' </summary>
    Dim txtAffectRows As Integer
    ''' <summary>
    ''' Shared result table, overwritten by each query in the sync handler, so it always holds the
    ''' rows of the latest select only.
    ''' </summary>
    Dim dt As DataTable
    Dim DaSet As DataSet
    ''' <summary>
    ''' When True, the submit handler skips the finished-task history prompt and lets a task whose
    ''' tag is exactly 13 be submitted again even after it is marked "已办结".
    ''' </summary>
    Friend Limits_Pz As Boolean



    ''' <summary>
    ''' Chooses one of three paths from the tag text and Label5: start the flow for a task that
    ''' never entered it, show the approval history of a finished task, or open the approval dialog
    ''' and act on the result it leaves in Flow_OperateType.
    ''' </summary>
    Private Sub Button_Submit_Click(sender As Object, e As RoutedEventArgs) Handles Button_Submit.Click
        Try

            Me.Cursor = Cursors.Wait
            ' StartTime is set only here, and the OperationLog calls below use it as the start of
            ' the operation being logged.
            StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
            ' An empty tag or "0" means the task has no flow state yet, which is also the state
            ' the sync handler writes when it finds no usable flow records.
            If TextBox_CurrentStatusTag.Text = "" Or TextBox_CurrentStatusTag.Text = "0" Then
                Dim Message As MsgBoxResult = MsgBox("因兼容性问题该任务没有进入业务审批流程，提交后将进入审批流程的<数据整理>环节，确认吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示")
                If Message = MsgBoxResult.Yes Then
                    Flow_StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
                    SubmitNextFlow("1", 1)
                    ' Logged only when the user confirms; cancelling still resets the cursor and
                    ' calls ClearVariable.
                    OperationLog(TextBox_SiteYearID.Text.ToString, TextBox_UnitName.Text, TextBox_UnitID.Text.ToString, "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "进入流程", "数据整理中", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                    MsgBox("该任务已经进入审批流程的第一个环节<" & Flow_FlowName & ">！", MsgBoxStyle.Information, "提示")
                End If
                Me.Cursor = Cursors.Arrow
                ClearVariable()
            ElseIf (TextBox_CurrentStatusTag.Text >= 13 And Label5.Content = "已办结") And Not Limits_Pz AndAlso MsgBox("该任务已经办结，单击确定查看该任务审批流程历史记录！", MsgBoxStyle.Information + MsgBoxStyle.OkCancel, "提示") = MsgBoxResult.Ok Then
                ' These shared Flow_ values are set before the dialog is created, so
                ' Window_ApprovalFlow can find the task and knows to open in view-only mode.
                Flow_ItemID = TextBox_SiteYearID.Text
                Flow_UnitID = TextBox_UnitID.Text
                Flow_ReportNumber = TextBox_serinumber.Text
                Flow_CurrentStatusTag = TextBox_CurrentStatusTag.Text
                Flow_LoadType = "查看审批过程"
                Dim Window_ApprovalFlow As New Window_ApprovalFlow
                Window_ApprovalFlow.ShowDialog()
                Me.Cursor = Cursors.Arrow
                ClearVariable()
            ElseIf TextBox_CurrentStatusTag.Text < 13 Or (TextBox_CurrentStatusTag.Text <= 13 And Limits_Pz) Or (TextBox_CurrentStatusTag.Text >= 13 And Label5.Content <> "已办结") Then
                Flow_LoadType = "提交任务"
                Flow_ItemID = TextBox_SiteYearID.Text
                Flow_UnitID = TextBox_UnitID.Text
                Flow_ReportNumber = TextBox_serinumber.Text
                Flow_CurrentStatusTag = TextBox_CurrentStatusTag.Text
                Flow_StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
                Dim Window_ApprovalFlow As New Window_ApprovalFlow
                Window_ApprovalFlow.ShowDialog()
                ' The dialog is modal, so Flow_OperateType is read only after it closes.
                Me.Cursor = Cursors.Wait
                ' Any value other than these three cases falls through to the log and reset below
                ' without moving the flow.
                Select Case Flow_OperateType
                    Case "审批通过"
                        ' Moves forward from the tag still shown in the text box, not from
                        ' Flow_CurrentStatusTag.
                        SubmitNextFlow("2", TextBox_CurrentStatusTag.Text)
                        MsgBox("已经成功将业务提交到下一个流程环节<" & Flow_FlowName & ">！", MsgBoxStyle.Information, "提示")
                    Case "审批未通过"
                        ' Uses Flow_CurrentStatusTag as it stands after the dialog. CInt throws on
                        ' non-numeric text, which the Catch reports.
                        SubmitBeforeFlow(CInt(Flow_CurrentStatusTag))
                        MsgBox("已经成功将业务返回到责任环节<" & Flow_FlowName & ">！", MsgBoxStyle.Information, "提示")
                    Case "未审批"
                        ' Leaves without logging, without calling ClearVariable and without
                        ' resetting Flow_OperateType.
                        Me.Cursor = Cursors.Arrow
                        Exit Sub
                End Select
                ' Flow_CurrentStatus is not assigned in this handler; the log records whatever
                ' value it holds after the submit.
                OperationLog(TextBox_SiteYearID.Text.ToString, TextBox_UnitName.Text, TextBox_UnitID.Text.ToString, "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "提交流程", Flow_CurrentStatus, LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                ' Puts back the value that makes the Select above exit early, so the next pass
                ' acts only if the dialog sets a new result.
                Flow_OperateType = "未审批"
                ClearVariable()
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            ' Every failure in the handler ends here, including failed number conversions and
            ' errors from the flow calls, and the cursor is restored first.
            Me.Cursor = Cursors.Arrow
            MsgBox("提交流程状态时出现错误，错误代码：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the report's status, status tag and operator from Public_FlowRecord after the user
    ''' confirms. It has four outcomes: no records, several unprocessed records, one unprocessed
    ''' record, or only processed records, in which case the latest one by SortID is used.
    ''' </summary>
    Private Sub ContexMenu_SyncFlowState_Click(sender As Object, e As RoutedEventArgs) Handles ContexMenu_SyncFlowState.Click
        If MsgBox("该功能适用于因异常原因导致报告当前状态、办理人与业务流程审批不一致，流程无法提交的情况下使用，确定执行此操作吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示") = MsgBoxResult.Yes Then
            Dim ServerNameCode As String
            Dim ReturnData As Boolean = True
            ' The empty DataSet is replaced at once by the query result.
            DaSet = New DataSet
            DaSet = the_svc.EXE_SQL_CAL("", "select * from Public_FlowRecord where reportnumber='" & SqlText(Label_Serialnumber.Content) & "' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, ReturnData, False, ReturnData, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            dt = DaSet.Tables(0)
            ' With no flow records at all, the status is cleared and the tag set to "0". This
            ' sends the next Submit click down its first branch, which starts the flow.
            If dt.Rows.Count = 0 Then
                TextBox_CurrentStatus.Text = ""
                TextBox_CurrentStatusTag.Text = "0"
                TextBox_Operator.Text = ""
                ' Label77 mirrors the operator text box after each change in this handler.
                Label77.Content = TextBox_Operator.Text
                ' Writes the form values back to FLDQJC_BasicInformation, so the form and the
                ' table show the same state.
                the_svc.EXE_SQL_CAL("", "Update FLDQJC_BasicInformation set Operator='" & SqlText(TextBox_Operator.Text) & "',CurrentStatusTag='" & SqlText(TextBox_CurrentStatusTag.Text) & "',CurrentStatus='" & SqlText(TextBox_CurrentStatus.Text) & "' where SerialNumber='" & SqlText(Label_Serialnumber.Content) & "' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, False, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                MsgBox("发现错误已经修复，请以任务创建者身份进行登录，然后点击提交按钮，该任务将进入业务流程的第一个环节！", MsgBoxStyle.Information, "提示")
                ' StartTime is not set in this handler, so the log gets whatever value it last
                ' held.
                OperationLog(TextBox_SiteYearID.Text.ToString, TextBox_UnitName.Text, TextBox_UnitID.Text.ToString, "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "修复异常", "修复异常", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                ServerNameCode = ""
            Else
                ' Counts the open records, those with isprocess '0', for this report and license.
                DaSet = the_svc.EXE_SQL_CAL("", "select * from Public_FlowRecord where reportnumber='" & SqlText(Label_Serialnumber.Content) & "'" & " and " & "isprocess=" & "'" & "0" & "' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, ReturnData, False, ReturnData, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                dt = DaSet.Tables(0)
                If dt.Rows.Count > 0 Then
                    ' More than one open record cannot be resolved to one state, so all of them
                    ' are deleted and the task is reset to tag "0" as in the no-record case.
                    If dt.Rows.Count > 1 Then
                        the_svc.EXE_SQL_CAL("", "delete from Public_FlowRecord where reportnumber='" & SqlText(Label_Serialnumber.Content) & "'" & " and " & "isprocess=" & "'" & "0" & "' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, ReturnData, False, ReturnData, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        TextBox_CurrentStatus.Text = ""
                        TextBox_CurrentStatusTag.Text = "0"
                        TextBox_Operator.Text = ""
                        Label77.Content = TextBox_Operator.Text
                        the_svc.EXE_SQL_CAL("", "Update FLDQJC_BasicInformation set Operator='" & SqlText(TextBox_Operator.Text) & "',CurrentStatusTag='" & SqlText(TextBox_CurrentStatusTag.Text) & "',CurrentStatus='" & SqlText(TextBox_CurrentStatus.Text) & "' where SerialNumber='" & SqlText(Label_Serialnumber.Content) & "' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, False, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        MsgBox("发现错误已经修复，请以任务创建者身份进行登录，然后点击提交按钮，该任务将进入业务流程的第一个环节！", MsgBoxStyle.Information, "提示")
                        OperationLog(TextBox_SiteYearID.Text.ToString, TextBox_UnitName.Text, TextBox_UnitID.Text.ToString, "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "修复异常", "删除未处理的流程", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                    Else
                        ' Exactly one open record becomes the report's status, tag and operator
                        ' (its Handler column).
                        TextBox_CurrentStatus.Text = dt.Rows(0).Item("CurrentStatus")
                        TextBox_CurrentStatusTag.Text = dt.Rows(0).Item("CurrentStatusTag")
                        TextBox_Operator.Text = dt.Rows(0).Item("Handler")
                        Label77.Content = TextBox_Operator.Text
                        the_svc.EXE_SQL_CAL("", "Update FLDQJC_BasicInformation set Operator='" & SqlText(TextBox_Operator.Text) & "',CurrentStatusTag='" & SqlText(TextBox_CurrentStatusTag.Text) & "',CurrentStatus='" & SqlText(TextBox_CurrentStatus.Text) & "' where SerialNumber='" & SqlText(Label_Serialnumber.Content) & "' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, False, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        MsgBox("异常流程状态修复成功！", MsgBoxStyle.Information, "提示")
                        OperationLog(TextBox_SiteYearID.Text.ToString, TextBox_UnitName.Text, TextBox_UnitID.Text.ToString, "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "修复异常", "修复异常", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                        ServerNameCode = ""
                    End If
                Else
                    ' The maximum SortID is taken across all license numbers for this report
                    ' number, while the outer query also requires the current LicenseNumber.
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from  Public_FlowRecord  WHERE  (ReportNumber = '" & SqlText(Label_Serialnumber.Content) & "')" & " AND (SortID =(SELECT  MAX(SortID) AS Expr1  FROM  Public_FlowRecord AS Public_FlowRecord_1 WHERE      (ReportNumber = '" & SqlText(Label_Serialnumber.Content) & "'))) and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, ReturnData, False, ReturnData, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    dt = DaSet.Tables(0)
                    ' The tags are compared as text, so "5" and "05" count as different.
                    If TextBox_CurrentStatusTag.Text <> dt.Rows(0).Item("CurrentStatusTag").ToString Then
                        TextBox_CurrentStatus.Text = dt.Rows(0).Item("CurrentStatus")
                        TextBox_CurrentStatusTag.Text = dt.Rows(0).Item("CurrentStatusTag")
                        TextBox_Operator.Text = dt.Rows(0).Item("Handler")
                        Label77.Content = TextBox_Operator.Text
                        dada_t = the_svc.EXE_SQL_CAL("", "Update FLDQJC_BasicInformation set Operator='" & SqlText(TextBox_Operator.Text) & "',CurrentStatusTag='" & SqlText(TextBox_CurrentStatusTag.Text) & "',CurrentStatus='" & SqlText(TextBox_CurrentStatus.Text) & "' where SerialNumber='" & SqlText(Label_Serialnumber.Content) & "' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, False, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        ' Reopens the latest record by setting IsProcess to 0, so it becomes the
                        ' single open record that the branch above would pick up.
                        the_svc.EXE_SQL_CAL("", "UPDATE Public_FlowRecord SET IsProcess = 0 WHERE  (ReportNumber = '" & SqlText(Label_Serialnumber.Content) & "')" & " AND (SortID =(SELECT  MAX(SortID) AS Expr1  FROM  Public_FlowRecord AS Public_FlowRecord_1 WHERE      (ReportNumber = '" & SqlText(Label_Serialnumber.Content) & "'))) and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, False, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        ' Success is judged only from the message text after the IsProcess update,
                        ' not after the preceding update of FLDQJC_BasicInformation.
                        If txtMsg = "执行成功！" Then
                            MsgBox("异常流程状态修复成功！", MsgBoxStyle.Information, "提示")
                            OperationLog(TextBox_SiteYearID.Text.ToString, TextBox_UnitName.Text, TextBox_UnitID.Text.ToString, "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "修复异常", "修复异常", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                        Else
                            MsgBox("异常流程状态修复未成功！", MsgBoxStyle.Information, "提示")
                        End If
                        ServerNameCode = ""
                        ServerNameCode = ""
                    Else
                        ' Converted to a number for the comparison. Example: a latest tag of "12"
                        ' reopens the record, while "13" or higher is treated as having no
                        ' anomaly.
                        If dt.Rows(0).Item("CurrentStatusTag").ToString < 13 Then
                            the_svc.EXE_SQL_CAL("", "UPDATE Public_FlowRecord SET IsProcess = 0 WHERE  (ReportNumber = '" & SqlText(Label_Serialnumber.Content) & "')" & " AND (SortID =(SELECT  MAX(SortID) AS Expr1  FROM  Public_FlowRecord AS Public_FlowRecord_1 WHERE      (ReportNumber = '" & SqlText(Label_Serialnumber.Content) & "'))) and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, False, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                            If txtMsg = "执行成功！" Then
                                MsgBox("异常流程状态修复成功！", MsgBoxStyle.Information, "提示")
                                OperationLog(TextBox_SiteYearID.Text.ToString, TextBox_UnitName.Text, TextBox_UnitID.Text.ToString, "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "修复异常", "修复异常", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                            Else
                                MsgBox("异常流程状态修复未成功！", MsgBoxStyle.Information, "提示")
                            End If
                        Else
                            ' Reached only when the form tag already matches the latest record and
                            ' that tag is 13 or more; nothing is written.
                            MsgBox("没有发现异常流程状态！", MsgBoxStyle.Information, "提示")
                        End If
                    End If
                End If
            End If
        End If
    End Sub


End Class
