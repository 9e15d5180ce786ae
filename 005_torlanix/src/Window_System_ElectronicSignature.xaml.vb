Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging

''' <summary>
''' Window for viewing and editing the logged-in user's electronic signature record in
''' DD_ElectronicSignature, keyed by LoginName and LicenseNumber: a name, an ID card number, an
''' enable flag and five signature slots, each holding an image and an ID code. Window_Loaded fills
''' the slots from the database, the five upload buttons replace single slots in memory, and
''' Button_Save validates and then calls Save_File, which writes all five slots.
''' </summary>
Public Class Window_System_ElectronicSignature
    Dim DBO As Class_DataOpt = Nothing
    Dim DaSet As DataSet = Nothing
    Dim txtMsg As String = Nothing
    Dim txtReturnRecord As Integer = 0
    Dim ConntionString_SQL As String = Nothing
    Dim conn As   System.Data.SqlClient.SqlConnection
    Const thumbnailFactor As Double = 0.3
    Dim ofd = New Microsoft.Win32.OpenFileDialog
    Dim strDIR As String
    Dim FileName As String
    ''' <summary>
    ''' Both arrays are declared with upper bound 5, so they have indices 0 to 5; only 1 to 5 are
    ''' used, matching the column suffixes ElectronicSignature_IDcode1..5 and
    ''' ElectronicSignature_Image1..5, and index 0 stays empty.
    ''' </summary>
    Dim _ElectronicSignature_IDcode(5) As String
    Dim _ElectronicSignature_Image(5)() As Byte
    ''' <summary>
    ''' Chooses between UPDATE and INSERT in Save_File; it is set by Window_Loaded, refreshed after
    ''' every write in Save_File and forced to True when Save_File finishes.
    ''' </summary>
    Dim _isExists As Boolean = False
    ''' <summary>
    ''' Every read and write in this window goes through this service's EXE_SQL_CAL, which reports
    ''' its outcome through txtMsg and txtReturnRecord.
    ''' </summary>
    Private the_svc As New SVC.Service1
    Private sp As Boolean = True
    Dim ElectronicSignature_Basic As DataSet

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal, e.g. O'Hara
    ''' becomes O''Hara.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Applies the window style and title bar, then loads the current user's row; any exception is
    ''' caught and shown in a message box, leaving the window open with whatever was filled so far.
    ''' </summary>
    Private Sub Window_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            Me.Style = Me.FindResource("NoResize_Window")
            CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "电子签名设置")

            DaSet = the_svc.EXE_SQL_CAL("", "select * from DD_ElectronicSignature where name='" + SqlText(LoginName) + "' and LicenseNumber='" + SqlText(LicenseNumber) + "'" + global_sql, txtMsg, txtReturnRecord, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' Success is detected only by comparing txtMsg with the service's success text; any
            ' other text is shown to the user and nothing is loaded.
            If txtMsg <> "执行成功！" Then
                MsgBox("读取DD_ElectronicSignature时出现错误，原因：" + txtMsg.ToString, MsgBoxStyle.Critical, "错误")
            Else
                ' No row yet: the form is prefilled with LoginName, the enable box is ticked and
                ' _isExists is False, so the first save starts with an INSERT.
                If txtReturnRecord = 0 Then
                    TextBox_Name.Text = LoginName
                    MsgBox("<" + LoginName + ">没有设置电子签名，请填写电子签名信息并上传电子签名！", MsgBoxStyle.Information, "提示")
                    _isExists = False
                    CheckBox1.IsChecked = True
                Else
                    ' Only the first returned row is used, even if several match.
                    TextBox_Name.Text = DaSet.Tables(0).Rows(0).Item("name").ToString
                    TextBox_IDcard_Number.Text = DaSet.Tables(0).Rows(0).Item("IDcard_Number").ToString
                    CheckBox1.IsChecked = DaSet.Tables(0).Rows(0).Item("IsEnable")
                    _isExists = True
                    Dim buf() As Byte
                    ' Slots whose image column is DBNull keep no Source, so Button_Save will
                    ' refuse to save until those slots are uploaded.
                    For i = 1 To 5
                        If Not IsDBNull(DaSet.Tables(0).Rows(0).Item("ElectronicSignature_Image" + i.ToString)) Then
                            buf = DaSet.Tables(0).Rows(0).Item("ElectronicSignature_Image" + i.ToString)
                            ' The raw stored bytes are decoded straight into a BitmapImage; the
                            ' same byte array is kept in _ElectronicSignature_Image so an
                            ' unchanged slot is written back as it was read.
                            Dim str As New IO.MemoryStream(buf)
                            Dim bmp As New BitmapImage
                            bmp.BeginInit()
                            bmp.StreamSource = str
                            bmp.EndInit()
                            ' The ID code is read only for slots whose image is present; for a
                            ' null image the code slot keeps its previous value.
                            _ElectronicSignature_IDcode(i) = DaSet.Tables(0).Rows(0).Item("ElectronicSignature_IDcode" + i.ToString)
                            Select Case i
                                Case 1
                                    Image_ElectronicSignature_Image1.Source = bmp
                                    Image_ElectronicSignature_Image1.StretchDirection = StretchDirection.DownOnly
                                    _ElectronicSignature_Image(1) = buf
                                Case 2
                                    Image_ElectronicSignature_Image2.Source = bmp
                                    Image_ElectronicSignature_Image2.StretchDirection = StretchDirection.DownOnly
                                    _ElectronicSignature_Image(2) = buf
                                Case 3
                                    Image_ElectronicSignature_Image3.Source = bmp
                                    Image_ElectronicSignature_Image3.StretchDirection = StretchDirection.DownOnly
                                    _ElectronicSignature_Image(3) = buf
                                Case 4
                                    Image_ElectronicSignature_Image4.Source = bmp
                                    Image_ElectronicSignature_Image4.StretchDirection = StretchDirection.DownOnly
                                    _ElectronicSignature_Image(4) = buf
                                Case 5
                                    Image_ElectronicSignature_Image5.Source = bmp
                                    Image_ElectronicSignature_Image5.StretchDirection = StretchDirection.DownOnly
                                    _ElectronicSignature_Image(5) = buf
                                Case Else

                            End Select
                           
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("窗体加载时错误！" & vbCr & "错误原因：" + ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub

    Private Sub Button_Exit_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Exit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Each of the five upload buttons passes its own Image control and slot number 1 to 5 to
    ''' Sub_UploadImage and shows any exception in a message box.
    ''' </summary>
    Private Sub Button_ElectronicSignature_Upload1_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_ElectronicSignature_Upload1.Click
        Try
            Sub_UploadImage(Image_ElectronicSignature_Image1, 1)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button_ElectronicSignature_Upload2_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_ElectronicSignature_Upload2.Click
        Try
            Sub_UploadImage(Image_ElectronicSignature_Image2, 2)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button_ElectronicSignature_Upload3_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_ElectronicSignature_Upload3.Click
        Try
            Sub_UploadImage(Image_ElectronicSignature_Image3, 3)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button_ElectronicSignature_Upload4_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_ElectronicSignature_Upload4.Click
        Try
            Sub_UploadImage(Image_ElectronicSignature_Image4, 4)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button_ElectronicSignature_Upload5_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_ElectronicSignature_Upload5.Click
        Try
            Sub_UploadImage(Image_ElectronicSignature_Image5, 5)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick a PNG or JPG file, shows it in the given Image control, stores it as PNG
    ''' bytes in slot _idcode and derives a new ID code for that slot. Nothing reaches the database
    ''' until Save_File runs.
    ''' </summary>
    Private Sub Sub_UploadImage(ByVal _image As System.Windows.Controls.Image, ByVal _idcode As Integer)
        Try
            ofd.DefaultExt = ".png"
            ofd.Filter = "PNG图片文件|*.png|JPG图片文件|*.jpg"
            ' ShowDialog returns a nullable Boolean; on cancel it is not True, so the slot, its
            ' image and its ID code stay unchanged.
            If ofd.ShowDialog() = True Then
                strDIR = ofd.FileName
                Dim finfo As New IO.FileInfo(strDIR)
                FileName = ofd.SafeFileName
                Dim strImgURI As New Uri(strDIR)
                Dim bmp As New BitmapImage(strImgURI)
                ' The control shows the file itself through its URI, but the bytes kept for saving
                ' come from System.Drawing re-encoding the file as PNG, so a chosen JPG is stored
                ' as PNG data.
                Dim img As System.Drawing.Image = System.Drawing.Image.FromFile(strDIR)
                Dim inStream As IO.MemoryStream = New System.IO.MemoryStream
                img.Save(inStream, System.Drawing.Imaging.ImageFormat.Png)
                ' Saving leaves the stream positioned at its end; rewinding to 0 is needed,
                ' otherwise Read copies nothing into the slot.
                inStream.Position = 0
                ' The slot array is resized to exactly the stream length (ReDim with upper bound
                ' Length - 1) and then filled in one Read; a _idcode outside 1 to 5 matches no
                ' case and leaves every slot untouched.
                Select Case _idcode
                    Case 1
                        ReDim _ElectronicSignature_Image(1)(inStream.Length - 1)
                        inStream.Read(_ElectronicSignature_Image(1), 0, Convert.ToInt32(inStream.Length))
                    Case 2
                        ReDim _ElectronicSignature_Image(2)(inStream.Length - 1)
                        inStream.Read(_ElectronicSignature_Image(2), 0, Convert.ToInt32(inStream.Length))
                    Case 3
                        ReDim _ElectronicSignature_Image(3)(inStream.Length - 1)
                        inStream.Read(_ElectronicSignature_Image(3), 0, Convert.ToInt32(inStream.Length))
                    Case 4
                        ReDim _ElectronicSignature_Image(4)(inStream.Length - 1)
                        inStream.Read(_ElectronicSignature_Image(4), 0, Convert.ToInt32(inStream.Length))
                    Case 5
                        ReDim _ElectronicSignature_Image(5)(inStream.Length - 1)
                        inStream.Read(_ElectronicSignature_Image(5), 0, Convert.ToInt32(inStream.Length))

                End Select


                inStream.Flush()
                _image.Source = bmp
                _image.StretchDirection = StretchDirection.DownOnly
                ' The case labels are strings and are compared with the Integer _idcode after
                ' conversion, so they match the same values 1 to 5 as the Select above.
                Select Case _idcode
                    Case "1"
                        ' The code is getMd5Hash of the name text joined with the control's name;
                        ' e.g. name abc in slot 3 hashes the text
                        ' abcImage_ElectronicSignature_Image3, so it changes when the name or the
                        ' slot changes.
                        _ElectronicSignature_IDcode(1) = getMd5Hash(TextBox_Name.Text + _image.Name.ToString)
                    Case "2"
                        _ElectronicSignature_IDcode(2) = getMd5Hash(TextBox_Name.Text + _image.Name.ToString)
                    Case "3"
                        _ElectronicSignature_IDcode(3) = getMd5Hash(TextBox_Name.Text + _image.Name.ToString)
                    Case "4"
                        _ElectronicSignature_IDcode(4) = getMd5Hash(TextBox_Name.Text + _image.Name.ToString)
                    Case "5"
                        _ElectronicSignature_IDcode(5) = getMd5Hash(TextBox_Name.Text + _image.Name.ToString)
                End Select

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("过程Sub_UploadImage中出现错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Writes the five slots one statement at a time, each statement carrying one slot's ID code
    ''' and image plus the ID card number and enable flag, and re-reading the user's row after every
    ''' write. The three parameters are not read inside the method.
    ''' </summary>
    Sub Save_File(ByVal pathName As String, _
                  ByVal JpgORCadFile As String, _
                  ByVal sFileType As String)
        Dim MyExePath As String
        Dim i As Integer
        Dim sExtensionName As String
        Dim addcount As Integer
        Try
            MyExePath = ""
            ' The loop below reassigns i, so this value of 5 only records how many slots are
            ' maintained.
            i = 5  '需要维护的签名的个数
            addcount = 0
            sExtensionName = ""
            '实际上是如何写数据到数据库
            For i = 1 To 5
                addcount = addcount + 1
                If _isExists = True Then '说明原数据库里面存着
                    ' IsEnable is written as the text of the Boolean (True or False); the image
                    ' goes in through the @imgDataT parameter rather than as text.
                    MyExePath = "update  DD_ElectronicSignature set IDcard_Number='" + SqlText(TextBox_IDcard_Number.Text) + "',ElectronicSignature_IDcode" + addcount.ToString + "='" + _ElectronicSignature_IDcode(addcount) + "',ElectronicSignature_Image" + addcount.ToString + "=@imgDataT,IsEnable='" & CheckBox1.IsChecked & "' where  name ='" + SqlText(LoginName) + "' and LicenseNumber='" + SqlText(LicenseNumber) + "'" + global_sql
                Else
                    MyExePath = "Insert into DD_ElectronicSignature(id,CreateTime,Name,IDcard_Number,ElectronicSignature_IDcode" + addcount.ToString + ",ElectronicSignature_Image" + addcount.ToString + ",IsEnable,LicenseNumber)" + " values(" + "'" + System.Guid.NewGuid.ToString + "','" + Format(Now, "yyyy-MM-dd HH:mm:ss") + "','" + SqlText(LoginName) + "','" + SqlText(TextBox_IDcard_Number.Text) + "','" + _ElectronicSignature_IDcode(addcount) + "'," + "@imgDataT" + ",'" & CheckBox1.IsChecked & "','" + SqlText(LicenseNumber) + "')"
                End If
                ' The slot's byte array is handed to the service as the value for @imgDataT; the
                ' message from this write is overwritten by the re-read below before it is
                ' checked.
                DaSet = the_svc.EXE_SQL_CAL("", MyExePath, txtMsg, txtReturnRecord, sp, True, True, _ElectronicSignature_Image(addcount), Province, DetectionUnit, LicenseNumber, sp1, True)

                ' The refresh query filters by name (plus global_sql) only, and its result decides
                ' whether the next slot is updated or inserted; a failed read stops the remaining
                ' slots.
                DaSet = the_svc.EXE_SQL_CAL("", "select * from DD_ElectronicSignature where name='" + SqlText(LoginName) + "'" + global_sql, txtMsg, txtReturnRecord, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                If txtMsg <> "执行成功！" Then
                    MsgBox("读取DD_ElectronicSignature时出现错误，原因：" + txtMsg.ToString, MsgBoxStyle.Critical, "错误")
                    Exit Sub
                End If
                If txtReturnRecord = 0 Then
                    _isExists = False
                    CheckBox1.IsChecked = True
                Else
                    CheckBox1.IsChecked = DaSet.Tables(0).Rows(0).Item("IsEnable")
                    _isExists = True
                End If

            Next
            ' After all five slots are written, later saves from this window always use UPDATE.
            _isExists = True

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("Save_File过程错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Checks the form before saving: the trimmed name must have at least 2 characters, the trimmed
    ''' ID card number exactly 18, and all five Image controls must show a picture, either loaded
    ''' from the database or uploaded.
    ''' </summary>
    Private Sub Button_Save_Click(sender As Object, e As RoutedEventArgs) Handles Button_Save.Click
        Try
            If Len(Trim(TextBox_Name.Text)) < 2 Then
                TextBox_Name.Focus()
                MsgBox("请输入姓名！", MsgBoxStyle.Exclamation, "提示")
                Exit Sub
            End If
            If Len(Trim(TextBox_IDcard_Number.Text)) <> 18 Then
                MsgBox("请输入有效的身份证号！", MsgBoxStyle.Exclamation, "提示")
                TextBox_IDcard_Number.Focus()
                Exit Sub
            End If
            If Image_ElectronicSignature_Image1.Source Is Nothing Then
                MsgBox("请上传有效的第一组电子签名！", MsgBoxStyle.Exclamation, "提示")
                Exit Sub
            End If
            If Image_ElectronicSignature_Image2.Source Is Nothing Then
                MsgBox("请上传有效的第二组电子签名！", MsgBoxStyle.Exclamation, "提示")
                Exit Sub
            End If
            If Image_ElectronicSignature_Image3.Source Is Nothing Then
                MsgBox("请上传有效的第三组电子签名！", MsgBoxStyle.Exclamation, "提示")
                Exit Sub
            End If
            If Image_ElectronicSignature_Image4.Source Is Nothing Then
                MsgBox("请上传有效的第四组电子签名！", MsgBoxStyle.Exclamation, "提示")
                Exit Sub
            End If
            If Image_ElectronicSignature_Image5.Source Is Nothing Then
                MsgBox("请上传有效的第五组电子签名！", MsgBoxStyle.Exclamation, "提示")
                Exit Sub
            End If

            ' Only reached when every check passed; a failure inside Save_File is reported there
            ' and not re-raised here.
            Save_File(strDIR, "", "")

        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Exclamation, "提示")
            Exit Sub
        End Try
    End Sub
End Class
