#Region "Imports"

Imports C1.WPF.FlexGrid
Imports System.Windows.Automation.Peers
Imports System.Windows.Automation.Provider
Imports System.Windows
Imports System.Windows.Controls
Imports System.Data.SqlClient
Imports C1.WPF
Imports C1.WPF.Excel
Imports C1.WPF.DataGrid
Imports C1.WPF.PdfViewer
Imports System.Windows.Forms.Integration
Imports System.Web.Services.Protocols
Imports System.Windows.Xps.Packaging
Imports System.Windows.Xps
Imports System.Printing
Imports System.Printing.Interop
Imports C1.WPF.C1Chart
Imports System.Windows.Media.Animation
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing
Imports System.Data.OleDb
Imports System.Data.Common
Imports Microsoft.Win32
Imports TxDocBar = TXTextControl.DocumentServer.Buttons
Imports System.Management
Imports C1.WPF.C1Chart.Extended
Imports C1.WPF.ReportViewer
Imports TorlaLia.SyncNavigator.ThirdPartyLib
Imports MapInfo.CoreEngine
Imports MapInfo.CoreEngine.MapInfoEngine

#End Region
Partial Public Class Page_FLYSJC_XJZH
    Inherits System.Windows.Controls.Page

End Class
