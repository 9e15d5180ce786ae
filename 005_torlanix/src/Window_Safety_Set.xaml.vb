Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Shapes
Imports Microsoft.Win32

Imports System.Xml
Imports System.Management

Imports System.Data.OleDb

Imports C1.WPF
Imports C1.WPF.FlexGrid

Imports TorlaLia.SyncNavigator.ThirdPartyLib
Imports TorlaLia.SyncNavigator.ThirdPartyLib.Epsk
Imports TorlaLia.SyncNavigator.ThirdPartyLib.ThirdpartHardDog

''' <summary>
''' Window that lists in a grid every person registered under the current license number, with their
''' safety flag, MAC, computer name and start and end times. On load it also reads the configured
''' service address to pick a line label.
''' </summary>
Public Class Window_Safety_Set

    Private dada_item As DataSet
    Private txtMsg As String = ""
    Private txtAffectRows As Integer = 0
    Private sp As Boolean = True
    Private the_svc As New torlanix.SVC.Service1

    Private report_number As String = ""
    Private follow_name As String = ""
    Private Limits_Pz As Boolean = False '人员是否有审批权限
    Private dt As DataTable = Nothing

    Private adapter_FlowStatus_Basic As New OleDbDataAdapter '承载数据
    Private builder_FlowStatus_Basic As OleDbCommandBuilder
    ''' <summary>
    ''' Line label set by CommunicationLine: the first label when the configured value has "www" at
    ''' character 7, otherwise the second.
    ''' </summary>
    Private Read_The_Net_Type As String

    ''' <summary>
    ''' Runs once on load: applies styling, reads the line type, builds the title bar, then fills dt
    ''' from the service query and binds it to the grid. Any exception stops the remaining steps and
    ''' is shown in a message box.
    ''' </summary>
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try

            MainModule.StyleValue = Me
            ZT_Style(StyleValue)

            CommunicationLine()

            CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "原始记录当前持有人", Nothing, "0")


            '初始化数据结构
            dt = New DataTable
            ' Slots 1 to 7 are used; slot 0 stays Nothing and is never added, which is why the
            ' loop below starts at 1.
            Dim colItem(7) As DataColumn
            colItem(1) = New DataColumn("personal_id", Type.GetType("System.String"))
            colItem(2) = New DataColumn("name", Type.GetType("System.String"))
            colItem(3) = New DataColumn("Turn_On_Safety", Type.GetType("System.String"))
            colItem(4) = New DataColumn("The_MAC", Type.GetType("System.String"))
            colItem(5) = New DataColumn("The_Computer_Name", Type.GetType("System.String"))
            colItem(6) = New DataColumn("Start_Time", Type.GetType("System.String"))
            colItem(7) = New DataColumn("End_Time", Type.GetType("System.String"))
            For i = 1 To 7
                dt.Columns.Add(colItem(i))
            Next

            ' The right outer join keeps every person of this license even without a
            ' personal_safety row; their MAC, computer name and times then come back empty. Single
            ' quotes in LicenseNumber are doubled so the value stays one SQL literal, e.g. O'K
            ' becomes 'O''K'. Rows come back ordered by Turn_On_Safety.
            dada_item = the_svc.SQL_UserRegister("", "SELECT   dbo.LicenseRegister_personal.personal_id,   dbo.LicenseRegister_personal.name, dbo.personal_safety.Start_Time, dbo.personal_safety.End_Time, dbo.personal_safety.The_MAC, dbo.personal_safety.The_Computer_Name, dbo.LicenseRegister_personal.LicenseNumber, dbo.LicenseRegister_personal.Turn_On_Safety  FROM      dbo.personal_safety RIGHT OUTER JOIN dbo.LicenseRegister_personal ON dbo.personal_safety.personal_id = dbo.LicenseRegister_personal.personal_id WHERE   1=1 and dbo.LicenseRegister_personal.LicenseNumber='" + Replace(LicenseNumber, "'", "''") + "'  order by dbo.LicenseRegister_personal.Turn_On_Safety", txtMsg, txtAffectRows, sp, False, True, Nothing)
            ' The loop relies on txtAffectRows, set by the call above, as the row count of
            ' Tables(0). With zero rows the grid is never bound and keeps whatever source it had.
            If txtAffectRows > 0 Then
                Dim drnewrow As DataRow
                For i = 0 To txtAffectRows - 1
                    drnewrow = dt.NewRow
                    drnewrow.Item("personal_id") = dada_item.Tables(0).Rows(i).Item("personal_id").ToString
                    drnewrow.Item("name") = dada_item.Tables(0).Rows(i).Item("name").ToString
                    ' Normalises the flag: only the exact text "1" stays 1, and null, empty or any
                    ' other value becomes 0.
                    If dada_item.Tables(0).Rows(i).Item("Turn_On_Safety").ToString = "1" Then
                        drnewrow.Item("Turn_On_Safety") = "1"
                    Else
                        drnewrow.Item("Turn_On_Safety") = "0"
                    End If
                    ' ToString turns database nulls into empty strings, so every cell copied into
                    ' dt is a string.
                    drnewrow.Item("The_MAC") = dada_item.Tables(0).Rows(i).Item("The_MAC").ToString
                    drnewrow.Item("The_Computer_Name") = dada_item.Tables(0).Rows(i).Item("The_Computer_Name").ToString
                    drnewrow.Item("Start_Time") = dada_item.Tables(0).Rows(i).Item("Start_Time").ToString
                    drnewrow.Item("End_Time") = dada_item.Tables(0).Rows(i).Item("End_Time").ToString
                    dt.Rows.Add(drnewrow)
                Next
                Me.DD_FlowStatusDataGrid.ItemsSource = dt.DefaultView
            End If

        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "提示")
        End Try
    End Sub

    Private Sub Button_Close_Click(sender As Object, e As RoutedEventArgs) Handles Button_Close.Click
        Me.Close()
    End Sub

    Private Sub Button_Save_Click(sender As Object, e As RoutedEventArgs) Handles Button_Save.Click
        Try
            MsgBox("数据保存成功！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try
    End Sub

    Private Sub add_Click(sender As Object, e As RoutedEventArgs)
        Try

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the first setting under torlanix.MySettings in the config file beside the executable.
    ''' If that setting has several value children, the last one decides the label.
    ''' </summary>
    Private Sub CommunicationLine()
        Try
            Dim xDoc As New XmlDocument()
            xDoc.Load(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config"))
            Dim masterPwd As String = ""
            Dim node As Object = xDoc.SelectSingleNode("configuration")
            Dim node2 As Object = node.SelectSingleNode("applicationSettings")
            Dim node3 As Object = node2.SelectSingleNode("torlanix.MySettings")
            Dim xNodelist As XmlNodeList = node3.SelectSingleNode("setting").ChildNodes
            For Each xe As XmlElement In xNodelist
                If xe.Name = "value" Then
                    If xe.InnerText.Substring(7, 3) = "www" Then
                        Read_The_Net_Type = "联通线路"
                    Else
                        Read_The_Net_Type = "电信线路"
                    End If
                End If
            Next
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try
    End Sub

    Private Sub DD_FlowStatusDataGrid_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles DD_FlowStatusDataGrid.SelectionChanged

    End Sub

End Class
