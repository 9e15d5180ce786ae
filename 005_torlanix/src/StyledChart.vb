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

        ''' <summary>
        ''' The 检测统计 section of the statistics pages: one row per name, holding count(name, item) for
        ''' each item, shown in the chart as a table or, with histogram set, as bars grouped by name (one
        ''' colour per item, named in the legend), so that saving or printing c1chart takes it along.
        ''' </summary>
        Public Sub Show_Statistics(ByVal title As String, ByVal names As IEnumerable(Of String), ByVal items As IList(Of String), ByVal count As Func(Of String, String, Integer), ByVal histogram As Boolean)
            Dim table As New DataTable("t1")
            table.Columns.Add(title)
            For Each item In items
                table.Columns.Add(item, GetType(Integer))
            Next
            For Each row_name In names
                Dim row As DataRow = table.NewRow()
                row(0) = row_name
                For Each item In items
                    row(item) = count(row_name, item)
                Next
                table.Rows.Add(row)
            Next
            If Not histogram Then
                c1chart.Content = New DataGrid With {.ItemsSource = table.DefaultView, .IsReadOnly = True}
                Return
            End If
            Dim colours() As Brush = {Brushes.SteelBlue, Brushes.IndianRed, Brushes.SeaGreen, Brushes.Goldenrod, Brushes.MediumPurple, Brushes.Chocolate}
            Dim max As Integer = 1
            For Each row As DataRow In table.Rows
                For i = 1 To items.Count
                    max = Math.Max(max, CInt(row(i)))
                Next
            Next
            Dim panel As New StackPanel, legend As New WrapPanel, bars As New StackPanel With {.Orientation = Orientation.Horizontal}
            For i = 0 To items.Count - 1
                legend.Children.Add(New TextBlock With {.Text = "■ " & items(i), .Foreground = colours(i Mod colours.Length), .Margin = New Thickness(4)})
            Next
            For Each row As DataRow In table.Rows
                Dim group As New StackPanel, columns As New StackPanel With {.Orientation = Orientation.Horizontal, .Height = 200, .Margin = New Thickness(8, 0, 8, 0)}
                For i = 1 To items.Count
                    Dim bar As New StackPanel With {.VerticalAlignment = VerticalAlignment.Bottom, .Margin = New Thickness(1, 0, 1, 0)}
                    bar.Children.Add(New TextBlock With {.Text = row(i).ToString, .FontSize = 10, .HorizontalAlignment = HorizontalAlignment.Center})
                    bar.Children.Add(New Shapes.Rectangle With {.Width = 14, .Height = 180.0 * CInt(row(i)) / max, .Fill = colours((i - 1) Mod colours.Length)})
                    columns.Children.Add(bar)
                Next
                group.Children.Add(columns)
                group.Children.Add(New TextBlock With {.Text = row(0).ToString, .HorizontalAlignment = HorizontalAlignment.Center})
                bars.Children.Add(group)
            Next
            panel.Children.Add(legend)
            panel.Children.Add(bars)
            c1chart.Content = panel
        End Sub
    End Class
End Namespace
