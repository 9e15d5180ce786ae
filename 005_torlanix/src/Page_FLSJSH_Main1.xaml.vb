' Sets up a page that frames child pages under a shortcut bar. On load it builds the title bar and
' paints the backgrounds and icons. If the shared loadpage value names a page, it sends Frame1
' there, highlights the matching shortcut, clears loadpage and hides shortcuts by authorization
' mode. Frame events hide the loading indicators, and the exit border closes whichever host window
' the ReportStatistics flag selects.
Imports C1.WPF
Imports C1.WPF.FlexGrid
Imports System.Windows.Threading
Imports System
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Partial Public Class Page_FLSJSH_Main1
    Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Runs once the page is in the tree, so the named elements and the resources used by
    ''' Set_Button_color can be found; any failure shows a single critical message box.
    ''' </summary>
    Private Sub Page_SJSH_Main1_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Try
            '-------------------------------------------------------------
            If Page_FLSJSH_ReportStatistics.is_me Then
                CreateWindowTitleBar1(Me, Grid_Main, Grid_桌面, Frame1, ReportType & "防雷装置检测报告管理", 0, 0, bg_Img, Rectangle_Root, "", 100, "", Nothing, "0")
            Else
                CreateWindowTitleBar1(Me, Grid_Main, Grid_桌面, Frame1, ReportType & "防雷装置检测报告管理", 0, 0, bg_Img, Rectangle_Root, "", 100, "", Nothing, "0")
            End If

            Dim desktopBrush As New ImageBrush
            desktopBrush.ImageSource = returnbitmap("images/导航1.dat")
            Me.Grid_桌面.Background = desktopBrush

            Dim b As New ImageBrush
            b.ImageSource = returnbitmap("images/黑色背景.dat")
            Me.Grid_Name.Background = b
            Me.Grid_Name.Opacity = 0.85

            Image_单位建档.Source = returnbitmap("Ico/建立档案1.dat")
            Image_评价报告.Source = returnbitmap("Ico/各类报告汇总.dat")
            Image28.Source = returnbitmap("Ico/报告领取.dat")
            Image59.Source = returnbitmap("Ico/财务管理.dat")
            Image6.Source = returnbitmap("Ico/流程监控.dat")
            Image1.Source = returnbitmap("Ico/统计汇总.dat")
            Image2.Source = returnbitmap("Ico/退出3.dat")

            ' An empty loadpage returns here, so this path leaves every shortcut visible, restyles
            ' none and does not run Limits_Load.
            If loadpage = "" Then Exit Sub
            Me.Border_process.Visibility = Windows.Visibility.Collapsed
            Me.Cursor = Cursors.Wait

            ' Hides the progress border and shows the wait cursor before navigating;
            ' Frame1_Navigated collapses the indicators again when the page arrives.
            Me.Frame1.Source = New Uri(loadpage, UriKind.RelativeOrAbsolute)

            ' The mark string is read by position, so "1000000" highlights only
            ' Border_ProjectArchives and "0000100" only Border_LCJK; any other page name leaves
            ' the shortcut styles as they are.
            Select Case loadpage
                Case "Page_FLSJSH_YSJC_ProjectArchives.xaml"
                    Set_Button_color("1000000")
                Case "Page_FLSJSH_ReportStatistics.xaml"
                    Set_Button_color("0000100")
            End Select
            ' Used: the next module window that reads loadpage must not open this page too.
            loadpage = ""

            ' Runs after navigation, so the authorization mode hides shortcuts on top of the
            ' highlight chosen above.
            Limits_Load()
            Me.Cursor = Cursors.Arrow
            '-------------------------------------------------------------

        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    Private Sub Frame1_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Frame1.Loaded
        Me.TextBlock_Loading.Visibility = Windows.Visibility.Collapsed
    End Sub

    ''' <summary>
    ''' Fires once the framed page has been navigated to, which is when both loading indicators can
    ''' safely be hidden.
    ''' </summary>
    Private Sub Frame1_Navigated(ByVal sender As Object, ByVal e As System.Windows.Navigation.NavigationEventArgs) Handles Frame1.Navigated
        '加载完毕
        Me.TextBlock_Loading.Visibility = Windows.Visibility.Collapsed
        Me.Border_process.Visibility = Windows.Visibility.Collapsed
    End Sub

    '数据上传点击事件
    Private Sub Border_SJSC_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        MsgBox("没有要上传的数据！", MsgBoxStyle.Information, "提示")
    End Sub


    ''' <summary>
    ''' Hides shortcuts by authorization mode: A1 keeps all; D4 and C3 hide three borders; B2 also
    ''' hides the archive and report borders. Border_LCJK is never hidden, and an unlisted mode
    ''' changes nothing.
    ''' </summary>
    Private Sub Limits_Load()
        Try
            Select Case SYS_IsRegister.AuthorizeMode
                Case "A1"
                    Exit Sub
                Case "D4", "C3"
                    Me.Border_BGLQ.Visibility = Windows.Visibility.Collapsed
                    Me.Border_SFGL.Visibility = Windows.Visibility.Collapsed
                    Me.Border_TJHZ.Visibility = Windows.Visibility.Collapsed
                Case "B2"
                    Me.Border_BGLQ.Visibility = Windows.Visibility.Collapsed
                    Me.Border_SFGL.Visibility = Windows.Visibility.Collapsed
                    Me.Border_TJHZ.Visibility = Windows.Visibility.Collapsed
                    Me.Border_ProjectArchives.Visibility = Windows.Visibility.Collapsed
                    Me.Border_Report.Visibility = Windows.Visibility.Collapsed
            End Select
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

    Private Sub Border_Exit_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_Exit.MouseDown
        Try
            ' Acts only on a single left click, so a double-click's second press does nothing.
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                ' The flag decides which host window owns this page, and that window's Page_Close
                ' is closed; GC.Collect then asks the runtime to reclaim the page's resources.
                If Page_FLSJSH_ReportStatistics.is_me Then
                    Page_FLSJSH_ReportStatistics.Page_Close.Close()
                Else
                    Page_FLSJSH_Main.Page_Close.Close()
                End If

                GC.Collect()
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message.ToString, MsgBoxStyle.Critical, "提示")
        End Try

    End Sub

    ''' <summary>
    ''' Only the first six characters are read, in the order archives, report, BGLQ, SFGL, LCJK,
    ''' TJHZ: a "1" selects BordClickedStyle and any other digit selects shortcutItemStyle.
    ''' </summary>
    Private Sub Set_Button_color(ByVal mark As String)
        Try
            Dim br As New Media.SolidColorBrush(System.Windows.Media.Color.FromRgb(12, 41, 142))
            br.Opacity = 0.7
            ' The one-character string is converted to a number for the comparison with 1, so a
            ' non-digit throws. A mark shorter than six characters also throws. Either way the
            ' Catch shows the error and leaves the earlier borders already restyled.
            If mark.Substring(0, 1) = 1 Then
                Border_ProjectArchives.Style = Me.FindResource("BordClickedStyle")
            Else
                Border_ProjectArchives.Style = Me.FindResource("shortcutItemStyle")
            End If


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
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
End Class
