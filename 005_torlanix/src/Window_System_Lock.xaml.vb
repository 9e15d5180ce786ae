Imports System.Data.OleDb
Imports C1.WPF.Excel
Imports C1.WPF
Imports C1.C1Excel
Imports INIFILE
Public Class Window_System_Lock


    ''' <summary>
    ''' Closing this window is the only unlock step here. An empty or wrong password leaves it open
    ''' with the box cleared and focused again.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        '进行密码验证
        If PasswordBox1.Password = "" Then
            MsgBox("请输入密码进行解锁！", MsgBoxStyle.Information, "提示")
            PasswordBox1.Focus()
            Exit Sub
        End If
        ' A stored password of exactly 32 characters is taken as a hash, so the entry is passed
        ' through getMd5Hash before comparing. Any other length is compared as plain text.
        If Len(LoginPassword) = 32 Then
            '密码是加密长度，采用加密密码进行判断
            If getMd5Hash(PasswordBox1.Password) = LoginPassword Then
                '验证通过
                Me.Close()
            Else
                MsgBox("密码错误，请输入正确的密码进行解锁！", MsgBoxStyle.Information, "提示")
                PasswordBox1.Password = ""
                PasswordBox1.Focus()
                Exit Sub
            End If
        Else
            '密码是普通密码，采用普通密码进行判断
            If PasswordBox1.Password = LoginPassword Then
                '验证通过
                Me.Close()
            Else
                MsgBox("密码错误，请输入正确的密码进行解锁！", MsgBoxStyle.Information, "提示")
                PasswordBox1.Password = ""
                PasswordBox1.Focus()
                Exit Sub
            End If
        End If
    End Sub

    Private Sub Window_System_Lock_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Me.Style = FindResource("NoResize_Window")
        ' The height is set after the style is applied, so this value overrides any height the
        ' NoResize_Window style gives.
        Me.Height = 175
        PasswordBox1.Focus()
    End Sub

End Class
