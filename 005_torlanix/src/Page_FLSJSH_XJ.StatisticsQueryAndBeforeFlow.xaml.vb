Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Windows.Controls.Primitives

Imports TxtReaderDemo.SysNet40TXTextControl
Imports System.IO
Imports System.Windows.Markup
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Effects
Imports System.Management

Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page

#Region "变量声明"

#End Region

#Region "控件"
#End Region

#Region "项目查询"

    ''' <summary>
    ''' Copies the date picked in the calendar into the start text box as yyyy-MM-dd text. The query
    ''' reads that text box, not the picker, so the box must be filled before the search runs.
    ''' </summary>
    Private Sub DatePicker_State_DateTime_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_State_DateTime.CalendarClosed

        Try
            ' Blank or whitespace-only picker text leaves the text box unchanged. Text that CDate
            ' cannot parse throws and is reported by the handler below.
            If Len(Trim(DatePicker_State_DateTime.Text)) > 0 Then
                TextBox_State_DateTime.Text = Format(CDate(DatePicker_State_DateTime.Text), "yyyy-MM-dd")
                TextBox_State_DateTime.Focus()
            End If
        Catch ex As Exception
            ' The cursor is reset before the message box so it does not stay a wait cursor after
            ' the error.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Does the same for the end date: the picked date becomes yyyy-MM-dd text in the end text box,
    ''' which sets the upper bound of the search.
    ''' </summary>
    Private Sub DatePicker_End_DateTime_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_End_DateTime.CalendarClosed

        Try
            If Len(Trim(DatePicker_End_DateTime.Text)) > 0 Then
                TextBox_End_DateTime.Text = Format(CDate(DatePicker_End_DateTime.Text), "yyyy-MM-dd")
                TextBox_End_DateTime.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub


    ''' <summary>
    ''' Each checked statistics radio button runs the same filtered query and picks a report file.
    ''' The result goes into c_ds7, but it is bound to the viewer only when the histogram option is
    ''' also checked.
    ''' </summary>
    Private Sub Button_SJPJ_Find_Click(sender As Object, e As RoutedEventArgs) Handles Button_SJPJ_Find.Click

        Try


            ' The four queries filter on the same unit code, report type, licence and inclusive
            ' FillInDate range. Only the grouping parentheses differ, and they do not change the
            ' meaning. If none is checked, c_ds7 keeps whatever it held from an earlier search.
            If RadioButton_SJSH_BGTJ.IsChecked = True Then
                ' Both date bounds are inclusive and come straight from the text boxes. Their
                ' quotes are doubled, and global_sql is appended after all the filters.
                c_ds7 = the_svc.EXE_SQL_CAL("", "Select * From View_FLSJPJ_Item Where DetectionUnit_Code='" & SqlLiteral(DetectionUnit_Code) & "' and ProjctNature='" & SqlLiteral(ReportTypeName) & "' and (FillInDate >='" & TextBox_State_DateTime.Text.ToString.Replace("'", "''") & "' and FillInDate <= '" & TextBox_End_DateTime.Text.ToString.Replace("'", "''") & "') and LicenseNumber='" & SqlLiteral(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            End If

            If RadioButton_SJSH_QSFL.IsChecked = True Then
                c_ds7 = the_svc.EXE_SQL_CAL("", "Select * From View_FLSJPJ_Item Where DetectionUnit_Code='" & SqlLiteral(DetectionUnit_Code) & "' and ProjctNature='" & SqlLiteral(ReportTypeName) & "' and FillInDate >='" & TextBox_State_DateTime.Text.ToString.Replace("'", "''") & "' and FillInDate <= '" & TextBox_End_DateTime.Text.ToString.Replace("'", "''") & "' and LicenseNumber='" & SqlLiteral(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            End If

            If RadioButton_SJSH_XZ.IsChecked = True Then
                c_ds7 = the_svc.EXE_SQL_CAL("", "Select * From View_FLSJPJ_Item Where DetectionUnit_Code='" & SqlLiteral(DetectionUnit_Code) & "' and ProjctNature='" & SqlLiteral(ReportTypeName) & "' and FillInDate >='" & TextBox_State_DateTime.Text.ToString.Replace("'", "''") & "' and FillInDate <='" & TextBox_End_DateTime.Text.ToString.Replace("'", "''") & "' and LicenseNumber='" & SqlLiteral(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            End If

            If RadioButton_SJSH_SHRY.IsChecked = True Then
                c_ds7 = the_svc.EXE_SQL_CAL("", "Select * From View_FLSJPJ_Item Where DetectionUnit_Code='" & SqlLiteral(DetectionUnit_Code) & "' and ProjctNature='" & SqlLiteral(ReportTypeName) & "' and FillInDate >='" & TextBox_State_DateTime.Text.ToString.Replace("'", "''") & "' and FillInDate <='" & TextBox_End_DateTime.Text.ToString.Replace("'", "''") & "' and LicenseNumber='" & SqlLiteral(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            End If


            If RadioButton_SJSH_BGTJ.IsChecked = True Then
                ' The path is built from the process's current working directory, not the
                ' executable's folder. If the working directory changes, the report file is not
                ' found.
                Me.ReportViewer3.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory & "\Report\Report_FLSJPJ_BGTJ_TJT.rdlc"
            End If

            If RadioButton_SJSH_QSFL.IsChecked = True Then
                Me.ReportViewer3.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory & "\Report\Report_FLSJPJ_QSFL_TJT.rdlc"
                TabItem1.Focus()
            End If

            If RadioButton_SJSH_XZ.IsChecked = True Then
                Me.ReportViewer3.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory & "\Report\Report_FLSJPJ_XZ_TJT.rdlc"
                TabItem1.Focus()
            End If

            If RadioButton_SJSH_SHRY.IsChecked = True Then
                Me.ReportViewer3.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory & "\Report\Report_FLSJPJ_SHRY_TJT.rdlc"
                TabItem1.Focus()
            End If

            ' Print layout and page-width zoom are applied on every search, whether or not the
            ' data is rebound below.
            Me.ReportViewer3.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.PrintLayout)
            Me.ReportViewer3.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.PageWidth

            ' The data source is replaced and the report refreshed only in this branch. Otherwise
            ' the new report path and display settings are set without a refresh here.
            If RadioButton_SJSH_Histogram.IsChecked = True Then
                Me.ReportViewer3.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.PageWidth
                ' Clearing first keeps a single source named DataSet1. That name must match the
                ' data set declared inside each rdlc file.
                Me.ReportViewer3.LocalReport.DataSources.Clear()
                ' If no search has ever filled c_ds7, this throws and the error message is shown.
                Me.ReportViewer3.LocalReport.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("DataSet1", c_ds7.Tables(0)))
                Me.ReportViewer3.RefreshReport()
            End If


        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

#End Region

#Region "审核"


    ''' <summary>
    ''' Puts the audit panel into edit mode. It enables the audit buttons, the page resource keyed
    ''' "good" and the content grid. The CType throws if that resource is missing or is not a
    ''' Button.
    ''' </summary>
    Private Sub Button_SH_Edit_Click(sender As Object, e As RoutedEventArgs) Handles Button_SH_Edit.Click
        Dim button_flowSubmit As Button

        Try

            Is_Edit(WrapPanel_SH, True)
            SH_Button_IsEnable(True)
            button_flowSubmit = CType(Me.Resources.Item("good"), Button)
            button_flowSubmit.IsEnabled = True
            SJSH_tblContentDataGrid.IsReadOnly = False

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    Private Sub Button_SH_Cancel_Click(sender As Object, e As RoutedEventArgs) Handles Button_SH_Cancel.Click

        Try
            ' Cancel only relocks the panel. It leaves the buttons, the "good" resource and the
            ' grid's read-only state as Edit set them.
            Is_Edit(WrapPanel_SH, False)


        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

