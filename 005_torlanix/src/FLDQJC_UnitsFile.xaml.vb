' Implements the code-behind for a page that maintains unit records: exporting the unit table to
' an Excel file, keeping the detail panel and its branch list in step with the selected grid row,
' and switching controls between browse and edit mode. Much of the state is shared and not
' declared here, including strSQL, daSet, dateTable, dada_Unit, dada_Branch, UnitId, the
' permission flags and IS_Exist_count. Handlers communicate through that state and through control
' properties rather than through return values. The selection handler sets the panel's
' DataContext, which the edit-mode helper then freezes by disabling the grids. Picker controls
' such as date pickers, combo boxes and the region dialog copy their choice into a matching text
' box.
Imports System.Windows
Imports C1.WPF
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Markup
Imports System.ComponentModel
Imports System.Windows.Controls
Imports System.Windows.Input
Imports torlanix.MainModule

Partial Public Class Page_FLDQJC_UnitsFile
    Inherits Page

    ''' <summary>
    ''' Runs the query, asks for a target file, then builds a workbook through late-bound COM
    ''' automation. The header goes in row 1 and one worksheet row follows per record. If the user
    ''' cancels the dialog, the handler returns before Excel is started.
    ''' </summary>
    Private Sub button_UnitsDC_Click(sender As Object, e As RoutedEventArgs) Handles button_UnitsDC.Click
        Try
            Dim excelApp As Object '建立EXCEL应用
            Dim newpath As String      '设置文件路径以及文件名

            '---------------------------------------------------------------------------------
            Dim mydataopt = New Class_DataOpt(ConntionString_SQL)
            ' ii walks rows or columns, and jj walks columns within a row.
            Dim ii, jj As Integer
            '---------------------------------------------------------------------------------
            strSQL = "select UnitName,City,Address,GPS_N,GPS_E,GPS_H,UnitNature,Industry_Type,BuildDate,BusinessScope,UnitOverview,product,DangerousSource,Corporation,Corporation_TEL,Corporation_TEL1,SafetyOfficer,SafetyOfficer_TEL,SafetyOfficer_TEL1,ContactPerson,ContactPerson_TEL,ContactPerson_TEL1,LPSInstall,DisasterHistory,RiskEvaluation from FLDQJC_UnitsFile"
            ' Only the first table of the returned DataSet is used. Its column order follows the
            ' SELECT list, which fixes the column order in the sheet.
            daSet = the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, province_name, city_name, district_name, sp1, True)
            dateTable = daSet.Tables(0)

            '---------------------------------------------------------------------------------
            If dateTable.Rows.Count > 0 Then
                Dim saveDlg As New Microsoft.Win32.SaveFileDialog()
                saveDlg.Filter = "Excel文件(.xls)|*.xls"

                ' ShowDialog returns a nullable Boolean, and both Cancel and closing the dialog
                ' compare equal to False here.
                If saveDlg.ShowDialog() = False Then
                    Exit Sub
                End If
                newpath = saveDlg.FileName
                '--------------------------------------------------------------------------
                excelApp = CreateObject("Excel.Application")

                '如打开excel文件只想隐藏可以把trUE变成false
                excelApp.DisplayAlerts = False
                ' Cells is used later without a sheet qualifier, so values land on the active
                ' sheet of this newly added workbook.
                excelApp.Workbooks.Add(True)
                excelApp.Visible = False
                ' Builds the header row by mapping each of the 25 selected column names to a
                ' display label. The label order therefore matches the SELECT order.
                For ii = 0 To dateTable.Columns.Count - 1
                    Dim columnName As String = dateTable.Columns(ii).ToString
                    '显示FLDQJC_UnitsFile表的列名
                    If columnName = "UnitName" Then
                        ExeclTable_Title = "单位名称"
                    ElseIf columnName = "City" Then
                        ExeclTable_Title = "市"
                    ElseIf columnName = "Address" Then
                        ExeclTable_Title = "地址"
                    ElseIf columnName = "GPS_N" Then
                        ExeclTable_Title = "GPS纬度N"
                    ElseIf columnName = "GPS_E" Then
                        ExeclTable_Title = "GPS经度E"
                    ElseIf columnName = "GPS_H" Then
                        ExeclTable_Title = "海拔高度"
                    ElseIf columnName = "UnitNature" Then
                        ExeclTable_Title = "单位性质"
                    ElseIf columnName = "Industry_Type" Then
                        ExeclTable_Title = "所属行业"
                    ElseIf columnName = "BuildDate" Then
                        ExeclTable_Title = "成立时间"
                    ElseIf columnName = "BusinessScope" Then
                        ExeclTable_Title = "业务范围"
                    ElseIf columnName = "UnitOverview" Then
                        ExeclTable_Title = "单位概况"
                    ElseIf columnName = "product" Then
                        ExeclTable_Title = "主要产品"
                    ElseIf columnName = "DangerousSource" Then
                        ExeclTable_Title = "重大危险源"
                    ElseIf columnName = "Corporation" Then
                        ExeclTable_Title = "法定代表人"
                    ElseIf columnName = "Corporation_TEL" Then
                        ExeclTable_Title = "法定代表人电话"
                    ElseIf columnName = "Corporation_TEL1" Then
                        ExeclTable_Title = "法定代表人手机"
                    ElseIf columnName = "SafetyOfficer" Then
                        ExeclTable_Title = "安全负责人"
                    ElseIf columnName = "SafetyOfficer_TEL" Then
                        ExeclTable_Title = "安全负责人电话"
                    ElseIf columnName = "SafetyOfficer_TEL1" Then
                        ExeclTable_Title = "安全负责人手机"
                    ElseIf columnName = "ContactPerson" Then
                        ExeclTable_Title = "业务联系人"
                    ElseIf columnName = "ContactPerson_TEL" Then
                        ExeclTable_Title = "业务联系人电话"
                    ElseIf columnName = "ContactPerson_TEL1" Then
                        ExeclTable_Title = "业务联系人手机"
                    ElseIf columnName = "LPSInstall" Then
                        ExeclTable_Title = "防雷装置情况"
                    ElseIf columnName = "DisasterHistory" Then
                        ExeclTable_Title = "雷灾害历史"
                    ElseIf columnName = "RiskEvaluation" Then
                        ExeclTable_Title = "开展风险评估"

                    End If
                    ' Excel cells are 1-based, so data column ii goes to sheet column ii + 1. For
                    ' example, ii = 0 writes to cell A1 and ii = 24 writes to column Y.
                    excelApp.Cells(1, (ii + 1)) = ExeclTable_Title

                Next
                '----------------------------------------------------------------------------------------
                For ii = 0 To dateTable.Rows.Count - 1
                    ' Data starts at sheet row 2, under the header. For example, table row 0 and
                    ' column 2 go to Cells(2, 3). ToString writes every value as text, and a
                    ' DBNull becomes an empty cell.
                    For jj = 0 To (dateTable.Columns.Count - 1)
                        '--------------------DataGrid数据复制到EXECL表的单元格中-----------------------------------
                        excelApp.Cells((ii + 2), (jj + 1)) = dateTable.Rows(ii)(jj).ToString
                    Next
                Next

                '----------------------------------------------------------------------------------------
                excelApp.Workbooks(1).SaveCopyAs(newpath)
                ' Reached only after SaveCopyAs returns without throwing.
                MsgBox("数据导出成功！", vbInformation, "提示")
            Else
                ' An empty result skips both the file dialog and Excel entirely.
                MsgBox("没有记录不能导出数据！", vbInformation, "提示")
            End If

        Catch ex As Exception
            ' Shows the full exception text, which includes COM errors such as CreateObject
            ' failing when Excel cannot be created.
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the unit ID from the text box in the shared OperationLogID before opening the modal
    ''' log window. The window is therefore shown only after the ID of the currently displayed unit
    ''' is in place.
    ''' </summary>
    Private Sub button_Log_Click(sender As Object, e As RoutedEventArgs) Handles button_Log.Click
        Try
            OperationLogID = (Me.TextBox_UnitID).Text
            Dim newDialog = New Window_Public_OperationLog
            newDialog.ShowDialog()

        Catch ex As Exception
            ' Resets the cursor in case an earlier step left it busy, then reports only the
            ' message text.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Runs only while adding, which is when isaddoredit_1 is "1" and the Add button is disabled.
    ''' In edit mode the existing record's own name would otherwise count as a duplicate.
    ''' </summary>
    Private Sub TextBox_Unitname_LostFocus(sender As Object, e As RoutedEventArgs) Handles TextBox_Unitname.LostFocus
        '--------------焦点离开单位名称文本框时，判断是否已经存在相同记录。
        '1> 用于保证不再添加相同记录
        Try
            If (isaddoredit_1 = "1") And (button_AddNew.IsEnabled = False) Then
                '-------判断是否已经存在-----是否为编辑状态已经重复------------------------------------------------------------
                IS_Exist_count = IS_Exist("单位", "fldqjc_unitsfile", "unitname", Me.TextBox_Unitname.Text)

                If IS_Exist_count > 0 Then   '--------已经存在且不是编辑状态表示添加已重复----是新增，则不在添加相同的记录
                    ' A count of 1 means one existing record. A count above 1 means duplicates
                    ' already exist, and the message also asks the user to delete the extra
                    ' records.
                    If IS_Exist_count = 1 Then
                        MsgBox("单位<" & TextBox_Unitname.Text & ">已经存在，数量为:" & IS_Exist_count.ToString & "个，不能重复添加！", MsgBoxStyle.Information, "提示")
                    Else
                        MsgBox("单位<" & TextBox_Unitname.Text & ">已经存在，数量为:" & IS_Exist_count.ToString & "个，不能重复添加，原来已经有重复的记录，请删除不需要的记录！", MsgBoxStyle.Information, "提示")
                    End If
                    ' Clearing the name and returning focus forces a different name before the
                    ' record can be saved. The shared counter is then set back to 0 so that a
                    ' later check starts clean.
                    TextBox_Unitname.Text = "" '单位传入后，判断是否存在，bu不为空,是新增的，则清空单位文本框
                    TextBox_Unitname.Focus()
                    '--------结束----------判断是否已经存在-----是否为编辑状态已经重复------------------------------------------------------------
                    IS_Exist_count = 0      '-------使用完后，计数清零
                End If

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Switches to the unit detail tab on mouse-up, or warns when no row is selected.
    ''' </summary>
    Private Sub FLJC_UnitsFileDataGrid_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles FLJC_UnitsFileDataGrid.MouseUp
        Try
            '-------当有数据后--判断DataGrid中是否有选定的行---没有的处理-------
            If FLJC_UnitsFileDataGrid.SelectedItems.Count = 0 Then
                MsgBox("没有选择独立法人单位！", MsgBoxStyle.Information, SYS_IsRegister.SoftWare_Name)
                Exit Sub
            End If
            TabItem_UnitsFile.Focus()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the selected unit's details and branches, updates the "current/total" counter, and
    ''' sets the navigation buttons. An empty unit table shows 0 and /0. No selection, which is
    ''' index -1, leaves the panel as it is.
    ''' </summary>
    Private Sub FLJC_UnitsFileDataGrid_SelectionChanged_1(sender As Object, e As SelectionChangedEventArgs) Handles FLJC_UnitsFileDataGrid.SelectionChanged
        '=====================初始化完本窗体后，都要执行搜索按钮事件，就可以执行对应的代码======================
        Dim ii As Integer

        Try
            If dada_Unit.Tables(0).Rows.Count = 0 Then
                TextBox_dq.Text = 0
                TextBlock_zong.Text = "/" & 0
            ElseIf FLJC_UnitsFileDataGrid.SelectedIndex < 0 Then
            Else      ' --------大于等于0-- 表示选择了行
                '----------当前选择的定制编号------记录是否有符合条件的，有则加载相关数据---------------------------------
                If dada_Unit.Tables(0).Rows.Count = 0 Then
                    UnitId = Guid.NewGuid
                Else
                    ' The grid item's unitid column is read as a string and turned into a Guid
                    ' through the type converter obtained for ConvertGuid. That Guid is the key
                    ' for filtering the branch rows below.
                    UnitId = CType(TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(FLJC_UnitsFileDataGrid.SelectedItem("unitid").ToString()), Guid)
                End If
                '-----分支机构---------------------------------------
                DataInformation("FLDQJC_UnitsFile_Branch", "Select")   '------加载分支机构表-------
                ' DataInformation is expected to refill dada_Branch with the whole branch table,
                ' which is then narrowed to this unit.
                dt1 = dada_Branch.Tables(0)
                If dada_Branch.Tables(0) IsNot Nothing Then
                    Dim daSetTemp = New DataSet
                    ' Clone copies only the schema, so dt1 starts empty with matching columns and
                    ' ImportRow can add the filtered rows.
                    dt1 = dada_Branch.Tables(0).Clone
                    Dim foundRows() As DataRow
                    ' The filter compares UnitID with the Guid's string form, for example
                    ' UnitID='3f2a...'. Rows of other units are excluded.
                    foundRows = dada_Branch.Tables(0).Select("UnitID='" & UnitId.ToString & "'")
                    ' GetUpperBound(0) is Length - 1, so an empty match gives -1 and the loop body
                    ' never runs.
                    For ii = 0 To foundRows.GetUpperBound(0)
                        dt1.ImportRow(foundRows(ii))
                    Next
                    FLJC_UnitsFile_BranchDataGrid.ItemsSource = dt1.DefaultView
                End If

                '-------依托场所---------------------------------------
                FLJC_UnitsFile_SiteDataGrid.ItemsSource = Nothing

                ' SelectedIndex is 0-based and the counter is 1-based, so index 0 shows 1 and the
                ' total shows as /N.
                TextBox_dq.Text = FLJC_UnitsFileDataGrid.SelectedIndex + 1
                TextBlock_zong.Text = "/" & FLJC_UnitsFileDataGrid.Items.Count.ToString
                '-------条件：如果DataGrid的内容为空 则不处理，否则，选择当前行-----------
                If FLJC_UnitsFileDataGrid.SelectedValue Is Nothing Then
                Else
                    '-------选择当前行--------------------------------
                    FLJC_UnitsFileDataGrid.ScrollIntoView(FLJC_UnitsFileDataGrid.SelectedValue)
                    ' Binding the panel to the selected row makes its text boxes show that
                    ' record's fields.
                    WrapPanel_UnitsFile.DataContext = FLJC_UnitsFileDataGrid.SelectedItem
                End If
                TabItem_UnitsFile.Focus()
            End If
            ' The branch tab stays clickable only while a branch row is selected. Otherwise it is
            ' greyed with the "false" colour.
            If FLJC_UnitsFile_BranchDataGrid.SelectedItems.Count = 0 Then
                TabItem_UnitsFileBranch.IsHitTestVisible = False
                TabItem_UnitsFileBranch.Foreground = BackColor_set_F
            Else
                TabItem_UnitsFileBranch.IsHitTestVisible = True
                TabItem_UnitsFileBranch.Foreground = BackColor_set_T
            End If


            ' Sets navigation from the position. With 5 rows, position 1 disables First and
            ' Previous, position 5 disables Next and Last, and position 3 enables all four.
            If CDbl(TextBox_dq.Text) = 1 Then
                button_last.IsEnabled = True
                button_first.IsEnabled = False
                Button_previous.IsEnabled = False
                button_next.IsEnabled = True
            ElseIf TextBox_dq.Text = FLJC_UnitsFileDataGrid.Items.Count.ToString Then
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
            ' A single row is both first and last, so all four buttons are disabled, overriding
            ' the result above.
            If CDbl(TextBox_dq.Text) = 1 And FLJC_UnitsFileDataGrid.Items.Count = 1 Then
                button_last.IsEnabled = False
                button_first.IsEnabled = False
                Button_previous.IsEnabled = False
                button_next.IsEnabled = False
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Passing True enters add or edit mode. The panel becomes editable, the pickers are enabled,
    ''' and the grids, filter, search and child tabs are locked, so the selection and the bound
    ''' record cannot change mid-edit. Passing False reverses each setting.
    ''' </summary>
    Private Sub is_edit1(ByVal isedit1 As Boolean)  '----添加状态、编辑状态，需要保存相关数据-----
        Try
            Is_Edit(Me.WrapPanel_UnitsFile, isedit1)
            Button_UnitsFileMap.IsEnabled = Not isedit1
            Button_UnitDepartment.IsEnabled = isedit1

            FLJC_UnitsFileDataGrid.IsHitTestVisible = Not isedit1
            FLJC_UnitsFile_BranchDataGrid.IsHitTestVisible = Not isedit1
            FLJC_UnitsFile_SiteDataGrid.IsHitTestVisible = Not isedit1
            TextBox_UnitsFile_Filter.IsReadOnly = isedit1
            Button_Find1.IsEnabled = Not isedit1
            TabItem_UnitsFileBranch.IsEnabled = Not isedit1
            TabItem_UnitsFileSite.IsEnabled = Not isedit1
            Button_Pro.IsEnabled = isedit1
            Button_IndustryType.IsEnabled = isedit1
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Passing True means browse mode. Each command button is then enabled only if its permission
    ''' flag also allows it, while Save and Cancel take the opposite state. For example, True with
    ''' Limits_Edit False leaves Edit, Save and Cancel all disabled. The parameter is only read,
    ''' even though it is passed ByRef.
    ''' </summary>
    Private Sub Button_IsEnable1(ByRef Other_isenable As Boolean)  '----根据权限确定按钮是否可用-----
        '---------------------------------------------------------------ByRef Other_isenable As Boolean------是否可用--------------------------------------
        Try
            button_AddNew.IsEnabled = Other_isenable And Limits_Addnew
            button_edit.IsEnabled = Other_isenable And Limits_Edit
            button_save.IsEnabled = Not Other_isenable
            button_cancel.IsEnabled = Not Other_isenable
            button_Log.IsEnabled = Other_isenable

            button_SYNC_IndustryType.IsEnabled = Other_isenable
            button_dele.IsEnabled = Other_isenable And Limits_Delete
            button_Find.IsEnabled = Other_isenable And Limits_View
            button_UnitsDC.IsEnabled = Other_isenable And Limits_Print
            button_first.IsEnabled = Other_isenable
            Button_previous.IsEnabled = Other_isenable
            button_next.IsEnabled = Other_isenable
            button_last.IsEnabled = Other_isenable

            ' The Find button is hidden regardless of mode or permission.
            button_Find.Visibility = Windows.Visibility.Collapsed
            TextBox_dq.IsReadOnly = True
            TabItem_TJ.IsEnabled = Other_isenable
            ' At the first record there is nothing before it, so First and Previous are disabled
            ' even in browse mode.
            If TextBox_dq.Text = "1" Then
                button_first.IsEnabled = False
                Button_previous.IsEnabled = False
            End If
            ' The province and city boxes are read-only, so their values come through the picker
            ' dialog in Button_Pro_Click rather than from typing.
            TextBox_pro.IsReadOnly = True
            TextBox_city.IsReadOnly = True
            TextBox_BranchCity.IsReadOnly = True
            TextBox_SiteCity.IsReadOnly = True
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Copies province, city and district from the picker dialog only when it closes with
    ''' DialogResult True. Cancelling leaves the current values.
    ''' </summary>
    Private Sub Button_Pro_Click(sender As Object, e As RoutedEventArgs) Handles Button_Pro.Click
        Try
            Dim _Win = New Window_DD_Pro
            _Win.ShowDialog()
            If _Win.DialogResult = True Then
                Me.TextBox_pro.Text = _Win.ComboBox_Pro.Text
                Me.TextBox_city.Text = _Win.ComboBox_City.Text
                Me.TextBox_dis.Text = _Win.ComboBox_District.Text
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Reformats the picked date as yyyy-MM-dd in the text box. CDate parses the picker text using
    ''' the current culture, and if parsing fails the catch asks for the date to be entered by hand.
    ''' </summary>
    Private Sub DatePicker_BuildDate_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_BuildDate.CalendarClosed
        '------选择2014-10-10，关闭时候，自动给文本框添加这个日期，然后不显示空白
        Try
            If Len(Trim(DatePicker_BuildDate.Text)) > 0 Then
                TextBox_BuildDate.Text = Format(CDate(DatePicker_BuildDate.Text), "yyyy-MM-dd")
                TextBox_BuildDate.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message & "请手动填写日期，日期格式为：yyyy-MM-dd！", MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            TextBox_BuildDate.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as the build-date picker, with its own fixed error message.
    ''' </summary>
    Private Sub DatePicker_Closingtime_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_Closingtime.CalendarClosed
        '------选择2014-10-10，关闭时候，自动给文本框添加这个日期，然后不显示空白
        Try
            If Len(Trim(DatePicker_Closingtime.Text)) > 0 Then
                TextBox_Closingtime.Text = Format(CDate(DatePicker_Closingtime.Text), "yyyy-MM-dd")
                TextBox_Closingtime.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_Closingtime.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Copies a non-blank combo selection into its paired text box and focuses it. A blank
    ''' selection leaves the text box unchanged. The next three handlers use the same pattern.
    ''' </summary>
    Private Sub ComboBox_aqzrz_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_aqzrz.DropDownClosed
        '-----是下拉折叠事件
        Try
            If Len(Trim(ComboBox_aqzrz.Text)) > 0 Then
                TextBox_aqzrz.Text = ComboBox_aqzrz.Text
                TextBox_aqzrz.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub ComboBox_ldyjjs_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_ldyjjs.DropDownClosed
        '-----是下拉折叠事件
        Try
            If Len(Trim(ComboBox_ldyjjs.Text)) > 0 Then
                TextBox_ldyjjs.Text = ComboBox_ldyjjs.Text
                TextBox_ldyjjs.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub ComboBox_lzls_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_lzls.DropDownClosed
        '-----是下拉折叠事件
        Try
            If Len(Trim(ComboBox_lzls.Text)) > 0 Then
                TextBox_lzls.Text = ComboBox_lzls.Text
                TextBox_lzls.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the other combo handlers, this one does not move focus to the text box.
    ''' </summary>
    Private Sub ComboBox_shys_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_shys.DropDownClosed
        '-----是下拉折叠事件
        Try
            If Len(Trim(ComboBox_shys.Text)) > 0 Then
                TextBox_shys.Text = ComboBox_shys.Text
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same copy-and-focus pattern as the other combo handlers.
    ''' </summary>
    Private Sub ComboBox_zhyjya_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_zhyjya.DropDownClosed
        '-----是下拉折叠事件
        Try
            If Len(Trim(ComboBox_zhyjya.Text)) > 0 Then
                TextBox_zhyjya.Text = ComboBox_zhyjya.Text
                TextBox_zhyjya.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

End Class
