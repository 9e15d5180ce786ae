Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports C1.WPF.C1Chart
Imports System.Windows.Controls.DataVisualization.Charting
Imports System.Windows.Media.Animation


Partial Public Class Window_FLDQJC_UnitsFile_SiteSelected
    Inherits System.Windows.Window


End Class
