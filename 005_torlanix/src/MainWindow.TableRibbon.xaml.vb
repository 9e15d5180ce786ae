' Ribbon command handlers for the main window drive the text control's tables, text frames, layout
' direction setting and mail merge. Most Executed handlers act on the table that Tables.GetItem()
' returns from _textControl. The CanExecute handlers enable a command only when such a table
' exists and reports that the operation is allowed. The insert-table gallery is a canvas of
' rectangles built by PopulateTableInsertMenuItem; each rectangle's Tag point holds a column and
' row count that the mouse handlers show in the gallery header and pass to Tables.Add. The
' mail-merge handlers hand off to other MainWindow methods, and the preview path checks edition,
' data source and fields before it makes the control read-only.
Imports System.Windows
Imports System.Windows.Resources
Imports System.Windows.Threading
Imports System.Windows.Media
Imports System.Windows.Controls
Imports System.Windows.Shapes
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.Windows.Input
Imports Microsoft.Win32
Imports System.IO
Imports System.Windows.Markup
Imports System.Reflection
Imports System.Xml
Imports System.Security
Imports System.Printing

Imports TXTextControl
Imports TXTextControl.Windows.Controls

Imports C1.WPF.FlexGrid
Imports C1.WPF.C1Chart
Imports TorlaLia.SyncNavigator.ThirdPartyLib
Imports System.Printing.PrintTicket

Imports MapInfo
Imports MapInfo.Styles


Partial Public Class MainWindow
    Inherits System.Windows.Controls.Ribbon.RibbonWindow

#Region "Insert Ribbon Event Handlers"

#Region "Insert Tab - Tables Group"

    ''' <summary>
    '''     Adds a table to the textcontrol via a dialog box.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InsertTableHandler(ByVal sender As Object, _
                                   ByVal e As ExecutedRoutedEventArgs)
        ' Tables.Add with no arguments returns True only when a table was actually inserted, so
        ' cancelling the dialog leaves the dirty flag unchanged.
        If _textControl.Tables.Add() Then
            _fileHandler.DocumentDirty = True
        End If
    End Sub

    ''' <summary>
    ''' Shared CanExecute for commands that need a table. It enables them whenever GetItem() returns
    ''' a table, without asking about any specific operation.
    ''' </summary>
    Private Sub CanExecuteTableRelated(ByVal sender As Object, _
                                       ByVal e As CanExecuteRoutedEventArgs)
        ' Before the control exists, returning early leaves CanExecute at its WPF default of
        ' False, so the command stays disabled.
        If _textControl Is Nothing Then
            Return
        End If

        e.CanExecute = Not _textControl.Tables.GetItem() Is Nothing
    End Sub

    ''' <summary>
    '''     Returns a value that indicates if cells can be removed.
    ''' </summary>
    ''' <param name="sender">The RibbonGroup object containing the table related items.</param>
    ''' <param name="e">The arguments necessary to handle the CanExecuteEventHandler.</param>
    Private Sub CanRemoveTableCells(ByVal sender As Object, _
                                    ByVal e As CanExecuteRoutedEventArgs)
        ' Uses the same guard pattern as the other CanRemove/CanSplit handlers: no control or no
        ' table leaves CanExecute False, and otherwise the table's own capability flag decides.
        If _textControl Is Nothing Then
            Return
        End If

        Dim table As Table = _textControl.Tables.GetItem()

        If table Is Nothing Then
            Return
        End If

        ' Cells.CanRemove alone decides enablement, so the ribbon never offers a removal that the
        ' table reports as impossible.
        e.CanExecute = table.Cells.CanRemove
    End Sub

    ''' <summary>
    '''     Returns a value that indicates if columns can be removed.
    ''' </summary>
    ''' <param name="sender">The RibbonGroup object containing the table related items.</param>
    ''' <param name="e">The arguments necessary to handle the CanExecuteEventHandler.</param>
    Private Sub CanRemoveTableColumns(ByVal sender As Object, _
                                      ByVal e As CanExecuteRoutedEventArgs)
        If _textControl Is Nothing Then
            Return
        End If

        Dim table As Table = _textControl.Tables.GetItem()

        If table Is Nothing Then
            Return
        End If

        ' Column removal is gated separately from cell and row removal because each collection
        ' reports its own CanRemove.
        e.CanExecute = table.Columns.CanRemove
    End Sub

    ''' <summary>
    '''     Returns a value that indicates if rows can be removed.
    ''' </summary>
    ''' <param name="sender">The RibbonGroup object containing the table related items.</param>
    ''' <param name="e">The arguments necessary to handle the CanExecuteEventHandler.</param>
    Private Sub CanRemoveTableRows(ByVal sender As Object, _
                                   ByVal e As CanExecuteRoutedEventArgs)
        If _textControl Is Nothing Then
            Return
        End If

        Dim table As Table = _textControl.Tables.GetItem()

        If table Is Nothing Then
            Return
        End If

        ' The row-delete and "delete whole row" commands can both bind to this check, since both
        ' call Rows.Remove.
        e.CanExecute = table.Rows.CanRemove
    End Sub

    ''' <summary>
    '''     Returns a value that indicates if the current table can be split.
    ''' </summary>
    ''' <param name="sender">The RibbonGroup object containing the table related items.</param>
    ''' <param name="e">The arguments necessary to handle the CanExecuteEventHandler.</param>
    Private Sub CanSplitTable(ByVal sender As Object, _
                              ByVal e As CanExecuteRoutedEventArgs)
        If _textControl Is Nothing Then
            Return
        End If

        Dim table As Table = _textControl.Tables.GetItem()

        If table Is Nothing Then
            Return
        End If

        ' CanSplit is a table-level flag, so it governs splitting the table itself, not splitting
        ' cells.
        e.CanExecute = table.CanSplit
    End Sub

    Private Sub TableGridLinesHandler(ByVal sender As Object, _
                                      ByVal e As ExecutedRoutedEventArgs)
        ' The grid-line setting follows the toggle button's checked state. Comparing it with True
        ' turns the button's nullable state into the Boolean the property takes.
        _textControl.Tables.GridLines = TableGridLinesToggleButton.IsChecked = True
    End Sub

    Private Sub TablePropertiesHandler(ByVal sender As Object, _
                                       ByVal e As ExecutedRoutedEventArgs)
        ' Opens the text control's own table format dialog; any changes are applied by that
        ' dialog, not here.
        _textControl.TableFormatDialog()
    End Sub

