' Shows the Public_Record_P rows for one report number and licence number in an editable grid, and
' saves changes through a data adapter whose commands are built by a command builder. The
' constructor stores the report number, flow name and permission flag; Window_Loaded then uses the
' report number in its query, and add_Click stamps new rows with it. Window_Loaded reads the line
' type from the config, opens a connection that stays open while the window is open, and fills one
' shared DataSet. Adding, deleting and grid edits change only that DataSet until Button_Save_Click
' sends them with Update. Window_Closed disposes the connection.
Imports System.Data
Imports System.Data.OleDb
Imports System.Xml


Partial Public Class Window_Record_P

    Dim FlowStatus_Basic As DataSet
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Dim sp As Boolean = True
    Dim the_svc As New SVC.Service1
    Dim report_number As String = "" '报告编号
    Dim follow_name As String = ""
    Dim Limits_Pz As Boolean = False '权限判断
    ''' <summary>
    ''' Shared by loading and saving; its select command holds the open connection and is what the
    ''' builder derives the insert, update and delete commands from.
    ''' </summary>
    Dim adapter_FlowStatus_Basic As New OleDbDataAdapter
    Dim builder_FlowStatus_Basic As OleDbCommandBuilder

    ''' <summary>
    ''' Set by CommunicationLine and passed to the connection-string lookup; stays Nothing if
    ''' reading the config fails.
    ''' </summary>
    Dim Read_The_Net_Type As String
    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            ' Must run before GetConnectionStrings, because it sets Read_The_Net_Type.
            CommunicationLine() '获取通讯线路配置信息（联通还是电信）
            CreateWindowTitleBar1(Me, Me.grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "原始记录当前持有人", Nothing, "0")
            FlowStatus_Basic = New Data.DataSet
            Dim MyConnection As New System.Data.OleDb.OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
            MyConnection.Open()
            ' OleDb binds the ? placeholders by position, so the two AddWithValue calls below must
            ' stay in placeholder order. global_sql is appended after the licence condition.
            adapter_FlowStatus_Basic.SelectCommand = New OleDb.OleDbCommand("SELECT   *  FROM      Public_Record_P WHERE   ReportNumber= ? and LicenseNumber=?" & global_sql, MyConnection)
            ' If(report_number, "") sends an empty string instead of Nothing.
            adapter_FlowStatus_Basic.SelectCommand.Parameters.AddWithValue("@ReportNumber", If(report_number, ""))
            adapter_FlowStatus_Basic.SelectCommand.Parameters.AddWithValue("@LicenseNumber", LicenseNumber & "")
            builder_FlowStatus_Basic = New System.Data.OleDb.OleDbCommandBuilder(adapter_FlowStatus_Basic)
            adapter_FlowStatus_Basic.Fill(FlowStatus_Basic)

            ' The container and the grid bind the same DefaultView, so grid edits land directly in
            ' the DataTable that Update later saves.
            Me.grid_main.DataContext = FlowStatus_Basic.Tables(0).DefaultView
            DD_FlowStatusDataGrid.ItemsSource = FlowStatus_Basic.Tables(0).DefaultView
            DD_FlowStatusDataGrid.IsEnabled = True
            DD_FlowStatusDataGrid.IsReadOnly = False
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub


    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Close.Click
        Me.Close()
    End Sub

    Private Sub Window_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Guards against Loaded having failed before the select command or its connection was
        ' created.
        If adapter_FlowStatus_Basic.SelectCommand IsNot Nothing AndAlso adapter_FlowStatus_Basic.SelectCommand.Connection IsNot Nothing Then
            adapter_FlowStatus_Basic.SelectCommand.Connection.Dispose()
        End If
    End Sub

    '保存当前资料
    Private Sub Button_Save_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Save.Click
        Try
            ' Makes the builder generate the update command now, so schema errors surface in the
            ' catch. Update then sends every added, changed and deleted row.
            builder_FlowStatus_Basic.GetUpdateCommand()
            adapter_FlowStatus_Basic.Update(FlowStatus_Basic)
            MsgBox("数据保存成功！", MsgBoxStyle.Information, "提示")
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    '新增可行性研究当前项目
    Private Sub add_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles add.Click
        Try
            Dim mNewFlowStatus_Basic As System.Data.DataRow
            mNewFlowStatus_Basic = FlowStatus_Basic.Tables(0).NewRow
            mNewFlowStatus_Basic("ID") = System.Guid.NewGuid.ToString
            mNewFlowStatus_Basic("CreateTime") = Format(DateAndTime.Now, "yyyy-MM-dd HH:mm:ss")
            ' Handler is the field DD_FlowStatusDataGrid_SelectionChanged compares with LoginName
            ' to decide what the user may do.
            mNewFlowStatus_Basic("Handler") = LoginName
            mNewFlowStatus_Basic("FlowName") = follow_name
            mNewFlowStatus_Basic("ReportNumber") = report_number
            ' These defaults fill the count and content columns so the new row is complete before
            ' the user edits it.
            mNewFlowStatus_Basic("the_error_content") = "--"
            mNewFlowStatus_Basic("matter_of_principle") = "0"
            mNewFlowStatus_Basic("Not_matter_of_principle") = "0"
            mNewFlowStatus_Basic("LicenseNumber") = LicenseNumber
            FlowStatus_Basic.Tables(0).Rows.Add(mNewFlowStatus_Basic)
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '删除可行性研究当前项目
    Private Sub del_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles del.Click
        Dim drv As System.Data.DataRowView = Nothing
        If MsgBox("真的要删除当前隐患项目吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, SoftWare_Name) = MsgBoxResult.Yes Then
            drv = TryCast(DD_FlowStatusDataGrid.SelectedItem, System.Data.DataRowView)
            If drv IsNot Nothing Then
                ' Delete only marks the row as Deleted, or drops it if it was added and never
                ' saved; the database changes only when Save is clicked.
                drv.Delete()
                MsgBox("当前项目删除成功！", vbInformation, "提示")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs before Loaded, which uses these values to build the query.
    ''' </summary>
    Public Sub New(ByVal the_reportnumber As String, ByVal the_follow_name As String, ByVal Limits_Pzm As Boolean)
        InitializeComponent()
        report_number = the_reportnumber
        follow_name = the_follow_name
        Limits_Pz = Limits_Pzm
    End Sub

    Private Sub CommunicationLine()
        Try
            Dim oXmlDoc As New XmlDocument
            oXmlDoc.Load(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config"))
            Dim LinkType As String = ""
            Dim oTopElement As Object, oConfigNode As Object, oSettingNode As Object
            oTopElement = oXmlDoc.SelectSingleNode("configuration")
            oConfigNode = oTopElement.SelectSingleNode("applicationSettings")
            oSettingNode = oConfigNode.SelectSingleNode("torlanix.MySettings")

            ' Only the first "setting" element is read. Each "value" child overwrites the result,
            ' so the last one wins.
            For Each oItemElement As XmlElement In oSettingNode.SelectSingleNode("setting").ChildNodes
                If oItemElement.Name = "value" Then
                    ' Compares the characters at index 7 to 9 of the value with "www"; any other
                    ' text selects the second line type. A value shorter than ten characters makes
                    ' Substring throw, which is reported below and leaves Read_The_Net_Type unset.
                    If oItemElement.InnerText.Substring(7, 3) = "www" Then
                        Read_The_Net_Type = "联通线路"
                    Else
                        Read_The_Net_Type = "电信线路"
                    End If
                End If
            Next
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    Private Sub DD_FlowStatusDataGrid_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles DD_FlowStatusDataGrid.SelectionChanged
        ' Without permission, both delete and the grid are disabled; with permission, delete is
        ' enabled.
        If DD_FlowStatusDataGrid.Items.Count > 0 Then '有查询数据的时候
            If Limits_Pz = False Then
                del.IsEnabled = False '不是校内人员无法：删除当前隐患
                DD_FlowStatusDataGrid.IsEnabled = False
            Else
                del.IsEnabled = True
            End If
            Dim drv As Object = DD_FlowStatusDataGrid.SelectedItem
            ' A selected row whose Handler is the current login overrides the checks above: delete
            ' is turned off, but the grid is re-enabled even without permission. drv("Handler") is
            ' late-bound through the DataRowView indexer.
            If TypeOf drv Is System.Data.DataRowView AndAlso drv("Handler").ToString = LoginName Then
                del.IsEnabled = False
                DD_FlowStatusDataGrid.IsEnabled = True
            End If
        End If

    End Sub
End Class
