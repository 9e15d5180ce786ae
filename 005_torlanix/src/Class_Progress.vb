' Shows a small borderless countdown window on its own STA thread so the calling thread is not
' blocked. The constructor prepares the thread and Start launches it. DoSome then builds the
' window and a one-second DispatcherTimer on that thread and runs its dispatcher loop until
' shutdown. The stops flag is the only signal between the threads: Sstop sets it and closes the
' window through its dispatcher, and the tick handler also closes the window when it sees the
' flag.
Imports System.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Public Class Class_Progress

    Private Thread1 As Thread = Nothing
    Public Sub New(ByVal title As String, ByVal Messages As String, ByVal Times As Integer)
        Thread1 = New Thread(AddressOf DoSome)             '初始化进度
        Thread1.SetApartmentState(ApartmentState.STA)
        ' As a background thread it does not keep the process alive once the foreground threads
        ' end.
        Thread1.IsBackground = True
        time = Times
        Messagesstr = Messages
    End Sub

    Public Sub Start()
        Try
            Thread1.Start()                             '开始加载进度
            ' Start clears the flag after launching the thread, so Sstop must be called after
            ' Start returns.
            stops = 0
        Catch ex As Exception

        End Try
    End Sub

    Private WithEvents Window_Progress As Windows.Window = Nothing
    Private Canvas1 As Windows.Controls.Canvas = Nothing
    Private Border1 As Windows.Controls.Border = Nothing
    Private UserControl_Progress As UserControl_Progress = Nothing
    Private Messages As Label = Nothing
    Private RemainingTime As Label = Nothing

    Private WithEvents timer As Windows.Threading.DispatcherTimer
    Private time As Integer
    Private Messagesstr As String
    Private stops As Integer

    Public Sub Sstop()
        Try
            stops = 1
            ' If the window or timer has not been created yet, the resulting exception is
            ' swallowed, and the flag set above makes the first tick close the window instead.
            If Thread1.IsAlive Then
                timer.Stop()
                ' Window_Progress belongs to Thread1, so Close must run through its Dispatcher.
                ' Shutting the dispatcher down lets the thread leave Dispatcher.Run.
                Window_Progress.Dispatcher.Invoke(New Action(Sub()
                                                                 Window_Progress.Close()        '关闭进度条
                                                                 Window_Progress.Dispatcher.InvokeShutdown()
                                                             End Sub))
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub DoSome()
        Window_Progress = New Window()
        Canvas1 = New Windows.Controls.Canvas()
        Border1 = New Border()
        UserControl_Progress = New UserControl_Progress()
        Messages = New Label
        RemainingTime = New Label()

        ' The timer is created on this thread, so its Tick runs on the window's dispatcher and can
        ' touch the controls directly.
        timer = New Windows.Threading.DispatcherTimer()
        timer.Interval = TimeSpan.FromSeconds(1)
        timer.Start()

        Window_Progress.Height = 180   '设置进度条的高度
        Window_Progress.Width = 180    '设置进度条的宽度
        Window_Progress.WindowStyle = WindowStyle.None  '设置进度条的样式
        Window_Progress.AllowsTransparency = True
        Window_Progress.Background = BRUSHES.Transparent '设置背景透明度
        Window_Progress.WindowStartupLocation = WindowStartupLocation.CenterScreen '居中显示
        Window_Progress.Title = "同步数据"  '设置进度条的标题
        Canvas1.Background = BRUSHES.Transparent
        Canvas.SetTop(Canvas1, 0)
        Canvas.SetLeft(Canvas1, 0)
        Canvas.SetRight(Canvas1, 0)
        Canvas.SetBottom(Canvas1, 0)
        Border1.Opacity = 1
        Border1.CornerRadius = New CornerRadius(15)
        Border1.Width = 160
        Border1.Height = 160
        Border1.Margin = New Thickness(15)
        Border1.BorderThickness = New Thickness(0)
        Border1.Effect = New System.Windows.Media.Effects.DropShadowEffect() With {.BlurRadius = "10", .Color = System.Windows.Media.Color.FromArgb(255, 255, 255, 255), .Direction = "0", .ShadowDepth = "0"}
        UserControl_Progress.Margin = New Thickness(35, 30, 0, 0)

        Messages.Foreground = New SolidColorBrush(System.Windows.Media.Color.FromArgb(255, 225, 107, 7))
        Messages.FontSize = 12
        Messages.Width = 180
        Messages.HorizontalContentAlignment = HorizontalAlignment.Center
        Messages.Margin = New Thickness(5, 147, 5, 0)

        RemainingTime.Foreground = New SolidColorBrush(System.Windows.Media.Color.FromArgb(255, 225, 107, 7))
        RemainingTime.FontSize = 18
        RemainingTime.Width = 46
        RemainingTime.HorizontalContentAlignment = HorizontalAlignment.Center
        RemainingTime.Margin = New Thickness(70, 72, 0, 0)

        RemainingTime.Content = time
        Messages.Content = Messagesstr
        Canvas1.Children.Add(Border1)
        Canvas1.Children.Add(UserControl_Progress)
        Canvas1.Children.Add(Messages)
        Canvas1.Children.Add(RemainingTime)
        Window_Progress.Content = Canvas1
        Window_Progress.ShowInTaskbar = False
        Window_Progress.Show()
        ' Blocks this thread and processes window messages until InvokeShutdown is called from
        ' Sstop or from the tick handler.
        Windows.Threading.Dispatcher.Run()
    End Sub

    Private Sub timer_tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        If stops = 1 Then
            timer.Stop()
            Window_Progress.Close()
            Window_Progress.Dispatcher.InvokeShutdown()
            Return
        End If
        ' Counts down once per second. After 0 it goes to -1 and wraps to 30 with a waiting
        ' message; for example, Times = 2 shows 2, 1, 0, then 30.
        time = time - 1
        If time < 0 Then
            time = 30
            Messagesstr = "网络太不给力，继续等待..."
        End If
        RemainingTime.Dispatcher.Invoke(New Action(Sub()
                                                       RemainingTime.Content = time
                                                   End Sub))
        Messages.Content = Messagesstr
    End Sub

    ''' <summary>
    ''' Runs when the window is unloaded, not when it loads, and forces a garbage collection.
    ''' </summary>
    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Window_Progress.Unloaded
        GC.Collect()
    End Sub
End Class
