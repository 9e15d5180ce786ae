' Shows the records of the FL_LZDC table for one unit name and licence number, both as a data grid
' and as a local RDLC report in a second tab. The report is queried and bound only when tab 1 is
' selected and the tab control receives a mouse-up, so each such click runs the query again. Grid
' selection drives a record counter and the first/previous/next/last buttons. A toggle collapses
' or restores the side panel, and unloading the page disposes the report.
Imports Microsoft.Reporting.WinForms
Imports System.Data.SqlClient
Imports torlanix.SVC
Imports C1.WPF
Imports System.IO
Imports Microsoft.Win32
Imports System.Windows.Xps.Packaging
Imports TorlaLia.SyncNavigator
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Partial Public Class Page_LZDC_LZDC
    Inherits System.Windows.Controls.Page


    Private Sub load_report()
        Select Case TabControl2.SelectedIndex
            Case 1
                Cursor = Cursors.Wait

                ' Single quotes in the unit name are doubled so it stays inside the SQL literal.
                ' global_sql is appended after the licence filter as extra query text.
                c_ds = the_svc.EXE_SQL_CAL("", "select * from FL_LZDC where lightningstroke_Unitname ='" & TextBox5.Text.Replace("'", "''") & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                '有数据集 
                ReportViewer.LocalReport.DataSources.Clear()
                ' The path depends on the process working directory, not on the executable's
                ' folder.
                ReportViewer.LocalReport.ReportPath = Directory.GetCurrentDirectory & "\report\Report_LZDC.rdlc"
                ReportViewer.SetDisplayMode(DisplayMode.PrintLayout)
                ReportViewer.ZoomMode = ZoomMode.PageWidth
                ReportViewer.LocalReport.DataSources.Add(New ReportDataSource("DataSet1", c_ds.Tables(0)))

                ReportViewer.RefreshReport()
                Cursor = Cursors.Arrow

            Case 0

        End Select
    End Sub

    Private Sub button_windows_Click(sender As Object, e As RoutedEventArgs) Handles button_windows.Click
        ' A width of exactly 764 counts as the expanded state. Any other width restores it, so the
        ' panel and the tab margin move together, from 772 to 5 when collapsed.
        If WrapPanel2.Width = 764 Then
            WrapPanel2.Width = 0
            TabControl2.Margin = New Thickness(5, 38, 0, 0)
            textblock01.Text = "预览模式 "
        Else
            WrapPanel2.Width = 764
            TabControl2.Margin = New Thickness(772, 44, 0, 0)
            textblock01.Text = "窗口平铺 "
        End If
    End Sub

    Private Sub FL_LZDCDataGrid_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles FL_LZDCDataGrid.SelectionChanged

        If FL_LZDCDataGrid.Items.CurrentPosition > -1 Then
            ' SelectedIndex is zero-based, so the first row shows as "1".
            TextBox_dq.Text = FL_LZDCDataGrid.SelectedIndex + 1
            TextBlock94.Text = "/" & FL_LZDCDataGrid.Items.Count.ToString
            If FL_LZDCDataGrid.Items.IsCurrentAfterLast = False Then
                FL_LZDCDataGrid.ScrollIntoView(FL_LZDCDataGrid.SelectedValue)
            End If
        End If

        If TextBox_dq.Text = "1" Then
            button_last.IsEnabled = True
            button_first.IsEnabled = False
            Button_previous.IsEnabled = False
            button_next.IsEnabled = True
        ElseIf TextBox_dq.Text = FL_LZDCDataGrid.Items.Count.ToString Then
            button_last.IsEnabled = False
            button_first.IsEnabled = True
            Button_previous.IsEnabled = True
            button_next.IsEnabled = False
        Else
            button_last.IsEnabled = True
            button_first.IsEnabled = True
            Button_previous.IsEnabled = True
            button_next.IsEnabled = True
        End If

        ' With a single row, the first and last checks both apply, so all four buttons are
        ' disabled here.
        If TextBox_dq.Text = 1 And FL_LZDCDataGrid.Items.Count = 1 Then
            button_last.IsEnabled = False
            button_first.IsEnabled = False
            Button_previous.IsEnabled = False
            button_next.IsEnabled = False
        End If
    End Sub

    Private Sub TabControl2_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles TabControl2.MouseUp
        Select Case TabControl2.SelectedIndex
            ' Only tab 1 reacts. Mouse-up on the other tab does nothing.
            Case "1"
                load_report()
            Case "0"

        End Select
    End Sub

    Private Sub Page_LZDC_LZDC_Unloaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        ReportViewer.LocalReport.Dispose()

    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Try
            ' If starting the executable throws, an error message box is shown instead.
            System.Diagnostics.Process.Start(Directory.GetCurrentDirectory() & "\lighting\f_map.exe")
        Catch ex As Exception
            MsgBox("记事工具不存在，该文件可能被删除！", MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
End Class
