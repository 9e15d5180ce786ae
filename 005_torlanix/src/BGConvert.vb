' Turns a bound value into a background brush for WPF data binding: the text "1" gives light
' green, anything else gray.
Imports System.Drawing.Imaging
Imports System.Windows.Data
Class BGConvert
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As System.Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        ' Compares the value's string form, so the integer 1 and the string "1" both give green; a
        ' new brush is made on each call.
        Select Case value.ToString
            Case "1"
                Return New Windows.Media.SolidColorBrush(System.Windows.Media.Colors.LightGreen)
            Case Else
                Return New Windows.Media.SolidColorBrush(System.Windows.Media.Colors.Gray)
        End Select

    End Function

    Public Function ConvertBack(value As Object, targetType As System.Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Throw New NotImplementedException
    End Function
End Class
