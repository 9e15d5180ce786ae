' Applies the NoResize_Window style resource to this window when it loads.
Imports System.Windows
Imports System.Windows.Interop
Imports MapInfo.Windows.Application
Imports MapInfo.Data
Public Class Window_System_Support
    Private Sub Window_System_Support_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Me.Style = Me.FindResource("NoResize_Window") '设置窗体风格
    End Sub
End Class
