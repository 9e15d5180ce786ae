' Exports the rows and columns shown in C1FlexGrid1 to an .xlsx workbook at a path the user picks,
' and shows any failure in a message box.
Imports System.Data.SqlClient
Imports System.Printing
Imports Microsoft.Win32
Imports System.Windows.Input

Imports C1.WPF.Excel
Imports C1.WPF.Pdf
Imports MapInfo
Imports TXTextControl
Imports System.Management
Partial Public Class Page_FLDQJC_UnitsFile_Charge
    Inherits System.Windows.Controls.Page

    Private Sub Button7_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button7.Click
        Try
            Dim saveDialog As New SaveFileDialog
            saveDialog.DefaultExt = "xlsx"
            ' ShowDialog returns a nullable Boolean, so this is true only when the user confirms a
            ' file name; cancelling writes nothing.
            If saveDialog.ShowDialog() = True Then
                '导出EXCEL
                Dim Book As New C1XLBook()
                ' Clears any sheets the new book starts with, so the saved file holds only the
                ' single sheet added next.
                Book.Sheets.Clear()
                Dim sheet As XLSheet = Book.Sheets.Add("Sheet1")
                ExcelExport.ExcelFilter.Save(C1FlexGrid1, sheet)
                Book.Save(saveDialog.FileName, FileFormat.OpenXml)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button8_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)

    End Sub


End Class
