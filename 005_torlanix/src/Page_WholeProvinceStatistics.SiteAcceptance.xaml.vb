' Drives the query controls of a WPF statistics page: date pickers fill text boxes, radio buttons
' choose a statistics scope and show or hide filter panels, and combo boxes load city and unit
' lists through a service call. The text boxes hold the shared state. Pickers and drop-downs write
' them, unchecking a scope clears them, and the Find handler checks them before running the
' statistics. Two SubreportProcessing handlers give report subreports the first table of a
' page-level DataSet under the name DataSet1. GetALQdate reads one month of summary rows from a
' local database and passes each row to finaldata, and getformat pads one-character strings to
' two.
Imports System
Imports System.Linq
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Ink
Imports System.Windows.Input
Imports System.Windows.Media.Animation
Imports System.Drawing
Imports System.Data
Imports torlanix.HKR.GHB.clsGHB
Imports torlanix.TX.TXApplication
Imports System.Web.Services.Protocols

Imports C1.WPF.Pdf
Imports C1.C1Pdf
Imports Microsoft.Reporting.WinForms


Partial Public Class Page_WholeProvinceStatistics
    Inherits Page

#Region "全省汇总管理"

#End Region
#Region "现场验收"
    ''' <summary>
    ''' 检测机构
    ''' </summary>
    Private Sub SubReportProcessingEH(sender As Object, e As Microsoft.Reporting.WinForms.SubreportProcessingEventArgs)
        ' Every subreport gets the same source, the first table of c_ds, named DataSet1, so the
        ' dataset name used by each subreport must match that string.
        Try
            e.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("DataSet1", c_ds.Tables(0)))
        Catch ex As Exception
            ' The cursor is reset here because a caller may have set a wait cursor before the
            ' report was processed, and the error would otherwise leave it in place.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

#End Region

#Region "日期选择器"
    Private Sub DatePicker_XJYS_StateDateTime_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_XJYS_StateDateTime.CalendarClosed
        Try

            ' The text is trimmed first so that an empty or blank picker leaves both text boxes
            ' untouched.
            If Len(Trim(DatePicker_XJYS_StateDateTime.Text)) > 0 Then
                ' CDate parses the picker text by the system culture. If that fails, the catch
                ' below asks the user to type the date by hand in yyyy-MM-dd form.
                TextBox_XJYS_StateDateTime.Text = Format(CDate(DatePicker_XJYS_StateDateTime.Text), "yyyy-MM-dd")
                ' Choosing a new start date clears the end date, so the end date must be picked
                ' again and its year is checked against the new start.
                TextBox_XJYS_EndDateTime.Text = Nothing
                TextBox_XJYS_StateDateTime.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", vbCritical, "错误")
        End Try
    End Sub

    '结束日期
    Private Sub DatePicker_XJYS_EndDateTime_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_XJYS_EndDateTime.CalendarClosed
        Try
            Dim str As String = Nothing
            Dim sstr1 As String = Nothing
            Dim sstr2 As String = Nothing
            Dim sstr3 As String = Nothing
            Dim sstr4 As String = Nothing
            Dim tempdate1 As String = Nothing
            Dim tempdate As String = Nothing

            ' The year is the first four characters of the start text box, for example "2013" from
            ' "2013-03-01". If the box is empty, tempdate1 is "" and every end date fails the year
            ' check below.
            str = TextBox_XJYS_StateDateTime.Text
            sstr1 = Mid(str, 1, 1)
            sstr2 = Mid(str, 2, 1)
            sstr3 = Mid(str, 3, 1)
            sstr4 = Mid(str, 4, 1)
            tempdate1 = sstr1 + sstr2 + sstr3 + sstr4
            If Len(Trim(DatePicker_XJYS_EndDateTime.Text)) > 0 Then
                ' The end date is formatted to yyyy-MM-dd before slicing, so its first four
                ' characters are always the year, even though the picker's own text format can
                ' vary.
                tempdate = Format(CDate(DatePicker_XJYS_EndDateTime.Text), "yyyy-MM-dd")

                Dim str2 As String = Nothing
                Dim sstr22 As String = Nothing
                Dim sstr23 As String = Nothing
                Dim sstr24 As String = Nothing
                Dim sstr25 As String = Nothing
                Dim tempdate2 As String = Nothing
                str2 = tempdate
                sstr22 = Mid(str2, 1, 1)
                sstr23 = Mid(str2, 2, 1)
                sstr24 = Mid(str2, 3, 1)
                sstr25 = Mid(str2, 4, 1)

                tempdate2 = sstr22 + sstr23 + sstr24 + sstr25
                ' The two conditions together mean "not equal". With start 2013-03-01 and end
                ' 2014-01-05, "2014" > "2013" gives the message, and the end text box keeps its
                ' earlier value.
                If tempdate2 > tempdate1 Or tempdate2 < tempdate1 Then
                    MsgBox("只能查询相同年度的数据，不能跨年度查询！", vbInformation, SoftWare_Name)
                Else
                    ' The end box is written only when the years match, so a cross-year date never
                    ' reaches the query.
                    TextBox_XJYS_EndDateTime.Text = Format(CDate(DatePicker_XJYS_EndDateTime.Text), "yyyy-MM-dd")
                    TextBox_XJYS_EndDateTime.Focus()
                End If
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", vbCritical, "错误")
        End Try

    End Sub

#End Region

#Region "统计范围"

    Private Sub RadioButton_XJYS_QSDQ_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_XJYS_QSDQ.Click
        Try
            ' The four whole-scope buttons re-enable the table output option. Each handler clears
            ' the text box tied to every panel it hides: WrapPanel21 goes with the detection unit
            ' and WrapPanel22 with the report type name, so a hidden filter keeps no stale value.
            If RadioButton_XJYS_QSDQ.IsChecked = True Then
                RadioButton_XJYS_Table.IsEnabled = True
                TextBox_XJYS_ReportTypeName.Text = Nothing
                TextBox_XJYS_DetectionUnit.Text = Nothing
                WrapPanel21.Visibility = Visibility.Collapsed
                WrapPanel22.Visibility = Visibility.Collapsed
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub RadioButton_XJYS_QSDW_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_XJYS_QSDW.Click
        Try
            If RadioButton_XJYS_QSDW.IsChecked = True Then
                RadioButton_XJYS_Table.IsEnabled = True
                TextBox_XJYS_ReportTypeName.Text = Nothing
                TextBox_XJYS_DetectionUnit.Text = Nothing
                WrapPanel21.Visibility = Visibility.Collapsed
                WrapPanel22.Visibility = Visibility.Collapsed
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub RadioButton_XJYS_QSXJ_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_XJYS_QSXJ.Click
        Try
            If RadioButton_XJYS_QSXJ.IsChecked = True Then
                RadioButton_XJYS_Table.IsEnabled = True
                TextBox_XJYS_ReportTypeName.Text = Nothing
                TextBox_XJYS_DetectionUnit.Text = Nothing
                WrapPanel21.Visibility = Visibility.Collapsed
                WrapPanel22.Visibility = Visibility.Collapsed
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub RadioButton_XJYS_QSFL_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_XJYS_QSFL.Click
        Try
            ' This scope keeps the report type name, because its panel WrapPanel22 stays visible,
            ' and clears only the detection unit.
            If RadioButton_XJYS_QSFL.IsChecked = True Then
                RadioButton_XJYS_Table.IsEnabled = True
                TextBox_XJYS_DetectionUnit.Text = Nothing
                WrapPanel21.Visibility = Visibility.Collapsed
                WrapPanel22.Visibility = Visibility.Visible
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub RadioButton_XJYS_QSDW_UnitName_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_XJYS_QSDW_UnitName.Click
        Try
            If RadioButton_XJYS_QSDW_UnitName.IsChecked = True Then
                ' The per-unit scope disables the table output and forces the histogram, so no
                ' table choice stays selected while the table option is disabled.
                RadioButton_XJYS_Table.IsEnabled = False
                RadioButton_XJYS_Histogram.IsChecked = True
                TextBox_XJYS_ReportTypeName.Text = Nothing
                WrapPanel21.Visibility = Visibility.Visible
                WrapPanel22.Visibility = Visibility.Collapsed
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    Private Sub ComboBox_XJYS_ReportTypeName_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_XJYS_ReportTypeName.DropDownClosed
        Try
            ' In VB, comparing a String to Nothing is also true for "", so closing the list with
            ' no selection returns early and keeps the earlier text box value.
            If ComboBox_XJYS_ReportTypeName.Text = Nothing Then
                Exit Sub
            End If
            TextBox_XJYS_ReportTypeName.Text = ComboBox_XJYS_ReportTypeName.Text
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '选择另一套检测机构
    Private Sub Button_XJYS_DetectionUnit_Click(sender As Object, e As RoutedEventArgs) Handles Button_XJYS_DetectionUnit.Click
        Try
            Dim wdia As New Window_System_DetectionSelect
            wdia.ShowDialog()
            ' The text box is cleared if the dialog returns False or if the shared
            ' Close_DialogResult is 0. Only when neither holds is the dialog's text copied over.
            If (wdia.DialogResult = False) Or (Close_DialogResult = 0) Then
                TextBox_XJYS_DetectionUnit.Text = Nothing
            Else
                TextBox_XJYS_DetectionUnit.Text = wdia.TextBox_DetectionUnit.Text
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '查询
    Private Sub Button_XJYS_Find_Click(sender As Object, e As RoutedEventArgs) Handles Button_XJYS_Find.Click

        ' In A1 mode CheckBox_ys is checked before every query, whatever the user chose.
        If AuthorizeMode = "A1" Then
            CheckBox_ys.IsChecked = True
        End If

        ' Each check applies only while its scope button is checked. Unchecking a scope clears its
        ' text box, so an old value cannot pass or block the check.
        If RadioButton_验收检测统计范围_地区.IsChecked = True And TextBox_YSJC_City.Text = "" Then
            MsgBox("请选择地区！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        If RadioButton_验收检测统计范围_具体机构.IsChecked = True And TextBox_YSJC_Unit.Text = "" Then
            MsgBox("请选择防雷技术服务机构！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If

        新建检测统计()
    End Sub



    Private Sub SubReportProcessingEH_XJYS(sender As Object, e As Microsoft.Reporting.WinForms.SubreportProcessingEventArgs)
        Try
            ' This works like SubReportProcessingEH, but takes its data from xjys_sjshdaset
            ' instead of c_ds.
            e.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("DataSet1", xjys_sjshdaset.Tables(0)))
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


#End Region

#Region "验收检测统计范围"
    Private Sub ComboBox_YSJC_City_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox_YSJC_City.DropDownOpened
        Try
            ' Rows whose City_Code is 0, 1 or 2 are left out of the city list.
            sql = "SELECT  City, City_Code FROM BasicInfo_Units WHERE City_Code <> 0 AND City_Code <> 1 AND City_Code <> 2 ORDER BY City_Code"
            ' The city list is queried again each time the drop-down opens, and its table's
            ' default view is bound to every unit and city list on the page. Any failure is
            ' reported, and the lists keep their previous items.
            BasicInfo_Units = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)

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
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_YSJC_City_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_YSJC_City.DropDownClosed
        If Len(Trim(ComboBox_YSJC_City.Text)) > 0 Then
            TextBox_YSJC_City.Text = ComboBox_YSJC_City.Text
            TextBox_YSJC_City.Focus()
        End If
    End Sub

    Private Sub ComboBox_YSJC_Unit_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox_YSJC_Unit.DropDownOpened
        Try
            ' In B2 mode the list is limited to units whose city contains the current City value,
            ' with single quotes doubled inside the LIKE literal. Other modes list distinct units
            ' with Services_Tag 1 and leave out the code 210103.
            If AuthorizeMode = "B2" Then
                sql = "SELECT * FROM BasicInfo_Units WHERE DetectionUnit LIKE '%%' and city LIKE '%" & Replace(City, "'", "''") & "%'  and Services_Tag=1 ORDER BY DetectionUnit_Code"
            Else
                sql = "SELECT DISTINCT DetectionUnit, DetectionUnit_Code FROM BasicInfo_Units WHERE Services_Tag = 1 and detectionunit_code<>'210103' ORDER BY DetectionUnit_Code"
            End If

            BasicInfo_Units = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
            sql = ""
            ' The same lists that the city drop-down binds are rebound here, so all of them show
            ' whichever query ran last. After this runs, the city combo box lists unit rows.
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
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_YSJC_Unit_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_YSJC_Unit.DropDownClosed
        If Len(Trim(ComboBox_YSJC_Unit.Text)) > 0 Then
            TextBox_YSJC_Unit.Text = ComboBox_YSJC_Unit.Text
            ' The DataRowView is indexed by column name. In B2 mode SELECT * returns
            ' DetectionUnit_Code, which DataTable column lookup matches regardless of case. The
            ' code is kept in strDetectionUnit_code for later queries.
            strDetectionUnit_code = ComboBox_YSJC_Unit.SelectedItem("detectionunit_code").ToString
            TextBox_YSJC_Unit.Focus()
        End If
    End Sub

    Private Sub RadioButton_验收检测统计范围_具体机构_Unchecked(sender As Object, e As RoutedEventArgs) Handles RadioButton_验收检测统计范围_具体机构.Unchecked
        ' Clearing the unit here keeps the Find check for a specific unit from acting on a value
        ' left over from an earlier scope.
        TextBox_YSJC_Unit.Text = ""
    End Sub

    Private Sub RadioButton_验收检测统计范围_地区_Unchecked(sender As Object, e As RoutedEventArgs) Handles RadioButton_验收检测统计范围_地区.Unchecked
        TextBox_YSJC_City.Text = ""
    End Sub

#End Region

#Region "全省报告汇总表"
    Public Function GetALQdate(s As String) As Boolean
        ' The first six characters of s become the date key, so s must be at least six characters
        ' long, or Substring throws. There is no Try block, so the exception reaches the caller.
        ' Rows with an empty number are left out, and rows come back ordered by unit code.
        DaSet = Local_cdo.ExecuteSQL("select * from FLDQJC_Statistics_CityDetailed_WholeMonth where number<>'' and  date='" + Replace(s.Substring(0, 6), "'", "''") + "'  order by detectionunit_code", txtMsg, txtAffectRows)

        For i As Integer = 0 To DaSet.Tables(0).Rows.Count - 1


            ' Each row's n1 to n16 columns are copied into the page fields of the same names.
            n1 = DaSet.Tables(0).Rows(i).Item("n1").ToString
            n2 = DaSet.Tables(0).Rows(i).Item("n2").ToString
            n3 = DaSet.Tables(0).Rows(i).Item("n3").ToString
            n4 = DaSet.Tables(0).Rows(i).Item("n4").ToString
            n5 = DaSet.Tables(0).Rows(i).Item("n5").ToString
            n6 = DaSet.Tables(0).Rows(i).Item("n6").ToString

            n7 = DaSet.Tables(0).Rows(i).Item("n7").ToString
            n8 = DaSet.Tables(0).Rows(i).Item("n8").ToString
            n9 = DaSet.Tables(0).Rows(i).Item("n9").ToString
            n10 = DaSet.Tables(0).Rows(i).Item("n10").ToString
            n11 = DaSet.Tables(0).Rows(i).Item("n11").ToString

            n12 = DaSet.Tables(0).Rows(i).Item("n12").ToString
            n13 = DaSet.Tables(0).Rows(i).Item("n13").ToString
            n14 = DaSet.Tables(0).Rows(i).Item("n14").ToString
            n15 = DaSet.Tables(0).Rows(i).Item("n15").ToString
            n16 = DaSet.Tables(0).Rows(i).Item("n16").ToString

            ' The Z columns go on as n17 to n20: Z1 to n17, Z2 to n18, Z3 to n19 and Z4 to n20.
            ' The assignment order is mixed, but all four are set before finaldata is called.
            n18 = DaSet.Tables(0).Rows(i).Item("Z2").ToString
            n19 = DaSet.Tables(0).Rows(i).Item("Z3").ToString
            n17 = DaSet.Tables(0).Rows(i).Item("Z1").ToString
            n20 = DaSet.Tables(0).Rows(i).Item("Z4").ToString
            ' finaldata is called only after all twenty fields hold the current row's values. It
            ' also gets the loop index i and the row's key columns, with the city name trimmed.
            finaldata(i, DaSet.Tables(0).Rows(i).Item("number"), DaSet.Tables(0).Rows(i).Item("detectionunit_code"), DaSet.Tables(0).Rows(i).Item("city_code"), DaSet.Tables(0).Rows(i).Item("county_code"), Trim(DaSet.Tables(0).Rows(i).Item("city").ToString), DaSet.Tables(0).Rows(i).Item("detectionunit"), "", "暂无", "2013年1-10", False)
        Next
        ' The result is always True. If there are no rows, the loop does not run and nothing is
        ' passed to finaldata.
        Return True
    End Function


#End Region



#Region "全省报告汇总表"
    Public Function getformat(ByVal i As String) As String
        ' Only strings of exactly one character are padded: "7" gives "07", while "12" and "" are
        ' returned as they are. A Nothing argument throws on ToString.
        If i.ToString.Length = 1 Then
            Return "0" & i.ToString
        Else
            Return i.ToString
        End If
    End Function


#End Region

End Class
