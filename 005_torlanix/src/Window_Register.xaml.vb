Imports System.IO
Imports System.Xml
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Input
Imports Microsoft.Win32

Class Window_Register
    ''' <summary>
    ''' Jet OLE DB connection string whose database path is built from the application's base
    ''' directory, so the `database\systemdb.mdb` file is found relative to the install folder
    ''' rather than the current directory.
    ''' </summary>
    Dim ConntionString_Access1 As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "database\systemdb.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
    Dim WindowTitel As String = "防雷业务综合管理平台授权注册"
    ''' <summary>
    ''' Starts as the HKCU root and is replaced by the `UserData` subkey handle each time
    ''' registration data is written.
    ''' </summary>
    Dim ZC As RegistryKey = Registry.CurrentUser
    ''' <summary>
    ''' Full-path form of the registration key, used by `Registry.GetValue` and `IsRegistryExist`.
    ''' `CreateSubKey` and `DeleteSubKey` use the relative path under `CurrentUser`, so both
    ''' spellings must name the same key if either is changed.
    ''' </summary>
    Dim Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"
    Dim Key_Unitname As String = Nothing
    Dim Key_LicenseCode As String = Nothing
    Dim DBO As Class_DataOpt = Nothing
    Dim DaSet As DataSet = Nothing
    Private txtMsg As String = Nothing
    Private txtReturnRecord As Integer = 0
    Dim ConntionString_CenterServer1 As String
    Dim ServerName1 As String
    Dim Database1 As String
    Dim User1 As String
    Dim DBPassword1 As String
    Dim strSQL As String = ""
    Dim dtMenu As DataTable = Nothing
    Dim dtOperate As DataTable = Nothing
    ''' <summary>
    ''' Remote service proxy; every lookup, insert and update in this window goes through it rather
    ''' than through a local connection.
    ''' </summary>
    Dim the_svc As New torlanix.SVC.Service1
    ''' <summary>
    ''' Field initializers run in declaration order, so the native `ReturnID` call happens when the
    ''' window is constructed and its result is available before `MachineCode` on the next line
    ''' converts it.
    ''' </summary>
    Dim ReturnID1 As IntPtr = ReturnID()
    ''' <summary>
    ''' Reads the value returned by the native call as a pointer to an ANSI string; the resulting
    ''' text is upper-cased when written to `licenseregister_order`.
    ''' </summary>
    Dim MachineCode As String = System.Runtime.InteropServices.Marshal.PtrToStringAnsi(ReturnID1)
    Dim Read_the_Net_Type As String
    ''' <summary>
    ''' Flag passed through to the service calls in `button_SendMachineCode_Click`; `Button2_Click`
    ''' passes a literal `True` in the same position instead.
    ''' </summary>
    Dim sp As Boolean = True
    ''' <summary>
    ''' Initial layout code handed to `Button_Judge` on load; "1" gives the compact lookup form.
    ''' </summary>
    Dim StrType As String = "1"
    ''' <summary>
    ''' Native entry point in `ReadMachineCode.dll`, taking no arguments; its result feeds
    ''' `ReturnID1` above.
    ''' </summary>
    Public Declare Function ReturnID Lib "ReadMachineCode.dll" () As UInt32
    ''' <summary>
    ''' Runs in two independent stages: window styling plus licence check, then pre-filling from the
    ''' registry. A failure in the first stage only shows a message, while a failure in the second
    ''' terminates the application with `End`.
    ''' </summary>
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            ' `FindResource` throws if the `NoResize_Window` style is not found, which lands in
            ' the catch below and skips the title/licence check but not the registry stage.
            Me.Style = Me.FindResource("NoResize_Window")
            '-------------调用通信线路--------------------
            CommunicationLine()
            Call CreateWindowTitleBar1(Me, Me.grid_main, Nothing, Nothing, "", 0, 2, Me.bg_Img, Me.Rectangle_Root, CStr(0), 35, "防雷业务综合管理平台注册", Nothing, "0")
            Dim LicenseCode As String = Nothing
            ' The service result is compared as the string "True", not as a Boolean. Whatever
            ' `LicenseCode` holds after the call is shown in the unit-name box, though the
            ' registry stage below can overwrite it.
            If SYS_IsRegister.IsRegister(LicenseCode) = "True" Then
                Me.Title = WindowTitel & "——已授权注册"
                Me.TextBox_UnitName.Text = LicenseCode
            Else
                Me.Title = WindowTitel & "——未经授权注册"
            End If
        Catch ex As Exception
            ' Restores the cursor and reports the error, then falls through to the second Try so
            ' the form can still be pre-filled.
            Me.Cursor = Cursors.Arrow
            MsgBox("读取注册信息或机器码错误！" & Chr(13) & "错误原因：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "提示")
        End Try
        Try
            ' Pre-fill happens only when the `Organization_code` value exists, i.e. after a
            ' previous submission wrote the key. A missing `UnitName` value yields the default 0,
            ' which appears as "0" in the box.
            If IsRegistryExist(Registry_D, "Organization_code") Then
                Me.TextBox_UnitName.Text = Registry.GetValue(Registry_D, "UnitName", 0)
                Me.TextBox_Organization_code.Text = Registry.GetValue(Registry_D, "Organization_code", "")
                Me.TextBox_Province.Text = Registry.GetValue(Registry_D, "Province", "")
                Me.TextBox_City.Text = Registry.GetValue(Registry_D, "City", "")
                Me.TextBox_dis.Text = Registry.GetValue(Registry_D, "District", "")
                Me.combox_type.Text = Registry.GetValue(Registry_D, "The_Net_Type", "")
                Me.ComboBox_UnitOfNatrue.Text = Registry.GetValue(Registry_D, "UnitOfNatrue", "")
                Me.TextBox_LicenseCode.Text = Registry.GetValue(Registry_D, "LicenseCode", "")
            End If
            ' Applies the layout chosen by `StrType` ("1" on first load), collapsing the
            ' application fields until a lookup decides the full form is needed.
            Button_Judge(StrType)
        Catch ex As Exception
            ' Any registry read or layout failure is treated as fatal: after this message the
            ' `End` statement closes the whole program.
            MsgBox("验证授权注册信息时出现错误，错误原因：" & Chr(13) & ex.Message, MsgBoxStyle.Information, "提示")
            End
        End Try
    End Sub


    ''' <summary>
    ''' Sets `Read_the_Net_Type` from the application config file, which is loaded by a relative
    ''' name and therefore resolved against the current working directory. A missing file or node
    ''' throws out of this method into the `Window_Loaded` catch.
    ''' </summary>
    Private Sub CommunicationLine()
        Dim xmlDoc As XmlDocument = New XmlDocument()
        xmlDoc.Load("FLGL_DBMS2014.exe.config")
        Dim strValue As String = ""

        Dim myNode As Object = xmlDoc.SelectSingleNode("configuration")
        myNode = myNode.SelectSingleNode("applicationSettings")
        myNode = myNode.SelectSingleNode("torlanix.MySettings")
        ' Walks the children of the first `setting` element only, and each `value` child
        ' overwrites the result, so the last one decides the line type.
        For Each mNode As XmlElement In myNode.SelectSingleNode("setting").ChildNodes
            If mNode.Name = "value" Then
                If mNode.InnerText.Substring(7, 3) = "www" Then
                    Read_the_Net_Type = "联通线路"
                Else
                    Read_the_Net_Type = "电信线路"
                End If
            End If
        Next
    End Sub

    '处理SQL字符串中的单引号
    Private Function SqlText(ByVal value As String) As String
        ' Doubles every single quote so values can sit inside '...' literals in the SQL built
        ' below, e.g. O'Neil becomes O''Neil.
        Return Replace(value, "'", "''")
    End Function

    Private Sub Button_Exit_Click(sender As Object, e As RoutedEventArgs) Handles Button_Exit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Submits a unit registration application. Fields are validated in a fixed order, stopping at
    ''' the first failure. Then the collective table is checked, then the order table, and the
    ''' registry is rewritten only on the path that inserts a new order.
    ''' </summary>
    Private Sub button_SendMachineCode_Click(sender As Object, e As RoutedEventArgs) Handles button_SendMachineCode.Click
        Try
            If Len(Trim(TextBox_UnitName.Text)) < 5 Then
                MsgBox("准确输入单位全称！", MsgBoxStyle.Exclamation, "提示")
                TextBox_UnitName.Text = ""
                TextBox_UnitName.Focus()
                Exit Sub
            End If
            If Len(Trim(TextBox_Province.Text)) < 2 Then
                MsgBox("请输入省！", MsgBoxStyle.Exclamation, "提示")
                TextBox_Province.Focus()
                Exit Sub
            End If
            If Len(Trim(TextBox_City.Text)) < 2 Then
                MsgBox("请输入市！", MsgBoxStyle.Exclamation, "提示")
                TextBox_City.Focus()
                Exit Sub
            End If
            If Len(Trim(ComboBox_UnitOfNatrue.Text)) < 2 Then
                MsgBox("请输入单位性质！", MsgBoxStyle.Exclamation, "提示")
                ComboBox_UnitOfNatrue.Text = ""
                ComboBox_UnitOfNatrue.Focus()
                Exit Sub
            End If

            ' The organisation code must be exactly 9 characters after trimming; anything shorter
            ' or longer clears the box.
            If Len(Trim(TextBox_Organization_code.Text)) <> 9 Then
                MsgBox("组织机构代码无效！", MsgBoxStyle.Exclamation, "提示")
                TextBox_Organization_code.Text = ""
                TextBox_Organization_code.Focus()
                Exit Sub
            End If
            If Len(Trim(TextBox_LicenseCode.Text)) < 2 Then
                MsgBox("请输入证照编码！", MsgBoxStyle.Exclamation, "提示")
                TextBox_LicenseCode.Text = ""
                Exit Sub
            End If
            If Len(Trim(TextBox_name2.Text)) < 2 Then
                MsgBox("请输入联系姓名！", MsgBoxStyle.Exclamation, "提示")
                TextBox_name2.Focus()
                Exit Sub
            End If
            ' The phone number and the authorisation number (`TextBox_name`, below) only need at
            ' least 11 trimmed characters; no format or upper bound is checked.
            If Len(Trim(TextBox_name3.Text)) < 11 Then
                MsgBox("请输入手机号码！", MsgBoxStyle.Exclamation, "提示")
                TextBox_name3.Focus()
                Exit Sub
            End If
            If Len(Trim(TextBox_name.Text)) < 11 Then
                MsgBox("请输入授权号！", MsgBoxStyle.Exclamation, "提示")
                TextBox_name.Focus()
                Exit Sub
            End If
            If Len(Trim(combox_type.Text)) < 2 Then
                MsgBox("请选择正确网络线路！", MsgBoxStyle.Exclamation, "提示")
                combox_type.Focus()
                Exit Sub
            End If
            If Len(Trim(TextBox_Organization_code2.Text)) < 2 Then
                MsgBox("请输入检测资质证件号！", MsgBoxStyle.Exclamation, "提示")
                combox_type.Focus()
                Exit Sub
            End If
            If Len(Trim(TextBox_IP.Text)) < 2 Or TextBox_IP.Text Is Nothing Then
                MsgBox("请输入服务器IP地址！", MsgBoxStyle.Exclamation, "提示")
                TextBox_IP.Focus()
                Exit Sub
            End If
            ' Both scanned images come from the shared fields declared at the end of the class, so
            ' they must be set before this click, and they persist between window instances.
            If the_image1 Is Nothing Then
                MsgBox("请添加营业执照扫描件！", MsgBoxStyle.Exclamation, "提示")
                Exit Sub
            End If
            If the_image2 Is Nothing Then
                MsgBox("请添加检测资质扫描件！", MsgBoxStyle.Exclamation, "提示")
                Exit Sub
            End If
            ' Clears results from any earlier click so stale rows or counts cannot influence the
            ' checks that follow.
            DaSet = Nothing
            txtMsg = Nothing
            txtReturnRecord = 0
            DaSet = Nothing
            '--------------------------------------------------------------------
            '首先，从 '授权' 数据表中取得单位和授权序列号,注册类型,机器码,授权模式,单位编号
            Dim strWhere As String = "SELECT * FROM LicenseRegister_Collective where UnitName= '" & SqlText(TextBox_UnitName.Text) & "' and LicenseNumber='" & SqlText(TextBox_LicenseCode.Text) & "' and Authorized_Serial_Number='" & SqlText(TextBox_name.Text) & "'" & global_sql  '查询符合条件SQL语句
            ' If the service returns `Nothing` here, reading `Tables(0)` throws and the outer
            ' catch reports the error; only the later queries guard against `Nothing`.
            DaSet = the_svc.SQL_UserRegister("", strWhere, txtMsg, txtReturnRecord, sp, False, True, Nothing)
            ' A match in `LicenseRegister_Collective` for this unit, licence number and serial
            ' means the unit is already approved, so the user is sent straight to personal
            ' registration instead.
            If DaSet.Tables(0).Rows.Count >= 1 Then
                MsgBox("该公司已经注册，点击确定进入用户注册界面！", MsgBoxStyle.Exclamation, "提示")
                ' The window is hidden while the modal personal-registration dialog runs and
                ' closed once that dialog returns, so only one window is visible at a time.
                Me.Hide()
                Dim Register_p As New Window_Register_personal
                Register_p.ShowDialog()
                Me.Close()
                DaSet = Nothing
                Exit Sub
            End If
            ' No collective match, so the application table is checked for an earlier submission
            ' with the same licence number, unit name and serial.
            strWhere = "SELECT * FROM licenseregister_order where LicenseNumber= '" & SqlText(TextBox_LicenseCode.Text) & "' and UnitName='" & SqlText(TextBox_UnitName.Text) & "'  and Authorized_Serial_Number='" & SqlText(TextBox_name.Text) & "'" & global_sql  '查询符合条件SQL语句
            DaSet = the_svc.SQL_UserRegister("", strWhere, txtMsg, txtReturnRecord, sp, False, True, Nothing)
            If Not DaSet Is Nothing Then
                If DaSet.Tables(0).Rows.Count >= 1 Then
                    ' Same filter narrowed to `Auditstatus='2'`; the message shown for a match
                    ' below treats this status as a rejected application.
                    strWhere = "SELECT * FROM licenseregister_order where LicenseNumber= '" & SqlText(TextBox_LicenseCode.Text) & "' and UnitName='" & SqlText(TextBox_UnitName.Text) & "'  and Authorized_Serial_Number='" & SqlText(TextBox_name.Text) & "' and Auditstatus='2'" & global_sql
                    DaSet = the_svc.SQL_UserRegister("", strWhere, txtMsg, txtReturnRecord, sp, False, True, Nothing)
                    If Not DaSet Is Nothing Then
                        If DaSet.Tables(0).Rows.Count >= 1 Then
                            ' `Label8` displays the reviewer's `Note` from the rejected row.
                            Label8.Content = DaSet.Tables(0).Rows(0)("Note").ToString
                            ' Rewrites the rejected row, matched by its `ID`, with the current
                            ' form values and both images, and sets `Auditstatus` back to null. As
                            ' a result, the next click finds the row without status 2 and reports
                            ' it as already submitted.
                            strWhere = "Update LicenseRegister_Order Set MachineCode='" & SqlText(MachineCode.ToUpper()) & "',UnitName='" & SqlText(Trim(TextBox_UnitName.Text)) & "',Organization_code='" & SqlText(TextBox_Organization_code.Text) & "',Province='" & SqlText(TextBox_Province.Text) & "',City='" & SqlText(TextBox_City.Text) & "',Authorized_Serial_Number='" & SqlText(TextBox_name.Text) & "',The_Net_Type='" & SqlText(combox_type.Text) & "',District='" & SqlText(TextBox_dis.Text) & "',UnitOfNature='" & SqlText(ComboBox_UnitOfNatrue.Text) & "',LicenseNumber='" & SqlText(TextBox_LicenseCode.Text) & "',DetectAptiude_NO='" & SqlText(TextBox_Organization_code2.Text) & "',The_Business_License_Scanning=@imgDataT1,DetectAptiudeNO_Image=@imgDataT2,RegistrationType='1',name='" & SqlText(TextBox_name2.Text) & "',name_Phone='" & SqlText(TextBox_name3.Text) & "',Auditstatus=null Where ID='" & SqlText(DaSet.Tables(0).Rows(0)("ID").ToString) & "'" & global_sql

                            ' Each image is saved as JPEG into a memory stream and read back into
                            ' a byte array, which the service receives alongside the statement
                            ' that refers to it as `@imgDataT1` or `@imgDataT2`.
                            Dim imgDataT1 As Byte()
                            Dim msT1 As New MemoryStream

                            ' 保存图片到流
                            the_image1.Save(msT1, System.Drawing.Imaging.ImageFormat.Jpeg)
                            ' 设置流当前位置
                            msT1.Position = 0
                            ' 初始化，长度根据流的长度来设置
                            ReDim imgDataT1(msT1.Length)
                            ' 读取流的内容到byte数组中
                            msT1.Read(imgDataT1, 0, msT1.Length)

                            '------------------------第二幅图像--------------------
                            Dim imgDataT2 As Byte()
                            Dim msT2 As New MemoryStream
                            ' 保存图片到流
                            the_image2.Save(msT2, System.Drawing.Imaging.ImageFormat.Jpeg)
                            ' 设置流当前位置
                            msT2.Position = 0
                            ' 初始化，长度根据流的长度来设置
                            ReDim imgDataT2(msT2.Length)
                            ' 读取流的内容到byte数组中
                            msT2.Read(imgDataT2, 0, msT2.Length)
                            ' Executes the update; the returned message is stored but not checked
                            ' before the rejection notice is shown.
                            txtMsg = the_svc.SQL_UserRegister_Update("", strWhere, txtMsg, txtReturnRecord, sp, True, True, imgDataT1, imgDataT2, 2, True)

                            ' Exits before the registry block, so resubmitting a rejected
                            ' application leaves the stored registry values untouched.
                            MsgBox("审核未通过！原因：" & DaSet.Tables(0).Rows(0)("Note").ToString & "以重新提交信息，请联系管理员授权！", MsgBoxStyle.Exclamation, "提示")
                            Exit Sub
                        Else
                            ' An existing application that is not rejected is left as is; nothing
                            ' is sent and the registry is not changed.
                            MsgBox("该申请已经提交过，请联系管理员授权！", MsgBoxStyle.Exclamation, "提示")
                            Exit Sub
                        End If
                    End If
                Else

                    ' Resets service state before the insert of a brand-new application.
                    DaSet = Nothing
                    txtMsg = Nothing
                    txtReturnRecord = 0
                    ' New application row: `RegistrationType` is fixed at '1', the machine code is
                    ' upper-cased, and `Line_IP` comes from the IP box (the update path above does
                    ' not write `Line_IP`).
                    strWhere = "insert into licenseregister_order (MachineCode,Unitname,Organization_code,province,city,Authorized_Serial_Number,The_Net_Type,District,UnitOfNature,LicenseNumber,DetectAptiude_NO,The_Business_License_Scanning,DetectAptiudeNO_Image,RegistrationType,name,name_Phone,Line_IP) values ('" & SqlText(MachineCode.ToUpper()) & "','" & SqlText(Trim(TextBox_UnitName.Text)) & "','" & SqlText(TextBox_Organization_code.Text) & "','" & SqlText(TextBox_Province.Text) & "','" & SqlText(TextBox_City.Text) & "','" & SqlText(TextBox_name.Text) & "','" & SqlText(combox_type.Text) & "','" & SqlText(TextBox_dis.Text) & "','" & SqlText(ComboBox_UnitOfNatrue.Text) & "','" & SqlText(TextBox_LicenseCode.Text) & "','" & SqlText(TextBox_Organization_code2.Text) & "',@imgDataT1,@imgDataT2,'1','" & SqlText(TextBox_name2.Text) & "','" & SqlText(TextBox_name3.Text) & "','" & SqlText(TextBox_IP.Text) & "')"

                    txtMsg = ""
                    ' 保存图片到流
                    Dim imgDataT1 As Byte()
                    Dim msT1 As New MemoryStream
                    the_image1.Save(msT1, System.Drawing.Imaging.ImageFormat.Jpeg)
                    ' 设置流当前位置
                    msT1.Position = 0
                    ' 初始化，长度根据流的长度来设置
                    ReDim imgDataT1(msT1.Length)
                    ' 读取流的内容到byte数组中
                    msT1.Read(imgDataT1, 0, msT1.Length)

                    '------------------------第二幅图像--------------------
                    Dim imgDataT2 As Byte()
                    Dim msT2 As New MemoryStream
                    ' 保存图片到流
                    the_image2.Save(msT2, System.Drawing.Imaging.ImageFormat.Jpeg)
                    ' 设置流当前位置
                    msT2.Position = 0
                    ' 初始化，长度根据流的长度来设置
                    ReDim imgDataT2(msT2.Length)
                    ' 读取流的内容到byte数组中
                    msT2.Read(imgDataT2, 0, msT2.Length)
                    ' 数据库插入
                    txtMsg = the_svc.SQL_UserRegister_Update("", strWhere, txtMsg, txtReturnRecord, sp, True, True, imgDataT1, imgDataT2, 2, True)
                    ' Only the exact success string from the service triggers the confirmation.
                    ' Any other result shows nothing here, and execution still continues to the
                    ' registry block.
                    If txtMsg = "执行成功" Then
                        MsgBox("该单位和机器码已经成发送到授权注册服务器，等待授权注册！", MsgBoxStyle.Information, "提示")

                    End If
                End If
            End If

            ' Reached after the insert branch, or when the order query returned `Nothing`.
            Dim ZCB As RegistryKey = Registry.CurrentUser
            ' `Or` evaluates all three checks. Registry value names are case-insensitive, so
            ' "Unitname" and "rundatetime" match the "UnitName" and "RunDateTime" values written
            ' below.
            If IsRegistryExist(Registry_D, "Unitname") Or IsRegistryExist(Registry_D, "LicenseCode") Or IsRegistryExist(Registry_D, "rundatetime") Then

                ' With `throwOnMissingSubKey` set to `True`, this would throw if the key were
                ' absent, which is why it sits behind the existence check. Deleting first drops
                ' any stale values before the fresh set is written.
                ZCB.DeleteSubKey("Software\LPMS\Preferences\UserData", True)

            End If
            ' `CreateSubKey` returns a writable handle, replacing the root handle `ZC` held
            ' before.
            ZC = Registry.CurrentUser.CreateSubKey("Software\LPMS\Preferences\UserData")
            ZC.SetValue("Organization_code", TextBox_Organization_code.Text)
            ZC.SetValue("UnitName", TextBox_UnitName.Text)
            ' `RegisterTime` is stored as plain text, while `RunDateTime` and `RunState` below go
            ' through `EncryptDES` with `Pass_Keys`, so readers of those two values must decrypt
            ' them with the same key.
            ZC.SetValue("RegisterTime", Format(Now(), "yyyy-MM-dd HH:mm:ss"))
            ZC.SetValue("RunDateTime", EncryptDES(Format(Now(), "yyyy-MM-dd HH:mm:ss"), Pass_Keys))
            ZC.SetValue("RunState", EncryptDES(1, Pass_Keys))
            ZC.SetValue("Province", TextBox_Province.Text)
            ZC.SetValue("City", TextBox_City.Text)
            ZC.SetValue("District", TextBox_dis.Text)
            ' `Name` and `Authorized_Serial_Number` both receive the authorisation-number box, not
            ' the contact-name box.
            ZC.SetValue("Name", TextBox_name.Text)
            ZC.SetValue("Authorized_Serial_Number", TextBox_name.Text)
            ZC.SetValue("The_Net_Type", combox_type.Text)
            ZC.SetValue("UnitOfNatrue", ComboBox_UnitOfNatrue.Text)
            ZC.SetValue("LicenseCode", TextBox_LicenseCode.Text)
            Me.Cursor = Cursors.Arrow
            Exit Sub
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "提示")
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Opens the support page through the shell's default handler for the address.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Process.Start("http://www.support.example/bbs")
    End Sub
    ''' <summary>
    ''' Province/city/district picker. Its selections are copied back only when the dialog's
    ''' `DialogResult` is `True`; a cancelled dialog (`False` or `Nothing`) leaves the boxes
    ''' unchanged.
    ''' </summary>
    Private Sub Button_Pro_Click(sender As Object, e As RoutedEventArgs) Handles Button_Pro.Click
        Dim SRP As New Window_DD_Pro
        SRP.ShowDialog()
        If SRP.DialogResult Then
            Me.TextBox_Province.Text = SRP.ComboBox_Pro.Text
            Me.TextBox_City.Text = SRP.ComboBox_City.Text
            Me.TextBox_dis.Text = SRP.ComboBox_District.Text
        End If
    End Sub


    ''' <summary>
    ''' Opens the upload window with argument 1, the same numbering used for the business-licence
    ''' image slot.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        Dim SRP As New Window_System_UploadR1(1)
        SRP.ShowDialog()

    End Sub

    ''' <summary>
    ''' Opens the upload window with argument 2, matching the qualification-certificate image slot.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As RoutedEventArgs) Handles Button4.Click
        Dim SRP As New Window_System_UploadR1(2)
        SRP.ShowDialog()

    End Sub

    ''' <summary>
    ''' Looks up an existing registration from unit name, licence number and serial. It either
    ''' routes the user onward, stores the approved unit in the registry, or expands the form via
    ''' `Button_Judge("2")` so a full application can be filled in.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        If Len(Trim(TextBox_UnitName.Text)) < 5 Then
            MsgBox("准确输入单位全称！", MsgBoxStyle.Exclamation, "提示")
            TextBox_UnitName.Text = ""
            TextBox_UnitName.Focus()
            Exit Sub
        End If
        If Len(Trim(TextBox_LicenseCode.Text)) < 2 Then
            MsgBox("请输入证照编码！", MsgBoxStyle.Exclamation, "提示")
            TextBox_LicenseCode.Text = ""
            TextBox_LicenseCode.Focus()
            Exit Sub
        End If
        If Len(Trim(TextBox_name.Text)) < 11 Then
            MsgBox("请输入授权号！", MsgBoxStyle.Exclamation, "提示")
            TextBox_name.Focus()
            Exit Sub
        End If
        '--------------------------------------------------------------------
        '首先，从 '授权' 数据表中取得单位和授权序列号,注册类型,机器码,授权模式,单位编号
        Dim strWhere As String = "SELECT * FROM LicenseRegister_Collective where UnitName= '" & SqlText(TextBox_UnitName.Text) & "' and LicenseNumber='" & SqlText(TextBox_LicenseCode.Text) & "' and Authorized_Serial_Number='" & SqlText(TextBox_name.Text) & "'" & global_sql  '查询符合条件SQL语句
        DaSet = the_svc.SQL_UserRegister("", strWhere, txtMsg, txtReturnRecord, True, False, True, Nothing)
        ' On a collective match, the unit details are copied into the shared fields so other
        ' windows and the follow-up user query can use them.
        If DaSet.Tables(0).Rows.Count >= 1 Then
            the_unit_name = TextBox_UnitName.Text
            the_LicenseNumber = TextBox_LicenseCode.Text
            the_UnitCode = DaSet.Tables(0).Rows(0)("UnitCode").ToString
            the_AuthorizeMode = DaSet.Tables(0).Rows(0)("AuthorizeMode").ToString
            the_Province = DaSet.Tables(0).Rows(0)("province").ToString
            strWhere = "select *  from Limits_User where 1=1 " & global_sql
            ' Queries `Limits_User` scoped by province, unit and licence number. The code then
            ' reads `txtReturnRecord` as the number of matching user records.
            the_svc.EXE_SQL_CAL("", strWhere, txtMsg, txtReturnRecord, sp, False, True, Nothing, the_Province, the_unit_name, the_LicenseNumber, False, True)
            ' Zero users means the unit exists but has no user accounts yet, so the user goes to
            ' personal registration; otherwise the unit details are saved for the next start.
            If txtReturnRecord <= 0 Then
                MsgBox("该公司已经注册，点击确定进入用户注册界面！", MsgBoxStyle.Exclamation, "提示")
                Me.Hide()
                Dim Register_p As New Window_Register_personal
                Register_p.ShowDialog()
                Me.Close()
                DaSet = Nothing

                Exit Sub
            Else
                Dim ZCB As RegistryKey = Registry.CurrentUser
                ' Same delete-then-recreate sequence as in `button_SendMachineCode_Click`. Only
                ' the organisation code, unit name, province and licence number are written here,
                ' so values from a full submission are dropped.
                If IsRegistryExist(Registry_D, "Unitname") Or IsRegistryExist(Registry_D, "LicenseCode") Or IsRegistryExist(Registry_D, "rundatetime") Then

                    ZCB.DeleteSubKey("Software\LPMS\Preferences\UserData", True)

                End If
                ZC = Registry.CurrentUser.CreateSubKey("Software\LPMS\Preferences\UserData")
                ZC.SetValue("Organization_code", the_UnitCode)
                ZC.SetValue("UnitName", the_unit_name)
                ZC.SetValue("Province", the_Province)
                ZC.SetValue("LicenseCode", the_LicenseNumber)
                MsgBox("该公司已经注册，重新启动后进入登录界面！", MsgBoxStyle.Exclamation, "提示")
                Exit Sub
            End If
        End If

        strWhere = "SELECT * FROM licenseregister_order where LicenseNumber= '" & SqlText(TextBox_LicenseCode.Text) & "' and UnitName='" & SqlText(TextBox_UnitName.Text) & "'  and Authorized_Serial_Number='" & SqlText(TextBox_name.Text) & "'" & global_sql  '查询符合条件SQL语句
        DaSet = the_svc.SQL_UserRegister("", strWhere, txtMsg, txtReturnRecord, True, False, True, Nothing)
        If Not DaSet Is Nothing Then
            ' An application row exists, so the check narrows to rejected rows (`Auditstatus='2'`)
            ' to decide between showing the rejection and telling the user to wait.
            If DaSet.Tables(0).Rows.Count >= 1 Then
                strWhere = "SELECT * FROM LicenseRegister_Order where LicenseNumber= '" & SqlText(TextBox_LicenseCode.Text) & "' and UnitName='" & SqlText(TextBox_UnitName.Text) & "'  and Authorized_Serial_Number='" & SqlText(TextBox_name.Text) & "' and Auditstatus='2'" & global_sql  '查询符合条件SQL语句
                DaSet = the_svc.SQL_UserRegister("", strWhere, txtMsg, txtReturnRecord, True, False, True, Nothing)
                If Not DaSet Is Nothing Then
                    If DaSet.Tables(0).Rows.Count >= 1 Then
                        Label8.Content = DaSet.Tables(0).Rows(0)("Note").ToString
                        MsgBox("审核未通过！原因：" & DaSet.Tables(0).Rows(0)("Note").ToString, MsgBoxStyle.Exclamation, "提示")
                        ' A rejected application switches to the full form so the user can correct
                        ' and resubmit; `Label8` keeps the reviewer's note visible.
                        Button_Judge("2")
                    Else
                        MsgBox("该申请已经提交过，请联系管理员授权！", MsgBoxStyle.Exclamation, "提示")
                        Exit Sub

                    End If
                    Exit Sub
                End If
            Else
                ' No collective or application record was found, so the full form is opened for a
                ' first-time application.
                MsgBox("没有查询到相关的注册信息，请添写单位注册信息！", MsgBoxStyle.Exclamation, "提示")
                Button_Judge("2")
            End If

        End If
    End Sub

    ''' <summary>
    ''' Applies one of three layouts. "1" collapses every application field and shows only the
    ''' lookup button in a 340-high window. "2" shows the full form at 640 high with the licence box
    ''' narrowed to 280 to make room. Any other value gives a wider 598 by 582 layout.
    ''' </summary>
    Private Sub Button_Judge(ByVal Type As String)
        Select Case Type
            Case "1"
                Button3.Visibility = Visibility.Collapsed
                province.Visibility = Visibility.Collapsed
                TextBox_Province.Visibility = Visibility.Collapsed
                City.Visibility = Visibility.Collapsed
                TextBox_City.Visibility = Visibility.Collapsed
                County.Visibility = Visibility.Collapsed
                TextBox_dis.Visibility = Visibility.Collapsed
                Button_Pro.Visibility = Visibility.Collapsed
                Label13.Visibility = Visibility.Collapsed
                ComboBox_UnitOfNatrue.Visibility = Visibility.Collapsed
                Label3.Visibility = Visibility.Collapsed
                TextBox_Organization_code.Visibility = Visibility.Collapsed
                Label9.Visibility = Visibility.Collapsed
                TextBox_Organization_code2.Visibility = Visibility.Collapsed
                Button4.Visibility = Visibility.Collapsed
                Label5.Visibility = Visibility.Collapsed
                combox_type2.Visibility = Visibility.Collapsed
                Label1.Visibility = Visibility.Collapsed
                combox_type.Visibility = Visibility.Collapsed
                Label6.Visibility = Visibility.Collapsed
                TextBox_name2.Visibility = Visibility.Collapsed
                Label7.Visibility = Visibility.Collapsed
                TextBox_name3.Visibility = Visibility.Collapsed
                button_SendMachineCode.Visibility = Visibility.Collapsed
                TextBox_IP.Visibility = Visibility.Collapsed
                Label_IP.Visibility = Visibility.Collapsed
                Me.Button2.Visibility = Visibility.Visible
                ' The window size is set through the named element `Window_Register`, so the
                ' layout depends on that name existing in the markup.
                Me.Window_Register.Height = 340
                Me.Window_Register.Width = 518
                Label8.Width = 470
                ' In the compact layout the licence box is widened to 375, since the buttons
                ' beside it are collapsed.
                TextBox_LicenseCode.Width = 375
            Case "2"
                Button3.Visibility = Visibility.Visible
                province.Visibility = Visibility.Visible
                TextBox_Province.Visibility = Visibility.Visible
                City.Visibility = Visibility.Visible
                TextBox_City.Visibility = Visibility.Visible
                County.Visibility = Visibility.Visible
                TextBox_dis.Visibility = Visibility.Visible
                Button_Pro.Visibility = Visibility.Visible
                Label13.Visibility = Visibility.Visible
                ComboBox_UnitOfNatrue.Visibility = Visibility.Visible
                Label3.Visibility = Visibility.Visible
                TextBox_Organization_code.Visibility = Visibility.Visible
                Label9.Visibility = Visibility.Visible
                TextBox_Organization_code2.Visibility = Visibility.Visible
                Button4.Visibility = Visibility.Visible
                Label5.Visibility = Visibility.Visible
                combox_type2.Visibility = Visibility.Visible
                Label1.Visibility = Visibility.Visible
                combox_type.Visibility = Visibility.Visible
                Label6.Visibility = Visibility.Visible
                TextBox_name2.Visibility = Visibility.Visible
                Label7.Visibility = Visibility.Visible
                TextBox_name3.Visibility = Visibility.Visible
                Label8.Visibility = Visibility.Visible
                TextBox_IP.Visibility = Visibility.Visible
                Label_IP.Visibility = Visibility.Visible
                Me.Window_Register.Height = 640
                Me.Window_Register.Width = 518
                Label8.Width = 470
                TextBox_LicenseCode.Width = 280
                button_SendMachineCode.Visibility = Visibility.Visible
                Me.Button2.Visibility = Visibility.Collapsed
            Case Else
                ' Unlike the two cases above, this branch leaves `Button3`'s visibility and the
                ' licence box width unchanged from whatever layout was applied before.
                province.Visibility = Visibility.Visible
                TextBox_Province.Visibility = Visibility.Visible
                City.Visibility = Visibility.Visible
                TextBox_City.Visibility = Visibility.Visible
                County.Visibility = Visibility.Visible
                TextBox_dis.Visibility = Visibility.Visible
                Button_Pro.Visibility = Visibility.Visible
                Label13.Visibility = Visibility.Visible
                ComboBox_UnitOfNatrue.Visibility = Visibility.Visible
                Label3.Visibility = Visibility.Visible
                TextBox_Organization_code.Visibility = Visibility.Visible
                Label9.Visibility = Visibility.Visible
                TextBox_Organization_code2.Visibility = Visibility.Visible
                Button4.Visibility = Visibility.Visible
                Label5.Visibility = Visibility.Visible
                combox_type2.Visibility = Visibility.Visible
                Label1.Visibility = Visibility.Visible
                combox_type.Visibility = Visibility.Visible
                Label6.Visibility = Visibility.Visible
                TextBox_name2.Visibility = Visibility.Visible
                Label7.Visibility = Visibility.Visible
                TextBox_name3.Visibility = Visibility.Visible
                Label8.Visibility = Visibility.Visible
                TextBox_IP.Visibility = Visibility.Visible
                Label_IP.Visibility = Visibility.Visible
                Me.Window_Register.Height = 582
                Me.Window_Register.Width = 598
                Label8.Width = 559
                button_SendMachineCode.Visibility = Visibility.Visible
                Me.Button2.Visibility = Visibility.Collapsed
        End Select
    End Sub

    ''' <summary>
    ''' Has no `Handles` clause, so it runs only if it is attached to an event elsewhere. Yes gives
    ''' a compact 310-high lookup layout, No gives the full 582-high form, and Cancel changes
    ''' nothing.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As RoutedEventArgs)
        Select Case MsgBox("点击<是>：首次注册单位信息！" & Chr(13) & "点击<否>：单位信息通过审核，注册个人用户信息！" & Chr(13) & "点击<取消>：退出当前操作！", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "提示")
            Case MsgBoxResult.Yes
                Button3.Visibility = Visibility.Collapsed
                province.Visibility = Visibility.Collapsed
                TextBox_Province.Visibility = Visibility.Collapsed
                City.Visibility = Visibility.Collapsed
                TextBox_City.Visibility = Visibility.Collapsed
                County.Visibility = Visibility.Collapsed
                TextBox_dis.Visibility = Visibility.Collapsed
                Button_Pro.Visibility = Visibility.Collapsed
                Label13.Visibility = Visibility.Collapsed
                ComboBox_UnitOfNatrue.Visibility = Visibility.Collapsed
                Label3.Visibility = Visibility.Collapsed
                TextBox_Organization_code.Visibility = Visibility.Collapsed
                Label9.Visibility = Visibility.Collapsed
                TextBox_Organization_code2.Visibility = Visibility.Collapsed
                Button4.Visibility = Visibility.Collapsed
                Label5.Visibility = Visibility.Collapsed
                combox_type2.Visibility = Visibility.Collapsed
                Label1.Visibility = Visibility.Collapsed
                combox_type.Visibility = Visibility.Collapsed
                Label6.Visibility = Visibility.Collapsed
                TextBox_name2.Visibility = Visibility.Collapsed
                Label7.Visibility = Visibility.Collapsed
                TextBox_name3.Visibility = Visibility.Collapsed
                button_SendMachineCode.Visibility = Visibility.Collapsed
                Me.Button2.Visibility = Visibility.Visible
                Me.Window_Register.Height = 310
            Case MsgBoxResult.No
                province.Visibility = Visibility.Visible
                TextBox_Province.Visibility = Visibility.Visible
                City.Visibility = Visibility.Visible
                TextBox_City.Visibility = Visibility.Visible
                County.Visibility = Visibility.Visible
                TextBox_dis.Visibility = Visibility.Visible
                Button_Pro.Visibility = Visibility.Visible
                Label13.Visibility = Visibility.Visible
                ComboBox_UnitOfNatrue.Visibility = Visibility.Visible
                Label3.Visibility = Visibility.Visible
                TextBox_Organization_code.Visibility = Visibility.Visible
                Label9.Visibility = Visibility.Visible
                TextBox_Organization_code2.Visibility = Visibility.Visible
                Button4.Visibility = Visibility.Visible
                Label5.Visibility = Visibility.Visible
                combox_type2.Visibility = Visibility.Visible
                Label1.Visibility = Visibility.Visible
                combox_type.Visibility = Visibility.Visible
                Label6.Visibility = Visibility.Visible
                TextBox_name2.Visibility = Visibility.Visible
                Label7.Visibility = Visibility.Visible
                TextBox_name3.Visibility = Visibility.Visible
                Label8.Visibility = Visibility.Visible
                Me.Window_Register.Height = 582
                button_SendMachineCode.Visibility = Visibility.Visible
                Me.Button2.Visibility = Visibility.Collapsed
            Case MsgBoxResult.Cancel
                Me.Cursor = Cursors.Arrow
                Exit Sub


        End Select
    End Sub

    ''' <summary>
    ''' Shared image slots checked by the submission handler and read into JPEG byte arrays. Being
    ''' shared, they are reachable from other windows and survive this window closing.
    ''' </summary>
    Public Shared the_image1 As System.Drawing.Image = Nothing
    Public Shared the_image2 As System.Drawing.Image = Nothing

    ''' <summary>
    ''' Shared unit details filled by the lookup in `Button2_Click` when a collective registration
    ''' is found.
    ''' </summary>
    Public Shared the_unit_name As String = Nothing
    Public Shared the_LicenseNumber As String = Nothing
    Public Shared the_AuthorizeMode As String = Nothing
    Public Shared the_UnitCode As String = Nothing
    Public Shared the_Province As String = Nothing
End Class
