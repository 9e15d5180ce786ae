Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives

Partial Public Class LCJK_Button
    Inherits UserControl
    ''' <summary>
    ''' Handles each Loaded event this control raises; the empty body adds no load-time behavior.
    ''' </summary>
    Private Sub UserControl_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

    End Sub
End Class
