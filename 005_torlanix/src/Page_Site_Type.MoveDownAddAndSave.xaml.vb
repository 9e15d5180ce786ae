' Handles the test-item area of this window. It can swap a row's contents with the row below it,
' add items through a detail dialog into a private or a public in-memory table, and check and
' write the private table to the database. Added rows stay only in daset_private or daset_public
' until the save handler runs the adapter update, and that update covers only the private table.
' The Edit and Save handlers switch the M2 Add, Delete, Cancel and Save buttons as a group, so the
' expected order is Edit, then changes, then Save. Shared TestItem_ fields carry values into and
' out of the detail dialog and are cleared after each use.
Imports System.Data.OleDb
Imports C1.WPF.FlexGrid
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices

Partial Public Class Page_Site_Type
    Inherits System.Windows.Window

    ''' <summary>
    ''' Swaps the contents of the selected row in FLDQJC_TestItemDataGrid with the row just below
    ''' it. The selected item moves down one place while each row keeps its SequenceNumber, so the
    ''' numbering stays in order. Seventeen columns are swapped, from ItemCategory2 to UploadTag;
    ''' other columns such as TestItemID and GroupID are not touched. Any failure, such as no
    ''' selection or the last row selected, is caught and shown in a message box.
    ''' </summary>
    Private Sub moved()
        Dim RowView1 As DataRowView = Nothing
        Dim RowView2 As DataRowView = Nothing
        Try
            ' Each local starts as "". A column that is DBNull is skipped by its IsDBNull check,
            ' so it is carried to the other row as "" and not as DBNull.
            Dim RowView1_ItemCategory2 As String = ""
            Dim RowView1_TestItem As String = ""
            Dim RowView1_TestStandard As String = ""
            Dim RowView1_MeasureValue As String = ""
            Dim RowView1_TestItemUnit As String = ""
            Dim RowView1_ChargeTag As String = ""
            Dim RowView1_ChargeItem As String = ""
            Dim RowView1_ChargeStandard As String = ""
            Dim RowView1_ChargeStandardID As String = ""
            Dim RowView1_ChargeUnitPrice As String = ""
            Dim RowView1_ChargeUnit As String = ""
            Dim RowView1_IsCalculatedEnvironment As String = ""
            Dim RowView1_ItemEnvironment As String = ""
            Dim RowView1_IsCalculatedHeight As String = ""
            Dim RowView1_TestItemHeight As String = ""
            Dim RowView1_TemplateTag As String = ""
            Dim RowView1_UploadTag As String = ""

            Dim RowView2_ItemCategory2 As String = ""
            Dim RowView2_TestItem As String = ""
            Dim RowView2_TestStandard As String = ""
            Dim RowView2_MeasureValue As String = ""
            Dim RowView2_TestItemUnit As String = ""
            Dim RowView2_ChargeTag As String = ""
            Dim RowView2_ChargeItem As String = ""
            Dim RowView2_ChargeStandard As String = ""
            Dim RowView2_ChargeStandardID As String = ""
            Dim RowView2_ChargeUnitPrice As String = ""
            Dim RowView2_ChargeUnit As String = ""
            Dim RowView2_IsCalculatedEnvironment As String = ""
            Dim RowView2_ItemEnvironment As String = ""
            Dim RowView2_IsCalculatedHeight As String = ""
            Dim RowView2_TestItemHeight As String = ""
            Dim RowView2_TemplateTag As String = ""
            Dim RowView2_UploadTag As String = ""

            RowView1 = Nothing
            RowView2 = Nothing
            ' SequenceNumber is treated as a 1-based grid position. A selected row numbered 3
            ' gives Items(2) as the row itself and Items(3) as the row below. This holds only
            ' while SequenceNumber matches the row order in the grid. If the last row is selected,
            ' Items(index) is out of range and the catch reports the error.
            Dim RowView1_index As Integer = Integer.Parse(FLDQJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString)
            RowView1 = CType(FLDQJC_TestItemDataGrid.Items(RowView1_index - 1), DataRowView)
            RowView2 = CType(FLDQJC_TestItemDataGrid.Items(RowView1_index), DataRowView)

            RowView1.BeginEdit()

            ' These columns, and also ChargeStandardID and TemplateTag, are cast without an
            ' IsDBNull check. A DBNull in any of them raises an exception during this read phase,
            ' so the swap stops before either row is written.
            RowView1_ItemCategory2 = CType(RowView1("ItemCategory2"), String) '检测项目类别
            RowView1_TestItem = CType(RowView1("TestItem"), String) '检测项目名称                
            RowView1_TestStandard = CType(RowView1("TestStandard"), String) '检测项目标准
            RowView1_MeasureValue = CType(RowView1("MeasureValue"), String) '实测值
            RowView1_TestItemUnit = CType(RowView1("TestItemUnit"), String) '计量单位
            RowView1_ChargeTag = CType(RowView1("ChargeTag"), String) '是否计费
            If Not IsDBNull(RowView1("ChargeItem")) Then
                RowView1_ChargeItem = CType(RowView1("ChargeItem"), String) '计费项目名称
            End If
            If Not IsDBNull(RowView1("ChargeStandard")) Then
                RowView1_ChargeStandard = CType(RowView1("ChargeStandard"), String) '计费项目标准
            End If
            RowView1_ChargeStandardID = CType(RowView1("ChargeStandardID"), String) '计费项目标准ID
            If Not IsDBNull(RowView1("ChargeUnitPrice")) Then
                RowView1_ChargeUnitPrice = CType(RowView1("ChargeUnitPrice"), String) '计费项目单价                    
            End If
            If Not IsDBNull(RowView1("ChargeUnit")) Then
                RowView1_ChargeUnit = CType(RowView1("ChargeUnit"), String) '计费项目单位
            End If
            If Not IsDBNull(RowView1("IsCalculatedEnvironment")) Then
                RowView1_IsCalculatedEnvironment = CType(RowView1("IsCalculatedEnvironment"), String) '是否缩放系数
            End If
            If Not IsDBNull(RowView1("ItemEnvironment")) Then
                RowView1_ItemEnvironment = CType(RowView1("ItemEnvironment"), String) '缩放系数
            End If
            If Not IsDBNull(RowView1("IsCalculatedHeight")) Then
                RowView1_IsCalculatedHeight = CType(RowView1("IsCalculatedHeight"), String) '是否高度系数
            End If
            If Not IsDBNull(RowView1("TestItemHeight")) Then
                RowView1_TestItemHeight = CType(RowView1("TestItemHeight"), String) '高度系数
            End If
            RowView1_TemplateTag = CType(RowView1("TemplateTag"), String) '是否模板
            If Not IsDBNull(RowView1("UploadTag")) Then
                RowView1_UploadTag = CType(RowView1("UploadTag"), String) '是否上传
            End If
            RowView1.EndEdit()

            RowView2.BeginEdit()
            RowView2_ItemCategory2 = CType(RowView2("ItemCategory2"), String) '检测项目类别
            RowView2_TestItem = CType(RowView2("TestItem"), String) '检测项目名称
            RowView2_TestStandard = CType(RowView2("TestStandard"), String) '检测项目标准
            RowView2_MeasureValue = CType(RowView2("MeasureValue"), String) '实测值
            RowView2_TestItemUnit = CType(RowView2("TestItemUnit"), String) '计量单位
            RowView2_ChargeTag = CType(RowView2("ChargeTag"), String)  '是否计费
            If Not IsDBNull(RowView2("ChargeItem")) Then
                RowView2_ChargeItem = CType(RowView2("ChargeItem"), String) '计费项目名称
            End If
            If Not IsDBNull(RowView2("ChargeStandard")) Then
                RowView2_ChargeStandard = CType(RowView2("ChargeStandard"), String) '计费项目标准
            End If
            RowView2_ChargeStandardID = CType(RowView2("ChargeStandardID"), String) '计费项目标准ID
            If Not IsDBNull(RowView2("ChargeUnitPrice")) Then
                RowView2_ChargeUnitPrice = CType(RowView2("ChargeUnitPrice"), String) '计费项目单价                    
            End If
            If Not IsDBNull(RowView2("ChargeUnit")) Then
                RowView2_ChargeUnit = CType(RowView2("ChargeUnit"), String) '计费项目单位
            End If
            If Not IsDBNull(RowView2("IsCalculatedEnvironment")) Then
                RowView2_IsCalculatedEnvironment = CType(RowView2("IsCalculatedEnvironment"), String) '是否缩放系数
            End If
            If Not IsDBNull(RowView2("ItemEnvironment")) Then
                RowView2_ItemEnvironment = CType(RowView2("ItemEnvironment"), String) '缩放系数
            End If
            If Not IsDBNull(RowView2("IsCalculatedHeight")) Then
                RowView2_IsCalculatedHeight = CType(RowView2("IsCalculatedHeight"), String) '是否高度系数
            End If
            If Not IsDBNull(RowView2("TestItemHeight")) Then
                RowView2_TestItemHeight = CType(RowView2("TestItemHeight"), String) '高度系数
            End If
            RowView2_TemplateTag = CType(RowView2("TemplateTag"), String) '是否模板
            If Not IsDBNull(RowView2("UploadTag")) Then
                RowView2_UploadTag = CType(RowView2("UploadTag"), String) '是否上传
            End If
            RowView2.EndEdit()

            ' Both rows are fully read into locals before either is written, so the values can
            ' cross over. Writing RowView1 before reading RowView2 would copy RowView2's values
            ' into both rows.
            RowView1.BeginEdit()
            RowView1("ItemCategory2") = RowView2_ItemCategory2 '检测项目类别
            RowView1("TestItem") = RowView2_TestItem '检测项目名称
            RowView1("TestStandard") = RowView2_TestStandard '检测项目标准
            RowView1("MeasureValue") = RowView2_MeasureValue '实测值
            RowView1("TestItemUnit") = RowView2_TestItemUnit '计量单位
            RowView1("ChargeTag") = RowView2_ChargeTag '是否计费
            If RowView2_ChargeItem IsNot Nothing Then
                RowView1("ChargeItem") = RowView2_ChargeItem '计费项目名称
            End If
            If RowView2_ChargeStandard IsNot Nothing Then
                RowView1("ChargeStandard") = RowView2_ChargeStandard '计费项目标准
            End If
            RowView1("ChargeStandardID") = RowView2_ChargeStandardID '计费项目标准ID
            If RowView2_ChargeUnitPrice IsNot Nothing Then
                RowView1("ChargeUnitPrice") = RowView2_ChargeUnitPrice '计费项目单价
            End If
            If RowView2_ChargeUnit IsNot Nothing Then
                RowView1("ChargeUnit") = RowView2_ChargeUnit '计费项目单位
            End If
            If RowView2_IsCalculatedEnvironment IsNot Nothing Then
                RowView1("IsCalculatedEnvironment") = RowView2_IsCalculatedEnvironment '是否缩放系数
            End If
            If RowView2_ItemEnvironment IsNot Nothing Then
                RowView1("ItemEnvironment") = RowView2_ItemEnvironment '缩放系数
            End If
            If RowView2_IsCalculatedHeight IsNot Nothing Then
                RowView1("IsCalculatedHeight") = RowView2_IsCalculatedHeight '是否高度系数
            End If
            If RowView2_TestItemHeight IsNot Nothing Then
                RowView1("TestItemHeight") = RowView2_TestItemHeight '高度系数
            End If
            RowView1("TemplateTag") = RowView2_TemplateTag '是否模板
            ' An empty UploadTag from the lower row is written as "0", not as "". A DBNull
            ' UploadTag reaches this point as "", so it lands in the upper row as "0".
            If RowView2_UploadTag IsNot Nothing Then
                If RowView2_UploadTag = "" Then
                    RowView1("UploadTag") = "0" '是否上传
                Else
                    RowView1("UploadTag") = RowView2_UploadTag '是否上传
                End If
            End If
            RowView1.EndEdit()

            RowView2.BeginEdit()
            RowView2("ItemCategory2") = RowView1_ItemCategory2 '检测项目类别
            RowView2("TestItem") = RowView1_TestItem '检测项目名称
            RowView2("TestStandard") = RowView1_TestStandard '检测项目标准
            RowView2("MeasureValue") = RowView1_MeasureValue '实测值
            RowView2("TestItemUnit") = RowView1_TestItemUnit '计量单位
            RowView2("ChargeTag") = RowView1_ChargeTag '是否计费
            If RowView1_ChargeItem IsNot Nothing Then
                RowView2("ChargeItem") = RowView1_ChargeItem '计费项目名称
            End If
            If RowView1_ChargeStandard IsNot Nothing Then
                RowView2("ChargeStandard") = RowView1_ChargeStandard '计费项目标准
            End If
            RowView2("ChargeStandardID") = RowView1_ChargeStandardID '计费项目标准ID
            If RowView1_ChargeUnitPrice IsNot Nothing Then
                RowView2("ChargeUnitPrice") = RowView1_ChargeUnitPrice '计费项目单价
            End If
            If RowView1_ChargeUnit IsNot Nothing Then
                RowView2("ChargeUnit") = RowView1_ChargeUnit '计费项目单位
            End If
            If RowView1_IsCalculatedEnvironment IsNot Nothing Then
                RowView2("IsCalculatedEnvironment") = RowView1_IsCalculatedEnvironment '是否缩放系数
            End If
            If RowView1_ItemEnvironment IsNot Nothing Then
                RowView2("ItemEnvironment") = RowView1_ItemEnvironment '缩放系数
            End If
            If RowView1_IsCalculatedHeight IsNot Nothing Then
                RowView2("IsCalculatedHeight") = RowView1_IsCalculatedHeight '是否高度系数
            End If
            If RowView1_TestItemHeight IsNot Nothing Then
                RowView2("TestItemHeight") = RowView1_TestItemHeight '高度系数
            End If
            RowView2("TemplateTag") = RowView1_TemplateTag '是否模板
            ' Same rule in the other direction: an empty or DBNull UploadTag from the upper row
            ' becomes "0" in the lower row.
            If RowView1_UploadTag IsNot Nothing Then
                If RowView1_UploadTag = "" Then
                    RowView2("UploadTag") = "0" '是否上传
                Else
                    RowView2("UploadTag") = RowView1_UploadTag '是否上传
                End If
            End If

            RowView2.EndEdit()

        Catch ex As Exception
            ' The cursor is reset to Arrow before the modal message box. The exception text is
            ' shown with SoftWare_Name as the title.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("出现错误！" & vbCr & "错误代码：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub TextBlock1_MouseEnter(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles TextBlock1.MouseEnter
        ' The Hand cursor is set on entry. MouseLeave sets Arrow again and hides the caption
        ' window.
        Me.Cursor = System.Windows.Input.Cursors.Hand
        ' The caption window is shown 150 to the left of and 100 above the pointer position taken
        ' on the screen.
        Dim pointer_pos As System.Windows.Point = Me.PointToScreen(System.Windows.Input.Mouse.GetPosition(Me))
        ' Example: a pointer at screen point (800, 500) puts the caption window's top-left corner
        ' at (650, 400).
        caption_window.Left = pointer_pos.X - 150
        caption_window.Top = pointer_pos.Y - 100
        caption_window.Show()
    End Sub

    ''' <summary>
    ''' Undoes both effects of MouseEnter. The caption window is hidden, not closed, so the same
    ''' instance can be shown again on the next hover.
    ''' </summary>
    Private Sub TextBlock1_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles TextBlock1.MouseLeave
        Me.Cursor = System.Windows.Input.Cursors.Arrow
        caption_window.Hide()
    End Sub

    Private Sub TextBlock1_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles TextBlock1.MouseDown
        ' ShowDialog opens Window_PDF_Show modally, so this window waits until the viewer is
        ' closed. The constructor is given an empty string.
        Dim myWindow As Window_PDF_Show = New Window_PDF_Show("")
        myWindow.ShowDialog()
    End Sub

    ''' <summary>
    ''' Sets the shared counters the_times_item and the_times_hiden back to zero when the mouse is
    ''' released. This method has no Handles clause.
    ''' </summary>
    Private Sub TabItem_BasicInfo_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        the_times_item = 0
        the_times_hiden = 0
    End Sub

    Private Sub TabItem_Report_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)

    End Sub

    ''' <summary>
    ''' Adds one test item to daset_private through the detail dialog. The shared TestItem_ fields
    ''' link this handler and the dialog: TemplateTag, SequenceNumber and ItemCategory2 are set
    ''' before ShowDialog, and after an OK result the fields are read into a new row. The row is
    ''' only added to the in-memory table; it reaches the database when Button_TestItemSave_M2_Click
    ''' runs the adapter update.
    ''' </summary>
    Private Sub Button_TestItemAdd_M2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_TestItemAdd_M2.Click
        Try
            TestItem_TemplateTag = 0
            ' The next number is the private grid's row count plus one. For example, with 4 items
            ' shown the new item gets 5.
            TestItem_SequenceNumber = DataGrid_private.Items.Count + 1
            ' The category is set before the dialog opens. Whatever value the field holds after
            ' the dialog closes is what the row stores.
            TestItem_ItemCategory2 = "等电位连接及接地"
            Dim TestItem_detail As Window_FLDQJC_TestItemDetail = New Window_FLDQJC_TestItemDetail
            TestItem_detail.ShowDialog()
            ' DialogResult is a nullable Boolean. A row is added only when it is True; closing the
            ' dialog any other way leaves the table unchanged.
            If TestItem_detail.DialogResult = True Then
                Dim Daset_DataRow As DataRow
                Daset_DataRow = daset_private.Tables(0).NewRow
                ' TestItemID and GroupID each get a fresh GUID, so every item added here starts in
                ' its own group.
                Daset_DataRow("TestItemID") = Guid.NewGuid.ToString
                Daset_DataRow("SequenceNumber") = TestItem_SequenceNumber
                Daset_DataRow("GroupID") = Guid.NewGuid.ToString
                Daset_DataRow("ReportTypeID") = Page_TypeSet.the_reporttype_id
                Daset_DataRow("ItemCategory2") = TestItem_ItemCategory2
                Daset_DataRow("TestItem") = TestItem_TestItem
                Daset_DataRow("TestStandard") = TestItem_TestStandard
                Daset_DataRow("MeasureValue") = TestItem_MeasureValue
                Daset_DataRow("TestItemUnit") = TestItem_TestItemUnit
                Daset_DataRow("ChargeTag") = TestItem_ChargeTag
                Daset_DataRow("ChargeItem") = TestItem_ChargeItem
                Daset_DataRow("ChargeUnit") = TestItem_ChargeUnit
                Daset_DataRow("IsCalculatedHeight") = TestItem_IsCalculatedHeight
                Daset_DataRow("TestItemHeight") = TestItem_ChargeHight
                Daset_DataRow("IsCalculatedEnvironment") = TestItem_IsCalculatedEnvironment
                Daset_DataRow("ItemEnvironment") = TestItem_ItemEnvironment
                Daset_DataRow("ChargeStandard") = TestItem_ChargeStandard
                Daset_DataRow("ChargeStandardID") = TestItem_ChargeStandardID
                Daset_DataRow("ChargeUnitPrice") = TestItem_ChargeUnitPrice
                ' GreatTime is stored as text in yyyy-MM-dd HH:mm:ss form, using the local clock.
                ' For example, 2:15 pm is stored with a time part of 14:15:00.
                Daset_DataRow("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
                ' New items are never marked as templates. ReportTypeID and ReportTypeName come
                ' from the current report type in Page_TypeSet.
                Daset_DataRow("TempLateTag") = "0"
                Daset_DataRow("LicenseNumber") = LicenseNumber
                Daset_DataRow("ReportTypeName") = Page_TypeSet.the_reporttype_name
                daset_private.Tables(0).Rows.Add(Daset_DataRow)
            End If
            ' The shared fields are cleared after every dialog, accepted or not, so the next add
            ' starts with no leftover values. TestItem_ProtectionGrade is cleared too, although
            ' this handler never sets it.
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
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as Button_TestItemAdd_M2_Click, but it uses DataGrid_public and daset_public, and
    ''' the new row gets no ReportTypeName. The save handler below updates only daset_private, so
    ''' this table is not written there.
    ''' </summary>
    Private Sub Button_TestItemAdd_M22_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_TestItemAdd_M22.Click
        Try
            TestItem_TemplateTag = 0
            ' The count is taken from the public grid, so private and public items are numbered
            ' separately. For example, 2 public rows give the new item number 3, whatever the
            ' private grid holds.
            TestItem_SequenceNumber = DataGrid_public.Items.Count + 1
            TestItem_ItemCategory2 = "等电位连接及接地"
            Dim TestItem_detail As Window_FLDQJC_TestItemDetail = New Window_FLDQJC_TestItemDetail
            TestItem_detail.ShowDialog()
            If TestItem_detail.DialogResult = True Then
                Dim Daset_DataRow As DataRow
                Daset_DataRow = daset_public.Tables(0).NewRow
                Daset_DataRow("TestItemID") = Guid.NewGuid.ToString
                Daset_DataRow("SequenceNumber") = TestItem_SequenceNumber
                Daset_DataRow("GroupID") = Guid.NewGuid.ToString
                Daset_DataRow("ReportTypeID") = Page_TypeSet.the_reporttype_id
                Daset_DataRow("ItemCategory2") = TestItem_ItemCategory2
                Daset_DataRow("TestItem") = TestItem_TestItem
                Daset_DataRow("TestStandard") = TestItem_TestStandard
                Daset_DataRow("MeasureValue") = TestItem_MeasureValue
                Daset_DataRow("TestItemUnit") = TestItem_TestItemUnit
                Daset_DataRow("ChargeTag") = TestItem_ChargeTag
                Daset_DataRow("ChargeItem") = TestItem_ChargeItem
                Daset_DataRow("ChargeUnit") = TestItem_ChargeUnit
                Daset_DataRow("IsCalculatedHeight") = TestItem_IsCalculatedHeight
                Daset_DataRow("TestItemHeight") = TestItem_ChargeHight
                Daset_DataRow("IsCalculatedEnvironment") = TestItem_IsCalculatedEnvironment
                Daset_DataRow("ItemEnvironment") = TestItem_ItemEnvironment
                Daset_DataRow("ChargeStandard") = TestItem_ChargeStandard
                Daset_DataRow("ChargeStandardID") = TestItem_ChargeStandardID
                Daset_DataRow("ChargeUnitPrice") = TestItem_ChargeUnitPrice
                Daset_DataRow("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
                Daset_DataRow("TempLateTag") = "0"
                Daset_DataRow("LicenseNumber") = LicenseNumber
                daset_public.Tables(0).Rows.Add(Daset_DataRow)
            End If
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
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Checks every row of DataGrid_private, fills default values into optional columns, then
    ''' writes daset_private through adapter_private. The button states are set at the start. If a
    ''' check exits early, Edit stays enabled and the other four stay disabled, while the "good"
    ''' resource button and dataedit keep their earlier state. Answering No skips the checks and the
    ''' save but still runs the reset after the If.
    ''' </summary>
    Private Sub Button_TestItemSave_M2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_TestItemSave_M2.Click
        Try
            Dim missingItems As String = ""
            Button_TestItemEdit_M2.IsEnabled = True
            Button_TestItemAdd_M2.IsEnabled = False
            Button_TestItem_dele_M2.IsEnabled = False
            Button_TestItemCancel_M2.IsEnabled = False
            Button_TestItemSave_M2.IsEnabled = False
            Dim myreader As SqlClient.SqlDataReader = Nothing
            If MsgBox("请确定检测项目、数据输入完整，确认吗？", vbQuestion + vbYesNo, "提 示") = vbYes Then
                Dim i_item_x As Integer = 0
                Dim DataRow_x As DataRowView
                For i_item_x = 0 To DataGrid_private.Items.Count - 1
                    DataRow_x = CType(DataGrid_private.Items(i_item_x), DataRowView)
                    ' Required columns are checked in this order: ItemCategory2, TestItem,
                    ' TestStandard, MeasureValue, TestItemUnit. The first empty one stops the
                    ' whole save and names that row's SequenceNumber. A DBNull gives "" from
                    ' ToString, so it counts as empty. Defaults already written into earlier rows
                    ' stay in the table.
                    If DataRow_x("ItemCategory2").ToString = "" Then
                        MsgBox("序号为： <" & DataRow_x("SequenceNumber").ToString & "> 的检测项目类别为空，请检查完整性！", vbInformation, "提示")
                        Exit Sub
                    End If
                    If DataRow_x("TestItem").ToString = "" Then
                        MsgBox("序号为： <" & DataRow_x("SequenceNumber").ToString & "> 的检测项目为空，请检查完整性！", vbInformation, "提示")
                        Exit Sub
                    End If
                    If DataRow_x("TestStandard").ToString = "" Then
                        MsgBox("序号为： <" & DataRow_x("SequenceNumber").ToString & "> 的检测标准为空，请检查完整性！", vbInformation, "提示")
                        Exit Sub
                    End If
                    If DataRow_x("MeasureValue").ToString = "" Then
                        MsgBox("序号为： <" & DataRow_x("SequenceNumber").ToString & "> 的实测值为空，请检查完整性！", vbInformation, "提示")
                        Exit Sub
                    End If
                    If DataRow_x("TestItemUnit").ToString = "" Then
                        MsgBox("序号为： <" & DataRow_x("SequenceNumber").ToString & "> 的计量单位为空，请检查完整性！", vbInformation, "提示")
                        Exit Sub
                    End If
                    ' Optional columns get fixed defaults: flags, IDs and prices get "0",
                    ' ChargeItem and ChargeUnit get "--", and ItemEnvironment and TestItemHeight
                    ' get "1". These writes change the rows, so the adapter update below sends
                    ' them as well.
                    If DataRow_x("ChargeTag").ToString = "" Then
                        DataRow_x("ChargeTag") = "0"
                    End If
                    If DataRow_x("ChargeItem").ToString = "" Then
                        DataRow_x("ChargeItem") = "--"
                    End If
                    If DataRow_x("ChargeStandardID").ToString = "" Then
                        DataRow_x("ChargeStandardID") = "0"
                    End If
                    If DataRow_x("ChargeStandard").ToString = "" Then
                        DataRow_x("ChargeStandard") = "0"
                    End If
                    If DataRow_x("ChargeUnit").ToString = "" Then
                        DataRow_x("ChargeUnit") = "--"
                    End If
                    ' TestItemNumber is not set by either add handler in this class. It gets a
                    ' value only here, at save time.
                    If DataRow_x("TestItemNumber").ToString = "" Then
                        DataRow_x("TestItemNumber") = "0"
                    End If
                    If DataRow_x("IsCalculatedEnvironment").ToString = "" Then
                        DataRow_x("IsCalculatedEnvironment") = "0"
                    End If
                    If DataRow_x("ItemEnvironment").ToString = "" Then
                        DataRow_x("ItemEnvironment") = "1"
                    End If
                    If DataRow_x("IsCalculatedHeight").ToString = "" Then
                        DataRow_x("IsCalculatedHeight") = "0"
                    End If
                    If DataRow_x("TestItemHeight").ToString = "" Then
                        DataRow_x("TestItemHeight") = "1"
                    End If
                    If DataRow_x("ChargeUnitPrice").ToString = "" Then
                        DataRow_x("ChargeUnitPrice") = "0"
                    End If
                    ' An UploadTag of "1" is rewritten as -1 before saving; any other value is
                    ' left unchanged.
                    If DataRow_x("uploadtag").ToString = "1" Then
                        DataRow_x("uploadtag") = -1
                    End If
                    ' Rows whose TestStandard is "*", "#" or "--" are exempt from this check. An
                    ' empty MeasureValue has already stopped the save above, so only "--" can add
                    ' a name here. For example, items A and B that both hold "--" give the list
                    ' "A、B".
                    If DataRow_x("TestStandard").ToString = "*" Or DataRow_x("TestStandard").ToString = "#" Or DataRow_x("TestStandard").ToString = "--" Then

                    Else
                        If DataRow_x("MeasureValue").ToString = "" Or DataRow_x("MeasureValue").ToString = "--" Then
                            If missingItems.Length > 0 Then
                                missingItems = missingItems & "、" & DataRow_x("TestItem").ToString
                            Else
                                missingItems = DataRow_x("TestItem").ToString
                            End If
                        End If
                    End If
                Next
                ' The missing-value list is only a warning; the save goes ahead after the message.
                If missingItems.Length > 0 Then
                    MsgBox("检测项目 " & missingItems & " 有要求，但未录入，可能存在风险！", vbInformation, "提示")
                End If
                ' GetUpdateCommand is called on builder_private before Update. Update then writes
                ' the pending added, changed and deleted rows of daset_private to the database,
                ' including the defaults filled in above.
                builder_private.GetUpdateCommand()
                adapter_private.Update(daset_private)
                MsgBox("检测项目数据保存成功！", vbInformation, "提示")
                ' The "good" resource button is disabled here and again after the If, so it ends
                ' disabled whether the user saves or declines. Is_Edit with False runs only after
                ' a successful Update.
                Dim command As Button = CType(Me.Resources.Item("good"), Button)
                command.IsEnabled = False
                Is_Edit(WrapPanel_M, False)
            End If
            Dim command1 As Button = CType(Me.Resources.Item("good"), Button)
            command1.IsEnabled = False
            ' dataedit is reset to 0 on both the Yes and the No paths. It is not reset when a
            ' check or an exception exits early.
            dataedit = 0
            Button_TestItemEdit_M2.IsEnabled = True
            Button_TestItemAdd_M2.IsEnabled = False
            Button_TestItem_dele_M2.IsEnabled = False
            Button_TestItemCancel_M2.IsEnabled = False
            Button_TestItemSave_M2.IsEnabled = False
        Catch ex As Exception
            ' An exception from Update ends up here with the buttons as set at the start: Edit
            ' enabled and the other four disabled.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Enters edit mode by setting the exact reverse of the save handler's button states. Because
    ''' of this, these two handlers never enable Edit together with the Add, Delete, Cancel and Save
    ''' group.
    ''' </summary>
    Private Sub Button_TestItemEdit_M2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_TestItemEdit_M2.Click
        Button_TestItemAdd_M2.IsEnabled = True
        Button_TestItem_dele_M2.IsEnabled = True
        Button_TestItemCancel_M2.IsEnabled = True
        Button_TestItemSave_M2.IsEnabled = True
        Button_TestItemEdit_M2.IsEnabled = False

    End Sub

End Class
