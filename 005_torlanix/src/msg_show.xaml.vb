' Scrolls three rotating messages right to left across a border. A thread-pool timer ticks every
' 100 ms and marshals each tick onto the UI thread. Each tick shifts the label left by 6 pixels.
' Once the text has fully crossed, it resets and advances to the next message type. Hovering
' pauses the scroll, and clicking opens a modal configuration window for the message currently
' shown.
Imports System.Threading
Public Class msg_show
    Dim themsg As String = ""
    ''' <summary>
    ''' Selects the message source: 0 system (yellow), 1 province, 2 unit.
    ''' </summary>
    Dim current_msg_type As Integer = 0
    Public Delegate Sub UpdateTimer()
    ''' <summary>
    ''' Created without a due time, so it stays idle until Change starts it in Loaded.
    ''' </summary>
    Private WithEvents Movetext_Timer As New Threading.Timer(AddressOf My_Movetext_Timer_Delegate)
    ''' <summary>
    ''' Total pixels scrolled for the current message; compared against text width plus border
    ''' width.
    ''' </summary>
    Private all_long As Integer = 0
    Private Sub My_Movetext_Timer_Delegate(ByVal state As Object)
        ' Timer callbacks run on a pool thread, so UI work is queued onto the dispatcher.
        Me.Dispatcher.BeginInvoke(New UpdateTimer(AddressOf Movetext_Timer_1))
    End Sub
    Public Sub Movetext_Timer_1()

        If current_msg_type = 0 Then
            lbTest.Content = Class_ToDo.system_msg
            lbTest.Foreground = Brushes.Yellow

        ElseIf current_msg_type = 1 Then
            lbTest.Content = Class_ToDo.province_msg
            lbTest.Foreground = Brushes.White

        ElseIf current_msg_type = 2 Then
            lbTest.Content = Class_ToDo.unit_msg
            lbTest.Foreground = Brushes.White

        End If

        ' Forces layout so Label1, given the same content, reports the text's real ActualWidth for
        ' the end test below.
        Me.UpdateLayout()

        Label1.Content = lbTest.Content
        Me.UpdateLayout()

        lbTest.Margin = New Thickness(lbTest.Margin.Left - 6, lbTest.Margin.Top, lbTest.Margin.Right, lbTest.Margin.Bottom)

        all_long = all_long + 6

        ' Example: text 300 px wide in a 400 px border resets after 117 ticks (702 > 700), about
        ' 11.7 s at 6 px per 100 ms.
        If all_long > (Label1.ActualWidth + Border_ScrollingMarquee.ActualWidth) Then

            lbTest.Margin = New Thickness(Border_ScrollingMarquee.ActualWidth, lbTest.Margin.Top, lbTest.Margin.Right, lbTest.Margin.Bottom)

            all_long = 0

            ' Wraps 2 back to 0, cycling 0→1→2→0.
            If current_msg_type = 2 Then
                current_msg_type = 0
            Else
                current_msg_type = current_msg_type + 1

            End If
        End If

    End Sub

    Private Sub msg_show_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        lbTest.Content = ""
        lbTest.Margin = New Thickness(Border_ScrollingMarquee.ActualWidth, lbTest.Margin.Top, lbTest.Margin.Right, lbTest.Margin.Bottom)

        Movetext_Timer.Change(0, 100)
    End Sub

    Private Sub msg_show_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Unloaded
        ' Stops the timer while unloaded; Loaded starts it again.
        Movetext_Timer.Change(Timeout.Infinite, 0)
    End Sub

    Private Sub lbTest_MouseMove(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles lbTest.MouseMove
        ' The timer stops, and the text keeps its position until the mouse leaves.
        Movetext_Timer.Change(Timeout.Infinite, 0)

    End Sub

    Private Sub lbTest_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles lbTest.MouseLeave
        ' Resumes at once from the retained margin, so scrolling continues where it paused.
        Movetext_Timer.Change(0, 100)
    End Sub

    Private Sub lbTest_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles lbTest.MouseLeftButtonDown
        ' Opens the dialog for the message type currently scrolling.
        Dim newsConfigWindow As New The_News_Config(current_msg_type, 0)
        newsConfigWindow.ShowDialog()

    End Sub

End Class
