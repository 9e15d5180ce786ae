' Handles the test-item buttons for the report page's template grid: viewing or editing one item,
' adding one, deleting one, and a completeness check that fills blank cells and renumbers rows.
' View and add copy the item text boxes into the shared MainModule.TestItem_* globals, open
' Window_FLDQJC_TestItemDetail modally, copy the globals back into the boxes when it returns True,
' and then set the item globals back to Nothing. Delete and the check work directly on the grid's
' DataRowView rows. The check rewrites SequenceNumber to position plus one, and delete relies on
' that numbering. Each handler reports exceptions in a message box titled with
' SYS_IsRegister.SoftWare_Name.
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports C1.WPF
Imports C1.WPF.FlexGrid
Imports MapInfo.CoreEngine
Imports MapInfo.CoreTypes
Imports System.Windows
Imports System.Windows.Media.Media3D
Imports System.Security.Cryptography

Imports System.Data.SqlServerCe

Imports System.Windows.Controls
Imports System.Windows.Media.Animation
Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page


    '检测项目查看
    Private Sub Button_TestItemDetail_T_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItemDetail_T.Click

        Try
            TempLate_FLDQJC_DataGrid.SelectedIndex = TempLate_FLDQJC_DataGrid.SelectedIndex
            ' Reading columns from SelectedItem by name is late-bound on the selected row. With no
            ' row selected this throws, the Catch shows the error, and the dialog never opens.
            MainModule.TestItem_TemplateTag = TempLate_FLDQJC_DataGrid.SelectedItem("TemplateTag").ToString
            MainModule.TestItem_SequenceNumber = TempLate_FLDQJC_DataGrid.SelectedItem("SequenceNumber").ToString

            '将检测模板的内容写入公共变量TestItem_xxxx中传递到检测项目对话框
            '数据完整性检查时，当类型获取的是int类型时，获取的字符会是强制转换的   .ToString 会待遇非空的字符串。（注意！！！）

            If Len(Trim(TextBox_ProtectionGrade.Text)) > 0 Then
                MainModule.TestItem_ProtectionGrade = TextBox_ProtectionGrade.Text
            Else
                MainModule.TestItem_ProtectionGrade = "第三类"
            End If

            ' Category is copied without a check, so an empty box passes an empty string rather
            ' than a fallback.
            MainModule.TestItem_ItemCategory2 = TextBox_ItemCategory2_T.Text

            If Len(Trim(TextBox_TestItem_T.Text)) > 0 Then
                MainModule.TestItem_TestItem = TextBox_TestItem_T.Text
            Else
                MainModule.TestItem_TestItem = ""
            End If

            If Len(Trim(TextBox_TestStandard_T.Text)) > 0 Then
                MainModule.TestItem_TestStandard = TextBox_TestStandard_T.Text
            Else
                MainModule.TestItem_TestStandard = ""
            End If

            If Len(Trim(TextBox_MeasureValue_T.Text)) > 0 Then
                MainModule.TestItem_MeasureValue = TextBox_MeasureValue_T.Text
            Else
                MainModule.TestItem_MeasureValue = ""
            End If


            If Len(Trim(TextBox_TestItemUnit_T.Text)) > 0 Then
                MainModule.TestItem_TestItemUnit = TextBox_TestItemUnit_T.Text
            Else
                MainModule.TestItem_TestItemUnit = ""
            End If

            ' Charge and calculation flags fall back to 0, while ItemEnvironment and the height
            ' value fall back to 1. These match the defaults the completeness check writes into
            ' blank grid cells for the same columns.
            If Len(Trim(TextBox_ChargeTag_T.Text)) > 0 Then
                MainModule.TestItem_ChargeTag = TextBox_ChargeTag_T.Text
            Else
                MainModule.TestItem_ChargeTag = 0
            End If


            If Len(Trim(TextBox_ChargeItem_T.Text)) > 0 Then
                MainModule.TestItem_ChargeItem = TextBox_ChargeItem_T.Text
            Else
                MainModule.TestItem_ChargeItem = "--"
            End If


            If Len(Trim(TextBox_ChargeStandard_T.Text)) > 0 Then
                MainModule.TestItem_ChargeStandard = TextBox_ChargeStandard_T.Text
            Else
                MainModule.TestItem_ChargeStandard = 0
            End If

            If Len(Trim(TextBox_ChargeStandardID_T.Text)) > 0 Then
                MainModule.TestItem_ChargeStandardID = TextBox_ChargeStandardID_T.Text
            Else
                MainModule.TestItem_ChargeStandardID = 0
            End If

            If Len(Trim(TextBox_ChargeUnit_T.Text)) > 0 Then
                MainModule.TestItem_ChargeUnit = TextBox_ChargeUnit_T.Text
            Else
                MainModule.TestItem_ChargeUnit = "--"
            End If

            If Len(Trim(TextBox_IsCalculatedEnvironment_T.Text)) > 0 Then
                MainModule.TestItem_IsCalculatedEnvironment = TextBox_IsCalculatedEnvironment_T.Text
            Else
                MainModule.TestItem_IsCalculatedEnvironment = 0
            End If

            If Len(Trim(TextBox_ItemEnvironment_T.Text)) > 0 Then
                MainModule.TestItem_ItemEnvironment = TextBox_ItemEnvironment_T.Text
            Else
                MainModule.TestItem_ItemEnvironment = 1
            End If

            If Len(Trim(TextBox_IsCalculatedHeight_T.Text)) > 0 Then
                MainModule.TestItem_IsCalculatedHeight = TextBox_IsCalculatedHeight_T.Text
            Else
                MainModule.TestItem_IsCalculatedHeight = 0
            End If

            ' The height box feeds TestItem_ChargeHight, and after the dialog the value returns
            ' into this same box. A blank box becomes 1.
            If Len(Trim(TextBox_TestItemHight_T.Text)) > 0 Then
                MainModule.TestItem_ChargeHight = TextBox_TestItemHight_T.Text
            Else
                MainModule.TestItem_ChargeHight = 1
            End If

            If Len(Trim(TextBox_ChargeUnitPrice_T.Text)) > 0 Then
                MainModule.TestItem_ChargeUnitPrice = TextBox_ChargeUnitPrice_T.Text
            Else
                MainModule.TestItem_ChargeUnitPrice = 0
            End If

            ' ShowDialog blocks until the window closes. The globals written above are in place
            ' the whole time the window is open, and they are read back only after it returns.
            Dim detailWindow As New Window_FLDQJC_TestItemDetail
            detailWindow.ShowDialog()

            ' DialogResult is a nullable Boolean. A window closed without setting it leaves
            ' Nothing, which the If treats as false, so only an explicit True copies values back.
            If detailWindow.DialogResult = True Then

                ' The returned sequence number lands in the item-id box. The protection grade and
                ' template tag are not copied back into any box.
                TextBox_ItemId_T.Text = MainModule.TestItem_SequenceNumber
                TextBox_ItemCategory2_T.Text = MainModule.TestItem_ItemCategory2
                TextBox_TestItem_T.Text = MainModule.TestItem_TestItem
                TextBox_TestStandard_T.Text = MainModule.TestItem_TestStandard

                TextBox_MeasureValue_T.Text = MainModule.TestItem_MeasureValue

                TextBox_TestItemUnit_T.Text = MainModule.TestItem_TestItemUnit

                TextBox_ChargeTag_T.Text = MainModule.TestItem_ChargeTag
                TextBox_ChargeItem_T.Text = MainModule.TestItem_ChargeItem
                TextBox_ChargeUnit_T.Text = MainModule.TestItem_ChargeUnit

                TextBox_IsCalculatedHeight_T.Text = MainModule.TestItem_IsCalculatedHeight
                TextBox_TestItemHight_T.Text = MainModule.TestItem_ChargeHight

                TextBox_IsCalculatedEnvironment_T.Text = MainModule.TestItem_IsCalculatedEnvironment
                TextBox_ItemEnvironment_T.Text = MainModule.TestItem_ItemEnvironment


                TextBox_ChargeStandard_T.Text = MainModule.TestItem_ChargeStandard
                TextBox_ChargeStandardID_T.Text = MainModule.TestItem_ChargeStandardID
                TextBox_ChargeUnitPrice_T.Text = MainModule.TestItem_ChargeUnitPrice

            Else

                ' On cancel the globals are cleared here, and the block after End If then clears
                ' the same set again.
                MainModule.TestItem_TemplateTag = Nothing
                MainModule.TestItem_ProtectionGrade = Nothing
                MainModule.TestItem_SequenceNumber = Nothing

                MainModule.TestItem_ItemCategory2 = Nothing
                MainModule.TestItem_TestItem = Nothing
                MainModule.TestItem_TestStandard = Nothing

                MainModule.TestItem_MeasureValue = Nothing
                MainModule.TestItem_TestItemUnit = Nothing

                MainModule.TestItem_ChargeTag = Nothing
                MainModule.TestItem_ChargeItem = Nothing
                MainModule.TestItem_ChargeUnit = Nothing

                MainModule.TestItem_IsCalculatedHeight = Nothing
                MainModule.TestItem_ChargeHight = Nothing

                MainModule.TestItem_IsCalculatedEnvironment = Nothing
                MainModule.TestItem_ItemEnvironment = Nothing

                MainModule.TestItem_ChargeStandard = Nothing
                MainModule.TestItem_ChargeStandardID = Nothing
                MainModule.TestItem_ChargeUnitPrice = Nothing

            End If


            ' This reset runs after either outcome, so none of this item's values remain for the
            ' next dialog opened from the page.
            MainModule.TestItem_TemplateTag = Nothing
            MainModule.TestItem_ProtectionGrade = Nothing
            MainModule.TestItem_SequenceNumber = Nothing

            MainModule.TestItem_ItemCategory2 = Nothing
            MainModule.TestItem_TestItem = Nothing
            MainModule.TestItem_TestStandard = Nothing

            MainModule.TestItem_MeasureValue = Nothing
            MainModule.TestItem_TestItemUnit = Nothing

            MainModule.TestItem_ChargeTag = Nothing
            MainModule.TestItem_ChargeItem = Nothing
            MainModule.TestItem_ChargeUnit = Nothing

            MainModule.TestItem_IsCalculatedHeight = Nothing
            MainModule.TestItem_ChargeHight = Nothing

            MainModule.TestItem_IsCalculatedEnvironment = Nothing
            MainModule.TestItem_ItemEnvironment = Nothing

            MainModule.TestItem_ChargeStandard = Nothing
            MainModule.TestItem_ChargeStandardID = Nothing
            MainModule.TestItem_ChargeUnitPrice = Nothing
        Catch ex As Exception
            ' The cursor goes back to the arrow before the error box. An exception skips the reset
            ' above, so the globals keep whatever was written before the failure.
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

    '检测项目完整性检查
    Private Sub Button_TestItemCheck_T_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItemCheck_T.Click
        Try
            ' Answering No skips filling and renumbering, but SyncCharge still runs at the end.
            If MsgBox("数据完整性检查是针对检测实测值、单位、标准等不完整的项目用: - -补全，请确定没有输入的项目是否需要补全？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示") = MsgBoxResult.Yes Then

                ' Items are cast to DataRowView, so the grid must be bound to rows of a DataView.
                ' A DBNull cell gives an empty string through ToString, so null and empty cells
                ' are both filled.
                For i = 0 To TempLate_FLDQJC_DataGrid.Items.Count - 1

                    Dim iRow1 As DataRowView
                    iRow1 = Nothing
                    iRow1 = CType(TempLate_FLDQJC_DataGrid.Items(i), DataRowView)

                    If iRow1("MeasureValue").ToString = "" Then
                        iRow1("MeasureValue") = "--"
                    End If

                    If iRow1("TestItemUnit").ToString = "" Then
                        iRow1("TestItemUnit") = "--"
                    End If

                    If iRow1("TestStandard").ToString = "" Then
                        iRow1("TestStandard") = "--"
                    End If

                    ' Flag, ID and price columns get "0", text columns get "--", and
                    ' ItemEnvironment and TestItemHeight get "1". Every value is written as a
                    ' string.
                    If iRow1("ChargeTag").ToString = "" Then
                        iRow1("ChargeTag") = "0"
                    End If

                    If iRow1("ChargeItem").ToString = "" Then
                        iRow1("ChargeItem") = "--"
                    End If

                    If iRow1("ChargeStandardID").ToString = "" Then
                        iRow1("ChargeStandardID") = "0"
                    End If

                    If iRow1("ChargeStandard").ToString = "" Then
                        iRow1("ChargeStandard") = "0"
                    End If

                    If iRow1("ChargeUnit").ToString = "" Then
                        iRow1("ChargeUnit") = "--"
                    End If

                    If iRow1("TestItemNumber").ToString = "" Then
                        iRow1("TestItemNumber") = "0"
                    End If

                    If iRow1("IsCalculatedEnvironment").ToString = "" Then
                        iRow1("IsCalculatedEnvironment") = "0"
                    End If

                    If iRow1("ItemEnvironment").ToString = "" Then
                        iRow1("ItemEnvironment") = "1"
                    End If

                    If iRow1("IsCalculatedHeight").ToString = "" Then
                        iRow1("IsCalculatedHeight") = "0"
                    End If

                    If iRow1("TestItemHeight").ToString = "" Then
                        iRow1("TestItemHeight") = "1"
                    End If

                    If iRow1("ChargeUnitPrice").ToString = "" Then
                        iRow1("ChargeUnitPrice") = "0"
                    End If

                    ' Category and item name are required. The first row missing either one stops
                    ' the whole check after the rows up to and including it have already been
                    ' filled. Renumbering, the success message and SyncCharge are then skipped,
                    ' because Exit Sub leaves before them.
                    If iRow1("ItemCategory2").ToString = "" Then
                        MsgBox("序号为： <" & iRow1("SequenceNumber").ToString & "> 的检测项目类别为空，请检查完整性！", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "提示")
                        Exit Sub
                    End If

                    If iRow1("TestItem").ToString = "" Then
                        MsgBox("序号为： <" & iRow1("SequenceNumber").ToString & "> 的检测项目为空，请检查完整性！", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "提示")
                        Exit Sub
                    End If

                Next

                Dim iRow As DataRowView
                iRow = Nothing
                ' Becomes "1" when any row's number differed from its position plus one.
                Dim NumberChange As String = "0"
                '重新排列序号
                For k = 0 To TempLate_FLDQJC_DataGrid.Items.Count - 1
                    iRow = CType(TempLate_FLDQJC_DataGrid.Items(k), DataRowView)
                    ' BeginEdit and EndEdit wrap each row's change, so every row commits its new
                    ' number on its own.
                    iRow.BeginEdit()
                    ' k.ToString + 1 is numeric addition, because a String plus a number converts
                    ' the string. For k = 2 the row gets 3, not "21". Rows numbered 1, 2, 4, 5
                    ' therefore become 1, 2, 3, 4.
                    If iRow("SequenceNumber") <> k.ToString + 1 Then
                        NumberChange = "1"
                    End If
                    iRow("SequenceNumber") = k.ToString + 1
                    iRow.EndEdit()
                Next

                MsgBox("完成性检查成功！", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "提示")

            End If

            ' Runs whether or not the user confirmed, but not when a required field stopped the
            ' check.
            SyncCharge()

        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub


    '添加检测项目
    Private Sub Button_TestItemAdd_T_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItemADD_T.Click
        Try
            ' Tag 0 marks the new item as removable, since delete refuses only rows tagged "1".
            TextBox_TemplateTag_T.Text = 0

            ' Items.Count is read before the dialog runs, so for a grid of 12 rows the new item
            ' starts as 13 in both the box and the global.
            TextBox_ItemId_T.Text = TempLate_FLDQJC_DataGrid.Items.Count + 1

            ' The box and the global both start with this fixed category. The current box content
            ' is not consulted for it.
            TextBox_ItemCategory2_T.Text = "等电位连接及接地"


            InputTextbox_Isedit()

            TextBox_TestItem_T.Focus()

            '将检测模板的内容写入公共变量TestItem_xxxx中传递到检测项目对话框

            MainModule.TestItem_TemplateTag = 0
            MainModule.TestItem_SequenceNumber = TempLate_FLDQJC_DataGrid.Items.Count + 1

            ' The remaining fields are read from whatever the boxes hold at this moment, using the
            ' same fallbacks as the view handler.
            If Len(Trim(TextBox_ProtectionGrade.Text)) > 0 Then
                MainModule.TestItem_ProtectionGrade = TextBox_ProtectionGrade.Text
            Else
                MainModule.TestItem_ProtectionGrade = "第三类"
            End If

            MainModule.TestItem_ItemCategory2 = "等电位连接及接地"

            If Len(Trim(TextBox_TestItem_T.Text)) > 0 Then
                MainModule.TestItem_TestItem = TextBox_TestItem_T.Text
            Else
                MainModule.TestItem_TestItem = ""
            End If

            If Len(Trim(TextBox_TestStandard_T.Text)) > 0 Then
                MainModule.TestItem_TestStandard = TextBox_TestStandard_T.Text
            Else
                MainModule.TestItem_TestStandard = ""
            End If


            If Len(Trim(TextBox_MeasureValue_T.Text)) > 0 Then
                MainModule.TestItem_MeasureValue = TextBox_MeasureValue_T.Text
            Else
                MainModule.TestItem_MeasureValue = ""
            End If


            If Len(Trim(TextBox_TestItemUnit_T.Text)) > 0 Then
                MainModule.TestItem_TestItemUnit = TextBox_TestItemUnit_T.Text
            Else
                MainModule.TestItem_TestItemUnit = ""
            End If

            If Len(Trim(TextBox_ChargeTag_T.Text)) > 0 Then
                MainModule.TestItem_ChargeTag = TextBox_ChargeTag_T.Text
            Else
                MainModule.TestItem_ChargeTag = 0
            End If

            If Len(Trim(TextBox_ChargeItem_T.Text)) > 0 Then
                MainModule.TestItem_ChargeItem = TextBox_ChargeItem_T.Text
            Else
                MainModule.TestItem_ChargeItem = "--"
            End If

            If Len(Trim(TextBox_ChargeStandard_T.Text)) > 0 Then
                MainModule.TestItem_ChargeStandard = TextBox_ChargeStandard_T.Text
            Else
                MainModule.TestItem_ChargeStandard = 0
            End If

            If Len(Trim(TextBox_ChargeStandardID_T.Text)) > 0 Then
                MainModule.TestItem_ChargeStandardID = TextBox_ChargeStandardID_T.Text
            Else
                MainModule.TestItem_ChargeStandardID = 0
            End If

            If Len(Trim(TextBox_ChargeUnit_T.Text)) > 0 Then
                MainModule.TestItem_ChargeUnit = TextBox_ChargeUnit_T.Text
            Else
                MainModule.TestItem_ChargeUnit = "--"
            End If

            If Len(Trim(TextBox_IsCalculatedEnvironment_T.Text)) > 0 Then
                MainModule.TestItem_IsCalculatedEnvironment = TextBox_IsCalculatedEnvironment_T.Text
            Else
                MainModule.TestItem_IsCalculatedEnvironment = 0
            End If

            If Len(Trim(TextBox_ItemEnvironment_T.Text)) > 0 Then
                MainModule.TestItem_ItemEnvironment = TextBox_ItemEnvironment_T.Text
            Else
                MainModule.TestItem_ItemEnvironment = 1
            End If

            If Len(Trim(TextBox_IsCalculatedHeight_T.Text)) > 0 Then
                MainModule.TestItem_IsCalculatedHeight = TextBox_IsCalculatedHeight_T.Text
            Else
                MainModule.TestItem_IsCalculatedHeight = 0
            End If

            If Len(Trim(TextBox_TestItemHight_T.Text)) > 0 Then
                MainModule.TestItem_ChargeHight = TextBox_TestItemHight_T.Text
            Else
                MainModule.TestItem_ChargeHight = 1
            End If

            If Len(Trim(TextBox_ChargeUnitPrice_T.Text)) > 0 Then
                MainModule.TestItem_ChargeUnitPrice = TextBox_ChargeUnitPrice_T.Text
            Else
                MainModule.TestItem_ChargeUnitPrice = 0
            End If

            ' The add marker is set before the dialog opens. The reset block below leaves it as
            ' is.
            MainModule.TestItem_AddorEdit = "添加"

            Dim detailWindow As New Window_FLDQJC_TestItemDetail
            detailWindow.ShowDialog()

            ' On True the dialog's values, including the sequence number it returned, are copied
            ' into the boxes.
            If detailWindow.DialogResult = True Then

                TextBox_ItemId_T.Text = MainModule.TestItem_SequenceNumber
                TextBox_ItemCategory2_T.Text = MainModule.TestItem_ItemCategory2


                TextBox_TestItem_T.Text = MainModule.TestItem_TestItem
                TextBox_TestStandard_T.Text = MainModule.TestItem_TestStandard

                TextBox_MeasureValue_T.Text = MainModule.TestItem_MeasureValue

                TextBox_TestItemUnit_T.Text = MainModule.TestItem_TestItemUnit

                TextBox_ChargeTag_T.Text = MainModule.TestItem_ChargeTag
                TextBox_ChargeItem_T.Text = MainModule.TestItem_ChargeItem
                TextBox_ChargeUnit_T.Text = MainModule.TestItem_ChargeUnit

                TextBox_IsCalculatedHeight_T.Text = MainModule.TestItem_IsCalculatedHeight
                TextBox_TestItemHight_T.Text = MainModule.TestItem_ChargeHight

                TextBox_IsCalculatedEnvironment_T.Text = MainModule.TestItem_IsCalculatedEnvironment
                TextBox_ItemEnvironment_T.Text = MainModule.TestItem_ItemEnvironment

                TextBox_ChargeStandard_T.Text = MainModule.TestItem_ChargeStandard
                TextBox_ChargeStandardID_T.Text = MainModule.TestItem_ChargeStandardID
                TextBox_ChargeUnitPrice_T.Text = MainModule.TestItem_ChargeUnitPrice

            Else

                ' A cancelled add removes only a new, uncommitted row. The add puts no row in the
                ' grid, so an existing selected row is left alone.
                If TypeOf TempLate_FLDQJC_DataGrid.SelectedItem Is System.Data.DataRowView AndAlso CType(TempLate_FLDQJC_DataGrid.SelectedItem, System.Data.DataRowView).IsNew Then
                    CType(TempLate_FLDQJC_DataGrid.SelectedItem, System.Data.DataRowView).Delete()
                End If

            End If


            ' The item globals are cleared whatever the dialog result.
            MainModule.TestItem_TemplateTag = Nothing
            MainModule.TestItem_ProtectionGrade = Nothing
            MainModule.TestItem_SequenceNumber = Nothing

            MainModule.TestItem_ItemCategory2 = Nothing
            MainModule.TestItem_TestItem = Nothing
            MainModule.TestItem_TestStandard = Nothing

            MainModule.TestItem_MeasureValue = Nothing
            MainModule.TestItem_TestItemUnit = Nothing

            MainModule.TestItem_ChargeTag = Nothing
            MainModule.TestItem_ChargeItem = Nothing
            MainModule.TestItem_ChargeUnit = Nothing

            MainModule.TestItem_IsCalculatedHeight = Nothing
            MainModule.TestItem_ChargeHight = Nothing

            MainModule.TestItem_IsCalculatedEnvironment = Nothing
            MainModule.TestItem_ItemEnvironment = Nothing

            MainModule.TestItem_ChargeStandard = Nothing
            MainModule.TestItem_ChargeStandardID = Nothing
            MainModule.TestItem_ChargeUnitPrice = Nothing
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    '删除检测项目
    Private Sub Button_TestItem_dele_T_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItem_dele_T.Click
        Try
            Dim iRow As DataRowView
            iRow = Nothing
            ' The selection is forced to the index held in iidd. The tag test, the renumbering and
            ' the deletion all act on that row, not necessarily the one last clicked.
            TempLate_FLDQJC_DataGrid.SelectedIndex = iidd


            ' Rows tagged "1" are refused with a message saying the standard requires them.
            ' Nothing is renumbered or deleted.
            If TempLate_FLDQJC_DataGrid.SelectedItem("TemplateTag").ToString = "1" Then
                MsgBox("该项目是规范要求必需检测的项目，不能删除！", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "提示")
                Exit Sub
            End If


            ' Renumbering and deletion happen only after confirmation. Answering No leaves the
            ' grid untouched.
            If MsgBox("真的要删除当前检测项目吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, SYS_IsRegister.SoftWare_Name) = MsgBoxResult.Yes Then
                '重新排列序号
                TempLate_FLDQJC_DataGrid.SelectedIndex = iidd
                Dim ii As Integer
                ' When numbering matches position, the selected row's number equals its index plus
                ' one. Used as a start index, it therefore points at the row right after the
                ' selected one.
                ii = Integer.Parse(TempLate_FLDQJC_DataGrid.SelectedItem("SequenceNumber").ToString)

                ' Example: five rows numbered 1 to 5 and the third is deleted. Then ii = 3, and
                ' the rows at indexes 3 and 4 become 3 and 4. Deleting the selected row leaves 1
                ' to 4. For the last row, ii exceeds Count - 1 and the loop does nothing.
                For k = ii To TempLate_FLDQJC_DataGrid.Items.Count - 1
                    iRow = CType(TempLate_FLDQJC_DataGrid.Items(k), DataRowView)
                    iRow.BeginEdit()
                    ' Integer.Parse throws on a non-numeric number. That ends in the Catch with
                    ' only some rows renumbered and the selected row not deleted.
                    iRow("SequenceNumber") = (Integer.Parse(iRow("SequenceNumber").ToString) - 1).ToString
                    iRow.EndEdit()
                Next
                ' DataRowView.Delete marks the underlying DataRow deleted, or removes it outright
                ' if it was newly added. The bound view then stops showing it.
                iRow = CType(TempLate_FLDQJC_DataGrid.SelectedItem, DataRowView)
                iRow.Delete()

                MsgBox("当前项目删除成功！", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "提示")
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

End Class
