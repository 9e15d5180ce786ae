' Shows a supplied table in the grid without filtering; each call replaces the grid's source, and
' loading only applies the shared style.
Imports System.Windows
Imports System.Windows.Input

Public Class Page_FLDQJC_UnitsFile_Year_Charge
    Private Sub Page_FLDQJC_UnitsFile_Year_Charge_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        '风格设置
        StyleValue = Me
        ZT_Style(StyleValue)

    End Sub
    Public Sub Show_DataGrid_Item(ByVal dt As DataTable)
        Try
            ' Errors here, such as a null table, are shown in a message box instead of being
            ' passed on.
            Me.FLJC_UnitsFile_BranchDataGrid.ItemsSource = dt.DefaultView
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
End Class
