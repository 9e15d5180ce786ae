' Loads the hidden-danger tab, fills in recheck dates from a popup, previews the RDLC report for
' the serial number in TextBox_serinumber, switches the form's buttons and allocates serial
' numbers. Clicking the hidden-danger tab loads its two grids once, guarded by the_times_hiden.
' Selecting tab index 4 runs Load_Report, which fills the shared fields c_ds, c_ds1, c_ds3 and
' c_ds4; SubReportProcessingEH later reads them, so Load_Report must run first. The radio buttons
' only change stamp parameters on a report that is already loaded. SerialNumber_Create must be
' called with "1" before "2", because "2" writes back the SerialNumber_save that "1" computed.
Imports System.Data
Imports System.Data.OleDb
Imports C1.WPF.DataGrid
Imports C1.WPF
Imports System.Printing
Imports System.Windows
Imports System.Windows.Input
Imports Microsoft.Reporting.WinForms
Partial Public Class Page_FLYSJC_XJZH
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Only the column at display position 3 opens the popup, and the picked value is always
    ''' written to the RecheckDate field whatever that column's header is. DisplayIndex is the
    ''' on-screen position, so reordering the columns changes which column triggers it.
    ''' </summary>
    Private Sub FLYSJC_TestHiddenDangerDataGrid_BeginningEdit(sender As Object, e As System.Windows.Controls.DataGridBeginningEditEventArgs) Handles FLYSJC_TestHiddenDangerDataGrid.BeginningEdit
        Try
            Dim index_select As Integer = FLYSJC_TestHiddenDangerDataGrid.SelectedIndex
            Dim the_flag As Integer = 0
            Dim column_index As Integer = e.Column.DisplayIndex
            Dim row_index As Integer = e.Row.GetIndex
            Dim column_name As String = ""
            column_name = "RecheckDate"
            If column_index = 3 Then
                Dim the_point As New System.Drawing.Point
                ' The cursor's screen position becomes the popup's top-left corner, so it opens
                ' where the user clicked.
                GetCursorPos(the_point)
                Dim searchWindow = New Fast_window_SJSH(2)
                searchWindow.Title = e.Column.Header
                searchWindow.Left = the_point.X
                searchWindow.Top = the_point.Y
                searchWindow.ShowDialog()
                ' confire is read from the type, not from the instance, so it is set back to 0
                ' here; a 1 left over would make a later pass accept the_value again.
                If Fast_window_SJSH.confire = 1 Then
                    ' e.Row.Item is the row's bound object, indexed late-bound by field name.
                    e.Row.Item(column_name) = Fast_window_SJSH.the_value
                    Fast_window_SJSH.confire = 0
                End If
            End If
        Catch ex As Exception
            MsgBox("在FLYSJC_TestHiddenDangerDataGrid_BeginningEdit过程中出现错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Loads the hidden-danger tab once: the_times_hiden works as a loaded flag. The read-only
    ''' lists come from the service. The editable grid is filled through adapter_yh, which is paired
    ''' with a command builder, so the adapter can later write grid edits back to
    ''' FLYSJC_TestHiddenDanger.
    ''' </summary>
    Private Sub TabItem_TestItemYHInput_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles TabItem_TestItemYHInput.MouseUp
        Try
            If the_times_hiden = 0 Then
                ' Single quotes in the serial number are doubled so the text stays inside the SQL
                ' literal. global_sql is appended as an extra filter, the same way as in every
                ' other query here.
                test_hiden = the_svc.EXE_SQL_CAL("", "select * from FLYSJC_TestHiddenDanger where SerialNumber='" & Replace(TextBox_serinumber.Text, "'", "''") & "' " & global_sql & " order by YHSequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                test_item = the_svc.EXE_SQL_CAL("", "select * from FLYSJC_TestItem where SerialNumber='" & Replace(TextBox_serinumber.Text, "'", "''") & "' " & global_sql & " order by SequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                FLYSJC_TestItemDataGrid_YH.ItemsSource = test_item.Tables(0).DefaultView
                dada_item_yh = New DataSet
                Dim tmpConn As New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
                tmpConn.Open()
                adapter_yh.SelectCommand = New OleDbCommand("SELECT   *  FROM      FLYSJC_TestHiddenDanger WHERE   SerialNumber= '" & Replace(TextBox_serinumber.Text, "'", "''") & "' " & global_sql & " order by YHSequenceNumber", tmpConn)
                ' OleDbCommandBuilder derives the insert, update and delete commands from
                ' adapter_yh's SelectCommand. It needs the select to return a key column to do
                ' that.
                builder_yh = New OleDbCommandBuilder(adapter_yh)
                adapter_yh.Fill(dada_item_yh)
                tmpConn.Close()
                FLYSJC_TestHiddenDangerDataGrid.ItemsSource = dada_item_yh.Tables(0).DefaultView
                ' The flag is set only after every step has succeeded, so an exception leaves it
                ' at 0 and the next click tries again.
                the_times_hiden = 1
            End If

            ' Runs on every click, even when the data is already loaded, so the item data reloads
            ' the next time its own handler runs.
            the_times_item = 0

        Catch ex As Exception
            MsgBox("在TabItem_TestItemYHInput_MouseUp过程中出现错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' MouseUp fires for any click inside the tab control, content included, so the report is
    ''' rebuilt on each click while index 4 is selected. The string "4" is converted to a number for
    ''' the comparison. The stamp radio buttons are disabled for the two report types that have no
    ''' stamps.
    ''' </summary>
    Private Sub TabControl1_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles TabControl1.MouseUp
        Try
            Dim selected_index As Integer = TabControl1.SelectedIndex
            If selected_index = "4" Then
                Select Case ReportType
                    Case "新建工程综合验收"
                    Case "专项防雷工程验收"
                        RadioButton_JCDW.IsEnabled = False
                        RadioButton_JSDW.IsEnabled = False
                        RadioButton_BA.IsEnabled = False
                    Case "建筑塔吊"
                        RadioButton_JCDW.IsEnabled = False
                        RadioButton_JSDW.IsEnabled = False
                        RadioButton_BA.IsEnabled = False
                End Select
                Load_Report()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Works in two phases. The first fetches the four datasets; the second picks the report
    ''' definition and sets its parameters. An error in the first phase is shown, but the second
    ''' phase still runs.
    ''' </summary>
    Private Sub Load_Report()
        Try
            c_ds = the_svc.EXE_SQL_CAL("", "select * from View_flysjc_basicinformation where serialnumber= '" & Replace(TextBox_serinumber.Text, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            c_ds1 = the_svc.EXE_SQL_CAL("", "select * from View_flysjc_testhiddendanger where serialnumber= '" & Replace(TextBox_serinumber.Text, "'", "''") & "'" & global_sql & " order by YHSequenceNumber asc", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' c_ds3 is filtered by the logged-in DetectionUnit, not by the serial number.
            c_ds3 = the_svc.EXE_SQL_CAL("", "select * from BasicInfo_Units where detectionunit='" & Replace(DetectionUnit, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            c_ds4 = the_svc.EXE_SQL_CAL("", "select * from flysjc_testitem where serialnumber= '" & Replace(TextBox_serinumber.Text, "'", "''") & "'" & global_sql & " order by sequencenumber asc", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        Finally
        End Try
        Try
            Select Case ReportType
                Case "新建工程综合验收"
                    ' The report paths are relative. If ReportType matches none of the cases, the
                    ' previous ReportPath stays in place.
                    ReportViewer.LocalReport.ReportPath = "Report/Report_FLYSJC_XJZH_Main.rdlc"
                Case "专项防雷工程验收"
                    ReportViewer.LocalReport.ReportPath = "Report/Report_FLYSJC_ZXZH_Main.rdlc"
                Case "建筑塔吊"
                    ReportViewer.LocalReport.ReportPath = "Report/Report_FLYSJC_JZTD_Main.rdlc"
            End Select
            ReportViewer.LocalReport.SetParameters(New ReportParameter("sj_unit", sj_unit & "监制"))
            ' The watermark depends on two things: whether DetectionUnit_Code starts with "21",
            ' and whether the report is the landscape 建筑塔吊 type. A code shorter than two
            ' characters throws here and lands in the catch.
            If DetectionUnit_Code.Substring(0, 2) = "21" Then
                If ReportType = "建筑塔吊" Then
                    ReportViewer.LocalReport.SetParameters(New ReportParameter("Watermark_name", "横版水印"))
                Else
                    ' The returned dataset is discarded; only txtMsg and txtAffectRows are used.
                    ' For example, if one hidden-danger row has a RecheckDate other than '--' and
                    ' the service reports success with a count of 1, RETEST is set to "1".
                    the_svc.EXE_SQL_CAL("", "select * from View_flysjc_testhiddendanger where serialnumber= '" & Replace(TextBox_serinumber.Text, "'", "''") & "'  and RecheckDate<>'--' " & global_sql & "  order by YHSequenceNumber asc", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If txtMsg = "执行成功！" And txtAffectRows > 0 Then
                        ReportViewer.LocalReport.SetParameters(New ReportParameter("RETEST", "1"))
                    Else
                        ReportViewer.LocalReport.SetParameters(New ReportParameter("RETEST", "0"))
                    End If
                    ReportViewer.LocalReport.SetParameters(New ReportParameter("Watermark_name", "防雷水印3"))
                End If
            Else
                If ReportType = "建筑塔吊" Then
                    ReportViewer.LocalReport.SetParameters(New ReportParameter("Watermark_name", "黑龙江防雷水印横向1"))
                Else
                    ReportViewer.LocalReport.SetParameters(New ReportParameter("Watermark_name", "黑龙江防雷水印"))
                End If
            End If
            ReportViewer.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.PrintLayout)
            ReportViewer.LocalReport.DataSources.Clear()
            ' The print button needs Limits_Print and a status tag of 7 or 11. For example, a tag
            ' of "7" with print rights shows it, and "8" hides it. The text is converted to a
            ' number, so non-numeric text throws.
            ReportViewer.ShowPrintButton = (Limits_Print And TextBox_CurrentStatusTag.Text = 7) Or (Limits_Print And TextBox_CurrentStatusTag.Text = 11)
            ReportViewer.ShowExportButton = False
            ReportViewer.ZoomMode = ZoomMode.PageWidth
            ' Only the main dataset is bound here. The subreports get theirs in
            ' SubReportProcessingEH.
            ReportViewer.LocalReport.DataSources.Add(New ReportDataSource("DataSet1", c_ds.Tables(0)))
            Select Case ReportType
                Case "新建工程综合验收"
                    ' "0" is the value that means no stamp; the radio buttons use the same value.
                    ReportViewer.LocalReport.SetParameters(New ReportParameter("Report_JSDW", "0"))
                    ReportViewer.LocalReport.SetParameters(New ReportParameter("Report_BA", "0"))
                Case "专项防雷工程验收"
                Case "建筑塔吊"
            End Select

            ' Removing the handler before adding it keeps exactly one subscription across repeated
            ' Load_Report calls. Otherwise each reload would add another handler, and the
            ' subreports would receive duplicate data sources.
            RemoveHandler ReportViewer.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH
            AddHandler ReportViewer.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH
            ReportViewer.RefreshReport()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Runs for each subreport as it renders and adds all three tables whatever subreport asks. The
    ''' names must match the dataset names in the RDLC files.
    ''' </summary>
    Private Sub SubReportProcessingEH(ByVal sender As System.Object, ByVal e As Microsoft.Reporting.WinForms.SubreportProcessingEventArgs)
        Try
            e.DataSources.Add(New ReportDataSource("DataSet2", c_ds3.Tables(0)))
            e.DataSources.Add(New ReportDataSource("DataSet3", c_ds4.Tables(0)))
            e.DataSources.Add(New ReportDataSource("DataSet4", c_ds1.Tables(0)))
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Puts the text for the construction-unit copy in Report_JSDW and resets Report_BA to "0", so
    ''' only one stamp shows. RefreshReport is needed for the new parameters to render.
    ''' </summary>
    Private Sub RadioButton_JSDW_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_JSDW.Click
        Try
            If RadioButton_JSDW.IsEnabled = True Then
                Select Case ReportType
                    Case "新建工程综合验收"
                        ReportViewer.LocalReport.SetParameters(New ReportParameter("Report_JSDW", "建设单位留存"))
                        ReportViewer.LocalReport.SetParameters(New ReportParameter("Report_BA", "0"))
                        ReportViewer.RefreshReport()
                    Case "专项防雷工程验收"
                        MsgBox("该类报告没有相关标识！", MsgBoxStyle.Information, "提示")
                    Case "建筑塔吊"
                        MsgBox("该类报告没有相关标识！", MsgBoxStyle.Information, "提示")
                End Select
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the construction-unit button: it sets the filing stamp text and clears Report_JSDW.
    ''' </summary>
    Private Sub RadioButton_BA_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_BA.Click
        Try
            If RadioButton_BA.IsEnabled = True Then
                Select Case ReportType
                    Case "新建工程综合验收"
                        ReportViewer.LocalReport.SetParameters(New ReportParameter("Report_BA", "备案留存 复印无效"))
                        ReportViewer.LocalReport.SetParameters(New ReportParameter("Report_JSDW", "0"))
                        ReportViewer.RefreshReport()
                    Case "专项防雷工程验收"
                        MsgBox("该类报告没有相关标识！", MsgBoxStyle.Information, "提示")
                    Case "建筑塔吊"
                        MsgBox("该类报告没有相关标识！", MsgBoxStyle.Information, "提示")
                End Select
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Resets both stamps to "0", which matches the default Load_Report sets.
    ''' </summary>
    Private Sub RadioButton_JCDW_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_JCDW.Click
        Try
            If RadioButton_JCDW.IsEnabled = True Then
                Select Case ReportType
                    Case "新建工程综合验收"
                        ReportViewer.LocalReport.SetParameters(New ReportParameter("Report_JSDW", "0"))
                        ReportViewer.LocalReport.SetParameters(New ReportParameter("Report_BA", "0"))
                        ReportViewer.RefreshReport()
                    Case "专项防雷工程验收"
                        MsgBox("该类报告没有相关标识！", MsgBoxStyle.Information, "提示")
                    Case "建筑塔吊"
                        MsgBox("该类报告没有相关标识！", MsgBoxStyle.Information, "提示")
                End Select
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' True means browse mode and False means edit mode, where only save and cancel are enabled.
    ''' Add, copy and edit also need Limits_Addnew, and delete needs IsAdmin or Limits_Delete. Find
    ''' is always disabled and hidden. Button_ReportArchives is disabled for every unit but one and
    ''' is never re-enabled here. A position of "1" in TextBox_dq disables first and previous.
    ''' </summary>
    Private Sub Button_IsEnable1(ByVal Other_isenable As Boolean)
        button_AddNew.IsEnabled = Other_isenable And Limits_Addnew
        button_Copy.IsEnabled = Other_isenable And Limits_Addnew
        button_edit.IsEnabled = Other_isenable And Limits_Addnew
        button_save.IsEnabled = Not Other_isenable
        button_cancel.IsEnabled = Not Other_isenable
        button_Find.IsEnabled = False
        button_report_xcjl.IsEnabled = Other_isenable
        Button_exit.IsEnabled = Other_isenable
        Button_FlowView.IsEnabled = Other_isenable
        Button_Submit.IsEnabled = Other_isenable
        button_first.IsEnabled = Other_isenable
        Button_previous.IsEnabled = Other_isenable
        button_next.IsEnabled = Other_isenable
        button_last.IsEnabled = Other_isenable
        button_Find.Visibility = Windows.Visibility.Hidden
        TextBox_dq.IsReadOnly = True
        button_dele.IsEnabled = Other_isenable And (IsAdmin Or Limits_Delete)
        If DetectionUnit <> "本溪市防雷中心" Then
            Button_ReportArchives.IsEnabled = False
        End If
        If TextBox_dq.Text = "1" Then
            button_first.IsEnabled = False
            Button_previous.IsEnabled = False
        End If
    End Sub
    ''' <summary>
    ''' Switches the basic-info panel between editable and read-only, and Button_Pro follows the
    ''' same state.
    ''' </summary>
    Private Sub is_edit1(ByVal isedit1 As Boolean)
        Try
            Is_Edit(WrapPanel_BasicInfo_Main, isedit1)
            Button_Pro.IsEnabled = isedit1
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' With "1", it reads CurrentNumber for BusinessType, adds one and pads the result to four
    ''' digits. For example, 7 becomes 8 and then "0008"; 99 becomes "0100"; 1234 becomes "1235"
    ''' unchanged. SerialNumber_save keeps the unpadded number. With "2", it writes
    ''' SerialNumber_save back as the new CurrentNumber.
    ''' </summary>
    Private Sub SerialNumber_Create(ByVal OptType As String, ByVal BusinessType As String)
        Try
            Dim dt_conn As New Class_DataOpt(ConntionString_SQL)
            If OptType = "1" Then
                strSQL = "select * from Public_SerialNumber where BusinessType='" & Replace(BusinessType, "'", "''") & "' " & global_sql & " order by id"
                DaSet = New DataSet
                DaSet = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                If txtMsg = "执行成功！" Then

                Else
                    MsgBox("提取报告编号时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Critical, "提示")
                End If
                dt = DaSet.Tables(0)
                ' Takes the first row in id order. An empty table throws here and ends in the
                ' catch.
                SerialNumber = dt.Rows(0)("CurrentNumber")
                SerialNumber_save = SerialNumber + 1
                SerialNumber = SerialNumber + 1
                If SerialNumber < 10 Then
                    SerialNumber = "000" + SerialNumber.ToString()
                ElseIf Val(SerialNumber) < 100 Then
                    SerialNumber = "00" + SerialNumber.ToString()
                ElseIf Val(SerialNumber) < 1000 Then
                    SerialNumber = "0" + SerialNumber.ToString()
                End If
            End If
            If OptType = "2" Then
                txtMsg = ""
                strSQL = "update Public_SerialNumber set CurrentNumber=" & SerialNumber_save.ToString() & " where BusinessType='" & Replace(BusinessType, "'", "''") & "'" & global_sql
                the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                If txtMsg = "执行成功！" Then

                Else
                    MsgBox("向数据库写入报告编号时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Critical, "提示")
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        Finally
        End Try
    End Sub
End Class
