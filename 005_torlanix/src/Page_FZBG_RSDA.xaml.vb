Imports System.Data.SqlClient
Imports System.Printing
Imports System.Windows.Controls
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Markup
Imports C1.WPF.C1Chart

Partial Public Class Page_FZBG_RSDA
    ''' <summary>
    ''' Holds the number of rows the duplicate-name check in TextBox_Name_LostFocus found; it stays
    ''' set between that query and the clearing step, and is set back to 0 once the name box has
    ''' been cleared.
    ''' </summary>
    Dim IS_Exist_Count As Short
    ''' <summary>
    ''' The Limits_* flags are set from the View_Limits queries in Limits_Load and read by
    ''' Button_IsEnable1 under AuthorizeMode "A1", where each one is ORed with IsAdmin to decide
    ''' whether a button is enabled.
    ''' </summary>
    Dim Limits_Addnew As Boolean
    Dim Limits_Edit As Boolean
    Dim Limits_Delete As Boolean
    Dim Limits_View As Boolean
    Dim Limits_Print As Boolean
    Dim Limits_Statistics As Boolean

    Dim sp As Boolean = True
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Dim the_svc As New torlanix.SVC.Service1
    Dim Personnel_Basic As DataSet
    Dim Department_Basic As DataSet
    ''' <summary>
    ''' Edit mode shared by the handlers: "1" means a new row is being added, "2" means the selected
    ''' row is being edited, and "" means browsing. BZ_Save and BZ_Cancel branch on it, and
    ''' TextBox_Name_LostFocus runs its check only in "1".
    ''' </summary>
    Dim IsAddOrEdit As String = ""
    Dim Department_Str As String
    ''' <summary>
    ''' Status text from the last Insert, Update or Delete run through Data_Information; BZ_Save
    ''' treats only the service's success text as success and then clears the field, so an old
    ''' result cannot be read twice.
    ''' </summary>
    Dim Personnel_Str As String
    Dim sql As String = ""
    ''' <summary>
    ''' The order here matters: Limits_Load must run before Button_IsEnable1 so the permission flags
    ''' are filled, and the Personnel and Department selects must run before their DataSets are
    ''' bound to the grid, form and combo box.
    ''' </summary>
    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            Border1.Visibility = Windows.Visibility.Collapsed
            TabControl1.Margin = New Thickness(0)
            Limits_Load()
            ' Fills Personnel_Basic; if the call fails, the Tables(0) access on the next line
            ' throws and the Catch below shows the message.
            Data_Information("Select", "Personnel")
            Grid_Main.DataContext = Personnel_Basic.Tables(0).DefaultView
            Personal_infoDataGrid.ItemsSource = Personnel_Basic.Tables(0).DefaultView
            Personal_infoDataGrid.SelectedIndex = 0
            WrapPanel_BasicInfo_Personnel.DataContext = Personnel_Basic.Tables(0).DefaultView
            ' These assignments run after Limits_Load, which set the same image controls in a
            ' different order, so these are the sources that remain on screen.
            imagen1.Source = bitmap_test.returnbitmap("Images/首记录.dat")
            imagen2.Source = bitmap_test.returnbitmap("Images/上一条.dat")
            imagen3.Source = bitmap_test.returnbitmap("Images/下一条.dat")
            imagen4.Source = bitmap_test.returnbitmap("Images/末记录.dat")
            Imagen5.Source = bitmap_test.returnbitmap("Images/添加.dat")
            imagen6.Source = bitmap_test.returnbitmap("Images/修改2.dat")
            imagen7.Source = bitmap_test.returnbitmap("Images/保存.dat")
            imagen8.Source = bitmap_test.returnbitmap("Images/取消.dat")
            imagen9.Source = bitmap_test.returnbitmap("Images/删除.dat")
            imagen10.Source = bitmap_test.returnbitmap("ico/退出3.dat")
            Data_Information("Select", "Department")
            ComboBox_Department.ItemsSource = Department_Basic.Tables(0).DefaultView
            ' Starts in browse mode: the form fields are locked and navigation is enabled, so only
            ' the Add, Modify and Delete buttons allowed by the permissions are usable.
            is_edit1(False)
            Button_IsEnable1(True)
            TextBox_id.Visibility = Windows.Visibility.Collapsed
            BZ_Save.IsEnabled = False
            BZ_Cancel.IsEnabled = False
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Sets Limits_Addnew, Limits_Edit and Limits_Delete by sending one View_Limits query per
    ''' action path for the current user and license. Any returned row turns the flag on and an
    ''' empty result turns it off, so no error handling is needed in the check itself.
    ''' </summary>
    Private Sub Limits_Load()
        imagen1.Source = bitmap_test.returnbitmap("Images/首记录.dat")
        imagen2.Source = bitmap_test.returnbitmap("Images/上一条.dat")
        imagen3.Source = bitmap_test.returnbitmap("Images/下一条.dat")
        imagen4.Source = bitmap_test.returnbitmap("Images/末记录.dat")
        Imagen5.Source = bitmap_test.returnbitmap("Images/修改2.dat")
        imagen6.Source = bitmap_test.returnbitmap("Images/保存.dat")
        imagen7.Source = bitmap_test.returnbitmap("Images/取消.dat")
        imagen8.Source = bitmap_test.returnbitmap("Images/删除.dat")
        imagen9.Source = bitmap_test.returnbitmap("ico/退出3.dat")
        Dim DataOpt As Class_DataOpt
        DataOpt = New Class_DataOpt(ConntionString_SQL)
        Dim Limits_DataSet As DataSet
        Dim ResulTable As DataTable
        Dim MessageTable As DataTable
        Dim TempMessage As String = ""
        ' These locals hide the class fields of the same name, so status values from the
        ' permission queries never reach the shared txtMsg and txtAffectRows fields.
        Dim txtMsg As String = ""
        Dim txtAffectRows As Integer = 0
        ResulTable = Nothing
        MessageTable = Nothing
        Limits_DataSet = New DataSet()
        ' The action path is part of a LIKE pattern with % on both sides, so any actionName that
        ' contains this path counts as the add permission.
        sql = "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & SqlText(UserID) & "' and actionName like '%辅助办公\人事档案管理\档案管理\添加%' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql
        Limits_DataSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
        ResulTable = Limits_DataSet.Tables(0)
        If ResulTable.Rows.Count > 0 Then
            Limits_Addnew = True
        Else
            Limits_Addnew = False
        End If
        Limits_DataSet = Nothing
        ResulTable = Nothing
        sql = "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & SqlText(UserID) & "' and actionName like '%辅助办公\人事档案管理\档案管理\修改%' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql
        Limits_DataSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
        ResulTable = Limits_DataSet.Tables(0)
        If ResulTable.Rows.Count > 0 Then
            Limits_Edit = True
        Else
            Limits_Edit = False
        End If
        Limits_DataSet = Nothing
        ResulTable = Nothing
        sql = "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & SqlText(UserID) & "' and actionName like '%辅助办公\人事档案管理\档案管理\删除%' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql
        Limits_DataSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
        ResulTable = Limits_DataSet.Tables(0)
        If ResulTable.Rows.Count > 0 Then
            Limits_Delete = True
        Else
            Limits_Delete = False
        End If
    End Sub
    ''' <summary>
    ''' Builds and runs one SQL statement chosen by DataType ("Personnel" or "Department") and Data
    ''' ("Select", "Insert", "Update" or "Delete"). Selects replace Personnel_Basic or
    ''' Department_Basic, and Personnel writes leave their status in Personnel_Str. Any other pair
    ''' of values builds no statement and runs nothing. This local sql hides the class field of the
    ''' same name.
    ''' </summary>
    Private Sub Data_Information(ByVal Data As String, ByVal DataType As String)
        Dim sql As String = ""
        Dim DetectionUnit_sql As String = ""
        Dim Department_sql As String = ""

        ' For writes only, a blank UnitID or DepartmentID becomes the bare SQL keyword NULL with
        ' no quotes, so the column is stored as NULL. Otherwise the value is wrapped in quotes.
        ' For example, "" becomes NULL and "D01" becomes 'D01'.
        If (DataType = "Personnel" And Data = "Insert") Or (DataType = "Personnel" And Data = "Update") Then
            If TextBox_DepartmentID.Text = "" Or TextBox_DepartmentID.Text = Nothing Then
                Department_sql = "NULL"
                ' Setting the box to Nothing clears it, so the form matches the NULL being
                ' written.
                TextBox_DepartmentID.Text = Nothing
            Else
                Department_sql = "'" & SqlText(TextBox_DepartmentID.Text) & "'"
            End If

            If TextBox_UnitID.Text = "" Or TextBox_UnitID.Text = Nothing Then
                DetectionUnit_sql = "NULL"
                TextBox_UnitID.Text = Nothing
            Else
                DetectionUnit_sql = "'" & SqlText(TextBox_UnitID.Text) & "'"
            End If
        End If
        Select Case DataType
            Case "Personnel"
                Select Case Data
                    Case "Select"
                        ' Personnel are matched on unit name OR unit code and sorted by Name. This
                        ' sort order is why BZ_Save reselects index 0 after it reloads the data.
                        sql = "Select * FROM BasicInfo_Personnel WHERE unit= '" & SqlText(DetectionUnit) & "' OR unit_code ='" & SqlText(DetectionUnit_Code) & "' " + global_sql & " ORDER BY Name"
                        Personnel_Basic = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        ' The fields are reset only when the service returns its success text.
                        ' After a failure they keep the message and row count. The string "0" is
                        ' converted to the Integer 0 when it is assigned.
                        If txtMsg = "执行成功！" Then
                            sql = ""
                            txtMsg = ""
                            txtAffectRows = "0"
                        End If
                    Case "Insert"
                        ' PersonnelID comes from the selected grid row, which is the row BZ_Add
                        ' created with a new GUID, so the form must still point at that row when
                        ' Save runs. TextBox_Name fills both name and name1, and LicenseNumber
                        ' comes from the session rather than the form.
                        sql = "insert into  BasicInfo_Personnel (PersonnelID,UnitID,DepartmentID,name,name1,sex,birthday,nationality,birthplace,maritalstatus,identity_card,family,family_address,tel,tel1,education,graduate_date,graduate_school,profession,politics,work_date,jobcategory,stopwork_date,contract_bdate,contract_sdate,work_jingli,working_years,zhicheng,jiangcheng,unit,unit_code,department,post,LicenseNumber) values ( '" & SqlText(Personal_infoDataGrid.SelectedItem("PersonnelID").ToString) & "', " & DetectionUnit_sql & ", " & Department_sql & ", '" & SqlText(TextBox_Name.Text) & "','" & SqlText(TextBox_Name.Text) & "', '" & SqlText(TextBox1.Text) & "', '" & SqlText(TextBox_birthday.Text) & "', '" & SqlText(TextBox2.Text) & "', '" & SqlText(TextBox4.Text) & "', '" & SqlText(TextBox6.Text) & "', '" & SqlText(TextBox7.Text) & "', '" & SqlText(TextBox8.Text) & "', '" & SqlText(TextBox9.Text) & "', '" & SqlText(TextBox11.Text) & "', '" & SqlText(TextBox10.Text) & "', '" & SqlText(TextBox14.Text) & "', '" & SqlText(TextBox_graduate_date.Text) & "', '" & SqlText(TextBox12.Text) & "', '" & SqlText(TextBox15.Text) & "', '" & SqlText(TextBox16.Text) & "', '" & SqlText(TextBox_work_date.Text) & "', '" & SqlText(TextBox18.Text) & "', '" & SqlText(TextBox_stopwork_date.Text) & "', '" & SqlText(TextBox_contract_bdate.Text) & "', '" & SqlText(TextBox_contract_sdate.Text) & "', '" & SqlText(TextBox22.Text) & "', '" & SqlText(TextBox23.Text) & "',  '" & SqlText(TextBox24.Text) & "', '" & SqlText(TextBox25.Text) & "', '" & SqlText(TextBox_unit.Text) & "', '" & SqlText(TextBox_unitcode.Text) & "', '" & SqlText(TextBox_Department.Text) & "', '" & SqlText(TextBox28.Text) & "','" &
                            SqlText(LicenseNumber) & "')"
                        the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        Personnel_Str = txtMsg
                    Case "Update"
                        ' Every form field is overwritten on the row that matches the selected
                        ' PersonnelID; LicenseNumber and PersonnelID themselves are not changed.
                        ' Blank UnitID and DepartmentID go through the NULL handling above.
                        sql = "update BasicInfo_Personnel set UnitID =  " & DetectionUnit_sql & ",DepartmentID =  " & Department_sql & ",name='" & SqlText(TextBox_Name.Text) & "',name1= '" & SqlText(TextBox_Name.Text) & "'  ,sex =  '" & SqlText(TextBox1.Text) & "',birthday =  '" & SqlText(TextBox_birthday.Text) & "',nationality =  '" & SqlText(TextBox2.Text) & "',birthplace =  '" & SqlText(TextBox4.Text) & "',maritalstatus =  '" & SqlText(TextBox6.Text) & "',identity_card =  '" & SqlText(TextBox7.Text) & "',family =  '" & SqlText(TextBox8.Text) & "',family_address =  '" & SqlText(TextBox9.Text) & "',tel =  '" & SqlText(TextBox11.Text) & "',tel1 =  '" & SqlText(TextBox10.Text) & "',education =  '" & SqlText(TextBox14.Text) & "',graduate_date =  '" & SqlText(TextBox_graduate_date.Text) & "',graduate_school =  '" & SqlText(TextBox12.Text) & "',profession =  '" & SqlText(TextBox15.Text) & "',politics =  '" & SqlText(TextBox16.Text) & "',work_date =  '" & SqlText(TextBox_work_date.Text) & "',jobcategory =  '" & SqlText(TextBox18.Text) & "',stopwork_date =  '" & SqlText(TextBox_stopwork_date.Text) & "',contract_bdate =  '" & SqlText(TextBox_contract_bdate.Text) & "',contract_sdate =  '" & SqlText(TextBox_contract_sdate.Text) & "',work_jingli =  '" & SqlText(TextBox22.Text) & "',working_years =  '" & SqlText(TextBox23.Text) & "',zhicheng =   '" & SqlText(TextBox24.Text) & "',jiangcheng =  '" & SqlText(TextBox25.Text) & "',unit =  '" & SqlText(TextBox_unit.Text) & "',unit_code =  '" & SqlText(TextBox_unitcode.Text) & "',department =  '" & SqlText(TextBox_Department.Text) & "',post =  '" & SqlText(TextBox28.Text) & "' WHERE PersonnelID =  '" & SqlText(Personal_infoDataGrid.SelectedItem("PersonnelID").ToString) & "'" + global_sql
                        the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        Personnel_Str = txtMsg
                    Case "Delete"
                        ' The delete filters on both PersonnelID and LicenseNumber, so a row with
                        ' the same ID under a different license is left alone.
                        sql = "Delete From  BasicInfo_Personnel WHERE PersonnelID =  '" & SqlText(Personal_infoDataGrid.SelectedItem("PersonnelID").ToString) & "' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql
                        the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        Personnel_Str = txtMsg
                End Select
            Case "Department"
                Select Case Data
                    Case "Select"
                        ' The parentheses group the two unit conditions, so the LicenseNumber
                        ' filter applies to both branches of the OR.
                        sql = "SELECT * FROM BasicInfo_Department WHERE (UnitName='" & SqlText(DetectionUnit) & "'OR DetectionUnit_Code ='" & SqlText(DetectionUnit_Code) & "') and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql
                        Department_Basic = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        If txtMsg = "执行成功！" Then
                            sql = ""
                            txtMsg = ""
                            txtAffectRows = "0"
                        End If
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Adds a new row only to the local DataTable, filled with a new GUID and the current unit name
    ''' and code. It reaches the database only when BZ_Save runs the Insert; BZ_Cancel removes it.
    ''' </summary>
    Private Sub BZ_Add_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles BZ_Add.Click
        Try
            Dim Personnel_Datainfo_DataRow As DataRow
            IsAddOrEdit = "1"
            Personnel_Datainfo_DataRow = Personnel_Basic.Tables(0).NewRow()
            Personnel_Datainfo_DataRow("PersonnelID") = Guid.NewGuid().ToString()
            Personnel_Datainfo_DataRow("unit") = DetectionUnit
            Personnel_Datainfo_DataRow("unit_code") = DetectionUnit_Code
            ' In the unsorted DefaultView a new row is appended at the end, so selecting the last
            ' index selects it, and that selection is what the Insert reads its PersonnelID from.
            Personnel_Basic.Tables(0).Rows.Add(Personnel_Datainfo_DataRow)
            ' This change raises SelectionChanged, which re-enables some navigation buttons.
            ' Button_IsEnable1(False) therefore has to come after it to leave navigation disabled
            ' while editing.
            Personal_infoDataGrid.SelectedIndex = Personal_infoDataGrid.Items.Count - 1
            is_edit1(True)
            Button_IsEnable1(False)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Checks that name and department are filled, then runs Insert or Update according to
    ''' IsAddOrEdit. On success it goes back to browse mode and reloads the list from the server. On
    ''' failure the form stays in edit mode so the user can correct the data and save again.
    ''' </summary>
    Private Sub BZ_Save_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles BZ_Save.Click
        Try
            If TextBox_Name.Text = "" Then
                MsgBox("姓名不能为空！", MsgBoxStyle.Information, SoftWare_Name)
                TextBox_Name.Focus()
                Exit Sub
            End If
            If TextBox_Department.Text = "" Then
                MsgBox("所在部门不能为空！", MsgBoxStyle.Information, SoftWare_Name)
                TextBox_Department.Focus()
                Exit Sub
            End If
            TextBox_id.Text = Guid.NewGuid().ToString()
            ' If IsAddOrEdit is "" neither branch runs, Personnel_Str stays empty, and the
            ' save-failed message is shown.
            If IsAddOrEdit = "1" Then
                Data_Information("Insert", "Personnel")
            End If
            If IsAddOrEdit = "2" Then
                Data_Information("Update", "Personnel")
            End If
            If Personnel_Str = "执行成功！" Then
                is_edit1(False)
                Button_IsEnable1(True)
                IsAddOrEdit = ""
                MsgBox("保存成功！", MsgBoxStyle.Information, "提示")
                ' Reloading replaces the local table, including the row added by BZ_Add, with what
                ' the server now holds; the rebind below then points the grid and form at the new
                ' table.
                Data_Information("Select", "Personnel")
                Grid_Main.DataContext = Personnel_Basic.Tables(0).DefaultView
                Personal_infoDataGrid.ItemsSource = Personnel_Basic.Tables(0).DefaultView
                Personal_infoDataGrid.SelectedIndex = 0
                WrapPanel_BasicInfo_Personnel.DataContext = Personal_infoDataGrid.SelectedItem
            Else
                MsgBox("保存失败！", MsgBoxStyle.Information, "提示")
            End If
            Personnel_Str = ""
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Only switches to edit mode. The form fields are bound to the selected row, so the user's
    ''' changes go to that row, and BZ_Save turns them into an Update.
    ''' </summary>
    Private Sub BZ_Modify_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles BZ_Modify.Click
        Try
            IsAddOrEdit = "2"
            is_edit1(True)
            Button_IsEnable1(False)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    Private Sub BZ_Del_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles BZ_Del.Click
        Try
            ' A delete runs only after a Yes answer and only when the grid has a current item,
            ' because the Delete statement reads PersonnelID from SelectedItem.
            If MsgBox("真的要删除这条记录吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                If Personal_infoDataGrid.Items.CurrentPosition > -1 Then
                    Data_Information("Delete", "Personnel")
                    ' After the delete the list is reloaded from the server rather than the row
                    ' being removed locally, so the grid shows what the database holds.
                    Data_Information("Select", "Personnel")
                    Grid_Main.DataContext = Personnel_Basic.Tables(0).DefaultView
                    Personal_infoDataGrid.ItemsSource = Personnel_Basic.Tables(0).DefaultView
                    WrapPanel_BasicInfo_Personnel.DataContext = Personal_infoDataGrid.SelectedItem
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' ExplicitUpdate_Cancel runs first for the form panel. Then, in add mode, the appended row is
    ''' deleted; a row that was only added and never saved is removed from the table completely. In
    ''' edit mode the DataContext is set to Nothing and back, which makes the bindings read the
    ''' row's values again.
    ''' </summary>
    Private Sub BZ_Cancel_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles BZ_Cancel.Click
        Try
            ExplicitUpdate_Cancel(WrapPanel_BasicInfo_Personnel)
            If IsAddOrEdit = "1" Then
                ' This assumes the row BZ_Add appended is still the last row of the table, which
                ' holds because no reload happens while in add mode.
                Personnel_Basic.Tables(0).Rows(Personnel_Basic.Tables(0).Rows.Count - 1).Delete()
            End If
            If IsAddOrEdit = "2" Then
                WrapPanel_BasicInfo_Personnel.DataContext = Nothing
                WrapPanel_BasicInfo_Personnel.DataContext = Personal_infoDataGrid.SelectedItem
            End If
            ' Calls Is_Edit directly rather than through is_edit1; the effect is the same, since
            ' is_edit1 only adds its own error handling.
            Is_Edit(WrapPanel_BasicInfo_Personnel, False)
            Button_IsEnable1(True)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Personal_infoDataGrid_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles Personal_infoDataGrid.SelectionChanged
        Try
            ' CurrentPosition is -1 when there is no current item, and then the bindings and the
            ' position text are left as they were.
            If Personal_infoDataGrid.Items.CurrentPosition > -1 Then
                Grid_Main.DataContext = Personal_infoDataGrid.SelectedItem
                WrapPanel_BasicInfo_Personnel.DataContext = Personal_infoDataGrid.SelectedItem
                ' The position is shown 1-based against the total. For example, SelectedIndex 4 in
                ' a 5-item grid shows "5" and "/5".
                TextBox_dq.Text = Personal_infoDataGrid.SelectedIndex + 1
                TextBlock_zong.Text = "/" & Personal_infoDataGrid.Items.Count.ToString
                If Not (Personal_infoDataGrid.SelectedValue Is Nothing) Then
                    Personal_infoDataGrid.ScrollIntoView(Personal_infoDataGrid.SelectedValue)
                End If
            End If
            ' The String is compared with Integer 1 by numeric conversion. Being at record 1
            ' disables first and previous. Otherwise, a position equal to the item count, as in
            ' "5" of 5, disables next and last. Any other position enables all four buttons.
            If TextBox_dq.Text = 1 Then
                button_last.IsEnabled = True
                button_first.IsEnabled = False
                Button_previous.IsEnabled = False
                button_next.IsEnabled = True
            ElseIf TextBox_dq.Text = Personal_infoDataGrid.Items.Count.ToString Then
                button_last.IsEnabled = False
                button_first.IsEnabled = True
                Button_previous.IsEnabled = True
                button_next.IsEnabled = False
            Else
                button_last.IsEnabled = True
                button_first.IsEnabled = True
                Button_previous.IsEnabled = True
                button_next.IsEnabled = True
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Each navigation handler first checks that the grid and table are not empty, then sets
    ''' SelectedIndex. SelectionChanged does the rest: rebinding the form and updating the buttons.
    ''' </summary>
    Private Sub button_first_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_first.Click
        Try
            If Personal_infoDataGrid.Items.Count <> 0 And Personnel_Basic.Tables(0).Rows.Count <> 0 Then
                Personal_infoDataGrid.SelectedIndex = 0
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_previous_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_previous.Click
        Try
            If Personal_infoDataGrid.Items.Count <> 0 And Personnel_Basic.Tables(0).Rows.Count <> 0 Then
                ' Previous is disabled at record 1 by SelectionChanged and Button_IsEnable1, which
                ' keeps this handler from asking for index -1 in normal use.
                Personal_infoDataGrid.SelectedIndex = Personal_infoDataGrid.SelectedIndex - 1
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub button_next_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_next.Click
        Try
            If Personal_infoDataGrid.Items.Count <> 0 And Personnel_Basic.Tables(0).Rows.Count <> 0 Then
                Personal_infoDataGrid.SelectedIndex = Personal_infoDataGrid.SelectedIndex + 1
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub button_last_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_last.Click
        Try
            If Personal_infoDataGrid.Items.Count <> 0 And Personnel_Basic.Tables(0).Rows.Count <> 0 Then
                Personal_infoDataGrid.SelectedIndex = Personal_infoDataGrid.Items.Count - 1
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Passes the edit flag to the shared Is_Edit routine for the personnel form panel and reports
    ''' any exception in a message box.
    ''' </summary>
    Private Sub is_edit1(ByVal isedit1 As Boolean)
        Try
            Is_Edit(WrapPanel_BasicInfo_Personnel, isedit1)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Copies a picked date into the bound text box as yyyy-MM-dd, so the text saved to the
    ''' database has one fixed layout. CDate parses the picker's text with the current culture. If
    ''' that fails, the user is told to type the date by hand. The other date handlers below work
    ''' the same way for their own fields.
    ''' </summary>
    Private Sub DatePicker_birthday_SelectedDateChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles DatePicker_birthday.SelectedDateChanged
        Try
            If Len(Trim(DatePicker_birthday.Text)) > 0 Then
                TextBox_birthday.Text = Format(CDate(DatePicker_birthday.Text), "yyyy-MM-dd")
                TextBox_birthday.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_birthday.Focus()
        End Try

    End Sub

    Private Sub DatePicker_graduate_date_SelectedDateChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles DatePicker_graduate_date.SelectedDateChanged
        Try
            If Len(Trim(DatePicker_graduate_date.Text)) > 0 Then
                TextBox_graduate_date.Text = Format(CDate(DatePicker_graduate_date.Text), "yyyy-MM-dd")
                TextBox_graduate_date.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_graduate_date.Focus()
        End Try

    End Sub

    Private Sub DatePicker_work_date_SelectedDateChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles DatePicker_work_date.SelectedDateChanged
        Try
            If Len(Trim(DatePicker_work_date.Text)) > 0 Then
                TextBox_work_date.Text = Format(CDate(DatePicker_work_date.Text), "yyyy-MM-dd")
                TextBox_work_date.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_work_date.Focus()
        End Try

    End Sub

    Private Sub DatePicker_stopwork_date_SelectedDateChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles DatePicker_stopwork_date.SelectedDateChanged
        Try
            If Len(Trim(DatePicker_stopwork_date.Text)) > 0 Then
                TextBox_stopwork_date.Text = Format(CDate(DatePicker_stopwork_date.Text), "yyyy-MM-dd")
                TextBox_stopwork_date.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_stopwork_date.Focus()
        End Try

    End Sub

    Private Sub DatePicker_contract_bdate_SelectedDateChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles DatePicker_contract_bdate.SelectedDateChanged
        Try
            If Len(Trim(DatePicker_contract_bdate.Text)) > 0 Then
                TextBox_contract_bdate.Text = Format(CDate(DatePicker_contract_bdate.Text), "yyyy-MM-dd")
                TextBox_contract_bdate.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_contract_bdate.Focus()
        End Try

    End Sub

    Private Sub DatePicker_contract_sdate_SelectedDateChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles DatePicker_contract_sdate.SelectedDateChanged
        Try
            If Len(Trim(DatePicker_contract_sdate.Text)) > 0 Then
                TextBox_contract_sdate.Text = Format(CDate(DatePicker_contract_sdate.Text), "yyyy-MM-dd")
                TextBox_contract_sdate.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_contract_sdate.Focus()
        End Try

    End Sub

    ''' <summary>
    ''' Sets which toolbar and navigation buttons can be used. Other_isenable is True for browse
    ''' mode and False for edit mode. Under "A1", Add, Modify and Delete need browse mode plus
    ''' IsAdmin or the matching permission flag, and Save and Cancel are enabled only in edit mode.
    ''' Under "B2" and "C3", every editing button is disabled and only browsing remains. For any
    ''' other mode nothing is changed.
    ''' </summary>
    Private Sub Button_IsEnable1(ByVal Other_isenable As Boolean)
        Select Case AuthorizeMode
            Case "A1"
                ' Example: with Other_isenable True, IsAdmin False, Limits_Addnew False and
                ' Limits_Edit True, Add is disabled and Modify is enabled.
                BZ_Add.IsEnabled = Other_isenable And (IsAdmin Or Limits_Addnew)
                BZ_Modify.IsEnabled = Other_isenable And (IsAdmin Or Limits_Edit)
                BZ_Save.IsEnabled = Not Other_isenable
                BZ_Cancel.IsEnabled = Not Other_isenable
                BZ_Del.IsEnabled = Other_isenable And (IsAdmin Or Limits_Delete)
                ' Making the grid ignore clicks while editing stops the user from changing the
                ' selected row, which the Insert and Update statements read their PersonnelID
                ' from.
                Personal_infoDataGrid.IsHitTestVisible = Other_isenable
                button_first.IsEnabled = Other_isenable
                Button_previous.IsEnabled = Other_isenable
                button_next.IsEnabled = Other_isenable
                button_last.IsEnabled = Other_isenable
                TextBox_dq.IsReadOnly = True
                Button_exit.IsEnabled = Other_isenable
                ' At record 1 the rule from SelectionChanged is applied again, because the
                ' assignments above would otherwise re-enable first and previous.
                If TextBox_dq.Text = "1" Then
                    button_first.IsEnabled = False
                    Button_previous.IsEnabled = False
                End If
            Case "B2", "C3"
                BZ_Add.IsEnabled = False
                BZ_Modify.IsEnabled = False
                BZ_Save.IsEnabled = False
                BZ_Cancel.IsEnabled = False
                BZ_Del.IsEnabled = False
                Personal_infoDataGrid.IsHitTestVisible = Other_isenable
                button_first.IsEnabled = Other_isenable
                Button_previous.IsEnabled = Other_isenable
                button_next.IsEnabled = Other_isenable
                button_last.IsEnabled = Other_isenable
                Button_exit.IsEnabled = Other_isenable
                TextBox_dq.IsReadOnly = True
                If TextBox_dq.Text = "1" Then
                    button_first.IsEnabled = False
                    Button_previous.IsEnabled = False
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Copies the chosen department's name, UnitID and DepartmentID from the combo box's selected
    ''' row into the text boxes that Data_Information reads. If nothing was chosen the boxes are
    ''' left alone, and a blank ID is later written as NULL.
    ''' </summary>
    Private Sub ComboBox_Department_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_Department.DropDownClosed
        Try
            If Len(Trim(ComboBox_Department.Text)) > 0 Then
                TextBox_Department.Text = ComboBox_Department.Text
                TextBox_UnitID.Text = ComboBox_Department.SelectedItem("UnitID").ToString
                TextBox_DepartmentID.Text = ComboBox_Department.SelectedItem("DepartmentID").ToString
                TextBox_Department.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Checks for a duplicate name only while adding (Add disabled and IsAddOrEdit "1"), by looking
    ''' for the same name, unit and license. In edit mode the query is skipped, and IS_Exist_Count
    ''' is normally 0 at that point, so nothing is cleared.
    ''' </summary>
    Private Sub TextBox_Name_LostFocus(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles TextBox_Name.LostFocus
        Try
            Dim DataOpt As Class_DataOpt
            DataOpt = New Class_DataOpt(ConntionString_SQL)
            Dim ExistTable As DataTable
            Dim txtMsg As String = ""
            Dim txtAffectRows As Integer = 0
            ExistTable = Nothing
            If BZ_Add.IsEnabled = False And IsAddOrEdit = "1" Then
                Dim BasicInfo_PersonnelDataSet As DataSet
                BasicInfo_PersonnelDataSet = New DataSet()
                sql = "select * from basicinfo_personnel  where unit='" & SqlText(DetectionUnit) & "' and name='" & SqlText(TextBox_Name.Text) & "' and LicenseNumber='" & SqlText(LicenseNumber) & "'" + global_sql
                BasicInfo_PersonnelDataSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ExistTable = BasicInfo_PersonnelDataSet.Tables(0)
                ' The count is kept in the class field so the step below can clear the name box
                ' and reset the count to 0, ready for the next check.
                IS_Exist_Count = ExistTable.Rows.Count
                If ExistTable.Rows.Count > 0 Then
                    MsgBox(TextBox_Name.Text + " 已经存在，不能重复添加！", MsgBoxStyle.Information, "提示")
                End If

            End If
            ' Clearing the name means a duplicate cannot be saved by mistake, because BZ_Save
            ' refuses an empty name.
            If IS_Exist_Count > 0 Then
                TextBox_Name.Text = ""
                TextBox_Name.Focus()
                IS_Exist_Count = 0
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_exit_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_exit.Click
        ' Closes the page through the shared Page_Close reference held by Page_FZBG_Main.
        Page_FZBG_Main.Page_Close.Close()
    End Sub

    Private Sub TextBox16_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox16.TextChanged

    End Sub

    ''' <summary>
    ''' Doubles each single quote so that a value can sit inside a quoted SQL literal, for example
    ''' a'b becomes a''b. Every value taken from the form or the session is passed through this
    ''' before it is joined into a statement.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function
End Class
