' Partial window code that connects the text editor control's events and the ribbon's file
' commands to the rest of the window. Selection and deletion events for images, text frames and
' barcodes refresh _objSel through GetSelectedObject and then update the contextual object tab
' group. Keyboard shortcuts call the same click handlers the ribbon uses, so Ctrl+S and Ctrl+O act
' like the Save and Open items. The file commands share the state held in _fileHandler, mainly
' DocumentFileName and DocumentDirty. The Open and New paths check the dirty flag and ask
' FileSaveQuestion before the document is replaced.
Imports System.Windows
Imports System.Windows.Controls
Imports TXTextControl

Partial Public Class MainWindow
    Inherits System.Windows.Controls.Ribbon.RibbonWindow


    ''' <summary>
    ''' A right-button release on the horizontal ruler opens the editor's tab settings dialog.
    ''' </summary>
    Private Sub rulerBarHor_MouseRightButtonUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        _textControl.TabDialog()
    End Sub

    ''' <summary>
    ''' Each image, text frame and barcode handler below runs the same two steps in this order:
    ''' _objSel is refreshed first, then the contextual tab group is updated, so the tab update
    ''' follows the refreshed selection.
    ''' </summary>
    Private Sub TextControl_ImageDeleted(ByVal sender As Object, ByVal e As TXTextControl.ImageEventArgs)
        GetSelectedObject()
        UpdateContextualObjectTabGroup()
    End Sub

    Private Sub TextControl_TextFrameDeleted(ByVal sender As Object, ByVal e As TXTextControl.TextFrameEventArgs)
        GetSelectedObject()
        UpdateContextualObjectTabGroup()
    End Sub

    Private Sub TextControl_ImageSelected(ByVal sender As Object, ByVal e As TXTextControl.ImageEventArgs)
        GetSelectedObject()
        UpdateContextualObjectTabGroup()
    End Sub

    Private Sub TextControl_ImageDeselected(ByVal sender As Object, ByVal e As TXTextControl.ImageEventArgs)
        GetSelectedObject()
        UpdateContextualObjectTabGroup()
    End Sub

    Private Sub TextControl_TextFrameSelected(ByVal sender As Object, ByVal e As TXTextControl.TextFrameEventArgs)
        GetSelectedObject()
        UpdateContextualObjectTabGroup()
    End Sub

    Private Sub TextControl_TextFrameDeselected(ByVal sender As Object, ByVal e As TXTextControl.TextFrameEventArgs)
        GetSelectedObject()
        UpdateContextualObjectTabGroup()
    End Sub

    Private Sub TextControl_BarcodeDeleted(sender As Object, e As TXTextControl.DataVisualization.BarcodeEventArgs)
        GetSelectedObject()
        UpdateContextualObjectTabGroup()
    End Sub

    Private Sub TextControl_BarcodeSelected(sender As Object, e As TXTextControl.DataVisualization.BarcodeEventArgs)
        GetSelectedObject()
        UpdateContextualObjectTabGroup()
    End Sub

    Private Sub TextControl_BarcodeDeselected(sender As Object, e As TXTextControl.DataVisualization.BarcodeEventArgs)
        GetSelectedObject()
        UpdateContextualObjectTabGroup()
    End Sub

    Private Sub textControl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs)
        ' Only four keys are handled here; any other key passes through the Select Case untouched.
        Select Case e.Key
            Case System.Windows.Input.Key.Insert
                ' Insert toggles between insert and overwrite mode only when none of Ctrl, Alt or
                ' Shift is held, so Shift+Insert and Ctrl+Insert are left alone.
                If (System.Windows.Input.Keyboard.Modifiers And (System.Windows.Input.ModifierKeys.Control Or System.Windows.Input.ModifierKeys.Alt Or _
                    System.Windows.Input.ModifierKeys.Shift)) = 0 Then
                    If _textControl.InsertionMode = TXTextControl.InsertionMode.Insert Then
                        _textControl.InsertionMode = TXTextControl.InsertionMode.Overwrite
                    Else
                        _textControl.InsertionMode = TXTextControl.InsertionMode.Insert
                    End If
                End If
            Case System.Windows.Input.Key.A
                ' Ctrl must be down and both Shift and Alt up: Ctrl+A selects all, while
                ' Ctrl+Shift+A does nothing here. The S and O cases use the same test.
                If (System.Windows.Input.Keyboard.Modifiers And System.Windows.Input.ModifierKeys.Control) <> 0 Then
                    If (System.Windows.Input.Keyboard.Modifiers And (System.Windows.Input.ModifierKeys.Shift Or System.Windows.Input.ModifierKeys.Alt)) = 0 Then
                        _textControl.SelectAll()
                    End If
                End If
            Case System.Windows.Input.Key.S
                If (System.Windows.Input.Keyboard.Modifiers And System.Windows.Input.ModifierKeys.Control) <> 0 Then
                    If (System.Windows.Input.Keyboard.Modifiers And (System.Windows.Input.ModifierKeys.Shift Or System.Windows.Input.ModifierKeys.Alt)) = 0 Then
                        ' The key event args can be passed on as the RoutedEventArgs the click
                        ' handler expects, because KeyEventArgs is a routed event type.
                        FileSave_Click(sender, e)
                    End If
                End If
            Case System.Windows.Input.Key.O
                If (System.Windows.Input.Keyboard.Modifiers And System.Windows.Input.ModifierKeys.Control) <> 0 Then
                    If (System.Windows.Input.Keyboard.Modifiers And (System.Windows.Input.ModifierKeys.Shift Or System.Windows.Input.ModifierKeys.Alt)) = 0 Then
                        FileOpen_Click(sender, e)
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Ctrl+S and the Save items. A failed save is reported in a message box, so the exception
    ''' does not leave the handler.
    ''' </summary>
    Private Sub FileSave_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Try
            _fileHandler.FileSave()
        Catch ex As Exception
            ' Because the exception is caught here, callers such as FileSaveAs_Click carry on with
            ' their next step after a failed save.
            System.Windows.MessageBox.Show(ex.Message, "Error saving document", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Ctrl+O and the Open items. If the document has unsaved changes, the user is asked first; a
    ''' cancelled answer keeps the file name and opens nothing.
    ''' </summary>
    Private Sub FileOpen_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        If _fileHandler.DocumentDirty Then
            ' A False answer leaves both the file name and the text as they are.
            If FileSaveQuestion() = False Then Return
        End If
        ' The stored file name is cleared on every open, before FileOpen runs.
        _fileHandler.DocumentFileName = String.Empty
        _fileHandler.FileOpen()
    End Sub

    ''' <summary>
    ''' Opens a document as a template: it stays untitled, so saving asks for a new name. When the
    ''' save question was cancelled the document is still dirty and keeps its name.
    ''' </summary>
    Private Sub FileOpenTemplate_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        FileOpen_Click(sender, e)
        ' The dirty flag is read after the open attempt, so the name is cleared only when the
        ' document is no longer marked as changed.
        If Not _fileHandler.DocumentDirty Then _fileHandler.DocumentFileName = String.Empty
    End Sub

    ''' <summary>
    ''' Saves under a name the user picks; cancelling keeps the old name.
    ''' </summary>
    Private Sub FileSaveAs_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim oldName As String = _fileHandler.DocumentFileName
        _fileHandler.DocumentFileName = String.Empty
        FileSave_Click(sender, e)
        If _fileHandler.DocumentFileName.Length = 0 Then _fileHandler.DocumentFileName = oldName
    End Sub

    ''' <summary>
    ''' Starts an empty untitled document, asking first whether to save unsaved changes.
    ''' </summary>
    Private Sub FileNew_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        If _fileHandler.DocumentDirty Then
            If FileSaveQuestion() = False Then Return
        End If
        ' The text is replaced before the name and dirty flag are reset, so the flag ends False
        ' for the new empty document.
        _textControl.Text = String.Empty
        _fileHandler.DocumentFileName = String.Empty
        _fileHandler.DocumentDirty = False
    End Sub

    Private Sub FilePrint_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' The lambda reads _textControl.Text only when PrintTexts calls it, and hands over a
        ' one-item list holding that text.
        PrintTexts(Function() New List(Of String) From {_textControl.Text})
    End Sub

    ''' <summary>
    ''' The option dialogs write the export settings into the editor's FileHandler.
    ''' </summary>
    Private Sub rbtnHTMLOptions_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Owner ties the modal dialog to this window, and FlowDirection is copied so a
        ' right-to-left layout carries over.
        Dim dlg As New HTMLOptions With {.FileHandler = _fileHandler, .Owner = Me, .FlowDirection = Me.FlowDirection}
        dlg.ShowDialog()
    End Sub

    Private Sub rbtnPDFOptions_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Unlike the HTML dialog, the PDF dialog also receives the text control itself.
        Dim dlg As New PDFOptions(_textControl) With {.FileHandler = _fileHandler, .Owner = Me, .FlowDirection = Me.FlowDirection}
        dlg.ShowDialog()
    End Sub

    Private Sub TextControl_TextContextMenuOpening(ByVal sender As Object, ByVal e As TXTextControl.WPF.TextContextMenuEventArgs)
        ' ContextMenuLocation is tested as a bit set, with the field bit checked first, so when
        ' both bits are set only the field branch runs.
        If (e.ContextMenuLocation And &H400) <> 0 Then  'Mailmerge Fields
            Dim oField As ApplicationField = _textControl.ApplicationFields.GetItem
            If oField IsNot Nothing Then
                Dim contextMenu As System.Windows.Controls.ContextMenu = CType(Me.Resources("_contextMenuApplicationFields"), System.Windows.Controls.ContextMenu)
                ' Removing the handler before adding it keeps exactly one Opened subscription on
                ' the shared resource menu, however often the menu is shown.
                RemoveHandler contextMenu.Opened, New System.Windows.RoutedEventHandler(AddressOf ContextMenuFields_Opened)
                AddHandler contextMenu.Opened, New System.Windows.RoutedEventHandler(AddressOf ContextMenuFields_Opened)
                contextMenu.IsOpen = True
                ' Cancelling replaces the control's own menu with the field menu. When GetItem
                ' returns no field, nothing is cancelled and the default menu stays.
                e.Cancel = True
            End If
        ElseIf (e.ContextMenuLocation And &H100) <> 0 Then  'Frames
            Dim oItFrame As TXTextControl.FrameBase
            oItFrame = _textControl.Frames.GetItem
            If oItFrame IsNot Nothing Then
                e.TextContextMenu.Items.Add(New System.Windows.Controls.Separator())
                Dim oObjectDataSrcMI, oObjectNameMI As System.Windows.Controls.MenuItem
                ' The data source item is added only when an object is selected and the connection
                ' has at least one table or view. The name item below is added whenever a frame is
                ' found.
                If (_objSel IsNot Nothing) AndAlso (_dbCon IsNot Nothing) AndAlso ((_dbCon.TableNames.Count > 0) OrElse (_dbCon.ViewNames.Count > 0)) Then
                    oObjectDataSrcMI = New System.Windows.Controls.MenuItem
                    oObjectDataSrcMI.Header = My.Resources.strObjectDataSource
                    With oObjectDataSrcMI
                        AddHandler .SubmenuOpened, AddressOf FldOrObjDataSrc_SubmenuOpened
                        .Items.Add(New System.Windows.Controls.MenuItem) ' adds a dummy subitem so parent appears as submenu (which is populated in SubmenuOpened() event handler) 
                    End With
                    e.TextContextMenu.Items.Add(oObjectDataSrcMI)
                End If
                oObjectNameMI = New System.Windows.Controls.MenuItem
                oObjectNameMI.Header = My.Resources.strObjectName
                With oObjectNameMI
                    AddHandler .Click, AddressOf SetObjectName
                End With
                e.TextContextMenu.Items.Add(oObjectNameMI)
            End If
        End If
    End Sub

    Private Sub SetObjectName(sender As Object, e As RoutedEventArgs)
        ' _objSel holds whatever GetSelectedObject last stored and may be Nothing.
        SetObjectName(_objSel)
    End Sub

    Private Sub TextControl_HeaderFooterActivated(sender As Object, e As TXTextControl.HeaderFooterEventArgs)
        _bHdrFtrActivated = True
    End Sub

    Private Sub TextControl_HeaderFooterDeactivated(sender As Object, e As TXTextControl.HeaderFooterEventArgs)
        ' The flag is cleared only when a text part is current at deactivation; otherwise it stays
        ' True.
        Dim itPrt = _textControl.TextParts.GetItem
        If itPrt IsNot Nothing Then
            _bHdrFtrActivated = False
        End If
    End Sub

    Private Sub GetSelectedObject()
        ' _objSel is reset first so that, if reading the current frame throws, it stays Nothing
        ' instead of keeping the previous selection.
        _objSel = Nothing  'new selected object
        Try
            _objSel = _textControl.Frames.GetItem
        Catch ex As Exception
        End Try
    End Sub

End Class
