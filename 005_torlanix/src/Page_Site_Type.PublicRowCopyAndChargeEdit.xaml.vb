' Two actions on test-item rows live in this part of the window class. The menu handler copies the
' selected row of DataGrid_public, or the last row, into a new row of the first table of
' daset_public. The copy keeps the item and charge columns, puts "0" in null flag and charge
' fields, and gets new GUIDs, a timestamp and the next sequence number. The edit button loads the
' row at index iidd of FLDQJC_TestItemDataGrid into the shared TestItem_ variables and opens
' Window_FLDQJC_TestItemDetail modally. Those variables are filled before the dialog opens, copied
' into the text boxes only when it is confirmed, and cleared afterwards in every case.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows
Partial Public Class Page_Site_Type
    Inherits System.Windows.Window

    '菜单关联内容
    Private Sub Menu_FLDQJC_INPUTMenu_Add12(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        DataGrid_public.SelectedIndex = DataGrid_public.SelectedIndex '表格内选择行
        ' With nothing selected, the last row becomes the source. An empty grid leaves no row to
        ' copy from, and nothing is copied.
        If DataGrid_public.SelectedIndex = -1 Then
            DataGrid_public.SelectedIndex = DataGrid_public.Items.Count - 1 '获取行数
        Else
            DataGrid_public.SelectedIndex = DataGrid_public.SelectedIndex '表格内选择行
        End If
        ' A DataGrid's new-item placeholder is not a DataRowView either, so the handler also stops
        ' when the last item is that placeholder.
        If Not TypeOf DataGrid_public.SelectedItem Is DataRowView Then Exit Sub
        ' NewRow gives a detached row with the table's columns; it joins the table only at the
        ' InsertAt call at the end.
        Dim rowNew As DataRow = daset_public.Tables(0).NewRow
        Dim rowViewFac As DataRowView = Nothing
        ' The creation time is stored as text in a fixed 24-hour format rather than as a DateTime.
        rowNew("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
        rowNew("SiteYearID") = (DataGrid_public.SelectedItem("SiteYearID")).ToString
        ' The new row is numbered one past the grid's current item count, so a grid of 5 items
        ' gives "6".
        rowNew("SequenceNumber") = (DataGrid_public.Items.Count + 1).ToString
        ' These plain columns are copied with ToString, and a DBNull value becomes an empty
        ' string; only the flag and charge columns below fall back to "0".
        rowNew("ItemCategory2") = (DataGrid_public.SelectedItem("ItemCategory2")).ToString
        rowNew("TestItem") = (DataGrid_public.SelectedItem("TestItem")).ToString
        rowNew("TestStandard") = (DataGrid_public.SelectedItem("TestStandard")).ToString
        rowNew("MeasureValue") = (DataGrid_public.SelectedItem("MeasureValue")).ToString
        rowNew("TestItemUnit") = (DataGrid_public.SelectedItem("TestItemUnit")).ToString
        If Not IsDBNull(DataGrid_public.SelectedItem("ChargeTag")) Then
            rowNew("ChargeTag") = (DataGrid_public.SelectedItem("ChargeTag")).ToString
        Else
            rowNew("ChargeTag") = "0"
        End If

        rowNew("ChargeItem") = (DataGrid_public.SelectedItem("ChargeItem")).ToString
        rowNew("ChargeUnit") = (DataGrid_public.SelectedItem("ChargeUnit")).ToString

        If Not IsDBNull(DataGrid_public.SelectedItem("IsCalculatedHeight")) Then
            rowNew("IsCalculatedHeight") = (DataGrid_public.SelectedItem("IsCalculatedHeight")).ToString
        Else
            rowNew("IsCalculatedHeight") = "0"
        End If

        rowNew("TestItemHeight") = (DataGrid_public.SelectedItem("TestItemHeight")).ToString

        If Not IsDBNull(DataGrid_public.SelectedItem("IsCalculatedEnvironment")) Then
            rowNew("IsCalculatedEnvironment") = (DataGrid_public.SelectedItem("IsCalculatedEnvironment")).ToString
        Else
            rowNew("IsCalculatedEnvironment") = "0"
        End If

        If Not IsDBNull(DataGrid_public.SelectedItem("ItemEnvironment")) Then
            ' The value goes through Integer.Parse, so text such as " 07" is stored as "7". Text
            ' that is not an integer throws, and no row is added.
            rowNew("ItemEnvironment") = Integer.Parse(DataGrid_public.SelectedItem("ItemEnvironment")).ToString
        Else
            rowNew("ItemEnvironment") = "0"
        End If

        If Not IsDBNull(DataGrid_public.SelectedItem("ChargeStandard")) Then
            rowNew("ChargeStandard") = (DataGrid_public.SelectedItem("ChargeStandard")).ToString
        Else
            rowNew("ChargeStandard") = "0"
        End If
        If Not IsDBNull(DataGrid_public.SelectedItem("ChargeStandardID")) Then
            rowNew("ChargeStandardID") = (DataGrid_public.SelectedItem("ChargeStandardID")).ToString
        Else
            rowNew("ChargeStandardID") = "0"
        End If
        If Not IsDBNull(DataGrid_public.SelectedItem("ChargeUnitPrice")) Then
            rowNew("ChargeUnitPrice") = (DataGrid_public.SelectedItem("ChargeUnitPrice")).ToString
        Else
            rowNew("ChargeUnitPrice") = "0"
        End If
        ' TestItemID and GroupID get new GUIDs, so the copy shares neither identity with its
        ' source row, and the copy is marked as not coming from a template.
        rowNew("TestItemID") = System.Guid.NewGuid.ToString
        rowNew("TemplateTag") = "0"
        rowNew("GroupID") = System.Guid.NewGuid.ToString
        ' The report type comes from a shared member of Page_TypeSet, and the license number comes
        ' from this window's LicenseNumber member, not from the source row.
        rowNew("ReportTypeID") = Page_TypeSet.the_reporttype_id
        rowNew("LicenseNumber") = LicenseNumber
        ' DataRowCollection.InsertAt appends the row when the position is past the last row, so a
        ' position equal to the grid count puts the copy at the end.
        daset_public.Tables(0).Rows.InsertAt(rowNew, DataGrid_public.Items.Count)

    End Sub
    '编辑按钮  
    Private Sub Button_TestItemEdit_Charge_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItemEdit_Charge.Click
        ' Or evaluates both sides, and the edit goes ahead only when both the item number box and
        ' the category box hold text.
        If TextBox_ItemId_M.Text = "" Or TextBox_ItemCategory2_M.Text = "" Then
            MsgBox("没有要编辑的数据！", MsgBoxStyle.Information, "提示")
            Exit Sub
        Else
        End If
        ' The row to edit is the one at iidd, whatever is selected now, and every read below uses
        ' that selection.
        FLDQJC_TestItemDataGrid.SelectedIndex = iidd
        TestItem_TemplateTag = FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString
        TestItem_SequenceNumber = FLDQJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString
        TestItem_ItemCategory2 = FLDQJC_TestItemDataGrid.SelectedItem("ItemCategory2").ToString
        ' Each text box only decides whether the value is read. The value itself comes from the
        ' grid row when the box has non-blank text, and otherwise a default is used.
        If Len(Trim(TextBox_TestItem_M.Text)) > 0 Then
            TestItem_TestItem = FLDQJC_TestItemDataGrid.SelectedItem("TestItem").ToString
        Else
            TestItem_TestItem = ""
        End If
        If Len(Trim(TextBox_TestStandard_M.Text)) > 0 Then
            TestItem_TestStandard = FLDQJC_TestItemDataGrid.SelectedItem("TestStandard").ToString
        Else
            TestItem_TestStandard = ""
        End If
        If Len(Trim(TextBox_MeasureValue_M.Text)) > 0 Then
            TestItem_MeasureValue = FLDQJC_TestItemDataGrid.SelectedItem("MeasureValue").ToString
        Else
            TestItem_MeasureValue = ""
        End If
        If Len(Trim(TextBox_TestItemUnit_M.Text)) > 0 Then
            TestItem_TestItemUnit = FLDQJC_TestItemDataGrid.SelectedItem("TestItemUnit").ToString
        Else
            TestItem_TestItemUnit = ""
        End If
        If Len(Trim(TextBox_ChargeTag.Text)) > 0 Then
            TestItem_ChargeTag = FLDQJC_TestItemDataGrid.SelectedItem("ChargeTag").ToString
        Else
            ' Each charge and flag field has its own default. Charge item and unit fall back to
            ' "--", flags and prices to 0, and environment and height to 1.
            TestItem_ChargeTag = 0
        End If
        If Len(Trim(TextBox_ChargeItem.Text)) > 0 Then
            TestItem_ChargeItem = FLDQJC_TestItemDataGrid.SelectedItem("ChargeItem").ToString
        Else
            TestItem_ChargeItem = "--"
        End If
        If Len(Trim(TextBox_ChargeStandard.Text)) > 0 Then
            TestItem_ChargeStandard = FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandard").ToString
        Else
            TestItem_ChargeStandard = 0
        End If
        If Len(Trim(TextBox_ChargeStandardID.Text)) > 0 Then
            TestItem_ChargeStandardID = FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandardID").ToString
        Else
            TestItem_ChargeStandardID = 0
        End If
        If Len(Trim(TextBox_ChargeUnit.Text)) > 0 Then
            TestItem_ChargeUnit = FLDQJC_TestItemDataGrid.SelectedItem("ChargeUnit").ToString
        Else
            TestItem_ChargeUnit = "--"
        End If
        If Len(Trim(TextBox_IsCalculatedEnvironment.Text)) > 0 Then
            TestItem_IsCalculatedEnvironment = FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedEnvironment").ToString
        Else
            TestItem_IsCalculatedEnvironment = 0
        End If
        If Len(Trim(TextBox_ItemEnvironment.Text)) > 0 Then
            TestItem_ItemEnvironment = FLDQJC_TestItemDataGrid.SelectedItem("ItemEnvironment").ToString
        Else
            TestItem_ItemEnvironment = 1
        End If
        If Len(Trim(TextBox_IsCalculatedHeight.Text)) > 0 Then
            TestItem_IsCalculatedHeight = FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedHeight").ToString
        Else
            TestItem_IsCalculatedHeight = 0
        End If
        If Len(Trim(TextBox_TestItemHight.Text)) > 0 Then
            TestItem_ChargeHight = FLDQJC_TestItemDataGrid.SelectedItem("TestItemHeight").ToString
        Else
            TestItem_ChargeHight = 1
        End If


        If Len(Trim(TextBox_ChargeUnitPrice.Text)) > 0 Then
            TestItem_ChargeUnitPrice = FLDQJC_TestItemDataGrid.SelectedItem("ChargeUnitPrice").ToString
        Else
            TestItem_ChargeUnitPrice = 0
        End If
        ' ShowDialog blocks until the detail window closes, and DialogResult is True only when it
        ' was confirmed.
        Dim win As New Window_FLDQJC_TestItemDetail
        win.ShowDialog()
        If win.DialogResult = True Then    '点击编辑窗口确定按纽

            ' When confirmed, the shared variables are written back into the text boxes, so any
            ' value changed while the dialog was open reaches the form. The template tag is loaded
            ' but not shown in any box.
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
        Else

            ' On cancel every shared variable is cleared, and the text boxes keep their earlier
            ' contents.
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
        ' This unconditional clearing runs on both paths, so after the handler every TestItem_
        ' variable is vbNullString, including TestItem_ProtectionGrade, which this handler never
        ' loads.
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
