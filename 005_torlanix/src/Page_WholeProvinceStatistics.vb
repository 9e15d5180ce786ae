' Builds the 验收检测 statistics shown on this page and previews them in report viewers. 新建检测统计 first
' checks a marker row in FLDQJC_Statistics_CityDetailed_RE to decide whether the local
' FLYSJC_Statistics_Province table can be reused for the entered date range or must be cleared and
' rebuilt through FLYSJC_getdata. When it rebuilds, the scope filter it passes depends on
' SYS_IsRegister.AuthorizeMode. It then loads xjys_sjshdaset and fills the report viewer chosen by
' the radio buttons. In modes B2 and C3 the project list is gathered by copying rows from per-unit
' databases into an upload table through the_svc, with QuoteDatabaseName bracketing each generated
' database name.
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports torlanix.SVC.Service1
Imports C1.WPF.FlexGrid
Imports C1.C1Excel
Imports System.IO
Imports Microsoft.Win32

Imports Microsoft.Reporting.WinForms
Imports System.Diagnostics

Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Runs the whole statistics pass in a fixed order: check the cache, optionally rebuild, read
    ''' the province table, then render. It reports failures through txtMsg, which each step
    ''' compares with the success text 执行成功！; on failure it shows a message and returns before any
    ''' report is touched.
    ''' </summary>
    Private Sub 新建检测统计()

        ' SQL fragment that narrows the statistics to one unit or district. It starts empty, which
        ' means no narrowing, and takes a "where" or an "and" form depending on which query it is
        ' appended to.
        Dim distinctsortsqladd As String = ""
        ' Set to True only when the cached province table was cleared. Both the rebuild step and
        ' the choice of query that reads the table back depend on it.
        Dim isrunsql As Boolean = False

        ' When RadioButton22 is checked, the cache check, the rebuild and the province read below
        ' are all skipped, so xjys_sjshdaset keeps whatever it held before.
        If RadioButton22.IsChecked = False Then

            ' Makes sure a 验收检测 marker row exists. The follow-up insert is gated only by
            ' txtAffectRows, so its value after this select is what matters.
            Local_cdo.ExecuteSQL("select *  from FLDQJC_Statistics_CityDetailed_RE where type='验收检测' ", txtMsg, txtAffectRows)

            If txtAffectRows = 0 Then
                ' A fresh GUID id is used and date is left unset, so the range check that follows
                ' cannot match and the table is rebuilt.
                Local_cdo.ExecuteSQL("insert into  FLDQJC_Statistics_CityDetailed_RE  (type,id) values ('验收检测','" & System.Guid.NewGuid.ToString & "') ", txtMsg, txtAffectRows)

            End If

            ' The cached range is stored as the start text followed directly by the end text, with
            ' no separator. For start S and end E the row matches only if date equals "SE". Quotes
            ' are doubled so the text stays inside the SQL literal.
            Local_cdo.ExecuteSQL("select *  from FLDQJC_Statistics_CityDetailed_RE where type='验收检测' and date='" & TextBox_XJYS_StateDateTime.Text.Replace("'", "''") & TextBox_XJYS_EndDateTime.Text.Replace("'", "''") & "' ", txtMsg, txtAffectRows)

            If txtAffectRows > 0 Then
                ' The range is already cached, but a checked CheckBox_ys forces a rebuild anyway.
                If CheckBox_ys.IsChecked = True Then
                    ' Clearing date invalidates the cache before the province rows are deleted. If
                    ' the delete then fails, the next run still sees no match and rebuilds.
                    Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL where type='验收检测' ", txtMsg, txtAffectRows)
                    If txtMsg <> "执行成功！" Then
                        Me.Cursor = Cursors.Arrow
                        MsgBox("UPDATE FLDQJC_Statistics_CityDetailed_RE操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                        txtMsg = ""
                        txtAffectRows = 0
                        Return
                    End If

                    ' Empties the province table so FLYSJC_getdata starts from nothing.
                    Local_cdo.ExecuteSQL("delete  from FLYSJC_Statistics_Province ", txtMsg, txtAffectRows)
                    If txtMsg <> "执行成功！" Then
                        Me.Cursor = Cursors.Arrow
                        MsgBox("FLYSJC_Statistics_Province操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                        txtMsg = ""
                        txtAffectRows = 0
                        Return
                    End If
                    ' The shared txtMsg and txtAffectRows are reset so later checks do not read
                    ' this step's values.
                    txtMsg = ""
                    txtAffectRows = 0
                    isrunsql = True

                Else
                    ' Cache-hit path: the fragment starts with "where" because it is appended
                    ' straight after the table name in the province read further down. The
                    ' district column is matched against TextBox_YSJC_City.
                    If RadioButton_验收检测统计范围_全省.IsChecked = True Then
                        distinctsortsqladd = ""
                    End If
                    If RadioButton_验收检测统计范围_具体机构.IsChecked = True Then
                        distinctsortsqladd = "  where   DetectionUnit= '" & TextBox_YSJC_Unit.Text.Replace("'", "''") & "'"
                    End If
                    If RadioButton_验收检测统计范围_地区.IsChecked = True Then
                        distinctsortsqladd = "  where   district= '" & TextBox_YSJC_City.Text.Replace("'", "''") & "'"
                    End If

                End If

                txtMsg = ""
                txtAffectRows = 0

            Else
                ' No cached row matches the entered range, so this takes the same
                ' invalidate-then-delete steps as the forced rebuild above.
                Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL where type='验收检测'  ", txtMsg, txtAffectRows)
                If txtMsg <> "执行成功！" Then
                    Me.Cursor = Cursors.Arrow
                    MsgBox("UPDATE FLDQJC_Statistics_CityDetailed_RE操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                    txtMsg = ""
                    txtAffectRows = 0
                    Return
                End If

                Local_cdo.ExecuteSQL("delete  from FLYSJC_Statistics_Province ", txtMsg, txtAffectRows)
                If txtMsg <> "执行成功！" Then
                    Me.Cursor = Cursors.Arrow
                    MsgBox("FLYSJC_Statistics_Province操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                    txtMsg = ""
                    txtAffectRows = 0
                    Return
                End If
                txtMsg = ""
                txtAffectRows = 0
                isrunsql = True
            End If

        End If

        ' Rebuild path. Here the fragment starts with "and" so it can follow a condition already
        ' present in the query FLYSJC_getdata builds. It matches City rather than district.
        If isrunsql = True Then
            Select Case SYS_IsRegister.AuthorizeMode
                ' In mode C3 the scope radio buttons fully decide the filter. 全省 leaves it empty.
                Case "C3"
                    If RadioButton_验收检测统计范围_全省.IsChecked = True Then
                        distinctsortsqladd = ""
                    End If
                    If RadioButton_验收检测统计范围_具体机构.IsChecked = True Then
                        distinctsortsqladd = "  and  DetectionUnit= '" & TextBox_YSJC_Unit.Text.Replace("'", "''") & "'"
                    End If
                    If RadioButton_验收检测统计范围_地区.IsChecked = True Then
                        distinctsortsqladd = "  and   City= '" & TextBox_YSJC_City.Text.Replace("'", "''") & "'"
                    End If
                    ' FLYSJC_getdata receives the raw date texts, the filter, True and the wait
                    ' message shown while it works.
                    FLYSJC_getdata(TextBox_XJYS_StateDateTime.Text, TextBox_XJYS_EndDateTime.Text, "", distinctsortsqladd, "", "", True, "正在统计" & TextBox_XJYS_StateDateTime.Text & "至" & TextBox_XJYS_EndDateTime.Text & "数据，由于数据量较大可能导致耗时较长，请耐心等待。。。")

                Case "B2"

                    ' In mode B2, looks up the row for this installation's own DetectionUnit_Code
                    ' to learn its city. If no row comes back, Rows(0) below throws.
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where DetectionUnit_Code='" & SYS_DBConnection.DetectionUnit_Code & "'  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)

                    If RadioButton_验收检测统计范围_具体机构.IsChecked = True Then
                        distinctsortsqladd = "  and  DetectionUnit= '" & TextBox_YSJC_Unit.Text.Replace("'", "''") & "'"
                    End If
                    If RadioButton_验收检测统计范围_地区.IsChecked = True Then
                        distinctsortsqladd = "  and   City= '" & TextBox_YSJC_City.Text.Replace("'", "''") & "'"
                    End If
                    ' The own-city condition is prepended, so every B2 rebuild is limited to that
                    ' city, and the scope condition is added after it. For own city X with 具体机构
                    ' unit U the filter becomes "and City='X' and DetectionUnit='U'". With 全省 it
                    ' is just the city condition, because the fragment was still empty.
                    distinctsortsqladd = "  and   City= '" & DaSet.Tables(0).Rows(0)("city").ToString.Replace("'", "''") & "'" & distinctsortsqladd
                    FLYSJC_getdata(TextBox_XJYS_StateDateTime.Text, TextBox_XJYS_EndDateTime.Text, "", distinctsortsqladd, "", "", True, "正在统计" & TextBox_XJYS_StateDateTime.Text & "至" & TextBox_XJYS_EndDateTime.Text & "数据，由于数据量较大可能导致耗时较长，请耐心等待。。。")


                Case "A1"
                    ' In mode A1 the scope expander is hidden and no filter is applied.
                    Expander_YSJC_FW.Visibility = Windows.Visibility.Collapsed
                    distinctsortsqladd = ""
                    FLYSJC_getdata(TextBox_XJYS_StateDateTime.Text, TextBox_XJYS_EndDateTime.Text, "", distinctsortsqladd, "", "", True, "正在统计" & TextBox_XJYS_StateDateTime.Text & "至" & TextBox_XJYS_EndDateTime.Text & "数据，由于数据量较大可能导致耗时较长，请耐心等待。。。")

            End Select


        End If


        ' Reads back the province table for the histogram data source.
        If RadioButton22.IsChecked = False Then
            If isrunsql = False Then
                ' On a cache hit the where-fragment narrows the rows here, because FLYSJC_getdata
                ' did not run.
                xjys_sjshdaset = Local_cdo.ExecuteSQL("select * from FLYSJC_Statistics_Province " & distinctsortsqladd & " Order by District_Number", txtMsg, txtAffectRows)


            Else
                ' After a rebuild the filter has already gone to FLYSJC_getdata, so nothing is
                ' appended here.
                xjys_sjshdaset = Local_cdo.ExecuteSQL("select * from FLYSJC_Statistics_Province Order by District_Number", txtMsg, txtAffectRows)
            End If

        End If

        '------------------------------------------------------------------------------------------
        ' '报表预览代码
        ' '------------------------------------------------------------------------------------------

        If RadioButton_XJYS_Table.IsChecked = True Then
            ' Table view: the main report gets no data source of its own here; its subreports are
            ' fed through SubReportProcessingEH_XJYS.
            TabItem2.Focus()
            ReportViewer1.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.PrintLayout)
            ReportViewer1.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.PageWidth
            ReportViewer1.LocalReport.DataSources.Clear()
            ReportViewer1.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() + "\report\Report_FLYSJC_QSDW_Main.rdlc"
            TabItem2.Focus()
            ' Both date parameters receive the raw textbox text, unparsed.
            ReportViewer1.LocalReport.SetParameters(New ReportParameter("Report_State_DateTime", TextBox_XJYS_StateDateTime.Text))
            ReportViewer1.LocalReport.SetParameters(New ReportParameter("Report_End_DateTime", TextBox_XJYS_EndDateTime.Text))
            ' District_Tag is set only in mode A1. In other modes the report's own default for it
            ' applies.
            If SYS_IsRegister.AuthorizeMode = "A1" Then
                ReportViewer1.LocalReport.SetParameters(New ReportParameter("District_Tag", "1"))

            End If

            ' Removing before adding keeps exactly one subscription across repeated runs.
            ' RemoveHandler on a handler that is not attached does nothing, and without it each
            ' run would add another call per subreport.
            RemoveHandler ReportViewer1.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH_XJYS
            AddHandler ReportViewer1.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH_XJYS
            ReportViewer1.RefreshReport()

        ElseIf RadioButton_XJYS_Histogram.IsChecked = True Then
            ' Histogram view binds xjys_sjshdaset's first table as "DataSet1". If RadioButton22
            ' skipped the province read and nothing was loaded earlier, Tables(0) fails.
            ReportViewer2.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() + "\report\Report_FLYSJC_QSDW_ZFT.rdlc"
            TabItem3.Focus()
            ReportViewer2.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.PageWidth
            ReportViewer2.LocalReport.DataSources.Clear()
            ' The name "DataSet1" must match the dataset name the .rdlc expects.
            ReportViewer2.LocalReport.DataSources.Add(New ReportDataSource("DataSet1", xjys_sjshdaset.Tables(0)))
            ReportViewer2.LocalReport.SetParameters(New ReportParameter("Report_State_DateTime", TextBox_XJYS_StateDateTime.Text))
            ReportViewer2.LocalReport.SetParameters(New ReportParameter("Report_End_DateTime", TextBox_XJYS_EndDateTime.Text))

            ReportViewer2.RefreshReport()


        ElseIf SYS_IsRegister.AuthorizeMode = "B2" Or SYS_IsRegister.AuthorizeMode = "C3" Then

            ' 全省 scope: every unit with Services_Tag='1' except code 210103, ordered by code. The
            ' 地区 and 具体机构 blocks below repeat the same steps and differ only in the extra city or
            ' DetectionUnit condition on this unit query.
            If RadioButton_验收检测统计范围_全省.IsChecked = True Then
                DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103'   order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)
                ' The upload table is emptied first, so the list holds only this run's rows. This
                ' delete's result is not checked, because txtMsg is overwritten by the first
                ' insert.
                the_svc.EXE_SQL_CAL("", "delete from  LNFLGL_DB2012_Upload.dbo.FLYSJC_BasicInformation", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)
                ' One insert per unit, copying its matching rows from its own database's
                ' View_FLYSJC_BasicInformation. With zero units the loop does not run and the list
                ' comes out empty.
                For i = 0 To DaSet.Tables(0).Rows.Count - 1
                    Dim strurlcode As String = DaSet.Tables(0).Rows(i).Item("DetectionUnit_code").ToString
                    Dim strdate As String = DaSet.Tables(0).Rows(i).Item("DetectionUnit").ToString

                    ' The database name depends on the code prefix. A code starting with "21" uses
                    ' FLGLDB_<code>; any other uses FLGLDB_<code>_<DetectionUnit>, because strdate
                    ' holds the DetectionUnit column. For code C and unit U that is [FLGLDB_C_U].
                    ' A code shorter than two characters makes Substring throw.
                    If strurlcode.Substring(0, 2) = "21" Then
                        the_svc.EXE_SQL_CAL("", "INSERT INTO LNFLGL_DB2012_Upload.dbo.FLYSJC_BasicInformation(City,DetectionUnit,ItemName,ItemDescribe,ConstructionUnit,SiteAddress,DetectionUnit_Code,TestDate,SerialNumber) " & _
                                            "SELECT   City,DetectionUnit,ItemName,ItemDescribe,ConstructionUnit,SiteAddress,DetectionUnit_Code,TestDate,SerialNumber   FROM         " & QuoteDatabaseName("FLGLDB_" & strurlcode) & ".dbo.View_FLYSJC_BasicInformation where detectionunit_code = '" & strurlcode.Replace("'", "''") & "' and testdate>='" & TextBox_XJYS_StateDateTime.Text.Replace("'", "''") & "' and testdate<='" & TextBox_XJYS_EndDateTime.Text.Replace("'", "''") & "' and reporttypename like '%验收%'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)

                    Else
                        ' The date bounds are inclusive string comparisons against testdate, and
                        ' only report types containing 验收 are copied.
                        the_svc.EXE_SQL_CAL("", "INSERT INTO LNFLGL_DB2012_Upload.dbo.FLYSJC_BasicInformation(City,DetectionUnit,ItemName,ItemDescribe,ConstructionUnit,SiteAddress,DetectionUnit_Code,TestDate,SerialNumber) " & _
                                                  "SELECT   City,DetectionUnit,ItemName,ItemDescribe,ConstructionUnit,SiteAddress,DetectionUnit_Code,TestDate,SerialNumber   FROM         " & QuoteDatabaseName("FLGLDB_" & strurlcode & "_" & strdate) & ".dbo.View_FLYSJC_BasicInformation where detectionunit_code = '" & strurlcode.Replace("'", "''") & "' and testdate>='" & TextBox_XJYS_StateDateTime.Text.Replace("'", "''") & "' and testdate<='" & TextBox_XJYS_EndDateTime.Text.Replace("'", "''") & "' and reporttypename like '%验收%'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)

                    End If

                    ' Traces the 1-based unit index, the code joined to the unit, and this
                    ' insert's message and row count, to show which unit a failure stopped at.
                    Trace.WriteLine("第" & (i + 1).ToString & "  code: " & strurlcode + strdate & " " & txtMsg & "  " & txtAffectRows.ToString)

                    ' The first failed insert stops the whole method. Rows already copied stay in
                    ' the upload table, and no report is refreshed.
                    If txtMsg <> "执行成功！" Then
                        MsgBox("错误：" & txtMsg)
                        Return
                    End If


                Next

                ' Reads the gathered rows back. This select is not qualified with the upload
                ' database name, unlike the delete and inserts above.
                xjys_sjshdaset = the_svc.EXE_SQL_CAL("", "select * from FLYSJC_BasicInformation", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)


                '验收检测
                TabItem2s.Focus()
                ' The project list reuses SubReportProcessingEH_XJYS with the same remove-then-add
                ' step, and only its title and date parameters are set here.
                ReportViewer1s.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.PrintLayout)
                ReportViewer1s.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.PageWidth
                ReportViewer1s.LocalReport.DataSources.Clear()
                ' The report path is built from the current working directory, not the
                ' executable's folder, so it depends on where the process was started.
                ReportViewer1s.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() + "\report\Report_FLYSJC_验收检测_名录.rdlc"
                ReportViewer1s.LocalReport.SetParameters(New ReportParameter("titel", "防雷装置验收检测项目名录"))
                ReportViewer1s.LocalReport.SetParameters(New ReportParameter("Report_State_DateTime", TextBox_XJYS_StateDateTime.Text))
                ReportViewer1s.LocalReport.SetParameters(New ReportParameter("Report_End_DateTime", TextBox_XJYS_EndDateTime.Text))
                TabItem2s.Focus()

                ' This is the same remove-then-add step as for ReportViewer1, here applied to
                ' ReportViewer1s.
                RemoveHandler ReportViewer1s.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH_XJYS
                AddHandler ReportViewer1s.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH_XJYS
                ReportViewer1s.RefreshReport()

            End If

            ' 地区 scope: the unit list is limited to units whose city equals TextBox_YSJC_City.
            ' Everything after this query matches the 全省 block.
            If RadioButton_验收检测统计范围_地区.IsChecked = True Then
                ' The city text has its quotes doubled, just like the date bounds used in each
                ' insert.
                DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103' and city='" & TextBox_YSJC_City.Text.Replace("'", "''") & "'  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)
                the_svc.EXE_SQL_CAL("", "delete from  LNFLGL_DB2012_Upload.dbo.FLYSJC_BasicInformation", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)
                For i = 0 To DaSet.Tables(0).Rows.Count - 1
                    Dim strurlcode As String = DaSet.Tables(0).Rows(i).Item("DetectionUnit_code").ToString
                    Dim strdate As String = DaSet.Tables(0).Rows(i).Item("DetectionUnit").ToString

                    If strurlcode.Substring(0, 2) = "21" Then
                        the_svc.EXE_SQL_CAL("", "INSERT INTO LNFLGL_DB2012_Upload.dbo.FLYSJC_BasicInformation(City,DetectionUnit,ItemName,ItemDescribe,ConstructionUnit,SiteAddress,DetectionUnit_Code,TestDate,SerialNumber) " & _
                                            "SELECT   City,DetectionUnit,ItemName,ItemDescribe,ConstructionUnit,SiteAddress,DetectionUnit_Code,TestDate,SerialNumber   FROM         " & QuoteDatabaseName("FLGLDB_" & strurlcode) & ".dbo.View_FLYSJC_BasicInformation where detectionunit_code = '" & strurlcode.Replace("'", "''") & "' and testdate>='" & TextBox_XJYS_StateDateTime.Text.Replace("'", "''") & "' and testdate<='" & TextBox_XJYS_EndDateTime.Text.Replace("'", "''") & "' and reporttypename like '%验收%'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)

                    Else
                        the_svc.EXE_SQL_CAL("", "INSERT INTO LNFLGL_DB2012_Upload.dbo.FLYSJC_BasicInformation(City,DetectionUnit,ItemName,ItemDescribe,ConstructionUnit,SiteAddress,DetectionUnit_Code,TestDate,SerialNumber) " & _
                                                  "SELECT   City,DetectionUnit,ItemName,ItemDescribe,ConstructionUnit,SiteAddress,DetectionUnit_Code,TestDate,SerialNumber   FROM         " & QuoteDatabaseName("FLGLDB_" & strurlcode & "_" & strdate) & ".dbo.View_FLYSJC_BasicInformation where detectionunit_code = '" & strurlcode.Replace("'", "''") & "' and testdate>='" & TextBox_XJYS_StateDateTime.Text.Replace("'", "''") & "' and testdate<='" & TextBox_XJYS_EndDateTime.Text.Replace("'", "''") & "' and reporttypename like '%验收%'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)

                    End If

                    Trace.WriteLine("第" & (i + 1).ToString & "  code: " & strurlcode + strdate & " " & txtMsg & "  " & txtAffectRows.ToString)

                    If txtMsg <> "执行成功！" Then
                        MsgBox("错误：" & txtMsg)
                        Return
                    End If


                Next

                xjys_sjshdaset = the_svc.EXE_SQL_CAL("", "select * from FLYSJC_BasicInformation", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)


                '验收检测
                TabItem2s.Focus()
                ReportViewer1s.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.PrintLayout)
                ReportViewer1s.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.PageWidth
                ReportViewer1s.LocalReport.DataSources.Clear()
                ReportViewer1s.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() + "\report\Report_FLYSJC_验收检测_名录.rdlc"
                ReportViewer1s.LocalReport.SetParameters(New ReportParameter("titel", "防雷装置验收检测项目名录"))
                ReportViewer1s.LocalReport.SetParameters(New ReportParameter("Report_State_DateTime", TextBox_XJYS_StateDateTime.Text))
                ReportViewer1s.LocalReport.SetParameters(New ReportParameter("Report_End_DateTime", TextBox_XJYS_EndDateTime.Text))
                TabItem2s.Focus()

                RemoveHandler ReportViewer1s.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH_XJYS
                AddHandler ReportViewer1s.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH_XJYS
                ReportViewer1s.RefreshReport()

            End If
            ' 具体机构 scope: the unit list is limited to the unit named in TextBox_YSJC_Unit, so
            ' normally at most one database is copied.
            If RadioButton_验收检测统计范围_具体机构.IsChecked = True Then
                DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103' and DetectionUnit='" & TextBox_YSJC_Unit.Text.Replace("'", "''") & "'  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)
                the_svc.EXE_SQL_CAL("", "delete from  LNFLGL_DB2012_Upload.dbo.FLYSJC_BasicInformation", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)
                For i = 0 To DaSet.Tables(0).Rows.Count - 1
                    Dim strurlcode As String = DaSet.Tables(0).Rows(i).Item("DetectionUnit_code").ToString
                    Dim strdate As String = DaSet.Tables(0).Rows(i).Item("DetectionUnit").ToString

                    If strurlcode.Substring(0, 2) = "21" Then
                        the_svc.EXE_SQL_CAL("", "INSERT INTO LNFLGL_DB2012_Upload.dbo.FLYSJC_BasicInformation(City,DetectionUnit,ItemName,ItemDescribe,ConstructionUnit,SiteAddress,DetectionUnit_Code,TestDate,SerialNumber) " & _
                                            "SELECT   City,DetectionUnit,ItemName,ItemDescribe,ConstructionUnit,SiteAddress,DetectionUnit_Code,TestDate,SerialNumber   FROM         " & QuoteDatabaseName("FLGLDB_" & strurlcode) & ".dbo.View_FLYSJC_BasicInformation where detectionunit_code = '" & strurlcode.Replace("'", "''") & "' and testdate>='" & TextBox_XJYS_StateDateTime.Text.Replace("'", "''") & "' and testdate<='" & TextBox_XJYS_EndDateTime.Text.Replace("'", "''") & "' and reporttypename like '%验收%'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)

                    Else
                        the_svc.EXE_SQL_CAL("", "INSERT INTO LNFLGL_DB2012_Upload.dbo.FLYSJC_BasicInformation(City,DetectionUnit,ItemName,ItemDescribe,ConstructionUnit,SiteAddress,DetectionUnit_Code,TestDate,SerialNumber) " & _
                                                  "SELECT   City,DetectionUnit,ItemName,ItemDescribe,ConstructionUnit,SiteAddress,DetectionUnit_Code,TestDate,SerialNumber   FROM         " & QuoteDatabaseName("FLGLDB_" & strurlcode & "_" & strdate) & ".dbo.View_FLYSJC_BasicInformation where detectionunit_code = '" & strurlcode.Replace("'", "''") & "' and testdate>='" & TextBox_XJYS_StateDateTime.Text.Replace("'", "''") & "' and testdate<='" & TextBox_XJYS_EndDateTime.Text.Replace("'", "''") & "' and reporttypename like '%验收%'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)

                    End If

                    Trace.WriteLine("第" & (i + 1).ToString & "  code: " & strurlcode + strdate & " " & txtMsg & "  " & txtAffectRows.ToString)

                    If txtMsg <> "执行成功！" Then
                        MsgBox("错误：" & txtMsg)
                        Return
                    End If


                Next

                xjys_sjshdaset = the_svc.EXE_SQL_CAL("", "select * from FLYSJC_BasicInformation", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)


                '验收检测
                TabItem2s.Focus()
                ReportViewer1s.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.PrintLayout)
                ReportViewer1s.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.PageWidth
                ReportViewer1s.LocalReport.DataSources.Clear()
                ReportViewer1s.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() + "\report\Report_FLYSJC_验收检测_名录.rdlc"
                ReportViewer1s.LocalReport.SetParameters(New ReportParameter("titel", "防雷装置验收检测项目名录"))
                ReportViewer1s.LocalReport.SetParameters(New ReportParameter("Report_State_DateTime", TextBox_XJYS_StateDateTime.Text))
                ReportViewer1s.LocalReport.SetParameters(New ReportParameter("Report_End_DateTime", TextBox_XJYS_EndDateTime.Text))
                TabItem2s.Focus()

                RemoveHandler ReportViewer1s.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH_XJYS
                AddHandler ReportViewer1s.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH_XJYS
                ReportViewer1s.RefreshReport()

            End If

        Else
            ' Modes other than B2 and C3, including A1, skip the per-unit copy. They query
            ' View_FLYSJC_BasicInformation directly for this installation's own unit code with the
            ' same date and 验收 conditions, then render the same list report.
            xjys_sjshdaset = the_svc.EXE_SQL_CAL("", "select * from View_FLYSJC_BasicInformation where detectionunit_code = '" & SYS_DBConnection.DetectionUnit_Code & "' and testdate>='" & TextBox_XJYS_StateDateTime.Text.Replace("'", "''") & "' and testdate<='" & TextBox_XJYS_EndDateTime.Text.Replace("'", "''") & "' and reporttypename like '%验收%'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)

            '验收检测
            TabItem2s.Focus()
            ReportViewer1s.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.PrintLayout)
            ReportViewer1s.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.PageWidth
            ReportViewer1s.LocalReport.DataSources.Clear()
            ReportViewer1s.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() + "\report\Report_FLYSJC_验收检测_名录.rdlc"
            ReportViewer1s.LocalReport.SetParameters(New ReportParameter("titel", "防雷装置验收检测项目名录"))


            ReportViewer1s.LocalReport.SetParameters(New ReportParameter("Report_State_DateTime", TextBox_XJYS_StateDateTime.Text))
            ReportViewer1s.LocalReport.SetParameters(New ReportParameter("Report_End_DateTime", TextBox_XJYS_EndDateTime.Text))
            TabItem2s.Focus()

            RemoveHandler ReportViewer1s.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH_XJYS
            AddHandler ReportViewer1s.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH_XJYS
            ReportViewer1s.RefreshReport()
        End If

    End Sub

    ''' <summary>
    ''' Wraps a generated database name in square brackets so the cross-database queries above can
    ''' use it as a single identifier.
    ''' </summary>
    Private Shared Function QuoteDatabaseName(ByVal name As String) As String
        ' Any closing bracket is doubled before wrapping, so "FLGLDB_A]B" becomes "[FLGLDB_A]]B]"
        ' and the name cannot end the identifier early.
        Return "[" & name.Replace("]", "]]") & "]"
    End Function
End Class
