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
    Friend WithEvents BR_TextBox_dq As System.Windows.Controls.TextBox

    Friend WithEvents BR_TextBlock_zong As System.Windows.Controls.TextBlock

    Friend WithEvents BR_button_next As System.Windows.Controls.Button

    Friend WithEvents imagen16 As System.Windows.Controls.Image

    Friend WithEvents BR_button_last As System.Windows.Controls.Button

    Friend WithEvents imagen17 As System.Windows.Controls.Image

    Friend WithEvents BR_button_AddNew As System.Windows.Controls.Button

    Friend WithEvents imagen18 As System.Windows.Controls.Image

    Friend WithEvents BR_button_edit As System.Windows.Controls.Button

    Friend WithEvents imagen19 As System.Windows.Controls.Image

    Friend WithEvents BR_button_save As System.Windows.Controls.Button

    Friend WithEvents imagen20 As System.Windows.Controls.Image

    Friend WithEvents BR_button_cancel As System.Windows.Controls.Button

    Friend WithEvents imagen21 As System.Windows.Controls.Image

    Friend WithEvents BR_button_dele As System.Windows.Controls.Button

    Friend WithEvents imagen22 As System.Windows.Controls.Image

    Friend WithEvents BR_button_Find As System.Windows.Controls.Button

    Friend WithEvents imagen23 As System.Windows.Controls.Image

    Friend WithEvents button_SYNC_BranchIndustryType As System.Windows.Controls.Button

    Friend WithEvents imagen24 As System.Windows.Controls.Image

    Friend WithEvents button_BRLog As System.Windows.Controls.Button

    Friend WithEvents imagen25 As System.Windows.Controls.Image

    Friend WithEvents BR_button_DC As System.Windows.Controls.Button

    Friend WithEvents imagen26 As System.Windows.Controls.Image

    Friend WithEvents Grid_Site As System.Windows.Controls.Grid

    Friend WithEvents ToolBar3 As System.Windows.Controls.ToolBar

    Friend WithEvents imagen27 As System.Windows.Controls.Image

    Friend WithEvents imagen28 As System.Windows.Controls.Image

    Friend WithEvents Border_Count2 As System.Windows.Controls.Border

    Friend WithEvents wrapPanel302 As System.Windows.Controls.WrapPanel

    Friend WithEvents imagen29 As System.Windows.Controls.Image

    Friend WithEvents imagen30 As System.Windows.Controls.Image

    Friend WithEvents imagen31 As System.Windows.Controls.Image

    Friend WithEvents imagen32 As System.Windows.Controls.Image

    Friend WithEvents imagen33 As System.Windows.Controls.Image

    Friend WithEvents imagen34 As System.Windows.Controls.Image

    ''' <summary>
    ''' This delete entry is a MenuItem, not a Button, so a handler written for
    ''' Site_button_dele.Click does not fire for it unless this field is also listed in that Handles
    ''' clause.
    ''' </summary>
    Friend WithEvents Menu_Site_button_dele As System.Windows.Controls.MenuItem

    Friend WithEvents imagen35 As System.Windows.Controls.Image

    Friend WithEvents imagen36 As System.Windows.Controls.Image

    Friend WithEvents imagen37 As System.Windows.Controls.Image

    Friend WithEvents imagen38 As System.Windows.Controls.Image

    Friend WithEvents Border_Site As System.Windows.Controls.Border

    Friend WithEvents ScrollViewer_Site As System.Windows.Controls.ScrollViewer

End Class
