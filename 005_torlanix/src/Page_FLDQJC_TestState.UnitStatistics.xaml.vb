' Builds the page's unit inspection statistics: the filter boxes become SQL fragments,
' the_svc.EXE_SQL_UnitsFile returns one row per open unit, and, for units that have a site,
' the_svc.EXE_SQL_CAL returns that unit's test records for the chosen test scope. Each unit row is
' given a level from 1 to 4 and adds exactly one row to dt. After dt is bound to
' FLDQJC_BasicInformationDataGrid, those levels are written into ReportStateName as colour names,
' and the per-level counts fill the summary text blocks. EscapeSqlText doubles the single quotes
' in each filter text-box value before it is joined into SQL.
Imports System.Data
Imports C1.WPF.Excel
Imports C1.C1Excel
Imports Microsoft.Win32
Imports C1.WPF.FlexGrid
Imports C1.WPF
Imports C1.Olap
Imports System.ComponentModel ' 使用 INotifyPropertyChanged 接口需要的命名空间
Imports System.Windows.Threading
Imports System.Threading.Thread
Imports Microsoft.Reporting.WinForms
Imports System.Windows.Xps.Packaging
Imports System.Printing
Imports System.Windows.Media.Animation
Imports System.Data.SqlClient
Imports System.Linq

