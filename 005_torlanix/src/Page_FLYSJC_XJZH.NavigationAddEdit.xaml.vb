' Handles the record buttons of the page: moving the selection in FLYSJC_BasicInformationDataGrid,
' and putting the basic-information panels into add or edit mode. Add and edit both unlock
' WrapPanel_BasicInfo_1 and _2 through Is_Edit and lock the tabs, side buttons and right-hand grid
' so the user stays on the entry form. Both also record StartTime and Flow_StartTime and set
' isaddoredit to 1 for add or 2 for edit, which is shared state read by code outside this file.
' ReportType feeds the test-nature field of a new record and is cleared when the page unloads, so
' adding works only while a report type is set.
Imports System.Windows
Imports System.Windows.Controls

Partial Public Class Page_FLYSJC_XJZH
    Inherits System.Windows.Controls.Page




    ''' <summary>
    ''' 首条
    ''' </summary>
    Private Sub button_first_Click(sender As Object, e As RoutedEventArgs) Handles button_first.Click
        Try
            ' Index 0 is the first row; on an empty grid there is no row to select.
            FLYSJC_BasicInformationDataGrid.SelectedIndex = 0
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow '还原鼠标指针为箭头
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' 上一条
    ''' </summary>
    Private Sub Button_previous_Click(sender As Object, e As RoutedEventArgs) Handles Button_previous.Click
        Try
            ' From the first row this gives -1, which in WPF means no row is selected.
            FLYSJC_BasicInformationDataGrid.SelectedIndex = FLYSJC_BasicInformationDataGrid.SelectedIndex - 1
        Catch ex As Exception
            ' The navigation handlers never set the wait cursor, so this reset only keeps the
            ' catch blocks alike.
            Me.Cursor = System.Windows.Input.Cursors.Arrow '还原鼠标指针为箭头
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the shared ReportType when the page unloads, so the acceptance menu (Page_FLYSJC_Main_sub)
    ''' lets the next report window open, and disposes the local report with the page.
    ''' </summary>
    Private Sub Page_FLYSJC_XJZH_Unloaded(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded
        ReportType = Nothing
        ReportViewer.LocalReport.Dispose()
    End Sub

    ''' <summary>
    ''' 下一条
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub button_next_Click(sender As Object, e As RoutedEventArgs) Handles button_next.Click
        Try
            ' Only the index is raised by one; there is no check against Items.Count.
            FLYSJC_BasicInformationDataGrid.SelectedIndex = FLYSJC_BasicInformationDataGrid.SelectedIndex + 1
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow '还原鼠标指针为箭头
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' 最后一条
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub button_last_Click(sender As Object, e As RoutedEventArgs) Handles button_last.Click
        Try

            ' On an empty grid Count - 1 is -1, which leaves no row selected.
            FLYSJC_BasicInformationDataGrid.SelectedIndex = FLYSJC_BasicInformationDataGrid.Items.Count - 1
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow '还原鼠标指针为箭头
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' 新增
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub button_AddNew_Click(sender As Object, e As RoutedEventArgs) Handles button_AddNew.Click
        Try
            ' The wait cursor is put back to the arrow both at the end of the Try and in the
            ' Catch, so a failure never leaves it busy.
            Me.Cursor = System.Windows.Input.Cursors.Wait '设置鼠标指针为等待形状


            ' StartTime marks when data entry began; the edit handler resets it the same way.
            StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")

            ItemName = TextBox_UnitName.Text

            ' The blank row comes from the first table of ysjc_bsic, so it has that table's
            ' columns. Only the two ID columns are filled here; the rest come from the form.
            Dim newRow As DataRow = ysjc_bsic.Tables(0).NewRow

            ' Each new record gets fresh GUID strings for both ItemID and SubprojectID, so it
            ' cannot reuse an existing record's IDs.
            newRow("ItemID") = Guid.NewGuid.ToString
            newRow("SubprojectID") = Guid.NewGuid.ToString
            ysjc_bsic.Tables(0).Rows.Add(newRow)

            ' Selecting the last item relies on the grid showing the table's rows in order, so
            ' that the row just appended is the last one.
            FLYSJC_BasicInformationDataGrid.SelectedIndex = FLYSJC_BasicInformationDataGrid.Items.Count - 1

            ' Unlocks both basic-information panels. The unit lookup and the right-hand grid are
            ' then blocked so the record cannot be switched while it is being entered.
            Is_Edit(WrapPanel_BasicInfo_1, True)
            Is_Edit(WrapPanel_BasicInfo_2, True)
            Button_UnitFind.IsHitTestVisible = False '单位按钮不可用

            Button_Pro.IsEnabled = True '工程按钮可用
            Grid_BasinInfo_Right.IsHitTestVisible = False '右边模块不可点击

            '//20101110//将presentPage页签页的左侧按钮全部设置为不可选
            Me.TabItem_Main.IsEnabled = False
            ' The tabs and original-file buttons are disabled so no other view can act on a
            ' half-entered record. Button_IsEnable1(False) also covers the left-side buttons.
            Me.TabItem_TestItemEdit.IsEnabled = False
            Me.TabItem_TestItemInput.IsEnabled = False
            Me.TabItem_TestItemYHInput.IsEnabled = False
            Me.TabItem_Report.IsEnabled = False
            Me.Button_image.IsEnabled = False '原始图片
            Me.Button_cad.IsEnabled = False   '原始CAD
            Me.Button_map.IsEnabled = False   '测区图片
            Me.Button_Originalrecords.IsEnabled = False  '原始记录
            '2010.11.11所有左侧按钮控制代替上述操作
            Button_IsEnable1(False)

            '表数据初始化
            Me.TextBox_ReportState.Text = "1" '报告状态设置为在录入
            ' The ID textboxes mirror the new row's GUIDs, so the values saved later match the row
            ' added above.
            Me.TextBox_ItemID.Text = newRow("ItemID").ToString
            Me.TextBox_SubprojectID.Text = newRow("SubprojectID").ToString
            Me.TextBox_addcomputer.Text = Environment.MachineName
            Me.TextBox_addnewoperator.Text = LoginName
            Me.TextBox_addStartime.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")

            ' Defaults for a new record: GPS flag text "True" and the current year as the test
            ' year.
            Me.TextBox_gpstag.Text = "True"
            Me.TextBox_TestYear.Text = Year(Now)
            Me.TabItem_TestItemInput.Visibility = Visibility.Visible
            Me.TabItem_TestItemEdit.Visibility = Visibility.Collapsed
            Me.Button_Standard.IsEnabled = True
            Me.Button_TestEquipment.IsEnabled = True
            Me.Button_TestPerson.IsEnabled = True
            ' isaddoredit 1 marks an insert, and the edit handler sets 2. Copy_ADD is cleared so a
            ' copy flag from earlier cannot carry over into this new record.
            isaddoredit = 1 '确认为新增
            Copy_ADD = 0 '复制标记清空
            '20130313//带入规程
            Me.TextBox_TestNature.Text = ReportType
            Flow_StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
            Me.Cursor = System.Windows.Input.Cursors.Arrow '还原鼠标指针为箭头
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow '还原鼠标指针为箭头
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' 修改
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub button_edit_Click(sender As Object, e As RoutedEventArgs) Handles button_edit.Click
        Try

            ' A report locks one day before its three-year anniversary: a test dated on the 15th
            ' becomes read-only from the 14th of the same month three years later. Text that CDate
            ' cannot parse, such as an empty field, jumps to the Catch and shows the error.
            If DateAdd("d", -1, DateAdd("m", 36, CDate(Me.TextBox_TestDate.Text))) <= Now Then
                MsgBox("历史存档的检测报告不能进行修改！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If

            StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")

            ' Unlike add, edit keeps the current row and its IDs and only unlocks the panels;
            ' ItemName, Copy_ADD and the test-nature field are left as they are.
            Is_Edit(WrapPanel_BasicInfo_1, True)
            Is_Edit(WrapPanel_BasicInfo_2, True)

            Button_Pro.IsEnabled = True '工程按钮可用

            Button_UnitFind.IsHitTestVisible = False '单位按钮不可用

            Button_IsEnable1(False)

            Grid_BasinInfo_Right.IsHitTestVisible = False '右边模块不可点击

            '//20101110//将presentPage页签页的左侧按钮全部设置为不可选
            Me.TabItem_Main.IsEnabled = False
            Me.TabItem_TestItemEdit.IsEnabled = False
            Me.TabItem_TestItemInput.IsEnabled = False
            Me.TabItem_TestItemYHInput.IsEnabled = False
            Me.TabItem_Report.IsEnabled = False
            Me.Button_image.IsEnabled = False '原始图片
            Me.Button_cad.IsEnabled = False   '原始CAD
            Me.Button_map.IsEnabled = False   '测区图片
            Me.Button_Originalrecords.IsEnabled = False  '原始记录

            Me.Button_Standard.IsEnabled = True
            Me.Button_TestEquipment.IsEnabled = True
            Me.Button_TestPerson.IsEnabled = True
            ' 2 marks an update of the selected record rather than an insert.
            isaddoredit = 2

            Flow_StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")

        Catch ex As Exception
            ' Edit never sets the wait cursor, so this reset only keeps the catch blocks alike.
            Me.Cursor = System.Windows.Input.Cursors.Arrow '还原鼠标指针为箭头
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

End Class
