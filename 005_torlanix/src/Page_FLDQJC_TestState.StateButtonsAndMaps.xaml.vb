' Lets the user narrow the shared test-record table dt into the basic-information grid, colour
' each record by how soon its next test is due, and open map, unit-archive and report windows for
' the selected record. Each filter handler first calls button_is_selected with its own index, then
' copies the matching rows of dt into a schema-only clone and binds that copy's view to the grid.
' The red, yellow and green filters select on ReportStateName, the column Border_Background
' writes. Border_Background writes through the grid's row views, so its values reach dt itself
' only while the grid shows dt's own view.
Imports System.IO
Imports System.IO.Path
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Navigation

Partial Public Class Page_FLDQJC_TestState
    Inherits System.Windows.Controls.Page


    ''' <summary>
    ''' Clicking a row in the units grid records its UnitID in Unit_ID and limits the
    ''' basic-information grid to records of that unit.
    ''' </summary>
    Private Sub FLDQJC_UnitsFileDataGrid_MouseLeftButtonUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) _
    Handles FLDQJC_UnitsFileDataGrid.MouseLeftButtonUp
        Try
            ' A click on blank grid space leaves no selection, and SelectedItem would then be
            ' Nothing, so the handler stops here.
            If Me.FLDQJC_UnitsFileDataGrid.SelectedItems.Count = 0 Then
                Exit Sub
            End If
            Me.Unit_ID = Me.FLDQJC_UnitsFileDataGrid.SelectedItem("UnitID")
            Dim ds1 As New DataSet
            Dim temp_Table As New DataTable("t2")
            ' Clone copies only the columns, so temp_Table starts empty with dt's schema, and
            ' ImportRow can then accept dt's rows; the table built on the line before is
            ' discarded.
            temp_Table = dt.Clone()
            Dim rows As DataRow() = dt.Select("unitid = '" + Unit_ID.ToString() + "'")
            ' When nothing matches, Select returns an empty array whose upper bound is -1, so the
            ' loop is skipped and the grid shows an empty table with dt's columns.
            For i As Integer = 0 To rows.GetUpperBound(0)
                temp_Table.ImportRow(rows(i))
            Next

            Me.FLDQJC_BasicInformationDataGrid.ItemsSource = temp_Table.DefaultView                               '绑定到DataGrid
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Same filtering as the units grid, but by BranchID, on any mouse button. Any failure,
    ''' including no selected row, is ignored and the grid keeps its previous contents.
    ''' </summary>
    Private Sub FLDQJC_UnitsFile_BranchDataGrid_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles FLDQJC_UnitsFile_BranchDataGrid.MouseUp
        Try
            Me.Branch_ID = Me.FLDQJC_UnitsFile_BranchDataGrid.SelectedItem("BranchID")
            Dim ds1 As New DataSet
            Dim temp_Table As New DataTable("t2")
            temp_Table = dt.Clone()
            Dim rows As DataRow() = dt.Select("BranchID = '" + Branch_ID.ToString() + "'")
            For i As Integer = 0 To rows.GetUpperBound(0)
                temp_Table.ImportRow(rows(i))
            Next
            Me.FLDQJC_BasicInformationDataGrid.ItemsSource = temp_Table.DefaultView                               '绑定到DataGrid
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 单击"全部"按钮，触发事件
    ''' </summary>
    Private Sub Button_All_Click(sender As Object, e As System.Windows.RoutedEventArgs) _
    Handles Button_All.Click
        Try
            ' The filter buttons pass indexes 1 to 6: 1 not tested, 2 expired, 3 warning, 4 not
            ' expired, 5 half-year cycle, 6 all.
            Call button_is_selected(6)

            ' Nothing happens until dt has been loaded.
            If dt Is Nothing = False Then
                ' Binding dt's own view, not a copy, means later row edits in Border_Background
                ' change dt itself.
                Me.FLDQJC_BasicInformationDataGrid.ItemsSource = dt.DefaultView
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' 单击"未检测"按钮，触发事件
    ''' </summary>
    Private Sub Button_NotDetection_Click(sender As Object, e As System.Windows.RoutedEventArgs) _
    Handles Button_NotDetection.Click
        Try
            Call button_is_selected(1)

            If dt Is Nothing = False Then

                Dim ds As New DataSet
                Dim temp_Table As New DataTable("t2")
                temp_Table = dt.Clone()
                ' For the current year Y the filter reads TestDate<'Y-01-01' or testdate is null.
                ' It keeps records never tested or last tested before this calendar year.
                Dim rows As DataRow() = dt.Select("TestDate<'" & Year(Now()) & "-01-01' or testdate is null ")
                For i As Integer = 0 To rows.GetUpperBound(0)
                    temp_Table.ImportRow(rows(i))
                Next

                Me.FLDQJC_BasicInformationDataGrid.ItemsSource = temp_Table.DefaultView                               '绑定到DataGrid


            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' 单击"已到期"按钮，触发事件
    ''' </summary>
    Private Sub Button_ThenExpire_Click(sender As Object, e As System.Windows.RoutedEventArgs) _
    Handles Button_ThenExpire.Click
        Try
            Call button_is_selected(2)

            If dt Is Nothing = False Then
                Dim ds As New DataSet
                Dim temp_Table As New DataTable("t2")
                temp_Table = dt.Clone()
                ' 'red' is what Border_Background writes when the due date has passed by fewer
                ' than 3000 days.
                Dim rows As DataRow() = dt.Select("ReportStateName = 'red'")
                For i As Integer = 0 To rows.GetUpperBound(0)
                    temp_Table.ImportRow(rows(i))
                Next

                Me.FLDQJC_BasicInformationDataGrid.ItemsSource = temp_Table.DefaultView                               '绑定到DataGrid


            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' 单击"预警"按钮，触发事件
    ''' </summary>
    Private Sub Button_Warning_Click(sender As Object, e As System.Windows.RoutedEventArgs) _
    Handles Button_Warning.Click
        Try
            Call button_is_selected(3)

            If dt Is Nothing = False Then
                Dim ds As New DataSet
                Dim temp_Table As New DataTable("t2")
                temp_Table = dt.Clone()
                ' 'yellow' marks records whose due date is still ahead but fewer days away than
                ' the limit in TextBox_TimeLimits.
                Dim rows As DataRow() = dt.Select("ReportStateName = 'yellow'")
                For i As Integer = 0 To rows.GetUpperBound(0)
                    temp_Table.ImportRow(rows(i))
                Next

                Me.FLDQJC_BasicInformationDataGrid.ItemsSource = temp_Table.DefaultView                               '绑定到DataGrid


            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' 单击"未到期"按钮，触发事件
    ''' </summary>
    Private Sub Button_NotExpire_Click(sender As Object, e As System.Windows.RoutedEventArgs) _
        Handles Button_NotExpire.Click
        Try
            Call button_is_selected(4)

            If dt Is Nothing = False Then

                Dim ds As New DataSet
                Dim temp_Table As New DataTable("t2")
                temp_Table = dt.Clone()
                ' 'green' marks records whose due date is at least the limit in TextBox_TimeLimits
                ' away.
                Dim rows As DataRow() = dt.Select("ReportStateName = 'green'")
                For i As Integer = 0 To rows.GetUpperBound(0)
                    temp_Table.ImportRow(rows(i))
                Next

                Me.FLDQJC_BasicInformationDataGrid.ItemsSource = temp_Table.DefaultView                               '绑定到DataGrid


            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' 被过滤的行着色
    ''' </summary>
    Private Sub Border_Background()
        ' For every grid row, the due date is TestDate plus 365 days for annual tests or plus 183
        ' days otherwise, and d is the day count from now to that due date. d below -3000 gives
        ' white, below 0 red, below the TextBox_TimeLimits value yellow, and anything else green.
        ' Example: an annual test 400 days ago gives d = -35, so red. With a limit of 30, a test
        ' 350 days ago gives d = 15, so yellow.
        Dim str1 As String
        Dim iLoop, MaxLoop As Integer, drv As DataRowView, strToday As String
        Try

            iLoop = 0
            ' With an empty grid MaxLoop is -1 and the loop body never runs.
            MaxLoop = FLDQJC_BasicInformationDataGrid.Items.Count - 1
            drv = Nothing
            strToday = Nothing

            For iLoop = 0 To MaxLoop
                '获得当前行
                drv = FLDQJC_BasicInformationDataGrid.Items(iLoop)
                '获得检测日期
                str1 = drv("TestDate").ToString
                ' An empty TestDate is overwritten in the row with now minus 1200 months. Its d is
                ' then far below -3000, so it is coloured white.
                If Microsoft.VisualBasic.Len(drv("TestDate").ToString) <= 0 Then
                    drv("TestDate") = DateAdd("m", -1200, Now())
                End If
                '获得检测日期
                strToday = drv("TestDate").ToString
                '  据检测性质、量程范围设置时间界限
                If drv("TestNature").ToString = "年度检测" Then
                    '过期
                    If DateDiff("d", Now(), DateAdd("d", 365, strToday)) < -3000 Then
                        drv("ReportStateName") = "white"
                    ElseIf DateDiff("d", Now(), DateAdd("d", 365, strToday)) < 0 Then
                        drv("ReportStateName") = "red"

                    ElseIf DateDiff("d", Now(), DateAdd("d", 365, strToday)) < CDbl(TextBox_TimeLimits.Text) Then
                        drv("ReportStateName") = "yellow"

                    Else
                        drv("ReportStateName") = "green"
                    End If
                Else
                    If DateDiff("d", Now(), DateAdd("d", 183, strToday)) < -3000 Then
                        drv("ReportStateName") = "white"
                    ElseIf DateDiff("d", Now(), DateAdd("d", 183, strToday)) < 0 Then
                        drv("ReportStateName") = "red"

                    ElseIf DateDiff("d", Now(), DateAdd("d", 183, strToday)) < CDbl(TextBox_TimeLimits.Text) Then
                        drv("ReportStateName") = "yellow"

                    Else
                        drv("ReportStateName") = "green"
                    End If

                End If
            Next
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub   '行着色


    ''' <summary>
    ''' Returns True when today plus P_Day days is strictly later than ValidDate, comparing year,
    ''' then month, then day. These are read from fixed positions 0–3, 5–6 and 8–9, so a yyyy-MM-dd
    ''' layout is assumed. Example: if now+P_Day falls in March of year Y and ValidDate is
    ''' "Y-02-28", the month test returns True. An equal date returns False. A short or non-numeric
    ''' string shows an error and returns False.
    ''' </summary>
    Private Function ComPareDate(ByVal ValidDate As String, ByVal P_Day As Integer) As Boolean '年度检测

        Try
            Dim p_dateAdd1 As DateTime = DateAdd("d", P_Day, Now())

            If p_dateAdd1.Year > Integer.Parse(ValidDate.Substring(0, 4)) Then
                Return True
            End If
            If p_dateAdd1.Year = Integer.Parse(ValidDate.Substring(0, 4)) And p_dateAdd1.Month > Integer.Parse(ValidDate.Substring(5, 2)) Then
                Return True
            End If
            If p_dateAdd1.Year = Integer.Parse(ValidDate.Substring(0, 4)) And p_dateAdd1.Month = Integer.Parse(ValidDate.Substring(5, 2)) And p_dateAdd1.Day > Integer.Parse(ValidDate.Substring(8, 2)) Then
                Return True
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' 调出电子地图查看
    ''' </summary>
    Private Sub Button_Maps_Click(sender As Object, e As System.Windows.RoutedEventArgs) _
    Handles Button_Maps.Click
        Try
            Dim maps_ As Page_FLDQJC_TestState_maps

            ' Yes opens the offline map, No the online map.
            Select Case MessageBox.Show("脱机地图选<是>，在线地图选<否>", SoftWare_Name, MessageBoxButton.YesNo, MessageBoxImage.Question)

                Case MessageBoxResult.Yes
                    ' The offline map needs a specific .MAP file under the Maps\Map folder of the
                    ' application's base directory. Without it the feature stops with a notice.
                    If System.IO.File.Exists(AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "Maps\Map\省界" & ".MAP") = False Then
                        MsgBox("没有安装电子地图，该功能不能使用！", MsgBoxStyle.Exclamation, "提示")
                        Exit Sub
                    End If
                    ' Both map kinds need at least one record shown in the basic-information grid.
                    If FLDQJC_BasicInformationDataGrid.Items.Count = 0 Then
                        MsgBox("单位信息不存在！", MsgBoxStyle.Exclamation, "提示")
                        Exit Sub
                    End If

                    maps_ = New Page_FLDQJC_TestState_maps

                    ' The map window receives this page through Call_Window before it is shown.
                    maps_.Call_Window = Me
                    maps_.Show()

                Case Else

                    If FLDQJC_BasicInformationDataGrid.Items.Count = 0 Then
                        MsgBox("单位信息不存在！", MsgBoxStyle.Exclamation, "提示")
                        Exit Sub
                    End If

                    Dim mapsWindow As New Window_FLDQJC_TestState_BaiDuMaps
                    mapsWindow.Call_Window = Me
                    mapsWindow.Show()

            End Select

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' 单击"半年度检测"按钮，触发事件
    ''' </summary>
    Private Sub Button_DetectionCycle_Click(sender As Object, e As System.Windows.RoutedEventArgs) _
    Handles Button_DetectionCycle.Click
        Try
            Call button_is_selected(5)

            If dt Is Nothing = False Then

                Dim ds As New DataSet
                Dim temp_Table As New DataTable("t2")
                temp_Table = dt.Clone()
                ' Keeps records whose detectioncycle is the half-year value, matched as an exact
                ' string.
                Dim rows As DataRow() = dt.Select("detectioncycle = '半年'")
                For i As Integer = 0 To rows.GetUpperBound(0)
                    temp_Table.ImportRow(rows(i))
                Next

                Me.FLDQJC_BasicInformationDataGrid.ItemsSource = temp_Table.DefaultView                               '绑定到DataGrid

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    Private Sub FLDQJC_BasicInformationDataGrid_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) _
    Handles FLDQJC_BasicInformationDataGrid.SelectionChanged
        Try
            If Me.FLDQJC_BasicInformationDataGrid.Items.Count > 0 Then
                ' The header of the seventh column shows position over total. Selecting the third
                ' of 40 rows gives "(3/40)". With no selection SelectedIndex is -1, so it reads
                ' "(0/40)".
                Me.FLDQJC_BasicInformationDataGrid.Columns(6).Header = "受检测单位名称（" & CType((Me.FLDQJC_BasicInformationDataGrid.SelectedIndex + 1), String) & "/" & Me.FLDQJC_BasicInformationDataGrid.Items.Count & ")"
            Else
                Me.FLDQJC_BasicInformationDataGrid.Columns(6).Header = "受检测单位名称(0)"
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误:FLDQJC_BasicInformationDataGrid_SelectionChanged " + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' 查询类型下拉列表，通过特定的条件来查询数据
    ''' </summary>
    Private Sub ComboBox_FindType_DropDownClosed(sender As Object, e As System.EventArgs) _
    Handles ComboBox_FindType.DropDownClosed
        Try
            ' In VB a string compared with Nothing equals it when empty, so an empty choice also
            ' exits.
            If Me.ComboBox_FindType.Text = Nothing Then
                Exit Sub
            Else
                TextBox_StateDate.Text = Me.ComboBox_FindType.Text
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' 单位档案
    ''' </summary>
    Public Sub atact_site()
        Try
            If Me.FLDQJC_BasicInformationDataGrid.SelectedIndex >= 0 Then
                ' All shared values are blanked first. If a column is missing later, values left
                ' from an earlier call are then not mixed with this one.
                Page_FLDQJC_UnitsFile.other_unitid = ""
                Page_FLDQJC_UnitsFile.other_branchid = ""
                Page_FLDQJC_UnitsFile.other_siteid = ""

                Page_FLDQJC_UnitsFile.province_name = ""
                Page_FLDQJC_UnitsFile.city_name = ""
                Page_FLDQJC_UnitsFile.district_name = ""
                Page_FLDQJC_UnitsFile.Select_UnitFile = True
                Page_FLDQJC_UnitsFile.other_unitid = Me.FLDQJC_BasicInformationDataGrid.SelectedItem("UnitID").ToString
                Page_FLDQJC_UnitsFile.other_branchid = Me.FLDQJC_BasicInformationDataGrid.SelectedItem("branchid").ToString
                Page_FLDQJC_UnitsFile.other_siteid = Me.FLDQJC_BasicInformationDataGrid.SelectedItem("siteid").ToString
                Page_FLDQJC_UnitsFile.province_name = Me.FLDQJC_BasicInformationDataGrid.SelectedItem("Province").ToString
                Page_FLDQJC_UnitsFile.city_name = Me.FLDQJC_BasicInformationDataGrid.SelectedItem("City").ToString
                Page_FLDQJC_UnitsFile.district_name = Me.FLDQJC_BasicInformationDataGrid.SelectedItem("District").ToString


                Dim frame_1 As New NavigationWindow
                frame_1.Name = "abc"

                frame_1.Background = System.Windows.Media.Brushes.Black

                frame_1.MinHeight = 700
                frame_1.MinWidth = 1000

                frame_1.ShowsNavigationUI = False '是否有导航页面
                frame_1.Title = DetectionUnit & "——防雷装置定期检测单位档案信息管理"
                frame_1.Height = 700

                frame_1.Width = 1040

                frame_1.WindowStartupLocation = WindowStartupLocation.CenterScreen
                ' The window is shown before its Source is set, so the archive page loads only
                ' after all the shared values above are filled in.
                frame_1.Show()

                frame_1.ShowActivated = True

                frame_1.Source = New Uri("windows\Page_FLDQJC_UnitsFile.xaml", UriKind.Relative)
                ' The window is stored in application properties under "abc", the same text as its
                ' Name, replacing any window stored there before.
                Application.Current.Properties("abc") = frame_1
            Else
                MsgBox("没有选择场所！", MsgBoxStyle.Exclamation, "提示")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' 检测报告
    ''' </summary>
    Public Sub atact_report()
        ' Looks up all test reports for the selected site and shows them in a new report window.
        Dim temp_sql As String 'siteid

        Try
            If Me.FLDQJC_BasicInformationDataGrid.SelectedIndex >= 0 Then
                Dim ds As DataSet
                Dim Temp_bool As Integer = 0
                Dim sql_err As String = ""
                Dim cls_sql1 As New Class_DataOpt(ConntionString_SQL)
                temp_sql = Me.FLDQJC_BasicInformationDataGrid.SelectedItem("siteid").ToString
                ' Single quotes in the site ID are doubled so it stays one SQL string literal.
                ' Only rows with testmark>=1 are requested, with the extra global_sql condition
                ' appended and the newest test first. Temp_bool is then used as the returned row
                ' count.
                ds = the_svc.EXE_SQL_CAL("", "select * From FLDQJC_basicinformation " & _
                                         "Where testmark>=1 and siteid= '" & temp_sql.Replace("'", "''") & "' " & global_sql & " order by testdate desc", sql_err, Temp_bool, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' A count of 0 means the site has no reports, so no window is opened.
                If Temp_bool = 0 Then
                    MsgBox("该场所没有检测报告！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If

                Dim report_win As New Page_FLDQJC_UnitsFile_Report
                ' The window appears before its data is filled in below.
                report_win.Show()

                Dim temp_Table As New DataTable("t1")
                ' The array has slots 0 to 6; slot 0 stays unused and columns 1 to 6 are added in
                ' that order.
                Dim dc(6) As DataColumn
                dc(1) = New DataColumn("SerialNumber", System.Type.GetType("System.String"))
                dc(2) = New DataColumn("TestDate", System.Type.GetType("System.String"))
                dc(3) = New DataColumn("UnitName", System.Type.GetType("System.String"))
                dc(4) = New DataColumn("BranchName", System.Type.GetType("System.String"))
                dc(5) = New DataColumn("SiteName", System.Type.GetType("System.String"))
                dc(6) = New DataColumn("ReportTypeName", System.Type.GetType("System.String"))
                For i As Integer = 1 To 6
                    temp_Table.Columns.Add(dc(i))
                Next


                ' Copies the first Temp_bool result rows, mapping the query's lower-case column
                ' names onto this table's columns.
                For i As Integer = 0 To Temp_bool - 1
                    Dim dr As DataRow = temp_Table.NewRow
                    dr("SerialNumber") = ds.Tables(0).Rows(i)("serialnumber")
                    dr("TestDate") = ds.Tables(0).Rows(i)("testdate")

                    dr("UnitName") = ds.Tables(0).Rows(i)("unitname")
                    dr("BranchName") = ds.Tables(0).Rows(i)("branchname")
                    dr("SiteName") = ds.Tables(0).Rows(i)("sitename")
                    dr("ReportTypeName") = ds.Tables(0).Rows(i)("ReportTypeName")
                    temp_Table.Rows.Add(dr)
                Next
                ' After the table is handed over, the report window's own handlers are called
                ' directly with Nothing arguments so its combo box and branch selection are set up
                ' at once.
                report_win.Show_DataGrid_Item(temp_Table)

                report_win.ComboBox1_DropDownOpened(Nothing, Nothing)
                report_win.FLJC_UnitsFile_BranchDataGrid_SelectionChanged(Nothing, Nothing)
            Else
                MsgBox("没有选择场所！", MsgBoxStyle.Exclamation, "提示")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

End Class
