Imports C1.WPF.C1Chart
Imports System.Windows.Input


Partial Public Class Page_FLDQJC_TestState
    Inherits System.Windows.Controls.Page


    ''' <summary>
    ''' Builds the site-level test-state table: it runs one unit/branch/site query per row of
    ''' History_Gone, merges the rows into ds1, then looks up each site's reports, files every row
    ''' into dt, counts it in one of the time counters and colours it by state. The result is bound
    ''' to FLDQJC_BasicInformationDataGrid and the summary text blocks. Any exception stops the
    ''' progress window, restores the arrow cursor and shows the message.
    ''' </summary>
    Private Sub site_tj()
        ' Held as Object, so the Start and Sstop calls on it are late-bound. It stays Nothing when
        ' no progress window is opened, and both the normal end and the Catch test for that before
        ' stopping it.
        Dim my_progress As Object = Nothing
        ' ds and dt are page fields and are replaced on every run. The grid ends up bound to this
        ' new dt, so rows from an earlier query never carry over.
        ds = New DataSet
        dt = New DataTable("t1")

        Try

            Dim textbox_DepartMentWhereAdd As String = ""
            Dim textbox_addressWhereAdd As String = ""
            Dim textbox_StrKeyWhereAdd As String = ""
            Dim textbox_StrInfor_TypeWhereAdd As String = ""
            ' Each filter fragment starts with " and " so it can be appended after the fixed WHERE
            ' clause. An empty fragment adds no condition. Single quotes are doubled by Replace
            ' before the text goes inside a LIKE literal.
            If TextBox_DepartMent.Text = "全部" Or TextBox_DepartMent.Text = "" Then
                textbox_DepartMentWhereAdd = ""
            Else
                textbox_DepartMentWhereAdd = " and  dbo.FLDQJC_UnitsFile_Branch.DepartmentName like '%" & Replace(TextBox_DepartMent.Text, "'", "''") & "%'"
            End If
            ' StrDetectionCycle is a page field, not a local, so it keeps the last cycle filter
            ' after this method returns. Any text other than "全部", including empty text, becomes a
            ' LIKE '%text%' condition on the site's detection cycle.
            If ComboBox_DetectionCycle.Text = "全部" Then
                StrDetectionCycle = ""
            Else
                StrDetectionCycle = " and  dbo.FLDQJC_UnitsFile_site.detectioncycle like '%" + Replace(Me.ComboBox_DetectionCycle.Text, "'", "''") + "%'"


            End If
            ' District and address combine: both empty or "全部" gives no filter; only an address
            ' gives a braddress LIKE; districts give an OR group of District LIKE tests, and an
            ' address adds an AND braddress LIKE after that group.
            If TextBox_District.Text = "全部" Or TextBox_District.Text = "" Then
                If TextBox_address.Text = "全部" Or TextBox_address.Text = "" Then
                    textbox_addressWhereAdd = ""
                Else
                    textbox_addressWhereAdd = " and dbo.FLDQJC_UnitsFile_Branch.braddress like '%" & Replace(TextBox_address.Text, "'", "''") & "%'"
                End If

            Else
                Dim arr1 As Object
                ' Several districts are entered separated by "、". UBound > 0 means at least two
                ' parts. A single district falls to the Else branch and becomes one LIKE condition
                ' without parentheses.
                arr1 = Split(Me.TextBox_District.Text, "、")
                If UBound(arr1) > 0 Then
                    ' Every part except the last is put in front of the existing text followed by
                    ' " or "; the last part is appended at the end. For "A、B、C" the pass at i=0
                    ' gives "A or ", i=1 gives "B or A or ", and i=2 gives "B or A or C". Each
                    ' letter here stands for a District LIKE '%…%' test.
                    For i = LBound(arr1) To UBound(arr1)
                        If i = UBound(arr1) Then
                            textbox_addressWhereAdd = textbox_addressWhereAdd + " dbo.FLDQJC_UnitsFile_Branch.District like '%" & Replace(arr1(i), "'", "''") & "%'"
                        Else
                            textbox_addressWhereAdd = "dbo.FLDQJC_UnitsFile_Branch.District like '%" & Replace(arr1(i), "'", "''") & "%'" + " or " + textbox_addressWhereAdd

                        End If
                    Next
                    If TextBox_address.Text = "全部" Or TextBox_address.Text = "" Then
                        ' The OR group is wrapped in parentheses so it binds as one term against
                        ' the AND conditions before it. Without them, one matching district would
                        ' satisfy the whole WHERE clause alone.
                        textbox_addressWhereAdd = " and (" + textbox_addressWhereAdd & ")"
                    Else
                        textbox_addressWhereAdd = " and (" + textbox_addressWhereAdd + ") and dbo.FLDQJC_UnitsFile_Branch.braddress like '%" & Replace(TextBox_address.Text, "'", "''") & "%'"
                    End If
                    arr1 = Nothing
                Else
                    If TextBox_address.Text = "全部" Or TextBox_address.Text = "" Then
                        textbox_addressWhereAdd = " and dbo.FLDQJC_UnitsFile_Branch.District like '%" & Replace(TextBox_District.Text, "'", "''") & "%'"
                    Else
                        textbox_addressWhereAdd = " and dbo.FLDQJC_UnitsFile_Branch.District like'%" & Replace(TextBox_District.Text, "'", "''") & _
                            "%' and dbo.FLDQJC_UnitsFile_Branch.braddress like '%" & Replace(TextBox_address.Text, "'", "''") & "%'"
                    End If

                End If

            End If





            '实现类型的选择
            Select Case TextBox_Category.Text
                ' The key search column follows TextBox_Category: unit name, branch name or site
                ' name. With any other category text the column name stays empty inside the key
                ' clause.
                Case "独立法人单位"
                    textbox_StrInfor_TypeWhereAdd = "dbo.FLDQJC_UnitsFile.unitname"
                Case "下属机构"
                    textbox_StrInfor_TypeWhereAdd = "dbo.FLDQJC_UnitsFile_branch.brname"
                Case "检测场所"
                    textbox_StrInfor_TypeWhereAdd = "dbo.FLDQJC_UnitsFile_Site.sitename"
            End Select

            '实现模糊查询
            If TextBox_Key.Text = "" Then
                ' An empty key still adds a LIKE '%%' test on the chosen column, which keeps the
                ' clause shape the same as when a key is given.
                textbox_StrKeyWhereAdd = " and " + textbox_StrInfor_TypeWhereAdd + " like '%%'"
            Else
                Dim arr As Object
                arr = Split(TextBox_Key.Text, "、")
                ' Keys separated by "、" are OR-ed together with the same prepend and append order
                ' as the district loop above. The group is then parenthesised and joined with "
                ' and ".
                If UBound(arr) > 0 Then
                    For i = LBound(arr) To UBound(arr)
                        If i = UBound(arr) Then
                            textbox_StrKeyWhereAdd = textbox_StrKeyWhereAdd + textbox_StrInfor_TypeWhereAdd & " like '%" & Replace(arr(i), "'", "''") & "%'"
                        Else
                            textbox_StrKeyWhereAdd = textbox_StrInfor_TypeWhereAdd & " like '%" & Replace(arr(i), "'", "''") & "%'" + " or " + textbox_StrKeyWhereAdd
                        End If
                    Next
                    textbox_StrKeyWhereAdd = " and (" + textbox_StrKeyWhereAdd + ")"
                    arr = Nothing
                Else
                    textbox_StrKeyWhereAdd = " and " + textbox_StrInfor_TypeWhereAdd & " like '%" & Replace(TextBox_Key.Text, "'", "''") & "%'"
                End If

            End If

            ' The end date is the reference day for the expiry tests below. It goes through CDate
            ' there, so text that cannot be read as a date raises an exception into the Catch.
            Dim StrEndDate As String = TextBox_EndDate.Text

            '实例化表结构
            Dim Column(42) As DataColumn
            Column(1) = New DataColumn("UnitID", Type.GetType("System.Guid"))
            Column(2) = New DataColumn("UnitName", Type.GetType("System.String"))
            Column(3) = New DataColumn("IndustryID", Type.GetType("System.Int32"))
            Column(4) = New DataColumn("Industry_Type", Type.GetType("System.String"))
            Column(5) = New DataColumn("District", Type.GetType("System.String"))
            Column(6) = New DataColumn("BrAddress", Type.GetType("System.String"))
            Column(7) = New DataColumn("GPS_N", Type.GetType("System.String"))
            Column(8) = New DataColumn("GPS_E", Type.GetType("System.String"))
            Column(9) = New DataColumn("ContactPerson", Type.GetType("System.String"))
            Column(10) = New DataColumn("ContactPerson_TEL", Type.GetType("System.String"))
            Column(11) = New DataColumn("ContactPerson_TEL1", Type.GetType("System.String"))
            Column(12) = New DataColumn("BranchID", Type.GetType("System.Guid"))
            Column(13) = New DataColumn("BrName", Type.GetType("System.String"))
            Column(14) = New DataColumn("BranchTypeID", Type.GetType("System.Int32"))
            Column(15) = New DataColumn("Branch_Type", Type.GetType("System.String"))
            Column(16) = New DataColumn("BrGPS_N", Type.GetType("System.String"))
            Column(17) = New DataColumn("BrGPS_E", Type.GetType("System.String"))
            Column(18) = New DataColumn("BrContactPerson", Type.GetType("System.String"))
            Column(19) = New DataColumn("BrContactPerson_TEL", Type.GetType("System.String"))
            Column(20) = New DataColumn("BrContactPerson_TEL1", Type.GetType("System.String"))
            Column(21) = New DataColumn("DepartmentID", Type.GetType("System.Guid"))
            Column(22) = New DataColumn("DepartmentName", Type.GetType("System.String"))
            Column(23) = New DataColumn("SiteID", Type.GetType("System.Guid"))
            Column(24) = New DataColumn("SiteName", Type.GetType("System.String"))
            Column(25) = New DataColumn("sitetypeid", Type.GetType("System.Int32"))
            Column(26) = New DataColumn("sitetype", Type.GetType("System.String"))

            Column(27) = New DataColumn("Site_District", Type.GetType("System.String"))
            Column(28) = New DataColumn("sitegps_n", Type.GetType("System.String"))
            Column(29) = New DataColumn("sitegps_e", Type.GetType("System.String"))
            Column(30) = New DataColumn("DetectionCycle", Type.GetType("System.String"))
            Column(31) = New DataColumn("ProtectionGrade", Type.GetType("System.String"))

            Column(32) = New DataColumn("SerialNumber", Type.GetType("System.String"))
            Column(33) = New DataColumn("ReportTypeName", Type.GetType("System.String"))
            Column(34) = New DataColumn("TestDate", Type.GetType("System.DateTime"))
            Column(35) = New DataColumn("ValidDate", Type.GetType("System.String"))
            Column(36) = New DataColumn("TestResult", Type.GetType("System.String"))
            Column(37) = New DataColumn("TestPopedom", Type.GetType("System.String"))
            Column(38) = New DataColumn("TestHead", Type.GetType("System.String"))
            Column(39) = New DataColumn("TestNature", Type.GetType("System.String"))
            Column(40) = New DataColumn("ReportStateName", Type.GetType("System.String"))
            Column(41) = New DataColumn("Province", Type.GetType("System.String"))
            Column(42) = New DataColumn("City", Type.GetType("System.String"))
            For i = 1 To 42
                dt.Columns.Add(Column(i))
            Next
            ''''''''报告信息操作''''''''
            Dim ds1 As DataSet = Nothing
            Dim msg_s As String = ""
            Dim result_s As Integer = 0
            Dim ds2 As DataSet = Nothing
            Dim msg_site As String = ""
            Dim result_site As Integer = 0
            Dim msg_report As String
            Dim result_report As Integer
            ''''''''场所信息操作''''''''
            Dim time1 As Integer = 0
            Dim time2 As Integer = 0
            Dim time3 As Integer = 0
            Dim time4 As Integer = 0
            Dim time5 As Integer = 0
            Dim time6 As Integer = 0
            Dim time7 As Integer = 0
            Dim no_time As Integer = 0
            Dim temp_text As String = TextBox_StateDate.Text
            Dim temp_text1 As String = TextBox_EndDate.Text
            Dim SQL_BasicInformation As String
            ' In test mode the units are restricted to UnitIDs that have a report with TestDate
            ' between TextBox_EndDate2 and TextBox_EndDate. That report table is read from a
            ' database whose name ends in LicenseNumber. Otherwise the units are restricted to the
            ' current LicenseNumber.
            If Page_FLDQJC_UnitsFile.Test_UnitFile = True Then
                SQL_BasicInformation = "SELECT dbo.FLDQJC_UnitsFile.UnitID,dbo.FLDQJC_UnitsFile.UnitName,dbo.FLDQJC_UnitsFile.IndustryID,dbo.FLDQJC_UnitsFile.Industry_Type, " & _
                 "dbo.FLDQJC_UnitsFile.District, dbo.FLDQJC_UnitsFile.Address, dbo.FLDQJC_UnitsFile.GPS_E,dbo.FLDQJC_UnitsFile.GPS_N, dbo.FLDQJC_UnitsFile" & _
                 ".ContactPerson,dbo.FLDQJC_UnitsFile.ContactPerson_TEL,dbo.FLDQJC_UnitsFile.ContactPerson_TEL1, dbo.FLDQJC_UnitsFile_Branch.BranchID,dbo.FL" & _
                 "DQJC_UnitsFile_Branch.BrName,dbo.FLDQJC_UnitsFile_Branch.BranchTypeID,dbo.FLDQJC_UnitsFile_Branch.Branch_Type, dbo.FLDQJC_UnitsFile_Bran" & _
                 "ch.BrGPS_E,dbo.FLDQJC_UnitsFile_Branch.BrGPS_N,dbo.FLDQJC_UnitsFile_Branch.BrContactPerson,dbo.FLDQJC_UnitsFile_Branch.BrContactPerson_T" & _
                 "EL, dbo.FLDQJC_UnitsFile_Branch.BrContactPerson_TEL1,dbo.FLDQJC_UnitsFile_Branch.BrContactPerson_TEL AS Expr1,dbo.FLDQJC_UnitsFile_Bran" & _
                 "ch.BrContactPerson_TEL1 AS Expr2,dbo.FLDQJC_UnitsFile_Branch.District AS Br_District, dbo.FLDQJC_UnitsFile_Branch.BrAddress,dbo.FLDQJC_Unit" & _
                 "sFile_Branch.DepartmentID,dbo.FLDQJC_UnitsFile_Branch.DepartmentName,dbo.FLDQJC_UnitsFile_Site.SiteID, dbo.FLDQJC_UnitsFile_Site.SiteName" & _
                 ",dbo.FLDQJC_UnitsFile_Site.SiteTypeID,dbo.FLDQJC_UnitsFile_Site.SiteType,dbo.FLDQJC_UnitsFile_Site.District AS Site_District,dbo.FLDQJC_Un" & _
                 "itsFile_Site.SiteGPS_N, dbo.FLDQJC_UnitsFile_Site.SiteGPS_E,dbo.FLDQJC_UnitsFile_Site.DetectionCycle,dbo.FLDQJC_UnitsFile_Site.ProtectionG" & _
                 "rade,dbo.FLDQJC_UnitsFile_Site.SiteIsClosing, dbo.FLDQJC_UnitsFile_Branch.BrISClosing,dbo.FLDQJC_UnitsFile.ISClosing,dbo.FLDQJC_UnitsFile." & _
                 "TestMark,dbo.FLDQJC_UnitsFile_Branch.TestMark AS Expr3,dbo.FLDQJC_UnitsFile_Site.TestMark AS Expr4 , " & _
                 "dbo.FLDQJC_UnitsFile.Province, dbo.FLDQJC_UnitsFile.City  FROM  dbo.FLDQJC_UnitsFile_Site " & _
             "RIGHT OUTER JOIN  dbo.FLDQJC_UnitsFile_Branch ON dbo.FLDQJC_UnitsFile_Site.BranchID = dbo.FLDQJC_UnitsFile_Branch.BranchID " & _
             "RIGHT OUTER JOIN dbo.FLDQJC_UnitsFile ON dbo.FLDQJC_UnitsFile_Branch.UnitID = dbo.FLDQJC_UnitsFile.UnitID " & _
             "WHERE  (NOT (dbo.FLDQJC_UnitsFile_Site.SiteIsClosing = 'true'))  AND " & _
             "(dbo.FLDQJC_UnitsFile.TestMark IS NULL OR dbo.FLDQJC_UnitsFile.TestMark = '1') AND (dbo.FLDQJC_UnitsFile_Site.TestMark IS NULL OR dbo.FLDQJC_UnitsFile_Site.TestMark = '1' OR  " & _
             "dbo.FLDQJC_UnitsFile_Site.TestMark = '0') AND (dbo.FLDQJC_UnitsFile_Branch.TestMark IS NULL OR dbo.FLDQJC_UnitsFile_Branch.TestMark = '1') " & StrDetectionCycle & textbox_DepartMentWhereAdd & textbox_addressWhereAdd & textbox_StrKeyWhereAdd & _
             " and dbo.FLDQJC_UnitsFile.UnitID in(SELECT DISTINCT UnitID FROM      FLGLDB_210000_" & LicenseNumber & _
             ".dbo.FLDQJC_BasicInformation where TestDate>='" & Replace(TextBox_EndDate2.Text, "'", "''") & "' and TestDate<='" & Replace(TextBox_EndDate.Text, "'", "''") & "')    " & _
                 " ORDER BY dbo.FLDQJC_UnitsFile.UnitName "

            Else
                ' Same select, joins and filters as the test-mode query. Only the final
                ' restriction differs, matching the unit's LicenseNumber directly. The right outer
                ' joins keep units and branches that have no site, and those rows arrive with a
                ' null SiteID.
                SQL_BasicInformation = "SELECT dbo.FLDQJC_UnitsFile.UnitID,dbo.FLDQJC_UnitsFile.UnitName,dbo.FLDQJC_UnitsFile.IndustryID,dbo.FLDQJC_UnitsFile.Industry_Type, " & _
                 "dbo.FLDQJC_UnitsFile.District, dbo.FLDQJC_UnitsFile.Address, dbo.FLDQJC_UnitsFile.GPS_E,dbo.FLDQJC_UnitsFile.GPS_N, dbo.FLDQJC_UnitsFile" & _
                 ".ContactPerson,dbo.FLDQJC_UnitsFile.ContactPerson_TEL,dbo.FLDQJC_UnitsFile.ContactPerson_TEL1, dbo.FLDQJC_UnitsFile_Branch.BranchID,dbo.FL" & _
                 "DQJC_UnitsFile_Branch.BrName,dbo.FLDQJC_UnitsFile_Branch.BranchTypeID,dbo.FLDQJC_UnitsFile_Branch.Branch_Type, dbo.FLDQJC_UnitsFile_Bran" & _
                 "ch.BrGPS_E,dbo.FLDQJC_UnitsFile_Branch.BrGPS_N,dbo.FLDQJC_UnitsFile_Branch.BrContactPerson,dbo.FLDQJC_UnitsFile_Branch.BrContactPerson_T" & _
                 "EL, dbo.FLDQJC_UnitsFile_Branch.BrContactPerson_TEL1,dbo.FLDQJC_UnitsFile_Branch.BrContactPerson_TEL AS Expr1,dbo.FLDQJC_UnitsFile_Bran" & _
                 "ch.BrContactPerson_TEL1 AS Expr2,dbo.FLDQJC_UnitsFile_Branch.District AS Br_District, dbo.FLDQJC_UnitsFile_Branch.BrAddress,dbo.FLDQJC_Unit" & _
                 "sFile_Branch.DepartmentID,dbo.FLDQJC_UnitsFile_Branch.DepartmentName,dbo.FLDQJC_UnitsFile_Site.SiteID, dbo.FLDQJC_UnitsFile_Site.SiteName" & _
                 ",dbo.FLDQJC_UnitsFile_Site.SiteTypeID,dbo.FLDQJC_UnitsFile_Site.SiteType,dbo.FLDQJC_UnitsFile_Site.District AS Site_District,dbo.FLDQJC_Un" & _
                 "itsFile_Site.SiteGPS_N, dbo.FLDQJC_UnitsFile_Site.SiteGPS_E,dbo.FLDQJC_UnitsFile_Site.DetectionCycle,dbo.FLDQJC_UnitsFile_Site.ProtectionG" & _
                 "rade,dbo.FLDQJC_UnitsFile_Site.SiteIsClosing, dbo.FLDQJC_UnitsFile_Branch.BrISClosing,dbo.FLDQJC_UnitsFile.ISClosing,dbo.FLDQJC_UnitsFile." & _
                 "TestMark,dbo.FLDQJC_UnitsFile_Branch.TestMark AS Expr3,dbo.FLDQJC_UnitsFile_Site.TestMark AS Expr4 , " & _
                 "dbo.FLDQJC_UnitsFile.Province, dbo.FLDQJC_UnitsFile.City  FROM  dbo.FLDQJC_UnitsFile_Site " & _
             "RIGHT OUTER JOIN  dbo.FLDQJC_UnitsFile_Branch ON dbo.FLDQJC_UnitsFile_Site.BranchID = dbo.FLDQJC_UnitsFile_Branch.BranchID " & _
             "RIGHT OUTER JOIN dbo.FLDQJC_UnitsFile ON dbo.FLDQJC_UnitsFile_Branch.UnitID = dbo.FLDQJC_UnitsFile.UnitID " & _
             "WHERE  (NOT (dbo.FLDQJC_UnitsFile_Site.SiteIsClosing = 'true'))  AND " & _
             "(dbo.FLDQJC_UnitsFile.TestMark IS NULL OR dbo.FLDQJC_UnitsFile.TestMark = '1') AND (dbo.FLDQJC_UnitsFile_Site.TestMark IS NULL OR dbo.FLDQJC_UnitsFile_Site.TestMark = '1' OR  " & _
             "dbo.FLDQJC_UnitsFile_Site.TestMark = '0') AND (dbo.FLDQJC_UnitsFile_Branch.TestMark IS NULL OR dbo.FLDQJC_UnitsFile_Branch.TestMark = '1') " & StrDetectionCycle & textbox_DepartMentWhereAdd & textbox_addressWhereAdd & textbox_StrKeyWhereAdd & _
             " and (  (dbo.FLDQJC_UnitsFile.LicenseNumber='" & LicenseNumber & "') )  " & _
             "ORDER BY dbo.FLDQJC_UnitsFile.UnitName "
            End If


            ' The History_Gone rows supply the Province, City and District passed to each units
            ' query. result_s is read below as that row count. If the table is empty, Rows(0)
            ' raises and the Catch reports the error.
            Dim SQL_UnitFile As String = "SELECT * FROM History_Gone"
            Dim ds3 As DataSet = the_svc.EXE_SQL_CAL("", SQL_UnitFile, msg_s, result_s, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            ' The first region's result becomes ds1. Later regions reuse the same SQL, so their
            ' rows have the same column layout and can be appended by ItemArray.
            ds1 = the_svc.EXE_SQL_UnitsFile("", SQL_BasicInformation, msg_report, result_report, sp, False, True, Nothing, ds3.Tables(0).Rows(0)("Province").ToString(), ds3.Tables(0).Rows(0)("City").ToString(), ds3.Tables(0).Rows(0)("District").ToString(), sp1, True)

            Dim ds4 As DataSet
            ' Regions 1 to result_s-1 are queried one by one, and their rows are added to ds1's
            ' first table. With a single region this loop is skipped and ds1 holds only the first
            ' result.
            If result_s >= 2 Then
                For i = 1 To result_s - 1
                    ds4 = the_svc.EXE_SQL_UnitsFile("", SQL_BasicInformation, msg_report, result_report, sp, False, True, Nothing, ds3.Tables(0).Rows(i)("Province").ToString(), ds3.Tables(0).Rows(i)("City").ToString(), ds3.Tables(0).Rows(i)("District").ToString(), sp1, True)
                    For Each row1 As DataRow In ds4.Tables(0).Rows
                        ds1.Tables(0).Rows.Add(row1.ItemArray)
                    Next
                Next
            End If

            ' The progress window's maximum is the last row index, Rows.Count - 1. The shared
            ' Class_Progress_ShowPercent.time field is set to the current index on every pass of
            ' the loop below.
            If result_s > 0 Then
                my_progress = New Class_Progress_ShowPercent("加载进度", "正在统计分析，请稍后...", ds1.Tables(0).Rows.Count - 1)
                my_progress.Start()
            End If
            ' a has Rows.Count + 1 elements and holds each row's state code: 1 white, 2 red, 3
            ' yellow, 4 green. A row whose code stays 0 keeps its ReportStateName text in the
            ' colouring loop.
            Dim a(ds1.Tables(0).Rows.Count) As Integer
            Dim j As Integer = 0
            For time2 = 0 To ds1.Tables(0).Rows.Count - 1
                Class_Progress_ShowPercent.time = time2
                ' A null siteid comes from the outer joins: the unit or branch has no site record.
                ' Such a row is counted in time1, and the site fields are filled with "--". The
                ' branch GPS is used for the site coordinates.
                If IsDBNull(ds1.Tables(0).Rows(time2)("siteid")) Then
                    a(time2) = 1
                    time1 = time1 + 1
                    Dim dr As DataRow
                    dr = dt.NewRow()
                    dr("UnitID") = ds1.Tables(0).Rows(time2)("UnitID").ToString()
                    dr("UnitName") = ds1.Tables(0).Rows(time2)("UnitName").ToString()
                    dr("IndustryID") = ds1.Tables(0).Rows(time2)("IndustryID").ToString()
                    dr("Industry_Type") = ds1.Tables(0).Rows(time2)("Industry_Type").ToString()
                    dr("Province") = ds1.Tables(0).Rows(time2)("Province").ToString()
                    dr("City") = ds1.Tables(0).Rows(time2)("City").ToString()
                    dr("District") = ds1.Tables(0).Rows(time2)("District").ToString()
                    dr("GPS_N") = ds1.Tables(0).Rows(time2)("GPS_N").ToString()
                    dr("GPS_E") = ds1.Tables(0).Rows(time2)("GPS_E").ToString()
                    dr("ContactPerson") = ds1.Tables(0).Rows(time2)("ContactPerson").ToString()
                    dr("ContactPerson_TEL") = ds1.Tables(0).Rows(time2)("ContactPerson_TEL").ToString()
                    dr("ContactPerson_TEL1") = ds1.Tables(0).Rows(time2)("ContactPerson_TEL1").ToString()
                    dr("BranchID") = ds1.Tables(0).Rows(time2)("BranchID").ToString()
                    dr("BrName") = ds1.Tables(0).Rows(time2)("BrName").ToString()
                    dr("BrAddress") = ds1.Tables(0).Rows(time2)("BrAddress").ToString()
                    dr("BranchTypeID") = ds1.Tables(0).Rows(time2)("BranchTypeID").ToString()
                    dr("Branch_Type") = ds1.Tables(0).Rows(time2)("Branch_Type").ToString()
                    dr("BrGPS_N") = ds1.Tables(0).Rows(time2)("BrGPS_N").ToString()
                    dr("BrGPS_E") = ds1.Tables(0).Rows(time2)("BrGPS_E").ToString()
                    dr("BrContactPerson") = ds1.Tables(0).Rows(time2)("BrContactPerson").ToString()
                    dr("BrContactPerson_TEL") = ds1.Tables(0).Rows(time2)("BrContactPerson_TEL").ToString()
                    dr("BrContactPerson_TEL1") = ds1.Tables(0).Rows(time2)("BrContactPerson_TEL1").ToString()
                    ' A missing DepartmentID is written as DBNull, not as the text of a null
                    ' value, because the column is typed Guid.
                    If IsDBNull(ds1.Tables(0).Rows(time2)("DepartmentID")) Then
                        dr("DepartmentID") = DBNull.Value
                    Else
                        dr("DepartmentID") = ds1.Tables(0).Rows(time2)("DepartmentID").ToString()
                    End If
                    dr("DepartmentName") = ds1.Tables(0).Rows(time2)("DepartmentName").ToString()
                    dr("SiteName") = "--"
                    dr("sitetypeid") = "0"
                    dr("sitetype") = "--"

                    dr("Site_District") = "--"
                    dr("sitegps_e") = ds1.Tables(0).Rows(time2)("BrGPS_E").ToString()
                    dr("sitegps_n") = ds1.Tables(0).Rows(time2)("BrGPS_N").ToString()
                    dr("DetectionCycle") = "--"
                    dr("ProtectionGrade") = "--"

                    dr("SerialNumber") = "--"
                    dr("ReportTypeName") = "场所未建档，报告未知"
                    dr("TestDate") = DBNull.Value
                    dr("ValidDate") = ""
                    dr("TestResult") = "--"
                    dr("TestPopedom") = "--"
                    dr("TestHead") = "--"
                    dr("TestNature") = "--"
                    dr("ReportStateName") = "--"
                    dt.Rows.Add(dr)
                Else

                    ' This lists the site's reports for the current year with testmark > 0 and
                    ' global_sql applied, newest first. A message other than "执行成功！" shows the
                    ' reason and leaves the method before anything is bound to the grid.
                    ds2 = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_BasicInformation where DetectionUnit_Code='" & DetectionUnit_Code & "' and siteid='" & ds1.Tables(0).Rows(time2)("siteID").ToString() & "'and testmark>0 and year(testdate)='" & Year(Now) & "' " & global_sql & " order by testdate desc", msg_site, result_site, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If msg_site <> "执行成功！" Then
                        MsgBox("在组合查询中出现错误，错误原因：" & vbCr & msg_site.ToString, MsgBoxStyle.Exclamation, SoftWare_Name)
                        Exit Sub
                    End If
                    ' time4 is taken from this current-year query, before TextBox_Categoryx can
                    ' replace ds2. A site can therefore count as not detected this year yet still
                    ' get a report row from the "全部" query.
                    If result_site = 0 Then
                        time4 = time4 + 1
                    End If

                    ' The category re-query replaces ds2 and result_site: "全部" takes all years
                    ' newest first, and "一次检测" takes this year oldest first, so row 0 is the
                    ' earliest report. Any other text keeps the current-year, newest-first result.
                    Select Case TextBox_Categoryx.Text
                        Case "全部"
                            ds2 = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_BasicInformation where DetectionUnit_Code='" & DetectionUnit_Code & "' and siteid='" & ds1.Tables(0).Rows(time2)("siteid").ToString() & "'and testmark>0  " & global_sql & " order by testdate desc", msg_site, result_site, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        Case "一次检测"
                            ds2 = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_BasicInformation where DetectionUnit_Code='" & DetectionUnit_Code & "' and siteid='" & ds1.Tables(0).Rows(time2)("siteid").ToString() & "'and testmark>0 and year(testdate)='" & Year(Now) & "' " & global_sql & " order by testdate asc", msg_site, result_site, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        Case "二次检测"
                            ds2 = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_BasicInformation where DetectionUnit_Code='" & DetectionUnit_Code & "' and siteid='" & ds1.Tables(0).Rows(time2)("siteid").ToString() & "'and testmark>0 and year(testdate)='" & Year(Now) & "' " & global_sql & " order by testdate desc", msg_site, result_site, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                            ' "二次检测" needs at least two reports this year. With 3 reports
                            ' result_site becomes 1 and row 0 is the newest. With 1 report it
                            ' becomes 0, so the site goes to the untested branch.
                            If result_site >= 2 Then
                                result_site = 1
                            Else
                                result_site = 0
                            End If
                    End Select

                    '进行时间调用 相关数值
                    Dim CA As Integer = 0


                    ' Only row 0 of ds2 decides the state. A serial number shorter than 7
                    ' characters, or an empty test date, counts the site as untested (white,
                    ' time3).
                    If result_site > 0 Then
                        If ds2.Tables(0).Rows(0)("SerialNumber").ToString.Length < 7 Then
                            a(time2) = 1
                            time3 = time3 + 1

                            If CA = 1 Then
                            End If
                            If CA = 0 Then
                                CA = 1
                            End If

                        Else

                            If IsDBNull(ds2.Tables(0).Rows(0)("testDate")) Then
                                a(time2) = 1
                                time3 = time3 + 1

                                If CA = 1 Then
                                End If
                                If CA = 0 Then
                                    CA = 1
                                End If
                            ElseIf IsDate(ds2.Tables(0).Rows(0)("testDate")) Then
                                If Not IsDate(ds2.Tables(0).Rows(0)("ValidDate")) Or IsDBNull(ds2.Tables(0).Rows(0)("ValidDate")) Then
                                    time5 = time5 + 1
                                    If CA = 1 Then
                                    End If
                                    If CA = 0 Then
                                        CA = 1
                                    End If

                                    a(time2) = 2

                                Else
                                    ' When the end date is later than ValidDate, the report has
                                    ' expired and the row goes red in time5.
                                    If CDate(StrEndDate) > CDate(ds2.Tables(0).Rows(0)("ValidDate").ToString) Then
                                        time5 = time5 + 1
                                        If CA = 1 Then
                                        End If
                                        If CA = 0 Then
                                            CA = 1
                                        End If
                                        a(time2) = 2
                                    Else
                                        If CA = 1 Then
                                        End If
                                        If CA = 0 Then
                                            CA = 1
                                        End If
                                        Trace.Write("第" & time2.ToString & "次循环（共" & time2.ToString & "次循环）：" & time6.ToString & vbCr)
                                        ' A still-valid report turns yellow in time7 if the end
                                        ' date plus TextBox_TimeLimits days reaches past
                                        ' ValidDate; otherwise it is green in time6. With a limit
                                        ' of 30, a ValidDate 20 days after the end date is yellow,
                                        ' and one 40 days after is green.
                                        If DateAdd(DateInterval.Day, CDbl(TextBox_TimeLimits.Text), CDate(StrEndDate)) > ds2.Tables(0).Rows(0)("ValidDate").ToString Then

                                            time7 = time7 + 1
                                            If CA = 1 Then
                                            End If
                                            If CA = 0 Then
                                                CA = 1
                                            End If
                                            a(time2) = 3
                                        Else
                                            a(time2) = 4
                                            time6 = time6 + 1


                                        End If
                                    End If
                                End If
                            End If
                        End If
                        ' A report row takes its unit, branch, site and test fields from the
                        ' chosen report. BrAddress takes the site address, while the site
                        ' coordinates and detection cycle come from the ds1 row.
                        Dim Newrow As DataRow
                        Newrow = dt.NewRow()
                        Newrow("UnitID") = ds2.Tables(0).Rows(0)("UnitID").ToString()
                        Newrow("BranchID") = ds2.Tables(0).Rows(0)("BranchID").ToString()
                        Newrow("SiteID") = ds2.Tables(0).Rows(0)("SiteID").ToString()
                        Newrow("SerialNumber") = ds2.Tables(0).Rows(0)("SerialNumber").ToString()
                        Newrow("UnitName") = ds2.Tables(0).Rows(0)("UnitName").ToString()
                        Newrow("Province") = ds2.Tables(0).Rows(0)("Province").ToString()
                        Newrow("City") = ds2.Tables(0).Rows(0)("City").ToString()
                        Newrow("District") = ds2.Tables(0).Rows(0)("District").ToString()
                        Newrow("BrName") = ds2.Tables(0).Rows(0)("BranchName").ToString()
                        Newrow("SiteName") = ds2.Tables(0).Rows(0)("SiteName").ToString()
                        Newrow("ReportTypeName") = ds2.Tables(0).Rows(0)("ReportTypeName").ToString()
                        Newrow("Industry_Type") = ds2.Tables(0).Rows(0)("Industry_Type").ToString()
                        ' TestDate stays DBNull when the report has none, because the column is
                        ' typed DateTime and cannot take an empty string.
                        If Not IsDBNull(ds2.Tables(0).Rows(0)("TestDate")) Then
                            Newrow("TestDate") = ds2.Tables(0).Rows(0)("TestDate").ToString()
                        End If

                        Newrow("ValidDate") = ds2.Tables(0).Rows(0)("ValidDate").ToString()
                        Newrow("TestResult") = ds2.Tables(0).Rows(0)("TestResult").ToString()
                        Newrow("BrContactPerson") = ds2.Tables(0).Rows(0)("BrContactPerson").ToString()
                        Newrow("BrContactPerson_TEL") = ds2.Tables(0).Rows(0)("BrContactPerson_TEL").ToString()
                        Newrow("BrAddress") = ds2.Tables(0).Rows(0)("siteAddress").ToString()
                        Newrow("TestPopedom") = ds2.Tables(0).Rows(0)("TestPopedom").ToString()
                        Newrow("TestHead") = ds2.Tables(0).Rows(0)("TestHead").ToString()
                        Newrow("TestNature") = ds2.Tables(0).Rows(0)("TestNature").ToString()
                        Newrow("ReportStateName") = ds2.Tables(0).Rows(0)("ReportStateName").ToString()

                        Newrow("sitegps_e") = ds1.Tables(0).Rows(time2)("sitegps_e").ToString()
                        Newrow("sitegps_n") = ds1.Tables(0).Rows(time2)("sitegps_n").ToString()
                        If IsDBNull(ds1.Tables(0).Rows(time2)("DetectionCycle")) Then
                            Newrow("DetectionCycle") = "--"
                        Else
                            Newrow("DetectionCycle") = ds1.Tables(0).Rows(time2)("DetectionCycle").ToString()
                        End If
                        dt.Rows.Add(Newrow)
                    Else
                        ' A site with no qualifying report is white and counted in time3. Its row
                        ' is built from the ds1 record and marked "已建档、未检测".
                        a(time2) = 1
                        time3 = time3 + 1
                        Dim Newrow As DataRow
                        Newrow = dt.NewRow()
                        Newrow("UnitID") = ds1.Tables(0).Rows(time2)("UnitID").ToString()
                        Newrow("UnitName") = ds1.Tables(0).Rows(time2)("UnitName").ToString()
                        Newrow("SiteID") = ds1.Tables(0).Rows(time2)("SiteID").ToString()
                        Newrow("IndustryID") = ds1.Tables(0).Rows(time2)("IndustryID").ToString()
                        Newrow("Industry_Type") = ds1.Tables(0).Rows(time2)("Industry_Type").ToString()
                        Newrow("Province") = ds1.Tables(0).Rows(time2)("Province").ToString()
                        Newrow("City") = ds1.Tables(0).Rows(time2)("City").ToString()
                        Newrow("District") = ds1.Tables(0).Rows(time2)("District").ToString()
                        Newrow("GPS_N") = ds1.Tables(0).Rows(time2)("GPS_N").ToString()
                        Newrow("GPS_E") = ds1.Tables(0).Rows(time2)("GPS_E").ToString()
                        Newrow("ContactPerson") = ds1.Tables(0).Rows(time2)("ContactPerson").ToString()
                        Newrow("ContactPerson_TEL") = ds1.Tables(0).Rows(time2)("ContactPerson_TEL").ToString()
                        Newrow("ContactPerson_TEL1") = ds1.Tables(0).Rows(time2)("ContactPerson_TEL1").ToString()
                        Newrow("BranchID") = ds1.Tables(0).Rows(time2)("BranchID").ToString()
                        Newrow("BrName") = ds1.Tables(0).Rows(time2)("BrName").ToString()
                        Newrow("BrAddress") = ds1.Tables(0).Rows(time2)("BrAddress").ToString()
                        Newrow("BranchTypeID") = ds1.Tables(0).Rows(time2)("BranchTypeID").ToString()
                        Newrow("Branch_Type") = ds1.Tables(0).Rows(time2)("Branch_Type").ToString()
                        Newrow("BrGPS_N") = ds1.Tables(0).Rows(time2)("BrGPS_N").ToString()
                        Newrow("BrGPS_E") = ds1.Tables(0).Rows(time2)("BrGPS_E").ToString()
                        Newrow("BrContactPerson") = ds1.Tables(0).Rows(time2)("BrContactPerson").ToString()
                        Newrow("BrContactPerson_TEL") = ds1.Tables(0).Rows(time2)("BrContactPerson_TEL").ToString()
                        Newrow("BrContactPerson_TEL1") = ds1.Tables(0).Rows(time2)("BrContactPerson_TEL1").ToString()
                        If IsDBNull(ds1.Tables(0).Rows(time2)("DepartmentID")) Then
                            Newrow("DepartmentID") = DBNull.Value
                        Else
                            Newrow("DepartmentID") = ds1.Tables(0).Rows(time2)("DepartmentID").ToString()
                        End If

                        Newrow("DepartmentName") = ds1.Tables(0).Rows(time2)("DepartmentName").ToString()
                        Newrow("SiteName") = ds1.Tables(0).Rows(time2)("SiteName").ToString()
                        Newrow("sitetypeid") = "0"
                        Newrow("sitetype") = "--"

                        Newrow("Site_District") = "--"
                        Newrow("sitegps_e") = ds1.Tables(0).Rows(time2)("SiteGPS_E").ToString()
                        Newrow("sitegps_n") = ds1.Tables(0).Rows(time2)("SiteGPS_N").ToString()
                        Newrow("DetectionCycle") = ds1.Tables(0).Rows(time2)("DetectionCycle").ToString()
                        Newrow("ProtectionGrade") = ds1.Tables(0).Rows(time2)("ProtectionGrade").ToString()

                        Newrow("SerialNumber") = "--"
                        Newrow("ReportTypeName") = "已建档、未检测，报告未知"
                        Newrow("TestDate") = DBNull.Value
                        Newrow("ValidDate") = ""
                        Newrow("TestResult") = "--"
                        Newrow("TestPopedom") = "--"
                        Newrow("TestHead") = "--"
                        Newrow("TestNature") = "--"
                        Newrow("ReportStateName") = "--"

                        dt.Rows.Add(Newrow)
                    End If
                End If
            Next


            '绑定数据
            FLDQJC_BasicInformationDataGrid.ItemsSource = dt.DefaultView
            ' All is the sum of the five state counters. TextBlock9 adds the untested sites and
            ' the rows without a site.
            TextBlock_All.Text = (time3 + time5 + time7 + time6 + time1).ToString()
            TextBlock_ThenExpire.Text = time5.ToString()
            TextBlock_Warning.Text = time7.ToString()
            TextBlock_NotExpire.Text = time6.ToString()
            TextBlock9.Text = (time3 + time1).ToString()
            TextBlock_NotDetection.Text = time4.ToString()
            Dim dtv As DataRowView = Nothing
            ' After the For loop time2 equals Rows.Count. With 5 rows it is 5, so all_lines is 5
            ' and the colouring loop visits indexes 0 to 4.
            all_lines = time2
            ' Grid item zy is matched to a(zy) by position, which holds because dt's rows are
            ' still in insertion order. ReportStateName is overwritten with a colour name.
            For zy = 0 To time2 - 1
                dtv = FLDQJC_BasicInformationDataGrid.Items(zy)
                dtv.BeginEdit()
                Select Case a(zy)
                    Case 1
                        dtv.Item("ReportStateName") = "white"
                    Case 2
                        dtv.Item("ReportStateName") = "red"
                    Case 3
                        dtv.Item("ReportStateName") = "yellow"

                    Case 4
                        dtv.Item("ReportStateName") = "green"
                End Select
                dtv.EndEdit()
            Next
            ' The sort is applied only after colouring. Sorting earlier would reorder the grid
            ' items, and a(zy) would then colour the wrong rows.
            dt.DefaultView.Sort = "testdate asc"

            ' The progress window is closed on the normal path here and in the Catch, so a failure
            ' does not leave it open.
            If Not my_progress Is Nothing Then
                my_progress.Sstop()
            End If
            my_progress = Nothing
            TextBlock7.Text = no_time
        Catch ex As Exception
            ' my_progress is declared as Object, so it is cast to Class_Progress_ShowPercent
            ' before calling Sstop.
            If Not my_progress Is Nothing Then
                CType(my_progress, Class_Progress_ShowPercent).Sstop()
            End If
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub
End Class
