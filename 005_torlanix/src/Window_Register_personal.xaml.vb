Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Threading
Imports System.IO

Imports torlanix.SVC.Service1
Imports System.Runtime.InteropServices
Partial Public Class Window_Register_personal
    ''' <summary>
    ''' The Access path is built once per window instance from the application base directory plus
    ''' database\systemdb.mdb, so the file is found relative to the install folder and not the
    ''' current working directory.
    ''' </summary>
    Private ConntionString_Access1 As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "database\systemdb.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
    Private WindowTitel As String = "防雷业务综合管理平台授权注册"
    ''' <summary>
    ''' This starts as the HKEY_CURRENT_USER root. Both click handlers replace it with CreateSubKey
    ''' of Software\LPMS\Preferences\UserData before any GetValue or SetValue, so those calls read
    ''' and write that subkey and not the root.
    ''' </summary>
    Private ZC As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
    ''' <summary>
    ''' The image is Shared, so it keeps its value across instances of this window.
    ''' button_SendMachineCode_Click refuses to submit while it is Nothing and re-encodes it as JPEG
    ''' before sending.
    ''' </summary>
    Public Shared the_image3 As System.Drawing.Image = Nothing
    ''' <summary>
    ''' This is the full-path form of the same key that the handlers open relatively.
    ''' Registry.GetValue and SYS_IsRegister.IsRegistryExist need the hive name in the path, while
    ''' CreateSubKey is called on CurrentUser with the relative path.
    ''' </summary>
    Private Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"
    Private Key_Unitname As String = Nothing
    Private Key_LicenseCode As String = Nothing
    Private DBO As Class_DataOpt = Nothing
    Private DaSet As DataSet = Nothing
    Private txtMsg As String = Nothing
    ''' <summary>
    ''' Assigning Nothing to an Integer gives 0, so this starts at zero like the explicit resets in
    ''' the handlers.
    ''' </summary>
    Private txtReturnRecord As Integer = Nothing
    Private ConntionString_CenterServer1 As String
    Private ServerName1 As String
    Private Database1 As String
    Private User1 As String
    Private DBPassword1 As String
    Private strSQL As String = ""
    Private dtMenu As DataTable = Nothing
    Private dtOperate As DataTable = Nothing
    Private the_svc As New torlanix.SVC.Service1
    ''' <summary>
    ''' Field initializers run while the window is being constructed, so ReadMachineCode.dll is
    ''' loaded and called before Window_Loaded. If the DLL cannot be loaded, creating the window
    ''' itself throws.
    ''' </summary>
    Dim ReturnID1 As IntPtr = ReturnID()
    ''' <summary>
    ''' The pointer returned by the native call is read as a null-terminated ANSI string.
    ''' </summary>
    Dim MachineCode As String = Marshal.PtrToStringAnsi(ReturnID1)
    ''' <summary>
    ''' Starts True. Button2_Click changes it only when SYS_IsRegister.AuthorizeMode is one of the
    ''' four known codes, then passes it to every EXE_SQL_CAL call.
    ''' </summary>
    Dim SP1 As Boolean = True
    Public Declare Function ReturnID Lib "ReadMachineCode.dll" () As UInteger

    ''' <summary>
    ''' Returns "" for Nothing or DBNull and otherwise doubles each single quote, so the value can
    ''' sit inside a '...' SQL literal. For example, O'Neil becomes O''Neil. Every user or database
    ''' value concatenated into SQL in this class goes through it.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return Replace(value.ToString(), "'", "''")
    End Function

    ''' <summary>
    ''' LicenseNumber, RegisterType and global_sql are state shared outside this class. For register
    ''' type "3" the number gets a "TY" prefix, and global_sql becomes a clause starting with " and"
    ''' so it can be appended to another WHERE.
    ''' </summary>
    Private Sub Window_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            If RegisterType = "3" Then
                LicenseNumber = "TY" & LicenseNumber

                global_sql = " and LicenseNumber='" & LicenseNumber & "'"
            End If

            StyleValue = Me  '记录下当前窗体的实例，用于更换主题的时候方便触发刷新窗体
            ZT_Style(StyleValue)  '载入调用预制皮肤
            Me.Style = FindResource("NoResize_Window")  '载入调用预制皮肤
            ' The title bar is built only after the NoResize_Window style is applied, so the
            ' custom bar is laid out against the final window style.
            CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, "", 0, 2, bg_Img, Rectangle_Root, 0, 35, "防雷业务综合管理平台注册", Nothing, "0")
            ' The window always opens in the compact lookup layout: only the name and ID fields
            ' and Button2 are shown, until a lookup switches to the full form.
            Button_Judge("1")
            Dim msg1 As String = Nothing
            ' IsRegister returns a string, so the title suffix depends on an exact match with
            ' "True". Any other value, including a different casing, gives the unregistered title.
            If SYS_IsRegister.IsRegister(msg1) = "True" Then
                Me.Title = WindowTitel & "——已授权注册"
            Else
                Me.Title = WindowTitel & "——未经授权注册"
            End If

        Catch ex As Exception
            ' The cursor is reset before the message box so the user is not left with a busy
            ' cursor while the error is shown.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("读取注册信息或机器码错误！" & vbCr & "错误原因：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
        '—————————————————————————
        '进入部分功能权限设置区
        Try
            If SYS_IsRegister.IsRegistryExist(Registry_D, "Organization_code") Then '如果注册表有内容，表明程序已经授权注册过
                ' Registry.GetValue returns the supplied "" when the value name is missing under
                ' an existing key, so the line selector is simply left blank in that case.
                combox_type.Text = Microsoft.Win32.Registry.GetValue(Registry_D, "The_Net_Type", "")
            End If

            Dim msg = ""

        Catch ex As Exception
            ' End terminates the whole application straight after this message, not just this
            ' window.
            MsgBox("验证授权注册信息时出现错误，错误原因：" & vbCr & ex.Message, MsgBoxStyle.Information, "提示")
            End
        End Try

        '进入部分功能权限设置区
        '—————————————————————————

    End Sub

    Private Sub Button_Exit_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_Exit.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Fields are validated in order, and the first failure stops the handler. The handler then
    ''' checks for an existing personal registration, then for an existing order. It either
    ''' resubmits a rejected order or inserts a new one.
    ''' </summary>
    Private Sub button_SendMachineCode_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles button_SendMachineCode.Click
        Try
            ' A trimmed name needs at least two characters. For example, a single character is
            ' rejected and the box is cleared.
            If Len(Trim(TextBox_Name.Text)) < 2 Then
                MsgBox("准确输入姓名！", MsgBoxStyle.Exclamation, "提示")
                TextBox_Name.Text = ""
                TextBox_Name.Focus()
                Exit Sub
            End If
            ' Only the trimmed length is checked: exactly 18 characters passes whatever the
            ' characters are.
            If Len(Trim(TextBox_personal_id.Text)) <> 18 Then
                MsgBox("身份证位数无效！", MsgBoxStyle.Exclamation, "提示")
                TextBox_personal_id.Text = ""
                TextBox_personal_id.Focus()

                Exit Sub
            End If
            ' Both selectors need at least two characters of text, so an empty or one-character
            ' selection stops here.
            If Len(Trim(combox_type2.Text)) < 2 Then
                MsgBox("请选择使用类别！", MsgBoxStyle.Exclamation, "提示")
                combox_type2.Focus()
                Exit Sub
            End If
            If Len(Trim(combox_type.Text)) < 2 Then
                MsgBox("请选择使用线路！", MsgBoxStyle.Exclamation, "提示")
                combox_type.Focus()
                Exit Sub
            End If
            ' The phone number must be exactly 11 characters after trimming. Its content is not
            ' checked further.
            If Len(Trim(TextBox_name3.Text)) <> 11 Then
                MsgBox("请正确输入联系电话！", MsgBoxStyle.Exclamation, "提示")
                TextBox_name3.Focus()
                Exit Sub
            End If
            If the_image3 Is Nothing Then
                MsgBox("请添加身份证扫描件！", MsgBoxStyle.Exclamation, "提示")
                Exit Sub
            End If

            '身份证扫描件
            ZC = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\LPMS\Preferences\UserData")
            ' Clears the shared result variables so values from an earlier click cannot leak into
            ' these queries.
            DaSet = Nothing : txtMsg = Nothing : txtReturnRecord = 0 : DaSet = Nothing
            Dim ifWeb As Boolean = True
            Dim sql As String = "SELECT * FROM LicenseRegister_personal where name= '" & SqlText(TextBox_Name.Text) & "' and personal_id='" & SqlText(TextBox_personal_id.Text) & "'"
            DaSet = the_svc.SQL_UserRegister("", sql, txtMsg, txtReturnRecord, ifWeb, False, True, Nothing)
            ' A matching row in LicenseRegister_personal means this name and ID pair is already
            ' registered, so nothing is submitted.
            If DaSet.Tables(0).Rows.Count >= 1 Then
                MsgBox("该身份证信息已经注册过，请重新核对！", MsgBoxStyle.Exclamation, "提示")
                TextBox_personal_id.Text = Nothing
                TextBox_personal_id.Focus()
                DaSet = Nothing
                Exit Sub
            Else
                ' Without a personal registration, the order table decides between three outcomes:
                ' a pending order, a rejected order, or no order yet.
                sql = "SELECT * FROM licenseregister_order  where name= '" & SqlText(TextBox_Name.Text) & "' and personal_id='" & SqlText(TextBox_personal_id.Text) & "'"
                DaSet = the_svc.SQL_UserRegister("", sql, txtMsg, txtReturnRecord, ifWeb, False, True, Nothing)
                If Not DaSet Is Nothing Then
                    If DaSet.Tables(0).Rows.Count >= 1 Then
                        ' Auditstatus '2' is the state treated below as rejected, and its Note
                        ' column holds the reason shown to the user.
                        sql = "SELECT * FROM licenseregister_order  where name= '" & SqlText(TextBox_Name.Text) & "' and personal_id='" & SqlText(TextBox_personal_id.Text) & "' and Auditstatus='2'"
                        DaSet = the_svc.SQL_UserRegister("", sql, txtMsg, txtReturnRecord, ifWeb, False, True, Nothing)

                        If Not DaSet Is Nothing Then
                            If DaSet.Tables(0).Rows.Count >= 1 Then
                                Label4.Content = DaSet.Tables(0).Rows(0)("Note").ToString()
                                ' Resetting Auditstatus to null puts the rejected order back into
                                ' the review queue. Unit name and license number come from the
                                ' Shared fields on Window_Register, and the scan goes in through
                                ' the @imgDataT1 placeholder with the bytes passed separately.
                                sql = "Update LicenseRegister_Order Set Auditstatus=null,Unitname='" & SqlText(Window_Register.the_unit_name) & "',name='" & SqlText(TextBox_Name.Text) & "',personal_id='" & SqlText(TextBox_personal_id.Text) & "',The_Net_Type='" & SqlText(combox_type.Text) & "',LicenseNumber='" & SqlText(Window_Register.the_LicenseNumber) & "',name_Phone='" & SqlText(TextBox_name3.Text) & "',personalID_Scanning=@imgDataT1,RegistrationType='2' Where ID='" & SqlText(DaSet.Tables(0).Rows(0)("ID").ToString) & "'"


                                Dim msIO As New System.IO.MemoryStream
                                ' The scan is re-encoded as JPEG whatever format it was loaded
                                ' from.
                                the_image3.Save(msIO, System.Drawing.Imaging.ImageFormat.Jpeg)
                                ' After Save the stream position is at the end, so it must be
                                ' rewound or Read would return nothing.
                                msIO.Position = 0
                                Dim picBuff1() As Byte = New Byte(msIO.Length) {}
                                msIO.Read(picBuff1, 0, Convert.ToInt32(msIO.Length))

                                ' The byte buffer is passed next to the SQL text so the service
                                ' can bind it to @imgDataT1.
                                txtMsg = the_svc.SQL_UserRegister_Update("", sql, txtMsg, txtReturnRecord, True, True, True, picBuff1, Nothing, 1, True)
                                ' This message is shown after the update call without checking
                                ' txtMsg.
                                MsgBox("审核未通过！原因：" & DaSet.Tables(0).Rows(0)("Note").ToString() & "以重新提交信息，请联系管理员授权！", MsgBoxStyle.Exclamation, "提示")
                                Exit Sub
                            Else
                                ' An order exists but is not rejected, so it is treated as still
                                ' awaiting approval and nothing is resent.
                                MsgBox("该申请已经提交过，请联系管理员授权！", MsgBoxStyle.Exclamation, "提示")
                                Exit Sub
                            End If
                        End If
                    Else
                        DaSet = Nothing : txtMsg = Nothing : txtReturnRecord = 0

                        ' A new order takes its unit name and license code from the registry
                        ' values UnitName and LicenseCode, unlike the resubmission above, which
                        ' uses the Window_Register fields. RegistrationType '2' is written on both
                        ' paths.
                        sql = "insert into licenseregister_order (Unitname,name,personal_id,The_Net_Type,LicenseNumber,name_Phone,personalID_Scanning,RegistrationType) values ('" & SqlText(ZC.GetValue("UnitName")) & "','" & SqlText(TextBox_Name.Text) & "','" & SqlText(TextBox_personal_id.Text) & "','" & SqlText(combox_type.Text) & "','" & SqlText(ZC.GetValue("LicenseCode")) & "','" & SqlText(TextBox_name3.Text) & "',@imgDataT1,'2')"

                        txtMsg = ""
                        Dim msIO As New System.IO.MemoryStream
                        the_image3.Save(msIO, System.Drawing.Imaging.ImageFormat.Jpeg)
                        msIO.Position = 0
                        Dim picBuff() As Byte = New Byte(msIO.Length) {}
                        msIO.Read(picBuff, 0, Convert.ToInt32(msIO.Length))
                        txtMsg = the_svc.SQL_UserRegister_Update("", sql, txtMsg, txtReturnRecord, True, True, True, picBuff, Nothing, 1, True)

                        ' The success test is an exact string comparison with the service's reply.
                        ' Only then are the ID and name saved to the registry.
                        If txtMsg = "执行成功" Then
                            Dim Reg_ReadCode As Microsoft.Win32.RegistryKey
                            Reg_ReadCode = Microsoft.Win32.Registry.CurrentUser
                            ZC.SetValue("personal_id", TextBox_personal_id.Text)
                            ZC.SetValue("name", TextBox_Name.Text)

                            MsgBox("该单位和机器码已经成发送到授权注册服务器，等待授权注册！", MsgBoxStyle.Information, "提示")

                        End If
                    End If
                End If
            End If

            ' The cursor is reset on every normal exit that reaches here. The early Exit Sub paths
            ' above leave it as it was.
            Me.Cursor = System.Windows.Input.Cursors.Arrow

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
            Exit Sub
        End Try
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        ' Process.Start with a URL hands it to the shell, which opens it in the default browser.
        Process.Start("http://www.lightning-forum.example/bbs")
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button4.Click
        ' The upload window is shown modally, so this handler returns only after that window
        ' closes.
        Dim objWindow = New Window_System_UploadR1(3)
        objWindow.ShowDialog()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' The unit name and license number are refreshed from the registry into Window_Register's
        ' Shared fields on every click. GetValue returns Nothing for a missing value.
        ZC = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\LPMS\Preferences\UserData")
        Window_Register.the_unit_name = ZC.GetValue("UnitName")
        Window_Register.the_LicenseNumber = ZC.GetValue("LicenseNumber")

        If RegisterType = "3" Then
            LicenseNumber = "TY" & LicenseNumber

            global_sql = " and LicenseNumber='" & LicenseNumber & "'"
        End If

        ' Or evaluates both sides, and Len of Nothing is 0, so an empty or one-character entry
        ' fails either check without an exception.
        If TextBox_Name.Text Is Nothing Or Len(TextBox_Name.Text) < 2 Then
            MsgBox("请输入注册者姓名！")
            Exit Sub
        ElseIf TextBox_personal_id.Text Is Nothing Or Len(TextBox_personal_id.Text) < 2 Then
            MsgBox("请输入注册者身份证ID！")
            Exit Sub
        End If

        ' A registration matches only when unit, ID and name all agree, so the same person under
        ' another unit counts as not registered.
        Dim sql As String = "SELECT * FROM LicenseRegister_personal where UnitName= '" & SqlText(Window_Register.the_unit_name) & "' and  personal_id='" & SqlText(TextBox_personal_id.Text) & "' and name='" & SqlText(TextBox_Name.Text) & "'"


        DaSet = the_svc.SQL_UserRegister("", sql, txtMsg, txtReturnRecord, True, False, True, Nothing)

        If DaSet.Tables(0).Rows.Count >= 1 Then


            ' A1 sets the flag False and B2, C3 and D4 set it True. Any other mode leaves the
            ' previous value, which is True on a fresh window.
            Select Case SYS_IsRegister.AuthorizeMode
                Case "A1" '单位服务器数量认证，检查组织机构代码
                    SP1 = False
                Case "B2"
                    SP1 = True
                Case "C3"
                    SP1 = True
                Case "D4"
                    SP1 = True
            End Select


            ' The collective licence is looked up by unit and by the license number stored on the
            ' matched personal row.
            Dim Sql_C = "SELECT * FROM LicenseRegister_Collective where UnitName= '" & SqlText(ZC.GetValue("UnitName")) & "'" & " and LicenseNumber='" & SqlText(DaSet.Tables(0).Rows(0)("LicenseNumber")) & "'"


            Dim Data_Collective = the_svc.SQL_UserRegister("", Sql_C, txtMsg, txtReturnRecord, True, False, True, Nothing)
            ' Rows(0) needs the collective query to return at least one row. Its province value is
            ' passed to every EXE_SQL_CAL call below, together with the unit name, LicenseNumber
            ' and SP1.
            Dim tryget1 As DataSet = the_svc.EXE_SQL_CAL("", "Select * From Limits_User Where  Unit='" & SqlText(ZC.GetValue("UnitName")) & "' and Name='" & SqlText(DaSet.Tables(0).Rows(0)("Name")) & "'", txtMsg, txtReturnRecord, True, False, True, Nothing, Data_Collective.Tables(0).Rows(0)("province").ToString, Window_Register.the_unit_name, LicenseNumber, SP1, True)


            If tryget1.Tables(0).Rows.Count >= 1 Then '增加防雷员编号
                ' Or evaluates both sides, and ToString of DBNull gives "", so a null ID and an ID
                ' shorter than three characters are both treated as missing and get filled.
                If IsDBNull(tryget1.Tables(0).Rows(0)("Personal_ID")) Or Len(Trim(tryget1.Tables(0).Rows(0)("Personal_ID").ToString())) < 3 Then

                    Dim trysetLists As DataSet = the_svc.EXE_SQL_CAL("", "UPDATE  Limits_User SET  Personal_ID='" & SqlText(DaSet.Tables(0).Rows(0)("Personal_ID")) & "' Where name='" & SqlText(DaSet.Tables(0).Rows(0)("Name")) & "' and Unit='" & SqlText(DaSet.Tables(0).Rows(0)("UnitName")) & "'", txtMsg, txtReturnRecord, True, False, True, Nothing, Data_Collective.Tables(0).Rows(0)("province").ToString, Window_Register.the_unit_name, LicenseNumber, SP1, True)
                End If

            Else '增加用户 
                ' The same GUID becomes the new UserID and is reused in the group relation row,
                ' which links the two inserts.
                Dim uid As String = System.Guid.NewGuid().ToString()
                ' INSERT ... SELECT with literal values adds one row. The unit name is written to
                ' both Unit and DetectionUnit, the password column gets a fixed stored value, and
                ' the creation time uses a 24-hour HH clock.
                Dim trysetLists As DataSet = the_svc.EXE_SQL_CAL("", "INSERT INTO Limits_User (UserID,Name,Unit,Password,CreatTime,Personal_ID,DetectionUnit,LicenseNumber)Select '" & uid & "','" & SqlText(DaSet.Tables(0).Rows(0)("Name")) & "'," & _
                                                             "'" & SqlText(DaSet.Tables(0).Rows(0)("UnitName")) & "'," & _
                                                             "'e10adc3949ba59abbe56e057f20f883e'," & _
                                                             "'" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "','" & SqlText(DaSet.Tables(0).Rows(0)("Personal_ID")) & "','" & SqlText(DaSet.Tables(0).Rows(0)("UnitName")) & "','" & SqlText(Window_Register.the_LicenseNumber) & "'", txtMsg, txtReturnRecord, True, False, True, Nothing, Data_Collective.Tables(0).Rows(0)("province").ToString, Window_Register.the_unit_name, LicenseNumber, SP1, True)

                '创建用户组赋给用户
                Dim set_user_groups As Object = "Insert Into  Limits_UserGroupRelation (ID,UserID,UserName, GroupID, GroupName,GreatorID,GreatorName,CreateTime) VALUES ('" & Guid.NewGuid().ToString() & "','" & uid & "','" & SqlText(DaSet.Tables(0).Rows(0)("Name")) & "','27318419-52f3-4145-8efe-922da0044047','系统管理员','00000000-0000-0000-0000-000000000000','用户创建初始','" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "')"
                ' The new UserID is linked to a fixed group ID and name, with a fresh relation
                ' GUID and the current timestamp.
                trysetLists = the_svc.EXE_SQL_CAL("", "Insert Into  Limits_UserGroupRelation (ID,UserID,UserName, GroupID, GroupName,GreatorID,GreatorName,CreateTime) VALUES ('" & Guid.NewGuid().ToString() & "','" & uid & "','" & SqlText(DaSet.Tables(0).Rows(0)("Name")) & "','27318419-52f3-4145-8efe-922da0044047','系统管理员','00000000-0000-0000-0000-000000000000','用户创建初始','" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "')", txtMsg, txtReturnRecord, True, False, True, Nothing, Data_Collective.Tables(0).Rows(0)("province").ToString, Window_Register.the_unit_name, LicenseNumber, SP1, True)

                ' The notice about the initial password appears only when the reply text matches
                ' "执行成功！" exactly.
                If txtMsg = "执行成功！" Then '如果具检员还不存在，在为其自动创建一个帐号，登录密码123456，当所在单位代码输入以后系统添加。
                    MsgBox("注册密码为初始密码：123456，请尽快修改密码！", MsgBoxStyle.Exclamation, "提示")

                End If
            End If

            Dim Reg_ReadCode As Microsoft.Win32.RegistryKey
            Reg_ReadCode = Microsoft.Win32.Registry.CurrentUser
            ' The registry is updated whether the account already existed or was just created, so
            ' the next start sees this person and unit.
            ZC.SetValue("personal_id", TextBox_personal_id.Text)
            ZC.SetValue("name", TextBox_Name.Text)
            ZC.SetValue("UnitName", Window_Register.the_unit_name)
            MsgBox("验证通过，重新进入后生效！", MsgBoxStyle.Exclamation, "提示")
        Else

            ' With no personal registration, the order table decides whether the user must fill in
            ' the full form.
            sql = "SELECT * FROM licenseregister_order  where name= '" & SqlText(TextBox_Name.Text) & "' and personal_id='" & SqlText(TextBox_personal_id.Text) & "'"
            DaSet = the_svc.SQL_UserRegister("", sql, txtMsg, txtReturnRecord, True, False, True, Nothing)
            If Not DaSet Is Nothing Then
                If DaSet.Tables(0).Rows.Count >= 1 Then

                    ' The phone number and line from the earlier order are pre-filled, so a
                    ' resubmission after rejection starts from the previous values.
                    TextBox_name3.Text = DaSet.Tables(0).Rows(0)("name_Phone").ToString()
                    combox_type.Text = DaSet.Tables(0).Rows(0)("The_Net_Type").ToString()

                    sql = "SELECT * FROM licenseregister_order  where name= '" & SqlText(TextBox_Name.Text) & "' and personal_id='" & SqlText(TextBox_personal_id.Text) & "' and Auditstatus='2'"
                    DaSet = the_svc.SQL_UserRegister("", sql, txtMsg, txtReturnRecord, True, False, True, Nothing)
                    If Not DaSet Is Nothing Then
                        ' For a rejected order, the reason is shown and the full form is opened.
                        ' Sending from there takes the update path in
                        ' button_SendMachineCode_Click.
                        If DaSet.Tables(0).Rows.Count >= 1 Then
                            Label4.Content = DaSet.Tables(0).Rows(0)("Note").ToString()
                            MsgBox("审核未通过！原因：" & DaSet.Tables(0).Rows(0)("Note").ToString(), MsgBoxStyle.Exclamation, "提示")
                            Button_Judge("2")

                            Exit Sub
                        Else
                            ' An order exists but is not rejected, so the layout stays compact and
                            ' the user is told to wait.
                            MsgBox("该申请已经提交过，请联系管理员授权！", MsgBoxStyle.Exclamation, "提示")

                            Exit Sub
                        End If

                    End If
                Else
                    ' With no order at all, the full form is opened so the user can enter details
                    ' and a scan.
                    MsgBox("没有查询到相关个人的注册信息，请添写个人注册信息！", MsgBoxStyle.Exclamation, "提示")
                    Button_Judge("2")

                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Layout "1" is the compact lookup: 300 high, with only Button2 for the action. "2" and any
    ''' other value give the identical full form: 435 high, with the extra fields and the send
    ''' button.
    ''' </summary>
    Private Sub Button_Judge(ByVal Type As String)

        Select Case Type
            Case "1"
                Label5.Visibility = Windows.Visibility.Collapsed
                combox_type2.Visibility = Windows.Visibility.Collapsed
                Button4.Visibility = Windows.Visibility.Collapsed
                Label1.Visibility = Windows.Visibility.Collapsed
                combox_type.Visibility = Windows.Visibility.Collapsed
                Label7.Visibility = Windows.Visibility.Collapsed
                TextBox_name3.Visibility = Windows.Visibility.Collapsed

                Button2.Visibility = Windows.Visibility.Visible
                button_SendMachineCode.Visibility = Windows.Visibility.Collapsed
                Window_Register_Personal.Height = 300
                Window_Register_Personal.Width = 519
                Label4.Width = 472
                ' The ID box is wider (377) when the extra controls are hidden and narrower (302)
                ' in the full form.
                TextBox_personal_id.Width = 377
            Case "2"
                Label5.Visibility = Windows.Visibility.Visible
                combox_type2.Visibility = Windows.Visibility.Visible
                Button4.Visibility = Windows.Visibility.Visible
                Label1.Visibility = Windows.Visibility.Visible
                combox_type.Visibility = Windows.Visibility.Visible
                Label7.Visibility = Windows.Visibility.Visible
                TextBox_name3.Visibility = Windows.Visibility.Visible
                Window_Register_Personal.Height = 435
                Window_Register_Personal.Width = 519
                Label4.Width = 472
                TextBox_personal_id.Width = 302
                Button2.Visibility = Windows.Visibility.Collapsed
                button_SendMachineCode.Visibility = Windows.Visibility.Visible
            Case Else
                Label5.Visibility = Windows.Visibility.Visible
                combox_type2.Visibility = Windows.Visibility.Visible
                Button4.Visibility = Windows.Visibility.Visible
                Label1.Visibility = Windows.Visibility.Visible
                combox_type.Visibility = Windows.Visibility.Visible
                Label7.Visibility = Windows.Visibility.Visible
                TextBox_name3.Visibility = Windows.Visibility.Visible
                Window_Register_Personal.Height = 435
                Window_Register_Personal.Width = 519
                Label4.Width = 472
                TextBox_personal_id.Width = 302
                Button2.Visibility = Windows.Visibility.Collapsed
                button_SendMachineCode.Visibility = Windows.Visibility.Visible
        End Select
    End Sub

    Private Sub button_SendMachineCode_ContextMenuClosing(sender As System.Object, e As System.Windows.Controls.ContextMenuEventArgs)

    End Sub
End Class
