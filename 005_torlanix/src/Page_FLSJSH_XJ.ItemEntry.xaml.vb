' Backs the item-entry part of the page: it issues file serial numbers from a remote counter,
' locks and unlocks the editing panels, and copies drop-down and calendar choices into their text
' boxes. It also filters keys in the numeric fields, moves through the rows of
' SJSH_tblItemDataGrid, and starts a new item record. SerialNumber_Create keeps SerialNumber and
' SerialNumber_Save in page fields between its type "1" and type "2" calls, and both calls go
' through the_svc.EXE_SQL_CAL with the same connection arguments. Button_AddNew_Click fills the
' new record's fields first and only then calls is_edit1 and Button_IsEnable1 to lock navigation.
' Every handler catches its own exceptions, resets the cursor and shows a message box, so a
' failure never leaves the page.
Imports System.Windows.Forms
Imports System.Windows.Input
Imports System.Web.Services
Imports Microsoft.VisualBasic
Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page

#Region "建设项目安装工程竣工验收自检"
    ''' <summary>
    ''' Runs in two steps against the remote database. Type "1" raises the counter on the server in
    ''' one statement, gets the value it had, and builds the next file number locally from it. Type
    ''' "2" writes SerialNumber_Save back only where the counter is still below it, so it needs a
    ''' prior type "1" call to have set SerialNumber_Save and never lowers a later client's number.
    ''' </summary>
    Private Sub SerialNumber_Create(ByVal OptType As String, ByVal BusinessType As String)
        Try
            Dim the_clsDataOpt As New Class_DataOpt(ConntionString_SQL)
            '生成文件编号时，将远程数据库中的序列号取回到本机
            If OptType = "1" Then
                ' The CTE picks the first counter row by id for this business type and licence,
                ' and the update goes through it, so only that one row is raised by one. "output
                ' deleted.CurrentNumber" returns the value from before the increment, so the read
                ' and the increment happen in one statement with no separate select. Single quotes
                ' in the filter values are doubled, so a value containing an apostrophe stays
                ' inside its literal.
                strSQL = "with s as (select top (1) CurrentNumber from Public_SerialNumber where BusinessType='" & Replace(BusinessType, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "' order by id) update s set CurrentNumber=CurrentNumber+1 output deleted.CurrentNumber"
                DaSet = New Data.DataSet
                DaSet = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' If no counter row matches, the result table is empty and Rows(0) throws; the
                ' Catch below reports it, and SerialNumber keeps whatever value it had before.
                dt = DaSet.Tables(0)
                SerialNumber = dt.Rows(0).Item("CurrentNumber")
                '生成本机序列号
                SerialNumber_Save = (SerialNumber) + 1
                ' This matches the value now stored on the server. Example: the server held 41, so
                ' the output row gives 41, the server now holds 42, and SerialNumber_Save and
                ' SerialNumber are both 42.
                SerialNumber = (SerialNumber) + 1
                ' Pads to four characters: 7 becomes "0007", 58 becomes "0058" and 312 becomes
                ' "0312". Values of 1000 and above are left as they are, so the number keeps
                ' growing past four digits.
                If SerialNumber < 10 Then
                    SerialNumber = "000" & SerialNumber.ToString
                ElseIf Val(SerialNumber) < 100 Then
                    SerialNumber = "00" & SerialNumber.ToString
                ElseIf Val(SerialNumber) < 1000 Then
                    SerialNumber = "0" & SerialNumber.ToString
                End If
            End If

            '将最大序列号写入到远程数据库中
            If OptType = "2" Then
                ' SerialNumber_Save is written here as a plain number. It holds the value step "1"
                ' already stored, so this changes nothing unless the counter is still below it.
                strSQL = "update Public_SerialNumber set CurrentNumber=" & SerialNumber_Save.ToString & " where BusinessType='" & Replace(BusinessType, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql & " and CurrentNumber<" & SerialNumber_Save.ToString
                ' The returned data set is not used here; only the update's effect on the counter
                ' row matters.
                the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            End If

        Catch ex As Exception
            ' The arrow cursor is set back so that a wait cursor a caller set before the call does
            ' not stay on after an error.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' True puts the item panel into edit mode and false takes it out. While editing, the three
    ''' grids ignore clicks and the three tabs are disabled, so the selected record cannot change
    ''' under unsaved input.
    ''' </summary>
    Private Sub is_edit1(ByVal isedit1 As Boolean)
        Try
            Is_Edit(WrapPanel_tblItem, isedit1)
            SJSH_tblItemDataGrid.IsHitTestVisible = Not isedit1
            SJSH_tblSubItemDataGrid.IsHitTestVisible = Not isedit1
            DataGrid_tblSubItem.IsHitTestVisible = Not isedit1
            TabItem_tblItem.IsEnabled = Not isedit1
            TabItem_tblSubItem.IsEnabled = Not isedit1
            TabItem_ItemPrint.IsEnabled = Not isedit1
            ' Set read-only whatever isedit1 is, so the fill-in date can only be entered through
            ' DatePicker_FillInDate_CalendarClosed.
            TextBox_FillInDate.IsReadOnly = True
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Same locking as is_edit1, but for the sub-item panel WrapPanel_tblSubItemJB, and it leaves
    ''' TextBox_FillInDate alone.
    ''' </summary>
    Private Sub is_edit2(ByVal isedit2 As Boolean)
        Try
            Is_Edit(WrapPanel_tblSubItemJB, isedit2)
            SJSH_tblItemDataGrid.IsHitTestVisible = Not isedit2
            SJSH_tblSubItemDataGrid.IsHitTestVisible = Not isedit2
            DataGrid_tblSubItem.IsHitTestVisible = Not isedit2
            TabItem_tblItem.IsEnabled = Not isedit2
            TabItem_tblSubItem.IsEnabled = Not isedit2
            TabItem_ItemPrint.IsEnabled = Not isedit2
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '使用性质
    Private Sub ComboBox_UseFunction_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_UseFunction.DropDownClosed
        Try
            ' The text is copied only when it is not blank, so closing the list without choosing
            ' keeps what is already typed in the text box.
            If Len(Trim(ComboBox_UseFunction.Text)) > 0 Then
                TextBox_UseFunction.Text = ComboBox_UseFunction.Text
                TextBox_UseFunction.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '项目阶段
    Private Sub ComboBox_ItemStages_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_ItemStages.DropDownClosed
        Try
            ' Same rule as the use-function list: a blank choice leaves TextBox_ItemStages
            ' unchanged.
            If Len(Trim(ComboBox_ItemStages.Text)) > 0 Then
                TextBox_ItemStages.Text = ComboBox_ItemStages.Text
                TextBox_ItemStages.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '评价结论
    Private Sub ComboBox_EvaluationResult_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_EvaluationResult.DropDownClosed
        Try
            If Len(Trim(ComboBox_EvaluationResult.Text)) > 0 Then
                ' Setting this text fires TextBox_EvaluationResult_TextChanged, which then
                ' overwrites TextBox_GeneralComments.
                TextBox_EvaluationResult.Text = ComboBox_EvaluationResult.Text
                TextBox_EvaluationResult.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '总体评价
    Private Sub ComboBox_GeneralComments_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_GeneralComments.DropDownClosed
        Try
            If Len(Trim(ComboBox_GeneralComments.Text)) > 0 Then
                ' A choice made here can be overwritten later, because any change to
                ' TextBox_EvaluationResult replaces this box's text.
                TextBox_GeneralComments.Text = ComboBox_GeneralComments.Text
                TextBox_GeneralComments.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '评价结论
    Private Sub TextBox_EvaluationResult_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox_EvaluationResult.TextChanged
        Try
            ' The match is exact. Any other text, including empty text or the same word with extra
            ' spaces, shows WrapPanel9 and writes the other preset. Both branches replace whatever
            ' the user typed in TextBox_GeneralComments, each time the evaluation text changes.
            If TextBox_EvaluationResult.Text = "合格" Then
                WrapPanel9.Visibility = Windows.Visibility.Collapsed
                TextBox_GeneralComments.Text = "    防雷装置设计符合要求。"
            Else
                WrapPanel9.Visibility = Windows.Visibility.Visible
                TextBox_GeneralComments.Text = "    XXXX防雷装置设计不符合要求。"
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub DatePicker_ItemStartDate_CalendarClosed(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_ItemStartDate.CalendarClosed
        Try
            If Len(Trim(DatePicker_ItemStartDate.Text)) > 0 Then
                ' CDate parses the picker text with the current culture settings, and Format
                ' rewrites it as year-month-day. If the text cannot be parsed, CDate throws, and
                ' the Catch asks the user to type the date by hand.
                TextBox_ItemStartDate.Text = Format(CDate(DatePicker_ItemStartDate.Text), "yyyy-MM-dd")
                TextBox_ItemStartDate.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_ItemStartDate.Focus()
        End Try
    End Sub
    '项目结束日期
    Private Sub DatePicker_ItemEndDate_CalendarClosed(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_ItemEndDate.CalendarClosed
        Try
            If Len(Trim(DatePicker_ItemEndDate.Text)) > 0 Then
                ' Same conversion as the start date; if the picker text cannot be parsed, the
                ' end-date box keeps its earlier contents.
                TextBox_ItemEndDate.Text = Format(CDate(DatePicker_ItemEndDate.Text), "yyyy-MM-dd")
                TextBox_ItemEndDate.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_ItemEndDate.Focus()
        End Try
    End Sub
    '检测日期
    Private Sub DatePicker_FillInDate_CalendarClosed(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_FillInDate.CalendarClosed
        Try
            If Len(Trim(DatePicker_FillInDate.Text)) > 0 Then
                ' This is how TextBox_FillInDate gets its value, since is_edit1 always leaves that
                ' box read-only.
                TextBox_FillInDate.Text = Format(CDate(DatePicker_FillInDate.Text), "yyyy-MM-dd")
                TextBox_FillInDate.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_FillInDate.Focus()
        End Try
    End Sub
    '设计时间
    Private Sub DatePicker_DesignTime_CalendarClosed(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_DesignTime.CalendarClosed
        Try
            If Len(Trim(DatePicker_DesignTime.Text)) > 0 Then
                ' Same parse-and-format step as the other pickers, so every date box holds text in
                ' the yyyy-MM-dd form.
                TextBox_DesignTime.Text = Format(CDate(DatePicker_DesignTime.Text), "yyyy-MM-dd")
                TextBox_DesignTime.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_DesignTime.Focus()
        End Try
    End Sub
    '建筑总面积
    Private Sub TextBox_AllArea_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles TextBox_AllArea.KeyDown
        Try
            ' Numpad digits and the numpad decimal key pass. Top-row digits and the period key
            ' pass only when the modifier state is not exactly Shift, because Shift on those keys
            ' gives symbols. Keys outside these groups are marked handled, so they never reach the
            ' box. Example: with "12.5" in the box, pressing "." is blocked and pressing "3"
            ' passes.
            If (e.Key >= Key.NumPad0 And e.Key <= Key.NumPad9) Or e.Key = Key.Decimal Then
                If TextBox_AllArea.Text.Contains(".") And e.Key = Key.Decimal Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If

            ElseIf ((e.Key >= Key.D0 And e.Key <= Key.D9) Or e.Key = Key.OemPeriod) And Not (e.KeyboardDevice.Modifiers = ModifierKeys.Shift) Then
                If TextBox_AllArea.Text.Contains(".") And e.Key = Key.OemPeriod Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            Else
                e.Handled = True
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '建筑占地面积
    Private Sub TextBox_AllBuiltArea_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles TextBox_AllBuiltArea.KeyDown
        Try
            ' Same key filter as TextBox_AllArea_KeyDown, but it checks TextBox_AllBuiltArea's own
            ' text for an existing point.
            If (e.Key >= Key.NumPad0 And e.Key <= Key.NumPad9) Or e.Key = Key.Decimal Then
                If TextBox_AllBuiltArea.Text.Contains(".") And e.Key = Key.Decimal Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If

            ElseIf ((e.Key >= Key.D0 And e.Key <= Key.D9) Or e.Key = Key.OemPeriod) And Not (e.KeyboardDevice.Modifiers = ModifierKeys.Shift) Then
                If TextBox_AllBuiltArea.Text.Contains(".") And e.Key = Key.OemPeriod Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            Else
                e.Handled = True
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '建筑高度
    Private Sub TextBox_BuildNum_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles TextBox_BuildNum.KeyDown
        Try
            ' Same filter again, applied to TextBox_BuildNum, so it accepts one decimal point as
            ' well as digits.
            If (e.Key >= Key.NumPad0 And e.Key <= Key.NumPad9) Or e.Key = Key.Decimal Then
                If TextBox_BuildNum.Text.Contains(".") And e.Key = Key.Decimal Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If

            ElseIf ((e.Key >= Key.D0 And e.Key <= Key.D9) Or e.Key = Key.OemPeriod) And Not (e.KeyboardDevice.Modifiers = ModifierKeys.Shift) Then
                If TextBox_BuildNum.Text.Contains(".") And e.Key = Key.OemPeriod Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            Else
                e.Handled = True
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '工程证号
    Private Sub TextBox_BlueprintNum_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles TextBox_BlueprintNum.KeyDown
        Try
            ' Same filter on TextBox_BlueprintNum, so this box accepts digits and at most one
            ' decimal point.
            If (e.Key >= Key.NumPad0 And e.Key <= Key.NumPad9) Or e.Key = Key.Decimal Then
                If TextBox_BlueprintNum.Text.Contains(".") And e.Key = Key.Decimal Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If

            ElseIf ((e.Key >= Key.D0 And e.Key <= Key.D9) Or e.Key = Key.OemPeriod) And Not (e.KeyboardDevice.Modifiers = ModifierKeys.Shift) Then
                If TextBox_BlueprintNum.Text.Contains(".") And e.Key = Key.OemPeriod Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            Else
                e.Handled = True
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '随机抽取
    Private Sub Button_EvaluationData_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_EvaluationData.Click
        Try
            Dim DataType As New Page_FLSJSH_DataType("DataType")
            DataType.ShowDialog()
            ' The result is read from slot 1 of the shared MainModule.DataType array only when the
            ' modal dialog closes with a true result. Slot 1 is not cleared afterwards.
            If DataType.DialogResult = True Then
                TextBox_EvaluationData.Text = MainModule.DataType(1)
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''从行业类型中获取
    Private Sub Button_UseCategory_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_UseCategory.Click
        Try
            Dim DataType As New Page_FLSJSH_DataType("IndustryType")
            DataType.ShowDialog()
            If DataType.DialogResult = True Then
                TextBox_UseCategoryID.Text = MainModule.DataType(2)
                TextBox_UseCategory.Text = MainModule.DataType(3)
            End If
            ' Slots 2 and 3 are cleared however the dialog closed, so the next use of the shared
            ' array starts from empty strings for these two slots.
            MainModule.DataType(2) = ""
            MainModule.DataType(3) = ""
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '第一条记录
    Private Sub Button_First_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_First.Click
        Try
            ' Does nothing when the grid is empty, since index 0 would not exist.
            If SJSH_tblItemDataGrid.Items.Count > 0 Then
                SJSH_tblItemDataGrid.SelectedIndex = 0
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '上一条记录
    Private Sub Button_Previous_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Previous.Click
        Try
            ' When nothing is selected, SelectedIndex is -1 and fails the "> 0" test, so the
            ' button does nothing. At index 0 it stays on the first row.
            If SJSH_tblItemDataGrid.Items.Count > 0 And SJSH_tblItemDataGrid.SelectedIndex > 0 Then
                SJSH_tblItemDataGrid.SelectedIndex = SJSH_tblItemDataGrid.SelectedIndex - 1
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '下一条记录
    Private Sub Button_Next_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Next.Click
        Try
            ' With no selection, -1 is below Count - 1, so the button selects index 0. At the last
            ' row the test fails and the selection stays where it is.
            If SJSH_tblItemDataGrid.Items.Count > 0 And SJSH_tblItemDataGrid.SelectedIndex < SJSH_tblItemDataGrid.Items.Count - 1 Then
                SJSH_tblItemDataGrid.SelectedIndex = SJSH_tblItemDataGrid.SelectedIndex + 1
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_Last_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Last.Click
        Try
            ' With 5 rows this selects index 4; with an empty grid nothing changes.
            If SJSH_tblItemDataGrid.Items.Count > 0 Then
                SJSH_tblItemDataGrid.SelectedIndex = SJSH_tblItemDataGrid.Items.Count - 1
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_AddNew_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_AddNew.Click
        Try
            Me.Cursor = System.Windows.Input.Cursors.Wait
            ' Sets the add-or-edit flag to 1 before the new row exists.
            isaddoredit_1 = 1
            Label_SJSH.Content = "正在添加建设项目基本信息及总评价..."
            Label_SJSH.Visibility = Windows.Visibility.Visible
            ' The new row takes a fresh GUID string as its ItemID and is appended to the first
            ' table of sjsh_bsic. The other columns stay at the table's defaults until the text
            ' boxes are filled.
            Dim m_DataRow As Data.DataRow = sjsh_bsic.Tables(0).NewRow
            m_DataRow("ItemID") = System.Guid.NewGuid.ToString ''建立ID
            sjsh_bsic.Tables(0).Rows.Add(m_DataRow)
            ' Selects the grid's last item. TextBox_ItemID is then filled from m_DataRow itself,
            ' so it holds the new ID whichever row the grid shows.
            If SJSH_tblItemDataGrid.Items.Count >= 1 Then
                SJSH_tblItemDataGrid.SelectedIndex = SJSH_tblItemDataGrid.Items.Count - 1
            End If
            TextBox_ItemID.Text = m_DataRow("ItemID").ToString()
            TextBox_Operator.Text = LoginName
            TextBox_ItemApprovalstatus.Text = CStr(Approvalstatus)

            TextBox_ItemDetectionUnit.Text = DetectionUnit
            TextBox_ItemDetectionUnit_Code.Text = DetectionUnit_Code

            TextBox_ProjctNature.Text = ReportTypeName
            ' Now() is read separately for each time field, so TextBox_DataAddnew_StartTime,
            ' TextBox_CreatTime and Flow_StartTime can differ if a second passes between the
            ' reads.
            TextBox_DataAddnew_StartTime.Text = Format(Now(), "yyyy-MM-dd HH:mm:ss")
            TextBox_DataAddnew_Operator.Text = LoginName
            TextBox_Operator.Text = LoginName
            TextBox_DataAddnew_Computer.Text = System.Environment.MachineName
            TextBox_CreatTime.Text = Format(Now(), "yyyy-MM-dd HH:mm:ss")
            TextBox_Department.Text = Department
            Flow_StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
            ' Only the special-project report type pre-fills the building-size fields, with "--"
            ' for text-like fields and "0" for numeric ones. The first case and any other report
            ' type leave those boxes as they are.
            Select Case ReportTypeName
                Case "新、改、扩建项目"

                Case "专项防雷工程"
                    TextBox_GroundFloors.Text = "--"
                    TextBox_UndergroundFloors.Text = "--"
                    TextBox_Rooms.Text = "--"
                    TextBox_AllArea.Text = "0"
                    TextBox_AllBuiltArea.Text = "0"
                    TextBox_BlueprintNum.Text = "0"
                    TextBox_BuildNum.Text = "0"
                    TextBox_BuildHight.Text = "--"
                    TextBox_BuiltUpArea.Text = "0"
                    TextBox_AreaCovered.Text = "0"
                    TextBox_UnitNumber.Text = "0"
                    TextBox_FlorrUp.Text = "0"
                    TextBox_FloorDown.Text = "0"
                    TextBox_BuildingNumber.Text = "0"
            End Select
            ' Locking comes after the fields are filled, so the grids and tabs are disabled only
            ' once the new record's defaults are in place.
            is_edit1(True)
            Button_IsEnable1(False)
            ' The cursor is restored on the success path here; on an error the Catch restores it
            ' instead.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
#End Region


End Class
