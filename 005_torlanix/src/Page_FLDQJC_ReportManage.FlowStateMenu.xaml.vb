Imports System.Data
Imports System.Data.OleDb
Imports C1.WPF.FlexGrid
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Animation


Partial Public Class Page_FLDQJC_ReportManage
    Inherits Page


    ''' <summary>
    ''' Repairs the workflow state of the report whose serial number is shown in Label_Serialnumber
    ''' by comparing its Public_FlowRecord rows with the status stored in FLDQJC_BasicInformation.
    ''' The sync handler picks one of four cases from those rows, copies Operator, CurrentStatusTag
    ''' and CurrentStatus to both the database row and the on-screen boxes and labels, and then
    ''' calls OperationLog. The clear handler deletes pending flow rows, and the view handler fills
    ''' the shared Flow_* values before opening Window_ApprovalFlow. Every statement goes through
    ''' the_svc.EXE_SQL_CAL with global_sql appended and shares the page fields DaSet, dt and
    ''' txtMsg.
    ''' </summary>
    Private Sub ContexMenu_SyncFlowState_Click(sender As Object, e As RoutedEventArgs) Handles ContexMenu_SyncFlowState.Click
        Try
            ' Nothing runs unless the user answers Yes. Answering No falls through to the end of
            ' the Try and changes nothing.
            If MsgBox("该功能适用于因异常原因导致报告当前状态、办理人与业务流程审批不一致，流程无法提交的情况下使用，确定执行此操作吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                DaSet = New DataSet
                Dim haveMessage As Boolean = True

                ' The first pass reads every flow record for this report. Only the row count is
                ' used, to decide whether the report has any workflow history at all.
                DaSet = the_svc.EXE_SQL_CAL("", "select * from Public_FlowRecord where reportnumber='" & Label_Serialnumber.Content & "'" & global_sql, txtMsg, txtAffectRows, haveMessage, False, haveMessage, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' Tables.Item(0) expects the call to return at least one table. If it returns
                ' none, the exception is caught and shown in the Catch below.
                dt = DaSet.Tables.Item(0)
                ' Case 1, no flow history: the status becomes empty with tag "0" and no operator,
                ' so the report can be submitted again from the first workflow step.
                If dt.Rows.Count = 0 Then
                    TextBox_CurrentStatus.Text = ""
                    TextBox_CurrentStatusTag.Text = "0"
                    TextBox_Operator.Text = ""
                    Label_state.Content = TextBox_CurrentStatus.Text
                    Label77.Content = TextBox_Operator.Text
                    ' The text boxes are set before this statement because the UPDATE reads its
                    ' three values from them. The screen, the labels and the database row
                    ' therefore end up holding the same values.
                    the_svc.EXE_SQL_CAL("", "Update FLDQJC_BasicInformation set " & _
                                                 "Operator='" & TextBox_Operator.Text & "'," & _
                                                 "CurrentStatusTag='" & TextBox_CurrentStatusTag.Text & "'," & _
                                                 "CurrentStatus='" & TextBox_CurrentStatus.Text & "' where SerialNumber='" & Label_Serialnumber.Content & "'" & global_sql, txtMsg, txtAffectRows, False, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    Dim result1 As String = txtMsg
                    MsgBox("发现错误已经修复，请以任务创建者身份进行登录，然后点击提交按钮，该任务将进入业务流程的第一个环节！", MsgBoxStyle.Information, "提示")

                    OperationLog(TextBox_SiteYearID.Text.ToString, TextBox_UnitName.Text, TextBox_UnitID.Text.ToString, "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "修复异常", "修复异常", LoginName, StartTime, Format(DateAndTime.Now, "yyyy-MM-dd HH:mm:ss"), Department)
                    result1 = ""
                    ' Each case logs its repair and returns, so no later check runs once one case
                    ' has been handled.
                    Return
                End If
                ' The second pass keeps only records with isprocess '0', which are the steps not
                ' yet processed. Their count picks among cases 2, 3 and 4.
                DaSet = the_svc.EXE_SQL_CAL("", "select * from Public_FlowRecord where reportnumber='" & Label_Serialnumber.Content & "'" & " and " & "isprocess=" & "'" & "0" & "'" & global_sql, txtMsg, txtAffectRows, haveMessage, False, haveMessage, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                dt = DaSet.Tables.Item(0)

                If dt.Rows.Count > 0 Then
                    ' Case 2, more than one pending step: the code treats this as inconsistent.
                    ' For example, with 2 pending rows, both are deleted and the report is reset
                    ' to tag "0" exactly as in case 1.
                    If dt.Rows.Count > 1 Then
                        the_svc.EXE_SQL_CAL("", "delete from Public_FlowRecord where reportnumber='" & Label_Serialnumber.Content & "'" & " and " & "isprocess=" & "'" & "0" & "'" & global_sql, txtMsg, txtAffectRows, haveMessage, False, haveMessage, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        TextBox_CurrentStatus.Text = ""
                        TextBox_CurrentStatusTag.Text = "0"
                        TextBox_Operator.Text = ""
                        Label_state.Content = TextBox_CurrentStatus.Text
                        Label77.Content = TextBox_Operator.Text
                        the_svc.EXE_SQL_CAL("", "Update FLDQJC_BasicInformation set " & _
                                                     "Operator='" & TextBox_Operator.Text & "'," & _
                                                     "CurrentStatusTag='" & TextBox_CurrentStatusTag.Text & "'," & _
                                                     "CurrentStatus='" & TextBox_CurrentStatus.Text & "' where SerialNumber='" & Label_Serialnumber.Content & "'" & global_sql, txtMsg, txtAffectRows, False, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        Dim result1 As String = txtMsg
                        MsgBox("发现错误已经修复，请以任务创建者身份进行登录，然后点击提交按钮，该任务将进入业务流程的第一个环节！", MsgBoxStyle.Information, "提示")
                        ' The log detail differs from case 1 so the log shows that pending flow
                        ' rows were deleted.
                        OperationLog(TextBox_SiteYearID.Text.ToString, TextBox_UnitName.Text, TextBox_UnitID.Text.ToString, "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "修复异常", "删除未处理的流程", LoginName, StartTime, Format(DateAndTime.Now, "yyyy-MM-dd HH:mm:ss"), Department)
                        result1 = ""
                        Return

                    Else

                        ' Case 3, exactly one pending step: its CurrentStatus, CurrentStatusTag
                        ' and Handler are copied onto the report, so the basic information matches
                        ' the open step. No flow record is changed.
                        TextBox_CurrentStatus.Text = dt.Rows(0).Item("CurrentStatus")
                        TextBox_CurrentStatusTag.Text = dt.Rows(0).Item("CurrentStatusTag")
                        TextBox_Operator.Text = dt.Rows(0).Item("Handler")
                        Label_state.Content = TextBox_CurrentStatus.Text
                        Label77.Content = TextBox_Operator.Text
                        the_svc.EXE_SQL_CAL("", "Update FLDQJC_BasicInformation set " & _
                                                     "Operator='" & TextBox_Operator.Text & "'," & _
                                                     "CurrentStatusTag='" & TextBox_CurrentStatusTag.Text & "'," & _
                                                     "CurrentStatus='" & TextBox_CurrentStatus.Text & "' where SerialNumber='" & Label_Serialnumber.Content & "'" & global_sql, txtMsg, txtAffectRows, False, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        Dim result1 As String = txtMsg


                        MsgBox("异常流程状态修复成功！", MsgBoxStyle.Information, "提示")

                        OperationLog(TextBox_SiteYearID.Text.ToString, TextBox_UnitName.Text, TextBox_UnitID.Text.ToString, "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "修复异常", "修复异常", LoginName, StartTime, Format(DateAndTime.Now, "yyyy-MM-dd HH:mm:ss"), Department)
                        result1 = ""
                        Return

                    End If
                Else
                    ' Case 4, no pending step: the latest record is the one whose SortID equals
                    ' the subquery's MAX(SortID) for this report. The first pass returned early
                    ' when no records existed, so this query is expected to return a row for
                    ' dt.Rows(0).
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from  Public_FlowRecord " & _
                              " WHERE  " & _
                              "(ReportNumber = '" & Label_Serialnumber.Content & "')" & _
                              " AND (SortID =" & _
                                 "(SELECT  MAX(SortID) AS Expr1  " & _
                                  "FROM  Public_FlowRecord AS Public_FlowRecord_1 " & _
                                  "WHERE      (ReportNumber = '" & Label_Serialnumber.Content & "')))" & global_sql, txtMsg, txtAffectRows, haveMessage, False, haveMessage, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    dt = DaSet.Tables.Item(0)
                    ' Both sides are compared as strings. For example, a screen tag of "5" and a
                    ' latest-record tag of "7" differ, so the report takes the latest record's
                    ' status, handler and tag.
                    If TextBox_CurrentStatusTag.Text <> dt.Rows(0).Item("CurrentStatusTag").ToString Then
                        TextBox_CurrentStatus.Text = dt.Rows(0).Item("CurrentStatus")
                        TextBox_CurrentStatusTag.Text = dt.Rows(0).Item("CurrentStatusTag")
                        TextBox_Operator.Text = dt.Rows(0).Item("Handler")
                        Label_state.Content = TextBox_CurrentStatus.Text
                        Label77.Content = TextBox_Operator.Text
                        the_svc.EXE_SQL_CAL("", "Update FLDQJC_BasicInformation set " & _
                                                         "Operator='" & TextBox_Operator.Text & "'," & _
                                                          "CurrentStatusTag='" & TextBox_CurrentStatusTag.Text & "'," & _
                                                         "CurrentStatus='" & TextBox_CurrentStatus.Text & "' where SerialNumber='" & Label_Serialnumber.Content & "'" & global_sql, txtMsg, txtAffectRows, False, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        Dim result1 As String = txtMsg


                        ' The latest record is then set to IsProcess = 0, which reopens it as the
                        ' pending step so the workflow can move on from it.
                        the_svc.EXE_SQL_CAL("", "UPDATE Public_FlowRecord SET IsProcess = 0" & _
                                                " WHERE  " & _
                          "(ReportNumber = '" & Label_Serialnumber.Content & "')" & _
                          " AND (SortID =" & _
                             "(SELECT  MAX(SortID) AS Expr1  " & _
                              "FROM  Public_FlowRecord AS Public_FlowRecord_1 " & _
                              "WHERE      (ReportNumber = '" & Label_Serialnumber.Content & "')))" & global_sql, txtMsg, txtAffectRows, False, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        ' txtMsg now holds the message from the UPDATE just above, not from the
                        ' earlier report update.
                        Dim result As String = txtMsg
                        ' Only the exact success text counts as success. Any other message shows
                        ' the failure box and skips the log.
                        If result = "执行成功！" Then
                            MsgBox("异常流程状态修复成功！", MsgBoxStyle.Information, "提示")

                            OperationLog(TextBox_SiteYearID.Text.ToString, TextBox_UnitName.Text, TextBox_UnitID.Text.ToString, "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "修复异常", "修复异常", LoginName, StartTime, Format(DateAndTime.Now, "yyyy-MM-dd HH:mm:ss"), Department)
                        Else
                            MsgBox("异常流程状态修复未成功！", MsgBoxStyle.Information, "提示")
                        End If
                        result = ""
                        result1 = ""
                        Return
                    Else
                        ' When the tags already match, the string tag is compared with the number
                        ' 13 using VB's late-bound numeric conversion. For example, "12" < 13
                        ' reopens the latest step, while "13" or higher reports that nothing is
                        ' wrong. A non-numeric tag throws and is handled by the Catch.
                        If dt.Rows(0).Item("CurrentStatusTag").ToString < 13 Then
                            the_svc.EXE_SQL_CAL("", "UPDATE Public_FlowRecord SET IsProcess = 0" & _
                                                " WHERE  " & _
                              "(ReportNumber = '" & Label_Serialnumber.Content & "')" & _
                              " AND (SortID =" & _
                                 "(SELECT  MAX(SortID) AS Expr1  " & _
                                  "FROM  Public_FlowRecord AS Public_FlowRecord_1 " & _
                                  "WHERE      (ReportNumber = '" & Label_Serialnumber.Content & "')))" & global_sql, txtMsg, txtAffectRows, False, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                            Dim result As String = txtMsg
                            If result = "执行成功！" Then
                                MsgBox("异常流程状态修复成功！", MsgBoxStyle.Information, "提示")

                                OperationLog(TextBox_SiteYearID.Text.ToString, TextBox_UnitName.Text, TextBox_UnitID.Text.ToString, "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "修复异常", "修复异常", LoginName, StartTime, Format(DateAndTime.Now, "yyyy-MM-dd HH:mm:ss"), Department)
                            Else
                                MsgBox("异常流程状态修复未成功！", MsgBoxStyle.Information, "提示")
                            End If
                        Else
                            ' Nothing is written in this branch. The tags agree and the stage is
                            ' 13 or higher.
                            MsgBox("没有发现异常流程状态！", MsgBoxStyle.Information, "提示")

                        End If
                        Return
                    End If


                End If

            End If
        Catch ex As Exception
            ' The cursor is reset in case a caller set a wait cursor before the failure.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Only operators with Limits_Pz set may run this. The check comes before the confirmation
    ''' prompt, so other users never see that prompt.
    ''' </summary>
    Private Sub ContexMenu_ClearFlowState_Click(sender As Object, e As RoutedEventArgs) Handles ContexMenu_ClearFlowState.Click
        Try
            If Limits_Pz = False Then
                MsgBox("该功能必须由具备批准权限的操作员进行操作！", MsgBoxStyle.Information, "提示")
                Return
            End If
            Dim result As MsgBoxResult
            Dim haveMessage As Boolean = True
            ' The prompt's answer is kept in result. Any answer other than Yes ends the handler
            ' without changes.
            result = MsgBox("该功能适用于因异常原因导致报告当前状态异常，无法返回上一个业务流程的情况下使用，确定执行此操作吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示")
            If result = MsgBoxResult.Yes Then
                DaSet = New DataSet
                ' Deletes every pending (isprocess '0') flow record for the report, whatever their
                ' number. The sync handler deletes them only when more than one exists.
                the_svc.EXE_SQL_CAL("", "delete from Public_FlowRecord where reportnumber='" & Label_Serialnumber.Content & "'" & " and " & "isprocess=" & "'" & "0" & "'" & global_sql, txtMsg, txtAffectRows, haveMessage, False, haveMessage, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                ' Only the on-screen status boxes are reset here. The labels Label_state and
                ' Label77 keep their current text.
                TextBox_CurrentStatus.Text = ""
                TextBox_CurrentStatusTag.Text = "0"
                TextBox_Operator.Text = ""

                ' Writes the report's basic information fields back from the page's text boxes,
                ' keyed by SerialNumber.
                the_svc.EXE_SQL_CAL("", "update FLDQJC_BasicInformation set " & _
                "Province='" & TextBox_Province.Text & "'," & _
                "City='" & TextBox_City.Text & "'," & _
                "TextBox_District='" & TextBox_District.Text & "'," & _
                "SiteAddress='" & TextBox_SiteAddress.Text & "'," & _
                "CarType='" & TextBox_CarType.Text & "'," & _
                "BrandType='" & TextBox_BrandType.Text & "'," & _
                "ProductName='" & TextBox_ProductName.Text & "'," & _
                 "RegistryDate='" & TextBox_RegistryDate.Text & "'," & _
                 "VehicleCode='" & TextBox_VehicleCode.Text & "'," & _
                "FullyMass='" & TextBox_FullyMass.Text & "'," & _
                  "GeneralMass='" & TextBox_GeneralMass.Text & "'," & _
                 "Environment='" & TextBox_Environment.Text & "'," & _
                 "LightningFrequency='" & TextBox_LightningFrequency.Text & "'," & _
                 "ProtectionGrade='" & TextBox_ProtectionGrade.Text & "'," & _
                  "DetectionCycle='" & TextBox_DetectionCycle.Text & "'," & _
                 "Scale='" & TextBox_Scale.Text & "'," & _
                 "LPZ='" & TextBox1.Text & "'," & _
                "SiteProduct='" & TextBox_TestNature1.Text & "'," & _
                "TotalFloor='" & TextBox_TotalFloor.Text & "'," & _
                "TheFloor='" & TextBox_TheFloor.Text & "'," & _
                "JF_MJ='" & TextBox_JF_Scale.Text & "'," & _
                 "SiteClass='" & TextBox_SiteClass.Text & "'," & _
                 "SiteGPS_N='" & TextBox_SiteGPS_N.Text & "'," & _
                "SiteGPS_E='" & TextBox_SiteGPS_E.Text & "'," & _
                "SiteGPS_H='" & TextBox_SiteGPS_H.Text & "'," & _
                  "BrContactPerson='" & TextBox_BrContactPerson.Text & "'," & _
                 "BrContactPerson_TEL='" & TextBox_BrContactPerson_TEL.Text & "'," & _
                 "BrContactPerson_TEL1='" & TextBox_BrContactPerson_TEL1.Text & "'," & _
                 "BrSafetyOfficer='" & TextBox_BrSafetyOfficer.Text & "'," & _
                "BrSafetyOfficer_TEL='" & TextBox_BrSafetyOfficer_TEL.Text & "'," & _
                 "BrSafetyOfficer_TEL1='" & TextBox_BrSafetyOfficer_TEL1.Text & "'," & _
                "TestDate='" & TextBox_TestDate.Text & "'," & _
                "ValidDate='" & TextBox_Validdate.Text & "'," & _
                 "TestNature='" & TextBox_TestNature.Text & "'," & _
                 "TestResult='" & TextBox_TestResult.Text & "'," & _
                 "TestCost_Account='" & TextBox_Account.Text & "'," & _
                 "DangerNotice='" & TextBox_DangerNotice.Text & "'," & _
               "FJ_number='" & TextBox_FJ_number.Text & "'," & _
               "LastRecheckDate='" & TextBox_LastRecheckDate.Text & "'," & _
               "WeatherState='" & TextBox_WeatherState.Text & "'," & _
               "SoilState='" & TextBox_SoilState.Text & "'," & _
               "SoilResistivity='" & TextBox34.Text & "'," & _
               "TestCondition='" & TextBox_TestCondition.Text & "'," & _
               "TestBasis='" & TextBox_TestBasis.Text & "'," & _
               "TestEquipment='" & TextBox_TestEquipment.Text & "'," & _
               "TestPeroration='" & TextBox_TestPeroration.Text & "'," & _
                "Jianyi='" & TextBox_Jianyi.Text & "'," & _
               "Notes='" & TextBox_Notes.Text & "'," & _
               "TestPopedom='" & TextBox_TestPopedom.Text & "'," & _
               "TestHead='" & TextBox_TestHead.Text & "'," & _
               "TestPerson='" & TextBox_TestPerson.Text & "'," & _
               "TestHead='" & TextBox10.Text & "'" & _
               "' where SerialNumber='" + Label_Serialnumber.Content + "'" + global_sql, txtMsg, txtAffectRows, haveMessage, False, haveMessage, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                ' The message tells the user to log in as the task creator and submit again, which
                ' starts the workflow at its first step.
                MsgBox("发现错误已经修复，请以任务创建者身份进行登录，然后点击提交按钮，该任务将进入业务流程的第一个环节！", MsgBoxStyle.Information, "提示")

                ' The action name passed here differs from the one used by the sync handler, so
                ' the log tells the two operations apart.
                OperationLog(TextBox_SiteYearID.Text.ToString, TextBox_UnitName.Text, TextBox_UnitID.Text.ToString, "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "清除流程", "删除未处理的流程", LoginName, StartTime, Format(DateAndTime.Now, "yyyy-MM-dd HH:mm:ss"), Department)
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Return
        End Try

    End Sub

    ''' <summary>
    ''' Copies the current report's item ID, unit ID, serial number and status tag into the shared
    ''' Flow_* values. The mode "查看审批过程" and a start time are set alongside them.
    ''' </summary>
    Private Sub Button_FlowView_Click(sender As Object, e As RoutedEventArgs) Handles Button_FlowView.Click
        Try
            Flow_LoadType = "查看审批过程"
            Flow_ItemID = TextBox_SiteYearID.Text
            Flow_UnitID = TextBox_UnitID.Text
            Flow_ReportNumber = Label_Serialnumber.Content
            Flow_CurrentStatusTag = TextBox_CurrentStatusTag.Text
            Flow_StartTime = Format(DateAndTime.Now, "yyyy-MM-dd HH:mm:ss")
            ' An empty tag or serial number after trimming blocks the window; for example, a tag
            ' of "  " trims to length 0. Or evaluates both sides, and both are plain length
            ' checks.
            If Len(Trim(Flow_CurrentStatusTag)) = 0 Or Len(Trim(Flow_ReportNumber)) = 0 Then
                MsgBox("该任务业务流程出现异常，请点击<提交按钮>修复异常！", MsgBoxStyle.Information, "提示")
                Return
            End If

            Dim approvalFlowWindow As New Window_ApprovalFlow
            ' The window receives this page as _ParentWindow and is kept Topmost so it stays above
            ' the page.
            approvalFlowWindow._ParentWindow = Me
            approvalFlowWindow.Topmost = True
            ' Show is used instead of ShowDialog, so the handler returns at once and the page
            ' stays usable while the window is open.
            approvalFlowWindow.Show()
        Catch ex As Exception
            ' Any failure while building or showing the window lands here, is shown with
            ' SoftWare_Name as the caption, and leaves the page as it was.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Return
        End Try
    End Sub

End Class
