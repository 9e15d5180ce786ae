Imports C1.C1Excel
Imports C1.WPF.Excel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports RibbonControlsLibrary

Partial Public Class Page_FLDQJC_TestState
    Inherits System.Windows.Controls.Page

End Class
