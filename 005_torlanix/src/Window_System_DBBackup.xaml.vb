' Backs up and restores the application's SQL Server database with T-SQL BACKUP and RESTORE
' commands. One text box, txtPath, serves both flows: Button3 fills it with a target folder for a
' backup and Button5 fills it with a .bak file for a restore, while Button2 and Button4 read it. A
' backup file is named from the folder, the name in txtName and ".bak", and the load handler
' pre-fills that name from the clock. A restore first kills the other sessions on the database,
' then restores from master on a fresh connection. A BackgroundWorker handler pair drives a timed
' progress loop.
Imports System
Imports System.IO
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Windows
Imports torlanix.SVC
Imports System.ComponentModel

Imports System.Windows.Automation
Partial Public Class Window_System_DBBackup
    ''' <summary>
    ''' Holds a network line label, which only CommunicationLine sets.
    ''' </summary>
    Private Read_The_Net_Type As String
    Private the_svc As New SVC.Service1
    ''' <summary>
    ''' Read once when the window is constructed, and shared by the backup and restore handlers.
    ''' </summary>
    Dim connectionString As String = SYS_DBConnection.ConntionString_SQL
    Public Class Form1
        Inherits System.Windows.Forms.Form

    End Class

    Private Sub Window_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        MainModule.StyleValue = Me
        ZT_Style(StyleValue)
        CreateWindowTitleBar(Me, Me.grid_main, Nothing, Me.Grid1, "", 0, 2, 35, "数据库备份与恢复", Nothing)
        Me.Border1.Visibility = Windows.Visibility.Collapsed
        ' Hours, minutes and seconds are joined with hyphens, so the default name holds no colons,
        ' which Windows file names do not allow.
        txtName.Text = Format(DateTime.Now, "yyyy-MM-dd HH-mm-ss").ToString
    End Sub

    Private Sub CommunicationLine()
        Dim xmlfile As XmlDocument
        xmlfile = New XmlDocument
        xmlfile.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config"))
        Dim server_add As String = ""
        ' Walks configuration/applicationSettings/torlanix.MySettings to the first setting element
        ' and loops over its children.
        Dim xn As XmlNodeList = xmlfile.SelectSingleNode("configuration").SelectSingleNode("applicationSettings").SelectSingleNode("torlanix.MySettings").SelectSingleNode("setting").ChildNodes
        Dim xe As XmlElement
        For Each xe In xn
            If xe.Name = "value" Then
                If xe.InnerText.Substring(7, 3) = "www" Then
                    Read_The_Net_Type = "联通线路"

                Else
                    Read_The_Net_Type = "电信线路"
                End If

            End If

        Next
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button3.Click
        '新建文件夹的对话框的实例
        Dim path As New System.Windows.Forms.FolderBrowserDialog
        '对将会出现在对话框顶部的描素的赋值
        path.Description = "请选择备份文件将要保存到的文件夹，如有必要你可以通过单击左下角的‘新建文件夹’按钮新建文件夹"
        '把对话框的根目录设置成弹出路径
        path.SelectedPath = AppDomain.CurrentDomain.BaseDirectory
        '显示
        If path.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            txtPath.Text = path.SelectedPath.ToString()
        End If
    End Sub
    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim BackupsPath As String = AppDomain.CurrentDomain.BaseDirectory & "DatabaseBackup\"

        Try
            '如果文本框是空的，弹出提示语句
            If txtName.Text = "" Then
                If txtPath.Text = "" Then

                Else
                    MessageBox.Show("备份名称为必填项！你必须填写！：", "信息提示", MessageBoxButton.OK, MessageBoxImage.Information)

                End If

                Return

            End If
            '如果导出文件的路径不是默认路径
            If txtPath.Text <> "" Then
                BackupsPath = txtPath.Text.Trim() & "\"
            Else
                '判断默认路径是否存在
                Dim result As MessageBoxResult = MessageBox.Show("你确定要将数据备份到默认位置：" & BackupsPath & "下吗？", "信息提示", MessageBoxButton.YesNo, MessageBoxImage.Information)
                If result = MessageBoxResult.No Then
                    MessageBox.Show("请选择保存位置！", "信息提示", MessageBoxButton.OK, MessageBoxImage.Information)
                    Return
                End If
                '如果默认的路径不存在，新建
                If Not System.IO.Directory.Exists(BackupsPath) Then
                    IO.Directory.CreateDirectory(BackupsPath)
                End If
            End If
            ' BACKUP TO DISK resolves the path on the SQL Server machine, not on this client.
            Using connection As New SqlClient.SqlConnection(connectionString)
            connection.Open()
            Dim sql As String = "backup database @db to disk=@disk"
            Dim cmd As New SqlClient.SqlCommand(sql, connection)
            cmd.Parameters.AddWithValue("@db", SYS_DBConnection.Database)
            cmd.Parameters.AddWithValue("@disk", BackupsPath + txtName.Text.Trim() + ".bak")
            ' The Integer result converts to Boolean, so only a zero count reaches the failure
            ' message.
            If cmd.ExecuteNonQuery() Then
                connection.Close()
                MessageBox.Show("数据备份成功！", "信息提示", MessageBoxButton.OK, MessageBoxImage.Information)
                Me.Close()
            Else
                MessageBox.Show("数据备份失败！", "信息提示", MessageBoxButton.OK, MessageBoxImage.Information)
            End If
            End Using
        Catch ex As Exception
            ' The caption is the window's own ToString text.
            MessageBox.Show(ex.Message, ToString())

        End Try

    End Sub
    '-------------------------------------数据还原--------------------------------
    Private Sub Button4_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button4.Click
        Dim BackupsPath As String = ""
        ' In restore mode txtPath must hold the .bak file chosen through Button5, not a folder.
        If txtPath.Text <> "" AndAlso txtPath.Text IsNot Nothing Then
            Using connection As SqlConnection = New SqlConnection(connectionString)
            connection.Open()
            ' Lists the sessions attached to the target database, leaving out this connection's
            ' own spid.
            Dim str As String = "select spid from master..sysprocesses where dbid=db_id(@db) and spid<>@@spid"
            Dim dad As New SqlDataAdapter(str, connection)
            dad.SelectCommand.Parameters.AddWithValue("@db", SYS_DBConnection.Database)
            Dim dt As New DataTable
            dad.Fill(dt)
            Dim sqlcmd As New SqlCommand
            sqlcmd.CommandType = CommandType.Text
            sqlcmd.Connection = connection
            Dim i As Integer
            ' This connection's own spid is left out of the list, and every other session is
            ' killed.
            If dt.Rows.Count > 0 Then
                For i = 0 To dt.Rows.Count - 1
                    ' Each spid is killed in turn on the same connection, so RESTORE can get the
                    ' exclusive access it needs.
                    sqlcmd.CommandText = "kill " & dt.Rows(i)(0).ToString
                    sqlcmd.ExecuteNonQuery()
                Next
            End If
            connection.Close()
            connection.Dispose()
            End Using
            Try
                ' Switching to master first keeps the restoring connection itself off the target
                ' database.
                Dim sql As String = "use master restore database @db from disk=@disk"
                ' Opens a new connection after the sessions are killed, and restores from the file
                ' path read straight from txtPath.
                Using thConn As New SqlConnection(connectionString)
                thConn.Open()
                Dim sqlComm As New SqlCommand(sql, thConn)
                sqlComm.Parameters.AddWithValue("@db", SYS_DBConnection.Database)
                sqlComm.Parameters.AddWithValue("@disk", txtPath.Text.Trim())
                sqlComm.ExecuteNonQuery()
                Dim result As MessageBoxResult = MessageBox.Show("恢复成功", "提示", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                If result = MessageBoxResult.OK Then
                    Me.Close()
                End If
                End Using


            Catch ex As Exception
                MessageBox.Show(ex.Message.ToString)
            End Try
        Else
            MessageBox.Show("请选择备份文件位置！", "提示", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End If
    End Sub

    Private Sub Button5_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button5.Click
        Dim openFileDialog As Microsoft.Win32.OpenFileDialog = New Microsoft.Win32.OpenFileDialog()
        openFileDialog.FilterIndex = 0
        openFileDialog.FileName = ""
        ' Opens in the same DatabaseBackup folder that Button2 uses as its default.
        openFileDialog.InitialDirectory = AppDomain.CurrentDomain.BaseDirectory & "DatabaseBackup\"
        openFileDialog.Filter = "txt files (*.bak)|*.bak|All files (*.*)|*.*"
        If openFileDialog.ShowDialog() = True Then
            Me.txtPath.Text = openFileDialog.FileName.ToString
        End If
    End Sub
    ''' <summary>
    ''' Runs 100 passes, sleeping 50 ms per pass, so a full run takes about five seconds. The worker
    ''' needs WorkerReportsProgress set, or ReportProgress throws.
    ''' </summary>
    Private Shared Function Download(url As String, name As String, sender As Object, e As DoWorkEventArgs) As String
        Dim bgWorker As BackgroundWorker = TryCast(sender, BackgroundWorker)
        For Loopi As Integer = 0 To 99

            System.Threading.Thread.Sleep(50)

            ' Reports 1 through 100 as a percentage.
            bgWorker.ReportProgress(Loopi + 1)

            ' Cancellation is checked after each report. On cancel, e.Cancel is set and an empty
            ' string is returned.
            If bgWorker.CancellationPending Then
                e.Cancel = True
                Return ""
            End If
        Next

        ' The count appended is the current millisecond, from 0 to 999.
        Return "download completed, download " & DateTime.Now.Millisecond & "byte"
    End Function 'Download


    Private Sub worker_ProgressChanged(sender As Object, e As ProgressChangedEventArgs)


    End Sub

    Private Sub worker_DoWork(sender As Object, e As DoWorkEventArgs)
        ' The returned string becomes e.Result, which the worker's RunWorkerCompleted handler can
        ' read.
        e.Result = Download("tmp_url", "target_name", sender, e)
    End Sub

    Private Sub Button6_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)


    End Sub
End Class
