' Handles in-cell editing and row reordering for the test-item grid FLDQJC_TestItemDataGrid, whose
' rows are DataRowViews over the "FLDQJC_TestItem" table in daset_private. BeginningEdit stores
' the touched column's display index in the shared field col and, for certain columns, opens a
' modal picker at the mouse position and writes the confirmed value into the row. The mouse
' handlers then read col together with the selected row's TemplateTag and switch the whole grid
' between read-only and editable. Rows whose TemplateTag is "1" get fewer editable columns, and
' moven refuses to move them. moven re-inserts a copy of the selected row at a 1-based position
' the user types and renumbers the rows after it; moveu swaps the selected row's content with the
' row above. Both find rows by treating SequenceNumber as the 1-based grid position, so
' SequenceNumber must stay in step with the grid's row order.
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
    ''' Runs before a cell enters edit mode and records which cell is being edited. For the picker
    ''' columns it shows a modal Fast_window and copies a confirmed value into the row. The event is
    ''' never cancelled, so after the picker closes, or for any other column, normal in-cell editing
    ''' goes ahead.
    ''' </summary>
    Private Sub FLDQJC_TestItemDataGrid_BeginningEdit(sender As Object, e As DataGridBeginningEditEventArgs) Handles FLDQJC_TestItemDataGrid.BeginningEdit

        Dim col_name As String
        Dim item_environment_value As Integer = 0
        Dim the_cursor_pos As POINT
        Dim the_item_value_window As Fast_window

        Dim the_item_value_window1 As Fast_window
        Dim the_cursor_pos1 As POINT
        Dim the_temp_row_index = FLDQJC_TestItemDataGrid.SelectedIndex
        ' col and row are class fields, not locals; the two mouse handlers below read col, so
        ' whichever cell last started editing decides their read-only choice.
        col = e.Column.DisplayIndex
        row = e.Row.GetIndex()
        col_name = ""

        ' Turns the header text into the data column that a picked value is written to; any header
        ' not listed leaves col_name as "".
        Select Case e.Column.Header
            Case "标准要求"
                col_name = "TestStandard"
            Case "计量单位"
                col_name = "TestItemUnit"
        End Select

        ' Maps the selected row's ItemCategory2 to 0, 1, 2 or 3 for the four named categories and
        ' to 4 for anything else; the number is passed to the Fast_window constructor.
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

        ' Template rows open the picker only for display column 4, while other rows open it for
        ' columns 4 and 6. For example, a non-template row edited at column 6 shows the picker,
        ' but a template row edited at column 6 does not.
        If CStr(FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString) = "1" Then
            If col = 4 Then

                the_cursor_pos = New POINT
                ' GetCursorPos fills the POINT with the current mouse position so the picker
                ' appears where the user clicked.
                GetCursorPos(the_cursor_pos)
                the_item_value_window = New Fast_window(item_environment_value)
                the_item_value_window.Title = CStr(e.Column.Header)
                the_item_value_window.Left = the_cursor_pos.X
                the_item_value_window.Top = the_cursor_pos.Y
                ' ShowDialog blocks until the picker closes, so the shared result fields are read
                ' only after the user has finished.
                the_item_value_window.ShowDialog()
                ' The picker reports back through the shared members confire and the_value rather
                ' than a return value. confire is reset to 0 after use, so a later picker closed
                ' without confirming is not mistaken for a fresh confirmation.
                If Fast_window.confire = 1 Then
                    e.Row.Item(col_name) = Fast_window.the_value
                    Fast_window.confire = 0
                End If

            End If
        ElseIf col = 4 Or col = 6 Then


            ' Same picker sequence as the template branch, used for non-template rows at column 4
            ' or 6.
            the_cursor_pos1 = New POINT
            GetCursorPos(the_cursor_pos1)
            the_item_value_window1 = New Fast_window(item_environment_value)
            the_item_value_window1.Title = CStr(e.Column.Header)
            the_item_value_window1.Left = the_cursor_pos1.X
            the_item_value_window1.Top = the_cursor_pos1.Y
            the_item_value_window1.ShowDialog()
            ' The same rule applies here: read the shared value only when confire is 1, then clear
            ' confire.
            If Fast_window.confire = 1 Then
                e.Row.Item(col_name) = Fast_window.the_value
                Fast_window.confire = 0
            End If

        End If
    End Sub

    ''' <summary>
    ''' Sets the grid-wide IsReadOnly flag from the last edited column (col) and the selected row's
    ''' TemplateTag. IsReadOnly covers the whole grid, so the setting chosen here governs the next
    ''' edit attempt on any cell, and a col value outside 1–6 leaves the flag unchanged.
    ''' </summary>
    Private Sub FLDQJC_TestItemDataGrid_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles FLDQJC_TestItemDataGrid.MouseDoubleClick

        ' A double-click with no row selected does nothing, so SelectedItem is never read when
        ' nothing is selected.
        If FLDQJC_TestItemDataGrid.SelectedIndex = -1 Then
            Exit Sub
        End If


        ' A DBNull TemplateTag skips both branches and leaves the read-only state as it was.
        If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag")) = False Then

            ' Template row: display columns 4 and 5 stay editable, while 1, 2, 3 and 6 become
            ' read-only.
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

                ' Non-template row: only column 1 becomes read-only, and columns 2 to 6 are
                ' editable.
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
    ''' Same grid-wide read-only switch as the double-click handler, but on a single left press and
    ''' for display columns 0 to 5. Template rows allow editing in columns 3 and 4, while other rows
    ''' allow it in 1 to 5. This handler does not check SelectedIndex, so reading SelectedItem with
    ''' nothing selected raises an exception, which ends in the catch below.
    ''' </summary>
    Private Sub FLDQJC_TestItemDataGrid_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles FLDQJC_TestItemDataGrid.MouseLeftButtonDown
        Try
            ' A DBNull TemplateTag leaves IsReadOnly untouched, as in the double-click handler.
            If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag")) = False Then
                If CStr(FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString) = "1" Then

                    ' Template row: columns 0, 1, 2 and 5 become read-only, and 3 and 4 editable.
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
                    ' Non-template row: only column 0 is read-only.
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
            ' Any failure, such as no selected item, is shown as an exclamation box titled with
            ' SYS_IsRegister.SoftWare_Name, together with the exception text.
            MsgBox("当前没有检测项目，错误：" & ex.Message.ToString, vbExclamation, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub
    ''' <summary>
    ''' Moves the selected row to a 1-based position the user types into Fast_Window2. It copies the
    ''' row's fields into locals, runs Button_TestItem_dele_M_Click, builds a new row from the
    ''' copies, inserts it into the table at that position and renumbers SequenceNumber for every
    ''' grid row after it. The moved row always gets a fresh TestItemID and TemplateTag "0".
    ''' </summary>
    Private Sub moven()
        Dim source_ItemCategory2 As String
        Dim source_TestItem As String
        Dim source_TestStandard As String
        Dim source_MeasureValue As String
        Dim source_TestItemUnit As String
        Dim source_ChargeTag As String
        Dim source_ChargeItem As String
        Dim source_ChargeStandard As String
        Dim source_ChargeStandardID As String
        Dim source_ChargeUnitPrice As String
        Dim source_ChargeUnit As String
        Dim source_IsCalculatedEnvironment As String
        Dim source_ItemEnvironment As String
        Dim source_IsCalculatedHeight As String
        Dim source_TestItemHeight As String
        Dim source_TemplateTag As String
        Dim source_UploadTag As String
        Dim the_datarow As DataRow
        Dim the_from_DATAROWVIEW As DataRowView
        Dim the_to_DATAROWVIEW As DataRowView

        Try

            source_ItemCategory2 = ""
            source_TestItem = ""
            source_TestStandard = ""
            source_MeasureValue = ""

            source_TestItemUnit = ""
            source_ChargeTag = ""
            source_ChargeItem = ""
            source_ChargeStandard = ""

            source_ChargeStandardID = ""
            source_ChargeUnitPrice = ""
            source_ChargeUnit = ""
            source_IsCalculatedEnvironment = ""

            source_ItemEnvironment = ""
            source_IsCalculatedHeight = ""
            source_TestItemHeight = ""
            source_TemplateTag = ""
            source_UploadTag = ""

            ' Template rows cannot be moved; the user is told, and nothing changes.
            If CStr(FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString) = "1" Then
                MsgBox("不能移动模板行！！")
                Exit Sub
            End If

            the_to_DATAROWVIEW = Nothing

            ' SequenceNumber is taken as the row's 1-based grid position. For example,
            ' SequenceNumber "5" reads Items(4), so the numbers must match the grid order for the
            ' right row to be copied.
            Dim the_select_row_index As Integer = Integer.Parse(FLDQJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString)
            Dim the_to_row_index As Integer
            Dim the_window As Fast_Window2
            Dim i As Integer

            the_to_DATAROWVIEW = CType(FLDQJC_TestItemDataGrid.Items(the_select_row_index - 1), DataRowView)

            the_to_DATAROWVIEW.BeginEdit()
            ' Columns read without an IsDBNull check are expected to hold values. The nullable
            ' ones are read only when not DBNull, so a null column leaves its local at "".
            source_ItemCategory2 = the_to_DATAROWVIEW("ItemCategory2")
            source_TestItem = the_to_DATAROWVIEW("TestItem")
            source_TestStandard = the_to_DATAROWVIEW("TestStandard")
            source_MeasureValue = the_to_DATAROWVIEW("MeasureValue")

            source_TestItemUnit = the_to_DATAROWVIEW("TestItemUnit")
            source_ChargeTag = the_to_DATAROWVIEW("ChargeTag")
            If IsDBNull(the_to_DATAROWVIEW("ChargeItem")) = False Then
                source_ChargeItem = the_to_DATAROWVIEW("ChargeItem")
            End If

            If IsDBNull(the_to_DATAROWVIEW("ChargeStandard")) = False Then
                source_ChargeStandard = the_to_DATAROWVIEW("ChargeStandard")
            End If
            source_ChargeStandardID = the_to_DATAROWVIEW("ChargeStandardID")
            If IsDBNull(the_to_DATAROWVIEW("ChargeUnitPrice")) = False Then
                source_ChargeUnitPrice = the_to_DATAROWVIEW("ChargeUnitPrice")
            End If
            If IsDBNull(the_to_DATAROWVIEW("ChargeUnit")) = False Then
                source_ChargeUnit = the_to_DATAROWVIEW("ChargeUnit")
            End If
            If IsDBNull(the_to_DATAROWVIEW("IsCalculatedEnvironment")) = False Then
                source_IsCalculatedEnvironment = the_to_DATAROWVIEW("IsCalculatedEnvironment")
            End If
            If IsDBNull(the_to_DATAROWVIEW("ItemEnvironment")) = False Then
                source_ItemEnvironment = the_to_DATAROWVIEW("ItemEnvironment")
            End If
            If IsDBNull(the_to_DATAROWVIEW("IsCalculatedHeight")) = False Then
                source_IsCalculatedHeight = the_to_DATAROWVIEW("IsCalculatedHeight")
            End If
            If IsDBNull(the_to_DATAROWVIEW("TestItemHeight")) = False Then
                source_TestItemHeight = the_to_DATAROWVIEW("TestItemHeight")
            End If
            source_TemplateTag = the_to_DATAROWVIEW("TemplateTag")
            If IsDBNull(the_to_DATAROWVIEW("UploadTag")) = False Then
                source_UploadTag = the_to_DATAROWVIEW("UploadTag")
            End If
            the_to_DATAROWVIEW.EndEdit()

            ' Fast_Window2 is modal and reports through its shared members have_number and
            ' the_number. If the user gives no number, the method exits before anything is deleted
            ' or inserted.
            the_window = New Fast_Window2()
            the_window.ShowDialog()
            the_to_row_index = 0
            ' Converts the 1-based number to a 0-based index; for example, an entry of 3 gives
            ' the_to_row_index 2. have_number is cleared so a later dialog closed without a number
            ' is not read as this one.
            If Fast_Window2.have_number = True Then
                the_to_row_index = Fast_Window2.the_number - 1
                Fast_Window2.have_number = False
            Else
                Exit Sub
            End If

            ' This handler runs only after the values are copied into locals and a target is
            ' known, so the new row is built from the copies whatever the handler does to the
            ' source row.
            Button_TestItem_dele_M_Click(Nothing, Nothing)

            ' NewRow only creates a row with the table's schema; the row joins the table at
            ' InsertAt below.
            the_datarow = daset_private.Tables("FLDQJC_TestItem").NewRow

            the_from_DATAROWVIEW = Nothing

            ' The inserted row takes the number the user typed; for example, index 2 is stored as
            ' "3".
            the_datarow("SequenceNumber") = (the_to_row_index + 1).ToString
            the_datarow("ItemCategory2") = source_ItemCategory2
            the_datarow("TestItem") = source_TestItem
            the_datarow("TestStandard") = source_TestStandard
            the_datarow("MeasureValue") = source_MeasureValue
            the_datarow("TestItemUnit") = source_TestItemUnit
            If source_ChargeTag IsNot Nothing Then
                the_datarow("ChargeTag") = source_ChargeTag
            Else
                the_datarow("ChargeTag") = "0"
            End If
            the_datarow("ChargeItem") = source_ChargeItem
            the_datarow("ChargeUnit") = source_ChargeUnit
            If source_IsCalculatedHeight IsNot Nothing Then
                the_datarow("IsCalculatedHeight") = source_IsCalculatedHeight
            Else
                the_datarow("IsCalculatedHeight") = "0"
            End If
            the_datarow("TestItemHeight") = source_TestItemHeight

            If source_IsCalculatedEnvironment IsNot Nothing Then
                the_datarow("IsCalculatedEnvironment") = source_IsCalculatedEnvironment
            Else
                the_datarow("IsCalculatedEnvironment") = "0"
            End If
            If source_ItemEnvironment IsNot Nothing Then
                the_datarow("ItemEnvironment") = source_ItemEnvironment
            Else
                the_datarow("ItemEnvironment") = "0"
            End If

            If source_ChargeStandard IsNot Nothing Then
                the_datarow("ChargeStandard") = source_ChargeStandard
            Else
                the_datarow("ChargeStandard") = "0"
            End If

            If source_ChargeStandardID IsNot Nothing Then
                the_datarow("ChargeStandardID") = source_ChargeStandardID
            Else
                the_datarow("ChargeStandardID") = "0"
            End If

            If source_ChargeUnitPrice IsNot Nothing Then
                the_datarow("ChargeUnitPrice") = source_ChargeUnitPrice
            Else
                the_datarow("ChargeUnitPrice") = "0"
            End If

            ' A new Guid gives the moved row a fresh identity instead of the source row's
            ' TestItemID, and TemplateTag "0" marks it as a normal row.
            the_datarow("TestItemID") = System.Guid.NewGuid().ToString
            the_datarow("TemplateTag") = "0"
            ' A DBNull or empty UploadTag in the source is stored as "0" on the new row.
            If source_UploadTag = "" Then
                the_datarow("UploadTag") = "0"
            Else
                the_datarow("UploadTag") = source_UploadTag
            End If

            ' InsertAt places the row at the 0-based table position, so the rows that were at or
            ' after that position shift down by one.
            daset_private.Tables("FLDQJC_TestItem").Rows.InsertAt(the_datarow, the_to_row_index)
            ' Renumbers every grid row after the inserted one to its 1-based position. For
            ' example, with the insert at index 2 in a grid of 6 rows, items 3, 4 and 5 get "4",
            ' "5" and "6". A move to the last position leaves the loop empty.
            For i = the_to_row_index + 1 To FLDQJC_TestItemDataGrid.Items.Count - 1
                the_from_DATAROWVIEW = CType(FLDQJC_TestItemDataGrid.Items(i), DataRowView)
                the_from_DATAROWVIEW.BeginEdit()
                the_from_DATAROWVIEW("SequenceNumber") = (i + 1).ToString
                the_from_DATAROWVIEW.EndEdit()
            Next

        Catch ex As Exception
            ' Any failure restores the arrow cursor and shows the exception text in a critical
            ' message box titled with the software name.
            Cursor = Cursors.Arrow
            MsgBox("出现错误！" & vbCr & "错误代码：" & ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Swaps the content of the selected row with the row directly above it by copying every field
    ''' through DataRowView, in two passes: read both rows, then write each with the other's values.
    ''' SequenceNumber and TestItemID are not copied, so each grid position keeps its number and ID
    ''' while the test-item data trades places. Unlike moven, it does not refuse template rows;
    ''' TemplateTag travels with the content.
    ''' </summary>
    Private Sub moveu()

        Dim the_from_DATAROWVIEW As DataRowView
        Dim the_to_DATAROWVIEW As DataRowView
        Dim from_ItemCategory2 As String
        Dim from_TestItem As String
        Dim from_TestStandard As String
        Dim from_MeasureValue As String
        Dim from_TestItemUnit As String
        Dim from_ChargeTag As String
        Dim from_ChargeItem As String
        Dim from_ChargeStandard As String
        Dim from_ChargeStandardID As String
        Dim from_ChargeUnitPrice As String
        Dim from_ChargeUnit As String
        Dim from_IsCalculatedEnvironment As String
        Dim from_ItemEnvironment As String
        Dim from_IsCalculatedHeight As String
        Dim from_TestItemHeight As String
        Dim from_TemplateTag As String
        Dim from_UploadTag As String
        Dim to_ItemCategory2 As String
        Dim to_TestItem As String
        Dim to_TestStandard As String
        Dim to_MeasureValue As String
        Dim to_TestItemUnit As String
        Dim to_ChargeTag As String
        Dim to_ChargeItem As String
        Dim to_ChargeStandard As String
        Dim to_ChargeStandardID As String
        Dim to_ChargeUnitPrice As String
        Dim to_ChargeUnit As String
        Dim to_IsCalculatedEnvironment As String
        Dim to_ItemEnvironment As String
        Dim to_IsCalculatedHeight As String
        Dim to_TestItemHeight As String
        Dim to_TemplateTag As String
        Dim to_UploadTag As String
        Try
            from_ItemCategory2 = ""
            from_TestItem = ""
            from_TestStandard = ""
            from_MeasureValue = ""
            from_TestItemUnit = ""
            from_ChargeTag = ""
            from_ChargeItem = ""
            from_ChargeStandard = ""
            from_ChargeStandardID = ""
            from_ChargeUnitPrice = ""
            from_ChargeUnit = ""
            from_IsCalculatedEnvironment = ""
            from_ItemEnvironment = ""
            from_IsCalculatedHeight = ""
            from_TestItemHeight = ""
            from_TemplateTag = ""
            from_UploadTag = ""
            to_ItemCategory2 = ""
            to_TestItem = ""
            to_TestStandard = ""
            to_MeasureValue = ""
            to_TestItemUnit = ""
            to_ChargeTag = ""
            to_ChargeItem = ""
            to_ChargeStandard = ""
            to_ChargeStandardID = ""
            to_ChargeUnitPrice = ""
            to_ChargeUnit = ""
            to_IsCalculatedEnvironment = ""
            to_ItemEnvironment = ""
            to_IsCalculatedHeight = ""
            to_TestItemHeight = ""
            to_TemplateTag = ""
            to_UploadTag = ""
            the_from_DATAROWVIEW = Nothing
            the_to_DATAROWVIEW = Nothing

            ' The selected row's SequenceNumber is again used as its 1-based grid position.
            Dim the_select_row_index As Integer = Integer.Parse(FLDQJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString)


            ' from is the selected row at index SequenceNumber−1 and to is the row above it at
            ' SequenceNumber−2. For example, with SequenceNumber 4 the swap is between Items(3)
            ' and Items(2). For the first row (SequenceNumber 1), Items(-1) throws and the catch
            ' reports the error without changing anything.
            the_from_DATAROWVIEW = CType(FLDQJC_TestItemDataGrid.Items(the_select_row_index - 1), DataRowView)
            the_to_DATAROWVIEW = CType(FLDQJC_TestItemDataGrid.Items(the_select_row_index - 2), DataRowView)
            ' Both rows are read in full before either is written; writing the selected row first
            ' would otherwise overwrite values the upper row still needs to receive.
            the_from_DATAROWVIEW.BeginEdit()
            from_ItemCategory2 = the_from_DATAROWVIEW("ItemCategory2")
            from_TestItem = the_from_DATAROWVIEW("TestItem")
            from_TestStandard = the_from_DATAROWVIEW("TestStandard")
            from_MeasureValue = the_from_DATAROWVIEW("MeasureValue")

            from_TestItemUnit = the_from_DATAROWVIEW("TestItemUnit")
            from_ChargeTag = the_from_DATAROWVIEW("ChargeTag")
            If IsDBNull(the_from_DATAROWVIEW("ChargeItem")) = False Then
                from_ChargeItem = the_from_DATAROWVIEW("ChargeItem")
            End If

            If IsDBNull(the_from_DATAROWVIEW("ChargeStandard")) = False Then
                from_ChargeStandard = the_from_DATAROWVIEW("ChargeStandard")
            End If
            from_ChargeStandardID = the_from_DATAROWVIEW("ChargeStandardID")
            If IsDBNull(the_from_DATAROWVIEW("ChargeUnitPrice")) = False Then
                from_ChargeUnitPrice = the_from_DATAROWVIEW("ChargeUnitPrice")
            End If
            If IsDBNull(the_from_DATAROWVIEW("ChargeUnit")) = False Then
                from_ChargeUnit = the_from_DATAROWVIEW("ChargeUnit")
            End If
            If IsDBNull(the_from_DATAROWVIEW("IsCalculatedEnvironment")) = False Then
                from_IsCalculatedEnvironment = the_from_DATAROWVIEW("IsCalculatedEnvironment")
            End If
            If IsDBNull(the_from_DATAROWVIEW("ItemEnvironment")) = False Then
                from_ItemEnvironment = the_from_DATAROWVIEW("ItemEnvironment")
            End If
            If IsDBNull(the_from_DATAROWVIEW("IsCalculatedHeight")) = False Then
                from_IsCalculatedHeight = the_from_DATAROWVIEW("IsCalculatedHeight")
            End If
            If IsDBNull(the_from_DATAROWVIEW("TestItemHeight")) = False Then
                from_TestItemHeight = the_from_DATAROWVIEW("TestItemHeight")
            End If
            from_TemplateTag = the_from_DATAROWVIEW("TemplateTag")
            If IsDBNull(the_from_DATAROWVIEW("UploadTag")) = False Then
                from_UploadTag = the_from_DATAROWVIEW("UploadTag")
            End If
            the_from_DATAROWVIEW.EndEdit()

            ' Reads the upper row with the same null rules: a DBNull in a nullable column leaves
            ' its local at "".
            the_to_DATAROWVIEW.BeginEdit()
            to_ItemCategory2 = the_to_DATAROWVIEW("ItemCategory2")
            to_TestItem = the_to_DATAROWVIEW("TestItem")
            to_TestStandard = the_to_DATAROWVIEW("TestStandard")
            to_MeasureValue = the_to_DATAROWVIEW("MeasureValue")

            to_TestItemUnit = the_to_DATAROWVIEW("TestItemUnit")
            to_ChargeTag = the_to_DATAROWVIEW("ChargeTag")
            If IsDBNull(the_to_DATAROWVIEW("ChargeItem")) = False Then
                to_ChargeItem = the_to_DATAROWVIEW("ChargeItem")
            End If

            If IsDBNull(the_to_DATAROWVIEW("ChargeStandard")) = False Then
                to_ChargeStandard = the_to_DATAROWVIEW("ChargeStandard")
            End If
            to_ChargeStandardID = the_to_DATAROWVIEW("ChargeStandardID")
            If IsDBNull(the_to_DATAROWVIEW("ChargeUnitPrice")) = False Then
                to_ChargeUnitPrice = the_to_DATAROWVIEW("ChargeUnitPrice")
            End If
            If IsDBNull(the_to_DATAROWVIEW("ChargeUnit")) = False Then
                to_ChargeUnit = the_to_DATAROWVIEW("ChargeUnit")
            End If
            If IsDBNull(the_to_DATAROWVIEW("IsCalculatedEnvironment")) = False Then
                to_IsCalculatedEnvironment = the_to_DATAROWVIEW("IsCalculatedEnvironment")
            End If
            If IsDBNull(the_to_DATAROWVIEW("ItemEnvironment")) = False Then
                to_ItemEnvironment = the_to_DATAROWVIEW("ItemEnvironment")
            End If
            If IsDBNull(the_to_DATAROWVIEW("IsCalculatedHeight")) = False Then
                to_IsCalculatedHeight = the_to_DATAROWVIEW("IsCalculatedHeight")
            End If
            If IsDBNull(the_to_DATAROWVIEW("TestItemHeight")) = False Then
                to_TestItemHeight = the_to_DATAROWVIEW("TestItemHeight")
            End If
            to_TemplateTag = the_to_DATAROWVIEW("TemplateTag")
            If IsDBNull(the_to_DATAROWVIEW("UploadTag")) = False Then
                to_UploadTag = the_to_DATAROWVIEW("UploadTag")
            End If
            the_to_DATAROWVIEW.EndEdit()

            ' Writes the upper row's values into the selected row and commits them with EndEdit.
            ' Because the locals start as "" rather than Nothing, a column that was DBNull in the
            ' upper row is written as "" here.
            the_from_DATAROWVIEW.BeginEdit()
            the_from_DATAROWVIEW("ItemCategory2") = to_ItemCategory2
            the_from_DATAROWVIEW("TestItem") = to_TestItem
            the_from_DATAROWVIEW("TestStandard") = to_TestStandard
            the_from_DATAROWVIEW("MeasureValue") = to_MeasureValue
            the_from_DATAROWVIEW("TestItemUnit") = to_TestItemUnit
            the_from_DATAROWVIEW("ChargeTag") = to_ChargeTag
            ' The IsNot Nothing guards skip a column only when its local holds Nothing.
            If to_ChargeItem IsNot Nothing Then
                the_from_DATAROWVIEW("ChargeItem") = to_ChargeItem
            End If

            If to_ChargeStandard IsNot Nothing Then
                the_from_DATAROWVIEW("ChargeStandard") = to_ChargeStandard
            End If

            the_from_DATAROWVIEW("ChargeStandardID") = to_ChargeStandardID
            If to_ChargeUnitPrice IsNot Nothing Then
                the_from_DATAROWVIEW("ChargeUnitPrice") = to_ChargeUnitPrice
            End If

            If to_ChargeUnit IsNot Nothing Then
                the_from_DATAROWVIEW("ChargeUnit") = to_ChargeUnit
            End If

            If to_IsCalculatedEnvironment IsNot Nothing Then
                the_from_DATAROWVIEW("IsCalculatedEnvironment") = to_IsCalculatedEnvironment
            End If

            If to_ItemEnvironment IsNot Nothing Then
                the_from_DATAROWVIEW("ItemEnvironment") = to_ItemEnvironment
            End If

            If to_IsCalculatedHeight IsNot Nothing Then
                the_from_DATAROWVIEW("IsCalculatedHeight") = to_IsCalculatedHeight
            End If

            If to_TestItemHeight IsNot Nothing Then
                the_from_DATAROWVIEW("TestItemHeight") = to_TestItemHeight
            End If

            ' UploadTag "" is stored as "0"; for example, a DBNull UploadTag in the upper row
            ' becomes "0" in the selected row.
            the_from_DATAROWVIEW("TemplateTag") = to_TemplateTag
            If to_UploadTag IsNot Nothing Then
                If to_UploadTag = "" Then
                    the_from_DATAROWVIEW("UploadTag") = "0"
                Else
                    the_from_DATAROWVIEW("UploadTag") = to_UploadTag
                End If
            End If


            the_from_DATAROWVIEW.EndEdit()

            ' Second write pass: the selected row's original values go into the upper row, which
            ' completes the swap.
            the_to_DATAROWVIEW.BeginEdit()
            the_to_DATAROWVIEW("ItemCategory2") = from_ItemCategory2
            the_to_DATAROWVIEW("TestItem") = from_TestItem
            the_to_DATAROWVIEW("TestStandard") = from_TestStandard
            the_to_DATAROWVIEW("MeasureValue") = from_MeasureValue
            the_to_DATAROWVIEW("TestItemUnit") = from_TestItemUnit
            the_to_DATAROWVIEW("ChargeTag") = from_ChargeTag


            If from_ChargeItem IsNot Nothing Then
                the_to_DATAROWVIEW("ChargeItem") = from_ChargeItem
            End If

            If from_ChargeStandard IsNot Nothing Then
                the_to_DATAROWVIEW("ChargeStandard") = from_ChargeStandard
            End If

            the_to_DATAROWVIEW("ChargeStandardID") = from_ChargeStandardID
            If from_ChargeUnitPrice IsNot Nothing Then
                the_to_DATAROWVIEW("ChargeUnitPrice") = from_ChargeUnitPrice
            End If

            If from_ChargeUnit IsNot Nothing Then
                the_to_DATAROWVIEW("ChargeUnit") = from_ChargeUnit
            End If

            If from_IsCalculatedEnvironment IsNot Nothing Then
                the_to_DATAROWVIEW("IsCalculatedEnvironment") = from_IsCalculatedEnvironment
            End If

            If from_ItemEnvironment IsNot Nothing Then
                the_to_DATAROWVIEW("ItemEnvironment") = from_ItemEnvironment
            End If

            If from_IsCalculatedHeight IsNot Nothing Then
                the_to_DATAROWVIEW("IsCalculatedHeight") = from_IsCalculatedHeight
            End If

            If from_TestItemHeight IsNot Nothing Then
                the_to_DATAROWVIEW("TestItemHeight") = from_TestItemHeight
            End If

            the_to_DATAROWVIEW("TemplateTag") = from_TemplateTag
            ' UploadTag gets the same empty-to-"0" rule in this direction.
            If from_UploadTag IsNot Nothing Then
                If from_UploadTag = "" Then
                    the_to_DATAROWVIEW("UploadTag") = "0"
                Else
                    the_to_DATAROWVIEW("UploadTag") = from_UploadTag
                End If

            End If


            the_to_DATAROWVIEW.EndEdit()

        Catch ex As Exception
            ' As in moven, errors restore the arrow cursor and show the exception text in a
            ' critical message box.
            Cursor = Cursors.Arrow
            MsgBox("出现错误！" & vbCr & "错误代码：" & ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

End Class
