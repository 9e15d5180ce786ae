#Region "Textbox数字与小数点"
#End Region


Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.DataSet
Imports ControlLibrary
Imports Microsoft.Reporting.WinForms
Imports Microsoft.Reporting
Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page

End Class
