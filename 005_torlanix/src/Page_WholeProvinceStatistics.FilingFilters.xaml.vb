' Keeps the date, region, industry and unit text boxes of this page in step with their radio
' buttons, date pickers and combo boxes; the pickers and combo boxes only write into those text
' boxes, which hold the values in yyyy-MM-dd form. Whole-month mode snaps the start to the first
' of its month and the end back to a month's last day. Opening the region or unit drop-down runs a
' query through the_svc.EXE_SQL_CAL, stores it in the shared BasicInfo_Units and rebinds the same
' eleven controls to its first table's view, so the list opened last is what all of them show.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports torlanix.SVC
Imports C1.WPF.C1Chart

Imports System.Web
Imports C1.WPF.FlexGrid
Imports System.Windows.Media.Animation


Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page

#Region "Part6"


    ''' <summary>
    ''' Twenty integer counters plus identifying text; a new value starts with every counter at zero
    ''' and every string at Nothing.
    ''' </summary>
    Structure cityfinaldata
        Dim cityId As Integer
        Dim cityName As String
        Dim number, detectionunit_code, city_code, county_code, city, detectionunit, industrytype, industry_type, finddate As String
        Dim f1, f2, f3, f4, f5, f6, f7, f8, f9, f10, f11, f12, f13, f14, f15, f16, f17, f18, f19, f20 As Integer
    End Structure

    ''' <summary>
    ''' Restores each element of fdate from the element at the same index in Clear_fdate, so
    ''' Clear_fdate must be at least as long as fdate.
    ''' </summary>
    Private Sub Struct_Clear()
        For i As Integer = 0 To fdate.Length - 1
            fdate(i) = Clear_fdate(i)
        Next
    End Sub

    '按整月统计
    Private Sub RadioButton_建档按整月统计_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_建档按整月统计.Click
        ' Any box text CDate cannot parse ends in the Catch, leaving the boxes as far as they had
        ' already been changed.
        Try
            If Me.RadioButton_建档按整月统计.IsChecked Then
                Me.TextBox_建档_起始时间.Text = Format(CDate(Me.TextBox_建档_起始时间.Text), "yyyy-MM") & "-01"
                ' A day is the last of its month exactly when the next day lies in another month;
                ' such an end is kept, while an end on, say, the 15th moves back to the last day
                ' of the month before, so only complete months are counted.
                If Month(Format(DateAdd("d", 1, CDate(Me.TextBox_建档_截止日期.Text)), "yyyy-MM-dd")) <> Month(CDate(Me.TextBox_建档_截止日期.Text)) Then
                    Me.TextBox_建档_截止日期.Text = Format(CDate(Me.TextBox_建档_截止日期.Text), "yyyy-MM-dd")

                Else
                    Me.TextBox_建档_截止日期.Text = Format(DateAdd("d", -1, CDate(Year(CDate(Me.TextBox_建档_截止日期.Text)) & "-" & Month(CDate(Me.TextBox_建档_截止日期.Text)) & "-01")), "yyyy-MM-dd")
                End If
            Else
                ' Outside whole-month mode only the end's format is normalised.
                Me.TextBox_建档_截止日期.Text = Format(CDate(Me.TextBox_建档_截止日期.Text), "yyyy-MM-dd")
            End If

            ' The start becomes January 1 of the end date's year only when the end falls before
            ' the start and in a different month; otherwise the start is kept.
            If ((CDate(Me.TextBox_建档_截止日期.Text) < CDate(Me.TextBox_建档_起始时间.Text)) And Month(CDate(Me.TextBox_建档_起始时间.Text)) <> Month(CDate(Me.TextBox_建档_截止日期.Text))) = True Then
                Me.TextBox_建档_起始时间.Text = Year(CDate(Me.TextBox_建档_截止日期.Text)) & "-01-01"
            Else
                Me.TextBox_建档_起始时间.Text = Format(CDate(Me.TextBox_建档_起始时间.Text), "yyyy-MM-dd")
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-M", MsgBoxStyle.Critical, "错误")
        End Try

    End Sub

    '按日期统计
    Private Sub RadioButton_建档按日期统计_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_建档按日期统计.Click
        If Me.RadioButton_建档按日期统计.IsChecked Then
            ' With TextBox3 empty both boxes are left as they are.
            If Me.TextBox3.Text = "" Then
            Else
                ' TextBox3 must hold at least 21 characters: a 10-character start date, one
                ' separator character, then a 10-character end date.
                Me.TextBox_建档_起始时间.Text = Me.TextBox3.Text.Substring(0, 10)
                Me.TextBox_建档_截止日期.Text = Me.TextBox3.Text.Substring(11, 10)
            End If
        Else
        End If
    End Sub
    '起始日期
    Private Sub DatePicker_建档_起始时间_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_建档_起始时间.CalendarClosed
        Try
            If Len(Trim(Me.DatePicker_建档_起始时间.Text)) > 0 Then
                ' A start later than the current end is refused and the start box keeps its old
                ' value.
                If CDate(Me.TextBox_建档_截止日期.Text) < CDate(Me.DatePicker_建档_起始时间.Text) Then
                    MsgBox("起始日期不能大于截止日期！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If

                If Me.RadioButton_建档按整月统计.IsChecked Then
                    MsgBox("当前选择的是<按整月统计>，起始日期会自动锁定在所选月份的第一天！", MsgBoxStyle.Information, "提示")
                    Me.TextBox_建档_起始时间.Text = Format(CDate(Me.DatePicker_建档_起始时间.Text), "yyyy-MM") & "-01"
                    Me.TextBox_建档_起始时间.Focus()
                Else
                    Me.TextBox_建档_起始时间.Text = Format(CDate(Me.DatePicker_建档_起始时间.Text), "yyyy-MM-dd")
                    Me.TextBox_建档_起始时间.Focus()
                End If
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
        End Try


    End Sub
    '截止日期
    Private Sub DatePicker_建档_截止时间_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_建档_截止时间.CalendarClosed
        Try
            If Len(Trim(Me.DatePicker_建档_截止时间.Text)) > 0 Then

                ' An end after the present moment is refused before any box is touched.
                If CDate(Me.DatePicker_建档_截止时间.Text) > Now Then
                    MsgBox("不能大于当前日期！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If


                ' This is a string comparison, which matches date order only because both sides
                ' are in yyyy-MM-dd form.
                If Format(CDate(Me.DatePicker_建档_截止时间.Text), "yyyy-MM-dd") < Me.TextBox_建档_起始时间.Text Then
                    MsgBox("截止日期不能小于起始日期！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If

                If Me.RadioButton_建档按整月统计.IsChecked Then
                    If Month(Format(DateAdd("d", 1, CDate(Me.DatePicker_建档_截止时间.Text)), "yyyy-MM-dd")) <> Month(CDate(Me.DatePicker_建档_截止时间.Text)) Then

                        ' The 23:59:59.000 suffix makes the end cover the whole of its last day.
                        Me.TextBox_建档_截止日期.Text = Format(CDate(Me.DatePicker_建档_截止时间.Text), "yyyy-MM-dd") & " 23:59:59.000"


                    Else
                        MsgBox("当前选择的是<按整月统计>，但您选择的截止日期并不是整月，系统会自动设定整月日期！", MsgBoxStyle.Information, "提示")

                        Me.TextBox_建档_截止日期.Text = Format(DateAdd("d", -1, CDate(Year(CDate(Me.DatePicker_建档_截止时间.Text)) & "-" & Month(CDate(Me.DatePicker_建档_截止时间.Text)) & "-01")), "yyyy-MM-dd") & " 23:59:59.000"

                    End If


                Else

                    Me.TextBox_建档_截止日期.Text = Format(CDate(Me.DatePicker_建档_截止时间.Text), "yyyy-MM-dd") & " 23:59:59.000"


                End If

                ' Whole-month mode can move the end before the start: a start on the 10th and an
                ' end picked on the 20th of the same month turn the end into the previous month's
                ' last day, so the start becomes January 1 of that year.
                If (CDate(Me.TextBox_建档_截止日期.Text) < CDate(Me.TextBox_建档_起始时间.Text)) And Month(CDate(Me.TextBox_建档_起始时间.Text)) <> Month(CDate(Me.TextBox_建档_截止日期.Text)) Then
                    Me.TextBox_建档_起始时间.Text = Year(CDate(Me.TextBox_建档_截止日期.Text)) & "-01-01"


                End If


            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-M", MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    '行业类别 
    Private Sub ComboBox_建档_行业类别_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_建档_行业类别.DropDownClosed
        Try
            ' In Visual Basic a String compared with Nothing is also equal when it is empty, so an
            ' empty selection exits here too.
            If Me.ComboBox_建档_行业类别.Text = Nothing Then
                Exit Sub
            Else


                Me.TextBox_建档_行业类别.Text = Me.ComboBox_建档_行业类别.Text

            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '地区
    Private Sub ComboBox2_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox2.DropDownClosed
        ' Empty or whitespace-only text leaves TextBox_建档_地区 unchanged.
        If Len(Trim(Me.ComboBox2.Text)) > 0 Then
            Me.TextBox_建档_地区.Text = Me.ComboBox2.Text
            Me.TextBox_建档_地区.Focus()
        End If
    End Sub

    Private Sub ComboBox2_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox2.DropDownOpened
        Try

            ' The region list offers the cities, as the detection city list does; city codes 0, 1
            ' and 2 are left out.
            sql = "SELECT  City, City_Code FROM BasicInfo_Units WHERE City_Code <> 0 AND City_Code <> 1 AND City_Code <> 2 ORDER BY City_Code"
            ' The result replaces BasicInfo_Units, which the unit drop-down also fills, so each
            ' opening reloads its own rows.
            BasicInfo_Units = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)


            ' All eleven bindings share one DefaultView, so sorting or filtering that view shows
            ' in every one of them.
            Me.ComboBox_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView

            Me.ComboBox_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            Me.WrapPanel40.DataContext = BasicInfo_Units.Tables(0).DefaultView
            Me.WrapPanel37.DataContext = BasicInfo_Units.Tables(0).DefaultView
            Me.ComboBox2.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            Me.ComboBox_YSJC_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            Me.ComboBox_YSJC_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            Me.ComboBox_SJPJ_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            Me.ComboBox_SJPJ_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView

            Me.ComboBox_建档_机构.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            Me.WrapPanel482.DataContext = BasicInfo_Units.Tables(0).DefaultView

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    Private Sub ComboBox_建档_机构_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_建档_机构.DropDownClosed

        If Len(Trim(Me.ComboBox_建档_机构.Text)) > 0 Then
            Me.TextBox_建档_机构.Text = Me.ComboBox_建档_机构.Text
            ' SelectedItem is indexed by column name, which a DataTable matches without regard to
            ' case, so the unit code column is found under either spelling.
            strDetectionUnit_code = Me.ComboBox_建档_机构.SelectedItem("detectionunit_code").ToString

            Me.TextBox_建档_机构.Focus()
        End If


    End Sub

    Private Sub ComboBox_建档_机构_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox_建档_机构.DropDownOpened
        Try
            ' In B2 mode the list is limited to units whose city contains City, with single quotes
            ' doubled so the value stays inside the SQL literal.
            If AuthorizeMode = "B2" Then
                sql = "SELECT * FROM BasicInfo_Units WHERE DetectionUnit LIKE '%%' and city LIKE '%" & Replace(City, "'", "''") & "%'  and Services_Tag=1 ORDER BY DetectionUnit_Code"
            Else
                sql = "SELECT DISTINCT DetectionUnit, DetectionUnit_Code FROM BasicInfo_Units WHERE Services_Tag = 1 and detectionunit_code<>'210103' ORDER BY DetectionUnit_Code"
            End If

            ' A failed load is reported by the Catch, and the controls keep whatever source they
            ' had before.
            BasicInfo_Units = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
            ' Clearing sql keeps this query text from lingering in the shared variable.
            sql = ""

            Me.ComboBox_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView

            Me.ComboBox_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            Me.WrapPanel40.DataContext = BasicInfo_Units.Tables(0).DefaultView
            Me.WrapPanel37.DataContext = BasicInfo_Units.Tables(0).DefaultView
            Me.ComboBox2.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            Me.ComboBox_YSJC_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            Me.ComboBox_YSJC_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            Me.ComboBox_SJPJ_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            Me.ComboBox_SJPJ_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView

            Me.ComboBox_建档_机构.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            Me.WrapPanel482.DataContext = BasicInfo_Units.Tables(0).DefaultView
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub RadioButton_建档_机构_Unchecked(sender As Object, e As RoutedEventArgs) Handles RadioButton_建档_机构.Unchecked
        ' Turning the unit option off empties its text box so no stale unit name remains.
        Me.TextBox_建档_机构.Text = ""
    End Sub
    Private Sub RadioButton_建档_地区_Unchecked(sender As Object, e As RoutedEventArgs) Handles RadioButton_建档_地区.Unchecked

        ' Turning the region option off likewise empties the region text box.
        Me.TextBox_建档_地区.Text = ""
    End Sub
#End Region
End Class
