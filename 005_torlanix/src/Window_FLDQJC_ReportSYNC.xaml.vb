''' <summary>
''' Asks which report base information the report manager syncs from the archive. The choice goes to
''' MainModule.UpdateIndustry ("1" to "4", the cases the report manager's button_SYNC_Files_Click
''' handles); DialogResult is True only when the user confirms.
''' </summary>
Public Class Window_FLDQJC_ReportSYNC

    Private Sub Button_OK_Click(sender As Object, e As RoutedEventArgs) Handles Button_OK.Click
        If RadioButton1.IsChecked = True Then
            UpdateIndustry = "1"
        ElseIf RadioButton2.IsChecked = True Then
            UpdateIndustry = "2"
        ElseIf RadioButton3.IsChecked = True Then
            UpdateIndustry = "3"
        Else
            UpdateIndustry = "4"
        End If
        Me.DialogResult = True
    End Sub

    Private Sub Button_Cancel_Click(sender As Object, e As RoutedEventArgs) Handles Button_Cancel.Click
        Me.DialogResult = False
    End Sub

End Class
