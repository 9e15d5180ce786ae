' Handles barcode repair, test-item template loading, tab switching and approval-flow submission
' for an inspection-report page. The barcode handler builds a code from the serial number and
' report type, renders it to JPEG bytes and stores them in FLYSJC_BasicInformation through
' the_svc.EXE_SQL_CAL, the same service the radio buttons use to fill the template grid.
' Submission and flow viewing copy the page's text boxes into shared Flow_* variables before
' opening Window_ApprovalFlow. Submission then branches on Flow_OperateType to advance or return
' the task, write an operation log and refresh the to-do tree.
Imports System.Windows.Controls
Imports System.Windows
Imports System.IO

Imports System.Data.SqlClient
Imports Microsoft.Reporting.WinForms
Imports torlanix.ReportFLGL
Imports System.Windows.Markup

Partial Public Class Page_FLYSJC_XJZH
    Inherits System.Windows.Controls.Page


    ''' <summary>
    ''' Regenerates the barcode image for the current serial number and overwrites BarCodeImage on
    ''' the matching row. Any failure, including a serial too short to slice, is caught and reported
    ''' in a message box.
    ''' </summary>
    Private Sub Menu_BarCodeRepair_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Menu_BarCodeRepair.Click
        Try
            Dim bmpBarCode As System.Drawing.Bitmap   '生成临时条码
            Dim Objstream As MemoryStream
            Dim imgDatat() As Byte
            Me.Cursor = Input.Cursors.Wait
            ' Maps the report type to a two-digit code. A type matching none of the three cases
            ' leaves strReporttype with whatever value it already held.
            Select Case ReportType
                Case "新建工程综合验收"
                    strReporttype = "01"
                Case "专项防雷工程验收"
                    strReporttype = "02"
                Case "建筑塔吊"
                    strReporttype = "03"
            End Select
            ' The code is "Y", then four characters starting at index 2 of the serial, then the
            ' type code, then the serial's last six characters. For serial "FL2024000123" with
            ' type "新建工程综合验收" this gives "Y" + "2024" + "01" + "000123" = "Y202401000123". The
            ' serial needs at least six characters or Substring throws.
            strBarCode = "Y" + TextBox_serinumber.Text.Substring(2, 4) + strReporttype + TextBox_serinumber.Text.Substring(Len(TextBox_serinumber.Text) - 6, 6)
            bmpBarCode = code39.CreateBarCode(strBarCode, strBarCode, strBarCode, 0, 0)
            Using bmpBarCode
                Objstream = New MemoryStream
                Using Objstream
                    bmpBarCode.Save(Objstream, System.Drawing.Imaging.ImageFormat.Jpeg)
                    Objstream.Position = 0
                    ' VB arrays take an upper bound, so Length - 1 sizes the buffer to exactly the
                    ' JPEG's byte count. Position was reset to 0 so that Read starts from the
                    ' first byte.
                    ReDim imgDatat(Objstream.Length - 1)
                    Objstream.Read(imgDatat, 0, Objstream.Length)
                    Objstream.Flush()
                End Using
            End Using
            ' The image bytes go in as the @imgDataT parameter, while the serial is embedded in
            ' the SQL text with single quotes doubled. global_sql is appended after the WHERE
            ' clause.
            the_svc.EXE_SQL_CAL("", "Update FLYSJC_BasicInformation Set BarCodeImage=@imgDataT Where SerialNumber='" & TextBox_serinumber.Text.ToString.Replace("'", "''") & "'" & global_sql, _
                               txtMsg, txtAffectRows, sp, sp, sp, imgDatat, Province, DetectionUnit, LicenseNumber, sp1, True)
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("条码修复成功！", MsgBoxStyle.Information, "提示")
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误代码：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the template grid with rows whose ProfessionTypeName is '专业外部'. It binds the
    ''' DefaultView of the first returned table.
    ''' </summary>
    Private Sub RadioButton_TestItem_WB_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_TestItem_WB.Click
        Try
            Dim arrAddress As DataSet
            arrAddress = the_svc.EXE_SQL_CAL("", "Select * From TempLate_FLYSJC_ZXZH Where ProfessionTypeName='专业外部'" & global_sql, _
                                             txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            TempLate_FLYSJC_DataGrid.ItemsSource = arrAddress.Tables(0).DefaultView
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Same load as the other template buttons, filtered on ProfessionTypeName '全部'.
    ''' </summary>
    Private Sub RadioButton_TestItemInput_template_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_TestItemInput_template.Click
        Try
            Dim arrAddress As DataSet
            arrAddress = the_svc.EXE_SQL_CAL("", "Select * From TempLate_FLYSJC_ZXZH Where ProfessionTypeName='全部'" & global_sql, _
                                             txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            TempLate_FLYSJC_DataGrid.ItemsSource = arrAddress.Tables(0).DefaultView
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Same load as the other template buttons, filtered on ProfessionTypeName '专业内部'.
    ''' </summary>
    Private Sub RadioButton_TestItem_NB_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_TestItem_NB.Click
        Try
            Dim arrAddress As DataSet
            arrAddress = the_svc.EXE_SQL_CAL("", "Select * From TempLate_FLYSJC_ZXZH Where ProfessionTypeName='专业内部'" & global_sql, _
                                             txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            TempLate_FLYSJC_DataGrid.ItemsSource = arrAddress.Tables(0).DefaultView
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' SelectionChanged is a routed event, so this handler also runs when selection changes in
    ''' child selectors bubble up. Once the input tab is no longer selected, it is hidden and the
    ''' edit tab is shown in its place, so the user cannot return to the input tab from here.
    ''' </summary>
    Private Sub TabControl1_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles TabControl1.SelectionChanged
        Try
            If TabItem_TestItemInput.IsSelected = False Then
                TabItem_TestItemInput.Visibility = Windows.Visibility.Collapsed
                TabItem_TestItemEdit.Visibility = Windows.Visibility.Visible
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Validates the three tester fields in order and focuses the first empty one. It then takes
    ''' one of three paths based on the status tag: enter the flow, view a finished task's history,
    ''' or submit through the approval dialog.
    ''' </summary>
    Private Sub Button_Submit_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Button_Submit.Click
        If TextBox_TestPopedom.Text = "" Then
            MsgBox("检测部门(所)不能为空！", MsgBoxStyle.Information, "提示")
            TextBox_TestPopedom.Focus()
            Return
        End If
        If TextBox_TestHead.Text = "" Then
            MsgBox("检测所长不能为空！", MsgBoxStyle.Information, "提示")
            TextBox_TestHead.Focus()
            Return
        End If
        If TextBox_TestPerson.Text = "" Then
            MsgBox("检测员不能为空！", MsgBoxStyle.Information, "提示")
            TextBox_TestPerson.Focus()
            Return
        End If
        Try
            Dim bar As Class_Progress = New Class_Progress("请稍后", "正在提交业务流程...", 15)
            Me.Cursor = Input.Cursors.Wait
            ' StartTime is captured before any dialog opens, so each operation log spans from the
            ' click to the moment the log is written.
            StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
            ' An empty or "0" status means the task never entered the flow. Yes starts it at step
            ' 1 via SubmitNextFlow("1", 1). Both answers then clear state and return without
            ' reaching the numeric comparisons below.
            If TextBox_CurrentStatusTag.Text = "" Or TextBox_CurrentStatusTag.Text = "0" Then '文本框出现异常时
                Select Case MsgBox("因兼容性问题该任务没有进入业务审批流程，提交后将进入审批流程的<数据整理>环节，确认吗？", vbYesNo + MsgBoxStyle.Question, "提示")
                    Case MsgBoxResult.Yes
                        '将工程编号、报告编号写入工序日志
                        Flow_StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
                        SubmitNextFlow("1", 1) '数据整理
                        OperationLog(TextBox_ItemID.Text.ToString, TextBox_UnitName.Text, TextBox_SubprojectID.Text.ToString, "FLYSJC_BasicInformation", "FLYSJC_BasicInformation", _
                                     "验收检测", "报告管理", ReportType, "进入流程", "数据整理中", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                    Case Else
                End Select
                Me.Cursor = Input.Cursors.Arrow
                Call ClearVariable()
                Return
            End If
            ' These comparisons convert the text to a number. Non-numeric text therefore throws,
            ' and the outer Catch reports it.
            If TextBox_CurrentStatusTag.Text >= 13 And Label5.Content = "已办结" And Limits_Pz = False Then '状态大于13表示任务已办结
                Select Case MsgBox("该任务已经办结，单击确定查看该任务审批流程历史记录！", vbOKCancel + vbInformation, "提示")
                    Case vbOK '查看审批流程
                        Flow_ItemID = TextBox_ItemID.Text
                        Flow_UnitID = TextBox_SubprojectID.Text
                        Flow_ReportNumber = TextBox_serinumber.Text
                        Flow_CurrentStatusTag = TextBox_CurrentStatusTag.Text
                        Flow_LoadType = "查看审批过程"
                        ' The history dialog is modal, so ClearVariable runs only after the user
                        ' closes it.
                        Dim Dialog_View_ApprovalFlow As Window_ApprovalFlow = New Window_ApprovalFlow
                        Dialog_View_ApprovalFlow.Topmost = True
                        Dialog_View_ApprovalFlow.ShowDialog()
                        Me.Cursor = Input.Cursors.Arrow
                        Call ClearVariable()
                        Return
                    Case Else
                End Select
            End If
            ' A status of 13 marked 已办结 reaches submission only with Limits_Pz, so a cancelled
            ' history view submits nothing. A status above 13 marked 已办结 never reaches submission.
            If TextBox_CurrentStatusTag.Text < 13 Or (TextBox_CurrentStatusTag.Text <= 13 And Limits_Pz) Or (TextBox_CurrentStatusTag.Text >= 13 And Label5.Content <> "已办结") Then '状态小于13任务正在进行中的
                Flow_LoadType = "提交任务"
                Flow_ItemID = TextBox_ItemID.Text
                Flow_UnitID = TextBox_SubprojectID.Text
                Flow_ReportNumber = TextBox_serinumber.Text
                Flow_CurrentStatusTag = TextBox_CurrentStatusTag.Text
                Flow_StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
                ' The Flow_* values are assigned before the dialog is created and shown modally.
                ' The branch below then reads Flow_OperateType as it stands after the dialog
                ' closes.
                Dim Dialog_Submit_ApprovalFlow As Window_ApprovalFlow = New Window_ApprovalFlow
                Dialog_Submit_ApprovalFlow._ParentWindow = Me
                Dialog_Submit_ApprovalFlow.ShowDialog()
                Me.Cursor = Input.Cursors.Wait
                ' Approval advances the task with SubmitNextFlow("2", current status), and
                ' rejection steps it back with SubmitBeforeFlow. Each branch writes the log with
                ' Flow_CurrentStatus and refreshes the to-do tree. The Finally blocks stop the
                ' progress bar even when a step throws, before the outer Catch shows the error.
                Select Case Flow_OperateType
                    Case "审批通过"
                        '这里写审批通过的流程
                        bar.Start()
                        Try
                            '将工程编号、报告编号写入工序日志
                            SubmitNextFlow("2", TextBox_CurrentStatusTag.Text) '修改报告
                            OperationLog(TextBox_ItemID.Text.ToString, TextBox_UnitName.Text, TextBox_SubprojectID.Text.ToString, "FLYSJC_BasicInformation", "FLYSJC_BasicInformation", _
                                         "验收检测", "报告管理", ReportType, "提交流程", Flow_CurrentStatus, LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                            Call refresh_todo() '刷新待办任务树->点工序树结点触发civiltreeview_mapsearch过程
                        Finally
                            bar.Sstop()
                        End Try
                    Case "审批未通过"
                        bar.Start()
                        Try
                            '将工程编号、报告编号写入工序日志
                            SubmitBeforeFlow(Flow_CurrentStatusTag)
                            OperationLog(TextBox_ItemID.Text.ToString, TextBox_UnitName.Text, TextBox_SubprojectID.Text.ToString, "FLYSJC_BasicInformation", "FLYSJC_BasicInformation", _
                                         "验收检测", "报告管理", ReportType, "提交流程", Flow_CurrentStatus, LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                            Call refresh_todo() '刷新待办任务树->点工序树结点触发civiltreeview_mapsearch过程
                        Finally
                            bar.Sstop()
                        End Try
                    ' Leaving without a decision exits early. This skips the reset and
                    ' ClearVariable below.
                    Case "未审批"
                        Me.Cursor = Input.Cursors.Arrow
                        Exit Sub
                End Select
                ' Resetting the decision keeps a later submit from acting on this one's result if
                ' its dialog closes without a choice.
                Flow_OperateType = "未审批"
                Call ClearVariable()
            End If
            Me.Cursor = Input.Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("提交流程状态时出现错误，错误代码：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the approval history non-modally and topmost, reusing the same shared Flow_* variables
    ''' as submission. It refuses when the status tag or report number is blank after trimming, and
    ''' directs the user to the submit button instead.
    ''' </summary>
    Private Sub Button_FlowView_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Button_FlowView.Click
        Try
            Flow_LoadType = "查看审批过程"
            Flow_ItemID = TextBox_ItemID.Text
            Flow_UnitID = TextBox_SubprojectID.Text
            Flow_ReportNumber = TextBox_serinumber.Text
            Flow_CurrentStatusTag = TextBox_CurrentStatusTag.Text
            Flow_StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")

            If Len(Trim(Flow_CurrentStatusTag)) = 0 Or Len(Trim(Flow_ReportNumber)) = 0 Then
                MsgBox("该任务业务流程出现异常，请点击<提交按钮>修复异常！", MsgBoxStyle.Information, "提示")
                Exit Sub
            Else
                Dim Dialog_Submit_ApprovalFlow As Window_ApprovalFlow = New Window_ApprovalFlow
                Dialog_Submit_ApprovalFlow._ParentWindow = Me
                Dialog_Submit_ApprovalFlow.Topmost = True
                Dialog_Submit_ApprovalFlow.Show()
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
End Class
