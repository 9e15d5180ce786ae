Imports System.Data
Imports TorlaLia.SyncNavigator.ThirdPartyLib
Imports System.Management
Imports System.Windows.Input

Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page

    '定义常用变量

    '******************************业务流程相关功能部分******************************
    Private Sub Button_FlowView_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_FlowView.Click
        ' Sets the shared Flow_ values for viewing the approval history of the current report,
        ' then opens the approval-flow window for it.
        Try
            '加载业务流程信息
            Flow_LoadType = "查看审批过程"
            ' Item ID and unit ID are both taken from the item-ID box, so the two values are
            ' always equal here.
            Flow_ItemID = TextBox_ItemID.Text
            Flow_UnitID = TextBox_ItemID.Text
            Flow_ReportNumber = TextBox_ItemNO.Text
            Flow_CurrentStatusTag = TextBox_CurrentStatusTag.Text
            Flow_StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
            ' Or evaluates both sides. A blank status tag or a blank report number stops here with
            ' a prompt to use the submit button, and no window is opened.
            If Len(Trim(Flow_CurrentStatusTag)) = 0 Or Len(Trim(Flow_ReportNumber)) = 0 Then
                MsgBox("该任务业务流程出现异常，请点击<提交按钮>修复异常！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            Dim Win_ApprovalFlow As New Window_ApprovalFlow
            Win_ApprovalFlow._ParentWindow = Me
            Win_ApprovalFlow.Topmost = True
            ' Show returns at once, so this handler ends while the window stays open and on top.
            Win_ApprovalFlow.Show()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' SubmitType is compared with numbers, so VB converts the string. 1 starts the workflow at the
    ''' given tag; 2 moves on from StatusTag to the next tag and closes the previous open record.
    ''' Any other value does nothing.
    ''' </summary>
    Private Sub SubmitNextFlow(ByVal SubmitType As String, ByVal StatusTag As Integer)
        Try
            '1=>无审批过程，从第一条流程自动提交至第三条流程  2=>获取下一状态
            If SubmitType = 1 Then
                Flow_CurrentStatusTag = StatusTag
                ' This lookup must come before WriteFlowVariable, because that method derives
                ' ItemStages from Flow_FlowName and RemainingTime from Flow_TimeLimit.
                ExtractFlowStatus("设计评价", Limits_ReportType, "报告管理", Flow_CurrentStatusTag)
                WriteFlowVariable()
                Flow_ApprovalOpinion = "无"
                ' The first record is written with submitter '未知', IsProcess '0' and operation
                ' '创建任务', and the current user as handler.
                strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, CreateTime,FlowID,ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType,BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, CurrentStatus,NextStatus,FlowSource,OperationContent,TimeLimit,TimeOutTag,DelayLimit,TimeConsumption,RemainingTime,RemainingProgress,FlowName_Blame,Operator,StartTime,StopTime,Submittime,submitter,DepartmentID, DepartmentName, EmergencyDegree, HandlerType, ProcessDepartmentID, ProcessDepartment,handler,IsProcess,Approvalopinion,Notes,Manager,Computer,ComputerSerialNumber,DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) VALUES ('" & System.Guid.NewGuid.ToString & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & Flow_FlowId.ToString & "','" & Flow_ItemID & "','" & Flow_UnitID & "','" & Flow_ReportNumber & "','" & Flow_BusinessType & "','" & Flow_BusinessSubType & "','" & Flow_BusinessSubType1 & "','" & Flow_ItemStages & "','" & Flow_FlowName & "','" & Flow_CurrentStatusTag & "','" & Flow_CurrentStatus & "','" & Flow_NextStatus & "','" & Flow_FlowSource & "','创建任务','" & Flow_TimeLimit & "','0','" & Flow_DelayLimit & "','0','" & Flow_RemainingTime & "','" & Flow_RemainingProgress & "','无','" & LoginName & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','未知','" & DepartmentID.ToString & "','" & Department & "','" & Flow_EmergencyDegree & "','个人','" & DepartmentID.ToString & "','" & Department & "','" & LoginName & "','0','" & Flow_ApprovalOpinion & "','" & Flow_Notes & "','" & Flow_Manager & "','" & Environment.MachineName & "','" & GetCpuID() & "','" & DetectionUnit_Code & "','" & DetectionUnit & "','0',null,null,null,null,'" & LicenseNumber & "')"
                ' The insert's result message is not checked here, and the summary update below
                ' runs whatever it says.
                the_svc.EXE_SQL_CAL("", strSQL_Insert, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                UpdateBasicInfo_Flow()
            End If
            If SubmitType = 2 Then
                ' An odd tag moves on by two and an even tag by one. For example, 3 gives 5 and 4
                ' gives 5, so both land on the next odd tag.
                If StatusTag Mod 2 = 1 Then
                    Flow_CurrentStatusTag = StatusTag + 2
                Else
                    Flow_CurrentStatusTag = StatusTag + 1
                End If
                ExtractFlowStatus("设计评价", Limits_ReportType, "报告管理", Flow_CurrentStatusTag)
                WriteFlowVariable()
                ' The department values become either the bare word NULL or a quoted literal. The
                ' insert below then places them without adding quotes of its own.
                If Len(Trim(Flow_DepartmentID)) = 0 Then
                    Flow_DepartmentID = "NULL"
                Else
                    Flow_DepartmentID = "'" & Flow_DepartmentID.ToString & "'"
                End If
                If Len(Trim(Flow_Department)) = 0 Then
                    Flow_Department = "NULL"
                Else
                    Flow_Department = "'" & Flow_Department & "'"
                End If
                ' Tag 13 is recorded as already done. IsProcess is '1', the start, stop and submit
                ' times are all now, and the current user is both submitter and handler.
                If Flow_CurrentStatusTag = 13 Then
                    '<已完成>状态记录条件，默认自动完成
                    strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, CreateTime,FlowID,ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType,BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, CurrentStatus,NextStatus,FlowSource,OperationContent,TimeLimit,TimeOutTag,DelayLimit,TimeConsumption,RemainingTime,RemainingProgress,FlowName_Blame,Operator,StartTime,StopTime,Submittime,submitter,DepartmentID, DepartmentName, EmergencyDegree, HandlerType, ProcessDepartmentID, ProcessDepartment,handler,IsProcess,Approvalopinion,Notes,Manager,Computer,ComputerSerialNumber,DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) VALUES ('" & System.Guid.NewGuid.ToString & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & Flow_FlowId.ToString & "','" & Flow_ItemID & "','" & Flow_UnitID & "','" & Flow_ReportNumber & "','" & Flow_BusinessType & "','" & Flow_BusinessSubType & "','" & Flow_BusinessSubType1 & "','" & Flow_ItemStages & "','" & Flow_FlowName & "','" & Flow_CurrentStatusTag & "','" & Flow_CurrentStatus & "','" & Flow_NextStatus & "','" & Flow_FlowSource & "','提交任务','" & Flow_TimeLimit & "','0','" & Flow_DelayLimit & "','0','" & Flow_RemainingTime & "','" & Flow_RemainingProgress & "','无','" & LoginName & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & LoginName & "','" & DepartmentID.ToString & "','" & Department & "','" & Flow_EmergencyDegree & "','个人'," & Flow_DepartmentID & "," & Flow_Department & ",'" & LoginName & "','1','" & Flow_ApprovalOpinion & "','" & Flow_Notes & "','" & Flow_Manager & "','" & Environment.MachineName & "','" & GetCpuID() & "','" & DetectionUnit_Code & "','" & DetectionUnit & "','0',null,null,null,null,'" & LicenseNumber & "')"
                    ' Setting Flow_Handler here makes UpdateBasicInfo_Flow show the current user
                    ' as the operator for the finished step.
                    Flow_Handler = LoginName
                Else
                    ' Any other tag gets an open record: stop and submit times are NULL, IsProcess
                    ' is '0', and the handler is Flow_Handler, so the next person can pick it up.
                    strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, CreateTime,FlowID,ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType,BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, CurrentStatus,NextStatus,FlowSource,OperationContent,TimeLimit,TimeOutTag,DelayLimit,TimeConsumption,RemainingTime,RemainingProgress,FlowName_Blame,Operator,StartTime,StopTime,Submittime,submitter,DepartmentID, DepartmentName, EmergencyDegree, HandlerType, ProcessDepartmentID, ProcessDepartment,handler,IsProcess,Approvalopinion,Notes,Manager,Computer,ComputerSerialNumber,DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) VALUES ('" & System.Guid.NewGuid.ToString & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & Flow_FlowId.ToString & "','" & Flow_ItemID & "','" & Flow_UnitID & "','" & Flow_ReportNumber & "','" & Flow_BusinessType & "','" & Flow_BusinessSubType & "','" & Flow_BusinessSubType1 & "','" & Flow_ItemStages & "','" & Flow_FlowName & "','" & Flow_CurrentStatusTag & "','" & Flow_CurrentStatus & "','" & Flow_NextStatus & "','" & Flow_FlowSource & "','提交任务','" & Flow_TimeLimit & "','0','" & Flow_DelayLimit & "','0','" & Flow_RemainingTime & "','" & Flow_RemainingProgress & "','无','" & LoginName & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',NULL,NULL,'未知','" & DepartmentID.ToString & "','" & Department & "','" & Flow_EmergencyDegree & "','个人'," & Flow_DepartmentID & "," & Flow_Department & ",'" & Flow_Handler & "','0','" & Flow_ApprovalOpinion & "','" & Flow_Notes & "','" & Flow_Manager & "','" & Environment.MachineName & "','" & GetCpuID() & "','" & DetectionUnit_Code & "','" & DetectionUnit & "','0',null,null,null,null,'" & LicenseNumber & "')"
                End If
                '执行插入操作
                the_svc.EXE_SQL_CAL("", strSQL_Insert, txtMsg, txtAffectRows, sp, False, False, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' Success is detected only by this exact message text. The old tag, StatusTag, is
                ' what gets closed below, not the new Flow_CurrentStatusTag.
                If txtMsg = "执行成功！" Then
                    '删除待处理任务明细表中的相关数据
                    UpdateProessedFlow(StatusTag, TextBox_ItemNO.Text)
                    '更新项目概要信息
                    UpdateBasicInfo_Flow()
                Else
                    ' On failure the previous step stays open and the item summary is not updated.
                    MsgBox("在提交业务流程过程中提交新状态出现错误！" & vbCr & "错误原因：" & txtMsg)
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("提交流程状态时出现错误，错误代码：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the DD_FlowStatus row for the given business type, subtypes, status tag and
    ''' licence. It copies the first row's columns into the shared Flow_ values that the insert
    ''' statements read.
    ''' </summary>
    Private Sub ExtractFlowStatus(ByVal StrBusinessType As String, ByVal StrBusinessSubType As String, ByVal StrBusinessSubType1 As String, ByVal StrCurrentStatusTag As String)
        Dim Cur_Guid As Guid = New Guid
        Try
            strSQL_Select = "select * from DD_FlowStatus where businesstype='" & StrBusinessType & "' and businesssubtype='" & StrBusinessSubType & "' and businesssubtype1='" & StrBusinessSubType1 & "' and CurrentStatusTag='" & StrCurrentStatusTag & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql
            DaSet = New DataSet
            DaSet = the_svc.EXE_SQL_CAL("", strSQL_Select, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' Tables(0) expects the service to return at least one table. Without it the error
            ' goes to the catch below.
            dt = DaSet.Tables(0)
            If dt.Rows.Count > 0 Then
                Flow_FlowId = If(dt.Rows(0).Item("FlowId") Is Nothing, Cur_Guid, dt.Rows(0).Item("FlowId"))
                Flow_BusinessType = dt.Rows(0).Item("BusinessType")
                Flow_BusinessSubType = dt.Rows(0).Item("BusinessSubType")
                Flow_BusinessSubType1 = dt.Rows(0).Item("BusinessSubType1")
                Flow_FlowName = dt.Rows(0).Item("FlowName")
                Flow_CurrentStatus = dt.Rows(0).Item("currentstatus")
                Flow_NextStatus = dt.Rows(0).Item("NextStatus")
                Flow_FlowSource = dt.Rows(0).Item("FlowSource")
                Flow_TimeLimit = dt.Rows(0).Item("TimeLimit")
                Flow_DelayLimit = dt.Rows(0).Item("DelayLimit")
            Else
                ' With no matching row the Flow_ values keep whatever they held before, and
                ' callers go on to build their insert from them.
                MsgBox("业务流程时限配置表中的信息丢失！", MsgBoxStyle.Information, "提示")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the remaining shared values for a new record. It depends on ExtractFlowStatus having
    ''' set Flow_FlowName and Flow_TimeLimit first.
    ''' </summary>
    Private Sub WriteFlowVariable()
        Flow_ItemID = TextBox_ItemID.Text
        Flow_UnitID = TextBox_ItemID.Text
        Flow_ReportNumber = TextBox_ItemNO.Text
        Flow_ItemStages = Flow_FlowName
        ' TimeLimit is in days and the record stores hours, so a 3-day limit gives 72.
        Flow_RemainingTime = Flow_TimeLimit * 24
        Flow_TimeOutTag = 0
        Flow_FlowNameBlame = "未知"
        ' Progress 1 means the whole limit still remains. This matches the remaining/limit ratio
        ' that UpdateProessedFlow later stores when a step is closed.
        Flow_RemainingProgress = 1
        Flow_Notes = "无"
        Flow_Manager = LoginName
        Flow_OperationContent = "提交流程"
    End Sub
    ''' <summary>
    ''' Copies the shared Flow_ values into the page's boxes, then writes SJSH_tblItem from those
    ''' box values. The boxes must therefore be set before the update is built.
    ''' </summary>
    Private Sub UpdateBasicInfo_Flow()
        '更新主表tblItem相关信息
        Dim strSQL As String
        Try
            TextBox_SubmitTime.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")
            TextBox_CurrentStatusTag.Text = Flow_CurrentStatusTag
            TextBox_CurrentStatus.Text = Flow_CurrentStatus
            ' At tag 1 the operator shown is the logged-in user. At every other tag it is the
            ' handler chosen for the step.
            If Flow_CurrentStatusTag = 1 Then
                TextBox_Operator.Text = LoginName
                Label26.Content = TextBox_Operator.Text
            Else
                TextBox_Operator.Text = Flow_Handler
                Label26.Content = Flow_Handler
            End If
            ' An empty emergency-degree name is shown and stored as "一般".
            If Flow_EmergencyDegreeName = "" Then
                TextBox_ApprovalStateName.Text = "一般"
            Else
                TextBox_ApprovalStateName.Text = Flow_EmergencyDegreeName
            End If
            TextBox_FlowName.Text = Flow_FlowName
            Label6.Content = Flow_CurrentStatus
            TextBox_TimeLimit.Text = Flow_TimeLimit
            TextBox_RemainingProgress.Text = Flow_RemainingProgress
            Dim sp As Boolean = True
            strSQL = "update SJSH_tblItem set SubmitTime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',CurrentStatusTag='" & TextBox_CurrentStatusTag.Text & "',CurrentStatus='" & TextBox_CurrentStatus.Text & "',Operator='" & TextBox_Operator.Text & "',ApprovalStateName='" & TextBox_ApprovalStateName.Text & "',FlowName='" & TextBox_FlowName.Text & "',TimeLimit='" & TextBox_TimeLimit.Text & "',RemainingProgress='" & TextBox_RemainingProgress.Text & "',TestPopedom='" & Department & "' where ItemNo='" & TextBox_ItemNO.Text & "'" & global_sql
            ' The row is matched by ItemNo and LicenseNumber, and TestPopedom is overwritten with
            ' the current user's department on every call.
            the_svc.EXE_SQL_CAL("", "update SJSH_tblItem set SubmitTime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',CurrentStatusTag='" & TextBox_CurrentStatusTag.Text & "',CurrentStatus='" & TextBox_CurrentStatus.Text & "',Operator='" & TextBox_Operator.Text & "',ApprovalStateName='" & TextBox_ApprovalStateName.Text & "',FlowName='" & TextBox_FlowName.Text & "',TimeLimit='" & TextBox_TimeLimit.Text & "',RemainingProgress='" & TextBox_RemainingProgress.Text & "',TestPopedom='" & Department & "' where ItemNo='" & TextBox_ItemNO.Text & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
        Catch ex As Exception
            ' The cursor is reset in case a caller left a busy cursor before the failure.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '******************************业务流程相关功能部分******************************

End Class
