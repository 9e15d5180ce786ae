' File handling of the text editor MainWindow (open, save, insert, recent files, drag and drop, save dialogs).
Imports System.IO
Imports System.Windows.Controls.Ribbon
Imports Microsoft.Win32
Imports TXTextControl

''' <summary>
''' Opens, saves and inserts the editor's documents and keeps the recent-files list.
''' </summary>
Public Class FileHandler
    ''' <summary>
    ''' The most paths the recent list keeps; AddRecentFile trims anything beyond this.
    ''' </summary>
    Private Const MaxRecentFiles As Integer = 10
    ''' <summary>
    ''' A text file next to the executable, holding one path per line, most recent first.
    ''' </summary>
    Private Shared ReadOnly RecentFilesList As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RecentFiles.txt")
    Private Const FileFilter As String = "All Documents|*.tx;*.rtf;*.htm;*.html;*.txt;*.doc;*.docx|All Files|*.*"

    Private ReadOnly _owner As Window
    Private ReadOnly _textControl As TXTextControl.WPF.TextControl

    Public Sub New(ByVal owner As Window, ByVal textControl As TXTextControl.WPF.TextControl)
        _owner = owner
        _textControl = textControl
    End Sub

    Public Property DocumentDirty As Boolean
    ''' <summary>
    ''' Empty means no file yet, which makes FileOpen and FileSave ask the user for one.
    ''' </summary>
    Public Property DocumentFileName As String = String.Empty
    Public Property RecentDocsCategory As RibbonGalleryCategory

    ' Export options set by the HTML and PDF option dialogs.
    Public Property CSSFileName As String = String.Empty
    Public Property CSSSaveMode As CssSaveMode = CssSaveMode.None
    Public Property PDFCertFilePath As String = String.Empty
    Public Property PDFCertPasswd As String = String.Empty
    Public Property PDFUserPassword As String = String.Empty
    Public Property PDFMasterPassword As String = String.Empty
    Public Property PDFDocumentAccessPermissions As DocumentAccessPermissions
    Public Property PDFImportSettings As PDFImportSettings = PDFImportSettings.GenerateParagraphs

    ''' <summary>
    ''' Opens DocumentFileName, or a file the user picks when it is empty.
    ''' </summary>
    Public Sub FileOpen()
        ' A dialog appears only when no name is set. If a name is set, that file is reopened
        ' directly, which RecentFile_Selected relies on. To open a different file, the caller must
        ' clear DocumentFileName first.
        If String.IsNullOrEmpty(DocumentFileName) Then
            Dim dlg As New OpenFileDialog With {.Filter = FileFilter, .CheckFileExists = True}
            ' Cancelling leaves the document and its name untouched.
            If dlg.ShowDialog(_owner) <> True Then Return
            DocumentFileName = dlg.FileName
        End If
        ' Every file is loaded as plain text, whatever its extension.
        _textControl.Load(DocumentFileName, StreamType.PlainText)
        DocumentDirty = False
        AddRecentFile(DocumentFileName)
    End Sub

    ''' <summary>
    ''' Saves to DocumentFileName, asking for a name when there is none.
    ''' </summary>
    Public Sub FileSave()
        If String.IsNullOrEmpty(DocumentFileName) Then
            Dim dlg As New SaveFileDialog With {.Filter = FileFilter, .OverwritePrompt = True}
            If dlg.ShowDialog(_owner) <> True Then Return
            DocumentFileName = dlg.FileName
        End If
        ' If the write throws, DocumentDirty stays True, which FileSaveQuestion reads as "not
        ' saved".
        File.WriteAllText(DocumentFileName, _textControl.Text)
        DocumentDirty = False
        AddRecentFile(DocumentFileName)
    End Sub

    ''' <summary>
    ''' Inserts a file's text at the input position.
    ''' </summary>
    Public Sub Insert()
        Dim dlg As New OpenFileDialog With {.Filter = FileFilter, .CheckFileExists = True}
        If dlg.ShowDialog(_owner) <> True Then Return
        ' Replaces the current selection, or inserts at the caret when nothing is selected.
        _textControl.Selection.Text = File.ReadAllText(dlg.FileName)
        DocumentDirty = True
    End Sub

    ''' <summary>
    ''' Fills the recent-documents category from the stored list.
    ''' </summary>
    Public Sub InitRecentFiles()
        ' Does nothing until RecentDocsCategory is set. After that, each call rebuilds the gallery
        ' from the file, skipping blank lines.
        If RecentDocsCategory Is Nothing Then Return
        RecentDocsCategory.Items.Clear()
        If Not File.Exists(RecentFilesList) Then Return
        For Each f As String In File.ReadAllLines(RecentFilesList)
            If f.Length = 0 Then Continue For
            Dim item As New RibbonGalleryItem With {.Content = f, .ToolTip = f}
            AddHandler item.Selected, AddressOf RecentFile_Selected
            RecentDocsCategory.Items.Add(item)
        Next
    End Sub

    Private Sub RecentFile_Selected(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' The name is set first, so FileOpen opens this file without showing a dialog.
        DocumentFileName = CStr(DirectCast(sender, RibbonGalleryItem).Content)
        FileOpen()
    End Sub

    Private Sub AddRecentFile(ByVal fileName As String)
        Dim files As New List(Of String)
        If File.Exists(RecentFilesList) Then files.AddRange(File.ReadAllLines(RecentFilesList))
        ' Moves the path to the front. For example, with A to J stored, opening F gives F, A, B,
        ' C, D, E, G, H, I, J. The match is an exact string comparison, so the same path with a
        ' different case counts as a new entry.
        files.Remove(fileName)
        files.Insert(0, fileName)
        If files.Count > MaxRecentFiles Then files.RemoveRange(MaxRecentFiles, files.Count - MaxRecentFiles)
        ' A failed write is ignored. Because InitRecentFiles reads the file back, the gallery then
        ' shows the previously stored list.
        Try
            File.WriteAllLines(RecentFilesList, files)
        Catch ex As IOException
        Catch ex As UnauthorizedAccessException
        End Try
        InitRecentFiles()
    End Sub
End Class

''' <summary>
''' Decides whether files dragged onto the editor can be opened: exactly one existing file.
''' </summary>
Public Class FileDragDropHandler
    Public ReadOnly Property CanDrop As Boolean
        Get
            ' True only after CheckDraggedFiles accepted a file.
            Return Not String.IsNullOrEmpty(FileName)
        End Get
    End Property
    Public Property FileName As String

    Public Sub CheckDraggedFiles(ByVal files As String())
        FileName = Nothing
        ' Resets first, so a rejected drag never keeps the previous name. More than one file, or a
        ' folder, is rejected.
        If files IsNot Nothing AndAlso files.Length = 1 AndAlso File.Exists(files(0)) Then FileName = files(0)
    End Sub

    Public Function GetDragDropEffect(ByVal allowedEffects As DragDropEffects) As DragDropEffects
        ' Copy is preferred whenever the source allows it; Move is used only when Copy is not
        ' allowed.
        If (allowedEffects And DragDropEffects.Copy) = DragDropEffects.Copy Then Return DragDropEffects.Copy
        If (allowedEffects And DragDropEffects.Move) = DragDropEffects.Move Then Return DragDropEffects.Move
        Return DragDropEffects.None
    End Function
End Class

''' <summary>
''' Save dialog that returns the chosen file and its document type.
''' </summary>
Public Class SaveDocumentFileDialog
    ''' <summary>
    ''' Same order as the filter entries in ShowDialog, so filter index i (1-based) maps to Types(i
    ''' - 1).
    ''' </summary>
    Private Shared ReadOnly Types As StreamType() = {StreamType.RichTextFormat, StreamType.HTMLFormat, StreamType.PlainText, StreamType.MSWord, StreamType.InternalUnicodeFormat}
    Public Property SelectedFileType As StreamType = StreamType.RichTextFormat
    Public Property FileName As String

    Public Function ShowDialog() As Boolean
        Dim dlg As New SaveFileDialog With {.Filter = "Rich Text Format (*.rtf)|*.rtf|HTML (*.htm)|*.htm|Text (*.txt)|*.txt|MS Word (*.doc)|*.doc|TX Text Control (*.tx)|*.tx", .OverwritePrompt = True}
        ' For example, PlainText is at position 2, which gives FilterIndex 3, the Text entry. A
        ' type not in the list gives -1, which becomes entry 1 (RTF).
        dlg.FilterIndex = Math.Max(0, Array.IndexOf(Types, SelectedFileType)) + 1
        If dlg.ShowDialog() <> True Then Return False
        FileName = dlg.FileName
        SelectedFileType = Types(dlg.FilterIndex - 1)
        Return True
    End Function
End Class

''' <summary>
''' Folder picker; returns Nothing when cancelled.
''' </summary>
Public Class FolderBrowserDialog
    Private Class OwnerHandle
        Implements System.Windows.Forms.IWin32Window
        Public Sub New(ByVal h As IntPtr)
            Handle = h
        End Sub
        Public ReadOnly Property Handle As IntPtr Implements System.Windows.Forms.IWin32Window.Handle
    End Class

    Public Shared Function SelectFolder(ByVal title As String, ByVal initialFolder As String, ByVal owner As IntPtr) As String
        Using dlg As New System.Windows.Forms.FolderBrowserDialog With {.Description = title, .SelectedPath = initialFolder}
            If dlg.ShowDialog(New OwnerHandle(owner)) = System.Windows.Forms.DialogResult.OK Then Return dlg.SelectedPath
        End Using
        ' Reached on any result other than OK.
        Return Nothing
    End Function
End Class
