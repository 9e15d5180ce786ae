Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Data.OleDb
Imports System.Management
Imports Microsoft.Win32
Imports System.Xml


''' <summary>
''' Window for two kinds of SQL Server settings: the local connection, saved to the db_connect table
''' through the typed dataset, and the remote server choice, saved to the server_db table through
''' direct OleDb updates. It also lets the user pick which line the service endpoint in the
''' application config uses.
''' </summary>
Public Class Window_System_DBSet

    Private SystemDataSet As SystemDataSet
    ''' <summary>
    ''' Adapter that writes the edited db_connect row back in Button1_Click.
    ''' </summary>
    Private SystemDataSetdb_connectTableAdapter As SystemDataSetTableAdapters.db_connectTableAdapter
    Private Db_connectViewSource As System.Windows.Data.CollectionViewSource
    ''' <summary>
    ''' Bound view whose pending edits Button1_Click commits before the adapter update, so values
    ''' typed into bound fields reach the row.
    ''' </summary>
    Private SystemDB_BindingListCollectionView As System.Windows.Data.BindingListCollectionView

    Private SystemDataSetserver_dbTableAdapter As SystemDataSetTableAdapters.server_dbTableAdapter
    ''' <summary>
    ''' Reassigned from the window resources after each remote save so the view can be moved back to
    ''' its first record.
    ''' </summary>
    Private Server_dbViewSource As System.Windows.Data.CollectionViewSource

    Private DataView As System.Data.DataView
    ''' <summary>
    ''' Access connection shared by both update commands in Button5_Click; it is opened just before
    ''' they run and closed in the Finally block.
    ''' </summary>
    Dim conn As New System.Data.OleDb.OleDbConnection(ConntionString_Access)

    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            SetTheme(Me)
            CreateWindowTitleBar(Me, grid_main, Nothing, Nothing, "", 0, 2, 35, "SQL Server 数据库服务器连接设置", Nothing)

            ' Reads the config to preselect ComboBoxx. Each "value" child of the first setting
            ' element is inspected, and the last one decides the selection.
            Dim configdoc As XmlDocument = New XmlDocument()
            configdoc.Load(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config"))
            Dim str_path As String = ""
            Dim xNod_configuration As Object = configdoc.SelectSingleNode("configuration")
            Dim xNod_ApplicationSettings As Object = xNod_configuration.SelectSingleNode("applicationSettings")
            Dim xNod_MySettings As Object = xNod_ApplicationSettings.SelectSingleNode("torlanix.MySettings")
            For Each xNod As XmlElement In xNod_MySettings.SelectSingleNode("setting").ChildNodes
                If xNod.Name = "value" Then
                    Dim str_Set As String = xNod.InnerText.Substring(7, 3)
                    If str_Set = "www" Then
                        ComboBoxx.SelectedIndex = 0
                    Else
                        ComboBoxx.SelectedIndex = 1

                    End If
                End If
            Next

        Catch ex As Exception
            ' Resets the cursor in case an earlier step left the wait cursor showing before the
            ' error box appears.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        ' All four fields must be non-empty before any connection is tried, and the first empty
        ' one stops the save with its own message.
        If ComboBox1.Text = "" Then
            MsgBox("服务器名称不能为空！", MsgBoxStyle.Information, "提示")
            Return
        End If
        If ComboBox2.Text = "" Then
            MsgBox("数据库名称不能为空！", MsgBoxStyle.Information, "提示")
            Return
        End If
        If ComboBox3.Text = "" Then
            MsgBox("用户名不能为空！", MsgBoxStyle.Information, "提示")
            Return
        End If
        If PasswordBox1.Password = "" Then
            MsgBox("用户密码不能为空！", MsgBoxStyle.Information, "提示")
            Return
        End If
        Me.Cursor = Cursors.Wait
        ' Builds a SQL Server connection string from the four inputs. The server check runs first,
        ' and the database check runs only if it passes, so each failure gets its own message.
        Dim Db_ISConnect As New Class_DB_ISConnect("Data Source=" & ComboBox1.Text & ";Initial Catalog=" & ComboBox2.Text & ";User ID=" & ComboBox3.Text & ";Password=" & PasswordBox1.Password)
        Try
            If Db_ISConnect.ISServerConnect = False Then
                MsgBox("SQL 数据库服务器不可用，请检查服务器名称或地址是否正确！", MsgBoxStyle.Exclamation, SoftWare_Name)
                Me.Cursor = Cursors.Arrow
                Return
            End If
            If Db_ISConnect.IsDBConnect() = False Then
                MsgBox("SQL 数据库连接失败，请检查数据库是否存在或数据库名称、用户名、密码是否正确！", MsgBoxStyle.Exclamation, SoftWare_Name)
                Me.Cursor = Cursors.Arrow
                Return
            Else
                MsgBox("SQL 数据库测试连接成功！", MsgBoxStyle.Exclamation, SoftWare_Name)
            End If
            ' CheckBox1 chooses the stored form. When checked, the password column gets the MD5
            ' hash and PasswordVerify gets a DES-encrypted copy under Pass_Keys. When unchecked,
            ' both columns hold the plain text.
            If CheckBox1.IsChecked = True Then
                ' Writes into the db_connect row whose index equals the bound view's current
                ' position.
                Me.SystemDataSet.Tables("db_connect").Rows(Db_connectViewSource.View.CurrentPosition).Item("password") = SYS_EncryptDecrypt.getMd5Hash(PasswordBox1.Password)
                Me.SystemDataSet.Tables("db_connect").Rows(Db_connectViewSource.View.CurrentPosition).Item("PasswordVerify") = SYS_EncryptDecrypt.EncryptDES(PasswordBox1.Password, SYS_EncryptDecrypt.Pass_Keys)
            Else
                Me.SystemDataSet.Tables("db_connect").Rows(Db_connectViewSource.View.CurrentPosition).Item("password") = PasswordBox1.Password
                Me.SystemDataSet.Tables("db_connect").Rows(Db_connectViewSource.View.CurrentPosition).Item("PasswordVerify") = PasswordBox1.Password
            End If
            ' Copies the unit name from the user's registry preferences. If that value name is
            ' absent, 0 is stored instead.
            Me.SystemDataSet.Tables("db_connect").Rows(Db_connectViewSource.View.CurrentPosition).Item("unit") = Registry.GetValue("HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData", "UnitName", 0)
            ' The commit must come before Update. Otherwise edits still open in the bound view are
            ' not in the DataTable when the adapter writes it.
            SystemDB_BindingListCollectionView.CommitEdit()
            Me.SystemDataSetdb_connectTableAdapter.Update(Me.SystemDataSet.db_connect)
            ' The saved settings only take effect after a restart, so the window closes here.
            MsgBox("数据库配置保存成功，请重新启动《防雷业务综合管理平台》！", MsgBoxStyle.Information, SoftWare_Name)
            Me.Cursor = Cursors.Arrow
            Me.Close()
            Return


        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        Try
            ' Yes puts this machine's name into the server field, and No just focuses the field
            ' for manual entry.
            Select Case MsgBox("该功能只适合单机版，如果要连接远程SQL服务器，请手动输入服务器名称！", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示")
                Case MsgBoxResult.Yes
                    ComboBox1.Text = System.Environment.MachineName
                Case Else
                    ComboBox1.Focus()
            End Select
        Catch ex As Exception
            MsgBox("无法自动获取本机服务器名称，请手动输入！")
            ComboBox1.Focus()
        End Try
    End Sub

    Private Sub Button6_Click(sender As Object, e As RoutedEventArgs) Handles Button6.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves which remote server type is active. The selected type (TextBox1) gets userstatus '1',
    ''' and the other of the two known types gets '0', so at most one is marked in use. With
    ''' CheckBox3 checked, the connection details are also rewritten and tested first.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As RoutedEventArgs) Handles Button5.Click
        Dim oleAdp_server_state As OleDbDataAdapter
        Dim oleAdp_server_state1 As OleDbDataAdapter

        Dim cmd As New OleDbCommand
        Dim cmd1 As New OleDbCommand
        If TextBox1.Text = "" Then
            MsgBox("服务器名称不能为空！", MsgBoxStyle.Information, "提示")
            Return
        End If
        If TextBox2.Text = "" Then
            MsgBox("数据库名称不能为空！", MsgBoxStyle.Information, "提示")
            Return
        End If
        If TextBox3.Text = "" Then
            MsgBox("用户名不能为空！", MsgBoxStyle.Information, "提示")
            Return
        End If
        ' TextBox4 is filled from TextBox5 by TextBox5_TextChanged, so this also rejects a row
        ' with no status loaded.
        If TextBox4.Text = "" Then
            MsgBox("服务器状态不能为空！", MsgBoxStyle.Information, "提示")
            Return
        End If
        ' A password is required only when the details are being edited. Otherwise the stored
        ' encrypted one is used.
        If CheckBox3.IsChecked = True Then
            If PasswordBox2.Password = "" Then
                MsgBox("用户密码不能为空！", MsgBoxStyle.Information, "提示")
                Return
            End If
        End If

        If CheckBox3.IsChecked = True Then
            Me.Cursor = Cursors.Wait
            If TextBox1.Text = "电信服务器" Then
                ' OleDb parameters are positional. The AddWithValue calls must stay in the same
                ' order as the ? placeholders, and their names are not used for matching.
                cmd.CommandText = "update server_db set userstatus='1',servername=?,databasename=?,[User]=?,[Password]=?,passwordverify=? where servertype=?"
                cmd.Parameters.AddWithValue("servername", TextBox6.Text)
                cmd.Parameters.AddWithValue("databasename", TextBox2.Text)
                cmd.Parameters.AddWithValue("User", TextBox3.Text)
                ' As in Button1_Click, Password stores the MD5 hash and passwordverify the
                ' DES-encrypted text, so the plain password can be recovered later with
                ' DecryptDES.
                cmd.Parameters.AddWithValue("Password", SYS_EncryptDecrypt.getMd5Hash(PasswordBox2.Password))
                cmd.Parameters.AddWithValue("passwordverify", SYS_EncryptDecrypt.EncryptDES(PasswordBox2.Password, SYS_EncryptDecrypt.Pass_Keys))
                cmd.Parameters.AddWithValue("servertype", TextBox1.Text)
                cmd.Connection = conn
                ' The companion command clears the other server type, so switching to one always
                ' deactivates the other.
                cmd1.CommandText = "update server_db set userstatus='0' where servertype='联通服务器'"
                cmd1.Connection = conn
            End If
            If TextBox1.Text = "联通服务器" Then
                cmd.CommandText = "update server_db set userstatus='1',servername=?,databasename=?,[User]=?,[Password]=?,passwordverify=? where servertype=?"
                cmd.Parameters.AddWithValue("servername", TextBox6.Text)
                cmd.Parameters.AddWithValue("databasename", TextBox2.Text)
                cmd.Parameters.AddWithValue("User", TextBox3.Text)
                cmd.Parameters.AddWithValue("Password", SYS_EncryptDecrypt.getMd5Hash(PasswordBox2.Password))
                cmd.Parameters.AddWithValue("passwordverify", SYS_EncryptDecrypt.EncryptDES(PasswordBox2.Password, SYS_EncryptDecrypt.Pass_Keys))
                cmd.Parameters.AddWithValue("servertype", TextBox1.Text)
                cmd.Connection = conn
                cmd1.CommandText = "update server_db set userstatus='0' where servertype='电信服务器'"
                cmd1.Connection = conn
            End If
            Dim db_ISConnect As Class_DB_ISConnect
            ' A locked password box means no new password was entered, so the stored DES value in
            ' TextBox7 is decrypted for the test. Otherwise the typed password is used.
            If PasswordBox2.IsHitTestVisible = False Then
                db_ISConnect = New Class_DB_ISConnect("Data Source=" & TextBox6.Text & ";Initial Catalog=" & TextBox2.Text & ";User ID=" & TextBox3.Text & ";Password=" & SYS_EncryptDecrypt.DecryptDES(TextBox7.Text, SYS_EncryptDecrypt.Pass_Keys))
            Else
                db_ISConnect = New Class_DB_ISConnect("Data Source=" & TextBox6.Text & ";Initial Catalog=" & TextBox2.Text & ";User ID=" & TextBox3.Text & ";Password=" & PasswordBox2.Password)
            End If
            ' Details are tested before anything is written. A failed server or database check
            ' returns before the updates below run.
            If db_ISConnect.ISServerConnect = False Then
                MsgBox("SQL 数据库服务器不可用，请检查服务器名称或地址是否正确！", MsgBoxStyle.Exclamation, SoftWare_Name)
                Me.Cursor = Cursors.Arrow
                Return
            End If
            If db_ISConnect.IsDBConnect() = False Then
                MsgBox("SQL 数据库连接失败，请检查数据库是否存在或数据库名称、用户名、密码是否正确！", MsgBoxStyle.Exclamation, SoftWare_Name)
                Me.Cursor = Cursors.Arrow
                Return
            Else
                MsgBox("SQL 数据库测试连接成功！", MsgBoxStyle.Exclamation, SoftWare_Name)
            End If
        Else
            If TextBox1.Text = "电信服务器" Then
                ' TextBox1 has just matched a fixed literal, so the concatenated value is one of
                ' the two known server types.
                cmd.CommandText = "update server_db set userstatus='1' where servertype='" & TextBox1.Text & "'"
                cmd.Connection = conn
                cmd1.CommandText = "update server_db set userstatus='0' where servertype='联通服务器'"
                cmd1.Connection = conn
            End If
            If TextBox1.Text = "联通服务器" Then
                cmd.CommandText = "update server_db set userstatus='1' where servertype='" & TextBox1.Text & "'"
                cmd.Connection = conn
                cmd1.CommandText = "update server_db set userstatus='0' where servertype='电信服务器'"
                cmd1.Connection = conn
            End If

        End If


        ' If TextBox1 holds neither known type, the commands have no text, and the Catch below
        ' reports the resulting error.
        oleAdp_server_state = New OleDbDataAdapter(cmd)
        oleAdp_server_state1 = New OleDbDataAdapter(cmd1)
        Try
            conn.Open()
            Dim dst As New System.Data.DataSet
            ' Fill runs the UPDATE statements. They return no rows, so dst stays empty. The
            ' selected server is set active before the other is cleared.
            oleAdp_server_state.Fill(dst, "server_db")
            oleAdp_server_state1.Fill(dst, "server_db")
            conn.Close()
            ' Reloads server_db into the typed dataset so the bound fields show the new status and
            ' details.
            Me.SystemDataSetserver_dbTableAdapter.Fill(Me.SystemDataSet.server_db)
            Server_dbViewSource = CType(Me.FindResource("Server_dbViewSource"), System.Windows.Data.CollectionViewSource)
            Server_dbViewSource.View.MoveCurrentToFirst()
            MsgBox("远程数据库连接配置保存成功！", MsgBoxStyle.Information, SoftWare_Name)
            Me.Cursor = Cursors.Arrow

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        Finally
            conn.Close()
        End Try
    End Sub

    Private Sub TextBox5_TextChanged(sender As Object, e As TextChangedEventArgs) Handles TextBox5.TextChanged
        Try
            ' Maps the stored status code to display text. "1" means in use, "0" means unused, and
            ' anything else, including empty, shows an error text.
            If TextBox5.Text = "1" Then
                TextBox4.Text = "正在使用该服务器"
            ElseIf TextBox5.Text = "0" Then
                TextBox4.Text = "该服务器未使用"
            Else
                TextBox4.Text = "错误！"
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' Click fires only for user clicks, while Checked and Unchecked below also fire when code sets
    ''' IsChecked, as Button7_Click does. Both paths apply the same field states.
    ''' </summary>
    Private Sub CheckBox3_Click(sender As Object, e As RoutedEventArgs) Handles CheckBox3.Click
        If CheckBox3.IsChecked = True Then
            ' Checking shows Border2, which stays up until Button4_Click accepts the settings
            ' password. Only then can the unlocked fields be reached.
            Border2.Visibility = Windows.Visibility.Visible
            TextBox1.IsReadOnly = True
            TextBox2.IsReadOnly = False
            TextBox3.IsReadOnly = False
            TextBox6.IsReadOnly = False
            PasswordBox2.IsHitTestVisible = True
            TextBox6.Visibility = Windows.Visibility.Visible
        Else
            TextBox1.IsReadOnly = True
            TextBox2.IsReadOnly = True
            TextBox3.IsReadOnly = True
            ' Disabling hit testing on PasswordBox2 is also the flag that Button5_Click and
            ' Button9_Click read to decide whether to decrypt TextBox7 instead.
            PasswordBox2.IsHitTestVisible = False
            TextBox6.IsReadOnly = True
            TextBox6.Visibility = Windows.Visibility.Collapsed

        End If
    End Sub

    ''' <summary>
    ''' Unlocks the database name, user, and server address fields for editing. TextBox1, the server
    ''' type, stays read-only in both states.
    ''' </summary>
    Private Sub CheckBox3_Checked(sender As Object, e As RoutedEventArgs) Handles CheckBox3.Checked
        Border2.Visibility = Windows.Visibility.Visible
        TextBox1.IsReadOnly = True
        TextBox2.IsReadOnly = False
        TextBox3.IsReadOnly = False
        TextBox6.IsReadOnly = False
        PasswordBox2.IsHitTestVisible = True
        TextBox6.Visibility = Windows.Visibility.Visible
    End Sub

    ''' <summary>
    ''' Relocks the fields and hides the address box. Border2 is left as it is, and Button7_Click
    ''' hides it separately.
    ''' </summary>
    Private Sub CheckBox3_Unchecked(sender As Object, e As RoutedEventArgs) Handles CheckBox3.Unchecked
        TextBox1.IsReadOnly = True
        TextBox2.IsReadOnly = True
        TextBox3.IsReadOnly = True
        PasswordBox2.IsHitTestVisible = False
        TextBox6.IsReadOnly = True
        TextBox6.Visibility = Windows.Visibility.Collapsed
    End Sub

    Private Sub Button7_Click(sender As Object, e As RoutedEventArgs) Handles Button7.Click
        ' Cancels the password prompt. Unchecking CheckBox3 raises Unchecked, which relocks every
        ' field.
        Border2.Visibility = Windows.Visibility.Collapsed
        CheckBox3.IsChecked = False
    End Sub

    Private Sub Button4_Click(sender As Object, e As RoutedEventArgs) Handles Button4.Click
        ' Compares the entered text with the ServerSettingsPassword application setting. A match
        ' removes the overlay and leaves the fields editable.
        If PasswordBox3.Password = torlanix.My.Settings.ServerSettingsPassword Then
            Border2.Visibility = Windows.Visibility.Collapsed
        Else
            MsgBox("密码错误，不能进行省局服务器连接参数设置！", MsgBoxStyle.Information, "提示")
        End If
    End Sub

    ''' <summary>
    ''' Runs the same two-step test as Button1_Click on the local fields without saving anything.
    ''' Empty fields are not checked here.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As RoutedEventArgs) Handles Button8.Click
        Me.Cursor = Cursors.Wait
        Dim Db_ISConnect As New Class_DB_ISConnect("Data Source=" & ComboBox1.Text & ";Initial Catalog=" & ComboBox2.Text & ";User ID=" & ComboBox3.Text & ";Password=" & PasswordBox1.Password)
        If Db_ISConnect.ISServerConnect = False Then
            MsgBox("SQL 数据库服务器不可用，请检查服务器名称或地址是否正确！", MsgBoxStyle.Exclamation, SoftWare_Name)
        Else
            If Db_ISConnect.IsDBConnect() = False Then
                MsgBox("SQL 数据库连接失败，请检查数据库是否存在或数据库名称、用户名、密码是否正确！", MsgBoxStyle.Exclamation, SoftWare_Name)
            Else
                MsgBox("SQL 数据库测试连接成功！", MsgBoxStyle.Exclamation, SoftWare_Name)
            End If
        End If
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Tests the remote details without saving. The password source is chosen the same way as in
    ''' Button5_Click.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As RoutedEventArgs) Handles Button9.Click
        Me.Cursor = Cursors.Wait
        Dim db_ISConnect As Class_DB_ISConnect
        If PasswordBox2.IsHitTestVisible = False Then
            db_ISConnect = New Class_DB_ISConnect("Data Source=" & TextBox6.Text & ";Initial Catalog=" & TextBox2.Text & ";User ID=" & TextBox3.Text & ";Password=" & SYS_EncryptDecrypt.DecryptDES(TextBox7.Text, SYS_EncryptDecrypt.Pass_Keys))
        Else
            db_ISConnect = New Class_DB_ISConnect("Data Source=" & TextBox6.Text & ";Initial Catalog=" & TextBox2.Text & ";User ID=" & TextBox3.Text & ";Password=" & PasswordBox2.Password)
        End If
        If db_ISConnect.ISServerConnect = False Then
            MsgBox("SQL 数据库服务器不可用，请检查服务器名称或地址是否正确！", MsgBoxStyle.Exclamation, SoftWare_Name)
        Else
            If db_ISConnect.IsDBConnect() = False Then
                MsgBox("SQL 数据库连接失败，请检查数据库是否存在或数据库名称、用户名、密码是否正确！", MsgBoxStyle.Exclamation, SoftWare_Name)
            Else
                MsgBox("SQL 数据库测试连接成功！", MsgBoxStyle.Exclamation, SoftWare_Name)
            End If
        End If
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Writes the endpoint for the line chosen in ComboBoxx into the "value" children of the first
    ''' setting element and saves the file. If ComboBoxx has no selection, an empty string is
    ''' written.
    ''' </summary>
    Private Sub Buttonx4_Click(sender As Object, e As RoutedEventArgs) Handles Buttonx4.Click
        Dim configdoc As XmlDocument = New XmlDocument()
        configdoc.Load(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BrameTix.exe.config"))
        Dim str_path As String = ""
        If ComboBoxx.SelectedIndex = 0 Then
            str_path = "http://www.lightning-portal.example/download/flgldbms2.24/ab/Service1.svc"
        End If
        If ComboBoxx.SelectedIndex = 1 Then
            str_path = "http://lightning-portal.example/download/flgldbms2.24/ab/Service1.svc"
        End If
        Dim xNod_configuration As Object = configdoc.SelectSingleNode("configuration")
        Dim xNod_ApplicationSettings As Object = xNod_configuration.SelectSingleNode("applicationSettings")
        Dim xNod_MySettings As Object = xNod_ApplicationSettings.SelectSingleNode("torlanix.MySettings")
        For Each xNod As XmlElement In xNod_MySettings.SelectSingleNode("setting").ChildNodes
            If xNod.Name = "value" Then
                xNod.InnerText = str_path
                ' Saves after each matched node, so the file on disk holds the new address as soon
                ' as the first one is changed.
                configdoc.Save(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BrameTix.exe.config"))
            End If
        Next

        ' The new endpoint is read from the config only at startup, hence the restart notice.
        MsgBox("线路已更改成功，重启平台后生效！", MsgBoxStyle.Exclamation, SoftWare_Name)
    End Sub

End Class
