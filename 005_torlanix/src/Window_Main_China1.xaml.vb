' Main window that, once loaded, applies the shared window style, builds a custom title bar and
' fills in the software names and images. Closing it by any route reopens the login-selection
' window.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Management


Public Class Window_Main_China1

    Private Sub Window_Main_China1_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' A new login-selection window is created on every close, and the close itself is never
        ' cancelled.
        Dim loginSelectWindow As New Window_Login_select
        loginSelectWindow.Show()

    End Sub

    Private Sub Window_Main_China1_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        StyleValue = Me
        ZT_Style(StyleValue)  '改变系统的窗体风格

        CreateWindowTitleBar1(Me, Grid1, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "全国防雷业务信息化管理平台", Nothing, "0")

        TextBlock_Title.Text = SYS_IsRegister.SoftWare_Name
        TextBlock_Title1.Text = SYS_IsRegister.SoftWare_Name_EN


        ' If any resource fails to load, a warning is shown, and anything set before the failure
        ' stays.
        Try
            Dim main As New System.Windows.Media.ImageBrush
            main.Stretch = System.Windows.Media.Stretch.UniformToFill
            main.ImageSource = bitmap_test.returnbitmap("Images/背景/pic3667.dat")

            Grid1.Background = main

            Image1.Source = bitmap_test.returnbitmap("Ico/标识.dat")
            '此句用于设置系统标题栏的icon
            Me.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri(System.AppDomain.CurrentDomain.BaseDirectory & "/Ico/rsd.ico", UriKind.Absolute))
        Catch ex As Exception
            MsgBox("加载系统资源时出现错误！" & vbCr & "原因：" & ex.Message, MsgBoxStyle.Exclamation, "提示")
        End Try


    End Sub
    ''' <summary>
    ''' Close raises Closing, so this button also returns to login selection.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Close()
    End Sub
End Class
