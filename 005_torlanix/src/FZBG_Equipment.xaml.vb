' Runs a WPF page that manages a unit's equipment list and checks items out and back in by
' barcode. Every read and write goes as a SQL string through one SVC.Service1 instance, with text
' values escaped by SqlText, and the returned DataSets are bound straight to grids and combo
' boxes. Loading fills the lists, sets the line type from the config file and picks a tab from the
' time of day. Submit then moves a barcode's row from state 2 to 1 on check-out and from 1 to 0 on
' return, reloading the grid after each success. BZ_Add_Click appends an unsaved row to the shared
' basic DataSet that the main grid shows.
Imports System.Data.OleDb
Imports System.Windows
Imports System.Windows.Controls
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports System.IO
Imports System.Printing


Partial Public Class Page_FZBG_Equipment
    Inherits Page

    Public Sub New()
        ' 此调用是 InitializeComponent() 所必需的。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
    End Sub

    Dim crname As String = ""
    ''' <summary>
    ''' Grows by one equipment name on every successful check-out or return in Submit, and nothing
    ''' in this page clears it.
    ''' </summary>
    Dim smsg As String = ""
    Dim outorin As Integer = 1

    ''' <summary>
    ''' Passed in two argument positions of every EXE_SQL_CAL call, and this page never changes it.
    ''' </summary>
    Dim sp As Boolean = True

    ''' <summary>
    ''' One service instance serves every query and update on the page.
    ''' </summary>
    Dim the_svc As SVC.Service1 = New SVC.Service1
    ''' <summary>
    ''' txtMsg and txtAffectRows are passed to each call; Submit reads txtAffectRows after an update
    ''' as the number of rows it changed.
    ''' </summary>
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    ''' <summary>
    ''' Set to "1" when BZ_Add_Click starts a new record; no other value is assigned in this page.
    ''' </summary>
    Dim editorupdate As String = ""

    Dim adapter As OleDbDataAdapter = New OleDbDataAdapter
    ''' <summary>
    ''' Receives the row count of the barcode lookups in Submit, and that count also appears in the
    ''' failure messages.
    ''' </summary>
    Dim IntNo As Integer = 0

    ''' <summary>
    ''' Window_Loaded and Submit each declare a local strSQL, so neither of them reads or writes
    ''' this field.
    ''' </summary>
    Dim strSQL As String = ""

    ''' <summary>
    ''' Runs the whole page setup in order; each query result is bound as soon as it returns, so a
    ''' later failure leaves the earlier lists filled.
    ''' </summary>
    Private Sub Window_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Dim strSQL As String
        Try
            ' The page is handed to ZT_Style through the shared StyleValue.
            StyleValue = Me
            ZT_Style(StyleValue)
            Border1.Visibility = Windows.Visibility.Hidden
            TabControl1.Margin = New Thickness(0)

            imagen1.Source = bitmap_test.returnbitmap("images/首记录.dat")
            imagen2.Source = bitmap_test.returnbitmap("images/上一条.dat")
            imagen3.Source = bitmap_test.returnbitmap("images/下一条.dat")
            imagen4.Source = bitmap_test.returnbitmap("images/末记录.dat")

            imagen5.Source = bitmap_test.returnbitmap("images/添加.dat")
            imagen6.Source = bitmap_test.returnbitmap("images/修改2.dat")
            imagen7.Source = bitmap_test.returnbitmap("images/保存.dat")
            imagen8.Source = bitmap_test.returnbitmap("images/取消.dat")
            imagen9.Source = bitmap_test.returnbitmap("images/删除.dat")
            imagen10.Source = bitmap_test.returnbitmap("ico/退出3.dat")

            ' imagen11 to imagen13 all show the same save icon file.
            imagen11.Source = bitmap_test.returnbitmap("images/保存.dat")
            imagen12.Source = bitmap_test.returnbitmap("images/保存.dat")
            imagen13.Source = bitmap_test.returnbitmap("images/保存.dat")
            '通讯线路
            CommunicationLine()
            '仪器、装备管理
            strSQL = "SELECT * FROM Equipment WHERE (unit LIKE '%" & SqlText(SYS_DBConnection.DetectionUnit) & "%') AND (Type LIKE '%%') " & MainModule.global_sql & " ORDER BY id, Type"
            ' The full list goes into the shared basic DataSet, not a local one, because
            ' BZ_Add_Click adds rows to basic.Tables(0) and this grid shows them through the same
            ' DefaultView. Type LIKE '%%' matches any non-null Type, so rows with a NULL Type are
            ' left out.
            basic = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
            EquipmentDataGrid.ItemsSource = basic.Tables(0).DefaultView
            ' Selecting only when rows exist avoids setting index 0 on an empty list.
            If EquipmentDataGrid.Items.Count > 0 Then EquipmentDataGrid.SelectedIndex = 0

            ' This second grid keeps only rows whose Type contains 检测仪器.
            strSQL = "SELECT *  FROM Equipment WHERE (unit LIKE '%" & SqlText(SYS_DBConnection.DetectionUnit) & "%') AND (Type LIKE '%检测仪器%') " & MainModule.global_sql & " ORDER BY id, Type"
            Dim ds_instrument As DataSet = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
            EquipmentDataGrid1.ItemsSource = ds_instrument.Tables(0).DefaultView
            ' Only State = '2' rows are listed, the same state the check-out update in Submit
            ' requires, so the grid opens showing items that can be checked out.
            strSQL = "SELECT   * FROM      Equipment_Management WHERE   (DetectionUnit_Code = '" & SqlText(SYS_DBConnection.DetectionUnit_Code) & "') AND (State = '2') AND (Group_NO LIKE '%%') " & MainModule.global_sql & " ORDER BY Group_NO, EquipmentName"
            Dim ds_EM As DataSet = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
            Equipment_ManagementDataGrid1.ItemsSource = ds_EM.Tables(0).DefaultView
            '基本信息--科室管理
            strSQL = "SELECT   * FROM      BasicInfo_Department WHERE  ( (UnitName LIKE '%" & SqlText(SYS_DBConnection.DetectionUnit) & "%') OR  (DetectionUnit_Code = '" & SqlText(SYS_DBConnection.DetectionUnit_Code) & "')) " & MainModule.global_sql & ""
            ' A department matches either by a name containing the unit's name or by an exact unit
            ' code, and one DataView feeds all three department combo boxes.
            Dim ds_department As DataSet = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
            ComboBox3.ItemsSource = ds_department.Tables(0).DefaultView '科室ComboBox
            ComboBox_DepartMent.ItemsSource = ds_department.Tables(0).DefaultView '科室ComboBox
            ComboBox_OutIn_DepartMent.ItemsSource = ds_department.Tables(0).DefaultView '科室ComboBox
            '人员任免
            strSQL = "SELECT  * FROM  BasicInfo_Personnel WHERE   (unit LIKE '%" & SqlText(SYS_DBConnection.DetectionUnit) & "%') OR (unit_code = '" & SqlText(SYS_DBConnection.DetectionUnit_Code) & "') " & MainModule.global_sql & " ORDER BY name"
            ' Personnel match by unit name or unit code, ordered by name, and one view feeds all
            ' three person combo boxes.
            Dim ds_personnel As DataSet = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
            ComboBox_OutPerson_.ItemsSource = ds_personnel.Tables(0).DefaultView '人员任免ComboBox
            ComboBox_OutPerson.ItemsSource = ds_personnel.Tables(0).DefaultView '人员任免ComboBox
            ComboBox_InPerson.ItemsSource = ds_personnel.Tables(0).DefaultView '人员任免ComboBox
            '仪器、装备管理
            isedit1(False)
            ' isedit1(False) and Button_IsEnable1(True) set the idle state; BZ_Add_Click calls the
            ' same two methods with the opposite flags when a row is added.
            Button_IsEnable1(True)
            ' Save and Cancel stay disabled until an add begins.
            BZ_Save.IsEnabled = False
            BZ_Cancel.IsEnabled = False

            '出入库模块
            WrapPanel_Out.Visibility = Windows.Visibility.Visible
            ' The check-out panel starts visible and the return panel hidden.
            WrapPanel_In.Visibility = Windows.Visibility.Hidden

            ' These texts are prompts only; Submit writes Now() and LoginName into the database
            ' and never reads these boxes.
            TextBox_OutPersonTime.Text = "自动提取当前时间"
            TextBox_OutAdministrator.Text = "自动提取当前用户"
            TextBox_InPersonTime.Text = "自动提取当前时间"
            TextBox_InAdministrator.Text = "自动提取当前用户"

            ' Format keeps today's date and fixes the time, so this always yields the current day
            ' at 22:00:00 as text.
            claimDeadline = Format(Now, "yyyy-MM-dd 22:00:00")


            TextBox1.Text = LoginName
            TextBox6.Focus()
            ' Focus is set twice and the second call wins, so the cursor ends in the check-out
            ' barcode box.
            TextBox_OutBarCode.Focus()

            ' Each test compares Now with today's date at a fixed hour, the formatted string being
            ' turned into a Date. The bounds are strict, so at exactly 13:00:00 neither of the
            ' first two branches runs. At 10:30 check-out is chosen. At 17:00 return is chosen,
            ' and then focus moves to TabItem2, because 16:00 to 18:00 lies in both windows.
            If Now() > Format(Now, "yyyy-MM-dd 7:00:00") And Now() < Format(Now, "yyyy-MM-dd 13:00:00") Then
                TabItem3.Focus()
                ' Raising ClickEvent by hand runs the radio button's Click handlers without
                ' toggling its IsChecked value.
                RadioButton_Out.RaiseEvent(New RoutedEventArgs(Primitives.ButtonBase.ClickEvent, RadioButton_Out))
            End If

            If Now() > Format(Now, "yyyy-MM-dd 13:00:00") And Now() < Format(Now, "yyyy-MM-dd 18:00:00") Then
                TabItem3.Focus()
                RadioButton_In.RaiseEvent(New RoutedEventArgs(Primitives.ButtonBase.ClickEvent, RadioButton_In))
            End If

            ' From 16:00 to 22:00 the page opens on TabItem2.
            If Now() > Format(Now, "yyyy-MM-dd 16:00:00") And Now() < Format(Now, "yyyy-MM-dd 22:00:00") Then
                TabItem2.Focus()
            End If
        Catch ex As Exception
            ' Any exception stops the rest of the setup, including one thrown inside
            ' CommunicationLine.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '通讯线路
    Private Sub CommunicationLine()
        ' Sets the shared Read_The_Net_Type by inspecting the value of the first setting in the
        ' program's config file.
        Dim Read_The_Net_Name As String
        Dim xmlDoc As New System.Xml.XmlDocument()
        ' The config file is read from the program folder, whatever the current directory is.
        xmlDoc.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config"))
        Read_The_Net_Name = ""
        ' SelectSingleNode returns the first match, so only the first setting element under
        ' torlanix.MySettings is inspected.
        Dim xn As Object = xmlDoc.SelectSingleNode("configuration")
        Dim settingNodes As System.Xml.XmlNodeList = xn.SelectSingleNode("applicationSettings").SelectSingleNode("torlanix.MySettings").SelectSingleNode("setting").ChildNodes
        For Each fristNode As System.Xml.XmlElement In settingNodes
            If fristNode.Name = "value" Then
                If fristNode.InnerText.Substring(7, 3) = "www" Then
                    Read_The_Net_Type = "联通线路"
                Else
                    Read_The_Net_Type = "电信线路"
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Doubles each single quote so that a value can sit inside a quoted SQL literal: a'b becomes
    ''' a''b. Nothing gives an empty string.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' SubmitType is compared with the numbers 1 and 2, so "1" runs check-out, "2" runs return and
    ''' any other value does nothing.
    ''' </summary>
    Private Sub Submit(ByVal SubmitType As String)
        Dim strSQL As String
        Dim ds As DataSet
        Try

            If SubmitType = 1 Then   '出库提交
                If Equipment_ManagementDataGrid1.SelectedItems.Count = 0 Then
                    MsgBox("没有要出库的仪器、装备！", MsgBoxStyle.Information, SoftWare_Name)
                    TextBox_OutBarCode.Text = ""
                    TextBox_OutBarCode.Focus()
                    Exit Sub
                End If

                '先查询这个条形码的设备或仪器是否存在
                daSet = the_svc.EXE_SQL_CAL("", "select * from  Equipment_Management  where barcode='" & SqlText(TextBox_OutBarCode.Text) & "' and state=2 and LicenseNumber='" & SqlText(LicenseNumber) & "'" & MainModule.global_sql, txtMsg, IntNo, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                ' Group_no and EquipmentName combine into the form A<B> for the status text.
                If IntNo > 0 Then
                    EquipmentName = daSet.Tables(0).Rows(0).Item("Group_no") & "<" & daSet.Tables(0).Rows(0).Item("EquipmentName") & ">"
                    daSet = Nothing
                End If

                strSQL = "Update Equipment_Management set OutOperator='" & SqlText(LoginName) & "',OutPersonTime='" & Now() & "',Outperson='" & SqlText(TextBox_OutPerson.Text) & "',state=1 where barcode='" & SqlText(TextBox_OutBarCode.Text) & "' and state=2" & MainModule.global_sql
                ' The update also requires state=2 and the license number, so a barcode that is
                ' already out or belongs to another license changes no rows.
                the_svc.EXE_SQL_CAL("", "Update Equipment_Management set OutOperator='" & SqlText(LoginName) & "',OutPersonTime='" & Now() & "',Outperson='" & SqlText(TextBox_OutPerson.Text) & "',state=1 where barcode='" & SqlText(TextBox_OutBarCode.Text) & "' and state=2 and LicenseNumber='" & SqlText(LicenseNumber) & "'" & MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                ' Success rests on the number of rows the update changed, as for a return.
                If txtAffectRows > 0 Then

                    ' The name appended comes from the grid's selected row, which need not be the
                    ' row with the scanned barcode.
                    smsg &= Equipment_ManagementDataGrid1.SelectedItem("Equipmentname").ToString
                    TextBlock_State.Text = EquipmentName & "出库成功！"
                    ' The reloaded list keeps State = '2' and narrows by the department text, so
                    ' the item just checked out drops out of it.
                    strSQL = "SELECT   * FROM      Equipment_Management WHERE   (DetectionUnit_Code = '" & SqlText(SYS_DBConnection.DetectionUnit_Code) & "') AND (State = '2') AND (Group_NO LIKE '%" & SqlText(TextBox_OutIn_DepartMent.Text) & "%') " & MainModule.global_sql & " ORDER BY Group_NO, EquipmentName"
                    ds = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                    Equipment_ManagementDataGrid1.ItemsSource = ds.Tables(0).DefaultView
                    WrapPanel16.DataContext = ds.Tables(0).DefaultView


                    TextBox_OutBarCode.Text = ""
                    TextBox_OutBarCode.Focus()

                    ' Sound paths start from the current directory, while the config file was read
                    ' from the program folder.
                    PlaySound(System.IO.Directory.GetCurrentDirectory & "\Sound\Out_OK.wav", 0, 1)
                    If Equipment_ManagementDataGrid1.Items.Count <> 0 Then Equipment_ManagementDataGrid1.SelectedIndex = 0
                Else
                    ' The number shown is the lookup's row count, not the update's.
                    TextBlock_State.Text = "设备出库失败（" & IntNo.ToString & "）！"
                    PlaySound(System.IO.Directory.GetCurrentDirectory & "\Sound\Out_NO.wav", 0, 1)
                End If

            End If

            If SubmitType = 2 Then  '入库提交
                ' The chosen person is copied into TextBox_InPerson1, and that copy must be
                ' non-empty before any database work.
                TextBox_InPerson1.Text = TextBox_InPerson.Text
                If TextBox_InPerson1.Text = "" Then
                    MsgBox("没有选择入库人！", MsgBoxStyle.Information, "提示")
                    TextBox_IntBarCode.Text = ""
                    Exit Sub
                End If
                If Equipment_ManagementDataGrid1.SelectedItems.Count = 0 Then
                    MsgBox("没有要入库的仪器、装备！", MsgBoxStyle.Information, SoftWare_Name)
                    TextBox_IntBarCode.Text = ""
                    TextBox_IntBarCode.Focus()
                    Exit Sub
                End If
                '先查询这个条形码的设备或仪器是否存在
                daSet = the_svc.EXE_SQL_CAL("", "select * from Equipment_Management  where barcode='" & SqlText(TextBox_IntBarCode.Text) & "' and state=1 and LicenseNumber='" & SqlText(LicenseNumber) & "'" & MainModule.global_sql, txtMsg, IntNo, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                If IntNo > 0 Then
                    EquipmentName = daSet.Tables(0).Rows(0).Item("Group_no") & "<" & daSet.Tables(0).Rows(0).Item("EquipmentName") & ">" '取仪器或设备的名称
                    daSet = Nothing
                End If

                ' The condition dialog opens only when the lookup found a checked-out row.
                ' strBarCode hands it the barcode, and a False DialogResult abandons the return.
                If IntNo > 0 Then
                    Dim Window_EquipmentState = New Window_FZBG_EquipmentState()
                    strBarCode = TextBox_IntBarCode.Text
                    Window_EquipmentState.ShowDialog()
                    If Window_EquipmentState.DialogResult = False Then
                        Exit Sub
                    End If
                End If

                ' Reset so that, when strState is neither "1" nor "0", no update runs and the
                ' check below reports failure.
                txtAffectRows = 0
                ' strState "1" records a good return with instate=1 and 良好, while "0" records
                ' instate=0 with EquipmentState as the description; both require state=1 and set
                ' it to 0.
                If strState = "1" Then
                    the_svc.EXE_SQL_CAL("", "Update Equipment_Management set inOperator='" & SqlText(LoginName) & "',InPersonTime='" & Now() & "',inperson='" & SqlText(TextBox_InPerson.Text) & "',state=0,instate=1,StateDescribe='良好' where barcode='" & SqlText(TextBox_IntBarCode.Text) & "' and state=1 and LicenseNumber='" & SqlText(LicenseNumber) & "'" & MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                    daSet = Nothing
                ElseIf strState = "0" Then
                    the_svc.EXE_SQL_CAL("", "Update Equipment_Management set inOperator='" & SqlText(LoginName) & "',InPersonTime='" & Now() & "',inperson='" & SqlText(TextBox_InPerson.Text) & "',state=0,instate=0,StateDescribe='" & SqlText(EquipmentState) & "' where barcode='" & SqlText(TextBox_IntBarCode.Text) & "' and state=1 and LicenseNumber='" & SqlText(LicenseNumber) & "'" & MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                    daSet = Nothing
                End If

                ' Success here rests on the number of rows the update changed.
                If txtAffectRows > 0 Then
                    smsg &= Equipment_ManagementDataGrid1.SelectedItem("Equipmentname").ToString
                    TextBlock_State.Text = EquipmentName & "入库成功！"
                    ' After a return the grid lists State = '1' rows, those still out, for the
                    ' same department text.
                    strSQL = "SELECT   * FROM      Equipment_Management WHERE   (DetectionUnit_Code = '" & SqlText(SYS_DBConnection.DetectionUnit_Code) & "') AND (State = '1') AND (Group_NO LIKE '%" & SqlText(TextBox_OutIn_DepartMent.Text) & "%') " & MainModule.global_sql & " ORDER BY Group_NO, EquipmentName"
                    ds = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                    Equipment_ManagementDataGrid1.ItemsSource = ds.Tables(0).DefaultView
                    WrapPanel16.DataContext = ds.Tables(0).DefaultView

                    TextBox_IntBarCode.Text = ""
                    TextBox_IntBarCode.Focus()
                    PlaySound(System.IO.Directory.GetCurrentDirectory & "\Sound\In_OK.wav", 0, 1)
                    If Equipment_ManagementDataGrid1.Items.Count <> 0 Then Equipment_ManagementDataGrid1.SelectedIndex = 0
                Else
                    TextBlock_State.Text = "设备入库失败（" & IntNo.ToString & "）！"
                End If
            End If
        Catch ex As Exception
            ' Both barcode boxes are cleared, so the next scan starts empty whichever branch
            ' failed.
            TextBox_OutBarCode.Text = ""
            TextBox_IntBarCode.Text = ""
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a new record in memory only; the row is added to basic and shown, and nothing is
    ''' written to the database here.
    ''' </summary>
    Private Sub BZ_Add_Click(sender As Object, e As RoutedEventArgs) Handles BZ_Add.Click
        Dim basic_newrow As DataRow
        Try

            ' A new GUID becomes the EquipmentID, so the row has a unique key before any save.
            TextBox_id.Text = System.Guid.NewGuid.ToString
            TextBox_unitcode.Text = DetectionUnit_Code
            TextBox_unit.Text = DetectionUnit
            '----添加新行-----------------------
            basic_newrow = basic.Tables(0).NewRow()   ' 创建DataRow对象
            basic_newrow.Item("EquipmentID") = TextBox_id.Text

            basic_newrow.Item("unit_code") = TextBox_unitcode.Text
            basic_newrow.Item("unit") = TextBox_unit.Text
            ' Adding to basic.Tables(0) makes the row appear in EquipmentDataGrid through the
            ' DefaultView bound at load.
            basic.Tables(0).Rows.Add(basic_newrow)

            ' The new row is the last item of the unsorted view, so index Count - 1 selects it.
            EquipmentDataGrid.SelectedIndex = EquipmentDataGrid.Items.Count - 1
            EquipmentDataGrid.ScrollIntoView(EquipmentDataGrid.SelectedItem)
            editorupdate = "1"

            isedit1(True)
            Button_IsEnable1(False)
            ' Type and department stay read-only while an add is in progress.
            TextBox_Type.IsReadOnly = True
            TextBox_DepartMent.IsReadOnly = True
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Dim adapter_yq As OleDbDataAdapter = New OleDbDataAdapter()
    Dim parameter As OleDbParameter

    ''' <summary>
    ''' A full registry path under HKEY_CURRENT_USER, written in the form that includes the hive
    ''' name.
    ''' </summary>
    Dim Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"
    ''' <summary>
    ''' ZC is the HKEY_CURRENT_USER root key, the same hive that Registry_D names.
    ''' </summary>
    Dim ZC As RegistryKey = Registry.CurrentUser
End Class
