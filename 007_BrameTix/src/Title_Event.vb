' Gives a borderless WPF window its own title-bar behaviour: close, minimize and maximize buttons,
' a double-click on the title border to toggle maximize, dragging on mouse-down, and resizing a
' content grid when the window width changes. The constructor copies the passed controls into
' WithEvents fields, and that assignment is what attaches the Handles methods, so no handler fires
' before it. Maximizing sets a zero border and restoring sets a 2-unit border. Both reapply the
' same white drop shadow.
Imports System.Windows
Imports System.Windows.Controls

Public Class Title_Event
    ''' <summary>
    ''' Typed as Object, so the Width assignments in the size handler are resolved at run time.
    ''' </summary>
    Dim GridDesktop As Object
    ''' <summary>
    ''' Handle_Window1 must be a Window, or the CType below throws. The ByRef parameters are only
    ''' read, so the caller's variables are left unchanged.
    ''' </summary>
    Sub New(ByRef Handle_Window1 As Object, ByRef Border_Title1 As Border, ByRef GridDesktop As Object, _
             ByRef ButtonMClose As Controls.Button, ByRef ButtonMaximized As Controls.Button, _
              ByRef ButtonMinimized As Controls.Button)

        Me.GridDesktop = GridDesktop
        main_window = CType(Handle_Window1, Window)
        Button_MClose = ButtonMClose
        Button_Maximized = ButtonMaximized
        Button_Minimized = ButtonMinimized
        Border_title = Border_Title1
    End Sub

    ''' <summary> 定义主窗体 </summary>
    Dim WithEvents main_window As Window

    ''' <summary> 定义窗体标题栏边框 </summary>
    Dim WithEvents Border_title As Border

    ''' <summary> 定义窗体标题栏关闭 </summary>
    Dim WithEvents Button_MClose As Controls.Button

    ''' <summary> 定义窗体标题栏最大化 </summary>
    Dim WithEvents Button_Maximized As Controls.Button

    ''' <summary> 定义窗体标题栏最小化 </summary>
    Dim WithEvents Button_Minimized As Controls.Button

    ''' <summary> 定义窗体标题栏按钮事件-关闭 </summary>
    Private Sub Button_MClose_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Button_MClose.Click
        main_window.Close()
    End Sub

    ''' <summary> 定义窗体标题栏按钮事件-最大化 </summary>
    Private Sub Button_Maximized_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Button_Maximized.Click
        ' The button and a double-click both restore with a border of 2, so the two restore paths
        ' leave the same border.
        If main_window.WindowState = WindowState.Maximized Then
            main_window.WindowState = WindowState.Normal
            main_window.WindowStartupLocation = WindowStartupLocation.CenterScreen
            '主窗体最大高度，此属性有用哦，最大化时，不会出边哦
            main_window.MaxHeight = System.Windows.SystemParameters.WorkArea.Height
            ' Restoring brings back the 2-unit border that maximizing set to 0.
            main_window.BorderThickness = New Thickness(2)

            '定义外层阴影宽窗体的效果
            Dim dse1 As Media.Effects.DropShadowEffect = New Media.Effects.DropShadowEffect()
            ' The string values are converted on assignment: blur 6, direction 270 (straight
            ' down), 95% opacity and depth 1, in opaque white from FromArgb(255, 255, 255, 255).
            dse1.BlurRadius = "6"
            dse1.Color = Media.Color.FromArgb(255, 255, 255, 255)
            dse1.Direction = "270"
            dse1.Opacity = "0.95"
            dse1.ShadowDepth = "1"
            main_window.Effect = dse1
            main_window.WindowStartupLocation = WindowStartupLocation.CenterScreen
        Else
            main_window.WindowState = WindowState.Maximized
            '主窗体最大高度，此属性有用哦，最大化时，不会出边哦
            main_window.MaxHeight = System.Windows.SystemParameters.WorkArea.Height
            '这里重新设置thickness是为了解决这样一种情况，即当window用ToolWindow和borderbrush为透明来模拟无边框效果时
            '如果窗体边缘有一点没有完全透明，在窗体最大化的情况下，这部分窗体会挡住任务栏，这是不允许的，我们需要一个完全透明的边框来解决这个问题
            main_window.BorderThickness = New Thickness(0)
            '定义外层阴影宽窗体的效果
            Dim dse1 As Media.Effects.DropShadowEffect = New Media.Effects.DropShadowEffect()
            ' A new effect with identical settings is assigned on maximize too, so the shadow
            ' looks the same in both states.
            dse1.BlurRadius = "6"
            dse1.Color = Media.Color.FromArgb(255, 255, 255, 255)
            dse1.Direction = "270"
            dse1.Opacity = "0.95"
            dse1.ShadowDepth = "1"
            main_window.Effect = dse1

        End If
    End Sub

    ''' <summary> 定义窗体标题栏按钮事件-最小化 </summary>
    Private Sub Button_Minimized_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Button_Minimized.Click
        main_window.WindowState = WindowState.Minimized
    End Sub

    ''' <summary> 定义拖动最大化/还原功能 </summary>
    Private Sub Border_Title_MouseLeftButtonDown(ByVal sender As Object, ByVal e As Input.MouseButtonEventArgs) Handles Border_title.MouseLeftButtonDown
        'LEFT点击为两下，并且窗体能正常最大化
        If e.ClickCount = 2 And (Button_Maximized.Visibility = Visibility.Visible) Then

            ' Double-clicks do nothing while the maximize button is hidden. This block mirrors
            ' both branches of Button_Maximized_Click, so an edit to one should be repeated in the
            ' other to keep the two toggles leaving the same window state.
            If main_window.WindowState = WindowState.Maximized Then
                main_window.WindowState = WindowState.Normal
                '主窗体最大高度，此属性有用哦，最大化时，不会出边哦
                main_window.MaxHeight = System.Windows.SystemParameters.WorkArea.Height
                main_window.WindowStartupLocation = WindowStartupLocation.CenterScreen
                main_window.BorderThickness = New Thickness(2)
                '定义外层阴影宽窗体的效果
                Dim dse1 As Media.Effects.DropShadowEffect = New Media.Effects.DropShadowEffect()
                dse1.BlurRadius = "6"
                dse1.Color = Media.Color.FromArgb(255, 255, 255, 255)
                dse1.Direction = "270"
                dse1.Opacity = "0.95"
                dse1.ShadowDepth = "1"
                main_window.Effect = dse1
            Else
                main_window.WindowState = WindowState.Maximized
                '主窗体最大高度，此属性有用哦，最大化时，不会出边哦
                main_window.MaxHeight = System.Windows.SystemParameters.WorkArea.Height
                '这里重新设置thickness是为了解决这样一种情况，即当window用ToolWindow和borderbrush为透明来模拟无边框效果时
                '如果窗体边缘有一点没有完全透明，在窗体最大化的情况下，这部分窗体会挡任务栏，这是不允许的，我们需要一个完全透明的边框来解决这个问题
                main_window.BorderThickness = New Thickness(0)
                '定义外层阴影宽窗体的效果
                Dim dse1 As Media.Effects.DropShadowEffect = New Media.Effects.DropShadowEffect()
                dse1.BlurRadius = "6"
                dse1.Color = Media.Color.FromArgb(255, 255, 255, 255)
                dse1.Direction = "270"
                dse1.Opacity = "0.95"
                dse1.ShadowDepth = "1"
                main_window.Effect = dse1
            End If

        End If
    End Sub

    '主窗体大小改变时的情况
    Private Sub Window_Main_SizeChanged(ByVal sender As Object, ByVal e As System.Windows.SizeChangedEventArgs) Handles main_window.SizeChanged
        Try
            ' The handler exits quietly when no grid was passed to the constructor.
            If GridDesktop Is Nothing Then Exit Sub
            ' Example widths: a window of 1100 gives 1060, a window of 1200 gives 1160, anything
            ' above 1200 gives 1160, and 1040 or less gives 1020.
            If main_window.ActualWidth > 1040 Then
                If main_window.ActualWidth > 1200 Then
                    GridDesktop.Width = 1160
                Else
                    GridDesktop.Width = main_window.ActualWidth - 40
                End If
            Else
                GridDesktop.Width = 1020
            End If
        Catch ex As Exception
            ' Any failure in the width logic falls back to the narrow width of 1020.
            GridDesktop.Width = 1020
        End Try
    End Sub

    ''' <summary>
    ''' DragMove works only while the left button is held. For other buttons it throws
    ''' InvalidOperationException, which the empty Catch swallows, so right- and middle-clicks leave
    ''' the window in place.
    ''' </summary>
    Private Sub WindowsMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles main_window.MouseDown
        Try
            main_window.DragMove()
        Catch ex As Exception

        End Try
    End Sub
    Private WithEvents Button_Help As Controls.Button

End Class
