' Lists the inspection reports linked to one unit in a grid, lets the user narrow them by test
' year, and opens a chosen report in the report-management window. A caller passes the full table
' to Show_DataGrid_Item, which stores it in m_dt. Each later year choice re-filters that stored
' table, not the rows currently shown. The year list and the joined year text in report are built
' once, from the grid rows, the first time the drop-down opens. The summary label is filled from
' that text on a later selection change.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Effects

Public Class Page_FLDQJC_UnitsFile_Report
    ''' <summary>
    ''' Years found so far, joined with "、" (for example "2019、2021"); it stays empty until the
    ''' drop-down is first opened.
    ''' </summary>
    Dim report As String = ""
    ''' <summary>
    ''' Last real combo selection, restored when the drop-down closes with nothing picked; it starts
    ''' at 0, which is "全部".
    ''' </summary>
    Dim history_combobox_index As Integer = 0
    ''' <summary>
    ''' Unfiltered source table; every year filter is applied to this table rather than to the
    ''' grid's current view.
    ''' </summary>
    Dim m_dt As DataTable = New DataTable
    ''' <summary>
    ''' Stays 0 until the year list has been built; after that the list is never rebuilt.
    ''' </summary>
    Dim F_time As Integer = 0

    ''' <summary>
    ''' Any failure in this handler, such as having no row selected, is reported as no report having
    ''' been chosen.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Try
            Dim reportWindow As Window_FLDQJC_ReportManage
            Dim reporttypename, serialnumber As String
            ' Passes the row's report type and serial number to the manager window, then closes
            ' this page.
            reportWindow = New Window_FLDQJC_ReportManage(Me.FLJC_UnitsFile_BranchDataGrid.SelectedItem("ReportTypeName").ToString, Me.FLJC_UnitsFile_BranchDataGrid.SelectedItem("SerialNumber").ToString)
            reporttypename = Me.FLJC_UnitsFile_BranchDataGrid.SelectedItem("ReportTypeName").ToString
            serialnumber = Me.FLJC_UnitsFile_BranchDataGrid.SelectedItem("SerialNumber").ToString
            reportWindow.Show()
            Me.Close()
        Catch ex As Exception
            MsgBox("没有选择报告！", MsgBoxStyle.Information, "提示")
        End Try

    End Sub

    Public Sub ComboBox1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox1.DropDownOpened
        Try
            ' The list is built only once. If a TestDate shorter than four characters throws, the
            ' flag stays 0 and the list is built again on the next opening.
            If F_time = 0 Then
                Dim rowview1 As DataRowView = Nothing
                Me.ComboBox1.Items.Clear()
                Me.ComboBox1.Items.Add("全部")
                ' Reads the grid's current rows, so rows hidden by an earlier filter add no year.
                For i = 0 To Me.FLJC_UnitsFile_BranchDataGrid.Items.Count - 1
                    rowview1 = Me.FLJC_UnitsFile_BranchDataGrid.Items(i)
                    rowview1.BeginEdit()
                    ' When only "全部" is present, the first row's year is added directly; for
                    ' example, TestDate "2021-05-03" gives "2021".
                    If Me.ComboBox1.Items.Count = 1 Then
                        Me.ComboBox1.Items.Add(rowview1("TestDate").ToString.Substring(0, 4))
                        report = rowview1("TestDate").ToString.Substring(0, 4)
                    End If

                    ' Linear duplicate check: a year is added only when the scan reaches the last
                    ' item without a match. Each year therefore appears once, in the order its
                    ' rows first occur.
                    If Me.ComboBox1.Items.Count >= 2 Then
                        For f = 0 To Me.ComboBox1.Items.Count - 1
                            If Me.ComboBox1.Items(f) = rowview1("TestDate").ToString.Substring(0, 4) Then
                                Exit For
                            Else
                                If f = Me.ComboBox1.Items.Count - 1 Then
                                    Me.ComboBox1.Items.Add(rowview1("TestDate").ToString.Substring(0, 4))
                                    report = report & "、" & rowview1("TestDate").ToString.Substring(0, 4)
                                End If
                            End If
                        Next
                    End If
                    rowview1.EndEdit()
                Next
                F_time = 1
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Public Sub FLJC_UnitsFile_BranchDataGrid_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles FLJC_UnitsFile_BranchDataGrid.SelectionChanged
        Try
            ' Fills the summary label only while it still holds the placeholder "la", so this runs
            ' once. It also resets the choice to "全部", but the grid is not re-filtered here.
            If report <> "" And report_have.Content.ToString = "la" Then
                Me.ComboBox1.SelectedIndex = 0
                report_have.Content = "该单位（场所）已经进行检测的年度为：" & report

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    Private Sub ComboBox1_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox1.DropDownClosed
        Try
            ' Closing without a pick leaves the index at -1. The last valid index is restored so
            ' the filter below still has a year or "全部".
            If Me.ComboBox1.SelectedIndex <> -1 Then
                history_combobox_index = Me.ComboBox1.SelectedIndex
            End If
            If Me.ComboBox1.SelectedIndex = -1 Then
                Me.ComboBox1.SelectedIndex = history_combobox_index
            End If
            Show_DataGrid_Item(m_dt)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Public Sub Show_DataGrid_Item(ByVal dt As DataTable)
        Try
            Dim drs As DataRow()
            Dim new_drs As DataTable
            Dim str_combobox As String
            m_dt = dt
            new_drs = New DataTable("t2")
            ' Clone copies only the columns, which gives an empty table of the same shape to
            ' receive the matching rows.
            new_drs = dt.Clone()
            ' "全部" becomes an empty pattern, and '%%' matches every non-null TestDate.
            If ComboBox1.Text = "全部" Then
                str_combobox = ""
            Else
                str_combobox = ComboBox1.Text
            End If

            ' Substring match: choosing "2021" keeps the rows whose TestDate contains 2021
            ' anywhere.
            drs = dt.Select("TestDate like '%" & str_combobox & "%'")

            For Each dr As DataRow In drs
                new_drs.ImportRow(dr)
            Next
            Me.FLJC_UnitsFile_BranchDataGrid.ItemsSource = new_drs.DefaultView
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Same path as Button1: opens the selected row's report and closes the page, and reports any
    ''' failure as no selection.
    ''' </summary>
    Private Sub FLJC_UnitsFile_BranchDataGrid_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles FLJC_UnitsFile_BranchDataGrid.MouseDoubleClick
        Try
            Dim reportWindow As Window_FLDQJC_ReportManage
            Dim reporttypename, serialnumber As String
            reportWindow = New Window_FLDQJC_ReportManage(Me.FLJC_UnitsFile_BranchDataGrid.SelectedItem("ReportTypeName").ToString, Me.FLJC_UnitsFile_BranchDataGrid.SelectedItem("SerialNumber").ToString)
            reporttypename = Me.FLJC_UnitsFile_BranchDataGrid.SelectedItem("ReportTypeName").ToString
            serialnumber = Me.FLJC_UnitsFile_BranchDataGrid.SelectedItem("SerialNumber").ToString
            reportWindow.Show()
            Me.Close()
        Catch ex As Exception
            MsgBox("没有选择报告！", MsgBoxStyle.Information, "提示")
        End Try

    End Sub

    Private Sub Page_FLDQJC_UnitsFile_Report_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        Try
            '风格设置
            StyleValue = Me
            ZT_Style(StyleValue)

            '主布局颜色
            Me.WindowStyle = WindowStyle.None
            Border_main.Opacity = 1

            '使主布局面板具有圆角
            Border_main.CornerRadius = New CornerRadius(3)
            Border_main.Margin = New Thickness(1)
            Border_main.BorderThickness = New Thickness(1)

            '使主布局面板具有阴影
            Dim shadow As New DropShadowEffect
            shadow.BlurRadius = "5"
            shadow.Color = Color.FromArgb(255, 255, 255, 255)
            shadow.Direction = "0"
            shadow.ShadowDepth = "0"
            Border_main.Effect = shadow

            '以下为创建工具条
            CreateWindowTitleBar(Me, Grid_main, Nothing, Nothing, "关联的检测报告", Nothing, 2, 35, "关联的检测报告", Nothing)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    Private Sub Page_FLDQJC_UnitsFile_Report_LostTouchCapture(sender As Object, e As TouchEventArgs) Handles Me.LostTouchCapture

    End Sub

End Class
