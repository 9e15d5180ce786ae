Imports System.Windows.Media.Imaging

Public Class Window_System_About

    ''' <summary>
    ''' Sets the window width by authorization mode: 410 when AuthorizeMode is "A1", otherwise 470.
    ''' It fills the title and texts from SYS_IsRegister values.
    ''' </summary>
    Private Sub Window_System_About_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If SYS_IsRegister.AuthorizeMode = "A1" Then
            Me.Width = 410
        Else
            Me.Width = 470
        End If

        Me.Height = 200
        Me.Style = Me.FindResource("NoResize_Window")
        Me.Image_TitleIco.Source = New BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory & "/Ico/rsd.ico", UriKind.Absolute))
        Me.Label_TitleName.Content = SYS_IsRegister.SoftWare_Name
        Me.TextBlock4.Text = SYS_IsRegister.SoftWare_Name
        ' Appends to the text TextBlock2 already holds, so the version and authorization text
        ' follow its existing prefix.
        Me.TextBlock2.Text = Me.TextBlock2.Text & SYS_IsRegister.SoftWare_Version1 & " " & Window_Main.IsAuthorization

    End Sub

    Private Sub Button_MClose_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_MClose.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' DragMove moves the window while the left button is held. If the button is released before
    ''' the call, DragMove throws, and the empty Catch ignores that case.
    ''' </summary>
    Private Sub Window_System_About_MouseLeftButtonDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseLeftButtonDown
        Try
            Me.DragMove()
        Catch ex As Exception

        End Try
    End Sub
End Class
