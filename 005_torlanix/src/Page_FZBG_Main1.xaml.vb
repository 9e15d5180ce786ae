' Builds the side navigation of the office-assistant area. Clicking a tile loads a XAML page into
' Frame1, highlights that tile through Set_Button_color and stores a label in the shared
' Page_FZBG_Main.load_type. On load, the page draws the title bar and icons, then may open the
' page named in loadpage and highlight the tile that matches it. Limits_Load enables or disables
' the permission tiles from rows returned by the service, or enables all of them for
' administrators. Other tiles start external tools from the program's tool folder, open a modal
' calculation window, or close the hosting window.
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Printing
Imports System.Windows.Xps
Imports System.IO
Imports System.IO.Compression
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Controls.Primitives
Public Class Page_FZBG_Main1


    ''' <summary>
    ''' Service client used only by Limits_Load to run the permission query.
    ''' </summary>
    Private the_svc As New SVC.Service1
    ''' <summary>
    ''' Passed as an argument to every EXE_SQL_CAL call and never changed in the shown code.
    ''' </summary>
    Private sp As Boolean = True
    Private sql As String = ""

#Region "人事档案管理模块"
    ''' <summary>
    ''' Opens the personnel-records page. Only a left-button MouseDown with ClickCount = 1 acts, so
    ''' the second press of a double-click (ClickCount = 2) is ignored. This pattern is shared by
    ''' every navigation tile below.
    ''' </summary>
    Private Sub Border_rsda_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_rsda.MouseDown
        Try
            Me.Cursor = Cursors.Wait
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                Frame1.NavigationUIVisibility = Navigation.NavigationUIVisibility.Hidden
                ' Relative URIs resolve against this page's own location, so the target XAML must
                ' sit beside it.
                Frame1.Source = New Uri("page_fzbg_rsda.xaml", System.UriKind.Relative)

                ' The 11-character mask selects which tile looks pressed. Here only position 1 is
                ' "1", so only Border_rsda gets the clicked style.
                Set_Button_color("01000000000")
                ' load_type is shared state on Page_FZBG_Main. The Loaded handler passes it to the
                ' title bar builder, so the label set here is the one a later load shows.
                Page_FZBG_Main.load_type = "人事档案管理"
            End If
            Me.Cursor = Cursors.Arrow

        Catch ex As Exception
            ' Any failure is caught and the cursor is reset, so the Wait cursor is not left on
            ' screen.
            MsgBox("出现错误！", MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Opens the equipment page. Mask position 2 highlights Border_zbgl.
    ''' </summary>
    Private Sub Border_zbgl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_zbgl.MouseDown
        Try
            Me.Cursor = Cursors.Wait
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                Frame1.NavigationUIVisibility = Navigation.NavigationUIVisibility.Hidden
                Frame1.Source = New Uri("Page_FZBG_Equipment.xaml", System.UriKind.Relative)

                Set_Button_color("00100000000")
                Page_FZBG_Main.load_type = "仪器、装备管理"


            End If
            Me.Cursor = Cursors.Arrow

        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Opens the lightning-protection law page. Mask position 4 highlights Border_flfg.
    ''' </summary>
    Private Sub Border_flfg_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_flfg.MouseDown
        Try
            Me.Cursor = Cursors.Wait
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                Frame1.NavigationUIVisibility = Navigation.NavigationUIVisibility.Hidden
                Frame1.Source = New Uri("Page_FZBG_flfg.xaml", System.UriKind.Relative)

                Set_Button_color("00001000000")
                Page_FZBG_Main.load_type = "防雷相关法律法规查阅"

            End If
            Me.Cursor = Cursors.Arrow

        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Opens the technical-standards page. Mask position 5 highlights Border_flgf, even though the
    ''' handler name differs from the tile it marks.
    ''' </summary>
    Private Sub Border_flgf_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_flgf.MouseDown
        Try
            Me.Cursor = Cursors.Wait
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                Frame1.NavigationUIVisibility = Navigation.NavigationUIVisibility.Hidden
                Frame1.Source = New Uri("Page_FZBG_gfbz.xaml", System.UriKind.Relative)

                Set_Button_color("00000100000")
                Page_FZBG_Main.load_type = "防雷相关技术规范、标准查阅"

            End If
            Me.Cursor = Cursors.Arrow

        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub


    Private Sub Border_sfbz_ManipulationInertiaStarting(ByVal sender As Object, ByVal e As System.Windows.Input.ManipulationInertiaStartingEventArgs) Handles Border_sfbz.ManipulationInertiaStarting

    End Sub

    ''' <summary>
    ''' Opens the fee-standard page. Mask position 6 highlights Border_sfbz.
    ''' </summary>
    Private Sub Border_sfbz_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_sfbz.MouseDown
        Try
            Me.Cursor = Cursors.Wait
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                Frame1.NavigationUIVisibility = Navigation.NavigationUIVisibility.Hidden
                Frame1.Source = New Uri("Page_FZBG_sfbz.xaml", System.UriKind.Relative)
                Set_Button_color("00000010000")
                Page_FZBG_Main.load_type = "防雷技术服务收费标准"
            End If
            Me.Cursor = Cursors.Arrow

        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub
