' Hosts a report-management page whose two entry borders each start a task by writing the shared
' ReportType and reporttype_id values and loading Page_FLSJSH_XJ.xaml into Frame1. A non-empty
' ReportType acts as a lock: while it is set, neither entry border starts another task. On load
' the page styles itself and builds its title bar. When the shared loadpage path is set, it also
' navigates Frame1 there, re-highlights the matching entry border and applies the authorization
' mode. Set_Button_color turns a flag string into clicked or normal styles, and the exit border
' closes whichever host page opened this one.
Imports System.Windows
Imports System.Windows.Media.Animation
Imports System.Windows.Navigation
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Public Class Page_FLSJSH_Main_sub1

    ''' <summary>
    ''' Starts the task with type id "17". Reading the shared ReportType first keeps a second task
    ''' from overwriting one that is already running.
    ''' </summary>
    Private Sub Border_XJGCSH_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_XJGCSH.MouseDown
        Try
            ' The And operator evaluates both sides, and the handler acts only on a single left
            ' click; double clicks and other buttons fall through with no effect.
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                ' In VB a String equals Nothing when it is Nothing or "", so an empty ReportType
                ' also counts as no active task.
                If ReportType <> Nothing Then
                    MsgBox("您正在对：" & ReportType & "防雷装置设计评价报告埋行数据管理，请结束该任务后再进行其它的操作！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Me.Cursor = Input.Cursors.Wait
                ' These two shared values are set before navigating, so the page loaded into
                ' Frame1 can already see which report type it is serving.
                ReportType = "新、改、扩建项目"
                reporttype_id = "17"
                Frame1.Source = New Uri("Page_FLSJSH_XJ.xaml", UriKind.Relative)
                Set_Button_color("1000000")
                Me.Cursor = Input.Cursors.Arrow
            End If
            Me.Cursor = Input.Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the handler above but uses type id "18" and highlights the second entry border with
    ''' mark "0100000".
    ''' </summary>
    Private Sub Border_ZYGCSH_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_ZYGCSH.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                If ReportType <> Nothing Then
                    MsgBox("您正在对：" & ReportType & "防雷装置设计评价报告埋行数据管理，请结束该任务后再进行其它的操作！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Me.Cursor = Input.Cursors.Wait
                ReportType = "专项防雷工程"
                reporttype_id = "18"
                Frame1.Source = New Uri("Page_FLSJSH_XJ.xaml", UriKind.Relative)
                Set_Button_color("0100000")
                Me.Cursor = Input.Cursors.Arrow
            End If
            Me.Cursor = Input.Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' StyleValue is assigned before ZT_Style and CreateWindowTitleBar1 run, because both calls
    ''' receive it.
    ''' </summary>
    Private Sub Page_SJSH_Main1_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            ' When is_me is True, the title is built from the current ReportType; otherwise it
            ' uses Page_FLSJSH_Main.load_type.
            If Page_FLSJSH_ReportStatistics.is_me = True Then
                CreateWindowTitleBar1(StyleValue, Me.Grid_Main, Me.Grid_Name, Me.Frame1, (ReportType & "防雷装置设计技术评价报告管理"), 0, 0, Me.bg_Img, Rectangle_Root)
            Else
                CreateWindowTitleBar1(StyleValue, Me.Grid_Main, Me.Grid_Name, Me.Frame1, Page_FLSJSH_Main.load_type, 0, 0, Me.bg_Img, Rectangle_Root)
            End If

            Dim ImgBrush As New ImageBrush
            ImgBrush.ImageSource = returnbitmap("images/导航1.dat")
            Me.Grid_桌面.Background = ImgBrush

            Dim ImgBrush4 As New ImageBrush
            ImgBrush4.ImageSource = returnbitmap("images/黑色背景.dat")
            Me.Grid_Name.Background = ImgBrush4
            Me.Grid_Name.Opacity = 0.85

            Me.Image63.Source = returnbitmap("Ico/调查分析.dat")
            Me.Image31.Source = New BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory + "/Ico/违规工程.ico", UriKind.Absolute))
            Me.Image61.Source = returnbitmap("Ico/统计汇总.dat")
            Me.Image2.Source = returnbitmap("Ico/退出3.dat")
            ' An empty loadpage ends the handler here, so Frame1 keeps its XAML default, no border
            ' is highlighted and Limits_Load is not applied.
            If loadpage = "" Then
                Exit Sub
            Else
                Me.Border_process.Visibility = Visibility.Collapsed
                Me.Cursor = Input.Cursors.Wait
                Me.Frame1.Source = New System.Uri(loadpage, UriKind.RelativeOrAbsolute)

                ' Restores the highlight for a task that was already active when the page opened;
                ' any other ReportType leaves all borders unstyled.
                Select Case ReportType
                    Case "新、改、扩建项目"
                        Set_Button_color("1000000")
                    Case "专项防雷工程"
                        Set_Button_color("0100000")
                End Select
                Limits_Load()
                Me.Cursor = Input.Cursors.Arrow
            End If

            Exit Sub
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    Private Sub Frame1_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Frame1.Loaded
        Me.TextBlock_Loading.Visibility = Visibility.Collapsed
    End Sub

    ''' <summary>
    ''' Hides the loading indicators only once Frame1 has finished navigating to its new content.
    ''' </summary>
    Private Sub Frame1_Navigated(ByVal sender As Object, ByVal e As System.Windows.Navigation.NavigationEventArgs) Handles Frame1.Navigated
        Me.TextBlock_Loading.Visibility = Visibility.Collapsed
        Me.Border_process.Visibility = Visibility.Collapsed
    End Sub

    Private Sub Border_SJSC_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        MsgBox("没有要上传的数据！", MsgBoxStyle.Information, "提示")
    End Sub


    ''' <summary>
    ''' Only mode "B2" changes the page: it collapses both entry borders, so no new task can be
    ''' started from here. "A1", "C3", "D4" and every other value leave the page as it is.
    ''' </summary>
    Private Sub Limits_Load()
        Try
            Select Case AuthorizeMode
                Case "A1"
                    Exit Sub
                Case "D4"
                Case "C3"
                    Exit Sub
                Case "B2"
                    Me.Border_XJGCSH.Visibility = Windows.Visibility.Collapsed
                    Me.Border_ZYGCSH.Visibility = Windows.Visibility.Collapsed
                Case Else
            End Select
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    Private Sub Border_Exit_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_Exit.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                ' When is_me is True, this page is closed through the statistics page's Page_Close
                ' and is_me is reset. A later load then titles the page from load_type again.
                If Page_FLSJSH_ReportStatistics.is_me = True Then
                    Page_FLSJSH_ReportStatistics.Page_Close.Close()
                    Page_FLSJSH_ReportStatistics.is_me = False
                    GC.Collect()
                Else
                    Page_FLSJSH_Main_sub.Page_Close.Close()
                    GC.Collect()
                End If
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub


    ''' <summary>
    ''' The wait cursor is set before the click check, so a right click only flips the cursor back
    ''' to the arrow.
    ''' </summary>
    Private Sub Border_TimeLimit_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        Try
            Me.Cursor = Input.Cursors.Wait
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                ' Flow_BusinessType is written before the dialog is created, so the dialog can
                ' read it. ShowDialog blocks until the dialog closes, and the wait cursor stays
                ' until then.
                Flow_BusinessType = "设计评价"
                Dim Window_FlowTimeLimit = New Window_FlowTimeLimit
                Call Window_FlowTimeLimit.ShowDialog()
            End If
            Me.Cursor = Input.Cursors.Arrow
        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.Critical, "错误")
            Me.Cursor = Input.Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Each of the first three characters of mark sets one border's style, in this order:
    ''' Border_XJGCSH, Border_ZYGCSH, Border_TJ. For example, "0100000" gives only Border_ZYGCSH the
    ''' clicked style. Characters after the third are ignored. A mark shorter than three characters
    ''' makes Substring throw, which the Catch reports.
    ''' </summary>
    Private Sub Set_Button_color(ByVal mark As String)
        Try
            Dim ini_brush As New SolidColorBrush(System.Windows.Media.Color.FromRgb(12, 41, 142))
            ini_brush.Opacity = 0.7
            ' The one-character string is converted to a number for comparison with 1, so only "1"
            ' selects BordClickedStyle. Any other digit selects shortcutItemStyle.
            If mark.Substring(0, 1) = 1 Then
                Me.Border_XJGCSH.Style = DirectCast(Me.FindResource("BordClickedStyle"), Style)
            Else
                Me.Border_XJGCSH.Style = DirectCast(Me.FindResource("shortcutItemStyle"), Style)
            End If

            If mark.Substring(1, 1) = 1 Then
                Me.Border_ZYGCSH.Style = DirectCast(Me.FindResource("BordClickedStyle"), Style)
            Else
                Me.Border_ZYGCSH.Style = DirectCast(Me.FindResource("shortcutItemStyle"), Style)
            End If
            If mark.Substring(2, 1) = 1 Then
                Me.Border_TJ.Style = DirectCast(Me.FindResource("BordClickedStyle"), Style)
            Else
                Me.Border_TJ.Style = DirectCast(Me.FindResource("shortcutItemStyle"), Style)
            End If

        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

End Class
