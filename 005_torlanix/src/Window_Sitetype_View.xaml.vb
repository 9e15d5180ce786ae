' Lets the user build the ordered list of test items for the report type in
' Page_TypeSet.the_reporttype_id by copying rows from a private list and a public list into an
' index table, then saving that table. On load the window reads the line type from the program's
' config file. It then fills the index grid through an OleDb adapter whose command builder is kept
' for saving, loads private items over a second connection, and loads public items through the
' service object. The add buttons copy the selected source row into the index table with a
' SequenceNumber and renumber the rows after it, and the delete button renumbers rows and removes
' one. All of these edits stay in memory until the save button pushes them to the database. The
' two management buttons open Page_Site_Type dialogs and reload the matching source list when the
' dialog closes.
Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Xml
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Runtime.InteropServices


Public Class Window_Sitetype_View

    Dim ConvertGuid As Guid = Nothing
    Dim Guid_User As Guid = Nothing

    Dim IsAddorEdit As String = Nothing

    Dim Limits_User_ID As Guid = Nothing
    Dim Limits_User_Name As String
    Dim Limits_ActionGroupID As Guid = Nothing
    Dim Limits_ActionGroupName As String
    Dim Limits_ActionGroupDescription As String
    Public Window_Limits_GroupLimits_GroupID As Guid
    Public Window_Limits_GroupLimits_UserID As Guid
    Dim Str_UserName_Temp As String

    Dim BackColor_set_T As New SolidColorBrush
    Dim BackColor_set_F As New SolidColorBrush

    Dim zc As Microsoft.Win32.RegistryKey = Registry.CurrentUser
    Dim Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"

    Dim Read_The_Net_Type As String

    Dim row As DataGridRow
    Dim select1 As DataRowView
    Dim select2 As DataRowView
    Dim Limits_Group_Data As DataSet
    Dim Limits_User_Data As DataSet
    Dim Limits_Action_Data As DataSet
    Dim Basic_Department_Data As DataSet
    Dim Basic_Personnel_Data As DataSet
    Dim Limits_UserGroupRelation_Data As DataSet
    Dim Limits_ActionGroupRelation_Data As DataSet

    ''' <summary>
    ''' Service object shared by the loads here: it builds the OleDb connection strings and runs the
    ''' public-items query.
    ''' </summary>
    Dim the_svc As New SVC.Service1
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Dim sp As Boolean = True
    Dim ReturnID1 As IntPtr = CType(SYS_IsRegister.ReturnID(), IntPtr)
    Dim MachineCode As String = Marshal.PtrToStringAnsi(ReturnID1)
    Dim SQL_Str As String

    ''' <summary>
    ''' The index table, its adapter and its command builder live as long as the window, so rows
    ''' that the buttons add, renumber or delete reach the database only when button_index_Click
    ''' calls Update.
    ''' </summary>
    Dim daset_index As DataSet
    Dim adapter_index As New OleDbDataAdapter
    Dim builder_index As OleDbCommandBuilder
    Dim daset_private As DataSet
    Dim daset_public As DataSet

    ''' <summary>
    ''' Any exception while loading ends in one message box, including a malformed config value in
    ''' CommunicationLine, and any grids bound before the failure stay bound.
    ''' </summary>
    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            CreateWindowTitleBar1(Me, Me.grid_main, Nothing, Nothing, "", Nothing, 2, Nothing, Nothing, 0, 35, "操作员帐号及权限管理", vbNullString, "0")
            Me.Border_Title.Visibility = Windows.Visibility.Hidden
            ' Must run before any connection string is built, because Read_The_Net_Type is passed
            ' to GetConnectionStrings.
            CommunicationLine()
            daset_index = New DataSet
            Dim connection_index As New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
            ' The connection is opened by hand, so Fill leaves it open; the Finally block closes
            ' it.
            connection_index.Open()
            adapter_index.SelectCommand = New OleDbCommand("Select * From DD_ReportType_TestItem_Index Where ReportTypeID = ? " & global_sql + " order by SequenceNumber", connection_index)
            ' OleDb binds ? placeholders by position, so the parameter name is only a label; a
            ' missing report type id is sent as an empty string.
            adapter_index.SelectCommand.Parameters.AddWithValue("ReportTypeID", If(Page_TypeSet.the_reporttype_id, ""))
            ' The builder derives insert, update and delete commands from this select, so the
            ' adapter's select command is what the later save depends on.
            builder_index = New OleDbCommandBuilder(adapter_index)
            adapter_index.Fill(daset_index)

            DataGrid_index.ItemsSource = daset_index.Tables(0).DefaultView
            daset_private = Load_Private_Items()
            ' The private grid is bound only when the query returned rows, so an empty result
            ' leaves it without a source.
            If daset_private.Tables.Count > 0 AndAlso daset_private.Tables(0).Rows.Count > 0 Then
                DataGrid_private.ItemsSource = daset_private.Tables(0).DefaultView
            End If
            daset_public = the_svc.EXE_SQL_CAL("", "Select * From DD_ReportType_TestItem_public where 1=1" & global_sql & "  order by SequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' The public grid is bound only when txtAffectRows is above zero after the call;
            ' otherwise it keeps no source.
            If txtAffectRows > 0 Then
                DataGrid_public.ItemsSource = daset_public.Tables(0).DefaultView
            End If

            BackColor_set_T.Color = Color.FromRgb(255, 255, 255)
            BackColor_set_F.Color = Color.FromRgb(224, 245, 0)

            Me.Cursor = System.Windows.Input.Cursors.Arrow


        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("用户帐户及权限加载时出现错误！" + vbCr + "错误原因及代码：" + ex.Message, MsgBoxStyle.Information, SoftWare_Name)
        Finally
            ' Checks for a missing select command, because an exception earlier in the Try can
            ' leave it unset.
            If adapter_index.SelectCommand IsNot Nothing AndAlso adapter_index.SelectCommand.Connection IsNot Nothing Then adapter_index.SelectCommand.Connection.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Uses its own connection, disposed by Using, and Fill opens and closes it. Both the load and
    ''' the private management button call this to refresh the private list.
    ''' </summary>
    Private Function Load_Private_Items() As DataSet
        Dim ds As New DataSet
        Using connection_private As New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
            Dim adapter_private As New OleDbDataAdapter("Select * From DD_ReportType_TestItem_private Where ReportTypeID = ? " & global_sql & "  order by SequenceNumber", connection_private)
            adapter_private.SelectCommand.Parameters.AddWithValue("ReportTypeID", If(Page_TypeSet.the_reporttype_id, ""))
            adapter_private.Fill(ds)
        End Using
        Return ds
    End Function

    ''' <summary>
    ''' Sets Read_The_Net_Type from the value elements under the first setting of
    ''' torlanix.MySettings; when there are several, the last one wins.
    ''' </summary>
    Private Sub CommunicationLine()
        Dim strPath As String
        Dim doc As XmlDocument = New XmlDocument()
        ' The config file is read from the program folder, whatever the current directory is.
        doc.Load(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config"))
        strPath = ""
        For Each element As XmlElement In doc.SelectSingleNode("configuration").SelectSingleNode("applicationSettings").
            SelectSingleNode("torlanix.MySettings").SelectSingleNode("setting").ChildNodes

            If element.Name = "value" Then
                If element.InnerText.Substring(7, 3) = "www" Then
                    Read_The_Net_Type = "联通线路"
                Else
                    Read_The_Net_Type = "电信线路"
                End If

            End If
        Next

    End Sub

    Private Sub Button_MGroup_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_MGroup.Click
        Dim Page_Site_Type1 As New Page_Site_Type(1)
        Page_Site_Type1.ShowDialog()
        ' Reloads after the dialog closes so changes made there show up; unlike the load, the grid
        ' is rebound even when the table has no rows.
        daset_private = Load_Private_Items()
        If daset_private.Tables.Count > 0 Then
            DataGrid_private.ItemsSource = daset_private.Tables(0).DefaultView
        End If
    End Sub
    Private Sub Button_MGroup2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_MGroup2.Click
        Dim Page_Site_Type2 As New Page_Site_Type(2)
        Page_Site_Type2.ShowDialog()
        daset_public = the_svc.EXE_SQL_CAL("", "Select * From DD_ReportType_TestItem_public where 1=1" + global_sql + "   order by SequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
        ' Rebinds only when rows came back, so if the dialog removed every public item, the grid
        ' keeps showing the old list.
        If txtAffectRows > 0 Then
            DataGrid_public.ItemsSource = daset_public.Tables(0).DefaultView
        End If
    End Sub

    ''' <summary>
    ''' Copies the selected private item into the index table with Is_Group set to 否. The index
    ''' grid's selection decides the position: with no selection the row takes the next number, and
    ''' with a selection it goes right after the selected row. The renumbering assumes each
    ''' SequenceNumber, stored as a string, equals its grid position plus one.
    ''' </summary>
    Private Sub Button_AddGroup_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_AddGroup.Click
        If DataGrid_private.SelectedIndex <> -1 Then
            Dim dataRow As DataRowView = Nothing
            Dim mRow3 As DataRow
            Dim mRow4 As DataRow
            Dim mRow4_1 As DataRow

            Dim temp As Integer
            Dim index_SelectIndex As Integer
            Dim index_InsertID As Integer

            index_SelectIndex = DataGrid_index.SelectedIndex
            ' And evaluates both sides here, which has no effect since neither side changes
            ' anything.
            If index_SelectIndex = -1 And DataGrid_index.Items.Count = 0 Then
                index_InsertID = 1
                mRow3 = daset_index.Tables(0).NewRow()
                mRow3("GroupID") = DataGrid_private.SelectedItem("GroupID").ToString()
                mRow3("ReportTypeID") = Page_TypeSet.the_reporttype_id
                mRow3("SequenceNumber") = index_InsertID.ToString()
                mRow3("TestItem") = DataGrid_private.SelectedItem("TestItem").ToString()
                mRow3("Is_Group") = "否"
                mRow3("ItemCategory2") = DataGrid_private.SelectedItem("ItemCategory2").ToString()
                daset_index.Tables(0).Rows.Add(mRow3)
            ElseIf index_SelectIndex = -1 And DataGrid_index.Items.Count <> 0 Then
                index_InsertID = DataGrid_index.Items.Count + 1
                mRow4 = daset_index.Tables(0).NewRow()
                mRow4("GroupID") = DataGrid_private.SelectedItem("GroupID").ToString()
                mRow4("ReportTypeID") = Page_TypeSet.the_reporttype_id
                mRow4("SequenceNumber") = index_InsertID.ToString()
                mRow4("TestItem") = DataGrid_private.SelectedItem("TestItem").ToString()
                mRow4("Is_Group") = "否"
                mRow4("ItemCategory2") = DataGrid_private.SelectedItem("ItemCategory2").ToString()
                ' InsertAt appends when the position is past the last row, so the row lands at the
                ' end; for example, 4 rows give it SequenceNumber 5.
                daset_index.Tables(0).Rows.InsertAt(mRow4, index_InsertID)

            ElseIf index_SelectIndex <> -1 And DataGrid_index.Items.Count <> 0 Then

                ' A selected row at index 2 normally carries number 3, so the new row gets 4.
                index_InsertID = index_SelectIndex + 2

                mRow4_1 = daset_index.Tables(0).NewRow()
                mRow4_1("GroupID") = DataGrid_private.SelectedItem("GroupID").ToString
                mRow4_1("ReportTypeID") = Page_TypeSet.the_reporttype_id
                mRow4_1("SequenceNumber") = index_InsertID.ToString
                mRow4_1("TestItem") = DataGrid_private.SelectedItem("TestItem").ToString
                mRow4_1("Is_Group") = "否"
                mRow4_1("ItemCategory2") = DataGrid_private.SelectedItem("ItemCategory2").ToString

                ' The new row goes into the table directly after the selected row, counting rows
                ' still marked Deleted. A non-numeric SequenceNumber throws
                ' FormatException.
                daset_index.Tables(0).Rows.InsertAt(mRow4_1, daset_index.Tables(0).Rows.IndexOf(CType(DataGrid_index.SelectedItem, DataRowView).Row) + 1)
                ' Renumbering starts at the grid position equal to the selected number plus one.
                ' For example, with rows 1 to 5 and row 2 selected, if the grid shows the new row
                ' after row 2, positions 3 to 5 hold the old 3, 4 and 5, and they become 4, 5 and
                ' 6.
                temp = Integer.Parse(DataGrid_index.SelectedItem("SequenceNumber").ToString()) + 1
                For i As Integer = temp To DataGrid_index.Items.Count - 1
                    dataRow = DataGrid_index.Items(i)
                    dataRow.BeginEdit()
                    dataRow("SequenceNumber") = (Integer.Parse(dataRow("SequenceNumber").ToString()) + 1).ToString()
                    dataRow.EndEdit()
                Next
            ElseIf index_SelectIndex <> -1 And DataGrid_index.Items.Count = 0 Then
                index_InsertID = 1
                mRow3 = daset_index.Tables(0).NewRow()
                mRow3("GroupID") = DataGrid_private.SelectedItem("GroupID").ToString()

                mRow3("ReportTypeID") = Page_TypeSet.the_reporttype_id
                mRow3("SequenceNumber") = index_InsertID.ToString()
                mRow3("TestItem") = DataGrid_private.SelectedItem("TestItem").ToString()
                mRow3("Is_Group") = "否"
                mRow3("ItemCategory2") = DataGrid_private.SelectedItem("ItemCategory2").ToString()
                daset_index.Tables(0).Rows.Add(mRow3)
            End If
        Else
            MsgBox("请选择要导入的行！", MsgBoxStyle.Information, "提示")
        End If
    End Sub

    ''' <summary>
    ''' Shifts the numbers after the selected row down before removing it. For example, with rows 1
    ''' to 5 and row 2 selected, the loop covers positions 2 to 4 and turns 3, 4 and 5 into 2, 3 and
    ''' 4, then row 2 is deleted. A row loaded from the database is only marked Deleted until Update
    ''' runs, while a row added since loading is removed at once.
    ''' </summary>
    Private Sub Button_DeleGroup_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_DeleGroup.Click
        If DataGrid_index.Items.Count > 0 And (DataGrid_index.SelectedIndex <> -1) Then
            Dim dataRow As DataRowView = Nothing
            ' Starting at the selected number as a position means the loop begins with the row
            ' right after the selected one.
            For index As Integer = Integer.Parse(DataGrid_index.SelectedItem("SequenceNumber").ToString()) To DataGrid_index.Items.Count - 1
                dataRow = DataGrid_index.Items(index)
                dataRow.BeginEdit()
                dataRow("SequenceNumber") = (Integer.Parse(dataRow("SequenceNumber").ToString()) - 1).ToString()
                dataRow.EndEdit()
            Next
            dataRow = DataGrid_index.SelectedItem '得到DataRow
            dataRow.Delete() '进行删除操作
        End If
    End Sub
    Private Sub DataGrid_index_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles DataGrid_index.SelectionChanged

    End Sub

    ''' <summary>
    ''' Uses the same placement and renumbering as Button_AddGroup_Click, but the source is the
    ''' public grid and Is_Group is set to 是.
    ''' </summary>
    Private Sub Button_AddGroup2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_AddGroup2.Click
        If DataGrid_public.SelectedIndex <> -1 Then
            Dim dataRow As DataRowView = Nothing
            Dim mRow3 As DataRow
            Dim mRow4 As DataRow
            Dim mRow4_1 As DataRow
            Dim temp As Integer
            Dim index_SelectIndex As Integer
            Dim index_InsertID As Integer
            index_SelectIndex = DataGrid_index.SelectedIndex
            If index_SelectIndex = -1 And DataGrid_index.Items.Count = 0 Then
                index_InsertID = 1
                mRow3 = daset_index.Tables(0).NewRow()
                mRow3("GroupID") = DataGrid_public.SelectedItem("GroupID").ToString()
                mRow3("ReportTypeID") = Page_TypeSet.the_reporttype_id
                mRow3("SequenceNumber") = index_InsertID.ToString()
                mRow3("TestItem") = DataGrid_public.SelectedItem("TestItem").ToString()
                mRow3("Is_Group") = "是"
                mRow3("ItemCategory2") = DataGrid_public.SelectedItem("ItemCategory2").ToString()
                daset_index.Tables(0).Rows.Add(mRow3)
            ElseIf index_SelectIndex = -1 And DataGrid_index.Items.Count <> 0 Then
                index_InsertID = DataGrid_index.Items.Count + 1
                mRow4 = daset_index.Tables(0).NewRow()
                mRow4("GroupID") = DataGrid_public.SelectedItem("GroupID").ToString()
                mRow4("ReportTypeID") = Page_TypeSet.the_reporttype_id
                mRow4("SequenceNumber") = index_InsertID.ToString()
                mRow4("TestItem") = DataGrid_public.SelectedItem("TestItem").ToString()
                mRow4("Is_Group") = "是"
                mRow4("ItemCategory2") = DataGrid_public.SelectedItem("ItemCategory2").ToString()
                daset_index.Tables(0).Rows.InsertAt(mRow4, index_InsertID)

            ElseIf index_SelectIndex <> -1 And DataGrid_index.Items.Count <> 0 Then

                index_InsertID = index_SelectIndex + 2
                mRow4_1 = daset_index.Tables(0).NewRow()
                mRow4_1("GroupID") = DataGrid_public.SelectedItem("GroupID").ToString
                mRow4_1("ReportTypeID") = Page_TypeSet.the_reporttype_id
                mRow4_1("SequenceNumber") = index_InsertID.ToString
                mRow4_1("TestItem") = DataGrid_public.SelectedItem("TestItem").ToString
                mRow4_1("Is_Group") = "是"
                mRow4_1("ItemCategory2") = DataGrid_public.SelectedItem("ItemCategory2").ToString

                daset_index.Tables(0).Rows.InsertAt(mRow4_1, daset_index.Tables(0).Rows.IndexOf(CType(DataGrid_index.SelectedItem, DataRowView).Row) + 1)
                temp = Integer.Parse(DataGrid_index.SelectedItem("SequenceNumber").ToString()) + 1
                For i As Integer = temp To DataGrid_index.Items.Count - 1
                    dataRow = DataGrid_index.Items(i)
                    dataRow.BeginEdit()
                    dataRow("SequenceNumber") = (Integer.Parse(dataRow("SequenceNumber").ToString()) + 1).ToString()
                    dataRow.EndEdit()
                Next
            ElseIf index_SelectIndex <> -1 And DataGrid_index.Items.Count = 0 Then
                index_InsertID = 1
                mRow3 = daset_index.Tables(0).NewRow()
                mRow3("GroupID") = DataGrid_public.SelectedItem("GroupID").ToString()

                mRow3("ReportTypeID") = Page_TypeSet.the_reporttype_id
                mRow3("SequenceNumber") = index_InsertID.ToString()
                mRow3("TestItem") = DataGrid_public.SelectedItem("TestItem").ToString()
                mRow3("Is_Group") = "是"
                mRow3("ItemCategory2") = DataGrid_public.SelectedItem("ItemCategory2").ToString()
                daset_index.Tables(0).Rows.Add(mRow3)
            End If
        Else
            MsgBox("请选择要导入的行！", MsgBoxStyle.Information, "提示")
        End If
    End Sub

    Private Sub button_index_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_index.Click
        Try
            ' Generating the update command first means a builder failure, such as a select
            ' without a key column, reaches the message box before any row is written.
            builder_index.GetUpdateCommand()
            ' Update sends each added, changed and deleted row of the index table, opening the
            ' connection closed after loading for the duration of the call.
            adapter_index.Update(daset_index)
            MsgBox("保存成功！", MsgBoxStyle.Information, "提示")
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub DataGrid_index_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles DataGrid_index.MouseDoubleClick
        If DataGrid_index.SelectedIndex <> -1 Then
            ' DataRowView looks up columns by name without regard to case here, so groupid finds
            ' the GroupID column.
            Dim Page_Site_Type_index As New Window_Public_items(DataGrid_index.SelectedItem("groupid").ToString())
            Page_Site_Type_index.ShowDialog()
        End If
    End Sub

End Class
