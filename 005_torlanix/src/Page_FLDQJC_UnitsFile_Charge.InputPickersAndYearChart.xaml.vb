' Handles input and reporting on the unit charge page. Two amount boxes accept only digits and one
' decimal point, and three buttons fill the person and permission boxes from a modal picker. A
' click on a unit row loads that unit's charge rows for the chosen year into every bound panel. A
' year-summary button totals expected test costs per year against recorded receipts and opens them
' on a separate page. A statistics button sums each department's receipts per ticked month through
' Get_Requred_Number and Get_Total_Number into the chart that the export and print buttons use,
' and the handlers share UFChange_Basic and the Equipment array, which carries the picker's mode
' in and its choice out.
Imports C1.WPF.FlexGrid
Imports C1.WPF.DataGrid
Imports Microsoft.Win32
Imports System.IO

Partial Public Class Page_FLDQJC_UnitsFile_Charge
    Inherits System.Windows.Controls.Page

#Region "控件文本框限制输入数字"

    '测试费用
    Private Sub TextBox_ReceiptsCost_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles TextBox_ReceiptsCost.KeyDown
        ' Keys fall into three groups: numeric-pad digits and decimal, main-row digits and period,
        ' and everything else. A period from either keyboard is dropped once the text already
        ' holds one, so "12.5" cannot become "12.5.". Any key outside the first two groups,
        ' editing and navigation keys included, is blocked with a prompt.
        Try
            If (e.Key >= Key.NumPad0 AndAlso e.Key <= Key.NumPad9) OrElse (e.Key = Key.Decimal) Then
                If TextBox_ReceiptsCost.Text.Contains(".") AndAlso e.Key = Key.Decimal Then
                    e.Handled = True

                Else
                    e.Handled = False

                End If
            ElseIf (e.Key >= Key.D0 AndAlso e.Key <= Key.D9) OrElse (e.Key = Key.OemPeriod) Then
                '注意小键盘和主键盘的区分
                If e.KeyboardDevice.Modifiers = ModifierKeys.Shift Then
                    ' Only Shift on its own is tested here; with Shift the main-row digit keys
                    ' give symbols rather than numbers, so the key is blocked and the prompt is
                    ' shown.
                    e.Handled = True
                    MsgBox("请输入数字！", MsgBoxStyle.Information, "提示")
                    TextBox_ReceiptsCost.Focus()
                Else
                    If TextBox_ReceiptsCost.Text.Contains(".") AndAlso e.Key = Key.OemPeriod Then
                        e.Handled = True

                    Else
                        e.Handled = False

                    End If
                End If
            Else
                e.Handled = True
                MsgBox("请输入数字！", MsgBoxStyle.Information, "提示")
                TextBox_ReceiptsCost.Focus()
            End If
        Catch ex As Exception
            ' Each handler in this class ends the same way: the cursor goes back to the arrow and
            ' the exception text is shown in a message box titled with SoftWare_Name, so no error
            ' leaves the handler.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    '收缴
    Private Sub TextBox_InvoiceValue_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles TextBox_InvoiceValue.KeyDown
        ' The collection amount box follows the same filtering rules as the test-cost box above.
        Try
            If (e.Key >= Key.NumPad0 AndAlso e.Key <= Key.NumPad9) OrElse (e.Key = Key.Decimal) Then
                If TextBox_InvoiceValue.Text.Contains(".") AndAlso e.Key = Key.Decimal Then
                    e.Handled = True

                Else
                    e.Handled = False

                End If
            ElseIf (e.Key >= Key.D0 AndAlso e.Key <= Key.D9) OrElse (e.Key = Key.OemPeriod) Then
                '注意小键盘和主键盘的区分
                If e.KeyboardDevice.Modifiers = ModifierKeys.Shift Then
                    e.Handled = True
                    MsgBox("请输入数字！", MsgBoxStyle.Information, "提示")
                    TextBox_InvoiceValue.Focus()
                Else
                    If TextBox_InvoiceValue.Text.Contains(".") AndAlso e.Key = Key.OemPeriod Then
                        e.Handled = True

                    Else
                        e.Handled = False

                    End If
                End If
            Else
                e.Handled = True
                MsgBox("请输入数字！", MsgBoxStyle.Information, "提示")
                TextBox_InvoiceValue.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

