Imports torlanix.SVC
Imports Microsoft.Reporting.WinForms
Imports System.Web.Services.Protocols
Imports TXTextControl
Imports System.Drawing.Printing
Imports TXTextControl.DocumentServer
Imports System.Printing
Imports System.Windows.Xps
Imports System.Windows.Xps.Serialization
Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page


    ''' <summary>
    ''' Answers the ReportViewer subreport request by attaching the first table of the shared DaSet
    ''' field under the name "DataSet1", which must match the dataset name in the subreport
    ''' definition. Whatever query last filled DaSet is what the subreport shows, so
    ''' CountUnitSiteDetections replacing DaSet changes this output. If DaSet is Nothing or has no
    ''' table, the exception is reported and the subreport gets no data source.
    ''' </summary>
    Private Sub SubReportProcessingEH11(ByVal sender As Object, ByVal e As SubreportProcessingEventArgs)
        Try
            e.DataSources.Add(New ReportDataSource("DataSet1", DaSet.Tables(0)))
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Clears the industry-type text whenever this radio button is unchecked, so a stale value is
    ''' not left behind after the user switches to another choice.
    ''' </summary>
    Private Sub RadioButton_建档_行业类别_Unchecked(sender As Object, e As System.Windows.RoutedEventArgs) Handles RadioButton_建档_行业类别.Unchecked
        TextBox_建档_行业类别.Text = ""
    End Sub

#Region "整理打印结果到新表 FLDQJC_Statistics_CityDetailed"
    ''' <summary>
    ''' Runs one statistics pass for the chosen industry type and date range, then writes one
    ''' FLDQJC_Statistics_CityDetailed row for each cityfinaldata item in fdate. Both branches
    ''' insert the same way. They differ in the last Boolean passed to gettypedata and in how the
    ''' FLDQJC_Statistics_CityDetailed_RE bookkeeping rows are updated afterwards.
    ''' </summary>
    Private Sub Sub_Statistics_InsertResult(ByVal str_IndustryType As String, _
                                            ByVal str_IndustryTypeListSQL As String, _
                                            ByVal RegionSQL As String, _
                                            ByVal SingleUnit As Boolean, _
                                            ByVal StartDateBox As TextBox, _
                                            ByVal EndDateBox As TextBox, _
                                            ByVal HistoryBox As TextBox, _
                                            ByVal RegionButton As RadioButton, _
                                            ByVal CityBox As TextBox, _
                                            ByVal UnitBox As TextBox)
        ' A failure at any step stops the remaining inserts, but rows already inserted in this
        ' pass stay in the table.
        Try
            ''插值
            Dim date_start As String
            Dim date_end As String
            ' SingleUnit chooses the branch. Its value is also passed to gettypedata as that
            ' call's last Boolean argument.
            If SingleUnit = True Then
                ' Builds a compact yyyyMMdd key from yyyy-MM-dd text by taking characters 0-3, 5-6
                ' and 8-9 and dropping the separators at positions 4 and 7. Text shorter than ten
                ' characters makes Substring throw, and the Catch below handles it.
                date_start = StartDateBox.Text.Substring(0, 4) + StartDateBox.Text.Substring(5, 2) + StartDateBox.Text.Substring(8, 2)
                date_end = EndDateBox.Text.Substring(0, 4) + EndDateBox.Text.Substring(5, 2) + EndDateBox.Text.Substring(8, 2)
                ' The long message passed here is progress text that shows the range being
                ' counted.
                gettypedata(date_start, date_end, Nothing, "", str_IndustryType, str_IndustryTypeListSQL, False, "正在统计" & StartDateBox.Text & "至" & EndDateBox.Text + "数据，由于数据量较大和网络速度原因可能导致耗时较长，请耐心等待。。。", True, RegionButton, CityBox, UnitBox)

                ' Each item becomes one row. Text fields have single quotes doubled before they
                ' are placed in the SQL literal. The numeric f-fields are concatenated without
                ' escaping.
                For Each f As cityfinaldata In fdate
                    ' Column order does not follow field order at the end: f18 goes to Z2, f19 to
                    ' Z3, f17 to Z1 and f20 to Z4. industry_type and finddate get fixed literal
                    ' text, and city_code and several count values get leading spaces inside their
                    ' quotes. ID gets a fresh GUID, so running the pass twice adds duplicate rows
                    ' rather than replacing the old ones.
                    Local_cdo.ExecuteSQL(("insert into FLDQJC_Statistics_CityDetailed(number,detectionunit_code,city_code,county_code,city,detectionunit,industrytype,industry_type,finddate, " & _
                                              "yearshoulddetection,yearclosedown,yeardetection,yearqualified,yearhidden,yearrecheck,secondshoulddetection, " & _
                                              "secondclose,firstdetection,firstqualified,firsthidden,firstrecheck,seconddetection,secondqualified,secondhidden,secondrecheck,Z2,Z3,Z1,Z4,ID) values " & _
                                              "('" & Replace(f.number, "'", "''") & "','" & Replace(f.detectionunit_code, "'", "''") & "','  " & Replace(f.city_code, "'", "''") & "','" & _
                                              Replace(f.county_code, "'", "''") & "','" & Replace(Trim(f.city), "'", "''") & _
                                              "','" & Replace(f.detectionunit, "'", "''") & "','" & Replace(str_IndustryType, "'", "''") & "','暂无','遗留字段',' " & f.f1 & "','" & f.f2 & _
                                              "','  " & f.f3 & "','" & f.f4 & "','  " & f.f5 & "','" & f.f6 & _
                                              "','  " & f.f7 & "','" & f.f8 & "','  " & f.f9 & "','" & f.f10 & _
                                              "','  " & f.f11 & "','" & f.f12 & "','  " & f.f13 & "','" & f.f14 & _
                                              "','  " & f.f15 & "','" & f.f16 & "','" & f.f18 & "','" & f.f19 & "','" & f.f17 & "','" & f.f20 & "','" & Guid.NewGuid.ToString & "')"), txtMsg, txtAffectRows)
                Next
                Dim mgs As String = ""
                Dim get_AffectRows As Integer = 0
                ' Clears date and type on every bookkeeping row except the two acceptance and
                ' design-review types. Rows whose type is already NULL fail the <> tests and are
                ' left as they are.
                Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL,type=NULL  where type<>'验收检测' and type<>'设计审核'", mgs, get_AffectRows)
                ' Records the range just counted so the page can show which period the stored
                ' results cover.
                HistoryBox.Text = StartDateBox.Text & "至" & EndDateBox.Text

            Else
                Dim date_start1 As String
                Dim date_end1 As String
                date_start1 = StartDateBox.Text.Substring(0, 4) + StartDateBox.Text.Substring(5, 2) + StartDateBox.Text.Substring(8, 2)
                date_end1 = EndDateBox.Text.Substring(0, 4) + EndDateBox.Text.Substring(5, 2) + EndDateBox.Text.Substring(8, 2)


                ' The same call as in the single-unit branch, but with its last Boolean argument
                ' set to False.
                gettypedata(date_start1, date_end1, Nothing, "", str_IndustryType, str_IndustryTypeListSQL, False, "正在统计" & StartDateBox.Text & "至" & EndDateBox.Text + "数据，由于数据量较大和网络速度原因可能导致耗时较长，请耐心等待。。。", False, RegionButton, CityBox, UnitBox)

                For Each f As cityfinaldata In fdate
                    Local_cdo.ExecuteSQL(("insert into FLDQJC_Statistics_CityDetailed(number,detectionunit_code,city_code,county_code,city,detectionunit,industrytype,industry_type,finddate, " & _
                                              "yearshoulddetection,yearclosedown,yeardetection,yearqualified,yearhidden,yearrecheck,secondshoulddetection, " & _
                                              "secondclose,firstdetection,firstqualified,firsthidden,firstrecheck,seconddetection,secondqualified,secondhidden,secondrecheck,Z2,Z3,Z1,Z4,ID) values " & _
                                              "('" & Replace(f.number, "'", "''") & "','" & Replace(f.detectionunit_code, "'", "''") & "','  " & Replace(f.city_code, "'", "''") & "','" & _
                                              Replace(f.county_code, "'", "''") & "','" & Replace(Trim(f.city), "'", "''") & _
                                              "','" & Replace(f.detectionunit, "'", "''") & "','" & Replace(str_IndustryType, "'", "''") & "','暂无','遗留字段',' " & f.f1 & "','" & f.f2 & _
                                              "','  " & f.f3 & "','" & f.f4 & "','  " & f.f5 & "','" & f.f6 & _
                                              "','  " & f.f7 & "','" & f.f8 & "','  " & f.f9 & "','" & f.f10 & _
                                              "','  " & f.f11 & "','" & f.f12 & "','  " & f.f13 & "','" & f.f14 & _
                                              "','  " & f.f15 & "','" & f.f16 & "','" & f.f18 & "','" & f.f19 & "','" & f.f17 & "','" & f.f20 & "','" & Guid.NewGuid.ToString & "')"), txtMsg, txtAffectRows)
                Next

                Dim mgs As String = ""
                Dim get_AffectRows As Integer = 0
                ' With the region option checked, the bookkeeping rows are cleared the same way as
                ' in the single-unit branch. Otherwise the current industry type is stamped with
                ' the range and the other types are cleared.
                If RegionButton.IsChecked = True Then
                    Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL,type=NULL  where type<>'验收检测' and type<>'设计审核'", mgs, get_AffectRows)
                Else
                    ' The stored date is the start text joined directly to the end text with no
                    ' separator. For example, "2020-01-01" and "2020-06-30" are stored as
                    ' "2020-01-012020-06-30".
                    Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date='" & Replace(StartDateBox.Text, "'", "''") & Replace(EndDateBox.Text, "'", "''") & "'  where type='" & Replace(str_IndustryType, "'", "''") & "' ", mgs, get_AffectRows)
                    ' Clears date, but not type, on every other type's row except the two
                    ' acceptance and design-review types. After this, only the current industry
                    ' type carries a date.
                    Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL where type<>'" & Replace(str_IndustryType, "'", "''") & "' and type<>'验收检测' and type<>'设计审核'", mgs, get_AffectRows)
                End If

                ' Written only after all inserts and updates succeed, so an exception leaves the
                ' previous history text unchanged.
                HistoryBox.Text = StartDateBox.Text & "至" & EndDateBox.Text

            End If
            ''结束
        Catch ex As Exception
            ' Restores the normal cursor before showing the error, because the caller may have set
            ' a busy cursor before starting the pass.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("Sub_Statistics_InsertResult()中出现错误！" & vbCr & "错误代码：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try

    End Sub
#End Region

#Region "重新做"
    ''' <summary>
    ''' For each detection unit, loads the sites that match the caller's filter and counts them by
    ''' detection cycle. It then looks up each site's records in FLDQJC_AllData and counts tests,
    ''' passes, hazard notices and FJ_number flags. There are separate counter sets for yearly
    ''' records, for the third test_state flag and for the second test_state flag.
    ''' </summary>
    Private Sub CountUnitSiteDetections(ByVal unittype As String, ByVal Strsql As String)
        ' Copies the page's date range into the State_DateTime and End_DateTime fields, so any
        ' other code that reads them sees this range.
        State_DateTime = Me.TextBox_DQJC_StartDateTime.Text
        End_DateTime = Me.TextBox_DQJC_EndDateTime.Text

        '检测检查统计
        Dim SHOUDEtect_NUM As Integer = 0   '合计行业应检结果
        ' Each of the sixteen counters is reset to zero at the start of every unit, so its totals
        ' describe one unit at a time.
        Dim STOPDEtect_NUM As Integer = 0    '合计行业停产数
        Dim DEtect_NUM As Integer = 0 '合计行业检测结果
        Dim QUALIFIED_NUM As Integer = 0  ''/''''''检测合格 
        Dim YHNOTICE_NUM As Integer = 0   ''/''''''有害物质检测 
        Dim SOUND_NUM As Integer = 0  ''/''''''检测带声光 
        Dim jhSHOUDEtect_NUM As Integer = 0   '合计行业应检结果
        Dim jhSTOPDEtect_NUM As Integer = 0    '合计行业停产数
        Dim jhDEtect_NUM As Integer = 0 '合计行业检测结果
        Dim jhQUALIFIED_NUM As Integer = 0  ''/''''''检测合格 
        Dim jhYHNOTICE_NUM As Integer = 0   ''/''''''有害物质检测 
        Dim jhSOUND_NUM As Integer = 0  ''/''''''检测带声光
        Dim bDEtect_NUM As Integer = 0
        Dim bQUALIFIED_NUM As Integer = 0
        Dim bYHNOTICE_NUM As Integer = 0
        Dim bSOUND_NUM As Integer = 0

        ' Replaces the shared DaSet with the full unit list. SubReportProcessingEH11 also reads
        ' DaSet, so any subreport rendered afterwards gets this table.
        DaSet = the_svc.EXE_SQL_CAL("", "select * from  basicinfo_units", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)
        If txtAffectRows = 0 Then
            MsgBox("er")
        End If


        ' The timer starts after the unit list has loaded, so the time reported at the end covers
        ' only the per-unit and per-site queries.
        Dim dt10 As DateTime = DateTime.Now

        '档案按照场所
        For ii As Integer = 0 To DaSet.Tables(0).Rows.Count - 1
            SHOUDEtect_NUM = 0 '合计行业应检结果
            STOPDEtect_NUM = 0 '合计行业停产数
            DEtect_NUM = 0 '合计行业检测结果
            QUALIFIED_NUM = 0 ''/''''''检测合格 
            YHNOTICE_NUM = 0 ''/''''''有害物质检测 
            SOUND_NUM = 0 ''/''''''检测带声光 
            jhSHOUDEtect_NUM = 0 '合计行业应检结果
            jhSTOPDEtect_NUM = 0 '合计行业停产数
            jhDEtect_NUM = 0 '合计行业检测结果
            jhQUALIFIED_NUM = 0 ''/''''''检测合格 
            jhYHNOTICE_NUM = 0 ''/''''''有害物质检测 
            jhSOUND_NUM = 0 ''/''''''检测带声光 
            bDEtect_NUM = 0 '合计行业检测结果
            bQUALIFIED_NUM = 0 ''/''''''检测合格 
            bYHNOTICE_NUM = 0 ''/''''''有害物质检测 
            bSOUND_NUM = 0 ''/''''''检测带声光 
            Dim detectionunit_code As String = ""
            detectionunit_code = DaSet.Tables(0).Rows(ii).Item("detectionunit_code").ToString
            ' Strsql is placed in parentheses as a raw SQL condition and ANDed with the unit code.
            ' Callers must pass a complete Boolean expression that is valid against View_档案场所信息.
            Me.DaSet1 = the_svc.EXE_SQL_CAL("", "select * from View_档案场所信息 where detectionunit_code='" & Replace(detectionunit_code, "'", "''") & "' and (" & Strsql & ")", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)
            Dim siteSql As String
            ' Builds the same filter against the site table, but the text is not used later in
            ' this method.
            siteSql = "select * from FLDQJC_UnitsFile_Site where detectionunit_code='" & Replace(detectionunit_code, "'", "''") & "' and (" & Strsql & ")"
            ''开始
            For ii1 As Integer = 0 To DaSet1.Tables(0).Rows.Count - 1
                ' Each site counts toward the yearly or the half-yearly "should detect" total by
                ' its DetectionCycle text. Sites with any other cycle value count toward neither.
                If DaSet1.Tables(0).Rows(ii1).Item("DetectionCycle").ToString = "一年" Then
                    SHOUDEtect_NUM = SHOUDEtect_NUM + 1
                End If
                ' The closing flag is compared as the exact lowercase string "true", so a value
                ' whose ToString has different casing does not count as closed.
                If DaSet1.Tables(0).Rows(ii1).Item("DetectionCycle").ToString = "一年" And DaSet1.Tables(0).Rows(ii1).Item("siteisclosing").ToString = "true" Then
                    STOPDEtect_NUM = STOPDEtect_NUM + 1
                End If
                If DaSet1.Tables(0).Rows(ii1).Item("DetectionCycle").ToString = "半年" Then
                    jhSHOUDEtect_NUM = jhSHOUDEtect_NUM + 1
                End If
                If DaSet1.Tables(0).Rows(ii1).Item("DetectionCycle").ToString = "半年" And DaSet1.Tables(0).Rows(ii1).Item("siteisclosing").ToString = "true" Then
                    jhSTOPDEtect_NUM = jhSTOPDEtect_NUM + 1
                End If

                ' Runs one query per site. Its row count, held in txtAffectRows2, decides whether
                ' the site goes into the no-record listing or into the counting loop.
                Me.DaSet2 = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_AllData where siteid='" & Replace(DaSet1.Tables(0).Rows(ii1).Item("siteid").ToString, "'", "''") & "'", txtMsg, txtAffectRows2, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)


                ' A site with no FLDQJC_AllData records has its contact details copied into wwww.
                If txtAffectRows2 <= 0 Then
                    Dim mgs As String = ""
                    Dim get_AffectRows As Integer = 0
                    Dim UnitName As String = DaSet1.Tables(0).Rows(ii1).Item("UnitName").ToString
                    Dim BranchName As String = DaSet1.Tables(0).Rows(ii1).Item("BranchName").ToString
                    Dim SiteName As String = DaSet1.Tables(0).Rows(ii1).Item("SiteName").ToString
                    Dim address As String = DaSet1.Tables(0).Rows(ii1).Item("address").ToString
                    Dim ContactPerson As String = DaSet1.Tables(0).Rows(ii1).Item("ContactPerson").ToString
                    Dim ContactPersonPost As String = DaSet1.Tables(0).Rows(ii1).Item("ContactPersonPost").ToString
                    Dim ContactPerson_TEL As String = DaSet1.Tables(0).Rows(ii1).Item("ContactPerson_TEL").ToString
                    Dim ContactPerson_TEL1 As String = DaSet1.Tables(0).Rows(ii1).Item("ContactPerson_TEL1").ToString
                    Dim SiteDetectionUnit_Code As String = DaSet1.Tables(0).Rows(ii1).Item("DetectionUnit_Code").ToString

                    ' Each blank field is replaced with the text "NULL". This is inserted inside
                    ' quotes, so the database stores the four-letter string, not an SQL NULL.
                    If UnitName = "" Then
                        UnitName = "NULL"
                    End If
                    If BranchName = "" Then
                        BranchName = "NULL"
                    End If
                    If SiteName = "" Then
                        SiteName = "NULL"
                    End If
                    If address = "" Then
                        address = "NULL"
                    End If
                    If ContactPerson = "" Then
                        ContactPerson = "NULL"
                    End If
                    If ContactPersonPost = "" Then
                        ContactPersonPost = "NULL"
                    End If
                    If ContactPerson_TEL = "" Then
                        ContactPerson_TEL = "NULL"
                    End If
                    If ContactPerson_TEL1 = "" Then
                        ContactPerson_TEL1 = "NULL"
                    End If
                    If SiteDetectionUnit_Code = "" Then
                        SiteDetectionUnit_Code = "NULL"
                    End If
                    ' All values, including SiteID, have their single quotes doubled before the
                    ' insert. The message shown next uses the raw, unescaped values.
                    the_svc.EXE_SQL_CAL("", "insert into wwww (UnitName,BranchName,SiteName,address,ContactPerson,ContactPersonPost,ContactPerson_TEL, ContactPerson_TEL1,DetectionUnit_Code,SiteID) values ('" & Replace(UnitName, "'", "''") & _
                                                    "','" & Replace(BranchName, "'", "''") & "','" & Replace(SiteName, "'", "''") & "','" & Replace(address, "'", "''") & "','" & Replace(ContactPerson, "'", "''") & "','" & Replace(ContactPersonPost, "'", "''") & "','" & Replace(ContactPerson_TEL, "'", "''") & "','" & Replace(ContactPerson_TEL1, "'", "''") & "','" & Replace(SiteDetectionUnit_Code, "'", "''") & "','" & Replace(DaSet1.Tables(0).Rows(ii1).Item("SiteID").ToString, "'", "''") & "')", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)
                    MsgBox("insert into wwww (UnitName,BranchName,SiteName,address,ContactPerson,ContactPersonPost,ContactPerson_TEL, ContactPerson_TEL1,DetectionUnit_Code,SiteID) values ('" & UnitName & _
                                                    "','" & BranchName & "','" & SiteName & "','" & address & "','" & ContactPerson & "','" & ContactPersonPost & "','" & ContactPerson_TEL & "','" & ContactPerson_TEL1 & "','" & SiteDetectionUnit_Code & "','" & DaSet1.Tables(0).Rows(ii1).Item("SiteID").ToString & "')")

                End If

                ' Only sites with at least one record reach the counters.
                If txtAffectRows2 > 0 Then


                    '检测检查统计
                    For uu As Integer = 0 To DaSet2.Tables(0).Rows.Count - 1
                        '一年计算部分
                        If DaSet2.Tables(0).Rows(uu).Item("DetectionCycle").ToString = "一年" Then
                            ' The four yearly checks are independent. For example, a record marked
                            ' 合格 adds to QUALIFIED_NUM even when its testmark is not "1".
                            If DaSet2.Tables(0).Rows(uu).Item("testmark").ToString = "1" Then
                                DEtect_NUM = DEtect_NUM + 1
                            End If
                            If DaSet2.Tables(0).Rows(uu).Item("testresult").ToString = "合格" Then
                                QUALIFIED_NUM = QUALIFIED_NUM + 1
                            End If
                            If DaSet2.Tables(0).Rows(uu).Item("dangernotice").ToString = "1" Then
                                YHNOTICE_NUM = YHNOTICE_NUM + 1
                            End If
                            If DaSet2.Tables(0).Rows(uu).Item("FJ_number").ToString = "1" Then
                                SOUND_NUM = SOUND_NUM + 1
                            End If
                        Else
                            '半年计算部分 、验收检测、设计审核
                            If Not IsDBNull(DaSet2.Tables(0).Rows(uu).Item("test_state")) Then
                                ' The third character of test_state drives the jh counters. For
                                ' example, "0110" has "1" at positions 1 and 2, so it counts in
                                ' both the jh set and the b set. A test_state shorter than three
                                ' characters throws, and because this method has no Try block the
                                ' exception goes to the caller.
                                If DaSet2.Tables(0).Rows(uu).Item("test_state").ToString.Substring(2, 1) = "1" Then
                                    jhDEtect_NUM = jhDEtect_NUM + 1
                                    If DaSet2.Tables(0).Rows(uu).Item("testresult").ToString = "合格" Then
                                        jhQUALIFIED_NUM = jhQUALIFIED_NUM + 1
                                    End If
                                    If DaSet2.Tables(0).Rows(uu).Item("dangernotice").ToString = "1" Then
                                        jhYHNOTICE_NUM = jhYHNOTICE_NUM + 1
                                    End If
                                    If DaSet2.Tables(0).Rows(uu).Item("FJ_number").ToString = "1" Then
                                        jhSOUND_NUM = jhSOUND_NUM + 1
                                    End If
                                End If

                                ' The second character of test_state drives the b counters,
                                ' independently of the third-character check above.
                                If DaSet2.Tables(0).Rows(uu).Item("test_state").ToString.Substring(1, 1) = "1" Then
                                    bDEtect_NUM = bDEtect_NUM + 1
                                    If DaSet2.Tables(0).Rows(uu).Item("testresult").ToString = "合格" Then
                                        bQUALIFIED_NUM = bQUALIFIED_NUM + 1
                                    End If
                                    If DaSet2.Tables(0).Rows(uu).Item("dangernotice").ToString = "1" Then
                                        bYHNOTICE_NUM = bYHNOTICE_NUM + 1
                                    End If
                                    If DaSet2.Tables(0).Rows(uu).Item("FJ_number").ToString = "1" Then
                                        bSOUND_NUM = bSOUND_NUM + 1
                                    End If
                                End If
                            End If
                        End If
                    Next

                End If
            Next

        Next
        ' Shows the elapsed seconds for the whole per-unit pass.
        Dim dt11 As DateTime = DateTime.Now
        Dim tt2 As TimeSpan = dt11 - dt10
        MsgBox("耗时" & Convert.ToDouble(tt2.TotalSeconds).ToString & "秒" & "共61次")

    End Sub
#End Region
End Class
