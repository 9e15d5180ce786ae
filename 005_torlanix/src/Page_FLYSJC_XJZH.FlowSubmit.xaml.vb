Imports FLGL_DBMS2014.UPLOAD_RECORD
Imports C1.WPF
Imports C1.WPF.FlexGrid
Imports C1.WPF.DataGrid
Imports System.Web.Services
Imports System.Windows.Markup
Imports Microsoft.Reporting.WinForms
Imports System.Management

Partial Public Class Page_FLYSJC_XJZH
    Inherits System.Windows.Controls.Page

    '-- 执行SQL代码时的返回信息
    '-- 受影响的行数


    Private Sub SubmitNextFlow(ByVal SubmitType As String, ByVal StatusTag As Integer)
        ' SubmitType is compared with 1 and with 2 only, so any other value skips both branches
        ' and the method writes nothing.
        Try
            '==========报告审核，需要确定流程状态为待提交初始化之后需要的参数==============
            '当SubmitType=1时，指的是提交流程。这时流程开始，需要提交流程记录，确认下一个流程状态是什么，并填入到basicinformation表中
            If SubmitType = 1 Then
                ' Branch 1 uses the caller's tag as is, while branch 2 advances it before the
                ' lookup.
                Flow_CurrentStatusTag = StatusTag
                ' ExtractFlowStatus must run before WriteFlowVariable, because WriteFlowVariable
                ' copies Flow_FlowName into Flow_ItemStages and derives Flow_RemainingTime from
                ' Flow_TimeLimit. If no configuration row matches, a message appears but the
                ' Flow_* fields keep their earlier values and the insert still runs.
                Call ExtractFlowStatus("验收检测", BusinessSubType_1, "报告管理", Flow_CurrentStatusTag)
                Call WriteFlowVariable()
                ' The opinion is set only in this branch. Branch 2 inserts whatever
                ' Flow_ApprovalOpinion already holds.
                Flow_ApprovalOpinion = "审批通过"
                ' Writes Operator and handler as the login name and submitter as 未知. StartTime,
                ' StopTime and Submittime all take the current time. IsProcess and UploadTag are
                ' '0', and the four upload columns are NULL.
                strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, FlowID,ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType," & _
                                "BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, CurrentStatus,NextStatus,FlowSource,OperationContent," & _
                                "TimeLimit,DelayLimit,RemainingTime,RemainingProgress,Operator,handler,submitter,StartTime,StopTime,Submittime,IsProcess,Approvalopinion,Notes,Manager,Computer,DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) VALUES ('" & _
                    System.Guid.NewGuid.ToString & "','" & Flow_FlowId.ToString & "','" & _
                    SqlText(Flow_ItemID) & "','" & SqlText(Flow_UnitID) & "','" & SqlText(Flow_ReportNumber) & "','" & _
                    Flow_BusinessType & "','" & Flow_BusinessSubType & "','" & Flow_BusinessSubType1 & "','" & _
                    Flow_ItemStages & "','" & Flow_FlowName & "','" & _
                    Flow_CurrentStatusTag & "','" & Flow_CurrentStatus & "','" & Flow_NextStatus & "','" & _
                    Flow_FlowSource & "','" & Flow_OperationContent & "','" & Flow_TimeLimit & "','" & _
                    Flow_DelayLimit & "','" & Flow_RemainingTime & "','" & Flow_RemainingProgress & "','" & LoginName & "','" & _
                    LoginName & "','未知','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','0','" & Flow_ApprovalOpinion & "','" & Flow_Notes & "','" & Flow_Manager & "','" & System.Environment.MachineName & "','" & SYS_DBConnection.DetectionUnit_Code & "','" & SYS_DBConnection.DetectionUnit & "','0',null,null,null,null,'" & LicenseNumber & "')"

                ' The statement text and the shared txtMsg and txtAffectRows are handed to
                ' the_svc. Any return value is ignored here.
                Call the_svc.EXE_SQL_CAL("", strSQL_Insert, _
                                   txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ' Writes the new tag and status into the page and into the matching
                ' FLYSJC_BasicInformation row.
                Call UpdateBasicInfo_Flow()
            End If
            '当SubmitType=2时，指的是完成流程提交。这时需要更新状态库，确认下一个流程状态是什么，并填入到basicinformation表中
            If SubmitType = 2 Then
                '-- 更新流程状态库
                Call UpdateProessedFlow(StatusTag, TextBox_serinumber.Text)
                '-- 若当前仪器流程状态是偶数，则下一个流程是它本身+1
                If StatusTag Mod 2 = 1 Then Flow_CurrentStatusTag = StatusTag + 2 _
                Else Flow_CurrentStatusTag = StatusTag + 1

                ' The tag was advanced just above so that odd and even tags both land on the next
                ' odd tag: 3 becomes 5, 4 becomes 5, 11 becomes 13 and 12 becomes 13.
                Call ExtractFlowStatus("验收检测", BusinessSubType_1, "报告管理", Flow_CurrentStatusTag)
                ' The item, subproject and serial number are re-read from the page here, after the
                ' configuration lookup for the new tag.
                Call WriteFlowVariable()

                ' Len(Trim(...)) counts blank, whitespace-only and Nothing values as empty. Those
                ' become the bare word NULL, and any other value is wrapped in single quotes so it
                ' can be spliced in as a SQL literal.
                If Len(Trim(Flow_DepartmentID)) = 0 Then
                    Flow_DepartmentID = "NULL"
                Else
                    Flow_DepartmentID = "'" & Flow_DepartmentID.ToString & "'"
                End If
                ' Same conversion for the department name: blank gives NULL, otherwise the value
                ' is quoted.
                If Len(Trim(Flow_Department)) = 0 Then
                    Flow_Department = "NULL"
                Else
                    Flow_Department = "'" & Flow_Department & "'"
                End If

                '插入下一个流程提交记录
                If Flow_CurrentStatusTag = 13 Then
                    ' Reaching tag 13, for example from 11 or 12, writes IsProcess '1' and
                    ' UploadTag '1'. Apart from those two flags it is the same insert as below,
                    ' with handler taken from Flow_Handler rather than the login name.
                    strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, FlowID,ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType," & _
                            "BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, CurrentStatus,NextStatus,FlowSource,OperationContent," & _
                            "TimeLimit,DelayLimit,RemainingTime,RemainingProgress,Operator,handler,submitter,StartTime,StopTime,Submittime,IsProcess,Approvalopinion,Notes,Manager,Computer,DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) VALUES ('" & _
                        System.Guid.NewGuid.ToString & "','" & Flow_FlowId.ToString & "','" & _
                        SqlText(Flow_ItemID) & "','" & SqlText(Flow_UnitID) & "','" & SqlText(Flow_ReportNumber) & "','" & _
                        Flow_BusinessType & "','" & Flow_BusinessSubType & "','" & Flow_BusinessSubType1 & "','" & _
                        Flow_ItemStages & "','" & Flow_FlowName & "','" & _
                        Flow_CurrentStatusTag & "','" & Flow_CurrentStatus & "','" & Flow_NextStatus & "','" & _
                        Flow_FlowSource & "','" & Flow_OperationContent & "','" & Flow_TimeLimit & "','" & _
                        Flow_DelayLimit & "','" & Flow_RemainingTime & "','" & Flow_RemainingProgress & "','" & LoginName & "','" & Flow_Handler & "','未知','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','1','" & Flow_ApprovalOpinion & "','" & Flow_Notes & "','" & Flow_Manager & "','" & System.Environment.MachineName & "','" & SYS_DBConnection.DetectionUnit_Code & "','" & SYS_DBConnection.DetectionUnit & "','1',null,null,null,null,'" & LicenseNumber & "')"
                Else
                    ' Every tag other than 13, for example 5, writes IsProcess '0' and UploadTag
                    ' '0'.
                    strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, FlowID,ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType," & _
                       "BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, CurrentStatus,NextStatus,FlowSource,OperationContent," & _
                       "TimeLimit,DelayLimit,RemainingTime,RemainingProgress,Operator,handler,submitter,StartTime,StopTime,Submittime,IsProcess,Approvalopinion,Notes,Manager,Computer,DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) VALUES ('" & _
                   System.Guid.NewGuid.ToString & "','" & Flow_FlowId.ToString & "','" & _
                   SqlText(Flow_ItemID) & "','" & SqlText(Flow_UnitID) & "','" & SqlText(Flow_ReportNumber) & "','" & _
                   Flow_BusinessType & "','" & Flow_BusinessSubType & "','" & Flow_BusinessSubType1 & "','" & _
                   Flow_ItemStages & "','" & Flow_FlowName & "','" & _
                   Flow_CurrentStatusTag & "','" & Flow_CurrentStatus & "','" & Flow_NextStatus & "','" & _
                   Flow_FlowSource & "','" & Flow_OperationContent & "','" & Flow_TimeLimit & "','" & _
                   Flow_DelayLimit & "','" & Flow_RemainingTime & "','" & Flow_RemainingProgress & "','" & LoginName & "','" & Flow_Handler & "','未知','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','0','" & Flow_ApprovalOpinion & "','" & Flow_Notes & "','" & Flow_Manager & "','" & System.Environment.MachineName & "','" & SYS_DBConnection.DetectionUnit_Code & "','" & SYS_DBConnection.DetectionUnit & "','0',null,null,null,null,'" & LicenseNumber & "')"
                End If


                ' The record for the new tag is inserted only after UpdateProessedFlow above has
                ' handled the tag the caller passed in.
                Call the_svc.EXE_SQL_CAL("", strSQL_Insert, _
                                   txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ' Runs last so the page and FLYSJC_BasicInformation show the advanced tag. If an
                ' earlier step throws, the Catch skips this call and the page keeps the old tag.
                Call UpdateBasicInfo_Flow()

            End If
        Catch ex As Exception
            ' Restores the cursor before showing the error. Steps after the failing call are not
            ' run.
            Me.Cursor = Cursors.Arrow
            MsgBox("提交流程状态时出现错误，错误代码：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub
    '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~流程记录部分~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    '确定下一个流程状态是什么，并填入到FLYSJC_BasicInformation表中。
    '作用：从业务流程的时限配置表中抽取指定业务，指定阶段的时限信息
    '参数说明：StrBusinessType-主业务名.StrBusinessSubType-子业务名.StrBusinessSubType1-二级子业务名.
    '          StrCurrentStatusTag-当前流程阶段的序号(确保唯一性).
    '说明：对于具备两级子项的，要务必把两级子项都填写那个完整。它们起到唯一限定流程状态集唯一性的作用。
    '      如果没有子项，用户可以置两级子项为Null
    Private Sub ExtractFlowStatus(ByVal StrBusinessType As String, _
                             ByVal StrBusinessSubType As String, _
                             ByVal StrBusinessSubType1 As String, _
                             ByVal StrCurrentStatusTag As String)
        ' The tag arrives as a string, so an integer Flow_CurrentStatusTag is converted
        ' implicitly. The row is selected by business type, both sub-types and the tag, followed
        ' by the global_sql suffix.
        Try
            strSQL_Select = "select * from DD_FlowStatus where BusinessType='" & SqlText(StrBusinessType) & "' and " & _
               "businesssubtype='" & SqlText(StrBusinessSubType) & "' and businesssubtype1='" & SqlText(StrBusinessSubType1) & "' and CurrentStatusTag='" & SqlText(StrCurrentStatusTag) & "'" & global_sql
            DaSet = New DataSet
            ' The call is used here for its returned DataSet, and only its first table is read.
            DaSet = the_svc.EXE_SQL_CAL("", strSQL_Select, _
            txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            dt = DaSet.Tables(0)

            ' If several rows match, only the first is copied into the shared Flow_* fields that
            ' the callers' inserts use.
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
                ' Leaving here on success skips the missing-configuration message.
                Exit Sub
            Else
                ' The fields are not cleared, so callers go on with the values from the previous
                ' lookup.
                MsgBox("业务流程时限配置表中的信息丢失！", MsgBoxStyle.Information, "提示")
            End If
        Catch ex As Exception
            ' Errors are reported but not rethrown, so the calling submit method continues with
            ' whatever Flow_* values exist.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the page's item, subproject and serial number into the shared Flow_* fields and
    ''' resets per-submission defaults. It depends on ExtractFlowStatus having set Flow_FlowName and
    ''' Flow_TimeLimit first.
    ''' </summary>
    Private Sub WriteFlowVariable()
        Flow_ItemID = TextBox_ItemID.Text
        Flow_UnitID = TextBox_SubprojectID.Text
        Flow_ReportNumber = TextBox_serinumber.Text
        Flow_ItemStages = Flow_FlowName
        ' Multiplies the configured limit by 24. For example, a TimeLimit of 3 gives a
        ' RemainingTime of 72.
        Flow_RemainingTime = Flow_TimeLimit * 24
        Flow_TimeOutTag = 0
        Flow_FlowNameBlame = "未知"
        ' Every new record starts with progress 1, notes 无 and the login name as manager, whatever
        ' the previous record held.
        Flow_RemainingProgress = 1
        Flow_Notes = "无"
        Flow_Manager = LoginName
        Flow_OperationContent = "提交流程"
    End Sub
    '~~~~~~~~~~~~~~~~~~~~~~~~~~~非流程内部时，更新FLYSJC_BasicInformation表
    Private Sub SubmitBeforeFlow(ByVal StatusTag As Integer)
        ' Records a step with operation content 返回重办 instead of the 提交流程 set by WriteFlowVariable.
        ' Worked through the tag rule above, 3 becomes 4 and 4 stays 4.
        Try
            '-- 若当前仪器流程状态是奇数，则下一个流程是它本身+1(在流程内部)
            '          若当前仪器流程状态是偶数，则下一个流程是不能变化的(在流程之外)
            '-- 因此，下面代码用于实现上述功能
            If StatusTag Mod 2 = 1 Then Flow_CurrentStatusTag = StatusTag + 1 _
            Else Flow_CurrentStatusTag = StatusTag
            '-- 从业务流程的时限配置表中抽取指定业务，指定阶段的时限信息
            Call ExtractFlowStatus("验收检测", BusinessSubType_1, "报告管理", Flow_CurrentStatusTag)
            ' Called after the lookup so that ItemStages and RemainingTime come from the
            ' configuration row for the adjusted tag.
            Call WriteFlowVariable()
            ' Here the result matters: ProcessDepartmentID and ProcessDepartment are spliced into
            ' the insert without surrounding quotes, so each must already be NULL or a quoted
            ' literal.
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
            ' This insert fills more columns than SubmitNextFlow's. It adds CreateTime, TimeOutTag
            ' '0', TimeConsumption '0', the page's DepartmentID and Department, EmergencyDegree,
            ' HandlerType 个人 and the CPU identifier as ComputerSerialNumber. It sets only
            ' StartTime, leaving StopTime and Submittime NULL.
            strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, CreateTime,FlowID,ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType," & _
                            "BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, CurrentStatus,NextStatus,FlowSource,OperationContent," & _
                            "TimeLimit,TimeOutTag,DelayLimit,TimeConsumption,RemainingTime,RemainingProgress,FlowName_Blame," & _
                            "Operator,StartTime,StopTime,Submittime,submitter,DepartmentID, DepartmentName, EmergencyDegree, HandlerType," & _
                            " ProcessDepartmentID, ProcessDepartment,handler,IsProcess,Approvalopinion,Notes,Manager,Computer,ComputerSerialNumber," & _
                            "DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) VALUES ('" & _
                      System.Guid.NewGuid.ToString & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & Flow_FlowId.ToString & "','" & _
                      SqlText(Flow_ItemID) & "','" & SqlText(Flow_UnitID) & "','" & SqlText(Flow_ReportNumber) & "','" & _
                      Flow_BusinessType & "','" & Flow_BusinessSubType & "','" & Flow_BusinessSubType1 & "','" & _
                      Flow_ItemStages & "','" & Flow_FlowName & "','" & _
                      Flow_CurrentStatusTag & "','" & Flow_CurrentStatus & "','" & Flow_NextStatus & "','" & _
                      Flow_FlowSource & "','" & "返回重办" & "','" & Flow_TimeLimit & "','0','" & _
                      Flow_DelayLimit & "','0','" & Flow_RemainingTime & "','" & Flow_RemainingProgress & "','" & _
                      Flow_FlowNameBlame & "','" & LoginName & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',NULL,NULL,'未知','" & DepartmentID.ToString & "','" & Department & "','" & _
                      Flow_EmergencyDegree & "','" & "个人" & "'," & Flow_DepartmentID & "," & Flow_Department & ",'" & Flow_Handler & "','" & "0" & "','" & Flow_ApprovalOpinion & "','" & Flow_Notes & "','" & _
                      Flow_Manager & "','" & System.Environment.MachineName & "','" & SYS_GetHardwareID.GetCpuID & "','" & SYS_DBConnection.DetectionUnit_Code & "','" & SYS_DBConnection.DetectionUnit & "','0',null,null,null,null,'" & LicenseNumber & "')"

            ' Must come before the two calls below. UpdateProessedFlow reads
            ' TextBox_CurrentStatusTag while it still holds the old tag, because only
            ' UpdateBasicInfo_Flow overwrites that textbox. Swapping those two calls would pass
            ' the new tag instead.
            Call the_svc.EXE_SQL_CAL("", strSQL_Insert, _
                              txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            '-- 更新流程状态库
            Call UpdateProessedFlow(TextBox_CurrentStatusTag.Text, TextBox_serinumber.Text)
            '-- 更新FLYSJC_BasicInformation表
            Call UpdateBasicInfo_Flow()

        Catch ex As Exception
            ' Failures in any of the steps land here, and later steps are skipped.
            Me.Cursor = Cursors.Arrow
            MsgBox("提交流程状态时出现错误，错误代码：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub
    '用于更新FLYSJC_BasicInformation表
    '作用：更新FLYSJC_BasicInformation表中和流程记录相关的字段

    Private Sub UpdateBasicInfo_Flow()
        ' Fills the page's flow textboxes from the shared Flow_* fields first and then builds the
        ' UPDATE from those textbox texts, so the FLYSJC_BasicInformation row receives exactly the
        ' values the page shows.
        Try
            TextBox_SubmitTime.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")
            '-- 根据流程状态
            TextBox_CurrentStatusTag.Text = Flow_CurrentStatusTag
            TextBox_CurrentStatus.Text = Flow_CurrentStatus
            ' Tag 1 shows the logged-in user as operator. Every other tag shows Flow_Handler.
            If Flow_CurrentStatusTag = 1 Then
                TextBox_Operator.Text = LoginName
            Else
                TextBox_Operator.Text = Flow_Handler
            End If
            ' The FlowName textbox and column receive the emergency degree name, defaulting to 一般
            ' when that name is empty, rather than Flow_FlowName.
            If Flow_EmergencyDegreeName = "" Then
                TextBox_FlowName.Text = "一般"
            Else
                TextBox_FlowName.Text = Flow_EmergencyDegreeName
            End If
            TextBox_TimeLimit.Text = Flow_TimeLimit
            TextBox_RemainingProgress.Text = Flow_RemainingProgress

            ExplicitUpdate(WrapPanel_FlowTime)

            ' Every value passes through SqlText, and only the row whose SerialNumber equals the
            ' serial number textbox, further limited by global_sql, is updated.
            Call the_svc.EXE_SQL_CAL("", "Update FLYSJC_BasicInformation Set SubmitTime='" & SqlText(TextBox_SubmitTime.Text) & "',CurrentStatusTag='" & _
           SqlText(TextBox_CurrentStatusTag.Text) & "',CurrentStatus='" & SqlText(TextBox_CurrentStatus.Text) & "',Operator='" & _
           SqlText(TextBox_Operator.Text) & "',FlowName='" & SqlText(TextBox_FlowName.Text) & "',TimeLimit='" & _
           SqlText(TextBox_TimeLimit.Text) & "',RemainingProgress='" & SqlText(TextBox_RemainingProgress.Text) & _
           "' where SerialNumber ='" & SqlText(TextBox_serinumber.Text) & "' " & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    '将文本值转换为SQL字符串字面量的内容（单引号成对书写）
    Private Function SqlText(ByVal value As String) As String
        ' Nothing becomes an empty string. Otherwise each single quote is doubled, so it's becomes
        ' it''s.
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function
End Class