#End Region

#Region "选择人员"
    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        ' Equipment is shared with the picker window. Slot 7 is set to 1 before the dialog opens,
        ' and slot 8 is read into the adjust-person box only when the dialog ends with
        ' DialogResult True, so cancelling leaves the box unchanged.
        Try
            Equipment(7) = 1
            personnelWindow = New torlanix.Window_Charge_Personnel
            personnelWindow.ShowDialog()
            If personnelWindow.DialogResult = True Then
                Me.TextBox_AdjustPerson.Text = Equipment(8)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' The picker flow matches Button1, but the slot 8 value goes to the invoice-person box.
        Try
            Equipment(7) = 1
            personnelWindow = New torlanix.Window_Charge_Personnel
            personnelWindow.ShowDialog()
            If personnelWindow.DialogResult = True Then
                Me.TextBox_InvoicePerson.Text = Equipment(8)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '选择测试权限树
    Private Sub Button3_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button3.Click
        Try
            ' Mode 2 is written to slot 7 here, and the result is read from slot 9 rather than
            ' slot 8.
            Equipment(7) = 2
            personnelWindow = New torlanix.Window_Charge_Personnel
            personnelWindow.ShowDialog()
            If personnelWindow.DialogResult = True Then
                Me.TextBox_TestPopedom.Text = Equipment(9)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

#End Region

    '年份改变
    Private Sub ComboBox_Year_DropDownClosed(sender As Object, e As System.EventArgs) Handles ComboBox_Year.DropDownClosed
        Try
            ' TextBox_Year holds the year that the unit-row click filters on and that the
            ' statistics button passes to Get_Requred_Number.
            Me.TextBox_Year.Text = ComboBox_Year.Text
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '年份改变
    Private Sub TextBox_Year_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox_Year.TextChanged
        Try
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '检测单位选择
    Private Sub FLDQJC_UnitsFileDataGrid_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles FLDQJC_UnitsFileDataGrid.MouseUp
        Try
            ' The charge rows reload only on a single click, and they are copied into a fresh
            ' table each time.
            If e.ClickCount = 1 Then
                If UFChange_Basic.Tables(0) IsNot Nothing Then
                    Dim Change As New DataSet
                    ' Clone copies the columns but no rows, so dt_Change_DataView starts empty and
                    ' holds only the matches imported below.
                    dt_Change_DataView = UFChange_Basic.Tables(0).Clone
                    ' The filter matches the selected unit's UnitID and the text of TextBox_Year,
                    ' both as quoted strings. When nothing matches, GetUpperBound returns -1, the
                    ' loop runs zero times and every bound panel shows an empty view.
                    Dim dr_Change As DataRow() = UFChange_Basic.Tables(0).Select("unitid = '" + FLDQJC_UnitsFileDataGrid.SelectedItem.Item("UnitID").ToString + "' and test_year = '" & TextBox_Year.Text & "'")
                    For i As Integer = 0 To dr_Change.GetUpperBound(0)
                        dt_Change_DataView.ImportRow(dr_Change(i))
                    Next
                    ' The grid and the four panels are all given the same DefaultView object, so
                    ' they read one set of rows.
                    FLDQJC_UnitsFile_ChargeDataGrid.ItemsSource = dt_Change_DataView.DefaultView
                    GridChange.DataContext = dt_Change_DataView.DefaultView
                    WrapPanel14.DataContext = dt_Change_DataView.DefaultView
                    Grid3.DataContext = dt_Change_DataView.DefaultView
                    WrapPanel_UnitsFile_Cost.DataContext = dt_Change_DataView.DefaultView
                    FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex = 0
                End If

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

