Imports System.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Animation


''' <summary>
''' Shows a Window_public_progresslist_CYVEVAN on its own STA thread and, every second, copies the
''' shared per1 and per2 into its ProgressBar.
''' </summary>
Public Class Class_Progress_list_CYVEVAN
    Dim Thread1 As Thread = Nothing
    Dim WithEvents Window_Progress As Window_public_progresslist_CYVEVAN
    Dim WithEvents timer As Windows.Threading.DispatcherTimer
    Dim time As Integer
    Dim Messagesstr As String
    Dim alltime As Integer = 0
    Dim stops As Integer
    Dim msg As String = ""
    Dim all_msg As String = ""
    Dim all_msgBK As String = ""
    Dim BK_name As String = ""
    Dim lastItemNumber As Integer = 0
    Public nowtimes As String
    Public title_str As String = ""
    ''' <summary>
    ''' per1 is the bar value and per2 its maximum; other code sets them, and per2 starts at 1 so
    ''' the bar has a range before any total is known.
    ''' </summary>
    Public Shared per1 As Integer = 0
    Public Shared per2 As Integer = 1
    Public Sub New(ByVal title As String, ByVal Messages As String, ByVal Times As Integer, ByVal title_s As String)

        Thread1 = New Thread(New ThreadStart(AddressOf DoSome))
        Thread1.SetApartmentState(ApartmentState.STA)
        ' A foreground thread keeps the process alive until its dispatcher shuts down, so Sstop
        ' has to be called.
        Thread1.IsBackground = False
        time = Times
        Messagesstr = Messages
        title_str = title_s

    End Sub

    Public Sub Start()
        Thread1.Start()
        stops = 0
        alltime = 0

    End Sub

    ''' <summary>
    ''' If the window does not exist yet, only the flag is set; DoSome checks it right after Show
    ''' and closes at once.
    ''' </summary>
    Public Sub Sstop()
        stops = 1
        If Not Window_Progress Is Nothing Then
            Window_Progress.Dispatcher.Invoke(New Action(Sub()
                                                     ' Timer, close and dispatcher shutdown all run on
                                                     ' the window's thread, which the timer and window
                                                     ' belong to.
                                                     timer.Stop()
                                                     Window_Progress.Close()
                                                     Window_Progress.Dispatcher.BeginInvokeShutdown(Windows.Threading.DispatcherPriority.Normal)
                                                 End Sub))
        End If

    End Sub


    Public Sub DoSome()

        timer = New Windows.Threading.DispatcherTimer
        timer.Interval = TimeSpan.FromSeconds(1)
        timer.Start()
        Window_Progress = New Window_public_progresslist_CYVEVAN(title_str)
        Dim RGBColor As New Color()
        RGBColor.R = 0
        RGBColor.G = 0
        RGBColor.B = 0
        RGBColor.A = 50
        Window_Progress.WindowStartupLocation = WindowStartupLocation.CenterScreen
        Window_Progress.Show()
        ' Catches a Sstop that arrived before the window was created.
        If stops = 1 Then
            timer.Stop()
            Window_Progress.Close()
            Window_Progress.Dispatcher.BeginInvokeShutdown(Windows.Threading.DispatcherPriority.Normal)
        End If
        ' Dispatcher.Run is entered again after any return until shutdown has started, which only
        ' Sstop or the check above begins.
        While Not Windows.Threading.Dispatcher.CurrentDispatcher.HasShutdownStarted
            Windows.Threading.Dispatcher.Run()
        End While

    End Sub

    ''' <summary>
    ''' Runs on the window's thread, so the bar can be updated directly without Invoke.
    ''' </summary>
    Private Sub timer_tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timer.Tick
        Window_Progress.ProgressBar1.Maximum = per2
        Window_Progress.ProgressBar1.Value = per1
    End Sub


    Public Sub richtext(ByVal msg As String)

    End Sub


    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Window_Progress.Unloaded
        GC.Collect()
    End Sub

End Class
