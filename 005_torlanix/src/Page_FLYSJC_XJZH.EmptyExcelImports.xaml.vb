Imports System.Windows.Controls
Imports C1.WPF
Imports C1.WPF.Excel
Imports System.Windows
Imports C1.WPF.FlexGrid
Imports Microsoft.Win32
Imports C1.WPF.DataGrid
Imports System.Data.SqlClient

Partial Public Class Page_FLYSJC_XJZH
    Inherits Page

End Class
