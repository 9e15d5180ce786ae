' A dialog that edits the stylesheet settings a FileHandler uses when saving HTML. On load it
' copies CSSFileName into the text box and checks the radio button matching CSSSaveMode. OK writes
' the text back, maps the checked button to a CssSaveMode and closes with DialogResult True.
' FileHandler must be set before the window loads, because both Loaded and OK dereference it.
Imports System.Windows
Imports TXTextControl

''' <summary>
''' Interaction logic for HTMLOptions.xaml
''' </summary>
Partial Public Class HTMLOptions
	Inherits Window

	''' <summary>
	''' Initializes a new instance of the <see cref="HTMLOptions"/> class.
	''' </summary>
    Public Sub New()
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' Gets or sets the file handler.
    ''' </summary>
    ''' <value>
    ''' The file handler.
    ''' </value>
    Public Property FileHandler() As FileHandler
        Get
            Return Me._FileHandler
        End Get
        Set(ByVal value As FileHandler)
            Me._FileHandler = value
        End Set
    End Property
    Private _FileHandler As FileHandler

	''' <summary>
	''' Handles the click event of the OK button.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="System.Windows.RoutedEventArgs"/> instance containing the event data.</param>
    Private Sub buttonOK_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' The file name is written back even when the chosen mode leaves the field disabled.
        Me.FileHandler.CSSFileName = textBoxStylesheetFile.Text

        ' IsChecked is a nullable Boolean, and a Nothing state counts as not checked here.
        If radioButtonNoStylesheet.IsChecked = True Then
            Me.FileHandler.CSSSaveMode = CssSaveMode.None
        ElseIf radioButtonInlineStylesheet.IsChecked = True Then
            Me.FileHandler.CSSSaveMode = CssSaveMode.Inline
        ElseIf radioButtonSaveInSeparateFile.IsChecked = True Then
            Me.FileHandler.CSSSaveMode = CssSaveMode.OverwriteIfExists
        Else
            ' Reached when radioButtonDoNotOverwrite is checked, but also when none of the four
            ' buttons is checked, so that case saves as CreateIfNotExists.
            Me.FileHandler.CSSSaveMode = CssSaveMode.CreateIfNotExists
        End If

        Me.DialogResult = True
        Me.Close()
    End Sub

    Private Sub radioButtonNoStylesheet_Checked(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Me.EnableFilename(False)
    End Sub

    Private Sub radioButtonInlineStylesheet_Checked(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Me.EnableFilename(False)
    End Sub

    Private Sub radioButtonSaveInSeparateFile_Checked(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Me.EnableFilename(True)
    End Sub

    Private Sub radioButtonDoNotOverwrite_Checked(ByVal sender As Object, ByVal e As RoutedEventArgs)
        EnableFilename(True)
    End Sub

    ''' <summary>
    ''' The label and the text box are toggled together, and only the two separate-file modes enable
    ''' them.
    ''' </summary>
    Private Sub EnableFilename(ByVal enable As Boolean)
        labelStylesheetFile.IsEnabled = enable
        textBoxStylesheetFile.IsEnabled = enable
    End Sub

    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        textBoxStylesheetFile.Text = Me.FileHandler.CSSFileName

        ' For a mode other than these four, no button is checked, and OK then falls through to
        ' CreateIfNotExists.
        Select Case Me.FileHandler.CSSSaveMode
            Case CssSaveMode.None
                radioButtonNoStylesheet.IsChecked = True
                Exit Select
            Case CssSaveMode.Inline
                radioButtonInlineStylesheet.IsChecked = True
                Exit Select
            Case CssSaveMode.OverwriteIfExists
                radioButtonSaveInSeparateFile.IsChecked = True
                Exit Select
            Case CssSaveMode.CreateIfNotExists
                radioButtonDoNotOverwrite.IsChecked = True
                Exit Select
        End Select
    End Sub
End Class
