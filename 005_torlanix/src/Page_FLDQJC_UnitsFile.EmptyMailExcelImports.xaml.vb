Imports C1.WPF.DataGrid
Imports Microsoft.Win32
Imports System.Net.Mail
Imports System.Windows.Threading

Imports C1.WPF.FlexGrid

Imports C1.WPF.Excel
Imports System.Windows.Interop

Imports torlanix.ServerConnection
Imports System.Data.SqlClient

Imports TXTextControl
Imports TXTextControl.DocumentServer

Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page












































End Class
