Imports System.Data.SqlClient
Imports C1.WPF
Imports System
Imports C1.WPF.C1Chart
Imports System.Windows.Forms.DataVisualization.Charting
Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page

    Public Function getdata(ByVal strStartDate As String, ByVal strStopDate As String, ByVal Find_City As String, ByVal ss As String, ByVal unittype As String, ByVal Strsql As String, ByVal save As Boolean, ByVal nowtimes As String) As Boolean
        Dim Progress As Class_Progress_list = Nothing
        Try
            Dim j As Integer
            Dim k As Integer
            Dim iCount As Integer
            Dim testtime As Date
            Dim Find_detectionunit_code As String

            Dim ff3 As String
            Dim datasetA As DataSet
            Dim date_start As String
            Dim date_stop As String
            Dim datasetB As DataSet
            Dim datasetC As DataSet
            Dim FJ_number As Integer
            Dim dangernotice As Integer
            Dim FJ_number2 As Integer
            Dim dangernotice2 As Integer
            Dim i As Integer
            Dim datasetD As DataSet
            Dim i1 As Integer
            Dim i2 As Integer
            Dim tempdangernotice As String
            Dim tempdangernotice1 As Integer
            ' Converts the yyyyMMdd inputs to yyyy-MM-dd for the testdate and closing-time
            ' comparisons. For example, "20130105" becomes "2013-01-05". A string shorter than 8
            ' characters makes Substring throw, and the Catch turns that into a message and a
            ' False result.
            date_start = strStartDate.Substring(0, 4) & "-" & strStartDate.Substring(4, 2) & "-" & strStartDate.Substring(6, 2)
            date_stop = strStopDate.Substring(0, 4) & "-" & strStopDate.Substring(4, 2) & "-" & strStopDate.Substring(6, 2)
            ' A1 selects only this installation's own unit. C3 selects every unit with
            ' Services_Tag '1' except code 210103. B2 adds a city filter taken from Find_Cityz.
            ' Any other mode runs no query, so DaSet and txtMsg keep whatever values they already
            ' held.
            Select Case SYS_IsRegister.AuthorizeMode
                Case "A1"
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where DetectionUnit_Code='" & SYS_DBConnection.DetectionUnit_Code & "' " & ss & " order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)
                Case "C3"
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>" & "'" & "210103" & "'" & " " & ss & " order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)
                Case "B2"

                    DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>" & "'" & "210103" & "' and city='" & Find_Cityz & "'" & ss & " order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)
            End Select
            ' Success is recognised only by the exact text "执行成功！" in txtMsg. Any other text stops
            ' the method here, before the progress list exists, so nothing needs stopping.
            If txtMsg = "执行成功！" Then
            Else
                Me.Cursor = System.Windows.Input.Cursors.Arrow
                MsgBox("对basicinfo_units操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                getdata = False
                Exit Function
            End If

            ' The progress list is created only after the unit query has succeeded. Both the
            ' normal end and the Catch call Sstop on it.
            Progress = New Class_Progress_list("进度", "进度", 60)
            Progress.Start()
            Progress.nowtimes = nowtimes
            testtime = Date.Now
            ' At this point txtAffectRows still holds the row count of the unit query. The loop
            ' below reuses txtAffectRows for every statistic query.
            list_int2 = txtAffectRows

            ' Makes one pass per selected unit. Every query below is filtered by that unit's
            ' DetectionUnit_code and has Strsql appended, so a non-empty Strsql must be SQL that
            ' continues a WHERE clause.
            For iCount = 0 To DaSet.Tables(0).Rows.Count - 1
                update_sql_current_number()
                list_int4 = 16
                list_int1 = iCount

                list_str1 = DaSet.Tables(0).Rows(iCount).Item("DetectionUnit").ToString
                Find_detectionunit_code = DaSet.Tables(0).Rows(iCount).Item("DetectionUnit_code").ToString
                ' The totals and the pass counters j and k belong to one unit, so they are zeroed
                ' at the start of each pass. txtAffectRows is zeroed before each query whose row
                ' count is read afterwards.
                dangernotice = 0
                FJ_number = 0
                dangernotice2 = 0
                FJ_number2 = 0
                j = 0
                k = 0
                txtAffectRows = 0

                ' Counts distinct open sites (siteisclosing not 'true') outside the '半年' cycle
                ' whose BranchID and UnitID both appear in the branch and unit tables. The code
                ' reads the count back from txtAffectRows after the call.
                Me.the_svc.EXE_SQL_CAL("", "select distinct siteid from FLDQJC_UnitsFile_Site where " & " (BranchID IN  " & _
                        " (SELECT     BranchID" & _
                        "    FROM          FLDQJC_UnitsFile_Branch)) AND (UnitID IN " & _
                        "  (SELECT     UnitID  " & _
                        "  FROM          FLDQJC_UnitsFile)) and detectionunit_code = '" & Find_detectionunit_code & "'" & " and " & " siteisclosing <> 'true'   " & " and DetectionCycle <> '半年'  " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, sp)
                n1 = txtAffectRows.ToString

                list_int3 = 1

                txtAffectRows = 0
                ' Same site count as the previous query, but for closed sites (siteisclosing =
                ' 'true').
                Me.the_svc.EXE_SQL_CAL("", "select distinct siteid from FLDQJC_UnitsFile_Site where " & " (BranchID IN  " & _
                        " (SELECT     BranchID" & _
                        "    FROM          FLDQJC_UnitsFile_Branch)) AND (UnitID IN " & _
                        "  (SELECT     UnitID  " & _
                        "  FROM          FLDQJC_UnitsFile)) and detectionunit_code = '" & Find_detectionunit_code & "' " & " and " & " siteisclosing = 'true' and DetectionCycle <> '半年'  " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, sp)
                n2 = txtAffectRows.ToString

                list_int3 += 1

                txtAffectRows = 0
                ' Counts distinct open non-'半年' sites that have at least one testmark 1 record
                ' with a testdate inside the inclusive range date_start to date_stop.
                Me.the_svc.EXE_SQL_CAL("", "select distinct siteid from View_FLDQJC_IndustryGroup where " & _
                                            " detectionunit_code = '" & Find_detectionunit_code & "' and testmark = 1 and " & "siteisclosing <> 'true' and testdate >= '" & date_start & "' and testdate <= '" & date_stop & "' and DetectionCycle <> '半年'  " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, sp)
                n3 = txtAffectRows.ToString


                list_int3 += 1
                txtAffectRows = 0
                ' Uses the same filter plus testresult '合格', so this count can never exceed the
                ' previous one.
                Me.the_svc.EXE_SQL_CAL("", "select distinct siteid from View_FLDQJC_IndustryGroup where " & _
                                            " detectionunit_code = '" & Find_detectionunit_code & "' and testmark = 1 and testresult = '合格' and " & "siteisclosing <> 'true' and testdate >= '" & date_start & "' and testdate <= '" & date_stop & "' and DetectionCycle <> '半年'  " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, sp)
                n4 = txtAffectRows.ToString


                list_int3 += 1

                txtAffectRows = 0
                datasetA = Nothing
                ' Sums dangernotice over the same records as the range query above. The result is
                ' a single row with the column expr.
                datasetA = Me.the_svc.EXE_SQL_CAL("", "select sum(dangernotice) as expr from View_FLDQJC_IndustryGroup where " & _
                                            " detectionunit_code = '" & Find_detectionunit_code & "' and testmark = 1 and " & "siteisclosing <> 'true' and testdate >= '" & date_start & "' and testdate <= '" & date_stop & "' and DetectionCycle <> '半年'  " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, sp)
                ff3 = "select sum(dangernotice) as expr from View_FLDQJC_IndustryGroup where " & " detectionunit_code = '" & Find_detectionunit_code & "' and testmark = 1 and " & "siteisclosing <> 'true' and testdate >= '" & date_start & "' and testdate <= '" & date_stop & "' and DetectionCycle <> '半年'  "
                ' A SQL SUM over no matching rows returns DBNull, whose ToString is an empty
                ' string. The empty string is replaced by "0" so the stored value stays numeric.
                n5 = datasetA.Tables(0).Compute("sum(expr)", True).ToString
                If n5 = "" Then
                    n5 = "0"
                End If


                list_int3 += 1
                txtAffectRows = 0
                datasetB = Nothing
                ' Same total for FJ_number, with the same empty-to-"0" rule applied below.
                datasetB = Me.the_svc.EXE_SQL_CAL("", "select sum(FJ_number) as expr from View_FLDQJC_IndustryGroup where " & _
                                            " detectionunit_code = '" & Find_detectionunit_code & "' and testmark = 1 and " & "siteisclosing <> 'true' and testdate >= '" & date_start & "' and testdate <= '" & date_stop & "' and DetectionCycle <> '半年'  " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, sp)
                n6 = datasetB.Tables(0).Compute("sum(expr)", True).ToString
                If n6 = "" Then
                    n6 = "0"
                End If


                list_int3 += 1
                txtAffectRows = 0
                ' This query and the next repeat the open and closed site counts for the '半年'
                ' cycle only.
                Me.the_svc.EXE_SQL_CAL("", "select distinct siteid from FLDQJC_UnitsFile_Site where " & " (BranchID IN  " & _
                        " (SELECT     BranchID" & _
                        "    FROM          FLDQJC_UnitsFile_Branch)) AND (UnitID IN " & _
                        "  (SELECT     UnitID  " & _
                        "  FROM          FLDQJC_UnitsFile)) and detectionunit_code = '" & Find_detectionunit_code & "'  " & " and " & "siteisclosing <> 'true'  and DetectionCycle = '半年'" & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, sp)
                n7 = txtAffectRows.ToString


                list_int3 += 1
                txtAffectRows = 0
                Me.the_svc.EXE_SQL_CAL("", "select distinct siteid from FLDQJC_UnitsFile_Site where " & " " & " (BranchID IN  " & _
                        " (SELECT     BranchID" & _
                        "    FROM          FLDQJC_UnitsFile_Branch)) AND (UnitID IN " & _
                        "  (SELECT     UnitID  " & _
                        "  FROM          FLDQJC_UnitsFile)) and detectionunit_code = '" & Find_detectionunit_code & "'  " & " and " & "siteisclosing = 'true' and DetectionCycle = '半年'" & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, sp)
                n8 = txtAffectRows.ToString


                list_int3 += 1
                txtAffectRows = 0
                ' Counts distinct open '半年' sites with at least one testmark 1 record inside the
                ' date range.
                Me.the_svc.EXE_SQL_CAL("", "select  distinct siteid  from View_FLDQJC_IndustryGroup where " & _
                                            " detectionunit_code = '" & Find_detectionunit_code & "' and testmark = 1 and " & "siteisclosing <> 'true' and testdate >= '" & date_start & "' and testdate <= '" & date_stop & "' and DetectionCycle = '半年'  " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, sp)
                n9 = txtAffectRows.ToString


                list_int3 += 1

                datasetC = Nothing
                ' Fetches every in-range record of open '半年' sites, sorted by siteid and then
                ' testdate. The sort keeps each site's records together with its earliest test
                ' first. Strsql is followed directly by "order by", so a non-empty Strsql must end
                ' with a space.
                datasetC = Me.the_svc.EXE_SQL_CAL("", "select * from View_FLDQJC_IndustryGroup where " & _
                                            " detectionunit_code = '" & Find_detectionunit_code & "' and testmark = 1 and " & "siteisclosing <> 'true' and testdate >= '" & date_start & "' and testdate <= '" & date_stop & "' and DetectionCycle = '半年'  " & Strsql & "order by siteid ,testdate", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, sp)

                ' Walks the sorted rows one site group at a time. The first row of a group adds to
                ' dangernotice, FJ_number and j; every later row of the same site adds to
                ' dangernotice2, FJ_number2 and k. The walk relies on txtAffectRows equalling the
                ' row count of datasetC. Example with sites A, A, A, B: i = 0 adds row 0 to the
                ' first totals and rows 1 and 2 to the second totals, then stops with i1 = 3. i
                ' becomes 2 and Next moves it to 3. Row 3 has no follower, so it adds only to the
                ' first totals.
                For i = 0 To txtAffectRows - 1
                    i1 = i + 1
                    i2 = 0
                    ' Scans forward only when a following row exists. The last row on its own goes
                    ' straight to the single-row branch below.
                    If i1 <= txtAffectRows - 1 Then
                        Do While datasetC.Tables(0).Rows(i).Item("siteid").ToString = datasetC.Tables(0).Rows(i1).Item("siteid").ToString
                            ' i2 makes sure the group's first row is counted once, however many
                            ' followers it has.
                            If i2 = 0 Then

                                If Not IsDBNull(datasetC.Tables(0).Rows(i).Item("dangernotice")) Then

                                    dangernotice = dangernotice + Integer.Parse(datasetC.Tables(0).Rows(i).Item("dangernotice").ToString)
                                End If
                                If Not IsDBNull(datasetC.Tables(0).Rows(i).Item("FJ_number")) Then

                                    FJ_number = FJ_number + Integer.Parse(datasetC.Tables(0).Rows(i).Item("FJ_number").ToString)
                                End If
                                If datasetC.Tables(0).Rows(i).Item("testresult").ToString = "合格" Then
                                    j = j + 1
                                End If

                                i2 = 1
                            End If

                            ' A null dangernotice reaches this point as an empty string after
                            ' ToString. The empty-string check then counts it as 0.
                            If Not IsDBNull(datasetC.Tables(0).Rows(i1).Item("dangernotice").ToString) Then
                                tempdangernotice = datasetC.Tables(0).Rows(i1).Item("dangernotice").ToString
                                If tempdangernotice = "" Then
                                    tempdangernotice = "0"
                                End If
                                tempdangernotice1 = Integer.Parse(tempdangernotice)
                                dangernotice2 = dangernotice2 + tempdangernotice1


                            End If


                            ' Integer.Parse throws on a non-numeric FJ_number, which ends the
                            ' whole run through the Catch.
                            If Not IsDBNull(datasetC.Tables(0).Rows(i1).Item("FJ_number")) Then

                                FJ_number2 = FJ_number2 + Integer.Parse(datasetC.Tables(0).Rows(i1).Item("FJ_number").ToString)
                            End If
                            If datasetC.Tables(0).Rows(i1).Item("testresult").ToString = "合格" Then
                                k = k + 1
                            End If

                            ' At the last row, i1 is still moved past it before leaving the loop.
                            ' The later i = i1 - 1 step then lands on the last row, and the For
                            ' loop ends.
                            If i1 + 1 <= txtAffectRows - 1 Then
                                i1 = i1 + 1
                            Else
                                i1 = i1 + 1
                                Exit Do
                            End If
                        Loop
                    End If
                    ' If i2 is still 0, the row had no following row of the same site, so it is
                    ' counted as a first test.
                    If i2 = 0 Then

                        If Not IsDBNull(datasetC.Tables(0).Rows(i).Item("dangernotice")) Then

                            dangernotice = dangernotice + Integer.Parse(datasetC.Tables(0).Rows(i).Item("dangernotice").ToString)
                        End If
                        If Not IsDBNull(datasetC.Tables(0).Rows(i).Item("FJ_number")) Then

                            FJ_number = FJ_number + Integer.Parse(datasetC.Tables(0).Rows(i).Item("FJ_number").ToString)
                        End If
                        If datasetC.Tables(0).Rows(i).Item("testresult").ToString = "合格" Then
                            j = j + 1
                        End If
                    End If
                    ' Changing the For variable skips the rows already consumed. i1 points at the
                    ' first row of the next site, so i becomes the row before it and Next advances
                    ' onto that row.
                    i = i1 - 1
                Next i


                ' Stores the first-test totals here and the later-test totals just below, as
                ' strings, for finaldata and the insert.
                n10 = j.ToString
                n11 = dangernotice.ToString
                n12 = FJ_number.ToString

                n14 = k.ToString
                n15 = dangernotice2.ToString
                n16 = FJ_number2.ToString

                ' The next four queries count '半年' sites by state. States 3, 4 and 2 take closed
                ' sites whose SiteClosingTime lies in the range; state 1 takes sites whose
                ' CreateTime lies in the range. n18, n19, n17 and n20 are written to Z2, Z3, Z1
                ' and Z4 in that order.
                Me.the_svc.EXE_SQL_CAL("", "select  distinct siteid  from FLDQJC_UnitsFile_Site where " & " detectionunit_code = '" & Find_detectionunit_code & "' and SiteClosingTime >= '" & date_start & "' and " & " siteisclosing = 'true' " & " and SiteClosingTime <= '" & date_stop & "' and DetectionCycle = '半年' " & " and state=3 " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, sp)
                n18 = txtAffectRows.ToString

                Me.the_svc.EXE_SQL_CAL("", "select  distinct siteid  from FLDQJC_UnitsFile_Site where " & " detectionunit_code = '" & Find_detectionunit_code & "' and CreateTime >= '" & date_start & "'  " & " and CreateTime <= '" & date_stop & "' and DetectionCycle = '半年' " & " and state=1  " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, sp)
                n19 = txtAffectRows.ToString

                Me.the_svc.EXE_SQL_CAL("", "select  distinct siteid  from FLDQJC_UnitsFile_Site where " & " detectionunit_code = '" & Find_detectionunit_code & "' and SiteClosingTime >= '" & date_start & "' and " & " siteisclosing = 'true' " & " and SiteClosingTime <= '" & date_stop & "' and DetectionCycle = '半年' " & " and state=4 " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, sp)
                n17 = txtAffectRows.ToString

                Me.the_svc.EXE_SQL_CAL("", "select  distinct siteid  from FLDQJC_UnitsFile_Site where " & " detectionunit_code = '" & Find_detectionunit_code & "' and SiteClosingTime >= '" & date_start & "' and " & " siteisclosing = 'true' " & " and SiteClosingTime <= '" & date_stop & "' and DetectionCycle = '半年' " & " and state=2 " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, sp)
                n20 = txtAffectRows.ToString

                txtAffectRows = 0
                ' Counts distinct sites that have more than one in-range testmark 1 record as open
                ' '半年' sites. Strsql applies to the outer query, after the IN subquery.
                Me.the_svc.EXE_SQL_CAL("", "SELECT DISTINCT SiteID" & _
               " FROM  View_FLDQJC_IndustryGroup" & _
                " WHERE (SiteID IN " & _
                " (SELECT     SiteID " & _
                " FROM          View_FLDQJC_IndustryGroup AS FLDQJC_AllData_1  WHERE      (DetectionUnit_Code = '" & Find_detectionunit_code & "') AND " & _
                "(TestDate >= '" & date_start & "') AND (DetectionCycle = '半年') AND (testdate<='" & date_stop & "') AND " & "(SiteIsClosing <> 'true') AND (TestMark = 1) GROUP BY SiteID  HAVING      (COUNT(SiteID) > 1)))" & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, sp)
                n13 = txtAffectRows.ToString

                list_int3 += 1

                datasetD = Nothing
                ' finaldata is called only after every value for this unit is set. It receives the
                ' loop index, the unit row's identifying fields, unittype and two fixed texts.
                finaldata(iCount, DaSet.Tables(0).Rows(iCount).Item("detectionunit_number"), DaSet.Tables(0).Rows(iCount).Item("detectionunit_code"), DaSet.Tables(0).Rows(iCount).Item("city_code"), DaSet.Tables(0).Rows(iCount).Item("county_code"), Trim(DaSet.Tables(0).Rows(iCount).Item("city").ToString), DaSet.Tables(0).Rows(iCount).Item("detectionunit"), unittype, "暂无", "2013年1-10", False)
                If save = True Then
                    ' When saving, the last unit's detail row is preceded by one extra row with
                    ' industrytype '完整数据'. Its date is the first six characters of strStartDate;
                    ' for example, "20130105" gives "201301".
                    If iCount = DaSet.Tables(0).Rows.Count - 1 Then
                        Local_cdo.ExecuteSQL("insert into FLDQJC_Statistics_CityDetailed_WholeMonth (date,industrytype,ID) values ( '" & strStartDate.Substring(0, 6) & "','完整数据','" & Guid.NewGuid.ToString & "')", txtMsg, txtAffectRows)
                    End If
                    ' Each inserted row gets a fresh Guid as its ID. The values are the unit row's
                    ' fields followed by the statistics and the four state counts.
                    Local_cdo.ExecuteSQL("insert into FLDQJC_Statistics_CityDetailed_WholeMonth (date,number,detectionunit_code,city_code,county_code,city,detectionunit,industrytype,industry_type,finddate,n1,n2,n3,n4,n5,n6,n7,n8,n9,n10,n11,n12,n13,n14,n15,n16,Z2,Z3,Z1,Z4,ID) values ( '" & strStartDate.Substring(0, 6) & "','" & DaSet.Tables(0).Rows(iCount).Item("detectionunit_number") & "','" & DaSet.Tables(0).Rows(iCount).Item("detectionunit_code") & "','" & DaSet.Tables(0).Rows(iCount).Item("city_code") & "','" & DaSet.Tables(0).Rows(iCount).Item("county_code") & "','" & Trim(DaSet.Tables(0).Rows(iCount).Item("city").ToString) & "','" & DaSet.Tables(0).Rows(iCount).Item("detectionunit") & "','" & unittype & "','暂无" & "','" & "2013年1-10" & "','" & n1 & "','" & n2 & "','" & n3 & "','" & n4 & "','" & n5 & "','" & n6 & "','" & n7 & "','" & n8 & "','" & n9 & "','" & n10 & "','" & n11 & "','" & n12 & "','" & n13 & "','" & n14 & "','" & n15 & "','" & n16 & "','" & n18 & "','" & n19 & "','" & n17 & "','" & n20 & "','" & Guid.NewGuid.ToString & "')", txtMsg, txtAffectRows)
                End If
                ' Leaves all the shared values at "0" once a unit is finished.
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


            Progress.Sstop()
            Return True
        Catch ex As Exception
            ' The Catch handles any exception, such as a short date string, a failed Parse or a
            ' missing column. It stops the progress list only if it was started, restores the
            ' cursor, reports the message and returns False.
            If Progress IsNot Nothing Then
                Progress.Sstop()
            End If
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("getdata()中出现错误！" & vbCr & "错误代码：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Return False
        End Try
    End Function
End Class
