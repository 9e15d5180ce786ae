Imports C1.WPF.C1Chart

Namespace ChartSamples
    ''' <summary>
    ''' Chart panel of the statistics pages: a C1Chart the pages reach as chart.c1chart to save it as
    ''' an image or hand it to the print preview.
    ''' </summary>
    Public Class StyledChart
        Inherits System.Windows.Controls.UserControl

        Public ReadOnly c1chart As New C1Chart

        Public Sub New()
            Me.Content = c1chart
        End Sub
    End Class
End Namespace
