''' <summary>
''' A dialog that returns its input through Shared fields: the confirm button sets confirmed and
''' copies both text boxes and both combo box texts before closing, while the other button closes
''' without writing them. Being Shared, the fields keep earlier values until overwritten.
''' </summary>
Public Class Find_Replace
    Public Shared confirmed As Boolean = False '标记用户已经点击确定
    Public Shared the_value As String = "" '记录用户选择的值
    Public Shared the_value_testitem As String = "" '记录用户选择值的标题
    Public Shared the_value_type_s As String = "" '记录条件 的下拉菜单
    Public Shared the_value_type_d As String = "" '记录和或的下拉菜单
    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        confirmed = True
        the_value_testitem = TextBox2.Text
        the_value = TextBox1.Text
        the_value_type_s = ComboBox1.Text
        the_value_type_d = ComboBox2.Text
        ' Closing comes after all fields are written, so code that reads them once the window
        ' closes sees the full set.
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Fast_Window2_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        ' StyleValue is set to this window before ZT_Style is applied to it.
        StyleValue = Me
        ZT_Style(StyleValue)
    End Sub
End Class
