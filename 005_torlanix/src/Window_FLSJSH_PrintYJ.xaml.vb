Imports System
Imports C1.WPF
Imports C1.WPF.FlexGrid
Imports System.Data
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports Microsoft.Reporting
Partial Public Class Window_FLSJSH_PrintYJ
    ''' <summary>
    ''' Same fields as the receipt window: c_ds keeps the comment rows that the report renders, and
    ''' the other values are passed to EXE_SQL_CAL on each load.
    ''' </summary>
    Private the_svc As New SVC.Service1, sp As Boolean = True, txtMsg As String = "", txtAffectRows As Integer = 0, c_ds As DataSet = Nothing

    ''' <summary>
    ''' The handler name reads PrintHZ, but the Handles Me.Loaded clause ties it to this window's
    ''' own Loaded event.
    ''' </summary>
    Private Sub Window_FLSJSH_PrintHZ_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me : ZT_Style(StyleValue)
            Border_Main.CornerRadius = New CornerRadius(3) : Border_Main.Margin = New Thickness(1) : Border_Main.BorderThickness = New Thickness(1)
            Border_Main.Effect = New System.Windows.Media.Effects.DropShadowEffect() With {.BlurRadius = "5", .Color = Color.FromArgb(255, 255, 255, 255), .Direction = "0", .ShadowDepth = "1"}
            ' Same chromeless setup as the receipt window; only the title text passed as the last
            ' argument differs.
            CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "防雷装置设计总体技术评价意见") : WindowStyle = Windows.WindowStyle.None
            Background = Brushes.Transparent : BorderThickness = New Thickness(2)
            BorderBrush = New SolidColorBrush(Color.FromArgb(80, 97, 121, 150))
            Effect = New System.Windows.Media.Effects.DropShadowEffect() With {.BlurRadius = "6", .Color = Color.FromArgb(255, 255, 255, 255), .Direction = "270", .Opacity = "0.75", .ShadowDepth = "1"} : ResizeMode = Windows.ResizeMode.NoResize

            ' Only rows whose Result differs from the literal in the filter are loaded, so the
            ' report lists just those comments for the item and license.
            c_ds = the_svc.EXE_SQL_CAL("", "Select * From View_SJSH_tblCommment Where ItemID= '" & ItemID_HZ.ToString & "' and Result <>'符合要求' and LicenseNumber='" + LicenseNumber + "'" + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            ReportViewer2.LocalReport.ReportPath = "Report/Report_FLSJPJ_PJYJ_ALL.rdlc"
            ReportViewer2.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.PrintLayout) : ReportViewer2.LocalReport.DataSources.Clear()
            ReportViewer2.ShowExportButton = False
            ReportViewer2.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.PageWidth
            ' The report reads its rows through the source named "DataSet_tblItem", even though
            ' they come from the comment view, so the name must match the rdlc.
            ReportViewer2.LocalReport.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("DataSet_tblItem", c_ds.Tables(0))) : ReportViewer2.RefreshReport()
        Catch ex As Exception : Me.Cursor = Windows.Input.Cursors.Arrow : MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name) : Exit Sub : End Try
    End Sub

    ''' <summary>
    ''' Matches the LocalReport.SubreportProcessing event signature, but the body adds no data
    ''' sources.
    ''' </summary>
    Private Sub SubReportProcessingEH(ByVal sender As Object, ByVal e As Microsoft.Reporting.WinForms.SubreportProcessingEventArgs)

    End Sub

End Class
