Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Controls.Ribbon
Imports TXTextControl

' The editor's state and its mail-merge members, which the other pieces call.
' A merge field stands in the text as «name» and in ApplicationFields with the name as its text.
Partial Public Class MainWindow
    Inherits System.Windows.Controls.Ribbon.RibbonWindow

    Private DOC_TYPE As String
    Private AC_SQL As Boolean
    Private M_MSG As String
    Private the_word As Byte()

    ''' <summary>
    ''' Nothing until a data source is chosen; each merge member checks it before use.
    ''' </summary>
    Private _dbCon As DbConnectionAdapter
    Private _objSel As FrameBase
    Private _fileHandler As FileHandler
    Private _fileDragDropHandler As FileDragDropHandler
    Private _bHighlightFields As Boolean = True
    Private _bUpdatingTextWrapToggleButtons As Boolean
    Private _bHdrFtrActivated As Boolean
    Private _strInsertTableGalleryCategory As String
    Private _fldDispModeCur As FieldDisplayMode = FieldDisplayMode.ShowFieldText
    ''' <summary>
    ''' Holds the template text while the preview shows merged text, and is Nothing when not
    ''' previewing. Merging and field checks read it in preference to the live text.
    ''' </summary>
    Private _bufferedDoc As String
    ''' <summary>
    ''' Zero-based row of the selected table; GoToRecord clamps it to the row range.
    ''' </summary>
    Private _recordIndex As Integer

    Private Const MsgNoDataSource As String = "请先选择数据源。"
    Private Const MsgNoTableSelected As String = "请先选择数据表。"
    Private Const MsgNoFields As String = "文档中没有合并域。"

    ''' <summary>
    ''' Matches «name» where the name contains no « or ». For example, "Dear «Name»," gives group 1
    ''' = Name.
    ''' </summary>
    Private Shared ReadOnly FieldPattern As New Regex("«([^«»]+)»")

    Private Function FieldText(ByVal name As String) As String
        Return "«" & name & "»"
    End Function

    Private Sub InsertMergeField()
        ' A missing source and a missing table both show the same message.
        If _dbCon Is Nothing OrElse _dbCon.SelectedTable Is Nothing Then
            MessageBox.Show(MsgNoDataSource, ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If
        ShowMergeFieldSelectionDialog(_dbCon.SelectedTable.Name)
    End Sub

    Private Sub InsertMergeField(ByVal name As String)
        ' The ApplicationField only records the name. Merging and the field commands work only on
        ' the «name» text written next.
        _textControl.ApplicationFields.Add(New ApplicationField With {.Text = name})
        _textControl.Selection.Text = FieldText(name)
        _fileHandler.DocumentDirty = True
    End Sub

    Private Sub InsertSpecialField(ByVal code As String)
        ' A special field is just a merge field with a reserved name. MergeRecord treats only DATE
        ' specially; IF, NEXT and the others merge as column names, and become empty when no
        ' column has that name.
        InsertMergeField(code)
    End Sub

    Private Sub InsertIfField()
        InsertSpecialField("IF")
    End Sub

    Private Sub InsertIncludeTextField()
        InsertSpecialField("INCLUDETEXT")
    End Sub

    Private Sub InsertDateField()
        InsertSpecialField("DATE")
    End Sub

    Private Sub InsertNextField()
        InsertSpecialField("NEXT")
    End Sub

    Private Sub InsertNextIfField()
        InsertSpecialField("NEXTIF")
    End Sub

    ''' <summary>
    ''' The field whose «name» text holds the input position, or Nothing.
    ''' </summary>
    Private Function FieldAtInputPosition() As Match
        Dim pos As Integer = _textControl.Selection.Start
        For Each m As Match In FieldPattern.Matches(_textControl.Text)
            ' Both ends are inclusive, so a caret just after the closing » still counts. For
            ' example, in "ab«X»" the field covers positions 2 to 5.
            If pos >= m.Index AndAlso pos <= m.Index + m.Length Then Return m
        Next
        Return Nothing
    End Function

    Private Sub FieldSettings()
        Dim m As Match = FieldAtInputPosition()
        If m Is Nothing Then Return
        Dim name As String = m.Groups(1).Value
        ' The field is rewritten only when the box returns True and name is not empty.
        If InputBox.ShowInputBox("Field Name", name, Me) AndAlso name.Length > 0 Then
            ' The old span is cut out and the new text is put at the same index. Text after it
            ' shifts by the change in length.
            _textControl.Text = _textControl.Text.Remove(m.Index, m.Length).Insert(m.Index, FieldText(name))
            _fileHandler.DocumentDirty = True
            UpdateFieldValues()
        End If
    End Sub

    Private Sub DeleteField()
        Dim m As Match = FieldAtInputPosition()
        If m Is Nothing Then Return
        ' Only the «name» text is removed; the ApplicationFields entry is left as it is.
        _textControl.Text = _textControl.Text.Remove(m.Index, m.Length)
        _fileHandler.DocumentDirty = True
    End Sub

    ''' <summary>
    ''' Inserts a merge block: the chosen columns between «BEGIN:table» and «END:table».
    ''' </summary>
    Private Sub InsertMergeBlock(ByVal blockName As String)
        If _dbCon Is Nothing Then
            MessageBox.Show(MsgNoDataSource, ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If
        If String.IsNullOrEmpty(blockName) Then
            If _dbCon.SelectedTable Is Nothing Then
                MessageBox.Show(MsgNoTableSelected, ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
                Return
            End If
            ' An empty name means a new block for the selected table. EditMergeBlock passes an
            ' existing block's name instead.
            blockName = _dbCon.SelectedTable.Name
        End If
        Dim dlg As New InsertMergeBlockDialog(blockName, _dbCon, _textControl) With {.Owner = Me}
        If dlg.ShowDialog() <> True OrElse dlg.SelectedColumnNames.Count = 0 Then Return
        ' Table-row blocks separate fields with tabs; other blocks use spaces. For example,
        ' columns A and B in a table row with a header give "A<tab>B", a line break, then
        ' «BEGIN:T»«A»<tab>«B»«END:T».
        Dim sep As String = If(dlg.BlockType = InsertMergeBlockDialog.BlockTemplateType.TableRow, vbTab, " ")
        Dim sb As New System.Text.StringBuilder
        ' The header line sits outside the block, so it appears once rather than once per row.
        If dlg.AddTableHeaderRow Then sb.AppendLine(String.Join(sep, dlg.SelectedColumnNames))
        sb.Append(FieldText("BEGIN:" & blockName))
        sb.Append(String.Join(sep, dlg.SelectedColumnNames.ConvertAll(Function(n) FieldText(n))))
        sb.Append(FieldText("END:" & blockName))
        _textControl.Selection.Text = sb.ToString()
        _fileHandler.DocumentDirty = True
    End Sub

    Private Sub EditMergeBlock()
        Dim m As Match = FieldAtInputPosition()
        ' Acts only when the caret is on a «BEGIN:…» field. Substring(6) strips the six characters
        ' of "BEGIN:".
        If m Is Nothing OrElse Not m.Groups(1).Value.StartsWith("BEGIN:") Then Return
        InsertMergeBlock(m.Groups(1).Value.Substring(6))
    End Sub

    Private Function DocumentContainsFields() As Boolean
        ' During the preview the shown text has its fields replaced, so the buffered template is
        ' checked instead.
        Return FieldPattern.IsMatch(If(_bufferedDoc, _textControl.Text))
    End Function

    Private Function DocumentContainsNamedObjects() As Boolean
        For Each f As FrameBase In _textControl.Frames
            If Not String.IsNullOrEmpty(f.Name) Then Return True
        Next
        Return False
    End Function

    Private Sub SetDefaultFieldProperties()
        ' The fields' shading follows _bHighlightFields; a field shows only as its «name» text, so
        ' there is no shading to set.
    End Sub

    Private Sub ListTablesAndViews()
        ' Both menus are cleared even without a source, so a removed source leaves them empty.
        rmbSelectTable.Items.Clear()
        rsbInsertMergeField.Items.Clear()
        If _dbCon IsNot Nothing Then
            ' Tables are listed first, then views, in the same order in both menus.
            Dim names As New List(Of String)(_dbCon.TableNames)
            names.AddRange(_dbCon.ViewNames)
            For Each n As String In names
                Dim tableItem As New RibbonMenuItem With {.Header = n, .IsCheckable = True}
                AddHandler tableItem.Click, AddressOf SelectTable_Click
                rmbSelectTable.Items.Add(tableItem)
                Dim fieldItem As New RibbonMenuItem With {.Header = n}
                AddHandler fieldItem.Click, AddressOf SelectMergeFieldTable_Click
                rsbInsertMergeField.Items.Add(fieldItem)
            Next
            SelectCurrentTableInTableAndViewGallery(rmbSelectTable.Items)
        End If
        ' Runs with or without a source, so the block list always matches the source.
        ListAvailableMergeBlocks()
    End Sub

#Region "Records and preview"

    Private Function RecordCount() As Integer
        ' Zero with no source or no table, which makes GoToRecord and PreviewMergeResult do
        ' nothing.
        If _dbCon Is Nothing OrElse _dbCon.SelectedTable Is Nothing Then Return 0
        Return _dbCon.SelectedTable.DataTable.Rows.Count
    End Function

    Private Sub GoToRecord(ByVal index As Integer)
        If RecordCount() = 0 Then Return
        ' Clamped to the row range. For example, with 5 rows, 7 becomes 4 and -1 becomes 0, so
        ' Previous on the first record stays on it.
        _recordIndex = Math.Max(0, Math.Min(index, RecordCount() - 1))
        UpdateFieldValues()
    End Sub

    Private Sub GoToFirstRecord()
        GoToRecord(0)
    End Sub

    Private Sub GoToPreviousRecord()
        GoToRecord(_recordIndex - 1)
    End Sub

    Private Sub GoToNextRecord()
        GoToRecord(_recordIndex + 1)
    End Sub

    Private Sub GoToLastRecord()
        GoToRecord(RecordCount() - 1)
    End Sub

    ''' <summary>
    ''' Shows the current record in the preview; outside the preview the fields keep their names.
    ''' </summary>
    Private Sub UpdateFieldValues()
        ' Outside the preview, or before a template is buffered, nothing is redrawn.
        If rtgbtnPreviewFields IsNot Nothing AndAlso rtgbtnPreviewFields.IsChecked = True AndAlso _bufferedDoc IsNot Nothing Then
            PreviewMergeResult()
        End If
    End Sub

    Private Sub BufferCurrentDoc()
        ' Must run before a preview is shown, because PreviewMergeResult overwrites the live text.
        _bufferedDoc = _textControl.Text
    End Sub

    Private Sub ReloadBufferedDoc()
        If _bufferedDoc Is Nothing Then Return
        _textControl.Text = _bufferedDoc
        ' Clearing the buffer makes later checks and merges read the live text again.
        _bufferedDoc = Nothing
    End Sub

    Private Sub PreviewMergeResult()
        If RecordCount() = 0 Then Return
        ' Always merges the buffered template, so moving between records never merges text that
        ' was already merged.
        _textControl.Text = MergeRecord(_bufferedDoc, _dbCon.SelectedTable.DataTable.Rows(_recordIndex))
    End Sub

    ''' <summary>
    ''' The template with each field replaced by the record's value; a merge block repeats its part
    ''' for each child row of the record (or each row of the block's table when no relation joins them).
    ''' </summary>
    Private Function MergeRecord(ByVal template As String, ByVal row As DataRow) As String
        ' The backreference \1 makes the END name match the BEGIN name. Singleline lets a block
        ' span lines, and the lazy .*? closes at the first matching END.
        Dim blocks As New Regex("«BEGIN:([^«»]+)»(.*?)«END:\1»", RegexOptions.Singleline)
        ' Blocks are expanded before single fields, so their BEGIN and END markers are never
        ' merged as column names.
        Dim text As String = blocks.Replace(template,
            Function(b As Match)
                Dim tbl As DataTable = _dbCon.GetTable(b.Groups(1).Value)
                ' A block whose table is unknown vanishes from the result.
                If tbl Is Nothing Then Return String.Empty
                Dim rows As IEnumerable(Of DataRow) = tbl.Rows.Cast(Of DataRow)()
                For Each rel As DataRelation In row.Table.ChildRelations
                    ' When a relation leads from the record's table to the block's table, only
                    ' this record's child rows are used, and the last matching relation wins. For
                    ' example, a block of order lines inside an order repeats once per line of
                    ' that order.
                    If rel.ChildTable Is tbl Then rows = row.GetChildRows(rel)
                Next
                ' Each row merges the block's inner text recursively, so blocks of other tables
                ' can be nested inside.
                Return String.Concat(rows.Select(Function(r) MergeRecord(b.Groups(2).Value, r)))
            End Function)
        Return FieldPattern.Replace(text,
            Function(m As Match)
                Dim name As String = m.Groups(1).Value
                ' DATE becomes today's date in the short format of the current culture.
                If name = "DATE" Then Return Date.Today.ToShortDateString()
                ' A DBNull value becomes an empty string; a name that matches no column also
                ' merges as empty.
                If row.Table.Columns.Contains(name) Then Return Convert.ToString(row(name))
                Return String.Empty
            End Function)
    End Function

    Private Function MergeAll() As List(Of String)
        Dim docs As New List(Of String)
        ' Callers check MergePossible first, which lets this use _dbCon.SelectedTable without a
        ' check. The result holds one text per row, in row order.
        Dim template As String = If(_bufferedDoc, _textControl.Text)
        For Each row As DataRow In _dbCon.SelectedTable.DataTable.Rows
            docs.Add(MergeRecord(template, row))
        Next
        Return docs
    End Function

#End Region

#Region "Finish merge"

    Private Sub MergeIntoCurrentDoc()
        If Not MergePossible() Then Return
        ' Merging happens before the preview is switched off and the buffer is cleared, so it
        ' still reads the template.
        Dim docs As List(Of String) = MergeAll()
        rtgbtnPreviewFields.IsChecked = False
        ReloadBufferedDoc()
        ' The merged texts are joined by a line break and a form feed.
        _textControl.Text = String.Join(vbCrLf & vbFormFeed, docs)
        _fileHandler.DocumentDirty = True
    End Sub

    Private Sub MergeSaveSingleDoc(ByVal fileType As StreamType, ByVal fileName As String)
        If Not MergePossible() Then Return
        ' All merged texts go into one file, with the same line break and form feed between them.
        File.WriteAllText(fileName, String.Join(vbCrLf & vbFormFeed, MergeAll()))
    End Sub

    Private Sub MergeToMultipleFiles(ByVal fileType As StreamType, ByVal folder As String)
        If Not MergePossible() Then Return
        Dim ext As String = FileTypeExtension(fileType)
        Dim docs As List(Of String) = MergeAll()
        For i As Integer = 0 To docs.Count - 1
            ' Files are named 1, 2, 3 and so on in row order, and existing files with those names
            ' are overwritten.
            File.WriteAllText(Path.Combine(folder, (i + 1).ToString() & ext), docs(i))
        Next
    End Sub

    Private Shared Function FileTypeExtension(ByVal fileType As StreamType) As String
        Select Case fileType
            Case StreamType.HTMLFormat : Return ".htm"
            Case StreamType.PlainText : Return ".txt"
            Case StreamType.MSWord : Return ".doc"
            Case StreamType.InternalUnicodeFormat : Return ".tx"
            ' RichTextFormat, and any type not listed above, get .rtf.
            Case Else : Return ".rtf"
        End Select
    End Function

    Private Sub MergePrint()
        If Not MergePossible() Then Return
        ' Passed as a delegate so nothing is merged unless the printer dialog is accepted.
        PrintTexts(AddressOf MergeAll)
    End Sub

    ''' <summary>
    ''' Asks for a printer, then prints the texts, each starting on a new page.
    ''' </summary>
    Private Sub PrintTexts(ByVal texts As Func(Of List(Of String)))
        Dim dlg As New PrintDialog
        If dlg.ShowDialog() <> True Then Return
        Dim doc As New FlowDocument
        For Each d As String In texts()
            ' Only the first text starts without a page break; each text is printed as a single
            ' paragraph.
            doc.Blocks.Add(New System.Windows.Documents.Paragraph(New Run(d)) With {.BreakPageBefore = doc.Blocks.Count > 0})
        Next
        dlg.PrintDocument(DirectCast(doc, IDocumentPaginatorSource).DocumentPaginator, ProductName)
    End Sub

#End Region

    ''' <summary>
    ''' Asks whether to save the changed document; False means the user cancelled.
    ''' </summary>
    Private Function FileSaveQuestion() As Boolean
        Select Case MessageBox.Show("文档已修改，要保存吗？", ProductName, MessageBoxButton.YesNoCancel, MessageBoxImage.Question)
            Case MessageBoxResult.Yes
                _fileHandler.FileSave()
                ' Returns True only if the save cleared the dirty flag. Cancelling the save dialog
                ' leaves the flag set, which counts as cancel.
                Return Not _fileHandler.DocumentDirty
            Case MessageBoxResult.No
                Return True
            Case Else
                ' Cancel, or closing the box, stops the pending action.
                Return False
        End Select
    End Function
End Class
