Imports System.IO
Imports System.Xml
Imports System.Management
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Imports System.Windows.Media.Imaging
Imports Microsoft.Win32

Partial Public Class Window_Login
    ''' <summary>
    ''' Only used as the value handed to TypeDescriptor.GetConverter in Button_OK_Click, so that the
    ''' Guid converter turns the stored DepartmentID text into a Guid; its own value is not read
    ''' anywhere else here.
    ''' </summary>
    Dim ConvertGuid As System.Guid
    ''' <summary>
    ''' Holds the typed password in the same form as the stored one: an MD5 hash when the stored
    ''' password is 32 characters long, otherwise the plain text. Button_OK_Click compares this
    ''' value with the selected row's Password column.
    ''' </summary>
    Dim Password_Input As String

    ''' <summary>
    ''' Every database call in this window goes through this service object. SQL_UserRegister is
    ''' used for the LicenseRegister tables. EXE_SQL_CAL is used for the unit tables and also takes
    ''' Province, unit, license number and two flags.
    ''' </summary>
    Dim the_svc As New torlanix.SVC.Service1

    ''' <summary>
    ''' Shared so that other code can reach the main window after this login window has closed. It
    ''' is assigned only when a login succeeds and AuthorizeMode is not "D4".
    ''' </summary>
    Public Shared windows_main As Window
    ''' <summary>
    ''' Set to "1" whenever this window closes because a registration window was shown instead of a
    ''' login; it stays empty otherwise.
    ''' </summary>
    Public Shared Log_Close As String = ""
    Public Shared the_unitcode As String
    Public Shared the_personalid As String

    ''' <summary>
    ''' Receives the status message from the service. The personal safety check only accepts the
    ''' exact text "执行成功！".
    ''' </summary>
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    ''' <summary>
    ''' Reused twice: first for the unit's license record during Window_Loaded, then for the
    ''' Limits_User operator list that Grid1 binds to.
    ''' </summary>
    Dim dada_t As System.Data.DataSet = Nothing
    ''' <summary>
    ''' Reused in Button_OK_Click, first for the personal license row and then for the
    ''' personal_safety rows.
    ''' </summary>
    Dim DaSet As System.Data.DataSet = Nothing
    Dim personalID As String
    Dim Remark As String
    Dim txtReturnRecord As Integer = 0
    Dim ZC As RegistryKey = Registry.CurrentUser
    Dim Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"

    Public Sub New()
        InitializeComponent()
        ' FindResource throws if the "NoResize_Window" style is missing, so the window cannot be
        ' built without that resource.
        Me.Style = CType(Me.FindResource("NoResize_Window"), Style)
    End Sub

    ''' <summary>
    ''' Doubles every single quote so a value can be placed inside a quoted SQL literal; for example
    ''' O'Neil becomes O''Neil. Nothing becomes an empty string, so the queries never concatenate
    ''' Nothing.
    ''' </summary>
    Private Shared Function SQL_Text(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function

    Private Sub Window_Login_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
    End Sub

    ''' <summary>
    ''' Startup runs in a fixed order, and most failures end the whole application with End. The
    ''' order is: portal reachability, swapping in a downloaded BrameTix.exe, checks for required
    ''' files, loading set.xml, registration state, the license record, and the operator list. Only
    ''' then is the window shown.
    ''' </summary>
    Private Sub Window_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' The portal URL is requested with the current Windows credentials purely as a
        ' reachability probe. Any exception shows the error, closes the window and leaves the
        ' handler.
        Dim webreq As System.Net.WebRequest
        webreq = System.Net.WebRequest.Create(My.Settings.Portal_Url)
        webreq.Credentials = System.Net.CredentialCache.DefaultCredentials
        Dim resp As System.Net.HttpWebResponse = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Dim receiveStream As System.IO.Stream = Nothing
        Dim webcontent As String
        Try
            resp = CType(webreq.GetResponse(), System.Net.HttpWebResponse)
            Console.WriteLine(resp.StatusDescription)
            receiveStream = resp.GetResponseStream()
            sr = New System.IO.StreamReader(receiveStream)

            ' The body is read only to complete the request; its content is not used after this.
            webcontent = sr.ReadToEnd
            If webcontent.Length = 0 Then
            Else
                sr.Close()
                receiveStream.Close()
                resp.Close()
            End If
        Catch ex As Exception
            MsgBox("无法连接远程服务器！" & vbCr & vbCr & "错误原因及代码：" & ex.Message, MsgBoxStyle.Information, SoftWare_Name)
            Me.Close()
            Exit Sub
        Finally
            ' The Finally block closes whichever of the reader, stream and response were opened,
            ' including on the failure path.
            If sr IsNot Nothing Then sr.Close()
            If receiveStream IsNot Nothing Then receiveStream.Close()
            If resp IsNot Nothing Then resp.Close()
        End Try

        Me.Style = TryCast(Me.FindResource("NoResize_Window"), Style)

        ' The window stays hidden during the checks below and is shown only once the operator list
        ' has loaded.
        Me.Hide()

        Try
            ' An update downloaded into UpdateDownLoaded is moved next to the program. File.Move
            ' throws when the destination already exists. The Catch block therefore kills any
            ' running BrameTix processes, waits for them to exit, deletes the old file and retries
            ' the move.
            If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "\UpdateDownLoaded\BrameTix.exe") Then
                File.Move(AppDomain.CurrentDomain.BaseDirectory & "\UpdateDownLoaded\BrameTix.exe", AppDomain.CurrentDomain.BaseDirectory & "\BrameTix.exe")
            End If
        Catch ex As Exception
            Try
                Dim proc As Process
                For Each proc In Process.GetProcessesByName("BrameTix")
                    proc.Kill()
                    proc.WaitForExit()
                Next
                File.Delete(AppDomain.CurrentDomain.BaseDirectory & "\BrameTix.exe")
                File.Move(AppDomain.CurrentDomain.BaseDirectory & "\UpdateDownLoaded\BrameTix.exe", AppDomain.CurrentDomain.BaseDirectory & "\BrameTix.exe")
            Catch ex1 As Exception
                ' The trailing End terminates the whole application, not just this handler.
                MsgBox("Window_Loaded中在更新BrameTix时出现错误！" & vbCr & "原因：" & ex1.Message, MsgBoxStyle.Exclamation, "提示") : End
            End Try
        End Try

        ' These checks use relative paths, so they resolve against the process's current directory
        ' rather than AppDomain.BaseDirectory. A missing file ends the application.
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
        ' A missing ver.txt is recreated with "1.10". The version label later in this method is
        ' parsed from this file's first line.
        If File.Exists("ver.txt") = False Then
            Try
                MsgBox("ver.txt 文件丢失，试图创建该文件！", MsgBoxStyle.Exclamation, "错误")
                Dim m As StreamWriter = New StreamWriter(AppDomain.CurrentDomain.BaseDirectory & "/ver.txt")
                m.Write("1.10")
                m.Close()
            Catch ex As Exception
                MsgBox("Create ver.txt时失败，业务平台程序所在文件夹没有访问权限，请更改权限后重试！", MsgBoxStyle.Exclamation, "提示")
                End
            End Try

        End If

        ' FileInfo.Create returns an open FileStream. It is closed immediately so the empty
        ' sync_set.txt is not left locked.
        If File.Exists("sync_set.txt") = False Then
            Try
                Dim sync_set_file As New FileInfo("sync_set.txt")
                sync_set_file.Create().Close()
            Catch ex As Exception
                MsgBox("Create Sync_set.txt时失败，业务平台程序所在文件夹没有访问权限，请更改权限后重试！", MsgBoxStyle.Exclamation, "提示")
                End
            End Try

        End If

        ' Guarantees that set.xml exists and has at least 24 children under MemoryRecord before it
        ' is read. The default file written by SUB_UpdateXML has exactly 24 elements, so it passes
        ' this threshold.
        SUB_UpdateXML(24)
        Dim st_file As New FileInfo("set.xml")
        Dim dom_xml As New XmlDocument
        Dim pass_chk As Boolean = False
        Dim pass_txt As String = ""
        Dim pass_txt_e As String = ""
        dom_xml.Load("set.xml")

        ' Restores the remembered login name, the DES-encrypted password (decrypted with
        ' Pass_Keys), the software-name flag and the remember-password flag. Other elements are
        ' ignored here.
        Dim nodeList As System.Xml.XmlNodeList = dom_xml.SelectSingleNode("MemoryRecord").ChildNodes '遍历所有子节点
        For Each xn As XmlNode In nodeList
            If xn.Name = "LoginName" Then
                LoginNameComboBox.Text = xn.InnerText
            End If
            If xn.Name = "LoginPassword" Then
                pass_txt_e = xn.InnerText
                pass_txt = SYS_EncryptDecrypt.Decryptdes(pass_txt_e, SYS_EncryptDecrypt.Pass_Keys)
            End If
            If xn.Name = "SoftWareName" Then
                softwarename_check = xn.InnerText
            End If
            If xn.Name = "LoginPasswordB" Then
                If xn.InnerText = "TRUE" Then
                    pass_chk = True
                End If
            End If

        Next
        ' The saved password is only put back when LoginPasswordB is exactly "TRUE", which is what
        ' Button_OK_Click writes when the checkbox is ticked.
        If pass_chk = True Then
            CheckBox1.IsChecked = True
            PasswordBox1.Password = pass_txt
        End If

        Me.Focus()
        Dim RegisterNumber As String = ""
        Dim register_state As String
        ' IsRegister returns a state string, and four values block startup. "Fail", "False" and
        ' "RunOver" open the registration dialog and then end. "TimeError" ends straight away. Any
        ' other value lets startup continue.
        register_state = IsRegister(RegisterNumber)
        If register_state = "Fail" Then
            MsgBox("该防雷业务综合管理平台授权注册信息无效，请申请授权注册！", MsgBoxStyle.Exclamation, "提 示")
            Dim a As New Window_Register
            a.ShowDialog()
            End
        ElseIf register_state = "False" Then
            MsgBox("该防雷业务综合管理平台没有进行授权注册，请申请授权注册！", MsgBoxStyle.Exclamation, "提 示")
            Dim a As New Window_Register
            a.ShowDialog()
            End
        ElseIf register_state = "RunOver" Then
            MsgBox("授权期限已到，请重新申请授权注册！", MsgBoxStyle.Exclamation, "提 示")
            Dim a As New Window_Register
            a.ShowDialog()
            End
        ElseIf register_state = "TimeError" Then
            MsgBox("可能是人为修改了系统时间导致当前系统时间不正确，平台无法启动！", MsgBoxStyle.Exclamation, "提 示")
            End
        End If

        ' Every exit path below stops this progress indicator and sets it to Nothing. This lets
        ' the outer Catch stop it only if it is still alive.
        Dim pgs As New Class_Progress("进度", "正在启动防雷业务平台...", "30")

        Try
            pgs.Start()
            Me.Hide()
            Me.Cursor = Cursors.Wait

            ' Keeps the mode in effect before the license record overwrites AuthorizeMode below.
            AuthorizeMode_Save = AuthorizeMode

            Dim da_set As System.Data.DataSet = Nothing

            Dim is_connected As Boolean = True

            Dim message2 As String = Nothing
            Dim recordnum As Integer = Nothing
            Dim the_sql As String

            ' global_sql is a filter suffix appended to most queries in this window. For register
            ' type "3" it is narrowed further down to the prefixed license number.
            the_sql = "SELECT * FROM LicenseRegister_Collective where LicenseNumber='" & SQL_Text(LicenseNumber) & "' " & global_sql
            ' A Nothing result is treated as an unreachable server. It leads to the database
            ' settings window instead of a login.
            da_set = the_svc.SQL_UserRegister("", the_sql, message2, recordnum, is_connected, False, True, Nothing)

            If da_set IsNot Nothing Then
                If da_set.Tables(0).Rows.Count > 0 Then
                    DetectionUnit = da_set.Tables(0).Rows(0)("UNitName").ToString
                    LicenseNumber = da_set.Tables(0).Rows(0)("LicenseNumber").ToString
                    DetectionUnit_Code = da_set.Tables(0).Rows(0)("UnitCode").ToString

                    Province = da_set.Tables(0).Rows(0)("Province").ToString
                    City = da_set.Tables(0).Rows(0)("city").ToString
                    District = da_set.Tables(0).Rows(0)("district").ToString

                    AuthorizeMode = da_set.Tables(0).Rows(0)("AuthorizeMode").ToString

                    RegisterType = da_set.Tables(0).Rows(0)("RegisterType").ToString

                    ' With the default SoftWareName value "0", the product names and host unit
                    ' come from the license row. Any other value uses a fixed generic name and
                    ' hides the host unit text.
                    If softwarename_check = 0 Then
                        SoftWare_Name = da_set.Tables(0).Rows(0)("SoftWare_Name").ToString
                        SoftWare_Name_EN = da_set.Tables(0).Rows(0)("SoftWare_Name_EN").ToString
                    Else
                        SoftWare_Name = "防雷业务综合管理平台"
                        SoftWare_Name_EN = "Lightning protection service integrated management platform"
                    End If

                    If softwarename_check = 0 Then
                        HostUnit = da_set.Tables(0).Rows(0)("HostUnit").ToString
                    Else
                        TextBlock1.Visibility = Windows.Visibility.Hidden
                        HostUnit = ""
                    End If

                    Remark = da_set.Tables(0).Rows(0)("Remark").ToString

                    ' sp1 is passed as a flag to the later EXE_SQL_CAL calls. "A1" clears it, the
                    ' three listed modes set it, and any other mode leaves its previous value.
                    Select Case AuthorizeMode
                        Case "A1"
                            sp1 = False
                        Case "B2", "C3", "D3"
                            sp1 = True
                    End Select

                Else
                    ' No license row for this number means the unit is not registered. The
                    ' registration dialog is shown and the window closes with Log_Close set to
                    ' "1".
                    MsgBox("单位信息未注册授权请提交注册信息！", MsgBoxStyle.Exclamation, SoftWare_Name)
                    pgs.Sstop()
                    pgs = Nothing
                    Dim a As New Window_Register
                    a.ShowDialog()
                    Log_Close = "1"
                    Me.Close()
                    Exit Sub
                End If
            Else
                pgs.Sstop()
                pgs = Nothing
                MsgBox("SQL 数据库服务器不可用，请检查服务器名称或地址是否正确！", MsgBoxStyle.Exclamation, SoftWare_Name)
                Dim a As New Window_System_DBSet
                a.Show()
                Me.Close()
                Exit Sub
            End If

            TextBlock_Title.Text = SoftWare_Name
            TextBlock_Title1.Text = SoftWare_Name_EN

            TextBlock_hostunit.Text = HostUnit
            TextBlock_Version.Text = SoftWare_Version

            ' Only the first line of ver.txt is used, and an empty file gives 0. The default
            ' "1.10" parses with the invariant culture to 1.1, so the label shows "1.1".
            Dim re_ver As New StreamReader(AppDomain.CurrentDomain.BaseDirectory & "/ver.txt")
            Dim version As Double = 0
            If re_ver.EndOfStream = False Then
                version = Double.Parse(re_ver.ReadLine, System.Globalization.CultureInfo.InvariantCulture)
            Else
                version = 0
            End If
            re_ver.Close()

            SoftWare_Version = version.ToString
            TextBlock_Version.Text = SoftWare_Version

            ' The version label is prefixed by terminal tier according to AuthorizeMode.
            ' SoftWare_Version1 keeps the final text for use elsewhere.
            Select Case AuthorizeMode
                Case "A1"
                    TextBlock_Version.Text = "V" & version.ToString & " Build 20150115"
                Case "B2"
                    TextBlock_Version.Text = "市局管理终端 V" & version.ToString & " Build 20150115"
                Case "C3"
                    TextBlock_Version.Text = "省局管理终端 V" & version.ToString & " Build 20150115"
                Case "D4"
                    TextBlock_Version.Text = "国家局管理终端 V" & version.ToString & " Build 20150115"
            End Select

            SoftWare_Version1 = TextBlock_Version.Text

            ' A second lookup refreshes Province, City and sj_unit. If it returns no rows, Rows(0)
            ' throws, and the Catch only warns, so the values from the first lookup stay in place.
            Dim the_ser_sql As String = "SELECT * FROM LicenseRegister_Collective Where DetectionUnit='" & SQL_Text(DetectionUnit_Name) & "' Or UnitCode='" & SQL_Text(DetectionUnit_Code) & "' and LicenseNumber='" & SQL_Text(LicenseNumber) & "' " & global_sql
            dada_t = the_svc.SQL_UserRegister("", the_ser_sql, message2, recordnum, True, False, True, Nothing)
            Try
                If IsDBNull(dada_t.Tables(0).Rows(0)("Province").ToString) = False Then
                    Province = dada_t.Tables(0).Rows(0)("Province").ToString
                End If
                If IsDBNull(dada_t.Tables(0).Rows(0)("City").ToString) = False Then
                    City = dada_t.Tables(0).Rows(0)("City").ToString
                End If
                If IsDBNull(dada_t.Tables(0).Rows(0)("HostUnit").ToString) = False Then
                    sj_unit = dada_t.Tables(0).Rows(0)("HostUnit").ToString
                End If

            Catch ex As Exception
                MsgBox("在提取单位信息时出现错误，登录后请重新设置或修改单位信息！" & vbCr & "错误原因及代码：" & ex.Message, MsgBoxStyle.Information, "提示")
            End Try
            ' For register type "3" the license number gets a "TY" prefix, for example 12345
            ' becomes TY12345. global_sql is then restricted to that prefixed number.
            ' Button_OK_Click checks for this prefix and strips it with Substring(2) for the
            ' personal license query.
            If RegisterType = "3" Then
                LicenseNumber = "TY" & LicenseNumber
                global_sql = " and LicenseNumber='" & SQL_Text(LicenseNumber) & "'"
            End If
            CreateWindowTitleBar1(Me, Grid_Main, Nothing, Nothing, "", 2, 2, bg_Img, Me.Rectangle_Root, 1, 0, "", Nothing, RegisterType)

            Try
                ' Register type "1" uses one login background and every other type uses an
                ' alternate one. Both use the same logo and icon. A resource that fails to load
                ' only produces a warning, and startup continues.
                If RegisterType = "1" Then
                    Dim brush As New System.Windows.Media.ImageBrush
                    brush.Stretch = Stretch.UniformToFill
                    Me.Image1.Source = bitmap_test.returnbitmap("Ico/标识.dat")
                    '添加背景图片
                    Dim brush_1 As New System.Windows.Media.ImageBrush
                    brush_1.Stretch = Stretch.Uniform
                    brush_1.ImageSource = bitmap_test.returnbitmap("Images/背景/登录窗口.dat")
                    Me.Border2.Background = brush_1
                    Me.Icon = New BitmapImage(New System.Uri(AppDomain.CurrentDomain.BaseDirectory & "/Ico/rsd.ico", UriKind.Absolute))
                Else
                    Dim brush As New System.Windows.Media.ImageBrush
                    brush.Stretch = Stretch.UniformToFill
                    Me.Image1.Source = bitmap_test.returnbitmap("Ico/标识.dat")
                    '添加背景图片
                    Dim brush_1 As New System.Windows.Media.ImageBrush
                    brush_1.Stretch = Stretch.Uniform
                    brush_1.ImageSource = bitmap_test.returnbitmap("Images/背景/登录窗口x.dat")
                    Me.Border2.Background = brush_1
                    Me.Icon = New BitmapImage(New System.Uri(AppDomain.CurrentDomain.BaseDirectory & "/Ico/rsd.ico", UriKind.Absolute))
                End If
            Catch ex As Exception
                MsgBox("加载系统资源时出现错误！" & vbCr & "原因：" & ex.Message, MsgBoxStyle.Exclamation, "提示")
            End Try

            ' Loads the operators for this unit and license. Only mode "C3" passes True as the
            ' first of the two trailing flags to EXE_SQL_CAL.
            Dim the_sql1 As String = "Select * From Limits_User Where Unit='" & SQL_Text(DetectionUnit) & "' and LicenseNumber='" & SQL_Text(LicenseNumber) & "'" & global_sql
            If AuthorizeMode = "C3" Then
                dada_t = the_svc.EXE_SQL_CAL("", the_sql1, message2, txtAffectRows, is_connected, False, is_connected, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
            Else
                dada_t = the_svc.EXE_SQL_CAL("", the_sql1, message2, txtAffectRows, is_connected, False, is_connected, Nothing, Province, DetectionUnit, LicenseNumber, False, True)
            End If
            ' Grid1's data context becomes this view. Button_OK_Click reads LoginNameComboBox
            ' items as DataRowView rows with the Limits_User columns (Name, Password, Personal_ID,
            ' Unit and others).
            Grid1.DataContext = dada_t.Tables(0).DefaultView

            ' A unit with no operators cannot log in. The limits window is shown modally and then
            ' the application ends.
            If dada_t.Tables(0).Rows.Count = 0 Then
                pgs.Sstop()
                pgs = Nothing
                MsgBox("目前没有属于：" & DetectionUnit & " 的操作员，请添加操作员，并设置为系统管理员权限！", MsgBoxStyle.Information, SoftWare_Name)
                Dim sys_l As New Window_System_Limits
                sys_l.ShowDialog()
                End
            End If

            LoginNameComboBox.Focus()
            ' These hidden text boxes carry the selected operator's LoginTag, ComputerName,
            ' LoginTime and login count. LoginNameComboBox_DropDownClosed and Button_OK_Click read
            ' them.
            TextBox_LoginTag.Visibility = Windows.Visibility.Hidden
            TextBox_ComputerName.Visibility = Windows.Visibility.Hidden
            TextBox_LoginTime.Visibility = Windows.Visibility.Hidden
            TextBox_logincount.Visibility = Windows.Visibility.Hidden

            Me.Cursor = Cursors.Arrow

            ' The window is shown for the first time here, after every check above has passed.
            Me.Show()
            PasswordBox1.Focus()

            pgs.Sstop()
            pgs = Nothing

            Dim scb1 As SolidColorBrush = New SolidColorBrush()

            Dim myColorAnimation As ColorAnimation

            Dim c1 As Color = Color.FromRgb(229, 229, 229)
            Dim c2 As Color = Color.FromRgb(255, 255, 255)
            Dim ts As TimeSpan = New TimeSpan(0, 0, 3)
            Dim myDuration As Duration = New Duration(ts)

            ' The title colour pulses between light grey (229) and white. The Duration is
            ' overridden from 3 s to 2.7 s, and with AutoReverse each full cycle takes 5.4 s,
            ' repeating forever.
            myColorAnimation = New ColorAnimation(c1, c2, myDuration)
            myColorAnimation.Duration = New Duration(TimeSpan.FromSeconds(2.7))
            myColorAnimation.RepeatBehavior = System.Windows.Media.Animation.RepeatBehavior.Forever
            myColorAnimation.AutoReverse = True
            scb1.BeginAnimation(SolidColorBrush.ColorProperty, myColorAnimation)

            TextBlock_Title.Foreground = scb1
            TextBlock_Title1.Foreground = scb1
        Catch ex As Exception
            If pgs IsNot Nothing Then pgs.Sstop()
            pgs = Nothing
            Me.Cursor = Cursors.Arrow
            MsgBox("无法连接SQL数据库，请检查服务器是否运行正常并正确设置SQL数据库名称、用户名及密码！" & vbCr & vbCr & "错误原因及代码：" & ex.Message, MsgBoxStyle.Information, SoftWare_Name)
            Me.Close()
            End
        End Try
    End Sub

    Private Sub Window_Login_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        GC.Collect()
    End Sub

    ''' <summary>
    ''' After an operator is picked, an empty LoginTag is greeted as a first use. In mode "A1", a
    ''' LoginTag of 1 (written on every successful login) warns that the account is logged in
    ''' elsewhere or did not exit cleanly, and shows the last computer and time.
    ''' </summary>
    Private Sub LoginNameComboBox_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoginNameComboBox.DropDownClosed
        If LoginNameComboBox.Text = "请选择操作员" Then
            MsgBox("请先选择操作员然后再输入密码！", MsgBoxStyle.Information, "提示")
            PasswordBox1.Password = ""
            LoginNameComboBox.Focus()
            Exit Sub
        End If
        Try
            If TextBox_LoginTag.Text = "" Then
                MsgBox("您是首次使用《" & SoftWare_Name & "》，祝您工作愉快！", MsgBoxStyle.Information, "提示")
                PasswordBox1.Focus()
                Exit Sub
            ElseIf TextBox_LoginTag.Text = 1 And AuthorizeMode = "A1" Then
                MsgBox("你已经在名称为<" & TextBox_ComputerName.Text & ">的计算机上登录或上次使用时异常退出，登录时间为：" & Format(CDate(TextBox_LoginTime.Text), "yyyy-MM-dd HH:mm:ss") & "，为了确保您的帐户安全，请定期修改密码！", MsgBoxStyle.Information, "安全提示")
            End If

        Catch ex As Exception
            MsgBox("该操作员可能存在安全风险或上次使用时异常退出，请定期修改操作员密码！" & vbCr & "错误原因及代码：" & ex.Message, MsgBoxStyle.Information, "安全提示")
        End Try
        ' The password box is cleared after any operator change so a remembered password cannot be
        ' submitted for a different operator.
        PasswordBox1.Password = ""
        PasswordBox1.Focus()
    End Sub

    Private Sub PasswordBox1_GotFocus(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles PasswordBox1.GotFocus
        ' Prevents typing a password while the combo still shows the placeholder from the default
        ' set.xml.
        If LoginNameComboBox.Text = "请选择操作员" Then
            MsgBox("请先选择操作员然后再输入密码！", MsgBoxStyle.Information, "提示")
            LoginNameComboBox.Focus()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Login steps in order: resolve the typed name to a row, validate the input, check the
    ''' personal license, run the optional time-window and machine check, compare the password,
    ''' record the login on the server, load the department, save the remembered settings, and open
    ''' the next window.
    ''' </summary>
    Private Sub Button_OK_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_OK.Click
        Dim pg As New Class_Progress("进度", "正在验证操作员信息...", "15")
        Dim is_connected1 As Boolean = True

        Try
            Dim index As Integer

            Dim thepass As String
            Dim the_sql As String
            Dim personal_id As String = ""
            Dim login_flag As Integer = 0
            Dim i As Integer
            ' Syncs SelectedIndex with typed text by matching the Name column. When several rows
            ' share a name, the last match wins.
            For index = 0 To LoginNameComboBox.Items.Count - 1
                Dim drv As DataRowView = LoginNameComboBox.Items.GetItemAt(index)
                thepass = drv("Name").ToString
                If thepass = LoginNameComboBox.Text Then
                    LoginNameComboBox.SelectedIndex = index
                End If
            Next

            ' These checks return before the progress indicator is started, so nothing needs to be
            ' stopped.
            If PasswordBox1.Password = "" Or LoginNameComboBox.Text = "" Or LoginNameComboBox.Text = "请选择操作员" Or LoginNameComboBox.SelectedItem Is Nothing Then
                MsgBox("请选择操作员并输入密码！", MsgBoxStyle.Information, "提示")
                Me.Cursor = Cursors.Arrow
                Exit Sub
            End If

            Me.Cursor = Cursors.Wait

            ' A stored password of 32 characters is treated as an MD5 hash, so the input is hashed
            ' with getMd5Hash before the comparison. Any other length is compared as plain text.
            If Len(LoginNameComboBox.SelectedItem("Password").ToString) = 32 Then
                Password_Input = SYS_EncryptDecrypt.getMd5Hash(PasswordBox1.Password)
            Else
                Password_Input = PasswordBox1.Password
            End If

            DaSet = Nothing

            ' The "TY" prefix added for register type "3" is removed here, because personal
            ' licenses are stored under the bare number.
            If LicenseNumber.Substring(0, 2) = "TY" Then
                the_sql = "SELECT * FROM LicenseRegister_personal where name='" & SQL_Text(LoginNameComboBox.SelectedItem("Name").ToString) & "' and Personal_ID='" & SQL_Text(LoginNameComboBox.SelectedItem("Personal_ID").ToString) & "' and UnitName='" & SQL_Text(LoginNameComboBox.SelectedItem("Unit").ToString) & "' and LicenseNumber='" & SQL_Text(LicenseNumber.Substring(2)) & "'"
            Else
                the_sql = "SELECT * FROM LicenseRegister_personal where name='" & SQL_Text(LoginNameComboBox.SelectedItem("Name").ToString) & "' and Personal_ID='" & SQL_Text(LoginNameComboBox.SelectedItem("Personal_ID").ToString) & "' and UnitName='" & SQL_Text(LoginNameComboBox.SelectedItem("Unit").ToString) & "' and LicenseNumber='" & SQL_Text(LicenseNumber) & "'" & global_sql
            End If

            DaSet = the_svc.SQL_UserRegister("", the_sql, txtMsg, txtReturnRecord, is_connected1, False, True, Nothing)

            ' Exactly one personal license row is required. Zero or several rows offer personal
            ' registration, and declining leaves the window open.
            If DaSet.Tables(0).Rows.Count = 1 Then
                personal_safety = DaSet.Tables(0).Rows(0)("Turn_On_Safety").ToString
                personal_id = DaSet.Tables(0).Rows(0)("personal_id").ToString
            Else
                If MessageBox.Show("该用户没有查询到相关的合法授权信息, 是否现在进行注册!", "提示", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                    Dim d As New Window_Register_personal
                    d.ShowDialog()
                    Log_Close = "1"
                    Me.Close()
                Else
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
                End If
            End If

            Dim m_Address_2 As String = ""
            Dim searcher As New ManagementObjectSearcher("SELECT * FROM Win32_NetworkAdapterConfiguration")
            ' When Turn_On_Safety is "1", personal_safety rows only qualify if the current hour
            ' lies between the hours of Start_Time and End_Time, inclusive. For example, with
            ' 08:00 to 17:00, a login at 17:45 still passes because the hour 17 is not above 17.
            If personal_safety = "1" Then
                DaSet = the_svc.SQL_UserRegister("", "SELECT * FROM personal_safety where personal_id='" & SQL_Text(personal_id) & "' and     (CONVERT(float, DATENAME(hh, GETDATE())) >= CONVERT(float, DATENAME(hh, Start_Time))) AND (CONVERT(float, DATENAME(hh, GETDATE())) <= CONVERT(float, DATENAME(hh, End_Time))) " & global_sql, txtMsg, txtReturnRecord, is_connected1, False, True, Nothing)
                If txtMsg <> "执行成功！" Then
                    MsgBox("该用户未经安全认证，无法登陆！", MsgBoxStyle.Information, "提示")
                    Me.Close()
                    Exit Sub
                Else
                    ' A row passes only when both its The_MAC matches the MAC of some local
                    ' network adapter and its The_Computer_Name equals this machine's name. Any
                    ' failure closes the window.
                    If DaSet.Tables(0).Rows.Count > 0 Then
                        For i = 0 To DaSet.Tables(0).Rows.Count - 1
                            For Each mo As ManagementObject In searcher.Get()
                                m_Address_2 = Trim(CStr(mo("MACAddress")))

                                If DaSet.Tables(0).Rows(i)("The_MAC").ToString = m_Address_2 And DaSet.Tables(0).Rows(i)("The_Computer_Name").ToString = Environment.MachineName Then
                                    login_flag = 1
                                End If
                            Next

                        Next
                        If login_flag <> 1 Then
                            MsgBox("该用户未经安全认证，无法登陆！", MsgBoxStyle.Information, "提示")
                            Me.Close()
                            Exit Sub
                        End If

                    Else
                        MsgBox("该用户未经安全认证，无法登陆！", MsgBoxStyle.Information, "提示")
                        Me.Close()
                        Exit Sub
                    End If
                End If
            End If

            ' The comparison is exact and case-sensitive. On success the window hides and the
            ' progress indicator starts.
            If Password_Input = LoginNameComboBox.SelectedItem("Password").ToString Then

                Me.Hide()
                pg.Start()

                Dim CPU_No As String = ""
                Try
                    CPU_No = SYS_GetHardwareID.GetCpuID()
                Catch ex As Exception
                    MsgBox("您的操作系统可能存在问题，读取硬件信息错误！" & vbCr & "错误代码：" & ex.Message, MsgBoxStyle.Information, "提示")
                End Try

                ' The count lives as text. An empty box starts at 1, otherwise VB converts the
                ' text to a number and adds 1.
                If TextBox_logincount.Text = "" Then
                    TextBox_logincount.Text = 1
                Else
                    TextBox_logincount.Text = TextBox_logincount.Text + 1
                End If

                DaSet = Nothing
                txtMsg = Nothing
                txtReturnRecord = Nothing

                ' Records the login on the server. LoginTime and Alive_Time are set to now, along
                ' with this machine's name and CPU id. LoginTag is set to '1', which
                ' LoginNameComboBox_DropDownClosed later shows as a warning.
                the_svc.EXE_SQL_CAL("", "Update Limits_User Set LastLoginTime='" & SQL_Text(LoginNameComboBox.SelectedItem("LastLoginTime").ToString) & "',LoginTime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',ComputerName='" & SQL_Text(Environment.MachineName) & "',ComputerSerialNumber='" & SQL_Text(CPU_No) & "',LoginTag='1',Alive_Time='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "' Where name='" & SQL_Text(LoginNameComboBox.SelectedItem("Name").ToString) & "' and LicenseNumber='" & SQL_Text(LicenseNumber) & "'" & global_sql, txtMsg, txtReturnRecord, is_connected1, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                ' If the computer recorded for the last login differs from this one, a text
                ' message about the change of machine is queued in SMS_Sent_queue.
                If LoginNameComboBox.SelectedItem("ComputerName").ToString <> Environment.MachineName Then
                    the_svc.EXE_SQL_CAL("", "insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','13800000000','用户 " & SQL_Text(LoginNameComboBox.SelectedItem("name").ToString) & " 异常登录，上次登录的电脑为<" & SQL_Text(LoginNameComboBox.SelectedItem("ComputerName").ToString) & ">，本次的登录电脑为<" & SQL_Text(Environment.MachineName) & ">【示例单位】')", txtMsg, txtReturnRecord, is_connected1, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                End If

                ' The selected row's values become the shared session values used by the rest of
                ' the program. IsAdmin is set to True for every login that reaches this point.
                UserID = LoginNameComboBox.SelectedItem("userid").ToString

                LoginName = LoginNameComboBox.SelectedItem("name").ToString
                post = LoginNameComboBox.SelectedItem("post").ToString
                LoginPassword = LoginNameComboBox.SelectedItem("password").ToString
                IsAdmin = True
                LoginNameUnit = LoginNameComboBox.SelectedItem("unit").ToString
                personal_id = LoginNameComboBox.SelectedItem("Personal_ID").ToString

                Dim Da_department As System.Data.DataSet = Nothing
                Try
                    ' Only mode "A1" looks up a department. An empty DepartmentID yields a fresh
                    ' Guid that matches no row, so Department keeps its previous value and a
                    ' warning follows. Other modes use "未知".
                    If AuthorizeMode = "A1" Then
                        If LoginNameComboBox.SelectedItem("DepartmentID").ToString = "" Then
                            DepartmentID = Guid.NewGuid()
                        Else
                            DepartmentID = CType(System.ComponentModel.TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(LoginNameComboBox.SelectedItem("DepartmentID").ToString), Guid)
                        End If

                        the_sql = "Select * From BasicInfo_Department Where DepartmentID='" & DepartmentID.ToString & "' and LicenseNumber='" & SQL_Text(LicenseNumber) & "'" & global_sql
                        Da_department = the_svc.EXE_SQL_CAL("", the_sql, txtMsg, txtAffectRows, is_connected1, False, is_connected1, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        If Da_department.Tables(0).Rows.Count > 0 Then
                            Department = Da_department.Tables(0).Rows(0)("DepartmentName").ToString
                        End If
                    Else
                        Department = "未知"
                    End If
                Catch ex As Exception
                    MsgBox("在读取部门信息时出现错误，请在操作员管理窗口重新设置该操作员的部门信息！", MsgBoxStyle.Information, "提示")
                End Try

                ' When the department has grouping turned on, GroupTag wraps its identification in
                ' parentheses; for example, A becomes (A). It is left unchanged when grouping is
                ' off.
                If AuthorizeMode = "A1" Then
                    If Da_department Is Nothing OrElse Da_department.Tables(0).Rows.Count = 0 Then
                        MsgBox("请您在单位信息管理中设置部门，否则可能影响正常业务流程！", MsgBoxStyle.Information, "提示")
                    Else
                        If IsDBNull(Da_department.Tables(0).Rows(0)("DepartmentGroup")) = False Then
                            If Da_department.Tables(0).Rows(0)("DepartmentGroup") = True Then
                                If IsDBNull(Da_department.Tables(0).Rows(0)("GroupidentIfication")) = False Then
                                    GroupTag = Da_department.Tables(0).Rows(0)("GroupidentIfication")
                                    GroupTag = "(" & GroupTag & ")"
                                Else
                                    MsgBox("您已经在部门中启用了部门标识功能，请在部门管理中设置部门标识，该标识用于在各类技术报告的编号中增加识别部门的标识！", MsgBoxStyle.Information, "提示")
                                    GroupTag = ""
                                End If
                            End If
                        End If
                    End If
                End If

                'write in xml file
                Dim dom_xml As New XmlDocument
                ' Writes back the name, the remember flag and the password, either DES-encrypted
                ' with Pass_Keys or empty. These are exactly what Window_Loaded restores next
                ' time. The file is saved after each of the three nodes is changed.
                dom_xml.Load("set.xml")

                Dim nodeList As System.Xml.XmlNodeList = dom_xml.SelectSingleNode("MemoryRecord").ChildNodes '遍历所有子节点
                For Each xn As XmlNode In nodeList
                    If xn.Name = "LoginName" Then
                        xn.InnerText = LoginName   '节点的值
                        dom_xml.Save("set.xml")
                    End If
                    If xn.Name = "LoginPasswordB" Then
                        If CheckBox1.IsChecked = True Then
                            xn.InnerText = "TRUE"
                        Else
                            xn.InnerText = "FALSE"
                        End If
                        dom_xml.Save("set.xml")
                    End If
                    If xn.Name = "LoginPassword" Then
                        If CheckBox1.IsChecked = True Then
                            xn.InnerText = SYS_EncryptDecrypt.EncryptDES(PasswordBox1.Password, SYS_EncryptDecrypt.Pass_Keys)
                        Else
                            xn.InnerText = ""
                        End If
                        dom_xml.Save("set.xml")
                    End If
                Next

                pg.Sstop()
                pg = Nothing

                ' Mode "D4" goes to a selection window. Every other mode first needs
                ' DatabaseConnection to succeed and then opens Window_Main, which is kept in
                ' windows_main.
                If AuthorizeMode = "D4" Then
                    Dim w_select As New Window_Login_select
                    w_select.Style = TryCast(Me.FindResource("NoResize_Window"), Style)
                    w_select.Show()
                Else
                    If Not DatabaseConnection(AuthorizeMode) Then
                        MsgBox("SQL 数据库服务器不可用，请检查服务器名称或地址是否正确！", MsgBoxStyle.Exclamation, SoftWare_Name)
                        Dim WD As New Window_System_DBSet
                        WD.Show()
                        Me.Close()
                        Exit Sub
                    End If
                    windows_main = New Window_Main
                    windows_main.Show()
                End If
                Me.Close()
                Me.Cursor = Cursors.Arrow


            Else
                ' A wrong password keeps the window open with an empty password box. The progress
                ' indicator was never started on this path.
                MsgBox("密码错误，请重新输入密码！", MsgBoxStyle.Exclamation, "提示")
                PasswordBox1.Password = ""
                PasswordBox1.Focus()
                Me.Cursor = Cursors.Arrow
            End If

        Catch ex As Exception
            If pg IsNot Nothing Then pg.Sstop()
            pg = Nothing
            Me.Cursor = Cursors.Arrow
            MsgBox("登录失败！" & vbCr & "原因：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Me.Close()
            End
        End Try
    End Sub

    Private Sub Button_Exit_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Exit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rewrites set.xml with defaults in three cases: the file is missing, MemoryRecord has fewer
    ''' than node_num children, or loading fails. A missing MemoryRecord root makes SelectSingleNode
    ''' return Nothing, and the resulting exception also leads to a rewrite. Rewriting discards the
    ''' remembered login.
    ''' </summary>
    Public Sub SUB_UpdateXML(node_num As Integer)
        '修正login  set.xml文件
        Dim st_file_XML As New FileInfo("set.xml")

        Try
            If st_file_XML.Exists = True Then
                Dim dom_xml_1 As New XmlDocument
                dom_xml_1.Load("set.xml")

                Dim nodeList As System.Xml.XmlNodeList = dom_xml_1.SelectSingleNode("MemoryRecord").ChildNodes '遍历所有子节点
                ' For example, a file with 20 children checked against 24 is replaced. A file with
                ' 24 or more children is kept as it is.
                If nodeList.Count < node_num Then
                    Dim st_file As New FileInfo("set.xml")
                    ' The old file is deleted and an empty one is created and closed before
                    ' XmlTextWriter opens the same path. This keeps a handle from conflicting with
                    ' the writer.
                    st_file.Delete()
                    Dim fs As FileStream = st_file.Create()
                    fs.Close()

                    Dim writer As XmlTextWriter = New XmlTextWriter("set.xml", System.Text.Encoding.UTF8)
                    writer.Formatting = Formatting.Indented
                    writer.WriteStartDocument()
                    writer.WriteStartElement("MemoryRecord")
                    writer.WriteElementString("LoginName", "请选择操作员")
                    writer.WriteElementString("LoginPasswordB", "FALSE")
                    writer.WriteElementString("LoginPassword", "")
                    writer.WriteElementString("FlowName", "请选择")
                    writer.WriteElementString("emer_status", "请选择")
                    writer.WriteElementString("ScannerName", "捷易拍（5002）")
                    writer.WriteElementString("FLDQJC_Find", "1")
                    writer.WriteElementString("FLYSJC_Find", "1")
                    writer.WriteElementString("FLSJSH_Find", "1")
                    writer.WriteElementString("Theme", "0")
                    writer.WriteElementString("FontStyle", "0")
                    writer.WriteElementString("ControlStyle", "0")
                    writer.WriteElementString("TabControlStyle", "0")
                    writer.WriteElementString("TextBoxStyle", "0")
                    writer.WriteElementString("TextBlockStyle", "0")
                    writer.WriteElementString("ButtonStyle", "0")
                    writer.WriteElementString("DataGridStyle", "0")
                    writer.WriteElementString("TextBoxStyle", "0")
                    writer.WriteElementString("LabelStyle", "0")
                    writer.WriteElementString("ToolBarStyle", "0")
                    writer.WriteElementString("LoginTheme", "0")
                    writer.WriteElementString("ReminderTime", "0")
                    writer.WriteElementString("FTPType", "线路一")
                    writer.WriteElementString("SoftWareName", "0")
                    writer.WriteEndElement()
                    writer.Close()
                End If

            Else
                Dim fs As FileStream = st_file_XML.Create()
                fs.Close()

                Dim writer As XmlTextWriter = New XmlTextWriter("set.xml", System.Text.Encoding.UTF8)
                writer.Formatting = Formatting.Indented
                writer.WriteStartDocument()
                writer.WriteStartElement("MemoryRecord")
                writer.WriteElementString("LoginName", "请选择操作员")
                writer.WriteElementString("LoginPasswordB", "FALSE")
                writer.WriteElementString("LoginPassword", "")
                writer.WriteElementString("FlowName", "请选择")
                writer.WriteElementString("emer_status", "请选择")
                writer.WriteElementString("ScannerName", "捷易拍（5002）")
                writer.WriteElementString("FLDQJC_Find", "1")
                writer.WriteElementString("FLYSJC_Find", "1")
                writer.WriteElementString("FLSJSH_Find", "1")
                writer.WriteElementString("Theme", "0")
                writer.WriteElementString("FontStyle", "0")
                writer.WriteElementString("ControlStyle", "0")
                writer.WriteElementString("TabControlStyle", "0")
                writer.WriteElementString("TextBoxStyle", "0")
                writer.WriteElementString("TextBlockStyle", "0")
                writer.WriteElementString("ButtonStyle", "0")
                writer.WriteElementString("DataGridStyle", "0")
                writer.WriteElementString("TextBoxStyle", "0")
                writer.WriteElementString("LabelStyle", "0")
                writer.WriteElementString("ToolBarStyle", "0")
                writer.WriteElementString("LoginTheme", "0")
                writer.WriteElementString("ReminderTime", "0")
                writer.WriteElementString("FTPType", "线路一")
                writer.WriteElementString("SoftWareName", "0")
                writer.WriteEndElement()
                writer.Close()

            End If

        Catch ex As Exception
            ' The fallback repeats the same default content. If even that fails, the folder is
            ' treated as not writable.
            Try
                Dim st_file As New FileInfo("set.xml")
                st_file.Delete()
                Dim fs As FileStream = st_file.Create()
                fs.Close()


                Dim writer As XmlTextWriter = New XmlTextWriter("set.xml", System.Text.Encoding.UTF8)
                writer.Formatting = Formatting.Indented
                writer.WriteStartDocument()
                writer.WriteStartElement("MemoryRecord")
                writer.WriteElementString("LoginName", "请选择操作员")
                writer.WriteElementString("LoginPasswordB", "FALSE")
                writer.WriteElementString("LoginPassword", "")
                writer.WriteElementString("FlowName", "请选择")
                writer.WriteElementString("emer_status", "请选择")
                writer.WriteElementString("ScannerName", "捷易拍（5002）")

                writer.WriteElementString("FLDQJC_Find", "1")
                writer.WriteElementString("FLYSJC_Find", "1")
                writer.WriteElementString("FLSJSH_Find", "1")
                writer.WriteElementString("Theme", "0")
                writer.WriteElementString("FontStyle", "0")
                writer.WriteElementString("ControlStyle", "0")
                writer.WriteElementString("TabControlStyle", "0")
                writer.WriteElementString("TextBoxStyle", "0")
                writer.WriteElementString("TextBlockStyle", "0")
                writer.WriteElementString("ButtonStyle", "0")
                writer.WriteElementString("DataGridStyle", "0")
                writer.WriteElementString("TextBoxStyle", "0")
                writer.WriteElementString("LabelStyle", "0")
                writer.WriteElementString("ToolBarStyle", "0")
                writer.WriteElementString("LoginTheme", "0")
                writer.WriteElementString("ReminderTime", "0")
                writer.WriteElementString("FTPType", "线路一")
                writer.WriteElementString("SoftWareName", "0")
                writer.WriteEndElement()
                writer.Close()


            Catch ex1 As Exception
                ' The trailing End stops the application, because startup cannot continue without
                ' set.xml.
                MsgBox("Set.xml 文件没有访问权限！", MsgBoxStyle.Exclamation, "提示") : End
            End Try

        End Try
    End Sub
End Class
