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

    ''' <summary>
    ''' Each WithEvents field works as a property: a Handles clause on it attaches to whatever
    ''' control the field holds, so assigning another control moves those handlers and assigning
    ''' Nothing drops them. Friend lets any code in the assembly do that.
    ''' </summary>




































    ''' <summary>
    ''' This delete entry is a MenuItem, not a Button, so a handler written for
    ''' Site_button_dele.Click does not fire for it unless this field is also listed in that Handles
    ''' clause.
    ''' </summary>







End Class