#Region "5年数据"
    '5年数据
    Private Sub Button4_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button4.Click
        Try
            cdo = New Class_DataOpt(ConntionString_SQL)
            Dim ErrEx As String = ""
            Dim Count_Year As Integer = 0
            Dim ErrEx_Charge As String = ""
            Dim Count_Year_Charge As Integer = 0
            Dim Charge_Year As String = ""
            Dim Year_Charge As String = "0"
            Dim DateSet_Year As Dataset = Nothing
            Dim DateSet_Year_Charge As Dataset = Nothing
            Dim dt As New DataTable("t1")
            ' Only slots 1 to 4 of the column array are filled and added, which gives a
            ' four-column table.
            Dim Clm(6) As DataColumn
            Clm(1) = New System.Data.DataColumn("UnitName", System.Type.GetType("System.String"))
            Clm(2) = New System.Data.DataColumn("TestDate", System.Type.GetType("System.String"))
            Clm(3) = New System.Data.DataColumn("Should", System.Type.GetType("System.String"))
            Clm(4) = New System.Data.DataColumn("Real", System.Type.GetType("System.String"))
            For n = 1 To 4
                dt.Columns.Add(Clm(n))
            Next
            ' Basic-information rows for the unit selected in the charge grid come back sorted by
            ' test_year, so rows of one year sit next to each other, and the loop below totals
            ' each year in one pass. Single quotes in the ID are doubled before the ID goes into
            ' the SQL text.
            DateSet_Year = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_BasicInformation where unitid='" + FLDQJC_UnitsFile_ChargeDataGrid.SelectedItem.Item("UnitID").ToString.Replace("'", "''") + "'" + global_sql + " order by test_year asc", ErrEx, Count_Year, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            If Count_Year > 0 Then Charge_Year = DateSet_Year.Tables(0).Rows(0).Item("test_year")
            ' Year_Charge holds the running total for the year in Charge_Year. A row with a new
            ' year closes the previous group, writing a row for year n - 1. The last row writes
            ' its group when its year still matches. Example: years A, A, B, B with costs 10, 20,
            ' 5, 5 give A = 30, written at n = 2, and B = 10, written at n = 3.
            For n = 0 To Count_Year - 1
                If DateSet_Year.Tables(0).Rows(n).Item("test_year") = Charge_Year Then
                    Year_Charge = Double.Parse(Year_Charge) + Double.Parse(DateSet_Year.Tables(0).Rows(n).Item("testcost_account").ToString)
                    If n = Count_Year - 1 Then
                        Dim dr As DataRow = dt.NewRow()
                        ' The unit name comes from the first row, since the query returns rows for
                        ' one unit only.
                        dr.Item("UnitName") = DateSet_Year.Tables(0).Rows(0).Item("UnitName")
                        dr.Item("TestDate") = DateSet_Year.Tables(0).Rows(n).Item("test_year")
                        dr.Item("Should") = Year_Charge
                        ' Real is the ReceiptsCost of the first charge row for that unit and year,
                        ' or 0 when there is none.
                        DateSet_Year_Charge = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_UnitsFile_Charge where unitid='" + FLDQJC_UnitsFile_ChargeDataGrid.SelectedItem.Item("UnitID").ToString.Replace("'", "''") + "' and test_year='" + DateSet_Year.Tables(0).Rows(n).Item("test_year").ToString.Replace("'", "''") + "'" + global_sql, ErrEx_Charge, Count_Year_Charge, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                        If Count_Year_Charge > 0 Then
                            dr.Item("Real") = DateSet_Year_Charge.Tables(0).Rows(0).Item("ReceiptsCost").ToString
                        Else
                            dr.Item("Real") = 0
                        End If
                        dt.Rows.Add(dr)
                    End If
                Else
                    Dim dr As DataRow = dt.NewRow()
                    dr.Item("UnitName") = DateSet_Year.Tables(0).Rows(0).Item("UnitName")
                    dr.Item("TestDate") = DateSet_Year.Tables(0).Rows(n - 1).Item("test_year")
                    dr.Item("Should") = Year_Charge
                    ' This is the same receipts lookup, for the year that ended at row n - 1.
                    DateSet_Year_Charge = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_UnitsFile_Charge where unitid='" + FLDQJC_UnitsFile_ChargeDataGrid.SelectedItem.Item("UnitID").ToString.Replace("'", "''") + "' and test_year='" + DateSet_Year.Tables(0).Rows(n - 1).Item("test_year").ToString.Replace("'", "''") + "'" + global_sql, ErrEx_Charge, Count_Year_Charge, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If Count_Year_Charge > 0 Then
                        dr.Item("Real") = DateSet_Year_Charge.Tables(0).Rows(0).Item("ReceiptsCost").ToString
                    Else
                        dr.Item("Real") = 0
                    End If
                    dt.Rows.Add(dr)
                    ' Charge_Year and Year_Charge restart from the current row, which opens the
                    ' next year's group.
                    Charge_Year = DateSet_Year.Tables(0).Rows(n).Item("test_year")
                    Year_Charge = "0"
                    Year_Charge = Double.Parse(Year_Charge) + Double.Parse(DateSet_Year.Tables(0).Rows(n).Item("testcost_account").ToString)
                End If
            Next
            ' The collected table goes to a separate summary page, which is shown before the rows
            ' are passed to it.
            Dim win_Page_FLDQJC_UnitsFile_Year_Charge As Page_FLDQJC_UnitsFile_Year_Charge = New Page_FLDQJC_UnitsFile_Year_Charge()
            win_Page_FLDQJC_UnitsFile_Year_Charge.Show()
            win_Page_FLDQJC_UnitsFile_Year_Charge.Show_DataGrid_Item(dt)

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

