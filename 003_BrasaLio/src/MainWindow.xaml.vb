Imports System.Windows

''' <summary>
''' The monitor's window: runs Class_ToDo while open and shows the states it publishes, read once
''' a second.
''' </summary>
Class MainWindow
    ''' <summary>
    ''' Created and started in MainWindow_Loaded, so the timer and the close handler assume it is
    ''' already set.
    ''' </summary>
    Dim ToDo As Class_ToDo
    Dim WithEvents Timer1 As New System.Windows.Threading.DispatcherTimer

    Private Sub MainWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' The setting is copied into ConntionString_SQL first, before Class_ToDo is created and
        ' started.
        ConntionString_SQL = My.Settings.ConntionString_SQL
        ToDo = New Class_ToDo
        ToDo.mwindow = Me
        ToDo.Start()
        Timer1.Interval = TimeSpan.FromSeconds(1)
        Timer1.Start()
        ' Called once by hand so the labels are filled at once rather than a second later.
        Timer1_Tick(Nothing, Nothing)
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        textBlock_state1.Text = "远程数据库：" & ToDo.state1
        textBlock_state2.Text = "同步服务：" & ToDo.state2
        ' Only reads the values Class_ToDo publishes; nothing here writes them back.
        textBlock_msg2.Text = ToDo.msg2
    End Sub

    Private Sub MainWindow_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' The refresh stops first, and then Class_ToDo is stopped with Sstop.
        Timer1.Stop()
        ToDo.Sstop()
    End Sub

    Private Sub button_SYNC_Click(sender As Object, e As RoutedEventArgs) Handles button_SYNC.Click
        Dim w As New Window_SYNC
        w.Owner = Me
        ' The dialog is modal and owned by this window. The dispatcher keeps pumping while it is
        ' open, so the one-second refresh goes on.
        w.ShowDialog()
    End Sub
End Class
