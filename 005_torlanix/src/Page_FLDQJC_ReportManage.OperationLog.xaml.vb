' Records "操作日志" (operation log) rows for the report-management page and routes grid clicks to an
' edit-permission check. OperationLog11 fills the page's shared Flow_* fields from the form's text
' boxes and fixed values. It then builds one INSERT into Public_FlowRecord from those fields and
' hands it to the_svc.EXE_SQL_CAL. The grid's mouse-up handler calls ButtonEdit_Limits. Both
' methods catch exceptions, reset the cursor and show the message.
Imports System.Data.OleDb
Imports C1.WPF.Excel
Imports System.Windows.Ink
Imports System.Windows.Controls.Primitives
Imports C1.WPF
Imports C1.C1Excel

Imports System.Printing
Imports System.Management

Imports System.Drawing.Printing
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports C1.WPF.DataGrid
Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page


    ''' <summary>
    ''' OperationType is a String compared against integer literals, so VB converts it to a number
    ''' first. A non-numeric value throws, and the Catch reports it. Any value other than 1 or 2
    ''' writes nothing.
    ''' </summary>
    Private Sub OperationLog11(OperationType As String)
        Try
            ' Type 1 logs an "添加" (add) entry whose next status is "修改" (modify). After inserting,
            ' it also resets the flow-time text boxes on the form.
            If OperationType = 1 Then
                ' ItemID, UnitID and ReportNumber come from the current form. The report number
                ' takes the label's Content object through implicit conversion to String.
                Flow_ItemID = TextBox_SiteYearID.Text.ToString()
                Flow_UnitID = TextBox_UnitID.Text.ToString()
                Flow_ReportNumber = Label_Serialnumber.Content
                ' Each call gets a fresh FlowID. ApprovalID in the INSERT is another new GUID, so
                ' the two values never match.
                Flow_FlowId = System.Guid.NewGuid()
                Flow_BusinessType = "定期检测"

                Flow_BusinessSubType = "报告管理"

                Flow_BusinessSubType1 = "首次检测"
                Flow_FlowName = "操作日志"
                Flow_ItemStages = "操作日志"
                Flow_CurrentStatusTag = 100

                Flow_CurrentStatus = "添加"
                Flow_NextStatus = "修改"
                Flow_FlowSource = "添加"

                Flow_TimeLimit = 1
                Flow_DelayLimit = 1
                Flow_RemainingTime = 1
                Flow_RemainingProgress = 1
                ' StopTime, StartTime and Submittime come from separate Now calls. They can differ
                ' if a second boundary passes while the statement is built.
                Flow_StopTime = Format(Now, "yyyy-MM-dd HH:mm:ss")

                Flow_ApprovalOpinion = "无"
                Flow_Notes = "无"
                Flow_Manager = LoginName
                Flow_OperationContent = "无"
                ' Values from the form, the login and the machine go through Replace, which
                ' doubles single quotes so they stay inside their SQL string literals. The fixed
                ' Flow_* strings are concatenated unchanged. Column order must match the VALUES
                ' list one to one; adding a column means editing both lists in both branches.
                strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, FlowID,ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType,BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, CurrentStatus,NextStatus,FlowSource,OperationContent,TimeLimit,DelayLimit,RemainingTime,RemainingProgress,Operator,StartTime,StopTime,Submittime,IsProcess,Approvalopinion,Notes,Manager,Computer,DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) " &
             "VALUES ('" & System.Guid.NewGuid.ToString & "','" & Flow_FlowId.ToString & "','" & Replace(Flow_ItemID, "'", "''") & "','" & Replace(Flow_UnitID, "'", "''") & "','" & Replace(Flow_ReportNumber, "'", "''") & "','" & Flow_BusinessType & "','" & Flow_BusinessSubType & "','" & Flow_BusinessSubType1 & "','" & Flow_ItemStages & "','" & Flow_FlowName & "','" & Flow_CurrentStatusTag & "','" & Flow_CurrentStatus & "','" & Flow_NextStatus & "','" & Flow_FlowSource & "','" & Flow_OperationContent & "','" & Flow_TimeLimit & "','" & Flow_DelayLimit & "','" & Flow_RemainingTime & "','" & Flow_RemainingProgress & "','" & Replace(LoginName, "'", "''") & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & Flow_StopTime & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','0','" & Flow_ApprovalOpinion & "','" & Flow_Notes & "','" & Replace(Flow_Manager, "'", "''") & "','" & Replace(System.Environment.MachineName, "'", "''") & "','" & Replace(DetectionUnit_Code, "'", "''") & "','" & Replace(DetectionUnit, "'", "''") & "','10',null,null,null,null,'" & Replace(LicenseNumber, "'", "''") & "')"
                ' The whole statement is passed as a single string, together with the page's
                ' message and affected-row controls and the Province, DetectionUnit and
                ' LicenseNumber context.
                the_svc.EXE_SQL_CAL("", strSQL_Insert, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' These UI updates run only after EXE_SQL_CAL returns without throwing.
                ' CurrentStatusTag is shown as 1 here, while the stored row carries 100.
                TextBox_SubmitTime.Text = Format(DateAndTime.Now, "yyyy-MM-dd HH:mm:ss")
                TextBox_CurrentStatusTag.Text = 1
                TextBox_CurrentStatus.Text = ""
                TextBox_Operator.Text = LoginName
                TextBox_FlowName.Text = ""
                TextBox_TimeLimit.Text = ""
                TextBox_RemainingProgress.Text = ""
                ' Called after all the flow-time boxes are set, so it sees their final values.
                ExplicitUpdate(WrapPanel_FlowTime)

            ElseIf OperationType = 2 Then
                ' Type 2 logs a "修改" (modify) entry with next status "未知" (unknown). It rebuilds
                ' every Flow_* field instead of reusing those from a type 1 call.
                Flow_ItemID = TextBox_SiteYearID.Text.ToString()
                Flow_UnitID = TextBox_UnitID.Text.ToString()
                Flow_ReportNumber = Label_Serialnumber.Content
                Flow_FlowId = System.Guid.NewGuid()
                Flow_BusinessType = "定期检测"

                Flow_BusinessSubType = "报告管理"

                Flow_BusinessSubType1 = "首次检测"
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
                Flow_StopTime = Format(Now, "yyyy-MM-dd HH:mm:ss")


                Flow_ApprovalOpinion = "无"
                Flow_Notes = "无"
                Flow_Manager = LoginName
                Flow_OperationContent = "无"
                ' Same column list and escaping as the type 1 statement. Only the status texts and
                ' the two flag values near the end differ.
                strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, FlowID,ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType,BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, CurrentStatus,NextStatus,FlowSource,OperationContent,TimeLimit,DelayLimit,RemainingTime,RemainingProgress,Operator,StartTime,StopTime,Submittime,IsProcess,Approvalopinion,Notes,Manager,Computer,DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) " &
             "VALUES ('" & System.Guid.NewGuid.ToString & "','" & Flow_FlowId.ToString & "','" & Replace(Flow_ItemID, "'", "''") & "','" & Replace(Flow_UnitID, "'", "''") & "','" & Replace(Flow_ReportNumber, "'", "''") & "','" & Flow_BusinessType & "','" & Flow_BusinessSubType & "','" & Flow_BusinessSubType1 & "','" & Flow_ItemStages & "','" & Flow_FlowName & "','" & Flow_CurrentStatusTag & "','" & Flow_CurrentStatus & "','" & Flow_NextStatus & "','" & Flow_FlowSource & "','" & Flow_OperationContent & "','" & Flow_TimeLimit & "','" & Flow_DelayLimit & "','" & Flow_RemainingTime & "','" & Flow_RemainingProgress & "','" & Replace(LoginName, "'", "''") & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & Flow_StopTime & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','10','" & Flow_ApprovalOpinion & "','" & Flow_Notes & "','" & Replace(Flow_Manager, "'", "''") & "','" & Replace(System.Environment.MachineName, "'", "''") & "','" & Replace(DetectionUnit_Code, "'", "''") & "','" & Replace(DetectionUnit, "'", "''") & "','0',null,null,null,null,'" & Replace(LicenseNumber, "'", "''") & "')"
                ' Unlike type 1, nothing on the form is refreshed after this insert.
                the_svc.EXE_SQL_CAL("", strSQL_Insert, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            End If
        Catch ex As Exception
            ' The cursor is reset before the modal box opens, so a wait cursor set by the caller
            ' does not stay during the error dialog.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Each left-button release on the basic-information grid re-runs ButtonEdit_Limits. Any
    ''' exception it throws is shown the same way as in OperationLog11.
    ''' </summary>
    Private Sub FLJC_BasicInformationDataGrid_MouseLeftButtonUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles FLJC_BasicInformationDataGrid.MouseLeftButtonUp
        Try
            ButtonEdit_Limits()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
End Class
