' Builds the progress window from its XAML components and holds no other logic.
Imports System.Windows
Imports System.Windows.Controls


Partial Public Class Window_Public_Progress

    Public Sub New()
        InitializeComponent()
    End Sub


End Class
