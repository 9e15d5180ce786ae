Imports System.Data
Imports C1.WPF
Imports System.Drawing.Printing
Imports System.Management
Imports System.Runtime.InteropServices
Imports System.Windows.Ink
Imports System.Windows.Input
Imports System.Windows.Threading
Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window

#Region "定义变量"

#End Region

#Region "子函数——SubmitNextFlow——前向提交"

    ''' <summary>
    ''' SubmitNextFlow 前向提交
    ''' </summary>
    ''' <param name="SubmitType"></param>
    ''' <remarks></remarks>
    Private Sub SubmitNextFlow(ByVal SubmitType As String, ByVal StatusTag As Integer)
        ' Every step below, including ExtractFlowStatus, WriteFlowVariable and
        ' UpdateBasicInfo_Flow, runs inside this Try. ExtractFlowStatus has no handler of its own,
        ' so a failed query or a bad cast there ends up in the Catch at the bottom.
        Try
            ' SubmitType is a String compared with an Integer, so VB turns the text into a number
            ' before comparing. "1" takes this branch. Text that is not numeric throws, and the
            ' Catch reports it. Types 1 and 2 are separate If blocks, so any other value does
            ' nothing.
            If SubmitType = 1 Then

                '提取流程内容
                Flow_CurrentStatusTag = StatusTag
                ' For type 1, the caller's tag is used as given, with no step. The Flow_ fields
                ' filled by ExtractFlowStatus must be set before WriteFlowVariable, because
                ' WriteFlowVariable copies Flow_FlowName and Flow_TimeLimit. If no configuration
                ' row is found, ExtractFlowStatus only shows a message, and this method goes on
                ' with whatever the Flow_ fields already held.
                ExtractFlowStatus("定期检测", "报告管理", "首次检测", Flow_CurrentStatusTag)
                '流程参数赋值
                WriteFlowVariable()
                ' Only the type 1 path sets the opinion here. Type 2 and SubmitBeforeFlow insert
                ' whatever value Flow_ApprovalOpinion holds when they run.
                Flow_ApprovalOpinion = "无"

                ''往流程记录列表中插入一个用户创建操作的记录
                strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, CreateTime,FlowID,ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType,BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, CurrentStatus,NextStatus,FlowSource,OperationContent,TimeLimit,TimeOutTag,DelayLimit,TimeConsumption,RemainingTime,RemainingProgress,FlowName_Blame,Operator,StartTime,StopTime,Submittime,submitter,DepartmentID, DepartmentName, EmergencyDegree, HandlerType, ProcessDepartmentID, ProcessDepartment,handler,IsProcess,Approvalopinion,Notes,Manager,Computer,ComputerSerialNumber,DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) VALUES ('" & _
                                                          Guid.NewGuid().ToString() & "','" & _
                                                          Format(Now(), "yyyy-MM-dd HH:mm:ss") & "','" & _
                                                          Flow_FlowId.ToString() & "','" & _
                                                          SqlText(Flow_ItemID) & "','" & _
                                                          SqlText(Flow_UnitID) & "','" & _
                                                          SqlText(Flow_ReportNumber) & "','" & _
                                                          Flow_BusinessType & "','" & _
                                                          Flow_BusinessSubType & "','" & _
                                                          Flow_BusinessSubType1 & "','" & _
                                                          Flow_ItemStages & "','" & _
                                                          Flow_FlowName & "','" & _
                                                          Flow_CurrentStatusTag & "','" & _
                                                          Flow_CurrentStatus & "','" & _
                                                          Flow_NextStatus & "','" & _
                                                          Flow_FlowSource & "','创建任务','" & _
                                                          Flow_TimeLimit & "','0','" & _
                                                          Flow_DelayLimit & "','0','" & _
                                                          Flow_RemainingTime & "','" & _
                                                          Flow_RemainingProgress & "','无','" & _
                                                          LoginName & "','" & _
                                                          Format(Now(), "yyyy-MM-dd HH:mm:ss") & "','" & _
                                                          Format(Now(), "yyyy-MM-dd HH:mm:ss") & "','" & _
                                                          Format(Now(), "yyyy-MM-dd HH:mm:ss") & "','未知','" & _
                                                          DepartmentID.ToString() & "','" & _
                                                           Department & "','" & _
                                                           Flow_EmergencyDegree & "','个人','" & _
                                                          DepartmentID.ToString() & "','" & _
                                                           Department & "','" & _
                                                          LoginName & "','0','" & Flow_ApprovalOpinion & "','" & Flow_Notes & "','" & Flow_Manager & "','" & Environment.MachineName & "','" & SYS_GetHardwareID.GetCpuID() & "','" & DetectionUnit_Code & "','" & DetectionUnit & "','0',null,null,null,null,'" & LicenseNumber & "')"
                ''往数据库里写数据
                the_svc.EXE_SQL_CAL("", strSQL_Insert, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                '检查数据库执行是否成功，如失败则报告，成功则继续
                If txtMsg = "执行成功！" Then

                Else
                    ' txtMsg is set by the EXE_SQL_CAL call above. Any text other than the exact
                    ' success message counts as a failure.
                    MsgBox(txtMsg, vbInformation, "写入流程信息时出现错误")
                    ' Leaving here skips UpdateBasicInfo_Flow, so the form boxes and
                    ' FLDQJC_BasicInformation keep their old status. The shared Flow_ fields have
                    ' already been changed by ExtractFlowStatus and WriteFlowVariable.
                    Exit Sub
                End If
                '更新报检委托单基本信息表的流程内容
                UpdateBasicInfo_Flow()

            End If
            ' Type 2 moves the record forward from StatusTag. It writes a new Public_FlowRecord
            ' row, closes the old step with UpdateProessedFlow, and then syncs the main table.
            If SubmitType = 2 Then
                ' The new tag always comes out odd. An odd tag skips the even tag after it, and an
                ' even tag moves to the next odd one. For example, 3 becomes 5, and 4 also becomes
                ' 5. SubmitBeforeFlow does the opposite and lands on even tags.
                If StatusTag Mod 2 = 1 Then
                    ' From odd tag 11 this gives 13, the one tag the insert below handles
                    ' differently.
                    Flow_CurrentStatusTag = StatusTag + 2
                Else
                    ' From even tag 12 this gives 13.
                    Flow_CurrentStatusTag = StatusTag + 1
                End If
                '提取流程内容
                ExtractFlowStatus("定期检测", "报告管理", "首次检测", Flow_CurrentStatusTag)
                '流程参数赋值
                WriteFlowVariable()

                ' The department ID is pasted into the insert below without quotes of its own. It
                ' must therefore become either the word NULL or a quoted literal. The field itself
                ' is overwritten with that literal form.
                If Len(Trim(Flow_DepartmentID)) = 0 Then
                    ' A blank or space-only ID is stored as SQL NULL in ProcessDepartmentID, not
                    ' as an empty string.
                    Flow_DepartmentID = "NULL"
                Else
                    ' The value is wrapped in single quotes, so "D01" becomes 'D01' ready to paste
                    ' into the SQL text.
                    Flow_DepartmentID = "'" & Flow_DepartmentID.ToString() & "'"
                End If
                ' The department name follows the same rule as the ID and fills ProcessDepartment.
                If Len(Trim(Flow_Department)) = 0 Then
                    ' A blank name becomes SQL NULL.
                    Flow_Department = "NULL"
                Else
                    ' Quotes are added here, but doubled quotes inside the name are not. The name
                    ' goes into the SQL as it stands between the new quotes.
                    Flow_Department = "'" & Flow_Department & "'"
                End If
                ' Tag 13 is the one case where the record is marked as handled at once. StopTime,
                ' Submittime and submitter get the current time and user, handler is the current
                ' user, and IsProcess is '1'. Every other tag leaves those times NULL, sets
                ' submitter to 未知, names Flow_Handler as handler and sets IsProcess to '0'.
                If Flow_CurrentStatusTag = 13 Then
                    ' The values are joined in the same order as the column list, so adding or
                    ' moving a column means changing both lists in step. The first three timestamp
                    ' slots use the same Now-based format. ItemID, UnitID and ReportNumber are the
                    ' only text values passed through SqlText.
                    strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, CreateTime,FlowID,ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType,BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, CurrentStatus,NextStatus,FlowSource,OperationContent,TimeLimit,TimeOutTag,DelayLimit,TimeConsumption,RemainingTime,RemainingProgress,FlowName_Blame,Operator,StartTime,StopTime,Submittime,submitter,DepartmentID, DepartmentName, EmergencyDegree, HandlerType, ProcessDepartmentID, ProcessDepartment,handler,IsProcess,Approvalopinion,Notes,Manager,Computer,ComputerSerialNumber,DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) VALUES ('" & _
                                                         Guid.NewGuid().ToString() & "','" & _
                                                         Format(Now(), "yyyy-MM-dd HH:mm:ss") & "','" & _
                                                         Flow_FlowId.ToString() & "','" & _
                                                         SqlText(Flow_ItemID) & "','" & _
                                                         SqlText(Flow_UnitID) & "','" & _
                                                         SqlText(Flow_ReportNumber) & "','" & _
                                                         Flow_BusinessType & "','" & _
                                                         Flow_BusinessSubType & "','" & _
                                                         Flow_BusinessSubType1 & "','" & _
                                                         Flow_ItemStages & "','" & _
                                                         Flow_FlowName & "','" & _
                                                         Flow_CurrentStatusTag & "','" & _
                                                         Flow_CurrentStatus & "','" & _
                                                         Flow_NextStatus & "','" & _
                                                         Flow_FlowSource & "','提交任务','" & _
                                                         Flow_TimeLimit & "','0','" & _
                                                         Flow_DelayLimit & "','0','" & _
                                                         Flow_RemainingTime & "','" & _
                                                         Flow_RemainingProgress & "','无','" & _
                                                         LoginName & "','" & _
                                                         Format(Now(), "yyyy-MM-dd HH:mm:ss") & "','" & _
                                                         Format(Now(), "yyyy-MM-dd HH:mm:ss") & "','" & _
                                                         Format(Now(), "yyyy-MM-dd HH:mm:ss") & "','" & _
                                                         LoginName & "','" & _
                                                         DepartmentID.ToString() & "','" & _
                                                         Department & "','" & _
                                                         Flow_EmergencyDegree & "','个人'," & _
                                                         Flow_DepartmentID & "," & _
                                                         Flow_Department & ",'" & _
                                                        LoginName & "','1','" & Flow_ApprovalOpinion & "','" & Flow_Notes & "','" & Flow_Manager & "','" & Environment.MachineName & "','" & SYS_GetHardwareID.GetCpuID() & "','" & DetectionUnit_Code & "','" & DetectionUnit & "','0',null,null,null,null,'" & LicenseNumber & "')"
                    ' UpdateBasicInfo_Flow shows Flow_Handler as the operator for every tag except
                    ' 1. Setting it here makes a tag 13 record show the current user.
                    Flow_Handler = LoginName
                Else
                    ' In this branch the handler is whatever Flow_Handler already holds, since
                    ' nothing in this method sets it before the insert.
                    strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, CreateTime,FlowID,ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType,BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, CurrentStatus,NextStatus,FlowSource,OperationContent,TimeLimit,TimeOutTag,DelayLimit,TimeConsumption,RemainingTime,RemainingProgress,FlowName_Blame,Operator,StartTime,StopTime,Submittime,submitter,DepartmentID, DepartmentName, EmergencyDegree, HandlerType, ProcessDepartmentID, ProcessDepartment,handler,IsProcess,Approvalopinion,Notes,Manager,Computer,ComputerSerialNumber,DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) VALUES ('" & _
                                                         Guid.NewGuid().ToString() & "','" & _
                                                         Format(Now(), "yyyy-MM-dd HH:mm:ss") & "','" & _
                                                         Flow_FlowId.ToString() & "','" & _
                                                         SqlText(Flow_ItemID) & "','" & _
                                                         SqlText(Flow_UnitID) & "','" & _
                                                         SqlText(Flow_ReportNumber) & "','" & _
                                                         Flow_BusinessType & "','" & _
                                                         Flow_BusinessSubType & "','" & _
                                                         Flow_BusinessSubType1 & "','" & _
                                                         Flow_ItemStages & "','" & _
                                                         Flow_FlowName & "','" & _
                                                         Flow_CurrentStatusTag & "','" & _
                                                         Flow_CurrentStatus & "','" & _
                                                         Flow_NextStatus & "','" & _
                                                         Flow_FlowSource & "','提交任务','" & _
                                                         Flow_TimeLimit & "','0','" & _
                                                         Flow_DelayLimit & "','0','" & _
                                                         Flow_RemainingTime & "','" & _
                                                         Flow_RemainingProgress & "','无','" & _
                                                         LoginName & "','" & _
                                                         Format(Now(), "yyyy-MM-dd HH:mm:ss") & "',NULL,NULL,'未知','" & _
                                                         DepartmentID.ToString() & "','" & _
                                                         Department & "','" & _
                                                         Flow_EmergencyDegree & "','个人'," & _
                                                         Flow_DepartmentID & "," & _
                                                         Flow_Department & ",'" & _
                                                        Flow_Handler & "','0','" & Flow_ApprovalOpinion & "','" & Flow_Notes & "','" & Flow_Manager & "','" & Environment.MachineName & "','" & SYS_GetHardwareID.GetCpuID() & "','" & DetectionUnit_Code & "','" & DetectionUnit & "','0',null,null,null,null,'" & LicenseNumber & "')"
                End If
                ''往数据库里写数据
                the_svc.EXE_SQL_CAL("", strSQL_Insert, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                '检查数据库执行是否成功，如失败则报告，成功则继续
                If txtMsg = "执行成功！" Then

                Else
                    ' This message has no style or title, so MsgBox uses its defaults.
                    MsgBox("在提交业务流程过程中提交新状态出现错误！" & vbCr & "错误原因：" & txtMsg)
                    ' Leaving here skips both UpdateProessedFlow and UpdateBasicInfo_Flow. The old
                    ' step stays open and the main table keeps its old tag.
                    Exit Sub
                End If

                '更新原来的OPT操作为已完成
                UpdateProessedFlow(StatusTag, TextBox_serinumber.Text)
                '更新报检委托单基本信息表的流程内容
                UpdateBasicInfo_Flow()

            End If

        Catch ex As Exception
            ' The cursor is reset in case a caller set a wait cursor before calling.
            Cursor = Cursors.Arrow
            ' Errors are shown only as a message, and the caller gets no signal that the submit
            ' failed.
            MsgBox("提交流程状态时出现错误，错误代码：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

#End Region

#Region "子函数——提取流程文本信息"

    ''' <summary>
    ''' 通过业务类型、业务分类和流程状态确定流程名称、流程标识、流程部门、各状态提交操作方法、各状态呈报操作方法
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ExtractFlowStatus(ByVal StrBusinessType As String, ByVal StrBusinessSubType As String, ByVal StrBusinessSubType1 As String, ByVal StrCurrentStatusTag As String)
        '调出对应流程状态下的流程记录详细内容信息
        strSQL_Select = "select * from dd_flowstatus where businesstype='" & StrBusinessType & "' and businesssubtype='" & StrBusinessSubType & "' and businesssubtype1='" & StrBusinessSubType1 & "' and CurrentStatusTag='" & StrCurrentStatusTag & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql
        ' The DataSet made here is replaced at once by the one the service returns.
        DaSet = New DataSet
        ' The result is read as a DataSet, and txtMsg and txtAffectRows are passed to the same
        ' call, so this call replaces their values from the previous call.
        DaSet = the_svc.EXE_SQL_CAL("", strSQL_Select, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
        ' This overwrites the shared dt that Button_Filter_Click searches. A filter run after a
        ' submit or return searches this flow-status result.
        dt = DaSet.Tables(0)
        ' If several configuration rows match, only the first row is read.
        If dt.Rows.Count > 0 Then
            ' The FlowId is later written with ToString into the FlowID column of each insert.
            Flow_FlowId = dt.Rows(0).Item("FlowId")
            ' The business type is read back from the database row, not taken from the argument
            ' passed in. The inserts write this stored value.
            Flow_BusinessType = dt.Rows(0).Item("BusinessType")
            Flow_BusinessSubType = dt.Rows(0).Item("BusinessSubType")
            Flow_BusinessSubType1 = dt.Rows(0).Item("BusinessSubType1")
            ' Flow_FlowName is later copied into Flow_ItemStages by WriteFlowVariable, and into
            ' TextBox_FlowName by UpdateBasicInfo_Flow.
            Flow_FlowName = dt.Rows(0).Item("FlowName")
            Flow_CurrentStatus = dt.Rows(0).Item("currentstatus")
            Flow_NextStatus = dt.Rows(0).Item("NextStatus")
            Flow_FlowSource = dt.Rows(0).Item("FlowSource")
            ' WriteFlowVariable multiplies the time limit by 24 for Flow_RemainingTime, so this
            ' value must be numeric.
            Flow_TimeLimit = dt.Rows(0).Item("TimeLimit")
            Flow_DelayLimit = dt.Rows(0).Item("DelayLimit")
        Else
            ' A missing row leaves every Flow_ field above at its previous value.
            MsgBox("业务流程时限配置表中的信息丢失！", MsgBoxStyle.Information, "提示")
            ' Only this method ends here. The caller is not told and carries on.
            Exit Sub
        End If

    End Sub

#End Region

#Region "子函数——WriteFlowVariable——写入流程内容到流程参数中"

    ''' <summary>
    ''' 常规信息的流程参数写入
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub WriteFlowVariable()
        ' These values come straight from the form, so the boxes must hold the record being
        ' submitted when a flow method runs.
        Flow_ItemID = TextBox_SiteYearID.Text
        Flow_UnitID = TextBox_UnitID.Text
        ' TextBox_serinumber is also the key that type 2 passes to UpdateProessedFlow. The
        ' main-table update instead uses Label_Serialnumber, so both must show the same report.
        Flow_ReportNumber = TextBox_serinumber.Text
        ' This copies the flow name loaded by ExtractFlowStatus. Calling this method before
        ' ExtractFlowStatus would copy the previous step's name.
        Flow_ItemStages = Flow_FlowName
        ' The limit is scaled by 24. A TimeLimit of 3 gives a RemainingTime of 72.
        Flow_RemainingTime = Flow_TimeLimit * 24
        ' A new step always starts as not timed out.
        Flow_TimeOutTag = 0
        Flow_FlowNameBlame = "未知"
        ' RemainingProgress is always reset to 1 for a new step. UpdateBasicInfo_Flow copies it
        ' into the form and the main table.
        Flow_RemainingProgress = 1
        Flow_Notes = "无"
        ' The current user is written as Manager on each flow record made after this call.
        Flow_Manager = LoginName
        Flow_OperationContent = "提交流程"
    End Sub

#End Region

#Region "子函数——SubmitBeforeFlow——向后流转"
    ''' <summary>
    ''' SubmitBeforeFlow 向后流转
    ''' </summary>
    ''' <param name="StatusTag"></param>
    ''' <remarks></remarks>
    Private Sub SubmitBeforeFlow(ByVal StatusTag As Integer)
        ' Any error, including a non-numeric TextBox_CurrentStatusTag at the UpdateProessedFlow
        ' call, is caught here and shown as a message.
        Try
            ' A return always lands on an even tag. An odd tag moves to the even tag after it, and
            ' an even tag stays where it is. For example, 5 becomes 6, and 6 stays 6.
            If StatusTag Mod 2 = 1 Then
                ' From tag 5 this gives 6.
                Flow_CurrentStatusTag = StatusTag + 1
            Else
                ' An even tag is reused, so returning twice from tag 6 writes a second record with
                ' tag 6.
                Flow_CurrentStatusTag = StatusTag
            End If

            '提取流程内容
            ExtractFlowStatus("定期检测", "报告管理", "首次检测", Flow_CurrentStatusTag)
            '流程参数赋值
            WriteFlowVariable()

            ' The same NULL-or-quoted conversion as in SubmitNextFlow. The insert below also
            ' pastes these two values without quotes of its own.
            If Len(Trim(Flow_DepartmentID)) = 0 Then
                ' A blank ID is written as SQL NULL.
                Flow_DepartmentID = "NULL"
            Else
                ' The ID is wrapped in quotes, such as 'D01'.
                Flow_DepartmentID = "'" & Flow_DepartmentID.ToString() & "'"
            End If
            ' The department name is blank-checked the same way.
            If Len(Trim(Flow_Department)) = 0 Then
                ' A blank name is written as SQL NULL.
                Flow_Department = "NULL"
            Else
                ' The name is wrapped in quotes.
                Flow_Department = "'" & Flow_Department & "'"
            End If

            ''往流程记录列表中插入一个用户创建操作的记录
            strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, CreateTime,FlowID,ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType,BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, CurrentStatus,NextStatus,FlowSource,OperationContent,TimeLimit,TimeOutTag,DelayLimit,TimeConsumption,RemainingTime,RemainingProgress,FlowName_Blame,Operator,StartTime,StopTime,Submittime,submitter,DepartmentID, DepartmentName, EmergencyDegree, HandlerType, ProcessDepartmentID, ProcessDepartment,handler,IsProcess,Approvalopinion,Notes,Manager,Computer,ComputerSerialNumber,DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) VALUES ('" & _
                                                          Guid.NewGuid().ToString() & "','" & _
                                                          Format(Now(), "yyyy-MM-dd HH:mm:ss") & "','" & _
                                                          Flow_FlowId.ToString() & "','" & _
                                                          SqlText(Flow_ItemID) & "','" & _
                                                          SqlText(Flow_UnitID) & "','" & _
                                                          SqlText(Flow_ReportNumber) & "','" & _
                                                          Flow_BusinessType & "','" & _
                                                          Flow_BusinessSubType & "','" & _
                                                          Flow_BusinessSubType1 & "','" & _
                                                          Flow_ItemStages & "','" & _
                                                          Flow_FlowName & "','" & _
                                                          Flow_CurrentStatusTag & "','" & _
                                                          Flow_CurrentStatus & "','" & _
                                                          Flow_NextStatus & "','" & _
                                                          Flow_FlowSource & "','返回重办','" & _
                                                          Flow_TimeLimit & "','0','" & _
                                                          Flow_DelayLimit & "','0','" & _
                                                          Flow_RemainingTime & "','" & _
                                                          Flow_RemainingProgress & "','" & _
                                                          Flow_FlowNameBlame & "','" & _
                                                          LoginName & "','" & _
                                                          Format(Now(), "yyyy-MM-dd HH:mm:ss") & "',NULL,NULL,'未知','" & _
                                                          DepartmentID.ToString() & "','" & _
                                                          Department & "','" & _
                                                          Flow_EmergencyDegree & "','个人'," & _
                                                          Flow_DepartmentID & "," & _
                                                          Flow_Department & ",'" & _
                                                         Flow_Handler & "','0','" & Flow_ApprovalOpinion & "','" & Flow_Notes & "','" & Flow_Manager & "','" & Environment.MachineName & "','" & SYS_GetHardwareID.GetCpuID() & "','" & DetectionUnit_Code & "','" & DetectionUnit & "','0',null,null,null,null,'" & LicenseNumber & "')"
            ''往数据库里写数据
            the_svc.EXE_SQL_CAL("", strSQL_Insert, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ''检查数据库执行是否成功，如失败则报告，成功则继续

            If txtMsg = "执行成功！" Then

            Else
                ' On failure the old step is not closed, and the main table is not updated.
                MsgBox("在业务流程返回重办过程中出现错误！" & vbCr & "错误原因：" & txtMsg)
                ' Leaving here skips the status sync, so the form still shows the tag from before
                ' the return.
                Exit Sub
            End If


            ''更新原来的OPT操作为已完成
            UpdateProessedFlow(CInt(TextBox_CurrentStatusTag.Text), TextBox_serinumber.Text)
            ''更新报检委托单基本信息表的流程内容
            UpdateBasicInfo_Flow()

        Catch ex As Exception
            ' The cursor is reset before the error box, as in SubmitNextFlow.
            Cursor = Cursors.Arrow
            ' The message text is the same as in SubmitNextFlow, so the two failures look alike to
            ' the user.
            MsgBox("提交流程状态时出现错误，错误代码：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
#End Region

#Region "子函数——UpdateBasicInfo_Flow更新报检委托单基本信息表的流程内容"

    ''' <summary>
    ''' 更新报检委托单基本信息表的流程内容
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateBasicInfo_Flow()
        ''更新流程文本信息
        TextBox_CurrentStatusTag.Text = Flow_CurrentStatusTag
        ' The boxes are set first because the update below reads its values from the boxes, not
        ' from the Flow_ fields.
        TextBox_CurrentStatus.Text = Flow_CurrentStatus

        ' Tag 1 shows the current user as operator. Every later tag shows Flow_Handler, which is
        ' set only on the tag 13 path shown here.
        If Flow_CurrentStatusTag = 1 Then
            ' For tag 1, the operator is the logged-in user.
            TextBox_Operator.Text = LoginName
        Else
            TextBox_Operator.Text = Flow_Handler
        End If
        ' An empty emergency name falls back to 一般, so the box and the table never get a blank
        ' value from here.
        If Flow_EmergencyDegreeName = "" Then
            TextBox_ApprovalStateName.Text = "一般"
        Else
            ' Otherwise the stored emergency name is shown as it is.
            TextBox_ApprovalStateName.Text = Flow_EmergencyDegreeName
        End If
        TextBox_FlowName.Text = Flow_FlowName
        ' The time limit is copied as the number loaded by ExtractFlowStatus, not the hours value
        ' worked out in WriteFlowVariable.
        TextBox_TimeLimit.Text = Flow_TimeLimit
        ' RemainingProgress is always 1 at this point, because WriteFlowVariable runs first on
        ' every path that reaches here.
        TextBox_RemainingProgress.Text = Flow_RemainingProgress
        ''更新主表
        Dim sp2 As Boolean = True
        ' The row is found by Label_Serialnumber and the license number, and each value read from
        ' a box goes through SqlText. txtMsg afterwards holds this update's message, which this
        ' method does not read.
        dada_t = the_svc.EXE_SQL_CAL("", "update FLDQJC_BasicInformation set SubmitTime='" + Format(Now(), "yyyy-MM-dd HH:mm:ss") + "',CurrentStatusTag='" + SqlText(TextBox_CurrentStatusTag.Text) + "',CurrentStatus='" + SqlText(TextBox_CurrentStatus.Text) + "',Operator='" + SqlText(TextBox_Operator.Text) + "',ApprovalStateName='" + SqlText(TextBox_ApprovalStateName.Text) + "',FlowName='" + SqlText(TextBox_FlowName.Text) + "',TimeLimit='" + SqlText(TextBox_TimeLimit.Text) + "',RemainingProgress='" + SqlText(TextBox_RemainingProgress.Text) + "' where SerialNumber='" + SqlText(Label_Serialnumber.Content) + "' and LicenseNumber='" + LicenseNumber + "'" + global_sql, txtMsg, txtAffectRows, sp2, False, sp2, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
    End Sub

    ''' <summary>
    ''' 将文本值转换为SQL字符串字面量内容（单引号加倍）
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Function SqlText(ByVal value As Object) As String
        ' Nothing becomes an empty string, so the SQL gets '' rather than the word NULL.
        If value Is Nothing Then Return ""
        ' Single quotes are doubled so the value stays inside its SQL literal. For example, O'Neil
        ' becomes O''Neil, which SQL reads back as O'Neil.
        Return value.ToString().Replace("'", "''")
    End Function

#End Region


End Class
