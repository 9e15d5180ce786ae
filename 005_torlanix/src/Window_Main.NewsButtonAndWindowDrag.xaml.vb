' Handles pointer input for the main window: hovering the news button squashes Button2 toward its
' right edge and shows the news, and leaving restores it, both through the shared StrCoordinate_xy
' transform. Pressing anywhere drags the window, and double-clicking the title grid toggles
' maximized state.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media

Partial Public Class Window_Main
    Inherits Global.System.Windows.Window

    Private Sub Button_NBGS_MouseEnter(sender As Object, e As MouseEventArgs)

        ' ScaleX 0.001 collapses Button2 to almost zero width while keeping its height.
        StrCoordinate_xy = New ScaleTransform() With {.ScaleX = 0.001, .ScaleY = 1}
        ' Pivoting at the full width and mid-height makes the button shrink toward its right edge.
        StrCoordinate_xy.CenterX = Button2.ActualWidth
        StrCoordinate_xy.CenterY = Button2.ActualHeight / 2
        Button2.RenderTransform = StrCoordinate_xy

        Call Show_News(Class_ToDo.the_news)
    End Sub

    Private Sub Button_NBGS_MouseLeave(sender As Object, e As MouseEventArgs)

        ' A new transform at scale 1 restores full size around the same pivot.
        StrCoordinate_xy = New ScaleTransform() With {.ScaleX = 1, .ScaleY = 1}
        StrCoordinate_xy.CenterX = Button2.ActualWidth
        StrCoordinate_xy.CenterY = Button2.ActualHeight / 2
        Button2.RenderTransform = StrCoordinate_xy

    End Sub

    Private Sub Button_NBGS_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Sub WindowsMain_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Me.MouseDown
        Try
            ' DragMove throws unless the left button is down, for example on a right-click, and
            ' the empty Catch swallows that.
            Me.DragMove()
        Catch ex As Exception

        End Try
    End Sub

    '还原窗口大小
    Private Sub Grid_Title_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles Grid_Title.MouseLeftButtonDown
        If e.ClickCount = 2 Then
            If Me.WindowState = WindowState.Maximized Then
                Me.WindowState = WindowState.Normal
                Me.WindowStartupLocation = WindowStartupLocation.CenterScreen

                ' Caps the height at the desktop work area, which excludes the taskbar.
                Me.MaxHeight = SystemParameters.WorkArea.Height
            Else
                Me.WindowState = WindowState.Maximized
                Me.MaxHeight = SystemParameters.WorkArea.Height
            End If
        End If
    End Sub

End Class
