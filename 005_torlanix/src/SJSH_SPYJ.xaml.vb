' An approval-opinion dialog: one button fills a preset phrase into the text box, another clears
' the box and closes the window, and a third warns when the box is empty.
Imports System.Windows

Public Class SJSH_SPYJ

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        ' The box is left alone only when it already holds this exact phrase.
        If TextBox1.Text = "审批通过" Then
        Else
            TextBox1.Text = "审核通过"
        End If

    End Sub

    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        TextBox1.Text = ""
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        If TextBox1.Text = "" Then
            MsgBox("请输入审批意见！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
    End Sub
End Class
