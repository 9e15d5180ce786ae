Imports MapInfo.Geometry
Imports System.Windows.Interop
Imports C1.C1Excel
Imports C1.WPF.FlexGrid
Imports System.Data.SqlClient
Imports C1.WPF.DataGrid

Partial Public Class Window_FLDQJC_UnitsFile_SiteSelected
    Inherits System.Windows.Window

End Class
