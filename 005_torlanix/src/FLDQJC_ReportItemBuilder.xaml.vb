' Moves test items up or down in the page's test-item grid by swapping the contents of two
' neighbouring rows. Each routine reads the selected row's SequenceNumber and treats it as a
' 1-based position. From it, the routine finds the selected row and its neighbour, above for moveu
' and below for moved. It copies every swapped column of both rows into locals, then writes each
' row's saved values into the other. SequenceNumber is not among the swapped columns, so numbering
' stays with the position while the item content moves. Any exception is shown in a message box
' and does not propagate.
Imports System.Data.SqlClient
Imports System.Windows.Media.Animation
Imports C1.WPF.DataGrid
Imports System.Data
Imports System
Imports System.Windows.Ink
Imports System.Math
Imports System.Printing
Imports System.Windows.Threading
Imports System.Windows.Input
Imports System.Data.OleDb
Imports Microsoft.Win32

Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page

    Private TestItem As String

    ''' <summary>
    ''' Swaps the selected row with the row directly above it. For example, with SequenceNumber 5
    ''' selected, row0 is grid item 4 and row1 is grid item 3. After the call, item 4 holds what
    ''' item 3 held, and the reverse. The result is correct only while SequenceNumber matches the
    ''' row's 1-based position in the grid's current item order.
    ''' </summary>
    Private Sub moveu()
        Try
            ' Holders for row0's values. Each starts as "", so an optional column skipped because
            ' it is DBNull leaves "" here. The IsNot Nothing tests below therefore pass for every
            ' holder, and a DBNull source reaches the other row as "". The exceptions are
            ' ChargeStandardID, which becomes DBNull, and UploadTag, which becomes "0".
            Dim temprowsource0 As String = ""
            Dim temprowstandard0 As String = ""
            Dim temprowtest0 As String = ""
            Dim temprowunit0 As String = ""
            Dim temprowvalue0 As String = ""
            Dim temprowchargetag0 As String = ""
            Dim Row0_ChargeItem As String = ""
            Dim Row0_ChargeStandard As String = ""
            Dim Row0_ChargeStandardID As String = ""
            Dim Row0_ChargeUnitPrice As String = ""
            Dim Row0_ChargeUnit As String = ""
            Dim Row0_IsCalculatedEnvironment As String = ""
            Dim Row0_ItemEnvironment As String = ""
            Dim Row0_IsCalculatedHeight As String = ""
            Dim Row0_TestItemHeight As String = ""
            Dim Row0_TemplateTag As String = ""
            Dim Row0_UploadTag As String = ""

            ' Holders for row1's values, with the same "" starting value and the same DBNull
            ' outcome as row0's holders.
            Dim temprowsource1 As String = ""
            Dim temprowstandard1 As String = ""
            Dim temprowtest1 As String = ""
            Dim temprowunit1 As String = ""
            Dim temprowvalue1 As String = ""
            Dim temprowchargetag1 As String = ""
            Dim Row1_ChargeItem As String = ""
            Dim Row1_ChargeStandard As String = ""
            Dim Row1_ChargeStandardID As String = ""
            Dim Row1_ChargeUnitPrice As String = ""
            Dim Row1_ChargeUnit As String = ""
            Dim Row1_IsCalculatedEnvironment As String = ""
            Dim Row1_ItemEnvironment As String = ""
            Dim Row1_IsCalculatedHeight As String = ""
            Dim Row1_TestItemHeight As String = ""
            Dim Row1_TemplateTag As String = ""
            Dim Row1_UploadTag As String = ""

            Dim row0 As System.Data.DataRowView = Nothing
            Dim row1 As System.Data.DataRowView = Nothing
            ' The selected item is read late-bound and parsed as an integer. A missing selection
            ' or a non-numeric SequenceNumber throws here, before any row is touched, and ends in
            ' the Catch.
            Dim ItemIndex As Integer = Integer.Parse(FLDQJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString)
            ' ItemIndex - 1 converts the 1-based sequence into the selected row's 0-based grid
            ' index, and ItemIndex - 2 is the row above it. With the first row selected
            ' (SequenceNumber 1), the second index works out to -1.
            row0 = CType(FLDQJC_TestItemDataGrid.Items.Item(ItemIndex - 1), System.Data.DataRowView)
            row1 = CType(FLDQJC_TestItemDataGrid.Items.Item(ItemIndex - 2), System.Data.DataRowView)
            ' All values of both rows are read before any write. This order matters because row0
            ' is overwritten first, and row1 still needs row0's original values. The six columns
            ' read without an IsDBNull test, and TemplateTag as well, must hold non-null values.
            ' Converting DBNull to String throws, and the Catch then reports it while both rows
            ' are still unchanged.
            row0.BeginEdit()
            temprowsource0 = row0("ItemCategory2")
            temprowtest0 = row0("TestItem")
            temprowstandard0 = row0("TestStandard")
            temprowvalue0 = row0("MeasureValue")
            temprowunit0 = row0("TestItemUnit")
            temprowchargetag0 = row0("ChargeTag")
            ' Optional columns are read only when they are not DBNull. Otherwise the holder keeps
            ' its "" starting value.
            If IsDBNull(row0("ChargeItem")) = False Then Row0_ChargeItem = row0("ChargeItem")
            If IsDBNull(row0("ChargeStandard")) = False Then Row0_ChargeStandard = row0("ChargeStandard")
            If IsDBNull(row0("ChargeStandardID")) = False Then Row0_ChargeStandardID = row0("ChargeStandardID")
            If IsDBNull(row0("ChargeUnitPrice")) = False Then Row0_ChargeUnitPrice = row0("ChargeUnitPrice")
            If IsDBNull(row0("ChargeUnit")) = False Then Row0_ChargeUnit = row0("ChargeUnit")
            If IsDBNull(row0("IsCalculatedEnvironment")) = False Then Row0_IsCalculatedEnvironment = row0("IsCalculatedEnvironment")
            If IsDBNull(row0("ItemEnvironment")) = False Then Row0_ItemEnvironment = row0("ItemEnvironment")
            If IsDBNull(row0("IsCalculatedHeight")) = False Then Row0_IsCalculatedHeight = row0("IsCalculatedHeight")
            If IsDBNull(row0("TestItemHeight")) = False Then Row0_TestItemHeight = row0("TestItemHeight")
            ' TemplateTag has no DBNull test, unlike the optional columns around it.
            Row0_TemplateTag = row0("TemplateTag")
            If IsDBNull(row0("UploadTag")) = False Then Row0_UploadTag = row0("UploadTag")
            row0.EndEdit()

            ' Reads row1 the same way as row0, with the same required and optional columns.
            row1.BeginEdit()
            temprowsource1 = row1("ItemCategory2")
            temprowtest1 = row1("TestItem")
            temprowstandard1 = row1("TestStandard")
            temprowvalue1 = row1("MeasureValue")
            temprowunit1 = row1("TestItemUnit")
            temprowchargetag1 = row1("ChargeTag")
            If IsDBNull(row1("ChargeItem")) = False Then Row1_ChargeItem = row1("ChargeItem")
            If IsDBNull(row1("ChargeStandard")) = False Then Row1_ChargeStandard = row1("ChargeStandard")
            If IsDBNull(row1("ChargeStandardID")) = False Then Row1_ChargeStandardID = row1("ChargeStandardID")
            If IsDBNull(row1("ChargeUnitPrice")) = False Then Row1_ChargeUnitPrice = row1("ChargeUnitPrice")
            If IsDBNull(row1("ChargeUnit")) = False Then Row1_ChargeUnit = row1("ChargeUnit")
            If IsDBNull(row1("IsCalculatedEnvironment")) = False Then Row1_IsCalculatedEnvironment = row1("IsCalculatedEnvironment")
            If IsDBNull(row1("ItemEnvironment")) = False Then Row1_ItemEnvironment = row1("ItemEnvironment")
            If IsDBNull(row1("IsCalculatedHeight")) = False Then Row1_IsCalculatedHeight = row1("IsCalculatedHeight")
            If IsDBNull(row1("TestItemHeight")) = False Then Row1_TestItemHeight = row1("TestItemHeight")
            Row1_TemplateTag = row1("TemplateTag")
            If IsDBNull(row1("UploadTag")) = False Then Row1_UploadTag = row1("UploadTag")
            row1.EndEdit()

            ' Write phase: row0 receives row1's saved values. EndEdit commits them before row1 is
            ' touched. If a later write to row1 throws, row0 already holds row1's values while
            ' row1 is unchanged or only partly rewritten.
            row0.BeginEdit()
            row0("ItemCategory2") = temprowsource1
            row0("TestItem") = temprowtest1
            row0("TestStandard") = temprowstandard1
            row0("MeasureValue") = temprowvalue1
            row0("TestItemUnit") = temprowunit1
            row0("ChargeTag") = temprowchargetag1
            ' Because the holders are never Nothing, each optional column is always written. A
            ' DBNull in row1 therefore arrives in row0 as "".
            If Row1_ChargeItem IsNot Nothing Then row0("ChargeItem") = Row1_ChargeItem
            If Row1_ChargeStandard IsNot Nothing Then row0("ChargeStandard") = Row1_ChargeStandard
            ' An empty ChargeStandardID is written as DBNull. For example, if row0 has "12" and
            ' row1 has DBNull, row0 receives DBNull and row1 receives "12".
            If Row1_ChargeStandardID IsNot Nothing Then row0("ChargeStandardID") = If(Row1_ChargeStandardID = "", CObj(DBNull.Value), Row1_ChargeStandardID)
            If Row1_ChargeUnitPrice IsNot Nothing Then row0("ChargeUnitPrice") = Row1_ChargeUnitPrice
            If Row1_ChargeUnit IsNot Nothing Then row0("ChargeUnit") = Row1_ChargeUnit
            If Row1_IsCalculatedEnvironment IsNot Nothing Then row0("IsCalculatedEnvironment") = Row1_IsCalculatedEnvironment
            If Row1_ItemEnvironment IsNot Nothing Then row0("ItemEnvironment") = Row1_ItemEnvironment
            If Row1_IsCalculatedHeight IsNot Nothing Then row0("IsCalculatedHeight") = Row1_IsCalculatedHeight
            If Row1_TestItemHeight IsNot Nothing Then row0("TestItemHeight") = Row1_TestItemHeight
            ' TemplateTag is copied without a condition, so it always swaps, including when it is
            ' an empty string.
            row0("TemplateTag") = Row1_TemplateTag
            ' An UploadTag that was DBNull or empty in row1 arrives in row0 as "0", not as "". For
            ' example, if row1 holds DBNull and row0 holds "2", row0 ends with "0" and row1 with
            ' "2".
            If Row1_UploadTag IsNot Nothing Then
                If Row1_UploadTag = "" Then
                    row0("UploadTag") = "0"
                Else
                    row0("UploadTag") = Row1_UploadTag
                End If
            End If
            row0.EndEdit()

            ' row1 receives row0's saved values under the same rules, which completes the swap. A
            ' DBNull ChargeStandardID in row0 reaches row1 as DBNull, and a DBNull UploadTag
            ' reaches it as "0".
            row1.BeginEdit()
            row1("ItemCategory2") = temprowsource0
            row1("TestItem") = temprowtest0
            row1("TestStandard") = temprowstandard0
            row1("MeasureValue") = temprowvalue0
            row1("TestItemUnit") = temprowunit0
            row1("ChargeTag") = temprowchargetag0
            If Row0_ChargeItem IsNot Nothing Then row1("ChargeItem") = Row0_ChargeItem
            If Row0_ChargeStandard IsNot Nothing Then row1("ChargeStandard") = Row0_ChargeStandard
            If Row0_ChargeStandardID IsNot Nothing Then row1("ChargeStandardID") = If(Row0_ChargeStandardID = "", CObj(DBNull.Value), Row0_ChargeStandardID)
            If Row0_ChargeUnitPrice IsNot Nothing Then row1("ChargeUnitPrice") = Row0_ChargeUnitPrice
            If Row0_ChargeUnit IsNot Nothing Then row1("ChargeUnit") = Row0_ChargeUnit
            If Row0_IsCalculatedEnvironment IsNot Nothing Then row1("IsCalculatedEnvironment") = Row0_IsCalculatedEnvironment
            If Row0_ItemEnvironment IsNot Nothing Then row1("ItemEnvironment") = Row0_ItemEnvironment
            If Row0_IsCalculatedHeight IsNot Nothing Then row1("IsCalculatedHeight") = Row0_IsCalculatedHeight
            If Row0_TestItemHeight IsNot Nothing Then row1("TestItemHeight") = Row0_TestItemHeight
            row1("TemplateTag") = Row0_TemplateTag
            ' Same UploadTag mapping as for row0: an empty or DBNull value from row0 is stored in
            ' row1 as "0".
            If Row0_UploadTag IsNot Nothing Then
                If Row0_UploadTag = "" Then
                    row1("UploadTag") = "0"
                Else
                    row1("UploadTag") = Row0_UploadTag
                End If
            End If
            row1.EndEdit()
        Catch ex As Exception
            ' Every failure ends here, whether from the parse, a cast, a DBNull conversion or a
            ' column write. The page cursor is reset to the arrow, and the message appears in a
            ' critical box titled with SoftWare_Name. Rows already committed by EndEdit keep their
            ' new values.
            Me.Cursor = Cursors.Arrow
            MsgBox("出现错误！" & vbCr & "错误代码：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Swaps the selected row with the row directly below it, using the same read-then-write steps
    ''' as moveu. With SequenceNumber 5 selected, row0 is grid item 4 and row1 is grid item 5. With
    ''' the last row selected, the index for row1 equals the item count and lies past the end.
    ''' </summary>
    Private Sub moved()
        Try
            ' Holders for row0, starting as "" so that DBNull optional columns carry over as "",
            ' exactly as in moveu.
            Dim temprowsource0 As String = ""
            Dim temprowstandard0 As String = ""
            Dim temprowtest0 As String = ""
            Dim temprowunit0 As String = ""
            Dim temprowvalue0 As String = ""
            Dim temprowchargetag0 As String = ""
            Dim Row0_ChargeItem As String = ""
            Dim Row0_ChargeStandard As String = ""
            Dim Row0_ChargeStandardID As String = ""
            Dim Row0_ChargeUnitPrice As String = ""
            Dim Row0_ChargeUnit As String = ""
            Dim Row0_IsCalculatedEnvironment As String = ""
            Dim Row0_ItemEnvironment As String = ""
            Dim Row0_IsCalculatedHeight As String = ""
            Dim Row0_TestItemHeight As String = ""
            Dim Row0_TemplateTag As String = ""
            Dim Row0_UploadTag As String = ""

            ' Holders for row1, with the same starting value and DBNull outcome.
            Dim temprowsource1 As String = ""
            Dim temprowstandard1 As String = ""
            Dim temprowtest1 As String = ""
            Dim temprowunit1 As String = ""
            Dim temprowvalue1 As String = ""
            Dim temprowchargetag1 As String = ""
            Dim Row1_ChargeItem As String = ""
            Dim Row1_ChargeStandard As String = ""
            Dim Row1_ChargeStandardID As String = ""
            Dim Row1_ChargeUnitPrice As String = ""
            Dim Row1_ChargeUnit As String = ""
            Dim Row1_IsCalculatedEnvironment As String = ""
            Dim Row1_ItemEnvironment As String = ""
            Dim Row1_IsCalculatedHeight As String = ""
            Dim Row1_TestItemHeight As String = ""
            Dim Row1_TemplateTag As String = ""
            Dim Row1_UploadTag As String = ""

            Dim row0 As System.Data.DataRowView = Nothing
            Dim row1 As System.Data.DataRowView = Nothing
            ' Parsed as in moveu. An empty selection or a non-numeric SequenceNumber throws before
            ' any row is read.
            Dim ItemIndex As Integer = Integer.Parse(FLDQJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString)
            row0 = CType(FLDQJC_TestItemDataGrid.Items.Item(ItemIndex - 1), System.Data.DataRowView)
            ' Because the sequence is 1-based, ItemIndex itself, with no subtraction, is the
            ' 0-based index of the row after the selected one.
            row1 = CType(FLDQJC_TestItemDataGrid.Items.Item(ItemIndex), System.Data.DataRowView)

            ' The read phase again finishes for both rows before any write, so each row's original
            ' values survive until they are written into the other. A DBNull in any unguarded
            ' column throws here, while nothing has changed yet.
            row0.BeginEdit()
            temprowsource0 = row0("ItemCategory2")
            temprowtest0 = row0("TestItem")
            temprowstandard0 = row0("TestStandard")
            temprowvalue0 = row0("MeasureValue")
            temprowunit0 = row0("TestItemUnit")
            temprowchargetag0 = row0("ChargeTag")
            If IsDBNull(row0("ChargeItem")) = False Then Row0_ChargeItem = row0("ChargeItem")
            If IsDBNull(row0("ChargeStandard")) = False Then Row0_ChargeStandard = row0("ChargeStandard")
            If IsDBNull(row0("ChargeStandardID")) = False Then Row0_ChargeStandardID = row0("ChargeStandardID")
            If IsDBNull(row0("ChargeUnitPrice")) = False Then Row0_ChargeUnitPrice = row0("ChargeUnitPrice")
            If IsDBNull(row0("ChargeUnit")) = False Then Row0_ChargeUnit = row0("ChargeUnit")
            If IsDBNull(row0("IsCalculatedEnvironment")) = False Then Row0_IsCalculatedEnvironment = row0("IsCalculatedEnvironment")
            If IsDBNull(row0("ItemEnvironment")) = False Then Row0_ItemEnvironment = row0("ItemEnvironment")
            If IsDBNull(row0("IsCalculatedHeight")) = False Then Row0_IsCalculatedHeight = row0("IsCalculatedHeight")
            If IsDBNull(row0("TestItemHeight")) = False Then Row0_TestItemHeight = row0("TestItemHeight")
            Row0_TemplateTag = row0("TemplateTag")
            If IsDBNull(row0("UploadTag")) = False Then Row0_UploadTag = row0("UploadTag")
            row0.EndEdit()

            ' Reads row1 with the same required and optional columns as row0.
            row1.BeginEdit()
            temprowsource1 = row1("ItemCategory2")
            temprowtest1 = row1("TestItem")
            temprowstandard1 = row1("TestStandard")
            temprowvalue1 = row1("MeasureValue")
            temprowunit1 = row1("TestItemUnit")
            temprowchargetag1 = row1("ChargeTag")
            If IsDBNull(row1("ChargeItem")) = False Then Row1_ChargeItem = row1("ChargeItem")
            If IsDBNull(row1("ChargeStandard")) = False Then Row1_ChargeStandard = row1("ChargeStandard")
            If IsDBNull(row1("ChargeStandardID")) = False Then Row1_ChargeStandardID = row1("ChargeStandardID")
            If IsDBNull(row1("ChargeUnitPrice")) = False Then Row1_ChargeUnitPrice = row1("ChargeUnitPrice")
            If IsDBNull(row1("ChargeUnit")) = False Then Row1_ChargeUnit = row1("ChargeUnit")
            If IsDBNull(row1("IsCalculatedEnvironment")) = False Then Row1_IsCalculatedEnvironment = row1("IsCalculatedEnvironment")
            If IsDBNull(row1("ItemEnvironment")) = False Then Row1_ItemEnvironment = row1("ItemEnvironment")
            If IsDBNull(row1("IsCalculatedHeight")) = False Then Row1_IsCalculatedHeight = row1("IsCalculatedHeight")
            If IsDBNull(row1("TestItemHeight")) = False Then Row1_TestItemHeight = row1("TestItemHeight")
            Row1_TemplateTag = row1("TemplateTag")
            If IsDBNull(row1("UploadTag")) = False Then Row1_UploadTag = row1("UploadTag")
            row1.EndEdit()

            ' row0 takes row1's values and is committed by EndEdit before row1 is written. A
            ' failure during row1's writes therefore leaves row0 already changed.
            row0.BeginEdit()
            row0("ItemCategory2") = temprowsource1
            row0("TestItem") = temprowtest1
            row0("TestStandard") = temprowstandard1
            row0("MeasureValue") = temprowvalue1
            row0("TestItemUnit") = temprowunit1
            row0("ChargeTag") = temprowchargetag1
            If Row1_ChargeItem IsNot Nothing Then row0("ChargeItem") = Row1_ChargeItem
            ' As in moveu, an empty ChargeStandard is written as "" and an empty ChargeStandardID
            ' as DBNull.
            If Row1_ChargeStandard IsNot Nothing Then row0("ChargeStandard") = Row1_ChargeStandard
            If Row1_ChargeStandardID IsNot Nothing Then row0("ChargeStandardID") = If(Row1_ChargeStandardID = "", CObj(DBNull.Value), Row1_ChargeStandardID)
            If Row1_ChargeUnitPrice IsNot Nothing Then row0("ChargeUnitPrice") = Row1_ChargeUnitPrice
            If Row1_ChargeUnit IsNot Nothing Then row0("ChargeUnit") = Row1_ChargeUnit
            If Row1_IsCalculatedEnvironment IsNot Nothing Then row0("IsCalculatedEnvironment") = Row1_IsCalculatedEnvironment
            If Row1_ItemEnvironment IsNot Nothing Then row0("ItemEnvironment") = Row1_ItemEnvironment
            If Row1_IsCalculatedHeight IsNot Nothing Then row0("IsCalculatedHeight") = Row1_IsCalculatedHeight
            If Row1_TestItemHeight IsNot Nothing Then row0("TestItemHeight") = Row1_TestItemHeight
            row0("TemplateTag") = Row1_TemplateTag
            ' An empty or DBNull UploadTag from row1 is stored in row0 as "0".
            If Row1_UploadTag IsNot Nothing Then
                If Row1_UploadTag = "" Then
                    row0("UploadTag") = "0"
                Else
                    row0("UploadTag") = Row1_UploadTag
                End If
            End If
            row0.EndEdit()

            ' row1 takes row0's saved values, which completes the downward move. The selected
            ' position now holds the next row's item, and the next position holds the selected
            ' item.
            row1.BeginEdit()
            row1("ItemCategory2") = temprowsource0
            row1("TestItem") = temprowtest0
            row1("TestStandard") = temprowstandard0
            row1("MeasureValue") = temprowvalue0
            row1("TestItemUnit") = temprowunit0
            row1("ChargeTag") = temprowchargetag0
            If Row0_ChargeItem IsNot Nothing Then row1("ChargeItem") = Row0_ChargeItem
            If Row0_ChargeStandard IsNot Nothing Then row1("ChargeStandard") = Row0_ChargeStandard
            If Row0_ChargeStandardID IsNot Nothing Then row1("ChargeStandardID") = If(Row0_ChargeStandardID = "", CObj(DBNull.Value), Row0_ChargeStandardID)
            If Row0_ChargeUnitPrice IsNot Nothing Then row1("ChargeUnitPrice") = Row0_ChargeUnitPrice
            If Row0_ChargeUnit IsNot Nothing Then row1("ChargeUnit") = Row0_ChargeUnit
            If Row0_IsCalculatedEnvironment IsNot Nothing Then row1("IsCalculatedEnvironment") = Row0_IsCalculatedEnvironment
            If Row0_ItemEnvironment IsNot Nothing Then row1("ItemEnvironment") = Row0_ItemEnvironment
            If Row0_IsCalculatedHeight IsNot Nothing Then row1("IsCalculatedHeight") = Row0_IsCalculatedHeight
            If Row0_TestItemHeight IsNot Nothing Then row1("TestItemHeight") = Row0_TestItemHeight
            row1("TemplateTag") = Row0_TemplateTag
            ' Same UploadTag mapping in the other direction: an empty or DBNull value from row0
            ' becomes "0" in row1.
            If Row0_UploadTag IsNot Nothing Then
                If Row0_UploadTag = "" Then
                    row1("UploadTag") = "0"
                Else
                    row1("UploadTag") = Row0_UploadTag
                End If
            End If
            row1.EndEdit()
        Catch ex As Exception
            ' Handles failures as moveu does: the cursor is reset to the arrow and a critical
            ' message box shows the exception text. Committed rows are not restored.
            Me.Cursor = Cursors.Arrow
            MsgBox("出现错误！" & vbCr & "错误代码：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
End Class
