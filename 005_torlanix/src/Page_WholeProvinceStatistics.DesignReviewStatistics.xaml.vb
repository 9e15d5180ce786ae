' Computes and displays design-review statistics for a date range the user types in. A marker row
' of type 设计审核 in FLDQJC_Statistics_CityDetailed_RE decides the path. Either the local
' SJSH_Statistics_Province table is emptied and rebuilt through SJSH_getdata, or its existing rows
' are read back with a scope filter. The scope radio buttons (whole province, city, single unit)
' and SYS_IsRegister.AuthorizeMode together decide which filter text is built. The shared txtMsg
' and txtAffectRows fields carry each query's status and row count from one step to the next. One
' of three report viewers is then filled: a per-district table, a histogram, or a project
' directory that B2 and C3 modes first assemble on the server from each unit's own database.
Imports Microsoft.Reporting.WinForms
Imports C1.WPF.Excel
Imports C1.WPF
Imports C1.C1Excel
Imports System.Windows.Xps.Packaging
Imports System.Windows.Input
Imports System.IO
Imports System.Diagnostics

Partial Public Class Page_WholeProvinceStatistics
#Region "设计审核的所有操作"
    ''' <summary>
    ''' Reads WPF controls directly, so it has to run on the UI thread. Each early exit shows the
    ''' text in txtMsg. Rows written before a failure stay in place.
    ''' </summary>
    Private Sub 设计评价()
        ' Set to True only when SJSH_Statistics_Province has just been emptied. It means the
        ' statistics must be regenerated, and later read back without the scope filter.
        Dim isreg_drop As Boolean = False
        ' Scope filter text whose form depends on the path. In the reuse path it is a full WHERE
        ' clause for the province table. In the rebuild path it is an AND fragment for
        ' SJSH_getdata. It stays empty for whole-province scope.
        Dim com_dw As String = ""

        Dim c As Integer '变量：行数
        Dim DetectionUnit_Code As String '变量，机构的代码 
        Dim DetectionUnit As String '变量，机构的名称
        Dim AUTHORIZE_mode As String
        ' When RadioButton23 is checked, both the recalculation block and the reload of
        ' xjys_sjshdaset are skipped. The reports below then use whatever xjys_sjshdaset already
        ' holds.
        If RadioButton23.IsChecked <> True Then
            '重新统计，先检查是否有转移的数据，如果有则导出，如果没有，则
            Local_cdo.ExecuteSQL("select *  from FLDQJC_Statistics_CityDetailed_RE where type='设计审核' ", txtMsg, txtAffectRows)
            ' Keeps at least one marker row of type 设计审核. A new row gets a fresh GUID as its id,
            ' and the insert supplies no date value.
            If txtAffectRows = 0 Then
                Local_cdo.ExecuteSQL("insert into  FLDQJC_Statistics_CityDetailed_RE  (type,id) values ('设计审核','" & Guid.NewGuid.ToString & "') ", txtMsg, txtAffectRows)

            End If
            ' The stored date is compared with the start and end texts joined with no separator.
            ' For example, start text S and end text E must equal exactly 'SE'. A match means
            ' statistics were already produced for this same range. Quotes are doubled in both
            ' texts.
            Local_cdo.ExecuteSQL("select *  from FLDQJC_Statistics_CityDetailed_RE where type='设计审核' and date='" & TextBox_SJSH_StateDateTime.Text.Replace("'", "''") & TextBox_SJSH_EndDateTime.Text.Replace("'", "''") & "' ", txtMsg, txtAffectRows)
            If txtAffectRows > 0 Then
                ' CheckBox_sj forces a rebuild even though the range matches. The marker date is
                ' cleared first, then the province table is emptied.
                If CheckBox_sj.IsChecked = True Then
                    ' Clearing the marker date before the delete matters if the delete then fails
                    ' or the run is cut short. The next run will find no matching range and
                    ' rebuild, instead of reusing a partly emptied table.
                    Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL where type='设计审核' ", txtMsg, _
                                        txtAffectRows)
                    ' Success is recognised only by the exact text 执行成功！ in txtMsg. Any other text
                    ' aborts before the next step, and the cursor is set back to the arrow.
                    If txtMsg <> "执行成功！" Then
                        Me.Cursor = Cursors.Arrow
                        MsgBox("UPDATE FLDQJC_Statistics_CityDetailed_RE操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                        txtMsg = ""
                        txtAffectRows = 0
                        Return
                    End If
                    ' Emptying SJSH_Statistics_Province is the state that isreg_drop records. From
                    ' here on, the local statistics exist again only after SJSH_getdata refills
                    ' them.
                    Local_cdo.ExecuteSQL("delete  from SJSH_Statistics_Province ", txtMsg, _
                                             txtAffectRows)
                    If txtMsg <> "执行成功！" Then
                        Me.Cursor = Cursors.Arrow
                        MsgBox("SJSH_Statistics_Province操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                        txtMsg = ""
                        txtAffectRows = 0
                        Return
                    End If
                    ' Both status fields are reset so that a later check does not see this call's
                    ' message or row count.
                    txtMsg = ""
                    txtAffectRows = 0
                    isreg_drop = True
                Else

                    ' Existing results are reused here, so the filter is a complete WHERE clause
                    ' on the province table's columns Detection_Unit and district. For example,
                    ' unit text A'B gives "  where   Detection_Unit= 'A''B'". If no scope button
                    ' is checked, com_dw keeps its empty start value and every row is read.
                    If RadioButton_设计评价统计范围_全省.IsChecked = True Then
                        com_dw = ""
                    End If
                    If RadioButton_设计评价统计范围_具体机构.IsChecked = True Then
                        com_dw = "  where   Detection_Unit= '" & TextBox_SJPJ_Unit.Text.Replace("'", "''") & "'"

                    End If
                    If RadioButton_设计评价统计范围_地区.IsChecked = True Then
                        com_dw = "  where    district= '" & TextBox_SJPJ_City.Text.Replace("'", "''") & "'"
                    End If
                End If
                txtMsg = ""
                txtAffectRows = 0
            Else
                ' No stored range matches, so the same clear-then-delete sequence as the forced
                ' rebuild runs without asking.
                Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL where type='设计审核'  ", txtMsg, _
                                    txtAffectRows)
                If txtMsg <> "执行成功！" Then
                    Me.Cursor = Cursors.Arrow
                    MsgBox("UPDATE FLDQJC_Statistics_CityDetailed_RE操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                    txtMsg = ""
                    txtAffectRows = 0
                    Return
                End If
                Local_cdo.ExecuteSQL("delete  from SJSH_Statistics_Province ", txtMsg, _
                                         txtAffectRows)
                If txtMsg <> "执行成功！" Then
                    Me.Cursor = Cursors.Arrow
                    MsgBox("SJSH_Statistics_Province操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                    txtMsg = ""
                    txtAffectRows = 0
                    Return
                End If
                txtMsg = ""
                txtAffectRows = 0
                isreg_drop = True
            End If
        End If
        ' Rebuild branch. The filter is recast as an AND fragment on the columns DetectionUnit and
        ' City, the form passed to SJSH_getdata. The date texts go in unchanged, without quote
        ' doubling, together with a progress message that names the range.
        If isreg_drop = True Then
            ' The mode is read once here. The display step further down reads
            ' SYS_IsRegister.AuthorizeMode again on its own.
            AUTHORIZE_mode = SYS_IsRegister.AuthorizeMode
            ' C3 mode honours all three scopes. Whole province explicitly clears the filter.
            If AUTHORIZE_mode = "C3" Then
                If RadioButton_设计评价统计范围_全省.IsChecked = True Then
                    com_dw = ""
                End If
                If RadioButton_设计评价统计范围_具体机构.IsChecked = True Then
                    com_dw = "  and  DetectionUnit= '" & TextBox_SJPJ_Unit.Text.Replace("'", "''") & "'"
                End If
                If RadioButton_设计评价统计范围_地区.IsChecked = True Then
                    com_dw = "  and   City= '" & TextBox_SJPJ_City.Text.Replace("'", "''") & "'"
                End If
                SJSH_getdata(TextBox_SJSH_StateDateTime.Text, _
                                            TextBox_SJSH_EndDateTime.Text, _
                                            "", _
                                            com_dw, _
                                            "", "", True, "正在统计" & TextBox_SJSH_StateDateTime.Text & "至" & TextBox_SJSH_EndDateTime.Text & "数据，由于数据量较大可能导致耗时较长，请耐心等待。。。")

            ElseIf AUTHORIZE_mode = "B2" Then
                ' B2 mode has no whole-province case. On this path com_dw is still empty, because
                ' it is only assigned in the reuse branch. Whole-province scope therefore yields
                ' no filter here too.
                If RadioButton_设计评价统计范围_具体机构.IsChecked = True Then
                    com_dw = "  and  DetectionUnit= '" & TextBox_SJPJ_Unit.Text.Replace("'", "''") & "'"
                End If
                If RadioButton_设计评价统计范围_地区.IsChecked = True Then
                    com_dw = "  and   City= '" & TextBox_SJPJ_City.Text.Replace("'", "''") & "'"
                End If
                SJSH_getdata(TextBox_SJSH_StateDateTime.Text, _
                                            TextBox_SJSH_EndDateTime.Text, _
                                            "", _
                                            com_dw, _
                                            "", "", True, "正在统计" & TextBox_SJSH_StateDateTime.Text & "至" & TextBox_SJSH_EndDateTime.Text & "数据，由于数据量较大可能导致耗时较长，请耐心等待。。。")


            ElseIf AUTHORIZE_mode = "A1" Then
                ' A1 mode hides the Expander_YSJC_FW panel and always rebuilds with no filter,
                ' ignoring the scope buttons. Any other mode value skips SJSH_getdata, so the
                ' province table stays empty.
                Me.Expander_YSJC_FW.Visibility = Windows.Visibility.Collapsed

                com_dw = ""
                SJSH_getdata(TextBox_SJSH_StateDateTime.Text, _
                                            TextBox_SJSH_EndDateTime.Text, _
                                            "", _
                                            com_dw, _
                                            "", "", True, "正在统计" & TextBox_SJSH_StateDateTime.Text & "至" & TextBox_SJSH_EndDateTime.Text & "数据，由于数据量较大可能导致耗时较长，请耐心等待。。。")


            End If

        End If
        ' Reloads the statistics into xjys_sjshdaset, sorted by District_Number. After a rebuild,
        ' com_dw holds an AND fragment that cannot begin a statement, so the read is unfiltered.
        ' On reuse, the WHERE clause built earlier restricts the rows.
        If RadioButton23.IsChecked <> True Then
            If isreg_drop = False Then
                xjys_sjshdaset = Local_cdo.ExecuteSQL("select * from SJSH_Statistics_Province " & com_dw & " Order by District_Number", txtMsg, txtAffectRows)
            Else
                xjys_sjshdaset = Local_cdo.ExecuteSQL("select * from SJSH_Statistics_Province Order by District_Number", txtMsg, txtAffectRows)
            End If
        End If
        ' Table view, using the main per-district report. Its data sources are cleared and none is
        ' added here. The SubreportProcessing handler attached below is the only data hookup made
        ' for it.
        If RadioButton_SJSH_Table.IsChecked = True Then
            '报表分区市
            TabItem1.Focus()
            ' Print layout at page width. The display mode is set before the report path and
            ' parameters are applied.
            ReportViewer5.SetDisplayMode(DisplayMode.PrintLayout)
            ReportViewer5.ZoomMode = ZoomMode.PageWidth
            ReportViewer5.LocalReport.DataSources.Clear()
            ' The .rdlc path is built from the process's current working directory. A different
            ' working directory means the report file is looked for elsewhere.
            ReportViewer5.LocalReport.ReportPath = _
                System.IO.Directory.GetCurrentDirectory() & "\report\Report_SJSH_QSDW_Main.rdlc"
            TabItem1.Focus()
            ReportViewer5.LocalReport.SetParameters(New ReportParameter("Report_State_DateTime", TextBox_SJSH_StateDateTime.Text))
            ReportViewer5.LocalReport.SetParameters(New ReportParameter("Report_End_DateTime", TextBox_SJSH_EndDateTime.Text))
            ' District_Tag is set only in A1 mode. Other modes do not pass it at all.
            If SYS_IsRegister.AuthorizeMode = "A1" Then
                ReportViewer5.LocalReport.SetParameters(New ReportParameter("District_Tag", "1"))
            End If
            ' Removing the handler before adding it keeps exactly one subscription when statistics
            ' are run repeatedly. In VB, RemoveHandler on a handler that is not attached does
            ' nothing, so the first run is unaffected.
            RemoveHandler ReportViewer5.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH_XJYS
            AddHandler ReportViewer5.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH_XJYS
            ReportViewer5.RefreshReport()
        ElseIf RadioButton_SJSH_Histogram.IsChecked = True Then '直方图
            '直方图
            ReportViewer6.LocalReport.ReportPath = _
                System.IO.Directory.GetCurrentDirectory() & "\report\Report_SJSH_QSDW_ZFT.rdlc"
            TabItem7.Focus()
            ReportViewer6.ZoomMode = ZoomMode.PageWidth
            ReportViewer6.LocalReport.DataSources.Clear()
            ' The histogram binds directly to the first table of xjys_sjshdaset under the dataset
            ' name DataSet1. The report definition has to refer to that same name.
            ReportViewer6.LocalReport.DataSources.Add(New ReportDataSource("DataSet1", xjys_sjshdaset.Tables(0)))
            ReportViewer6.LocalReport.SetParameters(New ReportParameter("Report_State_DateTime", TextBox_SJSH_StateDateTime.Text))
            ReportViewer6.LocalReport.SetParameters(New ReportParameter("Report_End_DateTime", TextBox_SJSH_EndDateTime.Text))
            TabItem7.Focus()
            ReportViewer6.RefreshReport()
        ElseIf SYS_IsRegister.AuthorizeMode = "B2" Or SYS_IsRegister.AuthorizeMode = "C3" Then
            If RadioButton_设计评价统计范围_全省.IsChecked = True Then
                '导出机构目录平均分  
                DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103'   order by detectionunit_code", _
                                       txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
                the_svc.EXE_SQL_CAL("", "delete from  LNFLGL_DB2012_Upload.dbo.FLSJPJ_Province_item", _
              txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
                ' One INSERT…SELECT runs per unit. With no units the loop body never runs and the
                ' directory stays empty. c is zero-based, so the trace line for the first unit
                ' reads 第1.
                For c = 0 To DaSet.Tables(0).Rows.Count - 1

                    DetectionUnit_Code = DaSet.Tables(0).Rows(c).Item("DetectionUnit_code").ToString
                    DetectionUnit = DaSet.Tables(0).Rows(c).Item("DetectionUnit").ToString
                    ' The source database name depends on the code's first two characters. A code
                    ' starting with 21 uses FLGLDB_<code>; any other uses FLGLDB_<code>_<unit
                    ' name>. A code shorter than two characters makes Substring throw. Inside the
                    ' brackets ] is doubled, so code a]b becomes [FLGLDB_a]]b].
                    If DetectionUnit_Code.Substring(0, 2) = "21" Then
                        ' The city comes from the unit list, not from the view, and is embedded as
                        ' a quoted literal. Rows are chosen by the unit's code and by fillindate
                        ' falling between the two date texts inclusive.
                        the_svc.EXE_SQL_CAL("", "INSERT INTO LNFLGL_DB2012_Upload.dbo.FLSJPJ_Province_item(City,DetectionUnit,ItemName,ItemDescribe,ConstructionUnit,SiteAddress,ItemStages,DetectionUnit_Code,TestDate,usetype) " _
                                     + "SELECT   '" & DaSet.Tables(0).Rows(c).Item("city").ToString.Replace("'", "''") & "',Detection_unit,ItemName,ItemDescribe,UnitConstruction,UnitCAddress,ItemStages,DetectionUnit_Code,CreatTime,usetype   FROM         [FLGLDB_" & DetectionUnit_Code.Replace("]", "]]") & "].dbo.View_SJSH_StatisticsGroup where detectionunit_code = '" & DetectionUnit_Code.Replace("'", "''") & "' and fillindate>='" & TextBox_SJSH_StateDateTime.Text.Replace("'", "''") & "' and fillindate<='" & TextBox_SJSH_EndDateTime.Text.Replace("'", "''") & "'", _
                                    txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
                    Else
                        the_svc.EXE_SQL_CAL("", "INSERT INTO LNFLGL_DB2012_Upload.dbo.FLSJPJ_Province_item(City,DetectionUnit,ItemName,ItemDescribe,ConstructionUnit,SiteAddress,ItemStages,DetectionUnit_Code,TestDate,usetype) " _
                           + "SELECT   '" & DaSet.Tables(0).Rows(c).Item("city").ToString.Replace("'", "''") & "',Detection_unit,ItemName,ItemDescribe,UnitConstruction,UnitCAddress,ItemStages,DetectionUnit_Code,CreatTime,usetype   FROM         [FLGLDB_" & (DetectionUnit_Code & "_" & DetectionUnit).Replace("]", "]]") & "].dbo.View_SJSH_StatisticsGroup where detectionunit_code = '" & DetectionUnit_Code.Replace("'", "''") & "' and fillindate>='" & TextBox_SJSH_StateDateTime.Text.Replace("'", "''") & "' and fillindate<='" & TextBox_SJSH_EndDateTime.Text.Replace("'", "''") & "'", _
                           txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
                    End If

                    ' Logs the position, code, unit name, status text and affected-row count for
                    ' each unit, so a stopped run can be traced to the unit that failed.
                    Trace.WriteLine("第" & (c + 1).ToString & "  code: " & DetectionUnit_Code & DetectionUnit & " " & txtMsg & "  " & txtAffectRows.ToString)
                    ' The first failed insert ends the whole method after a message. Units already
                    ' copied stay in the table, and no directory report is shown.
                    If txtMsg <> "执行成功！" Then

                        MsgBox("错误：" & txtMsg)
                        Exit Sub
                    End If

                Next
                '导出 over
                xjys_sjshdaset = the_svc.EXE_SQL_CAL("", "select * from FLSJPJ_Province_item", _
                txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True) '显示上报报表
                ' The directory is read back unfiltered from FLSJPJ_Province_item. The report's
                ' data sources are then cleared, and the same remove-then-add handler pattern as
                ' the table view is used.
                TabItem1ss.Focus()
                ReportViewer5ss.LocalReport.ReportPath = _
          System.IO.Directory.GetCurrentDirectory() & "\report\Report_FLSJSH_设计审核_名录.rdlc"
                ReportViewer5ss.LocalReport.SetParameters(New ReportParameter("titel", "防雷装置设计技术评价项目名录"))
                ReportViewer5ss.LocalReport.SetParameters(New ReportParameter("Report_State_DateTime", TextBox_SJSH_StateDateTime.Text))
                ReportViewer5ss.LocalReport.SetParameters(New ReportParameter("Report_End_DateTime", TextBox_SJSH_EndDateTime.Text))
                ReportViewer5ss.SetDisplayMode(DisplayMode.PrintLayout)
                ReportViewer5ss.ZoomMode = ZoomMode.PageWidth
                ReportViewer5ss.LocalReport.DataSources.Clear()
                TabItem1ss.Focus()
                RemoveHandler ReportViewer5ss.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH_XJYS
                AddHandler ReportViewer5ss.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH_XJYS
                TabItem1ss.Focus()
                ReportViewer5ss.RefreshReport()

               
            End If
            ' City scope runs the same copy, limited to units whose city equals the city text. The
            ' target table is still emptied entirely first.
            If RadioButton_设计评价统计范围_地区.IsChecked = True Then
                '导出机构目录平均分  
                DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103' and city='" & TextBox_SJPJ_City.Text.Replace("'", "''") & "'  order by detectionunit_code", _
                                     txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
                the_svc.EXE_SQL_CAL("", "delete from  LNFLGL_DB2012_Upload.dbo.FLSJPJ_Province_item", _
           txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
                For c = 0 To DaSet.Tables(0).Rows.Count - 1

                    DetectionUnit_Code = DaSet.Tables(0).Rows(c).Item("DetectionUnit_code").ToString
                    DetectionUnit = DaSet.Tables(0).Rows(c).Item("DetectionUnit").ToString
                    If DetectionUnit_Code.Substring(0, 2) = "21" Then
                        the_svc.EXE_SQL_CAL("", "INSERT INTO LNFLGL_DB2012_Upload.dbo.FLSJPJ_Province_item(City,DetectionUnit,ItemName,ItemDescribe,ConstructionUnit,SiteAddress,ItemStages,DetectionUnit_Code,TestDate,usetype) " _
                                     + "SELECT   '" & DaSet.Tables(0).Rows(c).Item("city").ToString.Replace("'", "''") & "',Detection_unit,ItemName,ItemDescribe,UnitConstruction,UnitCAddress,ItemStages,DetectionUnit_Code,CreatTime,usetype   FROM         [FLGLDB_" & DetectionUnit_Code.Replace("]", "]]") & "].dbo.View_SJSH_StatisticsGroup where detectionunit_code = '" & DetectionUnit_Code.Replace("'", "''") & "' and fillindate>='" & TextBox_SJSH_StateDateTime.Text.Replace("'", "''") & "' and fillindate<='" & TextBox_SJSH_EndDateTime.Text.Replace("'", "''") & "'", _
                                    txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
                    Else
                        the_svc.EXE_SQL_CAL("", "INSERT INTO LNFLGL_DB2012_Upload.dbo.FLSJPJ_Province_item(City,DetectionUnit,ItemName,ItemDescribe,ConstructionUnit,SiteAddress,ItemStages,DetectionUnit_Code,TestDate,usetype) " _
                           + "SELECT   '" & DaSet.Tables(0).Rows(c).Item("city").ToString.Replace("'", "''") & "',Detection_unit,ItemName,ItemDescribe,UnitConstruction,UnitCAddress,ItemStages,DetectionUnit_Code,CreatTime,usetype   FROM         [FLGLDB_" & (DetectionUnit_Code & "_" & DetectionUnit).Replace("]", "]]") & "].dbo.View_SJSH_StatisticsGroup where detectionunit_code = '" & DetectionUnit_Code.Replace("'", "''") & "' and fillindate>='" & TextBox_SJSH_StateDateTime.Text.Replace("'", "''") & "' and fillindate<='" & TextBox_SJSH_EndDateTime.Text.Replace("'", "''") & "'", _
                           txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
                    End If

                    Trace.WriteLine("第" & (c + 1).ToString & "  code: " & DetectionUnit_Code & DetectionUnit & " " & txtMsg & "  " & txtAffectRows.ToString)
                    If txtMsg <> "执行成功！" Then

                        MsgBox("错误：" & txtMsg)
                        Exit Sub
                    End If

                Next
                '导出 over
                xjys_sjshdaset = the_svc.EXE_SQL_CAL("", "select * from FLSJPJ_Province_item", _
                txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True) '显示上报报表
                TabItem1ss.Focus()
                ReportViewer5ss.LocalReport.ReportPath = _
          System.IO.Directory.GetCurrentDirectory() & "\report\Report_FLSJSH_设计审核_名录.rdlc"
                ReportViewer5ss.LocalReport.SetParameters(New ReportParameter("titel", "防雷装置设计技术评价项目名录"))
                ReportViewer5ss.LocalReport.SetParameters(New ReportParameter("Report_State_DateTime", TextBox_SJSH_StateDateTime.Text))
                ReportViewer5ss.LocalReport.SetParameters(New ReportParameter("Report_End_DateTime", TextBox_SJSH_EndDateTime.Text))
                ReportViewer5ss.SetDisplayMode(DisplayMode.PrintLayout)
                ReportViewer5ss.ZoomMode = ZoomMode.PageWidth
                ReportViewer5ss.LocalReport.DataSources.Clear()
                TabItem1ss.Focus()
                RemoveHandler ReportViewer5ss.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH_XJYS
                AddHandler ReportViewer5ss.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH_XJYS
                TabItem1ss.Focus()
                ReportViewer5ss.RefreshReport()

            End If
            ' Single-unit scope, limited to units whose DetectionUnit equals the unit text. Here
            ' the view column ProjctNature is copied into the usetype column instead of usetype.
            If RadioButton_设计评价统计范围_具体机构.IsChecked = True Then
                '导出机构目录平均分  
                DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103' and DetectionUnit='" & TextBox_SJPJ_Unit.Text.Replace("'", "''") & "'  order by detectionunit_code", _
                                     txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
                the_svc.EXE_SQL_CAL("", "delete from  LNFLGL_DB2012_Upload.dbo.FLSJPJ_Province_item", _
           txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
                For c = 0 To DaSet.Tables(0).Rows.Count - 1

                    DetectionUnit_Code = DaSet.Tables(0).Rows(c).Item("DetectionUnit_code").ToString
                    DetectionUnit = DaSet.Tables(0).Rows(c).Item("DetectionUnit").ToString
                    If DetectionUnit_Code.Substring(0, 2) = "21" Then
                        the_svc.EXE_SQL_CAL("", "INSERT INTO LNFLGL_DB2012_Upload.dbo.FLSJPJ_Province_item(City,DetectionUnit,ItemName,ItemDescribe,ConstructionUnit,SiteAddress,ItemStages,DetectionUnit_Code,TestDate,usetype) " _
                                     + "SELECT   '" & DaSet.Tables(0).Rows(c).Item("city").ToString.Replace("'", "''") & "',Detection_unit,ItemName,ItemDescribe,UnitConstruction,UnitCAddress,ItemStages,DetectionUnit_Code,CreatTime,ProjctNature   FROM         [FLGLDB_" & DetectionUnit_Code.Replace("]", "]]") & "].dbo.View_SJSH_StatisticsGroup where detectionunit_code = '" & DetectionUnit_Code.Replace("'", "''") & "' and fillindate>='" & TextBox_SJSH_StateDateTime.Text.Replace("'", "''") & "' and fillindate<='" & TextBox_SJSH_EndDateTime.Text.Replace("'", "''") & "'", _
                                    txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
                    Else
                        the_svc.EXE_SQL_CAL("", "INSERT INTO LNFLGL_DB2012_Upload.dbo.FLSJPJ_Province_item(City,DetectionUnit,ItemName,ItemDescribe,ConstructionUnit,SiteAddress,ItemStages,DetectionUnit_Code,TestDate,usetype) " _
                           + "SELECT   '" & DaSet.Tables(0).Rows(c).Item("city").ToString.Replace("'", "''") & "',Detection_unit,ItemName,ItemDescribe,UnitConstruction,UnitCAddress,ItemStages,DetectionUnit_Code,CreatTime,ProjctNature   FROM         [FLGLDB_" & (DetectionUnit_Code & "_" & DetectionUnit).Replace("]", "]]") & "].dbo.View_SJSH_StatisticsGroup where detectionunit_code = '" & DetectionUnit_Code.Replace("'", "''") & "' and fillindate>='" & TextBox_SJSH_StateDateTime.Text.Replace("'", "''") & "' and fillindate<='" & TextBox_SJSH_EndDateTime.Text.Replace("'", "''") & "'", _
                           txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
                    End If

                    Trace.WriteLine("第" & (c + 1).ToString & "  code: " & DetectionUnit_Code & DetectionUnit & " " & txtMsg & "  " & txtAffectRows.ToString)
                    If txtMsg <> "执行成功！" Then
                        MsgBox("错误：" & txtMsg)
                        Exit Sub
                    End If

                Next
                '导出 over
                xjys_sjshdaset = the_svc.EXE_SQL_CAL("", "select * from FLSJPJ_Province_item", _
                txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True) '显示上报报表
                TabItem1ss.Focus()
                ReportViewer5ss.LocalReport.ReportPath = _
          System.IO.Directory.GetCurrentDirectory() & "\report\Report_FLSJSH_设计审核_名录.rdlc"
                ' This branch's title omits 项目, unlike the other two scopes.
                ReportViewer5ss.LocalReport.SetParameters(New ReportParameter("titel", "防雷装置设计技术评价名录"))
                ReportViewer5ss.LocalReport.SetParameters(New ReportParameter("Report_State_DateTime", TextBox_SJSH_StateDateTime.Text))
                ReportViewer5ss.LocalReport.SetParameters(New ReportParameter("Report_End_DateTime", TextBox_SJSH_EndDateTime.Text))
                ReportViewer5ss.SetDisplayMode(DisplayMode.PrintLayout)
                ReportViewer5ss.ZoomMode = ZoomMode.PageWidth
                ReportViewer5ss.LocalReport.DataSources.Clear()
                TabItem1ss.Focus()
                RemoveHandler ReportViewer5ss.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH_XJYS
                AddHandler ReportViewer5ss.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH_XJYS
                TabItem1ss.Focus()
                ReportViewer5ss.RefreshReport()

            End If
        Else
            ' Any other mode, A1 included, reaches here when neither table nor histogram is
            ' chosen. It reads the current unit's own rows from View_SJSH_StatisticsGroup for the
            ' range, with no copying between databases.
            xjys_sjshdaset = the_svc.EXE_SQL_CAL("", "select * from View_SJSH_StatisticsGroup  where detectionunit_code = '" & SYS_DBConnection.DetectionUnit_Code.Replace("'", "''") & "' and fillindate>='" & TextBox_SJSH_StateDateTime.Text.Replace("'", "''") & "' and fillindate<='" & TextBox_SJSH_EndDateTime.Text.Replace("'", "''") & "'", _
txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True) '显示上报报表
            TabItem1ss.Focus()
            ReportViewer5ss.LocalReport.ReportPath = _
      System.IO.Directory.GetCurrentDirectory() & "\report\Report_FLSJSH_设计审核_名录.rdlc"
            ReportViewer5ss.LocalReport.SetParameters(New ReportParameter("titel", "防雷装置设计技术评价项目名录"))
            ReportViewer5ss.LocalReport.SetParameters(New ReportParameter("Report_State_DateTime", TextBox_SJSH_StateDateTime.Text))
            ReportViewer5ss.LocalReport.SetParameters(New ReportParameter("Report_End_DateTime", TextBox_SJSH_EndDateTime.Text))
            ReportViewer5ss.SetDisplayMode(DisplayMode.PrintLayout)
            ReportViewer5ss.ZoomMode = ZoomMode.PageWidth
            ReportViewer5ss.LocalReport.DataSources.Clear()
            TabItem1ss.Focus()
            RemoveHandler ReportViewer5ss.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH_XJYS
            AddHandler ReportViewer5ss.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH_XJYS
            TabItem1ss.Focus()
            ReportViewer5ss.RefreshReport()
        End If
    End Sub
#End Region
End Class
