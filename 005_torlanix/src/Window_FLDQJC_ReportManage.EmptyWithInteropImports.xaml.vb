Imports System
Imports System.Data.OleDb
Imports System.Windows
Imports System.Windows.Controls
Imports C1.WPF
Imports System.Windows.Interop
Imports TXTextControl
Imports System.Windows.Resources
Imports System.Data.SqlClient
Imports Microsoft.Win32

Partial Public Class Window_FLDQJC_ReportManage
    Inherits Window

End Class
