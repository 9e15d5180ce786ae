' Loads and shows the inspection report for the selected record, and handles the page's filter,
' map and date controls and the test-item combo boxes. Load_Report queries the test items, hidden
' dangers and basic information by serial number, picks an RDLC layout by report type, sets the
' report parameters, and binds the main data source. SubReportProcessingEH then supplies subreport
' data from the datasets Load_Report filled, so Load_Report must run first. Button_Filter_Click
' narrows the module-level table dt into a copy for the grid and saves the chosen filter field to
' set.xml.
Imports System.Data
Imports System.Xml
Imports System.Management
Imports System.Security.Cryptography
Imports System.Printing
Imports C1.WPF.FlexGrid
Imports C1.WPF
Imports Microsoft.Reporting.WinForms

Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Builds and refreshes the report. Any exception, including one raised by the queries or by
    ''' setting a parameter the chosen layout lacks, goes to the catch, which resets the cursor and
    ''' shows the message.
    ''' </summary>
    Private Sub Load_Report()
        Try
            ' Test items and hidden dangers are keyed on the serial number in the label, with
            ' apostrophes doubled so the text stays one SQL literal; global_sql is appended as
            ' extra conditions before the ORDER BY. These datasets are read later by
            ' SubReportProcessingEH.
            DaSet_ReTestItem = the_svc.EXE_SQL_CAL("", "Select * From FLDQJC_TestItem Where SerialNumber='" & Replace(CStr(Label_Serialnumber.Content), "'", "''") & "' " & global_sql & " Order by SequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            DaSet_ReTestHiddenDanger = the_svc.EXE_SQL_CAL("", "Select * From View_FLDQJC_TestHiddenDanger Where SerialNumber='" & Replace(CStr(Label_Serialnumber.Content), "'", "''") & "' " & global_sql & " Order by YHSequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            DaSet_TheTestHiddenDanger = the_svc.EXE_SQL_CAL("", "Select * From View_FLDQJC_TestHiddenDanger Where SerialNumber='" & Replace(CStr(Label_Serialnumber.Content), "'", "''") & "' " & global_sql & " Order by YHSequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            ' The main report data comes from the grid's selected row rather than the label, so a
            ' row must be selected; with none, reading SerialNumber fails and the catch reports
            ' it.
            dada_t1 = the_svc.EXE_SQL_CAL("", "SELECT   * FROM     view_FLDQJC_BasicInformation  WHERE   SerialNumber= '" & Replace(FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            ' Each report type text maps to its own RDLC file under Report/. An unlisted type hits
            ' Case Else, which leaves ReportPath as it was.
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
                Case "管道设施"
                    ReportViewer.LocalReport.ReportPath = "Report/Report_FLDQJC_GD_Main.rdlc"
                Case "金属塔体"
                    ReportViewer.LocalReport.ReportPath = "Report/Report_FLDQJC_TQ_Main.rdlc"
                Case "通用类"
                    ReportViewer.LocalReport.ReportPath = "Report/Report_FLDQJC_TYL_Main.rdlc"
                Case Else
            End Select

            ' When softwarename_check is 0, sj_unit gets the unit name with "监制" appended;
            ' otherwise the parameter is blank.
            If softwarename_check = 0 Then
                ReportViewer.LocalReport.SetParameters(New ReportParameter("sj_unit", sj_unit & "监制"))
            Else
                ReportViewer.LocalReport.SetParameters(New ReportParameter("sj_unit", ""))
            End If


            '判断是否有复查的隐患
            the_svc.EXE_SQL_CAL("", "Select * From View_FLDQJC_TestHiddenDanger Where SerialNumber='" & Replace(CStr(Label_Serialnumber.Content), "'", "''") & "' and RecheckDate<>'--' " & global_sql & " Order by YHSequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            ' RETEST becomes "1" only when the status text equals the success message and at least
            ' one row came back; an error or zero rows both give "0".
            If txtMsg = "执行成功！" And txtAffectRows > 0 Then
                ReportViewer.LocalReport.SetParameters(New ReportParameter("RETEST", "1"))
            Else
                ReportViewer.LocalReport.SetParameters(New ReportParameter("RETEST", "0"))
            End If

            ' The first two characters of the unit code choose between two watermark sets. In each
            ' set the dangerous-goods transport vehicle type gets its own watermark, and in the
            ' "21" set softwarename_check further chooses between two names.
            If SYS_DBConnection.DetectionUnit_Code.Substring(0, 2) = "21" Then
                If ReportType = "危险化学品运输车" Then
                    ReportViewer.LocalReport.SetParameters(New ReportParameter("Watermark_name", "横版水印"))
                ElseIf softwarename_check = 0 Then
                    ReportViewer.LocalReport.SetParameters(New ReportParameter("Watermark_name", "防雷水印3"))
                Else
                    ReportViewer.LocalReport.SetParameters(New ReportParameter("Watermark_name", "本溪防雷"))
                End If

            Else
                If ReportType = "危险化学品运输车" Then
                    ReportViewer.LocalReport.SetParameters(New ReportParameter("Watermark_name", "黑龙江防雷水印横向1"))
                Else
                    ReportViewer.LocalReport.SetParameters(New ReportParameter("Watermark_name", "黑龙江防雷水印"))
                End If

            End If

            ReportViewer.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.PrintLayout)
            ' Clearing the data sources first keeps a reload from stacking a second DataSet1 on
            ' the one added earlier.
            ReportViewer.LocalReport.DataSources.Clear()
            ' The print button shows when the user has print rights and the status tag is 7 or 11,
            ' or when the login name is one of two fixed names, whatever the rights. Export is
            ' always hidden.
            ReportViewer.ShowPrintButton = (Limits_Print And TextBox_CurrentStatusTag.Text = 7) Or (Limits_Print And TextBox_CurrentStatusTag.Text = 11) Or LoginName = "李明" Or LoginName = "赵军"
            ReportViewer.ShowExportButton = False
            ReportViewer.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.FullPage
            ReportViewer.LocalReport.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("DataSet1", dada_t1.Tables(0)))

            ' Removing before adding keeps exactly one subscription when Load_Report runs more
            ' than once; without it the handler would fire repeatedly for each subreport and add
            ' duplicate data sources.
            RemoveHandler ReportViewer.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH
            AddHandler ReportViewer.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH
            ReportViewer.RefreshReport()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Runs for each subreport the viewer processes and adds DataSet2 (the detection unit's row
    ''' from BasicInfo_Units), DataSet3 (test items) and DataSet4 (hidden dangers). DataSet3 and
    ''' DataSet4 come from the fields Load_Report filled, so their contents match the last serial
    ''' number loaded.
    ''' </summary>
    Private Sub SubReportProcessingEH(sender As Object, e As Microsoft.Reporting.WinForms.SubreportProcessingEventArgs)
        Try


            Dim dadapt As DataSet

            dadapt = the_svc.EXE_SQL_CAL("", "select * from BasicInfo_Units where DetectionUnit='" & Replace(SYS_DBConnection.DetectionUnit, "'", "''") & "' " & global_sql, txtMsg, txtAffectRows, True, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            e.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("DataSet2", dadapt.Tables(0)))
            e.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("DataSet3", DaSet_ReTestItem.Tables(0)))
            e.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("DataSet4", DaSet_ReTestHiddenDanger.Tables(0)))

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' When the template radio button is checked, focuses the template tab and hides the test date
    ''' combo box; unchecking does nothing here.
    ''' </summary>
    Private Sub RadioButton_TestItemInput_template_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_TestItemInput_template.Click
        Try

            If RadioButton_TestItemInput_template.IsChecked Then

                TabItem_TestItemDataTemplate.Focus()
                ComboBox_TestDate.Visibility = Windows.Visibility.Hidden

            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Filters the loaded table dt by a chosen column and match type and shows the result in the
    ''' grid. A copy is built with Clone (schema only) plus ImportRow, so dt keeps every row and
    ''' later filters start from the full set again.
    ''' </summary>
    Private Sub Button_Filter_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_Filter.Click
        Dim sql1 As String = Nothing
        Dim sql2 As String = Nothing

        Try

            ' Display text maps to a column name. An unlisted choice leaves sql1 as Nothing, so
            ' the filter expression has no column.
            Select Case ComboBox_Filter_1.Text
                Case "单位名称"
                    sql1 = "UnitName "
                Case "下属机构"
                    sql1 = "BRanchname "
                Case "场所名称"
                    sql1 = "SiteName "
                Case "报告编号"
                    sql1 = "SerialNumber "
                Case "当前办理人"
                    sql1 = "Operator "
                Case Else
            End Select

            Select Case ComboBox_Filter_2.Text
                Case "包含"
                    sql2 = " Like"

                    Dim PD As Integer
                    If dt Is Nothing Then
                    Else
                        Dim myT As DataTable = New DataTable("t2")

                        Dim myrows() As DataRow
                        myT = dt.Clone
                        ' For column 单位名称, match 包含 and text A'B, the expression is "UnitName
                        ' Like '%A''B%'": a substring match with the apostrophe doubled.
                        myrows = dt.Select(sql1 & sql2 & " '" & "%" & Replace(TextBox_Filter.Text, "'", "''") & "%" & "'")
                        For PD = 0 To myrows.GetUpperBound(0)
                            myT.ImportRow(myrows(PD))
                        Next
                        FLJC_BasicInformationDataGrid.ItemsSource = myT.DefaultView
                    End If

                Case "等于"

                    sql2 = " ="

                    Dim PC As Integer
                    If dt Is Nothing Then
                    Else
                        Dim myT As DataTable = New DataTable("t2")

                        Dim myrows() As DataRow
                        myT = dt.Clone
                        ' The 等于 case builds an exact match, e.g. "SerialNumber  = 'X1'".
                        myrows = dt.Select(sql1 & sql2 & " '" & Replace(TextBox_Filter.Text, "'", "''") & "'")

                        For PC = 0 To myrows.GetUpperBound(0)
                            myT.ImportRow(myrows(PC))
                        Next
                        FLJC_BasicInformationDataGrid.ItemsSource = myT.DefaultView
                    End If
                Case Else
            End Select

            ' The count message appears even when dt is Nothing or the match type is unlisted; the
            ' grid then keeps whatever it showed before.
            MsgBox("查询到： " + FLJC_BasicInformationDataGrid.Items.Count.ToString + " 个单位！", MsgBoxStyle.Information, "查询结果")

            Dim xml_doc As New XmlDocument
            ' Stores the selected filter field index in the FLDQJC_Find node under MemoryRecord in
            ' set.xml. The file is saved once for each such node found.
            xml_doc.Load("set.xml")

            Dim xml_node = xml_doc.SelectSingleNode("MemoryRecord").ChildNodes

            For Each xml_node1 As XmlNode In xml_node
                If xml_node1.Name = "FLDQJC_Find" Then
                    xml_node1.InnerText = ComboBox_Filter_1.SelectedIndex.ToString
                    xml_doc.Save("set.xml")
                End If
            Next

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' When any tab other than the input tab is selected, the input tab is hidden and the edit tab
    ''' shown in its place.
    ''' </summary>
    Private Sub TabControl1_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs)
        If TabItem_TestItemInput.IsSelected = False Then
            TabItem_TestItemInput.Visibility = Windows.Visibility.Hidden
            TabItem_TestItemEdit.Visibility = Windows.Visibility.Visible
        End If

    End Sub

    ''' <summary>
    ''' Opens a modal single-point map for the site, but only when both coordinates are present and
    ''' numeric.
    ''' </summary>
    Private Sub Button_map_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_map.Click
        Try

            If TextBox_SiteGPS_N.Text = "" Or TextBox_SiteGPS_E.Text = "" Or Not IsNumeric(TextBox_SiteGPS_N.Text) Or Not IsNumeric(TextBox_SiteGPS_E.Text) Then
                MsgBox("该单位没有地理信息或地理信息不正确，不有调用电子地图！", MsgBoxStyle.Information, "提示")

            Else
                ' Maps_Filter matches the coordinates as exact strings, so "41.5" and "41.50"
                ' would not match each other.
                Maps_Filter = "where sitegps_n='" & TextBox_SiteGPS_N.Text & "' and sitegps_e='" & TextBox_SiteGPS_E.Text & "'"
                ' The constructor takes east before north, the reverse of the check above.
                Dim sw As New Window_Maps_SinglePoint(TextBox_UnitName.Text, TextBox_BranchName.Text,
                                                   TextBox_SiteName.Text, TextBox_SiteGPS_E.Text,
                                                   TextBox_SiteGPS_N.Text, TextBox_SiteAddress.Text,
                                                   TextBox_BrContactPerson.Text, TextBox_BrContactPerson_TEL1.Text)
                sw.ShowDialog()
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' Runs the same logic as Button_Submit_Click, passing this event's sender and arguments
    ''' through.
    ''' </summary>
    Private Sub Button4_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button4.Click
        Try

            Button_Submit_Click(sender, e)
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the picked date into the text box as yyyy年MM月dd日, e.g. 2020-03-05 becomes
    ''' 2020年03月05日. If CDate cannot parse the picker text under the current culture, the user is
    ''' asked to type the date as yyyy-MM-dd.
    ''' </summary>
    Private Sub DatePicker_Validdate_CalendarClosed1(sender As Object, e As RoutedEventArgs) Handles DatePicker_Validdate.CalendarClosed
        Try
            If Len(Trim(DatePicker_Validdate.Text)) > 0 Then
                TextBox_Validdate.Text = Format(CDate(DatePicker_Validdate.Text), "yyyy年MM月dd日")
                TextBox_Validdate.Focus()
            End If

        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_Validdate.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' A template-tag value of "1" marks a required standard and blocks the change. Otherwise the
    ''' chosen text is appended to the existing standard with no separator, so picking twice gives
    ''' both texts run together.
    ''' </summary>
    Private Sub comboBox_TestStandard_T_DropDownClosed(sender As Object, e As EventArgs) Handles comboBox_TestStandard_T.DropDownClosed
        Try

            If TextBox_TemplateTag_T.Text = "1" Then
                MsgBox("该标准是规范要求标准，不能更改！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            If TextBox_TestStandard_T.Text = Nothing Then
                TextBox_TestStandard_T.Text = comboBox_TestStandard_T.Text
            Else
                TextBox_TestStandard_T.Text = TextBox_TestStandard_T.Text & comboBox_TestStandard_T.Text
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Appends the chosen measured value to the text box in the same way, but without a template
    ''' check.
    ''' </summary>
    Private Sub comboBox_MeasureValue_T_DropDownClosed(sender As Object, e As EventArgs) Handles comboBox_MeasureValue_T.DropDownClosed
        Try

            If TextBox_MeasureValue_T.Text = Nothing Then
                TextBox_MeasureValue_T.Text = comboBox_MeasureValue_T.Text
            Else
                TextBox_MeasureValue_T.Text = TextBox_MeasureValue_T.Text & comboBox_MeasureValue_T.Text
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' The chosen unit replaces the current one rather than being appended; a template tag of "1"
    ''' blocks the change.
    ''' </summary>
    Private Sub comboBox_TestItemUnit_T_DropDownClosed(sender As Object, e As EventArgs) Handles comboBox_TestItemUnit_T.DropDownClosed
        Try

            If TextBox_TemplateTag_T.Text = "1" Then
                MsgBox("模板项目，不能更改！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            If TextBox_TestItemUnit_T.Text = Nothing Then
                TextBox_TestItemUnit_T.Text = comboBox_TestItemUnit_T.Text
            Else
                TextBox_TestItemUnit_T.Text = comboBox_TestItemUnit_T.Text
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_TestStandard_M_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_TestStandard_M.DropDownClosed
        Try
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_MeasureValue_M_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_MeasureValue_M.DropDownClosed
        Try

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Blocks only when the item is a template item and the chosen text is non-blank. A blank
    ''' selection passes the check and clears the unit even for template items.
    ''' </summary>
    Private Sub ComboBox_TestItemUnit_M_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_TestItemUnit_M.DropDownClosed
        Try
            If TextBox_TemplateTag_M.Text = "1" And Len(Trim(ComboBox_TestItemUnit_M.Text)) > 0 Then
                MsgBox("模板项目，不能更改！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            If TextBox_TestItemUnit_M.Text = Nothing Then
                TextBox_TestItemUnit_M.Text = ComboBox_TestItemUnit_M.Text
            Else
                TextBox_TestItemUnit_M.Text = ComboBox_TestItemUnit_M.Text
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub


End Class
