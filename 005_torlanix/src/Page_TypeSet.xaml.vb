' Maintains the report-type dictionary for the current license in three tabbed grids, one per
' ReportType value, each backed by its own DataSet, OleDbDataAdapter and OleDbCommandBuilder. On
' load the line type is read from the program's config file first, because the connection string
' Data_Information requests takes it as an argument. Each grid is then filled and its first row
' selected. Selecting a row fetches that row's two stored pictures through the service and shows
' them. Add, edit and delete buttons change only the in-memory table; the tab's save button pushes
' every pending change through its adapter and reloads. Picture buttons take two clicks: the first
' picks and previews a file held open in a shared stream, and the second writes its bytes to the
' selected row.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports System.Data.SqlClient

Imports System.Xml
Imports System.IO
Imports System.Net.Sockets
Imports Microsoft.Win32
Imports System.Data.OleDb

Partial Public Class Page_TypeSet
 
    Private conn As SqlConnection
    ''' <summary>
    ''' Opened by whichever picture button picks a file, and read by the next save click of any
    ''' picture button, so it carries the most recent pick across all three tabs.
    ''' </summary>
    Private fs As FileStream
    ''' <summary>
    ''' One dialog instance is reused by all three picture buttons, and its FileName keeps the last
    ''' pick between calls.
    ''' </summary>
    Dim ofd = New Microsoft.Win32.OpenFileDialog()
    Dim ds As DataSet
    Dim the_svc As New SVC.Service1

    ''' <summary>
    ''' Current tables for the three tabs. Data_Information replaces each with a fresh DataSet on
    ''' every load, so the add and save handlers of a tab rely on that tab having loaded at least
    ''' once.
    ''' </summary>
    Dim dqjc_temp As DataSet = Nothing
    Dim ysjc_temp As DataSet = Nothing
    Dim sjsh_temp As DataSet = Nothing

    Dim sp As Boolean = True
    ''' <summary>
    ''' Receive the service's message and row count. The picture save handlers treat txtMsg after
    ''' the update call as the outcome.
    ''' </summary>
    Dim txtMsg As String = "", txtAffectRows As Integer = 0



    ''' <summary>
    ''' Set by CommunicationLine and passed to GetConnectionStrings. It stays Nothing if the config
    ''' holds no value element.
    ''' </summary>
    Dim Read_The_Net_Type As String
    Dim Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"
    Dim Is_Edit As String = "0"

    ''' <summary>
    ''' Each tab keeps one adapter for the page's lifetime. Data_Information swaps its SelectCommand
    ''' and builder on every reload, and the tab's save handler calls Update on this same adapter.
    ''' </summary>
    Dim adapter_dqjc As New OleDbDataAdapter
    Dim builder_dqjc As OleDbCommandBuilder

    Dim adapter_ysjc As New OleDbDataAdapter
    Dim builder_ysjc As OleDbCommandBuilder

    Dim adapter_sjsh As New OleDbDataAdapter
    Dim builder_sjsh As OleDbCommandBuilder

    Dim the_image As System.Drawing.Image = Nothing
    ''' <summary>
    ''' Shared, so they outlive this page instance. The detail buttons set them just before opening
    ''' Window_Sitetype_View.
    ''' </summary>
    Public Shared the_reporttype_id As String
    Public Shared the_reporttype_name As String


    ''' <summary>
    ''' Applies the page style, reads the line type, builds the title bar, and then fills the three
    ''' grids in a fixed order.
    ''' </summary>
    Private Sub Window_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            ' Must run before the loads below, because it sets Read_The_Net_Type, which goes into
            ' every connection string they request.
            CommunicationLine()
            CreateWindowTitleBar(Me, grid_main, Nothing, Nothing, "", 0, 2, 35, "数据字典维护")

            Me.tabItem4.Focus()
            ' The three loads share one Try, so a failure in an earlier one leaves the later tabs
            ' unbound and ends in the message below.
            Data_Information("DQJC")
            Data_Information("YSJC")
            Data_Information("SJSH")

        Catch ex As Exception
            ' Every exception from the steps above, not only network errors, shows this same
            ' message.
            MsgBox("数据连接时出现错误，请检查网络连接！", MsgBoxStyle.Critical, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' Walks the children of the first setting element under
    ''' configuration/applicationSettings/torlanix.MySettings and sets the line type from each value
    ''' element. When there are several value elements, the last one wins.
    ''' </summary>
    Private Sub CommunicationLine()
        Dim document As New XmlDocument()

        ' The config file is read from the program folder, whatever the current directory is.
        document.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config"))
        Dim ID As String = ""
        For Each dbnode As XmlElement In document.SelectSingleNode("configuration").SelectSingleNode("applicationSettings").SelectSingleNode("torlanix.MySettings").SelectSingleNode("setting").ChildNodes
            If dbnode.Name = "value" Then
                ' Compares the characters at indexes 7 to 9. For example, "abcdefgwwwxyz" yields
                ' "www" and picks the first line type. A value shorter than 10 characters throws
                ' ArgumentOutOfRangeException, which reaches the Catch in Window_Loaded.
                If dbnode.InnerText.Substring(7, 3) = "www" Then
                    Read_The_Net_Type = "联通线路"
                Else
                    Read_The_Net_Type = "电信线路"
                End If
            End If
        Next dbnode
    End Sub
    ''' <summary>
    ''' Loads one tab's rows for the current license in these steps: create a fresh DataSet, open a
    ''' new connection, set a parameterized SELECT, bind a command builder to the adapter, run Fill,
    ''' and bind the result to the tab's grid. A DataType that matches no Case does nothing.
    ''' </summary>
    Private Sub Data_Information(ByVal DataType As String)
        Select Case DataType
            Case "DQJC"
                dqjc_temp = New DataSet
                Dim conn As New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True))
                conn.Open()
                ' OleDb binds parameters by position, so the value added next fills the ?
                ' placeholder whatever name it is given.
                adapter_dqjc.SelectCommand = New OleDbCommand("SELECT  * FROM DD_ReportType where ReportType='定期检测' and LicenseNumber=?" + global_sql, conn)
                ' A Nothing license is replaced by an empty string before binding.
                adapter_dqjc.SelectCommand.Parameters.AddWithValue("@LicenseNumber", If(LicenseNumber, ""))
                ' The builder derives INSERT, UPDATE and DELETE from this SELECT for the adapter's
                ' later Update call, and a new builder accompanies each new SelectCommand.
                builder_dqjc = New OleDbCommandBuilder(adapter_dqjc)
                ' The connection is closed after Fill. The adapter and the builder open it again
                ' when the builder's commands later run on it.
                adapter_dqjc.Fill(dqjc_temp)
                conn.Close()
                ' Binding to DefaultView means grid edits and deletes act on the same DataRows
                ' that the adapter saves.
                DD_ReportTypeDataGrid.ItemsSource = dqjc_temp.Tables(0).DefaultView
                ' Selecting the first row raises SelectionChanged, which loads that row's
                ' pictures. An empty table leaves the grid with no selection.
                If dqjc_temp.Tables(0).Rows.Count <> 0 Then DD_ReportTypeDataGrid.SelectedIndex = 0
            ' Same sequence as the DQJC case, using the second grid, its adapter and its
            ' ReportType filter value.
            Case "YSJC"
                ysjc_temp = New DataSet
                Dim conn As New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True))
                conn.Open()
                adapter_ysjc.SelectCommand = New OleDbCommand("SELECT  * FROM DD_ReportType where ReportType='验收检测' and LicenseNumber=?" + global_sql, conn)
                adapter_ysjc.SelectCommand.Parameters.AddWithValue("@LicenseNumber", If(LicenseNumber, ""))
                builder_ysjc = New OleDbCommandBuilder(adapter_ysjc)
                adapter_ysjc.Fill(ysjc_temp)
                conn.Close()
                DD_ReportTypeDataGrid1.ItemsSource = ysjc_temp.Tables(0).DefaultView
                If ysjc_temp.Tables(0).Rows.Count <> 0 Then DD_ReportTypeDataGrid1.SelectedIndex = 0
            ' Same sequence again for the third grid and its adapter.
            Case "SJSH"
                sjsh_temp = New DataSet
                Dim conn As New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True))
                conn.Open()
                adapter_sjsh.SelectCommand = New OleDbCommand("SELECT  * FROM DD_ReportType where ReportType='设计评价' and LicenseNumber=?" + global_sql, conn)
                adapter_sjsh.SelectCommand.Parameters.AddWithValue("@LicenseNumber", If(LicenseNumber, ""))
                builder_sjsh = New OleDbCommandBuilder(adapter_sjsh)
                adapter_sjsh.Fill(sjsh_temp)
                conn.Close()
                DD_ReportTypeDataGrid11.ItemsSource = sjsh_temp.Tables(0).DefaultView
                If sjsh_temp.Tables(0).Rows.Count <> 0 Then DD_ReportTypeDataGrid11.SelectedIndex = 0
        End Select

    End Sub

    Private Sub DD_ReportTypeDataGrid_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles DD_ReportTypeDataGrid.MouseDoubleClick

    End Sub

    ''' <summary>
    ''' Closes the page without saving. Unsaved grid changes exist only in the DataSets and are
    ''' dropped.
    ''' </summary>
    Private Sub Button55_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button55.Click
        Me.Close()
    End Sub

    Private Sub Button14_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)

    End Sub

    ''' <summary>
    ''' Opens Window_System_Uploadhead in mode 2, modally, for the selected row's ReportTypeID. With
    ''' no selection it only shows a warning.
    ''' </summary>
    Private Sub Button14_Click_1(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button14.Click
        If Me.DD_ReportTypeDataGrid.SelectedIndex >= 0 Then
            Dim win_startup = New Window_System_Uploadhead(2)
            win_startup.the_update_name = Me.DD_ReportTypeDataGrid.SelectedItem("ReportTypeID").ToString
            win_startup.ShowDialog()
        Else
            MsgBox("先选择要修改的记录", MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End If
    End Sub

    ''' <summary>
    ''' Puts the first grid into edit mode: it clears the selection, turns off sorting so row
    ''' positions stay put, locks the first two columns, and opens columns 2 to 4. Changes stay in
    ''' dqjc_temp until Button12 saves them.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button15.Click
        ' Disables the Button stored under the page resource key good while the grid is being
        ' edited.
        Dim btnGood As Button = DirectCast(Resources("good"), Button)
        btnGood.IsEnabled = False
        Me.DD_ReportTypeDataGrid.SelectedIndex = -1
        Me.DD_ReportTypeDataGrid.CanUserSortColumns = False
        Me.DD_ReportTypeDataGrid.IsReadOnly = False
        Me.DD_ReportTypeDataGrid.Columns(0).IsReadOnly = True
        Me.DD_ReportTypeDataGrid.Columns(1).IsReadOnly = True
        Me.DD_ReportTypeDataGrid.Columns(2).IsReadOnly = False
        Me.DD_ReportTypeDataGrid.Columns(3).IsReadOnly = False
        Me.DD_ReportTypeDataGrid.Columns(4).IsReadOnly = False

    End Sub

    ''' <summary>
    ''' Saves the first grid. It locks every column, writes each pending added, modified and deleted
    ''' row through adapter_dqjc, and then reloads the tab so the grid shows database state. Any
    ''' failure lands in the Catch with the exception message and skips the reload.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button12.Click
        Try


            Dim btnGood As Button = DirectCast(Resources("good"), Button)
            btnGood.IsEnabled = False
            Me.DD_ReportTypeDataGrid.SelectedIndex = -1
            Me.DD_ReportTypeDataGrid.CanUserSortColumns = False
            Me.DD_ReportTypeDataGrid.IsReadOnly = True
            Me.DD_ReportTypeDataGrid.Columns(0).IsReadOnly = True
            Me.DD_ReportTypeDataGrid.Columns(1).IsReadOnly = True
            Me.DD_ReportTypeDataGrid.Columns(2).IsReadOnly = True
            Me.DD_ReportTypeDataGrid.Columns(3).IsReadOnly = True
            Me.DD_ReportTypeDataGrid.Columns(4).IsReadOnly = True

            ' Makes the builder generate its UPDATE now, so a SELECT result without key column
            ' information fails here, before Update runs.
            builder_dqjc.GetUpdateCommand()
            ' Update opens the closed connection itself and sends INSERT, UPDATE or DELETE per row
            ' state in the table named Table. It accepts the rows' changes as it succeeds.
            adapter_dqjc.Update(dqjc_temp)
            MsgBox("保存成功！", MsgBoxStyle.Information, "提示")
            ' Reloading replaces dqjc_temp and its grid binding, and then reselects the first row.
            Data_Information("DQJC")
        Catch exx As Exception
            MsgBox("保存失败！原因：" + exx.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

 
    ''' <summary>
    ''' Looks up the selected row's two picture columns by ReportTypeID and license in two service
    ''' round trips. Each byte array is decoded into a BitmapImage, and the image is cleared when
    ''' the column is DBNull.
    ''' </summary>
    Private Sub DD_ReportTypeDataGrid_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles DD_ReportTypeDataGrid.SelectionChanged
        Try
            If Me.DD_ReportTypeDataGrid.SelectedIndex > -1 Then

                Dim sqlString As String = "select ReportTypeImages from DD_ReportType where ReportTypeID='" + SqlLiteral(Me.DD_ReportTypeDataGrid.SelectedItem("ReportTypeID").ToString) + "'" + Global_sql
                ' SqlLiteral doubles quotes so the ID and the license can sit inside quoted
                ' literals. A row not yet in the database returns no rows, so Rows(0) throws and
                ' the Catch shows the message.
                Dim ds As DataSet = the_svc.EXE_SQL_CAL("", "select ReportTypeImages from DD_ReportType where ReportTypeID='" + SqlLiteral(Me.DD_ReportTypeDataGrid.SelectedItem("ReportTypeID").ToString) + "' and LicenseNumber='" + SqlLiteral(LicenseNumber) + "'" + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                If Not IsDBNull(ds.Tables(0).Rows(0)("ReportTypeImages")) Then
                    Dim data = CType(ds.Tables(0).Rows(0)("ReportTypeImages"), Byte())

                    ' The bitmap reads from this MemoryStream through StreamSource, which keeps it
                    ' referenced.
                    Dim str = New MemoryStream(data)
                    Dim bmp As BitmapImage = New BitmapImage
                    bmp.BeginInit()
                    bmp.StreamSource = str
                    bmp.EndInit()
                    Me.Image_JPG.Source = bmp
                    ' DownOnly shrinks large pictures to fit but never enlarges small ones.
                    Me.Image_JPG.StretchDirection = StretchDirection.DownOnly
                Else
                    Me.Image_JPG.Source = Nothing
                End If

                ' The second query, for the same row, reads Site_Logo into the lower image with
                ' the same decode-or-clear rule.
                ds = the_svc.EXE_SQL_CAL("", "select Site_Logo from DD_ReportType where ReportTypeID='" + SqlLiteral(Me.DD_ReportTypeDataGrid.SelectedItem("ReportTypeID").ToString) + "' and LicenseNumber='" + SqlLiteral(LicenseNumber) + "'" + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                If Not IsDBNull(ds.Tables(0).Rows(0)("Site_Logo")) Then
                    Dim data = CType(ds.Tables(0).Rows(0)("Site_Logo"), Byte())

                    Dim str = New MemoryStream(data)
                    Dim bmp As BitmapImage = New BitmapImage
                    bmp.BeginInit()
                    bmp.StreamSource = str
                    bmp.EndInit()
                    Me.Image_JPG2.Source = bmp
                    Me.Image_JPG2.StretchDirection = StretchDirection.DownOnly
                Else
                    Me.Image_JPG2.Source = Nothing
                End If

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' Same two lookups as for the first grid, with results shown in Image_JPG1 and Image_JPG22.
    ''' </summary>
    Private Sub DD_ReportTypeDataGrid1_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles DD_ReportTypeDataGrid1.SelectionChanged
        Try
            If Me.DD_ReportTypeDataGrid1.SelectedIndex > -1 Then

                Dim sqlString As String = "select ReportTypeImages from DD_ReportType where ReportTypeID='" + SqlLiteral(Me.DD_ReportTypeDataGrid1.SelectedItem("ReportTypeID").ToString) + "'" + Global_sql
                Dim ds As DataSet = the_svc.EXE_SQL_CAL("", "select ReportTypeImages from DD_ReportType where ReportTypeID='" + SqlLiteral(Me.DD_ReportTypeDataGrid1.SelectedItem("ReportTypeID").ToString) + "' and LicenseNumber='" + SqlLiteral(LicenseNumber) + "'" + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                If Not IsDBNull(ds.Tables(0).Rows(0)("ReportTypeImages")) Then
                    Dim data = CType(ds.Tables(0).Rows(0)("ReportTypeImages"), Byte())

                    Dim str = New MemoryStream(data)
                    Dim bmp As BitmapImage = New BitmapImage
                    bmp.BeginInit()
                    bmp.StreamSource = str
                    bmp.EndInit()
                    Me.Image_JPG1.Source = bmp
                    Me.Image_JPG1.StretchDirection = StretchDirection.DownOnly
                Else
                    Me.Image_JPG1.Source = Nothing
                End If

                ds = the_svc.EXE_SQL_CAL("", "select Site_Logo from DD_ReportType where ReportTypeID='" + SqlLiteral(Me.DD_ReportTypeDataGrid1.SelectedItem("ReportTypeID").ToString) + "' and LicenseNumber='" + SqlLiteral(LicenseNumber) + "'" + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                If Not IsDBNull(ds.Tables(0).Rows(0)("Site_Logo")) Then
                    Dim data = CType(ds.Tables(0).Rows(0)("Site_Logo"), Byte())

                    Dim str = New MemoryStream(data)
                    Dim bmp As BitmapImage = New BitmapImage
                    bmp.BeginInit()
                    bmp.StreamSource = str
                    bmp.EndInit()
                    Me.Image_JPG22.Source = bmp
                    Me.Image_JPG22.StretchDirection = StretchDirection.DownOnly
                Else
                    Me.Image_JPG22.Source = Nothing
                End If

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Same two lookups for the third grid, with results shown in Image_JPG3 and Image_JPG33.
    ''' </summary>
    Private Sub DD_ReportTypeDataGrid11_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles DD_ReportTypeDataGrid11.SelectionChanged
        Try
            If Me.DD_ReportTypeDataGrid11.SelectedIndex > -1 Then

                Dim sqlString As String = "select ReportTypeImages from DD_ReportType where ReportTypeID='" + SqlLiteral(Me.DD_ReportTypeDataGrid11.SelectedItem("ReportTypeID").ToString) + "'" + Global_sql
                Dim ds As DataSet = the_svc.EXE_SQL_CAL("", "select ReportTypeImages from DD_ReportType where ReportTypeID='" + SqlLiteral(Me.DD_ReportTypeDataGrid11.SelectedItem("ReportTypeID").ToString) + "' and LicenseNumber='" + SqlLiteral(LicenseNumber) + "'" + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                If Not IsDBNull(ds.Tables(0).Rows(0)("ReportTypeImages")) Then
                    Dim data = CType(ds.Tables(0).Rows(0)("ReportTypeImages"), Byte())

                    Dim str = New MemoryStream(data)
                    Dim bmp As BitmapImage = New BitmapImage
                    bmp.BeginInit()
                    bmp.StreamSource = str
                    bmp.EndInit()
                    Me.Image_JPG3.Source = bmp
                    Me.Image_JPG3.StretchDirection = StretchDirection.DownOnly
                Else
                    Me.Image_JPG3.Source = Nothing
                End If

                ds = the_svc.EXE_SQL_CAL("", "select Site_Logo from DD_ReportType where ReportTypeID='" + SqlLiteral(Me.DD_ReportTypeDataGrid11.SelectedItem("ReportTypeID").ToString) + "' and LicenseNumber='" + SqlLiteral(LicenseNumber) + "'" + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                If Not IsDBNull(ds.Tables(0).Rows(0)("Site_Logo")) Then
                    Dim data = CType(ds.Tables(0).Rows(0)("Site_Logo"), Byte())

                    Dim str = New MemoryStream(data)
                    Dim bmp As BitmapImage = New BitmapImage
                    bmp.BeginInit()
                    bmp.StreamSource = str
                    bmp.EndInit()
                    Me.Image_JPG33.Source = bmp
                    Me.Image_JPG33.StretchDirection = StretchDirection.DownOnly
                Else
                    Me.Image_JPG33.Source = Nothing
                End If

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' After confirmation, deletes the selected row from the bound table only. The DELETE reaches
    ''' the database when Button12 runs Update.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button13.Click
        Dim drvSelected As DataRowView = Nothing
        If MsgBox("真的要删除这条记录吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
            If Me.DD_ReportTypeDataGrid.Items.Count > 0 Then
                drvSelected = CType(Me.DD_ReportTypeDataGrid.SelectedItem, DataRowView)
                ' A row loaded from the database is marked Deleted, so Update later issues a
                ' DELETE for it. A row added and not yet saved is removed outright, so Update
                ' sends nothing for it.
                drvSelected.Delete()
                ' Moving to the last remaining row raises SelectionChanged and refreshes the
                ' pictures. With the view now empty, this sets -1.
                Me.DD_ReportTypeDataGrid.SelectedIndex = Me.DD_ReportTypeDataGrid.Items.Count - 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds an unsaved row to the first tab's table and opens columns 1 to 4 for editing. The row
    ''' reaches the database only when Button12 saves.
    ''' </summary>
    Private Sub Button_DQAdd_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_DQAdd.Click
        Dim btnGood As Button = DirectCast(Resources("good"), Button)
        btnGood.IsEnabled = False
        Me.DD_ReportTypeDataGrid.SelectedIndex = -1
        Me.DD_ReportTypeDataGrid.CanUserSortColumns = False
        Me.DD_ReportTypeDataGrid.IsReadOnly = False
        Me.DD_ReportTypeDataGrid.Columns(0).IsReadOnly = True
        Me.DD_ReportTypeDataGrid.Columns(1).IsReadOnly = False
        Me.DD_ReportTypeDataGrid.Columns(2).IsReadOnly = False
        Me.DD_ReportTypeDataGrid.Columns(3).IsReadOnly = False
        Me.DD_ReportTypeDataGrid.Columns(4).IsReadOnly = False

        Dim newsRow As DataRow
        newsRow = dqjc_temp.Tables(0).NewRow
        ' The new ID is one past the grid's Items.Count: a count of 4 gives 5.
        newsRow("ReportTypeID") = Me.DD_ReportTypeDataGrid.Items.Count + 1
        ' ReportType is fixed to this tab's value, so the saved row matches the tab's SELECT
        ' filter after the reload.
        newsRow("ReportType") = "定期检测"
        newsRow("ReportTypeName") = ""
        newsRow("ReportType_Tag") = ""
        newsRow("ReportTemplate") = ""
        newsRow("ReportTitleName") = ""
        newsRow("TestItem_IndexID") = System.Guid.NewGuid.ToString
        dqjc_temp.Tables(0).Rows.Add(newsRow)
    End Sub

    ''' <summary>
    ''' Same as the first tab's add, for the second grid and ysjc_temp, but with column 1 kept
    ''' locked.
    ''' </summary>
    Private Sub Button_YSAdd_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_YSAdd.Click
        Dim btnGood As Button = DirectCast(Resources("good"), Button)
        btnGood.IsEnabled = False
        Me.DD_ReportTypeDataGrid1.SelectedIndex = -1
        Me.DD_ReportTypeDataGrid1.CanUserSortColumns = False
        Me.DD_ReportTypeDataGrid1.IsReadOnly = False
        Me.DD_ReportTypeDataGrid1.Columns(0).IsReadOnly = True
        Me.DD_ReportTypeDataGrid1.Columns(1).IsReadOnly = True
        Me.DD_ReportTypeDataGrid1.Columns(2).IsReadOnly = False
        Me.DD_ReportTypeDataGrid1.Columns(3).IsReadOnly = False
        Me.DD_ReportTypeDataGrid1.Columns(4).IsReadOnly = False

        Dim newsRow As DataRow
        newsRow = ysjc_temp.Tables(0).NewRow
        newsRow("ReportTypeID") = Me.DD_ReportTypeDataGrid1.Items.Count + 1
        newsRow("ReportType") = "验收检测"
        newsRow("ReportTypeName") = ""
        newsRow("ReportType_Tag") = ""
        newsRow("ReportTemplate") = ""
        newsRow("ReportTitleName") = ""
        newsRow("TestItem_IndexID") = System.Guid.NewGuid.ToString
        ysjc_temp.Tables(0).Rows.Add(newsRow)
    End Sub

    ''' <summary>
    ''' Same add flow for the third grid and sjsh_temp, with its own ReportType value.
    ''' </summary>
    Private Sub Button_SHADD_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SHADD.Click
        Dim btnGood As Button = DirectCast(Resources("good"), Button)
        btnGood.IsEnabled = False
        Me.DD_ReportTypeDataGrid11.SelectedIndex = -1
        Me.DD_ReportTypeDataGrid11.CanUserSortColumns = False
        Me.DD_ReportTypeDataGrid11.IsReadOnly = False
        Me.DD_ReportTypeDataGrid11.Columns(0).IsReadOnly = True
        Me.DD_ReportTypeDataGrid11.Columns(1).IsReadOnly = True
        Me.DD_ReportTypeDataGrid11.Columns(2).IsReadOnly = False
        Me.DD_ReportTypeDataGrid11.Columns(3).IsReadOnly = False
        Me.DD_ReportTypeDataGrid11.Columns(4).IsReadOnly = False

        Dim newsRow As DataRow
        newsRow = sjsh_temp.Tables(0).NewRow
        newsRow("ReportTypeID") = Me.DD_ReportTypeDataGrid11.Items.Count + 1
        newsRow("ReportType") = "设计评价"
        newsRow("ReportTypeName") = ""
        newsRow("ReportType_Tag") = ""
        newsRow("ReportTemplate") = ""
        newsRow("ReportTitleName") = ""
        newsRow("TestItem_IndexID") = System.Guid.NewGuid.ToString
        sjsh_temp.Tables(0).Rows.Add(newsRow)
    End Sub
    ''' <summary>
    ''' Edit mode for the second grid: it clears the selection, turns off sorting, locks the first
    ''' two columns, and opens columns 2 to 4.
    ''' </summary>
    Private Sub Button_YSEdit_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_YSEdit.Click
        Dim btnGood As Button = DirectCast(Resources("good"), Button)
        btnGood.IsEnabled = False
        Me.DD_ReportTypeDataGrid1.SelectedIndex = -1
        Me.DD_ReportTypeDataGrid1.CanUserSortColumns = False
        Me.DD_ReportTypeDataGrid1.IsReadOnly = False
        Me.DD_ReportTypeDataGrid1.Columns(0).IsReadOnly = True
        Me.DD_ReportTypeDataGrid1.Columns(1).IsReadOnly = True
        Me.DD_ReportTypeDataGrid1.Columns(2).IsReadOnly = False
        Me.DD_ReportTypeDataGrid1.Columns(3).IsReadOnly = False
        Me.DD_ReportTypeDataGrid1.Columns(4).IsReadOnly = False
    End Sub
    ''' <summary>
    ''' Edit mode for the third grid, with the same column rules as the second.
    ''' </summary>
    Private Sub Button_SHEdit_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SHEdit.Click
        Dim btnGood As Button = DirectCast(Resources("good"), Button)
        btnGood.IsEnabled = False
        Me.DD_ReportTypeDataGrid11.SelectedIndex = -1
        Me.DD_ReportTypeDataGrid11.CanUserSortColumns = False
        Me.DD_ReportTypeDataGrid11.IsReadOnly = False
        Me.DD_ReportTypeDataGrid11.Columns(0).IsReadOnly = True
        Me.DD_ReportTypeDataGrid11.Columns(1).IsReadOnly = True
        Me.DD_ReportTypeDataGrid11.Columns(2).IsReadOnly = False
        Me.DD_ReportTypeDataGrid11.Columns(3).IsReadOnly = False
        Me.DD_ReportTypeDataGrid11.Columns(4).IsReadOnly = False
    End Sub
    ''' <summary>
    ''' Saves the second grid through builder_ysjc and adapter_ysjc, and then reloads it, with the
    ''' same flow and failure handling as Button12.
    ''' </summary>
    Private Sub Button_YSSave_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_YSSave.Click
        Try
            Dim btnGood As Button = DirectCast(Resources("good"), Button)
            btnGood.IsEnabled = False
            Me.DD_ReportTypeDataGrid1.SelectedIndex = -1
            Me.DD_ReportTypeDataGrid1.CanUserSortColumns = False
            Me.DD_ReportTypeDataGrid1.IsReadOnly = False
            Me.DD_ReportTypeDataGrid1.Columns(0).IsReadOnly = True
            Me.DD_ReportTypeDataGrid1.Columns(1).IsReadOnly = True
            Me.DD_ReportTypeDataGrid1.Columns(2).IsReadOnly = True
            Me.DD_ReportTypeDataGrid1.Columns(3).IsReadOnly = True
            Me.DD_ReportTypeDataGrid1.Columns(4).IsReadOnly = True

            builder_ysjc.GetUpdateCommand()
            adapter_ysjc.Update(ysjc_temp)
            MsgBox("保存成功！", MsgBoxStyle.Information, "提示")
            Data_Information("YSJC")
        Catch exx As Exception
            MsgBox("保存失败！原因：" + exx.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the third grid through builder_sjsh and adapter_sjsh, and then reloads the SJSH tab.
    ''' </summary>
    Private Sub Button_SHSSave_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SHSSave.Click
        Try
            Dim btnGood As Button = DirectCast(Resources("good"), Button)
            btnGood.IsEnabled = False
            Me.DD_ReportTypeDataGrid11.SelectedIndex = -1
            Me.DD_ReportTypeDataGrid11.CanUserSortColumns = False
            Me.DD_ReportTypeDataGrid11.IsReadOnly = False
            Me.DD_ReportTypeDataGrid11.Columns(0).IsReadOnly = True
            Me.DD_ReportTypeDataGrid11.Columns(1).IsReadOnly = True
            Me.DD_ReportTypeDataGrid11.Columns(2).IsReadOnly = True
            Me.DD_ReportTypeDataGrid11.Columns(3).IsReadOnly = True
            Me.DD_ReportTypeDataGrid11.Columns(4).IsReadOnly = True

            builder_sjsh.GetUpdateCommand()
            adapter_sjsh.Update(sjsh_temp)
            MsgBox("保存成功！", MsgBoxStyle.Information, "提示")
            Data_Information("SJSH")
        Catch exx As Exception
            MsgBox("保存失败！原因：" + exx.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' After confirmation, deletes the second grid's selected row from ysjc_temp. It persists only
    ''' on that tab's save.
    ''' </summary>
    Private Sub Button_YSDel_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_YSDel.Click
        Dim drvSelected As DataRowView = Nothing
        If MsgBox("真的要删除这条记录吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
            If Me.DD_ReportTypeDataGrid1.Items.Count > 0 Then
                drvSelected = CType(Me.DD_ReportTypeDataGrid1.SelectedItem, DataRowView)
                drvSelected.Delete()
                Me.DD_ReportTypeDataGrid1.SelectedIndex = Me.DD_ReportTypeDataGrid1.Items.Count - 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same delete for the third grid. It persists only on that tab's save.
    ''' </summary>
    Private Sub Button_SHDel_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SHDel.Click
        Dim drvSelected As DataRowView = Nothing
        If MsgBox("真的要删除这条记录吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
            If Me.DD_ReportTypeDataGrid11.Items.Count > 0 Then
                drvSelected = CType(Me.DD_ReportTypeDataGrid11.SelectedItem, DataRowView)
                drvSelected.Delete()
                Me.DD_ReportTypeDataGrid11.SelectedIndex = Me.DD_ReportTypeDataGrid11.Items.Count - 1
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens Window_System_Uploadhead in mode 2 for the second grid's selected ReportTypeID, or
    ''' shows a warning when nothing is selected.
    ''' </summary>
    Private Sub Button14_YSSiteIco_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button14_YSSiteIco.Click
        If Me.DD_ReportTypeDataGrid1.SelectedIndex >= 0 Then
            Dim win_startup = New Window_System_Uploadhead(2)
            win_startup.the_update_name = Me.DD_ReportTypeDataGrid1.SelectedItem("ReportTypeID").ToString
            win_startup.ShowDialog()
        Else
            MsgBox("先选择要修改的记录", MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End If
    End Sub

    ''' <summary>
    ''' Same as above for the third grid's selected row.
    ''' </summary>
    Private Sub Button_SHSiteIco_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SHSiteIco.Click
        If Me.DD_ReportTypeDataGrid11.SelectedIndex >= 0 Then
            Dim win_startup = New Window_System_Uploadhead(2)
            win_startup.the_update_name = Me.DD_ReportTypeDataGrid11.SelectedItem("ReportTypeID").ToString
            win_startup.ShowDialog()
        Else
            MsgBox("先选择要修改的记录", MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End If
    End Sub


    ''' <summary>
    ''' Stores the selected row's ID and name in the shared fields and then shows
    ''' Window_Sitetype_View modally. The fields hold this row's values by the time the window is
    ''' displayed.
    ''' </summary>
    Private Sub Button_DQEditDetailed_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_DQEditDetailed.Click
       
        If DD_ReportTypeDataGrid.SelectedIndex > -1 Then
            Dim win_startup = New Window_Sitetype_View()
            the_reporttype_id = DD_ReportTypeDataGrid.SelectedItem("ReportTypeID").ToString
            the_reporttype_name = DD_ReportTypeDataGrid.SelectedItem("ReportTypeName").ToString
            win_startup.ShowDialog()
        End If
    End Sub

    Private Sub Button_YSEditDetailed_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_YSEditDetailed.Click
        If DD_ReportTypeDataGrid1.SelectedIndex > -1 Then
            Dim win_startup = New Window_Sitetype_View()
            the_reporttype_id = DD_ReportTypeDataGrid1.SelectedItem("ReportTypeID").ToString
            the_reporttype_name = DD_ReportTypeDataGrid1.SelectedItem("ReportTypeName").ToString
            win_startup.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Sets only the shared ID. The shared name keeps whatever an earlier detail button stored.
    ''' </summary>
    Private Sub Button_SHEditDetailed_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SHEditDetailed.Click
        If DD_ReportTypeDataGrid11.SelectedIndex > -1 Then
            Dim win_startup = New Window_Sitetype_View()
            the_reporttype_id = DD_ReportTypeDataGrid11.SelectedItem("ReportTypeID").ToString
            win_startup.ShowDialog()
        End If
    End Sub


    ''' <summary>
    ''' Two-click picture upload for the first grid. The button's Content serves as the state: the
    ''' first text means pick a file, and the save text means upload the picked file.
    ''' </summary>
    Private Sub Button_DQReportImage_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_DQReportImage.Click
        Try
            If Me.Button_DQReportImage.Content = "设置报告管理首页图片" Then
                ' With no selected row this lookup throws, and the outer Catch reports it.
                If MsgBox("是否对‘" + Me.DD_ReportTypeDataGrid.SelectedItem("ReportTypeName").ToString + "’报告首页图片进行修改！", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                    ofd.DefaultExt = ".png"
                    ofd.Filter = "PNG图片文件|*.png|JPG图片文件|*.jpg"
                    ' A cancelled dialog leaves the handler with the button unchanged, even after
                    ' an earlier pick.
                    If ofd.ShowDialog = True Then
                        Dim path3, filename3 As Object
                        path3 = ofd.FileName
                        filename3 = ofd.SafeFileName
                        Dim strFilePath As String = Nothing
                        Me.TextBox_JPGPath.Text = path3
                        strFilePath = filename3
                    Else
                        Exit Sub
                    End If

                    ' The stream stays open in fs for the later save click. If it cannot be
                    ' opened, the handler leaves silently and the button keeps its pick text.
                    Try
                        fs = New FileStream(ofd.FileName.ToString, FileMode.Open, FileAccess.Read)
                    Catch ex As Exception
                        Exit Sub
                    End Try

                    ' The preview loads from the file path, separately from fs, and only a
                    ' successful open switches the button to its save state.
                    Dim bmp3 As BitmapImage = New BitmapImage(New Uri(Me.TextBox_JPGPath.Text))
                    Me.Image_JPG.Source = bmp3
                    Me.Image_JPG.StretchDirection = StretchDirection.DownOnly
                    Me.Button_DQReportImage.Content = "保存"
                Else
                    Exit Sub
                End If
            ElseIf Me.Button_DQReportImage.Content = "保存" Then
                If MsgBox("是否保存对‘" + Me.DD_ReportTypeDataGrid.SelectedItem("ReportTypeName").ToString + "’报告首页图片进行保存！", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                    Dim imgDataT As Byte()
                    ' ReDim takes the upper bound, so fs.Length - 1 gives fs.Length bytes: a
                    ' 2048-byte file yields indexes 0 to 2047.
                    ReDim imgDataT(fs.Length - 1)
                    fs.Read(imgDataT, 0, fs.Length)
                    ' Only the picture travels as the @imgDataT parameter. The ID and the license
                    ' are embedded as quoted literals.
                    Dim sqlString As String = "UPDATE DD_ReportType SET ReportTypeImages = @imgDataT where ReportTypeID='" + SqlLiteral(Me.DD_ReportTypeDataGrid.SelectedItem("ReportTypeID").ToString) + "' and LicenseNumber='" + SqlLiteral(LicenseNumber) + "'" + global_sql

                    the_svc.EXE_SQL_CAL("", sqlString, txtMsg, txtAffectRows, sp, True, True, imgDataT, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    ' Success is judged by txtMsg equalling the service's success text. With any
                    ' other text, the button stays in its save state.
                    If txtMsg = "执行成功！" Then
                        MsgBox("保存成功", MsgBoxStyle.Information, "提示")
                        Me.Button_DQReportImage.Content = "设置报告管理首页图片"
                    Else
                        MsgBox("上传失败！", MsgBoxStyle.Information, "提示")
                    End If
                Else
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Same two-click flow as the first tab's picture button, using the second grid and previewing
    ''' in Image_JPG1.
    ''' </summary>
    Private Sub Button_YSReportImage_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_YSReportImage.Click
        Try
            If Me.Button_YSReportImage.Content = "设置报告管理首页图片" Then
                If MsgBox("是否对‘" + Me.DD_ReportTypeDataGrid1.SelectedItem("ReportTypeName").ToString + "’报告首页图片进行修改！", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                    ofd.DefaultExt = ".png"
                    ofd.Filter = "PNG图片文件|*.png|JPG图片文件|*.jpg"
                    If ofd.ShowDialog = True Then
                        Dim path3, filename3 As Object
                        path3 = ofd.FileName
                        filename3 = ofd.SafeFileName
                        Dim strFilePath As String = Nothing
                        Me.TextBox_JPGPath.Text = path3
                        strFilePath = filename3
                    Else
                        Exit Sub
                    End If

                    Try
                        fs = New FileStream(ofd.FileName.ToString, FileMode.Open, FileAccess.Read)
                    Catch ex As Exception
                        Exit Sub
                    End Try

                    Dim bmp3 As BitmapImage = New BitmapImage(New Uri(Me.TextBox_JPGPath.Text))
                    Me.Image_JPG1.Source = bmp3
                    Me.Image_JPG1.StretchDirection = StretchDirection.DownOnly
                    Me.Button_YSReportImage.Content = "保存"
                Else
                    Exit Sub
                End If
            ElseIf Me.Button_YSReportImage.Content = "保存" Then
                If MsgBox("是否保存对‘" + Me.DD_ReportTypeDataGrid1.SelectedItem("ReportTypeName").ToString + "’报告首页图片进行保存！", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then

                    Dim imgDataTT(FileLen(TextBox_JPGPath.Text)) As Byte

                    '---------------------取得相关数据的输入流------------------

                    Dim imgDataT As Byte()
                    ReDim imgDataT(fs.Length - 1)
                    fs.Read(imgDataT, 0, fs.Length)
                    ' The UPDATE targets the second grid's selected row. The bytes come from
                    ' whichever file fs last opened.
                    Dim sqlString As String = "UPDATE DD_ReportType SET ReportTypeImages = @imgDataT where ReportTypeID='" + SqlLiteral(Me.DD_ReportTypeDataGrid1.SelectedItem("ReportTypeID").ToString) + "' and LicenseNumber='" + SqlLiteral(LicenseNumber) + "'" + global_sql

                    the_svc.EXE_SQL_CAL("", sqlString, txtMsg, txtAffectRows, sp, True, True, imgDataT, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    If txtMsg = "执行成功！" Then
                        MsgBox("保存成功", MsgBoxStyle.Information, "提示")
                        Me.Button_YSReportImage.Content = "设置报告管理首页图片"
                    Else
                        MsgBox("上传失败！", MsgBoxStyle.Information, "提示")
                    End If
                Else
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Same two-click flow for the third grid, previewing in Image_JPG3.
    ''' </summary>
    Private Sub Button_SHReportImage_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SHReportImage.Click
        Try
            If Me.Button_SHReportImage.Content = "设置报告管理首页图片" Then
                If MsgBox("是否对‘" + Me.DD_ReportTypeDataGrid11.SelectedItem("ReportTypeName").ToString + "’报告首页图片进行修改！", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                    ofd.DefaultExt = ".png"
                    ofd.Filter = "PNG图片文件|*.png|JPG图片文件|*.jpg"
                    If ofd.ShowDialog = True Then
                        Dim path3, filename3 As Object
                        path3 = ofd.FileName
                        filename3 = ofd.SafeFileName
                        Dim strFilePath As String = Nothing
                        Me.TextBox_JPGPath.Text = path3
                        strFilePath = filename3
                    Else
                        Exit Sub
                    End If

                    Try
                        fs = New FileStream(ofd.FileName.ToString, FileMode.Open, FileAccess.Read)
                    Catch ex As Exception
                        Exit Sub
                    End Try

                    Dim bmp3 As BitmapImage = New BitmapImage(New Uri(Me.TextBox_JPGPath.Text))
                    Me.Image_JPG3.Source = bmp3
                    Me.Image_JPG3.StretchDirection = StretchDirection.DownOnly
                    Me.Button_SHReportImage.Content = "保存"
                Else
                    Exit Sub
                End If
            ElseIf Me.Button_SHReportImage.Content = "保存" Then
                If MsgBox("是否保存对‘" + Me.DD_ReportTypeDataGrid11.SelectedItem("ReportTypeName").ToString + "’报告首页图片进行保存！", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then

                    Dim imgDataTT(FileLen(TextBox_JPGPath.Text)) As Byte

                    '---------------------取得相关数据的输入流------------------

                    Dim imgDataT As Byte()
                    ReDim imgDataT(fs.Length - 1)
                    fs.Read(imgDataT, 0, fs.Length)
                    ' The UPDATE targets the third grid's selected row, and success is judged by
                    ' the same txtMsg rule.
                    Dim sqlString As String = "UPDATE DD_ReportType SET ReportTypeImages = @imgDataT where ReportTypeID='" + SqlLiteral(Me.DD_ReportTypeDataGrid11.SelectedItem("ReportTypeID").ToString) + "' and LicenseNumber='" + SqlLiteral(LicenseNumber) + "'" + global_sql

                    the_svc.EXE_SQL_CAL("", sqlString, txtMsg, txtAffectRows, sp, True, True, imgDataT, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    If txtMsg = "执行成功！" Then
                        MsgBox("保存成功", MsgBoxStyle.Information, "提示")
                        Me.Button_SHReportImage.Content = "设置报告管理首页图片"
                    Else
                        MsgBox("上传失败！", MsgBoxStyle.Information, "提示")
                    End If
                Else
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Escapes a value for a single-quoted SQL literal by doubling each apostrophe, so a'b becomes
    ''' a''b. Nothing becomes an empty string.
    ''' </summary>
    Private Shared Function SqlLiteral(ByVal value As String) As String
        Return If(value, "").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Public entry that opens control_show modally for the first grid's selected ReportTypeName.
    ''' With no selection it does nothing.
    ''' </summary>
    Public Sub Button_show()
        If DD_ReportTypeDataGrid.SelectedIndex <> -1 Then
            Dim showcontrol = New control_show(DD_ReportTypeDataGrid.SelectedItem("ReportTypeName").ToString)
            showcontrol.ShowDialog()
        End If
    End Sub


End Class
