Imports torlanix.SVC.Service1
Imports C1.WPF.FlexGrid
Imports System.Windows.Threading


Partial Public Class Page_FLYSJC_XJZH
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Writes an operation-log row into Public_FlowRecord for the report shown on the page, and
    ''' OperationType picks which fixed set of business and status values it carries. Both branches
    ''' first fill the page's shared Flow_ fields from the item, subproject and serial-number text
    ''' boxes. They then build an INSERT from those fields plus the login name, machine name,
    ''' detection unit and license number, and run it through the_svc.EXE_SQL_CAL. Only type 1 goes
    ''' on to reset the flow-status text boxes and copy them into the matching
    ''' FLYSJC_BasicInformation row. Any exception stops the remaining steps and is shown in a
    ''' message box.
    ''' </summary>
    Private Sub OperationLog11(ByVal OperationType As String) '添加日志记录数据
        Try
            ' OperationType is a string compared with a number, so VB converts it to a number
            ' first: "01" takes this branch, "3" matches neither branch and nothing happens, and a
            ' non-numeric value raises a conversion error that the Catch handles.
            If OperationType = 1 Then
                Flow_ItemID = TextBox_ItemID.Text.ToString
                Flow_UnitID = TextBox_SubprojectID.Text.ToString
                Flow_ReportNumber = TextBox_serinumber.Text
                ' FlowID gets this GUID, while ApprovalID in the INSERT gets a second, separate
                ' GUID, so each log row carries two different identifiers.
                Flow_FlowId = Guid.NewGuid
                Flow_BusinessType = "定期检测"
                Flow_BusinessSubType = "报告管理"
                Flow_BusinessSubType1 = Flow_BusinessSubType
                Flow_FlowName = "操作日志"
                Flow_ItemStages = "操作日志"
                ' Every call of this branch writes the same constants for tag, status, limits and
                ' remarks; only the ids, report fields, user and times change from row to row.
                Flow_CurrentStatusTag = 100
                Flow_CurrentStatus = "添加"
                Flow_NextStatus = "修改"
                Flow_FlowSource = "添加"
                Flow_TimeLimit = 1
                Flow_DelayLimit = 1
                Flow_RemainingTime = 1
                Flow_RemainingProgress = 1
                ' StopTime is fixed here, but StartTime and Submittime call Now again inside the
                ' INSERT, so the three can differ by a second if the clock ticks over between
                ' them.
                Flow_StopTime = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                Flow_ApprovalOpinion = "无"
                Flow_Notes = "无"
                Flow_Manager = LoginName
                Flow_OperationContent = "无"
                ' Values are matched to columns by position, so a new column needs its value at
                ' the same place. Free-text values pass through Replace, which doubles any single
                ' quote, so a report number a'b becomes a''b and stays inside its quoted literal;
                ' the constant strings are joined in as they are.
                strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, FlowID,ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType," &
                                "BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, CurrentStatus,NextStatus,FlowSource,OperationContent," &
                                "TimeLimit,DelayLimit,RemainingTime,RemainingProgress,Operator,StartTime,StopTime,Submittime,IsProcess,Approvalopinion," &
                                "Notes,Manager,Computer,DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) " &
                                "VALUES ('" + Guid.NewGuid.ToString + "','" + Flow_FlowId.ToString + "','" + Replace(Flow_ItemID, "'", "''") + "','" + Replace(Flow_UnitID, "'", "''") + "','" + Replace(Flow_ReportNumber, "'", "''") + "','" + Flow_BusinessType + "','" + Flow_BusinessSubType + "','" + Flow_BusinessSubType1 + "','" + Flow_ItemStages + "','" +
                                Flow_FlowName + "','" + Flow_CurrentStatusTag + "','" + Flow_CurrentStatus + "','" + Flow_NextStatus + "','" +
                                Flow_FlowSource + "','" + Flow_OperationContent + "','" + Flow_TimeLimit + "','" + Flow_DelayLimit + "','" +
                                Flow_RemainingTime + "','" + Flow_RemainingProgress + "','" + Replace(LoginName, "'", "''") + "','" +
                                Format(Now(), "yyyy-MM-dd HH:mm:ss") + "','" + Flow_StopTime + "','" +
                                Format(Now(), "yyyy-MM-dd HH:mm:ss") + "','0','" +
                                Replace(Flow_ApprovalOpinion, "'", "''") + "','" + Replace(Flow_Notes, "'", "''") + "','" + Replace(Flow_Manager, "'", "''") + "','" +
                                Replace(System.Environment.MachineName, "'", "''") + "','" + Replace(SYS_DBConnection.DetectionUnit_Code, "'", "''") + "','" + Replace(SYS_DBConnection.DetectionUnit, "'", "''") + "','" +
                                "10" + "',null,null,null,null,'" + Replace(LicenseNumber, "'", "''") + "')"

                ' If this insert throws, control jumps to the Catch, and neither the text boxes
                ' nor the basic-information row below are changed.
                the_svc.EXE_SQL_CAL("", strSQL_Insert, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                ' The UPDATE below reads its values back from these text boxes. These lines set
                ' the submit time to now, the tag to 1 and the operator to the login name, and
                ' they clear the status, flow name, time limit and progress.
                TextBox_SubmitTime.Text = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                TextBox_CurrentStatusTag.Text = 1
                TextBox_CurrentStatus.Text = ""
                TextBox_Operator.Text = LoginName
                TextBox_FlowName.Text = ""
                TextBox_TimeLimit.Text = ""
                TextBox_RemainingProgress.Text = ""
                ExplicitUpdate(WrapPanel_FlowTime)


                ' The row is chosen by the serial number in TextBox_serinumber, which is also the
                ' ReportNumber in the log row just inserted. global_sql is appended unchanged
                ' after the WHERE condition, so whatever text it holds becomes part of this
                ' statement.
                the_svc.EXE_SQL_CAL("", "Update FLYSJC_BasicInformation Set SubmitTime='" + TextBox_SubmitTime.Text + "',CurrentStatustag='" +
                                    Replace(TextBox_CurrentStatusTag.Text, "'", "''") + "',CurrentStatus='" + Replace(TextBox_CurrentStatus.Text, "'", "''") + "',Operator='" +
                                    Replace(TextBox_Operator.Text, "'", "''") + "',TimeLimit='" + Replace(TextBox_TimeLimit.Text, "'", "''") + "',RemainingProgress='" +
                                    Replace(TextBox_RemainingProgress.Text, "'", "''") + "',FlowName='" + Replace(TextBox_FlowName.Text, "'", "''") +
                                    "' Where SerialNumber='" + Replace(TextBox_serinumber.Text, "'", "''") + "'" + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            ElseIf OperationType = 2 Then
                ' Reads the same report fields as branch 1 but uses different business-type and
                ' status constants, and it only adds the log row; the text boxes and
                ' FLYSJC_BasicInformation are left as they were.
                Flow_ItemID = TextBox_ItemID.Text.ToString
                Flow_UnitID = TextBox_SubprojectID.Text.ToString
                Flow_ReportNumber = TextBox_serinumber.Text
                Flow_FlowId = Guid.NewGuid
                Flow_BusinessType = "验收检测"
                Flow_BusinessSubType = "报告管理"
                Flow_BusinessSubType1 = Flow_BusinessSubType
                Flow_FlowName = "操作日志"
                Flow_ItemStages = "操作日志"
                Flow_CurrentStatusTag = 100
                Flow_CurrentStatus = "修改"
                Flow_NextStatus = "未知"
                Flow_FlowSource = "添加"
                Flow_TimeLimit = 1
                Flow_DelayLimit = 1
                Flow_RemainingTime = 1
                Flow_RemainingProgress = 1
                Flow_StopTime = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                Flow_ApprovalOpinion = "无"
                Flow_Notes = "无"
                Flow_Manager = LoginName
                Flow_OperationContent = "无"
                strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, FlowID,ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType," &
                                "BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, CurrentStatus,NextStatus,FlowSource,OperationContent," &
                                "TimeLimit,DelayLimit,RemainingTime,RemainingProgress,Operator,StartTime,StopTime,Submittime,IsProcess,Approvalopinion," &
                                "Notes,Manager,Computer,DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) " &
                                "VALUES ('" + Guid.NewGuid.ToString + "','" + Flow_FlowId.ToString + "','" + Replace(Flow_ItemID, "'", "''") + "','" + Replace(Flow_UnitID, "'", "''") + "','" + Replace(Flow_ReportNumber, "'", "''") + "','" + Flow_BusinessType + "','" + Flow_BusinessSubType + "','" + Flow_BusinessSubType1 + "','" + Flow_ItemStages + "','" +
                                Flow_FlowName + "','" + Flow_CurrentStatusTag + "','" + Flow_CurrentStatus + "','" + Flow_NextStatus + "','" +
                                Flow_FlowSource + "','" + Flow_OperationContent + "','" + Flow_TimeLimit + "','" + Flow_DelayLimit + "','" +
                                Flow_RemainingTime + "','" + Flow_RemainingProgress + "','" + Replace(LoginName, "'", "''") + "','" +
                                Format(Now(), "yyyy-MM-dd HH:mm:ss") + "','" + Flow_StopTime + "','" +
                                Format(Now(), "yyyy-MM-dd HH:mm:ss") + "','" + "10" + "','" +
                                Replace(Flow_ApprovalOpinion, "'", "''") + "','" + Replace(Flow_Notes, "'", "''") + "','" + Replace(Flow_Manager, "'", "''") + "','" +
                                Replace(System.Environment.MachineName, "'", "''") + "','" + Replace(SYS_DBConnection.DetectionUnit_Code, "'", "''") + "','" + Replace(SYS_DBConnection.DetectionUnit, "'", "''") + "','" +
                                "0" + "',null,null,null,null,'" + Replace(LicenseNumber, "'", "''") + "')"
                ' This insert is the only statement this branch runs, and any exception from it
                ' goes to the Catch below.
                the_svc.EXE_SQL_CAL("", strSQL_Insert, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            End If
        Catch ex As Exception
            ' The cursor is reset and the error is shown whichever step failed. The exception is
            ' not rethrown, so the caller carries on as if the method had returned normally.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
End Class
