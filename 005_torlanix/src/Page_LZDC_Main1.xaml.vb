Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Media

Public Class Page_LZDC_Main1

    Dim the_svc As New torlanix.SVC.Service1
    '.....函数重载时测试从哪个方法入的参数。
    Dim sp As Boolean = True

    ''' <summary>
    ''' Each section handler follows the same order: store the tab in the shared LZDC_SelectedTab,
    ''' load page_LZDC_LZDC.xaml into Frame1 with its navigation bar hidden, then highlight the
    ''' matching border. Only a single left click acts, so double clicks and other buttons just
    ''' switch the cursor to Wait and back.
    ''' </summary>
    Private Sub Border_XCKC_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_XCKC.MouseDown
        Try
            Me.Cursor = Input.Cursors.Wait
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                LZDC_SelectedTab = "1"
                Frame1.NavigationUIVisibility = Navigation.NavigationUIVisibility.Hidden
                Frame1.Source = New Uri("page_LZDC_LZDC.xaml", UriKind.Relative)
                ' The first character of the mask marks Border_XCKC as clicked and resets the
                ' other borders.
                Set_Button_color("10000000000")
            End If
            Me.Cursor = Input.Cursors.Arrow
        Catch ex As Exception
            MsgBox("出现错误！", vbCritical, "错误")
            Me.Cursor = Input.Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as Border_XCKC_MouseDown but with tab "3"; mask "00100000000" highlights only
    ''' Border_LSDA.
    ''' </summary>
    Private Sub Border_LSDA_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_LSDA.MouseDown
        Try
            Me.Cursor = Input.Cursors.Wait
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                LZDC_SelectedTab = "3"
                Frame1.NavigationUIVisibility = Navigation.NavigationUIVisibility.Hidden
                Frame1.Source = New Uri("page_LZDC_LZDC.xaml", UriKind.Relative)
                Set_Button_color("00100000000")
            End If
            Me.Cursor = Input.Cursors.Arrow
        Catch ex As Exception
            MsgBox("出现错误！", vbCritical, "错误")
            Me.Cursor = Input.Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern with tab "2"; mask "01000000000" highlights only Border_DCFX.
    ''' </summary>
    Private Sub Border_DCFX_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_DCFX.MouseDown
        Try
            Me.Cursor = Input.Cursors.Wait
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                LZDC_SelectedTab = "2"
                Frame1.NavigationUIVisibility = Navigation.NavigationUIVisibility.Hidden
                Frame1.Source = New Uri("Page_LZDC_LZDC.xaml", UriKind.Relative)
                Set_Button_color("01000000000")
            End If
            Me.Cursor = Input.Cursors.Arrow
        Catch ex As Exception
            MsgBox("出现错误！", vbCritical, "错误")
            Me.Cursor = Input.Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' StyleValue is assigned first because ZT_Style and CreateWindowTitleBar1 both receive it. The
    ''' icons and background brushes are then read through bitmap_test.returnbitmap from the .dat
    ''' resources.
    ''' </summary>
    Private Sub Page_LZDC_Main1_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        StyleValue = Me
        ZT_Style(StyleValue)
        CreateWindowTitleBar1(StyleValue, Grid_Main, Grid_Name, Frame1, "雷电灾害事故调查与分析", 0, 0, bg_Img, Rectangle_Root, "", 100, "", Nothing, "0")
        Dim k As New ImageBrush
        k.ImageSource = bitmap_test.returnbitmap("Images/导航1.dat")

        Grid_桌面.Background = k

        Image63.Source = bitmap_test.returnbitmap("Ico/现场勘察.dat")
        Image31.Source = bitmap_test.returnbitmap("Ico/调查分析.dat")
        Image61.Source = bitmap_test.returnbitmap("Ico/历史档案(2).dat")
        Image64.Source = bitmap_test.returnbitmap("Ico/报告领取.dat")
        Image1.Source = bitmap_test.returnbitmap("Ico/财务管理.dat")
        Image3.Source = bitmap_test.returnbitmap("Ico/流程监控.dat")
        Image4.Source = bitmap_test.returnbitmap("Ico/统计汇总.dat")
        Image5.Source = bitmap_test.returnbitmap("Ico/退出3.dat")

        Dim x As New ImageBrush
        x.ImageSource = bitmap_test.returnbitmap("Images/黑色背景.dat")


        Grid_Name.Background = x


        ' Makes the name bar, painted with the black background brush, partly see-through.
        Grid_Name.Opacity = 0.85
        ' When a start page is given in loadpage, the frame opens it directly. If that page is the
        ' section page, the highlight is restored from LZDC_SelectedTab: for example, "3" gives
        ' mask "00100000000", which highlights Border_LSDA. Any other tab value leaves the styles
        ' as they were.
        If loadpage <> "" Then
            Frame1.Source = New Uri(loadpage, UriKind.RelativeOrAbsolute)
            If Frame1.Source.ToString = "FLGL_DBMS2014;component/windows/page_LZDC_LZDC.xaml" Then
                Select Case LZDC_SelectedTab
                    Case "1"
                        Set_Button_color("10000000000")
                    Case "2"
                        Set_Button_color("01000000000")
                    Case "3"
                        Set_Button_color("00100000000")
                End Select
            End If
            Dim str1 As String = Me.Frame1.Source.ToString
        End If

        ' Permissions are applied last, after any start page is set. They only change IsEnabled on
        ' the borders and leave the frame's content alone.
        Limits_Load()
    End Sub

    ''' <summary>
    ''' Hides the loading text each time a navigation of Frame1 completes.
    ''' </summary>
    Private Sub Frame1_Navigated(sender As Object, e As System.Windows.Navigation.NavigationEventArgs) Handles Frame1.Navigated
        TextBlock_Loading.Visibility = Visibility.Collapsed
    End Sub

    ''' <summary>
    ''' Sets IsEnabled on the three section borders from the limits_function rows for the current
    ''' user. Admins get all three enabled without running the query.
    ''' </summary>
    Private Sub Limits_Load()
        Try
            Dim DataOpt_y_LBC As New Class_DataOpt(ConntionString_SQL)
            Dim error1 As String = ""
            Dim matchedRecord As Integer = 0
            Dim sql_menu As String = ""
            Dim rs1 As DataTable = Nothing
            ' Single quotes in UserID are doubled so the value stays inside its SQL literal.
            ' global_sql is inserted as-is before the ordering clause.
            sql_menu = "select * from limits_function where userID='" & Replace(UserID, "'", "''") & "' and menuLevel=2 and menup='雷灾调查' " & global_sql & " order by MenuNo"
            If IsAdmin Then
                Border_XCKC.IsEnabled = True
                Border_DCFX.IsEnabled = True
                Border_LSDA.IsEnabled = True
                Exit Sub
            Else
                Try
                    Dim ds As DataSet
                    ' If this call fails, the exception text is shown and all three borders are
                    ' disabled.
                    ds = the_svc.EXE_SQL_CAL("", sql_menu, error1, matchedRecord, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    rs1 = ds.Tables(0)
                Catch ex As Exception
                    MsgBox(ex.ToString)
                    Border_XCKC.IsEnabled = False
                    Border_DCFX.IsEnabled = False
                    Border_LSDA.IsEnabled = False
                    Exit Sub
                End Try
            End If
            ' Zero rows means the user has no permissions, so every section border is disabled
            ' after the warning.
            If rs1.Rows.Count <= 0 Then
                MsgBox("用户没有任何权限，请咨询管理员。", vbExclamation, "警告！")
                Border_XCKC.IsEnabled = False
                Border_DCFX.IsEnabled = False
                Border_LSDA.IsEnabled = False
                Exit Sub
            Else
                ' Rows are matched to borders by position in MenuNo order: row 0 goes to
                ' Border_XCKC, row 1 to Border_DCFX and row 2 to Border_LSDA. The stored menu rows
                ' for this branch must keep that order.
                If rs1.Rows(0)("menuisenabled") = False Then
                    Border_XCKC.IsEnabled = False
                Else
                    Border_XCKC.IsEnabled = True
                End If
                If rs1.Rows(1)("menuisenabled") = False Then
                    Border_DCFX.IsEnabled = False
                Else
                    Border_DCFX.IsEnabled = True
                End If
                If rs1.Rows(2)("menuisenabled") = False Then
                    Border_LSDA.IsEnabled = False
                Else
                    Border_LSDA.IsEnabled = True
                End If
                If rs1.Rows(5)("menuisenabled") = False Then

                Else

                End If
            End If
        Catch ex As Exception
            ' Any other error, including one raised while reading the rows, ends up here. Borders
            ' already updated before the error keep their new state.
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' A single left click closes the window held in Page_LZDC_Main.Page_Close.
    ''' </summary>
    Private Sub Border_Exit_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_Exit.MouseDown
        If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
            Page_LZDC_Main.Page_Close.Close()
        End If
    End Sub
    ''' <summary>
    ''' mark is read one character at a time, and only its first seven positions are used. In order
    ''' they map to Border_XCKC, Border_DCFX, Border_LSDA, Border_BGLQ, Border_SFGL, Border_LCJK and
    ''' Border_TJHZ. A "1" gives BordClickedStyle and any other digit gives shortcutItemStyle, so
    ''' "01000000000" highlights only Border_DCFX.
    ''' </summary>
    Private Sub Set_Button_color(ByVal mark As String)
        Dim buttonBrush As New SolidColorBrush(System.Windows.Media.Color.FromRgb(12, 41, 142))
        buttonBrush.Opacity = 0.7
        ' Each one-character string is compared with the number 1 through VB's implicit
        ' conversion. mark therefore needs at least seven characters, and each of them must be a
        ' digit.
        If mark.Substring(0, 1) = 1 Then
            Border_XCKC.Style = Me.FindResource("BordClickedStyle")
        Else
            Border_XCKC.Style = Me.FindResource("shortcutItemStyle")
        End If
        If mark.Substring(1, 1) = 1 Then
            Border_DCFX.Style = Me.FindResource("BordClickedStyle")
        Else
            Border_DCFX.Style = Me.FindResource("shortcutItemStyle")
        End If
        If mark.Substring(2, 1) = 1 Then
            Border_LSDA.Style = Me.FindResource("BordClickedStyle")
        Else
            Border_LSDA.Style = Me.FindResource("shortcutItemStyle")
        End If
        If mark.Substring(3, 1) = 1 Then
            Border_BGLQ.Style = Me.FindResource("BordClickedStyle")
        Else
            Border_BGLQ.Style = Me.FindResource("shortcutItemStyle")
        End If
        If mark.Substring(4, 1) = 1 Then
            Border_SFGL.Style = Me.FindResource("BordClickedStyle")
        Else
            Border_SFGL.Style = Me.FindResource("shortcutItemStyle")
        End If
        If mark.Substring(5, 1) = 1 Then
            Border_LCJK.Style = Me.FindResource("BordClickedStyle")
        Else
            Border_LCJK.Style = Me.FindResource("shortcutItemStyle")
        End If
        If mark.Substring(6, 1) = 1 Then
            Border_TJHZ.Style = Me.FindResource("BordClickedStyle")
        Else
            Border_TJHZ.Style = Me.FindResource("shortcutItemStyle")
        End If
    End Sub
End Class
