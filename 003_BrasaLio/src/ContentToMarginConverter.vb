''' <summary>
''' Turns a bound ContentPresenter into a Thickness whose right margin is minus the presenter's
''' ActualHeight. For example, a height of 20 gives the margin (0,0,-20,0). Value shares one
''' instance for bindings. A value that is not a ContentPresenter fails in the DirectCast, and
''' ConvertBack always throws.
''' </summary>
Public Class ContentToMarginConverter
    Implements System.Windows.Data.IValueConverter
    Private Shared ReadOnly m_value As New ContentToMarginConverter

    Public Shared ReadOnly Property Value() As ContentToMarginConverter
        Get
            Return m_value
        End Get
    End Property

    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        Return New System.Windows.Thickness(0, 0, -(DirectCast(value, System.Windows.Controls.ContentPresenter)).ActualHeight, 0)
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Throw New System.NotImplementedException()
    End Function
End Class
