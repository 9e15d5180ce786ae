Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Controls
Imports System.Windows
Imports System.Windows.Ink
Imports System.Windows.Media.Animation
Imports C1.WPF
Imports C1.WPF.PdfViewer
Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page
    '存放返回的数据
    '声明调用WebServices对象

    '统计地区
    '<===================================地区汇总变量========================================>
    '地区逐年汇总

    Function gettypedata(ByVal s1 As String, ByVal s2 As String, ByVal Find_City As String, ByVal ss As String, ByVal unittype As String, ByVal Strsql As String, ByVal save As Boolean, ByVal nowtimes As String, ByVal SingleUnit As Boolean, ByVal RegionButton As RadioButton, ByVal CityBox As TextBox, ByVal UnitBox As TextBox) As Boolean
        ' The progress display is started before the Try so that both the normal exit and the
        ' Catch block can stop it with Sstop.
        Dim sp1 As New Class_Progress_list("进度", "进度", 60)
        sp1.Start()
        sp1.nowtimes = nowtimes
        Try
        Dim d1 As String
        Dim d2 As String
        Dim Www1 As String
        Dim Www2 As String
        Dim Www3 As String
        ' s1 and s2 must be at least eight characters in yyyyMMdd form. For example, "20240105"
        ' becomes "2024-01-05". A shorter string makes Substring throw, and the Catch below then
        ' stops the progress display and rethrows. d1 and d2 are the inclusive testdate bounds
        ' used in every windowed query below.
        d1 = Replace(s1.Substring(0, 4) + "-" + s1.Substring(4, 2) + "-" + s1.Substring(6, 2), "'", "''")
        d2 = Replace(s2.Substring(0, 4) + "-" + s2.Substring(4, 2) + "-" + s2.Substring(6, 2), "'", "''")


        ' AuthorizeMode picks the list of detection units to report on, and DaSet holds that list.
        ' A1 reads only the current DetectionUnit_Code. C3 reads units under sj_unit, narrowed to
        ' Find_City when one is given. B2 reads units in Find_Cityz. If no case matches and
        ' neither branch below runs, DaSet keeps whatever it held before.
        Select Case AuthorizeMode
            Case "A1"
                DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where DetectionUnit_Code='" & DetectionUnit_Code & "' " & ss & " order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, province, DetectionUnit, LicenseNumber, False, True)

            Case "C3"


                ' Find_City = Nothing is also True for an empty string in Visual Basic, so ""
                ' takes the unfiltered sj_unit branch.
                If Find_City = Nothing Then

                    '根据选定的城市查找  

                    DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103' and SJ_Unit='" & Trim(sj_unit) & "' " & ss & " order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, province, DetectionUnit, LicenseNumber, True, True)
                    Www2 = "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103' and SJ_Unit='" & sj_unit & "' " & ss & " order by detectionunit_code"
                Else
                    '不照The_City，2、3
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103' and SJ_Unit='" & sj_unit & "'  and city='" & Replace(Find_City, "'", "''") & "'" & ss & " order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, province, DetectionUnit, LicenseNumber, True, True)
                End If
            Case "B2"

                DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103' and city='" & Find_Cityz & "' " & ss & " order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, province, DetectionUnit, LicenseNumber, True, True)
        End Select

        ' These branches run after the Select and replace DaSet. A unit chosen by name in UnitBox,
        ' or a region chosen through RegionButton and CityBox, takes priority over the list picked
        ' by AuthorizeMode.
        If SingleUnit = True Then
            DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where DetectionUnit='" & Replace(UnitBox.Text, "'", "''") & "' " & ss & " order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, province, DetectionUnit, LicenseNumber, True, True)
        Else
            If RegionButton.IsChecked = True Then
                DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where  Services_Tag='1' and DetectionUnit_Code<>'210103' and city='" & Replace(CityBox.Text, "'", "''") & "' " & ss & " order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, province, DetectionUnit, LicenseNumber, True, True)
            End If
        End If
        ' txtAffectRows here still holds the row count from the unit query just run, so list_int2
        ' receives the number of units to process.
        Dim n_time As DateTime
        n_time = DateTime.Now
        list_int2 = txtAffectRows
        Dim a2, a3, j, i As Integer

        ' Each row of DaSet is one detection unit. The pass gathers twenty counters, n1 to n20,
        ' for that unit, stores them in fdate(j) through finaldata, and resets them. The row index
        ' j is therefore also the fdate slot.
        For j = 0 To DaSet.Tables(0).Rows.Count - 1
            ' When jiankongduan is set, the 1-based position of the unit being processed is
            ' written to FLDQJC_Statistics_CityDetailed_State.
            If jiankongduan = True Then
                the_svc.EXE_SQL_CAL("", "UPDATE FLDQJC_Statistics_CityDetailed_State set Current_Number='" & (j + 1).ToString & "'", txtMsg, txtAffectRows, sp, False, True, Nothing, province, DetectionUnit, LicenseNumber, True, True)
            End If

            ' list_int1, list_str1 and list_int3 report progress inside the loop: the unit index,
            ' the unit name and the step reached within the unit.
            list_int4 = 16

            list_int1 = j
            list_str1 = DaSet.Tables(0).Rows(j)("DetectionUnit").ToString
            Dim unit_code As String

            unit_code = DaSet.Tables(0).Rows.Item(j).Item("DetectionUnit_code").ToString

            Dim c1 As Integer = 0
            Dim c2 As Integer = 0
            Dim c3 As Integer = 0
            Dim c4 As Integer = 0
            Dim haodian As Integer = 0
            Dim wudian As Integer = 0
            ' Each query below is used only for how many rows it returns. txtAffectRows is zeroed
            ' first and then read after the call as that count, so a zero before the call keeps an
            ' earlier query's count from carrying over.
            txtAffectRows = 0
            ' n1 counts distinct open sites of this unit whose DetectionCycle is not 半年
            ' (half-year). Strsql is appended after the fixed conditions, so it must be empty or
            ' begin with its own connective such as " and ...".
            the_svc.EXE_SQL_CAL("", "select distinct siteid from View_档案场所信息 where detectionunit_code = '" & unit_code & "' and  siteisclosing <> 'true'    and DetectionCycle <> '半年'  " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, province, list_str1, LicenseNumber, False, True)


            Www1 = "select distinct siteid from View_档案场所信息 where detectionunit_code = '" & unit_code & "' and  siteisclosing <> 'true'    and DetectionCycle <> '半年'  " & Strsql
            n1 = txtAffectRows.ToString
            list_int3 = 1

            txtAffectRows = 0

            ' n2 is the same count as n1, but for sites whose siteisclosing is 'true'.
            the_svc.EXE_SQL_CAL("", "select distinct siteid from View_档案场所信息 where detectionunit_code = '" & unit_code & "'  and  siteisclosing = 'true' and DetectionCycle <> '半年'  " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, province, list_str1, LicenseNumber, False, True)

            n2 = txtAffectRows.ToString

            list_int3 = list_int3 + 1

            txtAffectRows = 0

            ' n3 counts distinct open, non-half-year sites with testmark = 1 and a testdate
            ' between d1 and d2.
            the_svc.EXE_SQL_CAL("", "select distinct siteid from View_FLDQJC_IndustryGroup where  detectionunit_code = '" & unit_code & "' and testmark = 1 and siteisclosing <> 'true' and testdate >= '" & d1 & "' and testdate <= '" & d2 & "' and DetectionCycle <> '半年'  " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, province, list_str1, LicenseNumber, False, True)


            n3 = txtAffectRows.ToString

            list_int3 = list_int3 + 1

            txtAffectRows = 0

            ' n4 counts the sites in n3 whose testresult is 合格.
            the_svc.EXE_SQL_CAL("", "select distinct siteid from View_FLDQJC_IndustryGroup where  detectionunit_code = '" & unit_code & "' and testmark = 1 and testresult = '合格' and siteisclosing <> 'true' and testdate >= '" & d1 & "' and testdate <= '" & d2 & "' and DetectionCycle <> '半年'  " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, province, list_str1, LicenseNumber, False, True)



            n4 = txtAffectRows.ToString

            list_int3 = list_int3 + 1

            txtAffectRows = 0

            Dim C6 As DataSet = Nothing

            ' This sum query returns a single row with column expr. Compute then sums that column.
            ' When no rows match, the SQL sum is null and Compute gives an empty string, which the
            ' check below turns into "0".
            C6 = the_svc.EXE_SQL_CAL("", "select sum(dangernotice) as expr from View_FLDQJC_IndustryGroup where  detectionunit_code = '" & unit_code & "' and testmark = 1 and siteisclosing <> 'true' and testdate >= '" & d1 & "' and testdate <= '" & d2 & "' and DetectionCycle <> '半年'  " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, province, list_str1, LicenseNumber, False, True)
            Www3 = "select sum(dangernotice) as expr from View_FLDQJC_IndustryGroup where  detectionunit_code = '" & unit_code & "' and testmark = 1 and siteisclosing <> 'true' and testdate >= '" & d1 & "' and testdate <= '" & d2 & "' and DetectionCycle <> '半年'  "

            If C6 Is Nothing Then
                n5 = "0"
            Else
                n5 = C6.Tables(0).Compute("sum(expr)", True).ToString
            End If


            If n5 = "" Then
                n5 = "0"
            End If

            list_int3 = list_int3 + 1

            txtAffectRows = 0

            Dim C7 As DataSet = Nothing
            ' n6 is worked out like n5, summing FJ_number over the same set of tests.
            C7 = the_svc.EXE_SQL_CAL("", "select sum(FJ_number) as expr from View_FLDQJC_IndustryGroup where  detectionunit_code = '" & unit_code & "' and testmark = 1 and siteisclosing <> 'true' and testdate >= '" & d1 & "' and testdate <= '" & d2 & "' and DetectionCycle <> '半年'  " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, province, list_str1, LicenseNumber, False, True)


            If C7 Is Nothing Then
                n6 = "0"
            Else
                n6 = C7.Tables(0).Compute("sum(expr)", True).ToString

            End If

            If n6 = "" Then
                n6 = "0"
            End If
            list_int3 = list_int3 + 1

            txtAffectRows = 0
            ' n7 and n8 repeat the n1 and n2 counts for sites on the 半年 cycle: first open sites,
            ' then closed ones.
            the_svc.EXE_SQL_CAL("", "select distinct siteid from View_档案场所信息 where detectionunit_code = '" & unit_code & "'   and siteisclosing <> 'true'  and DetectionCycle = '半年'" & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, province, list_str1, LicenseNumber, False, True)

            n7 = txtAffectRows.ToString
            list_int3 = list_int3 + 1
            txtAffectRows = 0
            the_svc.EXE_SQL_CAL("", "select distinct siteid from View_档案场所信息 where detectionunit_code = '" & unit_code & "'   and siteisclosing = 'true' and DetectionCycle = '半年'" & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, province, list_str1, LicenseNumber, False, True)

            n8 = txtAffectRows.ToString
            list_int3 = list_int3 + 1
            txtAffectRows = 0
            ' n9 counts distinct half-year sites tested within the window. This is the site-level
            ' count, set against the test rows read next.
            the_svc.EXE_SQL_CAL("", "select  distinct siteid  from View_FLDQJC_IndustryGroup where  detectionunit_code = '" & unit_code & "' and testmark = 1 and siteisclosing <> 'true' and testdate >= '" & d1 & "' and testdate <= '" & d2 & "' and DetectionCycle = '半年'  " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, province, list_str1, LicenseNumber, False, True)

            n9 = txtAffectRows.ToString
            list_int3 = list_int3 + 1


            Dim halfYearSet As DataSet = Nothing
            ' The rows are ordered by siteid and then testdate, so all tests of one site sit next
            ' to each other, earliest first. The pairing loop below depends on this order. Because
            ' Strsql is joined directly to "order by" with no space added, it must end with a
            ' space when it is not empty.
            halfYearSet = the_svc.EXE_SQL_CAL("", "select * from View_FLDQJC_IndustryGroup where  detectionunit_code = '" & unit_code & "' and testmark = 1 and siteisclosing <> 'true' and testdate >= '" & d1 & "' and testdate <= '" & d2 & "' and DetectionCycle = '半年'  " & Strsql & "order by siteid ,testdate", txtMsg, txtAffectRows, sp, False, True, Nothing, province, list_str1, LicenseNumber, False, True)
            ' The upper bound is taken once from this query's row count. When two rows in a row
            ' share a siteid, the earlier row goes to c1, c2 and haodian, and the later row goes
            ' to c3, c4 and wudian. i is then advanced past the pair. For example, with rows A, A,
            ' B: i = 0 pairs rows 0 and 1, i becomes 2, and row 2 (B) counts as a single first
            ' test.
            For i = 0 To txtAffectRows - 1
                a3 = i + 1
                a2 = 0
                ' a3 <= txtAffectRows - 1 means a next row exists. The last row always falls to
                ' the outer Else and is counted as a first test.
                If a3 <= txtAffectRows - 1 Then
                    If halfYearSet.Tables(0).Rows(i)("siteid").ToString = halfYearSet.Tables(0).Rows(a3)("siteid").ToString Then

                        If IsDBNull(halfYearSet.Tables(0).Rows(a3)("dangernotice").ToString) = False Then
                            Dim dangerNoticeText As String = halfYearSet.Tables(0).Rows(a3)("dangernotice").ToString
                            ' An empty dangernotice is read as 0 before parsing. Any other
                            ' non-numeric text would make Integer.Parse throw.
                            If dangerNoticeText = "" Then dangerNoticeText = "0"
                            Dim b As Integer = Integer.Parse(dangerNoticeText)
                            c3 += b
                        End If
                        If IsDBNull(halfYearSet.Tables(0).Rows(a3)("FJ_number")) = False Then
                            c4 += Integer.Parse(halfYearSet.Tables(0).Rows(a3)("FJ_number").ToString)
                        End If

                        If halfYearSet.Tables(0).Rows(a3)("testresult").ToString = "合格" Then
                            wudian += 1
                        End If
                        ' Changing the For variable inside the body is allowed in Visual Basic.
                        ' Together with Next, this moves i two places, so the second row of the
                        ' pair is not visited again.
                        i = i + 1
                        If IsDBNull(halfYearSet.Tables(0).Rows(i)("dangernotice")) = False Then
                            c1 += Integer.Parse(halfYearSet.Tables(0).Rows(i)("dangernotice").ToString)
                        End If
                        If IsDBNull(halfYearSet.Tables(0).Rows(i)("FJ_number")) = False Then
                            c2 += Integer.Parse(halfYearSet.Tables(0).Rows(i)("FJ_number").ToString)
                        End If

                        If halfYearSet.Tables(0).Rows(i)("testresult").ToString = "合格" Then
                            haodian += 1
                        End If

                    Else

                        ' The site has only one test in the window, or its next row belongs to
                        ' another site, so this row counts only toward the first-test totals.
                        If IsDBNull(halfYearSet.Tables(0).Rows(i)("dangernotice")) = False Then
                            c1 += Integer.Parse(halfYearSet.Tables(0).Rows(i)("dangernotice").ToString)
                        End If
                        If IsDBNull(halfYearSet.Tables(0).Rows(i)("FJ_number")) = False Then
                            c2 += Integer.Parse(halfYearSet.Tables(0).Rows(i)("FJ_number").ToString)
                        End If

                        If halfYearSet.Tables(0).Rows(i)("testresult").ToString = "合格" Then
                            haodian += 1
                        End If
                    End If

                Else
                    If IsDBNull(halfYearSet.Tables(0).Rows(i)("dangernotice")) = False Then
                        c1 += Integer.Parse(halfYearSet.Tables(0).Rows(i)("dangernotice").ToString)
                    End If
                    If IsDBNull(halfYearSet.Tables(0).Rows(i)("FJ_number")) = False Then
                        c2 += Integer.Parse(halfYearSet.Tables(0).Rows(i)("FJ_number").ToString)
                    End If

                    If halfYearSet.Tables(0).Rows(i)("testresult").ToString = "合格" Then
                        haodian += 1
                    End If
                End If
            Next

            ' n10, n11 and n12 hold the first-test pass count, dangernotice total and FJ_number
            ' total. n14, n15 and n16 hold the same three figures for second tests.
            n10 = haodian.ToString
            n11 = c1.ToString
            n12 = c2.ToString
            n14 = wudian.ToString
            n15 = c3.ToString
            n16 = c4.ToString


            '数据库5.2增加现场处理建议，申请延期场所审核
            the_svc.EXE_SQL_CAL("", "select  distinct siteid  from View_档案场所信息 where  detectionunit_code = '" & unit_code & "' and SiteClosingTime >= '" & d1 & "' and  siteisclosing = 'true'  and SiteClosingTime <= '" & d2 & "' and DetectionCycle = '半年'  and state=3 " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, province, list_str1, LicenseNumber, False, True)

            n18 = txtAffectRows.ToString

            the_svc.EXE_SQL_CAL("", "select  distinct siteid  from View_档案场所信息 where  detectionunit_code = '" & unit_code & "' and CreateTime >= '" & d1 & "'   and CreateTime <= '" & d2 & "' and DetectionCycle = '半年'  and state=1  " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, province, list_str1, LicenseNumber, False, True)

            n19 = txtAffectRows.ToString

            the_svc.EXE_SQL_CAL("", "select  distinct siteid  from View_档案场所信息 where  detectionunit_code = '" & unit_code & "' and SiteClosingTime >= '" & d1 & "' and  siteisclosing = 'true'  and SiteClosingTime <= '" & d2 & "' and DetectionCycle = '半年'  and state=4 " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, province, list_str1, LicenseNumber, False, True)
            n17 = txtAffectRows.ToString


            the_svc.EXE_SQL_CAL("", "select  distinct siteid  from View_档案场所信息 where  detectionunit_code = '" & unit_code & "' and SiteClosingTime >= '" & d1 & "' and  siteisclosing = 'true'  and SiteClosingTime <= '" & d2 & "' and DetectionCycle = '半年'  and state=2 " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, province, list_str1, LicenseNumber, False, True)
            n20 = txtAffectRows.ToString

            txtAffectRows = 0
            ' n13 counts half-year sites with more than one qualifying test in the window (the
            ' HAVING COUNT > 1 subquery). These are the sites that can supply a second test in the
            ' pairing loop above.
            the_svc.EXE_SQL_CAL("", "SELECT DISTINCT SiteID FROM  View_FLDQJC_IndustryGroup WHERE (SiteID IN  (SELECT     SiteID  FROM          View_FLDQJC_IndustryGroup AS FLDQJC_AllData_1  WHERE      (DetectionUnit_Code = '" & unit_code & "') AND (TestDate >= '" & d1 & "') AND (DetectionCycle = '半年') AND (testdate<='" & d2 & "') AND (SiteIsClosing <> 'true') AND (TestMark = 1) GROUP BY SiteID  HAVING      (COUNT(SiteID) > 1)))" & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, province, list_str1, LicenseNumber, False, True)

            n13 = txtAffectRows.ToString

            list_int3 = list_int3 + 1


            Dim DaSet_testprojcet As DataSet = Nothing

            ' The unit's identity columns are copied from its DaSet row into fdate(j). Passing
            ' True makes finaldata overwrite all counters rather than add to them.
            finaldata(j, DaSet.Tables(0).Rows(j).Item("detectionunit_number"), _
                DaSet.Tables(0).Rows(j).Item("detectionunit_code"), _
                       DaSet.Tables(0).Rows(j).Item("city_code"), _
                       DaSet.Tables(0).Rows(j).Item("county_code"), _
                      Trim(DaSet.Tables(0).Rows(j).Item("city").ToString), _
                       DaSet.Tables(0).Rows(j).Item("detectionunit"), unittype, "暂无", "2013年1-10", True)
            ' The counters are shared state read by finaldata. Resetting them to "0" after each
            ' unit keeps a value from one unit leaking into the next if a later step does not set
            ' it.
            n1 = "0"
            n2 = "0"
            n3 = "0"
            n4 = "0"
            n5 = "0"
            n6 = "0"
            n7 = "0"
            n8 = "0"
            n9 = "0"
            n10 = "0"
            n11 = "0"
            n12 = "0"
            n13 = "0"
            n14 = "0"
            n15 = "0"
            n16 = "0"
            n17 = "0"
            n18 = "0"
            n19 = "0"
            n20 = "0"


        Next

        ' True is returned only after every unit has been written to fdate. Any failure along the
        ' way reaches the Catch instead.
        sp1.Sstop()
        Return True

        Catch ex As Exception
            ' A bare Throw rethrows the same exception with its stack trace kept, after the
            ' progress display is stopped.
            sp1.Sstop()
            Throw
        End Try
    End Function
    ''' <summary>
    ''' finaldata copies the identity fields and the shared n1 to n20 string counters into fdate(i),
    ''' parsing each counter with Integer.Parse. Any counter that is empty or non-numeric, other
    ''' than n17 to n20, makes it throw.
    ''' </summary>
    Function finaldata(ByVal i As Integer, ByVal number As String, ByVal detectionunit_code As String, ByVal city_code As String, ByVal county_code As String, ByVal city As String, ByVal detectionunit As String, ByVal industrytype As String, ByVal industry_type As String, ByVal finddate As String, ByVal Singel_industry_type As Boolean) As Boolean



        fdate(i).number = number
        fdate(i).detectionunit_code = detectionunit_code
        fdate(i).city_code = city_code
        fdate(i).county_code = county_code
        fdate(i).city = city
        fdate(i).detectionunit = detectionunit
        fdate(i).industrytype = industrytype
        fdate(i).industry_type = industry_type
        fdate(i).finddate = finddate
        ' With Singel_industry_type False, f1, f2, f7 and f8 are overwritten and the other
        ' counters are added to the values already in fdate(i). For example, f3 = 5 and n3 = "2"
        ' give 7. Calling it again for the same i therefore adds the windowed figures together,
        ' while the site totals are replaced.
        If Singel_industry_type = False Then
            fdate(i).f1 = Integer.Parse(n1)
            fdate(i).f2 = Integer.Parse(n2)
            fdate(i).f3 += Integer.Parse(n3)
            fdate(i).f4 += Integer.Parse(n4)
            fdate(i).f5 += Integer.Parse(n5)
            fdate(i).f6 += Integer.Parse(n6)
            fdate(i).f7 = Integer.Parse(n7)
            fdate(i).f8 = Integer.Parse(n8)
            fdate(i).f9 += Integer.Parse(n9)
            fdate(i).f10 += Integer.Parse(n10)
            fdate(i).f11 += Integer.Parse(n11)
            fdate(i).f12 += Integer.Parse(n12)
            fdate(i).f13 += Integer.Parse(n13)
            fdate(i).f14 += Integer.Parse(n14)
            fdate(i).f15 += Integer.Parse(n15)
            fdate(i).f16 += Integer.Parse(n16)

            ' n17 to n20 are parsed only when they are not empty, so an empty value leaves the
            ' stored field unchanged instead of throwing.
            If n18 <> "" Then
                fdate(i).f18 += Integer.Parse(n18)
            End If
            If n19 <> "" Then
                fdate(i).f19 += Integer.Parse(n19)
            End If
            If n17 <> "" Then
                fdate(i).f17 += Integer.Parse(n17)
            End If
            If n20 <> "" Then
                fdate(i).f20 += Integer.Parse(n20)
            End If
        Else
            fdate(i).f1 = Integer.Parse(n1)
            fdate(i).f2 = Integer.Parse(n2)
            fdate(i).f3 = Integer.Parse(n3)
            fdate(i).f4 = Integer.Parse(n4)
            fdate(i).f5 = Integer.Parse(n5)
            fdate(i).f6 = Integer.Parse(n6)
            fdate(i).f7 = Integer.Parse(n7)
            fdate(i).f8 = Integer.Parse(n8)
            fdate(i).f9 = Integer.Parse(n9)
            fdate(i).f10 = Integer.Parse(n10)
            fdate(i).f11 = Integer.Parse(n11)
            fdate(i).f12 = Integer.Parse(n12)
            fdate(i).f13 = Integer.Parse(n13)
            fdate(i).f14 = Integer.Parse(n14)
            fdate(i).f15 = Integer.Parse(n15)
            fdate(i).f16 = Integer.Parse(n16)

            If n18 <> "" Then
                fdate(i).f18 = Integer.Parse(n18)
            End If
            If n19 <> "" Then
                fdate(i).f19 = Integer.Parse(n19)
            End If
            If n17 <> "" Then
                fdate(i).f17 = Integer.Parse(n17)
            End If
            If n20 <> "" Then
                fdate(i).f20 = Integer.Parse(n20)
            End If
        End If
        Return True
    End Function

    '监控中

End Class
