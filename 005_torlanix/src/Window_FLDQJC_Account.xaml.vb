Imports System.Data.SqlClient
Imports Microsoft.Reporting.WinForms
Imports System.IO
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Effects

''' <summary>
''' Shows a report sheet for one test record when the window loads. It restyles the window as a
''' borderless, shadowed frame, queries the service for FLDQJC_Account rows matching the serial
''' number and test date held by FLDQJC_ReportManage_Page plus the current license number, then
''' binds them to an RDLC template in the ReportViewer. The caller must set FLDQJC_ReportManage_Page
''' before the window loads, because every query key and report parameter is read from it. Any
''' failure is caught and shown in a message box.
''' </summary>
Public Class Window_FLDQJC_Account
    Dim connstring As String
    Dim conn1 As SqlConnection
    Dim command1 As SqlCommand
    Dim ada1 As SqlDataAdapter

    ''' <summary>
    ''' The report manager page or its window twin; the sheet reads the report's keys from their
    ''' public *_Str fields.
    ''' </summary>
    Public FLDQJC_ReportManage_Page As Object = Nothing

    ''' <summary>
    ''' Window_Loaded sets this to "1" before choosing the template, so a value assigned before
    ''' loading does not affect which report file is used.
    ''' </summary>
    Public the_report_type As String = "1"
    Dim the_svc As New SVC.Service1

    Private Sub Window_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            Dim rtnValue As Object
            Dim cntReturn As Object

            StyleValue = Me
            ZT_Style(StyleValue)

            ' Setting WindowStyle to None removes the system title bar, so CreateWindowTitleBar1
            ' supplies a replacement inside Grid_Main.
            Me.WindowStyle = Windows.WindowStyle.None
            Me.Background = Brushes.Transparent
            Me.BorderThickness = New Thickness(2)
            Me.BorderBrush = New SolidColorBrush(Color.FromArgb(80, 97, 121, 150))
            Me.Effect = New DropShadowEffect() With {.BlurRadius = "6", .Color = Color.FromArgb(255, 255, 255, 255), .Direction = "270", .Opacity = "0.75", .ShadowDepth = "1"}
            Me.ResizeMode = ResizeMode.NoResize

            CreateWindowTitleBar1(Me, Me.Grid_Main, Nothing, Nothing, "", 0, 0, Nothing, Nothing, 0, 35, "检测费结算单", Nothing, "0")

            Dim ds As DataSet
           
            Dim rePrintChar As Boolean = True


            the_report_type = "1"  '上海市
            ' Single quotes in the serial and license values are doubled so they stay inside the
            ' SQL literals; for example, A'1 becomes A''1. TestDate_Str must parse with CDate, or
            ' an exception jumps to the message box. The parsed date goes into the query text in
            ' its current-culture string form. global_sql is appended after the license condition.
            ds = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Account where " & _
                           "SerialNumber='" & Replace(FLDQJC_ReportManage_Page.SerialNumber_Str, "'", "''") & _
                           "' and testdate='" & CDate(FLDQJC_ReportManage_Page.TestDate_Str) & _
                           "' and LicenseNumber='" & Replace(MainModule.LicenseNumber, "'", "''") & _
                           "'" & global_sql, _
                          rtnValue, cntReturn, rePrintChar, False, rePrintChar, Nothing, Province, _
                          DetectionUnit, LicenseNumber, sp1, True)


            ' Clearing first stops data sources from an earlier load from piling up on the same
            ' LocalReport.
            Me.ReportViewer.LocalReport.DataSources.Clear()  '清除数据源

            If the_report_type = "1" Then
                ' The path is built from the current working directory, so the report folder must
                ' sit under whatever directory the process is running in.
                Me.ReportViewer.LocalReport.ReportPath = Directory.GetCurrentDirectory & "\report\Report_FLDQJC_Account.rdlc"
            Else
                Me.ReportViewer.LocalReport.ReportPath = Directory.GetCurrentDirectory & "\report\Report_FLDQJC_Account_Input.rdlc"
            End If

            Me.ReportViewer.SetDisplayMode(DisplayMode.PrintLayout)
            Me.ReportViewer.ZoomMode = ZoomMode.FullPage
            Me.ReportViewer.ShowExportButton = True

            ' "DataSet1" must match the dataset name declared in the RDLC file. Only the first
            ' returned table is bound.
            Me.ReportViewer.LocalReport.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("DataSet1", ds.Tables(0)))
            Me.ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("Report_ReportTypeName", _
                           FLDQJC_ReportManage_Page.ReportType_Str))
            Me.ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("Report_UnitName", _
                                                                                                       FLDQJC_ReportManage_Page.UnitName_Str))
            Me.ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("Report_BranchName", _
                                                                                              FLDQJC_ReportManage_Page.BranchName_Str))
            Me.ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("Report_SiteName", _
                                                                                           FLDQJC_ReportManage_Page.SiteName_Str))
            Me.ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("Report_SerialNumber", _
                                                                                             FLDQJC_ReportManage_Page.SerialNumber_Str))
            ' The date is parsed again and printed in Chinese year-month-day form, with a
            ' four-digit year and two-digit month and day.
            Me.ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("Report_TestDate", Format(CDate(FLDQJC_ReportManage_Page.TestDate_Str), "yyyy年MM月dd日")))

            ' Refreshing after all parameters are set renders the report once with the complete
            ' values.
            Me.ReportViewer.RefreshReport()


        Catch ex As Exception
            ' The cursor is reset so that a busy cursor does not remain after an error.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

End Class