#End Region

#Region "申请表"

    Private Sub Button_SQB_Click(sender As Object, e As RoutedEventArgs) Handles Button_SQB.Click

        Try
            ' Opens the application form document from the working directory with whatever program
            ' the shell associates with .doc files. A missing file or handler is reported below.
            System.Diagnostics.Process.Start(Directory.GetCurrentDirectory() & "\Report_XCJL\最新防雷技术评价申请表.doc")

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

#End Region

#Region "电子流程"

    ''' <summary>
    ''' Records a returned-for-redo step in the flow. It works out the next status tag, loads that
    ''' status's flow settings, inserts a new Public_FlowRecord row, and only on success updates the
    ''' processed flow and the basic information.
    ''' </summary>
    Private Sub SubmitBeforeFlow(ByVal StatusTag As Integer)

        Try


            '步骤1：更新当前并取得下一状态

            If StatusTag Mod 2 = 1 Then ''如果当前状态为单数，则下一状态为双数，下一状态操作人为定检单位
                ' An odd tag moves on to the next even one, and an even tag stays as it is. For
                ' example, 3 becomes 4 and 4 stays 4.
                Flow_CurrentStatusTag = StatusTag + 1
            Else
                '否则下一状态操作人为审核者，不需要进行CurrentStatusTag加1
                Flow_CurrentStatusTag = StatusTag
            End If

            ' This must run after the tag is set, because it loads the flow settings for
            ' Flow_CurrentStatusTag.
            ExtractFlowStatus("设计评价", Limits_ReportType, "报告管理", Flow_CurrentStatusTag)

            WriteFlowVariable()

            ' The department variables are overwritten with ready-made SQL fragments, either NULL
            ' or a quoted literal. They are spliced into the insert without extra quotes, and any
            ' later reader of these variables sees the quoted form.
            If Len(Trim(Flow_DepartmentID)) = 0 Then
                Flow_DepartmentID = "NULL"
            Else
                Flow_DepartmentID = "'" & SqlLiteral(Flow_DepartmentID.ToString) & "'"
            End If

            If Len(Trim(Flow_Department)) = 0 Then
                Flow_Department = "NULL"
            Else
                Flow_Department = "'" & SqlLiteral(Flow_Department) & "'"
            End If


            '步骤2：插入到下一状态记录中

            strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, CreateTime,FlowID,ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType,BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, CurrentStatus,NextStatus,FlowSource,OperationContent,TimeLimit,TimeOutTag,DelayLimit,TimeConsumption,RemainingTime,RemainingProgress,FlowName_Blame,Operator,StartTime,StopTime,Submittime,submitter,DepartmentID, DepartmentName, EmergencyDegree, HandlerType, ProcessDepartmentID, ProcessDepartment,handler,IsProcess,Approvalopinion,Notes,Manager,Computer,ComputerSerialNumber,DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) VALUES ('" &
            Guid.NewGuid.ToString &
            "','" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "','" & SqlLiteral(Flow_FlowId.ToString) & "','" & SqlLiteral(Flow_ItemID) & "','" & SqlLiteral(Flow_UnitID) & "','" & SqlLiteral(Flow_ReportNumber) & "','" & SqlLiteral(Flow_BusinessType) & "','" & SqlLiteral(Flow_BusinessSubType) & "','" & SqlLiteral(Flow_BusinessSubType1) & "','" & SqlLiteral(Flow_ItemStages) & "','" & SqlLiteral(Flow_FlowName) & "','" & SqlLiteral(Flow_CurrentStatusTag) & "','" & SqlLiteral(Flow_CurrentStatus) & "','" & SqlLiteral(Flow_NextStatus) & "','" & SqlLiteral(Flow_FlowSource) & "','" &
                "返回重办" &
            "','" & SqlLiteral(Flow_TimeLimit) &
            "','" & "0" &
            "','" & SqlLiteral(Flow_DelayLimit) &
            "','" & "0" &
            "','" & SqlLiteral(Flow_RemainingTime) &
            "','" & SqlLiteral(Flow_RemainingProgress) &
            "','" & SqlLiteral(Flow_FlowNameBlame) & "','" & SqlLiteral(LoginName) &
            "','" & Format(Now(), "yyyy-MM-dd HH:mm:ss") &
            "',NULL,NULL,'未知','" &
            SqlLiteral(DepartmentID.ToString) &
            "','" & SqlLiteral(Department) &
            "','" & SqlLiteral(Flow_EmergencyDegree) &
            "','" & "个人" & "'," & Flow_DepartmentID & "," & Flow_Department & ",'" &
            SqlLiteral(Flow_Handler) &
            "','" & "0" &
            "','" & Replace(Flow_ApprovalOpinion, "'", "''") &
            "','" & Replace(Flow_Notes, "'", "''") &
            "','" & SqlLiteral(Flow_Manager) &
            "','" & SqlLiteral(Environment.MachineName) &
            "','" & SqlLiteral(GetCpuID()) &
            "','" & SqlLiteral(DetectionUnit_Code) &
            "','" & SqlLiteral(DetectionUnit) &
            "','" & "0" &
            "',null,null,null,null" &
            ",'" & SqlLiteral(LicenseNumber) & "')"

            ' The return value is ignored. The outcome is judged only from txtMsg, which is tested
            ' straight after.
            the_svc.EXE_SQL_CAL("", strSQL_Insert, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            '步骤3：更新业务流状态，传递流转状态
            Select Case txtMsg
                ' Success is recognised only by this exact message text. Any other text, including
                ' an empty one, counts as failure and skips steps 3 and 4.
                Case "执行成功！"
                    ' Passes the status tag and item number taken from the text boxes, not the
                    ' computed Flow_CurrentStatusTag.
                    UpdateProessedFlow(TextBox_CurrentStatusTag.Text, TextBox_ItemNO.Text)

                    '步骤4：更新检测设备信息
                    UpdateBasicInfo_Flow()

                Case Else
                    Me.Cursor = Cursors.Arrow
                    MsgBox("提交流程状态时出现错误，错误代码：" & txtMsg, MsgBoxStyle.Critical, SoftWare_Name)
            End Select

        Catch ex As Exception
            ' An exception in steps 3 or 4 also lands here, after the insert has already been
            ' sent.
            Me.Cursor = Cursors.Arrow
            MsgBox("提交流程状态时出现错误，错误代码：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)


        End Try


    End Sub

    ''' <summary>
    ''' Turns any value into text and doubles each single quote so it can sit inside a quoted SQL
    ''' literal. For example, a'b becomes a''b. The enclosing quotes are not added.
    ''' </summary>
    Private Shared Function SqlLiteral(ByVal value As Object) As String
        Return Replace(CStr(value), "'", "''")
    End Function

#End Region


End Class
