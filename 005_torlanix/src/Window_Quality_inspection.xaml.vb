' Shows and edits the quality-inspection records of one report in a grid backed by an OleDb
' adapter. The constructor stores the report number, flow name and a permission flag. On load the
' window reads the line type from the config file, opens a connection, fills a DataSet filtered by
' report and license number, and binds the grid to its first table. Add and delete change only the
' in-memory table, and Save sends every pending change through the command builder. The connection
' stays open while the window is shown and is disposed when it closes.
Imports System.Data.OleDb
Imports System.Windows.Input

Public Class Window_Quality_inspection
    Dim FlowStatus_Basic As New DataSet
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Dim sp = True '标记是否正确
    Dim the_svc As New SVC.Service1

    Dim report_number As String = ""
    Dim follow_name As String = ""
    ''' <summary>
    ''' When False, any selection change in the grid disables the grid and the delete button.
    ''' </summary>
    Dim Limits_Pz As Boolean = False


    Sub New(ByVal the_reportnumber As String, ByVal the_follow_name As String, ByVal Limits_Pzm As Boolean)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        report_number = the_reportnumber
        follow_name = the_follow_name
        Limits_Pz = Limits_Pzm

    End Sub
    Dim adapter_FlowStatus_Basic As New OleDbDataAdapter
    ''' <summary>
    ''' Builds insert, update and delete statements from the select command, which needs the queried
    ''' table to carry a primary or unique key.
    ''' </summary>
    Dim builder_FlowStatus_Basic As OleDbCommandBuilder
    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            ' Must run before the connection string is requested, because it sets
            ' Read_The_Net_Type, which is passed to GetConnectionStrings.
            CommunicationLine()

            CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "报告质量抽查", , "0")



            FlowStatus_Basic = New DataSet()
            ' This connection is kept open for the adapter and is only disposed in Window_Closed.
            Dim connection As New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True))
            connection.Open()

            adapter_FlowStatus_Basic.SelectCommand = New System.Data.OleDb.OleDbCommand("SELECT   *  " & _
                                        "FROM      Public_Quality_inspection WHERE   ReportNumber= ? and LicenseNumber=?" & global_sql, connection)
            adapter_FlowStatus_Basic.SelectCommand.Parameters.AddWithValue("@ReportNumber", If(report_number, ""))
            adapter_FlowStatus_Basic.SelectCommand.Parameters.AddWithValue("@LicenseNumber", If(LicenseNumber, ""))

            builder_FlowStatus_Basic = New OleDbCommandBuilder(adapter_FlowStatus_Basic)
            adapter_FlowStatus_Basic.Fill(FlowStatus_Basic)
            ' Both bindings share one DefaultView, so edits made through either of them land in
            ' the same DataTable that Save writes back.
            grid_main.DataContext = FlowStatus_Basic.Tables(0).DefaultView
            DD_FlowStatusDataGrid.ItemsSource = FlowStatus_Basic.Tables(0).DefaultView
            DD_FlowStatusDataGrid.IsEnabled = True
            DD_FlowStatusDataGrid.IsReadOnly = False
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "提示")

        End Try
    End Sub
    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Close.Click
        Me.Close()
    End Sub

    Private Sub Window_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Closed
        If adapter_FlowStatus_Basic.SelectCommand IsNot Nothing AndAlso adapter_FlowStatus_Basic.SelectCommand.Connection IsNot Nothing Then
            adapter_FlowStatus_Basic.SelectCommand.Connection.Dispose()
        End If
    End Sub


    Private Sub Button_Save_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Save.Click
        Try

            ' Forces the builder to generate its commands now, so Update can write every Added,
            ' Modified and Deleted row.
            builder_FlowStatus_Basic.GetUpdateCommand()
            adapter_FlowStatus_Basic.Update(FlowStatus_Basic)
            MsgBox("数据保存成功！", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "提示")
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub add_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles add.Click
        Try
            ' The new row stays in the Added state until Save; closing without saving discards it.
            Dim dr As DataRow = FlowStatus_Basic.Tables(0).NewRow
            ' A GUID string gives each new row a unique ID before it reaches the database.
            dr("ID") = System.Guid.NewGuid.ToString
            dr("CreateTime") = Format(Now(), "yyyy-MM-dd HH:mm:ss")
            dr("Handler") = LoginName
            dr("FlowName") = follow_name
            dr("ReportNumber") = report_number
            dr("the_error_content") = "--"
            dr("matter_of_principle") = "0"
            dr("Not_matter_of_principle") = "0"



            dr("LicenseNumber") = LicenseNumber
            FlowStatus_Basic.Tables(0).Rows.Add(dr)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    Private Sub del_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles del.Click
        Dim drv As System.Data.DataRowView = Nothing

        If MsgBox("真的要删除当前隐患项目吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, SoftWare_Name) = MsgBoxResult.Yes Then


            drv = TryCast(DD_FlowStatusDataGrid.SelectedItem, System.Data.DataRowView)
            If drv IsNot Nothing Then
                ' A row added and never saved is removed outright; a loaded row is only marked
                ' Deleted and leaves the database on Save.
                drv.Delete()

                MsgBox("当前项目删除成功！", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "提示")
            End If
        End If
    End Sub
    Private Sub CommunicationLine()

        Try
            Dim xmldoc As System.Xml.XmlDocument
            xmldoc = New System.Xml.XmlDocument()
            ' The config file is read from the program folder, whatever the current directory is.
            xmldoc.Load(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config"))
            Dim I_DataSoureStr As String
            I_DataSoureStr = ""
            Dim xmlnode, xmlnode2, xmlnode3 As Object
            xmlnode = xmldoc.SelectSingleNode("configuration")
            xmlnode2 = xmlnode.SelectSingleNode("applicationSettings")
            xmlnode3 = xmlnode2.SelectSingleNode("torlanix.MySettings")
            Dim xElem As System.Xml.XmlElement '声明一个Xml处理单元
            ' Walks the children of the first setting element; if several are named value, the
            ' last one sets the line type.
            For Each xElem In xmlnode3.SelectSingleNode("setting").ChildNodes
                If xElem.Name = "value" Then
                    If xElem.InnerText.Substring(7, 3) = "www" Then
                        Read_The_Net_Type = "联通线路"
                    Else
                        Read_The_Net_Type = "电信线路"
                    End If
                End If
            Next

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    Dim Read_The_Net_Type As String
    Private Sub DD_FlowStatusDataGrid_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles DD_FlowStatusDataGrid.SelectionChanged
        If Limits_Pz = False Then
            del.IsEnabled = False
            DD_FlowStatusDataGrid.IsEnabled = False
        End If

        ' When the selected row's Handler equals the current login, the grid is re-enabled for
        ' editing, while delete stays disabled.
        If TypeOf DD_FlowStatusDataGrid.SelectedItem Is System.Data.DataRowView AndAlso DD_FlowStatusDataGrid.SelectedItem("Handler").ToString() = LoginName Then
            del.IsEnabled = False
            DD_FlowStatusDataGrid.IsEnabled = True
        End If
    End Sub
End Class
