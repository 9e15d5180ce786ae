' Manages the editing of one unit record and its departments. Two DataGrids are each bound to a
' DataSet table, BasicInfo_Basic and Department_Basic, and each drives its detail panels through
' DataContext. First, previous, next and last buttons and a position counter are kept in step by
' each grid's SelectionChanged handler. Add, edit, cancel, save and delete share the IsAddOrEdit
' flag ("1" for a pending new row, "2" for an edit) and go through Data_Information, which takes
' an action name and a dataset name. Button_IsEnable1 and Button_IsEnable2 switch each panel
' between browse and edit states according to AuthorizeMode and the permission flags, and every
' handler reports its own exceptions in a message box.
Option Explicit On
Imports System.IO.Directory
Imports System.Data
Imports System.Data.SqlClient
Imports C1.WPF
Imports C1.WPF.Excel
Imports com.hitrust.dg9000
Imports C1.WPF.DataGrid
Imports MapInfo.Engine
Imports MapInfo.Data
Imports MapInfo.Geometry
Imports System.Windows.Forms.DialogResult
Imports System.Runtime.Serialization.Formatters.Binary
Imports TXTextControl
Imports TXTextControl.DocumentServer
Imports System.Windows.Forms.DataVisualization.Charting

#Region "页面加载"

Partial Public Class Page_FZBG_JGBM
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Deletes only after a Yes answer and when the grid has a current item. When rows remain
    ''' afterwards, both the detail grid and the unit grid are rebound; when none remain, the
    ''' earlier bindings are left as they are.
    ''' </summary>
    Private Sub BZ_Del_Click(sender As Object, e As RoutedEventArgs) Handles BZ_Del.Click
        Try
            If MsgBox("真的要删除这条记录吗？", vbQuestion + vbYesNo, "提示") = vbYes Then '如果单击是，就删除
                If BasicInfo_UnitsDataGrid.Items.CurrentPosition > -1 Then
                    ' Delete must run before Select1 so that the reloaded BasicInfo_Basic no
                    ' longer holds the removed row.
                    Call Data_Information("Delete", "BasicInfo_Basic")
                    Call Data_Information("Select1", "BasicInfo_Basic")
                    If BasicInfo_Basic.Tables(0).Rows.Count <> 0 Then
                        grid_main.DataContext = BasicInfo_UnitsDataGrid.SelectedItem
                        BasicInfo_UnitsDataGrid.ItemsSource = BasicInfo_Basic.Tables(0).DefaultView
                    End If
                End If
            End If
        Catch ex As Exception
            ' The cursor is put back to the arrow before the error box is shown, so a failure does
            ' not leave another cursor in place.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    '选中位置发生变化时，将分组值显示出来  BasicInfo_UnitsDataGrid_SelectionChanged
    Private Sub BasicInfo_UnitsDataGrid_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles BasicInfo_UnitsDataGrid.SelectionChanged
        Try
            ' The empty state is taken only when both the grid and the table hold no rows; the
            ' counter then reads 0 and /0.
            If BasicInfo_UnitsDataGrid.Items.Count = 0 And BasicInfo_Basic.Tables(0).Rows.Count = 0 Then
                TextBox_dq.Text = 0
                TextBlock_zong.Text = "/0"
            Else
                If BasicInfo_UnitsDataGrid.Items.CurrentPosition > -1 Then
                    ' SelectedIndex is zero-based, so the counter shows it plus one; for example,
                    ' the fifth of 5 rows gives "5" and "/5".
                    TextBox_dq.Text = BasicInfo_UnitsDataGrid.SelectedIndex + 1
                    TextBlock_zong.Text = "/" + BasicInfo_UnitsDataGrid.Items.Count.ToString
                    grid_main.DataContext = BasicInfo_UnitsDataGrid.SelectedItem
                    If BasicInfo_UnitsDataGrid.SelectedValue IsNot Nothing Then
                        BasicInfo_UnitsDataGrid.ScrollIntoView(BasicInfo_UnitsDataGrid.SelectedValue)
                    End If
                End If
            End If

            ' The text is compared with a number through VB implicit conversion. With 5 rows,
            ' position 1 turns only first and previous off, "5" (equal to Count.ToString) turns
            ' last and next off, and positions 2 to 4 enable all four. In the empty state "0"
            ' equals "0" from Count, so the second branch runs.
            If TextBox_dq.Text = 1 Then
                button_last.IsEnabled = True
                button_first.IsEnabled = False
                Button_previous.IsEnabled = False
                button_next.IsEnabled = True
            ElseIf TextBox_dq.Text = BasicInfo_UnitsDataGrid.Items.Count.ToString Then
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

            ' A single row also matched the first branch above, so this final check overrides it
            ' and turns all four buttons off.
            If TextBox_dq.Text = 1 And BasicInfo_UnitsDataGrid.Items.Count = 1 Then
                button_last.IsEnabled = False
                button_first.IsEnabled = False
                Button_previous.IsEnabled = False
                button_next.IsEnabled = False
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    '编辑系统控件是否可用
    Private Sub is_edit1(ByVal isedit1 As Boolean)
        Try
            ' Puts WrapPanel1 into or out of edit state and, while editing, makes the unit grid
            ' ignore clicks, so the selection and the record bound from it cannot move under
            ' unsaved input.
            Is_Edit(WrapPanel1, isedit1)
            '编辑的时候不允许改变面板1（单位信息）的数据
            BasicInfo_UnitsDataGrid.IsHitTestVisible = Not (isedit1)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    '编辑  单位基本信息
    Private Sub BZ_Modify_Click(sender As Object, e As RoutedEventArgs) Handles BZ_Modify.Click
        Try
            ' Marks the pending operation as an edit; BZ_Cancel_Click reads this value to decide
            ' how to undo it.
            IsAddOrEdit = "2"
            Is_Edit(WrapPanel1, True)
            Call Button_IsEnable1(False)
            ' Button_Pro is usable only during editing, and BZ_Cancel_Click turns it off again;
            ' the map button follows the opposite state.
            Button_Pro.IsEnabled = True
            Button_map.IsEnabled = False
            BZ_close.IsEnabled = False
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    '取消编辑或新增
    Private Sub BZ_Cancel_Click(sender As Object, e As RoutedEventArgs) Handles BZ_Cancel.Click
        Try
            ' For an add, the pending new row is taken to be the last row of the table, and it is
            ' marked deleted.
            If IsAddOrEdit = "1" Then
                BasicInfo_Basic.Tables(0).Rows(BasicInfo_Basic.Tables(0).Rows.Count - 1).Delete()
            End If
            '如果是单击了编辑按钮
            If IsAddOrEdit = "2" Then
                ' Clearing DataContext before setting it again makes every binding in grid_main
                ' re-read the selected row, even when it is the same object.
                grid_main.DataContext = Nothing
                grid_main.DataContext = BasicInfo_UnitsDataGrid.SelectedItem
            End If
            '将修改的信息取消
            Call ExplicitUpdate_Cancel(WrapPanel1)
            Is_Edit(WrapPanel1, False)
            Call Button_IsEnable1(True)
            Button_Pro.IsEnabled = False
            Button_map.IsEnabled = True
            BZ_close.IsEnabled = True
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    ''''获取系统时间 日期控件关闭
    Private Sub DatePicker1_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker1.CalendarClosed
        Try
            ' Only non-blank picker text is used. CDate parses it and Format rewrites it into
            ' TextBox10 as yyyy-MM-dd.
            If Len(Trim(DatePicker1.Text)) > 0 Then
                TextBox10.Text = Microsoft.VisualBasic.Format(CDate(DatePicker1.Text), "yyyy-MM-dd")
                TextBox10.Focus()
            End If
        Catch ex As Exception
            ' Text that CDate cannot parse lands here; the user is asked to type the date in
            ' yyyy-MM-dd form, and focus moves to TextBox10.
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", vbCritical, "错误")
            TextBox10.Focus()
        End Try
    End Sub


    ''' <summary>
    ''' Other_isenable True means browse state and False means edit state. In mode A1, Add, Modify
    ''' and Delete also need IsAdmin or the matching Limits_ flag, while Save and Cancel take the
    ''' opposite of Other_isenable; so entering edit turns Save and Cancel on and everything else
    ''' off. Modes B2 and C3 keep all five record buttons off and toggle only close, navigation and
    ''' grid clicks. Any other AuthorizeMode changes nothing.
    ''' </summary>
    Private Sub Button_IsEnable1(ByVal Other_isenable As Boolean)
        Select Case AuthorizeMode
            Case "A1"
                BZ_Add.IsEnabled = Other_isenable And (IsAdmin Or Limits_Addnew)
                BZ_Modify.IsEnabled = Other_isenable And (IsAdmin Or Limits_Edit)
                BZ_Save.IsEnabled = Not (Other_isenable)
                BZ_Cancel.IsEnabled = Not (Other_isenable)
                BZ_Del.IsEnabled = Other_isenable And (IsAdmin Or Limits_Delete)
                BZ_close.IsEnabled = Other_isenable
                BasicInfo_UnitsDataGrid.IsHitTestVisible = Other_isenable
                button_first.IsEnabled = Other_isenable
                Button_previous.IsEnabled = Other_isenable
                button_next.IsEnabled = Other_isenable
                button_last.IsEnabled = Other_isenable
                TextBox_dq.IsReadOnly = True
                ' At the first record, first and previous stay off even in browse state; the
                ' last-record position is not checked here.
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
                BZ_close.IsEnabled = Other_isenable
                BasicInfo_UnitsDataGrid.IsHitTestVisible = Other_isenable
                button_first.IsEnabled = Other_isenable
                Button_previous.IsEnabled = Other_isenable
                button_next.IsEnabled = Other_isenable
                button_last.IsEnabled = Other_isenable
                TextBox_dq.IsReadOnly = True
                If TextBox_dq.Text = "1" Then
                    button_first.IsEnabled = False
                    Button_previous.IsEnabled = False
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Applies the same rules as Button_IsEnable1 to the department buttons, the department grid
    ''' and the counter TextBox_dep_dq.
    ''' </summary>
    Private Sub Button_IsEnable2(ByVal Other_isenable As Boolean)
        Select Case AuthorizeMode
            Case "A1"
                Button_Dep_Add.IsEnabled = Other_isenable And (IsAdmin Or Limits_Addnew)
                Button_Dep_edit.IsEnabled = Other_isenable And (IsAdmin Or Limits_Edit)
                Button_Dep_Save.IsEnabled = Not (Other_isenable)
                Button_Dep_cancel.IsEnabled = Not (Other_isenable)
                Button_Dep_delete.IsEnabled = Other_isenable And (IsAdmin Or Limits_Delete)
                Button_Dep_close.IsEnabled = Other_isenable
                BasicInfo_DepartmentDataGrid.IsHitTestVisible = Other_isenable
                Button_Dep_First.IsEnabled = Other_isenable
                Button_Dep_Previous.IsEnabled = Other_isenable
                Button_Dep_Next.IsEnabled = Other_isenable
                Button_Dep_Last.IsEnabled = Other_isenable
                TextBox_dep_dq.IsReadOnly = True
                If TextBox_dep_dq.Text = "1" Then
                    Button_Dep_First.IsEnabled = False
                    Button_Dep_Previous.IsEnabled = False
                End If
            Case "B2", "C3"
                Button_Dep_Add.IsEnabled = False
                Button_Dep_edit.IsEnabled = False
                Button_Dep_Save.IsEnabled = False
                Button_Dep_cancel.IsEnabled = False
                Button_Dep_delete.IsEnabled = False
                Button_Dep_close.IsEnabled = Other_isenable
                BasicInfo_DepartmentDataGrid.IsHitTestVisible = Other_isenable
                Button_Dep_First.IsEnabled = Other_isenable
                Button_Dep_Previous.IsEnabled = Other_isenable
                Button_Dep_Next.IsEnabled = Other_isenable
                Button_Dep_Last.IsEnabled = Other_isenable
                TextBox_dep_dq.IsReadOnly = True
                If TextBox_dep_dq.Text = "1" Then
                    Button_Dep_First.IsEnabled = False
                    Button_Dep_Previous.IsEnabled = False
                End If
        End Select
    End Sub

    '获取省市区划代码 
    Private Sub Button_Pro_Click(sender As Object, e As RoutedEventArgs) Handles Button_Pro.Click
        ' The dialog's three combo box texts are copied only when it closes with DialogResult
        ' True; any other close leaves the region text boxes unchanged.
        Dim win = New Window_DD_Pro
        win.ShowDialog()
        If win.DialogResult = True Then
            TextBox_pro.Text = win.ComboBox_Pro.Text
            TextBox_city.Text = win.ComboBox_City.Text
            TextBox_dis.Text = win.ComboBox_District.Text
        End If
    End Sub

    '' 获取下拉列表选的值，并显示至单位性质文本框
    Private Sub ComboBox_unitnature_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_unitnature.DropDownClosed
        ' A blank selection is ignored, so an existing TextBox_unitnature value is not
        ' overwritten.
        If Len(Trim(ComboBox_unitnature.Text)) > 0 Then
            TextBox_unitnature.Text = ComboBox_unitnature.Text
            TextBox_unitnature.Focus()
        End If
    End Sub


    '按钮事件(单位所在地址)查地图
    Private Sub Button_map_Click(sender As Object, e As RoutedEventArgs) Handles Button_map.Click
        Try
            ' The GPS_ values are shared state and are written before validation, so they hold
            ' this unit's text even when the check below rejects it; the two name fields are set
            ' to an empty string.
            GPS_N = TextBox_gpsn.Text
            GPS_E = TextBox_gpse.Text
            GPS_Unitname = TextBox_unitname.Text
            GPS_BRName = ""
            GPS_SiteName = ""
            ' Both values must be non-empty and numeric; for example, an empty or non-numeric
            ' TextBox_gpse stops here with a message.
            If GPS_N = "" Or GPS_E = "" Or Not (IsNumeric(GPS_N)) Or Not (IsNumeric(GPS_E)) Then
                MsgBox("该单位没有地理信息或地理信息不正确，不能调用电子地图！", vbInformation, "提示")
                Exit Sub
            End If
            ' The map window receives the unit name, the literal "--" twice, the values from
            ' TextBox_gpse and TextBox_gpsn in that order, and three further text boxes;
            ' ShowDialog blocks until the window closes.
            Dim wins = New Window_Maps_SinglePoint(TextBox_unitname.Text, "--", "--", TextBox_gpse.Text, TextBox_gpsn.Text, TextBox30.Text, TextBox28.Text, TextBox31.Text)
            wins.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    '首记录
    Private Sub button_first_Click(sender As Object, e As RoutedEventArgs) Handles button_first.Click
        ' Each navigation button only changes SelectedIndex; the SelectionChanged handler then
        ' rebinds the form, updates the counter and sets the button states. Both the grid and the
        ' table must be non-empty.
        If (BasicInfo_UnitsDataGrid.Items.Count <> 0 And BasicInfo_Basic.Tables(0).Rows.Count <> 0) Then
            BasicInfo_UnitsDataGrid.SelectedIndex = 0
        End If
    End Sub
    '末记录
    Private Sub button_last_Click(sender As Object, e As RoutedEventArgs) Handles button_last.Click
        If (BasicInfo_UnitsDataGrid.Items.Count <> 0 And BasicInfo_Basic.Tables(0).Rows.Count <> 0) Then
            BasicInfo_UnitsDataGrid.SelectedIndex = BasicInfo_UnitsDataGrid.Items.Count - 1
        End If
    End Sub
    '下一条
    Private Sub button_next_Click(sender As Object, e As RoutedEventArgs) Handles button_next.Click
        If (BasicInfo_UnitsDataGrid.Items.Count <> 0 And BasicInfo_Basic.Tables(0).Rows.Count <> 0) Then
            ' No upper bound is checked here; the button states set on selection change keep next
            ' off at the last row.
            BasicInfo_UnitsDataGrid.SelectedIndex = BasicInfo_UnitsDataGrid.SelectedIndex + 1
        End If
    End Sub
    '前一条
    Private Sub Button_previous_Click(sender As Object, e As RoutedEventArgs) Handles Button_previous.Click
        If (BasicInfo_UnitsDataGrid.Items.Count <> 0 And BasicInfo_Basic.Tables(0).Rows.Count <> 0) Then
            ' No lower bound is checked here; previous is turned off at the first row by the
            ' selection-change handler.
            BasicInfo_UnitsDataGrid.SelectedIndex = BasicInfo_UnitsDataGrid.SelectedIndex - 1
        End If
    End Sub

    '新增部门信息
    Private Sub Button_Dep_Add_Click(sender As Object, e As RoutedEventArgs) Handles Button_Dep_Add.Click
        Try
            ' The flag "1" lets Button_Dep_cancel_Click remove the pending row and lets
            ' Button_Dep_Save_Click insert it.
            IsAddOrEdit = "1"
            Is_Edit(WrapPanel8, True)
            Call Button_IsEnable2(False)
            Button_Dep_close.IsEnabled = False
            Dim dr As DataRow = Department_Basic.Tables(0).NewRow()
            ' The new row gets a fresh GUID string as DepartmentID, the current unit's ID from
            ' TextBox_unitid, and fixed defaults; UnitName and DetectionUnit both take the shared
            ' DetectionUnit value.
            dr("DepartmentID") = System.Guid.NewGuid.ToString
            dr("UnitID") = TextBox_unitid.Text
            dr("DepartmentPeoples") = True
            dr("UploadTag") = "0"
            dr("DepartmentGroup") = True
            dr("UnitName") = DetectionUnit
            dr("DetectionUnit_Code") = DetectionUnit_Code
            dr("DetectionUnit") = DetectionUnit
            ' The row is appended at the end of the table, which is why cancel removes the last
            ' row.
            Department_Basic.Tables(0).Rows.Add(dr)
            ' Selecting the last grid row makes BasicInfo_DepartmentDataGrid_SelectionChanged bind
            ' Grid1 and WrapPanel_Department to the new row.
            BasicInfo_DepartmentDataGrid.SelectedIndex = BasicInfo_DepartmentDataGrid.Items.Count - 1 '放在最后一行
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    '编辑部门信息
    Private Sub Button_Dep_edit_Click(sender As Object, e As RoutedEventArgs) Handles Button_Dep_edit.Click
        Try
            ' Marks an edit, so cancel rebinds rather than removes a row, and save runs Update.
            IsAddOrEdit = "2"
            Is_Edit(WrapPanel8, True)
            Call Button_IsEnable2(False)
            Button_Dep_close.IsEnabled = False
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    '保存部门信息
    Private Sub Button_Dep_Save_Click(sender As Object, e As RoutedEventArgs) Handles Button_Dep_Save.Click
        Try
            ' When CheckBox_True is checked, a department identification text is required; an
            ' unchecked or indeterminate box skips this check.
            If (CheckBox_True.IsChecked = True) And TextBox_GroupIdentification.Text = "" Then
                MsgBox("请输入部门标识", vbInformation, "提示")
                TextBox_GroupIdentification.Focus()
                Exit Sub
            End If
            '如果单击是
            If MsgBox("请确保所有项目都填写齐全再进行保存，不能有空白项目，否则将无法正常启系统！真的要保存吗？", vbQuestion + vbYesNo) = vbYes Then
                ' The flag chooses Insert for a pending new row or Update for an edit. With any
                ' other value neither runs, and the outcome depends on whatever Department_Str
                ' already holds.
                If IsAddOrEdit = "1" Then
                    Call Data_Information("Insert", "Department_Basic")
                End If
                If IsAddOrEdit = "2" Then
                    Call Data_Information("Update", "Department_Basic")
                End If
                ' Success is recognised only when Department_Str matches the exact text 执行成功！. On
                ' any other text the panel stays in edit state and IsAddOrEdit is kept, so the
                ' user can retry or cancel.
                If Department_Str = "执行成功！" Then
                    MsgBox("保存成功！", vbInformation, "提示")
                    Call Is_Edit(WrapPanel8, False)
                    Button_Dep_close.IsEnabled = True
                    Call Button_IsEnable2(True)
                Else
                    MsgBox("保存失败！", vbInformation, "提示")
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
            ' The flag is cleared only after a successful save; declining the prompt exits earlier
            ' and leaves edit state in place.
            IsAddOrEdit = ""
        Catch ex As Exception
            ' An exception also leaves the panel in edit state with the flag unchanged.
            MsgBox("保存失败！", vbInformation, "提示")
        End Try
    End Sub

    '取消编辑或新增
    Private Sub Button_Dep_cancel_Click(sender As Object, e As RoutedEventArgs) Handles Button_Dep_cancel.Click
        Try
            ' Undoes the same way as BZ_Cancel_Click, for the department table: the pending row is
            ' the last one, and rebinding Grid1 through Nothing makes it re-read the selected
            ' item.
            If IsAddOrEdit = "1" Then
                Department_Basic.Tables(0).Rows(Department_Basic.Tables(0).Rows.Count - 1).Delete()
            End If
            '如果是单击了编辑按钮
            If IsAddOrEdit = "2" Then
                Grid1.DataContext = Nothing
                Grid1.DataContext = BasicInfo_DepartmentDataGrid.SelectedItem
            End If
            Call Is_Edit(WrapPanel8, False)
            Button_Dep_close.IsEnabled = True
            Call Button_IsEnable2(True)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    '删除部门信息
    Private Sub Button_Dep_delete_Click(sender As Object, e As RoutedEventArgs) Handles Button_Dep_delete.Click
        Try
            If MsgBox("真的要删除这条记录吗？", vbQuestion + vbYesNo, "提示") = vbYes Then
                ' Only a non-empty grid is required here, not a current position. Delete runs
                ' before Select1 so the reload leaves the row out, and Grid1 is then bound to the
                ' whole DefaultView.
                If BasicInfo_DepartmentDataGrid.Items.Count > 0 Then
                    Call Data_Information("Delete", "Department_Basic")  '删除选中的单位
                    Call Data_Information("Select1", "Department_Basic")
                    Grid1.DataContext = Department_Basic.Tables(0).DefaultView
                    BasicInfo_DepartmentDataGrid.ItemsSource = Department_Basic.Tables(0).DefaultView
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    '选中位置发生变化时，将分组值显示出来
    Private Sub BasicInfo_DepartmentDataGrid_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles BasicInfo_DepartmentDataGrid.SelectionChanged
        Try
            ' The identification box is shown only while CheckBox_True is checked; otherwise a
            ' null state is set to False and the box collapses. This runs before the rebinding
            ' below, so it uses the checkbox state present at that moment.
            If CheckBox_True.IsChecked = True Then
                TextBox_GroupIdentification.IsEnabled = True
                TextBox_GroupIdentification.Visibility = Windows.Visibility.Visible
            Else
                CheckBox_True.IsChecked = False
                TextBox_GroupIdentification.Visibility = Windows.Visibility.Collapsed
            End If
            ' Works like the unit counter: 0 and /0 only when both the grid and the table are
            ' empty, otherwise SelectedIndex plus one out of Items.Count, with both detail
            ' containers bound to the selected row.
            If BasicInfo_DepartmentDataGrid.Items.Count = 0 And Department_Basic.Tables(0).Rows.Count = 0 Then
                TextBox_dep_dq.Text = 0
                TextBlock_z.Text = "/0"
            Else
                If BasicInfo_DepartmentDataGrid.Items.CurrentPosition > -1 Then
                    Grid1.DataContext = BasicInfo_DepartmentDataGrid.SelectedItem
                    WrapPanel_Department.DataContext = BasicInfo_DepartmentDataGrid.SelectedItem
                    TextBox_dep_dq.Text = BasicInfo_DepartmentDataGrid.SelectedIndex + 1
                    TextBlock_z.Text = "/" + BasicInfo_DepartmentDataGrid.Items.Count.ToString
                    If BasicInfo_DepartmentDataGrid.SelectedValue IsNot Nothing Then
                        BasicInfo_DepartmentDataGrid.ScrollIntoView(BasicInfo_DepartmentDataGrid.SelectedValue)
                    End If
                End If
            End If

            ' Follows the same button rules as the unit grid; for example, 3 departments at
            ' position 2 enable all four buttons, and a single department ends with all four off
            ' after the check below.
            If TextBox_dep_dq.Text = 1 Then
                Button_Dep_Last.IsEnabled = True
                Button_Dep_First.IsEnabled = False
                Button_Dep_Previous.IsEnabled = False
                Button_Dep_Next.IsEnabled = True
            ElseIf TextBox_dep_dq.Text = BasicInfo_DepartmentDataGrid.Items.Count.ToString Then
                Button_Dep_Last.IsEnabled = False
                Button_Dep_First.IsEnabled = True
                Button_Dep_Previous.IsEnabled = True
                Button_Dep_Next.IsEnabled = False
            Else
                Button_Dep_Last.IsEnabled = True
                Button_Dep_First.IsEnabled = True
                Button_Dep_Previous.IsEnabled = True
                Button_Dep_Next.IsEnabled = True
            End If

            If TextBox_dep_dq.Text = 1 And BasicInfo_DepartmentDataGrid.Items.Count = 1 Then
                Button_Dep_Last.IsEnabled = False
                Button_Dep_First.IsEnabled = False
                Button_Dep_Previous.IsEnabled = False
                Button_Dep_Next.IsEnabled = False
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    '首记录
    Private Sub Button_Dep_First_Click(sender As Object, e As RoutedEventArgs) Handles Button_Dep_First.Click
        ' Unlike the unit navigation buttons, the department buttons proceed when either the table
        ' or the grid has rows.
        If (Department_Basic.Tables(0).Rows.Count <> 0 Or BasicInfo_DepartmentDataGrid.Items.Count <> 0) Then
            BasicInfo_DepartmentDataGrid.SelectedIndex = 0
        End If
    End Sub
    '前一记录
    Private Sub Button_Dep_Previous_Click(sender As Object, e As RoutedEventArgs) Handles Button_Dep_Previous.Click
        If (Department_Basic.Tables(0).Rows.Count <> 0 Or BasicInfo_DepartmentDataGrid.Items.Count <> 0) Then
            BasicInfo_DepartmentDataGrid.SelectedIndex = BasicInfo_DepartmentDataGrid.SelectedIndex - 1
        End If
    End Sub

    '末记录
    Private Sub Button_Dep_Last_Click(sender As Object, e As RoutedEventArgs) Handles Button_Dep_Last.Click
        If (Department_Basic.Tables(0).Rows.Count <> 0 Or BasicInfo_DepartmentDataGrid.Items.Count <> 0) Then
            BasicInfo_DepartmentDataGrid.SelectedIndex = BasicInfo_DepartmentDataGrid.Items.Count - 1
        End If
    End Sub

End Class

#End Region
