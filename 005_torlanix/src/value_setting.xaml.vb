''' <summary>
''' Small dialog opened at the mouse over a test-item cell: the user enters the value for the cell.
''' kind is the item category (0 接闪器, 1 引下线, 2 接地装置, 3 等电位连接, 4 other). On 确定 the
''' value is left in the shared the_value and confire is set to 1; the caller reads and resets them.
''' </summary>
Public Class value_setting
    Public Shared the_value As String
    Public Shared confire As Integer
    Private kind As Integer

    Public Sub New(ByVal kind As Integer)
        InitializeComponent()
        Me.kind = kind
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As RoutedEventArgs) Handles Button_OK.Click
        the_value = TextBox_Value.Text
        confire = 1
        Close()
    End Sub

    Private Sub Button_Cancel_Click(sender As Object, e As RoutedEventArgs) Handles Button_Cancel.Click
        confire = 0
        Close()
    End Sub
End Class
