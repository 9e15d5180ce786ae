Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Windows.Xps.Packaging
Imports System.Windows.Xps
Imports System.Printing
Imports System.Windows.Markup
Imports C1.C1Excel
Imports C1.WPF.FlexGrid
Imports C1.WPF.DataGrid
Imports C1.WPF
Imports C1.WPF.Documents
Imports System.IO.IsolatedStorage
Imports TorlaLia.SyncNavigator.ThirdPartyLib
Imports System.Data.SqlServerCe

Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page

End Class
