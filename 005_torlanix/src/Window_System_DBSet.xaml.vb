Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Xml
Imports System.Windows
Imports System.Windows.Data
Imports System.Windows.Input

Public Class Window_System_DBSet
    Inherits Window
    ''' <summary>
    ''' Typed dataset taken from the window's XAML resources, so filling its tables here also fills
    ''' the controls bound through the two CollectionViewSource resources.
    ''' </summary>
    Private SystemDataSet As SystemDataSet
    ''' <summary>
    ''' Adapter for the local db_connect table; the Access connection string is set on it before
    ''' each Fill, and Button1 later writes edits back through it.
    ''' </summary>
    Private SystemDataSetdb_connectTableAdapter As SystemDataSetTableAdapters.db_connectTableAdapter
    Private Db_connectViewSource As CollectionViewSource
    ''' <summary>
    ''' Default view of the db_connect table; Button1 calls CommitEdit on it so that pending edits
    ''' from bound controls reach the row before the adapter's Update.
    ''' </summary>
    Private SystemDB_BindingListCollectionView As BindingListCollectionView
    Private SystemDataSetserver_dbTableAdapter As SystemDataSetTableAdapters.server_dbTableAdapter
    Private Server_dbViewSource As CollectionViewSource
    ''' <summary>
    ''' Default view of the server_db table, assigned once during loading.
    ''' </summary>
    Private DataView As DataView
    ''' <summary>
    ''' Shared Access connection used by Button5's two update commands; it is opened and closed on
    ''' each save, and closed in the Catch as well, so a failed save does not leave it open for the
    ''' next click.
    ''' </summary>
    Dim conn As New OleDbConnection(ConntionString_Access)
    Private Sub Window_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Try
            StyleValue = Me
            Call ZT_Style(StyleValue)
            Call CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "SQL Server 数据库服务器连接设置", Nothing, "0")
            Border1.Visibility = Windows.Visibility.Collapsed
            WindowStyle = WindowStyle.None
            ' Password boxes take the background of their neighbouring input controls so they
            ' match the rest of the form.
            PasswordBox1.Background = ComboBox3.Background
            PasswordBox2.Background = TextBox3.Background
            Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri(System.AppDomain.CurrentDomain.BaseDirectory.ToString & "/Ico/数据库配置.png", UriKind.Absolute))
            ' FindResource returns the same dataset instance the XAML bindings use, so the Fill
            ' calls below are what populate the form.
            SystemDataSet = CType(Me.FindResource("SystemDataSet"), SystemDataSet)
            SystemDataSetdb_connectTableAdapter = New SystemDataSetTableAdapters.db_connectTableAdapter
            SystemDataSetdb_connectTableAdapter.Connection.ConnectionString = ConntionString_Access
            SystemDataSetdb_connectTableAdapter.Fill(Me.SystemDataSet.db_connect)
            Db_connectViewSource = CType(Me.FindResource("Db_connectViewSource"), CollectionViewSource)
            SystemDB_BindingListCollectionView = CType(CollectionViewSource.GetDefaultView(Me.SystemDataSet.db_connect), BindingListCollectionView)
            ' Button1 writes to the db_connect row at the view's current position, so the first
            ' row is the one edited unless the user moves the view.
            Db_connectViewSource.View.MoveCurrentToFirst()
            SystemDataSetserver_dbTableAdapter = New SystemDataSetTableAdapters.server_dbTableAdapter
            SystemDataSetserver_dbTableAdapter.Connection.ConnectionString = ConntionString_Access
            SystemDataSetserver_dbTableAdapter.Fill(Me.SystemDataSet.server_db)
            Server_dbViewSource = CType(Me.FindResource("Server_dbViewSource"), CollectionViewSource)
            ' The server_db view starts on its first row, which the remote-server text boxes
            ' display.
            Server_dbViewSource.View.MoveCurrentToFirst()
            DataView = Me.SystemDataSet.Tables("server_db").DefaultView
            ' Initial locked state: the same as CheckBox3_Unchecked, so remote-server fields stay
            ' read-only until CheckBox3 is checked.
            TextBox1.IsReadOnly = True
            TextBox2.IsReadOnly = True
            TextBox3.IsReadOnly = True
            PasswordBox2.IsHitTestVisible = False
            TextBox6.Visibility = Windows.Visibility.Collapsed
            Border2.Visibility = Windows.Visibility.Collapsed
            Dim xmlAPP As New XmlDocument
            ' The application config file is read to preselect the line choice in ComboBoxx;
            ' Buttonx4 later writes the same node.
            xmlAPP.Load(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config"))
            Dim Connections As String = ""
            Dim xnlRoot As Object = xmlAPP.SelectSingleNode("configuration")
            Dim xnlDB As Object = xnlRoot.SelectSingleNode("applicationSettings")
            Dim xndsetting As Object = xnlDB.SelectSingleNode("torlanix.MySettings")
            ' SelectSingleNode("setting") returns only the first setting element, so only that
            ' element's child nodes are examined.
            Dim xndValue As XmlNodeList = xndsetting.SelectSingleNode("setting").ChildNodes
            For Each xndKey As XmlElement In xndValue
                If xndKey.Name = "value" Then

                    If xndKey.InnerText.Substring(7, 3) = "www" Then
                        ComboBoxx.SelectedIndex = 0
                    Else
                        ComboBoxx.SelectedIndex = 1
                    End If

                End If
            Next

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Validates the four local fields, tests the server and then the database, and only after both
    ''' tests pass writes the password fields and unit name into the current db_connect row and
    ''' saves it to the Access database.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        If ComboBox1.Text = "" Then
            MsgBox("服务器名称不能为空！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        If ComboBox2.Text = "" Then
            MsgBox("数据库名称不能为空！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        If ComboBox3.Text = "" Then
            MsgBox("用户名不能为空！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        If PasswordBox1.Password = "" Then
            MsgBox("用户密码不能为空！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        Me.Cursor = Cursors.Wait
        ' The connection string is assembled from the combo boxes and password box; Button8 builds
        ' the identical string for a test-only check.
        Dim db_ISConnect As New Class_DB_ISConnect("Data Source=" & ComboBox1.Text & ";Initial Catalog=" & ComboBox2.Text & ";User ID=" & ComboBox3.Text & ";Password=" & PasswordBox1.Password)
        Try
            ' Server reachability is checked before database login, so each failure gets its own
            ' message and exits with the cursor restored.
            If db_ISConnect.ISServerConnect = False Then
                MsgBox("SQL 数据库服务器不可用，请检查服务器名称或地址是否正确！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, SoftWare_Name)
                Me.Cursor = Cursors.Arrow
                Exit Sub
            End If
            If db_ISConnect.IsDBConnect = False Then
                MsgBox("SQL 数据库连接失败，请检查数据库是否存在或数据库名称、用户名、密码是否正确！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, SoftWare_Name)
                Me.Cursor = Cursors.Arrow
                Exit Sub
            End If
            MsgBox("SQL 数据库测试连接成功！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, SoftWare_Name)
            ' With CheckBox1 checked, password holds the getMd5Hash result and PasswordVerify the
            ' EncryptDES result under Pass_Keys; when it is unchecked, both columns receive the
            ' password text unchanged.
            If CheckBox1.IsChecked = True Then

                ' Rows is indexed by the view's CurrentPosition, which assumes view order matches
                ' table row order; with an empty table the position is -1 and the indexer throws
                ' into the Catch.
                Me.SystemDataSet.Tables("db_connect").Rows(Db_connectViewSource.View.CurrentPosition).Item("password") = getMd5Hash(PasswordBox1.Password)
                Me.SystemDataSet.Tables("db_connect").Rows(Db_connectViewSource.View.CurrentPosition).Item("PasswordVerify") = EncryptDES(PasswordBox1.Password, Pass_Keys)
            Else
                Me.SystemDataSet.Tables("db_connect").Rows(Db_connectViewSource.View.CurrentPosition).Item("password") = PasswordBox1.Password
                Me.SystemDataSet.Tables("db_connect").Rows(Db_connectViewSource.View.CurrentPosition).Item("PasswordVerify") = PasswordBox1.Password
            End If
            ' Registry.GetValue returns the default 0 when the key exists but the UnitName value
            ' does not.
            Me.SystemDataSet.Tables("db_connect").Rows(Db_connectViewSource.View.CurrentPosition).Item("unit") = Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData", "UnitName", 0)
            SystemDB_BindingListCollectionView.CommitEdit()
            ' Update sends the modified db_connect rows to the Access database; the user is told
            ' to restart, and the window then closes.
            SystemDataSetdb_connectTableAdapter.Update(Me.SystemDataSet.db_connect)
            MsgBox("数据库配置保存成功，请重新启动《防雷业务综合管理平台》！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, SoftWare_Name)
            Me.Cursor = Cursors.Arrow
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
            Exit Sub
        End Try

    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills the server name with the local machine name after the user confirms; declining just
    ''' moves focus to ComboBox1 for manual entry.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button3.Click

        Try
            If MsgBox("该功能只适合单机版，如果要连接远程SQL服务器，请手动输入服务器名称！", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                ComboBox1.Text = Environment.MachineName
            Else
                ComboBox1.Focus()
            End If
        Catch ex As Exception
            ' Reached if reading the machine name throws; the user is asked to type the name
            ' instead.
            MsgBox("无法自动获取本机服务器名称，请手动输入！")
            ComboBox1.Focus()
        End Try
    End Sub

    Private Sub Button6_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button6.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves which remote server row is in use. TextBox1 holds the servertype key, and it must
    ''' equal one of the two servertype names or no CommandText is set and the Fill below throws
    ''' into the Catch. Command marks the chosen row with userstatus '1' and Command2 sets the other
    ''' row to '0'.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button5.Click
        Dim Command As OleDb.OleDbCommand = New OleDbCommand
        Dim Command2 As OleDb.OleDbCommand = New OleDbCommand
        If TextBox1.Text = "" Then
            MsgBox("服务器名称不能为空！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        If TextBox2.Text = "" Then
            MsgBox("数据库名称不能为空！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        If TextBox3.Text = "" Then
            MsgBox("用户名不能为空！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        ' TextBox4 is filled by TextBox5_TextChanged, so this check only fails if no status value
        ' has ever been shown.
        If TextBox4.Text = "" Then
            MsgBox("服务器状态不能为空！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        ' When CheckBox3 is checked, the edited connection fields are saved as well, but only
        ' after the connection test below passes; a failed test exits before any update runs.
        If CheckBox3.IsChecked = True Then
            If PasswordBox2.Password = "" Then
                MsgBox("用户密码不能为空！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                Exit Sub
            End If
            Me.Cursor = Cursors.Wait
            If TextBox1.Text = "电信服务器" Then
                ' OleDb binds ? placeholders by position, not by name, so the AddWithValue calls
                ' must stay in the same order as the placeholders: servername, databasename, User,
                ' Password, passwordverify, servertype.
                Command.CommandText = "update server_db set userstatus='1',servername=?,databasename=?,[User]=?,[Password]=?,passwordverify=? where servertype=?"
                ' The server address comes from TextBox6, while TextBox1 supplies only the
                ' servertype used in the WHERE clause.
                Command.Parameters.AddWithValue("servername", TextBox6.Text)
                Command.Parameters.AddWithValue("databasename", TextBox2.Text)
                Command.Parameters.AddWithValue("User", TextBox3.Text)
                Command.Parameters.AddWithValue("Password", getMd5Hash(PasswordBox2.Password))
                Command.Parameters.AddWithValue("passwordverify", EncryptDES(PasswordBox2.Password, Pass_Keys))
                Command.Parameters.AddWithValue("servertype", TextBox1.Text)
                Command.Connection = conn

                Command2.CommandText = "update server_db set userstatus='0' where servertype='联通服务器'"
                Command2.Connection = conn
            End If
            If TextBox1.Text = "联通服务器" Then
                Command.CommandText = "update server_db set userstatus='1',servername=?,databasename=?,[User]=?,[Password]=?,passwordverify=? where servertype=?"
                Command.Parameters.AddWithValue("servername", TextBox6.Text)
                Command.Parameters.AddWithValue("databasename", TextBox2.Text)
                Command.Parameters.AddWithValue("User", TextBox3.Text)
                Command.Parameters.AddWithValue("Password", getMd5Hash(PasswordBox2.Password))
                Command.Parameters.AddWithValue("passwordverify", EncryptDES(PasswordBox2.Password, Pass_Keys))
                Command.Parameters.AddWithValue("servertype", TextBox1.Text)
                Command.Connection = conn

                Command2.CommandText = "update server_db set userstatus='0' where servertype='电信服务器'"
                Command2.Connection = conn
            End If
            Dim db_ISConnect As Class_DB_ISConnect
            ' PasswordBox2 is hit-test visible only while editing is enabled; otherwise the stored
            ' value in TextBox7 is decrypted with Pass_Keys and used as the password.
            If PasswordBox2.IsHitTestVisible = False Then
                db_ISConnect = New Class_DB_ISConnect("Data Source=" & TextBox6.Text & ";Initial Catalog=" & TextBox2.Text & ";User ID=" & TextBox3.Text & ";Password=" & DecryptDES(TextBox7.Text, Pass_Keys))
            Else
                db_ISConnect = New Class_DB_ISConnect("Data Source=" & TextBox6.Text & ";Initial Catalog=" & TextBox2.Text & ";User ID=" & TextBox3.Text & ";Password=" & PasswordBox2.Password)
            End If
            If db_ISConnect.ISServerConnect = False Then
                MsgBox("SQL 数据库服务器不可用，请检查服务器名称或地址是否正确！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, SoftWare_Name)
                Me.Cursor = Cursors.Arrow
                Exit Sub
            End If
            If db_ISConnect.IsDBConnect = False Then
                MsgBox("SQL 数据库连接失败，请检查数据库是否存在或数据库名称、用户名、密码是否正确！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, SoftWare_Name)
                Me.Cursor = Cursors.Arrow
                Exit Sub
            End If
            MsgBox("SQL 数据库测试连接成功！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, SoftWare_Name)

        Else
            ' Without CheckBox3 only the userstatus flags change; the connection fields stored in
            ' server_db are left as they are.
            If TextBox1.Text = "电信服务器" Then
                Command.CommandText = "update server_db set userstatus='1' where servertype='" & TextBox1.Text & "'"
                Command.Connection = conn

                Command2.CommandText = "update server_db set userstatus='0' where servertype='联通服务器'"
                Command2.Connection = conn

            ElseIf TextBox1.Text = "联通服务器" Then
                Command.CommandText = "update server_db set userstatus='1' where servertype='" & TextBox1.Text & "'"
                Command.Connection = conn

                Command2.CommandText = "update server_db set userstatus='0' where servertype='电信服务器'"
                Command2.Connection = conn
            End If
        End If
        ' The UPDATE statements run through Fill on data adapters; they return no rows, so the
        ' dataset stays empty and only the side effect on server_db counts.
        Dim adapter As New OleDbDataAdapter
        Dim adapter2 As New OleDbDataAdapter
        Dim [set] As DataSet
        adapter.SelectCommand = Command

        adapter2.SelectCommand = Command2
        Try
            conn.Open()

            '设置DataSet用于容纳数据
            [set] = New DataSet
            '将Adapter得到的数据填充到DataSet中

            adapter.Fill([set], "server_db")

            '将Adapter得到的数据填充到DataSet中

            adapter2.Fill([set], "server_db")

            conn.Close()
            ' server_db is refilled after the connection is closed so that the bound fields and
            ' TextBox5 show the saved values, and the view returns to the first row.
            SystemDataSetserver_dbTableAdapter.Fill(Me.SystemDataSet.server_db)
            Server_dbViewSource = CType(Me.FindResource("Server_dbViewSource"), CollectionViewSource)
            Server_dbViewSource.View.MoveCurrentToFirst()
            MsgBox("远程数据库连接配置保存成功！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, SoftWare_Name)


            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            conn.Close()
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Turns the userstatus value bound to TextBox5 into readable status text in TextBox4: "1" for
    ''' in use, "0" for not in use, and anything else, including empty, becomes the error text.
    ''' </summary>
    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox5.TextChanged
        Try
            If TextBox5.Text = "1" Then
                TextBox4.Text = "正在使用该服务器"
            ElseIf TextBox5.Text = "0" Then
                TextBox4.Text = "该服务器未使用"
            Else
                TextBox4.Text = "错误！"
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
            Exit Sub
        End Try

    End Sub


    ''' <summary>
    ''' Runs on a user click in addition to the Checked and Unchecked handlers below, and applies
    ''' the same settings as they do. Unlike Checked, it does not show Border2 again when
    ''' unchecking.
    ''' </summary>
    Private Sub CheckBox3_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles CheckBox3.Click
        If CheckBox3.IsChecked = True Then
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
            PasswordBox2.IsHitTestVisible = False
            TextBox6.IsReadOnly = True
            TextBox6.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    ''' <summary>
    ''' Also fires when IsChecked is set to True in code. It shows Border2, which stays up until
    ''' Button4 accepts the password, and unlocks the editable fields, but TextBox1 (the servertype
    ''' key) stays read-only.
    ''' </summary>
    Private Sub CheckBox3_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles CheckBox3.Checked
        Border2.Visibility = Windows.Visibility.Visible
        TextBox1.IsReadOnly = True
        TextBox2.IsReadOnly = False
        TextBox3.IsReadOnly = False
        TextBox6.IsReadOnly = False
        PasswordBox2.IsHitTestVisible = True
        TextBox6.Visibility = Windows.Visibility.Visible
    End Sub

    ''' <summary>
    ''' Also fires when Button7 sets IsChecked to False, so cancelling the password prompt locks the
    ''' fields again and hides TextBox6.
    ''' </summary>
    Private Sub CheckBox3_Unchecked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles CheckBox3.Unchecked
        TextBox1.IsReadOnly = True
        TextBox2.IsReadOnly = True
        TextBox3.IsReadOnly = True
        PasswordBox2.IsHitTestVisible = False
        TextBox6.IsReadOnly = True
        TextBox6.Visibility = Windows.Visibility.Collapsed
    End Sub


    Private Sub Button7_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button7.Click
        ' Border2 is made Hidden here, but Collapsed by Button4 and at load; both leave it
        ' invisible, but Hidden still reserves its layout space.
        Border2.Visibility = Windows.Visibility.Hidden
        CheckBox3.IsChecked = False
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button4.Click
        ' Compares against the ServerSettingsPassword application setting; only a match collapses
        ' Border2 and leaves the unlocked fields reachable.
        If PasswordBox3.Password = My.Settings.ServerSettingsPassword Then
            Border2.Visibility = Windows.Visibility.Collapsed
        Else
            MsgBox("密码错误，不能进行省局服务器连接参数设置！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
        End If

    End Sub

    ''' <summary>
    ''' Test-only check of the local connection fields without the empty-field validation of
    ''' Button1; nothing is saved.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button8.Click
        Me.Cursor = Cursors.Wait
        Dim db_ISConnect As New Class_DB_ISConnect("Data Source=" & ComboBox1.Text & ";Initial Catalog=" & ComboBox2.Text & ";User ID=" & ComboBox3.Text & ";Password=" & PasswordBox1.Password)
        If db_ISConnect.ISServerConnect = False Then
            MsgBox("SQL 数据库服务器不可用，请检查服务器名称或地址是否正确！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, SoftWare_Name)

        ElseIf db_ISConnect.IsDBConnect = False Then
            MsgBox("SQL 数据库连接失败，请检查数据库是否存在或数据库名称、用户名、密码是否正确！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, SoftWare_Name)


        Else
            MsgBox("SQL 数据库测试连接成功！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, SoftWare_Name)
        End If
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Test-only check of the remote connection, choosing between the decrypted TextBox7 value and
    ''' the typed password by the same rule as Button5.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button9.Click
        Me.Cursor = Cursors.Wait
        Dim db_ISConnect As Class_DB_ISConnect
        If PasswordBox2.IsHitTestVisible = False Then
            db_ISConnect = New Class_DB_ISConnect("Data Source=" & TextBox6.Text & ";Initial Catalog=" & TextBox2.Text & ";User ID=" & TextBox3.Text & ";Password=" & DecryptDES(TextBox7.Text, Pass_Keys))
        Else
            db_ISConnect = New Class_DB_ISConnect("Data Source=" & TextBox6.Text & ";Initial Catalog=" & TextBox2.Text & ";User ID=" & TextBox3.Text & ";Password=" & PasswordBox2.Password)

        End If

        If db_ISConnect.ISServerConnect = False Then
            MsgBox("SQL 数据库服务器不可用，请检查服务器名称或地址是否正确！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, SoftWare_Name)

        ElseIf db_ISConnect.IsDBConnect = False Then
            MsgBox("SQL 数据库连接失败，请检查数据库是否存在或数据库名称、用户名、密码是否正确！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, SoftWare_Name)

        Else
            MsgBox("SQL 数据库测试连接成功！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, SoftWare_Name)
        End If
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Writes one of two service addresses into the first setting element of the config file, based
    ''' on ComboBoxx. Window_Loaded reads the "www" marker from the same node to preselect the
    ''' choice.
    ''' </summary>
    Private Sub Buttonx4_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Buttonx4.Click
        Dim xmlAPP As New XmlDocument
        xmlAPP.Load(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config"))
        Dim Connections As String = ""
        ' If neither index 0 nor 1 is selected, Connections stays empty and an empty value is
        ' written.
        If ComboBoxx.SelectedIndex = 0 Then
            Connections = "http://www.platform-host.example/download/flgldbms2.24/ab/Service1.svc"

        End If
        If ComboBoxx.SelectedIndex = 1 Then
            Connections = "http://platform-host.example/download/flgldbms2.24/ab/Service1.svc"
        End If

        Dim xnlRoot As Object = xmlAPP.SelectSingleNode("configuration")
        Dim xnlDB As Object = xnlRoot.SelectSingleNode("applicationSettings")
        Dim xndsetting As Object = xnlDB.SelectSingleNode("torlanix.MySettings")
        Dim xndValue As XmlNodeList = xndsetting.SelectSingleNode("setting").ChildNodes
        For Each xndKey As XmlElement In xndValue
            If xndKey.Name = "value" Then
                ' Each "value" child is overwritten and the file is saved inside the loop, so a
                ' setting with several value children is saved once per child.
                xndKey.InnerText = Connections
                xmlAPP.Save(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config"))
            End If
        Next
        ' The message tells the user the change applies after restarting the platform; this method
        ' only rewrites the file.
        MsgBox("线路已更改成功，重启平台后生效！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, SoftWare_Name)
    End Sub

End Class
