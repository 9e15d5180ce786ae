''' <summary>
''' Configures the scanner control from the selected combo box entry, runs one scan into the
''' application's base directory, reports any nonzero result code, and closes the form.
''' </summary>
Public Class Escaner

    Private Sub Escaner_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.ComboBox1.SelectedIndex = 0
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            AxEScanControl1.LicenseKey = "YOUR_LICENSE_KEY"
            AxEScanControl1.DeviceName = "DS-560"
            ' Source is the combo index minus one: the default first entry, selected on load,
            ' gives -1.
            AxEScanControl1.DocSource = Me.ComboBox1.SelectedIndex - 1
            AxEScanControl1.ImageType = 0
            AxEScanControl1.Resolution = 100
            AxEScanControl1.FileFormat = 4
            AxEScanControl1.FilePath = System.AppDomain.CurrentDomain.BaseDirectory
            ' A nonzero result code is shown in a message box; the form closes either way.
            Dim RS As UInteger = AxEScanControl1.Execute(0)
            If RS <> 0 Then
                MsgBox("错误：" & RS.ToString(), MsgBoxStyle.Critical, "扫描仪")
            End If
            Me.Close()
        Catch ex As Exception
            Me.Close()
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "扫描仪")
            Me.Close()
        End Try
    End Sub
End Class