Partial Public Class Page_FLDQJC_TestState
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Runs the whole statistic in one pass: build the filters, fetch units, classify each unit,
    ''' bind, colour, then sort; the order matters because the colouring step indexes grid items by
    ''' the same position used while classifying.
    ''' </summary>
    Private Sub unit_tj()
        ' Declared as Object, so Start and Sstop are late-bound calls; it is declared outside the
        ' Try so the Catch can still stop a window that is already open.
        Dim progress As Object = Nothing
        ' ds and dt are replaced on every run, so earlier results are dropped rather than merged;
        ' the table is named "t1".
        ds = New DataSet
        dt = New DataTable("t1")

        Try
            Dim sql As String
            Dim fs As DataSet
            Dim sp_unit As String
            Dim brcount As Integer
            Dim fs_detail As DataSet
            Dim sp_detail As String
            Dim brcount_detail As Integer
            Dim UnitCateSql As String = ""
            Dim CitySql As String = ""
            Dim IndustrySql As String = ""
            Dim sp1_flag_txt As String = ""

            ' "全部" counts as no filter and is cleared from the box itself, so after a run the box
            ' shows empty instead of "全部".
            If TextBox_DepartMent.Text = "全部" Then TextBox_DepartMent.Text = ""
            If TextBox_DepartMent.Text = "" Then
                UnitCateSql = ""
            Else
                ' Every fragment starts with "and" so it can be appended straight after the fixed
                ' WHERE conditions of the unit query.
                UnitCateSql = "and  DepartmentName='" & EscapeSqlText(TextBox_DepartMent.Text) & "'"
            End If

            ' StrDetectionCycle is not local to this method; the cycle filter uses LIKE with
            ' wildcards on both sides, so it matches any stored cycle text that contains the
            ' chosen value.
            If ComboBox_DetectionCycle.Text = "全部" Then
                StrDetectionCycle = ""
            Else
                StrDetectionCycle = " and  dbo.FLDQJC_UnitsFile_site.detectioncycle like '%" & EscapeSqlText(ComboBox_DetectionCycle.Text) & "%'"
            End If

            If TextBox_District.Text = "全部" Then TextBox_District.Text = ""
            If TextBox_District.Text = "" Then
                ' With no district, the address box alone narrows the query through a substring
                ' match on braddress.
                If TextBox_address.Text = "全部" Or TextBox_address.Text = "" Then
                    CitySql = ""

                Else
                    CitySql = " and braddress like '%" & EscapeSqlText(TextBox_address.Text) & "%'"
                End If

            Else
                ' Several districts may be typed, separated by "、"; each part becomes a District
                ' LIKE term, and the terms are joined with OR.
                Dim sp1 As Object = Split(TextBox_District.Text, "、")

                ' UBound greater than 0 means at least two parts; a single name falls through to
                ' an exact equality match instead of LIKE.
                If UBound(sp1) > 0 Then
                    ' Worked trace for "A、B、C": after i=0 the text is "District like '%A%' or ",
                    ' after i=1 it is "District like '%B%' or District like '%A%' or ", and i=2
                    ' appends the C term; the order is scrambled, but OR makes that harmless.
                    For i As Integer = LBound(sp1) To UBound(sp1)
                        If i = UBound(sp1) Then
                            ' A trailing "、" leaves an empty last part, which yields LIKE '%%' and
                            ' matches every non-null District.
                            CitySql = CitySql + " District like '%" + EscapeSqlText(sp1(i)) + "%'"
                        Else
                            CitySql = "District like '%" + EscapeSqlText(sp1(i)) + "%'" + " or " + CitySql
                        End If
                    Next
                    If TextBox_address.Text = "全部" Or TextBox_address.Text = "" Then
                        ' The parentheses keep the OR group from binding to the AND conditions
                        ' before it.
                        CitySql = " and (" + CitySql + ")"
                    Else
                        CitySql = " and (" + CitySql + ")" + " and braddress like '%" + EscapeSqlText(TextBox_address.Text) + "%'"
                    End If
                    sp1 = Nothing
                Else
                    If TextBox_address.Text = "全部" Or TextBox_address.Text = "" Then
                        ' Equality here, not LIKE, so the single district must match the stored
                        ' value exactly.
                        CitySql = " and District='" & EscapeSqlText(TextBox_District.Text) & "'"
                    Else
                        CitySql = " and District='" & EscapeSqlText(TextBox_District.Text) & "' and braddress like '%" + EscapeSqlText(TextBox_address.Text) + "%'"
                    End If

                End If

            End If

            ' The category chooses which name column the keyword filter searches; any other
            ' category text leaves sp1_flag_txt empty, so the fragment below names no column.
            Dim sp_flag As String = TextBox_Category.Text
            Select Case sp_flag
                Case "独立法人单位"
                    sp1_flag_txt = "unitname"
                Case "下属机构"
                    sp1_flag_txt = "brname"
                Case "检测场所"
                    sp1_flag_txt = "sitename"

            End Select
            If TextBox_Key.Text = "" Then
                ' An empty keyword still adds LIKE '%%', which keeps every row except those whose
                ' chosen name column is NULL.
                IndustrySql = " and " + sp1_flag_txt + " like '%%'"
            Else
                Dim sp1 As Object = Split(TextBox_Key.Text, "、")

                ' Same OR-splitting as the district filter; for "X、Y" the result is " and
                ' (sitename like '%X%' or  sitename like '%Y%')" when the category selects
                ' sitename.
                If UBound(sp1) > 0 Then
                    For i As Integer = LBound(sp1) To UBound(sp1)
                        If i = UBound(sp1) Then
                            IndustrySql = IndustrySql + sp1_flag_txt + " like '%" + EscapeSqlText(sp1(i)) + "%'"
                        Else
                            IndustrySql = sp1_flag_txt + " like '%" + EscapeSqlText(sp1(i)) + "%'" + " or " + IndustrySql
                        End If
                    Next
                    IndustrySql = " and (" + IndustrySql + ")"
                    sp1 = Nothing
                Else
                    IndustrySql = " and " + sp1_flag_txt + " like '%" + EscapeSqlText(TextBox_Key.Text) + "%'"
                End If

            End If

            ' The end date is the reference day for every expiry test below; CDate throws if the
            ' box does not hold a date, and the run then ends in the Catch.
            Dim butongge_date As String = TextBox_EndDate.Text
            ' Indices 0 to 41 exist, but only slots 1 to 40 are filled, and the loop below adds
            ' exactly those, which fixes the grid's column order.
            Dim Columns(41) As DataColumn ''定义这个数组那个用于存储这个表的结构
            Columns(1) = New DataColumn("UnitID", Type.GetType("System.Guid"))
            Columns(2) = New DataColumn("UnitName", Type.GetType("System.String"))
            Columns(3) = New DataColumn("IndustryID", Type.GetType("System.Int32"))
            Columns(4) = New DataColumn("Industry_Type", Type.GetType("System.String"))

            Columns(5) = New DataColumn("District", Type.GetType("System.String"))
            Columns(6) = New DataColumn("Address", Type.GetType("System.String"))
            Columns(7) = New DataColumn("GPS_N", Type.GetType("System.String"))
            Columns(8) = New DataColumn("GPS_E", Type.GetType("System.String"))

            Columns(9) = New DataColumn("ContactPerson", Type.GetType("System.String"))
            Columns(10) = New DataColumn("ContactPerson_TEL", Type.GetType("System.String"))
            Columns(11) = New DataColumn("ContactPerson_TEL1", Type.GetType("System.String"))
            Columns(12) = New DataColumn("BranchID", Type.GetType("System.Guid"))

            Columns(13) = New DataColumn("BrName", Type.GetType("System.String"))
            Columns(14) = New DataColumn("BranchTypeID", Type.GetType("System.Int32"))
            Columns(15) = New DataColumn("Branch_Type", Type.GetType("System.String"))
            Columns(16) = New DataColumn("BrGPS_N", Type.GetType("System.String"))
            Columns(17) = New DataColumn("BrGPS_E", Type.GetType("System.String"))
            Columns(18) = New DataColumn("BrContactPerson", Type.GetType("System.String"))
            Columns(19) = New DataColumn("BrContactPerson_TEL", Type.GetType("System.String"))
            Columns(20) = New DataColumn("BrContactPerson_TEL1", Type.GetType("System.String"))

            Columns(21) = New DataColumn("DepartmentID", Type.GetType("System.Guid"))
            Columns(22) = New DataColumn("DepartmentName", Type.GetType("System.String"))
            Columns(23) = New DataColumn("SiteID", Type.GetType("System.Guid"))
            Columns(24) = New DataColumn("SiteName", Type.GetType("System.String"))
            Columns(25) = New DataColumn("sitetypeid", Type.GetType("System.Int32"))
            Columns(26) = New DataColumn("sitetype", Type.GetType("System.String"))


            Columns(27) = New DataColumn("Site_District", Type.GetType("System.String"))
            Columns(28) = New DataColumn("sitegps_n", Type.GetType("System.String"))
            Columns(29) = New DataColumn("sitegps_e", Type.GetType("System.String"))

            Columns(30) = New DataColumn("DetectionCycle", Type.GetType("System.String"))

            Columns(31) = New DataColumn("ProtectionGrade", Type.GetType("System.String"))
            Columns(32) = New DataColumn("SerialNumber", Type.GetType("System.String"))
            Columns(33) = New DataColumn("ReportTypeName", Type.GetType("System.String"))
            Columns(34) = New DataColumn("TestDate", Type.GetType("System.DateTime"))

            Columns(35) = New DataColumn("ValidDate", Type.GetType("System.String"))
            Columns(36) = New DataColumn("TestResult", Type.GetType("System.String"))
            Columns(37) = New DataColumn("TestPopedom", Type.GetType("System.String"))
            Columns(38) = New DataColumn("TestHead", Type.GetType("System.String"))
            Columns(39) = New DataColumn("TestNature", Type.GetType("System.String"))

            Columns(40) = New DataColumn("ReportStateName", Type.GetType("System.String"))

            ' Columns are added in index order, so the array positions decide the table's column
            ' sequence.
            For i As Integer = 1 To 40
                dt.Columns.Add(Columns(i))
            Next
            ' Province and City, which the grid's click and the units-file menu read, are the logged-in unit's, as
            ' its units-file queries pass them; the view gives no province.
            dt.Columns.Add("Province", Type.GetType("System.String")).DefaultValue = Province
            dt.Columns.Add("City", Type.GetType("System.String")).DefaultValue = City
            fs = Nothing
            sp_unit = ""
            brcount = 0
            fs_detail = Nothing
            sp_detail = ""
            brcount_detail = 0
            ' Counters per level: k_都没有检测 counts level 1 (no site, no record, or an incomplete
            ' record), i2 counts level 2 (expired or no usable valid date), i3 counts level 3
            ' (expiring soon) and i4 counts level 4 (still valid).
            Dim i1 As Integer = 0
            Dim i2 As Integer = 0
            Dim i3 As Integer = 0
            Dim i4 As Integer = 0
            Dim k_都没有检测 As Integer = 0
            Dim k_检测 As Integer = 0
            Dim StrBegin As String = TextBox_StateDate.Text
            Dim StrEnd As String = TextBox_EndDate.Text
            sql = _
            "select * from (select no=row_number() over(partition by unitid order by unitid),* from view_档案场所信息) t where no=1 AND  DetectionUnit_Code='" + SYS_DBConnection.DetectionUnit_Code + "'" + _
            "  and  (NOT (SiteIsClosing = 'true') OR  SiteIsClosing IS NULL) AND (NOT (BrISClosing = 'true')) AND(NOT (ISClosing = 'true')) " + UnitCateSql + StrDetectionCycle + _
            CitySql + IndustrySql + " order by siteid desc"


            ' row_number() partitioned and ordered by unitid with no=1 keeps a single row per
            ' unit, and which of a unit's rows survives is not fixed by that ordering. Sites with
            ' a NULL closing flag count as open, but a NULL BrISClosing or ISClosing makes its NOT
            ' test unknown, so those rows are dropped. brcount is read afterwards to decide on the
            ' progress window.
            fs = the_svc.EXE_SQL_UnitsFile("", "select * from (select no=row_number() over(partition by unitid order by unitid),* from view_档案场所信息) t where no=1 AND  DetectionUnit_Code='" + SYS_DBConnection.DetectionUnit_Code + "'" + _
            "  and  (NOT (SiteIsClosing = 'true') OR  SiteIsClosing IS NULL) AND (NOT (BrISClosing = 'true')) AND(NOT (ISClosing = 'true')) " + UnitCateSql + StrDetectionCycle + _
            CitySql + IndustrySql + " " + global_sql + " order by siteid desc", sp_unit, brcount, sp, False, sp, Nothing, Province, City, District, sp1, True)
            If brcount > 0 Then
                ' The maximum is brcount - 1 because the loop below reports its zero-based index
                ' ii as progress.
                progress = New Class_Progress_ShowPercent("加载进度", "正在统计分析，请稍后...", brcount - 1)
                progress.Start()
            End If

            ' One level slot per unit row, where ii is the unit row index and also the index of
            ' the dt row that iteration adds. Level 0 means no level was assigned, and such rows
            ' are neither coloured nor counted.
            Dim ILevels_sum(fs.Tables(0).Rows.Count) As Integer  '='全部记录在对应的 分类中
            ' ii lives outside the For so that, once the loop ends, it equals Rows.Count and
            ' bounds the colouring loop; with no rows it is 0 and no colouring happens.
            Dim ii As Integer  '获取状态，计算月检等级数目
            Dim i_sum As Integer = 0
            For ii = 0 To fs.Tables(0).Rows.Count - 1  '分场所计算个数
                ' Progress is pushed through a shared field of the progress class, not through the
                ' local progress object.
                Class_Progress_ShowPercent.time = ii
                ' A NULL siteid means the unit has no site record; the row is built from the unit
                ' and branch columns, site fields show "--", and the unit is counted at level 1.
                If IsDBNull(fs.Tables(0).Rows(ii).Item("siteid")) Then
                    ''这条记录包括在场所库中，但这个场所没有检测，需要保留这条信息
                    ILevels_sum(ii) = 1                         'siteid 为空，说明没有建档
                    k_都没有检测 = k_都没有检测 + 1
                    Dim dr As DataRow = dt.NewRow()
                    ' ToString turns a database NULL into an empty string before it is stored.
                    dr("UnitID") = fs.Tables(0).Rows(ii).Item("UnitID").ToString
                    dr("UnitName") = fs.Tables(0).Rows(ii).Item("UnitName").ToString
                    dr("IndustryID") = fs.Tables(0).Rows(ii).Item("IndustryID").ToString
                    dr("Industry_Type") = fs.Tables(0).Rows(ii).Item("Industry_Type").ToString

                    dr("District") = fs.Tables(0).Rows(ii).Item("District").ToString
                    dr("Address") = fs.Tables(0).Rows(ii).Item("Address").ToString
                    dr("GPS_N") = fs.Tables(0).Rows(ii).Item("GPS_N").ToString
                    dr("GPS_E") = fs.Tables(0).Rows(ii).Item("GPS_E").ToString
                    dr("ContactPerson") = fs.Tables(0).Rows(ii).Item("ContactPerson").ToString
                    dr("ContactPerson_TEL") = fs.Tables(0).Rows(ii).Item("ContactPerson_TEL").ToString
                    dr("ContactPerson_TEL1") = fs.Tables(0).Rows(ii).Item("ContactPerson_TEL1").ToString

                    dr("BranchID") = fs.Tables(0).Rows(ii).Item("BranchID").ToString
                    dr("BrName") = fs.Tables(0).Rows(ii).Item("BrName").ToString
                    dr("BranchTypeID") = fs.Tables(0).Rows(ii).Item("BranchTypeID").ToString
                    dr("Branch_Type") = fs.Tables(0).Rows(ii).Item("Branch_Type").ToString
                    dr("BrGPS_N") = fs.Tables(0).Rows(ii).Item("BrGPS_N").ToString
                    dr("BrGPS_E") = fs.Tables(0).Rows(ii).Item("BrGPS_E").ToString
                    dr("BrContactPerson") = fs.Tables(0).Rows(ii).Item("BrContactPerson").ToString
                    dr("BrContactPerson_TEL") = fs.Tables(0).Rows(ii).Item("BrContactPerson_TEL").ToString
                    dr("BrContactPerson_TEL1") = fs.Tables(0).Rows(ii).Item("BrContactPerson_TEL1").ToString

                    ' NULL is copied as DBNull because the string form of DBNull is empty text,
                    ' which the Guid column cannot take.
                    If IsDBNull(fs.Tables(0).Rows(ii).Item("DepartmentID")) Then
                        dr("DepartmentID") = DBNull.Value
                    Else
                        dr("DepartmentID") = fs.Tables(0).Rows(ii).Item("DepartmentID").ToString
                    End If
                    dr("DepartmentName") = fs.Tables(0).Rows(ii).Item("DepartmentName").ToString

                    dr("SiteID") = DBNull.Value
                    dr("SiteName") = "--"
                    dr("sitetypeid") = "0"
                    dr("sitetype") = "--"
                    dr("Site_District") = "--"

                    ' With no site, the site coordinates are filled from the unit's own GPS
                    ' columns.
                    dr("sitegps_e") = fs.Tables(0).Rows(ii).Item("GPS_E").ToString
                    dr("sitegps_n") = fs.Tables(0).Rows(ii).Item("GPS_N").ToString
                    dr("DetectionCycle") = "--"    ''检测周期在 下面的内容中有体现
                    dr("ProtectionGrade") = "--"    ''检测周期在 下面的内容中有体现
                    dr("SerialNumber") = "--"
                    dr("ReportTypeName") = "场所未建档，报告未知"
                    dr("TestDate") = DBNull.Value
                    dr("ValidDate") = "" ''有效日期为年 不方便解析

                    dr("TestResult") = "--"
                    dr("TestPopedom") = "--"
                    dr("TestHead") = "--"
                    dr("TestNature") = "--"
                    dr("ReportStateName") = "--"

                    dt.Rows.Add(dr)

                Else
                    '添加半年次数
                    If Not IsDBNull(fs.Tables(0).Rows(ii).Item("DetectionCycle")) Then
                        ' i_sum counts units whose view row has DetectionCycle exactly "半年"; it is
                        ' only counted when a site exists, whatever level the unit gets, and it
                        ' ends up in TextBlock7.
                        If fs.Tables(0).Rows(ii).Item("DetectionCycle").ToString = "半年" Then i_sum = i_sum + 1
                    End If


                    '场所已建档或者曾建档，需要分析场所检查情况
                    Select Case TextBox_Categoryx.Text  ''加载记录
                        ''得到的都是，最近的 一次测试信息（attion：当出现检测后未通过时）
                        Case "全部"
                            ' "全部": every record with testmark>0 for this unit, newest first, so
                            ' Rows(0) is the latest test; the lookup is by unitid, not by site.
                            fs_detail = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_BasicInformation where DetectionUnit_Code='" + SYS_DBConnection.DetectionUnit_Code + "'" + " and unitid='" + fs.Tables(0).Rows(ii).Item("unitid").ToString + "'" + _
                                            "and testmark>0  " + global_sql + " order by testdate desc", sp_detail, brcount_detail, sp, False, sp,
                                            Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        Case "一次检测"
                            ' "一次检测": only tests in the current calendar year, oldest first, so
                            ' Rows(0) is this year's first test.
                            fs_detail = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_BasicInformation where DetectionUnit_Code='" + SYS_DBConnection.DetectionUnit_Code + "'" + " and unitid='" + fs.Tables(0).Rows(ii).Item("unitid").ToString + "'" + _
                                            "and testmark>0 and year(testdate)='" & Year(Now) & "' " + global_sql + " order by testdate asc", sp_detail, brcount_detail, sp, False, sp,
                                            Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        Case "二次检测"
                            ' "二次检测" runs the same query, but a unit counts as having a record
                            ' only if it was tested at least twice this year: 3 tests gives 1, 1
                            ' test gives 0, and the unit then drops to the untested branch. Any
                            ' other scope text runs no query, so fs_detail and brcount_detail keep
                            ' the previous unit's values (Nothing and 0 on the first unit).
                            fs_detail = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_BasicInformation where DetectionUnit_Code='" + SYS_DBConnection.DetectionUnit_Code + "'" + " and unitid='" + fs.Tables(0).Rows(ii).Item("unitid").ToString + "'" + _
                                            "and testmark>0 and year(testdate)='" & Year(Now) & "' " + global_sql + " order by testdate asc", sp_detail, brcount_detail, sp, False, sp,
                                            Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                            If (brcount_detail >= 2) Then
                                brcount_detail = 1
                            Else
                                brcount_detail = 0
                            End If

                    End Select
                    Dim flag_tj As Integer = 0
                    ' A count above zero means Rows(0) of fs_detail exists, and every check below
                    ' reads only that first record.
                    If brcount_detail > 0 Then
                        '不应出现最近一次检测 合格 超过1年再次检测 不合格超有效期再次检测
                        If fs_detail.Tables(0).Rows(0).Item("SerialNumber").ToString.Length < 7 Then
                            ILevels_sum(ii) = 1
                            k_都没有检测 = k_都没有检测 + 1
                            If flag_tj = 1 Then

                            End If
                            If flag_tj = 0 Then
                                flag_tj = 1
                            End If
                        ElseIf IsDBNull(fs_detail.Tables(0).Rows(0).Item("testDate")) Then
                            ILevels_sum(ii) = 1
                            k_都没有检测 = k_都没有检测 + 1
                            If flag_tj = 1 Then

                            End If
                            If flag_tj = 0 Then
                                flag_tj = 1
                            End If
                        ElseIf IsDate(fs_detail.Tables(0).Rows(0).Item("testDate")) Then

                            ' IsDate is already false for DBNull, so a missing or unparsable valid
                            ' date alone puts the unit at level 2 (expired).
                            If Not IsDate(fs_detail.Tables(0).Rows(0).Item("ValidDate")) Or IsDBNull(fs_detail.Tables(0).Rows(0).Item("ValidDate")) Then
                                i2 = i2 + 1
                                If flag_tj = 1 Then

                                End If
                                If flag_tj = 0 Then
                                    flag_tj = 1
                                End If
                                ILevels_sum(ii) = 2
                            ElseIf (CDate(butongge_date) > CDate(fs_detail.Tables(0).Rows(0).Item("ValidDate").ToString)) Then
                                i2 = i2 + 1
                                If flag_tj = 1 Then

                                End If
                                If flag_tj = 0 Then
                                    flag_tj = 1
                                End If
                                ILevels_sum(ii) = 2
                            Else
                                If flag_tj = 1 Then

                                End If
                                If flag_tj = 0 Then
                                    flag_tj = 1
                                End If
                                Trace.Write("第" + ii.ToString() + "次循环（共" + ii.ToString() + "次循环）：" + i4.ToString + vbCr)
                                ' Warning window of ten days: if ValidDate is 7 days after the end
                                ' date, end date plus 10 lies past it and the level is 3; at
                                ' exactly 10 days the dates are equal, not greater, so the level
                                ' is 4, as it is at 12 days.
                                If (DateAdd(DateInterval.Day, 10, CDate(butongge_date)) > CDate(fs_detail.Tables(0).Rows(0).Item("ValidDate").ToString)) Then
                                    '有效期日期
                                    i3 = i3 + 1
                                    If flag_tj = 1 Then

                                    End If
                                    If flag_tj = 0 Then
                                        flag_tj = 1
                                    End If
                                    ILevels_sum(ii) = 3
                                Else
                                    ILevels_sum(ii) = 4                            ''已检
                                    i4 = i4 + 1
                                End If
                            End If


                        End If
                        ' This row comes from the test record; columns not set here, such as
                        ' District, Address and SiteID, stay DBNull, while Province and City take
                        ' their defaults.
                        Dim dr As DataRow = dt.NewRow
                        dr("UnitID") = fs_detail.Tables(0).Rows(0).Item("UnitID").ToString
                        dr("BranchID") = fs_detail.Tables(0).Rows(0).Item("BranchID").ToString
                        dr("SerialNumber") = fs_detail.Tables(0).Rows(0).Item("SerialNumber").ToString

                        dr("UnitName") = fs_detail.Tables(0).Rows(0).Item("UnitName").ToString
                        ' The record's BranchName column feeds BrName, since the column names
                        ' differ between the two sources.
                        dr("BrName") = fs_detail.Tables(0).Rows(0).Item("BranchName").ToString
                        dr("SiteName") = fs_detail.Tables(0).Rows(0).Item("SiteName").ToString
                        dr("ReportTypeName") = fs_detail.Tables(0).Rows(0).Item("ReportTypeName").ToString
                        dr("Industry_Type") = fs_detail.Tables(0).Rows(0).Item("Industry_Type").ToString

                        ' TestDate is set only when present, so an empty string never reaches the
                        ' DateTime column.
                        If Not IsDBNull(fs_detail.Tables(0).Rows(0).Item("TestDate")) Then
                            dr("TestDate") = fs_detail.Tables(0).Rows(0).Item("TestDate").ToString
                        End If
                        dr("ValidDate") = fs_detail.Tables(0).Rows(0).Item("ValidDate").ToString
                        dr("TestResult") = fs_detail.Tables(0).Rows(0).Item("TestResult").ToString
                        dr("BrContactPerson") = fs_detail.Tables(0).Rows(0).Item("BrContactPerson").ToString
                        dr("BrContactPerson_TEL") = fs_detail.Tables(0).Rows(0).Item("BrContactPerson_TEL").ToString
                        dr("TestPopedom") = fs_detail.Tables(0).Rows(0).Item("TestPopedom").ToString
                        dr("TestHead") = fs_detail.Tables(0).Rows(0).Item("TestHead").ToString
                        dr("TestNature") = fs_detail.Tables(0).Rows(0).Item("TestNature").ToString
                        dr("ReportStateName") = fs_detail.Tables(0).Rows(0).Item("ReportStateName").ToString
                        ' Coordinates come from the unit's view row, not from the test record.
                        dr("sitegps_e") = fs.Tables(0).Rows(ii).Item("gps_e").ToString
                        dr("sitegps_n") = fs.Tables(0).Rows(ii).Item("gps_n").ToString
                        If IsDBNull(fs.Tables(0).Rows(ii).Item("DetectionCycle")) Then
                            dr("DetectionCycle") = "--"                                    ''检测周期在 下面的内容中有体现
                        Else
                            dr("DetectionCycle") = fs.Tables(0).Rows(ii).Item("DetectionCycle").ToString
                        End If

                        dt.Rows.Add(dr)
                    Else

                        ' The unit has a site but no record in the chosen scope: level 1, with the
                        ' row built from the view data.
                        ILevels_sum(ii) = 1

                        k_都没有检测 = k_都没有检测 + 1
                        Dim dr As DataRow = dt.NewRow()
                        dr("UnitID") = fs.Tables(0).Rows(ii).Item("UnitID").ToString
                        dr("UnitName") = fs.Tables(0).Rows(ii).Item("UnitName").ToString
                        dr("IndustryID") = fs.Tables(0).Rows(ii).Item("IndustryID").ToString
                        dr("Industry_Type") = fs.Tables(0).Rows(ii).Item("Industry_Type").ToString

                        dr("District") = fs.Tables(0).Rows(ii).Item("District").ToString
                        dr("Address") = fs.Tables(0).Rows(ii).Item("Address").ToString
                        dr("GPS_N") = fs.Tables(0).Rows(ii).Item("GPS_N").ToString
                        dr("GPS_E") = fs.Tables(0).Rows(ii).Item("GPS_E").ToString
                        dr("ContactPerson") = fs.Tables(0).Rows(ii).Item("ContactPerson").ToString
                        dr("ContactPerson_TEL") = fs.Tables(0).Rows(ii).Item("ContactPerson_TEL").ToString
                        dr("ContactPerson_TEL1") = fs.Tables(0).Rows(ii).Item("ContactPerson_TEL1").ToString

                        dr("BranchID") = fs.Tables(0).Rows(ii).Item("BranchID").ToString
                        dr("BrName") = fs.Tables(0).Rows(ii).Item("BrName").ToString
                        dr("BranchTypeID") = fs.Tables(0).Rows(ii).Item("BranchTypeID").ToString
                        dr("Branch_Type") = fs.Tables(0).Rows(ii).Item("Branch_Type").ToString
                        dr("BrGPS_N") = fs.Tables(0).Rows(ii).Item("BrGPS_N").ToString
                        dr("BrGPS_E") = fs.Tables(0).Rows(ii).Item("BrGPS_E").ToString
                        dr("BrContactPerson") = fs.Tables(0).Rows(ii).Item("BrContactPerson").ToString
                        dr("BrContactPerson_TEL") = fs.Tables(0).Rows(ii).Item("BrContactPerson_TEL").ToString
                        dr("BrContactPerson_TEL1") = fs.Tables(0).Rows(ii).Item("BrContactPerson_TEL1").ToString

                        If IsDBNull(fs.Tables(0).Rows(ii).Item("DepartmentID")) Then
                            dr("DepartmentID") = DBNull.Value
                        Else
                            dr("DepartmentID") = fs.Tables(0).Rows(ii).Item("DepartmentID").ToString
                        End If
                        dr("DepartmentName") = fs.Tables(0).Rows(ii).Item("DepartmentName").ToString

                        dr("SiteID") = DBNull.Value
                        ' Unlike the no-site branch, SiteName, DetectionCycle and ProtectionGrade
                        ' come from the view, with NULL shown as empty text.
                        dr("SiteName") = fs.Tables(0).Rows(ii).Item("SiteName").ToString
                        dr("sitetypeid") = "0"
                        dr("sitetype") = "--"
                        dr("Site_District") = "--"

                        dr("sitegps_e") = fs.Tables(0).Rows(ii).Item("GPS_E").ToString
                        dr("sitegps_n") = fs.Tables(0).Rows(ii).Item("GPS_N").ToString

                        dr("DetectionCycle") = fs.Tables(0).Rows(ii).Item("DetectionCycle").ToString
                        dr("ProtectionGrade") = fs.Tables(0).Rows(ii).Item("ProtectionGrade").ToString


                        dr("SerialNumber") = "--"
                        dr("ReportTypeName") = "已建档、未检测，报告未知"
                        dr("TestDate") = DBNull.Value
                        dr("ValidDate") = "" ''有效日期为年 不方便解析

                        dr("TestResult") = "--"
                        dr("TestPopedom") = "--"
                        dr("TestHead") = "--"
                        dr("TestNature") = "--"
                        dr("ReportStateName") = "--"

                        dt.Rows.Add(dr)

                    End If

                End If


            Next
            ' Binding happens only after every row is added; if an exception stops the loop first,
            ' the grid keeps its previous source.
            FLDQJC_BasicInformationDataGrid.ItemsSource = dt.DefaultView
            ' The total adds the four level counters, so units left at level 0 are not in it.
            TextBlock_All.Text = (k_都没有检测 + i2 + i3 + i4).ToString
            TextBlock_ThenExpire.Text = i2.ToString
            TextBlock_Warning.Text = i3.ToString
            TextBlock_NotExpire.Text = i4.ToString
            TextBlock_NotDetection.Text = k_都没有检测.ToString

            Dim dv As DataRowView = Nothing
            Dim ik As Integer
            ' Grid item ik is the dt row added at ii=ik, because each unit adds exactly one row
            ' and the view is not sorted until after this loop.
            For ik = 0 To ii - 1   ''注意2015 9 1 行 控件数组的属性 如果只有一个数组元素 和单一的控件内容 没有区分
                dv = CType(FLDQJC_BasicInformationDataGrid.Items(ik), DataRowView)
                ' BeginEdit and EndEdit wrap each change so it is committed to the row; the report
                ' state text is replaced by a colour name.
                dv.BeginEdit()
                ' Level 0 matches no case and keeps the original report state text.
                Select Case ILevels_sum(ik)
                    Case 1
                        dv.Item("ReportStateName") = "white"

                    Case 2
                        dv.Item("ReportStateName") = "red"
                    Case 3
                        dv.Item("ReportStateName") = "yellow"
                    Case 4
                        dv.Item("ReportStateName") = "green"

                End Select
                dv.EndEdit()
            Next

            ' Sorting comes after colouring so the index mapping above holds; rows with a NULL
            ' TestDate sort first in ascending order.
            dt.DefaultView.Sort = "testdate asc"
            If Not (progress Is Nothing) Then
                progress.Sstop()
            End If
            progress = Nothing
            ' The Integer is converted to text implicitly.
            TextBlock7.Text = i_sum
        Catch ex As Exception

            ' On any exception the progress window is stopped, the cursor is reset, and the
            ' message is shown with SoftWare_Name as the title.
            If Not (progress Is Nothing) Then
                progress.Sstop()
            End If
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Doubling each single quote keeps the value inside its SQL string literal; for example, ab'c
    ''' becomes ab''c, which the database reads back as ab'c. Nothing else in the text is changed,
    ''' so the % and _ characters keep their LIKE meaning.
    ''' </summary>
    Private Shared Function EscapeSqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

End Class
