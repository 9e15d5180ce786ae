Imports System


Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Resources
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Net.Mail
Imports System.Security.AccessControl
Imports System.Security.Cryptography
Imports System.Drawing.Imaging
Imports TorlaLia.SyncNavigator.ThirdPartyLib


Partial Public Class Page_FLYSJC_XJZH
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Finds the open Public_FlowRecord row for this report and status tag, works out how long the
    ''' step took against its limit, and stamps the row as processed with submit and stop times and
    ''' the current LoginName. The results go into the shared Flow_TimeConsumption,
    ''' Flow_RemainingTime, Flow_TimeOutTag and Flow_RemainingProgress fields. DaSet and dt are
    ''' shared fields too, so this call replaces whatever they held before. Every query appends
    ''' global_sql to its where clause.
    ''' </summary>
    Private Sub UpdateProessedFlow(ByVal StatusTag As Integer, ByVal StrReportNumber As String)

        Dim StatusCode As String
        Try
            '更新流程状态表
            DaSet = New DataSet
            ' Tags of 13 or more also match rows already marked isprocess='1', so a step that was
            ' already processed can be measured and stamped again. Lower tags match only rows
            ' still open (isprocess='0').
            If StatusTag >= 13 Then
                DaSet = the_svc.EXE_SQL_CAL("", "select * from Public_FlowRecord where CurrentStatusTag='" & StatusTag & "' and ReportNumber='" & Replace(StrReportNumber, "'", "''") & "' and (isprocess='0' or isprocess='1')" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            Else
                DaSet = the_svc.EXE_SQL_CAL("", "select * from Public_FlowRecord where CurrentStatusTag='" & StatusTag & "' and ReportNumber='" & Replace(StrReportNumber, "'", "''") & "' and isprocess='0'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            End If
            dt = DaSet.Tables(0)
            If dt.Rows.Count > 0 Then
                ' With no StartTime the step counts as having used its whole limit. For example, a
                ' TimeLimit of 2 days gives a consumption of 48 hours, so the remaining time is 0
                ' and the step is not overdue.
                If IsDBNull(dt.Rows(0)("StartTime")) Then
                    Flow_TimeConsumption = dt.Rows(0)("TimeLimit") * 24
                Else
                    ' DateDiff counts whole hour boundaries passed between the start time and now,
                    ' so the elapsed time is an integer number of hours.
                    Flow_TimeConsumption = DateDiff(DateInterval.Hour, CDate(dt.Rows(0)("StartTime")), Now)
                End If

                ' TimeLimit is in days and is multiplied by 24 to get hours. The timeout tag is 0
                ' while time remains. It is 1 when the step is overdue by less than one full
                ' limit, and 2 when it is overdue by the limit or more. For example, with a
                ' 48-hour limit and a start 60 hours ago, the remaining time is -12 and 12 < 48
                ' gives tag 1. After 100 hours the remaining time is -52 and the tag is 2.
                Flow_RemainingTime = dt.Rows(0)("TimeLimit") * 24 - Flow_TimeConsumption
                If Flow_RemainingTime >= 0 Then
                    Flow_TimeOutTag = 0
                ElseIf Flow_RemainingTime * -1 < dt.Rows(0)("TimeLimit") * 24 Then
                    Flow_TimeOutTag = 1
                Else
                    Flow_TimeOutTag = 2
                End If
                ' VB's "/" returns a Double, so the fraction is kept rather than truncated. In the
                ' 60-hour example above, -12/48 gives -0.25. The value falls below zero once the
                ' step is overdue.
                Flow_RemainingProgress = CInt(Flow_RemainingTime) / CInt(dt.Rows(0)("TimeLimit") * 24)
            Else
                ' With no matching flow row the method stops here, so nothing is updated and the
                ' Flow_* values from an earlier call stay as they were.
                MsgBox("流程状态信息丢失！", 16 + vbOKOnly, "提示")
                Exit Sub
            End If

            ' The update uses the same where clause as the query above, so it targets the rows
            ' that were just measured. If several rows match, they all receive the values computed
            ' from the first row.
            If StatusTag >= 13 Then
                strSQL_Update = "update Public_FlowRecord set isprocess=1,submittime='" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "',stoptime='" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "',submitter='" & Replace(LoginName, "'", "''") & "',TimeOutTag='" & Flow_TimeOutTag & "',TimeConsumption='" & Flow_TimeConsumption & "',RemainingTime='" & Flow_RemainingTime & "',RemainingProgress='" & Flow_RemainingProgress & "' where CurrentStatusTag='" & StatusTag & "' and ReportNumber='" & Replace(StrReportNumber, "'", "''") & "' and (isprocess='0' or isprocess='1')" & global_sql
            Else
                strSQL_Update = "update Public_FlowRecord set isprocess=1,submittime='" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "',stoptime='" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "',submitter='" & Replace(LoginName, "'", "''") & "',TimeOutTag='" & Flow_TimeOutTag & "',TimeConsumption='" & Flow_TimeConsumption & "',RemainingTime='" & Flow_RemainingTime & "',RemainingProgress='" & Flow_RemainingProgress & "' where CurrentStatusTag='" & StatusTag & "' and ReportNumber='" & Replace(StrReportNumber, "'", "''") & "' and isprocess='0'" & global_sql
            End If
            the_svc.EXE_SQL_CAL("", strSQL_Update, txtMsg, txtAffectRows, sp, False, False, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' The service reports its outcome as text in txtMsg, so success is recognised only by
            ' this exact success string. Any other text is shown to the user as the error reason.
            StatusCode = txtMsg
            If StatusCode <> "执行成功！" Then
                MsgBox("在提交业务流程过程中更新流程状态出现错误！" & vbCr & "错误原因：" & txtMsg)
            End If


        Catch ex As Exception
            ' The cursor is reset in case the caller switched to a wait cursor before the call.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Resets every Flow_* field so that values from a previously handled flow cannot leak into the
    ''' next one. For fields of value types, Nothing means the type's default, such as 0.
    ''' </summary>
    Private Sub ClearVariable()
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


    Private Sub TextBox_TestPeroration_TextChanged(sender As System.Object, e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox_TestPeroration.TextChanged

    End Sub


    ''' <summary>
    ''' Runs the report risk checks in a fixed order on the single shared banner. The first check
    ''' that fails shows its text on a red border and exits, so only one warning is ever visible. If
    ''' every check passes, the banner is collapsed and the border turned green. Exceptions are
    ''' ignored.
    ''' </summary>
    Private Sub TextBox_ItemID_TextChanged(sender As System.Object, e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox_ItemID.TextChanged
        Try

            ' The same-person check applies only to status tags 2 through 5, and it compares the
            ' two label contents directly.
            If Val(TextBox_CurrentStatusTag.Text) > 1 And Val(TextBox_CurrentStatusTag.Text) < 6 Then
                If Label73.Content = Label77.Content Then
                    TextBlock_fx.Text = "检测人员、审核人员、批准人员相同，存在质量和廉政风险！"
                    TextBlock_fx.Visibility = Visibility.Visible
                    Border_fx.Background = Brushes.Red
                    Exit Sub
                Else
                    TextBlock_fx.Text = "检测人员、审核人员、批准人员相同，存在质量和廉政风险！"
                    TextBlock_fx.Visibility = Visibility.Collapsed
                    Border_fx.Background = Brushes.Green
                End If
            Else
                TextBlock_fx.Text = "检测人员、审核人员、批准人员相同，存在质量和廉政风险！"
                TextBlock_fx.Visibility = Visibility.Collapsed
                Border_fx.Background = Brushes.Green
            End If

            ' A conclusion shorter than 10 characters after trimming counts as incomplete. For
            ' example, a two-character conclusion shows the red warning and stops the remaining
            ' checks.
            If Len(Trim(TextBox_TestPeroration.Text)) < 10 Then
                TextBlock_fx.Text = "检测结论不完整！"
                TextBlock_fx.Visibility = Visibility.Visible
                Border_fx.Background = Brushes.Red
                Exit Sub
            Else
                TextBlock_fx.Text = "检测结论不完整！"
                TextBlock_fx.Visibility = Visibility.Collapsed
                Border_fx.Background = Brushes.Green
            End If

            ' Fails if either the hazard notice or the retest count is blank.
            If Len(Trim(TextBox_DangerNotice.Text)) = 0 Or Len(Trim(TextBox_FJ_number.Text)) = 0 Then
                TextBlock_fx.Text = "隐患通知或复检次数没输入！"
                TextBlock_fx.Visibility = Visibility.Visible
                Border_fx.Background = Brushes.Red
                Exit Sub
            Else
                TextBlock_fx.Text = "隐患通知或复检次数没输入！"
                TextBlock_fx.Visibility = Visibility.Collapsed
                Border_fx.Background = Brushes.Green
            End If


        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Brings the report's status, status tag and operator in FLYSJC_BasicInformation back in line
    ''' with Public_FlowRecord. With no flow rows at all, the report is reset to tag 0. With more
    ''' than one open row, every open row is deleted and the report is reset. With exactly one open
    ''' row, that row's status and handler are copied over. If only processed rows exist, nothing is
    ''' changed.
    ''' </summary>
    Private Sub ContexMenu_SyncFlowState_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles ContexMenu_SyncFlowState.Click
        Try
            If MsgBox("该功能适用于因异常原因导致报告当前状态、办理人与业务流程审批不一致，流程无法提交的情况下使用，确定执行此操作吗？", MsgBoxStyle.YesNo + vbQuestion, "提示") = MsgBoxResult.Yes Then
                DaSet = New DataSet
                DaSet = the_svc.EXE_SQL_CAL("", "select * from Public_FlowRecord where reportnumber='" & Replace(TextBox_serinumber.Text, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                dt = DaSet.Tables(0)

                If dt.Rows.Count = 0 Then
                    TextBox_CurrentStatus.Text = ""
                    TextBox_CurrentStatusTag.Text = "0"
                    TextBox_Operator.Text = ""
                    ' The text boxes are set before this call and the update that follows reads
                    ' its values back from those boxes. Changing that order would write stale
                    ' values to the database.
                    ExplicitUpdate(WrapPanel_FlowTime)
                    ' Each fix writes the on-screen values back to the basic information row, so
                    ' the database matches the form. An operation log entry records which repair
                    ' was made.
                    the_svc.EXE_SQL_CAL("", "Update FLYSJC_BasicInformation set Operator='" & Replace(TextBox_Operator.Text, "'", "''") & "',CurrentStatusTag='" & Replace(TextBox_CurrentStatusTag.Text, "'", "''") & "',CurrentStatus='" & Replace(TextBox_CurrentStatus.Text, "'", "''") & "' where SerialNumber='" & Replace(TextBox_serinumber.Text, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, False, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    '添加删除流程操作记录
                    MsgBox("发现错误已经修复，请以任务创建者身份进行登录，然后点击提交按钮，该任务将进入业务流程的第一个环节！", MsgBoxStyle.Information, "提示")
                    OperationLog(TextBox_ItemID.Text.ToString, TextBox_UnitName.Text, TextBox_SubprojectID.Text.ToString, "FLYSJC_BasicInformation", "FLYSJC_BasicInformation", "验收检测", "报告管理", ReportType, "修复异常", "修复异常", LoginName, StartTime, Format(Now(), "yyyy-MM-dd HH:mm:ss"), Department)

                Else
                    ' Repeats the query limited to open rows (isprocess='0'), because only those
                    ' decide which repair applies.
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from Public_FlowRecord where reportnumber='" & Replace(TextBox_serinumber.Text, "'", "''") & "' and isprocess='0'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    dt = DaSet.Tables(0)
                    If dt.Rows.Count > 0 Then
                        ' More than one open row for a single report leaves no single current
                        ' step, so all open rows are removed and the task restarts from the first
                        ' step.
                        If dt.Rows.Count > 1 Then
                            '多于
                            the_svc.EXE_SQL_CAL("", "delete from Public_FlowRecord where reportnumber='" & Replace(TextBox_serinumber.Text, "'", "''") & "' and isprocess='0'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                            TextBox_CurrentStatus.Text = ""
                            TextBox_CurrentStatusTag.Text = "0"
                            TextBox_Operator.Text = ""
                            ExplicitUpdate(WrapPanel_FlowTime)
                            the_svc.EXE_SQL_CAL("", "Update FLYSJC_BasicInformation set Operator='" & Replace(TextBox_Operator.Text, "'", "''") & "',CurrentStatusTag='" & Replace(TextBox_CurrentStatusTag.Text, "'", "''") & "',CurrentStatus='" & Replace(TextBox_CurrentStatus.Text, "'", "''") & "' where SerialNumber='" & Replace(TextBox_serinumber.Text, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, False, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                            MsgBox("发现错误已经修复，请以任务创建者身份进行登录，然后点击提交按钮，该任务将进入业务流程的第一个环节！", MsgBoxStyle.Information, "提示")
                            '添加删除流程操作记录
                            OperationLog(TextBox_ItemID.Text.ToString, TextBox_UnitName.Text, TextBox_SubprojectID.Text.ToString, "FLYSJC_BasicInformation", "FLYSJC_BasicInformation", "验收检测", "报告管理", ReportType, "修复异常", "删除未处理的流程", LoginName, StartTime, Format(Now(), "yyyy-MM-dd HH:mm:ss"), Department)
                        Else
                            '等于
                            TextBox_CurrentStatus.Text = dt.Rows(0)("CurrentStatus")
                            ' The report takes its status, tag and operator from the one open flow
                            ' row.
                            TextBox_CurrentStatusTag.Text = dt.Rows(0)("CurrentStatusTag")
                            TextBox_Operator.Text = dt.Rows(0)("Handler")
                            ExplicitUpdate(WrapPanel_FlowTime)
                            the_svc.EXE_SQL_CAL("", "Update FLYSJC_BasicInformation set Operator='" & Replace(TextBox_Operator.Text, "'", "''") & "',CurrentStatusTag='" & Replace(TextBox_CurrentStatusTag.Text, "'", "''") & "',CurrentStatus='" & Replace(TextBox_CurrentStatus.Text, "'", "''") & "' where SerialNumber='" & Replace(TextBox_serinumber.Text, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, False, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                            MsgBox("异常流程状态修复成功！", MsgBoxStyle.Information, "提示")
                            OperationLog(TextBox_ItemID.Text.ToString, TextBox_UnitName.Text, TextBox_SubprojectID.Text.ToString, "FLYSJC_BasicInformation", "FLYSJC_BasicInformation", "验收检测", "报告管理", ReportType, "修复异常", "修复异常", LoginName, StartTime, Format(Now(), "yyyy-MM-dd HH:mm:ss"), Department)
                        End If
                    Else
                        ' Only processed rows exist, which counts as a consistent state, so
                        ' nothing is changed.
                        MsgBox("没有发现异常流程状态！", MsgBoxStyle.Information, "提示")
                        Exit Sub

                    End If
                End If
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Needs approval rights (Limits_Pz). Unlike the sync action, it deletes all open flow rows
    ''' without counting them first. It then resets the report to tag 0 with no operator, so the
    ''' creator has to submit the task again.
    ''' </summary>
    Private Sub ContexMenu_ClearFlowState_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles ContexMenu_ClearFlowState.Click
        Try
            If Limits_Pz = False Then
                MsgBox("该功能必须由具备批准权限的操作员进行操作！", MsgBoxStyle.Information, "提示")
                Exit Sub

            End If
            If MsgBox("该功能适用于因异常原因导致报告当前状态异常，无法返回上一个业务流程的情况下使用，确定执行此操作吗？", MsgBoxStyle.YesNo + vbQuestion, "提示") = MsgBoxResult.Yes Then
                DaSet = New DataSet
                ' Only rows still open are deleted, so the history of processed steps is kept.
                the_svc.EXE_SQL_CAL("", "delete from Public_FlowRecord where ReportNumber='" & Replace(TextBox_serinumber.Text, "'", "''") & "' and isprocess='0'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                TextBox_CurrentStatus.Text = ""
                TextBox_CurrentStatusTag.Text = "0"
                TextBox_Operator.Text = ""
                ExplicitUpdate(WrapPanel_FlowTime)
                the_svc.EXE_SQL_CAL("", "Update FLYSJC_BasicInformation set Operator='" & Replace(TextBox_Operator.Text, "'", "''") & "',CurrentStatusTag='" & Replace(TextBox_CurrentStatusTag.Text, "'", "''") & "',CurrentStatus='" & Replace(TextBox_CurrentStatus.Text, "'", "''") & "' where SerialNumber='" & Replace(TextBox_serinumber.Text, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, False, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                MsgBox("发现错误已经修复，请以任务创建者身份进行登录，然后点击提交按钮，该任务将进入业务流程的第一个环节！", MsgBoxStyle.Information, "提示")
                '添加删除流程操作记录

                OperationLog(TextBox_ItemID.Text.ToString, TextBox_UnitName.Text, TextBox_SubprojectID.Text.ToString, "FLYSJC_BasicInformation", "FLYSJC_BasicInformation", "验收检测", "报告管理", ReportType, "清除流程", "删除未处理的流程", LoginName, StartTime, Format(Now(), "yyyy-MM-dd HH:mm:ss"), Department)
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '权限设置
    Private Sub ButtonEdit_Limits()
        ' Editing buttons are enabled only when the logged-in user matches Label77's content and
        ' the status tag is 1 or even. Since 0 Mod 2 is 0, tag 0 also counts; for example tag 4
        ' enables the buttons and tag 3 disables them. Non-numeric tag text makes CInt throw, and
        ' the empty catch then leaves the buttons in their previous state.
        Try
            If (CInt(TextBox_CurrentStatusTag.Text) = 1 And Label77.Content = LoginName) Or (CInt(TextBox_CurrentStatusTag.Text) Mod 2 = 0 And Label77.Content = LoginName) Then
                button_dele.IsEnabled = True
                Button_TestItem_dele_M.IsEnabled = True
                Button_YHdele.IsEnabled = True
                button_edit.IsEnabled = True
                Button_YHSave.IsEnabled = True
                Button_YHAddnew.IsEnabled = True
                Button_YHCheck.IsEnabled = True
                Button_TestItemSave_M.IsEnabled = True
                Button_TestItemAdd_M.IsEnabled = True
                Button_TestItemCheck_M.IsEnabled = True
                Button_YHAddnew.IsEnabled = True
                Button_YHCheck.IsEnabled = True
            Else
                button_dele.IsEnabled = False
                Button_TestItem_dele_M.IsEnabled = False
                Button_YHdele.IsEnabled = False
                Button_YHAddnew.IsEnabled = False
                Button_YHCheck.IsEnabled = False
                button_edit.IsEnabled = False
                Button_YHSave.IsEnabled = False
                Button_TestItemSave_M.IsEnabled = False
                Button_TestItemAdd_M.IsEnabled = False
                Button_TestItemCheck_M.IsEnabled = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Locks the combo box while the selected test item row has TemplateTag "1", so fields that
    ''' come from a template cannot be changed. With no row selected, the combo keeps its current
    ''' enabled state.
    ''' </summary>
    Private Sub TestItemCombo_GotFocus(sender As Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim combo As ComboBox = sender
            If FLYSJC_TestItemDataGrid.SelectedIndex <> -1 Then
                If FLYSJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString = "1" Then
                    combo.IsEnabled = False
                Else
                    combo.IsEnabled = True
                End If
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Does the same check as the test item handler, but against the selected row of the template
    ''' grid.
    ''' </summary>
    Private Sub TemplateItemCombo_GotFocus(sender As Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim combo As ComboBox = sender
            If TempLate_FLYSJC_DataGrid.SelectedIndex <> -1 Then
                If TempLate_FLYSJC_DataGrid.SelectedItem("TemplateTag").ToString = "1" Then
                    combo.IsEnabled = False
                Else
                    combo.IsEnabled = True
                End If
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
End Class
