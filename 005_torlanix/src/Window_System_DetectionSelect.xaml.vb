Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Data.OleDb
Imports System
Imports System.Data
Partial Public Class Window_System_DetectionSelect
    Dim DataView As DataView
    Dim isaddoredit As String
    Private sp As Boolean = True
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Dim the_svc As New SVC.Service1()
    Dim basicinfo_Basic As System.Data.DataSet
    Dim basicinfo_Basic1 As System.Data.DataSet
    Dim Msg As String
    Dim dt As DataTable = Nothing
    Dim SP1 As Boolean = True
    Dim sql As String = ""
    Dim ZC As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
    Dim Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"
    Dim Province_Str As String
    Dim Read_The_Net_Type As String
    Dim conn As OleDb.OleDbConnection = New OleDb.OleDbConnection(torlanix.SYS_DBConnection.ConntionString_Access)
    ''' <summary>
    ''' Every way of closing resets the shared Close_DialogResult to 0; the OK handler writes 1 only
    ''' after its Close() call has returned, so on confirmation the 1 outlasts this reset.
    ''' </summary>
    Private Sub Window_System_DetectionSelect_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Close_DialogResult = 0
    End Sub
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            '界面主题设置
            StyleValue = Me
            ZT_Style(StyleValue)
            '设置窗口的样式
            Border1.Visibility = Windows.Visibility.Collapsed
            Me.Style = Me.FindResource("NoResize_Window")

            '-----------创建窗口标题栏-----------
            CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "请选择防雷技术服务机构", Nothing, "0")
            ' The wait cursor is restored both at the end of the try block and in the catch, so a
            ' failed query does not leave it stuck.
            Me.Cursor = Cursors.Wait
            TextBox_DetectionUnit.Visibility = Windows.Visibility.Collapsed
            TextBox_DetectionUnitCode.Visibility = Windows.Visibility.Collapsed
            ' In authorize mode "B2" the left list is limited to units whose city contains
            ' MainModule.City; otherwise the pattern '%%' matches any non-null city. Both branches
            ' keep Tag <= '1', drop one named unit and append global_sql.
            If SYS_IsRegister.AuthorizeMode = "B2" Then
                ' Single quotes in the city are doubled before concatenation, e.g. a city value of
                ' a'b becomes a''b inside the LIKE literal, so the quote cannot end the string
                ' early.
                sql = "SELECT *  FROM BasicInfo_Units WHERE Tag <= '1' and city like '%" & Replace(MainModule.City, "'", "''") & "%' and detectionunit<>'沈阳市防雷检测中心(市区部)' " & global_sql & " ORDER BY DetectionUnit_Code"
            Else
                sql = "SELECT *  FROM BasicInfo_Units WHERE Tag <= '1' and city like '%%' and detectionunit<>'沈阳市防雷检测中心(市区部)' " & global_sql & " ORDER BY DetectionUnit_Code"
            End If
            basicinfo_Basic = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province_Str, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, True, True)
            ' A grid is bound and its first row selected only when the query returns rows; with
            ' zero rows it keeps no ItemsSource and has no selection.
            If basicinfo_Basic.Tables(0).Rows.Count <> 0 Then
                datagrid1.ItemsSource = basicinfo_Basic.Tables(0).DefaultView
                datagrid1.SelectedIndex = 0
            End If


            ' The right list first loads Tag '2' units whose City contains the fixed text in this
            ' pattern. It is reloaded for a real city when a left row is clicked with CheckBox_dis
            ' checked.
            basicinfo_Basic1 = the_svc.EXE_SQL_CAL("", "SELECT * FROM BasicInfo_Units WHERE City LIKE '%城市名称%' AND Tag ='2' " & global_sql & " ORDER BY SequenceNumber", txtMsg, txtAffectRows, sp, False, True, Nothing, Province_Str, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, True, True)
            If basicinfo_Basic1.Tables(0).Rows.Count <> 0 Then
                DataGrid2.ItemsSource = basicinfo_Basic1.Tables(0).DefaultView
                DataGrid2.SelectedIndex = 0
            End If


            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_Close_Click(sender As Object, e As RoutedEventArgs) Handles Button_Close.Click
        Me.DialogResult = False
        Me.Close()
        Close_DialogResult = 0
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As RoutedEventArgs) Handles Button_OK.Click
        Try
            ' When CheckBox_dis is checked, the result comes from the right grid; otherwise it
            ' comes from the left grid. Both paths fill the same hidden text boxes and shared
            ' values.
            If CheckBox_dis.IsChecked = True Then
                '选择县级城市
                If DataGrid2.SelectedItems.Count = 0 Then
                    MsgBox("您已经选择了<县防雷中心>复选框，请在右侧列表中选择县防雷中心名称，然后点击确定，如果只想查看市级防雷中心的数据，请将<县防雷中心>复选框去掉！", MsgBoxStyle.Information, "提示")
                    CheckBox_dis.Focus()
                    Exit Sub
                End If
                TextBox_DetectionUnit.Text = DataGrid2.SelectedItem("detectionunit").ToString()
                TextBox_DetectionUnitCode.Text = DataGrid2.SelectedItem("detectionunit_code").ToString()
                ' current_detectioncode and City_SJ carry the chosen unit code and city out of
                ' this dialog.
                current_detectioncode = TextBox_DetectionUnitCode.Text
                City_SJ = DataGrid2.SelectedItem("city").ToString()
            Else
                '选择市级城市
                If datagrid1.SelectedItems.Count = 0 Then
                    MsgBox("请选择要查询统计的单位名称！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                TextBox_DetectionUnit.Text = datagrid1.SelectedItem("detectionunit").ToString()
                TextBox_DetectionUnitCode.Text = datagrid1.SelectedItem("detectionunit_code").ToString()
                current_detectioncode = TextBox_DetectionUnitCode.Text
                City_SJ = datagrid1.SelectedItem("city").ToString()
            End If
            ' DialogResult is set to True only after the unit, code and city have all been copied,
            ' so callers can trust these values whenever the result is True.
            Me.DialogResult = True

            Me.Close()
            Close_DialogResult = 1
        Catch ex As Exception
            ' A selected row without one of the columns detectionunit, detectionunit_code or city
            ' throws when it is read. The window then stays open and Close_DialogResult keeps its
            ' previous value.
            MsgBox("请选择单位名称！" & ex.Message, MsgBoxStyle.Information, "提示")
            Exit Sub
        End Try
    End Sub

    Private Sub datagrid1_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles datagrid1.MouseUp
        Try
            ' The right list is refreshed only while CheckBox_dis is checked. It is filtered by
            ' the city of the clicked left row, with quotes doubled as in the load query.
            If CheckBox_dis.IsChecked = True Then
                basicinfo_Basic1 = the_svc.EXE_SQL_CAL("", "SELECT * FROM BasicInfo_Units WHERE City LIKE '%" & Replace(datagrid1.SelectedItem("city").ToString(), "'", "''") & "%' AND Tag ='2' " & global_sql & " ORDER BY SequenceNumber", txtMsg, txtAffectRows, sp, False, True, Nothing, Province_Str, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, True, True)
                If basicinfo_Basic1.Tables(0).Rows.Count <> 0 Then
                    DataGrid2.ItemsSource = basicinfo_Basic1.Tables(0).DefaultView
                    DataGrid2.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            ' A click that leaves no row selected makes SelectedItem Nothing, so reading "city"
            ' throws and this prompt appears instead.
            MsgBox("请选择单位名称！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End Try
    End Sub
End Class
