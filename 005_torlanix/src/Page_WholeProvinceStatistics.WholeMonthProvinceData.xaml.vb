Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class Page_WholeProvinceStatistics
    Inherits Page


    ''' <summary>
    ''' Computes the same per-unit statistics as getdata and, when save is True, writes them through
    ''' the_svc without an ID column. Each count query here checks txtMsg and throws on any text
    ''' other than "执行成功！". One failed count therefore ends the whole run in the Catch with False,
    ''' while units saved before it stay written. The SUM queries and the detail query are not
    ''' checked this way. Dates must be yyyyMMdd strings, and ss and Strsql are appended as raw SQL
    ''' text.
    ''' </summary>
    Public Function getdata_province(ByVal strStartDate As String, ByVal strStopDate As String, ByVal Find_City As String, ByVal ss As String, ByVal unittype As String, ByVal Strsql As String, ByVal save As Boolean, ByVal nowtimes As String) As Boolean
        Dim Progress_list As Class_Progress_list = Nothing
        Try
            ' For example, "20150430" becomes "2015-04-30". An input shorter than 8 characters
            ' throws here and ends in the Catch.
            Dim strStartDate2 As String = strStartDate.Substring(0, 4) + "-" + strStartDate.Substring(4, 2) + "-" + strStartDate.Substring(6, 2)
            Dim strStopDate2 As String = strStopDate.Substring(0, 4) + "-" + strStopDate.Substring(4, 2) + "-" + strStopDate.Substring(6, 2)

            ' The mode decides which units are processed: the own unit only (A1), all units with
            ' Services_Tag '1' except 210103 (C3), or those units limited to the Find_Cityz city
            ' (B2). Any other mode runs no query.
            Select Case SYS_IsRegister.AuthorizeMode
                Case "A1"
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where DetectionUnit_Code='" + SYS_DBConnection.DetectionUnit_Code + "' " + ss + " order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)
                Case "C3"
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103' " + ss + " order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)
                Case "B2"
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103' and city='" + Find_Cityz + "'" + ss + " order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)
            End Select

            ' Returns before the progress list is created, so nothing needs stopping on this path.
            If Not (txtMsg = "执行成功！") Then
                Me.Cursor = Cursors.Arrow
                MsgBox("对basicinfo_units操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                Return False
            End If

            Progress_list = New Class_Progress_list("进度", "进度", 60)
            Progress_list.Start()  '开始
            Progress_list.nowtimes = nowtimes

            Dim stime As DateTime = System.DateTime.Now

            ' txtAffectRows still holds the unit count here, before the per-unit queries overwrite
            ' it.
            list_int2 = txtAffectRows
            For k_for As Integer = 0 To DaSet.Tables(0).Rows.Count - 1
                update_sql_current_number()
                list_int4 = 16
                list_int1 = k_for  '位置
                list_str1 = DaSet.Tables(0).Rows(k_for)("DetectionUnit").ToString
                Dim c_unit_code As String = DaSet.Tables(0).Rows(k_for)("DetectionUnit_code").ToString

                ' first_* gather the earliest in-range record of each site, and next_* gather
                ' every later record of the same site. They are zeroed for each unit.
                Dim first_danger, first_fj, next_danger, next_fj, first_pass, next_pass As Integer
                first_danger = 0
                first_fj = 0
                next_danger = 0
                next_fj = 0
                first_pass = 0
                next_pass = 0

                txtAffectRows = 0
                ' Counts distinct open non-'半年' sites whose BranchID and UnitID exist in the
                ' branch and unit tables. The code reads the count from txtAffectRows afterwards.
                the_svc.EXE_SQL_CAL("", "select distinct siteid from FLDQJC_UnitsFile_Site where  (BranchID IN   (SELECT     BranchID    FROM          FLDQJC_UnitsFile_Branch)) AND (UnitID IN   (SELECT     UnitID    FROM          FLDQJC_UnitsFile)) and detectionunit_code = '" + c_unit_code + "' and  siteisclosing <> 'true'    and DetectionCycle <> '半年'  " + Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)
                ' Raising here means nothing for this unit reaches finaldata or the insert.
                If Not (txtMsg = "执行成功！") Then Throw New Exception(txtMsg)
                n1 = txtAffectRows.ToString
                list_int3 = 1

                txtAffectRows = 0
                ' Same count as the previous query, for closed sites.
                the_svc.EXE_SQL_CAL("", "select distinct siteid from FLDQJC_UnitsFile_Site where  (BranchID IN   (SELECT     BranchID    FROM          FLDQJC_UnitsFile_Branch)) AND (UnitID IN   (SELECT     UnitID    FROM          FLDQJC_UnitsFile)) and detectionunit_code = '" + c_unit_code + "'  and  siteisclosing = 'true' and DetectionCycle <> '半年'  " + Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)
                If Not (txtMsg = "执行成功！") Then Throw New Exception(txtMsg)
                n2 = txtAffectRows.ToString
                list_int3 = list_int3 + 1

                txtAffectRows = 0
                ' Counts distinct open non-'半年' sites with a testmark 1 record inside the
                ' inclusive date range.
                the_svc.EXE_SQL_CAL("", "select distinct siteid from View_FLDQJC_IndustryGroup where  detectionunit_code = '" + c_unit_code + "' and testmark = 1 and siteisclosing <> 'true' and testdate >= '" + strStartDate2 + "' and testdate <= '" + strStopDate2 + "' and DetectionCycle <> '半年'  " + Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)
                If Not (txtMsg = "执行成功！") Then Throw New Exception(txtMsg)
                n3 = txtAffectRows.ToString
                list_int3 = list_int3 + 1

                txtAffectRows = 0
                ' Adds testresult '合格' to the previous filter, so this count is at most the
                ' previous one.
                the_svc.EXE_SQL_CAL("", "select distinct siteid from View_FLDQJC_IndustryGroup where  detectionunit_code = '" + c_unit_code + "' and testmark = 1 and testresult = '合格' and siteisclosing <> 'true' and testdate >= '" + strStartDate2 + "' and testdate <= '" + strStopDate2 + "' and DetectionCycle <> '半年'  " + Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)
                If Not (txtMsg = "执行成功！") Then Throw New Exception(txtMsg)
                n4 = txtAffectRows.ToString
                list_int3 = list_int3 + 1

                txtAffectRows = 0
                Dim Aset As DataSet = Nothing
                ' Sums dangernotice over the same records as the range count; the sum comes back
                ' as column expr.
                Aset = the_svc.EXE_SQL_CAL("", "select sum(dangernotice) as expr from View_FLDQJC_IndustryGroup where  detectionunit_code = '" + c_unit_code + "' and testmark = 1 and siteisclosing <> 'true' and testdate >= '" + strStartDate2 + "' and testdate <= '" + strStopDate2 + "' and DetectionCycle <> '半年'  " + Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)
                Dim strfind = "select sum(dangernotice) as expr from View_FLDQJC_IndustryGroup where  detectionunit_code = '" + c_unit_code + "' and testmark = 1 and siteisclosing <> 'true' and testdate >= '" + strStartDate2 + "' and testdate <= '" + strStopDate2 + "' and DetectionCycle <> '半年'  "
                ' SUM over no rows yields DBNull, whose ToString is an empty string. It is stored
                ' as "0" instead.
                n5 = Aset.Tables(0).Compute("sum(expr)", True).ToString
                If n5 = "" Then
                    n5 = "0"
                End If
                list_int3 = list_int3 + 1

                txtAffectRows = 0
                Dim Aset2 As DataSet = Nothing
                Aset2 = the_svc.EXE_SQL_CAL("", "select sum(FJ_number) as expr from View_FLDQJC_IndustryGroup where  detectionunit_code = '" + c_unit_code + "' and testmark = 1 and siteisclosing <> 'true' and testdate >= '" + strStartDate2 + "' and testdate <= '" + strStopDate2 + "' and DetectionCycle <> '半年'  " + Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)
                ' Same empty-to-"0" rule for the FJ_number total.
                n6 = Aset2.Tables(0).Compute("sum(expr)", True).ToString
                If n6 = "" Then
                    n6 = "0"
                End If
                list_int3 = list_int3 + 1


                '2015.11.05  应测

                txtAffectRows = 0
                ' This query and the next count open and closed sites of the '半年' cycle.
                the_svc.EXE_SQL_CAL("", "select distinct siteid from FLDQJC_UnitsFile_Site where  (BranchID IN   (SELECT     BranchID    FROM          FLDQJC_UnitsFile_Branch)) AND (UnitID IN   (SELECT     UnitID    FROM          FLDQJC_UnitsFile)) and detectionunit_code = '" + c_unit_code + "'   and siteisclosing <> 'true'  and DetectionCycle = '半年'" + Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)
                If Not (txtMsg = "执行成功！") Then Throw New Exception(txtMsg)
                n7 = txtAffectRows.ToString
                list_int3 = list_int3 + 1

                txtAffectRows = 0
                the_svc.EXE_SQL_CAL("", "select distinct siteid from FLDQJC_UnitsFile_Site where   (BranchID IN   (SELECT     BranchID    FROM          FLDQJC_UnitsFile_Branch)) AND (UnitID IN   (SELECT     UnitID    FROM          FLDQJC_UnitsFile)) and detectionunit_code = '" + c_unit_code + "'   and siteisclosing = 'true' and DetectionCycle = '半年'" + Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)
                If Not (txtMsg = "执行成功！") Then Throw New Exception(txtMsg)
                n8 = txtAffectRows.ToString
                list_int3 = list_int3 + 1

                '实测 ＝ 动态（正常 ＋ 停用）   
                txtAffectRows = 0
                ' Counts distinct open '半年' sites tested inside the range.
                the_svc.EXE_SQL_CAL("", "select  distinct siteid  from View_FLDQJC_IndustryGroup where  detectionunit_code = '" + c_unit_code + "' and testmark = 1 and siteisclosing <> 'true' and testdate >= '" + strStartDate2 + "' and testdate <= '" + strStopDate2 + "' and DetectionCycle = '半年'  " + Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)
                If Not (txtMsg = "执行成功！") Then Throw New Exception(txtMsg)
                n9 = txtAffectRows.ToString
                list_int3 = list_int3 + 1

                '合格 = 动态 ＋ 停用
                Dim Aset4 As DataSet = Nothing
                ' Sorting by siteid and then testdate keeps each site's rows together with the
                ' earliest test first, which the grouping loop below depends on. A non-empty
                ' Strsql must end with a space because "order by" follows it directly.
                Aset4 = the_svc.EXE_SQL_CAL("", "select * from View_FLDQJC_IndustryGroup where  detectionunit_code = '" + c_unit_code + "' and testmark = 1 and siteisclosing <> 'true' and testdate >= '" + strStartDate2 + "' and testdate <= '" + strStopDate2 + "' and DetectionCycle = '半年'  " + Strsql + "order by siteid ,testdate", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)

                ' Handles one site group per pass and relies on txtAffectRows equalling Aset4's
                ' row count. Example with rows for sites A, A, B: n_for1 = 0 puts row 0 into
                ' first_* and row 1 into next_*, leaving i_for1 = 2. n_for1 is then set to 1 and
                ' Next moves it to 2. Row 2 has no follower, so it goes to first_* through the
                ' mark_for = 0 branch.
                For n_for1 As Integer = 0 To txtAffectRows - 1
                    Dim i_for1 As Integer = n_for1 + 1
                    Dim mark_for As Integer = 0
                    If i_for1 <= txtAffectRows - 1 Then
                        ' Repeats while the next row belongs to the same site as the group's first
                        ' row.
                        Do Until Aset4.Tables(0).Rows(n_for1)("siteid").ToString <> Aset4.Tables(0).Rows(i_for1)("siteid").ToString
                            '2015.04.30  处理企业的班次、危害因素以及个数
                            If mark_for = 0 Then
                                If Not IsDBNull(Aset4.Tables(0).Rows(n_for1)("dangernotice")) Then
                                    first_danger = first_danger + Integer.Parse(Aset4.Tables(0).Rows(n_for1)("dangernotice").ToString)
                                End If
                                If Not IsDBNull(Aset4.Tables(0).Rows(n_for1)("FJ_number")) Then
                                    first_fj = first_fj + Integer.Parse(Aset4.Tables(0).Rows(n_for1)("FJ_number").ToString)
                                End If
                                If Aset4.Tables(0).Rows(n_for1)("testresult").ToString = "合格" Then
                                    first_pass = first_pass + 1
                                End If
                                mark_for = 1
                            End If

                            Dim newValue As Integer
                            Dim findValue As String

                            ' A null dangernotice arrives here as an empty string after ToString
                            ' and is counted as 0.
                            If Not IsDBNull(Aset4.Tables(0).Rows(i_for1)("dangernotice").ToString) Then
                                findValue = Aset4.Tables(0).Rows(i_for1)("dangernotice").ToString
                                If findValue = "" Then
                                    findValue = "0"
                                End If
                                newValue = Integer.Parse(findValue)
                                next_danger = next_danger + newValue

                            End If

                            ' Integer.Parse throws on a non-numeric FJ_number, which aborts the
                            ' run through the Catch.
                            If Not IsDBNull(Aset4.Tables(0).Rows(i_for1)("FJ_number")) Then
                                next_fj = next_fj + Integer.Parse(Aset4.Tables(0).Rows(i_for1)("FJ_number").ToString)
                            End If
                            If Aset4.Tables(0).Rows(i_for1)("testresult").ToString = "合格" Then
                                next_pass = next_pass + 1
                            End If

                            ' At the last row, i_for1 is still moved one past it, so the reset
                            ' below makes the For loop finish.
                            If i_for1 + 1 <= txtAffectRows - 1 Then
                                i_for1 = i_for1 + 1
                            Else
                                i_for1 = i_for1 + 1
                                Exit Do
                            End If
                        Loop
                        '处理企业的 最后一行数据
                    End If
                    ' mark_for is still 0 when the row had no same-site follower, so it counts as
                    ' that site's first record.
                    If mark_for = 0 Then
                        If Not IsDBNull(Aset4.Tables(0).Rows(n_for1)("dangernotice")) Then
                            first_danger = first_danger + Integer.Parse(Aset4.Tables(0).Rows(n_for1)("dangernotice").ToString)
                        End If
                        If Not IsDBNull(Aset4.Tables(0).Rows(n_for1)("FJ_number")) Then
                            first_fj = first_fj + Integer.Parse(Aset4.Tables(0).Rows(n_for1)("FJ_number").ToString)
                        End If
                        If Aset4.Tables(0).Rows(n_for1)("testresult").ToString = "合格" Then
                            first_pass = first_pass + 1
                        End If
                    End If


                    ' Points the For variable at the row before the next site's first row, so Next
                    ' resumes exactly there.
                    n_for1 = i_for1 - 1

                Next

                ' Stores the totals as strings for finaldata and the insert.
                n10 = first_pass.ToString
                n11 = first_danger.ToString
                n12 = first_fj.ToString
                n14 = next_pass.ToString
                n15 = next_danger.ToString
                n16 = next_fj.ToString

                '合格 ＝ 动态停用合格 ＋ 停用合格   

                the_svc.EXE_SQL_CAL("", "select  distinct siteid  from FLDQJC_UnitsFile_Site where  detectionunit_code = '" + c_unit_code + "' and SiteClosingTime >= '" + strStartDate2 + "' and  siteisclosing = 'true'  and SiteClosingTime <= '" + strStopDate2 + "' and DetectionCycle = '半年'  and state=3 " + Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)
                If Not (txtMsg = "执行成功！") Then Throw New Exception(txtMsg)
                n18 = txtAffectRows.ToString()
                the_svc.EXE_SQL_CAL("", "select  distinct siteid  from FLDQJC_UnitsFile_Site where  detectionunit_code = '" + c_unit_code + "' and CreateTime >= '" + strStartDate2 + "'   and CreateTime <= '" + strStopDate2 + "' and DetectionCycle = '半年'  and state=1  " + Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)
                If Not (txtMsg = "执行成功！") Then Throw New Exception(txtMsg)
                n19 = txtAffectRows.ToString()
                the_svc.EXE_SQL_CAL("", "select  distinct siteid  from FLDQJC_UnitsFile_Site where  detectionunit_code = '" + c_unit_code + "' and SiteClosingTime >= '" + strStartDate2 + "' and  siteisclosing = 'true'  and SiteClosingTime <= '" + strStopDate2 + "' and DetectionCycle = '半年'  and state=4 " + Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)
                If Not (txtMsg = "执行成功！") Then Throw New Exception(txtMsg)
                n17 = txtAffectRows.ToString()
                the_svc.EXE_SQL_CAL("", "select  distinct siteid  from FLDQJC_UnitsFile_Site where  detectionunit_code = '" + c_unit_code + "' and SiteClosingTime >= '" + strStartDate2 + "' and  siteisclosing = 'true'  and SiteClosingTime <= '" + strStopDate2 + "' and DetectionCycle = '半年'  and state=2 " + Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)
                If Not (txtMsg = "执行成功！") Then Throw New Exception(txtMsg)
                n20 = txtAffectRows.ToString()


                txtAffectRows = 0

                ' Counts sites with more than one in-range testmark 1 record as open '半年' sites.
                ' Strsql filters the outer query.
                the_svc.EXE_SQL_CAL("", "SELECT DISTINCT SiteID FROM  View_FLDQJC_IndustryGroup WHERE (SiteID IN  (SELECT     SiteID  FROM          View_FLDQJC_IndustryGroup AS FLDQJC_AllData_1  WHERE      (DetectionUnit_Code = '" + c_unit_code + "') AND (TestDate >= '" + strStartDate2 + "') AND (DetectionCycle = '半年') AND (testdate<='" + strStopDate2 + "') AND (SiteIsClosing <> 'true') AND (TestMark = 1) GROUP BY SiteID  HAVING      (COUNT(SiteID) > 1)))" + Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)
                If Not (txtMsg = "执行成功！") Then Throw New Exception(txtMsg)
                n13 = txtAffectRows.ToString
                list_int3 = list_int3 + 1


                Dim Aset3 As DataSet = Nothing


                ' finaldata is called only after every value for this unit has been set.
                Call finaldata(k_for, DaSet.Tables(0).Rows(k_for)("detectionunit_number"), DaSet.Tables(0).Rows(k_for)("detectionunit_code"), DaSet.Tables(0).Rows(k_for)("city_code"), DaSet.Tables(0).Rows(k_for)("county_code"), Trim(DaSet.Tables(0).Rows(k_for)("city").ToString), DaSet.Tables(0).Rows(k_for)("detectionunit"), unittype, "暂无", "2013年1-10", False)

                If save = True Then
                    ' On the last unit, a marker row with industrytype '完整数据' is inserted before
                    ' that unit's detail row. Its date is strStartDate's first six characters, for
                    ' example "201504".
                    If k_for = DaSet.Tables(0).Rows.Count - 1 Then
                        the_svc.EXE_SQL_CAL("", "insert into FLDQJC_Statistics_CityDetailed_WholeMonth (date,industrytype) values ( '" + strStartDate.Substring(0, 6) + "','" + "完整数据" + "')", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)
                    End If
                    ' Writes the unit row's fields, then the statistics, with the four state
                    ' counts in the Z columns.
                    the_svc.EXE_SQL_CAL("", "insert into FLDQJC_Statistics_CityDetailed_WholeMonth (date,number,detectionunit_code,city_code,county_code,city,detectionunit,industrytype,industry_type,finddate,n1,n2,n3,n4,n5,n6,n7,n8,n9,n10,n11,n12,n13,n14,n15,n16,Z2,Z3,Z1,Z4) values ( '" & strStartDate.Substring(0, 6) & "','" & DaSet.Tables(0).Rows(k_for)("detectionunit_number") & "','" & DaSet.Tables(0).Rows(k_for)("detectionunit_code") & "','" & DaSet.Tables(0).Rows(k_for)("city_code") & "','" & DaSet.Tables(0).Rows(k_for)("county_code") & "','" & Trim(DaSet.Tables(0).Rows(k_for)("city").ToString) & "','" & DaSet.Tables(0).Rows(k_for)("detectionunit") & "','" & unittype & "','" & "暂无" & "','" & "2013年1-10" & "','" & n1 & "','" & n2 & "','" & n3 & "','" & n4 & "','" & n5 & "','" & n6 & "','" & n7 & "','" & n8 & "','" & n9 & "','" & n10 & "','" & n11 & "','" & n12 & "','" & n13 & "','" & n14 & "','" & n15 & "','" & n16 & "','" & n18 & "','" & n19 & "','" & n17 & "','" & n20 & "')", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True)
                End If


                ' Leaves all the shared values at "0" once the unit is done.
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

            Progress_list.Sstop()
            Return True

        Catch ex As Exception
            ' The progress list is stopped only if it was created; it is not created on an early
            ' exit or when an exception occurs before it exists.
            If Progress_list IsNot Nothing Then Progress_list.Sstop()
            Me.Cursor = Cursors.Arrow
            MsgBox("getdata()中出现错误！" & vbCr & "错误代码：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Return False
        End Try
    End Function

#Region "  定义"

#End Region

End Class
