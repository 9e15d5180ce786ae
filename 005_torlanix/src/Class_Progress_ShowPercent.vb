Imports System.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Animation

Public Class Class_Progress_ShowPercent
    Dim Thread1 As Thread = Nothing
    Dim WithEvents Window_Progress As Window = Nothing
    Dim Canvas1 As Canvas = Nothing
    Dim Border1 As Border = Nothing
    Dim UserControl_Progress As UserControl_Progress = Nothing
    Dim Messages As Label = Nothing
    Dim RemainingTime As Label = Nothing
    ''' <summary>
    ''' Shared counter that callers advance; each tick shows it as a percentage of allnumber,
    ''' rounded to one decimal, e.g. time 37 and allnumber 120 give 37 / 120 * 100 = 30.83, shown as
    ''' "30.8%".
    ''' </summary>
    Public Shared time As Integer = 1
    ''' <summary>
    ''' Denominator of the percentage; the / operator works in Double, so integer operands are not
    ''' truncated before rounding.
    ''' </summary>
    Dim allnumber As Integer
    Dim WithEvents timer As Windows.Threading.DispatcherTimer
    Dim Messagesstr As String
    ''' <summary>
    ''' 0 while running, 1 once Sstop is called; the tick handler polls it on the window's thread to
    ''' close the window.
    ''' </summary>
    Dim stops As Integer
    ''' <summary>
    ''' Only prepares the worker thread: STA apartment is required because that thread creates and
    ''' shows a WPF window, and the window is not built until Start runs DoSome on it.
    ''' </summary>
    Public Sub New(ByVal title As String, ByVal Messages As String, ByVal alllistnumber As Integer)
        Thread1 = New Thread(New ThreadStart(AddressOf DoSome))
        Thread1.SetApartmentState(ApartmentState.STA)
        Thread1.IsBackground = True ' 随主线程退出而退出
        allnumber = alllistnumber
        Messagesstr = Messages
    End Sub

    ''' <summary>
    ''' A thread can be started only once; a second call throws, and the empty Catch swallows it.
    ''' </summary>
    Public Sub Start()
        Try
            Thread1.Start()
            stops = 0
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The flag is set before anything else so that, even if the invoke below fails or the thread
    ''' is not alive, the next tick still sees it and closes the window itself.
    ''' </summary>
    Public Sub Sstop()
        stops = 1
        Try
            If Thread1.IsAlive Then
                timer.Stop()
                ' The window belongs to the worker thread, so closing it has to be marshalled onto
                ' that thread's dispatcher; Invoke blocks the caller until the close has run.
                Window_Progress.Dispatcher.Invoke(New Action(Sub()
                                                                 Window_Progress.Close()
                                                             End Sub))
            End If
        Catch ex As Exception

        End Try
       

    End Sub

    ''' <summary>
    ''' Runs on the worker thread: builds the whole visual tree in code, shows the window, then
    ''' pumps messages until Window_Closed shuts the dispatcher down.
    ''' </summary>
    Public Sub DoSome()
        Window_Progress = New Window
        Canvas1 = New Canvas
        Border1 = New Border
        UserControl_Progress = New UserControl_Progress
        Messages = New Label
        RemainingTime = New Label
        ' Created on the worker thread, so its Tick events run on that thread's dispatcher and
        ' only fire once Dispatcher.Run is pumping.
        timer = New Windows.Threading.DispatcherTimer
        timer.Interval = TimeSpan.FromSeconds(1)
        timer.Start()
        Window_Progress.Height = 180
        Window_Progress.Width = 180
        Window_Progress.WindowStyle = WindowStyle.None
        ' WPF only accepts AllowsTransparency together with WindowStyle.None, and it must be set
        ' before the window is shown.
        Window_Progress.AllowsTransparency = True
        Window_Progress.Background = Brushes.Transparent
        Window_Progress.WindowStartupLocation = WindowStartupLocation.CenterScreen
        Window_Progress.Title = "同步数据"
        Canvas1.Background = Brushes.Transparent
        Canvas.SetTop(Canvas1, 0)
        Canvas.SetLeft(Canvas1, 0)
        Canvas.SetRight(Canvas1, 0)
        Canvas.SetBottom(Canvas1, 0)
        Border1.BorderBrush = New SolidColorBrush(Color.FromArgb(255, 43, 98, 132))
        Border1.Background = New SolidColorBrush(Color.FromArgb(255, 23, 23, 23))
        Border1.Opacity = 1
        Border1.CornerRadius = New CornerRadius(15)
        Border1.Width = 160
        Border1.Height = 160
        ' The 15 margin centres the 160 by 160 rounded box inside the 180 by 180 transparent
        ' window.
        Border1.Margin = New Thickness(15)
        Border1.BorderThickness = New Thickness(0)
        Border1.Effect = New Media.Effects.DropShadowEffect() With {.BlurRadius = "10", .Color = Color.FromArgb(255, 255, 255, 255), .Direction = "0", .ShadowDepth = "0"}
        UserControl_Progress.Margin = New Thickness(35, 30, 0, 0)
        Messages.Foreground = New SolidColorBrush(Color.FromArgb(255, 225, 107, 7))
        Messages.FontSize = 12
        Messages.Width = 180
        Messages.HorizontalContentAlignment = Windows.HorizontalAlignment.Center
        Messages.Margin = New Thickness(5, 149, 5, 0)
        RemainingTime.Foreground = New SolidColorBrush(Color.FromArgb(255, 225, 107, 7))
        RemainingTime.FontSize = 18
        RemainingTime.Width = 76
        RemainingTime.HorizontalContentAlignment = Windows.HorizontalAlignment.Center

        RemainingTime.Margin = New Thickness(58, 72, 0, 0)
        ' Shows the raw counter until the first tick, one second later, replaces it with a
        ' percentage.
        RemainingTime.Content = Class_Progress_ShowPercent.time

        Messages.Content = Messagesstr
        Canvas1.Children.Add(Border1)
        Canvas1.Children.Add(UserControl_Progress)
        Canvas1.Children.Add(Messages)
        Canvas1.Children.Add(RemainingTime)
        Window_Progress.Content = Canvas1
        Window_Progress.ShowInTaskbar = False
        Window_Progress.Show()

        ' Blocks this thread until the dispatcher is shut down; when it returns, DoSome ends and
        ' the thread exits.
        System.Windows.Threading.Dispatcher.Run()

    End Sub


    ''' <summary>
    ''' Runs on the window's thread every second; once stops is 1 it stops the timer and closes the
    ''' window, which triggers Window_Closed.
    ''' </summary>
    Private Sub timer_tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timer.Tick
        If stops = 1 Then
            timer.Stop()
            Window_Progress.Close()
            Return
        End If
        ' The timer already runs on this label's dispatcher, so this Invoke executes synchronously
        ' in place.
        RemainingTime.Dispatcher.Invoke(New Action(Sub()


                                                       RemainingTime.Content = (Math.Round(Class_Progress_ShowPercent.time / allnumber * 100, 1)).ToString & "%"


                                                   End Sub))
        Messages.Content = Messagesstr


    End Sub

    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Window_Progress.Unloaded
        GC.Collect()
    End Sub

    Private Sub Window_Closed(sender As Object, e As EventArgs) Handles Window_Progress.Closed
        ' Shutting down the worker's dispatcher makes Dispatcher.Run in DoSome return, letting the
        ' thread finish.
        Window_Progress.Dispatcher.BeginInvokeShutdown(Windows.Threading.DispatcherPriority.Background)
    End Sub

End Class
