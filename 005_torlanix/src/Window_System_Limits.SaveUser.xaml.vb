Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Linq
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class Window_System_Limits
    Inherits System.Windows.Window

    ''' <summary>
    ''' Copies the chosen department's display text and its DepartmentID column into the form. With
    ''' no selected item, indexing SelectedItem throws, and the handler reports it instead. Save
    ''' later turns an empty department ID into SQL NULL.
    ''' </summary>
    Private Sub ComboBox_Department_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_Department.DropDownClosed
        Try
            TextBox_Partment.Text = ComboBox_Department.Text
            TextBox_UserDepartmentID.Text = ComboBox_Department.SelectedItem("DepartmentID").ToString
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：ComboBox_Department_DropDownClosed" + ex.Message, vbCritical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Fills the login name from the combo box, then takes department and post from the
    ''' TextBox_department1 and TextBox_Post1 fields rather than from the combo box itself.
    ''' </summary>
    Private Sub ComboBox_LoginName_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_LoginName.DropDownClosed
        Try
            TextBox_LoginName.Text = ComboBox_LoginName.Text
            TextBox_Partment.Text = TextBox_department1.Text
            TextBox_Post.Text = TextBox_Post1.Text
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：ComboBox_LoginName_DropDownClosed" + ex.Message, vbCritical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Validates the form, then writes one Limits_User row. IsAddorEdit "1" runs an INSERT and "2"
    ''' runs an UPDATE. A success message from the service ends edit mode. IsAddorEdit is compared
    ''' both as the string "1" and as the integer 2, and VB converts between them.
    ''' </summary>
    Private Sub Button_Save_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button_Save.Click
        Try
            Dim index, index1, index3 As Integer
            index = 0
            index3 = 0
            ' index1 is the last row index. It is taken before any save, so for an empty grid it
            ' is -1 and both duplicate loops run zero times.
            index1 = Limits_UserDataGrid.Items.Count - 1
            If (IsAddorEdit = "1") Then
                Dim selectrow As DataRowView = Nothing
                ' In add mode, any grid row whose name equals the new login name blocks the
                ' insert. The comparison is exact and case-sensitive string equality.
                For index = 0 To index1
                    selectrow = Nothing
                    selectrow = Limits_UserDataGrid.Items(index)
                    If TextBox_LoginName.Text = selectrow("name").ToString Then
                        MsgBox("操作员已经存在，不能重复添加！", vbInformation, SoftWare_Name)
                        Exit Sub
                    End If
                Next
                ' Len counts characters, so "ab" (2) is rejected and "abc" (3) passes.
                If Len(PasswordBox1.Password) < 3 Then
                    MsgBox("密码长度太短，应至少3个字符以上！", MsgBoxStyle.Information, "提示")
                    PasswordBox1.Focus()
                    Exit Sub
                End If
                If PasswordBox1.Password <> PasswordBox2.Password Then
                    MsgBox("密码确认不成功，请重新输入！", MsgBoxStyle.Information, "提示")
                    PasswordBox2.Password = ""
                    PasswordBox2.Focus()
                    Exit Sub
                End If
                ' Both derived password forms are written into text boxes here, before the shared
                ' checks and before ExplicitUpdate below.
                TextBox_Password.Text = getMd5Hash(PasswordBox1.Password)
                TextBox_PasswordVerify.Text = EncryptDES(PasswordBox1.Password, Pass_Keys)
                TextBox_User_GreatorID.Text = UserID
                TextBox_User_Creatorname.Text = LoginName
            End If
            ' These required-field checks run for both add and edit. Each one focuses the first
            ' empty box and stops, so they report in this order: name, unit, department, post.
            If (TextBox_LoginName.Text) = "" Then
                MsgBox("操作员名称不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_LoginName.Focus()
                Exit Sub
            End If
            If (TextBox_Unit.Text) = "" Then
                MsgBox("所属单位不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_Unit.Focus()
                Exit Sub
            End If
            If (TextBox_Partment.Text) = "" Then
                MsgBox("所属部门不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_Partment.Focus()
                Exit Sub
            End If
            If (TextBox_Post.Text) = "" Then
                MsgBox("职务不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_Post.Focus()
                Exit Sub
            End If
            Dim Creator As String
            Dim DepartmentID As String
            ' Empty creator or department IDs become the bare keyword NULL so the column is stored
            ' as null. Other values are wrapped in quotes with each ' doubled. For example, O'Neil
            ' becomes 'O''Neil'.
            If (TextBox_User_GreatorID.Text) = "" Or TextBox_User_GreatorID.Text = Nothing Then
                Creator = "NULL"
            Else
                Creator = "'" + Replace(TextBox_User_GreatorID.Text, "'", "''") + "'"
            End If
            If (TextBox_UserDepartmentID.Text) = "" Or TextBox_UserDepartmentID.Text = Nothing Then
                DepartmentID = "NULL"
            Else
                DepartmentID = "'" + Replace(TextBox_UserDepartmentID.Text, "'", "''") + "'"
            End If


            '判断用户名是否存在
            If IsAddorEdit = 2 Then
                ' In edit mode the duplicate scan only runs when the name differs from
                ' Str_UserName_Temp, so saving a user under its unchanged name never collides with
                ' its own row. index3 makes the first match stop the save.
                If Not TextBox_LoginName.Text = Str_UserName_Temp Then
                    Dim selectrow As DataRowView = Nothing
                    For index = 0 To index1
                        selectrow = Nothing
                        selectrow = Limits_UserDataGrid.Items(index)
                        If TextBox_LoginName.Text = selectrow("name").ToString Then

                            index3 = index3 + 1
                            If index3 = 1 Then
                                MsgBox("操作员已经存在，不能保存！", MsgBoxStyle.Information, SoftWare_Name)
                                Exit Sub
                            End If
                        End If
                    Next
                End If
            End If

            ' Reached only after every validation has passed, so the early exits above leave
            ' WrapPanel1 untouched.
            ExplicitUpdate(WrapPanel1)

            Dim IsSave As String = ""
            If IsAddorEdit = "1" Then

                ' The new user gets a fresh GUID as UserID. The Unit text fills both the Unit and
                ' DetectionUnit columns. The stored password comes from PasswordBox2, which
                ' matched PasswordBox1 above. CreatTime uses a 24-hour format, so 2:05:09 PM is
                ' written as 14:05:09.
                Dim sqlStr As String = "INSERT Into Limits_User (UserID,DepartmentID,DepartmentName,Name,Post,Unit,Password,CreatTime,GreatorID,DetectionUnit_Code,DetectionUnit,Personal_ID,LicenseNumber) values ('" + Guid.NewGuid.ToString + "'," + _
                                    DepartmentID + ",'" + Replace(TextBox_Partment.Text, "'", "''") + "','" + Replace(TextBox_LoginName.Text, "'", "''") + "','" + Replace(TextBox_Post.Text, "'", "''") + "','" + Replace(TextBox_Unit.Text, "'", "''") + "','" + Replace(PasswordBox2.Password, "'", "''") + "','" + Format(Now(), "yyyy-MM-dd HH:mm:ss") + "'," + _
                                    Creator + ",'" + Replace(TextBox_detectionunit_code.Text, "'", "''") + "','" + Replace(TextBox_Unit.Text, "'", "''") + "','" + Replace(TextBox_PersonalID.Text, "'", "''") + "','" + LicenseNumber + "')"
                the_svc.EXE_SQL_CAL("", sqlStr, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' IsSave copies txtMsg after the call, and that copy alone decides success below.
                IsSave = txtMsg

            End If


            If IsAddorEdit = "2" Then
                ' The update targets the grid's selected UserID within the current LicenseNumber,
                ' plus whatever global_sql appends. Only department, name, post and personal ID
                ' change; password and unit columns are not touched.
                Dim sqlStr2 As String = "Update Limits_User Set DepartmentID=" + DepartmentID + ",DepartmentName='" + Replace(TextBox_Partment.Text, "'", "''") + "',Name='" + Replace(TextBox_LoginName.Text, "'", "''") + "',Post='" + Replace(TextBox_Post.Text, "'", "''") + "',Personal_ID='" + Replace(TextBox_PersonalID.Text, "'", "''") + "' Where UserID='" + Limits_UserDataGrid.SelectedItem("UserID").ToString _
                    + "' and LicenseNumber='" + LicenseNumber + "' " + global_sql
                the_svc.EXE_SQL_CAL("", sqlStr2, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                IsSave = txtMsg

            End If

            ' Success requires txtMsg to equal this exact text. Any other message, including an
            ' empty one, takes the failure branch.
            If IsSave = "执行成功！" Then

                Is_Edit(WrapPanel1, False)
                Button_IsEnable_User(True)
                Label_password.Visibility = Windows.Visibility.Hidden
                PasswordBox1.Visibility = Windows.Visibility.Hidden
                Label_password2.Visibility = Windows.Visibility.Hidden
                PasswordBox2.Visibility = Windows.Visibility.Hidden
                If index1 = 0 And IsAddorEdit = "1" Then
                    Limits_User_Data = the_svc.EXE_SQL_CAL("", "Select * From Limits_User Where Unit Like '%" + DetectionUnit + "%' and Name LIKE '%%' OR Name LIKE '%%' and DetectionUnit_Code ='" + DetectionUnit_Code + "'" + global_sql + " Order by id", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    ' The grid is rebound to the fresh query result. Selecting row 0 makes
                    ' SelectedItem the row that the relation queries and the INSERT below read
                    ' from.
                    Limits_UserDataGrid.ItemsSource = Limits_User_Data.Tables(0).DefaultView
                    If (Me.Limits_UserDataGrid.Items.Count > 0) Then
                        Limits_UserDataGrid.SelectedIndex = 0
                        TextBox_userid.Text = Limits_UserDataGrid.SelectedItem("UserID").ToString
                    End If
                    Limits_UserDataGrid.SelectedIndex = 0
                    TextBox_Limits_GroupID.Text = "27318419-52f3-4145-8efe-922da0044047"

                    ' The relation query matches GroupID against the selected user's UserID and
                    ' feeds both Limits_UserGroupRelationDataGrid and WrapPanel3.
                    Limits_UserGroupRelation_Data = the_svc.EXE_SQL_CAL("", "SELECT * FROM Limits_ActionGroupRelation WHERE GroupID = '" + Limits_UserDataGrid.SelectedItem("UserID").ToString + "' " + global_sql + " ORDER BY ActionName", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    Limits_UserGroupRelationDataGrid.ItemsSource = Limits_UserGroupRelation_Data.Tables(0).DefaultView
                    Limits_UserGroupRelationDataGrid.SelectedIndex = 0
                    WrapPanel3.DataContext = Limits_UserGroupRelation_Data.Tables(0).DefaultView

                    '增加新项目给用户组赋权限
                    Limits_Group_Data = the_svc.EXE_SQL_CAL("", "SELECT * FROM Limits_Group where 1=1" + global_sql + " ORDER BY SingleOrder", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    Limits_Group_Grid.DataContext = Limits_Group_Data.Tables(0).DefaultView
                    Limits_GroupDataGrid.ItemsSource = Limits_Group_Data.Tables(0).DefaultView
                    Limits_GroupDataGrid1.ItemsSource = Limits_Group_Data.Tables(0).DefaultView
                    Limits_GroupGrid_1.DataContext = Limits_Group_Data.Tables(0).DefaultView

                    Grid1.DataContext = Limits_Group_Data.Tables(0).DefaultView

                    ' Adds an in-memory relation row with a new ID and selects it as the last
                    ' item, so controls bound to the selection show a blank record. This row is
                    ' not sent to the database; the INSERT below is.
                    Dim Newrow_R As DataRow = Nothing
                    Newrow_R = Limits_UserGroupRelation_Data.Tables(0).NewRow()
                    Newrow_R("ID") = Guid.NewGuid.ToString
                    Limits_UserGroupRelation_Data.Tables(0).Rows.Add(Newrow_R)
                    Limits_UserGroupRelationDataGrid.SelectedIndex = Limits_UserGroupRelationDataGrid.Items.Count - 1

                    TextBox_GreaterID.Text = Limits_UserDataGrid.SelectedItem("UserID").ToString
                    TextBox_ID.Text = Guid.NewGuid.ToString
                    TextBox_User_ID.Text = Limits_UserDataGrid.SelectedItem("UserID").ToString
                    TextBox_GroupID.Text = "27318419-52f3-4145-8efe-922da0044047"
                    TextBox_GroupName.Text = "系统管理员"
                    TextBox_UserName.Text = Limits_UserDataGrid.SelectedItem("name").ToString
                    TextBox_GreatorName.Text = Limits_UserDataGrid.SelectedItem("name").ToString
                    TextBox_GreateTime.Text = Now()

                    ' The new user is recorded as both the member and the creator of the relation,
                    ' using the selected row's UserID and name for each.
                    Dim sqlStr_R As String = "Insert into Limits_UserGroupRelation (UserID,UserName,GroupID,GroupName,GroupDescription,GreatorID,GreatorName,CreateTime,LicenseNumber) values ('" + Limits_UserDataGrid.SelectedItem("UserID").ToString + "','" + Replace(TextBox_UserName.Text, "'", "''") + "','" + TextBox_GroupID.Text + "','" + TextBox_GroupName.Text + _
                        "','具有对系统进行配置的权限','" + TextBox_GreaterID.Text + "','" + Replace(TextBox_GreatorName.Text, "'", "''") + "','" + Format(Now(), "yyyy-MM-dd HH:mm:ss") + "','" + LicenseNumber + "')"
                    the_svc.EXE_SQL_CAL("", sqlStr_R, txtMsg, txtAffectRows, sp, True, False, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    GroupDataGrid_Color()

                End If
                ' Resetting the mode to 0 means a second Save click runs neither SQL branch.
                ' IsSave then stays empty, and the failure message appears.
                IsAddorEdit = 0
                MsgBox("保存成功！", vbInformation, "提示")

                MsgBox(Limits_UserDataGrid.SelectedItem("name").ToString)

            Else
                MsgBox("保存失败！", vbInformation, "提示")
                Exit Sub
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：Button_Save_Click" + ex.Message, vbCritical, SoftWare_Name)
            Exit Sub
        End Try

    End Sub

    Private Sub Button_Dele_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button_Dele.Click
        Try
            If MsgBox("删除操作员将会导致该操作员操作过的业务丢失，真的要删除这个操作员吗？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                ' The delete is scoped by UserID and LicenseNumber, plus global_sql. No result
                ' message is checked, and the grid is reloaded regardless.
                Dim sqlStr2 As String = "Delete From Limits_User Where UserID='" + Limits_UserDataGrid.SelectedItem("UserID").ToString + "' and LicenseNumber='" + LicenseNumber + "'" + global_sql
                the_svc.EXE_SQL_CAL("", sqlStr2, txtMsg, txtAffectRows, sp, True, False, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                ' Checks the grid's current items. When none are shown, it disables the edit,
                ' manager and delete buttons and hides the group-management tab.
                If Limits_UserDataGrid.Items.Count = 0 Then
                    Button_Edit.IsEnabled = False
                    Button_Manager.IsEnabled = False
                    Button_Dele.IsEnabled = False
                    TabItem_LimitsGroupManger.Visibility = Windows.Visibility.Hidden
                End If


                ' This reload filters on DetectionUnit_Name and DetectionUnit_OrganizationCode,
                ' whereas the reload in Save uses DetectionUnit and DetectionUnit_Code.
                Limits_User_Data = the_svc.EXE_SQL_CAL("", "Select * From Limits_User Where Unit Like '%" + DetectionUnit_Name + "%' and Name LIKE '%%' OR Name LIKE '%%' and DetectionUnit_Code ='" + DetectionUnit_OrganizationCode + "' " + global_sql + " Order by id", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                Limits_UserDataGrid.ItemsSource = Limits_User_Data.Tables(0).DefaultView
                Limits_UserDataGrid.SelectedIndex = 0
                ' If the reload returns no rows, SelectedItem is Nothing. The UserID lookup then
                ' throws, and the catch below reports it.
                TextBox_userid.Text = Limits_UserDataGrid.SelectedItem("UserID").ToString
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：Button_Dele_Click" + ex.Message, vbCritical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button_Cancel_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button_Cancel.Click
        Try
            Label_password.Visibility = Windows.Visibility.Hidden
            PasswordBox1.Visibility = Windows.Visibility.Hidden
            Label_password2.Visibility = Windows.Visibility.Hidden
            PasswordBox2.Visibility = Windows.Visibility.Hidden
            ' Restores WrapPanel1 through ExplicitUpdate_Cancel, then returns the buttons and mode
            ' to the idle state that Save also sets on success.
            ExplicitUpdate_Cancel(WrapPanel1)
            Button_IsEnable_User(True)
            Is_Edit(WrapPanel1, False)
            IsAddorEdit = 0

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：Button_Cancel_Click " + ex.Message, vbCritical, SoftWare_Name)
            Exit Sub
        End Try


    End Sub

    Private Sub Limits_UserDataGrid_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles Limits_UserDataGrid.SelectionChanged
        Try
            ' Rebinds the detail panels on every selection change. WrapPanel1 and WrapPanel01
            ' follow the selected row, while the other two panels get the whole view.
            Limits_User_Grid.DataContext = Limits_User_Data.Tables(0).DefaultView
            WrapPanel_TempVar.DataContext = Limits_User_Data.Tables(0).DefaultView
            WrapPanel1.DataContext = Limits_UserDataGrid.SelectedItem
            WrapPanel01.DataContext = Limits_UserDataGrid.SelectedItem
            ' Count.ToString is compared with 0 through VB's implicit conversion. Not on the
            ' Integer Count - 1 is bitwise and yields -Count, which is nonzero for any positive
            ' count. The branch choice therefore rests on the Count > 1 and Count = 1 tests.
            If (Me.Limits_UserDataGrid.Items.Count.ToString > 0) Then
                If Not (Me.Limits_UserDataGrid.Items.Count - 1) And Me.Limits_UserDataGrid.Items.Count > 1 Then
                    ' Shows a one-based position in the column header. For example,
                    ' CurrentPosition 2 of 5 rows gives 操作员（3/5）.
                    Me.Limits_UserDataGrid.Columns(0).Header = "操作员（" + (Me.Limits_UserDataGrid.Items.CurrentPosition + 1).ToString + "/" + Me.Limits_UserDataGrid.Items.Count.ToString + "）"
                ElseIf Not (Me.Limits_UserDataGrid.Items.Count - 1) And Me.Limits_UserDataGrid.Items.Count = 1 Then
                    Me.Limits_UserDataGrid.Columns(0).Header = "操作员（" + (Me.Limits_UserDataGrid.Items.CurrentPosition + 1).ToString + "/" + Me.Limits_UserDataGrid.Items.Count.ToString + "）"
                ElseIf Not (Me.Limits_UserDataGrid.Items.Count - 1) And Me.Limits_UserDataGrid.Items.Count = 0 Then
                    Me.Limits_UserDataGrid.Columns(0).Header = "操作员（" + Me.Limits_UserDataGrid.Items.CurrentPosition.ToString + "/" + Me.Limits_UserDataGrid.Items.Count.ToString + "）"
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误:Limits_UserDataGrid_SelectionChanged " + ex.Message, vbCritical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Limits_UserDataGrid_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles Limits_UserDataGrid.MouseDoubleClick
        Try
            ' Does nothing on an empty grid or on a row with a blank UserID, so the dialog always
            ' opens with a user to work on.
            If Me.Limits_UserDataGrid.Items.Count = 0 Then
                Exit Sub
            End If
            If Limits_UserDataGrid.SelectedItem("UserID").ToString = "" Then
                Exit Sub
            End If
            ' Passes context through shared variables. The group ID is cleared and the user ID is
            ' set before the dialog is constructed.
            Window_Limits_GroupLimits_GroupID = Nothing
            Window_Limits_GroupLimits_UserID = Limits_UserDataGrid.SelectedItem("UserID")
            Dim delete_user As New Window_System_Limits_GroupLimits
            ' The dialog gets a reference back to this window, and ShowDialog blocks here until it
            ' closes.
            delete_user.Window_System_Limits = Me
            delete_user.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub


End Class
