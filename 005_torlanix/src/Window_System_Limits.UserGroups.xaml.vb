Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class Window_System_Limits
    Inherits System.Windows.Window

#Region "Dim"
    ''' <summary>
    ''' "1" means add and "2" means edit; the toolbar handlers set it. Button_IsEnable_User checks
    ''' for "1" to decide whether an empty grid forces buttons off.
    ''' </summary>
    Private IsAddorEdit As String
    ''' <summary>
    ''' Taken from the Name of the selected user row when Button_Manager is clicked. It is shown in
    ''' the header text and written as UserName into each new relation row.
    ''' </summary>
    Private Limits_User_Name As String                              '给全局阅览历史文件的当前操作员赋值
    ''' <summary>
    ''' Set in Button_MGroup_Click from the selected group row, together with the description below,
    ''' and shown in the action tab's header.
    ''' </summary>
    Private Limits_ActionGroupName As String                        '权限组名
    Private Limits_ActionGroupDescription As String                 '权限组描述
    ''' <summary>
    ''' These are public so the Window_System_Limits_GroupLimits dialog can read them through the
    ''' reference it receives. The UserID is Guid.Empty when the dialog is opened from the group
    ''' grid.
    ''' </summary>
    Public Window_Limits_GroupLimits_GroupID As Guid
    Public Window_Limits_GroupLimits_UserID As Guid
    '--
    Dim row As System.Windows.Controls.DataGridRow
    Dim select1 As DataRowView
    Dim select2 As DataRowView
    ''' <summary>
    ''' Each reload replaces these data sets entirely, and the grids are then rebound to the new
    ''' tables.
    ''' </summary>
    Dim Limits_Group_Data As DataSet
    Dim Limits_Action_Data As DataSet
    Dim Limits_UserGroupRelation_Data As DataSet
    Dim Limits_ActionGroupRelation_Data As DataSet
#End Region


    '----------------------------------------------------------------------------------------------------------------------------------系统维护●操作员管理●创建或管理组（暂时只能设置一个权限组）
    Private Sub Button_Manager_Click(sender As Object, e As RoutedEventArgs) Handles Button_Manager.Click
        Try
            Me.TabItem_Group.Visibility = Windows.Visibility.Visible    '必须置于Sub的第一个，否则内容会有滚动条和无法滚动的现象
            Me.TabItem_Group.Focus()
            '--1.赋值
            Limits_User_ID = Limits_UserDataGrid.SelectedItem("UserID") '给操作员和当前操作员赋值
            Limits_User_Name = Limits_UserDataGrid.SelectedItem("Name")
            TextBlock_UserName.Text = "当前操作员：" + Limits_User_Name
            '--2.加载权限组和权限
            Limits_UserGroupRelation_Data = the_svc.EXE_SQL_CAL("", "SELECT * FROM Limits_UserGroupRelation WHERE UserID = '" + Limits_User_ID.ToString + "'" + global_sql + " ORDER BY GroupName", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            Limits_UserGroupRelationDataGrid.ItemsSource = Limits_UserGroupRelation_Data.Tables(0).DefaultView
            Limits_UserGroupRelationDataGrid.SelectedIndex = 0          '-使SQL绑定数据与DataGrid的SelectedItem相联系
            '--3.加载全部的权限组
            Limits_Group_Data = the_svc.EXE_SQL_CAL("", "SELECT * FROM Limits_Group where 1=1 ORDER BY SingleOrder", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            Limits_GroupDataGrid.ItemsSource = Limits_Group_Data.Tables(0).DefaultView
            Limits_GroupDataGrid.SelectedIndex = 0
            '--4.改变相同行的颜色
            GroupDataGrid_Color()
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：Button_Manager_Click " + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------系统维护●操作员管理●创建或管理组—‘返回’按钮
    Private Sub Button_MGroup_exit_Click(sender As Object, e As RoutedEventArgs) Handles Button_MGroup_exit.Click
        ' Both group tabs are collapsed so the next visit starts again from Button_Manager or
        ' Button_MGroup.
        Me.TabItem_Group.Visibility = Windows.Visibility.Collapsed          '设置隐藏
        Me.TabItem_GroupLimitsManger.Visibility = Windows.Visibility.Collapsed
        Me.TabItem_User.Focus()                                             '使操作员页面获得焦点
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------过程●按钮启用
    Private Sub Button_IsEnable_User(ByVal Other_isenable As Boolean)
        Try
            Me.Button_AddNew.IsEnabled = Other_isenable
            Me.Button_Edit.IsEnabled = Other_isenable
            Me.Button_Save.IsEnabled = Not Other_isenable
            Me.Button_uploadhead.IsEnabled = Not Other_isenable
            Me.Button_Cancel.IsEnabled = Not Other_isenable
            Me.Button_Dele.IsEnabled = Other_isenable
            Me.Button_Manager.IsEnabled = (Other_isenable)
            Me.Limits_UserDataGrid.IsHitTestVisible = Other_isenable
            '-删除所有的数据或DataGrid中没有数据的时候
            If Limits_UserDataGrid.Items.Count = 0 And IsAddorEdit = "1" Then   '此时Limits_UserDataGrid.SelectedItem 为Nothing，所以不能进行编辑、管理和删除等操作
                Me.Button_Edit.IsEnabled = False
                Me.Button_Manager.IsEnabled = False
                Me.Button_Dele.IsEnabled = False
            End If
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：Button_IsEnable_User " + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '-----------------------------------------------------------------------------------------------------------系统维护●操作员管理●创建或管理组—增加权限组,
    Private Sub Button_AddGroup_Click(sender As Object, e As RoutedEventArgs) Handles Button_AddGroup.Click
        Try
            If MsgBox("增加权限将会增加系统操作的风险，请根据操作员的职责添加相适应的权限组，真的要添加这个权限组吗?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, SoftWare_Name) = MsgBoxResult.Yes Then
                '新增
                TextBox_Limits_GroupID.Text = Limits_GroupDataGrid.SelectedItem("GroupID").ToString   'Limits_GroupDataGrid.SelectedItem 还没有新增值
                '粗略的检测：将相同的数据检测出来,如果相同则不比哦那级
                Dim COUNTEND As Integer = 0
                ' Compares the selected GroupID with each relation row's GroupID as strings. With
                ' zero rows the loop does not run and the add goes ahead.
                For COUNTEND = 0 To Limits_UserGroupRelationDataGrid.Items.Count - 1
                    Dim selectEND As DataRowView = Nothing
                    selectEND = CType(Limits_UserGroupRelationDataGrid.Items.Item(COUNTEND), DataRowView)
                    If TextBox_Limits_GroupID.Text = selectEND.Item("GroupID").ToString Then
                        MsgBox("当前权限组已经添加到该用户，不能重复添加！", MsgBoxStyle.Information, SoftWare_Name)
                        Exit Sub
                    End If
                Next
                '通过检测：进行新建
                Dim row_add As System.Data.DataRow
                row_add = Limits_UserGroupRelation_Data.Tables(0).NewRow
                row_add("ID") = System.Guid.NewGuid.ToString
                ' The local row carries only an ID, and the table is not reloaded after the
                ' insert. The grid therefore shows this row mostly blank until Button_Manager or a
                ' delete reloads it.
                Me.Limits_UserGroupRelation_Data.Tables(0).Rows.Add(row_add)           '-该函数不能像前面函数一样当用户不选择保持更新时则行的索引不得到重新的定位，SqlDataSource绑定数据源 Limits_Group;控件的“DataContext”属性
                Me.Limits_UserGroupRelationDataGrid.SelectedIndex = Me.Limits_UserGroupRelationDataGrid.Items.Count - 1
                '-----------------------------------------------------------------手工赋值与数据库要求一致的属性值
                TextBox_GreaterID.Text = UserID '本地独立静态全局变量,该函数不能像前面函数一样当用户不选择保持更新时则行的索引不得到重新的定位
                TextBox_ID.Text = System.Guid.NewGuid.ToString
                TextBox_User_ID.Text = Limits_User_ID.ToString
                TextBox_GroupID.Text = Limits_GroupDataGrid.SelectedItem("GroupID").ToString
                TextBox_GroupName.Text = Limits_GroupDataGrid.SelectedItem("GroupName").ToString
                TextBox_UserName.Text = Limits_User_Name
                TextBox_GreatorName.Text = LoginName
                TextBox_GreateTime.Text = Now()
                '-----------------------------------------------------------------数据库操作
                Dim sql As String = "Insert into Limits_UserGroupRelation (UserID,UserName,GroupID,GroupName,GroupDescription,GreatorID,GreatorName,CreateTime,LicenseNumber) values ('" + Limits_User_ID.ToString + "','" + Replace(Limits_User_Name, "'", "''") + "','" + TextBox_GroupID.Text + "','" + Replace(TextBox_GroupName.Text, "'", "''") + "','" + Replace(Limits_GroupDataGrid.SelectedItem("GroupDescription").ToString, "'", "''") + "','" + TextBox_GreaterID.Text + "','" + Replace(TextBox_GreatorName.Text, "'", "''") + "','" + Format(Now(), "yyyy-MM-dd HH:mm:ss") + "','" + LicenseNumber + "')"
                ' This write passes True, False in the sixth and seventh arguments, where the
                ' reads pass False, sp. The returned value is not used.
                the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, True, False, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                '--4.改变相同行的颜色
                GroupDataGrid_Color()
            End If
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：Button_AddGroup_Click " + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '-----------------------------------------------------------------------------------------------------------------系统维护●操作员管理●创建或管理组—删除选择的行
    Private Sub Button_DeleGroup_Click(sender As Object, e As RoutedEventArgs) Handles Button_DeleGroup.Click
        Try
            If MsgBox("删除后将不具备该权限组中的所有权限，真的要删除这个权限组吗?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示") = MsgBoxResult.Yes Then
                Dim sql As String = "Delete From  Limits_UserGroupRelation Where ID='" + Limits_UserGroupRelationDataGrid.SelectedItem("ID").ToString + "' and LicenseNumber='" + LicenseNumber + "'" + global_sql
                the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, True, False, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                Limits_UserGroupRelation_Data = the_svc.EXE_SQL_CAL("", "SELECT * FROM Limits_UserGroupRelation WHERE UserID = '" + Limits_User_ID.ToString + "'" + global_sql + " ORDER BY GroupName", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                Limits_UserGroupRelationDataGrid.ItemsSource = Limits_UserGroupRelation_Data.Tables(0).DefaultView
                Limits_UserGroupRelationDataGrid.SelectedIndex = 0
            End If
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：Button_DeleGroup_Click " + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '-----------------------------------------------------------------------------------------------------------------系统维护●操作员管理●创建或管理组—模块管理
    '功能：设置权限组所拥有的权限，弹出新的选项卡，备注：真个模块的设置都要切换为英文，包括中英标点
    Private Sub Button_MGroup_Click(sender As Object, e As RoutedEventArgs) Handles Button_MGroup.Click
        Try
            Me.TabItem_GroupLimitsManger.Visibility = Windows.Visibility.Visible
            Me.TabItem_Group.Visibility = Windows.Visibility.Collapsed
            Me.TabItem_GroupLimitsManger.Focus()
            '-------------------------------------------------------------第一步：赋值
            Limits_ActionGroupID = Limits_GroupDataGrid.SelectedItem("GroupID") '给权限组和当前权限组赋值
            Limits_ActionGroupName = Limits_GroupDataGrid.SelectedItem("GroupName").ToString
            Limits_ActionGroupDescription = Limits_GroupDataGrid.SelectedItem("GroupDescription").ToString
            TextBlock_Limits_ActionGroupName.Text = "正在对当前组进行管理：" + Limits_ActionGroupName
            '-------------------------------------------------------------第二步：加载权限组和权限：加载数据完全可以参考加载操作员管理加载用户组的数据
            Limits_ActionGroupRelation_Data = the_svc.EXE_SQL_CAL("", "SELECT  * FROM Limits_ActionGroupRelation WHERE GroupID ='" + Limits_ActionGroupID.ToString + "' " + global_sql + " ORDER BY ActionName", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            Limits_ActionGroupRelationDataGrid.ItemsSource = Limits_ActionGroupRelation_Data.Tables(0).DefaultView
            Limits_ActionGroupRelationDataGrid.SelectedIndex = 0
            ' WrapPanel4 gets the item selected at this moment. It does not follow later selection
            ' changes unless the DataContext is set again.
            WrapPanel4.DataContext = Limits_ActionGroupRelationDataGrid.SelectedItem
            '-------------------------------------------------------------第三步：绑定完整的所有权限动作
            Limits_Action_Data = the_svc.EXE_SQL_CAL("", "SELECT * FROM Limits_Action where 1=1" + global_sql + " ORDER BY SingleOrder", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            Limits_ActionDataGrid.ItemsSource = Limits_Action_Data.Tables(0).DefaultView
            '-------------------------------------------------------------第四步：关联数据并设置行的颜色
            Grid2.DataContext = Limits_Action_Data.Tables(0).DefaultView
            ActionDataGrid_Color()   '设置行的颜色
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：Button_MGroup_Click " + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '--------------------------------------------------------------------------------------------------------------------------系统维护●操作员管理－创建或管理组—某一行双击事件－－打开一个新的窗体
    '功能：一个临时的选项卡，实现选择某个权限
    Private Sub Limits_UserGroupRelationDataGrid_MouseDoubleClick(sender As Object, e As Input.MouseButtonEventArgs) Handles Limits_UserGroupRelationDataGrid.MouseDoubleClick
        Try
            ' Or evaluates both conditions. Double-clicking with nothing selected makes the
            ' late-bound index throw, and the Catch reports it.
            If Limits_UserGroupRelationDataGrid.SelectedItem("GroupID").ToString = "" Or Limits_UserGroupRelationDataGrid.SelectedItem("UserID").ToString = "" Then   '该操作对象空的判断
                Exit Sub
            End If '第一步：打开或显示子窗体
            ' Both public fields must be set before the dialog is created, because the dialog
            ' reads them through its Window_System_Limits reference. ShowDialog blocks until the
            ' dialog closes.
            Window_Limits_GroupLimits_GroupID = Limits_UserGroupRelationDataGrid.SelectedItem("GroupID") '第二步：对Window_Limits_GroupLimits进行重新赋值，此时只有SelectedItem有对象。函数的目的是：检索该用户下所对应的权限
            Window_Limits_GroupLimits_UserID = Limits_UserGroupRelationDataGrid.SelectedItem("UserID")
            Dim Window_Limits_GroupLimits_Show As Window_System_Limits_GroupLimits = New Window_System_Limits_GroupLimits() '选项卡
            Window_Limits_GroupLimits_Show.Window_System_Limits = Me
            Window_Limits_GroupLimits_Show.ShowDialog()
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '-------------------------------------------------------------------------------------------------------------------系统维护●操作员管理－创建或管理组—选择某一行的事件－－该事件过于繁琐,没必要实现,只是在练习
    Private Sub Limits_UserGroupRelationDataGrid_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles Limits_UserGroupRelationDataGrid.SelectionChanged
        Try
            ' Binds WrapPanel3 to the selected relation. The column 1 header is rewritten only
            ' while the items view reports its current position after the last item. An empty
            ' table shows a count of 0.
            If Limits_UserGroupRelation_Data.Tables(0).Rows.Count > 0 Then
                WrapPanel3.DataContext = Limits_UserGroupRelationDataGrid.SelectedItem
                If Limits_UserGroupRelationDataGrid.Items.IsCurrentAfterLast Then
                    ' A count minus one of -1 means the grid is empty, so the scroll is skipped.
                    If Not (Limits_UserGroupRelationDataGrid.Items.Count - 1 = -1) Then
                        Limits_UserGroupRelationDataGrid.ScrollIntoView(Limits_UserGroupRelationDataGrid.SelectedValue)
                    End If
                    Limits_UserGroupRelationDataGrid.Columns(1).Header = "权限组（" & Limits_UserGroupRelationDataGrid.Items.CurrentPosition + 1 & "/" & Limits_UserGroupRelationDataGrid.Items.Count & "）"
                End If
            Else
                Limits_UserGroupRelationDataGrid.Columns(1).Header = "权限组（" & 0 & "）"
            End If
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：Limits_UserGroupRelationDataGrid_SelectionChanged " + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '双击时，选中行要是打开一个新窗体，Limits_Group_Data 中指定权限组包含了所有的权限，同是应该获得的具体是哪一个操作员，增加，删除，修改，查询四个操作员对应的权限，查询同时方便进行时间或操作员修改
    Private Sub Limits_GroupDataGrid_MouseDoubleClick(sender As Object, e As Input.MouseButtonEventArgs) Handles Limits_GroupDataGrid.MouseDoubleClick
        Try
            If Limits_GroupDataGrid.SelectedItem("GroupID").ToString = "" Then    '该操作对象空的判断
                Exit Sub
            End If '第一步：打开或显示子窗体
            Window_Limits_GroupLimits_GroupID = Limits_GroupDataGrid.SelectedItem("GroupID") '第二步：对Window_Limits_GroupLimits进行重新赋值，此时的SelectedItem有对象
            ' Assigning Nothing gives Guid.Empty, so the dialog receives a group with no user
            ' attached.
            Window_Limits_GroupLimits_UserID = Nothing
            Dim Window_Limits_GroupLimits_Show As Window_System_Limits_GroupLimits = New Window_System_Limits_GroupLimits() '选项卡
            Window_Limits_GroupLimits_Show.Window_System_Limits = Me
            Window_Limits_GroupLimits_Show.ShowDialog()
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '-------------------------------------------------------------------------------------------------------------------系统维护●操作员管理－创建或管理组—选择某一行的事件－－该事件过于繁琐,没必要实现,只是在练习
    Private Sub Limits_GroupDataGrid_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles Limits_GroupDataGrid.SelectionChanged
        Try
            If Limits_GroupDataGrid.Items.Count > 0 Then
                ' Shows the current position plus one over the row count. For example, current
                ' position 2 among 5 rows gives 3/5.
                Limits_GroupDataGrid.Columns(0).Header = "权限组（" & Limits_GroupDataGrid.Items.CurrentPosition + 1 & "/" & Limits_GroupDataGrid.Items.Count & "）"
            End If
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：Limits_GroupDataGrid_SelectionChanged " + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------系统维护●操作员管理●创建或管理组—颜色
    '-功能:只有添加的权限才设置颜色，不添加的权限不设置颜色,同时也要把之前的颜色清楚掉
    Private Sub GroupDataGrid_Color()
        select1 = Nothing
        select2 = Nothing
        row = Nothing
        Dim BEGINEND As Integer = 0
        Dim COUNTEND As Integer = 0
        For COUNTEND = 0 To Limits_GroupDataGrid.Items.Count - 1
            select2 = CType(Limits_GroupDataGrid.Items.Item(COUNTEND), DataRowView) '一
            For BEGINEND = 0 To Limits_UserGroupRelationDataGrid.Items.Count - 1
                select1 = CType(Limits_UserGroupRelationDataGrid.Items.Item(BEGINEND), DataRowView) '二
                If select1("GroupName").ToString = "" Or select2("GroupName").ToString = "" Then
                    Continue For
                End If

                If select2("GroupName").ToString = select1("GroupName").ToString Then
                    ' When GetDataGridRow returns Nothing for a matching group, the inner loop
                    ' ends without colouring. In the mismatch branch a Nothing row is simply
                    ' skipped.
                    row = GetDataGridRow(Limits_GroupDataGrid, COUNTEND) '三
                    If row Is Nothing Then
                        Exit For
                    End If
                    row.Foreground = BackColor_set_F
                    Exit For
                Else
                    row = GetDataGridRow(Limits_GroupDataGrid, COUNTEND)  '三 此时的颜色能回到最初的颜色，就可以不用再记录原始颜色，使用设定的颜色，但没有列出所有的组
                    If row Is Nothing Then
                    Else
                        row.Foreground = BackColor_set_T
                    End If
                End If
            Next
        Next
    End Sub
End Class
