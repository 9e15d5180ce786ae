''' <summary>
''' Asks for the row number a test item is moved to (written from Page_Site_Type.moven, which reads
''' have_number and the_number after the dialog closes).
''' </summary>
Public Class TestItem_Move
    Public Shared have_number As Boolean = False
    Public Shared the_number As Integer

    Private Sub Button_OK_Click(sender As Object, e As RoutedEventArgs) Handles Button_OK.Click
        Dim n As Integer
        If Integer.TryParse(TextBox_Number.Text.Trim(), n) AndAlso n > 0 Then
            the_number = n
            have_number = True
            Me.Close()
        Else
            MsgBox("请输入正确的行号！", MsgBoxStyle.Information, "提示")
        End If
    End Sub
End Class
