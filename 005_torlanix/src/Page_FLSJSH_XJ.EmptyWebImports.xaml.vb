Imports System.Data.SqlClient
Imports system.IO
Imports Microsoft.Win32
Imports C1.WPF
Imports System.Printing

Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data.Binding
Imports TXTextControl
Imports TXTextControl.DocumentServer
Imports TXTextControl.Web
Imports System.Web.UI.WebControls
Imports C1.C1Excel
Imports System.Data.OleDb

Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page

End Class
