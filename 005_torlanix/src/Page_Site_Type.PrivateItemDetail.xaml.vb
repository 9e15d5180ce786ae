' Lets the user edit the selected row of the private item grid in a modal detail dialog. The
' handler copies the row's columns into shared TestItem_* fields, with a default for each blank
' value, and opens Window_FLDQJC_TestItemDetail. Those fields are the only values passed to the
' dialog and read back from it here. If the dialog returns True, the handler copies the fields
' into the edit text boxes and back into the grid row. On every outcome the fields are then
' cleared, so the next edit starts empty.
Imports System.ComponentModel
Imports System.Data.SqlClient

Partial Public Class Page_Site_Type
    Inherits System.Windows.Window

    ''' <summary>
    ''' Routed event handler. It acts only on a selected DataRowView, so an empty grid or no
    ''' selection leaves the shared fields untouched.
    ''' </summary>
    Private Sub vvpp(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)


        DataGrid_private.SelectedIndex = DataGrid_private.SelectedIndex
        ' With no row selected (or an empty grid) there is nothing to edit.
        If Not TypeOf DataGrid_private.SelectedItem Is DataRowView Then Exit Sub
        ' The local is used only for SequenceNumber; every later column is read through
        ' DataGrid_private.SelectedItem, which is the same row.
        Dim selectedItem = DataGrid_private.SelectedItem

        TestItem_SequenceNumber = selectedItem("SequenceNumber").ToString()

        ' The comparison is between strings, character by character, not numbers. "1" or "3" is
        ' kept, but "", "0" and "-2" all become "0" because '-' sorts below '0'.
        If DataGrid_private.SelectedItem("TemplateTag").ToString() > "0" Then
            TestItem_TemplateTag = DataGrid_private.SelectedItem("TemplateTag").ToString()
        Else
            TestItem_TemplateTag = "0"
        End If
        TestItem_ItemCategory2 = DataGrid_private.SelectedItem("ItemCategory2").ToString()
        ' Each block below follows one pattern. A DBNull column gives "" from ToString, so after
        ' Trim any null or whitespace-only value takes a fixed default instead of the raw text.
        If Len(Trim(DataGrid_private.SelectedItem("TestItem").ToString())) > 0 Then
            TestItem_TestItem = DataGrid_private.SelectedItem("TestItem").ToString()
        Else
            TestItem_TestItem = ""
        End If
        If Len(Trim(DataGrid_private.SelectedItem("TestStandard").ToString())) > 0 Then
            TestItem_TestStandard = DataGrid_private.SelectedItem("TestStandard").ToString()
        Else
            TestItem_TestStandard = ""
        End If
        If Len(Trim(DataGrid_private.SelectedItem("MeasureValue").ToString())) > 0 Then
            TestItem_MeasureValue = DataGrid_private.SelectedItem("MeasureValue").ToString()
        Else
            TestItem_MeasureValue = ""
        End If
        If Len(Trim(DataGrid_private.SelectedItem("TestItemUnit").ToString())) > 0 Then
            TestItem_TestItemUnit = DataGrid_private.SelectedItem("TestItemUnit").ToString()
        Else
            TestItem_TestItemUnit = ""
        End If

        ' The defaults are 0 for ChargeTag, ChargeStandard, ChargeStandardID,
        ' IsCalculatedEnvironment, IsCalculatedHeight and ChargeUnitPrice, "--" for ChargeItem and
        ' ChargeUnit, and 1 for ItemEnvironment and TestItemHeight.
        If Len(Trim(DataGrid_private.SelectedItem("ChargeTag").ToString())) > 0 Then
            TestItem_ChargeTag = DataGrid_private.SelectedItem("ChargeTag").ToString()
        Else
            TestItem_ChargeTag = 0
        End If
        If Len(Trim(DataGrid_private.SelectedItem("ChargeItem").ToString())) > 0 Then
            TestItem_ChargeItem = DataGrid_private.SelectedItem("ChargeItem").ToString()
        Else
            TestItem_ChargeItem = "--"
        End If
        If Len(Trim(DataGrid_private.SelectedItem("ChargeStandard").ToString())) > 0 Then
            TestItem_ChargeStandard = DataGrid_private.SelectedItem("ChargeStandard").ToString()
        Else
            TestItem_ChargeStandard = 0
        End If
        If Len(Trim(DataGrid_private.SelectedItem("ChargeStandardID").ToString())) > 0 Then
            TestItem_ChargeStandardID = DataGrid_private.SelectedItem("ChargeStandardID").ToString()
        Else
            TestItem_ChargeStandardID = 0
        End If
        If Len(Trim(DataGrid_private.SelectedItem("ChargeUnit").ToString())) > 0 Then
            TestItem_ChargeUnit = DataGrid_private.SelectedItem("ChargeUnit").ToString()
        Else
            TestItem_ChargeUnit = "--"
        End If
        If Len(Trim(DataGrid_private.SelectedItem("IsCalculatedEnvironment").ToString())) > 0 Then
            TestItem_IsCalculatedEnvironment = DataGrid_private.SelectedItem("IsCalculatedEnvironment").ToString()
        Else
            TestItem_IsCalculatedEnvironment = 0
        End If
        If Len(Trim(DataGrid_private.SelectedItem("ItemEnvironment").ToString())) > 0 Then
            TestItem_ItemEnvironment = DataGrid_private.SelectedItem("ItemEnvironment").ToString()
        Else
            TestItem_ItemEnvironment = 1
        End If
        If Len(Trim(DataGrid_private.SelectedItem("IsCalculatedHeight").ToString())) > 0 Then
            TestItem_IsCalculatedHeight = DataGrid_private.SelectedItem("IsCalculatedHeight").ToString()
        Else
            TestItem_IsCalculatedHeight = 0
        End If
        ' The TestItemHeight column is stored in TestItem_ChargeHight. The write-back uses the
        ' same pairing, so the two names must stay matched together.
        If Len(Trim(DataGrid_private.SelectedItem("TestItemHeight").ToString())) > 0 Then
            TestItem_ChargeHight = DataGrid_private.SelectedItem("TestItemHeight").ToString()
        Else
            TestItem_ChargeHight = 1
        End If
        ' SiteYearID has no else branch. A blank cell leaves whatever value it already held, and
        ' the clearing at the end of this method does not reset it.
        If Len(Trim(DataGrid_private.SelectedItem("SiteYearID").ToString())) > 0 Then
            ' The text is parsed by the TypeDescriptor converter for the runtime type of
            ' ConvertGuid. Text that converter cannot parse throws here, before the dialog opens.
            SiteYearID = TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(DataGrid_private.SelectedItem("SiteYearID").ToString())
        End If

        If Len(Trim(DataGrid_private.SelectedItem("ChargeUnitPrice").ToString())) > 0 Then
            TestItem_ChargeUnitPrice = DataGrid_private.SelectedItem("ChargeUnitPrice").ToString()
        Else
            TestItem_ChargeUnitPrice = 0
        End If

        Dim YHtest As New Window_FLDQJC_TestItemDetail
        ' ShowDialog blocks until the dialog closes. The dialog is expected to read and possibly
        ' change the TestItem_* fields while it is open.
        YHtest.ShowDialog()
        ' DialogResult is a nullable Boolean, so both False and Nothing (window closed without a
        ' result) take the Else branch.
        If YHtest.DialogResult = True Then
            ' The edit text boxes now show the values the dialog returned, including any defaults
            ' filled in above.
            TextBox_ItemId_M.Text = TestItem_SequenceNumber
            TextBox_ItemCategory2_M.Text = TestItem_ItemCategory2
            TextBox_TestItem_M.Text = TestItem_TestItem
            TextBox_TestStandard_M.Text = TestItem_TestStandard
            TextBox_MeasureValue_M.Text = TestItem_MeasureValue
            TextBox_TestItemUnit_M.Text = TestItem_TestItemUnit
            TextBox_ChargeTag.Text = TestItem_ChargeTag
            TextBox_ChargeItem.Text = TestItem_ChargeItem
            TextBox_ChargeUnit.Text = TestItem_ChargeUnit
            TextBox_IsCalculatedHeight.Text = TestItem_IsCalculatedHeight
            TextBox_TestItemHight.Text = TestItem_ChargeHight
            TextBox_IsCalculatedEnvironment.Text = TestItem_IsCalculatedEnvironment
            TextBox_ItemEnvironment.Text = TestItem_ItemEnvironment
            TextBox_ChargeStandard.Text = TestItem_ChargeStandard
            TextBox_ChargeStandardID.Text = TestItem_ChargeStandardID
            TextBox_ChargeUnitPrice.Text = TestItem_ChargeUnitPrice
            ' Writing through the DataRowView indexer updates the underlying DataRow, so the grid
            ' shows the change. TemplateTag and SiteYearID are not written back.
            DataGrid_private.SelectedItem("SequenceNumber") = TestItem_SequenceNumber
            DataGrid_private.SelectedItem("ItemCategory2") = TestItem_ItemCategory2
            DataGrid_private.SelectedItem("TestItem") = TestItem_TestItem
            DataGrid_private.SelectedItem("TestStandard") = TestItem_TestStandard
            DataGrid_private.SelectedItem("MeasureValue") = TestItem_MeasureValue
            DataGrid_private.SelectedItem("TestItemUnit") = TestItem_TestItemUnit
            DataGrid_private.SelectedItem("ChargeTag") = TestItem_ChargeTag
            DataGrid_private.SelectedItem("ChargeItem") = TestItem_ChargeItem
            DataGrid_private.SelectedItem("ChargeUnit") = TestItem_ChargeUnit
            DataGrid_private.SelectedItem("IsCalculatedHeight") = TestItem_IsCalculatedHeight
            DataGrid_private.SelectedItem("TestItemHeight") = TestItem_ChargeHight
            DataGrid_private.SelectedItem("IsCalculatedEnvironment") = TestItem_IsCalculatedEnvironment
            DataGrid_private.SelectedItem("ItemEnvironment") = TestItem_ItemEnvironment
            DataGrid_private.SelectedItem("ChargeStandard") = TestItem_ChargeStandard
            DataGrid_private.SelectedItem("ChargeStandardID") = TestItem_ChargeStandardID
            DataGrid_private.SelectedItem("ChargeUnitPrice") = TestItem_ChargeUnitPrice

        Else
            ' On cancel the fields are emptied without touching the row or the text boxes, so the
            ' grid keeps its original values.
            TestItem_TemplateTag = vbNullString
            TestItem_ProtectionGrade = vbNullString
            TestItem_SequenceNumber = vbNullString

            TestItem_ItemCategory2 = vbNullString
            TestItem_TestItem = vbNullString
            TestItem_TestStandard = vbNullString
            TestItem_MeasureValue = vbNullString
            TestItem_TestItemUnit = vbNullString
            TestItem_ChargeTag = vbNullString
            TestItem_ChargeItem = vbNullString
            TestItem_ChargeUnit = vbNullString
            TestItem_IsCalculatedHeight = vbNullString
            TestItem_ChargeHight = vbNullString
            TestItem_IsCalculatedEnvironment = vbNullString
            TestItem_ItemEnvironment = vbNullString
            TestItem_ChargeStandard = vbNullString
            TestItem_ChargeStandardID = vbNullString
            TestItem_ChargeUnitPrice = vbNullString
        End If
        ' Runs after both branches, so the fields never carry one row's values into the next edit.
        ' TestItem_ProtectionGrade is cleared here even though this method never sets it.
        TestItem_TemplateTag = vbNullString
        TestItem_ProtectionGrade = vbNullString
        TestItem_SequenceNumber = vbNullString

        TestItem_ItemCategory2 = vbNullString
        TestItem_TestItem = vbNullString
        TestItem_TestStandard = vbNullString
        TestItem_MeasureValue = vbNullString
        TestItem_TestItemUnit = vbNullString
        TestItem_ChargeTag = vbNullString
        TestItem_ChargeItem = vbNullString
        TestItem_ChargeUnit = vbNullString
        TestItem_IsCalculatedHeight = vbNullString
        TestItem_ChargeHight = vbNullString
        TestItem_IsCalculatedEnvironment = vbNullString
        TestItem_ItemEnvironment = vbNullString
        TestItem_ChargeStandard = vbNullString
        TestItem_ChargeStandardID = vbNullString
        TestItem_ChargeUnitPrice = vbNullString
    End Sub

End Class
