' Handles the main ribbon window's events for mail merge, for selected frame objects and for the
' text control. SelectDataSource opens an XML file into _dbCon, picks its first table and fills
' the table and merge-block menus, and the merge-field, merge-block, preview and data-relation
' handlers then work on that connection. The object handlers act on _objSel, the currently
' selected frame: its z-order, alignment, text wrap, ID and name. The text-wrap radio group and
' UpdateTextWrapToggleBtns share the _bUpdatingTextWrapToggleButtons flag so that setting the
' selection in code does not change the object. Edits, drops and dialogs set
' _fileHandler.DocumentDirty.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls.Primitives
Imports Microsoft.Win32
Imports TXTextControl
Imports TXTextControl.Server
Imports TXTextControl.WPF

Imports System.Windows.Input
Imports TXTextControl.DataVisualization

Imports ftpLib
Imports [Global]
Imports TorlaLia.SyncNavigator.ThirdPartyLib
Imports TorlaLia.SyncNavigator

Imports System.Drawing.Printing

Partial Public Class MainWindow
    Inherits System.Windows.Controls.Ribbon.RibbonWindow

#Region "'Merge Preview'-Methods"

    ''' <summary>
    ''' Leaving preview always leaves one display mode checked: if neither field codes nor field
    ''' text is checked, field text is checked. The buttons and tabs that preview hides come back
    ''' only when a data source is loaded.
    ''' </summary>
    Private Sub rtgbtnPreviewMergeFields_Unchecked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        If Not rtgbtnShowFieldCodes.IsChecked = True Then
            If Not rtgbtnShowFieldText.IsChecked = True Then
                rtgbtnShowFieldText.IsChecked = True
            End If
        End If

        If Not (_dbCon Is Nothing) Then
            EnableMergePreviewCriticalButtons(True)
            EnableMergePreviewCriticalRibbonElements(True)
        End If
    End Sub

    ' Raised when a new RadioGroup item is selected.
    Private Sub rgInsSpecFld_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of Object))
        ' When IsStandardVersion is true, shows _strStdVerExcMessage and stops before anything is
        ' inserted.
        If IsStandardVersion Then
            MessageBox.Show(_strStdVerExcMessage, ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Sub
        End If

        ' A cleared selection or a non-element item gives Nothing here, and the handler returns
        ' without inserting or refreshing.
        Dim oRadioGroupItem As System.Windows.FrameworkElement = TryCast(e.NewValue, System.Windows.FrameworkElement)
        If oRadioGroupItem Is Nothing Then
            Exit Sub
        End If

        Try
            ' Determine method to be called.
            Select Case oRadioGroupItem.Name
                Case "rgcInsSpecFld_If"
                    InsertIfField()
                Case "rgcInsSpecFld_IncludeText"
                    InsertIncludeTextField()
                Case "rgcInsSpecFld_Date"
                    InsertDateField()
                Case "rgcInsSpecFld_Next"
                    InsertNextField()
                Case "rgcInsSpecFld_NextIf"
                    InsertNextIfField()
            End Select

            UpdateFieldValues()

        Catch oEx As Exception
            MessageBox.Show(oEx.Message, ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
        End Try

        ' Clear RadioGroup selection.
        rgInsSpecFld.SelectedItem = Nothing
    End Sub

    ''' <summary>
    ''' Makes the table menu behave like a radio set: every other item in rmbSelectTable is
    ''' unchecked. If the clicked item reads unchecked, it is only checked again, so one table
    ''' always stays marked. The table switch runs only when the item reads checked.
    ''' </summary>
    Private Sub SelectTable_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim oMi As System.Windows.Controls.Ribbon.RibbonMenuItem = TryCast(sender, System.Windows.Controls.Ribbon.RibbonMenuItem)

        If Not oMi Is Nothing Then
            For Each oSubMi As System.Windows.Controls.Ribbon.RibbonMenuItem In rmbSelectTable.Items
                If oSubMi Is oMi Then
                    Continue For
                End If
                oSubMi.IsChecked = False
            Next
            If Not oMi.IsChecked Then
                oMi.IsChecked = True
            Else
                ' The Header must be a String or DirectCast throws. If SelectTable leaves
                ' SelectedTable as Nothing, the field values are not refreshed.
                _dbCon.SelectTable(DirectCast(oMi.Header, String))
                If _dbCon.SelectedTable Is Nothing Then
                    Return
                End If
                UpdateFieldValues()
            End If
        End If
    End Sub
    ''' <summary>
    ''' TryCast passes Nothing as the table name when the Header is not a String.
    ''' </summary>
    Private Sub SelectMergeFieldTable_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim oMi As System.Windows.Controls.Ribbon.RibbonMenuItem = TryCast(sender, System.Windows.Controls.Ribbon.RibbonMenuItem)

        If Not oMi Is Nothing Then
            ShowMergeFieldSelectionDialog(TryCast(oMi.Header, String))
        End If
    End Sub
    Private Sub InsertMergeBlock_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim oMi As System.Windows.Controls.Ribbon.RibbonMenuItem = TryCast(sender, System.Windows.Controls.Ribbon.RibbonMenuItem)

        If Not oMi Is Nothing Then
            ' DirectCast needs a String Header. ListAvailableMergeBlocks sets every header from a
            ' table or view name.
            InsertMergeBlock(DirectCast(oMi.Header, String))
        End If
    End Sub
    ''' <summary>
    ''' An empty name makes the overload below ask for the file with a dialog.
    ''' </summary>
    Private Sub SelectDataSource()
        SelectDataSource("")
    End Sub

    Private Sub SelectDataSource(ByVal fileName As String)
        If IsStandardVersion Then
            MessageBox.Show(_strStdVerExcMessage, ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Sub
        End If

        ' An empty name opens an XML file dialog. Cancelling leaves the name empty, and the second
        ' check exits before any menu or connection changes.
        If fileName.Length = 0 Then
            Dim oDlg As New OpenFileDialog()
            oDlg.Filter = "Extensible Markup Language (*.xml)|*.xml"
            If oDlg.ShowDialog() = True Then
                fileName = oDlg.FileName
            End If
        End If

        If fileName.Length = 0 Then
            Exit Sub
        End If

        ' Menus are cleared and the data-dependent buttons disabled before the load. If the load
        ' fails they stay that way and _dbCon becomes Nothing, so the window shows no half-loaded
        ' source.
        rsbInsertMergeField.Items.Clear()
        rsbInsertMergeBlock.Items.Clear()

        rmbSelectTable.IsEnabled = False
        rbtnEditDataRels.IsEnabled = False
        rtgbtnPreviewFields.IsEnabled = False
        rsbMergeFinish.IsEnabled = False

        Try
            ' The previous connection is replaced only here. When the file has tables, the first
            ' one is selected by default.
            _dbCon = New XMLFileConnectionAdapter(fileName)

            If _dbCon.TableNames.Count > 0 Then
                _dbCon.SelectTable(_dbCon.TableNames(0))
            End If

            ' Tables are listed first, then merge blocks, then field values are refreshed against
            ' the selected table.
            ListTablesAndViews()
            ListAvailableMergeBlocks()

            UpdateFieldValues()

            rmbSelectTable.IsEnabled = True
            rbtnEditDataRels.IsEnabled = True
            rtgbtnPreviewFields.IsEnabled = True
            rsbMergeFinish.IsEnabled = True


            MessageBox.Show("Database loaded successfully.", ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
        Catch oEx As Exception
            MessageBox.Show(oEx.Message, ProductName, MessageBoxButton.OK, MessageBoxImage.Error)
            ' Resetting _dbCon lets the other handlers' Nothing checks treat the window as having
            ' no data source.
            _dbCon = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Needs a loaded source. The dialog edits the relations of the current _dbCon and uses this
    ''' window's flow direction.
    ''' </summary>
    Private Sub EditDataRelations()
        If _dbCon Is Nothing Then
            MessageBox.Show(MsgNoDataSource, ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Sub
        End If
        Dim oDlg As New EditDataRelationsDialog(_dbCon)
        oDlg.FlowDirection = Me.FlowDirection
        oDlg.ShowDialog()
    End Sub
    ''' <summary>
    ''' Maps a lowercase extension without a dot to a StreamType. Matching is exact and
    ''' case-sensitive, so "docx" gives WordprocessingML, while "DOCX", ".pdf" or "htm" fall back to
    ''' RichTextFormat.
    ''' </summary>
    Private Shared Function FileExtToStreamType(ByVal strParam As String) As StreamType

        Dim sTemp As StreamType = StreamType.RichTextFormat

        Select Case strParam
            Case "pdf"
                sTemp = StreamType.AdobePDF

            Case "rtf"
                sTemp = StreamType.RichTextFormat

            Case "docx"
                sTemp = StreamType.WordprocessingML

            Case "doc"
                sTemp = StreamType.MSWord

            Case "html"
                sTemp = StreamType.HTMLFormat

            Case "txt"
                sTemp = StreamType.PlainText

        End Select

        Return sTemp

    End Function

    ''' <summary>
    ''' Builds one menu item per table name and then one per view name, each wired to
    ''' InsertMergeBlock_Click. The menu is cleared first, so it ends empty when no connection
    ''' exists.
    ''' </summary>
    Private Sub ListAvailableMergeBlocks()
        rsbInsertMergeBlock.Items.Clear()

        If _dbCon Is Nothing Then
            Exit Sub
        End If

        Dim lstEntries As New List(Of String)
        lstEntries.AddRange(_dbCon.TableNames)
        lstEntries.AddRange(_dbCon.ViewNames)

        For Each sEntry As String In lstEntries
            Dim oMi As New System.Windows.Controls.Ribbon.RibbonMenuItem
            oMi.Header = sEntry
            AddHandler oMi.Click, AddressOf InsertMergeBlock_Click
            rsbInsertMergeBlock.Items.Add(oMi)
        Next
    End Sub

    ''' <summary>
    ''' _fldDispModeCur is stored even when no text control exists yet. With a control, preview is
    ''' unchecked, the buffered document reloaded, and editing re-enabled before the refresh.
    ''' </summary>
    Private Sub CheckFieldDispModeButton(ByVal dispMode As FieldDisplayMode)
        If IsStandardVersion Then
            MessageBox.Show(_strStdVerExcMessage, ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Sub
        End If

        _fldDispModeCur = dispMode

        If _textControl Is Nothing Then
            Return
        End If

        ' Preview is switched off before the buffered document is reloaded, and the document
        ' is then left editable.
        rtgbtnPreviewFields.IsChecked = False

        ' reload buffered document
        ReloadBufferedDoc()

        _textControl.EditMode = EditMode.Edit
        UpdateFieldValues()
    End Sub

    ''' <summary>
    ''' Enables or disables the file, print, data-source and editing commands as one set. The
    ''' preview-off handler passes True to restore them.
    ''' </summary>
    Private Sub EnableMergePreviewCriticalButtons(ByVal bEnable As Boolean)
        appMnuItmNew.IsEnabled = bEnable
        appMnuItmOpen.IsEnabled = bEnable
        appMnuItmOpenTmpl.IsEnabled = bEnable
        appMnuItmSave.IsEnabled = bEnable
        appMnuItmSaveAs.IsEnabled = bEnable

        appSpltMnuItmPrint.IsEnabled = bEnable

        rmbSelectTable.IsEnabled = bEnable
        rbtnEditDataRels.IsEnabled = bEnable
        rmbConfigFile.IsEnabled = bEnable
        rsbMergeFinish.IsEnabled = bEnable

        rbtnHTMLOptions.IsEnabled = bEnable
        rbtnPDFOptions.IsEnabled = bEnable
        rbtnSave.IsEnabled = bEnable
        rbtnOpen.IsEnabled = bEnable
        rbtnNew.IsEnabled = bEnable
        rbtnUndo.IsEnabled = bEnable
        rbtnRedo.IsEnabled = bEnable
        rbtnPrint.IsEnabled = bEnable
    End Sub

    ''' <summary>
    ''' The listed tabs and groups get the requested visibility and rgrpNavigate gets the opposite
    ''' one. For example, False collapses the editing tabs and shows the navigation group.
    ''' </summary>
    Private Sub EnableMergePreviewCriticalRibbonElements(ByVal bEnable As Boolean)
        Dim oVis As Visibility
        If bEnable Then
            oVis = Visibility.Visible
        Else
            oVis = Visibility.Collapsed
        End If

        rtabHome.Visibility = oVis
        rtabInsert.Visibility = oVis
        rtabPageLayout.Visibility = oVis
        rtabView.Visibility = oVis
        rtabTblLayout.Visibility = oVis
        rtabFormat.Visibility = oVis

        rgrpDataSrc.Visibility = oVis
        rgrpMergeField.Visibility = oVis
        rgrpMergeBlock.Visibility = oVis
        rgrpView.Visibility = oVis
        rgrpFinish.Visibility = oVis

        rgrpNavigate.Visibility = If(bEnable, Visibility.Collapsed, Visibility.Visible)
    End Sub

    ''' <summary>
    ''' GetTable is called on _dbCon without a Nothing check. A merge field is inserted only when
    ''' the dialog is confirmed and oSel is not empty.
    ''' </summary>
    Private Sub ShowMergeFieldSelectionDialog(ByVal tableName As String)
        Dim oSel As String = ""
        Dim oTbl As DataTable = _dbCon.GetTable(tableName)

        If MergeFieldSelectionDialog.ShowDialog(oTbl, oSel, Me) Then
            If Not String.IsNullOrEmpty(oSel) Then
                InsertMergeField(oSel)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the attributes dialog that matches the selected object's type, checked as image, text
    ''' frame, then barcode frame, and only the first match runs. Confirming with OK marks the
    ''' document dirty. Any exception from the dialogs is swallowed.
    ''' </summary>
    Private Sub ObjectPropertiesHandler(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        If _objSel Is Nothing Then
            Exit Sub
        End If

        Try
            If TypeOf _objSel Is TXTextControl.Image Then
                ' display image attributes dialog
                Dim oDlgResult As TXTextControl.WPF.DialogResult = _textControl.ImageAttributesDialog()

                If oDlgResult = TXTextControl.WPF.DialogResult.OK Then
                    _fileHandler.DocumentDirty = True
                End If

            ElseIf TypeOf _objSel Is TextFrame Then
                ' display frame attributes dialog
                Dim oDlgResult As TXTextControl.WPF.DialogResult = _textControl.TextFrameAttributesDialog()

                If oDlgResult = TXTextControl.WPF.DialogResult.OK Then
                    _fileHandler.DocumentDirty = True
                End If
            ElseIf TypeOf _objSel Is TXTextControl.DataVisualization.BarcodeFrame Then
                Dim oDlgResult As TXTextControl.WPF.DialogResult = _textControl.BarcodeLayoutDialog()

                If oDlgResult = TXTextControl.WPF.DialogResult.OK Then
                    _fileHandler.DocumentDirty = True
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Command binding for sending the selection to the back. Non-frame selections are ignored by
    ''' SetSelectedObjZOrder.
    ''' </summary>
    Private Sub SendToBackHandler(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        SetSelectedObjZOrder(ZOrder.SendToBack)
    End Sub

    ''' <summary>
    ''' Command binding for bringing the selection to the front through the same z-order helper.
    ''' </summary>
    Private Sub BringToFrontHandler(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        SetSelectedObjZOrder(ZOrder.BringToFront)
    End Sub

    ''' <summary>
    ''' The radio group works as a set of buttons. The action runs, then the selection is cleared,
    ''' so picking the same item again is a new selection change.
    ''' </summary>
    Private Sub rgObjectProperties_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of Object))
        Dim oRadioGroupItem As System.Windows.FrameworkElement = TryCast(e.NewValue, System.Windows.FrameworkElement)
        If oRadioGroupItem Is Nothing Then
            Exit Sub
        End If

        ' Determine method to be called.
        Select Case oRadioGroupItem.Name
            Case "rgiObjectName"
                SetSelectedObjectName()
            Case "rgiObjectID"
                SetSelectedObjectID()
            Case Else
                ' do nothing 
        End Select

        ' Clear RadioGroup selection.
        rgObjectProperties.SelectedItem = Nothing
    End Sub

    ''' <summary>
    ''' Sets the frame's horizontal alignment, then clears the group selection so it acts as a
    ''' button.
    ''' </summary>
    Private Sub rgObjectPosition_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of Object))
        Dim oRadioGroupItem As System.Windows.FrameworkElement = TryCast(e.NewValue, System.Windows.FrameworkElement)
        If oRadioGroupItem Is Nothing Then
            Exit Sub
        End If

        Select Case oRadioGroupItem.Name
            Case "rgiObjLeftAlign"
                SetSelectedObjHorAlign(TXTextControl.HorizontalAlignment.Left)
            Case "rgiObjCenterAlign"
                SetSelectedObjHorAlign(TXTextControl.HorizontalAlignment.Center)
            Case "rgiObjRightAlign"
                SetSelectedObjHorAlign(TXTextControl.HorizontalAlignment.Right)
        End Select

        rgObjectPosition.SelectedItem = Nothing
    End Sub

    ''' <summary>
    ''' Maps each send-back item to its ZOrder value. An unmatched name changes nothing.
    ''' </summary>
    Private Sub rgObjSendToBack_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of Object))
        Dim oRadioGroupItem As System.Windows.FrameworkElement = TryCast(e.NewValue, System.Windows.FrameworkElement)
        If oRadioGroupItem Is Nothing Then
            Exit Sub
        End If

        Select Case oRadioGroupItem.Name
            Case "rgiObjSendToBack"
                SetSelectedObjZOrder(ZOrder.SendToBack)

            Case "rgiObjSendBackwards"
                SetSelectedObjZOrder(ZOrder.SendBackwards)

            Case "rgiObjSendBehindText"
                SetSelectedObjZOrder(ZOrder.SendBehindText)

        End Select

        rgObjSendToBack.SelectedItem = Nothing
    End Sub

    ''' <summary>
    ''' Maps each bring-forward item to its ZOrder value, including BringForwards for
    ''' "rgiObjBringForward".
    ''' </summary>
    Private Sub rgObjBringToFront_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of Object))
        Dim oRadioGroupItem As System.Windows.FrameworkElement = TryCast(e.NewValue, System.Windows.FrameworkElement)
        If oRadioGroupItem Is Nothing Then
            Exit Sub
        End If

        Select Case oRadioGroupItem.Name
            Case "rgiObjBringToFront"
                SetSelectedObjZOrder(ZOrder.BringToFront)

            Case "rgiObjBringForward"
                SetSelectedObjZOrder(ZOrder.BringForwards)

            Case "rgiObjBringInFrontOfText"
                SetSelectedObjZOrder(ZOrder.BringInFrontOfText)

        End Select

        rgObjBringToFront.SelectedItem = Nothing
    End Sub

    ''' <summary>
    ''' Skips selection changes made by UpdateTextWrapToggleBtns; otherwise showing the current mode
    ''' would write it back to the object. The selection is not cleared here, so the group keeps
    ''' showing the active wrap mode.
    ''' </summary>
    Private Sub rgObjectTextWrap_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of Object))
        If _bUpdatingTextWrapToggleButtons Then
            Exit Sub
        End If

        Dim oRadioGroupItem As System.Windows.FrameworkElement = TryCast(e.NewValue, System.Windows.FrameworkElement)
        If oRadioGroupItem Is Nothing Then
            Exit Sub
        End If

        Select Case oRadioGroupItem.Name
            Case "rgiTextWrapInLine"
                SetObjectInsertionMode(_objSel, FrameInsertionMode.AsCharacter)

            Case "rgiTextWrapTopBot"
                SetObjectInsertionMode(_objSel, FrameInsertionMode.DisplaceCompleteLines)

            Case "rgiTextWrapSquare"
                SetObjectInsertionMode(_objSel, FrameInsertionMode.DisplaceText)

            Case "rgiTextWrapBehind"
                SetObjectInsertionMode(_objSel, FrameInsertionMode.BelowTheText)

            Case "rgiTextWrapInFrontOf"
                SetObjectInsertionMode(_objSel, FrameInsertionMode.AboveTheText)

        End Select
    End Sub

    ''' <summary>
    ''' AsCharacter replaces the whole mode, which drops the anchoring bits. Other modes keep the
    ''' object's MoveWithText or FixedOnPage bits, with MoveWithText as the default when neither is
    ''' set. Example: an object at DisplaceText Or FixedOnPage set to AboveTheText becomes
    ''' AboveTheText Or FixedOnPage.
    ''' </summary>
    Private Sub SetObjectInsertionMode(ByVal obj As FrameBase, ByVal insMode As FrameInsertionMode)
        If obj Is Nothing Then
            Exit Sub
        End If

        If insMode = FrameInsertionMode.AsCharacter Then
            obj.InsertionMode = insMode
            ' After the change, the object tools tab shows only if the object is no longer inline.
            _rctgObjTools.Visibility = If(IsAnchoredOrFixedObjectSelected(), Visibility.Visible, Visibility.Collapsed)

        Else
            Dim insModeOld As FrameInsertionMode = (obj.InsertionMode And (FrameInsertionMode.MoveWithText Or FrameInsertionMode.FixedOnPage))

            If insModeOld = 0 Then
                insModeOld = FrameInsertionMode.MoveWithText
            End If

            obj.InsertionMode = (insMode Or insModeOld)
            _rctgObjTools.Visibility = If(IsAnchoredOrFixedObjectSelected(), Visibility.Visible, Visibility.Collapsed)

        End If
    End Sub

    ''' <summary>
    ''' Masks out the MoveWithText and FixedOnPage bits. Any remaining wrap value other than
    ''' AsCharacter counts as anchored or fixed.
    ''' </summary>
    Private Function IsAnchoredOrFixedObjectSelected() As Boolean
        If _objSel Is Nothing Then
            Return False
        End If
        Return ((_objSel.InsertionMode And (Not (FrameInsertionMode.MoveWithText Or FrameInsertionMode.FixedOnPage))) <> FrameInsertionMode.AsCharacter)
    End Function

    ''' <summary>
    ''' Syncs both the object tools tab and the wrap buttons with the current _objSel.
    ''' </summary>
    Private Sub UpdateContextualObjectTabGroup()
        _rctgObjTools.Visibility = If(IsAnchoredOrFixedObjectSelected(), Visibility.Visible, Visibility.Collapsed)
        UpdateTextWrapToggleBtns()
    End Sub

    ''' <summary>
    ''' Returns only the wrap part of the mode, without the anchoring bits. With no selection it
    ''' returns AsCharacter.
    ''' </summary>
    Private Function GetSelectedObjInsMode() As FrameInsertionMode
        If _objSel Is Nothing Then
            Return FrameInsertionMode.AsCharacter
        End If
        Return (_objSel.InsertionMode And (Not (FrameInsertionMode.MoveWithText Or FrameInsertionMode.FixedOnPage)))
    End Function

    ''' <summary>
    ''' The flag is raised around the code-driven selection so the wrap handler ignores it. The
    ''' group is cleared first, so a mode matching none of the five cases leaves no item selected.
    ''' </summary>
    Private Sub UpdateTextWrapToggleBtns()
        _bUpdatingTextWrapToggleButtons = True

        rgObjectTextWrap.SelectedItem = Nothing

        Dim insMode As FrameInsertionMode = GetSelectedObjInsMode()

        If insMode = FrameInsertionMode.AsCharacter Then
            rgObjectTextWrap.SelectedItem = rgiTextWrapInLine

        ElseIf insMode = FrameInsertionMode.AboveTheText Then
            rgObjectTextWrap.SelectedItem = rgiTextWrapInFrontOf

        ElseIf insMode = FrameInsertionMode.DisplaceCompleteLines Then
            rgObjectTextWrap.SelectedItem = rgiTextWrapTopBot

        ElseIf insMode = FrameInsertionMode.DisplaceText Then
            rgObjectTextWrap.SelectedItem = rgiTextWrapSquare

        ElseIf insMode = FrameInsertionMode.BelowTheText Then
            rgObjectTextWrap.SelectedItem = rgiTextWrapBehind
        End If

        _bUpdatingTextWrapToggleButtons = False
    End Sub

    ''' <summary>
    ''' Only selections that are FrameBase objects are reordered; anything else is ignored.
    ''' </summary>
    Private Sub SetSelectedObjZOrder(ByVal newZOrder As ZOrder)
        If _objSel Is Nothing Then
            Exit Sub
        End If

        Dim oFrm As FrameBase = TryCast(_objSel, FrameBase)
        If oFrm Is Nothing Then
            Exit Sub
        End If

        oFrm.ChangeZOrder(newZOrder)
    End Sub

    ''' <summary>
    ''' Like the z-order helper, this changes only FrameBase selections.
    ''' </summary>
    Private Sub SetSelectedObjHorAlign(ByVal align As TXTextControl.HorizontalAlignment)
        If _objSel Is Nothing Then
            Exit Sub
        End If

        Dim oFrm As FrameBase = TryCast(_objSel, FrameBase)
        If oFrm Is Nothing Then
            Exit Sub
        End If

        oFrm.Alignment = align
    End Sub

    ''' <summary>
    ''' Only FrameBase selections can have their ID edited.
    ''' </summary>
    Private Sub SetSelectedObjectID()
        If _objSel Is Nothing Then
            Exit Sub
        End If

        Dim oFrm As FrameBase = TryCast(_objSel, FrameBase)
        If oFrm Is Nothing Then
            Exit Sub
        End If

        SetObjectID(oFrm)
    End Sub


    ''' <summary>
    ''' An ID of 0 or less opens the box empty; otherwise the current ID is shown. Example: entering
    ''' "12" sets ID 12, and "abc" shows the integer message without a change. A setter exception is
    ''' reported, not rethrown.
    ''' </summary>
    Private Sub SetObjectID(ByVal obj As FrameBase)
        If obj Is Nothing Then
            Exit Sub
        End If

        Dim strID As String = ""

        If obj.ID > 0 Then
            strID = obj.ID.ToString()
        End If

        If InputBox.ShowInputBox("Object ID", strID, Me) Then
            Dim iID As Integer
            If Integer.TryParse(strID, iID) Then
                Try
                    obj.ID = iID
                Catch oEx As Exception
                    MessageBox.Show(oEx.Message, ProductName, MessageBoxButton.OK, MessageBoxImage.Error)
                End Try
            Else
                MessageBox.Show("Please enter a valid integer.", ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only FrameBase selections can be renamed.
    ''' </summary>
    Private Sub SetSelectedObjectName()
        If _objSel Is Nothing Then
            Exit Sub
        End If

        Dim oFrm As FrameBase = TryCast(_objSel, FrameBase)
        If oFrm Is Nothing Then
            Exit Sub
        End If

        SetObjectName(oFrm)
    End Sub

    ''' <summary>
    ''' The name is assigned only when the input box is confirmed; cancelling keeps the old name.
    ''' </summary>
    Private Sub SetObjectName(ByVal obj As FrameBase)
        If obj Is Nothing Then
            Exit Sub
        End If

        Dim strName As String = obj.Name

        If InputBox.ShowInputBox("Object Name", strName, Me, True) Then
            obj.Name = strName
        End If
    End Sub
    ''' <summary>
    ''' CanExecute handler that reports a command executable only while _textControl is set.
    ''' </summary>
    Public Sub TextControlExists(ByVal sender As Object, ByVal e As CanExecuteRoutedEventArgs)
        e.CanExecute = (_textControl IsNot Nothing)
    End Sub

    ''' <summary>
    ''' Undo and the clipboard, select-all and zoom handlers below call _textControl directly
    ''' without checking it for Nothing.
    ''' </summary>
    Private Sub UndoHandler(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        _textControl.Undo()
    End Sub

    Private Sub RedoHandler(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        _textControl.Redo()
    End Sub

    Private Sub CutHandler(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        _textControl.Cut()
    End Sub

    Private Sub CopyHandler(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        _textControl.Copy()
    End Sub

    Private Sub PasteHandler(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        _textControl.Paste()
    End Sub

    Private Sub SelectAllHandler(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        _textControl.SelectAll()
    End Sub

    ''' <summary>
    ''' Rounds the zoom up to the next multiple of 10. Example: 87 becomes 90, and 90 becomes 100.
    ''' </summary>
    Private Sub IncreaseZoomHandler(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        _textControl.ZoomFactor += (10 - (_textControl.ZoomFactor Mod 10))
    End Sub

    ''' <summary>
    ''' Rounds the zoom down to the previous multiple of 10. Example: 87 becomes 80, and 90 becomes
    ''' 80.
    ''' </summary>
    Private Sub DecreaseZoomHandler(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        _textControl.ZoomFactor -= If((_textControl.ZoomFactor Mod 10) <> 0, (_textControl.ZoomFactor Mod 10), 10)
    End Sub

    ''' <summary>
    ''' Every change reported by the control marks the document dirty.
    ''' </summary>
    Private Sub TextControl_Changed(ByVal sender As Object, ByVal e As EventArgs)
        _fileHandler.DocumentDirty = True
    End Sub
    ''' <summary>
    ''' DirectCast assumes the link target is a TextField and throws otherwise.
    ''' </summary>
    Private Sub textControl_DocumentLinkClicked(ByVal sender As Object, ByVal e As DocumentLinkEventArgs)
        DirectCast(e.DocumentLink.DocumentTarget, TextField).ScrollTo()
    End Sub

    Private Sub textControl_HypertextLinkClicked(ByVal sender As Object, ByVal e As HypertextLinkEventArgs)
        Dim sTarget As String = e.HypertextLink.Target

        If sTarget = "" Then
            Exit Sub
        End If

        If Not sTarget.StartsWith("http://") AndAlso Not sTarget.StartsWith("https://") AndAlso Not sTarget.StartsWith("ftp://") AndAlso Not sTarget.StartsWith("mailto:") Then
            sTarget = "http://" & sTarget
        End If

        ' Process.Start hands the target to the shell's default handler. A failure shows its
        ' message with a trailing period added when missing.
        Try
            Process.Start(sTarget)
        Catch oEx As Exception
            Dim sMsg As String = oEx.Message
            If Not sMsg.EndsWith(".") Then
                sMsg &= "."
            End If

            MessageBox.Show("Could not open hyperlink. " & sMsg, "Hyperlink", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Drops are handled only when DragEnter approved the files. A dirty document first asks to
    ''' save, and a False answer cancels the open.
    ''' </summary>
    Private Sub textControl_Drop(ByVal sender As Object, ByVal e As DragEventArgs)
        If Not _fileDragDropHandler.CanDrop Then
            Exit Sub
        End If

        If _fileHandler.DocumentDirty Then
            If Not FileSaveQuestion() Then
                Exit Sub
            End If
        End If
        _fileHandler.DocumentFileName = _fileDragDropHandler.FileName
        _fileHandler.FileOpen()
    End Sub

    Private Sub textControl_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
        ' GetData returns Nothing when the drag carries no files, and that Nothing is passed on to
        ' CheckDraggedFiles.
        _fileDragDropHandler.CheckDraggedFiles(DirectCast(e.Data.GetData(System.Windows.DataFormats.FileDrop), String()))
    End Sub


    ''' <summary>
    ''' Effects are set only for acceptable drops; other drags keep the effects the event started
    ''' with.
    ''' </summary>
    Private Sub textControl_DragOver(ByVal sender As Object, ByVal e As DragEventArgs)
        If _fileDragDropHandler.CanDrop Then
            e.Effects = _fileDragDropHandler.GetDragDropEffect(e.AllowedEffects)
            ' so far, only files can be dropped into the text control
        End If
    End Sub

    ''' <summary>
    ''' Tables.GetItem returns the table at the input position or Nothing, and that decides whether
    ''' the table tools tab is shown.
    ''' </summary>
    Private Sub textControl_InputPositionChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim oTbl As TXTextControl.Table = _textControl.Tables.GetItem()
        Dim bInTable As Boolean = oTbl IsNot Nothing
        _rctgTblTools.Visibility = If(bInTable, Visibility.Visible, Visibility.Collapsed)

        If bInTable Then
            Dim tc As TXTextControl.TableCell = oTbl.Cells.GetItem()

            ' Table button states are refreshed only while the ribbon's selected index is 5. A
            ' Nothing cell disables the cell-alignment buttons.
            If _ribbon.SelectedIndex = 5 Then
                EnableSplitAndMergeBtns(oTbl)
                EnableTblCellAlignBtns(If(tc Is Nothing, False, True))
                CheckTblCellAlignBtns(tc)
                EnableInsertBtns(oTbl)
            End If
        End If

    End Sub

#End Region

End Class
