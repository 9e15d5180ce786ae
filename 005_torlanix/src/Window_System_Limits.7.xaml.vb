Imports C1.WPF.FlexGrid
Imports System.Data.OleDb


Partial Public Class Window_System_Limits
	Inherits System.Windows.Window
End Class
