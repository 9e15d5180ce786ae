' On load, the window hands itself to ZT_Style through the shared StyleValue, drops the system
' title bar, and gives Border_Main rounded corners, a one-unit border and a white shadow.
Imports System.Windows
Imports System.Windows.Interop
Imports torlanix.MainModule
Imports System.Windows.Media.Animation
Imports Microsoft.Windows.Controls
Partial Public Class Window_Caption
    Private Sub Window_Caption_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        '创建样式对象，并初始化界面控件的颜色样式
        StyleValue = Me '指定窗体样式
        ZT_Style(StyleValue)

        Me.WindowStyle = Windows.WindowStyle.None '删除无用的标题栏 

        Border_Main.Opacity = 1.0 '定义窗体透明度
        Border_Main.CornerRadius = New CornerRadius(3)
        Border_Main.Margin = New Thickness(1)
        Border_Main.BorderThickness = New Thickness(1)

        ' Direction 0 with depth 1 casts the shadow one unit to the right.
        Border_Main.Effect = New System.Windows.Media.Effects.DropShadowEffect With {.BlurRadius = "5", .Color = System.Windows.Media.Color.FromArgb(255, 255, 255, 255), .Direction = "0", .ShadowDepth = "1"} '窗体背景阴影
    End Sub
End Class
