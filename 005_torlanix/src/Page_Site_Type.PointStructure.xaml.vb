' Nests a POINT structure with integer X and Y coordinates inside the Page_Site_Type window class.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Controls
Imports C1.WPF.DataGrid
Imports C1.WPF.FlexGrid

Partial Public Class Page_Site_Type
    Inherits System.Windows.Window


    Public Structure POINT
        Public X As Integer
        Public Y As Integer
        Public Sub New(ByVal x As Integer, ByVal y As Integer)
            ' VB ignores case, so the parameter x hides field X here, and the Me. qualifier is
            ' needed to assign the field.
            Me.X = x
            Me.Y = y
        End Sub
    End Structure


End Class
