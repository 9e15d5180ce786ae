' Handles the filtering, tab switching, map, expiry date and test-item combo events of a
' report-management window. Button_Filter_Click turns the chosen field and match mode into a
' DataTable.Select expression over the class-level dt. It copies the matching rows into a clone
' and binds that clone to the grid. The DropDownClosed handlers copy the picked combo text into a
' companion text box. Standard and result are appended, unit is replaced, and standard and unit
' are refused when the template tag box reads "1". The map button stores a where clause in the
' shared Maps_Filter and then opens a map window modally.
#Region "Imports"
Imports torlanix.SYS_DBConn
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports C1.WPF.DateTimeEditors
Imports System.Windows.Threading
Imports TorlaLia.SyncNavigator.ThirdPartyLib
Imports C1.WPF.C1Chart
Imports C1.WPF.FlexGrid
Imports C1.WPF.Excel
Imports System.Windows.Markup
Imports C1.WPF
Imports System.Windows.Xps
Imports System.Windows.Xps.Packaging
Imports TXTextControl.DocumentServer.PDF.Pdfa
Imports System.Windows.Xps.Serialization
Imports TXTextControl.Web
Imports System.IO.Path
Imports System.Data.Common
Imports System.Drawing
#End Region
Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window

    Private Sub Button_Filter_Click(sender As Object, e As RoutedEventArgs) Handles Button_Filter.Click
        '条件查询
        Dim SearchStr As String = Nothing
        Dim SearchEqual As String = Nothing
        Try
            Select Case ComboBox_Filter_1.Text
                Case "单位名称"
                    ' The trailing space in each column name keeps it apart from the operator
                    ' appended after it.
                    SearchStr = "UnitName "
                Case "下属机构"
                    SearchStr = "BRanchname "
                Case "场所名称"
                    SearchStr = "SiteName "
                Case "报告编号"
                    SearchStr = "SerialNumber "
                Case "当前办理人"
                    SearchStr = "Operator "
            End Select
            ' Any text other than these two modes skips filtering, so the grid keeps its current
            ' source and the count message below still reports it.
            Select Case ComboBox_Filter_2.Text
                Case "包含"
                    SearchEqual = " Like"
                    If dt IsNot Nothing Then
                        Dim ds As DataSet
                        Dim dt2 As DataTable
                        Dim foundRow As DataRow()
                        ds = New DataSet()
                        dt2 = New DataTable("t2")
                        ' Clone copies dt's columns but no rows, so ImportRow has a matching
                        ' schema to copy into.
                        dt2 = dt.Clone()
                        ' Single quotes are doubled so a typed apostrophe stays inside the
                        ' literal, and the % wildcards match anywhere. For example, O'Neil under
                        ' 单位名称 becomes "UnitName  Like '%O''Neil%'".
                        foundRow = dt.Select(SearchStr + SearchEqual + " '%" + Replace(Me.TextBox_Filter.Text, "'", "''") + "%'")
                        Dim i As Integer
                        ' An empty result has an upper bound of -1, so the loop is skipped and an
                        ' empty grid is bound.
                        For i = 0 To foundRow.GetUpperBound(0)
                            dt2.ImportRow(foundRow(i))
                        Next
                        ' Binding the copy leaves dt untouched, so each later filter searches the
                        ' full set again.
                        FLJC_BasicInformationDataGrid.ItemsSource = dt2.DefaultView
                    End If
                Case "等于"
                    SearchEqual = " ="
                    If dt IsNot Nothing Then
                        Dim ds As DataSet
                        Dim dt2 As DataTable
                        Dim foundRow As DataRow()
                        ds = New DataSet()
                        dt2 = New DataTable("t2")
                        dt2 = dt.Clone()
                        ' This is an exact match; 报告编号 with text A1 gives "SerialNumber  = 'A1'".
                        foundRow = dt.Select(SearchStr + SearchEqual + " '" + Replace(Me.TextBox_Filter.Text, "'", "''") + "'")
                        Dim i As Integer
                        For i = 0 To foundRow.GetUpperBound(0)
                            dt2.ImportRow(foundRow(i))
                        Next
                        FLJC_BasicInformationDataGrid.ItemsSource = dt2.DefaultView
                    End If
            End Select
            ' The count is read from the grid after rebinding, so it reflects the filtered view.
            MsgBox("查询到： " + Me.FLJC_BasicInformationDataGrid.Items.Count.ToString() + " 个单位！", MsgBoxStyle.Information, "查询结果")
        Catch ex As Exception
            ' Resets the cursor before reporting the error.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Selecting any tab other than the input tab hides the input tab and shows the edit tab.
    ''' Selecting the input tab itself changes nothing here.
    ''' </summary>
    Private Sub TabControl1_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles TabControl1.SelectionChanged
        If TabItem_TestItemInput.IsSelected = False Then
            TabItem_TestItemInput.Visibility = Windows.Visibility.Collapsed

            TabItem_TestItemEdit.Visibility = Windows.Visibility.Visible
        End If

    End Sub
    Private Sub Button_map_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_map.Click
        '如果场所有地址信息，就打开电子地图导航，定位
        If Me.TextBox_SiteGPS_N.Text = "" Or Me.TextBox_SiteGPS_E.Text = "" Or Not IsNumeric(Me.TextBox_SiteGPS_N.Text) Or Not IsNumeric(Me.TextBox_SiteGPS_E.Text) Then
            MsgBox("该单位没有地理信息或地理信息不正确，不有调用电子地图！", MsgBoxStyle.Information, "提示")
            Exit Sub
        Else
            '显示该单位的点所在的地图
            Dim map1 As Window_FLDQJC_Map2
            ' Maps_Filter is set before the map window is constructed, so the window sees a clause
            ' matching exactly these two coordinate strings.
            Maps_Filter = "where sitegps_n='" + Me.TextBox_SiteGPS_N.Text + "' and sitegps_e='" + Me.TextBox_SiteGPS_E.Text + "'"
            map1 = New Window_FLDQJC_Map2()
            ' ShowDialog blocks until the map window closes.
            map1.ShowDialog()
        End If

    End Sub
    Private Sub Button4_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button4.Click
        ' Reuses the submit handler, passing the same sender and arguments.
        Button_Submit_Click(sender, e)
    End Sub
    Private Sub DatePicker_Validdate_CalendarClosed1(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles DatePicker_Validdate.CalendarClosed
        '报告编号到期日期
        Try
            ' Len(Trim(...)) skips the update when the picker text is empty or blank.
            If Len(Trim(DatePicker_Validdate.Text)) > 0 Then
                ' CDate parses using the current culture. The format writes a four-digit year,
                ' then two-digit month and day, each followed by its Chinese unit character. A
                ' parse failure falls to the Catch, which asks for manual entry.
                TextBox_Validdate.Text = Format(CDate(DatePicker_Validdate.Text), "yyyy年MM月dd日")
                TextBox_Validdate.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_Validdate.Focus()
        End Try
    End Sub
    Private Sub comboBox_TestStandard_T_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles comboBox_TestStandard_T.DropDownClosed
        '检测标准
        Try
            ' A template tag of "1" locks the standard, and exiting leaves the text box unchanged.
            If Me.TextBox_TemplateTag_T.Text = "1" Then
                MsgBox("该标准是规范要求标准，不能更改！", vbInformation, "提示")
                Exit Sub
            End If
            ' In VB, = Nothing is also true for an empty string, so an empty box takes the pick as
            ' it is. Otherwise the pick is appended, so repeated picks accumulate.
            If TextBox_TestStandard_T.Text = Nothing Then
                TextBox_TestStandard_T.Text = comboBox_TestStandard_T.Text
            Else
                TextBox_TestStandard_T.Text = TextBox_TestStandard_T.Text + comboBox_TestStandard_T.Text
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub comboBox_MeasureValue_T_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles comboBox_MeasureValue_T.DropDownClosed
        '检测结果
        Try
            ' Results have no template lock, so they can be edited on template items too.
            If TextBox_MeasureValue_T.Text = Nothing Then
                TextBox_MeasureValue_T.Text = comboBox_MeasureValue_T.Text
            Else
                TextBox_MeasureValue_T.Text = TextBox_MeasureValue_T.Text + comboBox_MeasureValue_T.Text
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub comboBox_TestItemUnit_T_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles comboBox_TestItemUnit_T.DropDownClosed
        '测试单位
        Try
            If Me.TextBox_TemplateTag_T.Text = "1" Then
                MsgBox("模板项目，不能更改！", vbInformation, "提示")
                Exit Sub
            End If
            ' Both branches assign the pick, so the unit is always replaced rather than appended.
            If TextBox_TestItemUnit_T.Text = Nothing Then
                TextBox_TestItemUnit_T.Text = comboBox_TestItemUnit_T.Text
            Else
                TextBox_TestItemUnit_T.Text = comboBox_TestItemUnit_T.Text
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '测试项目修改选项卡
    Private Sub ComboBox_TestStandard_M_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox_TestStandard_M.DropDownClosed
        '检测标准
        Try
            ' Unlike the input-tab handler, the lock applies only when the combo holds non-blank
            ' text. A blank pick passes through and appends nothing.
            If Me.TextBox_TemplateTag_M.Text = "1" And Len(Trim(Me.ComboBox_TestStandard_M.Text)) > 0 Then
                MsgBox("该标准是规范要求标准，不能更改！", vbInformation, "提示")
                Exit Sub
            End If
            If TextBox_TestStandard_M.Text = Nothing Then
                TextBox_TestStandard_M.Text = Me.ComboBox_TestStandard_M.Text
            Else
                ' & and + join strings the same way here, so each pick is added to the end of the
                ' existing standard.
                TextBox_TestStandard_M.Text = TextBox_TestStandard_M.Text & Me.ComboBox_TestStandard_M.Text
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub ComboBox_MeasureValue_M_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox_MeasureValue_M.DropDownClosed
        '检测结果
        Try
            ' The measured value is appended just like the standard, with no template check.
            If TextBox_MeasureValue_M.Text = Nothing Then
                TextBox_MeasureValue_M.Text = Me.ComboBox_MeasureValue_M.Text
            Else
                TextBox_MeasureValue_M.Text = TextBox_MeasureValue_M.Text & Me.ComboBox_MeasureValue_M.Text
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub ComboBox_TestItemUnit_M_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox_TestItemUnit_M.DropDownClosed
        '测试单位
        Try
            ' This is the same conditional lock as the standard: a blank unit pick is not refused.
            If Me.TextBox_TemplateTag_M.Text = "1" And Len(Trim(Me.ComboBox_TestItemUnit_M.Text)) > 0 Then
                MsgBox("模板项目，不能更改！", vbInformation, "提示")
                Exit Sub
            End If
            ' The unit is replaced on every non-locked pick.
            If TextBox_TestItemUnit_M.Text = Nothing Then
                TextBox_TestItemUnit_M.Text = Me.ComboBox_TestItemUnit_M.Text
            Else
                TextBox_TestItemUnit_M.Text = Me.ComboBox_TestItemUnit_M.Text
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
End Class
