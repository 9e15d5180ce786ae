Imports C1.WPF.FlexGrid
Imports C1.C1Excel
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports C1.WPF.C1Chart
Imports C1.WPF
Imports C1.WPF.DataGrid
Imports HKR.Utilities
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing
Imports System.Windows.Controls.DataVisualization.Charting
Imports MapInfo.CoreTypes
Imports Microsoft.Reporting.WinForms
Imports System.Drawing.Drawing2D
Imports HDF.PInvoke
Imports System.IO.Ports
Partial Public Class Page_LZDC_LZDC
    Inherits System.Windows.Controls.Page

End Class
