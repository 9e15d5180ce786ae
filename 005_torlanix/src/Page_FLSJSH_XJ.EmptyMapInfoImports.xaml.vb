Imports MapInfo
Imports MapInfo.Data
Imports MapInfo.Geometry
Imports MapInfo.Styles
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Management
Imports Microsoft.Office.Interop
Imports Microsoft.Reporting.WinForms
Imports System.Windows.Threading
Imports C1.WPF.FlexGrid
Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page

End Class