#End Region

    '应收数
    Public Function Get_Requred_Number(ByVal TestPopedom As String, ByVal Year As String, ByVal Month As String) As Integer
        Try
            ' Result is a Decimal, so fractional receipts add up exactly. CInt at the end rounds
            ' to the nearest whole number, ties to even; for example 100.4 + 200.3 = 300.7 returns
            ' 301.
            Dim Result As Decimal = 0
            ' The month runs from day 1 up to, but not including, day 1 of the next month. For
            ' example, 2012 and 2 give Feb 1 up to Mar 1.
            Dim Dt_Begin As Date = New Date(Integer.Parse(Year), Integer.Parse(Month), 1)
            Dim Dt_End As Date = Dt_Begin.AddMonths(1)
            Dim dt_Change As DataTable
            Dim dr_Change As DataRow() = Nothing
            If UFChange_Basic.Tables(0) IsNot Nothing Then
                dt_Change = New DataTable("t2")
                dt_Change = UFChange_Basic.Tables(0).Clone
                ' Rows are picked by DataAddnew_Time inside the month, not by test_year.
                ' TestPopedom uses LIKE with wildcards on both sides, so a department name also
                ' matches any permission text that contains it.
                dr_Change = UFChange_Basic.Tables(0).Select("TestPopedom like " + "'%" + TestPopedom + "%'" + " and " + "DataAddnew_Time>=" + "'" + Dt_Begin + "'" + " and " + " DataAddnew_Time< " + "'" + Dt_End + "'")
                For m As Integer = 0 To dr_Change.GetUpperBound(0)
                    dt_Change.ImportRow(dr_Change(m))
                Next
            End If
            For n = 0 To (dr_Change.Length - 1)
                ' Rows with no ReceiptsCost add nothing to the sum.
                If IsDBNull(dr_Change(n).Item("ReceiptsCost")) Then Continue For
                ' Decimal.Parse accepts fractional amounts as well as whole numbers.
                Result = Result + Decimal.Parse(dr_Change(n).Item("ReceiptsCost").ToString)
            Next
            Return CInt(Result)
        Catch ex As Exception
            ' After an error the message is shown and the function falls through to the end,
            ' returning the Integer default of 0.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Function

    '全年应收总数
    Public Function Get_Total_Number() As Integer
        Try
            ' The count of ticked month boxes runs from 0 to 12, and the statistics button treats
            ' 0 as nothing to report.
            Dim Result As Integer = 0
            If Mon1.IsChecked = True Then Result = Result + 1
            If Mon2.IsChecked = True Then Result = Result + 1
            If Mon3.IsChecked = True Then Result = Result + 1
            If Mon4.IsChecked = True Then Result = Result + 1
            If Mon5.IsChecked = True Then Result = Result + 1
            If Mon6.IsChecked = True Then Result = Result + 1
            If Mon7.IsChecked = True Then Result = Result + 1
            If Mon8.IsChecked = True Then Result = Result + 1
            If Mon9.IsChecked = True Then Result = Result + 1
            If Mon10.IsChecked = True Then Result = Result + 1
            If Mon11.IsChecked = True Then Result = Result + 1
            If Mon12.IsChecked = True Then Result = Result + 1

            Return Result
        Catch ex As Exception
            ' On an error the function returns 0, the same value as no ticked months.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Function

