Imports C1.WPF
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Microsoft.Reporting.WinForms
Imports System.Drawing.Font

Partial Public Class Page_FLDQJC_UnitsFile
    Inherits Page
    ''' <summary>
    ''' These hold the totals of active units, branches and sites from the last Load_Report run,
    ''' passed to the report as Report, Report1 and Report2. They are Int16, so a count above 32767
    ''' fails the conversion and Load_Report shows the error.
    ''' </summary>
    Dim UnitsNumber As Int16
    Dim BranchNumber As Int16
    Dim SiteNumber As Int16



    ''' <summary>
    ''' Returns how many rows of TableName have FildsName equal to QueryName within the current
    ''' detection unit, taken from the affectedRows the service reports. An unknown type leaves it
    ''' at 0, and any exception also gives 0.
    ''' </summary>
    Private Function IS_Exist(ByRef type As String, ByVal TableName As String, ByVal FildsName As String, ByVal QueryName As String) As Int16
        Try
            Dim newSQL As String = ""
            Dim affectedRows As Integer = 0
            Dim msg As String = ""
            Dim table As DataTable = Nothing
            Dim ds As DataSet = New DataSet()

            ' 单位 counts active units only, meaning TestMark '1' or NULL. 机构 is limited to the unit
            ' in TextBox_UnitID and 场所 to the branch in TextBox_BranchID, so a branch or site name
            ' clashes only within its parent.
            Select Case type
                Case "单位"
                    ' AND binds before OR, so both branches repeat the detection unit and name
                    ' tests. Single quotes in the name are doubled, so A'B appears as A''B in the
                    ' SQL text.
                    newSQL = "select * from " & TableName & " where " & "DetectionUnit_Code='" & SYS_DBConnection.DetectionUnit_Code & "' and " & FildsName & "='" & Replace(QueryName, "'", "''") & "' and TestMark='1' or  DetectionUnit_Code='" & SYS_DBConnection.DetectionUnit_Code & "' and " & FildsName & "='" & Replace(QueryName, "'", "''") & "' and TestMark Is NULL"
                    ds = the_svc.EXE_SQL_UnitsFile("", newSQL, msg, affectedRows, sp, False, sp, Nothing, province_name, city_name, district_name, MainModule.sp1, True)
                    table = ds.Tables(0)
                Case "机构"
                    newSQL = "select * from " & TableName & " where " & "DetectionUnit_Code='" & SYS_DBConnection.DetectionUnit_Code & "' and " & FildsName & "='" & Replace(QueryName, "'", "''") & "' and unitid='" & Replace(TextBox_UnitID.Text, "'", "''") & "'"
                    ds = the_svc.EXE_SQL_UnitsFile("", newSQL, msg, affectedRows, sp, False, sp, Nothing, province_name, city_name, district_name, MainModule.sp1, True)
                    table = ds.Tables(0)
                Case "场所"
                    newSQL = "select * from " & TableName & " where " & "DetectionUnit_Code='" & SYS_DBConnection.DetectionUnit_Code & "' and " & FildsName & "='" & Replace(QueryName, "'", "''") & "' and branchid='" & Replace(TextBox_BranchID.Text, "'", "''") & "'"
                    ds = the_svc.EXE_SQL_UnitsFile("", newSQL, msg, affectedRows, sp, False, sp, Nothing, province_name, city_name, district_name, MainModule.sp1, True)
                    table = ds.Tables(0)

            End Select
            ' The count comes from affectedRows filled by EXE_SQL_UnitsFile, not from the returned
            ' table's Rows.Count.
            IS_Exist = affectedRows
        Catch ex As Exception
            IS_Exist = 0
        End Try

    End Function

    ''' <summary>
    ''' Builds the summary report only when the tab at index 3 is selected; the other tabs return at
    ''' once. Six counting queries feed the parameters, and View_UnitsFile feeds the table data.
    ''' </summary>
    Private Sub Load_Report()


        Try
            Select Case TabControl1.SelectedIndex
                Case 0
                    Exit Sub
                Case 1
                    Exit Sub
                Case 2
                    Exit Sub
                Case 3
                    Dim Branch As String
                    Dim ds11, IsCloseAll, ds1, ds2, ds3 As DataSet
                    ds11 = Nothing
                    ds1 = Nothing
                    ds2 = Nothing
                    ds3 = Nothing
                    ds2 = Nothing
                    txtAffectRows = 0
                    txtMsg = Nothing
                    ' Active units are those with TestMark '1' or NULL under the current detection
                    ' unit; their count goes to parameter Report.
                    IsCloseAll = the_svc.EXE_SQL_UnitsFile("", "Select * From FLDQJC_UnitsFile Where DetectionUnit_Code='" & SYS_DBConnection.DetectionUnit_Code & "' and TestMark='1' Or DetectionUnit_Code='" & SYS_DBConnection.DetectionUnit_Code & "' And TestMark IS NULL", txtMsg, txtAffectRows, sp, False, sp, Nothing, province_name, city_name, district_name, MainModule.sp1, True)
                    UnitsNumber = IsCloseAll.Tables(0).Rows.Count
                    ' IsCloseAll is reused: it now holds the same set of units filtered to
                    ' IsClosing 'true', and its row count becomes UnitsClose.
                    IsCloseAll = the_svc.EXE_SQL_UnitsFile("", "Select * From FLDQJC_UnitsFile Where IsClosing = 'true' and DetectionUnit_Code='" & SYS_DBConnection.DetectionUnit_Code & "' and TestMark='1' Or IsClosing = 'true' and DetectionUnit_Code='" & SYS_DBConnection.DetectionUnit_Code & "' And TestMark IS NULL", txtMsg, txtAffectRows, sp, False, sp, Nothing, province_name, city_name, district_name, MainModule.sp1, True)

                    Branch = "Select * From FLDQJC_UnitsFile_Branch Where DetectionUnit_Code = '" & SYS_DBConnection.DetectionUnit_Code & "' And TestMark='1'"
                    ' The branch total uses the same TestMark rule and becomes Report1. Unlike the
                    ' closed count below, it does not check the parent unit.
                    ds1 = the_svc.EXE_SQL_UnitsFile("", "Select * From FLDQJC_UnitsFile_Branch Where DetectionUnit_Code = '" & SYS_DBConnection.DetectionUnit_Code & "' And TestMark='1' Or DetectionUnit_Code='" & SYS_DBConnection.DetectionUnit_Code & "' And TestMark IS NULL", txtMsg, txtAffectRows, sp, False, sp, Nothing, province_name, city_name, district_name, MainModule.sp1, True)
                    BranchNumber = ds1.Tables(0).Rows.Count

                    ' A closed branch is counted only when its parent unit is itself active
                    ' (TestMark '1' or NULL); the result goes to BranchClose.
                    ds1 = the_svc.EXE_SQL_UnitsFile("", "Select * From FLDQJC_UnitsFile_Branch Where BrIsclosing = 'true' and DetectionUnit_Code='" & SYS_DBConnection.DetectionUnit_Code & "' and TestMark='1' and UnitID in (Select UnitID from FLDQJC_UnitsFile Where TestMark='1' Or TestMark IS NULL) Or BrIsclosing = 'true' and DetectionUnit_Code='" & SYS_DBConnection.DetectionUnit_Code & "' and TestMark IS NULL and UnitID in (Select UnitID from FLDQJC_UnitsFile Where TestMark='1' Or TestMark IS NULL)", txtMsg, txtAffectRows, sp, False, sp, Nothing, province_name, city_name, district_name, MainModule.sp1, True)

                    ' The site total also admits TestMark '0', so sites marked 0 are counted while
                    ' units and branches marked 0 are not.
                    ds2 = the_svc.EXE_SQL_UnitsFile("", "Select * From FLDQJC_UnitsFile_Site Where DetectionUnit_Code = '" & SYS_DBConnection.DetectionUnit_Code & "' and TestMark='1' or DetectionUnit_Code = '" & SYS_DBConnection.DetectionUnit_Code & "' and TestMark='0' or DetectionUnit_Code = '" & SYS_DBConnection.DetectionUnit_Code & "' and TestMark IS NULL", txtMsg, txtAffectRows, sp, False, sp, Nothing, province_name, city_name, district_name, MainModule.sp1, True)
                    SiteNumber = ds2.Tables(0).Rows.Count

                    ' A closed site needs SiteIsclosing 'true', TestMark '1', '0' or NULL, and a
                    ' parent branch with TestMark '1' or NULL; the count goes to SiteClose.
                    ds2 = the_svc.EXE_SQL_UnitsFile("", "Select * From FLDQJC_UnitsFile_Site Where SiteIsclosing = 'true' and DetectionUnit_Code='" & SYS_DBConnection.DetectionUnit_Code & "' and TestMark='1' and BranchID in (Select BranchID from FLDQJC_UnitsFile_Branch Where TestMark='1' or TestMark IS NULL) Or SiteIsclosing = 'true' and DetectionUnit_Code='" & SYS_DBConnection.DetectionUnit_Code & "' and TestMark='0' and BranchID in (Select BranchID from FLDQJC_UnitsFile_Branch Where TestMark='1' or TestMark IS NULL) Or SiteIsclosing = 'true' and DetectionUnit_Code='" & SYS_DBConnection.DetectionUnit_Code & "'and TestMark IS NULL and BranchID in (Select BranchID from FLDQJC_UnitsFile_Branch Where TestMark='1' or TestMark IS NULL)  ", txtMsg, txtAffectRows, sp, False, sp, Nothing, province_name, city_name, district_name, MainModule.sp1, True)

                    ' View_UnitsFile rows for this detection unit become the report's table data,
                    ' bound under the name DataSet1.
                    ds3 = the_svc.EXE_SQL_UnitsFile("", "select * from View_UnitsFile where detectionunit_code='" & SYS_DBConnection.DetectionUnit_Code & "'", txtMsg, txtAffectRows, sp, False, sp, Nothing, province_name, city_name, district_name, MainModule.sp1, True)

                    ' The path is built from the process's current directory, so the report is
                    ' found only while that directory holds the report folder.
                    ReportViewer.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() & "\report\Report_FLDQJC_UnitsFileTB.rdlc"
                    ReportViewer.SetDisplayMode(DisplayMode.PrintLayout)
                    ' Clearing the data sources first keeps repeated runs from adding a second
                    ' DataSet1.
                    ReportViewer.LocalReport.DataSources.Clear()
                    ReportViewer.LocalReport.DataSources.Add(New ReportDataSource("DataSet1", ds3.Tables(0)))
                    ' Each parameter is set by its own call. For example, 120 active units of
                    ' which 8 are closing give Report 120 and UnitsClose 8.
                    ReportViewer.LocalReport.SetParameters(New ReportParameter("Report", CStr(UnitsNumber)))
                    ReportViewer.LocalReport.SetParameters(New ReportParameter("UnitsClose", CStr(IsCloseAll.Tables(0).Rows.Count)))
                    ReportViewer.LocalReport.SetParameters(New ReportParameter("Report1", CStr(BranchNumber)))
                    ReportViewer.LocalReport.SetParameters(New ReportParameter("BranchClose", CStr(ds1.Tables(0).Rows.Count)))

                    ReportViewer.LocalReport.SetParameters(New ReportParameter("Report2", CStr(SiteNumber)))
                    ReportViewer.LocalReport.SetParameters(New ReportParameter("SiteClose", CStr(ds2.Tables(0).Rows.Count)))

                    ReportViewer.RefreshReport()

                Case Else

            End Select

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' The report is rebuilt on every mouse-up over the tab control while index 3 is selected, not
    ''' only when the tab changes. The string cases are converted to compare with the integer index.
    ''' </summary>
    Private Sub TabControl1_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles TabControl1.MouseUp
        Try
            Select Case TabControl1.SelectedIndex
                Case "3"
                    Load_Report()
                Case "0"
            End Select
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub TextBox_UnitsFile_Filter_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox_UnitsFile_Filter.TextChanged

    End Sub
    ''' <summary>
    ''' Runs DataInformation in Select_Search mode on the table that matches the chosen query type;
    ''' any other text in the combo box does nothing.
    ''' </summary>
    Private Sub Button_Find1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_Find1.Click
        Try

            Select Case ComboBox_QueryType.Text
                Case "独立法人单位"
                    DataInformation("FLDQJC_UnitsFile", "Select_Search")
                Case "下属机构"
                    DataInformation("FLDQJC_UnitsFile_Branch", "Select_Search")
                Case "场所"
                    DataInformation("FLDQJC_UnitsFile_Site", "Select_Search")
            End Select

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Enforces the order unit, then branch, then site. Choosing 下属机构 with no unit id falls back to
    ''' 独立法人单位, and choosing 场所 with a unit but no branch id falls back to 下属机构, each with a hint.
    ''' </summary>
    Private Sub ComboBox_QueryType_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_QueryType.DropDownClosed
        Try
            Select Case ComboBox_QueryType.Text
                Case "下属机构"
                    If TextBox_UnitID.Text = "" Then
                        ComboBox_QueryType.Text = "独立法人单位"
                        MsgBox("请先查询独立法人单位并点击相应的单位名称后再查询下属机构！", vbInformation + vbOKOnly, "提示")
                    End If
                Case "场所"
                    If TextBox_BranchID.Text = "" Then
                        ComboBox_QueryType.Text = "下属机构"
                        MsgBox("请先查询独立法人单位和下属机构后点相应的下属机构名称再查询场所！", vbInformation + vbOKOnly, "提示")
                    End If
            End Select

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' The help text describes the same order: branches are searched after a unit is clicked and
    ''' sites after a branch, and each is added from its parent row's right-click menu.
    ''' </summary>
    Private Sub Button_Help_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_Help.Click
        MsgBox("查询方法：" & vbCr & _
               "1.查询<独立法人单位>：在查询类别中选择<独立法人单位>后在查询条件中输入相应的条件，点击[查询]即可！" & vbCr & _
               "2.查询<下属机构>：要先查询<独立法人单位>并选择点击相应的单位名称，然后从查询类别中选择<下属机构>后，在查询条件中输入相应的条件，点击[查询]即可！" & vbCr & _
               "3.查询<场所>：要先查询<独立法人单位>和<下属机构后>并点击相应的单位名称和下属机构名称后再从查询类别中选择<场所>，在查询条件中输入相应的条件，点击[查询]即可！" & vbCr & vbCr & _
               "添加下属机构和场所的方法：" & vbCr & _
               "1.添加<下属机构>：鼠标右键单击<独立法人单位>中相应的单位名称，选择添加下属机构！" & vbCr & _
               "2.添加<场所>：鼠标右键单击<下属机构>中相应的机构名称，选择添加场所！", vbInformation + vbOKOnly, "帮助")

    End Sub

    ''' <summary>
    ''' The result tabs start 1 pixel above the bottom of the search panel, so their top follows the
    ''' panel whenever it wraps or resizes. For example, a 60-pixel panel gives a top margin of 59.
    ''' </summary>
    Private Sub WrapPanel_查询统计_SizeChanged(sender As Object, e As System.Windows.SizeChangedEventArgs) Handles WrapPanel_查询统计.SizeChanged
        Try
            TabControl_查询统计结果.Margin = New Thickness(2, WrapPanel_查询统计.ActualHeight - 1, 2, 0)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

End Class
