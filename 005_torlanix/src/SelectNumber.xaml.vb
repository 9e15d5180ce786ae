''' <summary>
''' Asks for the sequence number a test item is moved to. A whole number of at least 1 confirms it:
''' have_number is set and the_number holds it; the caller clears have_number after use.
''' </summary>
Public Class SelectNumber
    Public Shared have_number As Boolean
    Public Shared the_number As Integer

    Private Sub Button_OK_Click(sender As Object, e As RoutedEventArgs) Handles Button_OK.Click
        Dim n As Integer
        If Integer.TryParse(TextBox_Number.Text, n) AndAlso n >= 1 Then
            the_number = n
            have_number = True
            Close()
        Else
            MsgBox("请输入大于0的整数！", MsgBoxStyle.Information, "提示")
        End If
    End Sub

    Private Sub Button_Cancel_Click(sender As Object, e As RoutedEventArgs) Handles Button_Cancel.Click
        have_number = False
        Close()
    End Sub
End Class
