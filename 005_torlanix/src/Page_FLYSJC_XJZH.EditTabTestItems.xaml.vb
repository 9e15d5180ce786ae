' The code manages the test items of one record as rows of test_item.Tables(0), and the grids hand
' them out as DataRowView items. New rows are appended in memory, either blank or as a copy of the
' selected row in a grid. A completeness check can fill in blank fields and renumber the rows.
' Save validates every row and then writes the whole DataSet back through adapter and builder.
' Rows whose TemplateTag is "1" are partly locked in the grid and the text boxes and cannot be
' deleted. SequenceNumber is kept as a 1-based position that the add, delete and check handlers
' each maintain.
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports C1.WPF.FlexGrid
Imports TXTextControl
Imports System.Data.SqlTypes
Imports C1.WPF.Grid
Imports TXTextControl.Windows.Forms

Imports C1.C1Excel

Imports Microsoft.Reporting.WinForms
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class Page_FLYSJC_XJZH
    Inherits System.Windows.Controls.Page
    ''' <summary>
    ''' Appends a copy of the row selected in FLDQJC_TestItemLastYearDataGrid, with a fresh ID, the
    ''' current time and the page's item, serial and license values, as a new non-template row.
    ''' </summary>
    Private Sub Menu_FLYSJC_DR_INPUTMenu_Add(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            ' When that grid has no rows there is nothing to copy, so the input tab is shown in
            ' place of the edit tab and the handler stops.
            If FLDQJC_TestItemLastYearDataGrid.Items.Count < 1 Then
                TabItem_TestItemInput.Visibility = System.Windows.Visibility.Visible
                TabItem_TestItemEdit.Visibility = System.Windows.Visibility.Collapsed
                TabItem_TestItemInput.Focus()
                Return
            End If
            Dim rownew As DataRow = test_item.Tables(0).NewRow()
            Dim dv As DataRowView = Nothing
            rownew("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
            rownew("TestItemID") = Guid.NewGuid().ToString()
            rownew("ItemID") = TextBox_ItemID.Text.ToString
            rownew("SerialNumber") = TextBox_serinumber.Text.ToString
            ' The new row is numbered one past the current grid count, so with 4 rows shown it
            ' gets SequenceNumber 5.
            rownew("SequenceNumber") = FLDQJC_TestItemLastYearDataGrid.Items.Count + 1

            ' The copied fields are read from SelectedItem. If no row is selected, this lookup
            ' fails on Nothing and the catch block shows the error, so no row is added.
            rownew("TestItem") = FLDQJC_TestItemLastYearDataGrid.SelectedItem("TestItem").ToString
            rownew("TestStandard") = FLDQJC_TestItemLastYearDataGrid.SelectedItem("TestStandard").ToString
            rownew("TestItemUnit") = FLDQJC_TestItemLastYearDataGrid.SelectedItem("TestItemUnit").ToString
            rownew("ItemCategory2") = FLDQJC_TestItemLastYearDataGrid.SelectedItem("ItemCategory2").ToString
            rownew("MeasureValue") = FLDQJC_TestItemLastYearDataGrid.SelectedItem("MeasureValue").ToString
            rownew("TempLateTag") = "0"
            rownew("LicenseNumber") = LicenseNumber
            ' Inserting at Rows.Count is the same as appending to the end of the table.
            test_item.Tables(0).Rows.InsertAt(rownew, test_item.Tables(0).Rows.Count)
            TextBox_TestItem_L.Focus()
            ' This refreshes which input text boxes are read-only for the row now being entered.
            InputTextbox_Isedit1()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' Starts a new blank, non-template item. It fills the edit text boxes with defaults and also
    ''' appends an empty row to test_item.Tables(0) that the user completes.
    ''' </summary>
    Private Sub Button_TestItemAdd_M_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItemAdd_M.Click
        Try
            ' When the grid is empty, the input tab is shown in place of the edit tab and the unit
            ' name is stored in ItemName before returning.
            If FLYSJC_TestItemDataGrid.Items.Count < 1 Then
                TabItem_TestItemInput.Visibility = System.Windows.Visibility.Visible
                TabItem_TestItemEdit.Visibility = System.Windows.Visibility.Collapsed
                TabItem_TestItemInput.Focus()
                ItemName = TextBox_UnitName.Text
                Exit Sub
            End If
            TextBox_TestItem_ItemID.Text = Guid.NewGuid().ToString
            TextBox_TestItemSerialNumber.Text = TextBox_serinumber.Text
            ' TemplateTag 0 here makes EditTextbox_Isedit below leave every edit text box
            ' writable.
            TextBox_TemplateTag_M.Text = 0
            TextBox_ItemId_M.Text = FLYSJC_TestItemDataGrid.Items.Count
            TextBox_ItemCategory2_M.Text = "其它部位"
            TextBox_TestItem_M.Focus()
            EditTextbox_Isedit()
            Dim rownew As DataRow = test_item.Tables(0).NewRow()
            rownew("TestItemID") = System.Guid.NewGuid().ToString
            rownew("SerialNumber") = TextBox_serinumber.Text
            rownew("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
            rownew("ItemID") = TextBox_ItemID.Text.ToString
            ' With 6 rows shown, the new row gets SequenceNumber "7", one past the count, stored
            ' as text.
            rownew("SequenceNumber") = (FLYSJC_TestItemDataGrid.Items.Count + 1).ToString
            rownew("ItemCategory2") = "其他项目"
            ' The text fields start empty. Save rejects a row while any of them is still empty,
            ' and the check handler can fill the optional ones with "--".
            rownew("TestItem") = ""
            rownew("TestStandard") = ""
            rownew("MeasureValue") = ""
            rownew("TestItemUnit") = ""
            rownew("TemplateTag") = "0"
            rownew("LicenseNumber") = LicenseNumber
            test_item.Tables(0).Rows.Add(rownew)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Validates every row in the grid and then writes all pending changes in test_item to the
    ''' database. The edit button is enabled and the add, cancel and save buttons are disabled
    ''' before the confirmation prompt, and they keep that state whatever happens next.
    ''' </summary>
    Private Sub Button_TestItemSave_M_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItemSave_M.Click
        Try
            Button_TestItemEdit_M.IsEnabled = True
            Button_TestItemAdd_M.IsEnabled = False
            Button_TestItemCancel_M.IsEnabled = False
            Button_TestItemSave_M.IsEnabled = False
            Dim da As SqlDataReader = Nothing
            ' Nothing is checked or written unless the user answers Yes.
            If MsgBox("请确定检测项目、数据输入完整，确认吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, SoftWare_Name) = MsgBoxResult.Yes Then
                Dim i As Integer = 0
                Dim lastIndex As Integer = FLYSJC_TestItemDataGrid.Items.Count - 1
                Dim dv As DataRowView
                ' The rows are checked in grid order and the first empty field ends the handler
                ' with a message naming that row's SequenceNumber. Nothing is saved unless every
                ' row passes.
                For i = 0 To lastIndex
                    dv = CType(FLYSJC_TestItemDataGrid.Items(i), DataRowView)
                    ' The order of checks is category, test item, standard, measured value and
                    ' then unit, so only the first missing field of a row is reported.
                    If dv("ItemCategory2").ToString = "" Then
                        MsgBox("序号为： <" & dv("SequenceNumber").ToString & "> 的检测项目类别为空，请检查完整性！", vbInformation, "提示")
                        Exit Sub
                    End If
                    If dv("TestItem").ToString = "" Then
                        MsgBox("序号为： <" & dv("SequenceNumber").ToString & "> 的检测项目为空，请检查完整性！", vbInformation, "提示")
                        Exit Sub
                    End If
                    If dv("TestStandard").ToString = "" Then
                        MsgBox("序号为： <" & dv("SequenceNumber").ToString & "> 的检测标准为空，请检查完整性！", vbInformation, "提示")
                        Exit Sub
                    End If
                    If dv("MeasureValue").ToString = "" Then
                        MsgBox("序号为： <" & dv("SequenceNumber").ToString & "> 的实测值为空，请检查完整性！", vbInformation, "提示")
                        Exit Sub
                    End If
                    If dv("TestItemUnit").ToString = "" Then
                        MsgBox("序号为： <" & dv("SequenceNumber").ToString & "> 的计量单位为空，请检查完整性！", vbInformation, "提示")
                        Exit Sub
                    End If
                    If dv("uploadtag").ToString = "1" Then
                        dv("uploadtag") = 1
                    End If
                Next
                ' GetUpdateCommand makes the builder generate the UPDATE command before
                ' adapter.Update sends every added, changed and deleted row of test_item to the
                ' database.
                builder.GetUpdateCommand()
                ' The return value is the number of rows the adapter reports as affected, and it
                ' is not used further.
                Dim ss As integer = adapter.update(test_item)
                MsgBox("检测项目数据保存成功！", MsgBoxStyle.Information, "提示")
                ' After a successful save, the button stored under the page resource key "good" is
                ' disabled.
                Dim test_ItemLastYearSaveButtonGood As Button = Me.Resources("good")
                test_ItemLastYearSaveButtonGood.IsEnabled = False
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' After confirmation, fills an empty measured value, unit or standard with "--", requires a
    ''' category and a test item on every row, and then renumbers the rows 1..n in grid order.
    ''' Changes stay in memory until Save runs.
    ''' </summary>
    Private Sub Button_TestItemCheck_M_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItemCheck_M.Click
        Try
            If MsgBox("数据完整性检查是针对检测实测值、单位、标准等不完整的项目用: - -补全，请确定没有输入的项目是否需要补全？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, SoftWare_Name) = MsgBoxResult.Yes Then
                Dim i As Integer = 0
                Dim lastIndex As Integer = FLYSJC_TestItemDataGrid.Items.Count - 1
                Dim dv As DataRowView = Nothing
                For i = 0 To lastIndex
                    dv = Nothing
                    dv = CType(FLYSJC_TestItemDataGrid.Items(i), DataRowView)
                    ' The three optional fields are filled before the required fields are checked.
                    ' If a later row stops the loop, the rows already visited keep their "--"
                    ' values.
                    If dv("MeasureValue").ToString = "" Then dv("MeasureValue") = "--"
                    If dv("TestItemUnit").ToString = "" Then dv("TestItemUnit") = "--"
                    If dv("TestStandard").ToString = "" Then dv("TestStandard") = "--"
                    ' A category or test item cannot be filled in automatically, so an empty one
                    ' stops the handler before the renumbering step.
                    If dv("ItemCategory2").ToString = "" Then
                        MsgBox("序号为： <" & dv("SequenceNumber").ToString & "> 的检测项目类别为空，请检查完整性！", vbInformation, "提示")
                        Exit Sub
                    End If
                    If dv("TestItem").ToString = "" Then
                        MsgBox("序号为： <" & dv("SequenceNumber").ToString & "> 的检测项目为空，请检查完整性！", vbInformation, "提示")
                        Exit Sub
                    End If
                Next
                Dim dv2 As DataRowView = Nothing
                Dim sign1 As String = "0"
                ' Renumbering gives SequenceNumber values with no gaps after deletions or
                ' reordering.
                For i = 0 To FLYSJC_TestItemDataGrid.Items.Count - 1
                    dv2 = FLYSJC_TestItemDataGrid.Items(i)
                    dv2.BeginEdit()
                    ' Under late binding, i.ToString + 1 converts the string back to a number, so
                    ' index 0 gives 1 and index 4 gives 5. sign1 records whether any row was out
                    ' of order.
                    If dv2("SequenceNumber") <> (i.ToString + 1) Then
                        sign1 = "1"
                    End If
                    dv2("SequenceNumber") = (i.ToString + 1)
                    dv2.EndEdit()
                Next

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the selected row in view and sets which grid cells can be edited, based on the global
    ''' dataedit flag and the selected row's TemplateTag.
    ''' </summary>
    Private Sub FLYSJC_TestItemDataGrid_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles FLYSJC_TestItemDataGrid.SelectionChanged
        Try
            If FLYSJC_TestItemDataGrid.SelectedIndex > -1 Then
                If FLYSJC_TestItemDataGrid.SelectedValue IsNot Nothing Then
                    FLYSJC_TestItemDataGrid.ScrollIntoView(FLYSJC_TestItemDataGrid.SelectedValue)
                End If
            End If
            ' The edit text boxes are refreshed first from TextBox_TemplateTag_M, not from the
            ' grid row.
            EditTextbox_Isedit()
            ' When dataedit is 0 the whole grid is read-only and the column flags below matter
            ' only once editing is turned on.
            If dataedit = 0 Then
                FLYSJC_TestItemDataGrid.IsReadOnly = True
            Else
                FLYSJC_TestItemDataGrid.IsReadOnly = False
                ' For a template row only columns 11 and 12 stay writable here. For any other row
                ' every column except 7 does.
                If FLYSJC_TestItemDataGrid.SelectedIndex <> -1 Then
                    If FLYSJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString = "1" Then
                        DataGridTextColumn7.IsReadOnly = True
                        DataGridTextColumn8.IsReadOnly = True
                        DataGridTextColumn9.IsReadOnly = True
                        DataGridTextColumn10.IsReadOnly = True
                        DataGridTextColumn11.IsReadOnly = False
                        DataGridTextColumn12.IsReadOnly = False
                    Else
                        DataGridTextColumn7.IsReadOnly = True
                        DataGridTextColumn8.IsReadOnly = False
                        DataGridTextColumn9.IsReadOnly = False
                        DataGridTextColumn10.IsReadOnly = False
                        DataGridTextColumn11.IsReadOnly = False
                        DataGridTextColumn12.IsReadOnly = False
                    End If
                End If
            End If
            ' This second block runs whatever the value of dataedit and sets the column flags
            ' again. For a template row that is not null, its result stands: columns 10 and 11 are
            ' writable and 12 is locked. A null TemplateTag leaves the flags from the block above
            ' in place.
            If FLYSJC_TestItemDataGrid.SelectedIndex <> -1 Then
                If Not IsDBNull(FLYSJC_TestItemDataGrid.SelectedItem("TemplateTag")) Then
                    If FLYSJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString = "1" Then
                        DataGridTextColumn7.IsReadOnly = True
                        DataGridTextColumn8.IsReadOnly = True
                        DataGridTextColumn9.IsReadOnly = True
                        DataGridTextColumn10.IsReadOnly = False
                        DataGridTextColumn11.IsReadOnly = False
                        DataGridTextColumn12.IsReadOnly = True
                    Else
                        DataGridTextColumn7.IsReadOnly = True
                        DataGridTextColumn8.IsReadOnly = False
                        DataGridTextColumn9.IsReadOnly = False
                        DataGridTextColumn10.IsReadOnly = False
                        DataGridTextColumn11.IsReadOnly = False
                        DataGridTextColumn12.IsReadOnly = False
                    End If
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Locks or unlocks the edit text boxes. A template item ("1") may change only its item ID,
    ''' measured value and standard, and its category, test item and unit stay read-only.
    ''' </summary>
    Private Sub EditTextbox_Isedit()
        Try
            If TextBox_TemplateTag_M.Text = "1" Then
                TextBox_ItemId_M.IsReadOnly = False
                TextBox_ItemCategory2_M.IsReadOnly = True
                TextBox_TestItem_M.IsReadOnly = True
                TextBox_MeasureValue_M.IsReadOnly = False
                TextBox_TestStandard_M.IsReadOnly = False
                TextBox_TestItemUnit_M.IsReadOnly = True
            Else
                TextBox_ItemId_M.IsReadOnly = False
                TextBox_ItemCategory2_M.IsReadOnly = False
                TextBox_TestItem_M.IsReadOnly = False
                TextBox_MeasureValue_M.IsReadOnly = False
                TextBox_TestStandard_M.IsReadOnly = False
                TextBox_TestItemUnit_M.IsReadOnly = False
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected item after confirmation. Template rows are refused, and the rows after
    ''' it are renumbered so that SequenceNumber has no gap.
    ''' </summary>
    Private Sub Button_TestItem_dele_M_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItem_dele_M.Click
        Try
            Dim dv As DataRowView = Nothing
            FLYSJC_TestItemDataGrid.SelectedIndex = FLYSJC_TestItemDataGrid.SelectedIndex
            ' With no selected row, this lookup fails and the catch block shows the error.
            If FLYSJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString = "1" Then
                MsgBox("该项目是规范要求必需检测的项目，不能删除！", vbInformation, "提示")
                Exit Sub
            End If
            If MsgBox("真的要删除当前检测项目吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, SoftWare_Name) = MsgBoxResult.Yes Then
                FLYSJC_TestItemDataGrid.SelectedIndex = FLYSJC_TestItemDataGrid.SelectedIndex
                ' This assumes SequenceNumber n sits at grid index n-1, so the loop starts at the
                ' row right after the selected one.
                Dim currentindex As Integer = Integer.Parse(FLYSJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString)
                ' Example: deleting SequenceNumber 3 out of 5 gives currentindex 3, and indexes 3
                ' and 4 (numbers 4 and 5) become 3 and 4.
                For i As Integer = currentindex To FLYSJC_TestItemDataGrid.Items.Count - 1
                    dv = CType(FLYSJC_TestItemDataGrid.Items(i), DataRowView)
                    dv.BeginEdit()
                    dv("SequenceNumber") = (Integer.Parse(dv("SequenceNumber").ToString) - 1).ToString
                    dv.EndEdit()
                Next
                ' The selected row is deleted only after the renumbering. An added row that was
                ' never saved is removed at once, and a saved row is marked for deletion when Save
                ' runs.
                dv = CType(FLYSJC_TestItemDataGrid.SelectedItem, DataRowView)
                dv.Delete()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Same as the input-tab copy handler, but the source and target is FLYSJC_TestItemDataGrid,
    ''' and the focus then goes to the edit tab's text boxes.
    ''' </summary>
    Private Sub Menu_FLYSJC_XJ_EditMenu_Add(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            FLYSJC_TestItemDataGrid.SelectedIndex = FLYSJC_TestItemDataGrid.SelectedIndex
            If FLYSJC_TestItemDataGrid.Items.Count < 1 Then
                TabItem_TestItemInput.Visibility = System.Windows.Visibility.Visible
                TabItem_TestItemEdit.Visibility = System.Windows.Visibility.Collapsed
                TabItem_TestItemInput.Focus()
                Return
            End If
            Dim rownew As DataRow = test_item.Tables(0).NewRow()
            Dim dv As DataRowView = Nothing
            rownew("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
            rownew("TestItemID") = Guid.NewGuid().ToString()
            rownew("ItemID") = TextBox_ItemID.Text.ToString
            rownew("SerialNumber") = TextBox_serinumber.Text.ToString
            ' The copy is numbered one past the current count and appended to the end, whatever
            ' the position of the row it was copied from.
            rownew("SequenceNumber") = FLYSJC_TestItemDataGrid.Items.Count + 1

            ' As above, with no selected row the first SelectedItem lookup throws and the catch
            ' block reports it.
            rownew("TestItem") = FLYSJC_TestItemDataGrid.SelectedItem("TestItem").ToString
            rownew("TestStandard") = FLYSJC_TestItemDataGrid.SelectedItem("TestStandard").ToString
            rownew("TestItemUnit") = FLYSJC_TestItemDataGrid.SelectedItem("TestItemUnit").ToString
            rownew("ItemCategory2") = FLYSJC_TestItemDataGrid.SelectedItem("ItemCategory2").ToString
            rownew("MeasureValue") = FLYSJC_TestItemDataGrid.SelectedItem("MeasureValue").ToString
            rownew("TempLateTag") = "0"
            rownew("LicenseNumber") = LicenseNumber
            test_item.Tables(0).Rows.InsertAt(rownew, test_item.Tables(0).Rows.Count)
            TextBox_TestItem_M.Focus()
            EditTextbox_Isedit()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Appends the chosen standard to the text already in the box. This lets several standards be
    ''' built up by choosing them one after another.
    ''' </summary>
    Private Sub comboBox_TestStandard_T_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboBox_TestStandard_T.DropDownClosed
        Try
            ' Comparing a String with Nothing in VB also matches an empty string, so an empty box
            ' simply takes the chosen text.
            If TextBox_TestStandard_T.Text = Nothing Then
                TextBox_TestStandard_T.Text = comboBox_TestStandard_T.Text
            Else
                TextBox_TestStandard_T.Text = TextBox_TestStandard_T.Text & comboBox_TestStandard_T.Text
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' The same append behaviour applies to the measured value on the input tab.
    ''' </summary>
    Private Sub comboBox_MeasureValue_T_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboBox_MeasureValue_T.DropDownClosed
        Try
            If TextBox_MeasureValue_T.Text = Nothing Then
                TextBox_MeasureValue_T.Text = comboBox_MeasureValue_T.Text
            Else
                TextBox_MeasureValue_T.Text = TextBox_MeasureValue_T.Text & comboBox_MeasureValue_T.Text
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Units are not combined. Both branches replace the box with the chosen unit, and template
    ''' items are refused before any change.
    ''' </summary>
    Private Sub comboBox_TestItemUnit_T_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboBox_TestItemUnit_T.DropDownClosed
        Try
            If TextBox_TemplateTag_T.text = "1" Then
                MsgBox("模板项目，不能更改！", vbInformation, "提示")
                Exit Sub
            End If
            If TextBox_TestItemUnit_T.Text = Nothing Then
                TextBox_TestItemUnit_T.Text = comboBox_TestItemUnit_T.Text
            Else
                TextBox_TestItemUnit_T.Text = comboBox_TestItemUnit_T.Text
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' On the edit tab, the chosen standard is appended in the same way as on the input tab.
    ''' </summary>
    Private Sub ComboBox_TestStandard_M_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_TestStandard_M.DropDownClosed
        Try
            If TextBox_TestStandard_M.Text = Nothing Then
                TextBox_TestStandard_M.Text = ComboBox_TestStandard_M.Text
            Else
                TextBox_TestStandard_M.Text = TextBox_TestStandard_M.Text & ComboBox_TestStandard_M.Text
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

End Class
