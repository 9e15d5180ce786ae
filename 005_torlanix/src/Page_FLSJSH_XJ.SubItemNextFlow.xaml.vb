' Moves a report's approval workflow forward by writing rows into Public_FlowRecord. A submit call
' first loads the status configuration for the target status tag from DD_FlowStatus into
' page-level Flow_ fields. Sub_WriteFlowVariable then fills in the timing values, the new status
' row is inserted, and on later steps the row for the status being left is closed with its time
' use and overdue flag. The helpers share state only through page fields (Flow_*, DaSet, dt,
' txtMsg, strSQL_*), so the calls must keep this order. Each statement counts as successful only
' when txtMsg holds exactly "执行成功！".
Imports torlanix.SVC
Imports System.Data
Imports System.Windows.Controls
Imports System.Windows.Input
Imports C1.C1Excel
Imports ESCAN
Imports System.Management



Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page


    ''' <summary>
    ''' 该子过程可同时用于新建任务或提交任务其所涉及的所有业务流程状态的情况
    ''' </summary>
    ''' <param name="SubmitType">该值等于1时，代表为初次流转；该值等于2时，为后续的各个流转环节</param>
    ''' <param name="StatusTag1">StatusTag1代表当前状态，SubmitType=1时：传入数据为Flow_CurrentStatusTag=1,其他情况传入的是新状态标识</param>
    Private Sub Sub_SubmitNextFlow(ByVal SubmitType As String, ByVal StatusTag1 As Integer)

        ' Any exception only resets the cursor and shows a message; statements already executed
        ' before the failure are not undone.
        Try

            ' SubmitType arrives as a String and is compared with the numbers 1 and 2, so "1" runs
            ' the creation branch, "2" runs the submit branch, and any other number falls through
            ' both.
            If SubmitType = 1 Then

                ' On creation the passed tag is used as it is, without the odd/even step-forward
                ' applied in the submit branch.
                Flow_CurrentStatusTag = StatusTag1
                ' Arguments map to business type, business subtype, subtype 1 and status tag; the
                ' subtype comes from Limits_ReportType, so the configuration row depends on the
                ' current report type.
                Call Sub_ExtractFlowStatus("设计评价", Limits_ReportType, "报告管理", Flow_CurrentStatusTag) '查询当前正在处理的业务流程相关内容

                Call Sub_WriteFlowVariable() '获取流程时限信息


                ' A creation record always carries the fixed opinion "无", whatever an earlier step
                ' left in Flow_ApprovalOpinion.
                Flow_ApprovalOpinion = "无"

                ' The creation row sets StartTime, StopTime and Submittime all to now, writes
                ' OperationContent 创建任务 and submitter 未知, and makes the current user the handler
                ' in the user's own department. TimeOutTag and TimeConsumption start at '0' and
                ' IsProcess is '0'.
                strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, CreateTime,FlowID,ItemID, UnitID, ReportNumber, BusinessType, " &
                                "BusinessSubType,BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, " &
                                "CurrentStatus,NextStatus,FlowSource,OperationContent,TimeLimit,TimeOutTag,DelayLimit,TimeConsumption,RemainingTime,RemainingProgress,FlowName_Blame," &
                                "Operator,StartTime,StopTime,Submittime,submitter,DepartmentID, DepartmentName, EmergencyDegree, HandlerType, " &
                                "ProcessDepartmentID, ProcessDepartment,handler,IsProcess,Approvalopinion,Notes,Manager,Computer,ComputerSerialNumber," &
                                "DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) VALUES ('" &
                                Guid.NewGuid.ToString() & "','" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "','" & Flow_FlowId.ToString & "','" & SqlText(Flow_ItemID) & "','" & SqlText(Flow_UnitID) & "','" & SqlText(Flow_ReportNumber) & "','" & SqlText(Flow_BusinessType) & "','" &
                                SqlText(Flow_BusinessSubType) & "','" & SqlText(Flow_BusinessSubType1) & "','" & SqlText(Flow_ItemStages) & "','" & SqlText(Flow_FlowName) & "','" & Flow_CurrentStatusTag & "','" &
                                SqlText(Flow_CurrentStatus) & "','" & SqlText(Flow_NextStatus) & "','" & SqlText(Flow_FlowSource) & "','创建任务','" & Flow_TimeLimit & "','0','" & Flow_DelayLimit & "','0','" & Flow_RemainingTime & "','" & Flow_RemainingProgress & "','无','" &
                                SqlText(LoginName) & "','" &
                                Format(Now(), "yyyy-MM-dd HH:mm:ss") & "','" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "','" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "','未知','" &
                                DepartmentID.ToString() & "','" & SqlText(Department) & "','" & SqlText(Flow_EmergencyDegree) & "','个人','" & DepartmentID.ToString() & "','" & SqlText(Department) & "','" & SqlText(LoginName) & "','0','" & SqlText(Flow_ApprovalOpinion) & "','" & SqlText(Flow_Notes) &
                                "','" & SqlText(Flow_Manager) & "','" & SqlText(Environment.MachineName) & "','" & SqlText(SYS_GetHardwareID.GetCpuID()) & "','" &
                SqlText(SYS_DBConnection.DetectionUnit_Code) & "','" & SqlText(SYS_DBConnection.DetectionUnit) & "','0',null,null,null,null,'" & SqlText(LicenseNumber) & "')"

                ' The return value is ignored for inserts; only the txtMsg text decides success or
                ' failure.
                the_svc.EXE_SQL_CAL("", strSQL_Insert, txtMsg, txtAffectRows, sp, False, False, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    If txtMsg = "执行成功！" Then
                    Else
                        MsgBox(txtMsg, MsgBoxStyle.Information, "写入流程信息时出现错误")
                        Exit Sub
                    End If

                ' The basic-info refresh runs only after the creation row has been written.
                Call Sub_UpdateBasicInfo_Flow()

            End If

            If SubmitType = 2 Then


                ' Odd tags skip ahead by two and even tags move to the next odd tag, so 1→3, 2→3,
                ' 3→5, 4→5, 5→7 and 6→7; every submit therefore lands on an odd tag.
                If StatusTag1 Mod 2 = 1 Then
                    Flow_CurrentStatusTag = StatusTag1 + 2
                Else
                    Flow_CurrentStatusTag = StatusTag1 + 1
                End If


                Call Sub_ExtractFlowStatus("设计评价", Limits_ReportType, "报告管理", Flow_CurrentStatusTag) '查询当前正在处理的业务流程相关内容

                Call Sub_WriteFlowVariable() '获取流程时限信息

                ' After this block Flow_DepartmentID and Flow_Department no longer hold plain
                ' values but SQL literals: either the word NULL or a quoted, escaped string. The
                ' inserts below concatenate them without adding quotes of their own.
                If Len(Trim(Flow_DepartmentID)) = 0 Then

                    Flow_DepartmentID = "NULL"

                Else

                    Flow_DepartmentID = "'" & SqlText(Flow_DepartmentID) & "'"

                End If
                If Len(Trim(Flow_Department)) = 0 Then

                    Flow_Department = "NULL"

                Else

                    Flow_Department = "'" & SqlText(Flow_Department) & "'"

                End If


                '当业务状态的状态值等于7时，表明该业务流程已到达办理终点
                If Flow_CurrentStatusTag = 7 Then

                    ' Tag 7 is written as an already finished step: StopTime and Submittime are
                    ' now, submitter and handler are the current user, and IsProcess is '1', so no
                    ' later submit has to close it.
                    strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, CreateTime,FlowID,ItemID, UnitID, ReportNumber, BusinessType, " &
                                "BusinessSubType,BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, " &
                                "CurrentStatus,NextStatus,FlowSource,OperationContent,TimeLimit,TimeOutTag,DelayLimit,TimeConsumption,RemainingTime,RemainingProgress,FlowName_Blame," &
                                "Operator,StartTime,StopTime,Submittime,submitter,DepartmentID, DepartmentName, EmergencyDegree, HandlerType, " &
                                "ProcessDepartmentID, ProcessDepartment,handler,IsProcess,Approvalopinion,Notes,Manager,Computer,ComputerSerialNumber," &
                                "DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) VALUES ('" &
                                Guid.NewGuid.ToString() & "','" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "','" & Flow_FlowId.ToString & "','" & SqlText(Flow_ItemID) & "','" & SqlText(Flow_UnitID) & "','" & SqlText(Flow_ReportNumber) & "','" & SqlText(Flow_BusinessType) & "','" &
                                SqlText(Flow_BusinessSubType) & "','" & SqlText(Flow_BusinessSubType1) & "','" & SqlText(Flow_ItemStages) & "','" & SqlText(Flow_FlowName) & "','" & Flow_CurrentStatusTag & "','" &
                                SqlText(Flow_CurrentStatus) & "','" & SqlText(Flow_NextStatus) & "','" & SqlText(Flow_FlowSource) & "','提交任务','" & Flow_TimeLimit & "','0','" & Flow_DelayLimit & "','0','" & Flow_RemainingTime & "','" & Flow_RemainingProgress & "','无','" &
                                SqlText(LoginName) & "','" &
                                Format(Now(), "yyyy-MM-dd HH:mm:ss") & "','" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "','" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "','" & SqlText(LoginName) & "','" &
                                DepartmentID.ToString() & "','" & SqlText(Department) & "','" & SqlText(Flow_EmergencyDegree) & "','个人'," & Flow_DepartmentID & "," & Flow_Department & ",'" & SqlText(LoginName) & "','1','" & SqlText(Flow_ApprovalOpinion) & "','" & SqlText(Flow_Notes) & "','" & SqlText(Flow_Manager) & "','" & SqlText(Environment.MachineName) &
                                            "','" & SqlText(SYS_GetHardwareID.GetCpuID()) & "','" &
                SqlText(SYS_DBConnection.DetectionUnit_Code) & "','" & SqlText(SYS_DBConnection.DetectionUnit) & "','0',null,null,null,null,'" & SqlText(LicenseNumber) & "')"

                    ' This assignment comes after the SQL text is built, so it changes later uses
                    ' of Flow_Handler, not this insert.
                    Flow_Handler = LoginName '为方便对流程进行统一的写入，特设定流程的当前办理人为Flow_Handler
                Else

                    ' An intermediate status row opens with StartTime now, leaves StopTime and
                    ' Submittime NULL until it is closed, and sets IsProcess '0'. The handler is
                    ' whatever Flow_Handler holds after the status lookup and
                    ' Sub_WriteFlowVariable.
                    strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, CreateTime,FlowID,ItemID, UnitID, ReportNumber, BusinessType, " &
                               "BusinessSubType,BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, " &
                               "CurrentStatus,NextStatus,FlowSource,OperationContent,TimeLimit,TimeOutTag,DelayLimit,TimeConsumption,RemainingTime,RemainingProgress,FlowName_Blame," &
                               "Operator,StartTime,StopTime,Submittime,submitter,DepartmentID, DepartmentName, EmergencyDegree, HandlerType, " &
                               "ProcessDepartmentID, ProcessDepartment,handler,IsProcess,Approvalopinion,Notes,Manager,Computer,ComputerSerialNumber," &
                               "DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) VALUES ('" &
                               Guid.NewGuid.ToString() & "','" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "','" & Flow_FlowId.ToString & "','" & SqlText(Flow_ItemID) & "','" & SqlText(Flow_UnitID) & "','" & SqlText(Flow_ReportNumber) & "','" & SqlText(Flow_BusinessType) & "','" &
                               SqlText(Flow_BusinessSubType) & "','" & SqlText(Flow_BusinessSubType1) & "','" & SqlText(Flow_ItemStages) & "','" & SqlText(Flow_FlowName) & "','" & Flow_CurrentStatusTag & "','" &
                               SqlText(Flow_CurrentStatus) & "','" & SqlText(Flow_NextStatus) & "','" & SqlText(Flow_FlowSource) & "','提交任务','" & Flow_TimeLimit & "','0','" & Flow_DelayLimit & "','0','" & Flow_RemainingTime & "','" & Flow_RemainingProgress & "','无','" &
                               SqlText(LoginName) & "','" &
                               Format(Now(), "yyyy-MM-dd HH:mm:ss") & "',NULL,NULL,'未知','" &
                               DepartmentID.ToString() & "','" & SqlText(Department) & "','" & SqlText(Flow_EmergencyDegree) & "','个人'," & Flow_DepartmentID & "," & Flow_Department & ",'" & SqlText(Flow_Handler) & "','0','" & SqlText(Flow_ApprovalOpinion) & "','" & SqlText(Flow_Notes) & "','" & SqlText(Flow_Manager) & "','" & SqlText(Environment.MachineName) &
                                           "','" & SqlText(SYS_GetHardwareID.GetCpuID()) & "','" &
                SqlText(SYS_DBConnection.DetectionUnit_Code) & "','" & SqlText(SYS_DBConnection.DetectionUnit) & "','0',null,null,null,null,'" & SqlText(LicenseNumber) & "')"

                End If

                ' One execution serves both the terminal and intermediate inserts built above.
                the_svc.EXE_SQL_CAL("", strSQL_Insert, txtMsg, txtAffectRows, sp, False, False, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    If txtMsg <> "执行成功！" Then
                        MsgBox("在提交业务流程过程中提交新状态出现错误！" & vbCr & "错误原因：" & txtMsg)
                        Exit Sub
                    End If

                    ' Closes the row of the status being left (StatusTag1, not the new tag),
                    ' matched by the sub-item number and ID text boxes. Because the new row is
                    ' inserted first, it stays in place even if this update fails.
                    Call Sub_UpdateProessedFlow(StatusTag1, TextBox_SubItemNO.Text, TextBox_SubItemID.Text)
                    Call Sub_UpdateBasicInfo_Flow()


            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("提交流程状态时出现错误，错误代码：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' 更新已经被处理的上一级业务流程的状态
    ''' </summary>
    ''' <param name="StatusTag">传入参数StatusTag为被更新项的标识</param>
    Private Sub Sub_UpdateProessedFlow(ByVal StatusTag As Integer, ByVal StrReportNumber As String, ByVal StrSubItemID As String)
        Try
            ' The values are escaped once here because they are placed into both the select and
            ' the update below.
            StrReportNumber = Replace(StrReportNumber, "'", "''")
            StrSubItemID = Replace(StrSubItemID, "'", "''")

            DaSet = New DataSet

            ' From tag 7 on, rows are also matched when IsProcess is already '1', since terminal
            ' rows are inserted as processed; lower tags only match open rows.
            If StatusTag >= 7 Then
                DaSet = the_svc.EXE_SQL_CAL("", "select * from Public_FlowRecord where CurrentStatusTag='" & StatusTag & "' and ReportNumber='" & StrReportNumber & "' and UnitID='" & StrSubItemID & "' and (isprocess='0' or isprocess='1') and LicenseNumber='" & LicenseNumber & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            Else
            DaSet = the_svc.EXE_SQL_CAL("", "select * from Public_FlowRecord where CurrentStatusTag='" & StatusTag & "' and ReportNumber='" & StrReportNumber & "' and UnitID='" & StrSubItemID & "' and  isprocess='0' and LicenseNumber='" & LicenseNumber & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            End If
            ' Only the first result table is read; the timing below uses only its first row.
            dt = DaSet.Tables(0)

            If dt.Rows.Count > 0 Then
                ' With no StartTime the whole limit counts as consumed, so the remaining time
                ' comes out as 0 and TimeOutTag as 0.
                If IsDBNull(dt.Rows(0)("StartTime")) Then

                    Flow_TimeConsumption = dt.Rows(0)("TimeLimit") * 24

                Else
                    ' Otherwise consumption is the number of hours from StartTime to now.
                    Flow_TimeConsumption = DateAndTime.DateDiff(DateInterval.Hour, dt.Rows(0)("StartTime"), Now())
                End If


                ' TimeLimit is in days and is converted to hours. Example: a 2-day limit is 48 h;
                ' if the row started 60 h ago, remaining is −12. The overrun of 12 is below 48, so
                ' the tag is 1. After 100 h, remaining is −52; the overrun of 52 is not below 48,
                ' so the tag is 2.
                Flow_RemainingTime = dt.Rows(0)("TimeLimit") * 24 - Flow_TimeConsumption
                If Flow_RemainingTime >= 0 Then
                    Flow_TimeOutTag = 0

                ElseIf (Flow_RemainingTime * (-1)) < dt.Rows(0)("TimeLimit") * 24 Then
                    Flow_TimeOutTag = 1

                Else
                    Flow_TimeOutTag = 2

                End If
                ' Remaining hours as a share of the limit, using floating-point division: −12 / 48
                ' gives −0.25, and a row finished with 24 h left of 48 gives 0.5.
                Flow_RemainingProgress = CInt(Flow_RemainingTime) / CInt(dt.Rows(0)("TimeLimit") * 24)

            Else
                '若未找到流程状态信息，则报错
                MsgBox("流程状态信息丢失！", MsgBoxStyle.Critical, "提示")
                ' With no matching row the update is skipped entirely, and the caller continues
                ' with the basic-info refresh.
                Exit Sub

            End If
            
            ' The update's WHERE clause mirrors the select above, so every matching row receives
            ' the timing values calculated from the first row.
            If StatusTag >= 7 Then
                    strSQL_Update = "update Public_FlowRecord set isprocess=1,submittime='" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "',stoptime='" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "',submitter='" & SqlText(LoginName) & "',TimeOutTag='" & Flow_TimeOutTag & "',TimeConsumption='" & Flow_TimeConsumption & "',RemainingTime='" & Flow_RemainingTime & "',RemainingProgress='" & Flow_RemainingProgress & "' where CurrentStatusTag='" & StatusTag & "' and ReportNumber='" & StrReportNumber & "' and UnitID='" & StrSubItemID & "' and  (isprocess='0' or isprocess='1') and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql

            Else

            strSQL_Update = "update Public_FlowRecord set isprocess=1,submittime='" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "',stoptime='" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "',submitter='" & SqlText(LoginName) & "',TimeOutTag='" & Flow_TimeOutTag & "',TimeConsumption='" & Flow_TimeConsumption & "',RemainingTime='" & Flow_RemainingTime & "',RemainingProgress='" & Flow_RemainingProgress & "' where CurrentStatusTag='" & StatusTag & "' and ReportNumber='" & StrReportNumber & "' and UnitID='" & StrSubItemID & "' and  isprocess='0' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql

            End If
            ' A failed update only shows a message; the new status row inserted by the caller is
            ' kept.
            the_svc.EXE_SQL_CAL("", strSQL_Update, txtMsg, txtAffectRows, sp, False, False, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            If txtMsg <> "执行成功！" Then
                MsgBox("在提交业务流程过程中更新流程状态出现错误！" & vbCr & "错误原因：" & txtMsg)
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try


    End Sub


    ''' <summary>
    ''' 按照传入的业务类型、业务子类型、业务子类型2和当前状态标识，提取流程的基础状态信息
    ''' </summary>
    ''' <param name="StrBusinessType">业务大类型</param>
    ''' <param name="StrBusinessSubType">业务子类型</param>
    ''' <param name="StrBusinessSubType1">业务子类型2</param>
    ''' <param name="StrCurrentStatusTag">当前状态标识</param>
    Private Sub Sub_ExtractFlowStatus(ByVal StrBusinessType As String, ByVal StrBusinessSubType As String, ByVal StrBusinessSubType1 As String, ByVal StrCurrentStatusTag As String)

        Try

            ' A configuration row is selected by business type, both subtypes, status tag and
            ' license; the tag is passed as text and compared as a quoted string.
            strSQL_Select = "select * from DD_FlowStatus where businesstype='" & SqlText(StrBusinessType) & "' and businesssubtype='" & SqlText(StrBusinessSubType) & "' and businesssubtype1='" & SqlText(StrBusinessSubType1) & "' and CurrentStatusTag='" & SqlText(StrCurrentStatusTag) & "' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql

            DaSet = New DataSet

            DaSet = the_svc.EXE_SQL_CAL("", strSQL_Select, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            ' Only the first result table is read.
            dt = DaSet.Tables(0)

            If dt.Rows.Count > 0 Then
                ' Only the first matching configuration row is used; these Flow_ fields feed the
                ' record inserts in Sub_SubmitNextFlow.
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
                '若未找到流程状态配置信息，则报错
                MsgBox("业务流程时限配置表中的信息丢失！", MsgBoxStyle.Information, "提示")
                ' When no configuration row is found, a message is shown and the Flow_ fields keep
                ' their previous values. The caller is not told and goes on to insert.
                Exit Sub

            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the body of a single-quoted SQL literal: the value is converted to text and each
    ''' quote is doubled, so a'b becomes a''b; Nothing and DBNull become an empty string.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As Object) As String
        Return Replace(Convert.ToString(value), "'", "''")
    End Function
End Class