#Region "Insert Tab - Tables Group - Select Sub-Menu"

    Private Sub SelectTableHandler(ByVal sender As Object, _
                                   ByVal e As ExecutedRoutedEventArgs)
        ' Selects the whole table returned by GetItem().
        _textControl.Tables.GetItem().Select()
    End Sub

    Private Sub SelectTableColumnHandler(ByVal sender As Object, _
                                         ByVal e As ExecutedRoutedEventArgs)
        ' The chained GetItem() calls can fail when there is no current table or column, so the
        ' exception is swallowed and the command just does nothing.
        Try
            _textControl.Tables.GetItem().Columns.GetItem().Select()
        Catch
            ' Nothing to do.
        End Try
    End Sub

    Private Sub SelectTableRowHandler(ByVal sender As Object, _
                                      ByVal e As ExecutedRoutedEventArgs)
        ' Same pattern as the column case, applied to the current row.
        Try
            _textControl.Tables.GetItem().Rows.GetItem().Select()
        Catch
            ' Nothing to do.
        End Try
    End Sub
    Private Sub SelectTableCellHandler(ByVal sender As Object, _
                                       ByVal e As ExecutedRoutedEventArgs)
        ' Same pattern again, down to a single cell; a failure anywhere in the chain is ignored.
        Try
            _textControl.Tables.GetItem().Cells.GetItem().Select()
        Catch
            ' Nothing to do.
        End Try
    End Sub

#End Region

#Region "Insert Tab - Tables Group - Create Table Dialog"

    ''' <summary>
    ''' Returns every gallery rectangle to the idle colours that PopulateTableInsertMenuItem and the
    ''' MouseMove handler use.
    ''' </summary>
    Private Sub ResetTableCellRectangles()
        ' The typed For Each casts each child to Rectangle, so the container must hold only
        ' rectangles, as PopulateTableInsertMenuItem builds it.
        For Each child As Rectangle In InsertTblCellMnuItemContainer.Children
            child.Fill = Brushes.AliceBlue
            child.Stroke = Brushes.Black
        Next


    End Sub

#End Region

#End Region