#End Region

#Region "WINDOWS 工具库"
    Private Sub Border_nots_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_nots.MouseDown
        Try
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                ' The path is built from the executable's folder, not the current working
                ' directory. Any launch failure, not only a missing file, shows the "tool missing"
                ' message.
                Process.Start(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tool\notepad.exe"))
            End If

        Catch ex As Exception
            MsgBox("记事工具不存在，该文件可能被删除！", MsgBoxStyle.Critical, "错误")
        End Try
    End Sub


    Private Sub Border_computer_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_computer.MouseDown
        Try
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                ' Same folder rule as the notepad launcher. Every exception is reported
                ' as a missing calculator.
                Process.Start(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tool\calc.exe"))
            End If

        Catch ex As Exception
            MsgBox("计算器工具不存在，该文件可能被删除！", MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    ''' <summary>
    ''' There is no Try block, so any exception from building or showing the tool window propagates
    ''' out of the handler.
    ''' </summary>
    Private Sub Border_flcomputer_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_flcomputer.MouseDown
        If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
            Me.Cursor = Cursors.Wait
            ' ShowDialog blocks until the tool window closes, so the Wait cursor stays until then
            ' and the Arrow cursor is restored afterwards.
            Dim toolWindow As New Window_FZBG_Tool
            toolWindow.ShowDialog()
            Me.Cursor = Cursors.Arrow
        End If
    End Sub

#End Region

#Region "车辆管理"
    ''' <summary>
    ''' Opens the vehicle page. Mask position 3 highlights Border_Car.
    ''' </summary>
    Private Sub Border_Car_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_Car.MouseDown
        Try
            Me.Cursor = Cursors.Wait
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                Frame1.NavigationUIVisibility = Navigation.NavigationUIVisibility.Hidden
                Frame1.Source = New Uri("Page_FZBG_CLGL.xaml", System.UriKind.Relative)

                Set_Button_color("00010000000")
                Page_FZBG_Main.load_type = "车辆管理"

            End If
            Me.Cursor = Cursors.Arrow

        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub
#End Region


#Region "窗体加载完成及控件事件定义"
    ''' <summary>
    ''' The steps run in order. The shared style target and the title bar are set up first, then the
    ''' backgrounds and icons, then optional navigation to loadpage.
    ''' </summary>
    Private Sub Page_FZBG_Main1_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        '页面加载 
        StyleValue = Me
        '调用模块的过程，以制作窗口菜单栏
        ZT_Style(StyleValue)
        '创建标题栏
        MainModule.CreateWindowTitleBar1(StyleValue, Grid_Main, Grid_Name, Frame1, Page_FZBG_Main.load_type, 0, 0, bg_Img, Rectangle_Root, "", 100, "", Nothing, "0")

        ' Each image comes from bitmap_test.returnbitmap with a .dat resource path. The same
        ' loader is used for the desktop background, the icons and the title background.
        Dim internalBrush As System.Windows.Media.ImageBrush = New System.Windows.Media.ImageBrush
        internalBrush.ImageSource = bitmap_test.returnbitmap("Images/导航1.dat")
        Grid_桌面.Background = internalBrush

        Image2.Source = bitmap_test.returnbitmap("Ico/环境配置.dat")
        Image30.Source = bitmap_test.returnbitmap("Ico/人事档案管理.dat")
        Image31.Source = bitmap_test.returnbitmap("Ico/装备管理.dat")
        Image1.Source = bitmap_test.returnbitmap("Ico/汽车.dat")
        Image59.Source = bitmap_test.returnbitmap("Ico/防雷相关法规.dat")
        Image60.Source = bitmap_test.returnbitmap("Ico/防雷相关规范.dat")
        Image61.Source = bitmap_test.returnbitmap("Ico/收费标准.dat")
        Image62.Source = bitmap_test.returnbitmap("Ico/防雷公式计算.dat")
        Image63.Source = bitmap_test.returnbitmap("Ico/计算器.dat")
        Image65.Source = bitmap_test.returnbitmap("Ico/记事本.dat")
        Image28.Source = bitmap_test.returnbitmap("images/browser.dat")
        Image32.Source = bitmap_test.returnbitmap("images/browser.dat")
        Image64.Source = bitmap_test.returnbitmap("Ico/退出3.dat")

        Dim internalBrush1 As System.Windows.Media.ImageBrush = New System.Windows.Media.ImageBrush
        internalBrush1.ImageSource = bitmap_test.returnbitmap("Images/黑色背景.dat")
        Grid_Name.Background = internalBrush1      '黑色背景
        ' The black title background is drawn at 85% opacity so the content behind it shows
        ' through.
        Grid_Name.Opacity = 0.85


        ' When loadpage is empty the method stops here. The loading text and progress border keep
        ' their visibility, and no tile is highlighted.
        If loadpage = "" Then
            Exit Sub
        End If

        ' The loading indicators are hidden before navigation. Frame1_Navigated hides them again
        ' once a page arrives.
        TextBlock_Loading.Visibility = Windows.Visibility.Collapsed
        Border_process.Visibility = Windows.Visibility.Collapsed
        Me.Cursor = Cursors.Wait
        '是否在此窗体打开菜单
        Me.Frame1.Source = New Uri(loadpage, System.UriKind.RelativeOrAbsolute)
        ' The tile is chosen by exact text match on the frame's source string. For example, a
        ' source of "FLGL_DBMS2014;component/windows/page_fzbg_rsda.xaml" gives mask
        ' "01000000000". A source that matches no case leaves every tile style unchanged.
        Select Case Me.Frame1.Source.ToString

            Case "FLGL_DBMS2014;component/windows/page_fzbg_JGBM.xaml"
                Set_Button_color("10000000000")

            Case "FLGL_DBMS2014;component/windows/page_fzbg_rsda.xaml"
                Set_Button_color("01000000000")

            Case "FLGL_DBMS2014;component/windows/page_fzbg_equipment.xaml"
                Set_Button_color("00100000000")

            Case "FLGL_DBMS2014;component/windows/Page_FZBG_CLGL.xaml"
                Set_Button_color("00010000000")
                ' Only for the vehicle page, this page is handed to Page_FZBG_CLGL through its
                ' shared LoadWindow field.
                Page_FZBG_CLGL.LoadWindow = Me

            Case "FLGL_DBMS2014;component/windows/page_fzbg_flfg.xaml"
                Set_Button_color("00001000000")

            Case "FLGL_DBMS2014;component/windows/page_fzbg_gfbz.xaml"
                Set_Button_color("00000100000")

            Case "FLGL_DBMS2014;component/windows/page_fzbg_sfbz.xaml"
                Set_Button_color("00000010000")

        End Select

    End Sub

    ''' <summary>
    ''' Runs after each completed frame navigation. It hides the loading indicators and restores the
    ''' normal cursor.
    ''' </summary>
    Private Sub Frame1_Navigated(ByVal sender As Object, ByVal e As System.Windows.Navigation.NavigationEventArgs) Handles Frame1.Navigated
        TextBlock_Loading.Visibility = Windows.Visibility.Collapsed
        Border_process.Visibility = Windows.Visibility.Collapsed
        Me.Cursor = Cursors.Arrow
    End Sub

    '设置界面权限
    Private Sub Limits_Load()
        ' Reads permission rows for the current user at menu level 2 under this area, ordered by
        ' MenuNo.
        Try
            Dim cur_sql As String = ""
            Dim err_num As Integer = 0
            Dim msg As String = ""
            Dim tb As DataTable = Nothing

            ' Single quotes in UserID are doubled so the value stays inside its SQL string
            ' literal. global_sql is appended before the ORDER BY.
            cur_sql = "select * from limits_function where userID='" & Replace(UserID, "'", "''") & "' and menuLevel=2 and menup='辅助办公' " & global_sql & "  order by MenuNo"

            ' Administrators skip the query entirely, and all eight permission tiles are enabled.
            ' The calculator, notepad and Border35 tiles are never touched by this method.
            If IsAdmin Then
                Border_rsda.IsEnabled = True
                Border_zbgl.IsEnabled = True
                Border_Car.IsEnabled = True
                Border_flfg.IsEnabled = True
                Border_flgf.IsEnabled = True
                Border_sfbz.IsEnabled = True
                Border_flcomputer.IsEnabled = True
                Border_Unit.IsEnabled = True
                Exit Sub
            End If

            Try
                Dim ds As DataSet
                ' If this call fails, the error is shown and tb is left empty, so the check below
                ' disables every permission-controlled tile.
                ds = the_svc.EXE_SQL_CAL("", cur_sql, msg, err_num, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' Only the first table of the returned DataSet is read.
                tb = ds.Tables(0)

            Catch ex As Exception
                ' The full exception text is shown. Then an empty table replaces the result, so
                ' the check below treats the user as having no rights.
                MsgBox(ex.ToString)
                tb = New DataTable
            End Try

            ' With zero rows, all eight permission tiles are disabled after a warning.
            If tb.Rows.Count <= 0 Then
                MsgBox("用户没有任何权限，请咨询管理员。", MsgBoxStyle.Exclamation, Title:="警告！")
                Border_rsda.IsEnabled = False
                Border_zbgl.IsEnabled = False
                Border_Car.IsEnabled = False
                Border_flfg.IsEnabled = False
                Border_flgf.IsEnabled = False
                Border_sfbz.IsEnabled = False
                Border_flcomputer.IsEnabled = False
                Border_Unit.IsEnabled = False

                Exit Sub
            End If

            '人事档案管理
            If tb.Rows(0)("menuisenabled") = False Then
                ' Rows are matched by position, not by name. Row 0 controls both the personnel
                ' tile and the unit tile, and rows 1 to 6 control one tile each. If there are
                ' fewer than 7 rows, indexing throws, and the outer handler reports it. Tiles set
                ' before the failing row keep their new state.
                Border_rsda.IsEnabled = False
                Border_Unit.IsEnabled = False
            Else
                Border_rsda.IsEnabled = True
                Border_Unit.IsEnabled = True
            End If

            '装备管理
            If tb.Rows(1)("menuisenabled") = False Then
                ' Row 1 controls equipment. A menuisenabled value of False disables the tile, and
                ' any other value enables it.
                Border_zbgl.IsEnabled = False
            Else
                Border_zbgl.IsEnabled = True
            End If


            '车辆管理
            If tb.Rows(2)("menuisenabled") = False Then
                Border_Car.IsEnabled = False
            Else
                Border_Car.IsEnabled = True
            End If

            '法律法规
            If tb.Rows(3)("menuisenabled") = False Then
                Border_flfg.IsEnabled = False
            Else
                Border_flfg.IsEnabled = True
            End If


            '国家规范

            If tb.Rows(4)("menuisenabled") = False Then
                Border_flgf.IsEnabled = False
            Else
                Border_flgf.IsEnabled = True
            End If


            '收费标准
            If tb.Rows(5)("menuisenabled") = False Then
                Border_sfbz.IsEnabled = False
            Else
                Border_sfbz.IsEnabled = True
            End If


            '防雷计算工具
            If tb.Rows(6)("menuisenabled") = False Then
                ' Row 6 controls the calculation-tool tile. Any rows after it are ignored.
                Border_flcomputer.IsEnabled = False
            Else
                Border_flcomputer.IsEnabled = True
            End If

        Catch ex As Exception
            ' Any error not handled above resets the cursor and shows the message under
            ' SoftWare_Name.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the organisation and department page. Mask position 0 highlights Border_Unit, and here
    ''' the label is stored before the highlight.
    ''' </summary>
    Private Sub Border_Unit_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_Unit.MouseDown
        Try
            Me.Cursor = Cursors.Wait
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                Frame1.NavigationUIVisibility = Navigation.NavigationUIVisibility.Hidden
                Frame1.Source = New Uri("Page_FZBG_JGBM.xaml", System.UriKind.Relative)

                Page_FZBG_Main.load_type = "机构及部门管理"
                Set_Button_color("10000000000")
            End If
            Me.Cursor = Cursors.Arrow

        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub Border_Exit_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_Exit.MouseDown
        If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
            ' Closes the window kept in Page_FZBG_Main.Page_Close rather than this page.
            Page_FZBG_Main.Page_Close.Close()
        End If
    End Sub
#End Region

#Region "菜单按钮公共函数"
    ''' <summary>
    ''' mark must have at least 11 characters, or Substring throws for the first missing position.
    ''' Each character is compared numerically with 1. Positions 0 to 10 map to the unit, personnel,
    ''' equipment, vehicle, law, standard, fee, calculation-tool, calculator, notepad and Border35
    ''' tiles. For example, "00000010000" gives only the fee tile the clicked style.
    ''' </summary>
    Private Sub Set_Button_color(ByVal mark As String)
        Dim br As New SolidColorBrush(Color.FromRgb(12, 41, 142))
        br.Opacity = 0.7

        '单位名称
        If mark.Substring(0, 1) = 1 Then
            ' Both styles are looked up by key through FindResource, so the keys
            ' "BordClickedStyle" and "shortcutItemStyle" must be reachable from this page's
            ' resources.
            Border_Unit.Style = Me.FindResource("BordClickedStyle")
        Else
            Border_Unit.Style = Me.FindResource("shortcutItemStyle")
        End If

        '人事档案
        If mark.Substring(1, 1) = 1 Then
            Border_rsda.Style = Me.FindResource("BordClickedStyle")
        Else
            Border_rsda.Style = Me.FindResource("shortcutItemStyle")
        End If

        '装备
        If mark.Substring(2, 1) = 1 Then
            Border_zbgl.Style = Me.FindResource("BordClickedStyle")
        Else
            Border_zbgl.Style = Me.FindResource("shortcutItemStyle")
        End If

        '车辆
        If mark.Substring(3, 1) = 1 Then
            Border_Car.Style = Me.FindResource("BordClickedStyle")
        Else
            Border_Car.Style = Me.FindResource("shortcutItemStyle")
        End If

        '法律法规
        If mark.Substring(4, 1) = 1 Then
            Border_flfg.Style = Me.FindResource("BordClickedStyle")
        Else
            Border_flfg.Style = Me.FindResource("shortcutItemStyle")
        End If


        '国家规范
        If mark.Substring(5, 1) = 1 Then
            Border_flgf.Style = Me.FindResource("BordClickedStyle")
        Else
            Border_flgf.Style = Me.FindResource("shortcutItemStyle")
        End If


        '收费标准
        If mark.Substring(6, 1) = 1 Then
            Border_sfbz.Style = Me.FindResource("BordClickedStyle")
        Else
            Border_sfbz.Style = Me.FindResource("shortcutItemStyle")
        End If


        '防雷计算工具
        If mark.Substring(7, 1) = 1 Then
            Border_flcomputer.Style = Me.FindResource("BordClickedStyle")
        Else
            Border_flcomputer.Style = Me.FindResource("shortcutItemStyle")
        End If

        '计算器
        If mark.Substring(8, 1) = 1 Then
            Border_computer.Style = Me.FindResource("BordClickedStyle")
        Else
            Border_computer.Style = Me.FindResource("shortcutItemStyle")
        End If

        '记事本
        If mark.Substring(9, 1) = 1 Then
            Border_nots.Style = Me.FindResource("BordClickedStyle")
        Else
            Border_nots.Style = Me.FindResource("shortcutItemStyle")
        End If

        '浏览器
        If mark.Substring(10, 1) = 1 Then
            ' Position 10 is the only mask position that drives Border35.
            Border35.Style = Me.FindResource("BordClickedStyle")
        Else
            Border35.Style = Me.FindResource("shortcutItemStyle")
        End If

    End Sub
#End Region

End Class
