' Sets up a statistics page for periodic detection reports. On load it reads per-registration-type
' control rules, builds one button per report type (hiding the ones the rules mark invisible),
' queries the basic-information records into the grid, and fills the filter defaults. The other
' handlers react to the search panel: collapsing it moves the tab control up, closing a date
' picker copies the chosen date into its text box as yyyy-MM-dd, and closing the first filter
' combo shows one criterion input. StartDate, StopDate and the MainModule filter strings are
' shared state read by the record query. Every handler catches exceptions, restores the arrow
' cursor and shows the message instead of rethrowing.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Controls.Primitives
Imports System.Printing
Imports C1.WPF.FlexGrid
Imports C1.WPF.DataGrid
Imports System.Drawing.Printing
Imports C1.WPF.Excel
Imports System.Windows.Markup

Partial Public Class Page_FLDQJC_ReportStatistics
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' All setup runs inside one Try, so any exception skips every later step. In that case the
    ''' combos, date text boxes and filter strings keep whatever values they held before the
    ''' failure.
    ''' </summary>
    Private Sub Page1_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' The export context menu is enabled for a single hard-coded login name and disabled for
        ' every other user.
        If LoginName = "daltanex" Then
            ContextMenu_Export.IsEnabled = True
        Else
            ContextMenu_Export.IsEnabled = False
        End If
        ' For any authorization mode other than "A1", the title shows the detection unit name
        ' joined to a fixed caption, in a larger font.
        If SYS_IsRegister.AuthorizeMode <> "A1" Then
            Label_Title.FontSize = 30
            Label_Title.Content = SYS_DBConnection.DetectionUnit & "——防雷装置定期检测业务流程监控与管理"
        End If
        Dim strsql As String
        Dim i As Integer
        ' The progress window is created here, but Start is only called after the report buttons
        ' and styling are done. It is stopped at the end of the Try and also in the Catch.
        Dim the_process = New Class_Progress("加载进度", "正在加载数据，请稍后...", 30)
        Dim blnLogout As Boolean
        Dim p As System.Diagnostics.Process
        Try
            ' blnLogout is passed several times to each service call below, so it is set before
            ' the first call.
            blnLogout = True
            ' Single quotes in RegisterType are doubled so the value stays inside its SQL literal.
            ' txtAffectRows is read right after the call as the row count that drives the loop.
            the_style_of_daset = the_svc.SQL_UserRegister("", "select * from The_Style_Of_RegisterType where RegisterType= '" & Replace(RegisterType, "'", "''") & "' and Menu_Level='3' and Discribe_About like '%定期检测三级菜单%'", txtMsg, txtAffectRows, True, False, True, Nothing)
            If txtAffectRows > 0 Then
                ' Preserve keeps existing entries, and the upper bound is never below 16. For
                ' example, 5 rows give bound 16 (17 slots) with only slots 0–4 overwritten, while
                ' 30 rows give bound 29.
                ReDim Preserve the_style_of_registertype(Math.Max(16, txtAffectRows - 1))
                For i = 0 To txtAffectRows - 1
                    the_style_of_registertype(i).Controls_Name = the_style_of_daset.Tables(0).Rows(i)("Controls_Name").ToString
                    the_style_of_registertype(i).Isvisible = the_style_of_daset.Tables(0).Rows(i)("Isvisible").ToString
                    the_style_of_registertype(i).Isenable = the_style_of_daset.Tables(0).Rows(i)("Isenable").ToString
                    the_style_of_registertype(i).The_Info = the_style_of_daset.Tables(0).Rows(i)("The_Info").ToString
                Next
            Else
                ' With no permission rows, the user is told to re-enter and the process is killed
                ' at once, so nothing after this point runs.
                MsgBox("获取平台权限异常，请重新进入平台！", MsgBoxStyle.Information, "提示")
                p = Process.GetCurrentProcess()
                p.Kill()
            End If

            ' Loads the report types for the periodic-detection category. global_sql is appended
            ' to the WHERE clause as extra SQL text. The same txtAffectRows variable is reused, so
            ' the earlier count is overwritten.
            daSet = the_svc.EXE_SQL_CAL("", "select ReportTypeID,ReportTypeName from DD_ReportType where ReportType='定期检测' " & global_sql, txtMsg, txtAffectRows, blnLogout, False, blnLogout, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            If txtAffectRows = 0 Then
                MsgBox("模板加载失败，请重新进入此模块", MsgBoxStyle.Information, "提示")
            Else
                ' ReDim takes an upper bound, so the array has one slot more than the loop fills,
                ' and the last slot stays Nothing.
                ReDim the_LCJK_Button(txtAffectRows)
                For i = 0 To txtAffectRows - 1
                    the_LCJK_Button(i) = New LCJK_Button
                    the_LCJK_Button(i).type_name.Text = daSet.Tables(0).Rows(i)("ReportTypeName").ToString
                    the_LCJK_Button(i).Button.Content = the_LCJK_Button(i).type_name.Text
                    ' Each type counter starts at "0".
                    the_LCJK_Button(i).number.Text = "0"
                    the_LCJK_Button(i).Margin = New System.Windows.Thickness(3, 2, 0, 2)
                    ' All report-type buttons share Button_JZW_Click, which has to tell them apart
                    ' from the sender.
                    AddHandler the_LCJK_Button(i).Button.Click, AddressOf Button_JZW_Click
                    WrapPanel8.Children.Add(the_LCJK_Button(i))

                    ' Each rule entry is checked against every button. A button collapses only
                    ' when the rule's Controls_Name equals the button's type name, that name is
                    ' one of the listed types, and Isvisible is exactly "FALSE" (case-sensitive).
                    ' Types not on this list always stay visible. And does not short-circuit, so
                    ' every condition is evaluated.
                    For Each a1 In the_style_of_registertype
                        If a1.Controls_Name = "电子信息系统" And a1.Isvisible = "FALSE" And daSet.Tables(0).Rows(i)("ReportTypeName").ToString = "电子信息系统" Then
                            the_LCJK_Button(i).Visibility = Windows.Visibility.Collapsed
                        End If
                        If a1.Controls_Name = "风力发电站" And a1.Isvisible = "FALSE" And daSet.Tables(0).Rows(i)("ReportTypeName").ToString = "风力发电站" Then
                            the_LCJK_Button(i).Visibility = Windows.Visibility.Collapsed
                        End If
                        If a1.Controls_Name = "管道设施" And a1.Isvisible = "FALSE" And daSet.Tables(0).Rows(i)("ReportTypeName").ToString = "管道设施" Then
                            the_LCJK_Button(i).Visibility = Windows.Visibility.Collapsed
                        End If
                        If a1.Controls_Name = "建（构）筑物" And a1.Isvisible = "FALSE" And daSet.Tables(0).Rows(i)("ReportTypeName").ToString = "建（构）筑物" Then
                            the_LCJK_Button(i).Visibility = Windows.Visibility.Collapsed
                        End If
                        If a1.Controls_Name = "金属塔体" And a1.Isvisible = "FALSE" And daSet.Tables(0).Rows(i)("ReportTypeName").ToString = "金属塔体" Then
                            the_LCJK_Button(i).Visibility = Windows.Visibility.Collapsed
                        End If
                        If a1.Controls_Name = "其它场所" And a1.Isvisible = "FALSE" And daSet.Tables(0).Rows(i)("ReportTypeName").ToString = "其它场所" Then
                            the_LCJK_Button(i).Visibility = Windows.Visibility.Collapsed
                        End If
                        If a1.Controls_Name = "汽车加气站" And a1.Isvisible = "FALSE" And daSet.Tables(0).Rows(i)("ReportTypeName").ToString = "汽车加气站" Then
                            the_LCJK_Button(i).Visibility = Windows.Visibility.Collapsed
                        End If
                        If a1.Controls_Name = "汽车油气合建站" And a1.Isvisible = "FALSE" And daSet.Tables(0).Rows(i)("ReportTypeName").ToString = "汽车油气合建站" Then
                            the_LCJK_Button(i).Visibility = Windows.Visibility.Collapsed
                        End If
                        If a1.Controls_Name = "汽车加油站" And a1.Isvisible = "FALSE" And daSet.Tables(0).Rows(i)("ReportTypeName").ToString = "汽车加油站" Then
                            the_LCJK_Button(i).Visibility = Windows.Visibility.Collapsed
                        End If
                        If a1.Controls_Name = "石油库罐区" And a1.Isvisible = "FALSE" And daSet.Tables(0).Rows(i)("ReportTypeName").ToString = "石油库罐区" Then
                            the_LCJK_Button(i).Visibility = Windows.Visibility.Collapsed
                        End If
                        If a1.Controls_Name = "石油库装卸区" And a1.Isvisible = "FALSE" And daSet.Tables(0).Rows(i)("ReportTypeName").ToString = "石油库装卸区" Then
                            the_LCJK_Button(i).Visibility = Windows.Visibility.Collapsed
                        End If
                        If a1.Controls_Name = "通信基站" And a1.Isvisible = "FALSE" And daSet.Tables(0).Rows(i)("ReportTypeName").ToString = "通信基站" Then
                            the_LCJK_Button(i).Visibility = Windows.Visibility.Collapsed
                        End If
                        If a1.Controls_Name = "通用类" And a1.Isvisible = "FALSE" And daSet.Tables(0).Rows(i)("ReportTypeName").ToString = "通用类" Then
                            the_LCJK_Button(i).Visibility = Windows.Visibility.Collapsed
                        End If
                        If a1.Controls_Name = "危险化学品运输车" And a1.Isvisible = "FALSE" And daSet.Tables(0).Rows(i)("ReportTypeName").ToString = "危险化学品运输车" Then
                            the_LCJK_Button(i).Visibility = Windows.Visibility.Collapsed
                        End If
                        If a1.Controls_Name = "银行营业网点" And a1.Isvisible = "FALSE" And daSet.Tables(0).Rows(i)("ReportTypeName").ToString = "银行营业网点" Then
                            the_LCJK_Button(i).Visibility = Windows.Visibility.Collapsed
                        End If
                        If a1.Controls_Name = "贮气站" And a1.Isvisible = "FALSE" And daSet.Tables(0).Rows(i)("ReportTypeName").ToString = "贮气站" Then
                            the_LCJK_Button(i).Visibility = Windows.Visibility.Collapsed
                        End If
                    Next
                Next
            End If
            '===============================================================================================================================================================================样式
            MainModule.StyleValue = Me
            ' The shared style routine gets this page through MainModule.StyleValue, which must be
            ' assigned first.
            MainModule.ZT_Style(MainModule.StyleValue)
            Border_Title.Visibility = Windows.Visibility.Collapsed
            Grid2.Margin = New Thickness(0)
            ' The progress window appears only after the report buttons have been built.
            the_process.Start()
            '记录Expander_Find的默认选择：【开始日期】、【截止日期】
            TextBox_StartDate.Text = Year(Now()) & "-01-01"
            TextBox_StopDate.Text = Format(Now(), "yyyy-MM-dd")
            ' Both dates go through CDate and back to yyyy-MM-dd, so the query compares strings
            ' whose text order matches date order.
            StartDate = Format(CDate(TextBox_StartDate.Text), "yyyy-MM-dd")
            StopDate = Format(CDate(TextBox_StopDate.Text), "yyyy-MM-dd")
            ' In save mode "A1", the connection string is copied from SYS_DBConnection.
            If SYS_IsRegister.AuthorizeMode_Save = "A1" Then
                ConntionString_SQL = SYS_DBConnection.ConntionString_SQL
            Else
                If current_detectioncode.Substring(0, 2) = "21" Then
                End If
            End If
            ' Closed sites are excluded and results are limited to the current detection unit
            ' code. An empty filter string turns into '%%', which matches every non-null value,
            ' and the unit, branch and site filters also accept nulls. CurrentStatusTag is
            ' compared as text, strictly between '0' and '16'. DetectionCycle must be non-null and
            ' non-empty. The newest submissions come first. Every inserted value has its quotes
            ' doubled.
            strsql = "SELECT * FROM FLDQJC_BasicInformation WHERE siteisclosing<>'true' and  (DetectionUnit_Code = '" & Replace(SYS_DBConnection.DetectionUnit_Code, "'", "''") & "') AND (UnitName LIKE '%" & Replace(MainModule.UnitName, "'", "''") & "%' or UnitName is null ) AND (BranchName LIKE '%" & Replace(strBranchName, "'", "''") & "%' or branchname is null) AND (SiteName LIKE '%" & Replace(strSiteName, "'", "''") & "%' or sitename is null) AND (TestPopedom LIKE '%" & Replace(MainModule.TestPopedom, "'", "''") & "%') AND (ReportTypeName LIKE '%" & Replace(MainModule.strReportType, "'", "''") & "%') AND (SerialNumber LIKE '%" & Replace(MainModule.strReportNumber, "'", "''") & "%') AND (Operator LIKE '%%') AND (CurrentStatusTag < '16') AND (CurrentStatusTag > '0') AND (TestDate >= '" & StartDate & "') AND (TestDate <= '" & StopDate & "') AND (TestMark >= '1') AND (DetectionCycle LIKE '%" & Replace(strDetectionCycle, "'", "''") & "%' and DetectionCycle is not null and DetectionCycle<>'' ) AND (TestResult LIKE '%" & Replace(strTestResult, "'", "''") & "%') " & global_sql & "  ORDER BY SubmitTime DESC, SortID DESC"
            dada_t = the_svc.EXE_SQL_CAL("", strsql, txtMsg, txtAffectRows, blnLogout, False, blnLogout, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            ' The grid binds to the table's DefaultView, so sorting in the grid works on the view
            ' rather than reordering the table's rows.
            FLDQJC_BasicInformationDataGrid.ItemsSource = dada_t.Tables(0).DefaultView

            ' Selects business-type departments of the units under the current detection unit
            ' code. These fill ComboBox_Filter_3 further down.
            strsql = "SELECT  *  FROM BasicInfo_Department WHERE  DepartmentType= '业务' and unitid in (select unitid from basicinfo_units where basicinfo_units.detectionunit_code='" & Replace(SYS_DBConnection.DetectionUnit_Code, "'", "''") & "')  " & global_sql
            dada_Dep = the_svc.EXE_SQL_CAL("", strsql, txtMsg, txtAffectRows, blnLogout, False, blnLogout, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            '护理筛选默认状态

            ProgressBar()
            ComboBox_Filter1.Text = "全部"
            ComboBox_Filter2.Text = "包含"
            WrapPanel_States1.Visibility = Windows.Visibility.Collapsed
            ' 0 marks the search panel as expanded; the Collapsed handler sets it to 1.
            Expander_Find_String = 0
            ' The status bounds 14 and 0 are assigned before the two routines that follow are
            ' called.
            Report_CurrentStatus_High = 14
            Report_CurrentStatus_Low = 0
            Report_Button_QB()
            Report_CurrentStatus_QB()
            ' The tab control's top margin follows WrapPanel_Main's ActualHeight, which reflects
            ' the most recent layout pass.
            TabControl_UnitName.Margin = New System.Windows.Thickness(2, WrapPanel_Main.ActualHeight - 1, 2, 0)
            the_process.Sstop()
            the_process = Nothing
            ' The shared filter strings are cleared after the initial query, so later queries
            ' start unfiltered unless the user sets them.
            strReportType = ""
            UnitName = ""
            TestPopedom = ""
            strReportType = ""
            strReportNumber = ""
            strOperator = ""
            strSiteName = ""
            strBranchName = ""
            ' The "全部" entry sits at index 0, followed by the departments in query order.
            ' Selecting index 0 therefore starts on that entry.
            ComboBox_Filter_3.Items.Add("全部")
            For i = 0 To dada_Dep.Tables(0).Rows.Count - 1
                ComboBox_Filter_3.Items.Add(dada_Dep.Tables(0).Rows(i)("DepartmentName").ToString)
            Next
            ComboBox_Filter_3.SelectedIndex = 0

            ' The second pair of date boxes uses the Chinese year-month-day format, from the first
            ' day of the year through today.
            TextBox_Find1.Text = Now.Year.ToString & "年01月01日"
            TextBox_Find2.Text = Now.ToString("yyyy" & "年" & "MM" & "月" & "dd" & "日")
        Catch ex As Exception
            ' the_process may already be Nothing if the failure happened after it was released, so
            ' it is checked before stopping.
            If the_process IsNot Nothing Then the_process.Sstop()
            the_process = Nothing
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' 隐藏“控件”
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Expander_Find_Collapsed(sender As Object, e As System.Windows.RoutedEventArgs) Handles Expander_Find.Collapsed
        ' Sets the flag to collapsed and replaces the height-based margin from Load with a fixed
        ' top margin of 35.
        Try
            Expander_Find_String = 1
            TabControl_UnitName.Margin = New System.Windows.Thickness(2, 35, 2, 0)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' 选择开始日期
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DatePicker_StartDate_CalendarClosed(sender As Object, e As System.Windows.RoutedEventArgs) Handles DatePicker_StartDate.CalendarClosed
        Try
            ' Compared with Nothing, an empty string counts as equal, so an empty picker leaves
            ' the text box unchanged. If CDate cannot parse the picker text, the exception goes to
            ' the Catch.
            If DatePicker_StartDate.Text = Nothing Then
                Exit Sub
            Else
                TextBox_StartDate.Text = Format(CDate(DatePicker_StartDate.Text), "yyyy-MM-dd")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' 选择截止日期
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DatePicker_StopDate_CalendarClosed(sender As Object, e As System.Windows.RoutedEventArgs) Handles DatePicker_StopDate.CalendarClosed
        ' Same handling as the start date: empty text is ignored, and an unparsable date reaches
        ' the Catch.
        Try
            If DatePicker_StopDate.Text = Nothing Then
                Exit Sub
            Else
                TextBox_StopDate.Text = Format(CDate(DatePicker_StopDate.Text), "yyyy-MM-dd")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' 选择查询条件
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ComboBox_Filter1_DropDownClosed(sender As Object, e As System.EventArgs) Handles ComboBox_Filter1.DropDownClosed
        ' Empty text does nothing. Each of the three named criteria shows its own combo and hides
        ' the other three inputs. Any other text, including "全部" (which clears the box first
        ' anyway), falls into the Else branch, which shows the free-text box and empties it.
        Try
            If ComboBox_Filter1.Text = Nothing Then
                Exit Sub
            Else
                If ComboBox_Filter1.Text = "全部" Then
                    TextBox_DetectionUnit.Text = Nothing
                End If
                If ComboBox_Filter1.Text = "报告类别" Then
                    ComboBox_reporttype.Visibility = Windows.Visibility.Visible
                    ComboBox_cyc.Visibility = Windows.Visibility.Collapsed
                    TextBox_DetectionUnit.Visibility = Windows.Visibility.Collapsed
                    ComboBox_city.Visibility = Windows.Visibility.Collapsed
                ElseIf ComboBox_Filter1.Text = "检测周期" Then
                    ComboBox_reporttype.Visibility = Windows.Visibility.Collapsed
                    ComboBox_cyc.Visibility = Windows.Visibility.Visible
                    TextBox_DetectionUnit.Visibility = Windows.Visibility.Collapsed
                    ComboBox_city.Visibility = Windows.Visibility.Collapsed
                ElseIf ComboBox_Filter1.Text = "所属地区" Then
                    ComboBox_reporttype.Visibility = Windows.Visibility.Collapsed
                    ComboBox_cyc.Visibility = Windows.Visibility.Collapsed
                    TextBox_DetectionUnit.Visibility = Windows.Visibility.Collapsed
                    ComboBox_city.Visibility = Windows.Visibility.Visible
                Else
                    ComboBox_cyc.Visibility = Windows.Visibility.Collapsed
                    ComboBox_reporttype.Visibility = Windows.Visibility.Collapsed
                    TextBox_DetectionUnit.Visibility = Windows.Visibility.Visible
                    ComboBox_city.Visibility = Windows.Visibility.Collapsed
                    TextBox_DetectionUnit.Text = Nothing
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

End Class