#Region "Insert Tab - Rows&Columns Group"

    ''' <summary>
    ''' Removes the table as a whole through the Tables collection rather than through GetItem().
    ''' </summary>
    Private Sub DeleteTableHandler(ByVal sender As Object, _
                                   ByVal e As ExecutedRoutedEventArgs)
        _textControl.Tables.Remove()
    End Sub

#Region "Insert Tab - Rows&Columns Group - Delete Sub-Menu"

    Private Sub DeleteTableColumnsHandler(ByVal sender As Object, _
                                          ByVal e As ExecutedRoutedEventArgs)
        ' Removes columns from the current table; the CanRemoveTableColumns check is what keeps
        ' this from running when removal isn't allowed.
        _textControl.Tables.GetItem().Columns.Remove()
    End Sub

    Private Sub DeleteTableRowsHandler(ByVal sender As Object, _
                                       ByVal e As ExecutedRoutedEventArgs)
        ' Removes rows of the current table, with availability governed by CanRemoveTableRows.
        _textControl.Tables.GetItem().Rows.Remove()
    End Sub

    Private Sub DeleteCellsMoveLeftHandler(ByVal sender As Object, _
                                           ByVal e As ExecutedRoutedEventArgs)
        ' Cells.Remove is the operation the "move left" menu entry maps to; the shifting of the
        ' remaining cells is done by the table itself.
        _textControl.Tables.GetItem().Cells.Remove()
    End Sub

    Private Sub DeleteCellsWholeRowHandler(ByVal sender As Object, _
                                           ByVal e As ExecutedRoutedEventArgs)
        ' This "delete whole row" entry does the same Rows.Remove as DeleteTableRowsHandler.
        _textControl.Tables.GetItem().Rows.Remove()
    End Sub

    Private Sub DeleteCellsWholeColumnHandler(ByVal sender As Object, _
                                              ByVal e As ExecutedRoutedEventArgs)
        ' This "delete whole column" entry does the same Columns.Remove as
        ' DeleteTableColumnsHandler.
        _textControl.Tables.GetItem().Columns.Remove()
    End Sub
#End Region

#Region "Insert Tab - Rows&Columns Group - Insert Sub-Menu"

    Private Sub InsertColumnRightHandler(ByVal sender As Object, _
                                         ByVal e As ExecutedRoutedEventArgs)
        ' TableAddPosition.After puts the new column to the right of the current one. The left
        ' variant below differs only by using Before.
        _textControl.Tables.GetItem().Columns.Add(TableAddPosition.After)
    End Sub

    Private Sub InsertColumnLeftHandler(ByVal sender As Object, _
                                        ByVal e As ExecutedRoutedEventArgs)
        _textControl.Tables.GetItem().Columns.Add(TableAddPosition.Before)
    End Sub

    Private Sub InsertRowAboveHandler(ByVal sender As Object, _
                                      ByVal e As ExecutedRoutedEventArgs)
        ' Exactly one row is added, placed before the current row by TableAddPosition.Before.
        _textControl.Tables.GetItem().Rows.Add(TableAddPosition.Before, 1)
    End Sub

    Private Sub InsertRowBelowHandler(ByVal sender As Object, _
                                      ByVal e As ExecutedRoutedEventArgs)
        ' Exactly one row is added, placed after the current row.
        _textControl.Tables.GetItem().Rows.Add(TableAddPosition.After, 1)
    End Sub

#End Region

#End Region

#Region "Insert Tab - Merge&Split Group"

    Private Sub MergeCellsHandler(ByVal sender As Object, _
                                  ByVal e As ExecutedRoutedEventArgs)
        ' Merges the selected cells; whether this is possible is reported by CanMergeCells, which
        ' EnableSplitAndMergeBtns reflects on the button.
        _textControl.Tables.GetItem().MergeCells()
    End Sub

    Private Sub SplitCellsHandler(ByVal sender As Object, _
                                  ByVal e As ExecutedRoutedEventArgs)
        ' SplitCells is the counterpart of MergeCells, with its button enabled from CanSplitCells.
        _textControl.Tables.GetItem().SplitCells()
    End Sub

    Private Sub SplitTableAboveHandler(ByVal sender As Object, _
                                       ByVal e As ExecutedRoutedEventArgs)
        ' Splits the whole table at the current position, with Before choosing the split above it.
        ' CanSplitTable gates both directions.
        _textControl.Tables.GetItem().Split(TableAddPosition.Before)
    End Sub

    Private Sub SplitTableBelowHandler(ByVal sender As Object, _
                                       ByVal e As ExecutedRoutedEventArgs)
        ' After chooses the split below the current position.
        _textControl.Tables.GetItem().Split(TableAddPosition.After)
    End Sub

#End Region

#Region "Insert Tab - Cell Alignment Group"

    ''' <summary>
    ''' The command parameter is a two-letter code: the first letter picks the cell's vertical
    ''' alignment (T, C, B for top, center, bottom) and the second picks the paragraph's horizontal
    ''' alignment (L, C, R, J). For example, "CR" centres the cell content vertically and
    ''' right-aligns the selected text.
    ''' </summary>
    Private Sub TableCellAlignHandler(ByVal sender As Object, _
                                      ByVal e As ExecutedRoutedEventArgs)

        Dim paraFormat As ParagraphFormat

        ' A missing or non-string parameter ends the handler with no change.
        Dim strParameter As String = TryCast(e.Parameter, String)
        If strParameter Is Nothing Then
            Return
        End If

        Dim table As Table = _textControl.Tables.GetItem()
        If table Is Nothing Then
            Return
        End If

        ' Horizontal alignment is applied through the selection's paragraph format, while vertical
        ' alignment goes to the cell's CellFormat. The two halves of the code therefore target
        ' different objects.
        paraFormat = _textControl.Selection.ParagraphFormat

        ' Without a current cell there is nothing to align, so neither alignment is changed, even
        ' though the paragraph format was already fetched.
        If table.Cells.GetItem() Is Nothing Then
            Return
        End If

        ' A code outside the twelve listed cases matches no branch and changes nothing.
        Select Case strParameter
            Case "TL"
                table.Cells.GetItem().CellFormat.VerticalAlignment = TXTextControl.VerticalAlignment.Top
                paraFormat.Alignment = TXTextControl.HorizontalAlignment.Left

            Case "TC"
                table.Cells.GetItem().CellFormat.VerticalAlignment = TXTextControl.VerticalAlignment.Top
                paraFormat.Alignment = TXTextControl.HorizontalAlignment.Center

            Case "TR"
                table.Cells.GetItem().CellFormat.VerticalAlignment = TXTextControl.VerticalAlignment.Top
                paraFormat.Alignment = TXTextControl.HorizontalAlignment.Right

            Case "TJ"
                table.Cells.GetItem().CellFormat.VerticalAlignment = TXTextControl.VerticalAlignment.Top
                paraFormat.Alignment = TXTextControl.HorizontalAlignment.Justify

            Case "CL"
                table.Cells.GetItem().CellFormat.VerticalAlignment = TXTextControl.VerticalAlignment.Center
                paraFormat.Alignment = TXTextControl.HorizontalAlignment.Left

            Case "CC"
                table.Cells.GetItem().CellFormat.VerticalAlignment = TXTextControl.VerticalAlignment.Center
                paraFormat.Alignment = TXTextControl.HorizontalAlignment.Center

            Case "CR"
                table.Cells.GetItem().CellFormat.VerticalAlignment = TXTextControl.VerticalAlignment.Center
                paraFormat.Alignment = TXTextControl.HorizontalAlignment.Right

            Case "CJ"
                table.Cells.GetItem().CellFormat.VerticalAlignment = TXTextControl.VerticalAlignment.Center
                paraFormat.Alignment = TXTextControl.HorizontalAlignment.Justify

            Case "BL"
                table.Cells.GetItem().CellFormat.VerticalAlignment = TXTextControl.VerticalAlignment.Bottom
                paraFormat.Alignment = TXTextControl.HorizontalAlignment.Left

            Case "BC"
                table.Cells.GetItem().CellFormat.VerticalAlignment = TXTextControl.VerticalAlignment.Bottom
                paraFormat.Alignment = TXTextControl.HorizontalAlignment.Center

            Case "BR"
                table.Cells.GetItem().CellFormat.VerticalAlignment = TXTextControl.VerticalAlignment.Bottom
                paraFormat.Alignment = TXTextControl.HorizontalAlignment.Right

            Case "BJ"
                table.Cells.GetItem().CellFormat.VerticalAlignment = TXTextControl.VerticalAlignment.Bottom
                paraFormat.Alignment = TXTextControl.HorizontalAlignment.Justify
        End Select

    End Sub

    ''' <summary>
    ''' Switches all twelve alignment radio buttons together, so the grid is either fully usable or
    ''' fully greyed out.
    ''' </summary>
    Private Sub EnableTblCellAlignBtns(ByVal bEnable As Boolean)
        TableCellAlignRadioBtnTL.IsEnabled = bEnable
        TableCellAlignRadioBtnTC.IsEnabled = bEnable
        TableCellAlignRadioBtnTR.IsEnabled = bEnable
        TableCellAlignRadioBtnTJ.IsEnabled = bEnable
        TableCellAlignRadioBtnCL.IsEnabled = bEnable
        TableCellAlignRadioBtnCC.IsEnabled = bEnable
        TableCellAlignRadioBtnCR.IsEnabled = bEnable
        TableCellAlignRadioBtnCJ.IsEnabled = bEnable
        TableCellAlignRadioBtnBL.IsEnabled = bEnable
        TableCellAlignRadioBtnBC.IsEnabled = bEnable
        TableCellAlignRadioBtnBR.IsEnabled = bEnable
        TableCellAlignRadioBtnBJ.IsEnabled = bEnable

    End Sub

    ''' <summary>
    ''' Syncs the alignment radio grid with the caret. The cell's vertical alignment picks the row,
    ''' and the selection's paragraph alignment picks the column, so a centred cell with justified
    ''' text checks CJ.
    ''' </summary>
    Private Sub CheckTblCellAlignBtns(ByVal cell As TableCell)
        ' A null cell leaves every radio button as it was.
        If cell Is Nothing Then
            Return
        End If

        Try
            ' Vertical alignments outside Top, Center and Bottom, and any other horizontal values,
            ' fall through and leave the current check state untouched.
            Select Case cell.CellFormat.VerticalAlignment
                Case TXTextControl.VerticalAlignment.Top
                    Select Case _textControl.Selection.ParagraphFormat.Alignment
                        Case TXTextControl.HorizontalAlignment.Left
                            TableCellAlignRadioBtnTL.IsChecked = True

                        Case TXTextControl.HorizontalAlignment.Right
                            TableCellAlignRadioBtnTR.IsChecked = True

                        Case TXTextControl.HorizontalAlignment.Center
                            TableCellAlignRadioBtnTC.IsChecked = True

                        Case TXTextControl.HorizontalAlignment.Justify
                            TableCellAlignRadioBtnTJ.IsChecked = True

                        Case Else
                            ' Nothing to do.
                    End Select

                Case TXTextControl.VerticalAlignment.Center
                    Select Case _textControl.Selection.ParagraphFormat.Alignment
                        Case TXTextControl.HorizontalAlignment.Left
                            TableCellAlignRadioBtnCL.IsChecked = True

                        Case TXTextControl.HorizontalAlignment.Right
                            TableCellAlignRadioBtnCR.IsChecked = True

                        Case TXTextControl.HorizontalAlignment.Center
                            TableCellAlignRadioBtnCC.IsChecked = True

                        Case TXTextControl.HorizontalAlignment.Justify
                            TableCellAlignRadioBtnCJ.IsChecked = True

                        Case Else
                            ' Nothing to do.
                    End Select

                Case TXTextControl.VerticalAlignment.Bottom
                    Select Case _textControl.Selection.ParagraphFormat.Alignment
                        Case TXTextControl.HorizontalAlignment.Left
                            TableCellAlignRadioBtnBL.IsChecked = True

                        Case TXTextControl.HorizontalAlignment.Right
                            TableCellAlignRadioBtnBR.IsChecked = True

                        Case TXTextControl.HorizontalAlignment.Center
                            TableCellAlignRadioBtnBC.IsChecked = True

                        Case TXTextControl.HorizontalAlignment.Justify
                            TableCellAlignRadioBtnBJ.IsChecked = True

                        Case Else
                            ' Nothing to do.
                    End Select
            End Select

        Catch ex As Exception
            ' Any exception while reading the formats is shown to the user as an information
            ' message instead of propagating out of the UI update.
            MessageBox.Show(ex.Message, ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
        End Try
    End Sub

#End Region

#Region "Insert Tab - Insert Group"

    ''' <summary>
    ''' With no table, the merge and split buttons keep their previous enabled state.
    ''' </summary>
    Private Sub EnableSplitAndMergeBtns(ByVal tbl As Table)
        If tbl Is Nothing Then
            Return
        End If

        ' Each button follows the table's own flag, so merge and split can be enabled
        ' independently.
        rbtnMergeCells.IsEnabled = tbl.CanMergeCells
        rbtnSplitCells.IsEnabled = tbl.CanSplitCells
    End Sub

    ''' <summary>
    ''' With no table, the insert buttons keep their previous enabled state.
    ''' </summary>
    Private Sub EnableInsertBtns(ByVal tbl As Table)
        If tbl Is Nothing Then
            Return
        End If

        ' Above and below share Rows.CanAdd, and left and right share Columns.CanAdd, because the
        ' position does not affect whether an add is allowed.
        rbtnInsertAbove.IsEnabled = tbl.Rows.CanAdd
        rbtnInsertBelow.IsEnabled = tbl.Rows.CanAdd
        rbtnInsertRight.IsEnabled = tbl.Columns.CanAdd
        rbtnInsertLeft.IsEnabled = tbl.Columns.CanAdd
    End Sub

    Private Sub InsertTblCellMnuItemContainer_MouseMove(sender As Object, e As System.Windows.Input.MouseEventArgs)
        ' The pointer position is taken relative to the container, so it is directly comparable
        ' with each rectangle's offset inside the canvas.
        Dim point = e.GetPosition(InsertTblCellMnuItemContainer)


        ' A rectangle is highlighted when its top-left corner is at or above-left of the pointer,
        ' which colours a block from the grid origin to the hovered cell. For example, with
        ' rectWidth 10 and margin 2, offsets step by 12. A pointer at (25, 13) then passes columns
        ' at X 0, 12 and 24 and rows at Y 0 and 12, highlighting a 3x2 block.
        For Each child As Rectangle In InsertTblCellMnuItemContainer.Children
            Dim vector As Vector = VisualTreeHelper.GetOffset(child)
            If point.X >= vector.X AndAlso point.Y >= vector.Y Then
                child.Fill = Brushes.LightYellow
                child.Stroke = Brushes.Orange
            Else
                child.Fill = Brushes.AliceBlue
                child.Stroke = Brushes.Black
            End If
        Next


    End Sub

    ''' <summary>
    ''' Leaving the gallery clears the highlight and puts back the category header that the
    ''' MouseEnter handler replaced with a size label.
    ''' </summary>
    Private Sub InsertTblCellMnuItemContainer_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs)
        ResetTableCellRectangles()
        rgcInsertTable.Header = _strInsertTableGalleryCategory
    End Sub

    ''' <summary>
    ''' Builds a grid of clickable rectangles: width is the column count and height is the row
    ''' count. The container size is (rectWidth + margin) times the count in each direction, so
    ''' every rectangle gets one trailing margin.
    ''' </summary>
    Private Sub PopulateTableInsertMenuItem(ByVal width As Integer, _
                                            ByVal height As Integer, _
                                            ByVal rectWidth As Integer, _
                                            ByVal rectHeight As Integer, _
                                            ByVal margin As Integer)

        InsertTblCellMnuItemContainer.Width = (rectWidth + margin) * width
        InsertTblCellMnuItemContainer.Height = (rectHeight + margin) * height

        For top As Integer = 0 To height - 1
            For left As Integer = 0 To width - 1
                Dim rectangle As New Rectangle
                rectangle.Width = rectWidth
                rectangle.Height = rectHeight
                rectangle.Stroke = Brushes.Black
                rectangle.Fill = Brushes.AliceBlue
                ' The Tag stores the 1-based (column, row) this rectangle represents. The top-left
                ' rectangle is (1, 1), so hovering or clicking it means a 1x1 table.
                rectangle.Tag = New Point(left + 1, top + 1)

                With rectangle
                    AddHandler .MouseLeftButtonDown, AddressOf TableInsertRectangle_MouseLeftButtonDown
                    AddHandler .MouseEnter, AddressOf TableInsertRectangle_MouseEnter
                    ' move rectangle to the right position
                    Canvas.SetLeft(rectangle, (left * margin) + (left * rectWidth))
                    Canvas.SetTop(rectangle, (top * margin) + (top * rectHeight))
                    ' add rectangle to container
                    InsertTblCellMnuItemContainer.Children.Add(rectangle)
                End With

            Next
        Next
    End Sub

    Private Sub TableInsertRectangle_MouseEnter(ByVal sender As Object, _
                                                ByVal e As MouseEventArgs)
        ' Reads back the (column, row) Tag set in PopulateTableInsertMenuItem.
        Dim rows As Point = CType(CType(sender, Rectangle).Tag, Point)

        ' The header shows columns first, then rows, so the rectangle tagged (3, 2) displays "3x2
        ' table".
        rgcInsertTable.Header = rows.X.ToString & "x" & rows.Y.ToString & " table"

    End Sub

    Private Sub TableInsertRectangle_MouseLeftButtonDown(ByVal sender As Object, _
                                                         ByVal e As MouseButtonEventArgs)
        Dim point As Point = DirectCast(DirectCast(sender, Rectangle).Tag, Point)
        ' The row count (Tag.Y) is passed first and the column count (Tag.X) second. Clicking the
        ' rectangle tagged (3, 2) therefore inserts 2 rows by 3 columns.
        _textControl.Tables.Add(CInt(point.Y), CInt(point.X))
    End Sub

    Private Sub InsertTextFrameHandler(ByVal sender As Object, _
                                       ByVal e As ExecutedRoutedEventArgs)

        ' The same constant is used for width and height, so the new frame is always square.
        Const intInchCm As Integer = 2268

        Dim size As New System.Drawing.Size(intInchCm, intInchCm)
        Dim textFrame As New TextFrame(size)
        ' The selection start is the character index the frame is anchored near.
        Dim pos As Integer = _textControl.Selection.Start

        Dim anchorTextPoint As System.Drawing.Point

        Try
            ' The positioned insert is used only when the document has characters and a character
            ' and paragraph can be resolved at the caret; otherwise the frame is added with a
            ' plain left alignment.
            If (_textControl.TextChars.Count > 0) AndAlso
                (Not _textControl.TextChars(pos) Is Nothing) AndAlso
                (Not _textControl.Paragraphs.GetItem(pos) Is Nothing) AndAlso
                (pos < _textControl.TextChars.Count) Then ' Otherwise in a case that the textcontrol is totally empty

                ' Bounds of the caret character and of its paragraph's first character. The frame
                ' offset is computed between these two rectangles, so it is relative to the
                ' paragraph.
                Dim posTextChar As System.Drawing.Rectangle = _textControl.TextChars(pos).Bounds
                Dim posParagraphStart As System.Drawing.Rectangle = _textControl.TextChars(_textControl.Paragraphs.GetItem(pos).Start).Bounds

                ' When the paragraph's Start equals pos + 1, the paragraph's first character is
                ' used in place of the caret character. This makes the offset start at the
                ' paragraph's own first character.
                If (_textControl.Paragraphs.GetItem(pos).Start = pos + 1) Then
                    posTextChar = posParagraphStart
                End If

                ' X is the distance from the paragraph start to the right edge of the caret
                ' character, and Y is the vertical distance between them. For example, a character
                ' at Left 1500 with Width 100 in a paragraph starting at Left 1000 gives X = 600;
                ' Tops of 2000 and 1700 give Y = 300.
                anchorTextPoint = New System.Drawing.Point((posTextChar.Left - posParagraphStart.Left) + posTextChar.Width, _
                                            posTextChar.Top - posParagraphStart.Top)

                '-1 => whole document
                _textControl.TextFrames.Add(textFrame, anchorTextPoint, -1, TXTextControl.TextFrameInsertionMode.DisplaceText)
            Else
                ' Fallback for an empty document or unresolvable caret: the frame is aligned left
                ' and still covers the whole document, with text displaced around it.
                _textControl.TextFrames.Add(textFrame, TXTextControl.HorizontalAlignment.Left, -1, _
                                            TXTextControl.TextFrameInsertionMode.DisplaceText)
            End If

        Catch ex As Exception
            ' Failures from resolving characters, paragraphs or adding the frame are reported as
            ' an information message, and no frame is added.
            MessageBox.Show(ex.Message, ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
        End Try
    End Sub

    ''' <summary>
    '''     Handles the Execute command for the InsertFile RibbonCommand.
    ''' </summary>
    ''' <param name="sender">The ImageButton that triggers the command command.</param>
    ''' <param name="e">The arguments the handle the OnExecute function.</param>
    Private Sub InsertFileHandler(ByVal sender As Object, _
                                  ByVal e As ExecutedRoutedEventArgs)
        Try
            ' The file handler does the insert, and any exception it throws is shown to the user
            ' instead of escaping the command.
            _fileHandler.Insert()
        Catch ex As Exception
            MessageBox.Show(ex.Message, ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
        End Try
    End Sub

#End Region

#End Region

#Region "Layout Direction"

    ''' <summary>
    ''' The question is asked before the setting is stored. The new direction is saved whichever
    ''' answer is given, so it takes effect on the next start even if the user declines to restart
    ''' now.
    ''' </summary>
    Private Sub DirectionRadioButton_Checked(ByVal sender As Object, _
                                             ByVal e As RoutedEventArgs)
        Dim result As MessageBoxResult = MessageBox.Show(Me, "Your settings changes have been saved. You must restart the application in order for them to take effect. Do you want to restart now?", "Change Form Layout", MessageBoxButton.YesNo, MessageBoxImage.Information)

        If sender Is rrbtnLeftToRight Then
            My.Settings.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        ElseIf sender Is rrbtnRightToLeft Then
            My.Settings.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        End If

        ' Saving before the restart is required, because the new process reads the persisted
        ' settings when it starts.
        My.Settings.Save()

        If result = MessageBoxResult.Yes Then
            ' Restarting means launching the application's own executable and then shutting this
            ' instance down.
            Process.Start(Application.ResourceAssembly.Location)
            Application.Current.Shutdown()
        End If
    End Sub

#End Region

#Region "Mailings Ribbon Event Handlers"

    ''' <summary>
    ''' Most mailing handlers below only forward to MainWindow methods, keeping command wiring
    ''' separate from the merge logic.
    ''' </summary>
    Private Sub SelectDataSourceHandler(ByVal sender As Object, _
                                        ByVal e As ExecutedRoutedEventArgs)
        SelectDataSource()
    End Sub

    Private Sub EditDataRelationsHandler(ByVal sender As Object, _
                                         ByVal e As ExecutedRoutedEventArgs)
        EditDataRelations()
    End Sub

    Private Sub LoadDataSourceConfigHandler(ByVal sender As Object, _
                                            ByVal e As ExecutedRoutedEventArgs)
        LoadDataSourceConfig()
    End Sub

    Private Sub SaveDataSourceConfigHandler(ByVal sender As Object, _
                                            ByVal e As ExecutedRoutedEventArgs)
        SaveDataSourceConfig()
    End Sub

    Private Sub LoadSampleDatabaseHandler(ByVal sender As Object, _
                                          ByVal e As ExecutedRoutedEventArgs)
        ' The sample database is expected one directory above the folder that holds the executing
        ' assembly.
        Dim strAppDir As String = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
        SelectDataSource(strAppDir & "\..\sample_db.xml")
    End Sub

    Private Sub InsertMergeFieldHandler(ByVal sender As Object, _
                                        ByVal e As ExecutedRoutedEventArgs)
        ' The standard edition stops here with an explanatory message, so InsertMergeField runs
        ' only in other editions.
        If IsStandardVersion Then
            MessageBox.Show(_strStdVerExcMessage, ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If

        InsertMergeField()
    End Sub

    Private Sub FieldPropertiesHandler(ByVal sender As Object, _
                                       ByVal e As ExecutedRoutedEventArgs)
        FieldSettings()
    End Sub

    Private Sub DeleteMergeFieldHandler(ByVal sender As Object, _
                                        ByVal e As ExecutedRoutedEventArgs)
        DeleteField()
    End Sub

    Private Sub InsertMergeBlockHandler(ByVal sender As Object, _
                                        ByVal e As ExecutedRoutedEventArgs)
        ' An empty string is passed as the block argument to InsertMergeBlock.
        InsertMergeBlock(String.Empty)
    End Sub

    Private Sub EditMergeBlockHandler(ByVal sender As Object, _
                                      ByVal e As ExecutedRoutedEventArgs)
        EditMergeBlock()
    End Sub

    Private Sub FirstRecordHandler(ByVal sender As Object, _
                                   ByVal e As ExecutedRoutedEventArgs)
        ' The four navigation handlers map one-to-one onto GoToFirstRecord, GoToPreviousRecord,
        ' GoToNextRecord and GoToLastRecord.
        GoToFirstRecord()
    End Sub

    Private Sub PreviousRecordHandler(ByVal sender As Object, _
                                      ByVal e As ExecutedRoutedEventArgs)
        GoToPreviousRecord()
    End Sub

    Private Sub NextRecordHandler(ByVal sender As Object, _
                                  ByVal e As ExecutedRoutedEventArgs)
        GoToNextRecord()
    End Sub

    Private Sub LastRecordHandler(ByVal sender As Object, _
                                  ByVal e As ExecutedRoutedEventArgs)
        GoToLastRecord()
    End Sub

    Private Sub MergeIntoCurrentDocumentHandler(ByVal sender As Object, _
                                                ByVal e As ExecutedRoutedEventArgs)
        MergeIntoCurrentDoc()
    End Sub

    Private Sub MergeIntoSingleFileHandler(ByVal sender As Object, _
                                           ByVal e As ExecutedRoutedEventArgs)
        Dim dlg As SaveDocumentFileDialog
        Dim fileType As StreamType
        Dim strFileExt As String

        ' A missing or non-string parameter becomes an empty extension before it is mapped to a
        ' stream type.
        strFileExt = If(TryCast(e.Parameter, String), String.Empty)
        fileType = FileExtToStreamType(strFileExt)

        ' The mapped type is only the dialog's initial choice. The type actually used is read back
        ' from the dialog, since the user may change it.
        dlg = New SaveDocumentFileDialog With {.SelectedFileType = fileType}

        ' Cancelling the save dialog ends the command before any merge starts.
        If Not dlg.ShowDialog() Then
            Return
        End If

        MergeSaveSingleDoc(dlg.SelectedFileType, dlg.FileName)
    End Sub

    Private Sub MergeIntoSeparateFilesHandler(ByVal sender As Object, _
                                              ByVal e As ExecutedRoutedEventArgs)
        Dim fileType As StreamType
        Dim strFolder As String
        Dim strFileExt As String

        ' Same extension handling as the single-file merge, but here the type is fixed by the
        ' parameter because no save dialog is shown.
        strFileExt = If(TryCast(e.Parameter, String), String.Empty)
        fileType = FileExtToStreamType(strFileExt)

        ' The folder dialog is parented to this window through its native handle.
        strFolder = FolderBrowserDialog.SelectFolder("Browse for Folder", "", New System.Windows.Interop.WindowInteropHelper(Me).Handle)

        ' A Nothing result means the user cancelled, and no files are written.
        If strFolder Is Nothing Then
            Return
        End If

        MergeToMultipleFiles(fileType, strFolder)
    End Sub

    Private Sub MergePrintHandler(ByVal sender As Object, _
                                  ByVal e As ExecutedRoutedEventArgs)
        MergePrint()
    End Sub

    Private Sub rtgbtnHighlightMergeFields_Checked(ByVal sender As Object, _
                                                   ByVal e As RoutedEventArgs)
        ' The flag guard skips SetDefaultFieldProperties when the state is already on, so repeated
        ' Checked events do not reapply field properties.
        If _bHighlightFields Then
            Return
        End If

        ' The flag is updated before the call so that SetDefaultFieldProperties runs with the new
        ' highlight state.
        _bHighlightFields = True
        SetDefaultFieldProperties()
    End Sub

    Private Sub rtgbtnHighlightMergeFields_Unchecked(ByVal sender As Object, _
                                                     ByVal e As RoutedEventArgs)
        ' Mirrors the Checked handler: the work runs only when highlighting is actually turning
        ' off.
        If Not _bHighlightFields Then
            Return
        End If

        _bHighlightFields = False
        SetDefaultFieldProperties()
    End Sub

    Private Sub rrdbtnShowFieldCodes_Checked(ByVal sender As Object, _
                                             ByVal e As RoutedEventArgs)
        ' Both display-mode radio handlers go through CheckFieldDispModeButton, with only the
        ' FieldDisplayMode value differing.
        CheckFieldDispModeButton(FieldDisplayMode.ShowFieldCodes)
    End Sub

    Private Sub rrdbtnShowFieldText_Checked(ByVal sender As Object, _
                                            ByVal e As RoutedEventArgs)
        CheckFieldDispModeButton(FieldDisplayMode.ShowFieldText)
    End Sub

    Private Sub rrdbtnPreviewMergeFields_Checked(ByVal sender As Object, _
                                                 ByVal e As RoutedEventArgs)
        ' The standard edition blocks preview with the same message used for inserting merge
        ' fields.
        If IsStandardVersion Then
            MessageBox.Show(_strStdVerExcMessage, ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If

        Dim bCancel As Boolean = False

        ' Preview needs both a data connection and at least one field in the document. Either
        ' check failing cancels the preview with its own message.
        If _dbCon Is Nothing Then
            MessageBox.Show(MsgNoDataSource, ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
            bCancel = True
        ElseIf Not DocumentContainsFields() Then
            MessageBox.Show(MsgNoFields, ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
            bCancel = True
        End If

        If bCancel Then
            ' Unchecking the toggle keeps the ribbon consistent with the preview not having
            ' started.
            rtgbtnPreviewFields.IsChecked = False
            Return
        End If

        ' Buttons and ribbon elements are disabled and the field-code/text toggles cleared before
        ' the preview, so conflicting field commands cannot run during it.
        EnableMergePreviewCriticalButtons(False)
        EnableMergePreviewCriticalRibbonElements(False)
        rtgbtnShowFieldCodes.IsChecked = False
        rtgbtnShowFieldText.IsChecked = False
        ' The current document is buffered before PreviewMergeResult runs, so this order must stay
        ' as it is.
        BufferCurrentDoc()
        PreviewMergeResult()
        ' The control is made read-only only after the preview has been produced.
        _textControl.EditMode = TXTextControl.EditMode.ReadOnly
    End Sub

#End Region

End Class
