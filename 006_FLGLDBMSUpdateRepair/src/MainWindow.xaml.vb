Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Windows.Threading

''' <summary>
''' The startup window verifies registration and the database, starts the download thread, then
''' polls its shared pp and state every second to drive the progress bar and install the downloaded
''' files.
''' </summary>
Class MainWindow
    ''' <summary>
    ''' DispatcherTimer ticks on the UI thread, so the tick can set controls directly.
    ''' </summary>
    Dim WithEvents timer As DispatcherTimer
    ''' <summary>
    ''' Animation frame index that cycles through 0, 1, 2, 3.
    ''' </summary>
    Dim arrow As Integer = 0
    Dim progressUpdate As Class_Progress_Update
    Public Shared state As String

    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Image_C.Source = bitmap_test.returnbitmap("images/计算机.dat")


        Me.WindowStartupLocation = Windows.WindowStartupLocation.CenterScreen

        '处理用户授权模块
        Dim ando As String = Nothing
        ' Only these four results stop the program. End terminates the process once the register
        ' dialog closes, and any other result continues.
        Select Case SYS_IsRegister.IsRegister(ando)
            Case "Fail"
                MsgBox("该防雷业务综合管理平台授权注册信息无效，请授权注册！", MsgBoxStyle.Exclamation, "提 示")
                Dim wdre As New Window_Register
                wdre.ShowDialog()
                End
            Case "False"    '未注册
                MsgBox("该防雷业务综合管理平台没有进行授权注册，请授权注册！", MsgBoxStyle.Exclamation, "提 示")
                Dim wdre As New Window_Register
                wdre.ShowDialog()
                End
            Case "RunOver"
                MsgBox("授权期限已到，请重新授权注册！", MsgBoxStyle.Exclamation, "提 示")
                Dim wdre As New Window_Register
                wdre.ShowDialog()
                End
            Case "TimeError"
                MsgBox("可能是人为修改了系统时间导致当前系统时间不正确，平台无法启动！", MsgBoxStyle.Exclamation, "提 示")
                End
        End Select

        ' Three checks run in order: build the connection settings, reach the server, then open
        ' the database. Any failure closes the window before the timer and the thread start.
        If SYS_DBConnection.DatabaseConnection(SYS_IsRegister.AuthorizeMode) = False Then    '数据库连接失败
            MsgBox("SQL 数据库服务器不可用，请检查服务器名称或地址是否正确！", MsgBoxStyle.Exclamation, SYS_IsRegister.SoftWare_Name)
            Me.Close()
            Exit Sub
        End If

        Dim connect_sqldb As New Class_DB_ISConnect(SYS_DBConnection.ConntionString_SQL)   '数据库连接类，用于连接是否有效
        If connect_sqldb.ISServerConnect() = False Then
            MsgBox("SQL 数据库服务器不可用，请检查服务器名称或地址是否正确！", MsgBoxStyle.Exclamation, SYS_IsRegister.SoftWare_Name)
            Me.Close()
            Exit Sub
        End If

        If connect_sqldb.IsDBConnect() = False Then
            MsgBox("SQL 数据库无法连接，请检查数据库是否存在或数据库名称、用户名、密码是否正确！", MsgBoxStyle.Exclamation, SYS_IsRegister.SoftWare_Name)
            Me.Close()
            Exit Sub
        End If

        timer = New DispatcherTimer

        timer.Interval = TimeSpan.FromSeconds(1)

        timer.Start()

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = 100

        ' Started last, so pp and state are only produced after all checks pass.
        progressUpdate = New Class_Progress_Update   '新起一个线程
        progressUpdate.Start()

    End Sub

    Private Sub timer_tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        Try
            ProgressBar1.Value = Class_Progress_Update.pp
            ' Four ticks make one cycle: three images, then a blank frame. For example, at arrow 3
            ' the image is cleared and arrow resets to 0.
            Select Case arrow
                Case 0
                    ImageB.Source = bitmap_test.returnbitmap("images/更新1.dat")
                    arrow += 1
                Case 1
                    ImageB.Source = bitmap_test.returnbitmap("images/更新2.dat")
                    arrow += 1
                Case 2
                    ImageB.Source = bitmap_test.returnbitmap("images/更新3.dat")
                    arrow += 1
                Case 3
                    ImageB.Source = Nothing
                    arrow = 0
            End Select

            Select Case MainWindow.state
                ' Failure and up-to-date both stop the timer, so the message stays and polling
                ' ends.
                Case "无网络连接", "异常"
                    ImageB.Source = Nothing
                    Label_UpdateInfo.Content = "与服务器连接失败，请检查网络连接。"
                    timer.Stop()
                Case "无需更新"
                    Label_UpdateInfo.Content = "您的平台已经是最新版本，无需更新！"
                    timer.Stop()
                ' Not stopped here, so polling continues until the thread posts a final state.
                Case "连接成功"
                    Label_UpdateInfo.Content = "与服务器连接成功，正在进行修复中，请稍后..."

                Case "下载完成"
                    Dim dbconnection As Class_DataOpt = New Class_DataOpt(SYS_DBConnection.ConntionString_CenterServer)
                    Dim ds_newdata As DataSet = Nothing
                    Dim message As String = ""
                    Dim lastrowcount As Integer = 0

                    ' Rebuilds the same DISTINCT file list the thread downloaded, because only the
                    ' files themselves were left behind.
                    ds_newdata = dbconnection.ExecuteSQL("SELECT DISTINCT filename,filepath,name FROM SoftWareupdate_Ver where ver >'" & Class_Progress_Update.src_ver & "'", message, lastrowcount)
                    For i As Integer = 0 To lastrowcount - 1 Step 1

                        ' Names ending in ".sql", compared ordinally and so case-sensitively, run
                        ' as scripts against the local database configured from SYS_DBConnection;
                        ' every other file is copied.
                        If (ds_newdata.Tables(0).Rows(i)("name").ToString.EndsWith(".sql", System.StringComparison.Ordinal)) Then   '更新数据库文件

                            '0.初始化  目标数据库连接 
                            ExecuteSqlFile.DBAccess.iniconstr(SYS_DBConnection.ServerName, SYS_DBConnection.Database, SYS_DBConnection.User, SYS_DBConnection.DBPassword)   '数据库名用户名密码
                            '1.执行script文件
                            ExecuteSqlFile.DBAccess.ExecuteSqlFile(System.IO.Directory.GetCurrentDirectory & "\UpdateDownLoaded\" & ds_newdata.Tables(0).Rows(i)("name").ToString)

                        Else
                            ' CreateDirectory does nothing if the folder exists. The copy
                            ' overwrites (True), and relative paths resolve against the current
                            ' directory.
                            IO.Directory.CreateDirectory(ds_newdata.Tables(0).Rows(i)("filepath").ToString)
                            IO.File.Copy("UpdateDownLoaded\" & ds_newdata.Tables(0).Rows(i)("name").ToString, ds_newdata.Tables(0).Rows(i)("filepath").ToString & "\" & ds_newdata.Tables(0).Rows(i)("name").ToString, True)
                        End If

                    Next
                    Label_UpdateInfo.Content = "修复完成"
                    ' Stopping matters because state stays "下载完成"; another tick would apply the
                    ' files again.
                    timer.Stop()
            End Select
        Catch ex As Exception
            ' Any error while installing files shows this message, then End terminates the
            ' process.
            MsgBox("更新时在timer_tick中出现错误！" & vbCr & "原因：" & ex.Message, MsgBoxStyle.Critical, "repair")
            Me.Close()
            End
        End Try


    End Sub
End Class
