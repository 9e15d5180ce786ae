Imports System.Windows.Threading
Imports Microsoft.Win32
Imports System.IO
Imports System.Runtime.InteropServices
Public Class Class_Progress_Update
    Dim Thread1 As System.Threading.Thread = Nothing
    Dim WithEvents Window_Progress As System.Windows.Window = Nothing
    Declare Function ReturnID Lib "ReadMachineCode.dll" () As UInteger
    Public Shared src_ver As Double = 0
    Public Shared dst_ver As Double = 0
    Public Shared StrUpdateContent As String
    ''' <summary>
    ''' Percent from 0 to 100 that MainWindow's timer copies to its progress bar each second; only
    ''' DoSome writes it.
    ''' </summary>
    Public Shared pp As Integer = 0   'Progress

    ''' <summary>
    ''' Set from the FTP listing length minus one and never below 1; for example, 5 entries give 4.
    ''' </summary>
    Public update_file_number As Integer = 0
    ''' <summary>
    ''' Set to 1 when the registry unit name matches the one checked in DoSome; it then selects the
    ''' _N tables and the /UpdateFiles_bxfl directory.
    ''' </summary>
    Dim isnative As Integer = 0

    ''' <summary>
    ''' The thread is only created here; call Start exactly once, since a thread cannot be started
    ''' twice. STA lets it show message boxes, and as a background thread it does not keep the
    ''' process alive once the window closes.
    ''' </summary>
    Public Sub New()
        Thread1 = New System.Threading.Thread(AddressOf DoSome)    '创建线程变量，建立新线程的地方
        Thread1.SetApartmentState(Threading.ApartmentState.STA)
        Thread1.IsBackground = True
    End Sub
    Public Sub Start()
        Thread1.Start()
    End Sub
    ''' <summary>
    ''' Close must run on the window's own dispatcher thread, so it is invoked there rather than
    ''' called directly.
    ''' </summary>
    Public Sub Sstop()
        Window_Progress.Dispatcher.Invoke(Sub() Window_Progress.Close())
    End Sub

    '新线程运行函数
    Public Sub DoSome()

        ' GetValue returns the "" default when the value is missing, so only an exact match sets
        ' isnative.
        If (Registry.GetValue("HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData", "UnitName", "") = "本溪市防雷中心") Then
            isnative = 1
        End If

        ' Steps run in this order: reach the center server, read the newest release row, connect
        ' to FTP, download the files of all newer releases, insert an update record, write
        ' ver.txt, and finally set "下载完成" so MainWindow applies the files. Any exception falls
        ' through to the outer Catch.
        Dim flag_net As Integer = 0     '0 - faile;1 - success
        Dim svr As String = "203.0.113.10"
        Dim ftp1 As New ftp.ftp_sdk
        Dim FileList As String() = Nothing
        Try   '获取服务器文件列表， 先将最新的文件下载下来，然后判断那些与最新文件有关，再将它们更新
            Dim centerconnect As New Class_DB_ISConnect(SYS_DBConnection.ConntionString_CenterServer)
            ' When the server is unreachable, flag_net stays 0 and the rest of DoSome is skipped.
            If centerconnect.ISServerConnect() Then flag_net = 1 Else MainWindow.state = "无网络连接"

            If (flag_net = 1) Then
                MainWindow.state = "连接成功"
                Dim dbconnection As Class_DataOpt = New Class_DataOpt(SYS_DBConnection.ConntionString_CenterServer)
                Dim ds_newdata As DataSet = Nothing
                Dim newver_file As DataSet = Nothing
                Dim UpdateUserName As String = ""
                Dim UpdatePassWord As String = ""
                ' Because src_ver is reset to 0, the query selects every release with ver above
                ' '0'.
                src_ver = 0
                Dim message As String = ""
                Dim lastrowcount As Integer = 0

                If (isnative = 0) Then
                    ' Descending order puts the newest release in row 0, which supplies dst_ver,
                    ' the notes and the FTP credentials used below.
                    ds_newdata = dbconnection.ExecuteSQL("select * from SoftWareupdate_Ver where ver >'" & src_ver.ToString & "' order by ver desc", message, lastrowcount)   '按照版本号降序排列
                Else
                    ds_newdata = dbconnection.ExecuteSQL("select * from SoftWareupdate_Ver_N where ver >'" & src_ver.ToString & "' order by ver desc", message, lastrowcount)   '按照版本号降序排列
                End If

                If (lastrowcount > 0) Then     'have data ,Update
                    dst_ver = Double.Parse(ds_newdata.Tables(0).Rows(0)("ver").ToString)   '获取最大版本号
                    StrUpdateContent = ds_newdata.Tables(0).Rows(0)("UpdateContent").ToString
                    UpdateUserName = ds_newdata.Tables(0).Rows(0)("ftpuser").ToString   '获取username
                    UpdatePassWord = ds_newdata.Tables(0).Rows(0)("ftppass").ToString   '获取password
                    ' With src_ver at 0, this is true whenever the newest ver is positive.
                    If (src_ver < dst_ver) Then    '需要更新
                        Try   '连接远程服务器下载
                            ' Servers are tried in turn: primary, then the second setting, then
                            ' loopback. If the last one also throws, the exception reaches the
                            ' outer Catch and the state becomes "无网络连接".
                            ftp1.FtpWeb(My.Settings.UpdateFtpServer1, "/UpdateFiles", UpdateUserName, UpdatePassWord)   '连接远程ftp服服务器
                        Catch ex As Exception   '尝试备用服务器
                            Try
                                ftp1.FtpWeb(My.Settings.UpdateFtpServer2, "/UpdateFiles", UpdateUserName, UpdatePassWord)


                            Catch ex1 As Exception     '尝试本地测试服务器
                                ftp1.FtpWeb("127.0.0.1", "/UpdateFiles", UpdateUserName, UpdatePassWord)

                            End Try
                        End Try

                        FileList = ftp1.GetFileList("")    '获取更新目录下的所有文件
                        If (IsNothing(FileList)) Then
                            MsgBox("远程更新服务器的FTP服务可能停止工作，无法下载更新文件！", MsgBoxStyle.Exclamation, "提 示")
                            MainWindow.state = "异常"
                            Exit Sub
                        Else
                            update_file_number = FileList.GetLength(0) - 1
                            If (update_file_number <= 0) Then update_file_number = 1
                            If (isnative = 0) Then
                                ' DISTINCT collapses files repeated across releases, so each is
                                ' downloaded once; lastrowcount now counts these file rows and
                                ' drives both the loop and the progress.
                                newver_file = dbconnection.ExecuteSQL("SELECT DISTINCT filename,filepath,name FROM SoftWareupdate_Ver where ver >'" & src_ver.ToString & "'", message, lastrowcount)   '获取大于src_ver的版本涉及的相关文件
                                For Index As Integer = 0 To lastrowcount - 1 Step 1
                                    ' Returns to the update root before each row, so every
                                    ' relative filepath starts from the same place.
                                    ftp1.GotoDirectory("/UpdateFiles", True)
                                    ftp1.GotoDirectory("/" & newver_file.Tables(0).Rows(Index)("filepath").ToString, False)   '切换目录

                                    ' A name with a folder part aborts the whole run with "异常"
                                    ' before anything is downloaded for that row.
                                    If newver_file.Tables(0).Rows(Index)("name").ToString <> Path.GetFileName(newver_file.Tables(0).Rows(Index)("name").ToString) Then ' a name with a folder part is not a file of UpdateDownLoaded
                                        MainWindow.state = "异常"
                                        Exit Sub
                                    End If
                                    ftp1.Download(AppDomain.CurrentDomain.BaseDirectory & "/UpdateDownLoaded", newver_file.Tables(0).Rows(Index)("name").ToString)
                                    ' For example, with 3 files pp becomes 33, 67 and 100, because
                                    ' CInt rounds 33.33 and 66.67.
                                    pp = CInt(100 * (Index + 1) / lastrowcount)
                                Next


                            Else
                                ' Same per-file loop as the branch above, but it reads the _N
                                ' table and works under /UpdateFiles_bxfl.
                                newver_file = dbconnection.ExecuteSQL("SELECT DISTINCT filename,filepath,name FROM SoftWareupdate_Ver_N where ver >'" & src_ver.ToString & "'", message, lastrowcount)   '获取大于src_ver的版本涉及的相关文件
                                For Index As Integer = 0 To lastrowcount - 1 Step 1
                                    ftp1.GotoDirectory("/UpdateFiles_bxfl", True)
                                    ftp1.GotoDirectory("/" & newver_file.Tables(0).Rows(Index)("filepath").ToString, False)   '切换目录

                                    If newver_file.Tables(0).Rows(Index)("name").ToString <> Path.GetFileName(newver_file.Tables(0).Rows(Index)("name").ToString) Then ' a name with a folder part is not a file of UpdateDownLoaded
                                        MainWindow.state = "异常"
                                        Exit Sub
                                    End If
                                    ftp1.Download(AppDomain.CurrentDomain.BaseDirectory & "/UpdateDownLoaded", newver_file.Tables(0).Rows(Index)("name").ToString)
                                    pp = CInt(100 * (Index + 1) / lastrowcount)
                                Next

                            End If

                            '更新完毕，将更新记录存入数据库
                            Dim Reg As RegistryKey
                            Reg = Registry.CurrentUser
                            Dim localcompany As String = "未知"
                            ' GetValue gives Nothing when the key is absent and the default 0 when
                            ' the value is absent; in this late-bound comparison both equal
                            ' Nothing, so either case keeps "未知".
                            If (Registry.GetValue("HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData", "UnitName", 0) = Nothing) Then
                                localcompany = "未知"
                            Else
                                localcompany = Registry.GetValue("HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData", "UnitName", 0)
                            End If
                            Dim CompterNameInfo As System.Net.IPHostEntry = New System.Net.IPHostEntry()
                            CompterNameInfo = System.Net.Dns.GetHostByName(System.Net.Dns.GetHostName())

                            If (isnative = 0) Then
                                ' Single quotes are doubled so each value stays inside its SQL
                                ' string literal; UniteCode is written empty.
                                dbconnection.ExecuteSQL("insert into SoftWareupdate_Record (UniteName,UniteCode,ComputerName,ComputeCode,Ver,UpdateTime) VALUES ('" & localcompany.Replace("'", "''") & "','','" & CompterNameInfo.HostName.ToString().Replace("'", "''") & "','" & Marshal.PtrToStringAnsi(ReturnID()).ToUpper().Replace("'", "''") & "','" & dst_ver.ToString & "','" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "')", message, lastrowcount)    '插入记录
                            Else
                                dbconnection.ExecuteSQL("insert into SoftWareupdate_Record_N (UniteName,UniteCode,ComputerName,ComputeCode,Ver,UpdateTime) VALUES ('" & localcompany.Replace("'", "''") & "','','" & CompterNameInfo.HostName.ToString().Replace("'", "''") & "','" & Marshal.PtrToStringAnsi(ReturnID()).ToUpper().Replace("'", "''") & "','" & dst_ver.ToString & "','" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "')", message, lastrowcount)    '插入记录
                            End If
                            ' Set after the record insert, so the bar reaches full even when there
                            ' were no file rows.
                            pp = 100
                            ' StreamWriter(path) overwrites any existing ver.txt.
                            Dim objWriter As New System.IO.StreamWriter(AppDomain.CurrentDomain.BaseDirectory & "/ver.txt")
                            objWriter.Write(dst_ver, False)
                            objWriter.Close()
                            ' Must come last: this status makes MainWindow's timer install the
                            ' files, so it may appear only after every download has finished.
                            MainWindow.state = "下载完成"
                        End If

                    End If

                Else      '无需更新
                    MainWindow.state = "无需更新"
                End If

            End If

        Catch ex As Exception     '无网络连接
            ' Any failure here, including FTP or database errors, shows as "无网络连接", which stops
            ' MainWindow's timer.
            MainWindow.state = "无网络连接"
            MsgBox("在类Class_Progress_Update中的DoSome()出现错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try


    End Sub
End Class
