' Puts the page into edit mode from its Edit button: it sets isaddoredit_1 to 2, calls
' is_edit1(True), shows a status label and calls Button_IsEnable1(False), reporting any exception
' in a message box.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Threading
Imports System.Data.SqlServerCe

Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page

    Private Sub Button_Edit_Click(sender As Object, e As RoutedEventArgs) Handles Button_Edit.Click
        Try

            isaddoredit_1 = 2
            is_edit1(True)
            Label_SJSH.Content = "正在修改建设项目基本信息及总评价..."
            Label_SJSH.Visibility = System.Windows.Visibility.Visible
            Button_IsEnable1(False)


        Catch ex As Exception
            ' The cursor goes back to the arrow before the error message box appears.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

End Class
