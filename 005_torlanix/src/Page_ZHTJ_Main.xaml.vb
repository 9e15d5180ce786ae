' Loads seven statistics icons when the page appears, and lets three clickable borders each open
' the same full-screen statistics window. Each border handler first writes its own business-type
' code into the shared field strtype_BusinessType. It then builds a borderless NavigationWindow
' that navigates to Page_WholeProvinceStatistics.xaml. The new window is published in two places,
' the shared Page_Close field and Application.Current.Properties("abc"), so code outside this page
' can reach it. The type code is written before the window is created and navigated, so it is
' already set when that window's content loads.
Imports System.Windows
Imports System.Windows.Input

Public Class Page_ZHTJ_Main
    Inherits System.Windows.Controls.Page
    ''' <summary>
    ''' Shared fields belong to the class rather than to one page instance, so their values survive
    ''' across page instances and are visible to other code.
    ''' </summary>
    Public Shared strtype As Boolean = False
    Public Shared Page_Close As System.Windows.Navigation.NavigationWindow
    Public Shared strtype_BusinessType As String = Nothing
    ''' <summary>
    ''' Runs on this page's own Loaded event, whatever the handler's name says.
    ''' </summary>
    Private Sub Page_FLDQJC_Main_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            ' Each icon is read from a .dat path through bitmap_test.returnbitmap. If one load
            ' throws, the icons after it are skipped, while those already assigned stay shown.
            Image_设计评价.Source = bitmap_test.returnbitmap("Ico/统计-设计评价综合统计.dat") '设计评价
            Image_验收检测.Source = bitmap_test.returnbitmap("Ico/统计-验收检测综合统计.dat") '验收检测
            Image_定期检测.Source = bitmap_test.returnbitmap("Ico/统计-定期检测综合统计.dat") '定期检测
            Image_风险评估.Source = bitmap_test.returnbitmap("Ico/统计-风险评估综合统计1.dat") '风险评估
            Image_雷灾调查.Source = bitmap_test.returnbitmap("Ico/统计-雷灾调查统计.dat") '雷灾调查
            Image_人事档案.Source = bitmap_test.returnbitmap("Ico/统计-人事档案综合统计.dat") '人事档案
            Image_仪器装备.Source = bitmap_test.returnbitmap("Ico/统计-仪器装备综合统计.dat") '仪器装备

            If SYS_IsRegister.AuthorizeMode = "A1" Then

                Dim rightstr As Class_DataOpt = New Class_DataOpt(SYS_DBConnection.ConntionString_SQL)
            End If

        Catch ex As System.Exception
            ' A resource failure is reported as information only, and the page stays usable.
            MsgBox("加载资源文件时出现错误！原因：" & ex.Message, MsgBoxStyle.Information, "提示")
        End Try
    End Sub


    ''' <summary>
    ''' All three border handlers differ mainly in the code they store: "sjpj" here, "dqjc" and
    ''' "ysjc" below.
    ''' </summary>
    Private Sub Border_ZHTJ_SJPJ_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_ZHTJ_SJPJ.MouseDown
        Try
            ' Only a single left press opens a window. On a double click the second press has
            ' ClickCount = 2, so it does not open a second window.
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                strtype_BusinessType = "sjpj"
                Me.Cursor = Cursors.Wait

                Dim win_New As System.Windows.Navigation.NavigationWindow = New Navigation.NavigationWindow()
                win_New.WindowStyle = System.Windows.WindowStyle.None
                win_New.Background = Windows.Media.Brushes.Transparent
                win_New.BorderThickness = New Windows.Thickness(2)
                ' An alpha of 80 out of 255 makes the border about 31% opaque.
                win_New.BorderBrush = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromArgb(80, 97, 121, 150))
                ' The string values are converted by Visual Basic to Double, so "6" becomes 6.0. A
                ' Direction of 270 points the shadow straight down, and a ShadowDepth of 1 offsets
                ' it by one unit.
                win_New.Effect = New System.Windows.Media.Effects.DropShadowEffect() With {.BlurRadius = "6", .Color = Windows.Media.Color.FromArgb(255, 255, 255, 255), .Direction = "270", .Opacity = "0.75", .ShadowDepth = "1"}
                win_New.ResizeMode = System.Windows.ResizeMode.NoResize
                win_New.MinHeight = 700
                win_New.MinWidth = 1050
                ' The height is capped at the work area, which is the screen minus the taskbar, so
                ' the maximized borderless window is no taller than that area.
                win_New.MaxHeight = SystemParameters.WorkArea.Height
                win_New.MinHeight = 700
                win_New.MinWidth = 1050
                ' This assignment replaces the Transparent background set above, so the window
                ' ends up black.
                win_New.Background = Windows.Media.Brushes.Black
                win_New.ShowsNavigationUI = False '不带查看前进后退箭头
                win_New.Title = "防雷业务工作综合统计与分析"
                ' Each click overwrites this reference with the newest window. Windows opened
                ' earlier stay open but are no longer held here.
                Page_Close = win_New
                win_New.WindowState = WindowState.Maximized
                ' The relative URI starts navigation to the statistics page inside the new window.
                win_New.Source = New Uri("windows\Page_WholeProvinceStatistics.xaml", UriKind.Relative)
                ' The window is stored application-wide under the key "abc", replacing any window
                ' stored there by an earlier click.
                Application.Current.Properties("abc") = win_New
                win_New.WindowStartupLocation = Windows.WindowStartupLocation.CenterScreen
                win_New.Show()
                win_New.ShowActivated = True
                win_New.Focus()
                Me.Cursor = Cursors.Arrow
            End If
        Catch ex As System.Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    Private Sub Border_ZHTJ_dqjc_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_ZHTJ_DQJC.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                strtype_BusinessType = "dqjc"
                Me.Cursor = Cursors.Wait
                Dim win_New As System.Windows.Navigation.NavigationWindow = New Navigation.NavigationWindow()
                win_New.WindowStyle = System.Windows.WindowStyle.None
                ' Unlike the other two handlers, this one never sets Black later, so Transparent
                ' stays as the background.
                win_New.Background = Windows.Media.Brushes.Transparent
                win_New.BorderThickness = New Windows.Thickness(2)
                win_New.BorderBrush = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromArgb(80, 97, 121, 150))
                win_New.Effect = New System.Windows.Media.Effects.DropShadowEffect() With {.BlurRadius = "6", .Color = Windows.Media.Color.FromArgb(255, 255, 255, 255), .Direction = "270", .Opacity = "0.75", .ShadowDepth = "1"}
                win_New.ResizeMode = System.Windows.ResizeMode.NoResize
                win_New.MinHeight = 700
                win_New.MinWidth = 1050
                win_New.MaxHeight = SystemParameters.WorkArea.Height

                ' Only this handler gives the window a Name.
                win_New.Name = "abc"
                win_New.MinHeight = 700
                win_New.MinWidth = 1050
                win_New.ShowsNavigationUI = False '不带查看前进后退箭头
                win_New.Title = "防雷业务工作综合统计与分析"
                Page_Close = win_New
                win_New.WindowState = WindowState.Maximized
                win_New.Source = New Uri("windows\Page_WholeProvinceStatistics.xaml", UriKind.Relative)
                Application.Current.Properties("abc") = win_New
                win_New.WindowStartupLocation = Windows.WindowStartupLocation.CenterScreen
                win_New.Show()
                win_New.ShowActivated = True
                win_New.Focus()
                Me.Cursor = Cursors.Arrow

            End If
        Catch ex As System.Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    Private Sub Border_ZHTJ_ysjc_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_ZHTJ_YSJC.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                ' Apart from this code and the background, this handler builds the window the same
                ' way as the "sjpj" handler.
                strtype_BusinessType = "ysjc"
                Me.Cursor = Cursors.Wait
                Dim win_New As System.Windows.Navigation.NavigationWindow = New Navigation.NavigationWindow()
                win_New.WindowStyle = System.Windows.WindowStyle.None
                win_New.Background = Windows.Media.Brushes.Transparent
                win_New.BorderThickness = New Windows.Thickness(2)
                win_New.BorderBrush = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromArgb(80, 97, 121, 150))
                win_New.Effect = New System.Windows.Media.Effects.DropShadowEffect() With {.BlurRadius = "6", .Color = Windows.Media.Color.FromArgb(255, 255, 255, 255), .Direction = "270", .Opacity = "0.75", .ShadowDepth = "1"}
                win_New.ResizeMode = System.Windows.ResizeMode.NoResize
                win_New.MinHeight = 700
                win_New.MinWidth = 1050
                win_New.MaxHeight = System.Windows.SystemParameters.WorkArea.Height
                win_New.MinHeight = 700
                win_New.MinWidth = 1050
                win_New.Background = Windows.Media.Brushes.Black
                win_New.ShowsNavigationUI = False '不带查看前进后退箭头
                win_New.Title = "防雷业务工作综合统计与分析"
                Page_Close = win_New
                win_New.WindowState = System.Windows.WindowState.Maximized
                win_New.Source = New Uri("windows\Page_WholeProvinceStatistics.xaml", UriKind.Relative)
                Application.Current.Properties("abc") = win_New
                win_New.WindowStartupLocation = Windows.WindowStartupLocation.CenterScreen
                win_New.Show()
                win_New.ShowActivated = True
                win_New.Focus()
                Me.Cursor = Cursors.Arrow
            End If
        Catch ex As System.Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
End Class
