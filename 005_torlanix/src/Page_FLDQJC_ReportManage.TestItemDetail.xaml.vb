' Handles a double-click on the test-item grid of the report-editing page. The selected row's
' columns are copied into page-level TestItem_ variables, with blank columns replaced by defaults,
' and then Window_FLDQJC_TestItemDetail is opened modally. If the dialog is accepted, the values
' left in those variables are written into the page's charge text boxes and back into the same
' grid row. On any other outcome nothing is written. In both cases the variables are then cleared,
' so the next double-click starts from empty state.
Imports System.Data.SqlClient
Imports System.Windows.Controls
Imports System.Windows.Input
Imports WPFMessagebox
Imports System.Windows
Imports System.ComponentModel
Imports C1.WPF.C1PivotGrid
Imports C1.C1Excel
Imports C1.WPF.Excel
Imports C1.WPF
Imports System

Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page
    '编辑报告的登记表-----------------------------------------------------------------------
    '功能：用于编辑数据库中缺失的数据信息

    #Region "表关键字之间的转换"
#End Region

    ''' <summary>
    ''' Works only on the row selected at the moment of the double-click. Columns are read by name
    ''' through the row's default indexer, so a missing column or no selected row throws and ends up
    ''' in the Catch below.
    ''' </summary>
    Private Sub FLDQJC_TestItemDataGrid_MouseDoubleClick(sender As Object, e As RoutedEventArgs)
        Try
            FLDQJC_TestItemDataGrid.SelectedIndex = FLDQJC_TestItemDataGrid.SelectedIndex
            ' SequenceNumber has no blank check and is taken as it stands, even when empty.
            TestItem_SequenceNumber = (FLDQJC_TestItemDataGrid.SelectedItem("SequenceNumber")).ToString
            ' The comparison is between strings, not numbers, so an empty tag or "0" falls through
            ' to "0", while a tag such as "2" is kept.
            If (FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag")).ToString > "0" Then
                TestItem_TemplateTag = (FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag")).ToString
            Else
                TestItem_TemplateTag = "0"
            End If


            ' The protection grade comes from the page's text box, not from the row. A blank or
            ' all-space box gives the default "第三类".
            If Len(Trim(TextBox_ProtectionGrade.Text)) > 0 Then
                TestItem_ProtectionGrade = TextBox_ProtectionGrade.Text
            Else
                TestItem_ProtectionGrade = "第三类"
            End If

            TestItem_ItemCategory2 = (FLDQJC_TestItemDataGrid.SelectedItem("ItemCategory2")).ToString
            ' Each column below uses the same pattern: trim, test the length, and keep the value
            ' only if it is not blank. Text columns default to "".
            If Len(Trim((FLDQJC_TestItemDataGrid.SelectedItem("TestItem")).ToString)) > 0 Then
                TestItem_TestItem = (FLDQJC_TestItemDataGrid.SelectedItem("TestItem")).ToString
            Else
                TestItem_TestItem = ""
            End If
            If Len(Trim((FLDQJC_TestItemDataGrid.SelectedItem("TestStandard")).ToString)) > 0 Then
                TestItem_TestStandard = (FLDQJC_TestItemDataGrid.SelectedItem("TestStandard")).ToString
            Else
                TestItem_TestStandard = ""
            End If
            If Len(Trim((FLDQJC_TestItemDataGrid.SelectedItem("MeasureValue")).ToString)) > 0 Then
                TestItem_MeasureValue = (FLDQJC_TestItemDataGrid.SelectedItem("MeasureValue")).ToString
            Else
                TestItem_MeasureValue = ""
            End If
            If Len(Trim((FLDQJC_TestItemDataGrid.SelectedItem("TestItemUnit")).ToString)) > 0 Then
                TestItem_TestItemUnit = (FLDQJC_TestItemDataGrid.SelectedItem("TestItemUnit")).ToString
            Else
                TestItem_TestItemUnit = ""
            End If


            ' Charge defaults differ by kind. Numeric charge fields fall back to 0, while the text
            ' fields ChargeItem and ChargeUnit fall back to "--".
            If Len(Trim((FLDQJC_TestItemDataGrid.SelectedItem("ChargeTag")).ToString)) > 0 Then
                TestItem_ChargeTag = (FLDQJC_TestItemDataGrid.SelectedItem("ChargeTag")).ToString
            Else
                TestItem_ChargeTag = 0
            End If
            If Len(Trim((FLDQJC_TestItemDataGrid.SelectedItem("ChargeItem")).ToString)) > 0 Then
                TestItem_ChargeItem = (FLDQJC_TestItemDataGrid.SelectedItem("ChargeItem")).ToString
            Else
                TestItem_ChargeItem = "--"
            End If
            If Len(Trim((FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandard")).ToString)) > 0 Then
                TestItem_ChargeStandard = (FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandard")).ToString
            Else
                TestItem_ChargeStandard = 0
            End If
            If Len(Trim((FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandardID")).ToString)) > 0 Then
                TestItem_ChargeStandardID = (FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandardID")).ToString
            Else
                TestItem_ChargeStandardID = 0
            End If
            If Len(Trim((FLDQJC_TestItemDataGrid.SelectedItem("ChargeUnit")).ToString)) > 0 Then
                TestItem_ChargeUnit = (FLDQJC_TestItemDataGrid.SelectedItem("ChargeUnit")).ToString
            Else
                TestItem_ChargeUnit = "--"
            End If

            ' Environment and height follow a flag-and-factor pattern. Each IsCalculated flag
            ' defaults to 0 and each factor defaults to 1, so a blank TestItemHeight gives
            ' TestItem_ChargeHight = 1.
            If Len(Trim((FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedEnvironment")).ToString)) > 0 Then
                TestItem_IsCalculatedEnvironment = (FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedEnvironment")).ToString
            Else
                TestItem_IsCalculatedEnvironment = 0
            End If
            If Len(Trim((FLDQJC_TestItemDataGrid.SelectedItem("ItemEnvironment")).ToString)) > 0 Then
                TestItem_ItemEnvironment = (FLDQJC_TestItemDataGrid.SelectedItem("ItemEnvironment")).ToString
            Else
                TestItem_ItemEnvironment = 1
            End If
            If Len(Trim((FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedHeight")).ToString)) > 0 Then
                TestItem_IsCalculatedHeight = (FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedHeight")).ToString
            Else
                TestItem_IsCalculatedHeight = 0
            End If
            If Len(Trim((FLDQJC_TestItemDataGrid.SelectedItem("TestItemHeight")).ToString)) > 0 Then
                ' The grid column TestItemHeight feeds the variable TestItem_ChargeHight. The same
                ' pairing is used when writing back to the grid.
                TestItem_ChargeHight = (FLDQJC_TestItemDataGrid.SelectedItem("TestItemHeight")).ToString
            Else
                TestItem_ChargeHight = 1
            End If
            If Len(Trim((FLDQJC_TestItemDataGrid.SelectedItem("SiteYearID")).ToString)) > 0 Then
                ' The string is turned into a value by the TypeDescriptor converter for
                ' ConvertGuid's type. A blank row value falls back to TextBox_SiteYearID. Text the
                ' converter cannot parse throws and is reported by the Catch.
                SiteYearID = TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom((FLDQJC_TestItemDataGrid.SelectedItem("SiteYearID")).ToString)
            Else
                SiteYearID = TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(TextBox_SiteYearID.Text)
            End If

            If Len(Trim((FLDQJC_TestItemDataGrid.SelectedItem("ChargeUnitPrice")).ToString)) > 0 Then
                TestItem_ChargeUnitPrice = (FLDQJC_TestItemDataGrid.SelectedItem("ChargeUnitPrice")).ToString
            Else
                TestItem_ChargeUnitPrice = 0
            End If

            ' ShowDialog blocks until the window closes. Only a DialogResult of True counts as
            ' accepted. False or Nothing, for example when the window is simply closed, takes the
            ' Else branch.
            Dim dlg_Window_FLDQJC_TestItemDetail = New Window_FLDQJC_TestItemDetail
            dlg_Window_FLDQJC_TestItemDetail.ShowDialog()
            If dlg_Window_FLDQJC_TestItemDetail.DialogResult = True Then

                ' Only the charge, height and environment fields and the item id and unit are
                ' mirrored into the page's text boxes. Item name, standard, measured value and
                ' category go only into the grid row.
                TextBox_ItemId_M.Text = TestItem_SequenceNumber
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
                ' These lines write straight into the selected row object. The grid's in-memory
                ' row changes, but nothing here sends the change to the database.
                FLDQJC_TestItemDataGrid.SelectedItem("SequenceNumber") = TestItem_SequenceNumber
                FLDQJC_TestItemDataGrid.SelectedItem("ItemCategory2") = TestItem_ItemCategory2
                FLDQJC_TestItemDataGrid.SelectedItem("TestItem") = TestItem_TestItem
                FLDQJC_TestItemDataGrid.SelectedItem("TestStandard") = TestItem_TestStandard
                FLDQJC_TestItemDataGrid.SelectedItem("MeasureValue") = TestItem_MeasureValue
                FLDQJC_TestItemDataGrid.SelectedItem("TestItemUnit") = TestItem_TestItemUnit

                ' TemplateTag and ProtectionGrade are not written back to the row, and the
                ' ChargeStandard columns are written further down.
                FLDQJC_TestItemDataGrid.SelectedItem("ChargeTag") = TestItem_ChargeTag
                FLDQJC_TestItemDataGrid.SelectedItem("ChargeItem") = TestItem_ChargeItem

                FLDQJC_TestItemDataGrid.SelectedItem("ChargeUnit") = TestItem_ChargeUnit
                FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedHeight") = TestItem_IsCalculatedHeight
                FLDQJC_TestItemDataGrid.SelectedItem("TestItemHeight") = TestItem_ChargeHight
                FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedEnvironment") = TestItem_IsCalculatedEnvironment
                FLDQJC_TestItemDataGrid.SelectedItem("ItemEnvironment") = TestItem_ItemEnvironment
                FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandard") = TestItem_ChargeStandard
                FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandardID") = TestItem_ChargeStandardID

                FLDQJC_TestItemDataGrid.SelectedItem("ChargeUnitPrice") = TestItem_ChargeUnitPrice

            Else
                '没有修改
                TestItem_TemplateTag = Nothing
                ' This branch discards every value read for the dialog, so a cancelled edit leaves
                ' the row and the text boxes exactly as they were.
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

            ' Clearing runs after both branches. It is the point where the shared TestItem_ state
            ' is released for the next edit. SiteYearID is not in this list and keeps the last
            ' value set above. If an exception is thrown earlier, this block is skipped and the
            ' variables keep whatever was set before the failure.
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

        Catch ex As Exception
            ' The cursor is reset in case it was changed before the failure. The message is then
            ' shown with SoftWare_Name as the title, and the method returns without rethrowing.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try


    End Sub

End Class
