' Shows a progress window on a separate STA foreground thread. Once a second it rebuilds the
' window's text from progress values published as shared members of Page_WholeProvinceStatistics.
' The timer and window are both created in DoSome on that thread, so the tick handler updates
' controls without marshalling. Sstop sets the stops flag and closes the window through its
' dispatcher; if the window is not yet shown, DoSome checks the flag after Show and closes it
' itself.
Imports System.Threading
Imports System.Windows

Public Class Class_Progress_list

    Private Thread1 As Thread = Nothing
    Public Sub New(ByVal title As String, ByVal Messages As String, ByVal Times As Integer)
        '新建一个线程显示进度窗口，不阻塞主线程
        Thread1 = New Thread(AddressOf DoSome)                  'New一个线程显示进度窗口
        Thread1.SetApartmentState(ApartmentState.STA)
        ' A foreground thread keeps the process running until the window is closed and its
        ' dispatcher loop ends.
        Thread1.IsBackground = False
        time = Times
        Messagesstr = Messages
    End Sub

    Public Sub Start()
        Thread1.Start()                                         '开始显示进度
        stops = 0
        alltime = 0
    End Sub

    Private WithEvents Window_Progress As Window_public_progresslist
    Private WithEvents timer As Windows.Threading.DispatcherTimer
    Private time As Integer
    Private Messagesstr As String
    Private alltime As Integer = 0
    Private stops As Integer
    Private msg As String = ""
    Private all_msg As String = ""
    Private all_msgBK As String = ""
    Private BK_name As String = ""
    Private lastItemNumber As Integer = 0
    Public nowtimes As String
    '摧毁
    Public Sub Sstop()
        stops = 1
        If Window_Progress IsNot Nothing Then
            Window_Progress.Dispatcher.Invoke(New Action(Sub()
                                                     Window_Progress.Close()
                                                 End Sub))
            Window_Progress.Dispatcher.InvokeShutdown()
        End If
    End Sub

    Public Sub DoSome()
        ' The timer is created on the window thread, so Tick runs there and can use Window_Progress
        ' directly.
        timer = New Windows.Threading.DispatcherTimer()
        timer.Interval = TimeSpan.FromSeconds(1)
        timer.Start()

        Window_Progress = New Window_public_progresslist  'New一个窗口
        Dim color As New System.Windows.Media.Color
        color.R = 0
        color.G = 0
        color.B = 0
        color.A = 50
        Window_Progress.WindowStartupLocation = WindowStartupLocation.CenterScreen
        Window_Progress.Show()     '显示窗口
        If stops = 1 Then
            Window_Progress.Close()
            Window_Progress.Dispatcher.BeginInvokeShutdown(Windows.Threading.DispatcherPriority.Normal)
        End If
        ' Dispatcher.Run returns once shutdown begins; the loop re-enters it only if it returned
        ' before shutdown started.
        Do
            Windows.Threading.Dispatcher.Run()
        Loop Until Window_Progress.Dispatcher.HasShutdownStarted
    End Sub

    Private Sub timer_tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        time = time - 1
        alltime = alltime + 1
        If time < 0 Then
            time = 20
        End If
        ' With a single item only the message is rebuilt; the bar, elapsed-time label and
        ' finished-item history are left untouched.
        If Page_WholeProvinceStatistics.list_int2 = 1 Then
            msg = "当前进度->" + Page_WholeProvinceStatistics.list_str1 + "(" + Page_WholeProvinceStatistics.list_int1.ToString + "/" + Page_WholeProvinceStatistics.list_int2.ToString + "):" + Page_WholeProvinceStatistics.list_str2 + " " + Math.Round(Page_WholeProvinceStatistics.list_int3 / Page_WholeProvinceStatistics.list_int4 * 100, 2).ToString + "%" + vbCr

            all_msg = msg
        Else
            ' History grows when the item number rises. If item 1 was "A" and a later tick sees
            ' item 2, "A   已完成" is appended, because BK_name is only moved to the current item
            ' further down.
            If lastItemNumber = 0 Then
                lastItemNumber = Page_WholeProvinceStatistics.list_int1
            ElseIf Page_WholeProvinceStatistics.list_int1 > lastItemNumber Then
                lastItemNumber = Page_WholeProvinceStatistics.list_int1
                all_msgBK = all_msgBK + BK_name + "   已完成" + vbCr
            End If

            ' The trailing percentage divides list_int3 by list_int4 as Doubles, so list_int4 = 0
            ' yields non-numeric text rather than an exception.
            msg = "当前进度->" + Page_WholeProvinceStatistics.list_str1 + "(" + Page_WholeProvinceStatistics.list_int1.ToString + "/" + Page_WholeProvinceStatistics.list_int2.ToString + "):" + Page_WholeProvinceStatistics.list_str2 + " " + Math.Round(Page_WholeProvinceStatistics.list_int3 / Page_WholeProvinceStatistics.list_int4 * 100, 2).ToString + "%" + vbCr

            Window_Progress.ProgressBar1.Maximum = Page_WholeProvinceStatistics.list_int2
            Window_Progress.ProgressBar1.Value = Page_WholeProvinceStatistics.list_int1
            Window_Progress.Label1.Content = nowtimes
            BK_name = Page_WholeProvinceStatistics.list_str1
            all_msg = all_msgBK + msg
            If Page_WholeProvinceStatistics.list_int2 = 0 Then
                Window_Progress.label_进度.Content = "0.0" + "% (已耗时" + alltime.ToString + "秒)"
            Else
                ' The overall percent is rounded before scaling: 1 of 3 gives 0.33, shown as 33%.
                ' A total of 0 is shown as 0.0% so no division happens.
                Window_Progress.label_进度.Content = (Math.Round(Page_WholeProvinceStatistics.list_int1 / Page_WholeProvinceStatistics.list_int2, 2) * 100).ToString + "% (已耗时" + alltime.ToString + "秒)"
            End If


        End If
        richtext(all_msg)
        Window_Progress.RichTextBox1.ScrollToEnd()
    End Sub

    ''' <summary>
    ''' Replaces the whole document each tick rather than appending, so the box shows exactly the
    ''' finished history plus the current line.
    ''' </summary>
    Public Sub richtext(ByVal msg As String)
        Window_Progress.RichTextBox1.FontSize = 13
        Dim doc As New System.Windows.Documents.FlowDocument()
        doc.Blocks.Add(New System.Windows.Documents.Paragraph(New System.Windows.Documents.Run(msg)))
        Window_Progress.RichTextBox1.Document = doc
    End Sub

    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Window_Progress.Unloaded
        GC.Collect()
    End Sub
End Class
