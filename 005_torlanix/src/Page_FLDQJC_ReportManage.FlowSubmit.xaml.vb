Imports System.Data.SqlClient
Imports torlanix.SVC
Imports Microsoft.Reporting.WinForms
Imports System.Data.SqlServerCe

Imports System.Security.Cryptography
Imports System.Windows.Media.Animation
Imports C1.WPF.FlexGrid
Imports C1.WPF.PdfViewer.PdfViewer
Imports System.Xml.Serialization

Imports C1.C1Excel
Imports C1.WPF.Excel
Imports Microsoft.Win32
Imports System.Printing
Imports System.Drawing.Printing

Imports Sync
Imports C1.WPF
Imports C1.WPF.DataGrid
Imports System.Windows.Threading
Imports System.Management

Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Writes a Public_FlowRecord row that moves the report task into a forward status. SubmitType
    ''' 1 creates the task at exactly StatusTag. SubmitType 2 advances from StatusTag to the next
    ''' forward status. Any other SubmitType does nothing. In each branch the order is the same:
    ''' ExtractFlowStatus fills the Flow_ fields from configuration, WriteFlowVariable fills the
    ''' rest from the page, then the insert is built and the task record is updated.
    ''' </summary>
    Private Sub SubmitNextFlow(ByVal SubmitType As String, ByVal StatusTag As Integer)
        Try
            ' SubmitType is a String that is compared with the numbers 1 and 2, so VB converts the
            ' two sides before comparing them.
            If SubmitType = 1 Then
                ' The creation branch uses StatusTag as given, with no odd/even adjustment.
                ' ExtractFlowStatus therefore needs a dd_flowstatus row for that exact tag.
                Flow_CurrentStatusTag = StatusTag
                '提取流程状态
                ExtractFlowStatus("定期检测", "报告管理", "首次检测", Flow_CurrentStatusTag)
                '流程状态变量赋值
                WriteFlowVariable()
                '提交流程状态值－来自于提取流程状态后，表格dd_flowstatus中的值
                Flow_ApprovalOpinion = "无"
                '指令完成对应任务
                strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, CreateTime,FlowID,ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType,BusinessSubType1,ItemStages , FlowName,CurrentStatusTag, CurrentStatus,NextStatus,FlowSource,OperationContent,TimeLimit,TimeOutTag,DelayLimit,TimeConsumption,RemainingTime,RemainingProgress,FlowName_Blame,Operator,StartTime,StopTime,Submittime,submitter,DepartmentID, DepartmentName, EmergencyDegree, HandlerType, ProcessDepartmentID, ProcessDepartment,handler,IsProcess,Approvalopinion,Notes,Manager,Computer,ComputerSerialNumber,DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) VALUES ('" + System.Guid.NewGuid.ToString + "','" + Format(Now, "yyyy-MM-dd HH:mm:ss") + "','" + Flow_FlowId.ToString + "','" + Flow_ItemID + "','" + Flow_UnitID + "','" + Flow_ReportNumber + "','" + Flow_BusinessType + "','" + Flow_BusinessSubType + "','" + Flow_BusinessSubType1 + "','" + Flow_ItemStages + "','" + Flow_FlowName + "','" + Flow_CurrentStatusTag + "','" + Flow_CurrentStatus + "','" + Flow_NextStatus + "','" + Flow_FlowSource + "','创建任务','" + Flow_TimeLimit + "','0','" + Flow_DelayLimit + "','0','" + Flow_RemainingTime + "','" + Flow_RemainingProgress + "','无','" + LoginName + "','" + Format(Now, "yyyy-MM-dd HH:mm:ss") + "','" + Format(Now, "yyyy-MM-dd HH:mm:ss") + "','" + Format(Now, "yyyy-MM-dd HH:mm:ss") + "','未知','" + DepartmentID.ToString + "','" + Department + "','" + Flow_EmergencyDegree + "','个人','" + DepartmentID.ToString + "','" + Department + "','" + LoginName + "','0','" + Flow_ApprovalOpinion + "','" + Flow_Notes + "','" + Flow_Manager + "','" + Environment.MachineName + "','" + SYS_GetHardwareID.GetCpuID + "','" + DetectionUnit_Code + "','" + DetectionUnit + "','0',null,null,null,null,'" + LicenseNumber + "')"
                ' The creation record has OperationContent '创建任务', submitter '未知' and IsProcess
                ' '0'. Both the processing department and the handler are the current user's own,
                ' so the new task starts with the user who created it.
                Dim blSuccess As Boolean = True
                ' The dataset returned for the insert is kept in dada_t. Neither blSuccess nor
                ' txtMsg is checked afterwards, so UpdateBasicInfo_Flow runs even if the insert
                ' did not succeed.
                dada_t = the_svc.EXE_SQL_CAL("", strSQL_Insert, txtMsg, txtAffectRows, blSuccess, False, blSuccess, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                '更新任务书流程信息
                UpdateBasicInfo_Flow()

            End If

            ' The advance branch always lands on an odd tag. An odd tag plus 2 and an even tag
            ' plus 1 are both odd. For example, 3 becomes 5 and 4 also becomes 5. SubmitBeforeFlow
            ' always lands on an even tag, so odd and even tags separate forward statuses from
            ' return statuses.
            If SubmitType = 2 Then

                If StatusTag Mod 2 = 1 Then
                    Flow_CurrentStatusTag = StatusTag + 2
                Else
                    Flow_CurrentStatusTag = StatusTag + 1
                End If

                '提取流程状态
                ExtractFlowStatus("定期检测", "报告管理", "首次检测", Flow_CurrentStatusTag)
                '流程状态变量赋值
                WriteFlowVariable()
                '提交流程状态值－来自于提取流程状态后，表格dd_flowstatus中的值
                If Len(Trim(Flow_DepartmentID)) = 0 Then
                    ' The department fields are replaced in place by their SQL literal forms,
                    ' either the bare word NULL or the value wrapped in single quotes. That is why
                    ' the insert splices them in without quotes of its own. After this step the
                    ' fields no longer hold the raw values.
                    Flow_DepartmentID = "NULL"
                Else
                    Flow_DepartmentID = "'" & Flow_DepartmentID.ToString & "'"
                End If

                If Len(Trim(Flow_Department)) = 0 Then
                    Flow_Department = "NULL"
                Else
                    Flow_Department = "'" & Flow_Department & "'"
                End If


                '指令完成对应任务
                If Flow_CurrentStatusTag = 13 Then
                    ' Tag 13 is the one status written as already processed. IsProcess is '1',
                    ' StopTime and Submittime are set to now, and both submitter and handler are
                    ' the current user.
                    strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, CreateTime,FlowID,ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType,BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, CurrentStatus,NextStatus,FlowSource,OperationContent,TimeLimit,TimeOutTag,DelayLimit,TimeConsumption,RemainingTime,RemainingProgress,FlowName_Blame,Operator,StartTime,StopTime,Submittime,submitter,DepartmentID, DepartmentName, EmergencyDegree, HandlerType, ProcessDepartmentID, ProcessDepartment,handler,IsProcess,Approvalopinion,Notes,Manager,Computer,ComputerSerialNumber,DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) VALUES ('" + System.Guid.NewGuid.ToString + "','" + Format(Now, "yyyy-MM-dd HH:mm:ss") + "','" + Flow_FlowId.ToString + "','" + Flow_ItemID + "','" + Flow_UnitID + "','" + Flow_ReportNumber + "','" + Flow_BusinessType + "','" + Flow_BusinessSubType + "','" + Flow_BusinessSubType1 + "','" + Flow_ItemStages + "','" + Flow_FlowName + "','" + Flow_CurrentStatusTag + "','" + Flow_CurrentStatus + "','" + Flow_NextStatus + "','" + Flow_FlowSource + "','提交任务','" + Flow_TimeLimit + "','0','" + Flow_DelayLimit + "','0','" + Flow_RemainingTime + "','" + Flow_RemainingProgress + "','无','" + LoginName + "','" + Format(Now, "yyyy-MM-dd HH:mm:ss") + "','" + Format(Now, "yyyy-MM-dd HH:mm:ss") + "','" + Format(Now, "yyyy-MM-dd HH:mm:ss") + "','" + LoginName + "','" + DepartmentID.ToString + "','" + Department + "','" + Flow_EmergencyDegree + "','个人'," & Flow_DepartmentID & "," & Flow_Department & ",'" & LoginName & "','1','" + Flow_ApprovalOpinion + "','" + Flow_Notes + "','" + Flow_Manager + "','" + Environment.MachineName + "','" + SYS_GetHardwareID.GetCpuID + "','" + DetectionUnit_Code + "','" + DetectionUnit + "','0',null,null,null,null,'" + LicenseNumber + "')"
                    ' Flow_Handler is set to the current user only after the tag 13 insert has
                    ' been built, so the change affects later uses of the field, not this record.
                    Flow_Handler = LoginName
                Else
                    ' Every status other than 13 is written as pending. StopTime and Submittime
                    ' are NULL, submitter is '未知', IsProcess is '0', and the handler comes from
                    ' whatever Flow_Handler already holds.
                    strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, CreateTime,FlowID,ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType,BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, CurrentStatus,NextStatus,FlowSource,OperationContent,TimeLimit,TimeOutTag,DelayLimit,TimeConsumption,RemainingTime,RemainingProgress,FlowName_Blame,Operator,StartTime,StopTime,Submittime,submitter,DepartmentID, DepartmentName, EmergencyDegree, HandlerType, ProcessDepartmentID, ProcessDepartment,handler,IsProcess,Approvalopinion,Notes,Manager,Computer,ComputerSerialNumber,DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) VALUES ('" + System.Guid.NewGuid.ToString + "','" + Format(Now, "yyyy-MM-dd HH:mm:ss") + "','" + Flow_FlowId.ToString + "','" + Flow_ItemID + "','" + Flow_UnitID + "','" + Flow_ReportNumber + "','" + Flow_BusinessType + "','" + Flow_BusinessSubType + "','" + Flow_BusinessSubType1 + "','" + Flow_ItemStages + "','" + Flow_FlowName + "','" + Flow_CurrentStatusTag + "','" + Flow_CurrentStatus + "','" + Flow_NextStatus + "','" + Flow_FlowSource + "','提交任务','" + Flow_TimeLimit + "','0','" + Flow_DelayLimit + "','0','" + Flow_RemainingTime + "','" + Flow_RemainingProgress + "','无','" + LoginName + "','" + Format(Now, "yyyy-MM-dd HH:mm:ss") + "',NULL,NULL,'未知','" + DepartmentID.ToString + "','" + Department + "','" + Flow_EmergencyDegree + "','个人'," & Flow_DepartmentID & "," & Flow_Department & ",'" & Flow_Handler & "','0','" + Flow_ApprovalOpinion + "','" + Flow_Notes + "','" + Flow_Manager + "','" + Environment.MachineName + "','" + SYS_GetHardwareID.GetCpuID + "','" + DetectionUnit_Code + "','" + DetectionUnit + "','0',null,null,null,null,'" + LicenseNumber + "')"

                End If


                ' After the new record is inserted, the record for the status being left is
                ' closed. UpdateProessedFlow receives the original StatusTag, not the advanced
                ' tag, together with the report serial number shown on the page.
                Dim blSuccess As Boolean = True
                dada_t = the_svc.EXE_SQL_CAL("", strSQL_Insert, txtMsg, txtAffectRows, blSuccess, False, blSuccess, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                '更新前流程状态
                UpdateProessedFlow(StatusTag, Label_Serialnumber.Content)


                '更新任务书流程信息
                UpdateBasicInfo_Flow()

            End If
        Catch ex As Exception
            ' Failures in ExtractFlowStatus and WriteFlowVariable are caught inside those methods.
            ' This handler therefore only sees errors raised while building or running the insert,
            ' or in the two update calls, and any steps already done stay done.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("提交流程状态时出现错误，错误代码：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the dd_flowstatus configuration row that matches the business type, both subtypes
    ''' and the status tag. It copies that row's flow id, names, status texts and time limits into
    ''' the shared Flow_ fields that the submit methods put into their inserts.
    ''' </summary>
    Private Sub ExtractFlowStatus(ByVal StrBusinessType As String, ByVal StrBusinessSubType As String, ByVal StrBusinessSubType1 As String, ByVal StrCurrentStatusTag As String)
        Try
            '提取任务的流程状态

            strSQL_Select = "select * from dd_flowstatus where businesstype='" & StrBusinessType & "' and businesssubtype='" & StrBusinessSubType & "' and businesssubtype1='" & StrBusinessSubType1 & "' and CurrentStatusTag='" & StrCurrentStatusTag & "'"
            DaSet = New DataSet()
            Dim blSuccess As Boolean = True
            ' DaSet is replaced by the service result. Tables(0) assumes at least one table comes
            ' back; if it does not, the resulting exception goes to the Catch below.
            DaSet = the_svc.EXE_SQL_CAL("", strSQL_Select, txtMsg, txtAffectRows, blSuccess, False, blSuccess, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            dt = DaSet.Tables(0)

            ' Only the first matching row is used, so if several rows share the same four keys,
            ' the others are ignored.
            If dt.Rows.Count > 0 Then
                Flow_FlowId = dt.Rows(0)("FlowId")
                Flow_BusinessType = dt.Rows(0)("BusinessType")
                Flow_BusinessSubType = dt.Rows(0)("BusinessSubType")
                Flow_BusinessSubType1 = dt.Rows(0)("BusinessSubType1")
                Flow_FlowName = dt.Rows(0)("FlowName")
                Flow_CurrentStatus = dt.Rows(0)("currentstatus")
                Flow_NextStatus = dt.Rows(0)("NextStatus")
                Flow_FlowSource = dt.Rows(0)("FlowSource")
                Flow_TimeLimit = dt.Rows(0)("TimeLimit")
                Flow_DelayLimit = dt.Rows(0)("DelayLimit")
            Else
                ' When no row matches, the Flow_ fields keep the values left by the previous
                ' lookup, and the caller goes on to insert with them.
                MsgBox("业务流程时限配置表中的信息丢失！", vbInformation, "提示")
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Fills the remaining Flow_ fields from the page controls and fixed defaults. It must run
    ''' after ExtractFlowStatus, because it reads Flow_FlowName and Flow_TimeLimit from that lookup.
    ''' </summary>
    Private Sub WriteFlowVariable()
        Try
            ' The item id and unit id come from text boxes and the report number from the serial
            ' number label. An empty control therefore gives an empty string in the record, not
            ' NULL.
            Flow_ItemID = TextBox_SiteYearID.Text
            Flow_UnitID = TextBox_UnitID.Text
            Flow_ReportNumber = Label_Serialnumber.Content
            ' ItemStages is written with the same value as FlowName, the name taken from the
            ' configuration row.
            Flow_ItemStages = Flow_FlowName
            ' RemainingTime is the configured TimeLimit times 24. For example, a TimeLimit of 3
            ' gives 72. Remaining progress starts at 1 and the timeout flag at 0.
            Flow_RemainingTime = Flow_TimeLimit * 24
            Flow_TimeOutTag = 0
            Flow_FlowNameBlame = "未知"
            Flow_RemainingProgress = 1
            Flow_Notes = "无"
            Flow_Manager = LoginName
            Flow_OperationContent = "提交流程"
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Writes a '返回重办' record that sends the task back to a return status, closes the current
    ''' status record and updates the task record.
    ''' </summary>
    Private Sub SubmitBeforeFlow(ByVal StatusTag As Integer)
        Try

            ' The target tag is always even. An odd tag moves up by one, so 5 becomes 6, while an
            ' even tag is used unchanged, so 6 stays 6.
            If StatusTag Mod 2 = 1 Then
                Flow_CurrentStatusTag = StatusTag + 1
            Else
                Flow_CurrentStatusTag = StatusTag
            End If

            '提取流程状态
            ExtractFlowStatus("定期检测", "报告管理", "首次检测", Flow_CurrentStatusTag)
            '流程状态变量赋值
            WriteFlowVariable()
            '提交流程状态值－来自于提取流程状态后，表格dd_flowstatus中的值
            If Len(Trim(Flow_DepartmentID)) = 0 Then
                ' As in SubmitNextFlow, the department fields are replaced in place by NULL or a
                ' quoted literal before they are spliced into the insert.
                Flow_DepartmentID = "NULL"
            Else
                Flow_DepartmentID = "'" & Flow_DepartmentID.ToString & "'"
            End If

            If Len(Trim(Flow_Department)) = 0 Then
                Flow_Department = "NULL"
            Else
                Flow_Department = "'" & Flow_Department & "'"
            End If


            '指令完成对应任务
            strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, CreateTime,FlowID,ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType,BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, CurrentStatus,NextStatus,FlowSource,OperationContent,TimeLimit,TimeOutTag,DelayLimit,TimeConsumption,RemainingTime,RemainingProgress,FlowName_Blame,Operator,StartTime,StopTime,Submittime,submitter,DepartmentID, DepartmentName, EmergencyDegree, HandlerType, ProcessDepartmentID, ProcessDepartment,handler,IsProcess,Approvalopinion,Notes,Manager,Computer,ComputerSerialNumber,DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) VALUES ('" + System.Guid.NewGuid.ToString + "','" + Format(Now, "yyyy-MM-dd HH:mm:ss") + "','" + Flow_FlowId.ToString + "','" + Flow_ItemID + "','" + Flow_UnitID + "','" + Flow_ReportNumber + "','" + Flow_BusinessType + "','" + Flow_BusinessSubType + "','" + Flow_BusinessSubType1 + "','" + Flow_ItemStages + "','" + Flow_FlowName + "','" + Flow_CurrentStatusTag + "','" + Flow_CurrentStatus + "','" + Flow_NextStatus + "','" + Flow_FlowSource + "','返回重办','" + Flow_TimeLimit + "','0','" + Flow_DelayLimit + "','0','" + Flow_RemainingTime + "','" + Flow_RemainingProgress + "','" + Flow_FlowNameBlame + "','" + LoginName + "','" + Format(Now, "yyyy-MM-dd HH:mm:ss") + "',NULL,NULL,'未知','" + DepartmentID.ToString + "','" + Department + "','" + Flow_EmergencyDegree + "','个人'," & Flow_DepartmentID & "," & Flow_Department & ",'" & Flow_Handler & "','0','" + Flow_ApprovalOpinion + "','" + Flow_Notes + "','" + Flow_Manager + "','" + Environment.MachineName + "','" + SYS_GetHardwareID.GetCpuID + "','" + DetectionUnit_Code + "','" + DetectionUnit + "','0',null,null,null,null,'" + LicenseNumber + "')"
            Dim blSuccess As Boolean = True
            ' Unlike the forward submit, this call discards the returned dataset. FlowName_Blame
            ' takes Flow_FlowNameBlame, which WriteFlowVariable has just set to '未知'.
            the_svc.EXE_SQL_CAL("", strSQL_Insert, txtMsg, txtAffectRows, blSuccess, False, blSuccess, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            '更新前流程状态
            UpdateProessedFlow(TextBox_CurrentStatusTag.Text, Label_Serialnumber.Content)


            '更新任务书流程信息
            UpdateBasicInfo_Flow()

        Catch ex As Exception
            ' As in SubmitNextFlow, errors from the lookup and from filling the fields are handled
            ' inside those methods. This handler only covers the insert and the two update calls.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("提交流程状态时出现错误，错误代码：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub
End Class
