Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media

Partial Public Class Window_Main_china
    Inherits Global.System.Windows.Window

    Private Sub Button_NBGS_MouseEnter(sender As Object, e As MouseEventArgs)

        ' A ScaleX of 0.001 squeezes Button2 to almost no width. For example, an 80 px button
        ' draws about 0.08 px wide, pinned at its right edge and centred vertically.
        StrCoordinate_xy = New ScaleTransform() With {.ScaleX = 0.001, .ScaleY = 1}
        StrCoordinate_xy.CenterX = Button2.ActualWidth
        StrCoordinate_xy.CenterY = Button2.ActualHeight / 2
        Button2.RenderTransform = StrCoordinate_xy

        Call Show_News(the_news)
    End Sub

    Private Sub Button_NBGS_MouseLeave(sender As Object, e As MouseEventArgs)

        StrCoordinate_xy = New ScaleTransform() With {.ScaleX = 0.001, .ScaleY = 1}
        StrCoordinate_xy.CenterX = Button2.ActualWidth
        StrCoordinate_xy.CenterY = Button2.ActualHeight / 2
        Button2.RenderTransform = StrCoordinate_xy

    End Sub

    Private Sub Button_NBGS_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Sub WindowsMain_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Me.MouseDown
        Try
            ' DragMove throws when the left button is not down. This handler also sees right and
            ' middle clicks, so the exception is swallowed here.
            Me.DragMove()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button_Minimized_Click(sender As Object, e As RoutedEventArgs) Handles Button_Minimized.Click
        Me.WindowState = WindowState.Minimized
    End Sub

    Private Sub Button_Maximized_Click(sender As Object, e As RoutedEventArgs) Handles Button_Maximized.Click

        If Me.WindowState = WindowState.Maximized Then
            Me.WindowState = WindowState.Normal

            ' The work area leaves out the taskbar. Capping MaxHeight here keeps the window from
            ' covering it.
            Me.MaxHeight = SystemParameters.WorkArea.Height

            Me.WindowStartupLocation = WindowStartupLocation.CenterScreen
        Else
            Me.WindowState = WindowState.Maximized
            ' The cap is set in both branches, so a maximized window never grows past the work
            ' area height.
            Me.MaxHeight = SystemParameters.WorkArea.Height
        End If

    End Sub

    Private Sub Button_MClose_Click(sender As Object, e As RoutedEventArgs) Handles Button_MClose.Click
        Me.Close()
    End Sub

    Private Sub Button_Style_Click(sender As Object, e As RoutedEventArgs) Handles Button_Style.Click

        Dim NWin As New Window_System_Theme
        ' ShowDialog is modal, so the main window takes no input while the theme dialog is open.
        NWin.ShowDialog()

    End Sub

    '还原窗口大小
    Private Sub Grid_Title_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles Grid_Title.MouseLeftButtonDown
        ' Only a double click toggles the window state. A single click bubbles on to the window's
        ' MouseDown handler, which starts a drag.
        If e.ClickCount = 2 Then
            If Me.WindowState = WindowState.Maximized Then
                Me.WindowState = WindowState.Normal
                Me.WindowStartupLocation = WindowStartupLocation.CenterScreen

                Me.MaxHeight = SystemParameters.WorkArea.Height
            Else
                Me.WindowState = WindowState.Maximized
                Me.MaxHeight = SystemParameters.WorkArea.Height
            End If
        End If
    End Sub

    Private Sub lbTest_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles lbTest.MouseLeftButtonDown

        ' The dialog opens for the message type now shown. ShowDialog blocks this window until the
        ' dialog closes.
        Dim NewWin As New The_News_Config2(current_msg_type)
        NewWin.ShowDialog()

    End Sub

    Private Sub lbTest_MouseMove(sender As Object, e As MouseEventArgs) Handles lbTest.MouseMove
        ' A due time of -1 stops the scroll timer. Because this runs on every mouse move, the news
        ' line stays paused for as long as the pointer is over it.
        Movetext_Timer.Change(-1, 0)
    End Sub

    Private Sub lbTest_MouseLeave(sender As Object, e As MouseEventArgs) Handles lbTest.MouseLeave
        ' A due time of 0 restarts scrolling at once, then ticks every 100 ms.
        Movetext_Timer.Change(0, 100)
    End Sub


    Private Sub Button_M_About_Click(sender As Object, e As RoutedEventArgs) Handles Button_M_About.Click

        Dim Menu_win_help_about As New Window_System_About
        Menu_win_help_about.ShowDialog()


    End Sub


End Class
