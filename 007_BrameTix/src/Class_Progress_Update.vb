Imports System.Threading
Imports System.Windows
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient

Public Class Class_Progress_Update

    ''' <summary>
    ''' Worker thread created in the constructor and started by Start; it runs DoSome.
    ''' </summary>
    Dim Thread1 As Thread = Nothing
    ''' <summary>
    ''' Change notes for the newest version, taken from the first row of the newer-version query, or
    ''' "略" when that column is null.
    ''' </summary>
    Public Shared StrUpdateContent As String
    Private WithEvents Window_Progress As Window = Nothing

    ''' <summary>
    ''' src_ver is the installed version read from ver.txt; dst_ver is the highest version found on
    ''' the server. Both are shared, so every instance sees the last values written.
    ''' </summary>
    Public Shared src_ver As Double = 0.0, dst_ver As Double = 0.0
    ''' <summary>
    ''' Shared progress value set by DoSome. It is reset to 0 on every error exit and rises as files
    ''' download.
    ''' </summary>
    Public Shared pp As Integer = 0
    Public update_file_number As Integer = 0
    Dim the_svc As New SVC.Service1
    Public sp As Boolean = True
    ''' <summary>
    ''' Untyped, so its members are resolved at run time. DoSome makes it visible through its
    ''' Dispatcher after a successful download.
    ''' </summary>
    Public Shared the_main_window
    ''' <summary>
    ''' Native call returning a machine identifier. DoSome reads it as an ANSI string and uppercases
    ''' it for the update record.
    ''' </summary>
    Public Declare Function ReturnID Lib "ReadMachineCode.dll" _
     Alias "ReturnID" () As UInteger
    ''' <summary>
    ''' Set to 1 when the registry unit name matches either of two fixed names; nothing here sets it
    ''' back to 0. It chooses the table names, the FTP start directory and the record table used
    ''' throughout DoSome.
    ''' </summary>
    Public Shared isnative As Integer = 0
    ''' <summary>
    ''' Eleven slots, of which only indices 1 to 10 are used, to build the staged progress values
    ''' after the download.
    ''' </summary>
    Dim steps(10) As Integer
    ''' <summary>
    ''' 初始化线程
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        Thread1 = New Thread(AddressOf DoSome)
        ' The apartment state can only be set before the thread starts, which is why it is set
        ' here rather than in Start.
        Thread1.SetApartmentState(ApartmentState.STA)
        ' 使线程在后台运行 
        Thread1.IsBackground = True
    End Sub

    Public Sub Start()
        ' A Thread object can be started only once; a second call throws ThreadStateException.
        Thread1.Start()
    End Sub
    Public Sub Sstop()
        ' The close is marshalled onto the window's own dispatcher, because a WPF window may only
        ' be touched from the thread that owns it. This method is called from other threads.
        Window_Progress.Dispatcher.Invoke(Sub()
                                              Window_Progress.Close()
                                          End Sub)

    End Sub
    ''' <summary>
    ''' 线程执行
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DoSome()
        ' Marks a native install from the registry unit name. A missing key or value yields no
        ' match and leaves isnative unchanged.
        If Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData", "UnitName", "") = "本溪市防雷中心" Or Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData", "UnitName", "") = "本溪市防雷装置检测所" Then isnative = 1
        Dim the_counter_ordinal As Integer = 0

        Dim the_ip1 As String = "203.0.113.85"
        Dim the_ftp_sdk As New ftp.ftp_sdk
        Dim the_ftp_server_file_list As String() = Nothing


        Try
            MainWindow.state = "连接成功"

            Dim the_dataset_update_files As DataSet = Nothing
            Dim datasetversion As DataSet = Nothing
            Dim the_ftp_user As String = ""
            Dim the_ftp_pass As String = ""
            Dim the_sql_message As String
            ' The first line of ver.txt is the installed version. An empty file gives 0, so every
            ' server row counts as newer. A missing file throws and ends up in the outer Catch
            ' with the no-network status.
            Using s As New System.IO.StreamReader(System.AppDomain.CurrentDomain.BaseDirectory + "/ver.txt")
            If s.EndOfStream = False Then
                src_ver = Double.Parse(s.ReadLine)
            Else
                src_ver = 0
            End If
            End Using
            the_sql_message = ""
            Dim rowscount As Integer = 0
            If isnative = 0 Then
                ' Sorted by ver descending, so row 0 is the newest release. rowscount is filled by
                ' the call and decides whether an update exists.
                the_dataset_update_files = the_svc.EXE_SQL_CAL("", "select * from " & MainWindow.The_Update_File_DB_Name & " where ver >'" & src_ver.ToString & "' order by ver desc",
                                                               the_sql_message, rowscount, sp, False, sp, Nothing,
                                                            "辽宁省", SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, True, True)
            Else


                the_dataset_update_files = the_svc.EXE_SQL_CAL("", "select * from SoftWareupdate_Ver_N where ver >'" & src_ver.ToString & "' order by ver desc",
                                                               the_sql_message, rowscount, sp, False, sp, Nothing,
                                                            "辽宁省", SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, True, True)
            End If

            If rowscount > 0 Then
                ' Each required column of the newest row is checked for DBNull. A null sets the
                ' abnormal-version status, resets pp and leaves before any download starts.
                If IsDBNull(the_dataset_update_files.Tables(0).Rows(0)("ver")) Then
                    MainWindow.state = "版本信息或下载路径异常"
                    pp = 0
                    Exit Sub
                End If
                dst_ver = Double.Parse(the_dataset_update_files.Tables(0).Rows(0)("ver").ToString)
                If IsDBNull(the_dataset_update_files.Tables(0).Rows(0)("UpdateContent")) Then


                    StrUpdateContent = "略"
                Else


                    StrUpdateContent = the_dataset_update_files.Tables(0).Rows(0)("UpdateContent").ToString

                End If
                If IsDBNull(the_dataset_update_files.Tables(0).Rows(0)("ftpuser")) Then
                    MainWindow.state = "版本信息或下载路径异常"
                    pp = 0
                    Exit Sub
                End If
                the_ftp_user = the_dataset_update_files.Tables(0).Rows(0)("ftpuser").ToString
                If IsDBNull(the_dataset_update_files.Tables(0).Rows(0)("ftppass")) Then
                    MainWindow.state = "版本信息或下载路径异常"
                    pp = 0
                    Exit Sub
                End If

                the_ftp_pass = the_dataset_update_files.Tables(0).Rows(0)("ftppass").ToString

                ' Equal or older server versions end with the no-update status. Only a strictly
                ' higher dst_ver continues to the download.
                If src_ver >= dst_ver Then
                    MainWindow.state = "无需更新"
                End If
                If src_ver < dst_ver Then
                    ' Connection falls back in order: IP1, then IP2, then IP3. If the third
                    ' attempt also throws, the exception reaches the outer Catch.
                    Try

                        the_ftp_sdk.FtpWeb(MainWindow.The_IP1, MainWindow.The_Main_File_Path, MainWindow.The_Ftp_User, MainWindow.The_Ftp_Pass)
                    Catch ex As Exception
                        Try

                            the_ftp_sdk.FtpWeb(MainWindow.The_IP2, MainWindow.The_Main_File_Path, MainWindow.The_Ftp_User, MainWindow.The_Ftp_Pass)

                        Catch ex_1 As Exception
                            the_ftp_sdk.FtpWeb(MainWindow.The_IP3, MainWindow.The_Main_File_Path, MainWindow.The_Ftp_User, MainWindow.The_Ftp_Pass)
                        End Try
                    End Try

                    ' A Nothing listing is treated as a stopped FTP service: a warning is shown
                    ' and the method exits with pp at 0.
                    the_ftp_server_file_list = the_ftp_sdk.GetFileList("")


                    If IsNothing(the_ftp_server_file_list) Then
                        MsgBox("远程更新服务器的FTP服务可能停止工作，无法下载更新文件！", MsgBoxStyle.Exclamation, "提 示")
                        MainWindow.state = "异常"
                        pp = 0
                        Exit Sub
                    End If

                    pp = 0
                    If isnative = 0 Then


                        ' This second query overwrites both the dataset and rowscount. The loop
                        ' below therefore runs once per distinct file row across all newer
                        ' versions, not once per version.
                        the_dataset_update_files = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT filename,filepath,name FROM " & MainWindow.The_Update_File_DB_Name & " where ver >'" & src_ver.ToString & "'",
                                                               the_sql_message, rowscount, sp, False, sp, Nothing,
                                                            "辽宁省", SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, True, True)

                        For the_update_file_number = 0 To rowscount - 1
                            ' Each iteration goes to the main path first and only then to the
                            ' row's filepath. This way every row's path is applied from the same
                            ' starting point.
                            the_ftp_sdk.GotoDirectory(MainWindow.The_Main_File_Path, True)
                            If IsDBNull(the_dataset_update_files.Tables(0).Rows(the_update_file_number)("filepath")) Then
                                MainWindow.state = "版本信息或下载路径异常"
                                pp = 0

                                Exit Sub
                            End If
                            the_ftp_sdk.GotoDirectory("/" & the_dataset_update_files.Tables(0).Rows(the_update_file_number)("filepath").ToString, False)
                            ' The file name is checked before download so that the combined path
                            ' stays under UpdateDownLoaded. A null name becomes an empty string,
                            ' and the folder itself fails the check because the root carries a
                            ' trailing separator. In either case the whole update stops.
                            If Not IsInsideFolder(System.AppDomain.CurrentDomain.BaseDirectory + "/UpdateDownLoaded", the_dataset_update_files.Tables(0).Rows(the_update_file_number)("name").ToString) Then
                                MainWindow.state = "版本信息或下载路径异常"
                                pp = 0
                                Exit Sub
                            End If
                            the_ftp_sdk.Download(System.AppDomain.CurrentDomain.BaseDirectory + "/UpdateDownLoaded", the_dataset_update_files.Tables(0).Rows(the_update_file_number)("name").ToString)
                            ' Progress by files done. For example, with 3 rows CInt gives 33, 67
                            ' and then 100.
                            pp = CInt(100 * (the_update_file_number + 1) / rowscount)
                        Next
                    Else


                        the_dataset_update_files = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT filename,filepath,name FROM SoftWareupdate_Ver_N where ver >'" & src_ver.ToString & "'",
                                                              the_sql_message, rowscount, sp, False, sp, Nothing,
                                                           "辽宁省", SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, True, True)

                        For the_update_file_number = 0 To rowscount - 1
                            ' In the native branch every file is fetched under /UpdateFiles_bxfl
                            ' instead of the main file path.
                            the_ftp_sdk.GotoDirectory("/UpdateFiles_bxfl", True)
                            If IsDBNull(the_dataset_update_files.Tables(0).Rows(the_update_file_number)("filepath")) Then
                                MainWindow.state = "版本信息或下载路径异常"
                                pp = 0
                                Exit Sub
                            End If
                            the_ftp_sdk.GotoDirectory("/" & the_dataset_update_files.Tables(0).Rows(the_update_file_number)("filepath").ToString, False)

                            ' The native branch also rejects a null name explicitly before the
                            ' folder check.
                            If IsDBNull(the_dataset_update_files.Tables(0).Rows(the_update_file_number)("name")) Then
                                MainWindow.state = "版本信息或下载路径异常"
                                pp = 0
                                Exit Sub
                            End If
                            If Not IsInsideFolder(System.AppDomain.CurrentDomain.BaseDirectory + "/UpdateDownLoaded", the_dataset_update_files.Tables(0).Rows(the_update_file_number)("name").ToString) Then
                                MainWindow.state = "版本信息或下载路径异常"
                                pp = 0
                                Exit Sub
                            End If
                            the_ftp_sdk.Download(System.AppDomain.CurrentDomain.BaseDirectory + "/UpdateDownLoaded", the_dataset_update_files.Tables(0).Rows(the_update_file_number)("name").ToString)
                            pp = CInt(100 * (the_update_file_number + 1) / rowscount)
                        Next
                    End If

                    Dim key As Microsoft.Win32.RegistryKey = _
                        Microsoft.Win32.Registry.CurrentUser

                    Dim unitname As String = "未知"
                    ' Falls back to "未知" when the registry value is absent. The value is used only
                    ' for the native record insert.
                    If Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData", "UnitName", 0) = Nothing Then
                        unitname = "未知"
                    Else
                        unitname = Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData", "UnitName", 0)
                    End If

                    Dim myIPHostEntry As New System.Net.IPHostEntry
                    ' The host name and the machine identifier go into the update record, together
                    ' with dst_ver and the current time formatted to the second.
                    myIPHostEntry = System.Net.Dns.GetHostByName(System.Net.Dns.GetHostName)
                    If isnative = 0 Then
                        ' Single quotes in the unit name are doubled, so the name can sit inside a
                        ' quoted SQL literal.
                        the_svc.EXE_SQL_CAL("", "insert into SoftWareupdate_Record (UniteName,UniteCode,ComputerName,ComputeCode,Ver,UpdateTime) VALUES ('" & Replace(MainWindow.The_Unit_Name, "'", "''") & "','','" & myIPHostEntry.HostName.ToString & "','" & System.Runtime.InteropServices.Marshal.PtrToStringAnsi(ReturnID).ToUpper & "','" & dst_ver.ToString & "','" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "')", the_sql_message, rowscount, sp, False, sp, Nothing,
                                                             "辽宁省", SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, True, True)
                    Else
                        the_svc.EXE_SQL_CAL("", "insert into SoftWareupdate_Record_N (UniteName,UniteCode,ComputerName,ComputeCode,Ver,UpdateTime) VALUES ('" & Replace(unitname, "'", "''") & "','','" & myIPHostEntry.HostName.ToString & "','" & System.Runtime.InteropServices.Marshal.PtrToStringAnsi(ReturnID).ToUpper & "','" & dst_ver.ToString & "','" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "')", the_sql_message, rowscount, sp, False, sp, Nothing,
                                                            "辽宁省", SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, True, True)
                    End If

                    ' DoSome runs on the worker thread, so the main window's visibility is changed
                    ' through its dispatcher.
                    the_main_window.Dispatcher.Invoke(Sub()
                                                          the_main_window.Visibility = Visibility.Visible
                                                      End Sub)
                    ' After the real download, pp rises in one-second stages. Each stage adds a
                    ' random whole number from 0 to 16, so after nine stages pp is between 0 and
                    ' 144.
                    Randomize()
                    steps(1) = CInt(Int(Rnd() * 17))
                    pp = steps(1)
                    Thread.Sleep(1000)
                    Randomize()
                    steps(2) = CInt(Int(Rnd() * 17))
                    pp = steps(1) + steps(2)
                    Thread.Sleep(1000)
                    Randomize()
                    steps(3) = CInt(Int(Rnd() * 17))
                    pp = steps(1) + steps(2) + steps(3)
                    Thread.Sleep(1000)
                    Randomize()
                    steps(4) = CInt(Int(Rnd() * 17))
                    pp = steps(1) + steps(2) + steps(3) + steps(4)
                    Thread.Sleep(1000)
                    Randomize()

                    steps(5) = CInt(Int(Rnd() * 17))
                    pp = steps(1) + steps(2) + steps(3) + steps(4) + steps(5)
                    Thread.Sleep(1000)
                    Randomize()
                    steps(6) = CInt(Int(Rnd() * 17))
                    pp = steps(1) + steps(2) + steps(3) + steps(4) + steps(5) + steps(6)
                    Thread.Sleep(1000)
                    Randomize()
                    steps(7) = CInt(Int(Rnd() * 17))
                    pp = steps(1) + steps(2) + steps(3) + steps(4) + steps(5) + steps(6) + steps(7)
                    Thread.Sleep(1000)
                    Randomize()
                    steps(8) = CInt(Int(Rnd() * 17))
                    pp = steps(1) + steps(2) + steps(3) + steps(4) + steps(5) + steps(6) + steps(7) + steps(8)
                    Thread.Sleep(1000)
                    Randomize()
                    steps(9) = CInt(Int(Rnd() * 17))
                    pp = steps(1) + steps(2) + steps(3) + steps(4) + steps(5) + steps(6) + steps(7) + steps(8) + steps(9)
                    Thread.Sleep(1000)
                    Randomize()
                    steps(10) = steps(1) + steps(2) + steps(3) + steps(4) + steps(5) + steps(6) + steps(7) + steps(8) + steps(9) + steps(10) - steps(1) - steps(2) - steps(3) - steps(4) - steps(5) - steps(6) - steps(7) - steps(8) - steps(9) - 1
                    pp = steps(10)
                    Thread.Sleep(1000)
                    ' The completed status is written only after all staged progress steps have
                    ' run.
                    MainWindow.state = "下载完成"
                End If
            Else
                MainWindow.state = "无需更新"

            End If
        Catch ex As Exception
            ' Every exception in the update, including file, parse, database and FTP errors, is
            ' reported with this same status. The message box shows the exception text.
            MainWindow.state = "无网络连接"
            MsgBox("在类Class_Progress_Update中的DoSome()出现错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try

    End Sub

    ''' <summary>
    ''' Reports whether folder combined with name resolves inside folder. Both paths are made
    ''' absolute, and the root gets exactly one trailing separator. This way a sibling such as
    ''' UpdateDownLoadedX does not match, and a name like ..\a.exe resolves outside and returns
    ''' False.
    ''' </summary>
    Private Shared Function IsInsideFolder(ByVal folder As String, ByVal name As String) As Boolean
        Try
            Dim root As String = Path.GetFullPath(folder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
            Dim target As String = Path.GetFullPath(Path.Combine(folder, name))
            Return target.StartsWith(root, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
