Imports System.Data.SqlClient

Imports C1.WPF.FlexGrid
Imports C1.C1Excel

Imports System.Data.OleDb
Imports System.Math

Partial Public Class Window_FLSJSH_ItemComments
    Inherits System.Windows.Window

End Class
