' Lets the user edit the test item in the selected row of DataGrid_public. The handler copies that
' row's columns into shared TestItem_ values, shows Window_FLDQJC_TestItemDetail modally, and on
' acceptance copies the values into the form's text boxes and back into the same row. Blank
' columns are replaced by per-field defaults before the values are set. The values are set before
' the dialog is created and read again only after ShowDialog returns, so the write-back uses
' whatever they hold at that point. Every TestItem_ value is reset to Nothing before the handler
' returns, whether or not the dialog was accepted.
Imports TXTextControl
Imports TXTextControl.DocumentServer.PDF
Imports System.Drawing.Printing
Imports System.Windows
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports C1.WPF

Partial Public Class Page_Site_Type
    Inherits System.Windows.Window

    ''' <summary>
    ''' Routed event handler. It reads SelectedItem by column name, so the grid's rows must come
    ''' from a table that has every column named below, or the DataRowView indexer throws.
    ''' </summary>
    Private Sub vvpp22(sender As Object, e As RoutedEventArgs)
        Me.DataGrid_public.SelectedIndex = Me.DataGrid_public.SelectedIndex

        Dim productdetail As Window_FLDQJC_TestItemDetail

        ' With no row selected (or an empty grid) there is nothing to edit.
        If Not TypeOf Me.DataGrid_public.SelectedItem Is DataRowView Then Exit Sub
        ' SequenceNumber and ItemCategory2 are copied with no blank check, so a DBNull cell
        ' becomes an empty string through ToString.
        TestItem_SequenceNumber = Me.DataGrid_public.SelectedItem("SequenceNumber").ToString

        ' This compares strings, not numbers. "3" and "12" pass. "", "0" and "-1" fall through to
        ' "0", the last because "-" sorts before "0".
        If Me.DataGrid_public.SelectedItem("TemplateTag").ToString > "0" Then
            TestItem_TemplateTag = Me.DataGrid_public.SelectedItem("TemplateTag").ToString
        Else
            TestItem_TemplateTag = "0"
        End If

        TestItem_ItemCategory2 = Me.DataGrid_public.SelectedItem("ItemCategory2").ToString

        ' Every field below follows the same rule. If the trimmed text is non-empty, the untrimmed
        ' original is kept. A whitespace-only or DBNull cell gets the field's default instead,
        ' here "".
        If Len(Trim(Me.DataGrid_public.SelectedItem("TestItem").ToString)) > 0 Then
            TestItem_TestItem = Me.DataGrid_public.SelectedItem("TestItem").ToString
        Else
            TestItem_TestItem = ""
        End If

        If Len(Trim(Me.DataGrid_public.SelectedItem("TestStandard").ToString)) > 0 Then
            TestItem_TestStandard = Me.DataGrid_public.SelectedItem("TestStandard").ToString
        Else
            TestItem_TestStandard = ""
        End If

        If Len(Trim(Me.DataGrid_public.SelectedItem("MeasureValue").ToString)) > 0 Then
            TestItem_MeasureValue = Me.DataGrid_public.SelectedItem("MeasureValue").ToString
        Else
            TestItem_MeasureValue = ""
        End If

        If Len(Trim(Me.DataGrid_public.SelectedItem("TestItemUnit").ToString)) > 0 Then
            TestItem_TestItemUnit = Me.DataGrid_public.SelectedItem("TestItemUnit").ToString
        Else
            TestItem_TestItemUnit = ""
        End If

        ' ChargeTag, ChargeStandard, ChargeStandardID and the two IsCalculated flags default to 0.
        ' ChargeItem and ChargeUnit default to the placeholder "--".
        If Len(Trim(Me.DataGrid_public.SelectedItem("ChargeTag").ToString)) > 0 Then
            TestItem_ChargeTag = Me.DataGrid_public.SelectedItem("ChargeTag").ToString
        Else
            TestItem_ChargeTag = 0
        End If

        If Len(Trim(Me.DataGrid_public.SelectedItem("ChargeItem").ToString)) > 0 Then
            TestItem_ChargeItem = Me.DataGrid_public.SelectedItem("ChargeItem").ToString
        Else
            TestItem_ChargeItem = "--"
        End If

        If Len(Trim(Me.DataGrid_public.SelectedItem("ChargeStandard").ToString)) > 0 Then
            TestItem_ChargeStandard = Me.DataGrid_public.SelectedItem("ChargeStandard").ToString
        Else
            TestItem_ChargeStandard = 0
        End If

        If Len(Trim(Me.DataGrid_public.SelectedItem("ChargeStandardID").ToString)) > 0 Then
            TestItem_ChargeStandardID = Me.DataGrid_public.SelectedItem("ChargeStandardID").ToString
        Else
            TestItem_ChargeStandardID = 0
        End If

        If Len(Trim(Me.DataGrid_public.SelectedItem("ChargeUnit").ToString)) > 0 Then
            TestItem_ChargeUnit = Me.DataGrid_public.SelectedItem("ChargeUnit").ToString
        Else
            TestItem_ChargeUnit = "--"
        End If

        If Len(Trim(Me.DataGrid_public.SelectedItem("IsCalculatedEnvironment").ToString)) > 0 Then
            TestItem_IsCalculatedEnvironment = Me.DataGrid_public.SelectedItem("IsCalculatedEnvironment").ToString
        Else
            TestItem_IsCalculatedEnvironment = 0
        End If

        ' ItemEnvironment and the height default to 1 rather than 0, so a blank cell gives the
        ' value 1 instead of zero.
        If Len(Trim(Me.DataGrid_public.SelectedItem("ItemEnvironment").ToString)) > 0 Then
            TestItem_ItemEnvironment = Me.DataGrid_public.SelectedItem("ItemEnvironment").ToString
        Else
            TestItem_ItemEnvironment = 1
        End If

        If Len(Trim(Me.DataGrid_public.SelectedItem("IsCalculatedHeight").ToString)) > 0 Then
            TestItem_IsCalculatedHeight = Me.DataGrid_public.SelectedItem("IsCalculatedHeight").ToString
        Else
            TestItem_IsCalculatedHeight = 0
        End If

        ' The TestItemHeight column is held in TestItem_ChargeHight, and on acceptance it is
        ' written back to the same column.
        If Len(Trim(Me.DataGrid_public.SelectedItem("TestItemHeight").ToString)) > 0 Then
            TestItem_ChargeHight = Me.DataGrid_public.SelectedItem("TestItemHeight").ToString
        Else
            TestItem_ChargeHight = 1
        End If

        ' There is no Else branch, so a blank SiteYearID leaves Me.SiteYearID as it was before.
        ' The text is parsed by the type converter for ConvertGuid's runtime type, and ConvertFrom
        ' throws if that converter rejects the text.
        If Len(Trim(Me.DataGrid_public.SelectedItem("SiteYearID").ToString)) > 0 Then
            Me.SiteYearID = System.ComponentModel.TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(Me.DataGrid_public.SelectedItem("SiteYearID").ToString)
        End If

        If Len(Trim(Me.DataGrid_public.SelectedItem("ChargeUnitPrice").ToString)) > 0 Then
            TestItem_ChargeUnitPrice = Me.DataGrid_public.SelectedItem("ChargeUnitPrice").ToString
        Else
            TestItem_ChargeUnitPrice = 0
        End If

        ' The dialog is built only after all TestItem_ values are set for this row.
        productdetail = New Window_FLDQJC_TestItemDetail()
        productdetail.ShowDialog()

        ' DialogResult is a nullable Boolean. A dialog closed without setting it leaves Nothing,
        ' which this test treats as not True, so that case takes the Else path just like a cancel.
        If productdetail.DialogResult = True Then

            ' The numeric defaults set above, such as 0 and 1, reach the text boxes through
            ' implicit conversion to text.
            Me.TextBox_ItemId_M.Text = TestItem_SequenceNumber
            Me.TextBox_ItemCategory2_M.Text = TestItem_ItemCategory2

            Me.TextBox_TestItem_M.Text = TestItem_TestItem
            Me.TextBox_TestStandard_M.Text = TestItem_TestStandard
            Me.TextBox_MeasureValue_M.Text = TestItem_MeasureValue
            Me.TextBox_TestItemUnit_M.Text = TestItem_TestItemUnit

            Me.TextBox_ChargeTag.Text = TestItem_ChargeTag
            Me.TextBox_ChargeItem.Text = TestItem_ChargeItem
            Me.TextBox_ChargeUnit.Text = TestItem_ChargeUnit
            Me.TextBox_IsCalculatedHeight.Text = TestItem_IsCalculatedHeight
            Me.TextBox_TestItemHight.Text = TestItem_ChargeHight
            Me.TextBox_IsCalculatedEnvironment.Text = TestItem_IsCalculatedEnvironment
            Me.TextBox_ItemEnvironment.Text = TestItem_ItemEnvironment

            Me.TextBox_ChargeStandard.Text = TestItem_ChargeStandard
            Me.TextBox_ChargeStandardID.Text = TestItem_ChargeStandardID
            Me.TextBox_ChargeUnitPrice.Text = TestItem_ChargeUnitPrice

            ' Writing through the DataRowView indexer changes the in-memory row behind the
            ' selected item. TemplateTag and SiteYearID are not written back. This handler does
            ' not save anything to a database.
            Me.DataGrid_public.SelectedItem("SequenceNumber") = TestItem_SequenceNumber
            Me.DataGrid_public.SelectedItem("ItemCategory2") = TestItem_ItemCategory2

            Me.DataGrid_public.SelectedItem("TestItem") = TestItem_TestItem
            Me.DataGrid_public.SelectedItem("TestStandard") = TestItem_TestStandard
            Me.DataGrid_public.SelectedItem("MeasureValue") = TestItem_MeasureValue
            Me.DataGrid_public.SelectedItem("TestItemUnit") = TestItem_TestItemUnit

            Me.DataGrid_public.SelectedItem("ChargeTag") = TestItem_ChargeTag
            Me.DataGrid_public.SelectedItem("ChargeItem") = TestItem_ChargeItem
            Me.DataGrid_public.SelectedItem("ChargeUnit") = TestItem_ChargeUnit
            Me.DataGrid_public.SelectedItem("IsCalculatedHeight") = TestItem_IsCalculatedHeight

            Me.DataGrid_public.SelectedItem("TestItemHeight") = TestItem_ChargeHight
            Me.DataGrid_public.SelectedItem("IsCalculatedEnvironment") = TestItem_IsCalculatedEnvironment
            Me.DataGrid_public.SelectedItem("ItemEnvironment") = TestItem_ItemEnvironment

            Me.DataGrid_public.SelectedItem("ChargeStandard") = TestItem_ChargeStandard
            Me.DataGrid_public.SelectedItem("ChargeStandardID") = TestItem_ChargeStandardID
            Me.DataGrid_public.SelectedItem("ChargeUnitPrice") = TestItem_ChargeUnitPrice
        Else
            ' The rejected path clears the values. TestItem_ProtectionGrade is cleared as well,
            ' even though this handler never sets it.
            TestItem_TemplateTag = Nothing
            TestItem_ProtectionGrade = Nothing
            TestItem_SequenceNumber = Nothing
            TestItem_ItemCategory2 = Nothing
            TestItem_TestItem = Nothing
            TestItem_TestStandard = Nothing
            TestItem_MeasureValue = Nothing
            TestItem_TestItemUnit = Nothing

            TestItem_ChargeTag = Nothing
            TestItem_ChargeItem = Nothing
            TestItem_ChargeUnit = Nothing

            TestItem_IsCalculatedHeight = Nothing
            TestItem_ChargeHight = Nothing
            TestItem_IsCalculatedEnvironment = Nothing
            TestItem_ItemEnvironment = Nothing

            TestItem_ChargeStandard = Nothing
            TestItem_ChargeStandardID = Nothing
            TestItem_ChargeUnitPrice = Nothing
        End If

        ' This reset runs on both paths, so no row's values carry into the next call or into any
        ' other code that reads these TestItem_ values.
        TestItem_TemplateTag = Nothing
        TestItem_ProtectionGrade = Nothing
        TestItem_SequenceNumber = Nothing
        TestItem_ItemCategory2 = Nothing
        TestItem_TestItem = Nothing
        TestItem_TestStandard = Nothing
        TestItem_MeasureValue = Nothing
        TestItem_TestItemUnit = Nothing

        TestItem_ChargeTag = Nothing
        TestItem_ChargeItem = Nothing
        TestItem_ChargeUnit = Nothing

        TestItem_IsCalculatedHeight = Nothing
        TestItem_ChargeHight = Nothing
        TestItem_IsCalculatedEnvironment = Nothing
        TestItem_ItemEnvironment = Nothing

        TestItem_ChargeStandard = Nothing
        TestItem_ChargeStandardID = Nothing
        TestItem_ChargeUnitPrice = Nothing
    End Sub
End Class
