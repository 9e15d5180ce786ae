Imports System.Windows.Forms.DataVisualization.Charting
Imports Microsoft.Reporting.WinForms
Imports C1.WPF.C1Chart
Imports C1.WPF
Imports C1.C1Excel
Imports Microsoft.Win32
Imports System.Windows.Media.Animation
Imports System.Data.SqlClient

Partial Public Class Page_FLDQJC_UnitsFile_Charge
    Inherits System.Windows.Controls.Page

End Class
