Option Strict Off
Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Resources
Imports System.Windows.Markup
Imports Microsoft.Reporting.WinForms
Imports C1.C1Excel
Imports System.IO.Packaging
Imports System.Windows.Threading
Imports Microsoft.Win32
Imports C1.WPF.Excel
Imports DBMS.TelleZa.Common._Function
Partial Public Class Page_FLSJSH_XJ
    Inherits Page

End Class
