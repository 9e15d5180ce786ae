' Result window whose constructor only loads its XAML-defined layout through InitializeComponent.
Partial Public Class Window_CYVEVAN_Result
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
