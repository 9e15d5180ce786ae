' Loads departments, personnel or task helpers for one fixed unit and license number, and returns
' the chosen values through shared members of Window_FZBG_WorkPlan. Window_Loaded first reads the
' network route from the config file. It then uses Window_FZBG_WorkPlan.Tab_RBNumber to decide
' which tab to show and which queries to run. Double-clicking a personnel or department row writes
' that row's fields to Window_FZBG_WorkPlan and closes the window. On the helper tab,
' double-clicks toggle names in a text box and in an in-memory DwTaskHelper table. Button1 then
' writes those changes through adapter_yq and builder_yq, which only the helper branch of
' Window_Loaded creates.
Imports System.Data
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Data.OleDb
Imports System.Xml
Imports System.Windows.Threading
Imports System.Printing
Imports C1.C1Excel
Imports Microsoft.Reporting.WinForms
Imports torlanix.DBManage
'----------------------------------
Imports TXTextControl
Imports TXTextControl.Web
Imports TXTextControl.DocumentServer

Partial Public Class Window_FZBG_RYBM
    ''' <summary>
    ''' Filled by EXE_SQL_CAL on load. Its first table's DefaultView backs the department grid.
    ''' </summary>
    Dim Department_DaSet As New DataSet
    Dim the_svc As New SVC.Service1
    Dim sp As Boolean = True
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Dim strSQL As String = ""
    Private Personnel_DaSet As New DataSet
    Private PersonnelXB_DaSet As New DataSet
    ''' <summary>
    ''' Holds the DwTaskHelper rows for the current task. The helper double-click adds and deletes
    ''' rows in its first table, and Button1 saves and reloads it. It is assigned only in case "3"
    ''' of Window_Loaded.
    ''' </summary>
    Dim PersonnelXB1_DaSet As DataSet
    '************************************************************************************************************
    Dim adapter_yq As OleDbDataAdapter = New OleDbDataAdapter()
    Dim builder_yq As OleDbCommandBuilder
    ''' <summary>
    ''' Route label chosen by CommunicationLine and passed to GetConnectionStrings when the
    ''' DwTaskHelper connection is built.
    ''' </summary>
    Private Read_The_Net_Type As String
    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Dim image_Brush As ImageBrush
        StyleValue = Me
        ZT_Style(StyleValue)

        ''控制窗体标题栏
        CreateWindowTitleBar1(Me, Grid_Main, Grid_Name, Nothing, 2, 2, 2, bg_Img, Rectangle_Root, 0, 30, Nothing, False, "0")
        Me.Style = CType(Me.FindResource("NoResize_Window"), Style)		'控制窗体的最大、小化
        '窗体背景
        image_Brush = New ImageBrush()
        image_Brush.ImageSource = New BitmapImage(New Uri("Images/黑色背景.jpg", UriKind.Relative))
        Grid_Name.Background = image_Brush
        Grid_Name.Opacity = 0.85
        '----------------------------------------------------------------
        CommunicationLine()             '从配置文件里面读取我想要的数据
        '---------------------------------------------------------------
        LicenseNumber = "121050000300"
        DetectionUnit = "elnenor"
        Province = "辽宁省"
        sp1 = False
        ' Mode "1" shows departments, "2" personnel and "3" task helpers. Any other value loads
        ' both personnel and departments. Each numbered branch shows only its own tab and
        ' collapses the others.
        Select Case Window_FZBG_WorkPlan.Tab_RBNumber             '判断进入哪个页面  然后加载该页面的内容
            Case "1"

                strSQL = "SELECT * FROM  BasicInfo_Department Where UnitName ='" & DetectionUnit & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql
                Department_DaSet = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                DataGrid_BasicInfoDepartment.ItemsSource = Department_DaSet.Tables(0).DefaultView
                ' Selecting the first row gives the double-click handlers a SelectedItem to read.
                ' With no rows nothing is selected, and those handlers check Items.Count first.
                If DataGrid_BasicInfoDepartment.Items.Count > 0 Then
                    DataGrid_BasicInfoDepartment.SelectedIndex = 0

                End If
                TabItem_BM.Visibility = Windows.Visibility.Visible
                TabItem_BM.Focus()
                TabItem_BM.IsSelected = True
                TabItem_RY.Visibility = Windows.Visibility.Collapsed
                TabItem_RY.IsSelected = False
                TabItem_XRY.Visibility = Windows.Visibility.Collapsed
                TabItem_XRY.IsSelected = False

         
            Case "2"
                strSQL = "Select * from BasicInfo_Personnel Where Unit='" & DetectionUnit & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql
                Personnel_DaSet = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                DataGrid_Personnel.ItemsSource = Personnel_DaSet.Tables(0).DefaultView
                If DataGrid_Personnel.Items.Count > 0 Then
                    DataGrid_Personnel.SelectedIndex = 0
                End If
                TabItem_BM.Visibility = Windows.Visibility.Collapsed
                TabItem_RY.IsSelected = False
                TabItem_RY.Visibility = Windows.Visibility.Visible
                TabItem_RY.Focus()
                TabItem_RY.IsSelected = True
                TabItem_XRY.Visibility = Windows.Visibility.Collapsed
                TabItem_XRY.IsSelected = False
                '--------------------------------------------------------------------------
            Case "3"
                strSQL = "Select * from BasicInfo_Personnel Where Unit='" & DetectionUnit & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql
                PersonnelXB_DaSet = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                DataGrid_PersonnelXB.ItemsSource = PersonnelXB_DaSet.Tables(0).DefaultView
                If DataGrid_PersonnelXB.Items.Count > 0 Then
                    DataGrid_PersonnelXB.SelectedIndex = 0
                End If

                TabItem_BM.Visibility = Windows.Visibility.Collapsed
                TabItem_RY.IsSelected = False
                TabItem_RY.Visibility = Windows.Visibility.Collapsed
                TabItem_RY.Focus()
                TabItem_RY.IsSelected = False
                TabItem_XRY.Visibility = Windows.Visibility.Visible
                TabItem_XRY.IsSelected = True

                PersonnelXB1_DaSet = New DataSet
                Dim sel_yq As String = "SELECT  * FROM DwTaskHelper Where TaskId=? " + global_sql + "   ORDER BY CreateTime Desc"
                Dim Connec_yq As OleDbConnection = New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
                Connec_yq.Open()
                adapter_yq.SelectCommand = New OleDbCommand(sel_yq, Connec_yq)
                ' OleDb binds ? placeholders by position, so only the order of this parameter
                ' matters, not its name.
                adapter_yq.SelectCommand.Parameters.AddWithValue("@TaskId", Window_FZBG_WorkPlan.TeskID.ToString())
                ' The builder attaches to adapter_yq, so the later Update can use insert and
                ' delete commands generated from sel_yq.
                builder_yq = New OleDbCommandBuilder(adapter_yq)
                adapter_yq.Fill(PersonnelXB1_DaSet)
                Connec_yq.Close()
                DataGrid_HTCD.ItemsSource = PersonnelXB1_DaSet.Tables(0).DefaultView
                If DataGrid_HTCD.Items.Count > 0 Then
                    DataGrid_HTCD.SelectedIndex = 0
                End If
            ' Unlike cases "1" and "2", these queries filter by license number only, not by unit.
            Case Else
                strSQL = "Select * from BasicInfo_Personnel where LicenseNumber='" & LicenseNumber & "'" & global_sql
                Personnel_DaSet = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                DataGrid_Personnel.ItemsSource = Personnel_DaSet.Tables(0).DefaultView
                If DataGrid_Personnel.Items.Count > 0 Then
                    DataGrid_Personnel.SelectedIndex = 0
                End If
                strSQL = "SELECT * FROM  BasicInfo_Department where LicenseNumber='" & LicenseNumber & "'" & global_sql
                Department_DaSet = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                DataGrid_BasicInfoDepartment.ItemsSource = Department_DaSet.Tables(0).DefaultView
                If DataGrid_BasicInfoDepartment.Items.Count > 0 Then
                    DataGrid_BasicInfoDepartment.SelectedIndex = 0

                End If

        End Select

    End Sub
    ''' <summary>
    ''' Sets Read_The_Net_Type from the value element under the first setting node of the
    ''' application's config file.
    ''' </summary>
    Private Sub CommunicationLine()
        Dim all_node_xml As XmlDocument = Nothing
        all_node_xml = New XmlDocument
        ' With no resolver, loading does not fetch external resources referenced by the file.
        all_node_xml.XmlResolver = Nothing
        ' The config file is read from the program folder, whatever the current directory is.
        all_node_xml.Load(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config"))

        Dim a As String = ""
        ' Only the first setting element is read. If it has several value children, the last one
        ' decides the label.
        For Each x As Xml.XmlElement In all_node_xml.SelectSingleNode("configuration").SelectSingleNode("applicationSettings").SelectSingleNode("torlanix.MySettings").SelectSingleNode("setting").ChildNodes
            If x.Name = "value" Then
                ' Compares the three characters at positions 7 to 9. A value whose first seven
                ' characters are followed by www picks the first label; any other value picks the
                ' second. A value shorter than ten characters makes Substring throw, and nothing
                ' here catches it.
                If x.InnerText.Substring(7, 3) = "www" Then
                    Read_The_Net_Type = "联通线路"
                Else
                    Read_The_Net_Type = "电信线路"
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Passes the chosen person's name, ID and department back through Window_FZBG_WorkPlan and
    ''' closes the window.
    ''' </summary>
    Private Sub DataGrid_Personnel_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles DataGrid_Personnel.MouseDoubleClick
        If DataGrid_Personnel.Items.Count > 0 Then
            Window_FZBG_WorkPlan.PersonnelName = DataGrid_Personnel.SelectedItem("name").ToString()
            Window_FZBG_WorkPlan.PersonnelID = DataGrid_Personnel.SelectedItem("PersonnelID").ToString()
            Window_FZBG_WorkPlan.PersonnelDepName = DataGrid_Personnel.SelectedItem("department").ToString()
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Passes the chosen department's name and ID back through Window_FZBG_WorkPlan and closes the
    ''' window.
    ''' </summary>
    Private Sub DataGrid_BasicInfoDepartment_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles DataGrid_BasicInfoDepartment.MouseDoubleClick
        If DataGrid_BasicInfoDepartment.Items.Count > 0 Then
            Window_FZBG_WorkPlan.DepartmentName = DataGrid_BasicInfoDepartment.SelectedItem("DepartmentName").ToString()
            Window_FZBG_WorkPlan.DepartmentID = DataGrid_BasicInfoDepartment.SelectedItem("DepartmentID").ToString()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Toggles the double-clicked person as a helper. If no DwTaskHelper row has that name, the
    ''' name is added to the text box and a new row is added. If a row exists, it is deleted and the
    ''' name is cut from the text. Changes stay in PersonnelXB1_DaSet until Button1 saves them.
    ''' </summary>
    Private Sub DataGrid_PersonnelXB_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles DataGrid_PersonnelXB.MouseDoubleClick
        Try
            If DataGrid_PersonnelXB.Items.Count > 0 Then
                If TextBox_PersonnelXB.Text = Nothing Then
                    TextBox_PersonnelXB.Text = DataGrid_PersonnelXB.SelectedItem("name").ToString()
                Else
                    ' Names are compared whole after splitting on "、", so a name inside a longer
                    ' listed name is still appended.
                    If Array.IndexOf(TextBox_PersonnelXB.Text.Split("、"c), DataGrid_PersonnelXB.SelectedItem("name").ToString()) < 0 Then
                        TextBox_PersonnelXB.Text = TextBox_PersonnelXB.Text + "、" & DataGrid_PersonnelXB.SelectedItem("name")
                    End If
                End If
                Dim RowCountRe As Integer
                Dim foundFlag As String = ""
                Dim Count1 As String
                Dim Rowc As DataRow
                If DataGrid_HTCD.Items.Count > 0 Then     ' 如果已包含则删除，不包含则添加
                    DataGrid_HTCD.SelectedIndex = 0
                End If
                Count1 = DataGrid_HTCD.Items.Count.ToString()
                ' Scans every helper row in view order. If the name matches more than once,
                ' RowCountRe ends on the last match. Count1 is a string, and it is converted back
                ' to a number for the loop bound.
                For d As Integer = 0 To Count1 - 1
                    If DataGrid_PersonnelXB.SelectedItem("name").ToString() = DataGrid_HTCD.Items(d).Item("HelperName").ToString Then
                        foundFlag = "1"
                        RowCountRe = d
                    End If
                Next
                If foundFlag = "1" Then
                    ' Delete marks the row as deleted, so Update sends a delete for it. The index
                    ' comes from the grid's view order, so the row is taken from the view.
                    CType(DataGrid_HTCD.Items(RowCountRe), DataRowView).Delete()
                    Dim nameAll As String = TextBox_PersonnelXB.Text
                    Dim name As String = DataGrid_PersonnelXB.SelectedItem("name").ToString()
                    Dim nameS As String = ""
                    ' The name is cut together with one neighbouring separator, found by its first
                    ' occurrence in the text. For "A、B、C" and B, IndexOf is 2, so the middle
                    ' branch keeps "A、" and "C", giving "A、C". For "A、B" and A, the first branch
                    ' leaves "B"; for B, the end branch leaves "A".
                    If nameAll.Contains(name) = True Then
                        If nameAll.IndexOf(name) = 0 Then
                            If nameAll.Length = name.Length Then
                                nameS = ""
                            Else
                                nameS = nameAll.Substring(name.Length + 1, nameAll.Length - name.Length - 1)
                            End If
                        Else
                            If nameAll.IndexOf(name) + name.Length = nameAll.Length Then
                                nameS = nameAll.Substring(0, nameAll.IndexOf(name) - 1)
                            Else
                                nameS = nameAll.Substring(0, nameAll.IndexOf(name)) + nameAll.Substring(nameAll.IndexOf(name) + name.Length + 1, nameAll.Length - 1 - nameAll.IndexOf(name) - name.Length)
                            End If
                        End If
                    End If
                    TextBox_PersonnelXB.Text = nameS
                Else
                    ' The new row is in Added state and appears in the grid through DefaultView,
                    ' so a second double-click on the same name finds it. Deleting an Added row
                    ' removes it outright, so it never reaches the database.
                    Rowc = PersonnelXB1_DaSet.Tables(0).NewRow()
                    Rowc("TaskId") = Window_FZBG_WorkPlan.TeskID.ToString()
                    Rowc("HelperName") = DataGrid_PersonnelXB.SelectedItem("Name").ToString()
                    Rowc("CreateTime") = Now
                    PersonnelXB1_DaSet.Tables(0).Rows.Add(Rowc)
                End If
            End If
        Catch ex As Exception
            ' Any error during the toggle is shown in a message box. The text and table keep
            ' whatever changes were made before the error.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Saves the helper changes, copies the names text to Window_FZBG_WorkPlan.Name_XBRY, refreshes
    ''' and closes. It depends on builder_yq, adapter_yq and PersonnelXB1_DaSet as set in case "3"
    ''' of Window_Loaded; in any other mode builder_yq is Nothing.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        ' Has the builder generate its commands from the current SelectCommand before Update runs.
        builder_yq.GetUpdateCommand()
        ' New rows go out as inserts through adapter_yq. Its select connection was created in case
        ' "3"; Update opens and closes it.
        adapter_yq.Update(PersonnelXB1_DaSet)
        Window_FZBG_WorkPlan.Name_XBRY = TextBox_PersonnelXB.Text
        '更新数据源
        PersonnelXB1_DaSet = New DataSet
        Dim sel_yq As String = "SELECT  * FROM DwTaskHelper Where TaskId=? " + global_sql + "  ORDER BY CreateTime Desc"
        Dim Connec_yq As OleDbConnection = New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
        Connec_yq.Open()
        adapter_yq.SelectCommand = New OleDbCommand(sel_yq, Connec_yq)
        adapter_yq.SelectCommand.Parameters.AddWithValue("@TaskId", Window_FZBG_WorkPlan.TeskID.ToString())
        builder_yq = New OleDbCommandBuilder(adapter_yq)
        adapter_yq.Fill(PersonnelXB1_DaSet)
        Connec_yq.Close()
        DataGrid_HTCD.ItemsSource = PersonnelXB1_DaSet.Tables(0).DefaultView
        '-----------------------------------------------------------------------------------------------
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears the names text, unbinds the grid and closes without calling Update, so added or
    ''' deleted helper rows are dropped and Name_XBRY is left unchanged.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        TextBox_PersonnelXB.Text = ""
        DataGrid_HTCD.ItemsSource = Nothing
        Me.Close()
    End Sub
End Class
