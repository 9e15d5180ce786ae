Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.OleDb
Imports System.IO
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Threading
Imports System.Windows.Media.Imaging
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml
Imports Microsoft.Win32
Imports System.Timers
Imports System.Printing
Imports System.Windows.Media.Animation
Imports System.Windows.Media


Imports System.Management
Imports System.ComponentModel.Design
Imports System.Windows.Ink
Imports System.Drawing.Imaging
Public Class Window_Login_select1


    Private UserBList As System.Windows.Data.BindingListCollectionView
    Dim ConvertGuid As Guid = New Guid()
    Dim Password_Input As String
    Dim isaddoredit As String
    ''' <summary>
    ''' Passed to both `EXE_SQL_CAL` calls in `Window_Loaded` along with `txtMsg` and
    ''' `txtAffectRows`, so all three are shared by those queries.
    ''' </summary>
    Dim sp As Boolean = True
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0

    ''' <summary>
    ''' The one service client used for both startup queries: the operator list and the unit's basic
    ''' information.
    ''' </summary>
    Dim the_svc As New SVC.Service1

    Dim basicinfo_Basic As DataSet
    Dim Msg As String
    Dim dt As DataTable = Nothing
    Dim Limits_User_Basic As DataSet
    Dim ZC As RegistryKey = Registry.CurrentUser
    ''' <summary>
    ''' A full registry path, including the hive name, as `Registry.GetValue` expects; it is read
    ''' only when the Province value exists.
    ''' </summary>
    Dim Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"
    Dim Province_Str As String
    Dim Read_The_Net_Type As String
    ''' <summary>
    ''' Shared, so other windows can reach the main window opened by `b_all1` through the class
    ''' name, after this window has closed.
    ''' </summary>
    Public Shared windows_main As Window
    ''' <summary>
    ''' Set to True only by `b_all1` and `b_all2` before they close this window, so the `Closing`
    ''' handler does not reopen the selection window.
    ''' </summary>
    Dim next_window_opened As Boolean = False
    ''' <summary>
    ''' Runs the startup checks in a fixed order: helper executable update, required files,
    ''' resources, registration, database connection, operator list, then unit information. Most
    ''' failures stop the process with `End`; the window stays hidden until every check has passed.
    ''' </summary>
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        StyleValue = Me
        ZT_Style(StyleValue)
        CreateWindowTitleBar1(Me, Grid1, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "全国防雷业务信息化管理平台", Nothing, "0")
        Me.Hide()


        ' `Registry.GetValue` returns the default 0 for a value name that is missing, so
        ' Read_The_Net_Type can be 0 even when Province exists.
        If SYS_IsRegister.IsRegistryExist(Registry_D, "Province") Then
            Province_Str = Registry.GetValue(Registry_D, "Province", 0)
            Read_The_Net_Type = Registry.GetValue(Registry_D, "Read_The_Net_Type", 0)
        End If

        ' `File.Move` throws if `BrameTix.exe` already exists in the base directory or is locked.
        ' The catch then stops every running `BrameTix` process, deletes the old file and moves
        ' the new one in.
        Try
            If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "\" & "UpdateDownLoaded\BrameTix.exe") Then
                File.Move(AppDomain.CurrentDomain.BaseDirectory & "\" & "UpdateDownLoaded\BrameTix.exe", AppDomain.CurrentDomain.BaseDirectory & "\" & "BrameTix.exe")
            End If
        Catch ex As Exception
            Try
                Dim myprocess As Process
                Dim allprocesses() As Process
                allprocesses = Process.GetProcessesByName("BrameTix")
                ' `WaitForExit` after `Kill` lets each process finish exiting before the file is
                ' deleted. Without it, the delete can fail on a file that is still in use.
                For Each myprocess In allprocesses
                    myprocess.Kill()
                    myprocess.WaitForExit()
                Next
                ' If this delete or the following move fails, the inner catch shows the reason and
                ' ends the application.
                File.Delete(AppDomain.CurrentDomain.BaseDirectory & "\" & "BrameTix.exe")
                File.Move(AppDomain.CurrentDomain.BaseDirectory & "\" & "UpdateDownLoaded\BrameTix.exe", AppDomain.CurrentDomain.BaseDirectory & "\" & "BrameTix.exe")
            Catch exx As Exception
                MsgBox("Window_Loaded中在更新BrameTix时出现错误！" + vbCr + "原因：" + exx.Message, MsgBoxStyle.Exclamation, "提示")
                End
            End Try
        End Try
        ' These relative paths resolve against the current working directory, while `ver.txt`
        ' below is written with `BaseDirectory`. The two only match when the program starts from
        ' its own folder.
        If File.Exists("database\SystemDB.mdb") = False Then
            MsgBox("配置文件SystemDB.mdb 丢失，无法继续运行！", MsgBoxStyle.Exclamation, "错误")
            End
        End If
        If File.Exists("database\LocalCacheDB.sdf") = False Then
            MsgBox("本地缓存数据库LocalCacheDB.sdf 丢失，无法继续运行！", MsgBoxStyle.Exclamation, "错误")
            End
        End If

        If File.Exists("sqlscript.dll") = False Then
            MsgBox("sqlscript.dll 文件丢失，无法继续运行！", MsgBoxStyle.Exclamation, "错误")
            End
        End If
        If File.Exists("ReadMachineCode.dll") = False Then
            MsgBox("ReadMachineCode.dll 文件丢失，无法继续运行！", MsgBoxStyle.Exclamation, "错误")
            End
        End If
        If File.Exists("ftp.dll") = False Then
            MsgBox("ftp.dll 文件丢失，无法继续运行！", MsgBoxStyle.Exclamation, "错误")
            End
        End If

        ' The file is recreated holding "1.10", which is later parsed as the version number shown
        ' on screen.
        If File.Exists("ver.txt") = False Then
            Try
                MsgBox("ver.txt 文件丢失，试图创建该文件！", MsgBoxStyle.Exclamation, "错误")
                Dim ver_file As New System.IO.StreamWriter(AppDomain.CurrentDomain.BaseDirectory & "/" & "ver.txt")
                ver_file.Write("1.10", False)
                ver_file.Close()
            Catch ex As Exception
                MsgBox("Create ver.txt时失败，业务平台程序所在文件夹没有访问权限，请更改权限后重试！", MsgBoxStyle.Exclamation, "提示")
                End
            End Try
        End If

        If File.Exists("sync_set.txt") = False Then
            Try
                Dim mysyncfile As New FileInfo("sync_set.txt")
                ' `Create` returns an open stream; closing it at once leaves an empty file that is
                ' not held open.
                mysyncfile.Create().Close()
            Catch ex As Exception
                MsgBox("Create Sync_set.txt时失败，业务平台程序所在文件夹没有访问权限，请更改权限后重试！", MsgBoxStyle.Exclamation, "提示")
                End
            End Try
        End If
        ' Failures while loading images and the icon only show a message; startup continues.
        Try

            Dim p As New ImageBrush
            p.Stretch = Stretch.UniformToFill
            p.ImageSource = returnbitmap("Images/背景/pic3667.dat")

            Image1.Source = returnbitmap("Ico/标识.dat")

            Me.Icon = New BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory & "/" & "Ico/rsd.ico", UriKind.Absolute))

        Catch ex As Exception
            MsgBox("加载系统资源时出现错误！" + vbCr + "原因：" + ex.Message, MsgBoxStyle.Exclamation, "提示")
        End Try

        Dim regMsg As String = Nothing
        ' `IsRegister` returns a status string. "Fail", "False" and "RunOver" show the
        ' registration dialog and then end; "TimeError" ends without a dialog; any other value
        ' lets startup continue.
        Dim Registry_R As String = SYS_IsRegister.IsRegister(regMsg)


        If Registry_R = "Fail" Then
            MsgBox("该防雷业务综合管理平台授权注册信息无效，请申请授权注册！", MsgBoxStyle.Exclamation, "提 示")
            Dim window_temp2 As New Window_Register()
            window_temp2.ShowDialog()
            End
        ElseIf Registry_R = "False" Then
            MsgBox("该防雷业务综合管理平台没有进行授权注册，请申请授权注册！", MsgBoxStyle.Exclamation, "提 示")
            Dim window_temp As New Window_Register()
            window_temp.ShowDialog()
            End
        ElseIf Registry_R = "RunOver" Then
            MsgBox("授权期限已到，请重新申请授权注册！", MsgBoxStyle.Exclamation, "提 示")
            Dim window_temp As New Window_Register()
            window_temp.ShowDialog()
            End
        ElseIf Registry_R = "TimeError" Then
            MsgBox("可能是人为修改了系统时间导致当前系统时间不正确，平台无法启动！", MsgBoxStyle.Exclamation, "提 示")
            End
        End If

        ' Every exit path below stops this progress display and sets it to Nothing before showing
        ' a message box, so the progress display is not left open.
        Dim Progress1 As New Class_Progress("进度", "正在启动防雷业务平台...", "30")
        Try
            Progress1.Start()
            Me.Hide()
            Me.Cursor = Cursors.Wait
            ' Keeps a copy of `AuthorizeMode` before `DatabaseConnection` is called with it.
            AuthorizeMode_Save = AuthorizeMode

            ' Three checks run in order: connection setup, server reachable, database reachable.
            ' Each failure opens the database settings window and closes this one. Because
            ' next_window_opened is still False, the `Closing` handler also opens the selection
            ' window.
            If DatabaseConnection(AuthorizeMode) = False Then
                Progress1.Sstop()
                Progress1 = Nothing
                MsgBox("SQL 数据库服务器不可用，请检查服务器名称或地址是否正确！", MsgBoxStyle.Exclamation, SoftWare_Name)
                Dim dbset As New Window_System_DBSet
                dbset.Show()
                Me.Close()
                Exit Sub

            End If

            Dim Class_DB_ISConnectV As New Class_DB_ISConnect(ConntionString_SQL)
            If Class_DB_ISConnectV.ISServerConnect() = False Then
                Progress1.Sstop()
                Progress1 = Nothing
                MsgBox("SQL 数据库服务器不可用，请检查服务器名称或地址是否正确！", MsgBoxStyle.Exclamation, SoftWare_Name)
                Dim dbset As New Window_System_DBSet
                dbset.Show()
                Me.Close()
                Exit Sub
            End If

            If Class_DB_ISConnectV.IsDBConnect() = False Then
                Progress1.Sstop()
                Progress1 = Nothing
                MsgBox("SQL 数据库无法连接，请检查数据库是否存在或数据库名称、用户名、密码是否正确！", MsgBoxStyle.Exclamation, SoftWare_Name)
                Dim dbset As New Window_System_DBSet
                dbset.Show()
                Me.Close()
                Exit Sub
            End If


            TextBlock_Title.Text = SoftWare_Name
            TextBlock_Title1.Text = SoftWare_Name_EN
            TextBlock_hostunit.Text = HostUnit
            TextBlock_Version.Text = SoftWare_Version

            ' The first line is parsed with the invariant culture, so "1.10" reads as 1.1 on any
            ' locale. An empty file gives 0. For example, "1.10" under mode "B2" shows the version
            ' number as 1.1 behind the city-terminal prefix.
            Dim verdoc As New StreamReader(AppDomain.CurrentDomain.BaseDirectory & "/" & "ver.txt")
            Dim str_ver As Double = 0.0
            If verdoc.EndOfStream = False Then
                str_ver = Double.Parse(verdoc.ReadLine(), System.Globalization.CultureInfo.InvariantCulture)
            Else
                str_ver = 0.0
            End If
            verdoc.Close()

            ' Any mode other than these four keeps the `SoftWare_Version` text set just above.
            Select Case AuthorizeMode
                Case "A1"
                    TextBlock_Version.Text = "V" & str_ver.ToString() & " Build 20150115"
                Case "B2"
                    TextBlock_Version.Text = "市局管理终端 V" & str_ver.ToString() & " Build 20150115"
                Case "C3"
                    TextBlock_Version.Text = "省局管理终端 V" & str_ver.ToString() & " Build 20150115"
                Case "D4"
                    TextBlock_Version.Text = "国家局管理终端 V" & str_ver.ToString() & " Build 20150115"

            End Select

            SoftWare_Version1 = TextBlock_Version.Text


            ' Single quotes are doubled so a unit name containing an apostrophe stays inside its
            ' SQL literal. `LIKE '%%'` matches every non-null name, so the filter is effectively
            ' unit and code only.
            Limits_User_Basic = the_svc.EXE_SQL_CAL("", "SELECT * FROM Limits_User WHERE  Unit LIKE '%" + Replace(DetectionUnit_Name, "'", "''") + "%' AND Name LIKE '%%' AND DetectionUnit_Code = '" + Replace(DetectionUnit_OrganizationCode, "'", "''") + "' ORDER BY id", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, MainModule.sp1, True)

            ' With no operators, there is no one to log in as. The permissions window opens
            ' modally so an administrator can be added, and the program then ends.
            If Limits_User_Basic.Tables(0).Rows.Count = 0 Then
                Progress1.Sstop()
                Progress1 = Nothing
                MsgBox("目前没有属于：" + DetectionUnit + " 的操作员，请添加操作员，并设置为系统管理员权限！", MsgBoxStyle.Information, SoftWare_Name)
                Dim dbnewuser As New Window_System_Limits
                dbnewuser.ShowDialog()
                End
            End If
            Me.Focus()

            ' The two conditions are joined by OR, so a row matching either the name or the code
            ' qualifies, and only the first row is read.
            basicinfo_Basic = the_svc.EXE_SQL_CAL("", "SELECT * FROM BasicInfo_Units WHERE DetectionUnit LIKE '%" + Replace(DetectionUnit_Name, "'", "''") + "%' OR DetectionUnit_Code LIKE '%" + Replace(DetectionUnit_OrganizationCode, "'", "''") + "%'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province_Str, DetectionUnit, DetectionUnit_Code, True, True)

            Try
                ' If the query returns no rows, `Rows(0)` throws and the catch below reports it.
                ' Login still proceeds with these global values unchanged.
                If Not IsDBNull(basicinfo_Basic.Tables(0).Rows(0).Item("province")) Then
                    Province = basicinfo_Basic.Tables(0).Rows(0).Item("province")
                End If
                If Not IsDBNull(basicinfo_Basic.Tables(0).Rows(0).Item("city")) Then
                    City = basicinfo_Basic.Tables(0).Rows(0).Item("city")
                End If
                If Not IsDBNull(basicinfo_Basic.Tables(0).Rows(0).Item("sj_unit")) Then
                    sj_unit = basicinfo_Basic.Tables(0).Rows(0).Item("sj_unit")
                End If
                If Not IsDBNull(basicinfo_Basic.Tables(0).Rows(0).Item("zg_unit")) Then
                    zg_unit = basicinfo_Basic.Tables(0).Rows(0).Item("zg_unit")
                End If
                If Not IsDBNull(basicinfo_Basic.Tables(0).Rows(0).Item("unitaddress")) Then
                    unit_address = basicinfo_Basic.Tables(0).Rows(0).Item("unitaddress")
                End If
                If Not IsDBNull(basicinfo_Basic.Tables(0).Rows(0).Item("tel")) Then
                    unit_tel = basicinfo_Basic.Tables(0).Rows(0).Item("tel")
                End If
                If Not IsDBNull(basicinfo_Basic.Tables(0).Rows(0).Item("e_mail")) Then
                    unit_email = basicinfo_Basic.Tables(0).Rows(0).Item("e_mail")
                End If
                ' District_Tag is the only field reset to an empty string on NULL; the other
                ' fields keep whatever value they held before.
                If Not IsDBNull(basicinfo_Basic.Tables(0).Rows(0).Item("District_Tag")) Then
                    district_Tag = basicinfo_Basic.Tables(0).Rows(0).Item("District_Tag")
                Else
                    district_Tag = ""
                End If

            Catch ex As Exception
                MsgBox("在提取单位信息时出现错误，登录后请重新设置或修改单位信息！" + vbCr + "错误原因及代码：" + ex.Message, MsgBoxStyle.Information, "提示")
            End Try


            Me.Cursor = Cursors.Arrow
            Me.Show()
            Progress1.Sstop()
            Progress1 = Nothing
            Dim myBrush As New SolidColorBrush()
            Dim myColorAnimation As ColorAnimation

            ' The title colour fades between light grey and white. The 3-second duration given to
            ' the constructor is replaced by 2.7 seconds, so with `AutoReverse` each full
            ' grey-white-grey cycle takes 5.4 seconds.
            Dim c1 = Color.FromRgb(229, 229, 229)
            Dim c2 = Color.FromRgb(255, 255, 255)
            myColorAnimation = New ColorAnimation(c1, c2, New System.Windows.Duration(New TimeSpan(0, 0, 3)))
            myColorAnimation.Duration = New Duration(TimeSpan.FromSeconds(2.7))
            ' 重复
            myColorAnimation.RepeatBehavior = RepeatBehavior.Forever
            ' 来回动画
            myColorAnimation.AutoReverse = True
            ' 应用动画
            myBrush.BeginAnimation(SolidColorBrush.ColorProperty, myColorAnimation)
            ' Both titles share one animated brush, so they pulse in step.
            TextBlock_Title.Foreground = myBrush
            TextBlock_Title1.Foreground = myBrush

        Catch ex As Exception
            ' Any exception in the connection and query block lands here, including a failed query
            ' or a missing `Tables(0)`.
            Progress1.Sstop()
            Progress1 = Nothing
            Me.Cursor = Cursors.Arrow

            MsgBox("无法连接SQL数据库，请检查服务器是否运行正常并正确设置SQL数据库名称、用户名及密码！" + vbCr + vbCr + "错误原因及代码：" + ex.Message, MsgBoxStyle.Information, SoftWare_Name)
            Dim dbset As New Window_System_DBSet
            dbset.Show()
            Me.Close()
            End
        End Try

    End Sub

    ''' <summary>
    ''' Unless a main window has been opened, closing this window for any reason returns the user to
    ''' `Window_Login_select`. This covers the close button and the failed database checks.
    ''' </summary>
    Private Sub Window_Login_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        If next_window_opened Then Return
        Dim T_Window As New Window_Login_select()
        T_Window.Show()
    End Sub
    ''' <summary>
    ''' Makes sure `set.xml` has a `MemoryRecord` root with at least node_num children. A missing
    ''' file, an unreadable file or too few children makes it rewrite the file with default values,
    ''' discarding any saved ones. The defaults are nine elements, so any node_num above 9 causes a
    ''' rewrite on every call.
    ''' </summary>
    Public Sub SUB_UpdateXML(ByVal node_num As Integer)
        Dim fi As New FileInfo("set.xml")
        Dim fs As FileStream
        Dim tw As XmlTextWriter
        Try
            If fi.Exists = True Then
                Dim xmlDoc As New XmlDocument()
                xmlDoc.Load("set.xml")

                ' `SelectSingleNode` returns Nothing when the root is absent. Reading `ChildNodes`
                ' then throws, which sends control to the catch that rebuilds the file.
                Dim comment As XmlNodeList = xmlDoc.SelectSingleNode("MemoryRecord").ChildNodes

                ' Example: with node_num 9, a file holding 8 children is rebuilt, while one with 9
                ' or more is left untouched.
                If comment.Count < node_num Then

                    ' The file is deleted and recreated empty before the writer opens it by name,
                    ' so no part of the old content survives.
                    fi = New FileInfo("set.xml")
                    fi.Delete()
                    fs = fi.Create()
                    fs.Close()
                    tw = New XmlTextWriter("set.xml", System.Text.Encoding.UTF8)
                    tw.Formatting = Formatting.Indented
                    tw.WriteStartDocument()
                    tw.WriteStartElement("MemoryRecord")

                    tw.WriteElementString("loginname", "请选择操作员")
                    tw.WriteElementString("loginpasswordB", "FALSE")
                    tw.WriteElementString("loginpassword", "")
                    tw.WriteElementString("flowname", "请选择")
                    tw.WriteElementString("Scannername", "捷易拍（5002）")

                    tw.WriteElementString("FLDQJC_Find", "1")
                    tw.WriteElementString("FLYSJC_Find", "1")
                    tw.WriteElementString("FLSJSH_Find", "1")

                    tw.WriteElementString("Theme", "0")
                    tw.WriteEndElement()

                    tw.Close()

                End If

            Else
                fs = fi.Create()
                fs.Close()
                tw = New XmlTextWriter("set.xml", System.Text.Encoding.UTF8)
                tw.Formatting = Formatting.Indented
                tw.WriteStartDocument()
                tw.WriteStartElement("MemoryRecord")
                tw.WriteElementString("loginname", "请选择操作员")
                tw.WriteElementString("loginpasswordB", "FALSE")
                tw.WriteElementString("loginpassword", "")
                tw.WriteElementString("flowname", "请选择")
                tw.WriteElementString("Scannername", "捷易拍（5002）")
                tw.WriteElementString("FLDQJC_Find", "1")
                tw.WriteElementString("FLYSJC_Find", "1")
                tw.WriteElementString("FLSJSH_Find", "1")
                tw.WriteElementString("Theme", "0")
                tw.WriteEndElement()
                tw.Close()

            End If

        Catch ex As Exception
            ' Last attempt to rebuild the file from scratch. If this fails too, there is no usable
            ' settings file and the application ends.
            Try
                fi.Delete()
                fs = fi.Create()
                fs.Close()
                tw = New XmlTextWriter("set.xml", System.Text.Encoding.UTF8)
                tw.Formatting = Formatting.Indented
                tw.WriteStartDocument()
                tw.WriteStartElement("MemoryRecord")
                tw.WriteElementString("loginname", "请选择操作员")
                tw.WriteElementString("loginpasswordB", "FALSE")
                tw.WriteElementString("loginpassword", "")
                tw.WriteElementString("flowname", "请选择")
                tw.WriteElementString("Scannername", "捷易拍（5002）")
                tw.WriteElementString("FLDQJC_Find", "1")
                tw.WriteElementString("FLYSJC_Find", "1")
                tw.WriteElementString("FLSJSH_Find", "1")
                tw.WriteElementString("Theme", "0")
                tw.WriteEndElement()
                tw.Close()
            Catch exx As Exception
                MsgBox("Set.xml 文件没有访问权限！", MsgBoxStyle.Exclamation, "提示")
                End
            End Try

        End Try

    End Sub

    ''' <summary>
    ''' Sets the global unit name and code before creating the main window, which is built after
    ''' these values are assigned.
    ''' </summary>
    Public Sub b_all1()
        DetectionUnit = "示例总部"
        DetectionUnit_Code = "110000"
        ' Stored in the shared field so it stays reachable after this window closes.
        windows_main = New Window_Main_China1()

        windows_main.Style = Me.FindResource("NoResize_Window")
        windows_main.Show()
        ' The flag must be set before `Close`, because `Close` raises the `Closing` handler at
        ' once.
        next_window_opened = True
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens the main selection window with the non-resizable style and leaves the unit globals as
    ''' startup set them.
    ''' </summary>
    Public Sub b_all2()

        Dim window_main1 As New Window_Main_Select()
        window_main1.Style = Me.FindResource("NoResize_Window")
        window_main1.Show()
        next_window_opened = True
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        ' Since next_window_opened is still False here, the `Closing` handler brings back the
        ' selection window.
        Me.Close()
    End Sub
End Class
