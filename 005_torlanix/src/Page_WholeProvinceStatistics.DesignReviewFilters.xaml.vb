' Keeps a design-review statistics panel's text boxes in step with its filter controls, because
' later checks read those text boxes rather than the pickers or combo boxes. Date pickers write a
' yyyy-MM-dd date into their text boxes, and an end date is refused unless its year matches the
' start date's. Scope radio buttons clear unrelated filters and show at most one extra filter
' panel. Drop-downs reload their lists from the database through the_svc each time they open, and
' copy the choice into a text box when they close. The find button checks that the chosen scope
' has its region or institution filled, then runs 设计评价. These handlers overwrite the shared sql
' and BasicInfo_Units fields, and most of them report errors by restoring the arrow cursor and
' showing a message box.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Animation

Imports System.IO.IsolatedStorage
Imports System.Windows.Resources
Imports C1.WPF.FlexGrid
Imports C1.C1Excel

Imports Microsoft.Reporting.WinForms
Imports Microsoft.Win32
Imports System.IO.Ports 'mscomm编程导入命名空间

Imports TXTextControl


Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page


    ''' <summary>
    ''' An empty picker leaves both text boxes untouched; CDate parses the picker text, so text it
    ''' cannot read ends in the message box below.
    ''' </summary>
    Private Sub DatePicker_SJSH_StateDate_CalendarClosed(sender As Object, e As System.Windows.RoutedEventArgs) Handles DatePicker_SJSH_StateDate.CalendarClosed
        Try
            If Len(Trim(DatePicker_SJSH_StateDate.Text)) > 0 Then
                TextBox_SJSH_StateDateTime.Text = Format(CDate(DatePicker_SJSH_StateDate.Text), "yyyy-MM-dd")
                ' The end date was checked against the old start year, so it is cleared and must
                ' be picked again, letting the same-year rule run on the new start date.
                TextBox_SJSH_EndDateTime.Text = Nothing
                TextBox_SJSH_StateDateTime.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Accepts the end date only when its year equals the start year, each taken as the first four
    ''' characters of yyyy-MM-dd text.
    ''' </summary>
    Private Sub DatePicker_SJSH_EndDate_CalendarClosed(sender As Object, e As System.Windows.RoutedEventArgs) Handles DatePicker_SJSH_EndDate.CalendarClosed
        Try
            Dim str_ksrq As String = Nothing '当前选择开始日期
            Dim str_ksrq1 As String = Nothing '当前选择开始日期
            Dim str_ksrq_yyyy As String = Nothing '当前选择开始日期的年
            Dim str_ksrq_mm As String = Nothing '当前选择开始日期的月
            Dim str_ksrq_dd As String = Nothing '当前选择开始日期的日
            Dim str_ksrq_dd1 As String = Nothing '当前选择开始日期的日
            Dim str_jsrq As String = Nothing '当前选择开始日期
            Dim str_jsrq1 As String = Nothing '当前选择开始日期
            Dim str_jsrq_yyyy As String = Nothing '当前选择开始日期的年
            Dim str_jsrq_mm As String = Nothing '当前选择开始日期的月
            Dim str_jsrq_dd As String = Nothing '当前选择开始日期的日
            Dim str_jsrq_dd1 As String = Nothing '当前选择开始日期的日

            ' The start year comes from the text box, not the picker, so it follows whatever that
            ' text box holds; an empty text box gives an empty string here, and then every end
            ' date fails the year check.
            str_ksrq = TextBox_SJSH_StateDateTime.Text
            str_ksrq_yyyy = Mid(str_ksrq, 1, 1)
            str_ksrq_mm = Mid(str_ksrq, 2, 1)
            str_ksrq_dd = Mid(str_ksrq, 3, 1)
            str_ksrq_dd1 = Mid(str_ksrq, 4, 1)
            str_ksrq1 = str_ksrq_yyyy & str_ksrq_mm & str_ksrq_dd & str_ksrq_dd1

            If Len(Trim(DatePicker_SJSH_EndDate.Text)) > 0 Then
                str_jsrq = Format(CDate(DatePicker_SJSH_EndDate.Text), "yyyy-MM-dd")

                str_jsrq_yyyy = Mid(str_jsrq, 1, 1)
                str_jsrq_mm = Mid(str_jsrq, 2, 1)
                str_jsrq_dd = Mid(str_jsrq, 3, 1)
                str_jsrq_dd1 = Mid(str_jsrq, 4, 1)
                str_jsrq1 = str_jsrq_yyyy & str_jsrq_mm & str_jsrq_dd & str_jsrq_dd1

                ' The years are compared as strings, and neither greater nor smaller means equal:
                ' start 2023-05-01 and end 2024-01-10 give "2023" and "2024", which differ, so the
                ' message shows and the end text box is left unchanged.
                If str_jsrq1 > str_ksrq1 Or str_jsrq1 < str_ksrq1 Then
                    MsgBox("只能查询相同年度的数据，不能跨年度查询！", MsgBoxStyle.Information, SoftWare_Name)
                    Exit Sub
                End If

                TextBox_SJSH_EndDateTime.Text = Format(CDate(DatePicker_SJSH_EndDate.Text), "yyyy-MM-dd")
                TextBox_SJSH_EndDateTime.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '设计审核
    Private Sub RadioButton_SJSH_QSDQ_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_SJSH_QSDQ.Click
        ' Like the two scopes after it, this one re-enables the table option that the unit-name
        ' scope turns off, clears the report type, unit and industry filters, and hides all three
        ' of their panels.
        Try
            If RadioButton_SJSH_QSDQ.IsChecked = True Then

                RadioButton_SJSH_Table.IsEnabled = True

                TextBox_SJSH_ReportTypeName.Text = Nothing
                TextBox_SJSH_DetectionUnit.Text = Nothing
                TextBox_SJSH_XZ.Text = Nothing


                WrapPanel_SJSH_DetectionUnit.Visibility = Windows.Visibility.Collapsed
                WrapPanel_SJSH_LB.Visibility = Windows.Visibility.Collapsed

                WrapPanel_SJSH_XZ.Visibility = Windows.Visibility.Collapsed
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub RadioButton_SJSH_QSDW_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_SJSH_QSDW.Click
        Try
            If RadioButton_SJSH_QSDW.IsChecked = True Then

                RadioButton_SJSH_Table.IsEnabled = True

                TextBox_SJSH_ReportTypeName.Text = Nothing
                TextBox_SJSH_DetectionUnit.Text = Nothing
                TextBox_SJSH_XZ.Text = Nothing

                WrapPanel_SJSH_DetectionUnit.Visibility = Windows.Visibility.Collapsed
                WrapPanel_SJSH_LB.Visibility = Windows.Visibility.Collapsed
                WrapPanel_SJSH_XZ.Visibility = Windows.Visibility.Collapsed
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub RadioButton_SJSH_QSXJ_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_SJSH_QSXJ.Click
        Try
            If RadioButton_SJSH_QSXJ.IsChecked = True Then
                RadioButton_SJSH_Table.IsEnabled = True

                TextBox_SJSH_ReportTypeName.Text = Nothing
                TextBox_SJSH_DetectionUnit.Text = Nothing
                TextBox_SJSH_XZ.Text = Nothing

                WrapPanel_SJSH_DetectionUnit.Visibility = Windows.Visibility.Collapsed
                WrapPanel_SJSH_LB.Visibility = Windows.Visibility.Collapsed
                WrapPanel_SJSH_XZ.Visibility = Windows.Visibility.Collapsed
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub RadioButton_SJSH_QSFL_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_SJSH_QSFL.Click
        Try
            ' Unlike the three scopes above, this one keeps TextBox_SJSH_ReportTypeName and shows
            ' WrapPanel_SJSH_LB, so a report type already entered stays in force.
            If RadioButton_SJSH_QSFL.IsChecked = True Then
                RadioButton_SJSH_Table.IsEnabled = True

                TextBox_SJSH_DetectionUnit.Text = Nothing
                TextBox_SJSH_XZ.Text = Nothing

                WrapPanel_SJSH_DetectionUnit.Visibility = Windows.Visibility.Collapsed
                WrapPanel_SJSH_LB.Visibility = Windows.Visibility.Visible
                WrapPanel_SJSH_XZ.Visibility = Windows.Visibility.Collapsed
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    Private Sub RadioButton_SJSH_XZ_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_SJSH_XZ.Click
        Try
            ' Keeps the TextBox_SJSH_XZ value and shows only WrapPanel_SJSH_XZ, clearing the other
            ' two filters.
            If RadioButton_SJSH_XZ.IsChecked = True Then
                RadioButton_SJSH_Table.IsEnabled = True

                TextBox_SJSH_DetectionUnit.Text = Nothing
                TextBox_SJSH_ReportTypeName.Text = Nothing

                WrapPanel_SJSH_DetectionUnit.Visibility = Windows.Visibility.Collapsed
                WrapPanel_SJSH_LB.Visibility = Windows.Visibility.Collapsed
                WrapPanel_SJSH_XZ.Visibility = Windows.Visibility.Visible
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    Private Sub RadioButton_SJSH_QSDW_UnitName_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_SJSH_QSDW_UnitName.Click
        Try
            If RadioButton_SJSH_QSDW_UnitName.IsChecked = True Then

                ' This scope disables the table output and forces the histogram; the other scope
                ' buttons re-enable the table option but do not re-check it, so the histogram
                ' stays selected after switching back.
                RadioButton_SJSH_Table.IsEnabled = False

                RadioButton_SJSH_Histogram.IsChecked = True

                TextBox_SJSH_ReportTypeName.Text = Nothing

                TextBox_SJSH_XZ.Text = Nothing

                ' Only the detection unit panel is shown, and its text box is not cleared, so a
                ' unit chosen earlier is kept.
                WrapPanel_SJSH_DetectionUnit.Visibility = Windows.Visibility.Visible
                WrapPanel_SJSH_LB.Visibility = Windows.Visibility.Collapsed
                WrapPanel_SJSH_XZ.Visibility = Windows.Visibility.Collapsed
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_SJSH_ReportTypeName_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_SJSH_ReportTypeName.DropDownClosed
        Try
            ' In Visual Basic a string compared with Nothing is also equal when it is empty, so
            ' closing the list without a choice leaves the text box as it was.
            If ComboBox_SJSH_ReportTypeName.Text = Nothing Then Exit Sub
            TextBox_SJSH_ReportTypeName.Text = ComboBox_SJSH_ReportTypeName.Text
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_SJSH_XZ_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_SJSH_XZ.DropDownClosed
        Try
            ' Same empty-choice rule as the report type list: the previous value of
            ' TextBox_SJSH_XZ stays.
            If ComboBox_SJSH_XZ.Text = Nothing Then Exit Sub
            TextBox_SJSH_XZ.Text = ComboBox_SJSH_XZ.Text
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_SJSH_XZ_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox_SJSH_XZ.DropDownOpened
        Try
            '将行业类别表加载到ComboBox_SJSH_XZ
            sql = "SELECT * FROM DD_FLSJSH_IndustryType"
            ' The industry type table is queried again on every opening, so the list reflects the
            ' database at that moment; only the first table of the result is bound, both as the
            ' items and as the panel's data context.
            SJSH_IndustryType = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, False, True)
            WrapPanel_SJSH_XZ.DataContext = SJSH_IndustryType.Tables(0).DefaultView
            ComboBox_SJSH_XZ.ItemsSource = SJSH_IndustryType.Tables(0).DefaultView

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_SJSH_DetectionUnit_Click(sender As Object, e As RoutedEventArgs) Handles Button_SJSH_DetectionUnit.Click
        Try
            ' A new selection window is built each time and shown modally, so execution resumes
            ' here only after it closes.
            Dim win_select = New Window_System_DetectionSelect

            win_select.ShowDialog()

            ' A false dialog result or a Close_DialogResult of 0 both count as cancel, and either
            ' one wipes any unit chosen earlier instead of keeping it.
            If win_select.DialogResult = False Or Close_DialogResult = 0 Then
                ' 选择的是否按钮
                TextBox_SJSH_DetectionUnit.Text = Nothing
                Exit Sub
            End If

            '单位名称
            TextBox_SJSH_DetectionUnit.Text = win_select.TextBox_DetectionUnit.Text
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '查找
    Private Sub Button_SJSH_Find_Click(sender As Object, e As RoutedEventArgs) Handles Button_SJSH_Find.Click

        ' In authorization mode A1, CheckBox_sj is switched on before the search, whatever the
        ' user set.
        If AuthorizeMode = "A1" Then
            CheckBox_sj.IsChecked = True
        End If

        ' The region and institution scopes need a value in the text boxes that the SJPJ drop-down
        ' close handlers fill; without one, the search stops here with a prompt and 设计评价 is not
        ' run.
        If RadioButton_设计评价统计范围_地区.IsChecked = True And TextBox_SJPJ_City.Text = "" Then
            MsgBox("请选择地区！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If

        If RadioButton_设计评价统计范围_具体机构.IsChecked = True And TextBox_SJPJ_Unit.Text = "" Then
            MsgBox("请选择防雷技术服务机构！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If

        '设计评价
        设计评价()

    End Sub

    Private Sub SubReportProcessingEH_SJSH(ByVal sender As Object, ByVal e As Microsoft.Reporting.WinForms.SubreportProcessingEventArgs)

        Try
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_SJPJ_Unit_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox_SJPJ_Unit.DropDownOpened
        Try
            If AuthorizeMode = "B2" Then
                ' In mode B2 the list is limited to service units whose city contains the shared
                ' City value, with single quotes doubled so the value stays inside the SQL
                ' literal; the empty LIKE pattern puts no limit on the unit name.
                sql = "SELECT * FROM BasicInfo_Units WHERE DetectionUnit LIKE '%%' and city LIKE '%" & Replace(City, "'", "''") & "%'  and Services_Tag=1 ORDER BY DetectionUnit_Code"
            Else
                ' Other modes get each distinct unit name and code pair of the service units, with
                ' one unit code left out.
                sql = "SELECT DISTINCT DetectionUnit, DetectionUnit_Code FROM BasicInfo_Units WHERE Services_Tag = 1 and detectionunit_code<>'210103' ORDER BY DetectionUnit_Code"
            End If

            BasicInfo_Units = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)

            ' sql is reset after the call and again in the catch, so the shared field does not
            ' carry this statement into later code.
            sql = ""

            ' One DefaultView of the result is bound to the city and unit lists of several panels,
            ' so opening this drop-down refreshes all of them; whichever of this query and the
            ' city query ran last decides what they show.
            ComboBox_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            ComboBox_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            WrapPanel40.DataContext = BasicInfo_Units.Tables(0).DefaultView
            WrapPanel37.DataContext = BasicInfo_Units.Tables(0).DefaultView

            ComboBox2.ItemsSource = BasicInfo_Units.Tables(0).DefaultView

            ComboBox_YSJC_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            ComboBox_YSJC_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView

            ComboBox_SJPJ_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            ComboBox_SJPJ_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView

            ComboBox_建档_机构.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            WrapPanel482.DataContext = BasicInfo_Units.Tables(0).DefaultView
        Catch ex As Exception
            sql = ""
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_SJPJ_Unit_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_SJPJ_Unit.DropDownClosed
        If Len(Trim(ComboBox_SJPJ_Unit.Text)) > 0 Then
            TextBox_SJPJ_Unit.Text = ComboBox_SJPJ_Unit.Text
            ' SelectedItem is a DataRowView here, and DataTable finds the column by name
            ' regardless of case when the name is unique; both unit queries above return that
            ' column, and the code is kept in the shared strDetectionUnit_code field.
            strDetectionUnit_code = ComboBox_SJPJ_Unit.SelectedItem("detectionunit_code").ToString
            TextBox_SJPJ_Unit.Focus()
        End If
    End Sub

    Private Sub ComboBox_SJPJ_City_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox_SJPJ_City.DropDownOpened
        Try
            ' The city list, as the detection region list queries it: city codes 0, 1 and 2 are
            ' left out.
            sql = "SELECT  City, City_Code FROM BasicInfo_Units WHERE City_Code <> 0 AND City_Code <> 1 AND City_Code <> 2 ORDER BY City_Code"

            ' This replaces the shared BasicInfo_Units table with city rows, and the lines below
            ' rebind the unit lists to it too; the unit drop-down runs its own query when opened,
            ' so it does not depend on this table.
            BasicInfo_Units = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)

            ComboBox_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            ComboBox_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            WrapPanel40.DataContext = BasicInfo_Units.Tables(0).DefaultView
            WrapPanel37.DataContext = BasicInfo_Units.Tables(0).DefaultView

            ComboBox2.ItemsSource = BasicInfo_Units.Tables(0).DefaultView

            ComboBox_YSJC_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            ComboBox_YSJC_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView

            ComboBox_SJPJ_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            ComboBox_SJPJ_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView

            ComboBox_建档_机构.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            WrapPanel482.DataContext = BasicInfo_Units.Tables(0).DefaultView
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_SJPJ_City_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_SJPJ_City.DropDownClosed
        If Len(Trim(ComboBox_SJPJ_City.Text)) > 0 Then
            ' Only the city name is stored, with no city code, and the find button checks only
            ' that this text box is not empty.
            TextBox_SJPJ_City.Text = ComboBox_SJPJ_City.Text
            TextBox_SJPJ_City.Focus()
        End If
    End Sub

End Class
