Imports C1.WPF
Imports C1.WPF.Excel
Imports C1.C1Excel
Imports C1.WPF.DataGrid
Imports System.Linq
Imports Microsoft.Reporting.WinForms
Imports System.Management
Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page

#Region "建档"

    '····································································································
    '建档 统计
    '····································································································
    Private Sub Button_建档统计_Click(sender As Object, e As RoutedEventArgs) Handles Button_建档统计.Click
        ' Builds either the archived-site register in ReportViewer3 or the change statistics for
        ' sites due for inspection in ReportViewer4. SYS_IsRegister.AuthorizeMode sets the scope:
        ' A1 reads its own database view directly, while B2 and C3 first rebuild the shared
        ' FLDQJC_Province_site table from every serviced agency's database. The progress window is
        ' created before the Try so the Catch can stop it. It is only started once the input
        ' checks pass, so those early exits leave nothing to close.
        Dim Pb As New Class_Progress("进度", "正在统计分析数据...", 60)
        ' The whole statistic runs inside this one Try. Any exception from a service call, a
        ' Substring on short text or a Rows(0) on an empty table skips every remaining step and
        ' goes to the Catch at the end, which stops the progress window and shows the message.
        Try
            '++++++++++++
            Dim ii, ij, ik, il As Integer  '循环
            ' TempString has two jobs: it holds the industry-type OR clause while that clause is
            ' built and spliced into a query, and in A1 and B2 it takes the message from the
            ' delete on sin. It is reset to empty before each use.
            Dim NStr, NStr1, NStr2, Find_State_DateTime, Find_End_DateTime, TempString, SQLstr_OR, use_DetectionCycle As String

            ' VB names ignore case, so Find_DetectionUnit_Code here and Find_DetectionUnit_code in
            ' the B2 and C3 copy loops are one variable. The loops load it with the code of the
            ' agency being copied, which also helps form that agency's database name.
            Dim Find_CityCode, Find_Unit, Find_UnitCode, Find_DetectionUnit_Code, Find_SiteCode, Time_地区标识, Time_行业标志, Time_名称 As String
            Dim Find_SiteName_obj, Find_SiteAddress_obj1, Find_SiteAddress_obj2, Find_SiteRegisterYear, Find_SiteContractor, Find_SiteOwner As String

            ' Find_DetectionUnit_count takes the affected-row count of the delete on sin in A1 and
            ' B2, and is set to 0 just before that call.
            Dim Find_DetectionUnit_count As Integer  '检测机构计数
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

            If RadioButton_建档_地区.IsChecked = True AndAlso TextBox_建档_地区.Text = "" Then
                ' The All-province scope has no text to check, so it always passes these tests.
                ' Each of the other scopes must have a non-empty text box before any query runs.
                MsgBox("请选择要查询统计的地区！", MsgBoxStyle.Information, "提示")
                Exit Sub
            ElseIf RadioButton_建档_机构.IsChecked = True AndAlso TextBox_建档_机构.Text = "" Then
                MsgBox("请选择要查询统计的防雷技术服务机构！", MsgBoxStyle.Information, "提示")
                Exit Sub
            ElseIf RadioButton_建档_行业类别.IsChecked = True AndAlso TextBox_建档_行业类别.Text = "" Then
                ' A category is required because the later lookup reads the group row whose
                ' Industry_Type equals this text exactly.
                MsgBox("请选择要查询统计的行业类别！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            ' From here on the progress window is open. The normal end of the Select Case and the
            ' Catch both stop it and release the reference.
            Pb.Start()

            ' The dates are read as raw text and go straight into the SQL text. They must be in a
            ' form SQL Server can convert for comparison with createtime.
            State_DateTime = TextBox_建档_起始时间.Text
            ' When the end date came from the end-date calendar, the text carries a "
            ' 23:59:59.000" suffix. In B2 and C3 the test createtime <= End_DateTime then takes in
            ' the whole last day, for example every row created on 2023-02-28 up to 23:59:59.
            End_DateTime = TextBox_建档_截止日期.Text


            ' The authorization mode picks the scope. A1 works from the user's own agency code, B2
            ' (marked as city level) from Find_Cityz, and C3 offers the whole province, a chosen
            ' agency or a region. Any other mode produces no report and only closes the progress
            ' window.
            Select Case SYS_IsRegister.AuthorizeMode
                ' The register and change-statistic options are tested as two separate Ifs, not as
                ' an If/Else. Which report runs depends on exactly one of those radio buttons
                ' being checked.
                Case "A1"
                    If RadioButton_建档统计_建档名录.IsChecked = True Then

                        ' These outputs are cleared before the register queries. In the industry
                        ' branch txtAffectRows later sets the loop bound.
                        txtMsg = ""
                        txtAffectRows = 0

                        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        If RadioButton_建档_所有行业.IsChecked = True Then
                            ' In A1 mode the register reads View_档案场所信息 in the current database
                            ' and is limited to the user's own agency code. No creation-date range
                            ' is applied in this mode.
                            DaSet = the_svc.EXE_SQL_CAL("", "select * from View_档案场所信息 where ( detectionunit_code='" & SYS_DBConnection.DetectionUnit_Code & "' ) and siteisclosing<>'true' order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            ' ReportPath is set before SetParameters because a LocalReport only
                            ' takes parameters once its report definition is loaded. The parameter
                            ' name titel has to match the name declared in the rdlc file.
                            ReportViewer3.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() & "\report\Report_FLDQJC_建档_名录.rdlc"
                            ' The report definition is the same file for every register variant.
                            ' The titel parameter is the only thing that tells the variants apart
                            ' on the printed report.
                            ReportViewer3.LocalReport.SetParameters(New ReportParameter("titel", "所有行业和场所建档名录"))
                        End If
                        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        If RadioButton_建档_爆炸火灾场所.IsChecked = True Then
                            ' Explosion and fire hazard sites are picked out by a half-year
                            ' DetectionCycle, not by an industry column. A site matches either the
                            ' agency name in the text box or the user's own agency code.
                            DaSet = the_svc.EXE_SQL_CAL("", "select * from View_档案场所信息 where DetectionCycle='半年' and siteisclosing<>'true' and   (Detectionunit='" & TextBox_建档_机构.Text.Replace("'", "''") & "' or detectionunit_code='" & SYS_DBConnection.DetectionUnit_Code & "') order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            ReportViewer3.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() & "\report\Report_FLDQJC_建档_名录.rdlc"
                            ' Same report file and data view as the all-industries case, limited
                            ' here to half-year sites; only the title text changes.
                            ReportViewer3.LocalReport.SetParameters(New ReportParameter("titel", "爆炸和火灾危险场所建档名录"))
                        End If
                        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        If RadioButton_建档_行业类别.IsChecked = True Then
                            '建档行业分类组
                            TempString = ""
                            ' An industry category is resolved in two lookups: first its group row
                            ' by name, then every industry type under that group's ID. If no group
                            ' row matches the name, Rows(0) throws and the Catch shows the error.
                            DaSet = the_svc.EXE_SQL_CAL("", "select * from DD_FLDQJC_IndustryTypeGroup where Industry_Type='" & TextBox_建档_行业类别.Text.Replace("'", "''") & "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            txtMsg = ""
                            ' The count is cleared again right before the second lookup, so the
                            ' bound the loop reads is the figure reported for the industry-type
                            ' query.
                            txtAffectRows = 0
                            ' The ID of the group row found by name selects all industry types
                            ' filed under that group. Each matching row adds one IndustryType
                            ' value to the OR clause built next.
                            DaSet = the_svc.EXE_SQL_CAL("", "select * from DD_FLDQJC_IndustryType where ID='" & DaSet.Tables(0).Rows(0).Item("ID").ToString.Replace("'", "''") & "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)

                            ' The loop bound is txtAffectRows, the row count the service reported
                            ' for the second lookup, not Rows.Count. Each pass leaves the closing
                            ' quote open for the next part.
                            For ij = 0 To txtAffectRows - 1
                                If ij = 0 Then
                                    ' ToString turns a DBNull IndustryType into an empty string,
                                    ' and Replace doubles any single quote, so each value stays a
                                    ' single SQL literal inside the clause.
                                    TempString = TempString & "IndustryType='" & DaSet.Tables(0).Rows(ij).Item("IndustryType").ToString.Replace("'", "''")
                                Else
                                    TempString = TempString & "' OR IndustryType='" & DaSet.Tables(0).Rows(ij).Item("IndustryType").ToString.Replace("'", "''")
                                End If
                            Next
                            ' Worked example: types A and B give IndustryType='A' OR
                            ' IndustryType='B' once the closing quote is added. The next line
                            ' wraps that as " and (IndustryType='A' OR IndustryType='B')", ready
                            ' to append to the site query.
                            TempString = TempString & "'"
                            TempString = " and (" & TempString & ")"
                            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                            DaSet = the_svc.EXE_SQL_CAL("", "select * from View_档案场所信息 where   siteisclosing<>'true' and   (Detectionunit='" & TextBox_建档_机构.Text.Replace("'", "''") & "' or detectionunit_code='" & SYS_DBConnection.DetectionUnit_Code & "') " & TempString & " order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)

                            ReportViewer3.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() & "\report\Report_FLDQJC_建档_名录.rdlc"
                            ' The title is the category text followed by 场所建档名录, so a category X
                            ' gives the title X场所建档名录.
                            ReportViewer3.LocalReport.SetParameters(New ReportParameter("titel", TextBox_建档_行业类别.Text & "场所建档名录"))
                        End If
                        '-----------------------------------------------------------
                        If DaSet Is Nothing Then
                            ' Only a missing DataSet stops the run here. A DataSet whose table has
                            ' no rows passes and is rendered as an empty report.
                            MsgBox("选择有误")
                            Exit Sub
                        End If
                        ' Focusing the tab item selects it, bringing ReportViewer3's tab to the
                        ' front before the report renders.
                        TabItem5.Focus()
                        ' Print layout shows the report as paginated pages. Page-width zoom then
                        ' fits one page's width to the viewer.
                        ReportViewer3.SetDisplayMode(DisplayMode.PrintLayout)
                        ReportViewer3.ZoomMode = ZoomMode.PageWidth
                        ' Earlier data sources are cleared before RefreshReport renders the report
                        ' again. Subreports are served by SubReportProcessingEH11.
                        ReportViewer3.LocalReport.DataSources.Clear()
                        ' The handler is removed before it is added, so repeated clicks leave
                        ' exactly one subscription. RemoveHandler with a new delegate still finds
                        ' the old one because VB compares delegates by method and target.
                        RemoveHandler Me.ReportViewer3.LocalReport.SubreportProcessing, New SubreportProcessingEventHandler(AddressOf Me.SubReportProcessingEH11)
                        AddHandler Me.ReportViewer3.LocalReport.SubreportProcessing, New SubreportProcessingEventHandler(AddressOf Me.SubReportProcessingEH11)
                        ReportViewer3.RefreshReport()
                    End If
                    '+++++++++变更+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    If RadioButton_建档统计_应检场所变更统计.IsChecked = True Then
                        ' The change statistic reads the dates again from the same text boxes. It
                        ' ends up with the same values taken before the Select Case.
                        State_DateTime = TextBox_建档_起始时间.Text
                        End_DateTime = TextBox_建档_截止日期.Text
                        '产生sin名单
                        list_int1 = 1
                        list_int2 = 1
                        TempString = ""
                        Find_DetectionUnit_count = 0
                        ' sin is emptied, and list_int1 and list_int2 restart at 1, before each
                        ' change statistic, so no rows or counters carry over from an earlier run.
                        the_svc.EXE_SQL_CAL("", "delete from sin", TempString, Find_DetectionUnit_count, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)

                        NStr = ""
                        Time_地区标识 = ""
                        Time_行业标志 = ""
                        Time_名称 = ""
                        ' The code and unit fields start each change statistic from fixed values.
                        ' Find_Unit starts as 未检测 and Find_UnitCode as 0000, rather than empty.
                        Find_DetectionUnit_Code = ""
                        Find_SiteCode = ""
                        Find_CityCode = ""
                        Find_Unit = "未检测"
                        Find_UnitCode = "0000"
                        Find_SiteName_obj = ""
                        Find_SiteAddress_obj1 = ""
                        Find_SiteRegisterYear = ""
                        Find_State_DateTime = ""
                        Find_End_DateTime = ""
                        Find_SiteContractor = ""
                        Find_SiteOwner = ""
                        ' DaSet is cleared so that a scope with no matching option leaves it
                        ' Nothing instead of holding an earlier result.
                        DaSet = Nothing
                        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        If RadioButton_建档_爆炸火灾场所.IsChecked = True Then
                            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                            If RadioButton_建档_机构.IsChecked = True And TextBox_建档_机构.Text <> "" Then
                                '手动选择单位                         
                                DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Statistics_CityDetailed where    (Detectionunit='" & TextBox_建档_机构.Text.Replace("'", "''") & "' or detectionunit_code='" & strDetectionUnit_code & "') order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            End If
                            If RadioButton_建档_地区.IsChecked = True And TextBox_建档_地区.Text <> "" Then '按地区选择                                
                                ' In A1 mode the region must equal city exactly, where the B2 and
                                ' C3 branches match part of the city name with like.
                                DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Statistics_CityDetailed where    city='" & TextBox_建档_地区.Text.Replace("'", "''") & "' and  Detectionunit<>'' order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            End If
                            If RadioButton_建档_全省.IsChecked = True Then '全部                                
                                ' All-province here means every row in the current database's
                                ' FLDQJC_Statistics_CityDetailed whose agency name is not empty,
                                ' with no city or agency filter.
                                DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Statistics_CityDetailed where    Detectionunit<>''  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            End If
                            ' The change report path is set only inside the fire-hazard branch. It
                            ' must be in place before the SetParameters calls below, and the Else
                            ' branch leaves before reaching them.
                            ReportViewer4.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() & "\report\Report_FLDQJC_建档_变更统计.rdlc"
                        Else
                            ' Explosion and fire hazard sites are the only option with a change
                            ' statistic. Any other industry option stops the progress window,
                            ' restores the cursor, shows a notice and leaves.
                            Pb.Sstop()
                            ' Exit Sub follows immediately, so the closing code at the end of the
                            ' Select Case never sees this Nothing reference.
                            Pb = Nothing
                            Me.Cursor = System.Windows.Input.Cursors.Arrow
                            MsgBox("该项目功能暂未开通！", MsgBoxStyle.Information, "提示")
                            Exit Sub
                        End If
                        ' The change queries on FLDQJC_Statistics_CityDetailed take no dates. The
                        ' date range reaches the report only through these two parameters, whose
                        ' names must match those declared in Report_FLDQJC_建档_变更统计.rdlc.
                        ReportViewer4.LocalReport.SetParameters(New ReportParameter("Report_State_DateTime", State_DateTime))
                        ReportViewer4.LocalReport.SetParameters(New ReportParameter("Report_End_DateTime", End_DateTime))

                        ' Focusing TabItem6 brings the change-statistics viewer forward, as
                        ' TabItem5 does for the register viewer.
                        TabItem6.Focus()

                        ReportViewer4.SetDisplayMode(DisplayMode.PrintLayout)
                        ReportViewer4.ZoomMode = ZoomMode.PageWidth
                        ReportViewer4.LocalReport.DataSources.Clear()
                        ' Same remove-then-add pattern as for ReportViewer3. Both viewers route
                        ' their subreports through the same SubReportProcessingEH11 handler.
                        RemoveHandler Me.ReportViewer4.LocalReport.SubreportProcessing, New SubreportProcessingEventHandler(AddressOf Me.SubReportProcessingEH11)
                        AddHandler Me.ReportViewer4.LocalReport.SubreportProcessing, New SubreportProcessingEventHandler(AddressOf Me.SubReportProcessingEH11)
                        ReportViewer4.RefreshReport()
                    End If
                    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                Case "B2"   '市级用户
                    '建立待统计查询的数据库
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103'   order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                    ' The staging table is emptied before the copy, so each run holds only rows
                    ' copied in that run. If the loop stops early, the table keeps just the
                    ' agencies copied so far.
                    the_svc.EXE_SQL_CAL("", "delete from  LNFLGL_DB2012_Upload.dbo.FLDQJC_Province_site", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                    ' If basicinfo_units returns no serviced agencies, the loop does not run and
                    ' the staging table stays empty after the delete. Every B2 register query then
                    ' finds no rows.
                    For ij = 0 To DaSet.Tables(0).Rows.Count - 1       '检测机构循环开始
                        ' Both columns are read by name. DataRow lookup by column name ignores
                        ' case, so DetectionUnit_code matches a DetectionUnit_Code column.
                        Find_DetectionUnit_code = DaSet.Tables(0).Rows(ij).Item("DetectionUnit_code").ToString
                        Find_Unit = DaSet.Tables(0).Rows(ij).Item("DetectionUnit").ToString
                        ' Each agency has its own database, and the name depends on the agency
                        ' code. A code starting with "21" uses FLGLDB_<code>; any other code uses
                        ' FLGLDB_<code>_<agency name>, so code 220101 with agency name X reads
                        ' from [FLGLDB_220101_X]. A code shorter than two characters makes
                        ' Substring throw, and the run ends in the Catch.
                        If Find_DetectionUnit_code.Substring(0, 2) = "21" Then '自己的地区，没有分区的情况
                            ' Doubling ] keeps the code inside the bracketed database name, and
                            ' doubling ' keeps it inside the string literal. Only sites whose
                            ' siteisclosing is not 'true' are copied, so the staging table holds
                            ' no closed sites.
                            the_svc.EXE_SQL_CAL("", "INSERT INTO LNFLGL_DB2012_Upload.dbo.FLDQJC_Province_site SELECT     * FROM         [FLGLDB_" & Find_DetectionUnit_code.Replace("]", "]]") & "].dbo.View_档案场所信息 where detectionunit_code = '" & Find_DetectionUnit_code.Replace("'", "''") & "'   and siteisclosing <> 'true'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                        Else
                            ' Here the agency name becomes part of the bracketed database name as
                            ' well, so any ] in the name is doubled too. For example, code 220101
                            ' with name X names [FLGLDB_220101_X].
                            the_svc.EXE_SQL_CAL("", "INSERT INTO LNFLGL_DB2012_Upload.dbo.FLDQJC_Province_site SELECT     * FROM         [FLGLDB_" & Find_DetectionUnit_code.Replace("]", "]]") & "_" & Find_Unit.Replace("]", "]]") & "].dbo.View_档案场所信息 where detectionunit_code = '" & Find_DetectionUnit_code.Replace("'", "''") & "'   and siteisclosing <> 'true'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                        End If
                        ' One trace line per agency: its position counting from 1, code and name,
                        ' the service message and the affected row count. This makes a failing
                        ' agency database easy to find.
                        Trace.WriteLine("第" & (ij + 1).ToString & "  code: " & Find_DetectionUnit_code & Find_Unit & " " & txtMsg & "  " & txtAffectRows.ToString)
                        ' Success is recognised only by the exact text 执行成功！ in txtMsg. Any other
                        ' text stops the whole statistic at the first agency that fails, before
                        ' any report is set up.
                        If txtMsg <> "执行成功！" Then MsgBox("错误：" & txtMsg) : Exit Sub
                    Next
                    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    If RadioButton_建档统计_建档名录.IsChecked = True Then
                        '按单位
                        txtMsg = ""
                        txtAffectRows = 0
                        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        If RadioButton_建档_所有行业.IsChecked = True Then
                            ' Only the region scope takes the first branch. The agency and
                            ' All-province scopes both fall into the Else, which filters on the
                            ' agency text box and strDetectionUnit_code.
                            If RadioButton_建档_地区.IsChecked = True Then
                                ' In the city-level branch the region filter comes from
                                ' Find_Cityz, not from the text box. Only its first two characters
                                ' are matched, with like '%..%'.
                                DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Province_site where  city like '%" & Find_Cityz.Substring(0, 2) & "%'  and siteisclosing<>'true'and (createtime >= '" & State_DateTime.Replace("'", "''") & "' and createtime <='" & End_DateTime.Replace("'", "''") & "' or createtime is null )  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            Else
                                ' Every register query in B2 and C3 keeps a site if its createtime
                                ' lies between the two dates, both ends included, or if createtime
                                ' is null. Sites without a creation time are therefore always
                                ' listed.
                                DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Province_site where      (Detectionunit='" & TextBox_建档_机构.Text.Replace("'", "''") & "' or detectionunit_code='" & strDetectionUnit_code & "')   and siteisclosing<>'true'and (createtime >= '" & State_DateTime.Replace("'", "''") & "' and createtime <='" & End_DateTime.Replace("'", "''") & "' or createtime is null )  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            End If
                            ReportViewer3.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() & "\report\Report_FLDQJC_建档_名录.rdlc"
                            ReportViewer3.LocalReport.SetParameters(New ReportParameter("titel", "所有行业和场所建档名录"))
                        End If
                        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        If RadioButton_建档_爆炸火灾场所.IsChecked = True Then
                            If RadioButton_建档_地区.IsChecked = True Then
                                ' This B2 fire-hazard region query takes the first two characters
                                ' of TextBox_建档_地区, not Find_Cityz. A one-character region text
                                ' makes Substring throw into the Catch.
                                DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Province_site where DetectionCycle='半年' and siteisclosing<>'true' and    city like '%" & TextBox_建档_地区.Text.Substring(0, 2).Replace("'", "''") & "%' and (createtime >= '" & State_DateTime.Replace("'", "''") & "' and createtime <='" & End_DateTime.Replace("'", "''") & "' or createtime is null )  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            Else
                                ' With the agency scope, a site matches either the agency name in
                                ' the text box or strDetectionUnit_code. That code is stored when
                                ' an agency is chosen from ComboBox_建档_机构.
                                DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Province_site where DetectionCycle='半年' and siteisclosing<>'true' and   (Detectionunit='" & TextBox_建档_机构.Text.Replace("'", "''") & "' or detectionunit_code='" & strDetectionUnit_code & "')and (createtime >= '" & State_DateTime.Replace("'", "''") & "' and createtime <='" & End_DateTime.Replace("'", "''") & "' or createtime is null )  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            End If
                            ReportViewer3.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() & "\report\Report_FLDQJC_建档_名录.rdlc"
                            ReportViewer3.LocalReport.SetParameters(New ReportParameter("titel", "爆炸和火灾危险场所建档名录"))
                        End If
                        '+++++++++++++++++++++++++++++++++++++++++++++++++++
                        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        If RadioButton_建档_行业类别.IsChecked = True Then
                            '建档行业分类组
                            TempString = ""
                            ' This is the same two-step industry lookup as in A1: group row by
                            ' exact name, then every industry type under its ID. A name with no
                            ' group row throws at Rows(0).
                            DaSet = the_svc.EXE_SQL_CAL("", "select * from DD_FLDQJC_IndustryTypeGroup where Industry_Type='" & TextBox_建档_行业类别.Text.Replace("'", "''") & "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            txtMsg = ""
                            txtAffectRows = 0
                            DaSet = the_svc.EXE_SQL_CAL("", "select * from DD_FLDQJC_IndustryType where ID='" & DaSet.Tables(0).Rows(0).Item("ID").ToString.Replace("'", "''") & "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            For ij = 0 To txtAffectRows - 1
                                If ij = 0 Then
                                    TempString = TempString & "IndustryType='" & DaSet.Tables(0).Rows(ij).Item("IndustryType").ToString.Replace("'", "''")
                                Else
                                    TempString = TempString & "' OR IndustryType='" & DaSet.Tables(0).Rows(ij).Item("IndustryType").ToString.Replace("'", "''")
                                End If
                            Next
                            TempString = TempString & "'"
                            ' In the queries that follow, TempString ends in a closing parenthesis
                            ' directly before "and (createtime". With types A and B the WHERE
                            ' reads ... and (IndustryType='A' OR IndustryType='B')and (createtime
                            ' >= ..., which SQL Server parses as two conditions.
                            TempString = " and (" & TempString & ")"
                            '+++++++++++++++++++++++++++++++++++++++++++++++++++
                            If RadioButton_建档_地区.IsChecked = True Then
                                DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Province_site where   siteisclosing<>'true' and    city like '%" & Find_Cityz.Substring(0, 2) & "%' and  Detectionunit<>'' " & TempString & "and (createtime >= '" & State_DateTime.Replace("'", "''") & "' and createtime <='" & End_DateTime.Replace("'", "''") & "' or createtime is null )  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            Else '按机构
                                ' The by-agency industry query stays bounded to the Find_Cityz
                                ' city. It matches the agency by name only, without the
                                ' agency-code alternative used by the other by-agency queries.
                                DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Province_site where   siteisclosing<>'true' and    city like '%" & Find_Cityz.Substring(0, 2) & "%' and  Detectionunit='" & TextBox_建档_机构.Text.Replace("'", "''") & "' " & TempString & "and (createtime >= '" & State_DateTime.Replace("'", "''") & "' and createtime <='" & End_DateTime.Replace("'", "''") & "' or createtime is null )  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            End If
                            ReportViewer3.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() & "\report\Report_FLDQJC_建档_名录.rdlc"
                            ReportViewer3.LocalReport.SetParameters(New ReportParameter("titel", TextBox_建档_行业类别.Text & "场所建档名录"))
                        End If
                        '----------------------------------------------------------
                        '-----------------------------------------------------------
                        If DaSet Is Nothing Then
                            MsgBox("选择有误")
                            Exit Sub
                        End If
                        ' The display steps match the A1 register branch: tab forward, print
                        ' layout, page width, cleared data sources, one subreport handler, then
                        ' refresh.
                        TabItem5.Focus()
                        ReportViewer3.SetDisplayMode(DisplayMode.PrintLayout)
                        ReportViewer3.ZoomMode = ZoomMode.PageWidth
                        ReportViewer3.LocalReport.DataSources.Clear()
                        RemoveHandler Me.ReportViewer3.LocalReport.SubreportProcessing, New SubreportProcessingEventHandler(AddressOf Me.SubReportProcessingEH11)
                        AddHandler Me.ReportViewer3.LocalReport.SubreportProcessing, New SubreportProcessingEventHandler(AddressOf Me.SubReportProcessingEH11)
                        ReportViewer3.RefreshReport()
                    End If


                    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    If RadioButton_建档统计_应检场所变更统计.IsChecked = True Then
                        State_DateTime = TextBox_建档_起始时间.Text
                        End_DateTime = TextBox_建档_截止日期.Text
                        '产生sin名单
                        list_int1 = 1
                        list_int2 = 1
                        TempString = ""
                        Find_DetectionUnit_count = 0
                        ' As in A1, sin is emptied and the list counters restart before the B2
                        ' change statistic, and TempString and Find_DetectionUnit_count receive
                        ' the delete's message and count.
                        the_svc.EXE_SQL_CAL("", "delete from sin", TempString, Find_DetectionUnit_count, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)

                        '检测单位
                        NStr = ""
                        Time_地区标识 = ""
                        Time_行业标志 = ""
                        Time_名称 = ""
                        Find_DetectionUnit_Code = ""
                        Find_SiteCode = ""
                        Find_CityCode = ""
                        Find_Unit = "未检测"
                        Find_UnitCode = "0000"
                        Find_SiteName_obj = ""
                        Find_SiteAddress_obj1 = ""
                        Find_SiteRegisterYear = ""
                        Find_State_DateTime = ""
                        Find_End_DateTime = ""
                        Find_SiteContractor = ""
                        Find_SiteOwner = ""
                        ' DaSet is cleared here as well, so DaSet is left Nothing when the
                        ' fire-hazard option is not checked.
                        DaSet = Nothing
                        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        If RadioButton_建档_爆炸火灾场所.IsChecked = True Then
                            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                            If RadioButton_建档_地区.IsChecked = True Then
                                ' The region comes from the first two characters of Find_Cityz, as
                                ' in the B2 register. If Find_Cityz has fewer than two characters,
                                ' Substring throws into the Catch.
                                DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Statistics_CityDetailed where    city like '%" & Find_Cityz.Substring(0, 2) & "%' and  Detectionunit<>'' order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            Else '按单位
                                ' Both city-level change queries stay inside the Find_Cityz city.
                                ' The by-agency one matches the agency name only.
                                DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Statistics_CityDetailed where    city like '%" & Find_Cityz.Substring(0, 2) & "%' and  Detectionunit='" & TextBox_建档_机构.Text.Replace("'", "''") & "' order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            End If
                            ReportViewer4.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() & "\report\Report_FLDQJC_建档_变更统计.rdlc"
                        Else
                            ' Same early exit as in A1 for any option without a change statistic.
                            Pb.Sstop()
                            Pb = Nothing
                            Me.Cursor = System.Windows.Input.Cursors.Arrow
                            MsgBox("该项目功能暂未开通！", MsgBoxStyle.Information, "提示")
                            Exit Sub
                        End If
                        ReportViewer4.LocalReport.SetParameters(New ReportParameter("Report_State_DateTime", State_DateTime))
                        ReportViewer4.LocalReport.SetParameters(New ReportParameter("Report_End_DateTime", End_DateTime))

                        TabItem6.Focus()
                        ReportViewer4.SetDisplayMode(DisplayMode.PrintLayout)
                        ReportViewer4.ZoomMode = ZoomMode.PageWidth
                        ReportViewer4.LocalReport.DataSources.Clear()
                        RemoveHandler Me.ReportViewer4.LocalReport.SubreportProcessing, New SubreportProcessingEventHandler(AddressOf Me.SubReportProcessingEH11)
                        AddHandler Me.ReportViewer4.LocalReport.SubreportProcessing, New SubreportProcessingEventHandler(AddressOf Me.SubReportProcessingEH11)
                        ReportViewer4.RefreshReport()
                    End If
                    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                Case "C3"

                    '建立待统计查询的数据库
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103'   order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                    the_svc.EXE_SQL_CAL("", "delete from  LNFLGL_DB2012_Upload.dbo.FLDQJC_Province_site", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, DetectionUnit_Code, True, True)
                    For ij = 0 To DaSet.Tables(0).Rows.Count - 1       '检测机构循环开始
                        Find_DetectionUnit_code = DaSet.Tables(0).Rows(ij).Item("DetectionUnit_code").ToString
                        Find_Unit = DaSet.Tables(0).Rows(ij).Item("DetectionUnit").ToString
                        ' The database name follows the same code-prefix rule as in B2:
                        ' FLGLDB_<code> for codes starting with 21, FLGLDB_<code>_<name>
                        ' otherwise.
                        If Find_DetectionUnit_code.Substring(0, 2) = "21" Then '自己的地区
                            the_svc.EXE_SQL_CAL("", "INSERT INTO LNFLGL_DB2012_Upload.dbo.FLDQJC_Province_site SELECT     * FROM         [FLGLDB_" & Find_DetectionUnit_code.Replace("]", "]]") & "].dbo.View_档案场所信息 where detectionunit_code = '" & Find_DetectionUnit_code.Replace("'", "''") & "'   and siteisclosing <> 'true'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                        Else
                            the_svc.EXE_SQL_CAL("", "INSERT INTO LNFLGL_DB2012_Upload.dbo.FLDQJC_Province_site SELECT     * FROM         [FLGLDB_" & Find_DetectionUnit_code.Replace("]", "]]") & "_" & Find_Unit.Replace("]", "]]") & "].dbo.View_档案场所信息 where detectionunit_code = '" & Find_DetectionUnit_code.Replace("'", "''") & "'   and siteisclosing <> 'true'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                        End If

                        Trace.WriteLine("第" & (ij + 1).ToString & "  code: " & Find_DetectionUnit_code & Find_Unit & " " & txtMsg & "  " & txtAffectRows.ToString)
                        ' As in B2, only the exact text 执行成功！ counts as success. The first other
                        ' message shows an error box and ends the run.
                        If txtMsg <> "执行成功！" Then MsgBox("错误：" & txtMsg) : Exit Sub
                        '----------------------------------------
                    Next

                    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    If RadioButton_建档统计_建档名录.IsChecked = True Then
                        ' The C3 register queries read the freshly rebuilt FLDQJC_Province_site.
                        ' Every variant keeps sites that are not closed and whose createtime is in
                        ' range or null.
                        txtMsg = ""
                        txtAffectRows = 0
                        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        If RadioButton_建档_所有行业.IsChecked = True Then
                            ' The scope checks are separate Ifs, so they rely on the scope radio
                            ' buttons being mutually exclusive. Empty agency or region text was
                            ' already rejected at the top, so the Text <> "" tests only matter if
                            ' that check changes.
                            If RadioButton_建档_机构.IsChecked = True And TextBox_建档_机构.Text <> "" Then
                                ' strDetectionUnit_code is set only when an agency is picked from
                                ' ComboBox_建档_机构. An agency name typed into the text box is
                                ' matched by name, alongside whatever code that field holds.
                                DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Province_site where (Detectionunit='" & TextBox_建档_机构.Text.Replace("'", "''") & "' or detectionunit_code='" & strDetectionUnit_code & "' ) and siteisclosing<>'true'and (createtime >= '" & State_DateTime.Replace("'", "''") & "' and createtime <='" & End_DateTime.Replace("'", "''") & "' or createtime is null )  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            End If
                            If RadioButton_建档_地区.IsChecked = True And TextBox_建档_地区.Text <> "" Then
                                ' Only the first two characters of the region text are matched, so
                                ' a one-character entry makes Substring throw into the Catch.
                                DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Province_site where  city like '%" & TextBox_建档_地区.Text.Substring(0, 2).Replace("'", "''") & "%'  and siteisclosing<>'true'and (createtime >= '" & State_DateTime.Replace("'", "''") & "' and createtime <='" & End_DateTime.Replace("'", "''") & "' or createtime is null )  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            End If
                            ' The All-province register applies no agency or region filter. It
                            ' lists every open staged site whose createtime is in range or null.
                            If RadioButton_建档_全省.IsChecked = True Then
                                DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Province_site where  siteisclosing<>'true'and (createtime >= '" & State_DateTime.Replace("'", "''") & "' and createtime <='" & End_DateTime.Replace("'", "''") & "' or createtime is null )  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            End If
                            ReportViewer3.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() & "\report\Report_FLDQJC_建档_名录.rdlc"
                            ReportViewer3.LocalReport.SetParameters(New ReportParameter("titel", "所有行业和场所建档名录"))
                        End If
                        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        If RadioButton_建档_爆炸火灾场所.IsChecked = True Then
                            If RadioButton_建档_机构.IsChecked = True And TextBox_建档_机构.Text <> "" Then
                                ' The fire-hazard register again selects half-year DetectionCycle
                                ' sites, here from the staged copy of all agencies.
                                DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Province_site where DetectionCycle='半年' and siteisclosing<>'true' and   (Detectionunit='" & TextBox_建档_机构.Text.Replace("'", "''") & "' or detectionunit_code='" & strDetectionUnit_code & "')and (createtime >= '" & State_DateTime.Replace("'", "''") & "' and createtime <='" & End_DateTime.Replace("'", "''") & "' or createtime is null )  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                                NStr = "select * from FLDQJC_Province_site where DetectionCycle='半年' and siteisclosing<>'true' and   (Detectionunit='" & TextBox_建档_机构.Text.Replace("'", "''") & "' or detectionunit_code='" & strDetectionUnit_code & "')and (createtime >= '" & State_DateTime.Replace("'", "''") & "' and createtime <='" & End_DateTime.Replace("'", "''") & "' or createtime is null )  order by detectionunit_code"
                            End If
                            If RadioButton_建档_地区.IsChecked = True And TextBox_建档_地区.Text <> "" Then
                                ' Only the first two characters of the region text go into the
                                ' like pattern, so 'AB...' matches any city containing AB.
                                DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Province_site where DetectionCycle='半年' and siteisclosing<>'true' and    city like '%" & TextBox_建档_地区.Text.Substring(0, 2).Replace("'", "''") & "%' and (createtime >= '" & State_DateTime.Replace("'", "''") & "' and createtime <='" & End_DateTime.Replace("'", "''") & "' or createtime is null )  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                                NStr = "select * from FLDQJC_Province_site where DetectionCycle='半年' and siteisclosing<>'true' and    city like '%" & TextBox_建档_地区.Text.Substring(0, 2).Replace("'", "''") & "%' and (createtime >= '" & State_DateTime.Replace("'", "''") & "' and createtime <='" & End_DateTime.Replace("'", "''") & "' or createtime is null )  order by detectionunit_code"
                            End If
                            If RadioButton_建档_全省.IsChecked = True Then '按全部
                                DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Province_site where DetectionCycle='半年' and siteisclosing<>'true' and (createtime >= '" & State_DateTime.Replace("'", "''") & "' and createtime <='" & End_DateTime.Replace("'", "''") & "' or createtime is null )   order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                                NStr = "select * from FLDQJC_Province_site where DetectionCycle='半年' and siteisclosing<>'true' and (createtime >= '" & State_DateTime.Replace("'", "''") & "' and createtime <='" & End_DateTime.Replace("'", "''") & "' or createtime is null )   order by detectionunit_code"
                            End If
                            ReportViewer3.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() & "\report\Report_FLDQJC_建档_名录.rdlc"
                            ReportViewer3.LocalReport.SetParameters(New ReportParameter("titel", "爆炸和火灾危险场所建档名录"))
                        End If
                        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        If RadioButton_建档_行业类别.IsChecked = True Then
                            '建档行业分类组
                            TempString = ""
                            DaSet = the_svc.EXE_SQL_CAL("", "select * from DD_FLDQJC_IndustryTypeGroup where Industry_Type='" & TextBox_建档_行业类别.Text.Replace("'", "''") & "'", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            txtMsg = ""
                            txtAffectRows = 0
                            DaSet = the_svc.EXE_SQL_CAL("", "select * from DD_FLDQJC_IndustryType where ID='" & DaSet.Tables(0).Rows(0).Item("ID").ToString.Replace("'", "''") & "'", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)

                            ' The OR clause is built from the second lookup exactly as in A1 and
                            ' B2, with txtAffectRows as the bound.
                            For ij = 0 To txtAffectRows - 1
                                If ij = 0 Then
                                    TempString = TempString & "IndustryType='" & DaSet.Tables(0).Rows(ij).Item("IndustryType").ToString.Replace("'", "''")
                                Else
                                    TempString = TempString & "' OR IndustryType='" & DaSet.Tables(0).Rows(ij).Item("IndustryType").ToString.Replace("'", "''")
                                End If
                            Next
                            TempString = TempString & "'"
                            TempString = " and (" & TempString & ")"
                            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                            If RadioButton_建档_机构.IsChecked = True And TextBox_建档_机构.Text <> "" Then '按机构
                                ' The agency match here uses both name and stored code, like the
                                ' A1 and B2 register queries by agency.
                                DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Province_site where   siteisclosing<>'true' and   (Detectionunit='" & TextBox_建档_机构.Text.Replace("'", "''") & "' or detectionunit_code='" & strDetectionUnit_code & "') " & TempString & "and (createtime >= '" & State_DateTime.Replace("'", "''") & "' and createtime <='" & End_DateTime.Replace("'", "''") & "' or createtime is null )  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            End If
                            If RadioButton_建档_地区.IsChecked = True And TextBox_建档_地区.Text <> "" Then '按地区选择
                                ' Unlike the other region filters here, this industry-category
                                ' query matches the whole region text, not just its first two
                                ' characters.
                                DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Province_site where   siteisclosing<>'true' and    city like '%" & TextBox_建档_地区.Text.Replace("'", "''") & "%' and  Detectionunit<>'' " & TempString & "and (createtime >= '" & State_DateTime.Replace("'", "''") & "' and createtime <='" & End_DateTime.Replace("'", "''") & "' or createtime is null )  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            End If
                            If RadioButton_建档_全省.IsChecked = True Then '全部
                                ' For All-province the industry clause is the only filter besides
                                ' open sites, a non-empty agency name and the createtime range.
                                DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Province_site where   siteisclosing<>'true' and    Detectionunit<>''  " & TempString & " and (createtime >= '" & State_DateTime.Replace("'", "''") & "' and createtime <='" & End_DateTime.Replace("'", "''") & "' or createtime is null )  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, DetectionUnit_Code, SP1, True)
                            End If

                            ReportViewer3.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() & "\report\Report_FLDQJC_建档_名录.rdlc"
                            ' The title again puts the category text in front of 场所建档名录.
                            ReportViewer3.LocalReport.SetParameters(New ReportParameter("titel", TextBox_建档_行业类别.Text & "场所建档名录"))
                        End If
                        '----------------------------------------------------------
                        '-----------------------------------------------------------
                        If DaSet Is Nothing Then
                            MsgBox("选择有误")
                            Exit Sub
                        End If
                        ' The rendering steps match the other register branches. The one extra
                        ' step is hiding the export button just before the refresh.
                        TabItem5.Focus()
                        ReportViewer3.SetDisplayMode(DisplayMode.PrintLayout)
                        ReportViewer3.ZoomMode = ZoomMode.PageWidth
                        ReportViewer3.LocalReport.DataSources.Clear()
                        RemoveHandler Me.ReportViewer3.LocalReport.SubreportProcessing, New SubreportProcessingEventHandler(AddressOf Me.SubReportProcessingEH11)
                        AddHandler Me.ReportViewer3.LocalReport.SubreportProcessing, New SubreportProcessingEventHandler(AddressOf Me.SubReportProcessingEH11)
                        ' Export is hidden only for the province-level register. The other modes
                        ' never set ShowExportButton, so the viewer keeps whatever value it
                        ' already had.
                        ReportViewer3.ShowExportButton = False
                        ReportViewer3.RefreshReport()
                    End If
                    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    If RadioButton_建档统计_应检场所变更统计.IsChecked = True Then
                        State_DateTime = TextBox_建档_起始时间.Text
                        End_DateTime = TextBox_建档_截止日期.Text
                        '产生sin名单
                        list_int1 = 1
                        list_int2 = 1
                        TempString = ""
                        Find_DetectionUnit_count = 0
                        ' In C3 the delete on sin reports into txtMsg and txtAffectRows. In A1 and
                        ' B2 those go to TempString and Find_DetectionUnit_count instead.
                        the_svc.EXE_SQL_CAL("", "delete from sin", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, DetectionUnit_Code, SP1, True)

                        '检测单位
                        NStr = ""
                        Time_地区标识 = ""
                        Time_行业标志 = ""
                        Time_名称 = ""
                        Find_DetectionUnit_Code = ""
                        Find_SiteCode = ""
                        Find_CityCode = ""
                        Find_Unit = "未检测"
                        Find_UnitCode = "0000"
                        Find_SiteName_obj = ""
                        Find_SiteAddress_obj1 = ""
                        Find_SiteRegisterYear = ""
                        Find_State_DateTime = ""
                        Find_End_DateTime = ""
                        Find_SiteContractor = ""
                        Find_SiteOwner = ""
                        ' Clearing DaSet means that when the fire-hazard option is not checked,
                        ' nothing is left over from the register queries above.
                        DaSet = Nothing
                        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        If RadioButton_建档_爆炸火灾场所.IsChecked = True Then
                            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                            If RadioButton_建档_机构.IsChecked = True And TextBox_建档_机构.Text <> "" Then '按单位
                                ' The change statistic reads FLDQJC_Statistics_CityDetailed, not
                                ' the staging table. The copy loop above therefore does not feed
                                ' these rows directly.
                                DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Statistics_CityDetailed where    (Detectionunit='" & TextBox_建档_机构.Text.Replace("'", "''") & "' or detectionunit_code='" & strDetectionUnit_code & "') order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            End If
                            If RadioButton_建档_地区.IsChecked = True And TextBox_建档_地区.Text <> "" Then '按地区选择
                                ' The region match uses the first two characters of the region
                                ' text, as in most other region filters here.
                                DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Statistics_CityDetailed where    city like '%" & TextBox_建档_地区.Text.Substring(0, 2).Replace("'", "''") & "%' and  Detectionunit<>'' order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            End If
                            If RadioButton_建档_全省.IsChecked = True Then '全部
                                ' All-province takes every CityDetailed row with a non-empty
                                ' agency name.
                                DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Statistics_CityDetailed where  Detectionunit<>''  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                            End If
                            ReportViewer4.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() & "\report\Report_FLDQJC_建档_变更统计.rdlc"
                        Else
                            ' Same early exit as in A1 and B2 when the chosen option has no change
                            ' statistic.
                            Pb.Sstop()
                            Pb = Nothing
                            Me.Cursor = System.Windows.Input.Cursors.Arrow
                            MsgBox("该项目功能暂未开通！", MsgBoxStyle.Information, "提示")
                            Exit Sub
                        End If
                        ' The date range reaches the change report only through these two
                        ' parameters. The CityDetailed queries above take no dates.
                        ReportViewer4.LocalReport.SetParameters(New ReportParameter("Report_State_DateTime", State_DateTime))
                        ReportViewer4.LocalReport.SetParameters(New ReportParameter("Report_End_DateTime", End_DateTime))

                        TabItem6.Focus()
                        ReportViewer4.SetDisplayMode(DisplayMode.PrintLayout)
                        ReportViewer4.ZoomMode = ZoomMode.PageWidth
                        ReportViewer4.LocalReport.DataSources.Clear()
                        RemoveHandler Me.ReportViewer4.LocalReport.SubreportProcessing, New SubreportProcessingEventHandler(AddressOf Me.SubReportProcessingEH11)
                        AddHandler Me.ReportViewer4.LocalReport.SubreportProcessing, New SubreportProcessingEventHandler(AddressOf Me.SubReportProcessingEH11)
                        ' The refresh comes last, after path, parameters, display mode and handler
                        ' are set.
                        ReportViewer4.RefreshReport()
                    End If
                    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            End Select

            ' Shared cleanup for runs that reach the end of the Select Case.
            Pb.Sstop()
            Pb = Nothing
            ' Restoring the arrow cursor goes with stopping the progress window.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
        Catch ex As Exception
            ' Any failure ends here, including a missing group row or a code or region text that
            ' is too short. The page is then reported as needing a restart.
            Pb.Sstop()
            Pb = Nothing
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            ' The message box shows the exception text, with the software name from SYS_IsRegister
            ' as its title.
            MsgBox("错误，请重新启动本页面：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub


#End Region

End Class
