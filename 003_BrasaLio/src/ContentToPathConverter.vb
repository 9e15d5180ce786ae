Public Class ContentToPathConverter
    Implements System.Windows.Data.IValueConverter
    ''' <summary>
    ''' A single shared instance is exposed through Value so bindings can reference one converter;
    ''' it keeps no per-call state.
    ''' </summary>
    Private Shared ReadOnly m_value As New ContentToPathConverter

    Public Shared ReadOnly Property Value() As ContentToPathConverter
        Get
            Return m_value
        End Get
    End Property

    ''' <summary>
    ''' value must be a ContentPresenter, or DirectCast throws. Sizes are floored at 10. Example:
    ''' height 20, width 40 gives beakHeight 28 and beakWidth 45.
    ''' </summary>
    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        Dim contentPresenter = DirectCast(value, System.Windows.Controls.ContentPresenter)

        ' At or below 10 the size becomes exactly 10, so a presenter that has not been laid out
        ' yet (actual size 0) still gets a visible shape.
        Dim beakHeight = If(contentPresenter.ActualHeight > 10.0, 1.4 * contentPresenter.ActualHeight, 10.0)
        Dim beakWidth = If(contentPresenter.ActualWidth > 10.0, contentPresenter.ActualWidth + 5.0, 10.0)

        ' Capacity 4 matches the four segments added below.
        Dim beakSegments = New System.Windows.Media.PathSegmentCollection(4)
        ' Runs down the left edge at x = 1 to 70% of the height; with beakHeight 28 this reaches
        ' (1, 19.6).
        beakSegments.Add(New System.Windows.Media.LineSegment(New System.Windows.Point(1, 0.7 * beakHeight), True))
        ' Rounds the bottom-left corner, ending at (0.3 × beakHeight, beakHeight), which is (8.4,
        ' 28) for beakHeight 28.
        beakSegments.Add(New System.Windows.Media.BezierSegment(New System.Windows.Point(1, 0.9 * beakHeight), New System.Windows.Point(0.1 * beakHeight, beakHeight), New System.Windows.Point(0.3 * beakHeight, beakHeight), True))
        ' Straight along the bottom to x = beakWidth.
        beakSegments.Add(New System.Windows.Media.LineSegment(New System.Windows.Point(beakWidth, beakHeight), True))
        ' Curves back up to y = 0 beyond the content's right side; with beakWidth 45 and
        ' beakHeight 28 the control points are (61.8, 28) and (73, 0), and the end is (81.4, 0).
        beakSegments.Add(New System.Windows.Media.BezierSegment(New System.Windows.Point(beakWidth + 0.6 * beakHeight, beakHeight), New System.Windows.Point(beakWidth + beakHeight, 0), New System.Windows.Point(beakWidth + beakHeight * 1.3, 0), True))

        ' An open figure starting at the origin; the last curve ends at x = beakWidth + 1.3 ×
        ' beakHeight, y = 0.
        Dim geometryFigure As New System.Windows.Media.PathFigure(New System.Windows.Point(0, 0), beakSegments, False)

        ' A new geometry is built on every call, so each result reflects the presenter's current
        ' size.
        Dim geometry As New System.Windows.Media.PathGeometry
        geometry.Figures.Add(geometryFigure)

        Return geometry
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        ' One-way converter; binding back is not supported.
        Throw New System.NotImplementedException()
    End Function
End Class
