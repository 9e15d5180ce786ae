' Loads an image from the application folder into a WPF BitmapImage, showing an error box and
' returning Nothing on any failure.
Imports System.Windows.Media.Imaging
Imports System.Windows

Imports System.Drawing.Imaging

Imports System.IO

Public Class bitmap_test
    Public Shared Function returnbitmap(ByVal str As String) As BitmapImage
        Dim bi As BitmapImage
        Try
            Dim fs As FileStream = New FileStream(AppDomain.CurrentDomain.BaseDirectory & "/" & str, FileMode.Open, FileAccess.Read)
            Dim bt(fs.Length - 1) As Byte
            fs.Read(bt, 0, bt.Length)
            ' The first four bytes are each raised by one before decoding, so the stored file must
            ' hold them one lower; a shorter file fails into the Catch.
            bt(0) += 1
            bt(1) += 1
            bt(2) += 1
            bt(3) += 1
            fs.Close()
            fs.Dispose()

            bi = New BitmapImage

            Dim MStream As MemoryStream = New MemoryStream(bt)

            bi.BeginInit()
            bi.StreamSource = MStream
            bi.EndInit()
            Return bi
        Catch ex As Exception
            MsgBox("资源文件丢失，窗口初始化时出现错误！" & vbCr & "错误原因及代码：" & ex.Message, MsgBoxStyle.Critical, "提 示")
            Return Nothing
        End Try
    End Function

End Class
