' Runs the report statistics filter. One click clears every filter field and picks a single filter
' from ComboBox_Filter1. It builds a SELECT on FLDQJC_BasicInformation from fixed conditions plus
' that one filter, sends it through the_svc.EXE_SQL_CAL and binds the first returned table to
' FLDQJC_BasicInformationDataGrid. It then refreshes the progress bar, the buttons and the status
' counts. User text is escaped with SqlText before it is placed inside quoted SQL literals.
Imports System.Data.SqlServerCe
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Animation
Imports System.Windows.Controls
Imports C1.WPF.Excel
Imports System.Windows.Media.Effects

Imports Microsoft.Reporting.WinForms


Partial Public Class Page_FLDQJC_ReportStatistics
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Makes a value fit inside a single-quoted SQL literal by doubling each apostrophe, so O'Brien
    ''' becomes O''Brien and the quote cannot close the literal early.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        ' Nothing becomes an empty string, so a LIKE clause built from it turns into LIKE '%%',
        ' which matches any non-null value.
        If value Is Nothing Then
            Return ""
        End If
        ' Only apostrophes are changed. The LIKE wildcards % and _ typed by the user still act as
        ' wildcards inside the pattern.
        Return value.Replace("'", "''")
    End Function

    'Fourth Filter
    Private Sub Button_Filter_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Filter.Click
        ' Set to True before the query and passed by reference to EXE_SQL_CAL in two argument
        ' positions.
        Dim row_affect As Boolean
        Dim strSQL As String = ""

        Try


            button_is_selected(0)
            ' The wait cursor is put back to the arrow on both the success path and the error path
            ' below.
            Me.Cursor = Cursors.Wait

            'Initial "Filter" variable
            UnitName = "" '单位有关信息(筛选框)            
            ' Every filter field is cleared before one is set, so a value typed for an earlier
            ' click never carries into this query. An empty field makes its LIKE clause '%%',
            ' which drops only rows where that column is null.
            TestPopedom = "" '检测所（项目）有关信息(筛选框)            
            strReportType = "" '报告类别（是什么）有关信息(筛选框)
            strReportNumber = "" '报告编号（检测机构出具的报告编号）有关信息(筛选框)
            strOperator = "" '当前办理人有关信息(筛选框)

            '2011-07-18新增
            strSiteName = ""
            ' For BranchName, and for UnitName and SiteName, the query also accepts null through
            ' an "is null" alternative. With an empty filter, rows with no branch, unit or site
            ' are still kept.
            strBranchName = ""
            '2012-10-29新增
            strTestResult = ""
            ' TestPopedom, ReportTypeName, SerialNumber and TestResult have no "is null"
            ' alternative, so rows with null in any of those columns never appear, whichever
            ' filter is chosen.
            strDetectionCycle = ""
            ' strTestdate1 is only used by the test-date branch, where it adds an exact TestDate
            ' match.
            strTestdate1 = ""

            ' The date range is read on every click, whatever filter is chosen. Both bounds are
            ' inclusive and go in as quoted text, so the typed format must compare correctly
            ' against TestDate.
            StartDate = TextBox_StartDate.Text
            StopDate = TextBox_StopDate.Text


            strSQL = ""

            ' Only the second-test branch sets this flag to True. It later decides which status
            ' refresh runs.
            secondfindclick = False
            row_affect = True
            ' The branch is picked by the exact text shown in the filter combo box. Each branch
            ' writes the box's text into one filter field, then builds the same query shape.
            Select Case ComboBox_Filter1.Text
                Case "单位名称"
                    ' Unit-name filter: only UnitName takes the typed text. All other LIKE filters
                    ' stay at '%%'.
                    UnitName = TextBox_DetectionUnit.Text '单位有关信息(筛选框)            
                    ' The fixed part of every query: sites not closed, the current
                    ' DetectionUnit_Code, CurrentStatusTag strictly between
                    ' Report_CurrentStatus_Low and Report_CurrentStatus_High, TestMark at least
                    ' '1', and a DetectionCycle that is neither null nor empty. The Operator
                    ' clause is built from an empty literal, so it only requires a non-null
                    ' Operator. global_sql is spliced between the last condition and ORDER BY, so
                    ' it must read as a continuation of the WHERE clause or be empty. Rows sort
                    ' newest SubmitTime first, with SortID breaking ties.
                    strSQL =
                    "SELECT * FROM FLDQJC_BasicInformation WHERE siteisclosing<>'true' and  " +
                    "(DetectionUnit_Code = '" + DetectionUnit_Code + "') AND " +
                    "(UnitName LIKE '%" + SqlText(UnitName) + "%' or UnitName is null ) AND " +
                    "(BranchName LIKE '%" + SqlText(strBranchName) + "%' or branchname is null) AND " +
                    "(SiteName LIKE '%" + SqlText(strSiteName) + "%' or sitename is null) AND " +
                    "(TestPopedom LIKE '%" + SqlText(TestPopedom) + "%') AND " +
                    "(ReportTypeName LIKE '%" + SqlText(strReportType) + "%') AND " +
                    "(SerialNumber LIKE '%" + SqlText(strReportNumber) + "%') AND " +
                    "(Operator LIKE '%" + "" + "%') AND " +
                    "(CurrentStatusTag < '" + Report_CurrentStatus_High + "') AND " +
                    "(CurrentStatusTag > '" + Report_CurrentStatus_Low + "') AND " +
                    "(TestDate >= '" + SqlText(StartDate) + "') AND " +
                    "(TestDate <= '" + SqlText(StopDate) + "') AND " +
                    "(TestMark >= '" + "1" + "') AND " +
                    "(DetectionCycle LIKE '%" + SqlText(strDetectionCycle) + "%' and DetectionCycle is not null and DetectionCycle<>'' ) AND " +
                    "(TestResult LIKE '%" + SqlText(strTestResult) + "%') " +
                    global_sql + " " +
                    " ORDER BY SubmitTime DESC, SortID DESC"
                    ' The returned data set is kept in dada_t. Only its first table is used below.
                    dada_t = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, row_affect, False, row_affect, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    ' Binding the DefaultView replaces the grid's rows with the result. If the
                    ' query throws, this line is skipped and the grid keeps its previous rows.
                    FLDQJC_BasicInformationDataGrid.ItemsSource = dada_t.Tables(0).DefaultView
                Case "下属机构名称"

                    ' Branch-name filter. With text "East", the clause becomes BranchName LIKE
                    ' '%East%' or branchname is null, so rows with no branch still match.
                    strBranchName = TextBox_DetectionUnit.Text

                    ' Same query as the unit-name branch. Only the BranchName pattern carries user
                    ' text.
                    strSQL =
                    "SELECT * FROM FLDQJC_BasicInformation WHERE siteisclosing<>'true' and  " +
                    "(DetectionUnit_Code = '" + DetectionUnit_Code + "') AND " +
                    "(UnitName LIKE '%" + SqlText(UnitName) + "%' or UnitName is null ) AND " +
                    "(BranchName LIKE '%" + SqlText(strBranchName) + "%' or branchname is null) AND " +
                    "(SiteName LIKE '%" + SqlText(strSiteName) + "%' or sitename is null) AND " +
                    "(TestPopedom LIKE '%" + SqlText(TestPopedom) + "%') AND " +
                    "(ReportTypeName LIKE '%" + SqlText(strReportType) + "%') AND " +
                    "(SerialNumber LIKE '%" + SqlText(strReportNumber) + "%') AND " +
                    "(Operator LIKE '%" + "" + "%') AND " +
                    "(CurrentStatusTag < '" + Report_CurrentStatus_High + "') AND " +
                    "(CurrentStatusTag > '" + Report_CurrentStatus_Low + "') AND " +
                    "(TestDate >= '" + SqlText(StartDate) + "') AND " +
                    "(TestDate <= '" + SqlText(StopDate) + "') AND " +
                    "(TestMark >= '" + "1" + "') AND " +
                    "(DetectionCycle LIKE '%" + SqlText(strDetectionCycle) + "%' and DetectionCycle is not null and DetectionCycle<>'' ) AND " +
                    "(TestResult LIKE '%" + SqlText(strTestResult) + "%') " +
                    global_sql + " " +
                    "  ORDER BY SubmitTime DESC, SortID DESC"

                    ' Runs the query and rebinds the grid exactly as in the unit-name branch.
                    dada_t = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, row_affect, False, row_affect, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    FLDQJC_BasicInformationDataGrid.ItemsSource = dada_t.Tables(0).DefaultView
                Case "场所名称"

                    ' Site-name filter. Typing A'B produces SiteName LIKE '%A''B%' or sitename is
                    ' null, because SqlText doubled the apostrophe.
                    strSiteName = TextBox_DetectionUnit.Text

                    strSQL =
                    "SELECT * FROM FLDQJC_BasicInformation WHERE siteisclosing<>'true' and  " +
                    "(DetectionUnit_Code = '" + DetectionUnit_Code + "') AND " +
                    "(UnitName LIKE '%" + SqlText(UnitName) + "%' or UnitName is null ) AND " +
                    "(BranchName LIKE '%" + SqlText(strBranchName) + "%' or branchname is null) AND " +
                    "(SiteName LIKE '%" + SqlText(strSiteName) + "%' or sitename is null) AND " +
                    "(TestPopedom LIKE '%" + SqlText(TestPopedom) + "%') AND " +
                    "(ReportTypeName LIKE '%" + SqlText(strReportType) + "%') AND " +
                    "(SerialNumber LIKE '%" + SqlText(strReportNumber) + "%') AND " +
                    "(Operator LIKE '%" + "" + "%') AND " +
                    "(CurrentStatusTag < '" + Report_CurrentStatus_High + "') AND " +
                    "(CurrentStatusTag > '" + Report_CurrentStatus_Low + "') AND " +
                    "(TestDate >= '" + SqlText(StartDate) + "') AND " +
                    "(TestDate <= '" + SqlText(StopDate) + "') AND " +
                    "(TestMark >= '" + "1" + "') AND " +
                    "(DetectionCycle LIKE '%" + SqlText(strDetectionCycle) + "%' and DetectionCycle is not null and DetectionCycle<>'' ) AND " +
                    "(TestResult LIKE '%" + SqlText(strTestResult) + "%') " +
                    global_sql + " " +
                    " ORDER BY SubmitTime DESC, SortID DESC"

                    ' Runs the site-name query and rebinds the grid.
                    dada_t = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, row_affect, False, row_affect, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    FLDQJC_BasicInformationDataGrid.ItemsSource = dada_t.Tables(0).DefaultView
                Case "检测所"
                    ' Test-site filter. This column has no null alternative, so only rows whose
                    ' TestPopedom contains the text are returned.
                    TestPopedom = TextBox_DetectionUnit.Text
                    strSQL =
                    "SELECT * FROM FLDQJC_BasicInformation WHERE siteisclosing<>'true' and  " +
                    "(DetectionUnit_Code = '" + DetectionUnit_Code + "') AND " +
                    "(UnitName LIKE '%" + SqlText(UnitName) + "%' or UnitName is null ) AND " +
                    "(BranchName LIKE '%" + SqlText(strBranchName) + "%' or branchname is null) AND " +
                    "(SiteName LIKE '%" + SqlText(strSiteName) + "%' or sitename is null) AND " +
                    "(TestPopedom LIKE '%" + SqlText(TestPopedom) + "%') AND " +
                    "(ReportTypeName LIKE '%" + SqlText(strReportType) + "%') AND " +
                    "(SerialNumber LIKE '%" + SqlText(strReportNumber) + "%') AND " +
                    "(Operator LIKE '%" + "" + "%') AND " +
                    "(CurrentStatusTag < '" + Report_CurrentStatus_High + "') AND " +
                    "(CurrentStatusTag > '" + Report_CurrentStatus_Low + "') AND " +
                    "(TestDate >= '" + SqlText(StartDate) + "') AND " +
                    "(TestDate <= '" + SqlText(StopDate) + "') AND " +
                    "(TestMark >= '" + "1" + "') AND " +
                    "(DetectionCycle LIKE '%" + SqlText(strDetectionCycle) + "%' and DetectionCycle is not null and DetectionCycle<>'' ) AND " +
                    "(TestResult LIKE '%" + SqlText(strTestResult) + "%') " +
                    " " + global_sql + " " +
                    "  ORDER BY SubmitTime DESC, SortID DESC"
                    ' Runs the test-site query and rebinds the grid.
                    dada_t = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, row_affect, False, row_affect, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    FLDQJC_BasicInformationDataGrid.ItemsSource = dada_t.Tables(0).DefaultView
                Case "检测日期"

                    ' Test-date filter: the typed text must equal TestDate exactly.
                    strTestdate1 = TextBox_DetectionUnit.Text

                    ' Adds testdate = the typed value on top of the StartDate–StopDate range. A
                    ' date outside that range gives no rows even when matching records exist.
                    strSQL =
                    "SELECT * FROM FLDQJC_BasicInformation WHERE siteisclosing<>'true' and  " +
                    "(DetectionUnit_Code = '" + DetectionUnit_Code + "') AND " +
                    "(UnitName LIKE '%" + SqlText(UnitName) + "%' or UnitName is null ) AND " +
                    "(BranchName LIKE '%" + SqlText(strBranchName) + "%' or branchname is null) AND " +
                    "(SiteName LIKE '%" + SqlText(strSiteName) + "%' or sitename is null)  AND (testdate='" + SqlText(strTestdate1) + "') and " +
                    "(TestPopedom LIKE '%" + SqlText(TestPopedom) + "%') AND " +
                    "(ReportTypeName LIKE '%" + SqlText(strReportType) + "%') AND " +
                    "(SerialNumber LIKE '%" + SqlText(strReportNumber) + "%') AND " +
                    "(Operator LIKE '%" + "" + "%') AND " +
                    "(CurrentStatusTag < '" + Report_CurrentStatus_High + "') AND " +
                    "(CurrentStatusTag > '" + Report_CurrentStatus_Low + "') AND " +
                    "(TestDate >= '" + SqlText(StartDate) + "') AND " +
                    "(TestDate <= '" + SqlText(StopDate) + "') AND " +
                    "(TestMark >= '" + "1" + "') AND " +
                    "(DetectionCycle LIKE '%" + SqlText(strDetectionCycle) + "%' and DetectionCycle is not null and DetectionCycle<>'' ) AND " +
                    "(TestResult LIKE '%" + SqlText(strTestResult) + "%')  " +
                    global_sql + " " +
                    " ORDER BY SubmitTime DESC, SortID DESC"

                    ' Runs the test-date query and rebinds the grid.
                    dada_t = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, row_affect, False, row_affect, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    FLDQJC_BasicInformationDataGrid.ItemsSource = dada_t.Tables(0).DefaultView

                Case "报告类别"
                    ' Report-type filter: matches any ReportTypeName containing the typed text.
                    strReportType = TextBox_DetectionUnit.Text
                    strSQL =
                    "SELECT * FROM FLDQJC_BasicInformation WHERE siteisclosing<>'true' and  " +
                    "(DetectionUnit_Code = '" + DetectionUnit_Code + "') AND " +
                    "(UnitName LIKE '%" + SqlText(UnitName) + "%' or UnitName is null ) AND " +
                    "(BranchName LIKE '%" + SqlText(strBranchName) + "%' or branchname is null) AND " +
                    "(SiteName LIKE '%" + SqlText(strSiteName) + "%' or sitename is null) AND " +
                    "(TestPopedom LIKE '%" + SqlText(TestPopedom) + "%') AND " +
                    "(ReportTypeName LIKE '%" + SqlText(strReportType) + "%') AND " +
                    "(SerialNumber LIKE '%" + SqlText(strReportNumber) + "%') AND " +
                    "(Operator LIKE '%" + "" + "%') AND " +
                    "(CurrentStatusTag < '" + Report_CurrentStatus_High + "') AND " +
                    "(CurrentStatusTag > '" + Report_CurrentStatus_Low + "') AND " +
                    "(TestDate >= '" + SqlText(StartDate) + "') AND " +
                    "(TestDate <= '" + SqlText(StopDate) + "') AND " +
                    "(TestMark >= '" + "1" + "') AND " +
                    "(DetectionCycle LIKE '%" + SqlText(strDetectionCycle) + "%' and DetectionCycle is not null and DetectionCycle<>'' ) AND " +
                    "(TestResult LIKE '%" + SqlText(strTestResult) + "%')  " +
                    global_sql + " " +
                    " ORDER BY SubmitTime DESC, SortID DESC"
                    dada_t = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, row_affect, False, row_affect, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    FLDQJC_BasicInformationDataGrid.ItemsSource = dada_t.Tables(0).DefaultView
                Case "报告编号"
                    ' Report-number filter: a substring match on SerialNumber, so a partial number
                    ' can return several reports.
                    strReportNumber = TextBox_DetectionUnit.Text
                    strSQL =
                    "SELECT * FROM FLDQJC_BasicInformation WHERE siteisclosing<>'true' and  " +
                    "(DetectionUnit_Code = '" + DetectionUnit_Code + "') AND " +
                    "(UnitName LIKE '%" + SqlText(UnitName) + "%' or UnitName is null ) AND " +
                    "(BranchName LIKE '%" + SqlText(strBranchName) + "%' or branchname is null) AND " +
                    "(SiteName LIKE '%" + SqlText(strSiteName) + "%' or sitename is null) AND " +
                    "(TestPopedom LIKE '%" + SqlText(TestPopedom) + "%') AND " +
                    "(ReportTypeName LIKE '%" + SqlText(strReportType) + "%') AND " +
                    "(SerialNumber LIKE '%" + SqlText(strReportNumber) + "%') AND " +
                    "(Operator LIKE '%" + "" + "%') AND " +
                    "(CurrentStatusTag < '" + Report_CurrentStatus_High + "') AND " +
                    "(CurrentStatusTag > '" + Report_CurrentStatus_Low + "') AND " +
                    "(TestDate >= '" + SqlText(StartDate) + "') AND " +
                    "(TestDate <= '" + SqlText(StopDate) + "') AND " +
                    "(TestMark >= '" + "1" + "') AND " +
                    "(DetectionCycle LIKE '%" + SqlText(strDetectionCycle) + "%' and DetectionCycle is not null and DetectionCycle<>'' ) AND " +
                    "(TestResult LIKE '%" + SqlText(strTestResult) + "%')  " +
                    global_sql + " " +
                    "  ORDER BY SubmitTime DESC, SortID DESC"
                    dada_t = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, row_affect, False, row_affect, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    FLDQJC_BasicInformationDataGrid.ItemsSource = dada_t.Tables(0).DefaultView
                Case "当前办理人"
                    ' Current-handler filter. The text is stored in strOperator, and the Operator
                    ' clause in this query is the same '%%' pattern used by every branch.
                    strOperator = TextBox_DetectionUnit.Text
                    strSQL =
                    "SELECT * FROM FLDQJC_BasicInformation WHERE siteisclosing<>'true' and  " +
                    "(DetectionUnit_Code = '" + DetectionUnit_Code + "') AND " +
                    "(UnitName LIKE '%" + SqlText(UnitName) + "%' or UnitName is null ) AND " +
                    "(BranchName LIKE '%" + SqlText(strBranchName) + "%' or branchname is null) AND " +
                    "(SiteName LIKE '%" + SqlText(strSiteName) + "%' or sitename is null) AND " +
                    "(TestPopedom LIKE '%" + SqlText(TestPopedom) + "%') AND " +
                    "(ReportTypeName LIKE '%" + SqlText(strReportType) + "%') AND " +
                    "(SerialNumber LIKE '%" + SqlText(strReportNumber) + "%') AND " +
                    "(Operator LIKE '%" + "" + "%') AND " +
                    "(CurrentStatusTag < '" + Report_CurrentStatus_High + "') AND " +
                    "(CurrentStatusTag > '" + Report_CurrentStatus_Low + "') AND " +
                    "(TestDate >= '" + SqlText(StartDate) + "') AND " +
                    "(TestDate <= '" + SqlText(StopDate) + "') AND " +
                    "(TestMark >= '" + "1" + "') AND " +
                    "(DetectionCycle LIKE '%" + SqlText(strDetectionCycle) + "%' and DetectionCycle is not null and DetectionCycle<>'' ) AND " +
                    "(TestResult LIKE '%" + SqlText(strTestResult) + "%')  " +
                    global_sql + " " +
                    "ORDER BY SubmitTime DESC, SortID DESC"
                    dada_t = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, row_affect, False, row_affect, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    FLDQJC_BasicInformationDataGrid.ItemsSource = dada_t.Tables(0).DefaultView
                    '2012-10-29新增
                Case "检测结果"
                    ' Test-result filter: a substring match on TestResult. The other LIKE filters
                    ' stay at '%%'.
                    strTestResult = TextBox_DetectionUnit.Text
                    strSQL =
                    "SELECT * FROM FLDQJC_BasicInformation WHERE siteisclosing<>'true' and  " +
                    "(DetectionUnit_Code = '" + DetectionUnit_Code + "') AND " +
                    "(UnitName LIKE '%" + SqlText(UnitName) + "%' or UnitName is null ) AND " +
                    "(BranchName LIKE '%" + SqlText(strBranchName) + "%' or branchname is null) AND " +
                    "(SiteName LIKE '%" + SqlText(strSiteName) + "%' or sitename is null) AND " +
                    "(TestPopedom LIKE '%" + SqlText(TestPopedom) + "%') AND " +
                    "(ReportTypeName LIKE '%" + SqlText(strReportType) + "%') AND " +
                    "(SerialNumber LIKE '%" + SqlText(strReportNumber) + "%') AND " +
                    "(Operator LIKE '%" + "" + "%') AND " +
                    "(CurrentStatusTag < '" + Report_CurrentStatus_High + "') AND " +
                    "(CurrentStatusTag > '" + Report_CurrentStatus_Low + "') AND " +
                    "(TestDate >= '" + SqlText(StartDate) + "') AND " +
                    "(TestDate <= '" + SqlText(StopDate) + "') AND " +
                    "(TestMark >= '" + "1" + "') AND " +
                    "(DetectionCycle LIKE '%" + SqlText(strDetectionCycle) + "%' and DetectionCycle is not null and DetectionCycle<>'' ) AND " +
                    "(TestResult LIKE '%" + SqlText(strTestResult) + "%') " +
                    global_sql + " " +
                      "  ORDER BY SubmitTime DESC, SortID DESC"
                    dada_t = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, row_affect, False, row_affect, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    FLDQJC_BasicInformationDataGrid.ItemsSource = dada_t.Tables(0).DefaultView
                Case "检测周期"
                    ' Detection-cycle filter. This is the only branch that reads ComboBox_cyc
                    ' instead of the shared text box, so text typed in the box is ignored here.
                    strDetectionCycle = ComboBox_cyc.Text
                    strSQL =
                    "SELECT * FROM FLDQJC_BasicInformation WHERE siteisclosing<>'true' and  " +
                    "(DetectionUnit_Code = '" + DetectionUnit_Code + "') AND " +
                    "(UnitName LIKE '%" + SqlText(UnitName) + "%' or UnitName is null ) AND " +
                    "(BranchName LIKE '%" + SqlText(strBranchName) + "%' or branchname is null) AND " +
                    "(SiteName LIKE '%" + SqlText(strSiteName) + "%' or sitename is null) AND " +
                    "(TestPopedom LIKE '%" + SqlText(TestPopedom) + "%') AND " +
                    "(ReportTypeName LIKE '%" + SqlText(strReportType) + "%') AND " +
                    "(SerialNumber LIKE '%" + SqlText(strReportNumber) + "%') AND " +
                    "(Operator LIKE '%" + "" + "%') AND " +
                    "(CurrentStatusTag < '" + Report_CurrentStatus_High + "') AND " +
                    "(CurrentStatusTag > '" + Report_CurrentStatus_Low + "') AND " +
                    "(TestDate >= '" + SqlText(StartDate) + "') AND " +
                    "(TestDate <= '" + SqlText(StopDate) + "') AND " +
                    "(TestMark >= '" + "1" + "') AND " +
                    "(DetectionCycle LIKE '%" + SqlText(strDetectionCycle) + "%' and DetectionCycle is not null and DetectionCycle<>'' ) AND " +
                    "(TestResult LIKE '%" + SqlText(strTestResult) + "%')   " +
                    global_sql + " " +
                      "  ORDER BY SubmitTime DESC, SortID DESC"
                    dada_t = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, row_affect, False, row_affect, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    FLDQJC_BasicInformationDataGrid.ItemsSource = dada_t.Tables(0).DefaultView
                Case "二次检测"
                    ' Second-test filter: no user text is read. The query matches the unfiltered
                    ' one, and the difference shows only in the status refresh chosen after the
                    ' Select.
                    secondfindclick = True
                    ' Identical to the query in the Case Else branch. Only the flag set above
                    ' differs.
                    strSQL =
                    "SELECT * FROM FLDQJC_BasicInformation WHERE siteisclosing<>'true' and  " +
                    "(DetectionUnit_Code = '" + DetectionUnit_Code + "') AND " +
                    "(UnitName LIKE '%" + SqlText(UnitName) + "%' or UnitName is null ) AND " +
                    "(BranchName LIKE '%" + SqlText(strBranchName) + "%' or branchname is null) AND " +
                    "(SiteName LIKE '%" + SqlText(strSiteName) + "%' or sitename is null) AND " +
                    "(TestPopedom LIKE '%" + SqlText(TestPopedom) + "%') AND " +
                    "(ReportTypeName LIKE '%" + SqlText(strReportType) + "%') AND " +
                    "(SerialNumber LIKE '%" + SqlText(strReportNumber) + "%') AND " +
                    "(Operator LIKE '%" + "" + "%') AND " +
                    "(CurrentStatusTag < '" + Report_CurrentStatus_High + "') AND " +
                    "(CurrentStatusTag > '" + Report_CurrentStatus_Low + "') AND " +
                    "(TestDate >= '" + SqlText(StartDate) + "') AND " +
                    "(TestDate <= '" + SqlText(StopDate) + "') AND " +
                    "(TestMark >= '" + "1" + "') AND " +
                    "(DetectionCycle LIKE '%" + SqlText(strDetectionCycle) + "%' and DetectionCycle is not null and DetectionCycle<>'' ) AND " +
                    "(TestResult LIKE '%" + SqlText(strTestResult) + "%')  " +
                    global_sql + " " +
                    "  ORDER BY SubmitTime DESC, SortID DESC"
                    dada_t = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, row_affect, False, row_affect, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    FLDQJC_BasicInformationDataGrid.ItemsSource = dada_t.Tables(0).DefaultView
                Case "所属地区"

                    ' District filter. The WHERE clause starts with an exact district match taken
                    ' from ComboBox_city, and every other condition is the same as in the
                    ' unfiltered query.
                    strSQL =
                    "SELECT * FROM FLDQJC_BasicInformation WHERE district ='" & SqlText(ComboBox_city.Text) & "' and siteisclosing<>'true' and  " +
                    "(DetectionUnit_Code = '" + DetectionUnit_Code + "') AND " +
                    "(UnitName LIKE '%" + SqlText(UnitName) + "%' or UnitName is null ) AND " +
                    "(BranchName LIKE '%" + SqlText(strBranchName) + "%' or branchname is null) AND " +
                    "(SiteName LIKE '%" + SqlText(strSiteName) + "%' or sitename is null) AND " +
                    "(TestPopedom LIKE '%" + SqlText(TestPopedom) + "%') AND " +
                    "(ReportTypeName LIKE '%" + SqlText(strReportType) + "%') AND " +
                    "(SerialNumber LIKE '%" + SqlText(strReportNumber) + "%') AND " +
                    "(Operator LIKE '%" + "" + "%') AND " +
                    "(CurrentStatusTag < '" + Report_CurrentStatus_High + "') AND " +
                    "(CurrentStatusTag > '" + Report_CurrentStatus_Low + "') AND " +
                    "(TestDate >= '" + SqlText(StartDate) + "') AND " +
                    "(TestDate <= '" + SqlText(StopDate) + "') AND " +
                    "(TestMark >= '" + "1" + "') AND " +
                    "(DetectionCycle LIKE '%" + SqlText(strDetectionCycle) + "%' and DetectionCycle is not null and DetectionCycle<>'' ) AND " +
                    "(TestResult LIKE '%" + SqlText(strTestResult) + "%')  " +
                    global_sql + " " +
                    " ORDER BY SubmitTime DESC, SortID DESC"
                    ' Runs the district query and rebinds the grid.
                    dada_t = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, row_affect, False, row_affect, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    FLDQJC_BasicInformationDataGrid.ItemsSource = dada_t.Tables(0).DefaultView

                Case Else
                    ' Any other combo box text, including an empty one: no user filter, so only
                    ' the fixed conditions, the date range and global_sql limit the rows.
                    strSQL =
                    "SELECT * FROM FLDQJC_BasicInformation WHERE siteisclosing<>'true' and  " +
                    "(DetectionUnit_Code = '" + DetectionUnit_Code + "') AND " +
                    "(UnitName LIKE '%" + SqlText(UnitName) + "%' or UnitName is null ) AND " +
                    "(BranchName LIKE '%" + SqlText(strBranchName) + "%' or branchname is null) AND " +
                    "(SiteName LIKE '%" + SqlText(strSiteName) + "%' or sitename is null) AND " +
                    "(TestPopedom LIKE '%" + SqlText(TestPopedom) + "%') AND " +
                    "(ReportTypeName LIKE '%" + SqlText(strReportType) + "%') AND " +
                    "(SerialNumber LIKE '%" + SqlText(strReportNumber) + "%') AND " +
                    "(Operator LIKE '%" + "" + "%') AND " +
                    "(CurrentStatusTag < '" + Report_CurrentStatus_High + "') AND " +
                    "(CurrentStatusTag > '" + Report_CurrentStatus_Low + "') AND " +
                    "(TestDate >= '" + SqlText(StartDate) + "') AND " +
                    "(TestDate <= '" + SqlText(StopDate) + "') AND " +
                    "(TestMark >= '" + "1" + "') AND " +
                    "(DetectionCycle LIKE '%" + SqlText(strDetectionCycle) + "%' and DetectionCycle is not null and DetectionCycle<>'' ) AND " +
                    "(TestResult LIKE '%" + SqlText(strTestResult) + "%')   " +
                    global_sql + " " +
                      " ORDER BY SubmitTime DESC, SortID DESC"
                    ' Runs the unfiltered query and rebinds the grid.
                    dada_t = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, row_affect, False, row_affect, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    FLDQJC_BasicInformationDataGrid.ItemsSource = dada_t.Tables(0).DefaultView
            End Select

            ' The refresh steps below run only after a branch has bound its result. An exception
            ' in any branch jumps straight to the Catch block and skips them.
            ProgressBar()
            Report_Button_QB()

            ' After a second-test search, the second-test status refresh runs. Otherwise the
            ' RadioButton_QB choice picks between the QB and FL refreshes.
            If secondfindclick = True Then
                Report_CurrentStatus_second()
            Else
                ' IsChecked is a nullable Boolean, so an unset radio button counts as not checked
                ' and falls to the FL refresh.
                If RadioButton_QB.IsChecked = True Then
                    Report_CurrentStatus_QB()
                Else
                    Report_CurrentStatus_FL()
                End If
            End If

            ' The cursor is still the wait cursor while this modal message is open. It changes
            ' back only after the user closes it.
            MsgBox("查询结束！", MsgBoxStyle.Information, "提示")
            ' Both status-button fields are cleared only on success. After an exception they keep
            ' their values.
            Button_Report_CurrentStatus_High = Nothing
            Button_Report_CurrentStatus_Low = Nothing

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            ' Restores the cursor first so the error box does not appear under a wait cursor.
            Me.Cursor = Cursors.Arrow
            ' Shows only the exception message, titled with the software name. The grid, the
            ' status refresh and the status-button fields stay as they were when the error
            ' occurred.
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

End Class
