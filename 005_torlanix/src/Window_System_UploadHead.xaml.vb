' Lets the user pick an image file and stores it as a PNG blob for one record: a user's Logo_back
' in Limits_User (type 1) or a report type's Site_Logo in DD_ReportType (type 2). The constructor
' fixes the type, and the caller must set the_update_name before the window loads, because the
' Loaded handler uses both to fetch any stored image and show it in Image1. Button1 loads a file,
' stretches it to Image1's size and keeps it in the_image. Button2 encodes the_image as PNG and
' writes it back through the same service call that reads it. Each path turns a GDI+ image into a
' WPF source through a temporary HBITMAP that is freed with DeleteObject.
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.IO
Imports System.Data
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Interop
Imports System.Windows.Media.Imaging
Imports System.Windows.Markup

Public Class Window_System_Uploadhead
    Dim DB_DataView As DataView
    ''' <summary>
    ''' Holds the scaled image from the last file chosen with Button1. It stays Nothing until then,
    ''' and Button2 checks for that before saving.
    ''' </summary>
    Dim the_image As System.Drawing.Image = Nothing
    ''' <summary>
    ''' Key of the record to read and update: a user name for type 1, a ReportTypeID for type 2. It
    ''' must be set before the window is shown, since Window_Loaded reads it. While it is empty,
    ''' nothing is loaded and Button2 refuses to save.
    ''' </summary>
    Public the_update_name As String = ""
    ''' <summary>
    ''' Either 1 or 2, assigned only in the constructor; any other value makes both loading and
    ''' saving do nothing.
    ''' </summary>
    Dim the_type As Integer
    Dim the_svc As New SVC.Service1
    Dim dqjc_temp As DataSet = Nothing
    Dim ysjc_temp As DataSet = Nothing
    Dim sjsh_temp As DataSet = Nothing
    Dim sp As Boolean = True
    ''' <summary>
    ''' Filled in by the service call; Button2 treats only the exact text 执行成功！ as success.
    ''' </summary>
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    ''' <summary>
    ''' Frees the GDI bitmap handle returned by Bitmap.GetHbitmap, which the .NET Bitmap does not
    ''' release itself.
    ''' </summary>
    Private Declare Function DeleteObject Lib "gdi32.dll" (ByVal hObject As IntPtr) As Boolean
    Sub New(ByVal type As Integer)
        InitializeComponent()
        the_type = type
    End Sub

    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "上传自定义头像", Visibility.Collapsed, "0")
            ' the_type is an Integer but Data_Information takes a String, so 1 becomes "1" and
            ' matches the first Case.
            Data_Information(the_type)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
    Private Sub Data_Information(ByVal DataType As String)
        '函数：获取人员信息
        Select Case DataType
            Case "1"
                Dim ds As DataSet
                If the_update_name <> "" Then
                    ds = the_svc.EXE_SQL_CAL("", "select Logo_back from Limits_User where name='" & Replace(the_update_name, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    ' A NULL column means no image has been saved yet, so the view stays empty. If
                    ' the query returns no row, Rows(0) throws and the Loaded handler shows the
                    ' error message.
                    If Not IsDBNull(ds.Tables(0).Rows(0).Item("Logo_back")) Then
                        Dim byteArray As Byte() = ds.Tables(0).Rows(0).Item("Logo_back")
                        If byteArray Is Nothing Then
                            MsgBox("无自定义图片，清添加！", MsgBoxStyle.Exclamation, "提示")
                        Else
                            Dim stream As New MemoryStream
                            stream.Write(byteArray, 0, Convert.ToInt32(byteArray.Length))
                            Dim bitmap As System.Drawing.Bitmap
                            bitmap = New System.Drawing.Bitmap(System.Drawing.Image.FromStream(stream))
                            ' CreateBitmapSourceFromHBitmap copies the pixels, so the handle can
                            ' be deleted right after and Image1 keeps its own WPF copy.
                            Dim ptr As IntPtr = bitmap.GetHbitmap()
                            Dim bitmapSource As System.Windows.Media.ImageSource = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(ptr, IntPtr.Zero, Int32Rect.Empty, System.Windows.Media.Imaging.BitmapSizeOptions.FromEmptyOptions())
                            DeleteObject(ptr)
                            Image1.Source = bitmapSource
                        End If
                    End If
                End If
            ' Same steps as type 1, but against DD_ReportType keyed by ReportTypeID, reading its
            ' Site_Logo column.
            Case "2"
                Dim ds As DataSet
                If the_update_name <> "" Then
                    ds = the_svc.EXE_SQL_CAL("", "select Site_Logo from DD_ReportType   where ReportTypeID='" & Replace(the_update_name, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If Not IsDBNull(ds.Tables(0).Rows(0).Item("Site_Logo")) Then
                        Dim byteArray As Byte() = ds.Tables(0).Rows(0).Item("Site_Logo")
                        If byteArray Is Nothing Then
                            MsgBox("无自定义图片，清添加！", MsgBoxStyle.Exclamation, "提示")
                        Else
                            Dim stream As New MemoryStream
                            stream.Write(byteArray, 0, Convert.ToInt32(byteArray.Length))
                            Dim bitmap As System.Drawing.Bitmap
                            bitmap = New System.Drawing.Bitmap(System.Drawing.Image.FromStream(stream))
                            Dim ptr As IntPtr = bitmap.GetHbitmap()
                            Dim bitmapSource As System.Windows.Media.ImageSource = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(ptr, IntPtr.Zero, Int32Rect.Empty, System.Windows.Media.Imaging.BitmapSizeOptions.FromEmptyOptions())
                            DeleteObject(ptr)
                            Image1.Source = bitmapSource
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Checks run in order: an image must be loaded, then the_update_name must be non-empty. Each
    ''' failed check shows a message and writes nothing.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Try
            If the_type = 1 Then
                If the_image IsNot Nothing Then
                    Dim ms As New MemoryStream
                    ' Re-encodes as PNG whatever format was opened, so the stored bytes are always
                    ' PNG.
                    the_image.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
                    ms.Position = 0
                    ' VB array bounds are inclusive, so Length - 1 gives exactly Length bytes: a
                    ' 5000-byte stream gives New Byte(4999), which has 5000 elements. Position is
                    ' reset first so Read starts at the beginning.
                    Dim byteS As Byte() = New Byte(ms.Length - 1) {}
                    ms.Read(byteS, 0, Convert.ToInt32(ms.Length))
                    If the_update_name <> "" Then
                        Dim sql As String = "UPDATE Limits_User SET Logo_back = @imgDataT where name='" & Replace(the_update_name, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
                        ' The SQL names the @imgDataT parameter and the PNG bytes go to the
                        ' service in the same call. Success is judged only from txtMsg afterwards.
                        the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, True, True, byteS, Province, DetectionUnit, LicenseNumber, sp1, True)
                        If txtMsg = "执行成功！" Then
                            MsgBox("上传成功！", MsgBoxStyle.Information, "提示")
                        Else
                            MsgBox("上传失败！", MsgBoxStyle.Information, "提示")
                        End If
                    Else
                        MsgBox("人员姓名有误，无法保存！", MsgBoxStyle.Information, "提示")
                    End If
                Else
                    MsgBox("请先打开图片！", MsgBoxStyle.Information, "提示")
                End If
            End If

            ' the_type never changes after construction, so at most one of these two blocks runs.
            If the_type = 2 Then
                If the_image IsNot Nothing Then
                    Dim ms As New MemoryStream
                    the_image.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
                    ms.Position = 0
                    Dim byteS As Byte() = New Byte(ms.Length - 1) {}
                    ms.Read(byteS, 0, Convert.ToInt32(ms.Length))
                    If the_update_name <> "" Then
                        Dim sql As String = "UPDATE DD_ReportType SET Site_Logo = @imgDataT where ReportTypeID='" & Replace(the_update_name, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
                        Dim ds = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, True, True, byteS, Province, DetectionUnit, LicenseNumber, sp1, True)
                        If txtMsg = "执行成功！" Then
                            MsgBox("上传成功！", MsgBoxStyle.Information, "提示")
                        Else
                            MsgBox("上传失败！", MsgBoxStyle.Information, "提示")
                        End If
                    Else
                        MsgBox("人员姓名有误，无法保存！", MsgBoxStyle.Information, "提示")
                    End If
                Else
                    MsgBox("请先打开图片！", MsgBoxStyle.Information, "提示")
                End If

            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is written to the database here; the scaled image waits in the_image until Button2
    ''' is pressed.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Try
            Dim ofd As New OpenFileDialog
            ofd.DefaultExt = ".png"
            ofd.Filter = "JPG图片文件|*.jpg|PNG图片文件|*.png|ICO图片文件|*.ico"
            If ofd.ShowDialog() = True Then
                Dim sImagePath As String = ofd.FileName
                Dim sImageName As String = ofd.SafeFileName
                ' These Doubles are converted to Integer and become the pixel size of the stored
                ' image, so changing Image1's size in XAML changes what gets saved.
                Dim tWith As Integer = Image1.Width
                Dim tHeight As Integer = Image1.Height
                Dim bmpimage As System.Drawing.Image = System.Drawing.Image.FromFile(sImagePath)
                the_image = ZoomPicture(bmpimage, tWith, tHeight)
                ' The scaled copy is independent of the source, so the source can be disposed,
                ' which also releases the file that FromFile keeps open.
                bmpimage.Dispose()
                Dim bitmap As System.Drawing.Bitmap = New System.Drawing.Bitmap(the_image)
                Dim hbmp As IntPtr = bitmap.GetHbitmap()
                Dim src As ImageSource
                src = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(hbmp, IntPtr.Zero, System.Windows.Int32Rect.Empty, BitmapSizeOptions.FromEmptyOptions())
                DeleteObject(hbmp)
                bitmap.Dispose()
                Image1.Source = src
                ' DownOnly lets the view shrink the image to fit but never enlarge it.
                Image1.StretchDirection = StretchDirection.DownOnly
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Window_System_PasswordSet_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' Forces a full garbage collection when the window closes, so unreferenced GDI+ objects
        ' from this window can be finalized sooner.
        GC.Collect()
    End Sub
    ''' <summary>
    ''' Stretches SourceImage to exactly TargetWidth by TargetHeight without keeping its aspect
    ''' ratio. For example, an 800x600 picture drawn into 100x100 is scaled by 1/8 across and 1/6
    ''' down.
    ''' </summary>
    Private Function ZoomPicture(ByVal SourceImage As System.Drawing.Image, ByVal TargetWidth As Integer, ByVal TargetHeight As Integer) As System.Drawing.Image
        Try
            Dim mapCanvas = New System.Drawing.Bitmap(TargetWidth, TargetHeight)
            '获取bmpMap的Graphics对象，主要使用它的重要绘图函数DrawImage实现加框图片  
            Dim g_Draw = System.Drawing.Graphics.FromImage(mapCanvas)

            ' Clearing to transparent means any pixels left uncovered, or transparent in the
            ' source, stay transparent in the PNG saved later.
            g_Draw.Clear(System.Drawing.Color.Transparent)
            '开始绘制加相框图片到mapMap
            g_Draw.DrawImage(SourceImage, 0, 0, TargetWidth, TargetHeight)
            g_Draw.Dispose()
            ZoomPicture = mapCanvas
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
