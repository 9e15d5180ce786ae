Imports torlanix.SVC
Imports System.Data.SqlClient
Imports C1.WPF.FlexGrid
Imports MapInfo.Data

Imports MapInfo.Engine
Imports MapInfo.Geometry
Imports MapInfo.Mapping
Imports MapInfo.Styles
Imports MapInfo.Tools
Imports MapInfo.WPF.Data
Imports MapInfo.WPF.Controlls
Imports MapInfo.WPF.Documents
Imports MapInfo.WPF.Mapping

Partial Public Class Window_System_Limits
    Inherits System.Windows.Window


    ''' <summary>
    ''' Manages permission groups and the actions assigned to them, writing each change to the
    ''' database as hand-built SQL run through the_svc.EXE_SQL_CAL and scoped by LicenseNumber and
    ''' global_sql. Deletes and successful group saves then re-query into the shared DataSets and
    ''' rebind the grids. Group editing works in two phases: add or edit sets IsAddorEdit to "1" or
    ''' "2" and locks the form with Button_IsEnable_Group(False), and save or cancel unlocks it.
    ''' Adding or removing an action changes Limits_ActionGroupRelation for the group in
    ''' Limits_ActionGroupID, and both paths end with ActionDataGrid_Color, which recolours the
    ''' action list to show what the group already holds.
    ''' </summary>
    Private Sub Button_AddNewLimits_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_AddNewLimits.Click

        Dim index As Integer
        Dim i As Integer
        Dim sqls As String
        Dim newr As System.Data.DataRow
        Dim rowView As DataRowView
        Try
            ' Everything, including the duplicate check, runs only after the user confirms.
            ' Declining leaves both the grid and the database untouched.
            If MsgBox("为组增加权限将会增加系统操作的风险，请根据组的类别添加相适应的权限，真的要添加这个权限吗?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, SoftWare_Name) = MsgBoxResult.Yes Then

                ' If no action is selected, SelectedItem is Nothing and indexing it throws. The
                ' Catch block below reports that as an error message.
                TextBox_ActionID.Text = Limits_ActionDataGrid.SelectedItem("ActionID").ToString()

                index = 0
                i = Limits_ActionGroupRelationDataGrid.Items.Count - 1
                ' Duplicates are detected by ActionID against the rows already shown for this
                ' group. For example, adding an action whose ID is already listed stops here
                ' before any row or SQL is created.
                For index = 0 To i
                    rowView = Nothing
                    rowView = Limits_ActionGroupRelationDataGrid.Items(index)
                    '点新建的时候
                    If TextBox_ActionID.Text = rowView("ActionID").ToString() Then
                        MsgBox("当前权限已经添加到该组中，不能重复添加！", MsgBoxStyle.Information, SoftWare_Name)
                        Exit Sub
                    End If
                Next

                ' The grid row gets its own GUID in ID, but the INSERT below takes its ID from
                ' TextBox_ActionGroupRelation_ID, which receives a separately generated GUID.
                newr = Limits_ActionGroupRelation_Data.Tables(0).NewRow
                newr("ID") = System.Guid.NewGuid.ToString
                Limits_ActionGroupRelation_Data.Tables(0).Rows.Add(newr)

                ' Selecting the new last row fires
                ' Limits_ActionGroupRelationDataGrid_SelectionChanged, which points WrapPanel4 at
                ' the selected row before the text boxes are filled.
                Limits_ActionGroupRelationDataGrid.SelectedIndex = Limits_ActionGroupRelationDataGrid.Items.Count - 1

                TextBox_ActionGroupRelation_ID.Text = System.Guid.NewGuid.ToString
                TextBox_ActionGroupRelation_ActionID.Text = Limits_ActionDataGrid.SelectedItem("ActionID").ToString()
                TextBox_ActionGroupRelation_ActionName.Text = Limits_ActionDataGrid.SelectedItem("ActionName").ToString()
                TextBox_ActionGroupRelation_ActionTag.Text = Limits_ActionDataGrid.SelectedItem("ActionTag").ToString()
                TextBox_ActionGroupRelation_ActionDescription.Text = Limits_ActionDataGrid.SelectedItem("ActionDescription").ToString()

                ' The group fields come from the shared Limits_ActionGroup* values, not from the
                ' grid, so these must already describe the group being edited.
                TextBox_ActionGroupRelation_GroupID.Text = Limits_ActionGroupID.ToString()
                TextBox_ActionGroupRelation_GroupName.Text = Limits_ActionGroupName
                TextBox_ActionGroupRelation_GroupDescription.Text = Limits_ActionGroupDescription

                TextBox_ActionGroupRelation_CreatrID.Text = UserID
                TextBox_ActionGroupRelation_GreatorName.Text = LoginName

                ' CreatTime in the SQL is formatted from a fresh call to Now as yyyy-MM-dd
                ' HH:mm:ss rather than read from this text box.
                TextBox_ActionGroupRelation_CreatTime.Text = Now()
                '修改处，新增字段LicenseNumber
                sqls = "Insert into Limits_ActionGroupRelation " + _
                 "(ID,GroupID,GroupName,GroupDescription,ActionID,ActionName,ActionDescription,ActionTag,GreatorID,GreatorName,CreatTime,LicenseNumber) " + _
                 "values  ('" + TextBox_ActionGroupRelation_ID.Text.ToString().Replace("'", "''") + "','" + TextBox_ActionGroupRelation_GroupID.Text.ToString().Replace("'", "''") _
                    + "','" + TextBox_ActionGroupRelation_GroupName.Text.Replace("'", "''") + "','" + TextBox_ActionGroupRelation_GroupDescription.Text.Replace("'", "''") + "','" + TextBox_ActionGroupRelation_ActionID.Text.Replace("'", "''") + "','" + TextBox_ActionGroupRelation_ActionName.Text.Replace("'", "''") _
                    + "','" + TextBox_ActionGroupRelation_ActionDescription.Text.Replace("'", "''") + "','" + TextBox_ActionGroupRelation_ActionTag.Text.Replace("'", "''") + "','" + TextBox_ActionGroupRelation_CreatrID.Text.Replace("'", "''") + "','" + TextBox_ActionGroupRelation_GreatorName.Text.Replace("'", "''") _
                    + "','" + Format(Now, "yyyy-MM-dd HH:mm:ss") + "','" + LicenseNumber + "')"
                ' Text-box values have their single quotes doubled when the INSERT is built. The
                ' local table is not re-queried afterwards, so the grid keeps the locally added
                ' row.
                the_svc.EXE_SQL_CAL("", sqls, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ' Recolouring after the insert shows the newly assigned action as already held by
                ' the group.
                ActionDataGrid_Color()
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：Button_AddNewLimits_Click " + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_DelectLimits_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_DelectLimits.Click
        Try
            Dim sqls As String
            ' The DELETE targets the selected relation row's ID, limited to the current
            ' LicenseNumber. global_sql is appended directly after the last condition, so it has
            ' to continue the WHERE clause.
            If MsgBox("真的要删除这条记录吗?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                '修改处，删除新增字段的限制条件
                sqls = "Delete From Limits_ActionGroupRelation Where ID='" + Limits_ActionGroupRelationDataGrid.SelectedItem("ID").ToString() + "' and LicenseNumber='" & LicenseNumber & "'" & global_sql
                the_svc.EXE_SQL_CAL("", sqls, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                '修改处，新增LicenseNumber字段
                Limits_ActionGroupRelation_Data = the_svc.EXE_SQL_CAL("", "SELECT  * FROM Limits_ActionGroupRelation WHERE GroupID ='" + Limits_ActionGroupID.ToString() + "' " & global_sql & " ORDER BY ActionName", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ' The grid is rebound to the re-queried table, ordered by ActionName, so the
                ' deleted row disappears without any local row removal.
                Limits_ActionGroupRelationDataGrid.ItemsSource = Limits_ActionGroupRelation_Data.Tables(0).DefaultView
                ' Selecting index 0 runs the SelectionChanged handler again, so the detail panel
                ' and the column header follow the new first row.
                Limits_ActionGroupRelationDataGrid.SelectedIndex = 0

                ActionDataGrid_Color()
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：Button_DelectLimits_Click " + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_UserLimits_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_UserLimits.Click
        Try
                ' Switches back from the group-permission tab to the group tab. No data is saved
                ' or reloaded here.
                TabItem_GroupLimitsManger.Visibility = Windows.Visibility.Collapsed
                TabItem_Group.Visibility = Windows.Visibility.Visible
                TabItem_Group.Focus()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：Button_UserLimits_Click " + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Limits_ActionGroupRelationDataGrid_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles Limits_ActionGroupRelationDataGrid.SelectionChanged
        Try
            '限制权限数据激活被查询
            select2 = Nothing
            ' select1, select2 and row are form-level fields that ActionDataGrid_Color also uses,
            ' so they are cleared before each use.
            select1 = Nothing
            row = Nothing

            ' The row count comes from the bound table, not the grid view. An empty table only
            ' sets the header to a zero count.
            If Limits_ActionGroupRelation_Data.Tables(0).Rows.Count > 0 Then

                ' The detail panel binds to whichever relation row is selected, so its controls
                ' show that row's fields.
                WrapPanel4.DataContext = Limits_ActionGroupRelationDataGrid.SelectedItem

                ' The scroll-and-count update runs only when the view's current item is past the
                ' end.
                If Limits_ActionGroupRelationDataGrid.Items.IsCurrentAfterLast = True Then
                    ' Not is applied bitwise to an integer here. Not (Count - 1) is zero only when
                    ' Count is 0, so with 3 items Not 2 gives -3, which counts as True and
                    ' scrolls.
                    If Not Limits_ActionGroupRelationDataGrid.Items.Count - 1 Then
                        Limits_ActionGroupRelationDataGrid.ScrollIntoView(Limits_ActionGroupRelationDataGrid.SelectedValue)
                    End If
                    ' The header shows position and count. With the current position at 4 and 10
                    ' items, it reads （5/10）.
                    Limits_ActionGroupRelationDataGrid.Columns(1).Header = "操作权限（" & Limits_ActionGroupRelationDataGrid.Items.CurrentPosition + 1 & "/" & Limits_ActionGroupRelationDataGrid.Items.Count & "）"
                End If

            Else
                Limits_ActionGroupRelationDataGrid.Columns(1).Header = "操作权限（0）"
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Limits_ActionDataGrid_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles Limits_ActionDataGrid.SelectionChanged
        Try
            ' CurrentPosition is -1 when there is no current item, and then the header is left as
            ' it is.
            If Limits_ActionDataGrid.Items.CurrentPosition > -1 Then
                If Limits_ActionDataGrid.Items.IsCurrentAfterLast = False Then
                    Limits_ActionDataGrid.ScrollIntoView(Limits_ActionDataGrid.SelectedValue)
                End If
                ' Column 0 of the action grid gets the 1-based position over the total. Position 0
                ' of 7 gives （1/7）.
                Limits_ActionDataGrid.Columns(0).Header = "操作权限（" & Limits_ActionDataGrid.Items.CurrentPosition + 1 & "/" & Limits_ActionDataGrid.Items.Count & "）"
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：Limits_ActionDataGrid_SelectionChanged" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Colours every action row by whether its ActionName appears in the group's relation grid, and
    ''' also refreshes the relation grid's header counter.
    ''' </summary>
    Private Sub ActionDataGrid_Color()
        Dim i As Integer
        Dim j As Integer
        Dim m As Integer
        Dim n As Integer
        Try
            select2 = Nothing
            select1 = Nothing
            row = Nothing

            ' This repeats the relation-grid header logic, but scrolls and counts whenever there
            ' is a current item that is not past the end.
            If Limits_ActionGroupRelation_Data.Tables(0).Rows.Count > 0 Then

                If Limits_ActionGroupRelationDataGrid.Items.CurrentPosition > -1 Then
                    If Limits_ActionGroupRelationDataGrid.Items.IsCurrentAfterLast = False Then
                        Limits_ActionGroupRelationDataGrid.ScrollIntoView(Limits_ActionGroupRelationDataGrid.SelectedValue)
                    End If
                    Limits_ActionGroupRelationDataGrid.Columns(1).Header = "操作权限（" & Limits_ActionGroupRelationDataGrid.Items.CurrentPosition + 1 & "/" & Limits_ActionGroupRelationDataGrid.Items.Count & "）"
                End If

            Else
                Limits_ActionGroupRelationDataGrid.Columns(1).Header = "操作权限（0）"
            End If

            i = 0
            j = 0
            ' m and n are the last indexes, so an empty grid gives -1 and its loop body never
            ' runs. An empty relation grid therefore leaves the action rows' colours as they were.
            m = Limits_ActionGroupRelationDataGrid.Items.Count - 1
            n = Limits_ActionDataGrid.Items.Count - 1
            ' Matching is by ActionName, whereas the duplicate check in Button_AddNewLimits_Click
            ' compares ActionID.
            For j = 0 To n
                select2 = Limits_ActionDataGrid.Items(j)
                For i = 0 To m
                    select1 = Limits_ActionGroupRelationDataGrid.Items(i)
                    ' Rows with an empty ActionName on either side are skipped and never compared.
                    If select1("ActionName").ToString = "" Or select2("ActionName").ToString = "" Then Continue For
                    ' A match sets BackColor_set_F and leaves the inner loop, so it wins over
                    ' earlier mismatches. For action "A" against relations "B", "A", "C", row j is
                    ' first set to BackColor_set_T, then to BackColor_set_F, and the loop stops.
                    If select2("ActionName").ToString() = select1("ActionName").ToString() Then
                        row = GetDataGridRow(Limits_ActionDataGrid, j)
                        ' GetDataGridRow can return Nothing. On a match the loop then exits
                        ' without colouring, and on a mismatch the row is simply skipped.
                        If row Is Nothing Then
                            Exit For
                        Else
                            row.Foreground = BackColor_set_F

                            Exit For
                        End If
                    Else
                        row = GetDataGridRow(Limits_ActionDataGrid, j)
                        If row Is Nothing Then

                        Else
                            row.Foreground = BackColor_set_T

                        End If
                    End If
                Next
            Next

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：ActionDataGrid_Color" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_AddNewGroup_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_AddNewGroup.Click

        Dim newr As System.Data.DataRow
        Try

            ' "1" tells Button_SaveGroup_Click to INSERT. The flag stays set until a save
            ' succeeds.
            IsAddorEdit = "1"

            ' The placeholder row exists only in the local table so the grid can select it. The
            ' database row is created on save.
            newr = Limits_Group_Data.Tables(0).NewRow
            newr("GroupID") = System.Guid.NewGuid.ToString
            Limits_Group_Data.Tables(0).Rows.Add(newr)

            Limits_GroupDataGrid1.SelectedIndex = Limits_GroupDataGrid1.Items.Count - 1

            TextBox_Group_Name.Focus()
            ' Save writes this GUID into the GreatorID column. The inserted row's GroupID is a
            ' separate new GUID generated in the INSERT.
            TextBox_Group_ID.Text = System.Guid.NewGuid.ToString


            TextBox_Group_GreatorName.Text = LoginName
            TextBox_Group_CreateTime.Text = Now

            TextBox_Group_CreatorID.Text = UserID

            ' Unlocks the group panel and switches the buttons into edit mode, so only Save,
            ' upload and Cancel are available until the edit ends.
            Is_Edit(WrapPanel7, True)
            Button_IsEnable_Group(False)


        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：Button_AddNewGroup_Click " + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    Private Sub Button_EditGroup_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_EditGroup.Click
        Try
            ' "2" makes Save issue an UPDATE against the group selected in Limits_GroupDataGrid1.
            ' The grid is locked while editing, so that selection cannot change.
            IsAddorEdit = "2"
            Is_Edit(WrapPanel7, True)
            Button_IsEnable_Group(False)
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：Button_EditGroup_Click" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_SaveGroup_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SaveGroup.Click

        Dim sqls As String
        Dim sqlt As String
        Dim sqlw As String
        Dim txtGroupID As String

        Try

            ' In VB a string compared with Nothing is treated as empty, so "" fails this check. A
            ' name of only spaces passes.
            If TextBox_Group_Name.Text = Nothing Then
                MsgBox("组名称不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_Group_Name.Focus()
                Exit Sub
            End If
            If TextBox_Group_Description.Text = Nothing Then
                MsgBox("组描述不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_Group_Description.Focus()
                Exit Sub
            End If

            ' An empty ID is written as an unquoted SQL NULL. Otherwise it is quoted with inner
            ' quotes doubled, so ab'c becomes 'ab''c'.
            If TextBox_Group_ID.Text = "" Or TextBox_Group_ID.Text = Nothing Then
                txtGroupID = "NULL"
            Else
                txtGroupID = "'" & TextBox_Group_ID.Text.Replace("'", "''") & "'"
            End If

            sqlw = ""
            ExplicitUpdate(WrapPanel7)
            ' Only "1" or "2" produce SQL. With any other flag sqlw stays empty and the save is
            ' reported as failed.
            If IsAddorEdit = "1" Then
                '引入LicenseNumber标识符
                sqls = "INSERT Into Limits_Group (GroupID,GroupName,GroupDescription,GreatorID,GreatorName,CreateTime,LicenseNumber)" + _
                       " values ('" + System.Guid.NewGuid.ToString() + "','" + TextBox_Group_Name.Text.Replace("'", "''") + "','" + TextBox_Group_Description.Text.Replace("'", "''") + "'," + txtGroupID + ",'" + TextBox_Group_GreatorName.Text.Replace("'", "''") + "','" + TextBox_Group_CreateTime.Text.Replace("'", "''") + "','" & LicenseNumber & "') "
                the_svc.EXE_SQL_CAL("", sqls, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                sqlw = txtMsg
            End If
            If IsAddorEdit = "2" Then
                '引入LicenseNumber标识符
                sqlt = "Update Limits_Group Set GroupName='" + TextBox_Group_Name.Text.Replace("'", "''") + "',GroupDescription='" + TextBox_Group_Description.Text.Replace("'", "''") + "'," +
                        "GreatorID=" + txtGroupID + _
                        ",GreatorName='" + TextBox_Group_GreatorName.Text.Replace("'", "''") + "'" + _
                        " Where GroupID='" + Limits_GroupDataGrid1.SelectedItem("GroupID").ToString.Replace("'", "''") + "' and LicenseNumber='" & LicenseNumber & "' " & global_sql
                ' The UPDATE leaves CreateTime as it is and matches on both GroupID and
                ' LicenseNumber plus global_sql.
                the_svc.EXE_SQL_CAL("", sqlt, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                sqlw = txtMsg
            End If
            ' Success is decided by an exact match on the status text read back from txtMsg after
            ' the call. On failure the form stays in edit mode, so the user can retry or cancel.
            If sqlw = "执行成功！" Then
                Is_Edit(WrapPanel7, False)
                Button_IsEnable_Group(True)
                ' The group list is reloaded ordered by SingleOrder, and the same view is pushed
                ' to every grid and panel that shows groups.
                Limits_Group_Data = the_svc.EXE_SQL_CAL("", "SELECT * FROM Limits_Group where 1=1" & global_sql & " ORDER BY SingleOrder", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                Limits_Group_Grid.DataContext = Limits_Group_Data.Tables(0).DefaultView
                Limits_GroupGrid_1.DataContext = Limits_Group_Data.Tables(0).DefaultView

                Grid1.DataContext = Limits_Group_Data.Tables(0).DefaultView
                Limits_GroupDataGrid.ItemsSource = Limits_Group_Data.Tables(0).DefaultView
                Limits_GroupDataGrid1.ItemsSource = Limits_Group_Data.Tables(0).DefaultView

                ' After reloading, selection is reset to the first group in Limits_GroupDataGrid
                ' only.
                Limits_GroupDataGrid.SelectedIndex = 0

                ' Clearing the flag means a later Save without Add or Edit falls through to the
                ' failure message.
                IsAddorEdit = ""
                MsgBox("保存成功！", MsgBoxStyle.Information, "提示")
            Else
                MsgBox("保存失败！", MsgBoxStyle.Information, "提示")
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：Button_SaveGroup_Click " + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_CancelGroup_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_CancelGroup.Click
        Try
            ' Restores the panel's bound values and leaves edit mode without running any SQL.
            ExplicitUpdate_Cancel(WrapPanel7)
            Is_Edit(WrapPanel7, False)
            Button_IsEnable_Group(True)
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：Button_CancelGroup_Click" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_DelectGroup_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_DelectGroup.Click
        Try
            If MsgBox("真的要删除这条记录吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                '引入LicenseNumber标识符
                Dim sqls As String
                ' Deletes by the selected GroupID within the current LicenseNumber. The returned
                ' status is not checked before the reload.
                sqls = "Delete From Limits_Group Where GroupID='" + Limits_GroupDataGrid1.SelectedItem("GroupID").ToString + "' and LicenseNumber='" & LicenseNumber & "'" & global_sql
                the_svc.EXE_SQL_CAL("", sqls, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ' The reload and rebinding match the successful-save path in
                ' Button_SaveGroup_Click.
                Limits_Group_Data = the_svc.EXE_SQL_CAL("", "SELECT * FROM Limits_Group where 1=1" & global_sql & " ORDER BY SingleOrder", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                Limits_Group_Grid.DataContext = Limits_Group_Data.Tables(0).DefaultView
                Limits_GroupGrid_1.DataContext = Limits_Group_Data.Tables(0).DefaultView

                Grid1.DataContext = Limits_Group_Data.Tables(0).DefaultView
                Limits_GroupDataGrid.ItemsSource = Limits_Group_Data.Tables(0).DefaultView
                Limits_GroupDataGrid1.ItemsSource = Limits_Group_Data.Tables(0).DefaultView

                Limits_GroupDataGrid.SelectedIndex = 0
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：Button_DelectGroup_Click" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' True gives browse mode: Add, Edit and Delete are enabled, while Save, upload and Cancel are
    ''' disabled. False gives the inverse, for editing.
    ''' </summary>
    Private Sub Button_IsEnable_Group(ByVal Other_isenable As Boolean)
        Try
            Button_AddNewGroup.IsEnabled = Other_isenable
            Button_EditGroup.IsEnabled = Other_isenable
            Button_SaveGroup.IsEnabled = Not Other_isenable
            Button_uploadhead.IsEnabled = Not Other_isenable
            Button_CancelGroup.IsEnabled = Not Other_isenable
            Button_DelectGroup.IsEnabled = Other_isenable
            ' Turning off hit testing in edit mode stops clicks from changing the selected group
            ' while the panel is being edited.
            Limits_GroupDataGrid1.IsHitTestVisible = Other_isenable
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：Button_IsEnable_Group " + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

End Class
