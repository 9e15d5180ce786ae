Imports torlanix.HKR_V40_Report

Imports TXTextControl
Imports TXTextControl.Document
Imports TXTextControl.DocumentServer
Imports TXTextControl.Web

Imports System.Data
Imports System.Data.OleDb
Imports System.Security.Permissions

Imports System.Windows.Controls
Imports System.Windows.Input
Imports Microsoft.Reporting.WinForms
Imports System.Data.SqlClient
Imports DbmsDataOper.DbmsDataOper



Partial Public Class Page_Site_Type
    Inherits System.Windows.Window

    ''' <summary>
    ''' Opens the value picker for picker columns, placed at the mouse, and writes the chosen value
    ''' into the edited row. It also records col and row, which the mouse handlers read later.
    ''' </summary>
    Private Sub FLDQJC_TestItemDataGrid_BeginningEdit(sender As Object, e As DataGridBeginningEditEventArgs) Handles FLDQJC_TestItemDataGrid.BeginningEdit

        Dim col_name As String
        Dim item_environment_value As Integer = 0
        Dim the_cursor_pos As POINT
        Dim the_item_value_window As Fast_window

        Dim the_item_value_window1 As Fast_window
        Dim the_cursor_pos1 As POINT
        Dim the_temp_row_index = FLDQJC_TestItemDataGrid.SelectedIndex
        ' DisplayIndex is the column's on-screen position, so reordering columns changes which
        ' column counts as 4 or 6.
        col = e.Column.DisplayIndex
        row = e.Row.GetIndex()
        col_name = ""

        ' Only these two headers map to a field name. For any other column, col_name stays "".
        Select Case e.Column.Header
            Case "标准要求"
                col_name = "TestStandard"
            Case "计量单位"
                col_name = "TestItemUnit"
        End Select

        ' The item's category picks which value list the picker shows, 0 to 3. An unknown or empty
        ' category falls through to 4.
        Select Case CStr(FLDQJC_TestItemDataGrid.SelectedItem("ItemCategory2").ToString)
            Case "接闪器"
                item_environment_value = 0
            Case "引下线"
                item_environment_value = 1
            Case "接地装置"
                item_environment_value = 2
            Case "等电位连接"
                item_environment_value = 3
            Case Else
                item_environment_value = 4
        End Select

        ' Template rows open the picker only in column 4. Other rows open it in column 4 or 6.
        If CStr(FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString) = "1" Then
            If col = 4 Then

                the_cursor_pos = New POINT
                ' GetCursorPos gives screen coordinates, so the picker opens at the mouse rather
                ' than relative to this window.
                GetCursorPos(the_cursor_pos)
                the_item_value_window = New Fast_window(item_environment_value)
                the_item_value_window.Title = CStr(e.Column.Header)
                the_item_value_window.Left = the_cursor_pos.X
                the_item_value_window.Top = the_cursor_pos.Y
                the_item_value_window.ShowDialog()
                ' confire and the_value are shared (Shared) on the picker class. confire is reset
                ' to 0 after use so the next picker starts unconfirmed and a cancelled dialog
                ' writes nothing.
                If Fast_window.confire = 1 Then
                    e.Row.Item(col_name) = Fast_window.the_value
                    Fast_window.confire = 0
                End If

            End If
        ElseIf col = 4 Or col = 6 Then


            the_cursor_pos1 = New POINT
            GetCursorPos(the_cursor_pos1)
            the_item_value_window1 = New Fast_window(item_environment_value)
            the_item_value_window1.Title = CStr(e.Column.Header)
            the_item_value_window1.Left = the_cursor_pos1.X
            the_item_value_window1.Top = the_cursor_pos1.Y
            the_item_value_window1.ShowDialog()
            If Fast_window.confire = 1 Then
                e.Row.Item(col_name) = Fast_window.the_value
                Fast_window.confire = 0
            End If

        End If
    End Sub

    ''' <summary>
    ''' Switches the whole grid between read-only and editable, based on the row's TemplateTag and
    ''' on col. col comes from the last BeginningEdit, not from the cell just clicked. A col with no
    ''' matching branch leaves IsReadOnly as it was.
    ''' </summary>
    Private Sub FLDQJC_TestItemDataGrid_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles FLDQJC_TestItemDataGrid.MouseDoubleClick

        ' Nothing is selected, so there is no TemplateTag to test.
        If FLDQJC_TestItemDataGrid.SelectedIndex = -1 Then
            Exit Sub
        End If


        ' A null TemplateTag leaves IsReadOnly unchanged.
        If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag")) = False Then

            ' Template rows: only columns 4 and 5 become editable here.
            If CStr(FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString) = "1" Then

                If col = 1 Then
                    FLDQJC_TestItemDataGrid.IsReadOnly = True
                End If

                If col = 2 Then
                    FLDQJC_TestItemDataGrid.IsReadOnly = True
                End If

                If col = 3 Then
                    FLDQJC_TestItemDataGrid.IsReadOnly = True
                End If

                If col = 4 Then
                    FLDQJC_TestItemDataGrid.IsReadOnly = False
                End If

                If col = 5 Then
                    FLDQJC_TestItemDataGrid.IsReadOnly = False
                End If

                If col = 6 Then
                    FLDQJC_TestItemDataGrid.IsReadOnly = True
                End If
            Else

                ' Non-template rows: only column 1 is read-only here.
                If col = 1 Then
                    FLDQJC_TestItemDataGrid.IsReadOnly = True
                End If

                If col = 2 Then
                    FLDQJC_TestItemDataGrid.IsReadOnly = False
                End If

                If col = 3 Then
                    FLDQJC_TestItemDataGrid.IsReadOnly = False
                End If

                If col = 4 Then
                    FLDQJC_TestItemDataGrid.IsReadOnly = False
                End If

                If col = 5 Then
                    FLDQJC_TestItemDataGrid.IsReadOnly = False
                End If

                If col = 6 Then
                    FLDQJC_TestItemDataGrid.IsReadOnly = False
                End If


            End If

        End If

    End Sub

    ''' <summary>
    ''' Same switch as the double-click handler, with its own column table. For template rows, 3 and
    ''' 4 are editable and 0, 1, 2 and 5 are read-only. For other rows, only 0 is read-only.
    ''' </summary>
    Private Sub FLDQJC_TestItemDataGrid_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles FLDQJC_TestItemDataGrid.MouseLeftButtonDown
        Try
            ' With no selected item, reading TemplateTag throws, and the catch reports that there
            ' is no current test item.
            If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag")) = False Then
                If CStr(FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString) = "1" Then

                    If col = 0 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = True
                    End If

                    If col = 1 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = True
                    End If

                    If col = 2 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = True
                    End If

                    If col = 3 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If

                    If col = 4 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If

                    If col = 5 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = True
                    End If

                Else
                    If col = 0 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = True
                    End If

                    If col = 1 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If

                    If col = 2 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If

                    If col = 3 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If

                    If col = 4 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If

                    If col = 5 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("当前没有检测项目，错误：" & ex.Message.ToString, vbExclamation, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub
    ''' <summary>
    ''' Moves the selected non-template row to a position the user enters. It copies the row's
    ''' fields, runs the delete handler, inserts a new row built from the copies at the target, then
    ''' renumbers the rows after it.
    ''' </summary>
    Private Sub moven()
        Dim work_unit_value As String
        Dim work_unit_id As String
        Dim work_ukey_sn As String
        Dim work_the_industry As String
        Dim work_the_work_category As String
        Dim work_work_licence As String
        Dim work_licence_office As String
        Dim work_licence_date As String
        Dim work_foundation_date As String
        Dim work_licence_expire_date As String
        Dim work_the_register_address As String
        Dim work_the_work_address As String
        Dim work_the_legal_representative As String
        Dim work_safetyer_name As String
        Dim work_safetyer_phone As String
        Dim work_qrcode_string As String
        Dim work_upload_tag As String
        Dim the_datarow As DataRow
        Dim the_from_DATAROWVIEW As DataRowView
        Dim the_to_DATAROWVIEW As DataRowView

        Try

            work_unit_value = ""
            work_unit_id = ""
            work_ukey_sn = ""
            work_the_industry = ""

            work_the_work_category = ""
            work_work_licence = ""
            work_licence_office = ""
            work_licence_date = ""

            work_foundation_date = ""
            work_licence_expire_date = ""
            work_the_register_address = ""
            work_the_work_address = ""

            work_the_legal_representative = ""
            work_safetyer_name = ""
            work_safetyer_phone = ""
            work_qrcode_string = ""
            work_upload_tag = ""

            ' Template rows are never moved by this method.
            If CStr(FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString) = "1" Then
                MsgBox("不能移动模板行！！")
                Exit Sub
            End If

            the_to_DATAROWVIEW = Nothing

            ' SequenceNumber is 1-based and is used directly as a grid index, so sequence numbers
            ' must match grid positions. A non-numeric value throws into the catch.
            Dim the_select_row_index As Integer = Integer.Parse(FLDQJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString)
            Dim the_to_row_index As Integer
            Dim the_window As Fast_Window2
            Dim i As Integer

            the_to_DATAROWVIEW = CType(FLDQJC_TestItemDataGrid.Items(the_select_row_index - 1), DataRowView)

            the_to_DATAROWVIEW.BeginEdit()
            ' These columns are read without a null check. A DBNull in any of them fails the
            ' conversion to String and ends in the error message. The other columns turn DBNull
            ' into "".
            work_unit_value = the_to_DATAROWVIEW("ItemCategory2")
            work_unit_id = the_to_DATAROWVIEW("TestItem")
            work_ukey_sn = the_to_DATAROWVIEW("TestStandard")
            work_the_industry = the_to_DATAROWVIEW("MeasureValue")

            work_the_work_category = the_to_DATAROWVIEW("TestItemUnit")
            work_work_licence = the_to_DATAROWVIEW("ChargeTag")
            If IsDBNull(the_to_DATAROWVIEW("ChargeItem")) = False Then
                work_licence_office = the_to_DATAROWVIEW("ChargeItem")
            End If

            If IsDBNull(the_to_DATAROWVIEW("ChargeStandard")) = False Then
                work_licence_date = the_to_DATAROWVIEW("ChargeStandard")
            End If
            work_foundation_date = the_to_DATAROWVIEW("ChargeStandardID")
            If IsDBNull(the_to_DATAROWVIEW("ChargeUnitPrice")) = False Then
                work_licence_expire_date = the_to_DATAROWVIEW("ChargeUnitPrice")
            End If
            If IsDBNull(the_to_DATAROWVIEW("ChargeUnit")) = False Then
                work_the_register_address = the_to_DATAROWVIEW("ChargeUnit")
            End If
            If IsDBNull(the_to_DATAROWVIEW("IsCalculatedEnvironment")) = False Then
                work_the_work_address = the_to_DATAROWVIEW("IsCalculatedEnvironment")
            End If
            If IsDBNull(the_to_DATAROWVIEW("ItemEnvironment")) = False Then
                work_the_legal_representative = the_to_DATAROWVIEW("ItemEnvironment")
            End If
            If IsDBNull(the_to_DATAROWVIEW("IsCalculatedHeight")) = False Then
                work_safetyer_name = the_to_DATAROWVIEW("IsCalculatedHeight")
            End If
            If IsDBNull(the_to_DATAROWVIEW("TestItemHeight")) = False Then
                work_safetyer_phone = the_to_DATAROWVIEW("TestItemHeight")
            End If
            work_qrcode_string = the_to_DATAROWVIEW("TemplateTag")
            If IsDBNull(the_to_DATAROWVIEW("UploadTag")) = False Then
                work_upload_tag = the_to_DATAROWVIEW("UploadTag")
            End If
            the_to_DATAROWVIEW.EndEdit()

            ' Cancelling the dialog leaves have_number False. The method then exits before the
            ' delete handler runs, so the table is unchanged.
            the_window = New Fast_Window2()
            the_window.ShowDialog()
            the_to_row_index = 0
            If Fast_Window2.have_number = True Then
                ' the_number is 1-based and the_to_row_index is 0-based. For example, entering 2
                ' inserts at index 1 and writes SequenceNumber "2".
                the_to_row_index = Fast_Window2.the_number - 1
                Fast_Window2.have_number = False
            Else
                Exit Sub
            End If

            ' All field values were copied above, so the row inserted below is built only from
            ' those copies and not from any grid row.
            Button_TestItem_dele_M_Click(Nothing, Nothing)

            the_to_DATAROWVIEW = CType(FLDQJC_TestItemDataGrid.Items(the_select_row_index - 1), DataRowView)
            the_datarow = daset_private.Tables("FLDQJC_TestItem").NewRow

            the_from_DATAROWVIEW = Nothing

            the_datarow("SequenceNumber") = (the_to_row_index + 1).ToString
            the_datarow("ItemCategory2") = work_unit_value
            the_datarow("TestItem") = work_unit_id
            the_datarow("TestStandard") = work_ukey_sn
            the_datarow("MeasureValue") = work_the_industry
            the_datarow("TestItemUnit") = work_the_work_category
            If work_work_licence IsNot Nothing Then
                the_datarow("ChargeTag") = work_work_licence
            Else
                the_datarow("ChargeTag") = "0"
            End If
            the_datarow("ChargeItem") = work_licence_office
            the_datarow("ChargeUnit") = work_the_register_address
            If work_safetyer_name IsNot Nothing Then
                the_datarow("IsCalculatedHeight") = work_safetyer_name
            Else
                the_datarow("IsCalculatedHeight") = "0"
            End If
            the_datarow("TestItemHeight") = work_safetyer_phone

            If work_the_work_address IsNot Nothing Then
                the_datarow("IsCalculatedEnvironment") = work_the_work_address
            Else
                the_datarow("IsCalculatedEnvironment") = "0"
            End If
            If work_the_legal_representative IsNot Nothing Then
                the_datarow("ItemEnvironment") = work_the_legal_representative
            Else
                the_datarow("ItemEnvironment") = "0"
            End If

            If work_licence_date IsNot Nothing Then
                the_datarow("ChargeStandard") = work_licence_date
            Else
                the_datarow("ChargeStandard") = "0"
            End If

            If work_foundation_date IsNot Nothing Then
                the_datarow("ChargeStandardID") = work_foundation_date
            Else
                the_datarow("ChargeStandardID") = "0"
            End If

            If work_licence_expire_date IsNot Nothing Then
                the_datarow("ChargeUnitPrice") = work_licence_expire_date
            Else
                the_datarow("ChargeUnitPrice") = "0"
            End If

            ' The inserted row gets a fresh TestItemID and TemplateTag "0". The moved item
            ' therefore keeps no old ID and can never become a template row.
            the_datarow("TestItemID") = System.Guid.NewGuid().ToString
            the_datarow("TemplateTag") = "0"

            ' DataRowCollection.InsertAt appends the row when the position is past the last row.
            daset_private.Tables("FLDQJC_TestItem").Rows.InsertAt(the_datarow, the_to_row_index)
            ' Only rows after the inserted one are renumbered, as index + 1. For example, with 5
            ' items, moving item 4 to position 2 inserts at index 1, and indices 2 to 4 become
            ' "3", "4" and "5". Rows before the target keep their numbers.
            For i = the_to_row_index + 1 To FLDQJC_TestItemDataGrid.Items.Count - 1
                the_from_DATAROWVIEW = CType(FLDQJC_TestItemDataGrid.Items(i), DataRowView)
                the_from_DATAROWVIEW.BeginEdit()
                the_from_DATAROWVIEW("SequenceNumber") = (i + 1).ToString
                the_from_DATAROWVIEW.EndEdit()
            Next

        Catch ex As Exception
            ' Restores the normal cursor before the message, since an error can leave it changed.
            Cursor = Cursors.Arrow
            MsgBox("出现错误！" & Chr(13) & "错误代码：" & ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Swaps the content of the selected row with the row directly above it. SequenceNumber and
    ''' TestItemID are not swapped, so each position keeps its number and ID while the content
    ''' moves. TemplateTag moves with the content.
    ''' </summary>
    Private Sub moveu()

        Dim the_from_DATAROWVIEW As DataRowView
        Dim the_to_DATAROWVIEW As DataRowView
        Dim work_unit_value_from As String
        Dim work_unit_id_from As String
        Dim work_ukey_sn_from As String
        Dim work_the_industry_from As String
        Dim work_the_work_category_from As String
        Dim work_work_licence_from As String
        Dim work_licence_office_from As String
        Dim work_licence_date_from As String
        Dim work_foundation_date_from As String
        Dim work_licence_expire_date_from As String
        Dim work_the_register_address_from As String
        Dim work_the_work_address_from As String
        Dim work_the_legal_representative_from As String
        Dim work_safetyer_name_from As String
        Dim work_safetyer_phone_from As String
        Dim work_qrcode_string_from As String
        Dim work_upload_tag_from As String
        Dim work_unit_value_to As String
        Dim work_unit_id_to As String
        Dim work_ukey_sn_to As String
        Dim work_the_industry_to As String
        Dim work_the_work_category_to As String
        Dim work_work_licence_to As String
        Dim work_licence_office_to As String
        Dim work_licence_date_to As String
        Dim work_foundation_date_to As String
        Dim work_licence_expire_date_to As String
        Dim work_the_register_address_to As String
        Dim work_the_work_address_to As String
        Dim work_the_legal_representative_to As String
        Dim work_safetyer_name_to As String
        Dim work_safetyer_phone_to As String
        Dim work_qrcode_string_to As String
        Dim work_upload_tag_to As String
        Try
            work_unit_value_from = ""
            work_unit_id_from = ""
            work_ukey_sn_from = ""
            work_the_industry_from = ""
            work_the_work_category_from = ""
            work_work_licence_from = ""
            work_licence_office_from = ""
            work_licence_date_from = ""
            work_foundation_date_from = ""
            work_licence_expire_date_from = ""
            work_the_register_address_from = ""
            work_the_work_address_from = ""
            work_the_legal_representative_from = ""
            work_safetyer_name_from = ""
            work_safetyer_phone_from = ""
            work_qrcode_string_from = ""
            work_upload_tag_from = ""
            work_unit_value_to = ""
            work_unit_id_to = ""
            work_ukey_sn_to = ""
            work_the_industry_to = ""
            work_the_work_category_to = ""
            work_work_licence_to = ""
            work_licence_office_to = ""
            work_licence_date_to = ""
            work_foundation_date_to = ""
            work_licence_expire_date_to = ""
            work_the_register_address_to = ""
            work_the_work_address_to = ""
            work_the_legal_representative_to = ""
            work_safetyer_name_to = ""
            work_safetyer_phone_to = ""
            work_qrcode_string_to = ""
            work_upload_tag_to = ""
            the_from_DATAROWVIEW = Nothing
            the_to_DATAROWVIEW = Nothing

            ' As in moven, SequenceNumber minus 1 is taken as the grid index. At sequence 1 there
            ' is no row above, Items(-1) throws, and the catch shows the message.
            Dim the_select_row_index As Integer = Integer.Parse(FLDQJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString)


            the_from_DATAROWVIEW = CType(FLDQJC_TestItemDataGrid.Items(the_select_row_index - 1), DataRowView)
            the_to_DATAROWVIEW = CType(FLDQJC_TestItemDataGrid.Items(the_select_row_index - 2), DataRowView)
            ' Both rows are read in full before either is written. Writing the selected row first
            ' would otherwise lose its values before they reach the row above.
            the_from_DATAROWVIEW.BeginEdit()
            ' These columns are read without a null check. A DBNull in any of them makes the
            ' conversion to String fail and ends in the error message.
            work_unit_value_from = the_from_DATAROWVIEW("ItemCategory2")
            work_unit_id_from = the_from_DATAROWVIEW("TestItem")
            work_ukey_sn_from = the_from_DATAROWVIEW("TestStandard")
            work_the_industry_from = the_from_DATAROWVIEW("MeasureValue")

            work_the_work_category_from = the_from_DATAROWVIEW("TestItemUnit")
            work_work_licence_from = the_from_DATAROWVIEW("ChargeTag")
            If IsDBNull(the_from_DATAROWVIEW("ChargeItem")) = False Then
                work_licence_office_from = the_from_DATAROWVIEW("ChargeItem")
            End If

            If IsDBNull(the_from_DATAROWVIEW("ChargeStandard")) = False Then
                work_licence_date_from = the_from_DATAROWVIEW("ChargeStandard")
            End If
            work_foundation_date_from = the_from_DATAROWVIEW("ChargeStandardID")
            If IsDBNull(the_from_DATAROWVIEW("ChargeUnitPrice")) = False Then
                work_licence_expire_date_from = the_from_DATAROWVIEW("ChargeUnitPrice")
            End If
            If IsDBNull(the_from_DATAROWVIEW("ChargeUnit")) = False Then
                work_the_register_address_from = the_from_DATAROWVIEW("ChargeUnit")
            End If
            If IsDBNull(the_from_DATAROWVIEW("IsCalculatedEnvironment")) = False Then
                work_the_work_address_from = the_from_DATAROWVIEW("IsCalculatedEnvironment")
            End If
            If IsDBNull(the_from_DATAROWVIEW("ItemEnvironment")) = False Then
                work_the_legal_representative_from = the_from_DATAROWVIEW("ItemEnvironment")
            End If
            If IsDBNull(the_from_DATAROWVIEW("IsCalculatedHeight")) = False Then
                work_safetyer_name_from = the_from_DATAROWVIEW("IsCalculatedHeight")
            End If
            If IsDBNull(the_from_DATAROWVIEW("TestItemHeight")) = False Then
                work_safetyer_phone_from = the_from_DATAROWVIEW("TestItemHeight")
            End If
            work_qrcode_string_from = the_from_DATAROWVIEW("TemplateTag")
            If IsDBNull(the_from_DATAROWVIEW("UploadTag")) = False Then
                work_upload_tag_from = the_from_DATAROWVIEW("UploadTag")
            End If
            the_from_DATAROWVIEW.EndEdit()

            the_to_DATAROWVIEW.BeginEdit()
            work_unit_value_to = the_to_DATAROWVIEW("ItemCategory2")
            work_unit_id_to = the_to_DATAROWVIEW("TestItem")
            work_ukey_sn_to = the_to_DATAROWVIEW("TestStandard")
            work_the_industry_to = the_to_DATAROWVIEW("MeasureValue")

            work_the_work_category_to = the_to_DATAROWVIEW("TestItemUnit")
            work_work_licence_to = the_to_DATAROWVIEW("ChargeTag")
            If IsDBNull(the_to_DATAROWVIEW("ChargeItem")) = False Then
                work_licence_office_to = the_to_DATAROWVIEW("ChargeItem")
            End If

            If IsDBNull(the_to_DATAROWVIEW("ChargeStandard")) = False Then
                work_licence_date_to = the_to_DATAROWVIEW("ChargeStandard")
            End If
            work_foundation_date_to = the_to_DATAROWVIEW("ChargeStandardID")
            If IsDBNull(the_to_DATAROWVIEW("ChargeUnitPrice")) = False Then
                work_licence_expire_date_to = the_to_DATAROWVIEW("ChargeUnitPrice")
            End If
            If IsDBNull(the_to_DATAROWVIEW("ChargeUnit")) = False Then
                work_the_register_address_to = the_to_DATAROWVIEW("ChargeUnit")
            End If
            If IsDBNull(the_to_DATAROWVIEW("IsCalculatedEnvironment")) = False Then
                work_the_work_address_to = the_to_DATAROWVIEW("IsCalculatedEnvironment")
            End If
            If IsDBNull(the_to_DATAROWVIEW("ItemEnvironment")) = False Then
                work_the_legal_representative_to = the_to_DATAROWVIEW("ItemEnvironment")
            End If
            If IsDBNull(the_to_DATAROWVIEW("IsCalculatedHeight")) = False Then
                work_safetyer_name_to = the_to_DATAROWVIEW("IsCalculatedHeight")
            End If
            If IsDBNull(the_to_DATAROWVIEW("TestItemHeight")) = False Then
                work_safetyer_phone_to = the_to_DATAROWVIEW("TestItemHeight")
            End If
            work_qrcode_string_to = the_to_DATAROWVIEW("TemplateTag")
            If IsDBNull(the_to_DATAROWVIEW("UploadTag")) = False Then
                work_upload_tag_to = the_to_DATAROWVIEW("UploadTag")
            End If
            the_to_DATAROWVIEW.EndEdit()

            ' The selected row receives the upper row's values. Columns that were DBNull arrive as
            ' "".
            the_from_DATAROWVIEW.BeginEdit()
            the_from_DATAROWVIEW("ItemCategory2") = work_unit_value_to
            the_from_DATAROWVIEW("TestItem") = work_unit_id_to
            the_from_DATAROWVIEW("TestStandard") = work_ukey_sn_to
            the_from_DATAROWVIEW("MeasureValue") = work_the_industry_to
            the_from_DATAROWVIEW("TestItemUnit") = work_the_work_category_to
            the_from_DATAROWVIEW("ChargeTag") = work_work_licence_to
            If work_licence_office_to IsNot Nothing Then
                the_from_DATAROWVIEW("ChargeItem") = work_licence_office_to
            End If

            If work_licence_date_to IsNot Nothing Then
                the_from_DATAROWVIEW("ChargeStandard") = work_licence_date_to
            End If

            the_from_DATAROWVIEW("ChargeStandardID") = work_foundation_date_to
            If work_licence_expire_date_to IsNot Nothing Then
                the_from_DATAROWVIEW("ChargeUnitPrice") = work_licence_expire_date_to
            End If

            If work_the_register_address_to IsNot Nothing Then
                the_from_DATAROWVIEW("ChargeUnit") = work_the_register_address_to
            End If

            If work_the_work_address_to IsNot Nothing Then
                the_from_DATAROWVIEW("IsCalculatedEnvironment") = work_the_work_address_to
            End If

            If work_the_legal_representative_to IsNot Nothing Then
                the_from_DATAROWVIEW("ItemEnvironment") = work_the_legal_representative_to
            End If

            If work_safetyer_name_to IsNot Nothing Then
                the_from_DATAROWVIEW("IsCalculatedHeight") = work_safetyer_name_to
            End If

            If work_safetyer_phone_to IsNot Nothing Then
                the_from_DATAROWVIEW("TestItemHeight") = work_safetyer_phone_to
            End If

            the_from_DATAROWVIEW("TemplateTag") = work_qrcode_string_to
            If work_upload_tag_to IsNot Nothing Then
                ' An empty or DBNull UploadTag is stored as "0", not "".
                If work_upload_tag_to = "" Then
                    the_from_DATAROWVIEW("UploadTag") = "0"
                Else
                    the_from_DATAROWVIEW("UploadTag") = work_upload_tag_to
                End If
            End If


            the_from_DATAROWVIEW.EndEdit()

            the_to_DATAROWVIEW.BeginEdit()
            the_to_DATAROWVIEW("ItemCategory2") = work_unit_value_from
            the_to_DATAROWVIEW("TestItem") = work_unit_id_from
            the_to_DATAROWVIEW("TestStandard") = work_ukey_sn_from
            the_to_DATAROWVIEW("MeasureValue") = work_the_industry_from
            the_to_DATAROWVIEW("TestItemUnit") = work_the_work_category_from
            the_to_DATAROWVIEW("ChargeTag") = work_work_licence_from


            If work_licence_office_from IsNot Nothing Then
                the_to_DATAROWVIEW("ChargeItem") = work_licence_office_from
            End If

            If work_licence_date_from IsNot Nothing Then
                the_to_DATAROWVIEW("ChargeStandard") = work_licence_date_from
            End If

            the_to_DATAROWVIEW("ChargeStandardID") = work_foundation_date_from
            If work_licence_expire_date_from IsNot Nothing Then
                the_to_DATAROWVIEW("ChargeUnitPrice") = work_licence_expire_date_from
            End If

            If work_the_register_address_from IsNot Nothing Then
                the_to_DATAROWVIEW("ChargeUnit") = work_the_register_address_from
            End If

            If work_the_work_address_from IsNot Nothing Then
                the_to_DATAROWVIEW("IsCalculatedEnvironment") = work_the_work_address_from
            End If

            If work_the_legal_representative_from IsNot Nothing Then
                the_to_DATAROWVIEW("ItemEnvironment") = work_the_legal_representative_from
            End If

            If work_safetyer_name_from IsNot Nothing Then
                the_to_DATAROWVIEW("IsCalculatedHeight") = work_safetyer_name_from
            End If

            If work_safetyer_phone_from IsNot Nothing Then
                the_to_DATAROWVIEW("TestItemHeight") = work_safetyer_phone_from
            End If

            the_to_DATAROWVIEW("TemplateTag") = work_qrcode_string_from
            If work_upload_tag_from IsNot Nothing Then
                If work_upload_tag_from = "" Then
                    the_to_DATAROWVIEW("UploadTag") = "0"
                Else
                    the_to_DATAROWVIEW("UploadTag") = work_upload_tag_from
                End If

            End If


            the_to_DATAROWVIEW.EndEdit()

        Catch ex As Exception
            ' Restores the normal cursor before the message, since an error can leave it changed.
            Cursor = Cursors.Arrow
            MsgBox("出现错误！" & Chr(13) & "错误代码：" & ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

End Class
