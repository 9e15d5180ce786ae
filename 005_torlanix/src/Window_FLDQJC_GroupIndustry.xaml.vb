' Edits a table of industry-type groups filtered by the current license number, and assigns
' industry types to the selected group. The group rows are filled into IndustryTypeGroup_Basic
' through an OleDbDataAdapter whose command builder generates the write commands. The add, edit,
' save, cancel and delete handlers switch the buttons between viewing and editing, push changes
' through that adapter and then re-query. The two type grids hold rows with state '1' whose ID
' equals the selected group's Guid in the ID field, and all rows with state '0'. Double-clicking a
' row in either grid rewrites its ID and state through the_svc and reloads both lists.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Windows
Imports System.Windows.Input

Public Class Window_FLDQJC_GroupIndustry
    ''' <summary>
    ''' Guid of the group selected in the group grid, set on load and on mouse-up. It keys the
    ''' "assigned" query, so the refreshes after double-clicks use this value, not
    ''' TextBox_Statistics_ID.
    ''' </summary>
    Dim ID As New Guid
    ''' <summary>
    ''' Only supplies the Guid type to TypeDescriptor.GetConverter; its value is never read.
    ''' </summary>
    Dim ConvertGuid As New Guid
    Dim Delete As DataRowView = Nothing
    ''' <summary>
    ''' Edit mode: set to 1 by add and 2 by edit, and reset to Nothing on cancel. Because it is a
    ''' String, the assignments store "1" and "2", and the later AddNew = 1 / AddNew = 2 tests
    ''' compare them as numbers.
    ''' </summary>
    Dim AddNew As String
    Dim isaddoredit As String
    Dim sp As Boolean = True
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Dim the_svc As New SVC.Service1
    ''' <summary>
    ''' Only the first DataSet is created here; the other two are replaced by the DataSets that
    ''' EXE_SQL_CAL returns.
    ''' </summary>
    Dim IndustryTypeGroup_Basic As New DataSet, IndustryType_Basic_1, IndustryType_Basic_0 As DataSet
    Dim IndustryTypeGroup_adapter As New OleDbDataAdapter
    Dim IndustryTypeGroup_builder As OleDbCommandBuilder
    Dim ZC As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
    Dim Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"
    ''' <summary>
    ''' Filled by CommunicationLine and passed to GetConnectionStrings, so CommunicationLine must
    ''' run before any connection string is requested.
    ''' </summary>
    Dim Read_The_Net_Type, IndustryType_Str As String
    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Dim conn As OleDbConnection
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            ' Must precede the connection string on the next lines, which reads Read_The_Net_Type.
            CommunicationLine()
            ' Clearing the tables makes the following Fill build a fresh table 0 instead of
            ' merging into rows already loaded.
            IndustryTypeGroup_Basic.Tables.Clear()
            conn = New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True))
            conn.Open()
            ' OleDb binds parameters by position, so the "?" placeholder gets the single parameter
            ' added below, whatever its name. global_sql is appended as plain text after the
            ' filter.
            IndustryTypeGroup_adapter.SelectCommand = New OleDbCommand("Select * From DD_FLDQJC_IndustryTypeGroup where LicenseNumber=?" & global_sql, conn)
            ' If(LicenseNumber, "") binds an empty string when LicenseNumber is Nothing.
            IndustryTypeGroup_adapter.SelectCommand.Parameters.AddWithValue("@LicenseNumber", If(LicenseNumber, ""))
            ' The builder derives the INSERT, UPDATE and DELETE commands from this SelectCommand.
            ' Every reload replaces the SelectCommand and creates a new builder, so the two stay
            ' paired.
            IndustryTypeGroup_builder = New OleDb.OleDbCommandBuilder(IndustryTypeGroup_adapter)
            IndustryTypeGroup_adapter.Fill(IndustryTypeGroup_Basic)
            ' The adapter keeps this connection through its SelectCommand. Update later works on
            ' it while it is closed, because a DataAdapter opens a closed connection itself and
            ' closes it again.
            conn.Close()
            ' With no rows, the grid's DataContext and ItemsSource stay unset, so SelectedItem is
            ' Nothing on the next line and the Catch shows its message before either type grid is
            ' filled.
            If IndustryTypeGroup_Basic.Tables(0).Rows.Count = 0 Then
            Else
                Grid_IndustryTypeGroup.DataContext = IndustryTypeGroup_Basic.Tables(0).DefaultView
                DD_FLDQJC_IndustryTypeGroupDataGrid.ItemsSource = IndustryTypeGroup_Basic.Tables(0).DefaultView
                DD_FLDQJC_IndustryTypeGroupDataGrid.SelectedIndex = 0
            End If
            ' Converts the selected row's ID text to a Guid, e.g.
            ' "3f2504e0-4f89-11d3-9a0c-0305e82c3301" becomes the matching Guid value. Text that is
            ' not a valid Guid throws here.
            Me.ID = TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(DD_FLDQJC_IndustryTypeGroupDataGrid.SelectedItem("ID").ToString)
            ' The Guid is concatenated into the SQL. Guid.ToString yields only hex digits and
            ' hyphens, so the quoted literal needs no escaping.
            IndustryType_Basic_1 = the_svc.EXE_SQL_CAL("", "Select * From DD_FLDQJC_IndustryType where ID='" & ID.ToString & "' AND Industrystate='1' " & global_sql & " Order by IndustryID", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            If IndustryType_Basic_1.Tables(0).Rows.Count = 0 Then
            Else
                DD_FLDQJC_IndustryTypeDataGrid.ItemsSource = IndustryType_Basic_1.Tables(0).DefaultView
                DD_FLDQJC_IndustryTypeDataGrid.SelectedIndex = 0
                TextBox_IndustryState.Text = DD_FLDQJC_IndustryTypeDataGrid.SelectedItem
                TextBox_IndustryID.Text = DD_FLDQJC_IndustryTypeDataGrid.SelectedItem
            End If
            ' Unassigned types are listed regardless of group, because the query filters only on
            ' Industrystate='0'.
            IndustryType_Basic_0 = the_svc.EXE_SQL_CAL("", "Select * From DD_FLDQJC_IndustryType where Industrystate='0' " & global_sql & " Order by IndustryID", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            If IndustryType_Basic_0.Tables(0).Rows.Count = 0 Then
            Else
                DD_FLDQJC_IndustryTypeDataGrid1.ItemsSource = IndustryType_Basic_0.Tables(0).DefaultView
                DD_FLDQJC_IndustryTypeDataGrid1.SelectedIndex = 0
                TextBox_IndustryID1.Text = DD_FLDQJC_IndustryTypeDataGrid1.SelectedItem
                TextBox_IndustryState1.Text = DD_FLDQJC_IndustryTypeDataGrid1.SelectedItem
            End If
        Catch ex As Exception
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Exclamation, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' 连接线路类型
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Function QuoteText(ByVal value As String) As String
        ' Doubles each single quote so the text can sit inside a '...' SQL literal, e.g. O'Neil
        ' becomes O''Neil. Nothing becomes an empty string.
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function
    Private Sub CommunicationLine()
        Dim xd As New Xml.XmlDocument
        ' The config file is read from the program folder, whatever the current directory is.
        xd.Load(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config"))
        Dim xs As Xml.XmlNodeList
        Dim xn, xe As Xml.XmlElement
        Dim StrXml As String = ""
        ' Only the first "setting" element under torlanix.MySettings is read. If it has
        ' several "value" children, the last one decides.
        xn = xd.SelectSingleNode("configuration").SelectSingleNode("applicationSettings").SelectSingleNode("torlanix.MySettings").SelectSingleNode("setting")
        xs = xn.ChildNodes
        For Each xe In xs
            If xe.Name = "value" Then
                If xe.InnerText.Substring(7, 3) = "www" Then
                    Read_The_Net_Type = "联通线路"
                Else
                    Read_The_Net_Type = "电信线路"
                End If
            End If
        Next
    End Sub
    Private Sub Button_AddNew_Click(sender As Object, e As RoutedEventArgs) Handles Button_AddNew.Click
        Try
            ' Button_AddNew stays enabled, so each further click appends another blank row.
            AddNew = 1
            Dim Row As DataRow
            Row = IndustryTypeGroup_Basic.Tables(0).NewRow
            ' The new row's ID is a fresh Guid in text form. It becomes the key that the type
            ' assignments later store in DD_FLDQJC_IndustryType.ID.
            Row("ID") = Guid.NewGuid.ToString
            ' Number continues the grid count, e.g. 3 listed rows give 4. The grid is still
            ' read-only here, so Items holds only data rows.
            Row("Number") = DD_FLDQJC_IndustryTypeGroupDataGrid.Items.Count + 1
            ' Adding the row to the table shows it in the grid through the bound DefaultView.
            ' Nothing reaches the database until Save calls Update.
            IndustryTypeGroup_Basic.Tables(0).Rows.Add(Row)
            ' Selects the last row, which is the one just added, and copies its ID into
            ' TextBox_Statistics_ID. The double-click on the unassigned grid uses that text box as
            ' its target group.
            DD_FLDQJC_IndustryTypeGroupDataGrid.SelectedIndex = DD_FLDQJC_IndustryTypeGroupDataGrid.Items.Count - 1
            TextBox_Statistics_ID.Text = DD_FLDQJC_IndustryTypeGroupDataGrid.SelectedItem("ID").ToString
            DD_FLDQJC_IndustryTypeGroupDataGrid.IsReadOnly = False
            Button_Edit.IsEnabled = False
            Button_Save.IsEnabled = True
            Button_Clece.IsEnabled = True
            Button_Delete.IsEnabled = False
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_Edit_Click(sender As Object, e As RoutedEventArgs) Handles Button_Edit.Click
        Try
            AddNew = 2
            Button_AddNew.IsEnabled = False
            Button_Edit.IsEnabled = False
            Button_Save.IsEnabled = True
            Button_Clece.IsEnabled = True
            Button_Delete.IsEnabled = False
            DD_FLDQJC_IndustryTypeGroupDataGrid.IsReadOnly = False
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_Save_Click(sender As Object, e As RoutedEventArgs) Handles Button_Save.Click
        Try
            Dim i, Reocrd_i As Integer
            Dim rowView As DataRowView
            i = 0
            ' The loop stops one item short of Items.Count. While the grid is editable, its last
            ' item can be WPF's new-item placeholder, which is not a DataRowView. For example,
            ' with 4 items it checks indexes 0 to 2.
            Reocrd_i = DD_FLDQJC_IndustryTypeGroupDataGrid.Items.Count - 2
            For i = 0 To Reocrd_i
                rowView = Nothing
                rowView = DD_FLDQJC_IndustryTypeGroupDataGrid.Items(i)
                ' Stops at the first row with an empty Industry_Type or Number, before any
                ' database write. The buttons and edit mode are left as they were.
                If rowView("Industry_Type").ToString = "" Then
                    MsgBox("不能保存类别为空的数据！", vbInformation, "提示")
                    Exit Sub
                ElseIf rowView("Number").ToString = "" Then
                    MsgBox("不能保存序号为空的记录！", vbInformation, "提示")
                    Exit Sub
                End If
            Next
            ' The buttons return to viewing mode before Update runs. If Update throws, the Catch
            ' leaves the grid read-only while the unsaved changes remain in the DataSet.
            Button_AddNew.IsEnabled = True
            Button_Edit.IsEnabled = True
            Button_Save.IsEnabled = False
            Button_Clece.IsEnabled = False
            Button_Delete.IsEnabled = True
            DD_FLDQJC_IndustryTypeGroupDataGrid.IsReadOnly = True
            Dim Update As OleDbCommand = IndustryTypeGroup_builder.GetUpdateCommand
            ' Sends each added, modified and deleted row of the filled table through the builder's
            ' generated commands, inserting new rows and updating edited ones.
            IndustryTypeGroup_adapter.Update(IndustryTypeGroup_Basic)
            ' The table is cleared and refilled so that the grid shows the rows as the database
            ' now holds them.
            IndustryTypeGroup_Basic.Tables.Clear()
            Dim conn As OleDbConnection = New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True))
            conn.Open()
            IndustryTypeGroup_adapter.SelectCommand = New OleDbCommand("Select * From DD_FLDQJC_IndustryTypeGroup where LicenseNumber=?" & global_sql, conn)
            IndustryTypeGroup_adapter.SelectCommand.Parameters.AddWithValue("@LicenseNumber", If(LicenseNumber, ""))
            IndustryTypeGroup_builder = New OleDb.OleDbCommandBuilder(IndustryTypeGroup_adapter)
            IndustryTypeGroup_adapter.Fill(IndustryTypeGroup_Basic)
            If IndustryTypeGroup_Basic.Tables(0).Rows.Count = 0 Then
            Else
                Grid_IndustryTypeGroup.DataContext = IndustryTypeGroup_Basic.Tables(0).DefaultView
                DD_FLDQJC_IndustryTypeGroupDataGrid.ItemsSource = IndustryTypeGroup_Basic.Tables(0).DefaultView
                DD_FLDQJC_IndustryTypeGroupDataGrid.SelectedIndex = 0
            End If
            MsgBox("保存成功！", vbInformation + MsgBoxStyle.OkOnly, "提示")
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_Clece_Click(sender As Object, e As RoutedEventArgs) Handles Button_Clece.Click
        Try
            Button_AddNew.IsEnabled = True
            Button_Edit.IsEnabled = True
            Button_Save.IsEnabled = False
            Button_Clece.IsEnabled = False
            Button_Delete.IsEnabled = True
            DD_FLDQJC_IndustryTypeGroupDataGrid.IsReadOnly = True
            ' Both branches reload identically and so discard any unsaved additions or edits. When
            ' AddNew is neither 1 nor 2, no reload happens and the grid keeps its local changes.
            If AddNew = 2 Then
                IndustryTypeGroup_Basic.Tables.Clear()
                Dim conn As OleDbConnection = New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True))
                conn.Open()
                IndustryTypeGroup_adapter.SelectCommand = New OleDbCommand("Select * From DD_FLDQJC_IndustryTypeGroup where LicenseNumber=?" & global_sql, conn)
                IndustryTypeGroup_adapter.SelectCommand.Parameters.AddWithValue("@LicenseNumber", If(LicenseNumber, ""))
                IndustryTypeGroup_builder = New OleDb.OleDbCommandBuilder(IndustryTypeGroup_adapter)
                IndustryTypeGroup_adapter.Fill(IndustryTypeGroup_Basic)
                If IndustryTypeGroup_Basic.Tables(0).Rows.Count = 0 Then
                Else
                    Grid_IndustryTypeGroup.DataContext = IndustryTypeGroup_Basic.Tables(0).DefaultView
                    DD_FLDQJC_IndustryTypeGroupDataGrid.ItemsSource = IndustryTypeGroup_Basic.Tables(0).DefaultView
                    DD_FLDQJC_IndustryTypeGroupDataGrid.SelectedIndex = 0
                End If
            End If
            If AddNew = 1 Then
                IndustryTypeGroup_Basic.Tables.Clear()
                Dim conn As OleDbConnection = New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True))
                conn.Open()
                IndustryTypeGroup_adapter.SelectCommand = New OleDbCommand("Select * From DD_FLDQJC_IndustryTypeGroup where LicenseNumber=?" & global_sql, conn)
                IndustryTypeGroup_adapter.SelectCommand.Parameters.AddWithValue("@LicenseNumber", If(LicenseNumber, ""))
                IndustryTypeGroup_builder = New OleDb.OleDbCommandBuilder(IndustryTypeGroup_adapter)
                IndustryTypeGroup_adapter.Fill(IndustryTypeGroup_Basic)
                If IndustryTypeGroup_Basic.Tables(0).Rows.Count = 0 Then
                Else
                    Grid_IndustryTypeGroup.DataContext = IndustryTypeGroup_Basic.Tables(0).DefaultView
                    DD_FLDQJC_IndustryTypeGroupDataGrid.ItemsSource = IndustryTypeGroup_Basic.Tables(0).DefaultView
                    DD_FLDQJC_IndustryTypeGroupDataGrid.SelectedIndex = 0
                End If
            End If
            ' Resetting the mode makes a second cancel skip the reload.
            AddNew = Nothing
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_Delete_Click(sender As Object, e As RoutedEventArgs) Handles Button_Delete.Click
        Try
            If MsgBox("真的要删除当前检测项目吗？", MsgBoxStyle.YesNo + vbQuestion, SYS_IsRegister.SoftWare_Name) = MsgBoxResult.Yes Then
                ' Deletion is refused only when these two text boxes hold the same text.
                If TextBox_Statistics_ID.Text = TextBox_IndustryID.Text Then
                    MsgBox("当前行业类别组已添加行业类别，无法删除！", vbInformation, "提示")
                    Exit Sub
                Else
                    Delete = DD_FLDQJC_IndustryTypeGroupDataGrid.SelectedItem
                    ' Only marks the row as Deleted in the DataSet. The DELETE statement is issued
                    ' by the Update two lines below.
                    Delete.Delete()
                    Dim Update As OleDbCommand = IndustryTypeGroup_builder.GetUpdateCommand
                    IndustryTypeGroup_adapter.Update(IndustryTypeGroup_Basic)
                    MsgBox("当前项目删除成功！", vbInformation, "提示")
                    ' The table is refilled after the delete, so the selection moves back to the
                    ' first remaining group.
                    IndustryTypeGroup_Basic.Tables.Clear()
                    Dim conn As OleDbConnection = New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True))
                    conn.Open()
                    IndustryTypeGroup_adapter.SelectCommand = New OleDbCommand("Select * From DD_FLDQJC_IndustryTypeGroup where LicenseNumber=?" & global_sql, conn)
                    IndustryTypeGroup_adapter.SelectCommand.Parameters.AddWithValue("@LicenseNumber", If(LicenseNumber, ""))
                    IndustryTypeGroup_builder = New OleDb.OleDbCommandBuilder(IndustryTypeGroup_adapter)
                    IndustryTypeGroup_adapter.Fill(IndustryTypeGroup_Basic)
                    If IndustryTypeGroup_Basic.Tables(0).Rows.Count = 0 Then
                    Else
                        Grid_IndustryTypeGroup.DataContext = IndustryTypeGroup_Basic.Tables(0).DefaultView
                        DD_FLDQJC_IndustryTypeGroupDataGrid.ItemsSource = IndustryTypeGroup_Basic.Tables(0).DefaultView
                        DD_FLDQJC_IndustryTypeGroupDataGrid.SelectedIndex = 0
                    End If
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub DD_FLDQJC_IndustryTypeGroupDataGrid_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles DD_FLDQJC_IndustryTypeGroupDataGrid.MouseUp
        Try
            ' Re-reads the selected group's Guid into the ID field, which the double-click
            ' handlers then use for their "assigned" refresh.
            Me.ID = TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(DD_FLDQJC_IndustryTypeGroupDataGrid.SelectedItem("ID").ToString)
            IndustryType_Basic_1 = the_svc.EXE_SQL_CAL("", "Select * From DD_FLDQJC_IndustryType where ID='" & ID.ToString & "' AND Industrystate='1' " & global_sql & " Order by IndustryID", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            ' When the group has no assigned types, the assigned grid keeps its previous
            ' ItemsSource and still shows the earlier group's list.
            If IndustryType_Basic_1.Tables(0).Rows.Count = 0 Then
            Else
                DD_FLDQJC_IndustryTypeDataGrid.ItemsSource = IndustryType_Basic_1.Tables(0).DefaultView
                DD_FLDQJC_IndustryTypeDataGrid.SelectedIndex = 0
                TextBox_IndustryState1.Text = DD_FLDQJC_IndustryTypeDataGrid.SelectedItem
                TextBox_IndustryID1.Text = DD_FLDQJC_IndustryTypeDataGrid.SelectedItem
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub DD_FLDQJC_IndustryTypeDataGrid1_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles DD_FLDQJC_IndustryTypeDataGrid1.MouseDoubleClick
        Try
            ' State 1 together with the group ID moves the double-clicked type from the unassigned
            ' list into the group.
            TextBox_IndustryState1.Text = 1
            ' The target group comes from TextBox_Statistics_ID, not from the ID field.
            TextBox_IndustryID1.Text = TextBox_Statistics_ID.Text
            If DD_FLDQJC_IndustryTypeDataGrid1.Items.Count <> 0 Then
                ' Matches the type by IndustryID and the current license number. Each value is
                ' passed through QuoteText before it is concatenated into the SQL.
                the_svc.EXE_SQL_CAL("", "Update DD_FLDQJC_IndustryType Set ID='" + QuoteText(TextBox_IndustryID1.Text) + "',IndustryState='" & QuoteText(TextBox_IndustryState1.Text) + "' Where IndustryID='" & QuoteText(DD_FLDQJC_IndustryTypeDataGrid1.SelectedItem("IndustryID").ToString) & "' and LicenseNumber='" & QuoteText(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            End If
            ' Both lists are re-queried so that the moved row leaves one grid and appears in the
            ' other.
            IndustryType_Basic_1 = the_svc.EXE_SQL_CAL("", "Select * From DD_FLDQJC_IndustryType where ID='" & ID.ToString & "' AND Industrystate='1' " & global_sql & " Order by IndustryID", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            If IndustryType_Basic_1.Tables(0).Rows.Count = 0 Then
            Else
                DD_FLDQJC_IndustryTypeDataGrid.ItemsSource = IndustryType_Basic_1.Tables(0).DefaultView
                DD_FLDQJC_IndustryTypeDataGrid.SelectedIndex = 0
                TextBox_IndustryState1.Text = DD_FLDQJC_IndustryTypeDataGrid.SelectedItem
                TextBox_IndustryID1.Text = DD_FLDQJC_IndustryTypeDataGrid.SelectedItem
            End If
            ' When the unassigned query returns no rows, that grid keeps its old ItemsSource. The
            ' row just moved then still appears until the next non-empty refresh.
            IndustryType_Basic_0 = the_svc.EXE_SQL_CAL("", "Select * From DD_FLDQJC_IndustryType where Industrystate='0' " & global_sql & " Order by IndustryID", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            If IndustryType_Basic_0.Tables(0).Rows.Count = 0 Then
            Else
                DD_FLDQJC_IndustryTypeDataGrid1.ItemsSource = IndustryType_Basic_0.Tables(0).DefaultView
                DD_FLDQJC_IndustryTypeDataGrid1.SelectedIndex = 0
                TextBox_IndustryID1.Text = DD_FLDQJC_IndustryTypeDataGrid1.SelectedItem
                TextBox_IndustryState1.Text = DD_FLDQJC_IndustryTypeDataGrid1.SelectedItem
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub DD_FLDQJC_IndustryTypeDataGrid_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles DD_FLDQJC_IndustryTypeDataGrid.MouseDoubleClick
        Try
            ' Gives the type a fresh random Guid, so it no longer carries the group's ID. With
            ' state 0 below, it returns to the unassigned pool.
            TextBox_IndustryID.Text = Guid.NewGuid.ToString
            TextBox_IndustryState.Text = 0
            If DD_FLDQJC_IndustryTypeDataGrid.Items.Count <> 0 Then
                ' The update runs only when the assigned grid has items, because it reads
                ' IndustryID from its SelectedItem.
                the_svc.EXE_SQL_CAL("", "Update DD_FLDQJC_IndustryType Set ID='" + QuoteText(TextBox_IndustryID.Text) + "',IndustryState='" & QuoteText(TextBox_IndustryState.Text) & "' Where IndustryID='" & QuoteText(DD_FLDQJC_IndustryTypeDataGrid.SelectedItem("IndustryID").ToString) & "' and LicenseNumber='" & QuoteText(LicenseNumber) & "'" & global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            End If
            ' The assigned list is re-queried with the ID field, so the type just released no
            ' longer appears in it.
            IndustryType_Basic_1 = the_svc.EXE_SQL_CAL("", "Select * From DD_FLDQJC_IndustryType where ID='" & ID.ToString & "' AND Industrystate='1' " & global_sql & " Order by IndustryID", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            If IndustryType_Basic_1.Tables(0).Rows.Count = 0 Then
            Else
                DD_FLDQJC_IndustryTypeDataGrid.ItemsSource = IndustryType_Basic_1.Tables(0).DefaultView
                DD_FLDQJC_IndustryTypeDataGrid.SelectedIndex = 0
                TextBox_IndustryState.Text = DD_FLDQJC_IndustryTypeDataGrid.SelectedItem
                TextBox_IndustryID.Text = DD_FLDQJC_IndustryTypeDataGrid.SelectedItem
            End If
            IndustryType_Basic_0 = the_svc.EXE_SQL_CAL("", "Select * From DD_FLDQJC_IndustryType where Industrystate='0' " & global_sql & " Order by IndustryID", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            If IndustryType_Basic_0.Tables(0).Rows.Count = 0 Then
            Else
                DD_FLDQJC_IndustryTypeDataGrid1.ItemsSource = IndustryType_Basic_0.Tables(0).DefaultView
                DD_FLDQJC_IndustryTypeDataGrid1.SelectedIndex = 0
                TextBox_IndustryID1.Text = DD_FLDQJC_IndustryTypeDataGrid1.SelectedItem
                TextBox_IndustryState1.Text = DD_FLDQJC_IndustryTypeDataGrid1.SelectedItem
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

End Class
