' Manages hidden-danger rows on a report page, all held in table 0 of the shared dataset
' dada_item_yh and shown through FLDQJC_TestHiddenDangerDataGrid. Rows can be added empty by
' button, or copied from a selected test item by double-click or menu. They can then be deleted,
' have blank recheck fields filled with "--", and be validated. Edits stay in memory until the
' save button validates every visible row and pushes all pending inserts, edits and deletes to the
' database through adapter_yh in one Update call.
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports C1.WPF.Excel
Imports Microsoft.Win32
Imports System.Windows.Forms.DataVisualization

Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' 增加隐患项目方法1,按钮增加，不可取
    ''' </summary>
    Private Sub Button_YHAddnew_Click(sender As Object, e As RoutedEventArgs) Handles Button_YHAddnew.Click

        ' Adds one row with defaults; HiddenDangerItem stays empty, so focus goes to the item box
        ' for the user to type it. The "--" placeholders are not blank strings, so this row passes
        ' the save checks for the recheck fields.
        Try
            Dim dr As DataRow


            TextBox_YHItem.Focus()


            ' Both branches build the same row. Only the branch for an empty grid also reveals the
            ' input panel WrapPanel10 and moves TabControl2 down to make room for it.
            If FLDQJC_TestHiddenDangerDataGrid.Items.Count = 0 Then
                dr = dada_item_yh.Tables(0).NewRow
                dr("HiddenDangerID") = System.Guid.NewGuid.ToString
                dr("SiteYearID") = TextBox_SiteYearID.Text
                dr("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
                dr("SerialNumber") = Label_Serialnumber.Content
                ' Count is read before the row is added, so a grid showing 3 rows gives the new
                ' row number 4.
                dr("YHSequenceNumber") = FLDQJC_TestHiddenDangerDataGrid.Items.Count + 1
                dr("RecheckResult") = "不合格"
                dr("RecheckDate") = "--"
                dr("RecheckValue") = "--"
                dr("LicenseNumber") = MainModule.LicenseNumber

                dada_item_yh.Tables(0).Rows.Add(dr)
                WrapPanel10.Visibility = Windows.Visibility.Visible
                
                Me.TabControl2.Margin = New Thickness(0, 22, 0, 2)
            Else
                Dim dr1 As DataRow
                dr1 = dada_item_yh.Tables(0).NewRow
                dr1("HiddenDangerID") = System.Guid.NewGuid.ToString
                dr1("SiteYearID") = TextBox_SiteYearID.Text
                dr1("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
                dr1("SerialNumber") = Label_Serialnumber.Content
                dr1("YHSequenceNumber") = FLDQJC_TestHiddenDangerDataGrid.Items.Count + 1
                dr1("RecheckResult") = "不合格"
                dr1("RecheckDate") = "--"
                dr1("RecheckValue") = "--"
                dr1("LicenseNumber") = MainModule.LicenseNumber
                dada_item_yh.Tables(0).Rows.Add(dr1)
                TextBox_YHItem.Focus()
            End If
            ' Rebinding the grid to the table's DefaultView makes the first added row appear on a
            ' grid that had no source yet.
            FLDQJC_TestHiddenDangerDataGrid.ItemsSource = dada_item_yh.Tables(0).DefaultView
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected row in memory only; the database row goes when Button_YHSave runs
    ''' adapter_yh.Update.
    ''' </summary>
    Private Sub Button_YHdele_Click(sender As Object, e As RoutedEventArgs) Handles Button_YHdele.Click
        Try
            Dim pDel As System.Data.DataRowView = Nothing

            If MsgBox("真的要删除当前隐患项目吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, SoftWare_Name) = MsgBoxResult.Yes Then

                ' With no selection the cast yields Nothing, and the Delete call then throws into
                ' the Catch below, which shows the error text.
                pDel = DirectCast(FLDQJC_TestHiddenDangerDataGrid.SelectedItem, System.Data.DataRowView)
                ' DataRowView.Delete removes a row that was added and never saved, and marks any
                ' other row as Deleted; either way it drops out of the grid's view.
                pDel.Delete()
                MsgBox("当前项目删除成功！", vbInformation + vbOKOnly, "提示")
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub


    ''' <summary>
    ''' Checks run in a fixed order: archive date, edit permission, user confirmation, then per-row
    ''' completeness. Any failure exits before anything is written to the database.
    ''' </summary>
    Private Sub Button_YHSave_Click(sender As Object, e As RoutedEventArgs) Handles Button_YHSave.Click
        Try
            Dim SqlDR As SqlDataReader = Nothing
        Try
            ' A report is locked from one day before its first anniversary. For a test on the 15th
            ' of a month, TestDate + 12 months − 1 day falls on the 14th of that month a year
            ' later, and from then on saving is refused.
            If DateAdd("d", -1, DateAdd("m", 12, CDate(TextBox_TestDate.Text))) <= Now Then

                MsgBox("历史存档的检测报告不能进行修改！", MsgBoxStyle.Information, "提示")
                Exit Sub

            End If
        Catch ex As Exception

        End Try
        If Limits_Edit = False Then
            MsgBox("不具备修改权限，不能保存数据！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        If MsgBox("请确定隐患项目、数据输入完整，确认吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, SoftWare_Name) = MsgBoxResult.No Then
            Exit Sub
        End If
        Try
            Dim drv As System.Data.DataRowView
            Dim i As Integer = 0

            ' Only rows in the grid's view are checked, and rows marked Deleted are not in a
            ' DataView by default. The first blank field stops the whole save, so nothing is
            ' written while any visible row is incomplete.
            For i = 0 To FLDQJC_TestHiddenDangerDataGrid.Items.Count - 1
                drv = DirectCast(FLDQJC_TestHiddenDangerDataGrid.Items(i), System.Data.DataRowView)

                If drv("HiddenDangerItem").ToString = "" Then
                    MsgBox("序号为： <" & drv("yhsequencenumber").ToString & "> 的隐患项目为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                If drv("RecheckDate").ToString = "" Then
                    MsgBox("序号为： <" & drv("yhsequencenumber").ToString & "> 的复检日期为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                If drv("RecheckValue").ToString = "" Then
                    MsgBox("序号为： <" & drv("yhsequencenumber").ToString & "> 的复检数据为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                If drv("RecheckResult").ToString = "" Then
                    MsgBox("序号为： <" & drv("yhsequencenumber").ToString & "> 的复检结果为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If

                ' Any row whose Uploadtag reads "1" is set to -1 before the update, so that change
                ' is saved along with the row.
                If drv("Uploadtag").ToString = "1" Then
                    drv("uploadtag") = -1
                End If
            Next

            '将Dataset中的Datatable数据批量更新到数据库中
            builder_yh.GetUpdateCommand()
            ' Update sends INSERT, UPDATE or DELETE for each row by its RowState, using the
            ' commands generated by builder_yh. When it succeeds the rows are accepted and their
            ' pending state is cleared.
            adapter_yh.Update(dada_item_yh)
            MsgBox("隐患记录数据保存成功！", MsgBoxStyle.Information, "提示")
            ' After a successful save the report tab is enabled and the input panel is hidden. The
            ' margin goes back to the value used while WrapPanel10 is collapsed.
            TabItem_Report.Visibility = Windows.Visibility.Visible
            TabItem_Report.IsEnabled = True
            TabItem_Report.IsHitTestVisible = True
            WrapPanel10.Visibility = Windows.Visibility.Collapsed
            Me.TabControl2.Margin = New Thickness(0, -5, 0, 2)
            ' Records the save in the operation log with the site-year ID, unit and login, using
            ' StartTime as the start time and now as the end time.
            FUN_OperationLog.OperationLog(TextBox_SiteYearID.Text.ToString, TextBox_UnitName.Text, TextBox_UnitID.Text.ToString, "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "修改保存隐患", "修改保存隐患", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the chosen calendar date into TextBox_YHFJDate as yyyy-MM-dd. If the picker text
    ''' cannot be parsed, the user is told to type the date in that format.
    ''' </summary>
    Private Sub DatePicker_YHFJDate_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_YHFJDate.CalendarClosed
        Try
            If Len(Trim(DatePicker_YHFJDate.Text)) > 0 Then
                TextBox_YHFJDate.Text = Format(CDate(DatePicker_YHFJDate.Text), "yyyy-MM-dd")
                TextBox_YHFJDate.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message & "请手动填写日期，日期格式为：yyyy-MM-dd！", MsgBoxStyle.Critical, SoftWare_Name)
            TextBox_YHFJDate.Focus()
        End Try
    End Sub

    '方法2.双击双击检测项目列表增加隐患项目
    Private Sub FLDQJC_TestItemDataGrid_YH_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles FLDQJC_TestItemDataGrid_YH.MouseDoubleClick
        ' With RadioButton1 checked, a new row is copied from the selected test item. Its TestItem
        ' becomes HiddenDangerItem and its TestStandard becomes TestStandard1.
        Try
            If RadioButton1.IsChecked = True Then
                ' The GUID shown in TextBox_HiddenDangerID is generated separately from the one
                ' stored in the new row's HiddenDangerID.
                TextBox_HiddenDangerID.Text = System.Guid.NewGuid().ToString()
                TextBox_serialnumber_yh.Text = Label_Serialnumber.Content
                Dim dr As DataRow
                dr = dada_item_yh.Tables(0).NewRow
                dr("HiddenDangerID") = System.Guid.NewGuid.ToString
                ' SiteYearID and SerialNumber come from the selected test-item row, not from the
                ' page fields used by Button_YHAddnew. With no selection, indexing SelectedItem
                ' throws into the Catch.
                dr("SiteYearID") = FLDQJC_TestItemDataGrid_YH.SelectedItem("SiteYearID").ToString
                dr("HiddenDangerItem") = FLDQJC_TestItemDataGrid_YH.SelectedItem("TestItem").ToString
                dr("TestStandard1") = FLDQJC_TestItemDataGrid_YH.SelectedItem("TestStandard").ToString
                dr("TestStandard1") = FLDQJC_TestItemDataGrid_YH.SelectedItem("TestStandard").ToString
                dr("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
                dr("SerialNumber") = FLDQJC_TestItemDataGrid_YH.SelectedItem("SerialNumber").ToString
                dr("YHSequenceNumber") = FLDQJC_TestHiddenDangerDataGrid.Items.Count + 1

                dr("RecheckResult") = "不合格"
                dr("RecheckDate") = "--"
                dr("RecheckValue") = "--"
                dr("LicenseNumber") = MainModule.LicenseNumber
                dada_item_yh.Tables(0).Rows.Add(dr)


            End If
            ' In the previous-hazard mode no row is added to the dataset; only the _Last input
            ' boxes are prefilled. This requires the previous hazards to have been loaded into
            ' FLDQJC_TestHiddenDangerDataGrid_Last first.
            If RadioButton_TestHiddenDanger_Item.IsChecked = True Then

                If FLDQJC_TestHiddenDangerDataGrid_Last.Items.Count = 0 Then
                    MsgBox("请导入上一次隐患内容后再添加隐患项目！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If

                TextBox_HiddenDangerID_Last.Text = System.Guid.NewGuid().ToString()
                TextBox_serialnumber_yh_Last.Text = Label_Serialnumber.Content
                ' TextBox_YHID_Last receives the current count of the previous-hazard grid as-is,
                ' with no +1 added.
                TextBox_YHID_Last.Text = FLDQJC_TestHiddenDangerDataGrid_Last.Items.Count
                TextBox_YHItem_Last.Text = FLDQJC_TestItemDataGrid_YH.SelectedItem("TestItem").ToString
                TextBox_YHStandard_Last.Text = FLDQJC_TestItemDataGrid_YH.SelectedItem("TestStandard").ToString
                TextBox_YHResult_Last.Text = "不合格"
                TextBox_YHFJDate_Last.Text = "--"
                TextBox_YHValue_Last.Text = "--"
                TextBox_YHItem_Last.Focus()
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '方法3.添加隐患菜单方式1
    Private Sub Menu_FLDQJC_YHADD_AddMenu(sender As Object, e As RoutedEventArgs)
        Try
            ' Like the double-click path, this adds a row copied from the selected test item. It
            ' also mirrors the row's values into the TextBox_YH* input boxes.
            If RadioButton1.IsChecked = True Then
                Dim dr As DataRow
                dr = dada_item_yh.Tables(0).NewRow
                dr("HiddenDangerID") = System.Guid.NewGuid.ToString
                dr("SiteYearID") = FLDQJC_TestItemDataGrid_YH.SelectedItem("SiteYearID").ToString
                dr("HiddenDangerItem") = FLDQJC_TestItemDataGrid_YH.SelectedItem("TestItem").ToString
                dr("TestStandard1") = FLDQJC_TestItemDataGrid_YH.SelectedItem("TestStandard").ToString
                dr("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
                dr("SerialNumber") = FLDQJC_TestItemDataGrid_YH.SelectedItem("SerialNumber").ToString
                dr("YHSequenceNumber") = FLDQJC_TestHiddenDangerDataGrid.Items.Count + 1
                dr("RecheckResult") = "不合格"
                dr("RecheckDate") = "--"
                dr("RecheckValue") = "--"
                dr("LicenseNumber") = MainModule.LicenseNumber
                dada_item_yh.Tables(0).Rows.Add(dr)
                ' Read after the Add, so the count equals the new row's YHSequenceNumber when the
                ' grid shows every row of the table.
                TextBox_YHID.Text = FLDQJC_TestHiddenDangerDataGrid.Items.Count
                TextBox_YHItem.Text = FLDQJC_TestItemDataGrid_YH.SelectedItem("TestItem").ToString
                TextBox_YHStandard.Text = FLDQJC_TestItemDataGrid_YH.SelectedItem("TestStandard").ToString
                TextBox_YHResult.Text = "不合格"
                TextBox_YHFJDate.Text = "--"
                TextBox_YHValue.Text = "--"
                TextBox_YHItem.Focus()
            End If
            If RadioButton_TestHiddenDanger_Item.IsChecked = True Then
                If FLDQJC_TestHiddenDangerDataGrid_Last.Items.Count = 0 Then
                    MsgBox("请导入上一次隐患内容后再添加隐患项目！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Dim dr1 As DataRow
                dr1 = dada_item_yh.Tables(0).NewRow
                dr1("HiddenDangerID") = System.Guid.NewGuid.ToString
                dr1("SiteYearID") = TextBox_SiteYearID.Text
                dr1("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
                dr1("SerialNumber") = Label_Serialnumber.Content
                dr1("YHSequenceNumber") = FLDQJC_TestHiddenDangerDataGrid.Items.Count + 1
                dr1("RecheckResult") = "不合格"
                dr1("RecheckDate") = "--"
                dr1("RecheckValue") = "--"
                dr1("LicenseNumber") = MainModule.LicenseNumber
                ' The _Last boxes are filled the same way as in the double-click handler, with
                ' item and standard taken from the selected test item.
                TextBox_HiddenDangerID_Last.Text = System.Guid.NewGuid().ToString()
                TextBox_serialnumber_yh_Last.Text = Label_Serialnumber.Content
                TextBox_YHID_Last.Text = FLDQJC_TestHiddenDangerDataGrid_Last.Items.Count
                TextBox_YHItem_Last.Text = FLDQJC_TestItemDataGrid_YH.SelectedItem("TestItem").ToString
                TextBox_YHStandard_Last.Text = FLDQJC_TestItemDataGrid_YH.SelectedItem("TestStandard").ToString
                TextBox_YHResult_Last.Text = "不合格"
                TextBox_YHFJDate_Last.Text = "--"
                TextBox_YHValue_Last.Text = "--"
                TextBox_YHItem_Last.Focus()
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Fills blank RecheckDate, RecheckValue and RecheckResult with "--" so the rows pass the save
    ''' checks; HiddenDangerItem is never filled and must be typed in.
    ''' </summary>
    Private Sub Button_YHCheck_Click(sender As Object, e As RoutedEventArgs) Handles Button_YHCheck.Click
        Try
            If MsgBox("数据完整性检查是针对隐患项目、复检日期、复检结果等不完整的项目用: - -补全，请确定没有输入的项目是否需要补全？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, SoftWare_Name) = MsgBoxResult.Yes Then

                Dim i As Integer = 0

                For i = 0 To FLDQJC_TestHiddenDangerDataGrid.Items.Count - 1
                    Dim drv As System.Data.DataRowView = Nothing
                    drv = DirectCast(FLDQJC_TestHiddenDangerDataGrid.Items(i), System.Data.DataRowView)

                    ' Stops at the first row with a blank item. Rows earlier in the loop keep the
                    ' placeholders already written, because the changes go straight into the
                    ' dataset through the DataRowView.
                    If drv("HiddenDangerItem").ToString = "" Then
                        MsgBox("序号为： <" & drv("yhsequencenumber").ToString & "> 的隐患项目为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    End If
                    If drv("RecheckDate").ToString = "" Then
                        drv("RecheckDate") = "--"
                    End If
                    If drv("RecheckValue").ToString = "" Then
                        drv("RecheckValue") = "--"
                    End If
                    If drv("RecheckResult").ToString = "" Then
                        drv("RecheckResult") = "--"
                    End If
                Next
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '隐患录入文本框可编辑
    Private Sub YHInputTextbox_Isedit()
        ' The recheck date box stays read-only, so its value comes from DatePicker_YHFJDate
        ' through the CalendarClosed handler.
        TextBox_YHID.IsReadOnly = False
        TextBox_YHItem.IsReadOnly = False
        TextBox_YHFJDate.IsReadOnly = True
        TextBox_YHValue.IsReadOnly = False
        TextBox_YHResult.IsReadOnly = False
    End Sub


    Private Sub FLDQJC_TestHiddenDangerDataGrid_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles FLDQJC_TestHiddenDangerDataGrid.SelectionChanged
        Try

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub RadioButton1_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton1.Click
        Try
            ' Choosing RadioButton1 brings TabItem1 forward and hides the date selector
            ' ComboBox_Date.
            TabItem1.Focus()
            ComboBox_Date.Visibility = Windows.Visibility.Collapsed
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

End Class
