Imports System.Windows

''' <summary>
''' 修改密码: the operator who is logged in changes his own password in Limits_User. The old
''' password is checked the way Window_Login checks it (a 32-character value is an MD5 hash); the
''' new one is stored as its MD5 hash, as Window_System_Limits stores it, through a parameterised command
''' on the connection the central service hands out (as the pages' OleDb adapters do).
''' </summary>
Public Class Window_System_PasswordSet
    Dim the_svc As New torlanix.SVC.Service1
    Dim Read_The_Net_Type As String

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
            Window_FLDQJC_ReportManage.CommunicationLine(Read_The_Net_Type)
            Using conn As New OleDb.OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
                Dim cmd As New OleDb.OleDbCommand("Update Limits_User Set Password=? Where UserID=?" & global_sql, conn)
                cmd.Parameters.AddWithValue("@Password", new_password)
                cmd.Parameters.AddWithValue("@UserID", UserID)
                conn.Open()
                rows = cmd.ExecuteNonQuery()
            End Using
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
