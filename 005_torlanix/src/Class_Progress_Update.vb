Imports System.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Animation

''' <summary>
''' Runs a check-and-download update on an STA background thread and reports progress only through
''' shared fields: Window_Main_Update.state gets a status text and pp a 0 to 100 percentage.
''' </summary>
Public Class Class_Progress_Update
    Dim Thread1 As Thread = Nothing
    Public Shared StrUpdateContent As String
    Dim WithEvents Window_Progress As Window = Nothing
    ''' <summary>
    ''' src_ver and dst_ver are compared as Double, so "2.10" and "2.1" count as the same version.
    ''' </summary>
    Public Shared src_ver As Double = 0   '原始的版本号
    Public Shared dst_ver As Double = 0   '目的版本号
    ''' <summary>
    ''' Grows by a fixed step per downloaded file and is forced to 100 at the end; it is Shared, so
    ''' other code can read it while this thread runs.
    ''' </summary>
    Public Shared pp As Integer = 0
    Public Sub New()
        Thread1 = New Thread(New ThreadStart(AddressOf DoSome))
        Thread1.SetApartmentState(ApartmentState.STA)
        Thread1.IsBackground = True ' 随主线程退出而退出
    End Sub

    ''' <summary>
    ''' Starting the same thread twice throws, so each update run needs a new instance.
    ''' </summary>
    Public Sub Start()
        Thread1.Start()

    End Sub

    ''' <summary>
    ''' Returns at once while no window has been assigned; otherwise the close runs on the window's
    ''' own dispatcher.
    ''' </summary>
    Public Sub Sstop()
        If Window_Progress Is Nothing Then Exit Sub
        Window_Progress.Dispatcher.Invoke(New Action(Sub()

                                                         Window_Progress.Close()


                                                     End Sub))

    End Sub

    ''' <summary>
    ''' Flow: test the central database, read its newest version row, compare it with ver.txt, fetch
    ''' every file in the FTP update folder, check that Update.bat arrived, then log the update back
    ''' to the database.
    ''' </summary>
    Public Sub DoSome()
        Dim countnumber As Integer = 0
        Dim ftp As New ftp.ftp_sdk
        Dim ftphost As String = "203.0.113.85"

        Try
            Dim dbconn As New Class_DB_ISConnect(SYS_DBConnection.ConntionString_CenterServer)
            ' Everything below depends on countnumber becoming 1 here; a failed check only sets
            ' the offline status.
            If dbconn.ISServerConnect() Then  '远程数据库是否 已连接
                countnumber = 1
            Else
                Window_Main_Update.state = "无网络连接"
            End If
            If countnumber = 1 Then
                Window_Main_Update.state = "连接成功"
                Dim dst_Class_DataOpt As New Class_DataOpt(SYS_DBConnection.ConntionString_CenterServer)

                Dim r_dataset As System.Data.DataSet = Nothing
                Dim ftpuser As String = ""
                Dim ftppass As String = ""
                Dim ErrorMessage As String = ""
                Dim numbers As Integer = 0
                ' Sorting by ver descending makes row 0 the newest published version; numbers
                ' receives the row count.
                r_dataset = dst_Class_DataOpt.ExecuteSQL("select * from SoftWareupdate_Ver order by ver desc", ErrorMessage, numbers)
                If numbers > 0 Then '从远程中查找出最大的版本号和记录
                    dst_ver = Double.Parse(r_dataset.Tables(0).Rows(0).Item("ver").ToString)
                    StrUpdateContent = r_dataset.Tables(0).Rows(0).Item("UpdateContent").ToString
                    ftpuser = r_dataset.Tables(0).Rows(0).Item("ftpuser").ToString
                    ftppass = r_dataset.Tables(0).Rows(0).Item("ftppass").ToString
                    ' Only the first line of ver.txt is read; an empty file gives 0, so any
                    ' published version is newer, while a line that is not a number throws and
                    ' ends in the outer Catch.
                    Using str As New System.IO.StreamReader(System.AppDomain.CurrentDomain.BaseDirectory & "/ver.txt") '查找当前系统中版本号
                    If str.EndOfStream = False Then
                        src_ver = Double.Parse(str.ReadLine)
                    Else
                        src_ver = 0
                    End If
                    End Using
                    ' When the local version is higher than the remote one, neither this nor the
                    ' next branch runs and the state keeps its earlier value.
                    If src_ver = dst_ver Then '为同一个版本不进行更新
                        Window_Main_Update.state = "无需更新"
                    End If
                    If src_ver < dst_ver Then ' 目的版本大于原始版本

                        '外网FTP更新服务器
                        'ftp地址："/UpdateFiles"
                        Try
                            ' The three hosts are tried in order, moving on only when a call
                            ' throws; if the last one throws as well, the exception reaches the
                            ' outer Catch.
                            ftp.FtpWeb("203.0.113.67", "/UpdateFiles", ftpuser, ftppass)
                        Catch ex As Exception
                            Try
                                ftp.FtpWeb("203.0.113.86", "/UpdateFiles", ftpuser, ftppass)
                            Catch exx As System.Exception
                                ftp.FtpWeb("172.19.30.171", "/UpdateFiles", ftpuser, ftppass)
                            End Try
                        End Try

                        Dim remotelist() As String = ftp.GetFileList("")
                        If IsNothing(remotelist) Then
                            MsgBox("远程更新服务器的FTP服务可能停止工作，无法下载更新文件！", MsgBoxStyle.Exclamation, "提 示")
                            Window_Main_Update.state = "异常"
                            Exit Sub
                        End If
                        ' The listing length minus one, clamped to at least 1; the step is then
                        ' rounded to an Integer, e.g. 4 entries give 100 / 3 = 33.3, stored as 33,
                        ' and 7 entries give 100 / 6 = 16.7, stored as 17.
                        Dim FilesNumber As Integer = remotelist.GetLength(0) - 1 '文件数的个数
                        If FilesNumber <= 0 Then
                            FilesNumber = 1
                        End If
                        Dim p As Integer = (100 / FilesNumber)  '每下载成功一个文件就增加的百分比
                        For Each fn As String In remotelist
                            ' Directory entries, blank lines and names that carry a folder part
                            ' are skipped, so only plain file names in this folder are downloaded.
                            If fn = "." Then
                                Continue For
                            End If
                            If fn = ".." Then
                                Continue For
                            End If
                            If fn = "" Then
                                Continue For
                            End If
                            If fn <> System.IO.Path.GetFileName(fn) Then ' a name with a folder part is not a file of this folder
                                Continue For
                            End If
                            ftp.Download(System.AppDomain.CurrentDomain.BaseDirectory & "/UpdateDownLoaded", fn)


                            pp = pp + p
                        Next
                        '检查是否成功下载文件
                        Dim exeinfo As New System.IO.FileInfo(System.AppDomain.CurrentDomain.BaseDirectory & "\UpdateDownLoaded\Update.bat")
                        If exeinfo.Exists = False Then
                            MsgBox("更新文件下载失败，可能是由于应用程序文件夹没有足够的读写权限，请将<ProgramFiles\FLGL_DBMS2014>文件夹权限设置成可以读取！", MsgBoxStyle.Exclamation, "提 示")
                            Window_Main_Update.state = "权限不足"
                            Exit Sub
                        End If
                        '取用户的 单位在注册表 中的                        
                        Dim currentUserKey As Microsoft.Win32.RegistryKey
                        currentUserKey = Microsoft.Win32.Registry.CurrentUser
                        Dim userUnitName As String = "未知"
                        ' GetValue returns Nothing for a missing key and the default 0 for a
                        ' missing value; in VB both compare equal to Nothing, so either case keeps
                        ' the placeholder unit name.
                        If Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData", "UnitName", 0) = Nothing Then
                            userUnitName = "未知"
                        Else
                            userUnitName = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData", "UnitName", 0))
                        End If

                        Dim hostInfo As System.Net.IPHostEntry '获取计算机名
                        ' The host name and the unit name go into the update record, each with
                        ' single quotes doubled before it is placed in the SQL text.
                        hostInfo = System.Net.Dns.GetHostByName(System.Net.Dns.GetHostName())
                        '记录到 远程服务器 中  SoftWareupdate_Record 表
                        dst_Class_DataOpt.ExecuteSQL("insert into SoftWareupdate_Record (UniteName,UniteCode,ComputerName,ComputeCode,Ver,UpdateTime) VALUES ('" & userUnitName.Replace("'", "''") & "','','" & hostInfo.HostName.ToString().Replace("'", "''") & "','" & Runtime.InteropServices.Marshal.PtrToStringAnsi(SYS_IsRegister.ReturnID).ToUpper & "','" & dst_ver.ToString & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "')", ErrorMessage, numbers)

                        '记录成功完成
                        pp = 100
                        Window_Main_Update.state = "下载完成"

                    End If
                Else
                    ' Reached when the version table returns no rows.
                    Window_Main_Update.state = "异常"
                End If

            End If

        Catch ex As Exception
            ' Any exception from any step, including a parse or FTP failure, gives the offline
            ' status plus a message box with the error text.
            Window_Main_Update.state = "无网络连接"
            MsgBox("在类Class_Progress_Update中的DoSome()出现错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try


    End Sub


End Class
