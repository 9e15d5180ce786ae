Imports System.Threading

''' <summary>
''' Shows Window_public_progresslist1 on a separate STA thread. Because IsBackground is False, this
''' thread keeps the process running.
''' </summary>
Public Class Class_Progress_CAL
    Private Thread1 As Thread = Nothing
    Sub New()
        '新建一个线程显示进度窗口，不阻塞主线程
        Thread1 = New Thread(AddressOf DoSome)                  'New一个线程显示进度窗口
        Thread1.SetApartmentState(ApartmentState.STA)
        Thread1.IsBackground = False
    End Sub

    Public Sub Start()
        Thread1.Start()                                         '开始显示进度
        stops = 0
        alltime = 0
    End Sub

    Private WithEvents Window_Progress As Window_public_progresslist1
    Private WithEvents timer As Windows.Threading.DispatcherTimer
    Private time As Integer
    Private Messagesstr As String
    Private alltime As Integer = 0
    Private stops As Integer
    Private msg As String = ""
    Private all_msg As String = ""
    Private all_msgBK As String = ""
    Private BK_name As String = ""
    Private isis As Integer = 0
    Public nowtimes As String
    Dim DaSet As DataSet
    Dim txtMsg, txtAffectRows As Object

    Dim cost_time As Integer = 0                                '定时器时间

    Dim time1 As Double = 0                                 '开始时间
    Dim time2 As Double = 0                                 '结束时间
    Dim SQL As String = "" 'DBMS_CAL 存储过程名称
    Dim the_svc As New torlanix.SVC.Service1           '实例化查询统计web服务
    Dim sp As Boolean = True                                 '是否继续执行存储过程
    Private ReadOnly stopLock As New Object

    '摧毁
    Public Sub Sstop()
        ' Window_Progress is Nothing until DoSome has run on the new thread; in that case the request is
        ' recorded and DoSome does not create the window.
        SyncLock stopLock
            stops = 1
            If Window_Progress IsNot Nothing Then
                Window_Progress.Dispatcher.Invoke(New Action(Sub()
                                                         Window_Progress.Close()
                                                     End Sub))
            End If
        End SyncLock
    End Sub

    Public Sub DoSome()
        SyncLock stopLock
            If stops = 1 Then Return
            Window_Progress = New Window_public_progresslist1  'New一个窗口
            AddHandler Window_Progress.Closed, Sub(s, e) Window_Progress.Dispatcher.BeginInvokeShutdown(Windows.Threading.DispatcherPriority.Background)
        End SyncLock
        Window_Progress.Show()     '显示窗口
        ' Closing the window shuts the dispatcher down, so Dispatcher.Run returns and Thread1
        ' finishes.
        Do
            Windows.Threading.Dispatcher.Run()
        Loop Until Window_Progress.Dispatcher.HasShutdownStarted
    End Sub
End Class
