Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Holds the flattened search result: one row per row returned by Button_Filter_Click, with
    ''' cycle and state already turned into display text. The cycle and state buttons filter copies
    ''' of it and do not change it. It must already hold the columns written in the loop before a
    ''' search runs.
    ''' </summary>
    Dim Search_site As DataTable
    ''' <summary>
    ''' Holds the cycle chosen by the last cycle button: "" after a new search, then "一年" or "半年".
    ''' The state buttons read it to combine the cycle and state filters.
    ''' </summary>
    Dim current_cyc As String


    ''' <summary>
    ''' Runs the site search. It resets all counters and builds the state filter and the text
    ''' filter. It then queries sites joined to their branch and unit, rebuilds Search_site while
    ''' counting each row by cycle and by state, and binds the grid to the result.
    ''' </summary>
    Private Sub Button_Filter_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Filter.Click
        Dim proc_step As Class_Progress = Nothing
        Try
            Cursor = Cursors.Wait
            proc_step = New Class_Progress("加载进度", "正在查询分析数据...", 40)
            proc_step.Start()

            Dim sql_str As String
            Dim sql_str1 As String
            sql_str1 = ""
            Dim sql_str2 As String
            sql_str2 = ""
            ' Quotes are doubled once here for every filter that uses the text: A'B becomes A''B.
            Dim unit_text As String = Replace(Me.TextBox_DetectionUnit.Text, "'", "''")
            ' Every counter restarts at 0 because the loop below increments each one from its
            ' current text.
            TextBlock_一年.Text = "0"
            TextBlock_半年.Text = "0"
            TextBlock_受检.Text = "0"
            TextBlock_拒检.Text = "0"
            TextBlock_建档中.Text = "0"
            TextBlock_停业.Text = "0"
            TextBlock_注销.Text = "0"
            TextBlock_作废.Text = "0"
            TextBlock1.Text = "0"
            button_is_selected(0)
            ' A new search drops any cycle filter, so the state buttons afterwards filter the
            ' whole result.
            current_cyc = ""

            ' sql_str2 holds the site state condition. 受检 also takes rows with no state that are
            ' not closing, and 停业 takes rows with no state that are closing, the same rule the
            ' loop uses to label rows. 全部 and any other text add nothing.
            Select Case Me.ComboBox_sitestates.Text
                Case "全部"
                    sql_str2 = " "
                Case "受检"
                    sql_str2 = " and  ((dbo.FLDQJC_UnitsFile_Site.siteisclosing='false' and dbo.FLDQJC_UnitsFile_Site.state is null) or dbo.FLDQJC_UnitsFile_Site.state=1)"
                Case "拒检"
                    sql_str2 = " and  dbo.FLDQJC_UnitsFile_Site.state=2"
                Case "建档中"
                    sql_str2 = " and  dbo.FLDQJC_UnitsFile_Site.state=3"
                Case "停业"
                    sql_str2 = " and  (dbo.FLDQJC_UnitsFile_Site.state=4 or (dbo.FLDQJC_UnitsFile_Site.state is null and dbo.FLDQJC_UnitsFile_Site.siteisclosing='true'))"
                Case "注销"
                    sql_str2 = " and  dbo.FLDQJC_UnitsFile_Site.state=5"
                Case "作废"
                    sql_str2 = " and  dbo.FLDQJC_UnitsFile_Site.state=6"
            End Select

            ' 包含 uses LIKE '%text%'. With an empty text, a named field gives LIKE '%%', which
            ' keeps any row where that field is not NULL.
            If Me.ComboBox_Filter2.Text = "包含" Then
                Select Case Me.ComboBox_Filter1.Text
                    Case "单位名称"
                        sql_str1 = " and  dbo.FLDQJC_UnitsFile_Site.UnitName like '%" + unit_text + "%'"
                    Case "下属机构名称"
                        sql_str1 = " and  dbo.FLDQJC_UnitsFile_Site.BranchName like '%" + unit_text + "%'"
                    Case "场所名称"
                        sql_str1 = " and  dbo.FLDQJC_UnitsFile_Site.SiteName like '%" + unit_text + "%'"
                    Case "所属辖区检测部门"
                        sql_str1 = " and  dbo.FLDQJC_UnitsFile_Site.DepartmentName like '%" + unit_text + "%'"
                End Select
                ' 全部 searches unit, branch and site names together but not the department; with no
                ' text it drops the text filter.
                If Me.ComboBox_Filter1.Text = "全部" Then
                    If Me.TextBox_DetectionUnit.Text <> "" Then

                        sql_str1 = " and (  dbo.FLDQJC_UnitsFile_Site.UnitName like '%" + unit_text + "%'" + _
                                           " or  dbo.FLDQJC_UnitsFile_Site.BranchName like '%" + unit_text + "%'" + _
                                           " or  dbo.FLDQJC_UnitsFile_Site.SiteName like '%" + unit_text + "%' )"
                    Else
                        sql_str1 = ""
                    End If
                End If
            Else
                ' Any mode other than 包含 compares exactly, and only when text was entered; with an
                ' empty text a named field adds no condition.
                If Me.TextBox_DetectionUnit.Text <> "" Then
                    Select Case Me.ComboBox_Filter1.Text
                        Case "单位名称"
                            sql_str1 = " and  dbo.FLDQJC_UnitsFile_Site.UnitName = '" + unit_text + "'"
                        Case "下属机构名称"
                            sql_str1 = " and  dbo.FLDQJC_UnitsFile_Site.BranchName = '" + unit_text + "'"
                        Case "场所名称"
                            sql_str1 = " and  dbo.FLDQJC_UnitsFile_Site.SiteName = '" + unit_text + "'"
                        Case "所属辖区检测部门"
                            sql_str1 = " and  dbo.FLDQJC_UnitsFile_Site.DepartmentName = '" + unit_text + "'"
                    End Select
                End If

                If Me.ComboBox_Filter1.Text = "全部" Then
                    If Me.TextBox_DetectionUnit.Text <> "" Then

                        sql_str1 = " and (  dbo.FLDQJC_UnitsFile_Site.UnitName = '" + unit_text + "'" + _
                                           " or  dbo.FLDQJC_UnitsFile_Site.BranchName = '" + unit_text + "'" + _
                                           " or  dbo.FLDQJC_UnitsFile_Site.SiteName = '" + unit_text + "' )"
                    Else
                        sql_str1 = ""
                    End If
                End If
            End If
            ' The state condition follows the text condition. Both start with " and", so they
            ' append straight onto the WHERE clause.
            sql_str1 = sql_str1 + sql_str2

            ' The WHERE clause keeps sites of the current detection unit that were created inside
            ' the date range or have no create time. It is wrapped in parentheses so the appended
            ' filters apply to both cases. The dates are compared as text in the yyyy-MM-dd form
            ' the pickers write. The joins add address, contact and safety officer columns from
            ' the unit table.
            sql_str = "SELECT     dbo.FLDQJC_UnitsFile_Site.UnitID, dbo.FLDQJC_UnitsFile_Site.UnitName, dbo.FLDQJC_UnitsFile_Site.BranchName, dbo.FLDQJC_UnitsFile_Site.SiteName, dbo.FLDQJC_UnitsFile.Address, dbo.FLDQJC_UnitsFile.ContactPerson, dbo.FLDQJC_UnitsFile.ContactPersonPost, dbo.FLDQJC_UnitsFile.ContactPerson_TEL, dbo.FLDQJC_UnitsFile.ContactPerson_TEL1, dbo.FLDQJC_UnitsFile_Site.DetectionUnit_Code, dbo.FLDQJC_UnitsFile_Site.SiteID,  dbo.FLDQJC_UnitsFile_Site.IndustryType, dbo.FLDQJC_UnitsFile_Site.DetectionCycle, dbo.FLDQJC_UnitsFile_Site.SiteIsClosing, dbo.FLDQJC_UnitsFile_Site.SiteAddress, dbo.FLDQJC_UnitsFile_Site.District, dbo.FLDQJC_UnitsFile_Site.City, dbo.FLDQJC_UnitsFile.DetectionUnit, dbo.FLDQJC_UnitsFile.DetectionUnit_Code, dbo.FLDQJC_UnitsFile.UnitID AS Expr2, dbo.FLDQJC_UnitsFile.SafetyOfficer, dbo.FLDQJC_UnitsFile.SafetyOfficer_TEL, dbo.FLDQJC_UnitsFile.SafetyOfficer_TEL1, dbo.FLDQJC_UnitsFile_Site.BranchID, dbo.FLDQJC_UnitsFile.Province, dbo.FLDQJC_UnitsFile.City AS Expr1, dbo.FLDQJC_UnitsFile.District AS Expr3, dbo.FLDQJC_UnitsFile_Site.State, dbo.FLDQJC_UnitsFile_Site.State_Change_Info, dbo.FLDQJC_UnitsFile_Site.SiteClosingTime, dbo.FLDQJC_UnitsFile_Site.SiteBuildDate, dbo.FLDQJC_UnitsFile_Site.CreateTime " + _
                " FROM         dbo.FLDQJC_UnitsFile_Site RIGHT OUTER JOIN " + _
                " dbo.FLDQJC_UnitsFile_Branch ON dbo.FLDQJC_UnitsFile_Site.BranchID = dbo.FLDQJC_UnitsFile_Branch.BranchID RIGHT OUTER JOIN " + _
                " dbo.FLDQJC_UnitsFile ON dbo.FLDQJC_UnitsFile_Branch.UnitID = dbo.FLDQJC_UnitsFile.UnitID " + _
                " where ((dbo.FLDQJC_UnitsFile_Site.CreateTime >='" + Replace(Me.TextBox_StartDate.Text, "'", "''") + "' and dbo.FLDQJC_UnitsFile_Site.CreateTime <='" + Replace(Me.TextBox_StopDate.Text, "'", "''") + "') and" + _
                " dbo.FLDQJC_UnitsFile_Site.detectionunit_code='" + SYS_DBConnection.DetectionUnit_Code + "' or" + _
                " (dbo.FLDQJC_UnitsFile_Site.CreateTime is null and dbo.FLDQJC_UnitsFile_Site.detectionunit_code='" + SYS_DBConnection.DetectionUnit_Code + "')) " + sql_str1

            Dim needPaging As Boolean = True
            ' The service fills daSet and txtAffectRows, and the loop below uses txtAffectRows as
            ' the row count.
            daSet = the_svc.EXE_SQL_UnitsFile("", sql_str, txtMsg, txtAffectRows, needPaging, False, needPaging, Nothing, province_name, city_name, district_name, sp1, True)

            Dim siteitem As DataRow
            Dim i As Integer
            Dim cyc_str As String
            Dim state_str As String
            ' Clear keeps the columns and drops the previous result, so each search starts from
            ' empty.
            Search_site.Clear()
            ' The loop runs txtAffectRows times, so that value must not exceed the rows in daSet's
            ' first table.
            For i = 0 To txtAffectRows - 1

                siteitem = Search_site.NewRow
                siteitem("UnitName") = daSet.Tables().Item(0).Rows(i)("UnitName")
                siteitem("BranchName") = daSet.Tables().Item(0).Rows(i)("BranchName")
                siteitem("SiteName") = daSet.Tables().Item(0).Rows(i)("SiteName")


                ' A NULL cycle is shown as "--", so every row has a cycle string and the cycle
                ' filters' <> tests also match it.
                If IsDBNull(daSet.Tables().Item(0).Rows(i)("DetectionCycle")) Then
                    cyc_str = "--"
                Else
                    cyc_str = daSet.Tables().Item(0).Rows(i)("DetectionCycle")
                End If
                ' Each row is counted once by cycle: 一年 and 半年 have their own counters, and every
                ' other value, including "--", goes to TextBlock1. For example, cycles 一年, 半年,
                ' NULL and 两年 give 1, 1 and 2.
                siteitem("DetectionCycle") = cyc_str
                'DetectionCycle
                If cyc_str = "一年" Then
                    TextBlock_一年.Text = Integer.Parse(TextBlock_一年.Text) + 1
                ElseIf cyc_str = "半年" Then
                    TextBlock_半年.Text = Integer.Parse(TextBlock_半年.Text) + 1
                Else
                    TextBlock1.Text = Integer.Parse(TextBlock1.Text) + 1
                End If

                ' States 1 to 6 map to 受检, 拒检, 建档中, 停业, 注销 and 作废 and bump the matching counter.
                ' Any other non-NULL value stays 未知 and is counted nowhere.
                state_str = "未知"
                If Not IsDBNull(daSet.Tables().Item(0).Rows(i)("State")) Then
                    Select Case daSet.Tables().Item(0).Rows(i)("State")
                        Case 1
                            state_str = "受检"
                            TextBlock_受检.Text = Integer.Parse(TextBlock_受检.Text) + 1
                        Case 2
                            state_str = "拒检"
                            TextBlock_拒检.Text = Integer.Parse(TextBlock_拒检.Text) + 1
                        Case 3
                            state_str = "建档中"
                            TextBlock_建档中.Text = Integer.Parse(TextBlock_建档中.Text) + 1
                        Case 4
                            state_str = "停业"
                            TextBlock_停业.Text = Integer.Parse(TextBlock_停业.Text) + 1
                        Case 5
                            state_str = "注销"
                            TextBlock_注销.Text = Integer.Parse(TextBlock_注销.Text) + 1
                        Case 6
                            state_str = "作废"
                            TextBlock_作废.Text = Integer.Parse(TextBlock_作废.Text) + 1
                    End Select
                Else
                    ' With no state, the closing flag decides: its text "True" means 停业, and
                    ' anything else, including NULL, means 受检. This matches the SQL state filters
                    ' built above.
                    If daSet.Tables().Item(0).Rows(i)("siteisclosing").ToString = "True" Then
                        state_str = "停业"
                        TextBlock_停业.Text = Integer.Parse(TextBlock_停业.Text) + 1
                    Else
                        state_str = "受检"
                        TextBlock_受检.Text = Integer.Parse(TextBlock_受检.Text) + 1
                    End If
                End If
                siteitem("State") = state_str

                siteitem("Province") = daSet.Tables().Item(0).Rows(i)("Province")
                siteitem("City") = daSet.Tables().Item(0).Rows(i)("City")
                siteitem("District") = daSet.Tables().Item(0).Rows(i)("District")
                siteitem("SiteAddress") = daSet.Tables().Item(0).Rows(i)("SiteAddress")
                siteitem("ContactPerson") = daSet.Tables().Item(0).Rows(i)("ContactPerson")
                siteitem("ContactPerson_TEL") = daSet.Tables().Item(0).Rows(i)("ContactPerson_TEL")
                siteitem("ContactPerson_TEL1") = daSet.Tables().Item(0).Rows(i)("ContactPerson_TEL1")
                siteitem("SafetyOfficer") = daSet.Tables().Item(0).Rows(i)("SafetyOfficer")
                siteitem("SafetyOfficer_TEL") = daSet.Tables().Item(0).Rows(i)("SafetyOfficer_TEL")
                siteitem("SafetyOfficer_TEL1") = daSet.Tables().Item(0).Rows(i)("SafetyOfficer_TEL1")
                siteitem("CreateTime") = daSet.Tables().Item(0).Rows(i)("CreateTime")
                siteitem("SiteClosingTime") = daSet.Tables().Item(0).Rows(i)("SiteClosingTime")
                siteitem("State_Change_Info") = daSet.Tables().Item(0).Rows(i)("State_Change_Info")

                ' The ids are copied as well, so each result row keeps its unit, branch and site
                ' keys.
                siteitem("UnitID") = daSet.Tables().Item(0).Rows(i)("UnitID")
                siteitem("BranchID") = daSet.Tables().Item(0).Rows(i)("BranchID")
                siteitem("SiteID") = daSet.Tables().Item(0).Rows(i)("SiteID")

                Search_site.Rows.Add(siteitem)
            Next

            ' The grid binds to the full result; the cycle and state buttons later swap in
            ' filtered copies.
            Me.DataGrid_Search.ItemsSource = Search_site.DefaultView

            proc_step.Sstop()
            proc_step = Nothing
            Cursor = Cursors.Arrow
        Catch ex As System.Exception
            ' The progress window is stopped on failure too, so it does not stay open after an
            ' error.
            If proc_step IsNot Nothing Then
                proc_step.Sstop()
                proc_step = Nothing
            End If
            Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the picked date into the text box as yyyy-MM-dd, the form the search compares as
    ''' text. If CDate cannot read the picker text under the system date format, the user is asked
    ''' to type the date.
    ''' </summary>
    Private Sub DatePicker_StartDate_CalendarClosed(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_StartDate.CalendarClosed
        Try
            If Len(Trim(Me.DatePicker_StartDate.Text)) > 0 Then
                Me.TextBox_StartDate.Text = Format(CDate(Me.DatePicker_StartDate.Text), "yyyy-MM-dd")
                Me.TextBox_StartDate.Focus()
            End If
        Catch ex As System.Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            Me.TextBox_StartDate.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as the start date, for the end of the range.
    ''' </summary>
    Private Sub DatePicker_StopDate_CalendarClosed(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_StopDate.CalendarClosed
        Try
            If Len(Trim(Me.DatePicker_StopDate.Text)) > 0 Then
                Me.TextBox_StopDate.Text = Format(CDate(Me.DatePicker_StopDate.Text), "yyyy-MM-dd")
                Me.TextBox_StopDate.Focus()
            End If
        Catch ex As System.Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            Me.TextBox_StopDate.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Shows only 一年 rows. It resets the six state counters, counts the states again over the
    ''' matching rows and binds the grid to a copy. The cycle counters keep the totals of the whole
    ''' search.
    ''' </summary>
    Private Sub Button_一年周期_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_一年周期.Click
        Try
            button_is_selected(1)
            Me.TextBlock_受检.Text = "0"
            Me.TextBlock_拒检.Text = "0"
            Me.TextBlock_建档中.Text = "0"
            Me.TextBlock_停业.Text = "0"
            Me.TextBlock_注销.Text = "0"
            Me.TextBlock_作废.Text = "0"

            Dim view_t2 As DataTable
            Dim searchresult() As DataRow
            ' Stored so the state buttons filter within the 一年 rows.
            current_cyc = "一年"
            view_t2 = New DataTable("t2")
            ' Clone copies only the columns, and ImportRow then copies each matching row's values,
            ' leaving Search_site unchanged.
            view_t2 = Search_site.Clone

            ' When nothing matches, Select returns an empty array: GetUpperBound is -1, the loop
            ' does not run and all counters stay at 0.
            searchresult = Search_site.Select("DetectionCycle = '一年'")
            For i = 0 To searchresult.GetUpperBound(0)
                ' Rows labelled 未知 match no case and stay uncounted, so the six counters can add
                ' up to less than the rows shown.
                Select Case searchresult(i).Item("State")
                    Case "受检"
                        TextBlock_受检.Text = Integer.Parse(TextBlock_受检.Text) + 1
                    Case "拒检"
                        TextBlock_拒检.Text = Integer.Parse(TextBlock_拒检.Text) + 1
                    Case "建档中"
                        TextBlock_建档中.Text = Integer.Parse(TextBlock_建档中.Text) + 1
                    Case "停业"
                        TextBlock_停业.Text = Integer.Parse(TextBlock_停业.Text) + 1
                    Case "注销"
                        TextBlock_注销.Text = Integer.Parse(TextBlock_注销.Text) + 1
                    Case "作废"
                        TextBlock_作废.Text = Integer.Parse(TextBlock_作废.Text) + 1
                End Select
                view_t2.ImportRow(searchresult(i))
            Next
            Me.DataGrid_Search.ItemsSource = view_t2.DefaultView

        Catch ex As System.Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try


    End Sub

    ''' <summary>
    ''' Does the same as the 一年 button for 半年 rows, and sets current_cyc to 半年.
    ''' </summary>
    Private Sub Button_半年周期_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_半年周期.Click
        Try
            button_is_selected(2)
            Me.TextBlock_受检.Text = "0"
            Me.TextBlock_拒检.Text = "0"
            Me.TextBlock_建档中.Text = "0"
            Me.TextBlock_停业.Text = "0"
            Me.TextBlock_注销.Text = "0"
            Me.TextBlock_作废.Text = "0"
            Dim view_t2 As DataTable
            Dim searchresult() As DataRow
            current_cyc = "半年"
            view_t2 = New DataTable("t2")
            view_t2 = Search_site.Clone

            searchresult = Search_site.Select("DetectionCycle = '半年'")
            For i = 0 To searchresult.GetUpperBound(0)
                Select Case searchresult(i).Item("State")
                    Case "受检"
                        TextBlock_受检.Text = Integer.Parse(TextBlock_受检.Text) + 1
                    Case "拒检"
                        TextBlock_拒检.Text = Integer.Parse(TextBlock_拒检.Text) + 1
                    Case "建档中"
                        TextBlock_建档中.Text = Integer.Parse(TextBlock_建档中.Text) + 1
                    Case "停业"
                        TextBlock_停业.Text = Integer.Parse(TextBlock_停业.Text) + 1
                    Case "注销"
                        TextBlock_注销.Text = Integer.Parse(TextBlock_注销.Text) + 1
                    Case "作废"
                        TextBlock_作废.Text = Integer.Parse(TextBlock_作废.Text) + 1
                End Select
                view_t2.ImportRow(searchresult(i))
            Next
            Me.DataGrid_Search.ItemsSource = view_t2.DefaultView

        Catch ex As System.Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Shows 受检 rows within the current cycle. "" means no cycle filter, "一年" and "半年" filter on
    ''' that cycle, and "其他" takes every other cycle, including "--". The counters are not changed
    ''' here.
    ''' </summary>
    Private Sub Button_受检_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_受检.Click
        Try
            button_is_selected(4)
            Dim view_t2 As DataTable
            Dim searchresult() As DataRow
            view_t2 = New DataTable("t2")
            view_t2 = Search_site.Clone
            searchresult = Nothing


            If current_cyc = "一年" Then
                searchresult = Search_site.Select("DetectionCycle = '一年' and State='受检'")
            End If
            If current_cyc = "半年" Then
                searchresult = Search_site.Select("DetectionCycle = '半年' and State='受检'")
            End If
            ' The <> tests work here because no row holds a NULL cycle; Button_Filter_Click stores
            ' "--" instead.
            If current_cyc = "其他" Then
                searchresult = Search_site.Select("DetectionCycle <> '一年' and DetectionCycle <> '半年' and State='受检'")
            End If
            If current_cyc = "" Then
                searchresult = Search_site.Select("State='受检'")
            End If

            For i = 0 To searchresult.GetUpperBound(0)
                view_t2.ImportRow(searchresult(i))
            Next
            Me.DataGrid_Search.ItemsSource = view_t2.DefaultView
        Catch ex As System.Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try


    End Sub

    ''' <summary>
    ''' Does the same as the 受检 button for 拒检 rows, with the same four cycle cases.
    ''' </summary>
    Private Sub Button_拒检_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_拒检.Click
        Try
            button_is_selected(5)
            Dim view_t2 As DataTable
            Dim searchresult() As DataRow
            view_t2 = New DataTable("t2")
            view_t2 = Search_site.Clone
            searchresult = Nothing


            If current_cyc = "一年" Then
                searchresult = Search_site.Select("DetectionCycle = '一年' and State='拒检'")
            End If
            If current_cyc = "半年" Then
                searchresult = Search_site.Select("DetectionCycle = '半年' and State='拒检'")
            End If
            If current_cyc = "其他" Then
                searchresult = Search_site.Select("DetectionCycle <> '一年' and DetectionCycle <> '半年' and State='拒检'")
            End If
            If current_cyc = "" Then
                searchresult = Search_site.Select("State='拒检'")
            End If

            For i = 0 To searchresult.GetUpperBound(0)
                view_t2.ImportRow(searchresult(i))
            Next
            Me.DataGrid_Search.ItemsSource = view_t2.DefaultView
        Catch ex As System.Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try


    End Sub


End Class
