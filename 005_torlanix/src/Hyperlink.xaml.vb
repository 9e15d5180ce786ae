' Provides a dialog that creates or edits a link in the TextControl given through TextControlMain,
' which must be set before the window loads. Window_Loaded fills the fields from an existing link
' and lists the main document's targets. Choosing a file loads it into the hidden TextControl so
' that its targets are listed instead. buttonOK_Click reads the target text: a leading "#" gives a
' DocumentLink to a target in the main document, and anything else gives a HypertextLink.
Imports System.Windows
Imports TXTextControl.WPF

Public Class Hyperlink

#Region "Private members"
    Private m_TextControlMain As TextControl
    ''' <summary>
    ''' Path of the file chosen through buttonChooseFile_Click; while empty, picking a target
    ''' produces "#name", which points into the main document.
    ''' </summary>
    Private m_LoadedFile As String
#End Region

#Region "Constructor"
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub
#End Region

#Region "Public Properties"
    Public Property TextControlMain() As TextControl
        Get
            Return m_TextControlMain
        End Get
        Set(ByVal value As TextControl)
            m_TextControlMain = value
        End Set
    End Property

    Public Property LoadedFile() As String
        Get
            Return m_LoadedFile
        End Get
        Set(ByVal value As String)
            m_LoadedFile = value
        End Set
    End Property
#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Replaces the list with the target names of tx in collection order; an exception is swallowed
    ''' and keeps the names added before it.
    ''' </summary>
    Private Sub FillTargetsListBox(ByVal tx As TextControl)
        Me.listBoxTargets.Items.Clear()

        Try
            Dim docTarget As TXTextControl.DocumentTarget
            For Each docTarget In tx.DocumentTargets
                Me.listBoxTargets.Items.Add(docTarget.TargetName)
            Next docTarget
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns the ID of the first target whose name matches exactly, or 0 when none matches.
    ''' </summary>
    Private Function GetTargetID(ByVal tx As TextControl, ByVal targetName As String) As Integer
        Dim docTarget As TXTextControl.DocumentTarget
        For Each docTarget In tx.DocumentTargets
            If (docTarget.TargetName = targetName) Then
                Return docTarget.ID
            End If
        Next docTarget
        Return 0
    End Function

    Private Sub buttonOK_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim myHyperlinkItem As TXTextControl.HypertextLink = Nothing
        Try
            ' The result decides between editing an existing hypertext link and adding a new link;
            ' if the call throws, the message is shown and the dialog stays open.
            myHyperlinkItem = TextControlMain.HypertextLinks.GetItem
        Catch ex As Exception
            MessageBox.Show(ex.Message, MainWindow.ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Sub
        End Try

        Dim bIsHyperlinkToDocumentTarget As Boolean
        ' The "#" is stripped from the box itself so GetTargetID can match the bare name, e.g.
        ' "#intro" becomes "intro".
        If (Me.textBoxLinkTarget.Text.StartsWith("#")) Then
            bIsHyperlinkToDocumentTarget = False
            Me.textBoxLinkTarget.Text = Me.textBoxLinkTarget.Text.Remove(0, 1)
        Else
            bIsHyperlinkToDocumentTarget = True
        End If

        If (myHyperlinkItem Is Nothing) Then
            If (bIsHyperlinkToDocumentTarget) Then
                Dim hl As New TXTextControl.HypertextLink(Me.textBoxLinkedText.Text, Me.textBoxLinkTarget.Text)
                TextControlMain.HypertextLinks.Add(hl)
            Else
                Dim targetID As Integer = GetTargetID(TextControlMain, Me.textBoxLinkTarget.Text)
                Dim targetLink As New TXTextControl.DocumentLink(Me.textBoxLinkedText.Text, TextControlMain.DocumentTargets.GetItem(targetID))
                TextControlMain.DocumentLinks.Add(targetLink)
            End If
        Else
            ' An existing hypertext link is updated in place, with any leading "#" already
            ' removed.
            myHyperlinkItem.Text = Me.textBoxLinkedText.Text
            myHyperlinkItem.Target = Me.textBoxLinkTarget.Text
        End If

        Me.DialogResult = True
        Me.Close()
    End Sub

    Private Sub radioButtonCurrentPage_Checked(ByVal sender As Object, ByVal e As RoutedEventArgs)
        If Not Me.TextControlMain Is Nothing Then
            Me.FillTargetsListBox(Me.TextControlMain)
        End If
    End Sub

    Private Sub radioButtonSelectedFile_Checked(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Me.FillTargetsListBox(Me.textControlHidden)
    End Sub

    Private Sub buttonChooseFile_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim ls As New TXTextControl.LoadSettings() With {.ApplicationFieldFormat = CType(7, TXTextControl.ApplicationFieldFormat)}
        ' Loading into the hidden control only gathers the chosen file's targets; the main
        ' document is left unchanged.
        Me.textControlHidden.Load(CType(4095, TXTextControl.StreamType), ls)

        Me.textBoxLinkTarget.Text = ls.LoadedFile
        Me.LoadedFile = ls.LoadedFile
    End Sub

    Private Sub listBoxTargets_SelectionChanged(ByVal sender As Object, ByVal e As Controls.SelectionChangedEventArgs)
        ' With LoadedFile "" and "intro" selected, the box reads "#intro" and OK makes a
        ' DocumentLink; after report.tx is loaded, it reads "report.tx#intro" and OK makes a
        ' HypertextLink.
        Me.textBoxLinkTarget.Text = Me.LoadedFile + "#" + Me.listBoxTargets.SelectedItem
    End Sub

    Private Sub RequiredFields_TextChanged(ByVal sender As Object, ByVal e As Controls.TextChangedEventArgs)
        ' OK stays disabled until both the target and the link text are non-empty.
        Me._buttonOK.IsEnabled = (Not (Me.textBoxLinkTarget.Text = String.Empty) AndAlso Not (Me.textBoxLinkedText.Text = String.Empty))
    End Sub

    Private Sub Window_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim hl As TXTextControl.HypertextLink = Nothing
        Dim dl As TXTextControl.DocumentLink = Nothing

        Try
            hl = TextControlMain.HypertextLinks.GetItem
            dl = TextControlMain.DocumentLinks.GetItem
        Catch
        End Try

        ' A hypertext link disables the current-page option; a document link is shown with "#" so
        ' that OK treats it as an internal target.
        If (Not hl Is Nothing) Then
            Me.textBoxLinkedText.Text = hl.Text
            Me.textBoxLinkTarget.Text = hl.Target

            Me.radioButtonCurrentPage.IsEnabled = False
            Me.radioButtonSelectedFile.IsChecked = True
        ElseIf (Not dl Is Nothing) Then
            Me.textBoxLinkedText.Text = dl.Text
            Me.textBoxLinkTarget.Text = "#" + dl.DocumentTarget.TargetName

            Me.radioButtonCurrentPage.IsChecked = True
            Me.radioButtonSelectedFile.IsEnabled = False
        End If

        Me._buttonOK.IsEnabled =
            (Not (Me.textBoxLinkedText.Text = String.Empty) AndAlso Not (Me.textBoxLinkTarget.Text = String.Empty))

        Me.FillTargetsListBox(TextControlMain)

        ' A large negative left margin moves the hidden control out of view while it still loads
        ' files.
        Me.textControlHidden.Margin = New Thickness(-9999, 0, 0, 0)

        ' Cleared last, so target selections refer to the main document until a file is chosen.
        Me.LoadedFile = ""
    End Sub
#End Region

End Class
