Imports torlanix.SVC
Imports System.Windows.Input

Partial Public Class Page_FLDQJC_TestState
    Inherits Global.System.Windows.Controls.Page

    ''' <summary>
    ''' Lists each open branch of the logged-in detection unit that matches the page filters, along
    ''' with that branch's latest report. Each branch falls into one of four counters: i1 not
    ''' detected, i2 expired, i3 expiring within 10 days of the end date, i4 still valid. The method
    ''' fills dt and binds it to the grid, writes the counters to the tiles, and then recolours each
    ''' row by its bucket. Every failure is caught at the end, which stops the progress window and
    ''' shows a message box.
    ''' </summary>
    Private Sub Branch_tj()
        ' Declared as Object, so Start and Sstop are late-bound calls. It stays Nothing when the
        ' query returns no rows, so both stop calls are guarded.
        Dim p1 As Object = Nothing
        ' ds and dt are page fields that are replaced on every run. dt becomes the grid's source
        ' and is read again after the loop, when the rows are coloured and sorted.
        ds = New DataSet
        dt = New DataTable("t1")
        Try
            Dim provincefilter, districtfilter, keystr, keytype As String
            provincefilter = ""
            districtfilter = ""
            keystr = ""
            keytype = ""
            ' "全部" is cleared in the text box itself, so the page shows an empty department
            ' afterwards and the next test treats it as no department filter.
            If TextBox_DepartMent.Text = "全部" Then
                TextBox_DepartMent.Text = ""
            End If
            If TextBox_DepartMent.Text = "" Then
                provincefilter = ""
            Else

                ' Doubling single quotes keeps the name inside its SQL literal; for example, a'b
                ' becomes a''b. The same escaping is used for every text value joined into the
                ' query below.
                provincefilter = "and  DepartmentName='" + Replace(TextBox_DepartMent.Text, "'", "''") + "'"

            End If
            If ComboBox_DetectionCycle.Text = "全部" Then
                StrDetectionCycle = ""
            Else

                ' StrDetectionCycle is a page field, not a local variable, so it keeps the last
                ' cycle filter between runs. LIKE with % on both sides matches any cycle text that
                ' contains the chosen one.
                StrDetectionCycle = " and  dbo.FLDQJC_UnitsFile_site.detectioncycle like '%" + Replace(ComboBox_DetectionCycle.Text, "'", "''") + "%'"

            End If

            ' With no district, the address box alone can narrow the branches through braddress
            ' LIKE. "全部" or an empty address adds nothing.
            If TextBox_District.Text = "全部" Then
                TextBox_District.Text = ""
            End If
            If TextBox_District.Text = "" Then
                If (TextBox_address.Text = "全部" Or TextBox_address.Text = "") Then
                    districtfilter = ""
                Else
                    districtfilter = " and braddress like '%" + Replace(TextBox_address.Text, "'", "''") + "%'"
                End If
            Else
                ' Several districts can be given, separated by "、". Their single quotes are
                ' doubled before splitting, so every piece is already escaped.
                Dim districtname1 As Object = Split(Replace(TextBox_District.Text, "'", "''"), "、")

                ' UBound above 0 means at least two names, and these are joined with OR as LIKE
                ' matches. A single name instead goes to the exact District= comparison further
                ' down.
                If UBound(districtname1) > 0 Then
                    ' Tracing "A、B、C": j=0 gives "District like '%A%' or ", j=1 prepends B to give
                    ' "District like '%B%' or District like '%A%' or ", and the last j appends C
                    ' without " or ". The order is reversed, which does not change an OR.
                    For j As Integer = LBound(districtname1) To UBound(districtname1)
                        If j = UBound(districtname1) Then
                            districtfilter = districtfilter + " District like '%" + districtname1(j) + "%'"
                        Else
                            districtfilter = "District like '%" + districtname1(j) + "%'" + " or " + districtfilter
                        End If

                    Next

                    If (TextBox_address.Text = "全部" Or TextBox_address.Text = "") Then
                        ' The OR list is bracketed so that the address condition that may follow
                        ' is ANDed with the whole list, not just with its last term.
                        districtfilter = " and (" + districtfilter + ")"
                    Else
                        districtfilter = " and (" + districtfilter + ") and braddress like '%" + Replace(TextBox_address.Text, "'", "''") + "%'"
                    End If
                    districtname1 = Nothing
                Else
                    If (TextBox_address.Text = "全部" Or TextBox_address.Text = "") Then
                        districtfilter = " and District='" + Replace(TextBox_District.Text, "'", "''") + "'"
                    Else
                        districtfilter = " and District='" + Replace(TextBox_District.Text, "'", "''") + "' and braddress like '%" + Replace(TextBox_address.Text, "'", "''") + "%'"
                    End If
                End If
            End If
            ' The category chooses which view column the key words are matched against: unit name,
            ' branch name or site name.
            Select Case TextBox_Category.Text
                Case "独立法人单位"
                    keytype = "unitname"
                Case "下属机构"
                    keytype = "brname"
                Case "检测场所"
                    keytype = "sitename"
            End Select
            ' An empty key still adds LIKE '%%', which matches every non-NULL value of that
            ' column; rows where the column is NULL are left out.
            If TextBox_Key.Text = "" Then
                keystr = " and " + keytype + " like '%%'"
            Else
                Dim keystr1 As Object = Split(Replace(TextBox_Key.Text, "'", "''"), "、")

                ' Several key words separated by "、" are built into a bracketed OR list in the
                ' same way as the districts above.
                If UBound(keystr1) > 0 Then
                    For j As Integer = LBound(keystr1) To UBound(keystr1)
                        If j = UBound(keystr1) Then
                            keystr = keystr + keytype + " like '%" + keystr1(j) + "%'"
                        Else
                            keystr = keytype + " like '%" + keystr1(j) + "%'" + " or " + keystr
                        End If
                    Next

                    keystr = " and (" + keystr + ")"
                    keystr1 = Nothing
                Else
                    keystr = " and " + keytype + " like '%" + Replace(TextBox_Key.Text, "'", "''") + "%'"

                End If
            End If
            ' d7 is the end date that every ValidDate is compared with below. CDate throws if it
            ' is not a date, and the Catch then reports the error.
            Dim d7 As String = TextBox_EndDate.Text
            ' Entries 1 to 40 are filled and added in this order, which fixes the column order of
            ' the table the grid shows.
            Dim columns(41) As DataColumn
            columns(1) = New DataColumn("UnitID", Type.GetType("System.Guid"))
            columns(2) = New DataColumn("UnitName", Type.GetType("System.String"))
            columns(3) = New DataColumn("IndustryID", Type.GetType("System.Int32"))
            columns(4) = New DataColumn("Industry_Type", Type.GetType("System.String"))
            columns(5) = New DataColumn("District", Type.GetType("System.String"))
            columns(6) = New DataColumn("Address", Type.GetType("System.String"))
            columns(7) = New DataColumn("GPS_N", Type.GetType("System.String"))
            columns(8) = New DataColumn("GPS_E", Type.GetType("System.String"))
            columns(9) = New DataColumn("ContactPerson", Type.GetType("System.String"))
            columns(10) = New DataColumn("ContactPerson_TEL", Type.GetType("System.String"))
            columns(11) = New DataColumn("ContactPerson_TEL1", Type.GetType("System.String"))

            columns(12) = New DataColumn("BranchID", Type.GetType("System.Guid"))
            columns(13) = New DataColumn("BrName", Type.GetType("System.String"))
            columns(14) = New DataColumn("BranchTypeID", Type.GetType("System.Int32"))
            columns(15) = New DataColumn("Branch_Type", Type.GetType("System.String"))
            columns(16) = New DataColumn("BrGPS_N", Type.GetType("System.String"))
            columns(17) = New DataColumn("BrGPS_E", Type.GetType("System.String"))
            columns(18) = New DataColumn("BrContactPerson", Type.GetType("System.String"))
            columns(19) = New DataColumn("BrContactPerson_TEL", Type.GetType("System.String"))
            columns(20) = New DataColumn("BrContactPerson_TEL1", Type.GetType("System.String"))

            columns(21) = New DataColumn("DepartmentID", Type.GetType("System.Guid"))
            columns(22) = New DataColumn("DepartmentName", Type.GetType("System.String"))


            columns(23) = New DataColumn("SiteID", Type.GetType("System.Guid"))
            columns(24) = New DataColumn("SiteName", Type.GetType("System.String"))
            columns(25) = New DataColumn("sitetypeid", Type.GetType("System.Int32"))
            columns(26) = New DataColumn("sitetype", Type.GetType("System.String"))
            columns(27) = New DataColumn("Site_District", Type.GetType("System.String"))
            columns(28) = New DataColumn("sitegps_n", Type.GetType("System.String"))
            columns(29) = New DataColumn("sitegps_e", Type.GetType("System.String"))

            columns(30) = New DataColumn("DetectionCycle", Type.GetType("System.String"))
            columns(31) = New DataColumn("ProtectionGrade", Type.GetType("System.String"))

            columns(32) = New DataColumn("SerialNumber", Type.GetType("System.String"))
            columns(33) = New DataColumn("ReportTypeName", Type.GetType("System.String"))
            columns(34) = New DataColumn("TestDate", Type.GetType("System.DateTime"))
            columns(35) = New DataColumn("ValidDate", Type.GetType("System.String"))
            columns(36) = New DataColumn("TestResult", Type.GetType("System.String"))
            columns(37) = New DataColumn("TestPopedom", Type.GetType("System.String"))
            columns(38) = New DataColumn("TestHead", Type.GetType("System.String"))
            columns(39) = New DataColumn("TestNature", Type.GetType("System.String"))
            columns(40) = New DataColumn("ReportStateName", Type.GetType("System.String"))

            For k As Integer = 1 To 40
                dt.Columns.Add(columns(k))
            Next
            ' Province and City, which the grid's click and the units-file menu read, are the logged-in unit's, as
            ' its units-file queries pass them; the view gives no province.
            dt.Columns.Add("Province", Type.GetType("System.String")).DefaultValue = Province
            dt.Columns.Add("City", Type.GetType("System.String")).DefaultValue = City
            Dim ds1 As DataSet = Nothing
            Dim SerialNumber As String = ""
            Dim rows As Integer = 0
            Dim myds As DataSet = Nothing
            Dim BrSerialNumber As String = ""
            Dim rows1 As Integer = 0
            Dim i1 As Integer = 0, i2 As Integer = 0, i3 As Integer = 0, i4 As Integer = 0, i As Integer = 0, i5 As Integer = 0
            Dim p_dath_des As String = TextBox_StateDate.Text
            Dim p_dath As String = TextBox_EndDate.Text
            Dim cc3 As Class_DataOpt = New Class_DataOpt(ConntionString_SQL)
            Dim sql_str As String = "select * from (select no=row_number() over(partition by branchid order by branchid),* from view_档案场所信息) t where no=1 AND  " &
              "DetectionUnit_Code='" & SYS_DBConnection.DetectionUnit_Code & "'  and  (NOT (SiteIsClosing = 'true') OR  SiteIsClosing IS NULL) AND (NOT (BrISClosing = 'true')) AND(NOT (ISClosing = 'true')) " + provincefilter + StrDetectionCycle + districtfilter + keystr + " order by siteid desc"



            ' row_number partitioned by branchid, keeping only no=1, leaves one view row per
            ' branch even when the branch has several sites. Only SiteIsClosing admits NULL
            ' explicitly; with the branch and unit flags, a NULL fails NOT (... = 'true') and the
            ' row is dropped. global_sql is placed ahead of ORDER BY, and in SQL Server siteid
            ' DESC puts branches without a site last.
            ds1 = the_svc.EXE_SQL_CAL("", "select * from (select no=row_number() over(partition by branchid order by branchid),* from view_档案场所信息) t where no=1 AND  " &
              "DetectionUnit_Code='" & SYS_DBConnection.DetectionUnit_Code & "'  and  (NOT (SiteIsClosing = 'true') OR  SiteIsClosing IS NULL) AND (NOT (BrISClosing = 'true')) AND(NOT (ISClosing = 'true')) " + provincefilter + StrDetectionCycle + districtfilter + keystr + " " + global_sql + " order by siteid desc", SerialNumber, rows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            ' The progress window opens only when rows is above 0. Its maximum, rows - 1, matches
            ' the last loop index written to Class_Progress_ShowPercent.time.
            If rows > 0 Then
                p1 = New Class_Progress_ShowPercent("加载进度", "正在统计分析，请稍后...", rows - 1)
                Call p1.Start()
            End If

            ' The bounds of a VB array give Rows.Count + 1 slots, all starting at 0. Every loop
            ' pass adds exactly one row to dt, so detectionresult(i) pairs with grid item i until
            ' the view is sorted.
            Dim detectionresult(ds1.Tables(0).Rows.Count) As Integer
            Dim rows5 As Integer = 0
            For i = 0 To ds1.Tables(0).Rows.Count - 1
                Class_Progress_ShowPercent.time = i

                ' A NULL siteid means the branch has no site on file. It is counted as not
                ' detected and gets "--" placeholders, with the branch's GPS used as the site's.
                If IsDBNull(ds1.Tables(0).Rows(i).Item("siteid")) Then
                    detectionresult(i) = 1
                    i1 += 1
                    Dim mydr = dt.NewRow
                    mydr("UnitID") = ds1.Tables(0).Rows(i).Item("UnitID").ToString
                    mydr("UnitName") = ds1.Tables(0).Rows(i).Item("UnitName").ToString
                    mydr("IndustryID") = ds1.Tables(0).Rows(i).Item("IndustryID").ToString
                    mydr("Industry_Type") = ds1.Tables(0).Rows(i).Item("Industry_Type").ToString
                    mydr("District") = ds1.Tables(0).Rows(i).Item("District").ToString
                    mydr("Address") = ds1.Tables(0).Rows(i).Item("Address").ToString
                    mydr("GPS_N") = ds1.Tables(0).Rows(i).Item("GPS_N").ToString
                    mydr("GPS_E") = ds1.Tables(0).Rows(i).Item("GPS_E").ToString
                    mydr("ContactPerson") = ds1.Tables(0).Rows(i).Item("ContactPerson").ToString

                    mydr("ContactPerson_TEL") = ds1.Tables(0).Rows(i).Item("ContactPerson_TEL").ToString

                    mydr("ContactPerson_TEL1") = ds1.Tables(0).Rows(i).Item("ContactPerson_TEL1").ToString

                    mydr("BranchID") = ds1.Tables(0).Rows(i).Item("BranchID").ToString
                    mydr("BrName") = ds1.Tables(0).Rows(i).Item("BrName").ToString

                    mydr("BranchTypeID") = ds1.Tables(0).Rows(i).Item("BranchTypeID").ToString

                    mydr("Branch_Type") = ds1.Tables(0).Rows(i).Item("Branch_Type").ToString

                    mydr("BrGPS_N") = ds1.Tables(0).Rows(i).Item("BrGPS_N").ToString

                    mydr("BrGPS_E") = ds1.Tables(0).Rows(i).Item("BrGPS_E").ToString

                    mydr("BrContactPerson") = ds1.Tables(0).Rows(i).Item("BrContactPerson").ToString
                    mydr("BrContactPerson_TEL") = ds1.Tables(0).Rows(i).Item("BrContactPerson_TEL").ToString

                    mydr("BrContactPerson_TEL1") = ds1.Tables(0).Rows(i).Item("BrContactPerson_TEL1").ToString
                    If IsDBNull(ds1.Tables(0).Rows(i).Item("DepartmentID")) Then
                        mydr("DepartmentID") = DBNull.Value
                    Else
                        mydr("DepartmentID") = ds1.Tables(0).Rows(i).Item("DepartmentID").ToString
                    End If

                    mydr("DepartmentName") = ds1.Tables(0).Rows(i).Item("DepartmentName").ToString

                    ' SiteID is left NULL and sitetypeid is set to 0 so that the row still fits
                    ' the Guid and Int32 columns.
                    mydr("SiteID") = DBNull.Value
                    mydr("SiteName") = "--"
                    mydr("sitetypeid") = "0"
                    mydr("sitetype") = "--"
                    mydr("Site_District") = "--"
                    mydr("sitegps_e") = ds1.Tables(0).Rows(i).Item("BrGPS_E").ToString

                    mydr("sitegps_n") = ds1.Tables(0).Rows(i).Item("BrGPS_N").ToString

                    mydr("DetectionCycle") = "--"
                    mydr("ProtectionGrade") = "--"
                    mydr("SerialNumber") = "--"
                    mydr("ReportTypeName") = "场所未建档，报告未知"
                    mydr("TestDate") = DBNull.Value
                    mydr("ValidDate") = ""
                    mydr("TestResult") = "--"

                    mydr("TestPopedom") = "--"


                    mydr("TestHead") = "--"

                    mydr("TestNature") = "--"
                    mydr("ReportStateName") = "--"
                    dt.Rows.Add(mydr)
                Else
                    ' i5 counts every branch with a site whose cycle is exactly "半年", whatever its
                    ' report state turns out to be. It ends up in TextBlock7.
                    If IsDBNull(ds1.Tables(0).Rows(i).Item("DetectionCycle")) = False Then
                        If ds1.Tables(0).Rows(i).Item("DetectionCycle").ToString = "半年" Then
                            i5 += 1
                        End If
                    End If

                    ' Only the first of the returned report rows is used, which is the latest by
                    ' testdate; reports with testmark 0 or below are excluded by the query.
                    Dim nextrisk As Integer = 0

                    ' The branch's most recent report, as unit_tj loads it for a unit.
                    myds = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_BasicInformation where DetectionUnit_Code='" + SYS_DBConnection.DetectionUnit_Code + "'" + " and branchid='" + ds1.Tables(0).Rows(i).Item("branchid").ToString + "'" + _
                                    "and testmark>0  " + global_sql + " order by testdate desc", BrSerialNumber, rows1, sp, False, sp,
                                    Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    ' rows1 above 0 means the branch has a report; otherwise the branch falls to
                    ' the "已建档、未检测" row at the end.
                    If rows1 > 0 Then

                        ' A serial number shorter than 7 characters counts the branch as not
                        ' detected, just like a missing test date.
                        If myds.Tables(0).Rows(0).Item("SerialNumber").ToString.Length < 7 Then
                            detectionresult(i) = 1
                            i1 += 1
                            If nextrisk = 0 Then
                                nextrisk = 1
                            End If
                        Else
                            If IsDBNull(myds.Tables(0).Rows(0).Item("testDate")) Then
                                detectionresult(i) = 1
                                i1 += 1
                                If nextrisk = 0 Then
                                    nextrisk = 1
                                End If
                            Else
                                ' A test date that is present but is not a date leaves
                                ' detectionresult at 0 and moves no counter, though the row is
                                ' still added and later keeps its ReportStateName.
                                If IsDate(myds.Tables(0).Rows(0).Item("testDate")) = True Then

                                    ' A missing or unreadable ValidDate counts as expired (red).
                                    ' VB's Or evaluates both tests, and IsDate is False for DBNull
                                    ' in any case.
                                    If IsDate(myds.Tables(0).Rows(0).Item("ValidDate")) = False Or IsDBNull(myds.Tables(0).Rows(0).Item("ValidDate")) = True Then
                                        i2 += 1
                                        If nextrisk = 0 Then
                                            nextrisk = 1
                                        End If


                                        detectionresult(i) = 2
                                    Else
                                        ' Expired only when the end date is strictly after
                                        ' ValidDate; a ValidDate equal to the end date goes on to
                                        ' the 10-day check.
                                        If CDate(d7) > CDate(myds.Tables(0).Rows(0).Item("ValidDate").ToString) Then
                                            i2 += 1
                                            If nextrisk = 0 Then
                                                nextrisk = 1
                                            End If
                                            detectionresult(i) = 2
                                        Else

                                            If nextrisk = 0 Then
                                                nextrisk = 1
                                            End If


                                            ' Writes the loop index and the running i4 to the
                                            ' trace listeners; this has no effect on the counts or
                                            ' the rows.
                                            Trace.Write("第" & i.ToString & "次循环（共" & i.ToString + "次循环）：" + i4.ToString + vbCr)
                                            ' A ValidDate 3 days after the end date is inside end
                                            ' + 10, so the branch is yellow. At 10 days or more
                                            ' the test is false and the branch is green.
                                            If DateAdd(DateInterval.Day, 10, CDate(d7)) > CDate(myds.Tables(0).Rows(0).Item("ValidDate").ToString) Then
                                                i3 += 1
                                                If nextrisk = 0 Then
                                                    nextrisk = 1
                                                End If

                                                detectionresult(i) = 3
                                            Else
                                                detectionresult(i) = 4
                                                i4 += 1
                                            End If

                                        End If
                                    End If

                                End If
                            End If
                        End If

                        ' Columns that are not set here, such as District and Address, stay
                        ' DBNull. Province and City are the exception, because NewRow fills in
                        ' their DefaultValue.
                        Dim my_dr = dt.NewRow

                        my_dr("UnitID") = myds.Tables(0).Rows(0).Item("UnitID").ToString
                        my_dr("BranchID") = myds.Tables(0).Rows(0).Item("BranchID").ToString
                        my_dr("SerialNumber") = myds.Tables(0).Rows(0).Item("SerialNumber").ToString
                        my_dr("UnitName") = myds.Tables(0).Rows(0).Item("UnitName").ToString
                        my_dr("BrName") = myds.Tables(0).Rows(0).Item("BranchName").ToString
                        my_dr("SiteName") = myds.Tables(0).Rows(0).Item("SiteName").ToString

                        my_dr("ReportTypeName") = myds.Tables(0).Rows(0).Item("ReportTypeName").ToString
                        my_dr("Industry_Type") = myds.Tables(0).Rows(0).Item("Industry_Type").ToString

                        If IsDBNull(myds.Tables(0).Rows(0).Item("TestDate")) = False Then

                            my_dr("TestDate") = myds.Tables(0).Rows(0).Item("TestDate").ToString
                        End If

                        my_dr("ValidDate") = myds.Tables(0).Rows(0).Item("ValidDate").ToString

                        my_dr("TestResult") = myds.Tables(0).Rows(0).Item("TestResult").ToString

                        my_dr("BrContactPerson") = myds.Tables(0).Rows(0).Item("BrContactPerson").ToString
                        my_dr("BrContactPerson_TEL") = myds.Tables(0).Rows(0).Item("BrContactPerson_TEL").ToString
                        my_dr("TestPopedom") = myds.Tables(0).Rows(0).Item("TestPopedom").ToString


                        my_dr("TestHead") = myds.Tables(0).Rows(0).Item("TestHead").ToString

                        my_dr("TestNature") = myds.Tables(0).Rows(0).Item("TestNature").ToString

                        my_dr("ReportStateName") = myds.Tables(0).Rows(0).Item("ReportStateName").ToString
                        ' The site GPS is taken from the branch's coordinates in the view row, not
                        ' from the report.
                        my_dr("sitegps_e") = ds1.Tables(0).Rows(i).Item("brgps_e").ToString

                        my_dr("sitegps_n") = ds1.Tables(0).Rows(i).Item("brgps_n").ToString

                        If IsDBNull(ds1.Tables(0).Rows(i).Item("DetectionCycle")) Then
                            my_dr("DetectionCycle") = "--"
                        Else
                            my_dr("DetectionCycle") = ds1.Tables(0).Rows(i).Item("DetectionCycle").ToString
                        End If

                        dt.Rows.Add(my_dr)

                    Else


                        ' A branch that has a site but no report counts as not detected and is
                        ' shown with the site name from the view.
                        detectionresult(i) = 1
                        i1 += 1

                        Dim itemdr = dt.NewRow
                        itemdr("UnitID") = ds1.Tables(0).Rows(i).Item("UnitID").ToString
                        itemdr("UnitName") = ds1.Tables(0).Rows(i).Item("UnitName").ToString
                        itemdr("IndustryID") = ds1.Tables(0).Rows(i).Item("IndustryID").ToString
                        itemdr("Industry_Type") = ds1.Tables(0).Rows(i).Item("Industry_Type").ToString
                        itemdr("District") = ds1.Tables(0).Rows(i).Item("District").ToString
                        itemdr("Address") = ds1.Tables(0).Rows(i).Item("Address").ToString
                        itemdr("GPS_N") = ds1.Tables(0).Rows(i).Item("GPS_N").ToString
                        itemdr("GPS_E") = ds1.Tables(0).Rows(i).Item("GPS_E").ToString
                        itemdr("ContactPerson") = ds1.Tables(0).Rows(i).Item("ContactPerson").ToString

                        itemdr("ContactPerson_TEL") = ds1.Tables(0).Rows(i).Item("ContactPerson_TEL").ToString

                        itemdr("ContactPerson_TEL1") = ds1.Tables(0).Rows(i).Item("ContactPerson_TEL1").ToString
                        itemdr("BranchID") = ds1.Tables(0).Rows(i).Item("BranchID").ToString
                        itemdr("BrName") = ds1.Tables(0).Rows(i).Item("BrName").ToString
                        itemdr("BranchTypeID") = ds1.Tables(0).Rows(i).Item("BranchTypeID").ToString
                        itemdr("Branch_Type") = ds1.Tables(0).Rows(i).Item("Branch_Type").ToString
                        itemdr("BrGPS_N") = ds1.Tables(0).Rows(i).Item("BrGPS_N").ToString
                        itemdr("BrGPS_E") = ds1.Tables(0).Rows(i).Item("BrGPS_E").ToString
                        itemdr("BrContactPerson") = ds1.Tables(0).Rows(i).Item("BrContactPerson").ToString
                        itemdr("BrContactPerson_TEL") = ds1.Tables(0).Rows(i).Item("BrContactPerson_TEL").ToString
                        itemdr("BrContactPerson_TEL1") = ds1.Tables(0).Rows(i).Item("BrContactPerson_TEL1").ToString
                        If IsDBNull(ds1.Tables(0).Rows(i).Item("DepartmentID")) Then
                            itemdr("DepartmentID") = DBNull.Value
                        Else
                            itemdr("DepartmentID") = ds1.Tables(0).Rows(i).Item("DepartmentID").ToString
                        End If
                        itemdr("DepartmentName") = ds1.Tables(0).Rows(i).Item("DepartmentName").ToString
                        ' SiteID is left NULL here as well, even though siteid was not NULL for
                        ' this branch.
                        itemdr("SiteID") = DBNull.Value
                        itemdr("SiteName") = ds1.Tables(0).Rows(i).Item("SiteName").ToString
                        itemdr("sitetypeid") = "0"
                        itemdr("sitetype") = "--"
                        itemdr("Site_District") = "--"
                        itemdr("sitegps_e") = ds1.Tables(0).Rows(i).Item("BrGPS_E").ToString
                        itemdr("sitegps_n") = ds1.Tables(0).Rows(i).Item("BrGPS_N").ToString
                        itemdr("DetectionCycle") = ds1.Tables(0).Rows(i).Item("DetectionCycle").ToString
                        itemdr("ProtectionGrade") = ds1.Tables(0).Rows(i).Item("ProtectionGrade").ToString
                        itemdr("SerialNumber") = "--"
                        itemdr("ReportTypeName") = "已建档、未检测，报告未知"
                        itemdr("TestDate") = DBNull.Value
                        itemdr("ValidDate") = ""
                        itemdr("TestResult") = "--"
                        itemdr("TestPopedom") = "--"
                        itemdr("TestHead") = "--"
                        itemdr("TestNature") = "--"
                        itemdr("ReportStateName") = "--"
                        dt.Rows.Add(itemdr)
                    End If
                End If
            Next

            ' The table is bound before colouring because the loop below reads the rows back
            ' through the grid's Items.
            FLDQJC_BasicInformationDataGrid.ItemsSource = dt.DefaultView
            ' The total tile is the sum of the four buckets, so a branch left in bucket 0 is not
            ' included in it.
            TextBlock_All.Text = (i1 + i2 + i3 + i4).ToString
            TextBlock_ThenExpire.Text = i2.ToString
            TextBlock_Warning.Text = i3.ToString
            TextBlock_NotExpire.Text = i4.ToString
            TextBlock_NotDetection.Text = i1.ToString
            Dim rowview As DataRowView = Nothing
            ' After the For loop, i equals the row count of the view, so k reaches every added
            ' row; with no rows, the loop does not run.
            For k As Integer = 0 To i - 1

                ' Each item is a DataRowView of dt, so editing it writes into the table itself and
                ' replaces the report state text with a colour word. Case 0 leaves the text as it
                ' was.
                rowview = FLDQJC_BasicInformationDataGrid.Items(k)
                rowview.BeginEdit()

                Select Case detectionresult(k)
                    Case 1
                        rowview.Item("ReportStateName") = "white"
                    Case 2
                        rowview.Item("ReportStateName") = "red"
                    Case 3
                        rowview.Item("ReportStateName") = "yellow"
                    Case 4
                        rowview.Item("ReportStateName") = "green"
                End Select
                rowview.EndEdit()


            Next
            ' Sorting is done only after colouring, because the colouring pairs detectionresult(k)
            ' with grid item k in insertion order.
            dt.DefaultView.Sort = "testdate asc"

            If p1 IsNot Nothing Then Call p1.Sstop()
            ' Clearing p1 after the stop means that an exception raised later cannot call Sstop a
            ' second time in the Catch.
            p1 = Nothing
            ' i5 is converted implicitly from Integer to the tile's text.
            TextBlock7.Text = i5

        Catch ex As Exception
            ' The progress window is closed on failure too, because otherwise it would stay open
            ' after the message box.
            If p1 IsNot Nothing Then Call p1.Sstop()
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

End Class
