Imports torlanix.SVC
Imports System.Data
Imports System.Data.OleDb
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Microsoft.Reporting.WinForms


Partial Public Class Window_FLDQJC_ReportManage
    Inherits Window


    Private Sub Button_YHAddnew_Last_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_YHAddnew_Last.Click
        Try
            If FLDQJC_TestHiddenDangerDataGrid_Last.Items.Count = 0 Then
                MsgBox("请导入上一次隐患内容后再添加隐患项目！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            '--------------------------------------------
            Dim newRow As DataRow
            ' The grid's ItemsSource is cast to a DataView, so the grid must already be bound to
            ' the hazard table; the empty-grid check above stops the click before this cast. The
            ' new row is added to the in-memory table only, and nothing here writes it to the
            ' database.
            newRow = CType(FLDQJC_TestHiddenDangerDataGrid_Last.ItemsSource, DataView).Table.NewRow()
            newRow("HiddenDangerID") = System.Guid.NewGuid.ToString
            newRow("SiteYearID") = TextBox_SiteYearID.Text
            newRow("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
            newRow("SerialNumber") = Label_Serialnumber.Content
            ' The sequence number is the current item count plus one, so 3 existing hazards give
            ' 4. Gaps or repeats in existing numbers are not checked.
            newRow("YHSequenceNumber") = FLDQJC_TestHiddenDangerDataGrid_Last.Items.Count + 1
            newRow("RecheckResult") = "不合格"
            newRow("RecheckDate") = "--"
            newRow("RecheckValue") = "--"
            ' Adding the row to the table makes the bound view show it, so Items.Count has already
            ' grown by one when it is read again below.
            CType(FLDQJC_TestHiddenDangerDataGrid_Last.ItemsSource, DataView).Table.Rows.Add(newRow)
            '---------------------------------------------
            TextBox_HiddenDangerID_Last.Text = System.Guid.NewGuid.ToString
            TextBox_serialnumber_yh_Last.Text = Label_Serialnumber.Content
            ' This count is read after the row was added, so it equals the sequence number just
            ' given to the row; with 3 earlier hazards both are 4.
            TextBox_YHID_Last.Text = FLDQJC_TestHiddenDangerDataGrid_Last.Items.Count
            TextBox_YHSerialNumber_Last.Text = Label_Serialnumber.Content
            TextBox_greattime_Last.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")
            TextBox_YHResult_Last.Text = "不合格"
            TextBox_YHFJDate_Last.Text = "--"
            TextBox_YHValue_Last.Text = "--"
            ' Focus moves to the item box because the hazard item is the first field the save
            ' check rejects when it is blank.
            TextBox_YHItem_Last.Focus()
            '------------------------------------------------
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    Private Sub Button_YHdele_Last_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_YHdele_Last.Click
        Try
            Dim dataRowView As DataRowView = Nothing
            If MsgBox("真的要删除当前隐患项目吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, SoftWare_Name) = MsgBoxResult.Yes Then
                ' With no selected row the cast yields Nothing. Delete then throws, and the Catch
                ' below shows the message.
                dataRowView = DirectCast(FLDQJC_TestHiddenDangerDataGrid_Last.SelectedItem, DataRowView)
                ' Delete only changes the row inside its DataTable. Nothing in this handler sends
                ' the deletion to the database.
                dataRowView.Delete()
                MsgBox("当前项目删除成功！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_YHSave_Last_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_YHSave_Last.Click
        Try
            Dim sqlDataReader As SqlClient.SqlDataReader = Nothing
            If MsgBox("请确定检测项目、数据输入完整，提交保存后在本页面不能再进行修改，确认吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Information, SYS_IsRegister.SoftWare_Name) = MsgBoxResult.Yes Then
                ' Every column is a string, so grid values travel as their text. The column set is
                ' fixed here; grid columns not listed, such as any extra fields, are not sent.
                Dim t1 As New DataTable("t1")
                t1.Clear()
                ' Index 0 of the array is never used; the columns run from 1 to 11.
                Dim column(11) As DataColumn
                column(1) = New DataColumn("HiddenDangerItem", System.Type.GetType("System.String"))
                column(2) = New DataColumn("RecheckDate", System.Type.GetType("System.String"))
                column(3) = New DataColumn("RecheckValue", System.Type.GetType("System.String"))
                column(4) = New DataColumn("RecheckResult", System.Type.GetType("System.String"))
                column(5) = New DataColumn("HiddenDangerID", System.Type.GetType("System.String"))
                column(6) = New DataColumn("Uploadtag", System.Type.GetType("System.String"))
                column(7) = New DataColumn("YHSequenceNumber", System.Type.GetType("System.String"))
                column(8) = New DataColumn("SiteyearID", System.Type.GetType("System.String"))
                column(9) = New DataColumn("GreatTime", System.Type.GetType("System.String"))
                column(10) = New DataColumn("SerialNumber", System.Type.GetType("System.String"))
                column(11) = New DataColumn("TestStandard1", System.Type.GetType("System.String"))
                For i = 1 To 11
                    t1.Columns.Add(column(i))
                Next
                Dim row1 As DataRow
                Dim Page_Count As Integer
                Dim Page_Count_Int As Integer
                ' An empty grid gives -1 here, so the loop is skipped and an empty table is still
                ' passed to the service.
                Page_Count_Int = FLDQJC_TestHiddenDangerDataGrid_Last.Items.Count - 1
                Dim k As Integer = 0
                While (k <= Page_Count_Int)
                    row1 = t1.NewRow
                    Dim dataRowView As DataRowView = DirectCast(FLDQJC_TestHiddenDangerDataGrid_Last.Items(k), DataRowView)
                    ' The fields are checked in a fixed order: item, recheck date, recheck value,
                    ' recheck result. Only the first blank field of the first incomplete row is
                    ' reported, and the Exit Sub comes before the service call, so no row is sent.
                    If dataRowView("HiddenDangerItem").ToString = "" Then
                        MsgBox("序号为： <" & dataRowView("yhsequencenumber").ToString & "> 的隐患项目为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    ElseIf dataRowView("RecheckDate").ToString = "" Then
                        MsgBox("序号为： <" & dataRowView("yhsequencenumber").ToString & "> 的复检日期为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    ElseIf dataRowView("RecheckValue").ToString = "" Then
                        MsgBox("序号为： <" & dataRowView("yhsequencenumber").ToString & "> 的复检数据为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    ElseIf dataRowView("RecheckResult").ToString = "" Then
                        MsgBox("序号为： <" & dataRowView("yhsequencenumber").ToString & "> 的复检结果为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    End If
                    If dataRowView("Uploadtag").ToString = "1" Then
                        dataRowView("uploadtag") = -1
                    End If
                    ' Each row gets a fresh GUID, so hazard IDs from the earlier report are not
                    ' reused. The text box ends up holding the last row's ID.
                    TextBox_HiddenDangerID_Last.Text = System.Guid.NewGuid.ToString
                    row1("HiddenDangerID") = TextBox_HiddenDangerID_Last.Text
                    row1("SerialNumber") = Label_Serialnumber.Content
                    row1("YHSequenceNumber") = dataRowView("YHSequenceNumber").ToString
                    row1("HiddenDangerItem") = dataRowView("HiddenDangerItem").ToString
                    row1("RecheckDate") = dataRowView("RecheckDate").ToString
                    row1("RecheckValue") = dataRowView("RecheckValue").ToString
                    row1("RecheckResult") = dataRowView("RecheckResult").ToString
                    row1("Uploadtag") = dataRowView("Uploadtag").ToString
                    ' The timestamp uses the same text format as hand-added rows, so both kinds of
                    ' row sort by time when compared as text.
                    row1("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
                    row1("SiteyearID") = TextBox_SiteYearID.Text.ToString
                    row1("TestStandard1") = dataRowView("TestStandard1").ToString
                    t1.Rows.Add(row1)
                    k = k + 1
                End While
                '执行数据库更新
                Dim sp As Boolean = True
                Dim myds As New DataSet
                myds.Tables.Add(t1)
                ' All rows go in one call, and only after every row has passed the checks. The
                ' argument "2" differs from the 1 passed by the test-item import in this class.
                the_svc.EXESQL_insert_items(myds, "", "", txtMsg, txtAffectRows, sp, "2", Province,
                                                               DetectionUnit, LicenseNumber, sp1, True)
                MsgBox("隐患记录数据保存成功！", MsgBoxStyle.Information, "提示")
                ' Collapsing WrapPanel10 and moving TabControl2 up by 5 gives the same layout that
                ' edit mode 2 sets after the test-item import.
                WrapPanel10.Visibility = Visibility.Collapsed

                TabControl2.Margin = New Thickness(0, -5, 0, 2)
                RadioButton1.Focus()
                TabItem1.Focus()

            '上次隐患处理
            Dim sqlconnection1 As OleDbConnection =
                   New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
            ' The reload runs only after the user confirms, because the End If below closes the
            ' confirmation block.
            sqlconnection1.Open()
            ''
            adapter.SelectCommand = New OleDbCommand("SELECT   *  FROM      FLDQJC_TestHiddenDanger  WHERE   SerialNumber= '" + Replace(CStr(Label_Serialnumber.Content), "'", "''") + "' " + global_sql + " order by YHSequenceNumber", sqlconnection1)
            ' The command builder derives insert, update and delete commands from this SELECT for
            ' later adapter updates.
            builder = New OleDbCommandBuilder(adapter)
            ' Clearing first keeps Fill from adding the reloaded rows on top of the old ones.
            dada_item_yh.Clear()
            adapter.Fill(dada_item_yh)
            sqlconnection1.Close()
            ' Rebinding shows the rows as stored after the save, replacing the edited in-memory
            ' rows.
            FLDQJC_TestHiddenDangerDataGrid_Last.ItemsSource = dada_item_yh.Tables(0).DefaultView
            End If

        Catch ex As Exception
            MsgBox(String.Concat("Commit Exception Type: {0}", ex.GetType.ToString))
            MsgBox("  Message: {0}" + ex.Message)
            Try
            Catch ex2 As Exception
                MsgBox(String.Concat("Commit Exception Type: {0}", ex2.GetType.ToString))
                MsgBox("  Message: {0}" + ex2.Message)
            End Try
        End Try
    End Sub

    Private Sub Button_YHCheck_Last_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_YHCheck_Last.Click
        Try
            ' Only the three recheck fields get "--". A blank hazard item still stops the pass.
            If MsgBox("数据完整性检查是针对隐患项目、复检日期、复检结果等不完整的项目用: - -补全，请确定没有输入的项目是否需要补全？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, SoftWare_Name) = MsgBoxResult.Yes Then
                Dim i As Integer = 0, Page_Count As Integer
                Dim dataRowView As DataRowView = Nothing
                Page_Count = FLDQJC_TestHiddenDangerDataGrid_Last.Items.Count - 1
                For i = 0 To Page_Count
                    dataRowView = Nothing
                    dataRowView = DirectCast(FLDQJC_TestHiddenDangerDataGrid_Last.Items(i), DataRowView)
                    ' Rows before the stopping row keep their filled values. If row 1 has a blank
                    ' date and row 2 a blank item, row 1 now shows "--" and row 2 is reported.
                    If dataRowView("HiddenDangerItem").ToString = "" Then
                        MsgBox("序号为： <" & dataRowView("yhsequencenumber").ToString & "> 的隐患项目为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    End If
                    If dataRowView("RecheckDate").ToString = "" Then
                        dataRowView("RecheckDate") = "--"
                    End If
                    If dataRowView("RecheckValue").ToString = "" Then
                        dataRowView("RecheckValue") = "--"
                    End If
                    If dataRowView("RecheckResult").ToString = "" Then
                        dataRowView("RecheckResult") = "--"
                    End If
                Next
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub FLDQJC_TestHiddenDangerDataGrid_Last_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles FLDQJC_TestHiddenDangerDataGrid_Last.SelectionChanged
        Try
            ' Each change of selection moves the cursor to the recheck value box.
            TextBox_YHValue_Last.Focus()

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub TabControl1_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles TabControl1.MouseUp
        Dim SelectIndex As Integer = TabControl1.SelectedIndex
        ' SelectedIndex is compared with the string "4", and Visual Basic converts between the
        ' two. Index 4 is the report tab, so every mouse-up while that tab is selected reloads the
        ' report.
        If SelectIndex = "4" Then
            Load_Report()
            Exit Sub
        End If

    End Sub
    Private Sub Load_Report()
        Try
            Dim addtemp As Object
            addtemp = "Select * From FLDQJC_TestHiddenDanger Where SerialNumber='" & Label_Serialnumber.Content & "' " & global_sql & " Order by YHSequenceNumber"
            ' DaSet_ReTestItem and DaSet_ReTestHiddenDanger are filled here and read later by
            ' SubReportProcessingEH. They must be loaded before RefreshReport runs the subreports.
            DaSet_ReTestItem = the_svc.EXE_SQL_CAL("", "Select * From FLDQJC_TestItem Where SerialNumber='" & Replace(CStr(Label_Serialnumber.Content), "'", "''") & "' " & global_sql & " Order by SequenceNumber", txtMsg, txtAffectRows, sp,
                                                                     False, sp, Nothing,
                        Province, DetectionUnit, LicenseNumber, sp1, True)
            DaSet_ReTestHiddenDanger = the_svc.EXE_SQL_CAL("", "Select * From View_FLDQJC_TestHiddenDanger Where SerialNumber='" & Replace(CStr(Label_Serialnumber.Content), "'", "''") & "' " & global_sql & " Order by YHSequenceNumber", txtMsg, txtAffectRows, sp,
                                                                       False, sp, Nothing,
                        Province, DetectionUnit, LicenseNumber, sp1, True)
            ' A report type not listed here leaves ReportPath as it was, so the previously loaded
            ' report definition stays in use.
            Select Case ReportType
                Case "建（构）筑物"
                    ReportViewer.LocalReport.ReportPath = "Report/Report_FLDQJC_JZW_Main.rdlc"
                Case "电子信息系统"
                    ReportViewer.LocalReport.ReportPath = "Report/Report_FLDQJC_JSJ_Main.rdlc"
                Case "银行营业网点"
                    ReportViewer.LocalReport.ReportPath = "Report/Report_FLDQJC_CXS_Main.rdlc"
                Case "通信基站"
                    ReportViewer.LocalReport.ReportPath = "Report/Report_FLDQJC_TXJZ_Main.rdlc"
                Case "风力发电站"
                    ReportViewer.LocalReport.ReportPath = "Report/Report_FLDQJC_FLFDZ_Main.rdlc"
                Case "汽车加油站"
                    ReportViewer.LocalReport.ReportPath = "Report/Report_FLDQJC_JYZ_Main.rdlc"
                Case "汽车加气站"
                    ReportViewer.LocalReport.ReportPath = "Report/Report_FLDQJC_JQZ_Main.rdlc"
                Case "贮气站"
                    ReportViewer.LocalReport.ReportPath = "Report/Report_FLDQJC_CQZ_Main.rdlc"
                Case "危险化学品运输车"
                    ReportViewer.LocalReport.ReportPath = "Report/Report_FLDQJC_YGC_Main.rdlc"
                Case "石油库罐区"
                    ReportViewer.LocalReport.ReportPath = "Report/Report_FLDQJC_YKGQ_Main.rdlc"
                Case "石油库装卸区"
                    ReportViewer.LocalReport.ReportPath = "Report/Report_FLDQJC_YKZXQ_Main.rdlc"
                Case "其它场所"
                    ReportViewer.LocalReport.ReportPath = "Report/Report_FLDQJC_TY_Main.rdlc"
                Case "汽车油气合建站"
                    ReportViewer.LocalReport.ReportPath = "Report/Report_FLDQJC_YQHJZ_Main.rdlc"
            End Select
            Dim myparam(0) As ReportParameter
            ' The parameter is set after ReportPath because parameters are checked against the
            ' loaded report definition.
            myparam(0) = New ReportParameter("sj_unit", sj_unit & "监制")
            ReportViewer.LocalReport.SetParameters(myparam)
            ' The first two characters of DetectionUnit_Code choose the watermark set. The
            ' transport-vehicle report takes the horizontal variant in both sets. A code shorter
            ' than 2 characters makes Substring throw, and the Catch shows the message.
            If DetectionUnit_Code.Substring(0, 2) = "21" Then
                If ReportType = "危险化学品运输车" Then
                    Dim myparam1(0) As ReportParameter
                    myparam1(0) = New ReportParameter("Watermark_name", "横版水印")
                    ReportViewer.LocalReport.SetParameters(myparam1)
                Else
                    Dim myparam1(0) As ReportParameter
                    myparam1(0) = New ReportParameter("Watermark_name", "防雷水印3")
                    ReportViewer.LocalReport.SetParameters(myparam1)
                End If
            Else
                If ReportType = "危险化学品运输车" Then
                    Dim myparam1(0) As ReportParameter
                    myparam1(0) = New ReportParameter("Watermark_name", "黑龙江防雷水印横向1")
                    ReportViewer.LocalReport.SetParameters(myparam1)
                Else
                    Dim myparam1(0) As ReportParameter
                    myparam1(0) = New ReportParameter("Watermark_name", "黑龙江防雷水印")
                    ReportViewer.LocalReport.SetParameters(myparam1)
                End If
            End If
            ReportViewer.SetDisplayMode(DisplayMode.PrintLayout)
            ReportViewer.LocalReport.DataSources.Clear()
            ' And binds tighter than Or, so the print button shows only when Limits_Print is true
            ' and the status text is 7 or 11. The text is converted to a number for the
            ' comparison, so non-numeric text throws.
            ReportViewer.ShowPrintButton = Limits_Print And TextBox_CurrentStatusTag.Text = 7 Or Limits_Print And TextBox_CurrentStatusTag.Text = 11
            ReportViewer.ShowExportButton = False
            ReportViewer.ZoomMode = ZoomMode.PageWidth
            ' The main report reads dada_t1, which this method does not reload. Only the subreport
            ' data is refreshed here.
            ReportViewer.LocalReport.DataSources.Add(New ReportDataSource("DataSet1", dada_t1.Tables(0)))
            ' Removing the handler before adding it keeps it attached once, even though this
            ' method runs on every visit to the report tab.
            RemoveHandler ReportViewer.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH
            AddHandler ReportViewer.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH
            ' Refreshing renders the report, and that raises SubreportProcessing for each
            ' subreport in it.
            ReportViewer.RefreshReport()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' SubReportProcessingEH runs once for each subreport instance and gives every one of them the
    ''' same three data sources. It runs the unit query on each call but reuses the two data sets
    ''' loaded by Load_Report.
    ''' </summary>
    Private Sub SubReportProcessingEH(ByVal sender As Object,
    ByVal e As Microsoft.Reporting.WinForms.SubreportProcessingEventArgs)
        Try
            Dim sp As Boolean = True

            ' '检测单位基本信息 
            Dim ds_unit As DataSet
            ' DetectionUnit and LicenseNumber have their single quotes doubled before they are
            ' spliced into the query.
            ds_unit = the_svc.EXE_SQL_CAL("", "select * from BasicInfo_Units where DetectionUnit='" + Replace(DetectionUnit, "'", "''") + "' and LicenseNumber='" + Replace(LicenseNumber, "'", "''") + "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' The names DataSet2 to DataSet4 must match the data set names declared in the
            ' subreport definitions.
            e.DataSources.Add(New ReportDataSource("DataSet2", ds_unit.Tables(0)))
            e.DataSources.Add(New ReportDataSource("DataSet3", DaSet_ReTestItem.Tables(0)))
            e.DataSources.Add(New ReportDataSource("DataSet4", DaSet_ReTestHiddenDanger.Tables(0)))
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    Private Sub RadioButton_TestItemInput_template_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles RadioButton_TestItemInput_template.Click
        Try
            ' Choosing template input switches to the template tab and hides the test-date picker.
            If RadioButton_TestItemInput_template.IsChecked Then
                TabItem_TestItemDataTemplate.Focus()
                ComboBox_TestDate.Visibility = Visibility.Collapsed
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
End Class
