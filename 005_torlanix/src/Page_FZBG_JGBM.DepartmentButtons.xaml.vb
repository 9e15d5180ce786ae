' Handles the department page's button, checkbox and mouse-capture events: it steps the department
' grid's selection forward, closes through a shared reference held on another page, and toggles a
' text box from a checkbox.
Imports System.Data.OleDb
Imports System
Imports System.Drawing.Printing
Imports C1.WPF.C1FlexGrid
Imports C1.WPF.DataGrid
Imports C1.WPF.Excel
Imports Microsoft.Win32


Partial Public Class Page_FZBG_JGBM
    Inherits System.Windows.Controls.Page

    Private Sub Button_Dep_Next_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Dep_Next.Click
        ' The step is skipped only when both the first data table and the grid are empty; if just
        ' one is empty, the index still advances.
        If (Department_Basic.Tables(0).Rows.Count = 0 And BasicInfo_DepartmentDataGrid.Items.Count = 0) = False Then
            BasicInfo_DepartmentDataGrid.SelectedIndex = BasicInfo_DepartmentDataGrid.SelectedIndex + 1
        End If
    End Sub

    Private Sub Button_Dep_close_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Dep_close.Click
        ' Relies on Page_FZBG_Main.Page_Close being set before the click.
        Page_FZBG_Main.Page_Close.Close()
    End Sub

    Private Sub CheckBox_True_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles CheckBox_True.Checked
        If CheckBox_True.IsChecked = True Then
            TextBox_GroupIdentification.Visibility = Windows.Visibility.Visible
        Else
            TextBox_GroupIdentification.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    Private Sub Page_FZBG_JGBM_LostMouseCapture(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles Me.LostMouseCapture
        ' This clears Page_SystemSet_Main's reference, not the Page_FZBG_Main one that the close
        ' button uses.
        Page_SystemSet_Main.Page_Close = Nothing
    End Sub

End Class
