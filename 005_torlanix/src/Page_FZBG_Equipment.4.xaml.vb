Imports System.Math
Imports System.Data.SqlClient
Imports System.Printing
Imports System.Drawing.Printing
Imports System.Management
Imports System.Data.OleDb
Imports System
Imports System.Windows
Imports System.Windows.Controls

Partial Public Class Page_FZBG_Equipment

    Inherits System.Windows.Controls.Page

End Class
