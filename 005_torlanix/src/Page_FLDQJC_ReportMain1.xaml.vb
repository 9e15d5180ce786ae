' Shows a menu page for managing lightning-protection inspection reports. The page has one
' clickable Border tile per site category and a Frame (Frame1) that displays the report management
' page. On load it applies the shared style and title bar and loads the tile icons from disk. If a
' start page is pending in loadpage, it navigates Frame1 there and highlights the tile that
' matches ReportType. Clicking a tile writes the shared ReportType and reporttype_id and then
' navigates Frame1. A non-empty ReportType blocks any switch to another category. Frame1_Navigated
' ends the loading state, and the exit tile and Unloaded clear the is_me flags of the two host
' types.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports torlanix.SYS_IsRegister

Public Class Page_FLDQJC_ReportMain1
    ''' <summary>
    ''' Runs once the page is in the visual tree. It does the setup in a fixed order: styling, then
    ''' images, then optional navigation and tile highlighting. Every failure is reported in one
    ''' message box by the Catch.
    ''' </summary>
    Private Sub Page_FLDQJC_ReportMain1_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Try

            ' StyleValue must hold this page before ZT_Style and CreateWindowTitleBar1 run,
            ' because both are handed that same value.
            StyleValue = Me
            ZT_Style(StyleValue)
            ' Both branches build the title bar with the same arguments. The title is ReportType
            ' followed by the fixed caption, so an empty ReportType shows only the caption.
            If Page_FLDQJC_ReportMain.is_me = True Then
                CreateWindowTitleBar1(StyleValue,
                                      Grid_Main,
                                      Grid_桌面,
                                      Frame1,
                                      ReportType & "防雷装置检测报告管理",
                                      0,
                                      0,
                                      bg_Img,
                                      Rectangle_Root,
                                      "", 100, "", Nothing, "0")
            Else
                CreateWindowTitleBar1(StyleValue,
                                  Grid_Main,
                                  Grid_桌面,
                                  Frame1,
                                  ReportType & "防雷装置检测报告管理",
                                  0,
                                  0,
                                  bg_Img, Rectangle_Root,
                                  "", 100, "", Nothing, "0")
            End If
            '底图背景
            Dim desktopBrush As New ImageBrush
            ' This relative Uri resolves against the application's resources. The icons below are
            ' instead read as files under the application's base directory, so those files must
            ' sit beside the executable.
            desktopBrush.ImageSource = New BitmapImage(New Uri("Images/导航1.PNG", UriKind.Relative))
            Grid_桌面.Background = desktopBrush
            ' If any of these loads throws, control jumps straight to the Catch. Every later step
            ' is then skipped, including the overlay setup and the navigation to loadpage.
            Image30.Source = New BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory & "/Ico/建筑物1.png", UriKind.Absolute))
            Image1.Source = New BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory & "/Ico/计算机.ico", UriKind.Absolute))
            Image62.Source = New BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory & "/Ico/金融系统.png", UriKind.Absolute))
            Image60.Source = New BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory & "/Ico/加油站.png", UriKind.Absolute))
            Image59.Source = New BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory & "/Ico/加气站.png", UriKind.Absolute))
            Image65.Source = New BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory & "/Ico/贮气站.png", UriKind.Absolute))
            Image63.Source = New BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory & "/Ico/油罐.png", UriKind.Absolute))
            Image31.Source = New BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory & "/Ico/装卸区.png", UriKind.Absolute))
            Image61.Source = New BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory & "/Ico/油罐车.png", UriKind.Absolute))
            Image64.Source = New BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory & "/Ico/风电站.png", UriKind.Absolute))
            Image28.Source = New BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory & "/Images/browser.png", UriKind.Absolute))
            Image32.Source = New BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory & "/Images/browser.png", UriKind.Absolute))
            Image2.Source = New BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory & "/Ico/塔吊.png", UriKind.Absolute))
            Image3.Source = New BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory & "/Ico/通信基站1.png", UriKind.Absolute))
            Image4.Source = New BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory & "/Ico/专业验收检测.png", UriKind.Absolute))
            Image9.Source = New BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory & "/Ico/退出3.png", UriKind.Absolute))
            Image5.Source = New BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory & "/Ico/油气合建站.png", UriKind.Absolute))
            Image6.Source = New BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory & "/Ico/其它场所.png", UriKind.Absolute))
            Dim blackBackgroundBrush As New ImageBrush
            ' grid2 gets its picture from bitmap_test.returnbitmap. The 0.85 opacity below lets
            ' content under the grid show through faintly.
            blackBackgroundBrush.ImageSource = bitmap_test.returnbitmap("images/黑色背景.dat")
            grid2.Background = blackBackgroundBrush
            grid2.Opacity = 0.85
            ' An empty loadpage means no navigation starts here. The loading indicators are then
            ' left as the XAML declares them, and no tile is highlighted.
            If loadpage = "" Then
            Else
                ' The indicators are hidden before navigation starts. The wait cursor set next
                ' stays until Frame1_Navigated or the Catch restores the arrow.
                TextBlock_Loading.Visibility = Visibility.Collapsed
                Border_process.Visibility = Visibility.Collapsed
                Me.Cursor = Cursors.Wait
                ' RelativeOrAbsolute lets loadpage be either a bare page name or a full URI.
                Frame1.Source = New Uri(loadpage, UriKind.RelativeOrAbsolute)
                ' Each case passes a 15-character mask with a single "1". For example, "汽车加油站"
                ' gives "000100000000000": index 3 is "1", so Set_Button_color gives Border_JYZ
                ' the clicked style and every other tile the normal style. A ReportType matching
                ' no case, such as the "建筑塔吊" set by Border_JZTD, restyles nothing.
                Select Case ReportType

                    Case "建（构）筑物"
                        Call Set_Button_color("100000000000000")

                    Case "电子信息系统"
                        Call Set_Button_color("010000000000000")

                    Case "银行营业网点"
                        Call Set_Button_color("001000000000000")

                    Case "汽车加油站"
                        Call Set_Button_color("000100000000000")

                    Case "汽车加气站"
                        Call Set_Button_color("000010000000000")

                    Case "汽车油气合建站"
                        Call Set_Button_color("000001000000000")

                    Case "贮气站"
                        Call Set_Button_color("000000100000000")

                    Case "石油库罐区"
                        Call Set_Button_color("000000010000000")

                    Case "石油库装卸区"
                        Call Set_Button_color("000000001000000")

                    Case "危险化学品运输车"
                        Call Set_Button_color("000000000100000")

                    Case "风力发电站"
                        Call Set_Button_color("000000000010000")

                    Case "通信基站"
                        Call Set_Button_color("000000000001000")

                    ' Index 12 maps to Border_TY in Set_Button_color, the same tile whose handler
                    ' sets this ReportType. No case sets index 13 or 14.
                    Case "其它场所"
                        Call Set_Button_color("000000000000100")

                End Select

            End If

        Catch ex As Exception
            ' The cursor is reset here because the wait cursor may already be showing when the
            ' failure occurs.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)

        End Try
    End Sub

    ''' <summary>
    ''' Fires when Frame1 finishes navigating, whether the navigation started on load or from a tile
    ''' click. Here the loading indicators are cleared and the normal cursor is restored.
    ''' </summary>
    Private Sub Frame1_Navigated(sender As System.Object, e As System.Windows.Navigation.NavigationEventArgs) Handles Frame1.Navigated
        TextBlock_Loading.Visibility = Visibility.Collapsed
        Border_process.Visibility = Visibility.Collapsed
        Me.Cursor = Cursors.Arrow
    End Sub
#Region "从事类型"
    ''' <summary>
    ''' Each category tile follows the same pattern. It accepts only a single left click and refuses
    ''' if a category is already active. It then stores the category name and its id in shared state
    ''' and loads the report management page into Frame1. None of these handlers calls
    ''' Set_Button_color, so clicking a tile does not change its highlight.
    ''' </summary>
    Private Sub Border_JYZ_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_JYZ.MouseDown
        Try
            ' And evaluates both operands. Requiring ClickCount = 1 makes the second press of a
            ' double-click (ClickCount 2) be ignored, so a double-click navigates only once.
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                ' VB compares a String with Nothing as if Nothing were "", so both Nothing and ""
                ' pass this check. Any other value acts as a lock: every tile refuses until
                ' ReportType is emptied again.
                If ReportType <> Nothing Then
                    MsgBox("您正在对：" & ReportType & "防雷装置检测报告进行数据管理，请结束该任务后再进行其它操作！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Me.Cursor = Cursors.Wait
                ReportType = "汽车加油站"
                ' reporttype_id is a string code. Its numbering does not follow the mask order in
                ' Set_Button_color: here the id is "7", but the mask index for this tile is 3.
                reporttype_id = "7"
                ' Setting Source starts an asynchronous navigation. Refresh then reloads the
                ' current content, and the arrow cursor set just after appears before the new page
                ' is shown.
                Frame1.Source = New Uri("page_fldqjc_reportmanage.xaml", UriKind.Relative)
                Me.Frame1.Refresh()
                Me.Cursor = Cursors.Arrow

            End If
            ' The arrow cursor is also restored when the click is not a single left click.
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Storage-station tile: id "9", mask index 6 (Border_CQZ).
    ''' </summary>
    Private Sub Border_CQZ_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_CQZ.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                If ReportType <> Nothing Then
                    MsgBox("您正在对：" & ReportType & "防雷装置检测报告进行数据管理，请结束该任务后再进行其它操作！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Me.Cursor = Cursors.Wait
                ReportType = "贮气站"
                reporttype_id = "9"
                Frame1.Source = New Uri("page_fldqjc_reportmanage.xaml", UriKind.Relative)
                Me.Frame1.Refresh()


                Me.Cursor = Cursors.Arrow

            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Bank-branch tile: id "3", mask index 2 (Border_CXS).
    ''' </summary>
    Private Sub Border_CXS_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_CXS.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                If ReportType <> Nothing Then
                    MsgBox("您正在对：" & ReportType & "防雷装置检测报告进行数据管理，请结束该任务后再进行其它操作！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Me.Cursor = Cursors.Wait
                ReportType = "银行营业网点"
                reporttype_id = "3"
                Frame1.Source = New Uri("page_fldqjc_reportmanage.xaml", UriKind.Relative)
                Me.Frame1.Refresh()


                Me.Cursor = Cursors.Arrow

            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Wind-farm tile: id "5", mask index 10 (Border_FLFDZ).
    ''' </summary>
    Private Sub Border_FLFDZ_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_FLFDZ.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                If ReportType <> Nothing Then
                    MsgBox("您正在对：" & ReportType & "防雷装置检测报告进行数据管理，请结束该任务后再进行其它操作！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Me.Cursor = Cursors.Wait
                ReportType = "风力发电站"
                reporttype_id = "5"
                Frame1.Source = New Uri("page_fldqjc_reportmanage.xaml", UriKind.Relative)
                Me.Frame1.Refresh()


                Me.Cursor = Cursors.Arrow

            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Gas-filling-station tile: id "8", mask index 4 (Border_JQZ).
    ''' </summary>
    Private Sub Border_JQZ_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_JQZ.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                If ReportType <> Nothing Then
                    MsgBox("您正在对：" & ReportType & "防雷装置检测报告进行数据管理，请结束该任务后再进行其它操作！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Me.Cursor = Cursors.Wait
                ReportType = "汽车加气站"
                reporttype_id = "8"
                Frame1.Source = New Uri("page_fldqjc_reportmanage.xaml", UriKind.Relative)
                Me.Frame1.Refresh()


                Me.Cursor = Cursors.Arrow

            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Electronic-information-system tile: id "2", mask index 1 (Border_JSJ).
    ''' </summary>
    Private Sub Border_JSJ_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_JSJ.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                If ReportType <> Nothing Then
                    MsgBox("您正在对：" & ReportType & "防雷装置检测报告进行数据管理，请结束该任务后再进行其它操作！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Me.Cursor = Cursors.Wait
                ReportType = "电子信息系统"
                reporttype_id = "2"
                Frame1.Source = New Uri("page_fldqjc_reportmanage.xaml", UriKind.Relative)
                Me.Frame1.Refresh()


                Me.Cursor = Cursors.Arrow

            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Tower-crane tile: id "6". Its ReportType has no case in the Loaded Select, and Border_JZTD
    ''' has no mask position in Set_Button_color, so this tile is never highlighted.
    ''' </summary>
    Private Sub Border_JZTD_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_JZTD.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                If ReportType <> Nothing Then
                    MsgBox("您正在对：" & ReportType & "防雷装置检测报告进行数据管理，请结束该任务后再进行其它操作！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Me.Cursor = Cursors.Wait
                ReportType = "建筑塔吊"
                reporttype_id = "6"
                Frame1.Source = New Uri("page_fldqjc_reportmanage.xaml", UriKind.Relative)
                Me.Frame1.Refresh()


                Me.Cursor = Cursors.Arrow

            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Building tile: id "1", mask index 0 (Border_JZW).
    ''' </summary>
    Private Sub Border_JZW_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_JZW.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                If ReportType <> Nothing Then
                    MsgBox("您正在对：" & ReportType & "防雷装置检测报告进行数据管理，请结束该任务后再进行其它操作！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Me.Cursor = Cursors.Wait
                ReportType = "建（构）筑物"
                reporttype_id = "1"
                Frame1.Source = New Uri("page_fldqjc_reportmanage.xaml", UriKind.Relative)
                Me.Frame1.Refresh()


                Me.Cursor = Cursors.Arrow

            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Communication-base-station tile: id "4", mask index 11 (Border_TXJZ).
    ''' </summary>
    Private Sub Border_TXJZ_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_TXJZ.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                If ReportType <> Nothing Then
                    MsgBox("您正在对：" & ReportType & "防雷装置检测报告进行数据管理，请结束该任务后再进行其它操作！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Me.Cursor = Cursors.Wait
                ReportType = "通信基站"
                reporttype_id = "4"
                Frame1.Source = New Uri("page_fldqjc_reportmanage.xaml", UriKind.Relative)
                Me.Frame1.Refresh()


                Me.Cursor = Cursors.Arrow

            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Other-sites tile: id "13", mask index 12 (Border_TY). Border_QT sits at index 13 and has no
    ''' handler here.
    ''' </summary>
    Private Sub Border_TY_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_TY.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                If ReportType <> Nothing Then
                    MsgBox("您正在对：" & ReportType & "防雷装置检测报告进行数据管理，请结束该任务后再进行其它操作！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Me.Cursor = Cursors.Wait
                ReportType = "其它场所"
                reporttype_id = "13"
                Frame1.Source = New Uri("page_fldqjc_reportmanage.xaml", UriKind.Relative)
                Me.Frame1.Refresh()
                Me.Cursor = Cursors.Arrow

            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Hazardous-chemical-vehicle tile: id "10", mask index 9 (Border_YGC).
    ''' </summary>
    Private Sub Border_YGC_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_YGC.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                If ReportType <> Nothing Then
                    MsgBox("您正在对：" & ReportType & "防雷装置检测报告进行数据管理，请结束该任务后再进行其它操作！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Me.Cursor = Cursors.Wait
                ReportType = "危险化学品运输车"
                reporttype_id = "10"
                Frame1.Source = New Uri("page_fldqjc_reportmanage.xaml", UriKind.Relative)
                Me.Frame1.Refresh()
                Me.Cursor = Cursors.Arrow

            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Oil-depot tank-area tile: id "11", mask index 7 (Border_YKGQ).
    ''' </summary>
    Private Sub Border_YKGQ_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_YKGQ.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                If ReportType <> Nothing Then
                    MsgBox("您正在对：" & ReportType & "防雷装置检测报告进行数据管理，请结束该任务后再进行其它操作！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Me.Cursor = Cursors.Wait
                ReportType = "石油库罐区"
                reporttype_id = "11"
                Frame1.Source = New Uri("page_fldqjc_reportmanage.xaml", UriKind.Relative)
                Me.Frame1.Refresh()
                Me.Cursor = Cursors.Arrow

            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Oil-depot loading-area tile: id "12", mask index 8 (Border_YKZXQ).
    ''' </summary>
    Private Sub Border_YKZXQ_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_YKZXQ.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                If ReportType <> Nothing Then
                    MsgBox("您正在对：" & ReportType & "防雷装置检测报告进行数据管理，请结束该任务后再进行其它操作！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Me.Cursor = Cursors.Wait
                ReportType = "石油库装卸区"
                reporttype_id = "12"
                Frame1.Source = New Uri("page_fldqjc_reportmanage.xaml", UriKind.Relative)
                Me.Frame1.Refresh()
                Me.Cursor = Cursors.Arrow

            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


#End Region
    ''' <summary>
    ''' Closes whichever host currently shows this page. The two checks are independent, so one
    ''' click closes both hosts if both flags are true. Each flag is cleared after its Close call so
    ''' that later clicks skip that host.
    ''' </summary>
    Private Sub Border_Exit_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_Exit.MouseDown
        Try
            If e.ChangedButton = System.Windows.Input.MouseButton.Left And e.ClickCount = 1 And Window_FLDQJC_ReprotMonitoring.is_me = True Then
                Window_FLDQJC_ReprotMonitoring.Page_Close.Close()
                Window_FLDQJC_ReprotMonitoring.is_me = False
            End If
            If e.ChangedButton = System.Windows.Input.MouseButton.Left And e.ClickCount = 1 And Page_FLDQJC_ReportMain.is_me = True Then
                Page_FLDQJC_ReportMain.Page_Close.Close()
                Page_FLDQJC_ReportMain.is_me = False
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
#Region "设置button的颜色"
    ''' <summary>
    ''' Styles each of 15 borders from one character of mark. The mark must have at least 15
    ''' characters, because index 0 drives Border_JZW and index 14 drives Border_Exit. A shorter
    ''' mark throws at the first missing index; the borders before it keep their new styles and the
    ''' error is shown. An unknown resource key also ends up in the Catch.
    ''' </summary>
    Private Sub Set_Button_color(ByVal mark As String)
        Try
            Dim tb As New SolidColorBrush(Color.FromRgb(12, 41, 142))
            tb.Opacity = 0.7
            ' Each one-character string is converted to a number for the comparison with 1. So "1"
            ' selects the clicked style, "0" the normal style, and a non-digit raises a cast error
            ' that goes to the Catch.
            If mark.Substring(0, 1) = 1 Then
                Border_JZW.Style = FindResource("BordClickedStyle")
            Else
                Border_JZW.Style = FindResource("shortcutItemStyle")
            End If
            If mark.Substring(1, 1) = 1 Then
                Border_JSJ.Style = FindResource("BordClickedStyle")
            Else
                Border_JSJ.Style = FindResource("shortcutItemStyle")
            End If
            If mark.Substring(2, 1) = 1 Then
                Border_CXS.Style = FindResource("BordClickedStyle")
            Else
                Border_CXS.Style = FindResource("shortcutItemStyle")

            End If
            If mark.Substring(3, 1) = 1 Then
                Border_JYZ.Style = FindResource("BordClickedStyle")
            Else
                Border_JYZ.Style = FindResource("shortcutItemStyle")
            End If
            If mark.Substring(4, 1) = 1 Then
                Border_JQZ.Style = FindResource("BordClickedStyle")
            Else
                Border_JQZ.Style = FindResource("shortcutItemStyle")
            End If
            If mark.Substring(5, 1) = 1 Then
                Border_HJZ.Style = FindResource("BordClickedStyle")
            Else
                Border_HJZ.Style = FindResource("shortcutItemStyle")

            End If
            If mark.Substring(6, 1) = 1 Then
                Border_CQZ.Style = FindResource("BordClickedStyle")
            Else
                Border_CQZ.Style = FindResource("shortcutItemStyle")
            End If
            If mark.Substring(7, 1) = 1 Then
                Border_YKGQ.Style = FindResource("BordClickedStyle")
            Else
                Border_YKGQ.Style = FindResource("shortcutItemStyle")
            End If
            If mark.Substring(8, 1) = 1 Then
                Border_YKZXQ.Style = FindResource("BordClickedStyle")
            Else
                Border_YKZXQ.Style = FindResource("shortcutItemStyle")
            End If
            If mark.Substring(9, 1) = 1 Then
                Border_YGC.Style = FindResource("BordClickedStyle")
            Else
                Border_YGC.Style = FindResource("shortcutItemStyle")
            End If

            If mark.Substring(10, 1) = 1 Then
                Border_FLFDZ.Style = FindResource("BordClickedStyle")
            Else
                Border_FLFDZ.Style = FindResource("shortcutItemStyle")
            End If
            If mark.Substring(11, 1) = 1 Then
                Border_TXJZ.Style = FindResource("BordClickedStyle")
            Else
                Border_TXJZ.Style = FindResource("shortcutItemStyle")
            End If

            If mark.Substring(12, 1) = 1 Then
                Border_TY.Style = FindResource("BordClickedStyle")
            Else
                Border_TY.Style = FindResource("shortcutItemStyle")
            End If
            ' Index 13 drives Border_QT. Every mask passed from Loaded has "0" here, so this
            ' border always gets the normal style.
            If mark.Substring(13, 1) = 1 Then
                Border_QT.Style = FindResource("BordClickedStyle")
            Else
                Border_QT.Style = FindResource("shortcutItemStyle")
            End If
            ' Index 14 drives the exit tile. It is likewise "0" in every mask from Loaded.
            If mark.Substring(14, 1) = 1 Then
                Border_Exit.Style = FindResource("BordClickedStyle")
            Else
                Border_Exit.Style = FindResource("shortcutItemStyle")
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Clears both hosts' flags, whichever host showed the page, so the exit tile's checks no
    ''' longer find either host open.
    ''' </summary>
    Private Sub Page_FLDQJC_ReportMain1_Unloaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Unloaded
        Window_FLDQJC_ReprotMonitoring.is_me = False
        Page_FLDQJC_ReportMain.is_me = False
    End Sub
End Class
