Imports System.Windows.Media.Imaging
Imports System.IO
Imports System.Windows.Interop
Imports System.Windows.Media
Imports System.Windows
Imports System.Windows.Input

Imports MapInfo
Imports MapInfo.Data
Imports MxDrawXLib
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Win32
''' <summary>
''' The window lets the user pick an image file and shows it in Image1. On confirm it hands the
''' image to a shared field on Window_Register or Window_Register_personal, chosen by the_type.
''' </summary>
Public Class Window_System_UploadR1
    Private DB_DataView As DataView
    ''' <summary>
    ''' Holds the redrawn copy made in Button1_Click. It stays Nothing until a file is chosen, so
    ''' confirming without picking a file writes Nothing into the target field.
    ''' </summary>
    Private the_image As System.Drawing.Image = Nothing
    ''' <summary>
    ''' Key that Data_Information puts into its WHERE clause. While it is empty, both lookups are
    ''' skipped.
    ''' </summary>
    Public the_update_name As String = ""
    ''' <summary>
    ''' Selects which shared image field is previewed on load and written on confirm. Any value
    ''' other than 1, 2 or 3 leaves all three fields untouched.
    ''' </summary>
    Private the_type As Integer
    Private the_svc As New SVC.Service1
    Private dqjc_temp As DataSet = Nothing
    Private ysjc_temp As DataSet = Nothing
    Private sjsh_temp As DataSet = Nothing
    ''' <summary>
    ''' sp, txtMsg and txtAffectRows are passed into every EXE_SQL_CAL call in Data_Information.
    ''' </summary>
    Private sp As Boolean = True
    Private txtMsg As String = ""
    Private txtAffectRows As Integer = 0
    ''' <summary>
    ''' Frees the GDI bitmap handle returned by GetHbitmap. The handle must be released by the
    ''' caller; CreateBitmapSourceFromHBitmap has already copied its pixels, so deleting it leaves
    ''' the preview intact.
    ''' </summary>
    Private Declare Function DeleteObject Lib "gdi32.dll" (ByVal hObject As IntPtr) As Boolean
    ''' <summary>
    ''' The type must be stored here, before Loaded fires, because Window_Loaded reads it to pick
    ''' the image to preview.
    ''' </summary>
    Sub New(ByVal type As Integer)
        InitializeComponent() 'initialize' 

        ' Add any initialization after the InitializeComponent() call.
        Me.the_type = type '1头像，2系统背景照片1,3登记时头像' 
    End Sub
    ''' <summary>
    ''' Styles the window, builds its title bar and previews any image already held for this type.
    ''' An exception is shown in a message box and the window stays open.
    ''' </summary>
    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)

            CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "上传自定义头像", Visibility.Collapsed, "0")

            ''1头像，2系统背景照片1,3登记时头像
            If the_type = 1 And Window_Register.the_image1 Is Nothing = False Then
                ' Copies the shared image into a new Bitmap, turns that into an HBITMAP and wraps
                ' it as a WPF ImageSource, since Image1 cannot show a System.Drawing image
                ' directly.
                Dim the_map As New System.Drawing.Bitmap(Window_Register.the_image1)
                Dim the_phbmp As IntPtr = the_map.GetHbitmap
                Dim the_image As ImageSource = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(the_phbmp, IntPtr.Zero, System.Windows.Int32Rect.Empty, System.Windows.Media.Imaging.BitmapSizeOptions.FromEmptyOptions())
                DeleteObject(the_phbmp)
                Me.Image1.Source = the_image
            End If
            ' Same conversion as the block above, reading Window_Register.the_image2 for type 2.
            If the_type = 2 And Window_Register.the_image2 Is Nothing = False Then
                Dim the_map As New System.Drawing.Bitmap(Window_Register.the_image2)
                Dim the_phbmp As IntPtr = the_map.GetHbitmap
                Dim the_image As ImageSource = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(the_phbmp, IntPtr.Zero, System.Windows.Int32Rect.Empty, System.Windows.Media.Imaging.BitmapSizeOptions.FromEmptyOptions())
                DeleteObject(the_phbmp)
                Me.Image1.Source = the_image
            End If
            ' Same conversion again, reading Window_Register_personal.the_image3 for type 3.
            If the_type = 3 And Window_Register_personal.the_image3 Is Nothing = False Then
                Dim the_map As New System.Drawing.Bitmap(Window_Register_personal.the_image3)
                Dim the_phbmp As IntPtr = the_map.GetHbitmap
                Dim the_image As ImageSource = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(the_phbmp, IntPtr.Zero, System.Windows.Int32Rect.Empty, System.Windows.Media.Imaging.BitmapSizeOptions.FromEmptyOptions())
                DeleteObject(the_phbmp)
                Me.Image1.Source = the_image
            End If


        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Loads a stored image through the web service and previews it. "1" reads Logo_back from
    ''' Limits_User by name, and "2" reads Site_Logo from DD_ReportType by ReportTypeID; both are
    ''' also filtered by LicenseNumber and global_sql. Any other DataType does nothing.
    ''' </summary>
    Private Sub Data_Information(ByVal DataType As String)
        Dim the_ds As DataSet
        'logo_back,logo
        Select Case DataType
            Case "1"
                If the_update_name <> "" Then

                    ' Single quotes in the name are doubled so it stays inside the SQL literal;
                    ' for example, O'Neil is sent as O''Neil.
                    the_ds = the_svc.EXE_SQL_CAL("", "select Logo_back from Limits_User where name='" & Replace(the_update_name, "'", "''") & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    ' Expects at least one matching row. With none, Rows(0) throws, and since this
                    ' method has no Try the exception reaches its caller. A DBNull column skips
                    ' the preview silently.
                    If IsDBNull(the_ds.Tables(0).Rows(0)("Logo_back")) = False Then
                        Dim bytes As Byte()
                        bytes = DirectCast(the_ds.Tables(0).Rows(0)("Logo_back"), Byte())
                        If bytes Is Nothing Then
                            MsgBox("无自定义图片，清添加！", MsgBoxStyle.Exclamation, "提示")
                        Else
                            ' The stored bytes are copied into a memory stream, decoded into a
                            ' Bitmap and converted to an ImageSource the same way as in
                            ' Window_Loaded.
                            Dim the_ms As MemoryStream = New MemoryStream
                            the_ms.Write(bytes, 0, Convert.ToInt32(bytes.Length))

                            Dim the_map As New System.Drawing.Bitmap(System.Drawing.Bitmap.FromStream(the_ms))
                            Dim the_phbmp As IntPtr = the_map.GetHbitmap
                            Dim myimage As ImageSource = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(the_phbmp, IntPtr.Zero, System.Windows.Int32Rect.Empty, System.Windows.Media.Imaging.BitmapSizeOptions.FromEmptyOptions())
                            Me.Image1.Source = myimage  'image' 
                        End If
                    End If
                End If
            ' Same flow as case "1", but against the report type table.
            Case "2"
                If the_update_name <> "" Then
                    the_ds = the_svc.EXE_SQL_CAL("", "select Site_Logo from DD_ReportType where ReportTypeID='" & Replace(the_update_name, "'", "''") & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If IsDBNull(the_ds.Tables(0).Rows(0)("Site_Logo")) = False Then
                        Dim bytes As Byte()
                        bytes = DirectCast(the_ds.Tables(0).Rows(0)("Site_Logo"), Byte())
                        If bytes Is Nothing Then
                            MsgBox("无自定义图片，清添加！", MsgBoxStyle.Exclamation, "提示")
                        Else
                            Dim the_ms As MemoryStream = New MemoryStream
                            the_ms.Write(bytes, 0, Convert.ToInt32(bytes.Length))
                            Dim the_map As New System.Drawing.Bitmap(System.Drawing.Bitmap.FromStream(the_ms))
                            Dim the_phbmp As IntPtr = the_map.GetHbitmap
                            Dim myimage As ImageSource = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(the_phbmp, IntPtr.Zero, System.Windows.Int32Rect.Empty, System.Windows.Media.Imaging.BitmapSizeOptions.FromEmptyOptions())
                            Me.Image1.Source = myimage  'image' 
                        End If
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Confirms the choice by assigning the_image to the shared field matching the_type, then
    ''' closes. The close also triggers the Closing handler below.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Try
            ''1头像，2系统背景照片1,3登记时头像
            If the_type = 1 Then
                Window_Register.the_image1 = the_image
            End If
            If the_type = 2 Then
                Window_Register.the_image2 = the_image
            End If
            If the_type = 3 Then
                Window_Register_personal.the_image3 = the_image
            End If
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Return
        End Try
    End Sub
    ''' <summary>
    ''' Opens a file dialog limited to jpg, png or ico, one filter entry per type. The result is a
    ''' nullable Boolean, so comparing it to True holds only when the user confirmed; on cancel
    ''' nothing changes.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Try
            Dim dlg As New OpenFileDialog
            Dim filename As String
            Dim url As String
            dlg.DefaultExt = ".png"
            dlg.Filter = "JPG图片文件|*.jpg|" + "PNG图片文件|*.png|" + "ICO图片文件|*.ico"
            Dim blnReult As Boolean? = dlg.ShowDialog

            If blnReult = True Then
                url = dlg.FileName
                filename = dlg.SafeFileName
                ' Image.FromFile keeps the file locked while the image lives. Redrawing it through
                ' ZoomPicture and then disposing bmp releases the file while the_image stays
                ' usable.
                Dim bmp As System.Drawing.Image = System.Drawing.Image.FromFile(url)
                Dim the_width = bmp.Width
                Dim the_height = bmp.Height

                ' Passes the source's own size, so the copy keeps the same dimensions; for
                ' example, 640×480 in gives 640×480 out.
                the_image = ZoomPicture(bmp, the_width, the_height)
                bmp.Dispose()

                Dim the_map As New System.Drawing.Bitmap(the_image)
                Dim the_phbmp As IntPtr = the_map.GetHbitmap
                Dim myimage As ImageSource = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(the_phbmp, IntPtr.Zero, System.Windows.Int32Rect.Empty, System.Windows.Media.Imaging.BitmapSizeOptions.FromEmptyOptions())
                ' The handle and the temporary Bitmap are released once the ImageSource holds its
                ' own copy of the pixels.
                DeleteObject(the_phbmp)
                the_map.Dispose()
                Me.Image1.Source = myimage  'image' 
                Me.Image1.StretchDirection = Controls.StretchDirection.DownOnly  '保证图片不会被拉伸； 
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Return
        End Try
    End Sub
    ''' <summary>
    ''' Runs on every close of this window, forcing a collection so the bitmaps created for the
    ''' preview can be reclaimed promptly.
    ''' </summary>
    Private Sub Window_System_PasswordSet_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        GC.Collect() '垃圾回收 
    End Sub

    ''' <summary>
    ''' Draws the source scaled onto a new bitmap of the target size and returns it; the caller owns
    ''' the result. The aspect ratio is not kept, so 800×600 drawn into 400×400 is squashed
    ''' horizontally.
    ''' </summary>
    Private Function ZoomPicture(ByVal SourceImage As System.Drawing.Image, ByVal TargetWidth As Integer, ByVal TargetHeight As Integer) As System.Drawing.Image
        Try
            Dim myBitmap As New System.Drawing.Bitmap(TargetWidth, TargetHeight)
            Dim myGraph As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(myBitmap)
            ' Clears to transparent so any transparent areas of the source stay transparent in the
            ' copy.
            myGraph.Clear(System.Drawing.Color.Transparent)
            myGraph.DrawImage(SourceImage, New System.Drawing.Rectangle(0, 0, TargetWidth, TargetHeight))
            myGraph.Dispose()
            Return myBitmap
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
