Imports System.Windows
Imports System.Windows.Input
Imports System.Runtime.InteropServices
Imports Microsoft.Win32


Partial Public Class Window_Register
    Dim ConntionString_Access1 As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "database\systemdb.mdb;Jet OLEDB:Database Password=<DATABASE_PASSWORD>"
    Dim WindowTitel As String = "防雷业务综合管理平台授权注册"

    Dim ZC As RegistryKey = Microsoft.Win32.Registry.CurrentUser
    Dim Registry_D As String = "HKEY_CURRENT_USER" + "\" + "Software\LPMS\Preferences\UserData"
    Dim Key_Unitname As String = Nothing
    Dim Key_LicenseCode As String = Nothing

    Dim DBO As Class_DataOpt = Nothing
    Dim DaSet As DataSet = Nothing

    ''' <summary>
    ''' txtMsg and txtReturnRecord are shared by every query in this window. After each
    ''' ExecuteAccess or ExecuteSQL call the code reads txtMsg as the status text, treating "执行成功！"
    ''' as success, and reads txtReturnRecord as the row count.
    ''' </summary>
    Dim txtMsg As String = Nothing
    Dim txtReturnRecord As Integer = 0

    Dim ConntionString_CenterServer1 As String

    Dim ServerName1 As String
    Dim Database1 As String
    Dim User1 As String
    Dim DBPassword1 As String

    Dim strSQL As String = ""
    Dim dtMenu As DataTable = Nothing
    Dim dtOperate As DataTable = Nothing

    ''' <summary>
    ''' The UInteger result is not used as a number. Window_Loaded widens it to an IntPtr and reads
    ''' a null-terminated ANSI string from that address.
    ''' </summary>
    Public Declare Function ReturnID Lib "ReadMachineCode.dll" () As UInteger


    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a '...' SQL literal; for example
    ''' O'Neil becomes O''Neil. The text values spliced into the queries below go through it, while
    ''' the Val numbers and EncryptDES results do not.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function


    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        Try
            ' The text read at the returned address becomes the machine code. It is upper-cased,
            ' and this upper-case text is what the register buttons hash together with the unit
            ' name.
            Dim B As IntPtr = CType(CLng(ReturnID()), IntPtr)
            Dim p As String = Marshal.PtrToStringAnsi(B)

            TextBox_MachineCode.Text = p.ToUpper
            Dim unitname As String = Nothing

            ' IsRegister's result is compared with the string "True", not a Boolean. unitname
            ' starts as Nothing, and whatever it holds after the call fills the unit-name box.
            If (SYS_IsRegister.IsRegister(unitname) = "True") Then
                Me.Title = WindowTitel & "——已授权注册"
                TextBox_UnitName.Text = unitname
            Else
                Me.Title = WindowTitel & "——未经授权注册"
            End If

        Catch ex As Exception
            ' Restores the arrow cursor before reporting; the same reset appears in the other
            ' error paths of this window.
            Me.Cursor = Cursors.Arrow
            MsgBox("读取注册信息或机器码错误！" & vbCr & "错误原因：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub


    Private Sub Button_InternetRegister_Click(sender As Object, e As RoutedEventArgs) Handles Button_InternetRegister.Click
        InternetRegister()
    End Sub


    Private Sub Button_Register_Click(sender As Object, e As RoutedEventArgs) Handles Button_Register.Click
        Try
            ' Offline registration. The three checks use trimmed lengths: a unit name shorter than
            ' 5 characters, a machine code that is not exactly 32, or a license code that is not
            ' exactly 50 clears that box, focuses it and stops.
            If Len(Trim(TextBox_UnitName.Text)) < 5 Then
                MsgBox("准确输入单位全称！", MsgBoxStyle.Exclamation, "提示")
                TextBox_UnitName.Text = ""
                TextBox_UnitName.Focus()
                Exit Sub
            End If

            If Len(Trim(TextBox_MachineCode.Text)) <> 32 Then
                MsgBox("机器码无效！", MsgBoxStyle.Exclamation, "提示")
                TextBox_MachineCode.Text = ""
                TextBox_MachineCode.Focus()
                Exit Sub
            End If


            If Len(Trim(TextBox_LicenseCode.Text)) <> 50 Then
                MsgBox("授权注册码无效！", MsgBoxStyle.Exclamation, "提示")
                TextBox_LicenseCode.Text = ""
                TextBox_LicenseCode.Focus()
                Exit Sub
            End If


            ' The license code's first 32 characters, lower-cased, must equal getMd5Hash of the
            ' unit name plus the machine code as typed, untrimmed. Of the 50 characters, 40-41
            ' later give the platform type and 42-46 a hex unit code in WriteRegisterToDB.
            If (SYS_EncryptDecrypt.getMd5Hash(TextBox_UnitName.Text + TextBox_MachineCode.Text) = TextBox_LicenseCode.Text.ToLower().Substring(0, 32)) Then
                Dim local_key As RegistryKey
                local_key = Microsoft.Win32.Registry.CurrentUser

                ' If any of the three values already exists, the whole UserData key is deleted so
                ' no value from an earlier registration survives. Registry value names are
                ' case-insensitive, so "rundatetime" matches "RunDateTime". The existence check
                ' keeps DeleteSubKey, which is called with throwOnMissingSubKey True, from
                ' throwing when the key is absent.
                If (SYS_IsRegister.IsRegistryExist(Registry_D, "Unitname") Or SYS_IsRegister.IsRegistryExist(Registry_D, "LicenseCode") Or SYS_IsRegister.IsRegistryExist(Registry_D, "rundatetime")) Then
                    local_key.DeleteSubKey("Software\LPMS\Preferences\UserData", True)
                End If

                ' CreateSubKey opens or creates the key for writing. RegisterTime is stored as
                ' plain text, while RunDateTime and RunState pass through EncryptDES with
                ' Pass_Keys.
                ZC = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\LPMS\Preferences\UserData")

                ZC.SetValue("LicenseCode", TextBox_LicenseCode.Text)
                ZC.SetValue("UnitName", TextBox_UnitName.Text)
                ZC.SetValue("RegisterTime", Format(Now(), "yyyy-MM-dd HH:mm:ss"))
                ZC.SetValue("RunDateTime", SYS_EncryptDecrypt.EncryptDES(Format(Now(), "yyyy-MM-dd HH:mm:ss"), SYS_EncryptDecrypt.Pass_Keys))
                ZC.SetValue("RunState", SYS_EncryptDecrypt.EncryptDES(1, SYS_EncryptDecrypt.Pass_Keys))

                ' The registry is written before the database, so if WriteRegisterToDB throws, the
                ' registry values stay and the Catch below reports the error.
                WriteRegisterToDB()

                MsgBox("授权注册成功,重新启动平台后生效！", MsgBoxStyle.Information, "提示")

                ' End stops the whole process right after the window closes, which is why the
                ' message asks for a restart.
                Me.Close()
                End
            Else
                MsgBox("授权注册码无效！", MsgBoxStyle.Exclamation, "提示")
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("注册时出现错误！" & vbCr & "错误原因：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try

    End Sub


    Private Sub Button_Exit_Click(sender As Object, e As RoutedEventArgs) Handles Button_Exit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Mirrors a registration into basicinfo_units, keyed by the platform type in license
    ''' characters 40-41. No matching row leads to an insert; any match leads to an update. If the
    ''' select's status is not the success text, nothing is written and no error is raised.
    ''' </summary>
    Private Sub WriteRegisterToDB()
        DBO = New Class_DataOpt(ConntionString_Access1)
        DaSet = DBO.ExecuteAccess("SELECT * FROM basicinfo_units where platformtype='" & SqlText(Trim(TextBox_LicenseCode.Text).Substring(40, 2)) & "'", txtMsg, txtReturnRecord)

        If txtMsg = "执行成功！" Then
            If txtReturnRecord = 0 Then
                DaSet = Nothing
                txtMsg = Nothing
                ' DetectionUnit_Code comes from license characters 42-46, read as hex by Val; for
                ' example "0001A" gives 26 and FFFFF gives 1048575. LoginTag is reset to '0', and
                ' RegisterTime, unlike in the registry, is stored encrypted.
                DaSet = DBO.ExecuteAccess("insert into basicinfo_units (PlatformType,DetectionUnit,DetectionUnit_Code,LoginTag,LicenseCode,RegisterTime,RunDateTime,RunState) values ('" & SqlText(Trim(TextBox_LicenseCode.Text).Substring(40, 2)) & "','" & SqlText(TextBox_UnitName.Text) & "','" & Val("&H" + Trim(TextBox_LicenseCode.Text).Substring(42, 5)) & "','0','" & SqlText(TextBox_LicenseCode.Text) & "','" & SYS_EncryptDecrypt.EncryptDES(Format(Now(), "yyyy-MM-dd HH:mm:ss"), SYS_EncryptDecrypt.Pass_Keys) & "','" & SYS_EncryptDecrypt.EncryptDES(Format(Now(), "yyyy-MM-dd HH:mm:ss"), SYS_EncryptDecrypt.Pass_Keys) & "','" & SYS_EncryptDecrypt.EncryptDES(1, SYS_EncryptDecrypt.Pass_Keys) & "')", txtMsg, txtReturnRecord)
            Else
                DaSet = Nothing
                txtMsg = Nothing
                ' Writes the same values as the insert over every row with this platform type.
                DaSet = DBO.ExecuteAccess("update  basicinfo_units set DetectionUnit='" & SqlText(TextBox_UnitName.Text) & "',DetectionUnit_Code='" & Val("&H" + Trim(TextBox_LicenseCode.Text).Substring(42, 5)) & "',LoginTag='0',LicenseCode='" & SqlText(TextBox_LicenseCode.Text) & "',RegisterTime='" & SYS_EncryptDecrypt.EncryptDES(Format(Now(), "yyyy-MM-dd HH:mm:ss"), SYS_EncryptDecrypt.Pass_Keys) & "',RunDateTime='" & SYS_EncryptDecrypt.EncryptDES(Format(Now(), "yyyy-MM-dd HH:mm:ss"), SYS_EncryptDecrypt.Pass_Keys) & "',RunState='" & SYS_EncryptDecrypt.EncryptDES(1, SYS_EncryptDecrypt.Pass_Keys) & "' where PlatformType='" & SqlText(Trim(TextBox_LicenseCode.Text).Substring(40, 2)) & "'", txtMsg, txtReturnRecord)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Online registration. After the same unit-name and machine-code checks, it takes the license
    ''' code from a central server instead of from the user. It then verifies and stores the code
    ''' the same way Button_Register_Click does.
    ''' </summary>
    Private Sub InternetRegister()
        Try
            If Len(Trim(TextBox_UnitName.Text)) < 5 Then
                MsgBox("准确输入单位全称！", MsgBoxStyle.Exclamation, "提示")
                TextBox_UnitName.Text = ""
                TextBox_UnitName.Focus()
                Exit Sub
            End If

            If Len(Trim(TextBox_MachineCode.Text)) <> 32 Then
                MsgBox("机器码无效！", MsgBoxStyle.Exclamation, "提示")
                TextBox_MachineCode.Text = ""
                TextBox_MachineCode.Focus()
                Exit Sub
            End If


            DBO = New Class_DataOpt(ConntionString_Access1)
            ' Rows of server_db with userstatus '1' describe the central server; only the first
            ' returned row is used.
            DaSet = DBO.ExecuteAccess("SELECT * FROM server_db where userstatus='1'", txtMsg, txtReturnRecord)

            If txtMsg = "执行成功！" And txtReturnRecord >= 1 Then
                ServerName1 = DaSet.Tables(0).Rows(0).Item("servername")
                Database1 = DaSet.Tables(0).Rows(0).Item("databasename")
                User1 = DaSet.Tables(0).Rows(0).Item("user")

                ' A null PasswordVerify leaves a placeholder text as the password, so a connection
                ' string is still built and the connection checks below decide whether to go on.
                If IsDBNull(DaSet.Tables(0).Rows(0).Item("PasswordVerify")) Then
                    DBPassword1 = "密码无效"
                Else
                    DBPassword1 = SYS_EncryptDecrypt.DecryptDES(DaSet.Tables(0).Rows(0).Item("PasswordVerify"), SYS_EncryptDecrypt.Pass_Keys)
                End If

            Else
                MsgBox("配置数据库无法连接！", MsgBoxStyle.Information, "提示")
                Me.Cursor = Cursors.Arrow
                Exit Sub
            End If

            ConntionString_CenterServer1 = "Data source=" & ServerName1 & ";database=" & Database1 & ";user id=" & User1 & ";password=" & DBPassword1 & ";connect timeout=1000"
            Dim C1 As New Class_DB_ISConnect(ConntionString_CenterServer1)
            ' ISServerConnect and then IsDBConnect must both succeed before any query reaches the
            ' central server; either failure shows the same message and stops.
            If C1.ISServerConnect() = False Then
                MsgBox("授权注册服务器不可用，无法联机注册！", MsgBoxStyle.Exclamation, "提示")
                Me.Cursor = Cursors.Arrow
                Exit Sub
            End If

            If C1.IsDBConnect() = False Then
                MsgBox("授权注册服务器不可用，无法联机注册！", MsgBoxStyle.Exclamation, "提示")
                Me.Cursor = Cursors.Arrow
                Exit Sub
            End If

            '---------------------
            DBO = Nothing
            ' Clears the shared results so the server query's status and count are not mixed with
            ' those of the local query.
            DaSet = Nothing
            txtMsg = Nothing
            txtReturnRecord = 0
            DBO = New Class_DataOpt(ConntionString_CenterServer1)
            ' ExecuteSQL, not ExecuteAccess, runs this on the central server. The match uses the
            ' machine code and unit name as typed, untrimmed.
            DaSet = DBO.ExecuteSQL("SELECT * FROM licenseregister where MachineCode= '" & SqlText(TextBox_MachineCode.Text) & "' and UnitName='" & SqlText(TextBox_UnitName.Text) & "'", txtMsg, txtReturnRecord)

            If txtMsg = "执行成功！" Then
                ' Exactly one matching row is required; zero rows or several rows both show the
                ' no-license message.
                If txtReturnRecord = 1 Then
                    If (IsDBNull(DaSet.Tables(0).Rows(0).Item("LicenseCode"))) Then
                        MsgBox("授权码无效！", MsgBoxStyle.Exclamation, "提示")
                        Exit Sub
                    Else
                        ' The server's code is placed in the license box before the check, because
                        ' the registry writes and WriteRegisterToDB read it from there. No length
                        ' check is made on it in this path.
                        TextBox_LicenseCode.Text = DaSet.Tables(0).Rows(0).Item("LicenseCode").ToString()

                        If (SYS_EncryptDecrypt.getMd5Hash(TextBox_UnitName.Text + TextBox_MachineCode.Text) = DaSet.Tables(0).Rows(0).Item("LicenseCode").ToLower().Substring(0, 32)) Then
                            Dim local_key As RegistryKey
                            local_key = Microsoft.Win32.Registry.CurrentUser

                            If (SYS_IsRegister.IsRegistryExist(Registry_D, "Unitname") Or SYS_IsRegister.IsRegistryExist(Registry_D, "LicenseCode") Or SYS_IsRegister.IsRegistryExist(Registry_D, "rundatetime")) Then
                                local_key.DeleteSubKey("Software\LPMS\Preferences\UserData", True)
                            End If

                            ZC = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\LPMS\Preferences\UserData")

                            ZC.SetValue("LicenseCode", TextBox_LicenseCode.Text)
                            ZC.SetValue("UnitName", TextBox_UnitName.Text)
                            ZC.SetValue("RegisterTime", Format(Now(), "yyyy-MM-dd HH:mm:ss"))
                            ZC.SetValue("RunDateTime", SYS_EncryptDecrypt.EncryptDES(Format(Now(), "yyyy-MM-dd HH:mm:ss"), SYS_EncryptDecrypt.Pass_Keys))
                            ZC.SetValue("RunState", SYS_EncryptDecrypt.EncryptDES(1, SYS_EncryptDecrypt.Pass_Keys))

                            WriteRegisterToDB()

                            MsgBox("授权注册成功，重新启动平台后生效！", MsgBoxStyle.Information, "提示")

                            Me.Close()
                            End
                        Else
                            MsgBox("授权注册码无效！", MsgBoxStyle.Exclamation, "提示")
                        End If
                    End If
                Else
                    MsgBox("在授权服务服务器没有查询到该单位和机器码的合法授权信息！", MsgBoxStyle.Exclamation, "提示")
                    Me.Cursor = Cursors.Arrow
                End If
            Else
                Me.Cursor = Cursors.Arrow
                ' Only the first 299 characters of the status text are shown.
                MsgBox("错误：" & Strings.Left(txtMsg, 299), MsgBoxStyle.Critical, "提示")
            End If
            Me.Cursor = Cursors.Arrow

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' Queues a registration request. Using the same checks and server connection as
    ''' InternetRegister, it inserts the unit name and machine code into licenseregister_order,
    ''' unless a row for that pair already exists, in which case it only tells the user.
    ''' </summary>
    Private Sub button_SendMachineCode_Click(sender As Object, e As RoutedEventArgs) Handles button_SendMachineCode.Click
        Try
            If Len(Trim(TextBox_UnitName.Text)) < 5 Then
                MsgBox("准确输入单位全称！", MsgBoxStyle.Exclamation, "提示")
                TextBox_UnitName.Text = ""
                TextBox_UnitName.Focus()
                Exit Sub
            End If

            If Len(Trim(TextBox_MachineCode.Text)) <> 32 Then
                MsgBox("机器码无效！", MsgBoxStyle.Exclamation, "提示")
                TextBox_MachineCode.Text = ""
                TextBox_MachineCode.Focus()
                Exit Sub
            End If


            DBO = New Class_DataOpt(ConntionString_Access1)
            DaSet = DBO.ExecuteAccess("SELECT * FROM server_db where userstatus='1'", txtMsg, txtReturnRecord)

            If txtMsg = "执行成功！" And txtReturnRecord >= 1 Then
                ServerName1 = DaSet.Tables(0).Rows(0).Item("servername")
                Database1 = DaSet.Tables(0).Rows(0).Item("databasename")
                User1 = DaSet.Tables(0).Rows(0).Item("user")

                If IsDBNull(DaSet.Tables(0).Rows(0).Item("PasswordVerify")) Then
                    DBPassword1 = "密码无效"
                Else
                    DBPassword1 = SYS_EncryptDecrypt.DecryptDES(DaSet.Tables(0).Rows(0).Item("PasswordVerify"), SYS_EncryptDecrypt.Pass_Keys)
                End If

            Else
                MsgBox("配置数据库无法连接！", MsgBoxStyle.Information, "提示")
                Me.Cursor = Cursors.Arrow
                Exit Sub
            End If

            ConntionString_CenterServer1 = "Data source=" & ServerName1 & ";database=" & Database1 & ";user id=" & User1 & ";password=" & DBPassword1 & ";connect timeout=1000"
            Dim C1 As New Class_DB_ISConnect(ConntionString_CenterServer1)
            If C1.ISServerConnect() = False Then
                MsgBox("授权注册服务器不可用，无法联机注册！", MsgBoxStyle.Exclamation, "提示")
                Me.Cursor = Cursors.Arrow
                Exit Sub
            End If

            If C1.IsDBConnect() = False Then
                MsgBox("授权注册服务器不可用，无法联机注册！", MsgBoxStyle.Exclamation, "提示")
                Me.Cursor = Cursors.Arrow
                Exit Sub
            End If

            '---------------------
            DBO = Nothing
            DaSet = Nothing
            txtMsg = Nothing
            txtReturnRecord = 0
            DBO = New Class_DataOpt(ConntionString_CenterServer1)

            ' Checks for a pending request using the pair as typed, while the insert below stores
            ' the unit name trimmed.
            DaSet = DBO.ExecuteSQL("SELECT * FROM licenseregister_order where MachineCode= '" & SqlText(TextBox_MachineCode.Text) & "' and UnitName='" & SqlText(TextBox_UnitName.Text) & "'", txtMsg, txtReturnRecord)
            If txtMsg = "执行成功！" Then
                If txtReturnRecord >= 1 Then
                    MsgBox("该单位和机器码已经发送到授权注册服务器进行预约注册！", MsgBoxStyle.Exclamation, "提示")
                    Exit Sub
                Else
                    DaSet = Nothing
                    txtMsg = Nothing
                    txtReturnRecord = 0

                    DaSet = DBO.ExecuteSQL("insert into licenseregister_order (unitname,MachineCode) values ('" & SqlText(Trim(TextBox_UnitName.Text)) & "','" & SqlText(TextBox_MachineCode.Text) & "')", txtMsg, txtReturnRecord)
                    ' A failed insert shows no message; the cursor is reset and the method
                    ' returns.
                    If txtMsg = "执行成功！" Then
                        MsgBox("该单位和机器码已经成发送到授权注册服务器，等待授权注册！", MsgBoxStyle.Information, "提示")
                    End If
                End If
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub

End Class
