' A window for writing one problem-feedback entry and, when the current unit matches a fixed name,
' the reply to it. Each part is a title plus rich text that can contain pasted screenshots. On
' load, a non-empty ID fetches the row from SoftWare_ProblemFeedback over the central-server
' connection and fills both textboxes and both RTF editors. Button3 writes the feedback part: it
' updates the row when there is an ID and inserts a new one otherwise. Button4 writes the reply
' part and changes the status. Button1 and Button2 capture the screen via the clipboard and paste
' the capture into the feedback or reply editor.
Imports System.Data.SqlClient
Imports Microsoft.Windows.Controls
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Windows
Imports System.Windows.Media
Public Class Window_System_Feedback_sub
    Dim Last_item_Index As Integer = -1, seed As Integer = 0
    Dim cdo As Class_DataOpt = New Class_DataOpt(SYS_DBConnection.ConntionString_SQL)
    ''' <summary>
    ''' Used only by the load query; the save handlers open their own SqlConnection on the same
    ''' central-server connection string.
    ''' </summary>
    Dim cdo_province As Class_DataOpt = New Class_DataOpt(SYS_DBConnection.ConntionString_CenterServer)
    Dim The_News_Table As New DataTable("t1")
    Dim daSet As New DataSet
    Dim txtAffectRows As Integer = 0
    Dim txtMsg As String = "", ID As String = ""
    ''' <summary>
    ''' Shared, so other code can read it through the class; either save handler sets it True and
    ''' nothing here resets it.
    ''' </summary>
    Public Shared is_edit As Boolean = False
    ''' <summary>
    ''' rich1 holds the feedback content and rich2 the reply content; WinForms RichTextBox is used
    ''' so content round-trips as RTF streams and accepts pasted clipboard images.
    ''' </summary>
    Dim rich1 As New System.Windows.Forms.RichTextBox
    Dim rich2 As New System.Windows.Forms.RichTextBox

    ''' <summary>
    ''' An empty theid means a new entry: Load skips the fetch and Button3 takes the insert path.
    ''' </summary>
    Public Sub New(ByVal theid As String)

        ' 此调用是设计器所必需的。
        InitializeComponent()
        ID = theid
        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub

    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try

            StyleValue = Me
            ZT_Style(StyleValue)
            Style = FindResource("NoResize_Window")
            CreateWindowTitleBar(Me, grid_main, Nothing, Nothing, "", 0, 0, 35, "问题或意见反馈", Nothing)
            CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, "", 0, 0, Nothing, Nothing, 0, 35, "问题或意见反馈", Nothing, "0")
            WindowStyle = WindowStyle.None
            Background = Brushes.Transparent
            BorderThickness = New Thickness(2)
            BorderBrush = New SolidColorBrush(Color.FromArgb(80, 97, 121, 150))
            Effect = New  _
                    System.Windows.Media.Effects.DropShadowEffect With {
                    .BlurRadius = "6",
                    .Color = Color.FromArgb(255, 255, 255, 255),
                    .Direction = "270",
                    .Opacity = "0.75",
                    .ShadowDepth = "1"
                    }
            Me.ResizeMode = System.Windows.ResizeMode.NoResize
            ' ID and LicenseNumber have single quotes doubled before being concatenated;
            ' global_sql is appended as-is. If no row matches, Rows(0) throws and the catch shows
            ' the message, so the remaining setup, including attaching rich1 and rich2 to their
            ' hosts, does not run.
            If ID <> "" Then
                daSet = cdo_province.ExecuteSQL("select * FROM SoftWare_ProblemFeedback where ID='" & Replace(ID, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows)
                TextBox1.Text = daSet.Tables(0).Rows(0)("Feedback_Title").ToString
                ' A DBNull column gives "" from ToString and is skipped; a byte array gives its
                ' type name, which is non-empty, so only populated content is loaded as RTF.
                If daSet.Tables(0).Rows(0)("Feedback_Content").ToString.Length > 0 Then
                    Dim mybyte As Byte() = daSet.Tables(0).Rows(0)("Feedback_Content")
                    Dim ms As New System.IO.MemoryStream(mybyte)
                    rich1.LoadFile(ms, System.Windows.Forms.RichTextBoxStreamType.RichText)
                End If
                If daSet.Tables(0).Rows(0)("Result_Content").ToString.Length > 0 Then
                    Dim mybyte As Byte() = daSet.Tables(0).Rows(0)("Result_Content")
                    Dim ms As New System.IO.MemoryStream(mybyte)
                    rich2.LoadFile(ms, System.Windows.Forms.RichTextBoxStreamType.RichText)
                End If
                TextBox2.Text = daSet.Tables(0).Rows(0)("Result_Title").ToString
            End If
            ' The reply-side buttons (Button2 pastes into rich2, Button4 saves the reply) are
            ' enabled only when the unit name equals this literal exactly.
            If SYS_DBConnection.DetectionUnit = "示例检测单位" Then
                Button2.IsEnabled = True
                Button4.IsEnabled = True
            Else
                Button2.IsEnabled = False
                Button4.IsEnabled = False
            End If
            ' This runs in Loaded, after layout, so the hosts' ActualWidth and ActualHeight are
            ' already measured; they are read once and not updated if the window changes size.
            rich1.Width = WindowsFormsHost1.ActualWidth
            rich1.Height = WindowsFormsHost1.ActualHeight
            rich1.BackColor = System.Drawing.Color.White
            WindowsFormsHost1.Child = rich1
            rich1.Cursor = System.Windows.Forms.Cursors.Arrow
            rich1.Show()
            rich2.Width = WindowsFormsHost2.ActualWidth
            rich2.Height = WindowsFormsHost2.ActualHeight
            rich2.BackColor = System.Drawing.Color.White
            WindowsFormsHost2.Child = rich2
            rich2.Cursor = System.Windows.Forms.Cursors.Arrow
            rich2.Show()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the title and RTF body of the feedback part: it updates the existing row when ID is
    ''' set and inserts a new row otherwise.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button3.Click
        Try
            is_edit = True


            If ID <> "" Then
                ' Serializes rich1 to RTF bytes. The array upper bound Length-1 gives exactly
                ' Length elements, e.g. a 1200-byte stream gives indices 0 to 1199, which Read
                ' fills.
                Dim oinventory_stream1 As New System.IO.MemoryStream
                rich1.SaveFile(oinventory_stream1, System.Windows.Forms.RichTextBoxStreamType.RichText)
                oinventory_stream1.Position = 0
                Dim binary_data1(oinventory_stream1.Length - 1) As Byte
                oinventory_stream1.Read(binary_data1, 0, oinventory_stream1.Length)

                Dim connection2st As New System.Data.SqlClient.SqlConnection(SYS_DBConnection.ConntionString_CenterServer)
                Dim sqlcommand2st As System.Data.SqlClient.SqlCommand, insertstr_ntsl1 As String = ("update SoftWare_ProblemFeedback set Feedback_Title=@title,Feedback_Content=@img  where ID=@id and LicenseNumber=@license" & global_sql)
                sqlcommand2st = New System.Data.SqlClient.SqlCommand
                With sqlcommand2st
                    .CommandType = System.Data.CommandType.Text
                    .CommandText = insertstr_ntsl1
                    .Connection = connection2st
                    ' @img is added first so Parameters(0) refers to it; adding another parameter
                    ' before it would assign the bytes to the wrong parameter.
                    .Parameters.Add("@img", SqlDbType.Image)
                    .Parameters(0).Value = binary_data1
                    .Parameters.AddWithValue("@title", TextBox1.Text & "")
                    .Parameters.AddWithValue("@id", ID & "")
                    .Parameters.AddWithValue("@license", LicenseNumber & "")
                End With
                connection2st.Open()
                sqlcommand2st.ExecuteNonQuery()
                connection2st.Close()
                MsgBox("操作完成！", MsgBoxStyle.Information, "提示")
                ' Returns so the insert below is not also run for an existing entry.
                Return
            End If

            Dim oinventory_stream As New System.IO.MemoryStream
            rich1.SaveFile(oinventory_stream, System.Windows.Forms.RichTextBoxStreamType.RichText)
            oinventory_stream.Position = 0
            Dim binary_data(oinventory_stream.Length - 1) As Byte
            oinventory_stream.Read(binary_data, 0, oinventory_stream.Length)

            Dim connection2 As New System.Data.SqlClient.SqlConnection(SYS_DBConnection.ConntionString_CenterServer)
            ' New rows start with the in-progress status literal, the unit code and name, the
            ' login name, and the current time as a culture-formatted string. ID is not supplied
            ' by this statement.
            Dim sqlcommand2 As System.Data.SqlClient.SqlCommand, insertstr_ntsl As String = ("insert SoftWare_ProblemFeedback (DetectionUnit_Code,DetectionUnit_Name,Feedback_People,Feedback_Time, Feedback_Title,Feedback_Content,state,LicenseNumber) values(@code,@unitname,@people,@time,@title,@img,'处理中',@license)")
            sqlcommand2 = New System.Data.SqlClient.SqlCommand
            With sqlcommand2
                .CommandType = System.Data.CommandType.Text
                .CommandText = insertstr_ntsl
                .Connection = connection2
                .Parameters.Add("@img", SqlDbType.Image)
                .Parameters(0).Value = binary_data
                .Parameters.AddWithValue("@code", SYS_DBConnection.DetectionUnit_Code & "")
                .Parameters.AddWithValue("@unitname", SYS_DBConnection.DetectionUnit_Name & "")
                .Parameters.AddWithValue("@people", LoginName & "")
                .Parameters.AddWithValue("@time", Now.ToString)
                .Parameters.AddWithValue("@title", TextBox1.Text & "")
                .Parameters.AddWithValue("@license", LicenseNumber & "")
            End With
            connection2.Open()
            sqlcommand2.ExecuteNonQuery()
            connection2.Close()
            MsgBox("操作完成！", MsgBoxStyle.Information, "提示")
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the reply part. The update matches on ID and LicenseNumber, and the success message
    ''' appears without checking how many rows were affected.
    ''' </summary>
    Private Sub Button4_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button4.Click
        Try
            is_edit = True

            Dim oinventory_stream As New System.IO.MemoryStream
            rich2.SaveFile(oinventory_stream, System.Windows.Forms.RichTextBoxStreamType.RichText)
            oinventory_stream.Position = 0
            Dim binary_data(oinventory_stream.Length - 1) As Byte
            oinventory_stream.Read(binary_data, 0, oinventory_stream.Length)

            Dim connection2 As New System.Data.SqlClient.SqlConnection(SYS_DBConnection.ConntionString_CenterServer)
            ' Along with the reply title and content, this sets state to the processed status
            ' literal and records the reply time and the replying user.
            Dim sqlcommand2 As System.Data.SqlClient.SqlCommand, insertstr_ntsl As String = ("update SoftWare_ProblemFeedback set Result_Title=@title,Result_Content=@img,state='已处理',Result_Time=@time,Dispose_People=@people  where ID=@id and LicenseNumber=@license" & global_sql)
            sqlcommand2 = New System.Data.SqlClient.SqlCommand
            With sqlcommand2
                .CommandType = System.Data.CommandType.Text
                .CommandText = insertstr_ntsl
                .Connection = connection2
                .Parameters.Add("@img", SqlDbType.Image)
                ' Parameters(0) is @img because it was added first, as in Button3.
                .Parameters(0).Value = binary_data
                .Parameters.AddWithValue("@title", TextBox2.Text & "")
                .Parameters.AddWithValue("@time", Now().ToString)
                .Parameters.AddWithValue("@people", LoginName & "")
                .Parameters.AddWithValue("@id", ID & "")
                .Parameters.AddWithValue("@license", LicenseNumber & "")
            End With
            connection2.Open()
            sqlcommand2.ExecuteNonQuery()
            connection2.Close()
            MsgBox("操作完成！", MsgBoxStyle.Information, "提示")
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub
    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Try
            ' The code relies on the clipboard holding an image after this call. If it does not,
            ' GetImage returns Nothing and the Save call throws, which the catch reports.
            About_DataGrid.Refresh.printscr(44)
            Dim oinventory_stream As New System.IO.MemoryStream
            System.Windows.Forms.Clipboard.GetImage().Save(oinventory_stream, System.Drawing.Imaging.ImageFormat.Jpeg)
            oinventory_stream.Position = 0
            ' An upper bound of Length gives Length+1 elements; Read fills the first Length with
            ' the JPEG bytes.
            Dim binary_data(oinventory_stream.Length) As Byte
            oinventory_stream.Read(binary_data, 0, oinventory_stream.Length)
            oinventory_stream.Flush()
            Dim image1 As System.Drawing.Bitmap
            Dim width1 As Double
            ' Scale factor for bmp: a 1920x1080 capture gives a 576x324 bitmap (CInt rounds each
            ' product).
            width1 = 0.3 '图片宽度
            image1 = New System.Drawing.Bitmap(New System.IO.MemoryStream(binary_data))
            Dim bmp As New System.Drawing.Bitmap(CInt(image1.Width * width1), CInt(image1.Height * width1))
            Dim gr As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
            ' Draws the capture scaled into bmp, with one extra pixel of destination size on each
            ' axis.
            gr.DrawImage(image1, 0, 0, bmp.Width + 1, bmp.Height + 1)
            System.Windows.Forms.Clipboard.Clear()
            ' Clear then SetImage replaces whatever the clipboard held. The image placed there is
            ' image1, the full-size decoded capture, so a 1920x1080 capture is pasted at that
            ' size.
            System.Windows.Forms.Clipboard.SetImage(image1)
            ' Paste inserts at rich1's current caret position, which becomes part of the RTF that
            ' Button3 saves.
            rich1.Paste()

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Same capture sequence as Button1, but the image goes into the reply editor rich2.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Try
            About_DataGrid.Refresh.printscr(44)
            Dim oinventory_stream As New System.IO.MemoryStream
            System.Windows.Forms.Clipboard.GetImage().Save(oinventory_stream, System.Drawing.Imaging.ImageFormat.Jpeg)
            oinventory_stream.Position = 0
            ' Upper bound Length gives one more element than the stream's byte count; only the
            ' first Length are filled.
            Dim binary_data(oinventory_stream.Length) As Byte
            oinventory_stream.Read(binary_data, 0, oinventory_stream.Length)
            oinventory_stream.Flush()
            Dim image1 As System.Drawing.Bitmap
            Dim width1 As Double
            width1 = 0.3 '图片宽度
            image1 = New System.Drawing.Bitmap(New System.IO.MemoryStream(binary_data))
            Dim bmp As New System.Drawing.Bitmap(CInt(image1.Width * width1), CInt(image1.Height * width1))
            Dim gr As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
            gr.DrawImage(image1, 0, 0, bmp.Width + 1, bmp.Height + 1)
            System.Windows.Forms.Clipboard.Clear()
            ' As in Button1, the full-size image1, not the scaled bmp, is what goes onto the
            ' clipboard.
            System.Windows.Forms.Clipboard.SetImage(image1)
            ' Pastes at rich2's caret; the image is saved with the reply content by Button4.
            rich2.Paste()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
End Class
