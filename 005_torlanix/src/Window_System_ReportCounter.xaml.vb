' Loads the current license's rows from the Public_SerialNumber table into a data grid and lets an
' admin edit and save them. On load, CommunicationLine sets a network-line label from the
' program's config file. A connection string is then requested from the service with that label,
' and a DataSet is filled through an adapter whose command builder later supplies the write
' commands. Columns 2 and 3 start read-only; Modify unlocks them after a confirmation, and Save
' writes changes back only while both are unlocked, then locks them again.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Public Class Window_System_ReportCounter
    Dim Public_SerialNumber_Data As DataSet
    Dim txtMsg As String
    Dim txtAffectRows As Integer = 0
    Dim the_svc As New SVC.Service1
    Dim sp As Boolean = True
    Dim adapter As New OleDb.OleDbDataAdapter
    Dim builder As OleDb.OleDbCommandBuilder

    Private ZC As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
    Private Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"
    Private Read_The_Net_Type As String
    Dim DataGrid_SelectRow As DataRowView

    Dim Inster_StrValue As String = ""
    Dim Update_StrValue As String = ""

    Private Sub Window_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            CommunicationLine()
            StyleValue = Me
            ZT_Style(StyleValue)
            Me.Style = CType(Me.FindResource("NoResize_Window"), Style)
            Border_Title.Visibility = Windows.Visibility.Collapsed
            CreateWindowTitleBar1(Me, Me.grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "报告流水号管理", Nothing, "0")
            Button5.Visibility = Windows.Visibility.Collapsed
            Public_SerialNumber_Data = New DataSet
            ' CommunicationLine must run first, because Read_The_Net_Type is passed here and is
            ' still Nothing until that method sets it.
            Dim conn As New OleDb.OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
            conn.Open()
            ' OleDb binds "?" placeholders by position, so only the order of added parameters
            ' matters, not their names. global_sql is appended verbatim after the license filter.
            adapter.SelectCommand = New OleDb.OleDbCommand("SELECT * FROM Public_SerialNumber where  LicenseNumber=?" + global_sql, conn)
            ' Concatenating with "" turns a Nothing license number into an empty string rather
            ' than a null parameter.
            adapter.SelectCommand.Parameters.AddWithValue("@LicenseNumber", LicenseNumber & "")
            ' The builder derives the insert, update and delete commands from this select, which
            ' is why Save can call adapter.Update without building SQL by hand.
            builder = New OleDb.OleDbCommandBuilder(adapter)
            adapter.Fill(Public_SerialNumber_Data)
            Public_SerialNumberDataGrid.ItemsSource = Public_SerialNumber_Data.Tables(0).DefaultView
            grid_main.DataContext = Public_SerialNumber_Data.Tables(0).DefaultView
            Public_SerialNumberDataGrid.SelectedIndex = 0
            ' Columns 2 and 3 stay locked until Button_Modify unlocks them; Button_Save reads this
            ' lock state to decide whether there is anything to save.
            Public_SerialNumberDataGrid.Columns.Item(2).IsReadOnly = True
            Public_SerialNumberDataGrid.Columns.Item(3).IsReadOnly = True
            Button_Modify.IsEnabled = IsAdmin
            Button_Save.IsEnabled = IsAdmin
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' 功能：读取数据库连接字符串和通讯线路
    ''' </summary>
    Private Sub CommunicationLine()
        Dim Reg_read_value As String
        Dim xml_dco As New Xml.XmlDocument
        ' The config file is read from the program folder, whatever the current directory is.
        xml_dco.Load(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config"))
        Reg_read_value = ""
        ' Every "value" child overwrites the label, so the last one wins; if there is none,
        ' Read_The_Net_Type stays Nothing.
        For Each child_node As Xml.XmlElement In xml_dco.SelectSingleNode("configuration").SelectSingleNode("applicationSettings").SelectSingleNode("torlanix.MySettings").SelectSingleNode("setting").ChildNodes
            If (child_node.Name = "value") Then
                If child_node.InnerText.Substring(7, 3) = "www" Then
                    Read_The_Net_Type = "联通线路"
                Else
                    Read_The_Net_Type = "电信线路"
                End If

            End If
        Next
    End Sub

    Private Sub Button_Modify_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Modify.Click
        If MsgBox("报告流水号修改要格外慎重，应在系统管理员的指导下进行，否则将导致数据紊乱或出现严重错误而无法恢复！", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "提示") = MsgBoxResult.Yes Then
            Public_SerialNumberDataGrid.IsReadOnly = False
            Public_SerialNumberDataGrid.Columns.Item(2).IsReadOnly = False
            Public_SerialNumberDataGrid.Columns.Item(3).IsReadOnly = False
        End If

    End Sub

    Private Sub Button_Save_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Save.Click
        Try
            ' Saving proceeds only when both columns were unlocked by Button_Modify_Click.
            If (Public_SerialNumberDataGrid.Columns.Item(2).IsReadOnly = True) Or (Public_SerialNumberDataGrid.Columns.Item(3).IsReadOnly = True) Then
                MsgBox("未进行任何修改，没有要保存的数据！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            If MsgBox("报告流水号修改要格外慎重，应在系统管理员的指导下进行，否则将导致数据紊乱或出现严重错误而无法恢复！", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "提示") = MsgBoxResult.Yes Then
                builder.GetUpdateCommand()
                ' Update also sends inserts and deletes for any added or removed rows, not just
                ' edits.
                adapter.Update(Public_SerialNumber_Data)
                MsgBox("保存成功", MsgBoxStyle.Information, "提示")
                ' Columns are locked again only after a successful save; if Update throws, they
                ' stay editable so the user can retry.
                Public_SerialNumberDataGrid.Columns.Item(2).IsReadOnly = True
                Public_SerialNumberDataGrid.Columns.Item(3).IsReadOnly = True
            Else
                Exit Sub
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Close.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Button5 is collapsed on load, so this handler only runs if something makes it visible again.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button5.Click
        Me.Close()
    End Sub
End Class
