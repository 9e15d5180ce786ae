' Displays Page_FLYSJC_XJZH._SQL in the message label when the window loads.
Imports System.Windows

''' <summary>
''' Interaction logic for Window_ErrorMessage.xaml
''' </summary>
Partial Public Class Window_ErrorMessage
   Inherits System.Windows.Window


    Private Sub Window_ErrorMessage_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        ' Read only at load, so reassigning _SQL afterwards does not update the label.
        Label_Message.Content = Page_FLYSJC_XJZH._SQL

    End Sub
End Class
