Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.IO
Imports System.Drawing
Imports System.Windows
Imports System.Windows.Input

Partial Public Class Window_System_Electronicofficial_seal
    ''' <summary>
    ''' Every call in this class reads the service output through DaSet, txtMsg and txtReturnRecord.
    ''' txtMsg holds the status text: each call site treats the exact string "执行成功！" as success and
    ''' any other value as a failure to show to the user.
    ''' </summary>
    Private DBO As Class_DataOpt = Nothing '后台数据访问（数据库访问模块）
    Private DaSet As DataSet = Nothing '后台数据集（数据集访问模块）
    Private txtMsg As String = Nothing '后台数据库出错提示文字信息
    Private txtReturnRecord As Integer = 0 '返回数据表中的总记录条数
    Private ConntionString_SQL As String = Nothing '定义数据库连接字符串
    Dim conn As SqlConnection
    Const thumbnailFactor As Double = 0.3     '缩略图压缩比例


    ''' <summary>
    ''' One dialog instance is shared by all four upload buttons. Sub_UploadImage therefore sets the
    ''' default extension and filter again before each ShowDialog.
    ''' </summary>
    Private ofd = New OpenFileDialog
    Dim strDIR As String
    Dim FileName As String


    ''' <summary>
    ''' The seal ID for each slot, indexed 1 to 4 to match the four image/name pairs on the window.
    ''' Elements 0 and 5 are never assigned here. A slot's value comes either from the loaded row or
    ''' from the hash computed at upload time.
    ''' </summary>
    Private _ElectronicSignature_IDcode(5) As String
    Private _ElectronicSignature_Image(5)() As Byte
    ''' <summary>
    ''' Chooses the save path in Save_File. When false, a row is inserted before the updates; when
    ''' true, only updates run. Window_Loaded sets it from whether a row was found, and a successful
    ''' save sets it to true.
    ''' </summary>
    Private _isExists As Boolean = False

    Dim the_svc As New SVC.Service1
    ''' <summary>
    ''' Passed unchanged as the same argument to every EXE_SQL_CAL call in this class.
    ''' </summary>
    Dim sp As Boolean = True
    Private ElectronicSignature_Basic As DataSet

    ''' <summary>
    ''' Loads at most one seal row for the current licence number, fills the four image and name
    ''' slots from it, and records whether a row exists so that saving knows to update rather than
    ''' insert.
    ''' </summary>
    Private Sub Window_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            MainModule.ZT_Style(StyleValue)

            '应用新样式
            Me.Style = Me.FindResource("NoResize_Window")

            '创建窗体标题栏
            MainModule.CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 0, 35, "电子签名设置")


            '检索DataSet数据集中的参数信息
            DaSet = the_svc.EXE_SQL_CAL("", "select * from DD_Electronic_official_seal where LicenseNumber='" & LicenseNumber & _
                                        "' or ID='" & DetectionUnit_GUID & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql, txtMsg, txtReturnRecord, sp,
                                        False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            ' A failed query exits right away. _isExists keeps its false default, so a later save
            ' would try the insert path.
            If txtMsg <> "执行成功！" Then
                MsgBox("读取DD_Electronic_official_seal时出现错误，原因：" & txtMsg.ToString, MsgBoxStyle.Critical, "错误")
                Exit Sub
            ElseIf txtReturnRecord = 0 Then
                MsgBox("没有设置电子公章，请填写电子公章信息并上传电子公章！", MsgBoxStyle.Information, "提示")
                _isExists = False
                CheckBox1.IsChecked = True
            Else
                ' Only the first returned row is used, even if the filter matches several.
                CheckBox1.IsChecked = DaSet.Tables(0).Rows(0).Item("IsEnable")
                _isExists = True
                ' Slots are read by column-name suffix, for example i = 3 reads
                ' Electronic_official_seal_Image3, _ID3 and _Name3. A slot whose image column is
                ' DBNull is skipped entirely, so its ID and name are also left unset.
                For i = 1 To 4
                    If Not IsDBNull(DaSet.Tables(0).Rows(0).Item("Electronic_official_seal_Image" & i.ToString)) Then
                        Dim r As Byte() = DaSet.Tables(0).Rows(0).Item("Electronic_official_seal_Image" & i.ToString)
                        ' The stored bytes are decoded straight into a WPF BitmapImage through a
                        ' MemoryStream. The same byte array is kept in _ElectronicSignature_Image,
                        ' so an unchanged slot is re-saved with its original bytes.
                        Dim m As New MemoryStream(r)
                        Dim bm As New System.Windows.Media.Imaging.BitmapImage()
                        bm.BeginInit()
                        bm.StreamSource = m
                        bm.EndInit()

                        _ElectronicSignature_IDcode(i) = DaSet.Tables(0).Rows(0).Item("Electronic_official_seal_ID" & i.ToString)
                        Select Case i
                            Case 1
                                Image_ElectronicSignature_Image1.Source = bm
                                ' DownOnly lets a large seal shrink to fit the control but keeps a
                                ' small one from being enlarged.
                                Image_ElectronicSignature_Image1.StretchDirection = System.Windows.Controls.StretchDirection.DownOnly
                                _ElectronicSignature_Image(1) = r
                                TextBox_Name1.Text = DaSet.Tables(0).Rows(0).Item("Electronic_official_seal_Name1")
                            Case 2
                                Image_ElectronicSignature_Image2.Source = bm
                                Image_ElectronicSignature_Image2.StretchDirection = System.Windows.Controls.StretchDirection.DownOnly
                                _ElectronicSignature_Image(2) = r
                                TextBox_Name2.Text = DaSet.Tables(0).Rows(0).Item("Electronic_official_seal_Name2")
                            Case 3
                                Image_ElectronicSignature_Image3.Source = bm
                                Image_ElectronicSignature_Image3.StretchDirection = System.Windows.Controls.StretchDirection.DownOnly
                                _ElectronicSignature_Image(3) = r
                                TextBox_Name3.Text = DaSet.Tables(0).Rows(0).Item("Electronic_official_seal_Name3")
                            Case 4
                                Image_ElectronicSignature_Image4.Source = bm
                                Image_ElectronicSignature_Image4.StretchDirection = System.Windows.Controls.StretchDirection.DownOnly
                                _ElectronicSignature_Image(4) = r
                                TextBox_Name4.Text = DaSet.Tables(0).Rows(0).Item("Electronic_official_seal_Name4")
                        End Select
                    End If
                Next

            End If
            Exit Sub
        Catch ex As Exception
            ' Restores the normal cursor before the error box, so the window is usable after any
            ' failure during load.
            Me.Cursor = Cursors.Arrow
            MsgBox("窗体加载时错误！" & vbNewLine & "错误原因：" & ex.Message, MsgBoxStyle.Critical, "提示")
            Exit Sub
        End Try

    End Sub

    Private Sub Button_Exit_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_Exit.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' The four upload handlers differ only in the image control and slot number they pass, 1 to 4.
    ''' That number selects the array element and name box in Sub_UploadImage.
    ''' </summary>
    Private Sub Button_ElectronicSignature_Upload1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_ElectronicSignature_Upload1.Click
        Try
            Sub_UploadImage(Image_ElectronicSignature_Image1, 1)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    Private Sub Button_ElectronicSignature_Upload2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_ElectronicSignature_Upload2.Click
        Try
            Sub_UploadImage(Image_ElectronicSignature_Image2, 2)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    Private Sub Button_ElectronicSignature_Upload3_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_ElectronicSignature_Upload3.Click
        Try
            Sub_UploadImage(Image_ElectronicSignature_Image3, 3)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    Private Sub Button_ElectronicSignature_Upload4_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_ElectronicSignature_Upload4.Click
        Try
            Sub_UploadImage(Image_ElectronicSignature_Image4, 4)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Lets the user pick a PNG or JPG, shows it in the given image control, and stores a
    ''' PNG-encoded copy of it in the given slot. It also derives a new seal ID from the slot's name
    ''' box and the control's name. If the dialog is cancelled, nothing in the slot changes.
    ''' </summary>
    Private Sub Sub_UploadImage(_image As Controls.Image, _idcode As Integer)
        Try
            '设置默认文件格式
            ofd.DefaultExt = ".png"
            '设置文件筛选器
            ofd.Filter = "PNG图片文件|*.png|JPG图片文件|*.jpg"

            '显示对话框
            If ofd.ShowDialog = True Then
                ' The full path is kept in the strDIR field, which Button_Save later passes to
                ' Save_File.
                strDIR = ofd.FileName    '获取图片文件的全路径
                Dim fpath As FileInfo = New FileInfo(strDIR)

                '获取图片文件名
                FileName = ofd.SafeFileName


                ' The file is read twice. The BitmapImage is only for display, while the
                ' System.Drawing Image is re-encoded as PNG, so the stored bytes are PNG even when
                ' a JPG was chosen.
                Dim bm As New System.Windows.Media.Imaging.BitmapImage(New Uri(strDIR))
                Dim image1 As Image
                image1 = Image.FromFile(strDIR)

                '--将Image图像转换为二进制流

                Dim m As System.IO.MemoryStream = New System.IO.MemoryStream()
                ' Encoding into the stream leaves its position at the end.
                image1.Save(m, System.Drawing.Imaging.ImageFormat.Png)
                ' Rewinding is required because Read copies from the current position; without it
                ' the Read calls below would copy no bytes.
                m.Position = 0  '游标复位

                Dim byImage1() As Byte
                Select Case _idcode
                    Case 1
                        ' ReDim takes the upper bound, so Length - 1 yields an array of exactly
                        ' Length bytes. For example, a 2048-byte stream gives indices 0 to 2047,
                        ' and one Read fills it whole.
                        ReDim byImage1(m.Length - 1)
                        _ElectronicSignature_Image(1) = byImage1
                        m.Read(_ElectronicSignature_Image(1), 0, Convert.ToInt32(m.Length))
                    Case 2
                        ReDim byImage1(m.Length - 1)
                        _ElectronicSignature_Image(2) = byImage1
                        m.Read(_ElectronicSignature_Image(2), 0, Convert.ToInt32(m.Length))
                    Case 3
                        ReDim byImage1(m.Length - 1)
                        _ElectronicSignature_Image(3) = byImage1
                        m.Read(_ElectronicSignature_Image(3), 0, Convert.ToInt32(m.Length))
                    Case 4
                        ReDim byImage1(m.Length - 1)
                        _ElectronicSignature_Image(4) = byImage1
                        m.Read(_ElectronicSignature_Image(4), 0, Convert.ToInt32(m.Length))
                    ' Slot numbers outside 1 to 4 store no bytes, but the chosen picture is still
                    ' shown in the control below.
                    Case Else

                End Select

                m.Flush()

                _image.Source = bm
                _image.StretchDirection = Controls.StretchDirection.DownOnly

                ' The string cases "1" to "4" match the integer slot number through conversion. An
                ' unmatched number leaves every seal ID unchanged.
                Select Case _idcode
                    Case "1"
                        ' The ID is hashed from the name box text as it is at upload time plus the
                        ' control's name. Editing the name afterwards does not change the saved ID
                        ' until the image is uploaded again.
                        _ElectronicSignature_IDcode(1) = getMd5Hash(TextBox_Name1.Text & _image.Name.ToString())

                    Case "2"
                        _ElectronicSignature_IDcode(2) = getMd5Hash(TextBox_Name2.Text & _image.Name.ToString())
                    Case "3"
                        _ElectronicSignature_IDcode(3) = getMd5Hash(TextBox_Name3.Text & _image.Name.ToString())
                    Case "4"
                        _ElectronicSignature_IDcode(4) = getMd5Hash(TextBox_Name4.Text & _image.Name.ToString())
                End Select

            End If

            Exit Sub
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("过程Sub_UploadImage中出现错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try

    End Sub


    ''' <summary>
    ''' Writes the four slots to DD_Electronic_official_seal, one statement per slot whose untrimmed
    ''' name is longer than two characters. If no row was found on load, a row keyed by this licence
    ''' number is inserted first. Processing stops at the first failed statement, and any slots
    ''' written before it stay saved.
    ''' </summary>
    Sub Save_File(ByVal pathName As String, ByVal JpgORCadFile As String, ByVal sFileType As String)
        Try
            Dim sql As String = ""
            Dim h As Integer = 4
            Dim l As Integer = 0 '缩放宽度按原始比例取值

            Dim strMsg As String = ""

            '确认并上传数据到数据库中
            '当Name1不为空值时 图像必然不为空值
            If _isExists Then

                ' Example of the length rule: "AB" (length 2) skips the slot, while "ABC" writes
                ' it. Button_Save rejects names shorter than two characters after trimming, so a
                ' two-character name passes validation there but is not saved here.
                If TextBox_Name1.Text.Length > 2 Then

                    ' Doubling apostrophes keeps the typed name inside its quoted SQL literal. The
                    ' image column refers to @imgDataT, and the matching slot's bytes travel in
                    ' the same service call. IsEnable is rewritten with the current check state on
                    ' every slot update.
                    sql = "update  DD_Electronic_official_seal set Electronic_official_seal_Name1='" & TextBox_Name1.Text.Replace("'", "''") & "', Electronic_official_seal_ID1='" & _
                               _ElectronicSignature_IDcode(1) & "',Electronic_official_seal_Image1=@imgDataT,IsEnable='" & CheckBox1.IsChecked & "' where LicenseNumber='" & LicenseNumber & "'" & global_sql

                    ' The sixth argument is True for these image updates and False for the plain
                    ' insert and the load query, in step with whether an image byte array is
                    ' supplied.
                    DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtReturnRecord, sp, True, True, _ElectronicSignature_Image(1), Province, DetectionUnit, LicenseNumber, sp1, True)

                    If txtMsg <> "执行成功！" Then
                        MsgBox("读取DD_Electronic_official_seal1时出现错误，原因：" & txtMsg.ToString, MsgBoxStyle.Critical, "错误")
                        Exit Sub
                    End If
                End If

                If TextBox_Name2.Text.Length > 2 Then

                    sql = "update  DD_Electronic_official_seal set Electronic_official_seal_Name2='" & TextBox_Name2.Text.Replace("'", "''") & "',  Electronic_official_seal_ID2='" & _
                              _ElectronicSignature_IDcode(2) & "',Electronic_official_seal_Image2=@imgDataT,IsEnable='" & CheckBox1.IsChecked & "' where LicenseNumber='" & LicenseNumber & "'" & global_sql

                    DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtReturnRecord, sp, True, True, _ElectronicSignature_Image(2), Province, DetectionUnit, LicenseNumber, sp1, True)

                    If txtMsg <> "执行成功！" Then
                        MsgBox("读取DD_Electronic_official_seal2时出现错误，原因：" & txtMsg.ToString, MsgBoxStyle.Critical, "错误")
                        Exit Sub
                    End If
                End If

                If TextBox_Name3.Text.Length > 2 Then

                    sql = "update  DD_Electronic_official_seal set Electronic_official_seal_Name3='" & TextBox_Name3.Text.Replace("'", "''") & "',  Electronic_official_seal_ID3='" & _
                            _ElectronicSignature_IDcode(3) & "',Electronic_official_seal_Image3=@imgDataT,IsEnable='" & CheckBox1.IsChecked & "' where LicenseNumber='" & LicenseNumber & "'" & global_sql

                    DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtReturnRecord, sp, True, True, _ElectronicSignature_Image(3), Province, DetectionUnit, LicenseNumber, sp1, True)

                    If txtMsg <> "执行成功！" Then
                        MsgBox("读取DD_Electronic_official_seal3时出现错误，原因：" & txtMsg.ToString, MsgBoxStyle.Critical, "错误")
                        Exit Sub
                    End If
                End If

                If TextBox_Name4.Text.Length > 2 Then

                    sql = "update  DD_Electronic_official_seal set Electronic_official_seal_Name4='" & TextBox_Name4.Text.Replace("'", "''") & "',  Electronic_official_seal_ID4='" & _
                            _ElectronicSignature_IDcode(4) & "',Electronic_official_seal_Image4=@imgDataT,IsEnable='" & CheckBox1.IsChecked & "'  where LicenseNumber='" & LicenseNumber & "'" & global_sql

                    DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtReturnRecord, sp, True, True, _ElectronicSignature_Image(4), Province, DetectionUnit, LicenseNumber, sp1, True)

                    If txtMsg <> "执行成功！" Then
                        MsgBox("读取DD_Electronic_official_seal4时出现错误，原因：" & txtMsg.ToString, MsgBoxStyle.Critical, "错误")
                        Exit Sub
                    End If
                End If

            Else

                ' A new GUID becomes the row id and the current local time, formatted as
                ' yyyy-MM-dd HH:mm:ss, becomes CreateTime. The updates that follow find this row
                ' by LicenseNumber alone.
                sql = "Insert into DD_Electronic_official_seal(id,CreateTime,IsEnable,LicenseNumber,DetectionUnit_GUID,LicenseNumber) values('" & System.Guid.NewGuid().ToString() & "','" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "','" & CheckBox1.IsChecked & "','" & LicenseNumber & "','" & DetectionUnit_GUID & "','" & LicenseNumber & "')"
                DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtReturnRecord, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                ' If the insert fails, no slot is written and _isExists stays false, so the next
                ' save tries the insert again.
                If txtMsg <> "执行成功！" Then
                    MsgBox("读取DD_Electronic_official_seal时出现错误，原因：" & txtMsg.ToString, MsgBoxStyle.Critical, "错误")
                    Exit Sub
                End If

                ' From here the insert branch repeats the same per-slot updates as the update
                ' branch, against the row just inserted.
                If TextBox_Name1.Text.Length > 2 Then

                    sql = "update  DD_Electronic_official_seal set Electronic_official_seal_Name1='" & TextBox_Name1.Text.Replace("'", "''") & "',  Electronic_official_seal_ID1='" & _
                               _ElectronicSignature_IDcode(1) & "',Electronic_official_seal_Image1=@imgDataT,IsEnable='" & CheckBox1.IsChecked & "'  where LicenseNumber='" & LicenseNumber & "'" & global_sql

                    DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtReturnRecord, sp, True, True, _ElectronicSignature_Image(1), Province, DetectionUnit, LicenseNumber, sp1, True)
                    If txtMsg <> "执行成功！" Then
                        MsgBox("读取DD_Electronic_official_seal1时出现错误，原因：" & txtMsg.ToString, MsgBoxStyle.Critical, "错误")
                        Exit Sub
                    End If
                End If

                If TextBox_Name2.Text.Length > 2 Then

                    sql = "update  DD_Electronic_official_seal set Electronic_official_seal_Name2='" & TextBox_Name2.Text.Replace("'", "''") & "',  Electronic_official_seal_ID2='" & _
                                 _ElectronicSignature_IDcode(2) & "',Electronic_official_seal_Image2=@imgDataT,IsEnable='" & CheckBox1.IsChecked & "'  where LicenseNumber='" & LicenseNumber & "'" & global_sql

                    DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtReturnRecord, sp, True, True, _ElectronicSignature_Image(2), Province, DetectionUnit, LicenseNumber, sp1, True)

                    If txtMsg <> "执行成功！" Then
                        MsgBox("读取DD_Electronic_official_seal2时出现错误，原因：" & txtMsg.ToString, MsgBoxStyle.Critical, "错误")
                        Exit Sub
                    End If
                End If

                If TextBox_Name3.Text.Length > 2 Then

                    sql = "update  DD_Electronic_official_seal set Electronic_official_seal_Name3='" & TextBox_Name3.Text.Replace("'", "''") & "',  Electronic_official_seal_ID3='" & _
                             _ElectronicSignature_IDcode(3) & "',Electronic_official_seal_Image3=@imgDataT,IsEnable='" & CheckBox1.IsChecked & "'  where LicenseNumber='" & LicenseNumber & "'" & global_sql

                    DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtReturnRecord, sp, True, True, _ElectronicSignature_Image(3), Province, DetectionUnit, LicenseNumber, sp1, True)

                    If txtMsg <> "执行成功！" Then
                        MsgBox("读取DD_Electronic_official_seal3时出现错误，原因：" & txtMsg.ToString, MsgBoxStyle.Critical, "错误")
                        Exit Sub
                    End If
                End If

                If TextBox_Name4.Text.Length > 2 Then

                    sql = "update  DD_Electronic_official_seal set Electronic_official_seal_Name4='" & TextBox_Name4.Text.Replace("'", "''") & "',  Electronic_official_seal_ID4='" & _
                            _ElectronicSignature_IDcode(4) & "',Electronic_official_seal_Image4=@imgDataT,IsEnable='" & CheckBox1.IsChecked & "'  where LicenseNumber='" & LicenseNumber & "'" & global_sql

                    DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtReturnRecord, sp, True, True, _ElectronicSignature_Image(4), Province, DetectionUnit, LicenseNumber, sp1, True)

                    If txtMsg <> "执行成功！" Then
                        MsgBox("读取DD_Electronic_official_seal4时出现错误，原因：" & txtMsg.ToString, MsgBoxStyle.Critical, "错误")
                        Exit Sub
                    End If
                End If

            End If

            ' Reached only when every attempted statement reported success.
            MsgBox("电子签名成功保存到数据库中！", MsgBoxStyle.Information, "提示")
            ' Marks the row as existing, so pressing Save again in the same window runs updates
            ' instead of a second insert.
            _isExists = True
            Exit Sub
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("Save_File过程错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Checks that each slot's image and name agree, and that at least one slot is configured,
    ''' before calling Save_File. The first failed check shows a warning and stops the save.
    ''' </summary>
    Private Sub Button_Save_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_Save.Click
        Try
            ' A slot with a picture but a trimmed name shorter than two characters is refused, and
            ' focus is moved to that name box for correction.
            If Not Image_ElectronicSignature_Image1.Source Is Nothing And Len(Trim(TextBox_Name1.Text)) < 2 Then
                TextBox_Name1.Focus()
                MsgBox("请输入第一组电子公章名称！", MsgBoxStyle.Exclamation, "提示")
                Exit Sub
            End If
            If Not Image_ElectronicSignature_Image2.Source Is Nothing And Len(Trim(TextBox_Name2.Text)) < 2 Then
                TextBox_Name2.Focus()
                MsgBox("请输入第二组电子公章名称！", MsgBoxStyle.Exclamation, "提示")
                Exit Sub
            End If
            If Not Image_ElectronicSignature_Image3.Source Is Nothing And Len(Trim(TextBox_Name3.Text)) < 2 Then
                TextBox_Name3.Focus()
                MsgBox("请输入第三组电子公章名称！", MsgBoxStyle.Exclamation, "提示")
                Exit Sub
            End If
            If Not Image_ElectronicSignature_Image4.Source Is Nothing And Len(Trim(TextBox_Name4.Text)) < 2 Then
                TextBox_Name4.Focus()
                MsgBox("请输入第四组电子公章名称！", MsgBoxStyle.Exclamation, "提示")
                Exit Sub
            End If

            ' The reverse check refuses a name longer than two characters when no picture is
            ' shown. A name of exactly two characters passes both checks without triggering either
            ' message.
            If Image_ElectronicSignature_Image1.Source Is Nothing And Len(Trim(TextBox_Name1.Text)) > 2 Then
                MsgBox("请选择有效的第一组电子公章图像！", MsgBoxStyle.Exclamation, "提示")
                Exit Sub
            End If

            If Image_ElectronicSignature_Image2.Source Is Nothing And Len(Trim(TextBox_Name2.Text)) > 2 Then
                MsgBox("请选择有效的第二组电子公章图像！", MsgBoxStyle.Exclamation, "提示")
                Exit Sub
            End If
            If Image_ElectronicSignature_Image3.Source Is Nothing And Len(Trim(TextBox_Name3.Text)) > 2 Then
                MsgBox("请选择有效的第三组电子公章图像！", MsgBoxStyle.Exclamation, "提示")
                Exit Sub
            End If
            If Image_ElectronicSignature_Image4.Source Is Nothing And Len(Trim(TextBox_Name4.Text)) > 2 Then
                MsgBox("请选择有效的第四组电子公章图像！", MsgBoxStyle.Exclamation, "提示")
                Exit Sub
            End If

            ' If every untrimmed name has two or fewer characters, Save_File would write no slot,
            ' so the save is stopped here with a warning. For example, names "AB", "", "" and ""
            ' all fall under this rule.
            If TextBox_Name1.Text.Length <= 2 And TextBox_Name2.Text.Length <= 2 And TextBox_Name3.Text.Length <= 2 And TextBox_Name4.Text.Length <= 2 Then
                MsgBox("请正确配置公章参数！", MsgBoxStyle.Exclamation, "提示")
                Exit Sub
            End If

            ' The path and both empty strings are passed in, but Save_File builds its statements
            ' only from the fields and the controls on the window.
            Save_File(strDIR, "", "")
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Exclamation, "提示")
            Exit Sub
        End Try

    End Sub
End Class
