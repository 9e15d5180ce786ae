' Copies the selected test-item row into a new row placed just after it, and regenerates the
' report's barcode image and saves it to the database. View_PP and View_PPN fill the new row the
' same way from the grid's SelectedItem. They differ in where the row goes: View_PP uses the
' selected row's SequenceNumber, while View_PPN takes the position as an argument. Both assume
' SequenceNumber equals grid position plus one, and both shift the later rows to keep that true.
' The barcode handler builds a code from Label_Serialnumber and ReportType, renders it to JPEG
' bytes and passes them to the_svc with an UPDATE for the current serial number.
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports System.Printing
Imports System.Windows.Forms
Imports System.Drawing.Color
Imports C1.WPF.C1FlexGrid
Imports C1.WPF
Imports System.Environment

Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Inserts a copy of the selected row directly below it and bumps the SequenceNumber of every
    ''' later row. Any failure, including a missing selection on an empty grid, ends in the Catch
    ''' message box.
    ''' </summary>
    Private Sub View_PP(sender As Object, e As System.Windows.RoutedEventArgs)
        Try
            FLDQJC_TestItemDataGrid.SelectedIndex = FLDQJC_TestItemDataGrid.SelectedIndex
            ' With nothing selected, the last row becomes the source, so the copy is appended at
            ' the end.
            If FLDQJC_TestItemDataGrid.SelectedIndex = -1 Then
                FLDQJC_TestItemDataGrid.SelectedIndex = FLDQJC_TestItemDataGrid.Items.Count - 1
            Else
                FLDQJC_TestItemDataGrid.SelectedIndex = FLDQJC_TestItemDataGrid.SelectedIndex
            End If
            Dim TempRow_item As DataRow = dada_item.Tables(0).NewRow()
            Dim changerowy As DataRowView = Nothing
            ' The copy takes the next sequence number. For example, a selected row with
            ' SequenceNumber 3 gives the new row 4.
            TempRow_item("SequenceNumber") = (Integer.Parse(FLDQJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString) + 1).ToString
            TempRow_item("ItemCategory2") = FLDQJC_TestItemDataGrid.SelectedItem("ItemCategory2").ToString
            TempRow_item("TestItem") = FLDQJC_TestItemDataGrid.SelectedItem("TestItem").ToString
            TempRow_item("TestStandard") = FLDQJC_TestItemDataGrid.SelectedItem("TestStandard").ToString
            TempRow_item("MeasureValue") = FLDQJC_TestItemDataGrid.SelectedItem("MeasureValue").ToString
            TempRow_item("TestItemUnit") = FLDQJC_TestItemDataGrid.SelectedItem("TestItemUnit").ToString
            ' Nullable columns fall back to the text "0" instead of DBNull. The columns copied
            ' without this check are converted with ToString as they are.
            If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("ChargeTag")) = False Then
                TempRow_item("ChargeTag") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeTag").ToString
            Else
                TempRow_item("ChargeTag") = "0"
            End If
            TempRow_item("ChargeItem") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeItem").ToString
            TempRow_item("ChargeUnit") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeUnit").ToString
            If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedHeight")) = False Then
                TempRow_item("IsCalculatedHeight") = FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedHeight").ToString
            Else
                TempRow_item("IsCalculatedHeight") = "0"
            End If
            TempRow_item("TestItemHeight") = FLDQJC_TestItemDataGrid.SelectedItem("TestItemHeight").ToString
            If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedEnvironment")) = False Then
                TempRow_item("IsCalculatedEnvironment") = FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedEnvironment").ToString
            Else
                TempRow_item("IsCalculatedEnvironment") = "0"
            End If
            If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("ItemEnvironment")) = False Then
                ' Integer.Parse needs whole-number text here. Any other value throws and is
                ' reported by the Catch.
                TempRow_item("ItemEnvironment") = Integer.Parse(FLDQJC_TestItemDataGrid.SelectedItem("ItemEnvironment")).ToString
            Else
                TempRow_item("ItemEnvironment") = "0"
            End If
            If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandard")) = False Then
                TempRow_item("ChargeStandard") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandard").ToString
            Else
                TempRow_item("ChargeStandard") = "0"
            End If
            If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandardID")) = False Then
                TempRow_item("ChargeStandardID") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandardID").ToString
            Else
                TempRow_item("ChargeStandardID") = "0"
            End If
            If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("ChargeUnitPrice")) = False Then
                TempRow_item("ChargeUnitPrice") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeUnitPrice").ToString
            Else
                TempRow_item("ChargeUnitPrice") = "0"
            End If
            ' The copy gets a fresh ID and TemplateTag "0", so it does not share identity with its
            ' source.
            TempRow_item("TestItemID") = Guid.NewGuid.ToString()
            TempRow_item("Serialnumber") = Label_Serialnumber.Content
            TempRow_item("TemplateTag") = "0"
            TempRow_item("SiteYearID") = FLDQJC_TestItemDataGrid.SelectedItem("SiteYearID").ToString
            ' The creation time is stored as text in a fixed 24-hour layout, taken from the local
            ' clock.
            TempRow_item("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
            TempRow_item("LicenseNumber") = LicenseNumber
            ' Inserting at index SequenceNumber puts the row right after the source when sequence
            ' numbers are 1-based and match row order. For example, a source with SequenceNumber 3
            ' sits at index 2, so the copy goes to index 3.
            dada_item.Tables(0).Rows.InsertAt(TempRow_item, Integer.Parse(FLDQJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString))
            ' Rows after the new one are moved down by one. Continuing the example, the old row
            ' with SequenceNumber 4, now at index 4, becomes 5, and so on to the last item. The
            ' upper bound is read once, when the loop starts.
            For i = (Integer.Parse(FLDQJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString) + 1) To (FLDQJC_TestItemDataGrid.Items.Count - 1)
                changerowy = FLDQJC_TestItemDataGrid.Items.Item(i)
                ' BeginEdit/EndEdit commit each renumbering as a single edit of the bound row
                ' view.
                changerowy.BeginEdit()
                changerowy("SequenceNumber") = (Integer.Parse(changerowy("SequenceNumber").ToString) + 1).ToString
                changerowy.EndEdit()
            Next
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Same copy as View_PP, but the caller chooses the position. The row is inserted at index
    ''' item_n with SequenceNumber item_n + 1. It looks up the table by name instead of by index and
    ''' leaves SiteYearID and GreatTime unset. The selection is not checked, so a call with no
    ''' selected row ends in the Catch.
    ''' </summary>
    Private Sub View_PPN(item_n As Integer)
        Try
            Dim TempRow_item As DataRow = dada_item.Tables("FLDQJC_TestItem").NewRow()
            Dim changerowy As DataRowView = Nothing
            TempRow_item("SequenceNumber") = (item_n + 1).ToString
            TempRow_item("ItemCategory2") = FLDQJC_TestItemDataGrid.SelectedItem("ItemCategory2").ToString
            TempRow_item("TestItem") = FLDQJC_TestItemDataGrid.SelectedItem("TestItem").ToString
            TempRow_item("TestStandard") = FLDQJC_TestItemDataGrid.SelectedItem("TestStandard").ToString
            TempRow_item("MeasureValue") = FLDQJC_TestItemDataGrid.SelectedItem("MeasureValue").ToString
            TempRow_item("TestItemUnit") = FLDQJC_TestItemDataGrid.SelectedItem("TestItemUnit").ToString
            If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("ChargeTag")) = False Then
                TempRow_item("ChargeTag") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeTag").ToString
            Else
                TempRow_item("ChargeTag") = "0"
            End If
            TempRow_item("ChargeItem") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeItem").ToString
            TempRow_item("ChargeUnit") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeUnit").ToString
            If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedHeight")) = False Then
                TempRow_item("IsCalculatedHeight") = FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedHeight").ToString
            Else
                TempRow_item("IsCalculatedHeight") = "0"
            End If
            TempRow_item("TestItemHeight") = FLDQJC_TestItemDataGrid.SelectedItem("TestItemHeight").ToString
            If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedEnvironment")) = False Then
                TempRow_item("IsCalculatedEnvironment") = FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedEnvironment").ToString
            Else
                TempRow_item("IsCalculatedEnvironment") = "0"
            End If
            If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("ItemEnvironment")) = False Then
                TempRow_item("ItemEnvironment") = Integer.Parse(FLDQJC_TestItemDataGrid.SelectedItem("ItemEnvironment")).ToString
            Else
                TempRow_item("ItemEnvironment") = "0"
            End If
            If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandard")) = False Then
                TempRow_item("ChargeStandard") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandard").ToString
            Else
                TempRow_item("ChargeStandard") = "0"
            End If
            If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandardID")) = False Then
                TempRow_item("ChargeStandardID") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandardID").ToString
            Else
                TempRow_item("ChargeStandardID") = "0"
            End If
            If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("ChargeUnitPrice")) = False Then
                TempRow_item("ChargeUnitPrice") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeUnitPrice").ToString
            Else
                TempRow_item("ChargeUnitPrice") = "0"
            End If
            TempRow_item("TestItemID") = Guid.NewGuid.ToString()
            TempRow_item("Serialnumber") = Label_Serialnumber.Content
            TempRow_item("TemplateTag") = "0"
            TempRow_item("LicenseNumber") = LicenseNumber
            ' The table index and the new SequenceNumber differ by one, which keeps the 1-based
            ' numbering aligned with the rows.
            dada_item.Tables("FLDQJC_TestItem").Rows.InsertAt(TempRow_item, item_n)
            ' The loop starts after the inserted row, so only the rows that were pushed down are
            ' incremented.
            For i = (item_n + 1) To (FLDQJC_TestItemDataGrid.Items.Count - 1)
                changerowy = FLDQJC_TestItemDataGrid.Items.Item(i)
                changerowy.BeginEdit()
                changerowy("SequenceNumber") = (Integer.Parse(changerowy("SequenceNumber").ToString) + 1).ToString
                changerowy.EndEdit()
            Next
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the barcode for the current report and overwrites the stored image for its serial
    ''' number. The result of the save is shown to the user.
    ''' </summary>
    Private Sub MenuItem_RBarCode_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles MenuItem_RBarCode.Click
        Dim strBarcodeType As String = Nothing
        Try
            Cursor = System.Windows.Input.Cursors.Wait
            ' Each report type maps to a fixed two-digit code. A type not listed leaves
            ' strBarcodeType as Nothing, which VB concatenates as empty text, so the code comes
            ' out two characters shorter.
            Select Case ReportType
                Case "建（构）筑物"
                    strBarcodeType = "01"
                Case "电子信息系统"
                    strBarcodeType = "02"
                Case "银行营业网点"
                    strBarcodeType = "03"
                Case "汽车加油站"
                    strBarcodeType = "04"
                Case "汽车加气站"
                    strBarcodeType = "05"
                Case "贮气站"
                    strBarcodeType = "06"
                Case "石油库罐区"
                    strBarcodeType = "07"
                Case "石油库装卸区"
                    strBarcodeType = "08"
                Case "危险化学品运输车"
                    strBarcodeType = "09"
                Case "风力发电站"
                    strBarcodeType = "10"
                Case "通信基站"
                    strBarcodeType = "11"
                Case "其它场所"
                    strBarcodeType = "12"
                Case "汽车加油加所合建站"
                    strBarcodeType = "13"
                Case "金属塔体"
                    strBarcodeType = "14"
                Case "管道设施"
                    strBarcodeType = "15"
                Case "通用类"
                    strBarcodeType = "16"
            End Select
            ' The code is "D", then serial characters 3 to 6, then the type code, then the last
            ' six serial characters. For example, serial AA1234567890 with type code 11 gives
            ' D123411567890. A serial shorter than six characters makes Substring throw, which the
            ' Catch reports.
            strBarCode = "D" & Label_Serialnumber.Content.Substring(2, 4) & strBarcodeType & Label_Serialnumber.Content.Substring(Len(Label_Serialnumber.Content) - 6, 6)
            Dim bmp As System.Drawing.Bitmap = code39.CreateBarCode(strBarCode, strBarCode, strBarCode, 0, 0)
            Dim memoryStream As New MemoryStream()
            ' The bitmap is encoded to JPEG in memory first, so it can be disposed before its
            ' bytes are read back.
            bmp.Save(memoryStream, System.Drawing.Imaging.ImageFormat.Jpeg)
            bmp.Dispose()
            '设置当前流的位置为流的开始 
            memoryStream.Position = 0
            ' A VB array bound is the upper index, so the bound is one less than the stream
            ' length.
            Dim data() As Byte = New Byte(memoryStream.Length - 1) {}
            ' One Read of the full length fills the array, because the stream was rewound and
            ' holds only the encoded image.
            memoryStream.Read(data, 0, Convert.ToInt32(memoryStream.Length))
            memoryStream.Flush()
            memoryStream.Dispose()
            Dim boolen As Boolean = True
            ' Apostrophes in the serial number are doubled so they cannot end the SQL string
            ' literal early. The JPEG bytes are passed to EXE_SQL_CAL together with a statement
            ' that names @imgDatat. Results are returned through txtMsg and txtAffectRows.
            the_svc.EXE_SQL_CAL("", "update fldqjc_basicinformation set BarCodeImage=@imgDatat where serialnumber ='" & Label_Serialnumber.Content.ToString.Replace("'", "''") & "'" & global_sql, txtMsg, txtAffectRows, boolen, True, boolen, data, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' Success is judged only by the exact message text returned in txtMsg, not by the
            ' affected row count.
            If txtMsg = "执行成功！" Then
                MsgBox("条码修复成功！", MsgBoxStyle.Information, "提示")
            Else
                MsgBox("条码修复失败！", MsgBoxStyle.Information, "提示")
            End If
            Me.Cursor = System.Windows.Input.Cursors.Arrow
        Catch ex As Exception
            ' The wait cursor is reset here too, so a failure does not leave the page looking
            ' busy.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误代码：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
End Class
