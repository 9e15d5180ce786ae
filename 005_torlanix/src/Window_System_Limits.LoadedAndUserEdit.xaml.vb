Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlServerCe
Imports C1.WPF
Imports C1.WPF.FlexGrid
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Runtime.InteropServices
Imports System.Windows.Input
Imports System.Windows
Partial Public Class Window_System_Limits
    Inherits System.Windows.Window

    ''' <summary>
    ''' Declares a native function exported by ReadMachineCode.dll. Its UInteger result is converted
    ''' to an IntPtr and read as an ANSI string into MachineCode when the fields are initialised.
    ''' The DLL must therefore be loadable whenever this window is constructed.
    ''' </summary>
    Public Declare Function ReturnID Lib "ReadMachineCode.dll" () As UInteger

    ''' <summary>
    ''' Holds the UserID of the operator chosen in the user grid when group management opens. The
    ''' relation queries and the relation insert use its string form.
    ''' </summary>
    Dim Limits_User_ID As New Guid                '用户标识GUID值
    ''' <summary>
    ''' Set from the GroupID of the row selected in the group grid when that group's actions are
    ''' opened. It is the filter value for Limits_ActionGroupRelation.
    ''' </summary>
    Dim Limits_ActionGroupID As New Guid          '选择预定义用户组标识
    ''' <summary>
    ''' Window_Loaded sets this brush to white. GroupDataGrid_Color applies it as the foreground of
    ''' group rows that do not match one of the operator's assigned groups.
    ''' </summary>
    Private BackColor_set_T As New SolidColorBrush '定义文本背景画刷，用于重新设置Grid背景色
    ''' <summary>
    ''' Window_Loaded sets this brush to RGB(224,245,0). It is applied as the foreground of group
    ''' rows whose GroupName equals an assigned group's name.
    ''' </summary>
    Private BackColor_set_F As New SolidColorBrush

    ''' <summary>
    ''' Every read and write in this window goes through EXE_SQL_CAL on this proxy. Each call
    ''' receives txtMsg, txtAffectRows and sp from these shared fields.
    ''' </summary>
    Dim the_svc As New torlanix.SVC.Service1
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Dim sp As Boolean = True
    Dim ReturnID1 As IntPtr = CType(ReturnID(), IntPtr)
    Dim MachineCode As String = System.Runtime.InteropServices.Marshal.PtrToStringAnsi(ReturnID1)

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Styles the window, builds the title bar and sets the icons. It then loads users, groups,
    ''' actions, departments and personnel from the service, binds them, picks the first user and
    ''' sets the visibility and enabled states. Any exception skips every remaining step, shows one
    ''' message box and restores the cursor.
    ''' </summary>
    Private Sub Window_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "操作员帐号及权限管理", , "0")
            ' The title bar built in the line above replaces this XAML border, so the border is
            ' collapsed.
            Border_Title.Visibility = Windows.Visibility.Collapsed

            ' The user, group and action toolbars each receive the same five image files in the
            ' same order: add, edit, save, cancel, delete.
            Image1.Source = bitmap_test.returnbitmap("Images/添加.dat")
            image2.Source = bitmap_test.returnbitmap("Images/修改2.dat")
            image3.Source = bitmap_test.returnbitmap("Images/保存.dat")
            image4.Source = bitmap_test.returnbitmap("Images/取消.dat")
            image5.Source = bitmap_test.returnbitmap("Images/删除.dat")
            image6.Source = bitmap_test.returnbitmap("ico/ColorSyncUtility.dat")

            Image7.Source = bitmap_test.returnbitmap("Images/添加.dat")
            image8.Source = bitmap_test.returnbitmap("Images/修改2.dat")
            image9.Source = bitmap_test.returnbitmap("images/保存.dat")
            image10.Source = bitmap_test.returnbitmap("Images/取消.dat")
            image11.Source = bitmap_test.returnbitmap("Images/删除.dat")

            Image12.Source = bitmap_test.returnbitmap("Images/添加.dat")
            image13.Source = bitmap_test.returnbitmap("Images/修改2.dat")
            image14.Source = bitmap_test.returnbitmap("Images/保存.dat")
            image15.Source = bitmap_test.returnbitmap("Images/取消.dat")
            image16.Source = bitmap_test.returnbitmap("Images/删除.dat")

            Dim sql_limits_user As String = "Select * From Limits_User Where Unit Like '%" + DetectionUnit + "%' and Name LIKE '%%' OR Name LIKE '%%' and DetectionUnit_Code ='" + DetectionUnit_Code + "'" + global_sql + " Order by id"
            ' AND binds tighter than OR, so a row matches when its Unit contains DetectionUnit or
            ' its DetectionUnit_Code equals DetectionUnit_Code. In both cases Name must also be
            ' non-null, since LIKE '%%' is true for any non-null Name. global_sql is appended
            ' before ORDER BY id.
            Limits_User_Data = the_svc.EXE_SQL_CAL("", "Select * From Limits_User Where Unit Like '%" + DetectionUnit + "%' and Name LIKE '%%' OR Name LIKE '%%' and DetectionUnit_Code ='" + DetectionUnit_Code + "'" + global_sql + " Order by id", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            Limits_UserDataGrid.ItemsSource = Limits_User_Data.Tables(0).DefaultView '给用户DataGrid赋值Source
            ' Selecting row 0 copies its UserID into TextBox_userid, and the Else branch below
            ' parses that text into Guid_User.
            If Limits_UserDataGrid.Items.Count > 0 Then  '默认选择第一个Item
                Limits_UserDataGrid.SelectedIndex = 0
                TextBox_userid.Text = Limits_UserDataGrid.SelectedItem("UserID").ToString  '用户识别ID
            End If
            ' These states do not last. Button_IsEnable_User(True) further down resets them, and
            ' the empty-grid check near the end disables Edit, Manager and Delete again.
            If Limits_User_Data.Tables(0).Rows.Count = 0 Then  '未作任何数据操作 
                Button_Edit.IsEnabled = False
                Button_Save.IsEnabled = False
                Button_uploadhead.IsEnabled = False
                Button_Cancel.IsEnabled = False
                Button_Dele.IsEnabled = False
                Button_Manager.IsEnabled = False
                Button_AddNew.IsEnabled = True
                Guid_User = Guid.NewGuid()  '创建全局变量
            Else
                ' Uses the TypeDescriptor converter for ConvertGuid's type to parse the text. A
                ' value that is not a Guid throws and lands in the Catch.
                Guid_User = System.ComponentModel.TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(TextBox_userid.Text)
            End If
            ' All five group bindings below share the same DefaultView object. A sort or row
            ' filter set on that view therefore shows in each of them.
            Limits_Group_Data = the_svc.EXE_SQL_CAL("", "SELECT * FROM Limits_Group where 1=1" + global_sql + " ORDER BY SingleOrder", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            Limits_Group_Grid.DataContext = Limits_Group_Data.Tables(0).DefaultView  '给DataGrid赋值Source
            Limits_GroupGrid_1.DataContext = Limits_Group_Data.Tables(0).DefaultView
            Grid1.DataContext = Limits_Group_Data.Tables(0).DefaultView
            Limits_GroupDataGrid.ItemsSource = Limits_Group_Data.Tables(0).DefaultView
            Limits_GroupDataGrid1.ItemsSource = Limits_Group_Data.Tables(0).DefaultView
            ' Selecting index 0 raises Limits_GroupDataGrid_SelectionChanged, which writes the
            ' position header of column 0.
            Limits_GroupDataGrid.SelectedIndex = 0
            Limits_Action_Data = the_svc.EXE_SQL_CAL("", "SELECT * FROM Limits_Action where 1=1" + global_sql + " ORDER BY SingleOrder", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            Limits_ActionDataGrid.ItemsSource = Limits_Action_Data.Tables(0).DefaultView  '给DataGrid赋值Source
            Grid2.DataContext = Limits_Action_Data.Tables(0).DefaultView
            Limits_ActionDataGrid1.ItemsSource = Limits_Action_Data.Tables(0).DefaultView  '给DataGrid赋值Source

            '部门信息、人员信息
            Basic_Department_Data = the_svc.EXE_SQL_CAL("", "SELECT * FROM BasicInfo_Department WHERE UnitName LIKE '%" + DetectionUnit_Name + "%' OR DetectionUnit_Code = '" + DetectionUnit_OrganizationCode + "' and LicenseNumber='" + LicenseNumber + "'" + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ComboBox_Department.ItemsSource = Basic_Department_Data.Tables(0).DefaultView '给DataGrid赋值Source
            Basic_Personnel_Data = the_svc.EXE_SQL_CAL("", "SELECT * FROM BasicInfo_Personnel WHERE unit LIKE '%" + DetectionUnit_Name + "%' OR unit_code ='" + DetectionUnit_OrganizationCode + "' " + global_sql + " ORDER BY name", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ComboBox_LoginName.ItemsSource = Basic_Personnel_Data.Tables(0).DefaultView  '登录用户名下拉框

            '初始化隐藏部分控件
            WrapPanel_TempVar.Visibility = Windows.Visibility.Collapsed
            Label_password.Visibility = Windows.Visibility.Collapsed
            PasswordBox1.Visibility = Windows.Visibility.Collapsed
            Label_password2.Visibility = Windows.Visibility.Collapsed
            PasswordBox2.Visibility = Windows.Visibility.Collapsed
            TabItem_GroupLimitsManger.Visibility = Windows.Visibility.Collapsed
            ' Two fixed login names see both the limits tab and the group-management tab. Every
            ' other login sees only the group-management tab, and that tab is collapsed again
            ' further down when there are no users.
            If LoginName = "张三" Or LoginName = "李四" Then
                TabItem_LimitsManger.Visibility = Windows.Visibility.Visible
                TabItem_LimitsGroupManger.Visibility = Windows.Visibility.Visible
            Else
                TabItem_LimitsManger.Visibility = Windows.Visibility.Collapsed
                TabItem_LimitsGroupManger.Visibility = Windows.Visibility.Visible
            End If
            TabItem_Group.Visibility = Windows.Visibility.Collapsed  '删除之前的权限项TabItem
            WrapPanel3.Visibility = Windows.Visibility.Collapsed '删除之前的权限项按身钮
            WrapPanel4.Visibility = Windows.Visibility.Collapsed  '隐藏控件
            WrapPanel_Action.Visibility = Windows.Visibility.Collapsed

            '设置文本框编辑状态
            Is_Edit(WrapPanel1, False)
            Is_Edit(WrapPanel7, False)
            Is_Edit(WrapPanel9, False)

            ' True puts the user toolbar in browse state: Add, Edit, Delete and Manager are
            ' enabled, Save, Upload and Cancel are disabled, and the grid accepts clicks.
            Button_IsEnable_User(True)
            Button_IsEnable_Group(True)
            Button_IsEnable_Action(True)

            '设置Grid背景色
            BackColor_set_T.Color = Color.FromRgb(255, 255, 255)
            BackColor_set_F.Color = Color.FromRgb(224, 245, 0)
            Button_DelectGroup.Visibility = Windows.Visibility.Collapsed
            '判断是否有数据，没有数据，则隐藏一些操作界面
            If Limits_UserDataGrid.Items.Count = 0 Then
                Button_Edit.IsEnabled = False
                Button_Manager.IsEnabled = False
                Button_Dele.IsEnabled = False
                TabItem_LimitsGroupManger.Visibility = Windows.Visibility.Collapsed

            End If

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("用户帐户及权限加载时出现错误！" + vbCr + "错误原因及代码：" + ex.Message, MsgBoxStyle.Information, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a blank row with a generated UserID to the in-memory user table only; nothing is
    ''' written to the database here. It selects that row, prefills unit, code and creation time,
    ''' shows the password boxes and switches to edit state.
    ''' </summary>
    Private Sub Button_AddNew_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_AddNew.Click
        Try
            IsAddorEdit = "1"
            Dim newrow As DataRow = Limits_User_Data.Tables(0).NewRow
            newrow("UserID") = Guid.NewGuid.ToString
            Limits_User_Data.Tables(0).Rows.Add(newrow)
            ' The new row was appended to an unsorted view, so the last index selects it.
            Limits_UserDataGrid.SelectedIndex = Limits_UserDataGrid.Items.Count - 1
            TextBox_name.Focus()
            ' TextBox_userid receives a separately generated Guid, not the UserID stored in the
            ' new row.
            TextBox_userid.Text = Guid.NewGuid.ToString
            TextBox_Unit.Text = DetectionUnit_Name
            TextBox_detectionunit_code.Text = DetectionUnit_OrganizationCode
            ' Now() is converted to text in the current culture's date format.
            TextBox_UserGreatTime.Text = Now()
            Label_password.Visibility = Windows.Visibility.Visible
            PasswordBox1.Visibility = Windows.Visibility.Visible
            Label_password2.Visibility = Windows.Visibility.Visible
            PasswordBox2.Visibility = Windows.Visibility.Visible
            Is_Edit(WrapPanel1, True)
            ' The unit box is locked only when DetectionUnit_Name supplied a value; if it is
            ' empty, the user can type a unit.
            If Len(TextBox_Unit.Text) > 0 Then
                TextBox_Unit.IsReadOnly = True	'只读
            End If
            ' False disables hit testing on the user grid, so the selection cannot move while the
            ' form is being edited. It also enables Save, Upload and Cancel.
            Button_IsEnable_User(False)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：Button_AddNew_Click" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Marks edit mode "2", keeps the login name as it was before editing, unlocks WrapPanel1,
    ''' shows the personal ID field and switches the toolbar to edit state.
    ''' </summary>
    Private Sub Button_Edit_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_Edit.Click
        Try
            IsAddorEdit = "2"
            Str_UserName_Temp = TextBox_LoginName.Text
            Is_Edit(WrapPanel1, True)
            If Len(TextBox_Unit.Text) > 0 Then
                TextBox_Unit.IsReadOnly = True	'只读
            End If
            Label6.Visibility = Windows.Visibility.Visible  '显示人员ID
            TextBox_PersonalID.Visibility = Windows.Visibility.Visible
            Button_IsEnable_User(False)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：Button_Edit_Click" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Builds SQL text for the action key passed in. Empty creator or department IDs become the
    ''' bare keyword NULL instead of a quoted empty string; for example, an entry abc becomes 'abc'.
    ''' A key that matches no case does nothing.
    ''' </summary>
    Private Sub QuerySQL(QueryData As String)
        Dim User_GreatorID, DepartmentID As String
        If TextBox_User_GreatorID.Text = "" Or TextBox_User_GreatorID.Text = vbNullString Then
            User_GreatorID = "NULL"
        Else
            User_GreatorID = "'" + TextBox_User_GreatorID.Text + "'"
        End If
        If TextBox_UserDepartmentID.Text = "" Or TextBox_UserDepartmentID.Text = vbNullString Then
            DepartmentID = "NULL"
        Else
            DepartmentID = "'" + TextBox_UserDepartmentID.Text + "'"
        End If

        Dim sql_user_add, sql_user_edit, sql_user_manger, sql_user_group As String
        Select Case QueryData
            Case "LimitsUser_Add"
                ' UserID is generated again here, so it differs from both earlier Guids. The unit
                ' text fills both Unit and DetectionUnit. The confirmation box's text is written
                ' as entered, and CreatTime uses the yyyy-MM-dd HH:mm:ss format.
                sql_user_add = "INSERT Into Limits_User (UserID,DepartmentID,DepartmentName,Name,Post,Unit,Password,CreatTime,GreatorID,DetectionUnit_Code,DetectionUnit,Personal_ID,LicenseNumber) values ('" + Guid.NewGuid().ToString + "'," + DepartmentID + ",'" + TextBox_Partment.Text + "','" + TextBox_LoginName.Text + "','" + TextBox_Post.Text + "','" + TextBox_Unit.Text + "','" + PasswordBox2.Password + "','" + Format(Now(), "yyyy-MM-dd HH:mm:ss") + "'," + User_GreatorID + ",'" + TextBox_detectionunit_code.Text + "','" + TextBox_Unit.Text + "','" + TextBox_PersonalID.Text + "','" + LicenseNumber + "')"
            Case "LimitsUser_Edit"
                ' Only department, name, post and personal ID change. The row is keyed by the
                ' grid's selected UserID plus LicenseNumber, so unit, password and creation time
                ' keep their values.
                sql_user_edit = "Update Limits_User Set DepartmentID=" + DepartmentID + ",DepartmentName='" + TextBox_Partment.Text + "',Name='" + TextBox_LoginName.Text + "',Post='" + TextBox_Post.Text + "',Personal_ID='" + TextBox_PersonalID.Text + "' Where UserID='" + Limits_UserDataGrid.SelectedItem("UserID").ToString + "' and LicenseNumber='" + LicenseNumber + "' " + global_sql
            Case "LimitsUser_Select"
                ' Uses the same filter shape as the load query, but with DetectionUnit_Name and
                ' DetectionUnit_OrganizationCode as the values. The text is only shown in a
                ' message box.
                Dim sql_user_select As String = "Select * From Limits_User Where Unit Like '%" + DetectionUnit_Name + "%' and Name LIKE '%%' OR Name LIKE '%%' and DetectionUnit_Code ='" + DetectionUnit_OrganizationCode + "' " + global_sql + " Order by id"
                MsgBox(sql_user_select)
        End Select
    End Sub

End Class
