' Pulses two labels between black and blue on load, and opens a web page from a button hidden at
' start.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Public Class Page_Home
    Dim st As ScaleTransform
    Dim solid1 As New SolidColorBrush

    Private Sub Page_Home_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Button1.Visibility = Windows.Visibility.Collapsed


        '创建颜色动画
        Dim From As Color = Color.FromRgb(0, 0, 0)
        Dim To1 As Color = Color.FromRgb(0, 0, 255)

        Dim NewDuration1 As Duration = New Duration(New TimeSpan(0, 0, 3))
        Dim colorAnimation1 As ColorAnimation = New ColorAnimation(From, To1, NewDuration1)
        ' Replaces the constructor's three seconds, so each pass lasts 0.7 s and, with
        ' auto-reverse, a full black-blue-black cycle takes 1.4 s.
        colorAnimation1.Duration = New Duration(TimeSpan.FromSeconds(0.7))
        colorAnimation1.RepeatBehavior = RepeatBehavior.Forever
        colorAnimation1.AutoReverse = True

        solid1.BeginAnimation(SolidColorBrush.ColorProperty, colorAnimation1)  '填充颜色变化动画

        ' Both labels share one animated brush, so they change color in step.
        LabelG1.Foreground = solid1
        LabelG2.Foreground = solid1


    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        System.Diagnostics.Process.Start("http://www.forestry.example/")
    End Sub


End Class
