' Builds the progress list window from its XAML markup and holds no other logic.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Data.DataTableExtensions
Partial Public Class Window_public_progresslist

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
