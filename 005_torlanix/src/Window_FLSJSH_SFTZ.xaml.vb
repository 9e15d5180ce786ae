Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports Microsoft.Win32
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media

''' <summary>
''' Window that shows one item's fee notice as a local report, filled from a single query run when
''' the window loads.
''' </summary>
Public Class Window_FLSJSH_SFTZ
    ''' <summary>
    ''' Service proxy that runs the SQL query and returns its results as a DataSet.
    ''' </summary>
    Dim the_svc As New torlanix.SVC.Service1
    Dim sp As Boolean = True
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    ''' <summary>
    ''' Holds the query result; its first table is the report's only data source.
    ''' </summary>
    Dim c_ds As DataSet = Nothing

    ''' <summary>
    ''' Runs on Loaded: styles the window, builds the custom title bar, queries the item, then binds
    ''' and renders the report, all in this order.
    ''' </summary>
    Private Sub Window_FLSJSH_PrintHZ_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            Border_Main.CornerRadius = New CornerRadius(3)
            Border_Main.Margin = New Thickness(1)
            Border_Main.BorderThickness = New Thickness(1)
            Border_Main.Effect = New System.Windows.Media.Effects.DropShadowEffect() With {.BlurRadius = "5", .Color = Color.FromArgb(255, 255, 255, 255), .Direction = "0", .ShadowDepth = "1"}
            CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "防雷装置设计技术评价收费通知", Nothing, "0")

            ' With no system chrome and a transparent background, the custom title bar and the
            ' rounded Border_Main form the visible frame.
            Me.WindowStyle = Windows.WindowStyle.None
            Me.Background = Brushes.Transparent
            Me.BorderThickness = New System.Windows.Thickness(2)
            Me.BorderBrush = New SolidColorBrush(System.Windows.Media.Color.FromArgb(80, 97, 121, 150))
            Me.Effect = New System.Windows.Media.Effects.DropShadowEffect() With {.BlurRadius = "6", .Color = Color.FromArgb(255, 255, 255, 255), .Direction = "270", .Opacity = "0.75", .ShadowDepth = "1"}
            Me.ResizeMode = Windows.ResizeMode.NoResize


            ' Single quotes in ItemID_HZ and LicenseNumber are doubled so each stays inside its
            ' SQL literal (O'Neil becomes O''Neil); global_sql is appended as extra filter text.
            c_ds = the_svc.EXE_SQL_CAL("", "Select * From View_SJSH_tblItem Where ItemID= '" & Replace(ItemID_HZ.ToString, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            ReportViewer2.LocalReport.ReportPath = "Report/Report_FLSJPJ_SFTZ.rdlc"
            ReportViewer2.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.PrintLayout)
            ' Clearing first leaves exactly one source; its name "DataSet1" must match the dataset
            ' name inside the RDLC file.
            ReportViewer2.LocalReport.DataSources.Clear()
            ReportViewer2.ShowExportButton = False
            ReportViewer2.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.PageWidth
            ' If the result has no table, Tables(0) throws and control jumps to the Catch block.
            ReportViewer2.LocalReport.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("DataSet1", c_ds.Tables(0)))


            ReportViewer2.RefreshReport()

        Catch ex As Exception
            ' Any failure in styling, querying or binding ends here, leaving the window open but
            ' only partly set up.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try
    End Sub

    Private Sub SubReportProcessingEH(sender As Object, e As Microsoft.Reporting.WinForms.SubreportProcessingEventArgs)

    End Sub
End Class
