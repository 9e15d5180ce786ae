Imports System.Windows.Threading
Imports System.Windows.Input

Imports System.Windows.Media.Animation
Imports System.Windows.Media.Effects

Imports System.Data.OleDb


Imports C1.WPF.FlexGrid


Partial Public Class Page_FLDQJC_TestState
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Rebuilds the page's statistics grid from the filter controls. It turns the department,
    ''' detection-cycle, district, address, category and keyword controls into " and ..." SQL
    ''' fragments. It runs one query that returns a single row per unit, copies each result into a
    ''' fresh table with a fixed column set, binds that table to the grid, fills the counter text
    ''' blocks, and writes a colour name into each row's ReportStateName.
    ''' </summary>
    Private Sub sf_tj()
        ' pp is typed Object, so Start and Sstop are resolved at run time. It is declared outside
        ' the Try so the Catch can close the progress window when something fails.
        Dim pp As Object = Nothing
        ' ds and dt are page-level fields; each run replaces them, so no rows from an earlier run
        ' survive into the new grid.
        ds = New DataSet
        dt = New DataTable("t1")
        Try
            Dim dr As DataRow

            Dim strwhare As String
            Dim strwhare_Site As String
            Dim strwhare_key As String
            Dim strsql As String
            Dim WhereClause_Key As String

            strwhare = ""
            strwhare_Site = ""
            strwhare_key = ""
            WhereClause_Key = ""

            ' Choosing 全部 blanks the textbox itself, so the control reads empty afterwards and
            ' both states mean "no department filter".
            If TextBox_DepartMent.Text = "全部" Then
                TextBox_DepartMent.Text = ""
            End If
            If TextBox_DepartMent.Text = "" Then
                strwhare = ""
            Else
                ' Department is an exact match. Doubling each single quote keeps a name that
                ' contains an apostrophe inside the SQL literal.
                strwhare = "and  DepartmentName='" & Replace(TextBox_DepartMent.Text, "'", "''") & "'"
            End If

            '探测周期
            If ComboBox_DetectionCycle.Text = "全部" Then
                ' StrDetectionCycle is a page-level field rather than a local, so the fragment
                ' built here stays set after the method returns. A non-全部 cycle is matched as a
                ' substring with LIKE.
                StrDetectionCycle = ""
            Else
                StrDetectionCycle = " and  dbo.FLDQJC_UnitsFile_site.detectioncycle like '%" & Replace(ComboBox_DetectionCycle.Text, "'", "''") & "%'"
            End If

            ' As with department, 全部 is written back into the district box as empty text before
            ' the district filter is built.
            If TextBox_District.Text = "全部" Then
                TextBox_District.Text = ""
            End If
            If TextBox_District.Text = "" Then
                ' With no district chosen, the site filter can only be an address substring match,
                ' or nothing when the address is empty or 全部.
                If TextBox_address.Text = "全部" Or TextBox_address.Text = "" Then
                    strwhare_Site = ""
                Else
                    strwhare_Site = " and braddress like '%" & Replace(TextBox_address.Text, "'", "''") & "%'"
                End If
            Else
                Dim mm As Object
                ' Districts are separated by the 、 character. One name gives a single-element
                ' array (UBound 0); two or more names take the OR-list branch below.
                mm = Split(TextBox_District.Text, "、")
                If UBound(mm) > 0 Then

                    For X As Integer = LBound(mm) To UBound(mm)
                        If X = UBound(mm) Then
                            strwhare_Site = strwhare_Site & " District like " & "'%" & Replace(mm(X), "'", "''") & "%'"
                        Else
                            strwhare_Site = "District like " & "'%" & Replace(mm(X), "'", "''") & "%'" & " or " & strwhare_Site
                        End If

                    Next
                    If TextBox_address.Text = "全部" Or TextBox_address.Text = "" Then
                        strwhare_Site = " and (" & strwhare_Site & ")"
                    Else
                        ' The address filter is ANDed outside the parentheses, so it narrows the
                        ' result of the whole district OR-list.
                        strwhare_Site = " and (" & strwhare_Site & ")" & " and braddress like '%" & Replace(TextBox_address.Text, "'", "''") & "%'"
                    End If
                    mm = vbNullString
                Else
                    ' A single district is matched exactly with =, while several districts are
                    ' each matched as substrings with LIKE.
                    If TextBox_address.Text = "全部" Or TextBox_address.Text = "" Then
                        strwhare_Site = " and District='" & Replace(TextBox_District.Text, "'", "''") & "'"
                    Else
                        strwhare_Site = " and District='" & Replace(TextBox_District.Text, "'", "''") & "'" & " and braddress like '%" & Replace(TextBox_address.Text, "'", "''") & "%'"
                    End If

                End If
            End If

            ' The category picks which column the keyword is matched against. Any other category
            ' text leaves WhereClause_Key empty.
            Select Case TextBox_Category.Text
                Case "独立法人单位"
                    WhereClause_Key = "unitname"

                Case "下属机构"
                    WhereClause_Key = "brname"

                Case "检测场所"
                    WhereClause_Key = "sitename"

            End Select


            If TextBox_Key.Text = "" Then
                ' LIKE '%%' matches every non-NULL value, so with no keyword, rows whose chosen
                ' key column is NULL are still excluded.
                strwhare_key = " and " + WhereClause_Key + " like " & "'%%'"
            Else
                Dim mm As Object
                mm = Split(TextBox_Key.Text, "、")
                ' Several 、-separated keywords are combined by the same prepend-then-append
                ' pattern as districts and form one parenthesised OR group.
                If UBound(mm) > 0 Then

                    For X As Integer = LBound(mm) To UBound(mm)
                        If X = UBound(mm) Then
                            strwhare_key = strwhare_key + WhereClause_Key & " like " & "'%" & Replace(mm(X), "'", "''") & "%'"
                        Else
                            strwhare_key = WhereClause_Key & " like " & "'%" & Replace(mm(X), "'", "''") & "%'" & " or " & strwhare_key
                        End If

                    Next
                    strwhare_key = " and (" & strwhare_key & ")"
                    mm = vbNullString
                Else
                    strwhare_key = " and " + WhereClause_Key & " like " & "'%" & Replace(TextBox_Key.Text, "'", "''") & "%'"
                End If
            End If


            Dim EndDate As String
            EndDate = TextBox_EndDate.Text

            ' The array has slots 0 to 45, but only 1 to 44 are filled and added. Their order is
            ' the column order of dt.
            Dim sqlCol(45) As DataColumn

            sqlCol(1) = New DataColumn("UnitID", Type.GetType("System.Guid"))
            sqlCol(2) = New DataColumn("UnitName", Type.GetType("System.String"))
            sqlCol(3) = New DataColumn("IndustryID", Type.GetType("System.Int32"))
            sqlCol(4) = New DataColumn("Industry_Type", Type.GetType("System.String"))
            sqlCol(5) = New DataColumn("District", Type.GetType("System.String"))
            sqlCol(6) = New DataColumn("Address", Type.GetType("System.String"))
            sqlCol(7) = New DataColumn("GPS_N", Type.GetType("System.String"))
            sqlCol(8) = New DataColumn("GPS_E", Type.GetType("System.String"))
            sqlCol(9) = New DataColumn("ContactPerson", Type.GetType("System.String"))
            sqlCol(10) = New DataColumn("ContactPerson_TEL", Type.GetType("System.String"))
            sqlCol(11) = New DataColumn("ContactPerson_TEL1", Type.GetType("System.String"))
            sqlCol(12) = New DataColumn("BranchID", Type.GetType("System.Guid")) '分支项
            sqlCol(13) = New DataColumn("BrName", Type.GetType("System.String"))
            sqlCol(14) = New DataColumn("BranchTypeID", Type.GetType("System.Int32"))

            sqlCol(15) = New DataColumn("Branch_Type", Type.GetType("System.String"))
            sqlCol(16) = New DataColumn("BrGPS_N", Type.GetType("System.String"))
            sqlCol(17) = New DataColumn("BrGPS_E", Type.GetType("System.String"))
            sqlCol(18) = New DataColumn("BrContactPerson", Type.GetType("System.String"))
            sqlCol(19) = New DataColumn("BrContactPerson_TEL", Type.GetType("System.String"))
            sqlCol(20) = New DataColumn("BrContactPerson_TEL1", Type.GetType("System.String"))
            sqlCol(21) = New DataColumn("DepartmentID", Type.GetType("System.Guid"))
            sqlCol(22) = New DataColumn("DepartmentName", Type.GetType("System.String"))
            sqlCol(23) = New DataColumn("SiteID", Type.GetType("System.Guid")) '检测场所
            sqlCol(24) = New DataColumn("SiteName", Type.GetType("System.String"))
            sqlCol(25) = New DataColumn("sitetypeid", Type.GetType("System.Int32"))


            sqlCol(26) = New DataColumn("sitetype", Type.GetType("System.String"))
            sqlCol(27) = New DataColumn("Site_District", Type.GetType("System.String"))
            sqlCol(28) = New DataColumn("sitegps_n", Type.GetType("System.String"))
            sqlCol(29) = New DataColumn("sitegps_e", Type.GetType("System.String"))
            sqlCol(30) = New DataColumn("DetectionCycle", Type.GetType("System.String"))
            sqlCol(31) = New DataColumn("ProtectionGrade", Type.GetType("System.String"))
            sqlCol(32) = New DataColumn("SerialNumber", Type.GetType("System.String"))
            sqlCol(33) = New DataColumn("ReportTypeName", Type.GetType("System.String"))
            sqlCol(34) = New DataColumn("TestDate", Type.GetType("System.DateTime"))
            sqlCol(35) = New DataColumn("ValidDate", Type.GetType("System.String"))
            sqlCol(36) = New DataColumn("TestResult", Type.GetType("System.String"))
            sqlCol(37) = New DataColumn("TestPopedom", Type.GetType("System.String"))
            sqlCol(38) = New DataColumn("TestHead", Type.GetType("System.String"))
            sqlCol(39) = New DataColumn("TestNature", Type.GetType("System.String"))
            sqlCol(40) = New DataColumn("ReportStateName", Type.GetType("System.String"))
            sqlCol(41) = New DataColumn("AdjustCost", Type.GetType("System.Int32"))
            sqlCol(42) = New DataColumn("ReceivableCost", Type.GetType("System.Int32"))
            sqlCol(43) = New DataColumn("ReceiptsCost", Type.GetType("System.Int32"))
            sqlCol(44) = New DataColumn("InvoiceValue", Type.GetType("System.Int32"))

            ' Columns go into dt before any row is created, because NewRow takes its schema from
            ' the table at that moment.
            For col As Integer = 1 To 44
                dt.Columns.Add(sqlCol(col))
            Next
            ' Province and City, which the grid's click and the units-file menu read, are the logged-in unit's, as
            ' its units-file queries pass them; the view gives no province.
            dt.Columns.Add("Province", Type.GetType("System.String")).DefaultValue = Province
            dt.Columns.Add("City", Type.GetType("System.String")).DefaultValue = City

            Dim ds_sl As DataSet
            ds_sl = Nothing

            Dim strMsg As String
            strMsg = ""
            Dim i_sl As Integer
            i_sl = 0


            Dim ds_tx As DataSet
            ds_tx = Nothing

            Dim strMsg_tx As String
            strMsg_tx = ""
            Dim i_tx As Integer
            i_tx = 0


            ' Four counters feed the summary text blocks. In this method only item_k (rows with no
            ' receipts) and item_Tx (rows with receipts) are ever incremented.
            Dim item As Integer
            Dim item_k As Integer
            Dim item_noTx As Integer
            Dim item_Tx As Integer


            item = 0
            item_k = 0
            item_noTx = 0
            item_Tx = 0
            Dim BeginDate As String
            Dim i As Integer, myAxis As Integer
            i = 0
            myAxis = 0

            BeginDate = TextBox_StateDate.Text
            EndDate = TextBox_EndDate.Text


            Dim format_EndDate As String
            Dim format_BeginDate As String


            ' row_number partitioned and ordered by unitid, filtered to no=1, keeps one row per
            ' unit; which row wins is not fixed because the ordering key is the partition key
            ' itself. The outer filters require a site and a receivable cost, restrict to this
            ' DetectionUnit_Code, and drop closed sites, branches and units. Only SiteIsClosing
            ' has an IS NULL allowance: a NULL BrISClosing or ISClosing makes the NOT test
            ' unknown, so those rows are dropped. The fragments built above and global_sql are
            ' appended before the ORDER BY.
            ds_sl = the_svc.EXE_SQL_CAL("", "select * from (select no=row_number() over(partition by unitid order by unitid),* from view_档案场所信息) t where no=1 AND (siteid is not NULL and ReceivableCost is not NULL) AND  DetectionUnit_Code='" & DetectionUnit_Code & "'  and  (NOT (SiteIsClosing = 'true') OR  SiteIsClosing IS NULL) AND (NOT (BrISClosing = 'true')) AND(NOT (ISClosing = 'true')) " & StrDetectionCycle & strwhare & strwhare_Site & strwhare_key & " " & global_sql & " order by siteid desc", strMsg, i_sl, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, sp1, True)

            If i_sl > 0 Then
                ' The progress window is created only for a positive i_sl. Its maximum i_sl - 1
                ' matches the zero-based index written to Class_Progress_ShowPercent.time on each
                ' pass.
                pp = New Class_Progress_ShowPercent("加载进度", "正在统计分析，请稍后...", i_sl - 1)
                pp.Start()
            End If

            ' txflag has one more slot than there are result rows. Slot i holds the colour code
            ' for result row i, which is also grid row i until the sort at the end.
            Dim txflag(ds_sl.Tables(0).Rows.Count) As Integer
            Dim strflag As Integer
            strflag = 0

            For i = 0 To ds_sl.Tables(0).Rows.Count - 1
                Class_Progress_ShowPercent.time = i

                ' A row counts as unpaid when ReceiptsCost is NULL or its text is exactly "0".
                ' Unpaid rows get flag 2; every other row goes to the Else branch with flag 4.
                If IsDBNull(ds_sl.Tables(0).Rows(i).Item("ReceiptsCost")) Or ds_sl.Tables(0).Rows(i).Item("ReceiptsCost").ToString = "0" Then
                    item_k = item_k + 1
                    txflag(i) = 2


                    ' Each unit row keeps its unit, branch and department fields, while the
                    ' site-specific columns get placeholders.
                    dr = dt.NewRow
                    dr.Item("UnitID") = ds_sl.Tables(0).Rows(i).Item("UnitID").ToString
                    dr.Item("UnitName") = ds_sl.Tables(0).Rows(i).Item("UnitName").ToString
                    dr.Item("IndustryID") = ds_sl.Tables(0).Rows(i).Item("IndustryID").ToString


                    dr.Item("Industry_Type") = ds_sl.Tables(0).Rows(i).Item("Industry_Type").ToString
                    dr.Item("District") = ds_sl.Tables(0).Rows(i).Item("District").ToString
                    dr.Item("Address") = ds_sl.Tables(0).Rows(i).Item("Address").ToString
                    dr.Item("GPS_N") = ds_sl.Tables(0).Rows(i).Item("GPS_N").ToString
                    dr.Item("GPS_E") = ds_sl.Tables(0).Rows(i).Item("GPS_E").ToString
                    dr.Item("ContactPerson") = ds_sl.Tables(0).Rows(i).Item("ContactPerson").ToString
                    dr.Item("ContactPerson_TEL") = ds_sl.Tables(0).Rows(i).Item("ContactPerson_TEL").ToString
                    dr.Item("ContactPerson_TEL1") = ds_sl.Tables(0).Rows(i).Item("ContactPerson_TEL1").ToString
                    dr.Item("BranchID") = ds_sl.Tables(0).Rows(i).Item("BranchID").ToString '分支项
                    dr.Item("BrName") = ds_sl.Tables(0).Rows(i).Item("BrName").ToString
                    dr.Item("BranchTypeID") = ds_sl.Tables(0).Rows(i).Item("BranchTypeID").ToString
                    dr.Item("Branch_Type") = ds_sl.Tables(0).Rows(i).Item("Branch_Type").ToString
                    dr.Item("BrGPS_N") = ds_sl.Tables(0).Rows(i).Item("BrGPS_N").ToString
                    dr.Item("BrGPS_E") = ds_sl.Tables(0).Rows(i).Item("BrGPS_E").ToString
                    dr.Item("BrContactPerson") = ds_sl.Tables(0).Rows(i).Item("BrContactPerson").ToString
                    dr.Item("BrContactPerson_TEL") = ds_sl.Tables(0).Rows(i).Item("BrContactPerson_TEL").ToString
                    dr.Item("BrContactPerson_TEL1") = ds_sl.Tables(0).Rows(i).Item("BrContactPerson_TEL1").ToString
                    ' DepartmentID is checked for NULL because DBNull.ToString gives an empty
                    ' string, which could not be stored in the Guid column.
                    If IsDBNull(ds_sl.Tables(0).Rows(i).Item("DepartmentID")) Then
                        dr.Item("DepartmentID") = DBNull.Value
                    Else
                        dr.Item("DepartmentID") = ds_sl.Tables(0).Rows(i).Item("DepartmentID").ToString
                    End If
                    dr.Item("DepartmentName") = ds_sl.Tables(0).Rows(i).Item("DepartmentName").ToString
                    ' SiteID and TestDate stay DBNull and the text site columns get "--", so every
                    ' row has the same placeholder shape whichever branch builds it.
                    dr.Item("SiteID") = DBNull.Value
                    dr.Item("SiteName") = "--"
                    dr.Item("sitetypeid") = "0"
                    dr.Item("sitetype") = "--"
                    dr.Item("Site_District") = "--"
                    ' The site coordinates are filled from the unit's own GPS values, not from a
                    ' site record.
                    dr.Item("sitegps_e") = ds_sl.Tables(0).Rows(i).Item("GPS_E").ToString
                    dr.Item("sitegps_n") = ds_sl.Tables(0).Rows(i).Item("GPS_N").ToString
                    dr.Item("DetectionCycle") = "--"
                    dr.Item("ProtectionGrade") = "--"
                    dr.Item("SerialNumber") = "--"
                    dr.Item("ReportTypeName") = "场所未建档，报告未知"
                    dr.Item("TestDate") = DBNull.Value
                    dr.Item("ValidDate") = ""
                    dr.Item("TestResult") = "--"
                    dr.Item("TestPopedom") = "--"
                    dr.Item("TestHead") = "--"
                    dr.Item("TestNature") = "--"
                    dr.Item("ReportStateName") = "--"
                    ' Unpaid rows show zero adjusted and receivable cost. ReceiptsCost keeps the
                    ' difference between a NULL receipt and a zero receipt.
                    dr.Item("AdjustCost") = "0"
                    dr.Item("ReceivableCost") = "0"
                    If IsDBNull(ds_sl.Tables(0).Rows(i).Item("ReceiptsCost")) Then
                        dr.Item("ReceiptsCost") = DBNull.Value
                    Else
                        dr.Item("ReceiptsCost") = "0"
                    End If


                    dr.Item("InvoiceValue") = "0"

                    dt.Rows.Add(dr)
                Else
                    ' Paid rows are built the same way as unpaid ones; only the flag, the counter
                    ' and the two copied cost columns differ.
                    item_Tx = item_Tx + 1
                    txflag(i) = 4

                    dr = dt.NewRow
                    dr.Item("UnitID") = ds_sl.Tables(0).Rows(i).Item("UnitID").ToString
                    dr.Item("UnitName") = ds_sl.Tables(0).Rows(i).Item("UnitName").ToString
                    dr.Item("IndustryID") = ds_sl.Tables(0).Rows(i).Item("IndustryID").ToString


                    dr.Item("Industry_Type") = ds_sl.Tables(0).Rows(i).Item("Industry_Type").ToString
                    dr.Item("District") = ds_sl.Tables(0).Rows(i).Item("District").ToString
                    dr.Item("Address") = ds_sl.Tables(0).Rows(i).Item("Address").ToString
                    dr.Item("GPS_N") = ds_sl.Tables(0).Rows(i).Item("GPS_N").ToString
                    dr.Item("GPS_E") = ds_sl.Tables(0).Rows(i).Item("GPS_E").ToString
                    dr.Item("ContactPerson") = ds_sl.Tables(0).Rows(i).Item("ContactPerson").ToString
                    dr.Item("ContactPerson_TEL") = ds_sl.Tables(0).Rows(i).Item("ContactPerson_TEL").ToString
                    dr.Item("ContactPerson_TEL1") = ds_sl.Tables(0).Rows(i).Item("ContactPerson_TEL1").ToString
                    dr.Item("BranchID") = ds_sl.Tables(0).Rows(i).Item("BranchID").ToString '分支项
                    dr.Item("BrName") = ds_sl.Tables(0).Rows(i).Item("BrName").ToString
                    dr.Item("BranchTypeID") = ds_sl.Tables(0).Rows(i).Item("BranchTypeID").ToString
                    dr.Item("Branch_Type") = ds_sl.Tables(0).Rows(i).Item("Branch_Type").ToString
                    dr.Item("BrGPS_N") = ds_sl.Tables(0).Rows(i).Item("BrGPS_N").ToString
                    dr.Item("BrGPS_E") = ds_sl.Tables(0).Rows(i).Item("BrGPS_E").ToString
                    dr.Item("BrContactPerson") = ds_sl.Tables(0).Rows(i).Item("BrContactPerson").ToString
                    dr.Item("BrContactPerson_TEL") = ds_sl.Tables(0).Rows(i).Item("BrContactPerson_TEL").ToString
                    dr.Item("BrContactPerson_TEL1") = ds_sl.Tables(0).Rows(i).Item("BrContactPerson_TEL1").ToString
                    If IsDBNull(ds_sl.Tables(0).Rows(i).Item("DepartmentID")) Then
                        dr.Item("DepartmentID") = DBNull.Value
                    Else
                        dr.Item("DepartmentID") = ds_sl.Tables(0).Rows(i).Item("DepartmentID").ToString
                    End If
                    dr.Item("DepartmentName") = ds_sl.Tables(0).Rows(i).Item("DepartmentName").ToString
                    dr.Item("SiteID") = DBNull.Value
                    dr.Item("SiteName") = "--"
                    dr.Item("sitetypeid") = "0"
                    dr.Item("sitetype") = "--"
                    dr.Item("Site_District") = "--"
                    dr.Item("sitegps_e") = ds_sl.Tables(0).Rows(i).Item("GPS_E").ToString
                    dr.Item("sitegps_n") = ds_sl.Tables(0).Rows(i).Item("GPS_N").ToString

                    dr.Item("DetectionCycle") = "--"
                    dr.Item("ProtectionGrade") = "--"
                    dr.Item("SerialNumber") = "--"

                    dr.Item("ReportTypeName") = "场所未建档，报告未知"
                    dr.Item("TestDate") = DBNull.Value
                    dr.Item("ValidDate") = ""
                    dr.Item("TestResult") = "--"
                    dr.Item("TestPopedom") = "--"
                    dr.Item("TestHead") = "--"
                    dr.Item("TestNature") = "--"
                    dr.Item("ReportStateName") = "--"
                    dr.Item("AdjustCost") = "0"

                    ' Receivable and receipt amounts are copied as text. The Int32 columns convert
                    ' them on assignment, and NULL stays DBNull.
                    If IsDBNull(ds_sl.Tables(0).Rows(i).Item("ReceivableCost")) Then
                        dr.Item("ReceivableCost") = DBNull.Value
                    Else
                        dr.Item("ReceivableCost") = ds_sl.Tables(0).Rows(i).Item("ReceivableCost").ToString
                    End If

                    If IsDBNull(ds_sl.Tables(0).Rows(i).Item("ReceiptsCost")) Then
                        dr.Item("ReceiptsCost") = DBNull.Value
                    Else
                        dr.Item("ReceiptsCost") = ds_sl.Tables(0).Rows(i).Item("ReceiptsCost").ToString
                    End If

                    dr.Item("InvoiceValue") = "0"

                    dt.Rows.Add(dr)
                End If

            Next

            ' The grid is bound to the unsorted default view, so Items(J) below is dt row J and
            ' lines up with txflag(J).
            FLDQJC_BasicInformationDataGrid.ItemsSource = dt.DefaultView

            ' The total is the sum of all four counters. With two counters left at zero, it equals
            ' the number of result rows.
            TextBlock_All.Text = CStr(item + item_k + item_noTx + item_Tx)
            TextBlock_ThenExpire.Text = CStr(item_k)
            TextBlock_Warning.Text = CStr(item_noTx)
            TextBlock_NotExpire.Text = CStr(item_Tx)
            TextBlock_NotDetection.Text = CStr(item)

            '设定行颜色

            Dim srowview As DataRowView = Nothing

            For J As Integer = 0 To i - 1
                srowview = CType(FLDQJC_BasicInformationDataGrid.Items(J), DataRowView)
                srowview.BeginEdit()
                ' Codes 2 and 4 become "red" and "green"; codes 1 and 3 map to "white" and
                ' "yellow", but this method never assigns them.
                Select Case txflag(J)
                    Case 1

                        srowview.Item("ReportStateName") = "white"

                    Case 2
                        srowview.Item("ReportStateName") = "red"
                    Case 3
                        srowview.Item("ReportStateName") = "yellow"
                    Case 4
                        srowview.Item("ReportStateName") = "green"
                End Select
                ' EndEdit commits the colour name into the underlying DataRow, overwriting the
                ' "--" placeholder.
                srowview.EndEdit()
            Next
            ' The sort is applied only after colouring, because sorting earlier would reorder
            ' Items and break the index match with txflag.
            dt.DefaultView.Sort = "testdate asc"
            If Not pp Is Nothing Then
                pp.Sstop()
            End If
            pp = Nothing

            ' myAxis is only ever set to 0 in this method, so TextBlock7 shows 0.
            TextBlock7.Text = CStr(myAxis)

        Catch ex As Exception
            ' The error path closes the progress window and restores the arrow cursor before
            ' showing the message. Any rows added before the failure remain in dt.
            If Not pp Is Nothing Then
                pp.Sstop()
            End If
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' A click in the statistics grid loads the chosen unit's file records and then that unit's
    ''' branch records into the two detail grids. The rows' Province, City and District values go to
    ''' the service along with each query.
    ''' </summary>
    Private Sub FLDQJC_BasicInformationDataGrid_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles FLDQJC_BasicInformationDataGrid.MouseUp
        Try
            ' A click with no row selected, such as on a header or empty space, does nothing.
            If Me.FLDQJC_BasicInformationDataGrid.SelectedItem Is Nothing Then Exit Sub

            ' Unit_Name_ID is page-level state and keeps the last clicked unit's id after this
            ' handler returns.
            Unit_Name_ID = Me.FLDQJC_BasicInformationDataGrid.SelectedItem("UnitID")
            ' Units-file rows for the unit are newest first by SortID, with global_sql appended to
            ' the WHERE clause.
            UnitsFile_Basic = the_svc.EXE_SQL_UnitsFile("", "SELECT * FROM FLDQJC_UnitsFile WHERE  UnitID ='" & Unit_Name_ID.ToString & "' " & global_sql & " ORDER BY SortID DESC", txtMsg, txtAffectRows, sp, False, sp, Nothing, Me.FLDQJC_BasicInformationDataGrid.SelectedItem("Province").ToString, Me.FLDQJC_BasicInformationDataGrid.SelectedItem("City").ToString, Me.FLDQJC_BasicInformationDataGrid.SelectedItem("District").ToString, sp1, True)

            Me.FLDQJC_UnitsFileDataGrid.ItemsSource = UnitsFile_Basic.Tables(0).DefaultView
            Me.FLDQJC_UnitsFileDataGrid.SelectedIndex = 0


            Unit_ID = Me.FLDQJC_UnitsFileDataGrid.SelectedItem("UnitID")
            ' Branches are looked up by the UnitID of the selected units-file row, using the same
            ' Province, City and District arguments as the units-file query.
            Branch_Basic = the_svc.EXE_SQL_UnitsFile("", "SELECT * FROM FLDQJC_UnitsFile_Branch WHERE UnitID ='" & Unit_ID.ToString & "' " & global_sql & " ORDER BY SortID DESC", txtMsg, txtAffectRows, sp, False, sp, Nothing, Me.FLDQJC_BasicInformationDataGrid.SelectedItem("Province").ToString, Me.FLDQJC_BasicInformationDataGrid.SelectedItem("City").ToString, Me.FLDQJC_BasicInformationDataGrid.SelectedItem("District").ToString, sp1, True)
            Me.FLDQJC_UnitsFile_BranchDataGrid.ItemsSource = Branch_Basic.Tables(0).DefaultView
            ' The first branch row is selected so the branch grid opens with a current row.
            Me.FLDQJC_UnitsFile_BranchDataGrid.SelectedIndex = 0


        Catch ex As Exception
            ' Errors from either query or lookup are reported in a message box, and both detail
            ' grids keep whatever data they were last given.
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

End Class
