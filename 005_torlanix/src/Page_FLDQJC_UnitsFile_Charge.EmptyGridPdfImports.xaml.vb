Imports System.Windows
Imports System.Windows.Controls
Imports C1.WPF.FlexGrid
Imports C1.C1Pdf
Imports C1.WPF.C1Chart
Imports System.Data.SqlClient
Imports Microsoft.Reporting.WinForms
Imports FoxTable_SourceTable_DataBaseLib
Imports C1.WPF.DataGrid

Imports TXTextControl '控件
Imports TXTextControl.DocumentServer.OCR

Partial Public Class Page_FLDQJC_UnitsFile_Charge
    Inherits System.Windows.Controls.Page

End Class
