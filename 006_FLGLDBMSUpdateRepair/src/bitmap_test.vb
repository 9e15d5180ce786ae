' Loads an image file from the application folder into a WPF BitmapImage, adding 1 to each of its
' first four bytes before decoding. Any failure shows a critical message box and ends the program.
Imports System.IO
Imports System.Windows.Media.Imaging

Public Class bitmap_test

    Public Shared Function returnbitmap(ByVal str As String) As BitmapImage
        Try

            Dim imgFile As FileStream = New FileStream(AppDomain.CurrentDomain.BaseDirectory & "/" & str, FileMode.Open, FileAccess.Read)
            '以打开文件模式打开文件，以只读访问文件
            Dim imgbyte(imgFile.Length - 1) As Byte '创建用于存放文件长度的数组
            imgFile.Read(imgbyte, 0, imgbyte.Length) '读取文件
            ' The file must hold at least four bytes. Because VB arithmetic is checked, a byte of
            ' 255 overflows here, and both cases fall into the Catch.
            imgbyte(0) = imgbyte(0) + 1
            imgbyte(1) = imgbyte(1) + 1
            imgbyte(2) = imgbyte(2) + 1
            imgbyte(3) = imgbyte(3) + 1
            imgFile.Close() '关闭文件流，释放所有资源
            imgFile.Dispose()
            Dim imgSource As BitmapImage = New BitmapImage
            Dim imgStream As MemoryStream = New MemoryStream(imgbyte)
            imgSource.BeginInit()
            imgSource.StreamSource = imgStream
            imgSource.EndInit()
            Return imgSource
            '返回BitmapImage图像
        Catch ex As Exception
            MsgBox("窗口初始化时出现错误，可能是资源文件丢失，请重新安装！" & vbCr & vbCr & "错误原因及代码：" & ex.Message, MsgBoxStyle.Critical, "提 示")
            End
        End Try
    End Function
End Class
