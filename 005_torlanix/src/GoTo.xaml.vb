Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

''' <summary>
''' Interaction logic for GoTo.xaml
''' </summary>
Partial Public Class [GoTo]
	Inherits Window

	''' <summary>
	''' Initializes a new instance of the <see cref="[GoTo]"/> class.
	''' </summary>
    Public Sub New()
        ' Both limits start at 1, so every entry is capped at 1 until the caller sets MaxPages or
        ' MaxSections before showing the dialog.
        Me.InitializeComponent()

        Me.MaxPages = 1
        Me.MaxSections = 1

        ' by default, scroll to first page/section by
        ' setting the Number to 1
        Me.Number = 1
    End Sub

	''' <summary>
	''' Gets the number.
	''' </summary>
	''' <value>
	''' The number.
	''' </value>
    Public Property Number() As Integer
        Get
            Return m_Number
        End Get
        Private Set(ByVal value As Integer)
            m_Number = value
        End Set
    End Property
    Private m_Number As Integer

    ''' <summary>
    ''' indicates whether the number represents a section
    ''' </summary>
    Public Property IsSection() As Boolean
        Get
            Return m_IsSection
        End Get
        Private Set(ByVal value As Boolean)
            m_IsSection = value
        End Set
    End Property
    Private m_IsSection As Boolean

    ''' <summary>
    ''' Gets or sets the last page.
    ''' </summary>
    ''' <value>
    ''' The max page.
    ''' </value>
    Public Property MaxPages() As Integer
        Get
            Return m_MaxPages
        End Get
        Set(ByVal value As Integer)
            m_MaxPages = value
        End Set
    End Property
    Private m_MaxPages As Integer

    ''' <summary>
    ''' Gets or sets the max sections.
    ''' </summary>
    ''' <value>
    ''' The max sections.
    ''' </value>
    Public Property MaxSections() As Integer
        Get
            Return m_MaxSections
        End Get
        Set(ByVal value As Integer)
            m_MaxSections = value
        End Set
    End Property
    Private m_MaxSections As Integer

	''' <summary>
	''' Handles the Loaded event of the Window control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="System.Windows.RoutedEventArgs"/> instance containing the event data.</param>
    Private Sub Window_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' by default, scroll to pages
        lstPage.IsSelected = True
    End Sub

	''' <summary>
	''' Handles the Selected event of the lstPage control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="System.Windows.RoutedEventArgs"/> instance containing the event data.</param>
    Private Sub lstPage_Selected(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' page selected
        Me.IsSection = False
        lblWhat.Content = "Page:"
    End Sub

	''' <summary>
	''' Handles the Selected event of the lstSection control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="System.Windows.RoutedEventArgs"/> instance containing the event data.</param>
    Private Sub lstSection_Selected(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' section selected
        Me.IsSection = True
        lblWhat.Content = "Section:"
        txtNumber.Text = CheckValue(MaxSections, txtNumber.Text)
    End Sub

	''' <summary>
	''' Handles the click event of the Go button.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="System.Windows.RoutedEventArgs"/> instance containing the event data.</param>
    Private Sub buttonGo_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' After ShowDialog returns True, the caller reads Number and IsSection.
        Me.DialogResult = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks if the input is numeric.
    ''' </summary>
    ''' <param name="str">
    ''' The string.
    ''' </param>
    ''' <returns>
    ''' The boolean indicating if the string contains only numeric characters.
    ''' </returns>
    Private Function OnlyNumericChars(ByVal str As String) As Boolean

        Dim c As Char
        ' Char.IsNumber also accepts non-ASCII numeric characters; Convert.ToInt32 then rejects
        ' them, and TextChanged disables Go. An empty string returns True.
        For Each c In str
            If Not Char.IsNumber(c) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Checks if the page or section number exceeds 
    ''' the last page or last section of the document.
    ''' </summary>
    ''' <param name="max">
    ''' The last page or last section.
    ''' </param>
    ''' <param name="text">
    ''' The current value in the textbox.
    ''' </param>
    ''' <returns>
    ''' The new current page number.
    ''' </returns>
    Private Function CheckValue(ByVal max As Integer, ByVal text As String) As String
        ' A null or empty text stays empty. TextChanged then disables Go, and LostFocus puts back
        ' "1".
        If text Is Nothing Then
            Return ""
        End If

        If text = "" Then
            Return ""
        End If

        ' A value that doesn't fit in Int32 is caught and falls back to 1. With max 12, "40" gives
        ' "12", and "99999999999" gives "1".
        Dim count As Integer = 1
        Try
            count = Math.Max(1, Math.Min(max, Convert.ToInt32(text)))
        Catch
        End Try

        Return count.ToString()

    End Function

    ''' <summary>
    ''' Handles the PreviewTextInput event of the txtNumber control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.Windows.Input.TextCompositionEventArgs"/> instance containing the event data.</param>
    Private Sub txtNumber_PreviewTextInput(ByVal sender As Object, ByVal e As TextCompositionEventArgs)
        ' Setting Handled blocks non-numeric typed input before it reaches the text box.
        e.Handled = Not OnlyNumericChars(e.Text)
        MyBase.OnPreviewTextInput(e)
    End Sub

    ''' <summary>
    ''' Handles the TextChanged event of the txtNumber control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.Windows.Controls.TextChangedEventArgs"/> instance containing the event data.</param>
    Private Sub txtNumber_TextChanged(ByVal sender As Object, ByVal e As TextChangedEventArgs)
        ' Detached so that writing the capped text below doesn't raise this handler again. It is
        ' reattached at the end.
        RemoveHandler txtNumber.TextChanged, AddressOf txtNumber_TextChanged
        If IsSection Then
            txtNumber.Text = CheckValue(MaxSections, txtNumber.Text)
        Else
            txtNumber.Text = CheckValue(MaxPages, txtNumber.Text)
        End If
        Try
            ' CheckValue returns only "" or an Int32 string, so FormatException on "" is the only
            ' failure here.
            Number = Convert.ToInt32(txtNumber.Text)
            buttonGo.IsEnabled = True
        Catch formatException As FormatException
            buttonGo.IsEnabled = False
        End Try
        AddHandler txtNumber.TextChanged, AddressOf txtNumber_TextChanged
    End Sub

    ''' <summary>
    ''' Pasting doesn't go through the PreviewTextInput filter, so paste is refused outright.
    ''' </summary>
    Private Sub txtNumber_CanExecute(ByVal sender As Object, ByVal e As CanExecuteRoutedEventArgs)
        e.CanExecute = False
    End Sub

    ''' <summary>
    ''' An empty box is reset to 1 with the handler detached, so the cap isn't run again.
    ''' </summary>
    Private Sub txtNumber_LostFocus(ByVal sender As Object, ByVal e As RoutedEventArgs)
        If txtNumber.Text = "" Then
            RemoveHandler txtNumber.TextChanged, AddressOf txtNumber_TextChanged
            txtNumber.Text = "1"
            Number = 1
            AddHandler txtNumber.TextChanged, AddressOf txtNumber_TextChanged
        End If
    End Sub
End Class
