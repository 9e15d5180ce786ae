' Shows a modal text-input dialog, created only through the shared ShowInputBox methods because
' the constructor is private. The caller's string prefills the box and is passed ByRef, so it
' receives the typed text on OK or "" otherwise. Unless empty input is allowed, OK is enabled only
' while the box has text.
Imports TXTextControl.WPF

Public Class InputBox
    ' Fields
    Private _bAllowEmptyString As Boolean = False

    ' Methods
    Private Sub New(ByVal strCaption As String, ByVal strText As String)
        MyBase.New()
        Me.InitializeComponent()
        Me.Title = strCaption
        Me.textBoxInput.Text = strText
    End Sub

    Private Sub butonOK_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Me.DialogResult = New System.Nullable(Of Boolean)(True)
        Me.Close()
    End Sub

    Public Shared Function ShowInputBox(ByVal strCaption As String, ByRef strInput As String, ByVal owner As System.Windows.Window) As Boolean
        Return InputBox.ShowInputBox(strCaption, strInput, owner, False)
    End Function

    Public Shared Function ShowInputBox(ByVal strCaption As String, ByRef strInput As String, ByVal owner As System.Windows.Window, ByVal allowEmptyString As Boolean) As Boolean
        Dim box As New InputBox(strCaption, strInput)
        ' owner must not be Nothing; its FlowDirection is copied to the dialog.
        box.FlowDirection = owner.FlowDirection
        box.AllowEmptyString = allowEmptyString
        ' GetValueOrDefault treats a window closed without a result as a cancel.
        If box.ShowDialog.GetValueOrDefault = True Then
            strInput = box.textBoxInput.Text
            Return True
        End If
        strInput = ""
        Return False
    End Function

    Private Sub textBoxInput_TextChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.TextChangedEventArgs)
        If (Not Me._bAllowEmptyString) Then
            Me._buttonOK.IsEnabled = (Me.textBoxInput.Text.Length > 0)
        End If
    End Sub


    ' Properties
    Public Property AllowEmptyString() As Boolean
        Get
            Return Me._bAllowEmptyString
        End Get
        Set(ByVal value As Boolean)
            Me._bAllowEmptyString = value
            ' Turning the flag on enables OK at once; turning it off leaves the button unchanged
            ' until the next text change.
            If Me._bAllowEmptyString Then
                Me._buttonOK.IsEnabled = True
            End If
        End Set
    End Property
End Class
