' Builds a navigation page whose nine clickable Border buttons load sub-pages into Frame1. On
' Loaded it applies the shared style and title bar, paints background images and icons, and then,
' unless the shared loadpage is empty, applies the user's permissions through Limits_Load,
' navigates Frame1 to loadpage and highlights the button that matches it. Each button handler
' follows the same order: highlight through Set_Button_color, then set Frame1.Source. The
' nine-character mark that Set_Button_color receives is the only record of which section is
' current. A wait cursor is raised before navigation and cleared when Frame1 raises Navigated.
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Effects
Imports System.Windows.Controls
Imports System.Windows.Media.Animation
Imports System.Windows.Input


Public Class Page_FLDQJC_Main1
    Dim progressWindow As New Window_Public_Progress()
    Dim Border_Clicked As Border
    ''' <summary>
    ''' The order matters here: StyleValue is assigned before ZT_Style and CreateWindowTitleBar1,
    ''' which both receive it. Any exception skips the remaining steps and lands in the Catch, so
    ''' icons after a failing returnbitmap call, the permissions and the first navigation are all
    ''' left undone.
    ''' </summary>
    Private Sub Page_FLDQJC_Main1_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Dim brush As System.Windows.Media.ImageBrush
        Dim brush1 As System.Windows.Media.ImageBrush
        Try
            '更换界面状态
            StyleValue = Me
            ZT_Style(StyleValue)
            ' When Page_SystemSet_Main.is_me is True the title text is fixed. Otherwise the title
            ' text comes from Page_FLDQJC_Main.Load_Type, so that value must be set before this
            ' page loads.
            If Page_SystemSet_Main.is_me = True Then
                CreateWindowTitleBar1(StyleValue, Me.Grid_Main, Me.Grid_Name, Frame1, "防雷装置定期检测报告检测项目基础模板维护", 0, 0, bg_Img, Me.Rectangle_Root, 0, 100, "", Nothing, "0")
            Else
                CreateWindowTitleBar1(StyleValue, Me.Grid_Main, Me.Grid_Name, Frame1, Page_FLDQJC_Main.Load_Type, 0, 0, bg_Img, Me.Rectangle_Root, 0, 100, "", Nothing, "0")
            End If

            '背景图片
            brush = New System.Windows.Media.ImageBrush
            brush.ImageSource = returnbitmap("images/导航1.dat")
            Me.Grid_桌面.Background = brush
            brush1 = New System.Windows.Media.ImageBrush
            brush1.ImageSource = returnbitmap("images/黑色背景.dat")
            Me.Grid_Name.Background = brush1
            ' Opacity is set on Grid_Name itself, so every child inside that grid is drawn at 85
            ' percent as well as the background brush.
            Me.Grid_Name.Opacity = 0.85
            '加载Button图标
            Me.Image_单位建档.Source = returnbitmap("Ico/建立档案4.dat")
            Me.Image_检测计划.Source = returnbitmap("Ico/时限设置2.dat")
            Me.Image_检测预约.Source = returnbitmap("Ico/万年历.dat")
            Me.Image_检测报告.Source = returnbitmap("Ico/各类报告汇总.dat")
            Me.Image_报告领取.Source = returnbitmap("Ico/报告领取.dat")
            Me.Image_收费管理.Source = returnbitmap("Ico/财务管理.dat")
            Me.Image_流程监控.Source = returnbitmap("Ico/流程监控.dat")
            Me.Image_检测状态.Source = returnbitmap("Ico/过程跟踪.dat")
            Me.Image_统计汇总.Source = returnbitmap("Ico/统计汇总.dat")
            Me.Image_退出.Source = returnbitmap("Ico/退出3.dat")
            ' An empty loadpage ends setup here. Limits_Load never runs, Frame1 stays empty and no
            ' button is highlighted, so the buttons keep the enabled state and visibility they
            ' were given in markup.
            If loadpage = "" Then
                Exit Sub
            End If
            ' Permissions run before navigation so the buttons are already enabled, disabled or
            ' collapsed when the first sub-page appears.
            Limits_Load()

            ' This wait cursor is not reset in this method on success; it is cleared by
            ' Frame1_Navigated once the navigation completes.
            Me.Cursor = Cursors.Wait
            Frame1.Source = New Uri(loadpage, UriKind.RelativeOrAbsolute)
            ' The Source text is compared exactly, letter case included, with each case. For
            ' example, a loadpage of "FLGL_DBMS2014;component/windows/page_fldqjc_reportmain.xaml"
            ' yields mark "000100000", which highlights only the fourth button, Border_JCBG. A
            ' Source that matches no case leaves every button in its current style.
            Select Case Frame1.Source.ToString
                Case Is = "FLGL_DBMS2014;component/windows/page_fldqjc_unitsfile.xaml"
                    Set_Button_color("100000000")

                Case Is = "FLGL_DBMS2014;component/windows/page_fldqjc_reportmain.xaml"
                    Set_Button_color("000100000")

                Case Is = "FLGL_DBMS2014;component/windows/Page_FLDQJC_ReportState.xaml"
                    Set_Button_color("000010000")

                Case Is = "FLGL_DBMS2014;component/windows/page_fldqjc_unitsfile_charge.xaml"
                    Set_Button_color("000001000")

                Case Is = "FLGL_DBMS2014;component/windows/Page_FLDQJC_ReportStatistics.xaml"
                    Set_Button_color("000000100")


                Case Is = "FLGL_DBMS2014;component/windows/Page_FLDQJC_TestState.xaml"
                    Set_Button_color("000000010")

                Case Is = "FLGL_DBMS2014;component/windows/Page_FLDQJC_Statistics.xaml"
                    Set_Button_color("000000001")

            End Select
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)

        End Try
    End Sub
    Private Sub Frame1_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Frame1.Loaded
    End Sub

    ''' <summary>
    ''' This handler ends the wait cursor started by Page_FLDQJC_Main1_Loaded and by the button
    ''' handlers, because setting Frame1.Source only starts the navigation.
    ''' </summary>
    Private Sub Frame1_Navigated(sender As System.Object, e As System.Windows.Navigation.NavigationEventArgs) Handles Frame1.Navigated
        Me.Cursor = Cursors.Arrow
    End Sub

    '退出系统
    Private Sub Border_Exit_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_Exit.MouseDown
        Try
            ' Only a single left click acts. The second press of a double-click arrives with
            ' ClickCount 2, so it is ignored here and in every button handler.
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                Page_FLDQJC_Main.Page_Close.Close()
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)

        End Try
    End Sub
    '权限加载
    Private Sub Limits_Load()
        ' Sets each button's state from the global AuthorizeMode. A1 queries the service once per
        ' button, C3/D4 and B2 apply fixed layouts, and any other mode leaves the buttons exactly
        ' as the markup defined them.
        Try
            Dim SDS As DataSet
            Dim SDT11, SDT12 As DataTable
            Dim is_noExeSQL As Boolean
            Dim str As String = ""
            Dim max As Integer = 0
            Dim OutErr As String = ""
            ' Every single quote in UserID is doubled so the ID stays inside the quoted SQL
            ' literal built below.
            Dim userIdSql As String = Replace(UserID, "'", "''")
            ' Modes are matched as exact strings. "C3" and "D4" share one layout, and a mode that
            ' matches no case changes nothing.
            Select Case AuthorizeMode
                Case Is = "A1" '超级用户
                    SDT11 = Nothing
                    SDT12 = Nothing
                    SDS = New DataSet
                    Dim myser = New SVC.Service1
                    ' The same myser, str, OutErr, max and is_noExeSQL are passed to all nine
                    ' calls. The text in global_sql is appended after the LIKE condition of each
                    ' query.
                    is_noExeSQL = True
                    '单位建档
                    SDS = myser.EXE_SQL_CAL(str, "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%定期检测\单位建档%' " & global_sql, OutErr, max, is_noExeSQL, False, is_noExeSQL, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    ' A button is enabled when its query returns at least one row and disabled
                    ' when it returns none. If the returned DataSet has no table, the Catch below
                    ' disables every button.
                    SDT12 = SDS.Tables(0)
                    If SDT12.Rows.Count > 0 Then
                        Me.Border_DAJL.IsEnabled = True
                    Else
                        Me.Border_DAJL.IsEnabled = False
                    End If
                    SDS = Nothing
                    SDT12 = Nothing

                    '检测计划
                    SDS = myser.EXE_SQL_CAL(str, "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%定期检测\检测计划%' " & global_sql, OutErr, max, is_noExeSQL, False, is_noExeSQL, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    SDT12 = SDS.Tables(0)
                    If SDT12.Rows.Count > 0 Then
                        Me.Border_JCJH.IsEnabled = True
                    Else
                        Me.Border_JCJH.IsEnabled = False
                    End If
                    SDS = Nothing
                    SDT12 = Nothing

                    '检测预约
                    SDS = myser.EXE_SQL_CAL(str, "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%定期检测\检测预约%' " & global_sql, OutErr, max, is_noExeSQL, False, is_noExeSQL, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    SDT12 = SDS.Tables(0)
                    If SDT12.Rows.Count > 0 Then
                        Me.Border_JCYY.IsEnabled = True
                    Else
                        Me.Border_JCYY.IsEnabled = False
                    End If
                    SDS = Nothing
                    SDT12 = Nothing
                    '检测报告
                    SDS = myser.EXE_SQL_CAL(str, "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%定期检测\报告管理%' " & global_sql, OutErr, max, is_noExeSQL, False, is_noExeSQL, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    SDT12 = SDS.Tables(0)
                    If SDT12.Rows.Count > 0 Then
                        Me.Border_JCBG.IsEnabled = True
                    Else
                        Me.Border_JCBG.IsEnabled = False
                    End If
                    SDS = Nothing
                    SDT12 = Nothing
                    '报告领取
                    SDS = myser.EXE_SQL_CAL(str, "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%定期检测\报告管理\报告领取%' " & global_sql, OutErr, max, is_noExeSQL, False, is_noExeSQL, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    ' The pattern for this button is longer than the one used for Border_JCBG, and
                    ' any row that matches it also matches that earlier pattern. So a user who
                    ' passes this check has already had Border_JCBG enabled.
                    SDT12 = SDS.Tables(0)
                    If SDT12.Rows.Count > 0 Then
                        Me.Border_BGLQ.IsEnabled = True
                    Else
                        Me.Border_BGLQ.IsEnabled = False
                    End If
                    SDS = Nothing
                    SDT12 = Nothing
                    '收费管理
                    SDS = myser.EXE_SQL_CAL(str, "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%定期检测\收费管理%' " & global_sql, OutErr, max, is_noExeSQL, False, is_noExeSQL, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    SDT12 = SDS.Tables(0)
                    If SDT12.Rows.Count > 0 Then
                        Me.Border_SFGL.IsEnabled = True
                    Else
                        Me.Border_SFGL.IsEnabled = False
                    End If
                    SDS = Nothing
                    SDT12 = Nothing
                    '流程监控
                    SDS = myser.EXE_SQL_CAL(str, "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%定期检测\业务流程监控%' " & global_sql, OutErr, max, is_noExeSQL, False, is_noExeSQL, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    SDT12 = SDS.Tables(0)
                    If SDT12.Rows.Count > 0 Then
                        Me.Border_LCJK.IsEnabled = True
                    Else
                        Me.Border_LCJK.IsEnabled = False
                    End If
                    SDS = Nothing
                    SDT12 = Nothing
                    '检测状态监控
                    SDS = myser.EXE_SQL_CAL(str, "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%定期检测\检测状态监控%' " & global_sql, OutErr, max, is_noExeSQL, False, is_noExeSQL, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    SDT12 = SDS.Tables(0)
                    If SDT12.Rows.Count > 0 Then
                        Me.Border_TestState.IsEnabled = True
                    Else
                        Me.Border_TestState.IsEnabled = False
                    End If
                    SDS = Nothing
                    SDT12 = Nothing
                    '综合统计
                    SDS = myser.EXE_SQL_CAL(str, "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%定期检测\综合统计%' " & global_sql, OutErr, max, is_noExeSQL, False, is_noExeSQL, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    SDT12 = SDS.Tables(0)
                    If SDT12.Rows.Count > 0 Then
                        Me.Border_TJHZ.IsEnabled = False
                    Else
                        Me.Border_TJHZ.IsEnabled = False
                    End If
                    SDS = Nothing
                    SDT12 = Nothing
                ' Instead of querying, this branch collapses the sections it hides, so the
                ' remaining buttons close up in the layout. Border_TestState is made visible
                ' explicitly.
                Case Is = "C3", "D4"
                    Me.Border_DAJL.IsEnabled = True
                    Me.Border_JCJH.Visibility = Windows.Visibility.Collapsed
                    Me.Border_JCYY.Visibility = Windows.Visibility.Collapsed
                    Me.Border_JCBG.IsEnabled = True
                    Me.Border_BGLQ.Visibility = Windows.Visibility.Collapsed
                    Me.Border_SFGL.Visibility = Windows.Visibility.Collapsed
                    Me.Border_LCJK.IsEnabled = True
                    Me.Border_TestState.Visibility = Windows.Visibility.Visible
                    Me.Border_TJHZ.Visibility = Windows.Visibility.Collapsed
                ' This matches the C3/D4 layout except that Border_JCBG is collapsed rather than
                ' enabled.
                Case Is = "B2"
                    Me.Border_DAJL.IsEnabled = True
                    Me.Border_JCJH.Visibility = Windows.Visibility.Collapsed
                    Me.Border_JCYY.Visibility = Windows.Visibility.Collapsed
                    Me.Border_JCBG.Visibility = Windows.Visibility.Collapsed
                    Me.Border_BGLQ.Visibility = Windows.Visibility.Collapsed
                    Me.Border_SFGL.Visibility = Windows.Visibility.Collapsed
                    Me.Border_LCJK.IsEnabled = True
                    Me.Border_TestState.Visibility = Windows.Visibility.Visible
                    Me.Border_TJHZ.Visibility = Windows.Visibility.Collapsed
            End Select
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("权限加载时出现错误！" & vbCr & "错误原因：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            ' When any step fails, all nine buttons are disabled, whatever state earlier steps had
            ' already set.
            Me.Border_DAJL.IsEnabled = False
            Me.Border_JCJH.IsEnabled = False
            Me.Border_JCYY.IsEnabled = False
            Me.Border_JCBG.IsEnabled = False
            Me.Border_BGLQ.IsEnabled = False
            Me.Border_SFGL.IsEnabled = False
            Me.Border_LCJK.IsEnabled = False
            Me.Border_TestState.IsEnabled = False
            Me.Border_TJHZ.IsEnabled = False
        End Try
    End Sub
    '单位建档
    Private Sub Border_DAJL_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_DAJL.MouseDown
        ' The wait cursor is set before the click test, so a click that fails the test still
        ' passes through the reset at the end of the handler.
        Try
            Me.Cursor = Cursors.Wait
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                Dim SDT11, SDT12 As DataTable
                Dim is_noExeSQL As Boolean
                Dim SDS As DataSet
                Dim str As String = ""
                Dim max As Integer = 0
                Dim OutErr As String = ""
                Dim mydia As New Window_DD_Pro
                ' Window_DD_Pro is shown modally, and the code below runs only after the user
                ' closes it.
                mydia.ShowDialog()
                ' DialogResult is a nullable Boolean, so a False or unset result both take the
                ' Else branch. That branch restores the cursor and leaves the highlight and Frame1
                ' unchanged.
                If mydia.DialogResult Then
                    ' The selected province, city and district are stored in shared fields of
                    ' Page_FLDQJC_UnitsFile before navigating, so that page can read them once it
                    ' loads.
                    Page_FLDQJC_UnitsFile.province_name = mydia.ComboBox_Pro.Text
                    Page_FLDQJC_UnitsFile.city_name = mydia.ComboBox_City.Text
                    Page_FLDQJC_UnitsFile.district_name = mydia.ComboBox_District.Text
                Else
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
                End If
                Set_Button_color("100000000")
                Me.Frame1.NavigationUIVisibility = Windows.Navigation.NavigationUIVisibility.Hidden
                Me.Frame1.VerticalAlignment = Windows.VerticalAlignment.Stretch
                Me.Frame1.Cursor = Cursors.Wait
                ' The relative URI resolves against this page's location, and it produces the
                ' Source that the first case in Page_FLDQJC_Main1_Loaded compares against.
                Me.Frame1.Source = New Uri("page_fldqjc_unitsfile.xaml", UriKind.Relative)
                Me.Frame1.Cursor = Cursors.Arrow
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.Critical, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub
    '检测计划
    Private Sub Border_JCJH_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_JCJH.MouseDown
        Try
            ' A single left click on this button currently performs no action, so Border_JCJH gets
            ' no highlight and Frame1 does not change.
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then


            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    '检测预约
    Private Sub Border_JCYY_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_JCYY.MouseDown
        Try
            ' As with Border_JCJH, a single left click here performs no action.
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then

            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    '检测报告
    Private Sub Border_JCBG_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_JCBG.MouseDown
        Try
            Me.Cursor = Cursors.Wait
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                Set_Button_color("000100000")
                Me.Frame1.NavigationUIVisibility = Windows.Navigation.NavigationUIVisibility.Hidden
                ' Only the report page is centred vertically in Frame1. Every other section
                ' stretches to fill it.
                Me.Frame1.VerticalAlignment = Windows.VerticalAlignment.Center
                Me.Frame1.Cursor = Cursors.Wait
                Me.Frame1.Source = New Uri("page_fldqjc_reportmain.xaml", UriKind.Relative)
                Me.Frame1.NavigationUIVisibility = Windows.Navigation.NavigationUIVisibility.Hidden
                Me.Frame1.Cursor = Cursors.Arrow
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.Critical, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub
    '报告领取
    Private Sub Border_BGLQ_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_BGLQ.MouseDown
        Try
            Me.Cursor = Cursors.Wait
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                ' "000010000" highlights the fifth button, Border_BGLQ. Page_FLDQJC_Main1_Loaded
                ' maps the same page to the same mark.
                Set_Button_color("000010000")
                Me.Frame1.NavigationUIVisibility = Windows.Navigation.NavigationUIVisibility.Hidden
                Me.Frame1.VerticalAlignment = Windows.VerticalAlignment.Stretch
                Me.Frame1.Cursor = Cursors.Wait
                Me.Frame1.Source = New Uri("Page_FLDQJC_ReportState.xaml", UriKind.Relative)
                Me.Frame1.Cursor = Cursors.Arrow
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.Critical, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub
    '收费管理
    Private Sub Border_SFGL_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_SFGL.MouseDown
        Try
            Me.Cursor = Cursors.Wait
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                ' Before navigating, this handler rebuilds the title bar with this section's
                ' title, passing the window held in Page_FLDQJC_Main.Page_Close and this page's
                ' main and desktop grids.
                CreateWindowTitleBar(Page_FLDQJC_Main.Page_Close, Me.Grid_主窗口, Me.Grid_桌面, Me.Frame1, "防雷装置定期检测收费管理", 0, 0, 54, "", Nothing)
                Set_Button_color("000001000")
                Me.Frame1.NavigationUIVisibility = Windows.Navigation.NavigationUIVisibility.Hidden
                Me.Frame1.VerticalAlignment = Windows.VerticalAlignment.Stretch
                Me.Frame1.Cursor = Cursors.Wait
                Me.Frame1.Source = New Uri("page_fldqjc_unitsfile_charge.xaml", UriKind.Relative)
                Me.Frame1.Cursor = Cursors.Arrow
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.Critical, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub
    '流程监控
    Private Sub Border_LCJK_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_LCJK.MouseDown
        Try
            Me.Cursor = Cursors.Wait
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                ' "000000100" highlights the seventh button, Border_LCJK. In this handler the
                ' highlight is applied before the title bar is rebuilt, the reverse of the order
                ' used in Border_SFGL_MouseDown.
                Set_Button_color("000000100")
                CreateWindowTitleBar(Page_FLDQJC_Main.Page_Close, Me.Grid_主窗口, Me.Grid_桌面, Me.Frame1, "防雷装置定期检测业务流程监控", 0, 0, 54, "", Nothing)
                Me.Frame1.NavigationUIVisibility = Windows.Navigation.NavigationUIVisibility.Hidden
                Me.Frame1.VerticalAlignment = Windows.VerticalAlignment.Stretch
                Me.Frame1.Cursor = Cursors.Wait
                Me.Frame1.Source = New Uri("Page_FLDQJC_ReportStatistics.xaml", UriKind.Relative)
                Me.Frame1.Cursor = Cursors.Arrow
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.Critical, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub
    '检测状态监控
    Private Sub Border_TestState_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_TestState.MouseDown
        Try
            Me.Cursor = Cursors.Wait
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                ' "000000010" highlights the eighth button, Border_TestState, before this
                ' section's title is set.
                Set_Button_color("000000010")
                CreateWindowTitleBar(Page_FLDQJC_Main.Page_Close, Me.Grid_主窗口, Me.Grid_桌面, Me.Frame1, "防雷装置定期检测检测状态监控与管理", 0, 0, 54, "", Nothing)
                Me.Frame1.NavigationUIVisibility = Windows.Navigation.NavigationUIVisibility.Hidden
                Me.Frame1.VerticalAlignment = Windows.VerticalAlignment.Stretch
                Me.Frame1.Cursor = Cursors.Wait
                Me.Frame1.Source = New Uri("Page_FLDQJC_Teststate.xaml", UriKind.Relative)
                Me.Frame1.Cursor = Cursors.Arrow
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.Critical, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub
    '工作量统计
    Private Sub Border_TJHZ_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_TJHZ.MouseDown
        Try
            Me.Cursor = Cursors.Wait
            ' A single left click on this button performs no action and changes no highlight.
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then

            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.Critical, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub
    '设置Button背景色
    Private Sub Set_Button_color(ByVal mark As String)
        ' mark must hold at least nine characters, one per button in the order DAJL, JCJH, JCYY,
        ' JCBG, BGLQ, SFGL, LCJK, TestState, TJHZ. A "1" applies BordClickedStyle and any other
        ' digit applies shortcutItemStyle. If mark is shorter, Substring throws partway through,
        ' so the buttons already restyled keep their new style before the error message appears.
        Try
            Dim buttonBrush As New SolidColorBrush(Color.FromRgb(12, 41, 142))
            buttonBrush.Opacity = 0.7
            ' The one-character string is converted to a number for this comparison with 1. For
            ' example, "1" matches while "0" does not, and a non-numeric character throws and ends
            ' in the Catch.
            If mark.Substring(0, 1) = 1 Then
                Border_DAJL.Style = FindResource("BordClickedStyle")
            Else
                Border_DAJL.Style = FindResource("shortcutItemStyle")
            End If
            If mark.Substring(1, 1) = 1 Then
                Border_JCJH.Style = FindResource("BordClickedStyle")
            Else
                Border_JCJH.Style = FindResource("shortcutItemStyle")
            End If
            If mark.Substring(2, 1) = 1 Then
                Border_JCYY.Style = FindResource("BordClickedStyle")
            Else
                Border_JCYY.Style = FindResource("shortcutItemStyle")
            End If
            If mark.Substring(3, 1) = 1 Then
                Border_JCBG.Style = FindResource("BordClickedStyle")
            Else
                Border_JCBG.Style = FindResource("shortcutItemStyle")
            End If
            If mark.Substring(4, 1) = 1 Then
                Border_BGLQ.Style = FindResource("BordClickedStyle")
            Else
                Border_BGLQ.Style = FindResource("shortcutItemStyle")
            End If
            If mark.Substring(5, 1) = 1 Then
                Border_SFGL.Style = FindResource("BordClickedStyle")
            Else
                Border_SFGL.Style = FindResource("shortcutItemStyle")
            End If
            If mark.Substring(6, 1) = 1 Then
                Border_LCJK.Style = FindResource("BordClickedStyle")
            Else
                Border_LCJK.Style = FindResource("shortcutItemStyle")
            End If
            If mark.Substring(7, 1) = 1 Then
                Border_TestState.Style = FindResource("BordClickedStyle")
            Else
                Border_TestState.Style = FindResource("shortcutItemStyle")
            End If
            If mark.Substring(8, 1) = 1 Then
                Border_TJHZ.Style = FindResource("BordClickedStyle")
            Else
                Border_TJHZ.Style = FindResource("shortcutItemStyle")
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)

        End Try
    End Sub

    ''' <summary>
    ''' Each resize builds a new ImageBrush for Grid_Name from the same image used in
    ''' Page_FLDQJC_Main1_Loaded. The 0.85 opacity set on the grid itself is not affected.
    ''' </summary>
    Private Sub Page_FLDQJC_Main1_SizeChanged(sender As Object, e As System.Windows.SizeChangedEventArgs) Handles Me.SizeChanged
        Dim brush1 As New System.Windows.Media.ImageBrush
        brush1.ImageSource = returnbitmap("images/黑色背景.dat")
        Me.Grid_Name.Background = brush1
    End Sub

End Class
