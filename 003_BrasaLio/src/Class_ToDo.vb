' Runs a background loop that, every ten seconds, stamps a heartbeat time in Sever_State, then
' checks the database sync service and then the three remote databases. Each result goes into a
' status string and a Sync_state or Center_state flag. Construct the object, then call Start once
' to launch the loop, and call Sstop to end it. Two failure counters give each check a grace
' period: a log row on the sixth straight failure, a failed state from the seventh on, and a
' recovery log when a check succeeds again.
Imports TorlaLia.SyncNavigator.ThirdPartyLib

Public Class Class_ToDo
    ''' <summary>
    ''' Worker thread that runs DoSome. It is built once in New, so the loop can be launched only
    ''' once.
    ''' </summary>
    Dim Thread1 As Threading.Thread = Nothing
    Dim SYNC As New CSyncNavigatorControlCtrl
    ''' <summary>
    ''' Sstop sets this to nonzero. DoSome tests it only at the top of each pass, so the loop stops
    ''' after the current pass and its sleep.
    ''' </summary>
    Dim stops As Integer = 0
    Public mwindow As MainWindow
    ''' <summary>
    ''' state1 holds the remote-database result and state2 the sync-service result. msg2 holds the
    ''' reason for the latest sync failure.
    ''' </summary>
    Public state1 As String = "检测中。。。"
    Public state2 As String = "检测中。。。"
    Public msg2 As String = "问题分析中。。。"
    ''' <summary>
    ''' Counters of failures in a row, faletimes for the sync check and faletimes2 for the remote
    ''' check. With a maximum of 5, failures one to five show nothing. The sixth sees 5 and logs,
    ''' and the seventh onward sees more than 5 and marks the failure.
    ''' </summary>
    Public faletimes As Integer = 0
    Public maxfaletimes As Integer = 5
    Public faletimes2 As Integer = 0
    Public maxfaletimes2 As Integer = 5

    Public Sub New()
        Thread1 = New Threading.Thread(New Threading.ThreadStart(AddressOf DoSome))
        ' Apartment state must be set before the thread starts. As a background thread, it does
        ' not keep the process alive.
        Thread1.SetApartmentState(Threading.ApartmentState.STA)
        Thread1.IsBackground = True

    End Sub

    Public Sub Start()
        Try
            ' Starting the thread a second time throws, and the exception is swallowed here.
            Thread1.Start()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub Sstop()
        stops = 1
    End Sub

    Public Sub DoSome()
        Dim sqlMsg, sqlResult As Object
        Do While stops = 0
            '状态获取 
            Dim op As New Class_DataOpt(ConntionString_SQL)
            ' The heartbeat is written before any check, so it advances even while the checks
            ' fail.
            op.ExecuteSQL("update Sever_State set Is_alive='" & Now & "'", sqlMsg, sqlResult)
            Dim SYNC_Name As String = ""
            Dim SYNC_PWD As String = ""
            Dim iw_project_id As String = ""

            ' Lines one to three of the file are the user name, password and project ID. Any
            ' missing line stays empty.
            If System.IO.File.Exists(AppDomain.CurrentDomain.BaseDirectory & "/SYNC_Config.txt") Then
            Dim SReader As New System.IO.StreamReader(AppDomain.CurrentDomain.BaseDirectory & "/SYNC_Config.txt")
            If Not SReader.EndOfStream Then
                SYNC_Name = SReader.ReadLine()
            End If
            If Not SReader.EndOfStream Then
                SYNC_PWD = SReader.ReadLine()
            End If
            If Not SReader.EndOfStream Then
                iw_project_id = SReader.ReadLine()
            End If
            SReader.Close()
            End If
            Dim CastState As Boolean = False
            If SYNC_PWD = "NULL" Then
                SYNC_PWD = ""
            End If
            ' The sync check is skipped only when both the name and the ID are missing. An empty
            ' ID on its own reaches CInt below, which throws, and the failure is counted in the
            ' Catch.
            If (SYNC_Name = "" Or SYNC_Name = "NULL") And (iw_project_id = "" Or iw_project_id = "NULL") Then
                If faletimes = maxfaletimes Then
                    op.ExecuteSQL("insert  system_log (type_name,the_time,discribe) values ('同步服务','" & Now & "','数据库同步服务连接失败')", sqlMsg, sqlResult)
                End If
                If faletimes > maxfaletimes Then
                    state2 = "失败！"
                    msg2 = "用户名或项目ID为空！"
                    op.ExecuteSQL("update Sever_State set Sync_state='0'", sqlMsg, sqlResult)
                End If
                faletimes += 1
                GoTo RemoteCheck

            End If

            Try
                ' The license connection sets CastState from the project state, where 1 or 10
                ' counts as running. A successful login with the configured credentials then
                ' forces it True.
                If SYNC.Connect("YOUR_SYNC_LICENSE_KEY", "", "") = 0 Then
                    If SYNC.DBSYNC_GetProjectState(CInt(iw_project_id)) = 1 Or SYNC.DBSYNC_GetProjectState(CInt(iw_project_id)) = 10 Then
                        CastState = True
                    Else
                        CastState = False
                    End If
                End If
                If SYNC.Connect(SYNC_Name, SYNC_PWD, "") = 0 Then
                    CastState = True
                End If
                If CastState = False Then
                    If faletimes = maxfaletimes Then
                        op.ExecuteSQL("insert  system_log (type_name,the_time,discribe) values ('同步服务','" & Now & "','数据库同步服务异常')", sqlMsg, sqlResult)
                    End If
                    If faletimes > maxfaletimes Then
                        state2 = "失败！"
                        msg2 = "同步服务终止运行！"
                        op.ExecuteSQL("update Sever_State set Sync_state='0'", sqlMsg, sqlResult)
                    End If
                    faletimes += 1
                Else
                    ' On success after any failure, one recovery row is logged and the counter is
                    ' reset, so the grace period starts over.
                    If faletimes > 0 Then
                        op.ExecuteSQL("insert  system_log (type_name,the_time,discribe) values ('同步服务','" & Now & "','数据库同步服务恢复正常')", sqlMsg, sqlResult)
                    End If
                    faletimes = 0
                    state2 = "正常！"
                    op.ExecuteSQL("update Sever_State set Sync_state='1'", sqlMsg, sqlResult)
                End If
            Catch v As Exception
                ' Exceptions count against the same thresholds, and the exception message becomes
                ' msg2.
                If faletimes = maxfaletimes Then
                    op.ExecuteSQL("insert  system_log (type_name,the_time,discribe) values ('同步服务','" & Now & "','数据库同步服务异常')", sqlMsg, sqlResult)
                End If
                If faletimes > maxfaletimes Then
                    state2 = "异常！"
                    msg2 = v.Message
                    op.ExecuteSQL("update Sever_State set Sync_state='0'", sqlMsg, sqlResult)
                End If
                faletimes += 1
            End Try

            '状态2 
RemoteCheck:
            Dim db1 As New Class_DB_ISConnect(My.Settings.RemoteDB1)
            Dim db2 As New Class_DB_ISConnect(My.Settings.RemoteDB2)
            Dim db3 As New Class_DB_ISConnect(My.Settings.RemoteDB3)
            ' And evaluates all three probes. The check fails only when no server answers.
            If db1.ISServerConnect() = False And db2.ISServerConnect() = False And db3.ISServerConnect() = False Then
                If faletimes2 = maxfaletimes2 Then
                    op.ExecuteSQL("insert  system_log (type_name,the_time,discribe) values ('远程连接','" & Now & "','远程数据库连接异常')", sqlMsg, sqlResult)
                End If
                If faletimes2 > maxfaletimes2 Then
                    state1 = "失败！"
                    op.ExecuteSQL("update Sever_State set Center_state='0'", sqlMsg, sqlResult)
                End If
                faletimes2 += 1
            Else
                ' When the servers answer but no database connects, the same remote counter is
                ' used.
                If db1.IsDBConnect() = False And db2.IsDBConnect() = False And db3.IsDBConnect() = False Then

                    If faletimes2 = maxfaletimes2 Then
                        op.ExecuteSQL("insert  system_log (type_name,the_time,discribe) values ('远程连接','" & Now & "','远程数据库连接异常')", sqlMsg, sqlResult)
                    End If
                    If faletimes2 > maxfaletimes2 Then
                        state1 = "失败！"
                        op.ExecuteSQL("update Sever_State set Center_state='0'", sqlMsg, sqlResult)
                    End If
                    faletimes2 += 1
                Else
                    If faletimes2 > 0 Then
                        op.ExecuteSQL("insert  system_log (type_name,the_time,discribe) values ('远程连接','" & Now & "','远程数据库连接恢复正常')", sqlMsg, sqlResult)
                    End If
                    faletimes2 = 0
                    state1 = "正常！"
                    op.ExecuteSQL("update Sever_State set Center_state='1'", sqlMsg, sqlResult)
                End If

            End If
            Threading.Thread.Sleep(10000)
        Loop
    End Sub
End Class
