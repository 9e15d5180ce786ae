Imports System.Windows

''' <summary>
''' 修改密码: the operator who is logged in changes his own password in Limits_User. The old
''' password is checked the way Window_Login checks it (a 32-character value is an MD5 hash); the
''' new one is stored as its MD5 hash, as Window_System_Limits stores it.
''' </summary>
Public Class Window_System_PasswordSet
    Dim the_svc As New torlanix.SVC.Service1

    Private Sub Button_OK_Click(sender As Object, e As RoutedEventArgs) Handles Button_OK.Click
        Dim old_input As String = PasswordBox_Old.Password
        If LoginPassword.Length = 32 Then old_input = getMd5Hash(old_input)
        If old_input <> LoginPassword Then
            MsgBox("原密码不正确！", MsgBoxStyle.Exclamation, "提示")
            Exit Sub
        End If
        If PasswordBox_New.Password = "" Or PasswordBox_New.Password <> PasswordBox_Confirm.Password Then
            MsgBox("两次输入的新密码不一致或为空！", MsgBoxStyle.Exclamation, "提示")
            Exit Sub
        End If
        Try
            Dim new_password As String = getMd5Hash(PasswordBox_New.Password)
            Dim txtMsg As String = ""
            Dim rows As Integer = 0
            the_svc.EXE_SQL_CAL("", "Update Limits_User Set Password='" & new_password & "' Where UserID='" & Replace(UserID, "'", "''") & "'" & global_sql, txtMsg, rows, True, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            If rows > 0 Then
                LoginPassword = new_password
                MsgBox("密码修改成功！", MsgBoxStyle.Information, "提示")
                Me.Close()
            Else
                MsgBox("密码修改失败！" & vbCr & txtMsg, MsgBoxStyle.Critical, "提示")
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_Cancel_Click(sender As Object, e As RoutedEventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub
End Class
