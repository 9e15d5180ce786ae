''' <summary>
''' Hosts the main page of the acceptance-testing module. On load it builds the title bar, paints
''' the navigation icons, navigates Frame1 to the page named in the shared loadpage value and hides
''' three menu entries unless AuthorizeMode is "A1". A left single-click on a menu border sets
''' Frame1.Source to another page and may rebuild the title bar from Page_FLYSJC_Main.load_type. It
''' may also call Set_Button_color to restyle the top buttons. The wait cursor set before navigation
''' is restored by Frame1_Navigated once the frame finishes, and most handlers report exceptions in
''' a message box instead of rethrowing.
''' </summary>
Public Class Page_FLYSJC_Main1
    ''' <summary>
    ''' 初始化界面
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Page_FLYSJC_Main1_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            ' StyleValue is shared state that ZT_Style and the CreateWindowTitleBar1 calls here
            ' and in the process-monitor handler receive as the page, so it must be assigned
            ' before them.
            StyleValue = Me   '特别
            '创建窗口标题栏
            Dim ImgBrush As ImageBrush
            ZT_Style(StyleValue)
            If Page_FLYSJC_ReportStatistics.is_me = True Then
                CreateWindowTitleBar1(StyleValue, Grid_Main, grid_Name, Frame1, Page_FLYSJC_Main.load_type, 0, 0, bg_Img, Rectangle_Root, "", 100, "", Nothing, "0")
            Else
                CreateWindowTitleBar1(StyleValue, Grid_Main, grid_Name, Frame1, Page_FLYSJC_Main.load_type, 0, 0, bg_Img, Rectangle_Root, "", 100, "", Nothing, "0")
            End If
            ' The backgrounds and menu icons are loaded through returnbitmap from relative .dat
            ' paths before the loadpage check, so they are set even when no page is navigated to.
            ImgBrush = New ImageBrush
            ImgBrush.ImageSource = returnbitmap("Images/导航1.dat")
            Grid_桌面.Background = ImgBrush
            Image_单位建档.Source = returnbitmap("Ico/建立档案1.dat")
            Image_报告制作.Source = returnbitmap("Ico/各类报告汇总.dat")
            Image4.Source = returnbitmap("Ico/报告领取.dat")
            Image5.Source = returnbitmap("Ico/财务管理.dat")
            Image8.Source = returnbitmap("Ico/流程监控.dat")
            Image2.Source = returnbitmap("Ico/统计汇总.dat")
            Image9.Source = returnbitmap("Ico/退出3.dat")

            Dim ImgBrush2 As New ImageBrush
            ImgBrush2.ImageSource = returnbitmap("Images/黑色背景.dat")
            grid_Name.Background = ImgBrush2

            '加载文档页面
            If loadpage = "" Then
                ' An empty loadpage leaves Frame1 unnavigated and also skips the AuthorizeMode
                ' check below, so the three restricted borders keep whatever visibility they
                ' already have.
                Exit Sub
            End If
            TextBlock_Loading.Visibility = Windows.Visibility.Hidden
            Border_process.Visibility = Windows.Visibility.Hidden
            ' This wait cursor is not reset here; Frame1_Navigated restores the arrow once the
            ' navigation completes.
            Me.Cursor = Cursors.Wait
            Frame1.Source = New Uri(loadpage, UriKind.RelativeOrAbsolute)
            ' Only two start pages restyle the buttons: the project-archives page passes
            ' "1000000", which gives BordClickedStyle to Border_ProjectArchives alone. Any other
            ' loadpage leaves the button styles untouched.
            Select Case loadpage

                Case "Page_FLSJSH_YSJC_ProjectArchives.xaml"
                    Set_Button_color("1000000")
                Case "Page_FLYSJC_ReportStatistics.xaml"
                    Set_Button_color("0000100")
            End Select
            ' Only AuthorizeMode "A1" keeps report pickup, charge management and statistics
            ' available; any other value, including an empty one, hides those three borders.
            Select Case AuthorizeMode
                Case "A1"

                Case Else
                    Border_BGLQ.Visibility = Windows.Visibility.Hidden
                    Border_SFGL.Visibility = Windows.Visibility.Hidden
                    Border_TJHZ.Visibility = Windows.Visibility.Hidden
            End Select
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Raised whenever Frame1 finishes navigating to a new Source, whether set by the load handler
    ''' or a menu click. It clears the loading indicators and restores the arrow cursor that the
    ''' navigating code left as Wait.
    ''' </summary>
    Private Sub Frame1_Navigated(ByVal sender As System.Object, ByVal e As System.Windows.Navigation.NavigationEventArgs) Handles Frame1.Navigated
        Try
            TextBlock_Loading.Visibility = Windows.Visibility.Hidden
            Border_process.Visibility = Windows.Visibility.Hidden
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Border_SJSC_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        Try

            Me.Cursor = Cursors.Wait
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then

            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.Critical, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub Border_TJHZ_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_TJHZ.MouseDown
        Try
            ' Filtering on the left button with ClickCount 1 means the second press of a
            ' double-click does nothing, so one click navigates once.
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                Me.Cursor = Cursors.Wait
                ' load_type is written before the title-bar call because it is passed to that call
                ' as an argument.
                Page_FLYSJC_Main.load_type = "防雷装置验收检测综合统计、汇总"
                CreateWindowTitleBar(Page_FLYSJC_Main.Page_Close, Grid_Main, grid_Name, Frame1, Page_FLYSJC_Main.load_type, 0, 0, 54, "", Nothing)
                Frame1.Source = New Uri("  Page_FLYSJC_Statistics.xaml", UriKind.Relative)
                Set_Button_color("00000000001")
                Me.Cursor = Cursors.Arrow
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    Private Sub Page_FLYSJC_Main1_Unloaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        ' Clears the shared ReportType when the page is unloaded, so the value does not outlive
        ' this page.
        ReportType = Nothing
    End Sub

    Private Sub Border_Exit_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_Exit.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                ' The window to close is chosen by Page_FLYSJC_Main_sub.is_me: when true, that
                ' page's Page_Close window is closed, otherwise Page_FLYSJC_Main's.
                If Page_FLYSJC_Main_sub.is_me Then
                    Page_FLYSJC_Main_sub.Page_Close.Close()
                Else
                    Page_FLYSJC_Main.Page_Close.Close()
                End If
                ' Forces a full garbage collection right after the window is closed.
                GC.Collect()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Border_BGLQ_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_BGLQ.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                Me.Cursor = Cursors.Wait
                Page_FLYSJC_Main.load_type = "防雷装置综合验收检测待领取报告管理"
                ' load_type is set first because the title bar is rebuilt from it; the page itself
                ' is passed here rather than StyleValue.
                CreateWindowTitleBar1(Me, Grid_Main, grid_Name, Frame1, Page_FLYSJC_Main.load_type, 0, 0, bg_Img, Rectangle_Root, "", 100, "", Nothing, "0")
                Frame1.Source = New Uri("Page_FLYSJC_ReportState.xaml", UriKind.Relative)
                Set_Button_color("00000001000")
                Me.Cursor = Cursors.Arrow
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    Private Sub Border_LCJK_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_LCJK.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                Me.Cursor = Cursors.Wait
                ' Unlike the other menu handlers, this one navigates Frame1 before load_type and
                ' the title bar are updated, and it builds the title bar from StyleValue.
                Frame1.Source = New Uri("Page_FLYSJC_ReportStatistics.xaml", UriKind.Relative)
                Set_Button_color("00000000010")
                Page_FLYSJC_Main.load_type = "验收检测业务流程监控与管理"
                CreateWindowTitleBar1(StyleValue, Grid_Main, grid_Name, Frame1, Page_FLYSJC_Main.load_type, 0, 0, bg_Img, Rectangle_Root, "", 100, "", Nothing, "0")
                Me.Cursor = Cursors.Arrow
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    Private Sub Border_TimeLimit_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        Try
            ' The wait cursor is set before the button check, so the Arrow reset after the If runs
            ' for every click, not just a left single-click.
            Me.Cursor = Cursors.Wait

            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                ' Flow_BusinessType is shared state written before the dialog is created.
                ' ShowDialog blocks until the window closes, so the page cursor stays busy
                ' meanwhile.
                Flow_BusinessType = "验收检测"
                Dim win As New Window_FlowTimeLimit
                win.ShowDialog()
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.Critical, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub Border_SFGL_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_SFGL.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                Me.Cursor = Cursors.Wait
                Frame1.Source = New Uri("Page_FLYSJC_UnitsFile_Charge.xaml", UriKind.Relative)
                Set_Button_color("00100000000")
                Me.Cursor = Cursors.Arrow
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Border_BGMB_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                Me.Cursor = Cursors.Wait
                Frame1.Source = New Uri("Page_FLYSJC_ReportTempLate.xaml", UriKind.Relative)
                Me.Cursor = Cursors.Arrow
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '设置顶部按钮颜色
    Private Sub Set_Button_color(ByVal mark As String)
        ' Each of the first six characters of mark controls one top button, in the order
        ' ProjectArchives, Report, BGLQ, SFGL, LCJK, TJHZ. A "1" applies BordClickedStyle and
        ' anything else applies shortcutItemStyle. Characters after the sixth are ignored. For
        ' example, "0000100" has its 1 at index 4, so only Border_LCJK gets BordClickedStyle.
        Try
            Dim solid As New SolidColorBrush
            solid.Color = Color.FromRgb(12, 41, 142)
            solid.Opacity = 0.7
            ' The one-character string is compared with the integer 1 through implicit conversion,
            ' so "1" matches and "0" does not. A non-numeric character raises an exception, which
            ' the Catch reports.
            If mark.Substring(0, 1) = 1 Then
                Border_ProjectArchives.Style = Me.FindResource("BordClickedStyle")
            Else
                Border_ProjectArchives.Style = Me.FindResource("shortcutItemStyle")
            End If
            ' A mark shorter than six characters makes Substring throw partway through. Buttons
            ' before the failing index are already restyled, and the rest keep their previous
            ' style.
            If mark.Substring(1, 1) = 1 Then
                Border_Report.Style = Me.FindResource("BordClickedStyle")
            Else
                Border_Report.Style = Me.FindResource("shortcutItemStyle")
            End If

            If mark.Substring(2, 1) = 1 Then
                Border_BGLQ.Style = Me.FindResource("BordClickedStyle")
            Else
                Border_BGLQ.Style = Me.FindResource("shortcutItemStyle")
            End If
            If mark.Substring(3, 1) = 1 Then
                Border_SFGL.Style = Me.FindResource("BordClickedStyle")
            Else
                Border_SFGL.Style = Me.FindResource("shortcutItemStyle")
            End If
            If mark.Substring(4, 1) = 1 Then
                Border_LCJK.Style = Me.FindResource("BordClickedStyle")
            Else
                Border_LCJK.Style = Me.FindResource("shortcutItemStyle")
            End If
            If mark.Substring(5, 1) = 1 Then
                Border_TJHZ.Style = Me.FindResource("BordClickedStyle")
            Else
                Border_TJHZ.Style = Me.FindResource("shortcutItemStyle")
            End If
        Catch ex As Exception
            ' The arrow cursor is restored before the message box, because a caller's wait cursor
            ' may still be set when this method fails.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

End Class
