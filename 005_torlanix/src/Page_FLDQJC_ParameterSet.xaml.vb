Imports System.IO
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Xml


Public Class Page_FLDQJC_ParameterSet
    ''' <summary>
    ''' Opened in Window_Loaded on the SQL connection string and used only by the save branch of
    ''' button21_Click, which opens and closes it around the image update.
    ''' </summary>
    Private conn As SqlConnection
    ''' <summary>
    ''' Opened on the picked image file when button21 is in its pick phase and read in its save
    ''' phase, so it stays open between the two clicks.
    ''' </summary>
    Private fs As FileStream
    ''' <summary>
    ''' Declared without a type, so it is an Object and its members (DefaultExt, Filter, ShowDialog,
    ''' FileName, SafeFileName) are resolved at run time; the same dialog instance is reused on
    ''' every click.
    ''' </summary>
    Private ofd = New Microsoft.Win32.OpenFileDialog
    Private ds As DataSet
    ''' <summary>
    ''' Service proxy behind every EXE_SQL_CAL query on this page and behind the OleDb connection
    ''' string built in Window_Loaded.
    ''' </summary>
    Private the_svc As SVC.Service1 = New SVC.Service1
    ''' <summary>
    ''' Holds the DataSet filled through adapter_dqjc, so Button12_Click can write grid edits of the
    ''' first report-type list back with the same adapter.
    ''' </summary>
    Dim dqjc_temp As DataSet = Nothing
    Dim ysjc_temp As DataSet = Nothing
    Dim sjsh_temp As DataSet = Nothing
    Dim sp As Boolean = True
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    '有线上网方式
    Private Read_The_Net_Type As String
    Dim Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"
    ''' <summary>
    ''' Dictionary tables loaded once in Window_Loaded and bound to their grids through DefaultView,
    ''' so grid edits change these tables directly.
    ''' </summary>
    Private IndustryType_Basic As System.Data.DataSet
    Private BranchType_Basic As System.Data.DataSet
    Private SiteType_Basic As System.Data.DataSet
    Private LPClass_Basic As System.Data.DataSet
    Private ReportType_Basic As System.Data.DataSet
    ''' <summary>
    ''' Shared, so any other window can read the ReportTypeID last set by
    ''' DD_ReportTypeDataGrid_MouseDoubleClick.
    ''' </summary>
    Public Shared the_reporttype_id As String
    ''' <summary>
    ''' Created with the page so the Closed handler and the Loaded catch block can test
    ''' SelectCommand for Nothing even when loading failed early.
    ''' </summary>
    Private adapter_dqjc As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter
    ''' <summary>
    ''' Generates the update command for adapter_dqjc from its SELECT; used by Button12_Click.
    ''' </summary>
    Private builder_dqjc As OleDb.OleDbCommandBuilder


    ''' <summary>
    ''' Loads four dictionary tables and three report-type lists in sequence; any failure jumps to
    ''' the catch, so every grid after the failing query stays unbound.
    ''' </summary>
    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            CreateWindowTitleBar(Me, grid_main, Nothing, Nothing, "", 0, 2, 35, "数据字典维护", Nothing)

            IndustryType_Basic = the_svc.EXE_SQL_CAL("", "Select * From DD_FLDQJC_IndustryType where 1=1" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' A table with no rows leaves its grid and panel unbound rather than bound to an empty
            ' view.
            If IndustryType_Basic.Tables(0).Rows.Count <> 0 Then
                Me.Grid_IndustryType.DataContext = IndustryType_Basic.Tables(0).DefaultView
                Me.FLJC_IndustryTypeDataGrid.ItemsSource = IndustryType_Basic.Tables(0).DefaultView
            End If
            BranchType_Basic = the_svc.EXE_SQL_CAL("", "Select * From DD_FLDQJC_BranchType where 1=1" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            If BranchType_Basic.Tables(0).Rows.Count <> 0 Then
                Me.Grid_BranchType.DataContext = BranchType_Basic.Tables(0).DefaultView
                Me.FLJC_BranchTypeDataGrid.ItemsSource = BranchType_Basic.Tables(0).DefaultView
            End If
            SiteType_Basic = the_svc.EXE_SQL_CAL("", "Select * From DD_FLDQJC_SiteType where 1=1" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            If SiteType_Basic.Tables(0).Rows.Count <> 0 Then
                Me.Grid_SiteType.DataContext = SiteType_Basic.Tables(0).DefaultView
                Me.FLJC_SiteTypeDataGrid.ItemsSource = SiteType_Basic.Tables(0).DefaultView
            End If
            LPClass_Basic = the_svc.EXE_SQL_CAL("", "Select * From DD_FLDQJC_LPClass where 1=1" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            If LPClass_Basic.Tables(0).Rows.Count <> 0 Then
                ' LPClass rows only set the panel DataContext; no grid ItemsSource is assigned for
                ' this table.
                Me.Grid_LPClass.DataContext = LPClass_Basic.Tables(0).DefaultView
            End If
            Me.conn = New SqlConnection(ConntionString_SQL)
            ' These three tabs are hidden whenever the page loads successfully up to this point.
            tabItem4.Visibility = Windows.Visibility.Collapsed
            tabItem5.Visibility = Windows.Visibility.Collapsed
            tabItem6.Visibility = Windows.Visibility.Collapsed
            ' Industry columns 0–3 start read-only; Button_Add and Button_Edit unlock them,
            ' Button_Save locks them again.
            FLJC_IndustryTypeDataGrid.Columns(0).IsReadOnly = True
            FLJC_IndustryTypeDataGrid.Columns(1).IsReadOnly = True
            FLJC_IndustryTypeDataGrid.Columns(2).IsReadOnly = True
            FLJC_IndustryTypeDataGrid.Columns(3).IsReadOnly = True

            Dim ds As DataSet = New DataSet
            '获取上网方式
            CommunicationLine()
            ' CommunicationLine must run first because Read_The_Net_Type is passed here. This
            ' local conn shadows the SqlConnection field, and once the method ends the OleDb
            ' connection is reachable only through adapter_dqjc.SelectCommand.
            Dim conn As OleDb.OleDbConnection = New OleDb.OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
            conn.Open()

            ' This list is read through an OleDbDataAdapter instead of EXE_SQL_CAL so that its
            ' edits can later be written back with Update.
            adapter_dqjc.SelectCommand = New OleDb.OleDbCommand("SELECT  * FROM DD_ReportType where ReportType='定期检测' " & global_sql, conn)
            ' The builder attaches to the adapter and derives INSERT/UPDATE/DELETE from this
            ' SELECT; it needs key information in the selected columns to do so.
            builder_dqjc = New OleDb.OleDbCommandBuilder(adapter_dqjc)

            ' Fill leaves an already-open connection open, so the connection stays live for
            ' Button12_Click until Window_Closed closes it.
            adapter_dqjc.Fill(ds)
            dqjc_temp = ds
            DD_ReportTypeDataGrid.ItemsSource = ds.Tables(0).DefaultView
            ' The other two report-type lists are read-only snapshots from the service; nothing on
            ' this page writes them back.
            ysjc_temp = the_svc.EXE_SQL_CAL("", "SELECT  * FROM DD_ReportType where ReportType='验收检测' " & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            DD_ReportTypeDataGrid1.ItemsSource = ysjc_temp.Tables(0).DefaultView
            sjsh_temp = the_svc.EXE_SQL_CAL("", "SELECT  * FROM DD_ReportType where ReportType='设计评价' " & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            DD_ReportTypeDataGrid11.ItemsSource = sjsh_temp.Tables(0).DefaultView
        Catch ex As Exception
            ' SelectCommand is Nothing if the failure happened before it was assigned, in which
            ' case there is no OleDb connection to close.
            If adapter_dqjc.SelectCommand IsNot Nothing Then adapter_dqjc.SelectCommand.Connection.Close()
            MsgBox("数据连接时出现错误，请检查网络连接！", vbCritical + vbOKOnly, "提示")
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Closes the OleDb connection that Window_Loaded left open for the adapter.
    ''' </summary>
    Private Sub Window_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Closed
        If adapter_dqjc.SelectCommand IsNot Nothing Then adapter_dqjc.SelectCommand.Connection.Close()
    End Sub
    ''' <summary>
    ''' Reads the application's config file and sets Read_The_Net_Type from the first "setting"
    ''' element under torlanix.MySettings.
    ''' </summary>
    Private Sub CommunicationLine()
        Try
            Dim doc As New Xml.XmlDocument
            doc.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config"))
            Dim temp_string As String = ""
            Dim c = doc.SelectSingleNode("configuration")
            Dim c1 = c.SelectSingleNode("applicationSettings")
            Dim c2 = c1.SelectSingleNode("torlanix.MySettings")
            ' SelectSingleNode returns only the first "setting" node, so later settings are never
            ' examined.
            Dim x As System.Xml.XmlNodeList = c2.SelectSingleNode("setting").ChildNodes
            Dim item As System.Xml.XmlElement
            For Each item In x
                If item.Name = "value" Then
                    If item.InnerText.Substring(7, 3) = "www" Then
                        Read_The_Net_Type = "联通线路"
                    Else
                        Read_The_Net_Type = "电信线路"
                    End If
                End If
            Next

        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Puts the industry grid in edit mode: only Save and Exit remain enabled and all four columns
    ''' become editable.
    ''' </summary>
    Private Sub Button_Add_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Add.Click
        '行业分类参数设置
        Try
            Button_Edit.IsEnabled = False
            Button_Save.IsEnabled = True
            Button_Dele.IsEnabled = False
            Button_Exit.IsEnabled = True
            Button_Add.IsEnabled = False
            FLJC_IndustryTypeDataGrid.Columns(0).IsReadOnly = False
            FLJC_IndustryTypeDataGrid.Columns(1).IsReadOnly = False
            FLJC_IndustryTypeDataGrid.Columns(2).IsReadOnly = False
            FLJC_IndustryTypeDataGrid.Columns(3).IsReadOnly = False
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Returns to browse mode, reversing the button states set by Add and Edit and relocking the
    ''' four columns, then reports success.
    ''' </summary>
    Private Sub Button_Save_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Save.Click
        Try
            Button_Edit.IsEnabled = True
            Button_Save.IsEnabled = False
            Button_Dele.IsEnabled = True
            Button_Exit.IsEnabled = True
            Button_Add.IsEnabled = True
            FLJC_IndustryTypeDataGrid.Columns(0).IsReadOnly = True
            FLJC_IndustryTypeDataGrid.Columns(1).IsReadOnly = True
            FLJC_IndustryTypeDataGrid.Columns(2).IsReadOnly = True
            FLJC_IndustryTypeDataGrid.Columns(3).IsReadOnly = True
            MsgBox("保存成功！", vbInformation + vbOKOnly, "提示")
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button_Dele_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Dele.Click
        Try
            If MsgBox("真的要删除这条记录吗？", vbQuestion + vbYesNo, "提示") = MsgBoxResult.Yes Then
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button_Exit_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Exit.Click
        '关闭窗口
        Me.Close()
    End Sub

    ''' <summary>
    ''' CurrentPosition is -1 when nothing is current, which skips scrolling.
    ''' </summary>
    Private Sub FLJC_IndustryTypeDataGrid_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles FLJC_IndustryTypeDataGrid.SelectionChanged
        Try
            If FLJC_IndustryTypeDataGrid.Items.CurrentPosition > -1 Then
                Me.FLJC_IndustryTypeDataGrid.ScrollIntoView(Me.FLJC_IndustryTypeDataGrid.SelectedValue)
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Same edit-mode switch as Button_Add_Click, without the try/catch.
    ''' </summary>
    Private Sub Button_Edit_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Edit.Click
        Me.FLJC_IndustryTypeDataGrid.Columns(0).IsReadOnly = False
        Me.FLJC_IndustryTypeDataGrid.Columns(1).IsReadOnly = False
        Me.FLJC_IndustryTypeDataGrid.Columns(2).IsReadOnly = False
        Me.FLJC_IndustryTypeDataGrid.Columns(3).IsReadOnly = False

        Button_Edit.IsEnabled = False
        Button_Save.IsEnabled = True
        Button_Dele.IsEnabled = False
        Button_Exit.IsEnabled = True
        Button_Add.IsEnabled = False
    End Sub


    ''' <summary>
    ''' A two-click flow that uses the button caption as its state: the first click picks and
    ''' previews an image and changes the caption to the save caption, the second writes the file
    ''' bytes into ReportTypeImages of the selected report type.
    ''' </summary>
    Private Sub button21_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button21.Click
        Try
            Dim jpg As String
            ' Content is an Object, so this is a late-bound comparison against the caption text.
            If button21.Content = "设置报告管理首页图片" Then
                ' SelectedItem("ReportTypeName") throws when no row is selected; the outer catch
                ' then shows the error.
                If MsgBox("是否对‘" & Me.DD_ReportTypeDataGrid.SelectedItem("ReportTypeName").ToString & "’报告首页图片进行修改！", vbQuestion + vbYesNo, "提示") = MsgBoxResult.Yes Then
                    ofd.DefaultExt = ".png"
                    ofd.Filter = "PNG图片文件|*.png|JPG图片文件|*.jpg"
                    ' Cancelling the dialog leaves the caption unchanged, so the next click starts
                    ' the pick phase again.
                    If ofd.ShowDialog = True Then
                        Dim myFileStream As Object
                        myFileStream = ofd.FileName
                        Dim myFileName As Object
                        myFileName = ofd.SafeFileName
                        jpg = Nothing
                        ' The full path is kept in the text box, which feeds the preview Uri below
                        ' and FileLen in the save phase.
                        Me.TextBox_JPGPath.Text = myFileStream
                        jpg = myFileName
                    Else
                        Exit Sub
                    End If
                    Try
                        ' If the file cannot be opened, the method exits without a message and the
                        ' caption stays in the pick phase.
                        fs = New FileStream(ofd.FileName.ToString, FileMode.Open, FileAccess.Read)
                    Catch ex As Exception
                        Exit Sub
                    End Try
                    '读取图片
                    Dim Picture As BitmapImage = New BitmapImage(New Uri(Me.TextBox_JPGPath.Text))
                    Me.Image_JPG.Source = Picture
                    Me.Image_JPG.StretchDirection = Windows.Controls.StretchDirection.DownOnly
                    ' From here until the save succeeds or fails, fs remains open on the chosen
                    ' file.
                    button21.Content = "保存"
                Else
                    Exit Sub
                End If
            ElseIf button21.Content = "保存" Then
                If MsgBox("是否保存对‘" & Me.DD_ReportTypeDataGrid.SelectedItem("ReportTypeName").ToString & "’报告首页图片进行保存！", vbQuestion + vbYesNo, "提示") = MsgBoxResult.Yes Then
                    Dim ifs(FileLen(TextBox_JPGPath.Text)) As Byte
                    Dim cmd As New SqlClient.SqlCommand
                    cmd.CommandText = "update DD_ReportType set ReportTypeImages=@jpg where ReportTypeID= @abc" & global_sql
                    cmd.Connection = conn
                    ' A VB array bound of fs.Length gives fs.Length + 1 elements; a 1000-byte file
                    ' gives 1001, with the last element left zero.
                    Dim rImage(fs.Length) As Byte
                    fs.Read(rImage, 0, fs.Length)
                    Dim p1 = New SqlClient.SqlParameter("@abc", Me.DD_ReportTypeDataGrid.SelectedItem("ReportTypeID").ToString)
                    cmd.Parameters.Add(p1)
                    ' The VarBinary size is fs.Length, so the declared length matches the file
                    ' size (1000 in the example), not the array's length.
                    Dim P = New SqlClient.SqlParameter("@jpg", SqlDbType.VarBinary, fs.Length, ParameterDirection.Input, False, 0, 0, "", DataRowVersion.Current, rImage)
                    cmd.Parameters.Add(P)
                    ' The field connection is opened only for this single command, and fs is
                    ' closed on both paths, so every save needs a fresh pick.
                    Try
                        conn.Open()
                        cmd.ExecuteNonQuery()
                        conn.Close()
                        fs.Close()
                    Catch ex As Exception
                        conn.Close()
                        fs.Close()
                        MsgBox(ex.Message)
                        ' On failure the caption is reset too, returning the flow to the pick
                        ' phase.
                        button21.Content = "设置报告管理首页图片"
                        Exit Sub
                    End Try
                    MsgBox("保存成功", vbInformation + vbOKOnly, "提示")
                    button21.Content = "设置报告管理首页图片"
                Else
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Opens the site-type window modally and sets the shared id only after that window has closed.
    ''' </summary>
    Private Sub DD_ReportTypeDataGrid_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles DD_ReportTypeDataGrid.MouseDoubleClick
        Try
            Dim siteTypeWindow As Window_Sitetype_View = New Window_Sitetype_View
            siteTypeWindow.ShowDialog()
            the_reporttype_id = Me.DD_ReportTypeDataGrid.SelectedItem("ReportTypeID").ToString
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button55_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button55.Click
        Me.Close()
    End Sub

    Private Sub button2111_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button2111.Click

    End Sub

    Private Sub Button14_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)

    End Sub

    ''' <summary>
    ''' Opens the upload window for the selected report type, passing its ReportTypeID through
    ''' the_update_name.
    ''' </summary>
    Private Sub Button14_Click_1(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button14.Click
        Dim uploadWindow As Window_System_Uploadhead
        Try
            ' SelectedIndex is -1 when no row is selected.
            If DD_ReportTypeDataGrid.SelectedIndex >= 0 Then
                uploadWindow = New Window_System_Uploadhead(2)
                uploadWindow.the_update_name = DD_ReportTypeDataGrid.SelectedItem("ReportTypeID").ToString
                uploadWindow.ShowDialog()
            Else
                MsgBox("先选择要修改的记录", vbCritical + vbOKOnly, SoftWare_Name)
            End If
            Exit Sub
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button15.Click
    End Sub

    ''' <summary>
    ''' Writes added, edited and deleted rows of dqjc_temp back through the OleDb connection opened
    ''' at load.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button12.Click
        Try
            ' Forces the builder to generate the update command now; if the SELECT gives it no key
            ' information it throws here and the catch shows the message.
            builder_dqjc.GetUpdateCommand()
            adapter_dqjc.Update(dqjc_temp)
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Reloads both pictures of the newly selected report type from the database on every selection
    ''' change.
    ''' </summary>
    Private Sub DD_ReportTypeDataGrid_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles DD_ReportTypeDataGrid.SelectionChanged
        Try
            Dim temp_ds As DataSet
            ' Replace doubles single quotes so the id stays inside its quoted literal: O'K becomes
            ' 'O''K'. With no selected row, or no matching row for Rows(0), an exception goes to
            ' the catch.
            temp_ds = the_svc.EXE_SQL_CAL("", "select ReportTypeImages from DD_ReportType where ReportTypeID='" & DD_ReportTypeDataGrid.SelectedItem("ReportTypeID").ToString.Replace("'", "''") & "' " & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' A NULL column clears the image so the previous row's picture does not stay on
            ' screen.
            If IsDBNull(temp_ds.Tables(0).Rows(0).Item("ReportTypeImages")) = False Then
                '将读到的值给字节数据
                Dim imagebyte() As Byte = temp_ds.Tables(0).Rows(0).Item("ReportTypeImages")
                '将字节数据写入内存中
                Dim stream As IO.MemoryStream = New IO.MemoryStream(imagebyte)

                ' The MemoryStream is not disposed here, so the BitmapImage can keep reading from
                ' it after EndInit.
                Dim objBitmapImage As BitmapImage = New BitmapImage
                objBitmapImage.BeginInit()
                objBitmapImage.StreamSource = stream '7、读流
                objBitmapImage.EndInit()
                Me.Image_JPG.Source = objBitmapImage '8、输入数据，并限制不得大于原图
                Me.Image_JPG.StretchDirection = Windows.Controls.StretchDirection.DownOnly
            Else
                Me.Image_JPG.Source = Nothing
            End If

            ' A second query on the same row reads Site_Logo and shows it in Image_JPG2, with the
            ' same NULL handling.
            temp_ds = the_svc.EXE_SQL_CAL("", "select Site_Logo from DD_ReportType where ReportTypeID='" & DD_ReportTypeDataGrid.SelectedItem("ReportTypeID").ToString.Replace("'", "''") & "' " & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            If IsDBNull(temp_ds.Tables(0).Rows(0).Item("Site_Logo")) = False Then
                '将读到的值给字节数据
                Dim imagebyte() As Byte = temp_ds.Tables(0).Rows(0).Item("Site_Logo")
                '将字节数据写入内存中
                Dim stream As IO.MemoryStream = New IO.MemoryStream(imagebyte)

                Dim objBitmapImage As BitmapImage = New BitmapImage
                objBitmapImage.BeginInit()
                objBitmapImage.StreamSource = stream '7、读流
                objBitmapImage.EndInit()
                Me.Image_JPG2.Source = objBitmapImage '8、输入数据，并限制不得大于原图
                Me.Image_JPG2.StretchDirection = Windows.Controls.StretchDirection.DownOnly
            Else
                Me.Image_JPG2.Source = Nothing
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
            Exit Sub
        End Try

    End Sub
End Class
