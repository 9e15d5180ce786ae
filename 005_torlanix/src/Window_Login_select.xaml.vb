' Starts the application from its login window and then routes to the next window. On load it
' hides itself, replaces the updated BrameTix.exe, and checks the required local files. It then
' checks registration, connects to the SQL database, and loads the operator list and unit details
' into shared globals before showing itself with an animated title. Any fatal check shows a
' message and ends the process with End, sometimes after opening a registration, limits or
' database-settings window first. SUB_UpdateXML rebuilds set.xml with default values whenever it
' is missing, unreadable or has fewer child nodes than the caller requires.
Imports System.Text
Imports System.Security.Cryptography
Imports torlanix.SVC
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Management
Imports System.Printing
Imports System.IO
Imports C1.WPF.DataGrid
Imports System.Windows
Imports System.Security.Cryptography.SHA256
Imports System.Net.Mail
Imports C1.WPF
Imports C1.WPF.FlexGrid
Imports System.ComponentModel
Imports System.Xml
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Imports System.Windows.Media.Imaging


''' <summary>
''' Window_Login_select.xaml 的交互逻辑
''' </summary>
Public Class Window_Login_select

    Dim ConvertGuid As Guid = New Guid
    Private Password_Input As String
    ''' <summary>
    ''' Holds the window opened by b_all1, so other code can reach it after this login window
    ''' closes.
    ''' </summary>
    Public Shared windows_main As Window
    Dim isaddoredit As String
    Dim sp As Boolean = True
    ''' <summary>
    ''' txtMsg, txtAffectRows and sp are passed to every the_svc.EXE_SQL_CAL call in this window.
    ''' </summary>
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Dim the_svc As Service1 = New Service1

    Private basicinfo_Basic As DataSet
    Private Limits_User_Basic As DataSet
    Dim Msg As String
    Dim dt As System.Data.DataTable = Nothing
    Dim ZC As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
    ''' <summary>
    ''' Written as a full key path that includes the hive, which is the form
    ''' Microsoft.Win32.Registry.GetValue expects.
    ''' </summary>
    Dim Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"
    Private Province_Str As String
    Private Read_The_Net_Type As String

    ''' <summary>
    ''' Runs every startup check in a fixed order: updater file, required files, registration,
    ''' database, operators, then unit info. The window stays hidden until the end, and each fatal
    ''' branch either calls End or closes the window and exits.
    ''' </summary>
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        StyleValue = Me
        Call ZT_Style(StyleValue)

        '定义窗体的标题，参数：（窗体，标题，标题图片，是否头部（0-头部，1-窗体）,柱体颜色，窗体大小模式 ）
        CreateWindowTitleBar1(Me, Grid1, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "全国防雷业务信息化管理平台", Nothing, "0")

        Me.Hide()
        If IsRegistryExist(Registry_D, "Province") = True Then
            ' If the value name is absent, GetValue returns the default 0, which the String field
            ' stores as "0".
            Province_Str = Microsoft.Win32.Registry.GetValue(Registry_D, "Province", 0)
            Read_The_Net_Type = Microsoft.Win32.Registry.GetValue(Registry_D, "Read_The_Net_Type", 0)
        End If
        Try
            '更新BrameTix.exe
            If System.IO.File.Exists(AppDomain.CurrentDomain.BaseDirectory + "\UpdateDownLoaded\BrameTix.exe") Then
                ' File.Move throws when the destination already exists, so replacing an existing
                ' BrameTix.exe always goes through the Catch branch below.
                System.IO.File.Move(AppDomain.CurrentDomain.BaseDirectory + "\UpdateDownLoaded\BrameTix.exe", AppDomain.CurrentDomain.BaseDirectory + "\BrameTix.exe")
            End If

        Catch ex As Exception
            Try
                ' Kills every running BrameTix process so the old executable is no longer locked,
                ' then deletes it and moves the new copy in.
                For Each proc As Process In Process.GetProcessesByName("BrameTix")
                    proc.Kill()
                    proc.WaitForExit() '直到被完全杀掉再继续
                Next
                System.IO.File.Delete(AppDomain.CurrentDomain.BaseDirectory + "\BrameTix.exe")
                System.IO.File.Move(AppDomain.CurrentDomain.BaseDirectory + "\UpdateDownLoaded\BrameTix.exe", AppDomain.CurrentDomain.BaseDirectory + "\BrameTix.exe")
            Catch ex1 As Exception
                ' If even the forced replacement fails, the process ends here before any other
                ' check runs.
                MsgBox("Window_Loaded中在更新BrameTix时出现错误！" & vbCr & "原因：" & ex1.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "提示")
                End
            End Try
        End Try


        ' These paths are relative, so they resolve against the process's current directory, not
        ' AppDomain.CurrentDomain.BaseDirectory as the BrameTix paths do.
        If System.IO.File.Exists("database\SystemDB.mdb") = False Then
            MsgBox("配置文件SystemDB.mdb 丢失，无法继续运行！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "错误")
            End
        End If

        If System.IO.File.Exists("database\LocalCacheDB.sdf") = False Then
            MsgBox("本地缓存数据库LocalCacheDB.sdf 丢失，无法继续运行！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "错误")
            End
        End If

        If System.IO.File.Exists("sqlscript.dll") = False Then
            MsgBox("sqlscript.dll 文件丢失，无法继续运行！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "错误")
            End
        End If

        If System.IO.File.Exists("ReadMachineCode.dll") = False Then
            MsgBox("ReadMachineCode.dll 文件丢失，无法继续运行！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "错误")
            End
        End If

        If System.IO.File.Exists("ftp.dll") = False Then
            MsgBox("ftp.dll 文件丢失，无法继续运行！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "错误")
            End
        End If

        If System.IO.File.Exists("ver.txt") = False Then
            Try
                MsgBox("ver.txt 文件丢失，试图创建该文件！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "错误")

                ' The file holds only the version number and no newline. It is read back below
                ' with Double.Parse in the invariant culture, so its text is a dot-formatted number.
                Dim sw1 As StreamWriter = New StreamWriter((System.AppDomain.CurrentDomain.BaseDirectory + "/ver.txt"))
                'Write a line of text  
                sw1.Write("1.10", False)
                'Close the file  
                sw1.Close()
            Catch ex As Exception
                MsgBox("Create ver.txt时失败，业务平台程序所在文件夹没有访问权限，请更改权限后重试！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "提示")
                End
            End Try
        End If

        If System.IO.File.Exists("sync_set.txt") = False Then
            Try
                '创建文本文件
                Dim fso As New FileInfo("sync_set.txt")
                ' Create returns an open FileStream; closing it at once leaves an empty file that
                ' is not locked.
                fso.Create().Close()

            Catch ex As Exception
                MsgBox("Create Sync_set.txt时失败，业务平台程序所在文件夹没有访问权限，请更改权限后重试！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "提示")
                End
            End Try
        End If

        Dim p As Class_Progress

        Try

            Dim imageBrush As ImageBrush = New ImageBrush()
            imageBrush.Stretch = Stretch.UniformToFill
            ' The brush is built but is not assigned to any element in this method.
            imageBrush.ImageSource = bitmap_test.returnbitmap("Images/背景/pic3667.dat")

            Me.Image1.Source = bitmap_test.returnbitmap("Ico/标识.dat")
            Me.Icon = New BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory + "/Ico/rsd.ico", UriKind.Absolute))

        Catch ex As Exception
            MsgBox("加载系统资源时出现错误！" & vbCr & "原因：" & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "提示")
        End Try

        Dim reg_eistMsg As String = Nothing

        ' The returned status decides the branch below; "Fail", "False" and "RunOver" open the
        ' registration dialog and then end, "TimeError" ends at once, and any other value lets
        ' startup continue.
        Dim reg_eist As String = IsRegister(reg_eistMsg)

        '检查注册文件
        If reg_eist = "Fail" Then
            MsgBox("该防雷业务综合管理平台授权注册信息无效，请申请授权注册！", MsgBoxStyle.Exclamation, "提 示")
            Dim win_reg As New Window_Register
            win_reg.ShowDialog()

            End

            '确认授权终止的代码，授权注册文件不存在
        ElseIf reg_eist = "False" Then
            MsgBox("该防雷业务综合管理平台没有进行授权注册，请申请授权注册！", MsgBoxStyle.Exclamation, "提 示")
            Dim win_reg As New Window_Register
            win_reg.ShowDialog()

            End

        ElseIf reg_eist = "RunOver" Then
            MsgBox("授权期限已到，请重新申请授权注册！", MsgBoxStyle.Exclamation, "提 示")
            Dim win_reg As New Window_Register
            win_reg.ShowDialog()

            End

        ElseIf reg_eist = "TimeError" Then
            MsgBox("可能是人为修改了系统时间导致当前系统时间不正确，平台无法启动！", MsgBoxStyle.Exclamation, "提 示")

            End

        End If

        p = New Class_Progress("进度", "正在启动防雷业务平台...", "30")
        Try
            '启动进度条
            p.Start()
            '隐藏窗体
            Me.Hide()
            Me.Cursor = Cursors.Wait

            ' Keeps a copy of the authorisation mode before DatabaseConnection uses it.
            AuthorizeMode_Save = AuthorizeMode

            ' Each of the three database failures stops the progress dialog, opens the database
            ' settings window, and closes this one, so the user can correct the connection.
            If DatabaseConnection(AuthorizeMode) = False Then
                p.Sstop()
                p = Nothing
                MsgBox("SQL 数据库服务器不可用，请检查服务器名称或地址是否正确！", MsgBoxStyle.Exclamation, SoftWare_Name)

                Dim win_Window_System_DBSet As New Window_System_DBSet
                win_Window_System_DBSet.Show()
                Me.Close()
                Exit Sub
            End If

            ' Checks in two stages: first that the server answers, then that the named database
            ' can be opened with the configured credentials.
            Dim DB_ISConnect As New Class_DB_ISConnect(ConntionString_SQL)
            '检测数据库服务器
            If DB_ISConnect.ISServerConnect = False Then
                p.Sstop()
                p = Nothing
                MsgBox("SQL 数据库服务器不可用，请检查服务器名称或地址是否正确！", MsgBoxStyle.Exclamation, SoftWare_Name)

                Dim win_Window_System_DBSet As New Window_System_DBSet
                win_Window_System_DBSet.Show()
                Me.Close()
                Exit Sub
            End If

            '检测数据库
            If DB_ISConnect.IsDBConnect = False Then
                p.Sstop()
                p = Nothing
                MsgBox("SQL 数据库无法连接，请检查数据库是否存在或数据库名称、用户名、密码是否正确！", MsgBoxStyle.Exclamation, SoftWare_Name)

                Dim win_Window_System_DBSet As New Window_System_DBSet
                win_Window_System_DBSet.Show()
                Me.Close()
                Exit Sub
            End If
            Me.TextBlock_Title.Text = SoftWare_Name
            Me.TextBlock_Title1.Text = SoftWare_Name_EN
            Me.TextBlock_hostunit.Text = HostUnit
            Me.TextBlock_Version.Text = SoftWare_Version

            ' Only the first line is parsed. An empty file gives 0.0, while non-numeric text
            ' throws and lands in the outer Catch, which reports it as a SQL connection error.
            Dim ver As New System.IO.StreamReader(AppDomain.CurrentDomain.BaseDirectory + "/ver.txt")
            Dim ver_Num As Double = 0.0
            If ver.EndOfStream = False Then
                ver_Num = Double.Parse(ver.ReadLine(), System.Globalization.CultureInfo.InvariantCulture)
            Else
                ver_Num = 0.0
            End If

            ver.Close()
            '设置版本号系列
            Select Case AuthorizeMode
                ' Example: ver.txt holding "1.10" parses to 1.1, giving "V1.1 Build 20150115" for
                ' mode A1 under a dot-decimal culture. A mode other than these four keeps
                ' SoftWare_Version from above.
                Case "A1"
                    Me.TextBlock_Version.Text = "V" & ver_Num.ToString & " Build 20150115"
                Case "B2"
                    Me.TextBlock_Version.Text = "市局管理终端 V" & ver_Num.ToString & " Build 20150115"
                Case "C3"
                    Me.TextBlock_Version.Text = "省局管理终端 V" & ver_Num.ToString & " Build 20150115"
                Case "D4"
                    Me.TextBlock_Version.Text = "国家局管理终端 V" & ver_Num.ToString & " Build 20150115"
            End Select
            ' The final label text is kept in the global SoftWare_Version1 so other windows can
            ' show the same version string.
            SoftWare_Version1 = Me.TextBlock_Version.Text

            ' Single quotes are doubled so the unit name and code stay inside their SQL string
            ' literals. The name is matched with LIKE, so any unit whose name contains it
            ' qualifies.
            Limits_User_Basic = the_svc.EXE_SQL_CAL("", "SELECT * FROM Limits_User WHERE  Unit LIKE '%" & Replace(DetectionUnit_Name, "'", "''") & "%' AND Name LIKE '%%' AND DetectionUnit_Code = '" & Replace(DetectionUnit_OrganizationCode, "'", "''") & "' ORDER BY id", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            ' With no operators nobody could log in, so the limits window is shown modally to add
            ' one, and the process then ends.
            If Limits_User_Basic.Tables(0).Rows.Count = 0 Then
                p.Sstop()
                p = Nothing
                MsgBox("目前没有属于：" & DetectionUnit & " 的操作员，请添加操作员，并设置为系统管理员权限！", MsgBoxStyle.Information, SoftWare_Name)
                Dim win_Window_System_limits As New Window_System_Limits
                win_Window_System_limits.ShowDialog()
                End
            End If

            '获取当前检测单位基本信息
            Me.Focus()

            ' Matches a unit by name OR organisation code, and only the first returned row is used
            ' below.
            basicinfo_Basic = the_svc.EXE_SQL_CAL("", "SELECT * FROM BasicInfo_Units WHERE DetectionUnit LIKE '%" & Replace(DetectionUnit_Name, "'", "''") & "%' OR DetectionUnit_Code LIKE '%" & Replace(DetectionUnit_OrganizationCode, "'", "''") & "%'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province_Str, DetectionUnit, DetectionUnit_Code, True, True)


            Try

                ' If the query returns no rows, Rows(0) throws and the Catch below reports it.
                ' Fields copied before the failing one keep their new values, and the rest keep
                ' their previous global values.
                If Not IsDBNull(basicinfo_Basic.Tables(0).Rows(0)("province")) Then
                    Province = basicinfo_Basic.Tables(0).Rows(0)("province")
                End If

                If Not IsDBNull(basicinfo_Basic.Tables(0).Rows(0)("city")) Then
                    City = basicinfo_Basic.Tables(0).Rows(0)("city")
                End If
                If Not IsDBNull(basicinfo_Basic.Tables(0).Rows(0)("sj_unit")) Then
                    sj_unit = basicinfo_Basic.Tables(0).Rows(0)("sj_unit")
                End If


                If Not IsDBNull(basicinfo_Basic.Tables(0).Rows(0)("zg_unit")) Then
                    zg_unit = basicinfo_Basic.Tables(0).Rows(0)("zg_unit")
                End If

                If Not IsDBNull(basicinfo_Basic.Tables(0).Rows(0)("basicinfo_units")) Then
                    unit_address = basicinfo_Basic.Tables(0).Rows(0)("basicinfo_units")
                End If

                If Not IsDBNull(basicinfo_Basic.Tables(0).Rows(0)("tel")) Then
                    unit_tel = basicinfo_Basic.Tables(0).Rows(0)("tel")
                End If

                If Not IsDBNull(basicinfo_Basic.Tables(0).Rows(0)("e_mail")) Then
                    unit_email = basicinfo_Basic.Tables(0).Rows(0)("e_mail")
                End If

                ' Unlike the other fields, District_Tag is reset to an empty string when the
                ' column is null, so it never keeps a value from an earlier load.
                If Not IsDBNull(basicinfo_Basic.Tables(0).Rows(0)("District_Tag")) Then
                    district_Tag = basicinfo_Basic.Tables(0).Rows(0)("District_Tag")
                Else
                    district_Tag = ""
                End If

            Catch ex As Exception
                MsgBox("在提取单位信息时出现错误，登录后请重新设置或修改单位信息！" & vbCr & "错误原因及代码：" + ex.Message, MsgBoxStyle.Information, "提示")
            End Try

            ' The window is shown only after every check has passed, and only then is the progress
            ' dialog stopped.
            Me.Cursor = Cursors.Arrow
            '显示窗体
            Me.Show()
            p.Sstop()
            p = Nothing

            Dim mybrush As New SolidColorBrush
            Dim acolor As Color = Color.FromRgb(229, 229, 229)

            Dim acolor2 As Color = Color.FromRgb(255, 255, 255)
            ' The 3-second duration passed to the constructor is replaced on the next lines by 2.7
            ' seconds. With AutoReverse, one full gray-to-white-to-gray cycle takes 5.4 seconds.
            Dim mdu As New TimeSpan(0, 0, 3)
            Dim mdu1 As New Duration(mdu)
            Dim doubleAni As New ColorAnimation(acolor, acolor2, mdu1)
            doubleAni.Duration = New Duration(TimeSpan.FromSeconds(2.7))
            doubleAni.RepeatBehavior = System.Windows.Media.Animation.RepeatBehavior.Forever
            doubleAni.AutoReverse = True
            mybrush.BeginAnimation(SolidColorBrush.ColorProperty, doubleAni)
            ' Both titles share one animated brush, so they pulse in step.
            Me.TextBlock_Title.Foreground = mybrush
            Me.TextBlock_Title1.Foreground = mybrush

        Catch ee As Exception
            ' Catches any failure after the progress dialog started, including a bad ver.txt or a
            ' failed service call. It shows the database settings window and then ends the
            ' process.
            p.Sstop()
            p = Nothing
            Me.Cursor = Cursors.Arrow
            MsgBox("无法连接SQL数据库，请检查服务器是否运行正常并正确设置SQL数据库名称、用户名及密码！" & vbCr & vbCr & "错误原因及代码：" + ee.Message, MsgBoxStyle.Information, SoftWare_Name)
            Dim win_Window_System_DBSet As New Window_System_DBSet
            win_Window_System_DBSet.Show()
            Me.Close()
            End
        End Try

    End Sub

    Private Sub Window_Login_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' Forces a full collection as the login window closes.
        System.GC.Collect()
    End Sub

#Region "<<函数 更新登录历史记录的XML文件>>"
    ''' <summary>
    ''' Ensures set.xml holds a MemoryRecord root with at least node_num child elements. Otherwise
    ''' it rewrites the file with the nine default elements below. Example: with node_num 9, a file
    ''' with 9 children is kept, while one with 7 is replaced. A file whose root is not MemoryRecord
    ''' makes SelectSingleNode return Nothing, which throws and leads to the rebuild in the Catch.
    ''' </summary>
    Sub SUB_UpdateXML(ByVal node_num As Integer)
        '创建文本文件
        Dim fifi As New FileInfo("set.xml")
        Try
            If fifi.Exists = True Then
                Dim XmlDoc As New Xml.XmlDocument()
                XmlDoc.Load("set.xml")

                '获取XML文件根节点下的子节点
                Dim bl As XmlNodeList = XmlDoc.SelectSingleNode("MemoryRecord").ChildNodes
                If bl.Count < node_num Then
                    Dim fif As New FileInfo("set.xml")
                    ' The old file is deleted and an empty one created before XmlTextWriter opens
                    ' the same path, which overwrites it.
                    fif.Delete()

                    '创建文本文件
                    Dim Fs1 As FileStream = fif.Create()
                    Fs1.Close()

                    '创建xml并进行xml的基本缩进设置
                    Dim writer As New XmlTextWriter("set.xml", System.Text.Encoding.UTF8)
                    writer.Formatting = Formatting.Indented
                    '创建文档头部
                    writer.WriteStartDocument()

                    '最顶层节点
                    writer.WriteStartElement("MemoryRecord")
                    '用WriteStartElement开始元素，再用WriteElementString写入一个完整的元素，一般第二个参数是元素的值
                    '如果需要在元素中添加属性值，按如下格式，WriteAttributeString属性名称和值
                    writer.WriteElementString("loginname", "请选择操作员")
                    ' These nine defaults are identical in all three write paths of this method,
                    ' so any change must be made in each of them.
                    writer.WriteElementString("loginpasswordB", "FALSE")
                    writer.WriteElementString("loginpassword", "")
                    writer.WriteElementString("flowname", "请选择")
                    writer.WriteElementString("Scannername", "捷易拍（5002）")
                    writer.WriteElementString("FLDQJC_Find", "1")
                    writer.WriteElementString("FLYSJC_Find", "1")
                    writer.WriteElementString("FLSJSH_Find", "1")
                    writer.WriteElementString("Theme", "0")
                    '结束元素 MemoryRecord
                    writer.WriteEndElement()
                    '写入到文件中
                    writer.Close()
                End If
            Else
                '创建文本文件
                Dim Fs As FileStream = fifi.Create()
                Fs.Close()

                '创建xml并进行xml的基本缩进设置
                Dim writer As New XmlTextWriter("set.xml", System.Text.Encoding.UTF8)
                writer.Formatting = Formatting.Indented
                '创建文档头部
                writer.WriteStartDocument()

                '最顶层节点
                writer.WriteStartElement("MemoryRecord")
                '用WriteStartElement开始元素，再用WriteElementString写入一个完整的元素，一般第二个参数是元素的值
                '如果需要在元素中添加属性值，按如下格式，WriteAttributeString属性名称和值
                writer.WriteElementString("loginname", "请选择操作员")
                writer.WriteElementString("loginpasswordB", "FALSE")
                writer.WriteElementString("loginpassword", "")
                writer.WriteElementString("flowname", "请选择")
                writer.WriteElementString("Scannername", "捷易拍（5002）")
                writer.WriteElementString("FLDQJC_Find", "1")
                writer.WriteElementString("FLYSJC_Find", "1")
                writer.WriteElementString("FLSJSH_Find", "1")
                writer.WriteElementString("Theme", "0")
                '结束元素 MemoryRecord
                writer.WriteEndElement()
                '写入到文件中
                writer.Close()
            End If

        Catch ex As Exception
            ' Reached when set.xml cannot be loaded or parsed. The file is deleted and rebuilt
            ' from defaults, and if that also fails the process ends.
            Try
                Dim Fs As FileStream
                fifi.Delete()
                '创建文本文件
                Fs = fifi.Create()
                Fs.Close()

                '创建xml并进行xml的基本缩进设置
                Dim writer As New XmlTextWriter("set.xml", System.Text.Encoding.UTF8)
                writer.Formatting = Formatting.Indented
                '创建文档头部
                writer.WriteStartDocument()

                '最顶层节点
                writer.WriteStartElement("MemoryRecord")
                '用WriteStartElement开始元素，再用WriteElementString写入一个完整的元素，一般第二个参数是元素的值
                '如果需要在元素中添加属性值，按如下格式，WriteAttributeString属性名称和值
                writer.WriteElementString("loginname", "请选择操作员")
                writer.WriteElementString("loginpasswordB", "FALSE")
                writer.WriteElementString("loginpassword", "")
                writer.WriteElementString("flowname", "请选择")
                writer.WriteElementString("Scannername", "捷易拍（5002）")
                writer.WriteElementString("FLDQJC_Find", "1")
                writer.WriteElementString("FLYSJC_Find", "1")
                writer.WriteElementString("FLSJSH_Find", "1")
                writer.WriteElementString("Theme", "0")
                '结束元素 MemoryRecord
                writer.WriteEndElement()
                '写入到文件中
                writer.Close()

            Catch ex1 As Exception
                MsgBox("Set.xml 文件没有访问权限！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "提示")
                End
            End Try

        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Sets the global unit name and code to fixed values, then opens Window_Login_select1 as the
    ''' shared windows_main before closing this window.
    ''' </summary>
    Public Sub b_all1()
        DetectionUnit = "中国气象局"
        DetectionUnit_Code = "110000"
        ' The new window is stored in the Shared field rather than a local, so it stays reachable
        ' after this instance closes.
        Window_login_select.windows_main = New Window_Login_select1()
        Window_login_select.windows_main.Style = Me.FindResource("NoResize_Window")
        Window_login_select.windows_main.Show()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the main selection window with the non-resizable style and closes this login window.
    ''' </summary>
    Public Sub b_all2()
        Dim win_main As New Window_Main_Select
        win_main.Style = Me.FindResource("NoResize_Window")
        win_main.Show()
        Me.Close()
    End Sub

    ''' <summary>
    ''' End terminates the whole process immediately, so the Close call after it never runs.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        End
        Me.Close()
    End Sub
End Class