#Region "导出图片"
    '导出图片
    Private Sub Button_6_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_6.Click
        Try
            ' OpenFile on a SaveFileDialog creates or overwrites the chosen file, and the Using
            ' block closes the stream after the chart is written.
            Dim ofd As New SaveFileDialog()
            ofd.Filter = "Jpeg files (*.jpg)|*.jpg|Png files (*.png)|*.png"
            If ofd.ShowDialog() = True Then
                Using s As Stream = ofd.OpenFile()
                    ' The extension check ignores case. Any name not ending in ".jpg" is written
                    ' as PNG.
                    If ofd.SafeFileName.EndsWith(".jpg", StringComparison.OrdinalIgnoreCase) Then
                        C1.WPF.C1Chart.Extended.Export.SaveImage(chart.c1chart, s, C1.WPF.C1Chart.Extended.ImageFormat.Jpeg)
                    Else
                        C1.WPF.C1Chart.Extended.Export.SaveImage(chart.c1chart, s, C1.WPF.C1Chart.Extended.ImageFormat.Png)
                    End If
                End Using
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button5_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button5.Click
        Try
            ' The preview window gets the same chart control that the export uses, and it opens
            ' without blocking the page.
            Dim win_Window_PrintView As Window_PrintView = New Window_PrintView(chart.c1chart)

            win_Window_PrintView.Show()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

#End Region

    Private Sub Button6_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button6.Click
        Try
            ' The window is modal, so the page waits until it closes.
            Dim win As New Charge_FLowing()
            win.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    Private Sub Button_Find1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_Find1.Click
        Try
            PopulateGrid(True)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '检测统计: each business department's receipts in each ticked month of TextBox_Year, as a table or a
    'histogram in the chart (which Button_6 saves and Button5 prints) as RadioButton_Table / RadioButton_Histogram choose.
    Private Sub Button_检测统计_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_检测统计.Click
        Try
            ' The handler stops early with a prompt when no month is ticked, so the chart never
            ' gets an empty month list.
            If Get_Total_Number() = 0 Then
                MsgBox("请选择要统计的月份！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            ' months(m - 1) maps month number m to its box; for example m = 3 is Mon3.
            Dim months() As CheckBox = {Mon1, Mon2, Mon3, Mon4, Mon5, Mon6, Mon7, Mon8, Mon9, Mon10, Mon11, Mon12}
            ' Each ticked month becomes a label such as "5月". The value function strips the
            ' trailing 月 to turn the label back into "5" for Get_Requred_Number, paired with a
            ' department name from Basic_Department and the year in TextBox_Year. The last
            ' argument is True only when the histogram option is checked.
            chart.Show_Statistics("部门", Basic_Department.Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) r("DepartmentName").ToString),
                                  Enumerable.Range(1, 12).Where(Function(m) months(m - 1).IsChecked = True).Select(Function(m) m & "月").ToList(),
                                  Function(dep, month) Get_Requred_Number(dep, TextBox_Year.Text, month.TrimEnd("月"c)), RadioButton_Histogram.IsChecked = True)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
End Class
