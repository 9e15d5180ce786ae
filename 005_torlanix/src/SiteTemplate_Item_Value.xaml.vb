''' <summary>
''' Takes the value of a template cell (written from Page_Site_Type's BeginningEdit, which reads
''' confire and the_value after the dialog closes). The caller passes the item's category (0 to 4);
''' nothing in the code says which values a category offers, so the value is typed in.
''' </summary>
Public Class SiteTemplate_Item_Value
    Public Shared confire As Integer = 0
    Public Shared the_value As String = ""
    Private ReadOnly item_environment As Integer

    Public Sub New(item_environment_value As Integer)
        InitializeComponent()
        item_environment = item_environment_value
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As RoutedEventArgs) Handles Button_OK.Click
        the_value = TextBox_Value.Text
        confire = 1
        Me.Close()
    End Sub
End Class
