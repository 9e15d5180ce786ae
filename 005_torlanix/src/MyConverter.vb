Imports System.Globalization
Imports System.Windows.Data

' The converters Window_System_Limits.UsersGroupsAndLimits.xaml declares under xmlns:this="clr-namespace:" (the global
' namespace, outside the project's root namespace).
Namespace Global

    ''' <summary>
    ''' 时间显示：a date column (DownTime, GreatorTime, CreateTime) as "yyyy-MM-dd HH:mm:ss"; an empty
    ''' database value as an empty text.
    ''' </summary>
    Public Class MyConverter1
        Implements IValueConverter

        Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.Convert
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            If TypeOf value Is Date Then Return Format(CDate(value), "yyyy-MM-dd HH:mm:ss")
            Return value.ToString
        End Function

        Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
            Return Binding.DoNothing
        End Function
    End Class

    ''' <summary>
    ''' Declared as a resource of the same window but bound nowhere: it hands the value on unchanged.
    ''' </summary>
    Public Class MyConverter
        Implements IValueConverter

        Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.Convert
            Return value
        End Function

        Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
            Return value
        End Function
    End Class

End Namespace
