' Dialog that edits PDF export and import options stored on a FileHandler object, plus the
' embeddable-fonts setting of the text control it is given. The caller must assign FileHandler
' before the window loads, because Window_Loaded copies its values into the controls and the
' change handlers write back to it. The certificate path and password are written on every edit.
' Passwords, permissions, import mode and the font setting are committed only when buttonOK_Click
' passes its checks. The Checked and Unchecked handlers enable and disable controls so that
' password protection and PDF/A are kept apart.
Imports System.Windows
Imports System.Windows.Controls

Imports TXTextControl
Imports Microsoft.Win32

Partial Public Class PDFOptions
    Inherits Window

    Public Sub New(textControl_ As TXTextControl.WPF.TextControl)
        InitializeComponent()
        TextControl = textControl_
    End Sub

    Private _fileHandler As FileHandler
    Public Property FileHandler() As FileHandler
        Get
            Return _fileHandler
        End Get
        Set(value As FileHandler)
            _fileHandler = value
        End Set
    End Property

    Private _textControl As TXTextControl.WPF.TextControl
    Public Property TextControl() As TXTextControl.WPF.TextControl
        Get
            Return _textControl
        End Get
        Private Set(value As TXTextControl.WPF.TextControl)
            _textControl = value
        End Set
    End Property

    Private Sub buttonBrowseCertFile_Click(sender As Object, e As RoutedEventArgs)
        Dim openFileDlg = New OpenFileDialog()
        openFileDlg.CheckPathExists = True
        openFileDlg.Filter = "Personal Information Exchange File (*.pfx)|*.pfx"
        openFileDlg.ValidateNames = True

        ' ShowDialog returns a nullable Boolean; anything but True, such as a cancel, leaves the
        ' current path untouched.
        If (openFileDlg.ShowDialog() <> True) Then
            Return
        End If

        ' Setting Text raises textBoxCertFile_TextChanged, which stores the path in FileHandler.
        Me.textBoxCertFile.Text = openFileDlg.FileName
    End Sub

    Private Sub passwdBoxCertFile_PasswordChanged(sender As Object, e As RoutedEventArgs)
        ' Stored immediately, so closing the dialog without OK does not undo the change.
        FileHandler.PDFCertPasswd = Me.passwdBoxCertFile.Password
    End Sub

    Private Sub textBoxCertFile_TextChanged(sender As Object, e As TextChangedEventArgs)
        FileHandler.PDFCertFilePath = Me.textBoxCertFile.Text
    End Sub

    Private Sub checkBoxUserPassword_Checked(sender As Object, e As RoutedEventArgs)
        Me.passwordBoxUserPassword.IsEnabled = True
        ' Checking a user password disables the PDF/A option, mirroring
        ' checkBoxEnablePDFA_Checked, which disables the password groups.
        Me.checkBoxEnablePDFA.IsEnabled = False
    End Sub

    Private Sub checkBoxUserPassword_Unchecked(sender As Object, e As RoutedEventArgs)
        ' Clearing matters because buttonOK_Click stores the password text whatever the check box
        ' says; an empty string is what marks the option as off, and Window_Loaded reads it back
        ' that way.
        Me.passwordBoxUserPassword.Password = ""
        Me.passwordBoxUserPassword.IsEnabled = False
        Me.checkBoxEnablePDFA.IsEnabled = True
    End Sub

    Private Sub checkBoxMasterPassword_Checked(sender As Object, e As RoutedEventArgs)
        Me.passwordBoxMasterPassword.IsEnabled = True
        ' The permission controls can be edited only while a master password is checked, though
        ' buttonOK_Click reads their values either way.
        Me.comboBoxPrintingAllowed.IsEnabled = True
        Me.comboBoxChangesAllowed.IsEnabled = True
        Me.checkBoxAllowContentAccessibility.IsEnabled = True
        Me.checkBoxAllowExtractContents.IsEnabled = True
        Me.checkBoxEnablePDFA.IsEnabled = False
    End Sub

    Private Sub checkBoxMasterPassword_Unchecked(sender As Object, e As RoutedEventArgs)
        Me.passwordBoxMasterPassword.Password = ""
        Me.passwordBoxMasterPassword.IsEnabled = False
        Me.comboBoxPrintingAllowed.IsEnabled = False
        Me.comboBoxChangesAllowed.IsEnabled = False
        Me.checkBoxAllowContentAccessibility.IsEnabled = False
        Me.checkBoxAllowExtractContents.IsEnabled = False
        Me.checkBoxEnablePDFA.IsEnabled = True
    End Sub

    Private Sub checkBoxEnablePDFA_Checked(sender As Object, e As RoutedEventArgs)
        Me.groupBoxUserPassword.IsEnabled = False
        Me.groupBoxPDFSecurity.IsEnabled = False
    End Sub

    Private Sub checkBoxEnablePDFA_Unchecked(sender As Object, e As RoutedEventArgs)
        Me.groupBoxUserPassword.IsEnabled = True
        Me.groupBoxPDFSecurity.IsEnabled = True
    End Sub

    Private Sub buttonOK_Click(sender As Object, e As RoutedEventArgs)
        ' Validation runs in a fixed order, and each failure shows a message and returns, leaving
        ' the dialog open: first a checked but empty master password, then a checked but empty
        ' user password.
        If (Me.checkBoxMasterPassword.IsChecked = True AndAlso Me.passwordBoxMasterPassword.Password.Length = 0) Then
            Dim msg As String = My.Resources.strMsgPDFOptionsDlg01
            MessageBox.Show(msg, MainWindow.ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If

        If (Me.checkBoxUserPassword.IsChecked = True AndAlso Me.passwordBoxUserPassword.Password.Length = 0) Then
            Dim msg As String = My.Resources.strMsgPDFOptionsDlg02
            MessageBox.Show(msg, MainWindow.ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If

        If (Me.checkBoxMasterPassword.IsChecked = True) Then
            ' By this point both passwords are non-empty when both boxes are checked, so the
            ' equal-passwords check never matches two empty strings.
            If (Me.checkBoxUserPassword.IsChecked = True AndAlso Me.passwordBoxMasterPassword.Password = Me.passwordBoxUserPassword.Password) Then
                Dim msg As String = My.Resources.strMsgPDFOptionsDlg03
                MessageBox.Show(msg, MainWindow.ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
                Return
            End If
        End If

        FileHandler.PDFUserPassword = Me.passwordBoxUserPassword.Password
        FileHandler.PDFMasterPassword = Me.passwordBoxMasterPassword.Password

        ' This collects every permission flag, not just printing. Zero means no
        ' flag is set.
        Dim nPermissions As Integer = 0

        ' Printing index 2 maps to low-level printing and index 1 to high-level printing; index 0
        ' adds no flag.
        If (Me.comboBoxPrintingAllowed.SelectedIndex = 2) Then
            nPermissions = nPermissions Or DocumentAccessPermissions.AllowLowLevelPrinting
        ElseIf (Me.comboBoxPrintingAllowed.SelectedIndex = 1) Then
            nPermissions = nPermissions Or DocumentAccessPermissions.AllowHighLevelPrinting
        End If

        ' The single-line chain takes the first matching index: 4 adds authoring, assembly and
        ' general editing, 3 authoring, 2 authoring fields, 1 assembly, and 0 nothing. For
        ' example, printing index 1, changes index 3 and extract contents checked give
        ' AllowHighLevelPrinting Or AllowAuthoring Or AllowExtractContents.
        If (Me.comboBoxChangesAllowed.SelectedIndex = 4) Then nPermissions = nPermissions Or DocumentAccessPermissions.AllowAuthoring Or DocumentAccessPermissions.AllowDocumentAssembly Or DocumentAccessPermissions.AllowGeneralEditing Else If (Me.comboBoxChangesAllowed.SelectedIndex = 3) Then nPermissions = nPermissions Or DocumentAccessPermissions.AllowAuthoring Else If (Me.comboBoxChangesAllowed.SelectedIndex = 2) Then nPermissions = nPermissions Or DocumentAccessPermissions.AllowAuthoringFields Else If (Me.comboBoxChangesAllowed.SelectedIndex = 1) Then nPermissions = nPermissions Or DocumentAccessPermissions.AllowDocumentAssembly
        If (Me.checkBoxAllowContentAccessibility.IsChecked = True) Then nPermissions = nPermissions Or DocumentAccessPermissions.AllowContentAccessibility
        If (Me.checkBoxAllowExtractContents.IsChecked = True) Then nPermissions = nPermissions Or DocumentAccessPermissions.AllowExtractContents
        FileHandler.PDFDocumentAccessPermissions = CType(nPermissions, DocumentAccessPermissions)
        ' An index outside 0 to 2, such as -1 with no selection, leaves PDFImportSettings
        ' unchanged.
        Select Case (Me.comboBoxImportOptions.SelectedIndex)
            Case 0
                FileHandler.PDFImportSettings = PDFImportSettings.GenerateLines
            Case 1
                FileHandler.PDFImportSettings = PDFImportSettings.GenerateParagraphs
            Case 2
                FileHandler.PDFImportSettings = PDFImportSettings.GenerateTextFrames
        End Select

        ' The PDF/A check box maps onto the text control's embeddable-fonts-only setting rather
        ' than onto FileHandler.
        TextControl.FontSettings.EmbeddableFontsOnly = CBool(Me.checkBoxEnablePDFA.IsChecked)

        ' close dialog with OK result
        Me.DialogResult = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows the options FileHandler holds; the mapping follows buttonOK_Click.
    ''' </summary>
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs)
        Me.textBoxCertFile.Text = FileHandler.PDFCertFilePath
        Me.passwdBoxCertFile.Password = FileHandler.PDFCertPasswd
        Me.passwordBoxUserPassword.Password = FileHandler.PDFUserPassword
        ' Each check box follows from whether the stored password is non-empty, matching how the
        ' unchecked handlers clear the password.
        Me.checkBoxUserPassword.IsChecked = FileHandler.PDFUserPassword.Length > 0
        Me.passwordBoxMasterPassword.Password = FileHandler.PDFMasterPassword
        Me.checkBoxMasterPassword.IsChecked = FileHandler.PDFMasterPassword.Length > 0
        Dim perm As DocumentAccessPermissions = FileHandler.PDFDocumentAccessPermissions
        ' Low-level printing is tested first, so a value carrying both printing flags shows as
        ' index 2, the same index buttonOK_Click turns into that flag.
        Me.comboBoxPrintingAllowed.SelectedIndex = If((perm And DocumentAccessPermissions.AllowLowLevelPrinting) <> 0, 2, If((perm And DocumentAccessPermissions.AllowHighLevelPrinting) <> 0, 1, 0))
        Me.checkBoxAllowContentAccessibility.IsChecked = (perm And DocumentAccessPermissions.AllowContentAccessibility) <> 0
        Me.checkBoxAllowExtractContents.IsChecked = (perm And DocumentAccessPermissions.AllowExtractContents) <> 0
        ' Any import setting other than lines or text frames selects index 1, paragraphs.
        Me.comboBoxImportOptions.SelectedIndex = If(FileHandler.PDFImportSettings = PDFImportSettings.GenerateLines, 0, If(FileHandler.PDFImportSettings = PDFImportSettings.GenerateTextFrames, 2, 1))
        Me.checkBoxEnablePDFA.IsChecked = TextControl.FontSettings.EmbeddableFontsOnly
    End Sub

End Class
