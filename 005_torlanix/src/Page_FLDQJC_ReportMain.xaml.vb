' Builds one clickable tile for a report site type and opens the report-management window when the
' tile is clicked. Get_site must run first. It fetches the type's logo bytes through the service
' and finds the matching entry in the supplied style array to set the tile's enabled flag and
' message text. It then assembles the image, caption and red badge into the Border bo. The mouse
' handlers on bo read that state: a disabled tile only shows its message, while an enabled one
' records its type name in the shared ReportType and opens the window. Hovering switches the main
' window's cursor.
Imports FLGL_DBMS2014.cls_AccessDatabase
Imports System.Data.OleDb
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Public Class Site_type

    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach the click and hover handlers to this
    ''' Border; Get_site fills and returns this same instance.
    ''' </summary>
    Public WithEvents bo As New Border
    Private The_number As Integer
    Private the_svc As New SVC.Service1
    Private sp As Boolean = True
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Public laa As New Label
    Public redbo As New Border
    Private the_site_type_name As String
    ''' <summary>
    ''' is_enable and the_value are set in Get_site from the matching style entry and read by the
    ''' click handler; is_enable stays False if no entry matches.
    ''' </summary>
    Private is_enable As Boolean = False
    Private the_value As String = ""
    ''' <summary>
    ''' 获取场所类别
    ''' </summary>
    ''' <param name="the_type_name"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Get_site(ByVal ReportTypeID As String, ByVal the_type_name As String, ByVal the_s() As Page_FLDQJC_ReportMain.style_of_registertype) As Border
        Try
            the_site_type_name = the_type_name
            Dim bitmapSource As New FormatConvertedBitmap()
            Dim The_BitMapImage As BitmapImage
            ' The ID is embedded as a quoted literal with each single quote doubled, so an ID of
            ' O'B becomes 'O''B'. Only the first row's Site_Logo is read.
            Dim myds As DataSet = the_svc.EXE_SQL_CAL("", "select Site_Logo from DD_ReportType where ReportTypeID='" & Replace(ReportTypeID, "'", "''") & "'", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            ' A DBNull logo leaves both bitmaps unset, so the tile is built without an image.
            If IsDBNull(myds.Tables(0).Rows(0)("Site_Logo")) Then

            Else

                Dim logoBytes As Byte() = myds.Tables(0).Rows(0)("Site_Logo")
                If logoBytes Is Nothing Then
                    MsgBox("无自定义图片，清添加！", MsgBoxStyle.Exclamation, "提示")
                Else
                    Dim ms As New System.IO.MemoryStream(logoBytes)
                    ' Only entries whose Controls_Name equals the tile's name change state.
                    ' Isenable is compared to the exact text FALSE, so any other value enables the
                    ' tile.
                    For Each lb As Page_FLDQJC_ReportMain.style_of_registertype In the_s
                        If lb.Controls_Name = the_type_name Then
                            If lb.Isenable = "FALSE" Then
                                is_enable = False
                                the_value = lb.The_Info
                                The_BitMapImage = New BitmapImage
                                The_BitMapImage.BeginInit()
                                The_BitMapImage.StreamSource = ms
                                The_BitMapImage.EndInit()
                                bitmapSource.BeginInit()
                                bitmapSource.Source = The_BitMapImage
                                ' Disabled types are drawn grey by converting to a grayscale
                                ' format, while enabled types keep their colour through Rgba64.
                                bitmapSource.DestinationFormat = PixelFormats.Gray32Float
                                bitmapSource.EndInit()
                            Else
                                is_enable = True
                                the_value = lb.The_Info
                                The_BitMapImage = New BitmapImage
                                The_BitMapImage.BeginInit()
                                The_BitMapImage.StreamSource = ms
                                The_BitMapImage.EndInit()
                                bitmapSource.BeginInit()
                                bitmapSource.Source = The_BitMapImage
                                bitmapSource.DestinationFormat = PixelFormats.Rgba64
                                bitmapSource.EndInit()
                            End If
                        End If
                    Next
                End If
            End If
            bo.Style = Page_FLDQJC_ReportMain.The_Resource
            bo.Width = 100
            bo.Height = 93

            bo.BorderThickness = New Thickness(0)
            bo.CornerRadius = New CornerRadius(5)

            Dim the_panle As New StackPanel
            the_panle.Background = Brushes.Transparent
            the_panle.Height = 93
            the_panle.Width = 100
            Dim The_image As New Image
            The_image.Height = 64
            The_image.Width = 64
            The_image.Source = bitmapSource
            ' Gray32Float has no alpha channel, so the unconverted logo serves as an opacity mask
            ' that keeps the logo's transparent areas see-through.
            The_image.OpacityMask = New ImageBrush(The_BitMapImage)

            the_panle.Children.Add(The_image)
            Dim the_txt As New TextBlock
            the_txt.FontSize = 13
            the_txt.Foreground = Brushes.White
            the_txt.Text = the_type_name
            the_txt.HorizontalAlignment = Windows.HorizontalAlignment.Center
            the_panle.Children.Add(the_txt)

            redbo.Background = Brushes.Red
            redbo.BorderBrush = Brushes.White

            redbo.BorderThickness = New Thickness(2)
            redbo.CornerRadius = New CornerRadius(20)
            redbo.Padding = New Thickness(2, 0, 2, 1)
            ' The negative top margin pulls the 27x27 badge up from its stacked place under the
            ' caption onto the icon, and the 60 left margin pushes it toward the right side of the
            ' 100-wide tile.
            redbo.Margin = New Thickness(60, -133, 0, 0)
            ' The badge text is a fixed 5 at build time.
            laa.Content = "5"
            laa.FontSize = 11
            laa.FontWeight = FontWeights.Bold
            laa.Foreground = Brushes.White
            laa.HorizontalContentAlignment = Windows.HorizontalAlignment.Center
            laa.VerticalContentAlignment = VerticalAlignment.Center
            laa.Padding = New Thickness(0)
            redbo.Child = laa
            redbo.Visibility = Visibility.Visible
            the_panle.Children.Add(redbo)
            redbo.Height = 27
            redbo.Width = 27

            bo.Child = the_panle
        Catch ex As Exception
            MsgBox("加载场所类别时出错" & vbCr & "错误原因：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
        ' bo is returned even after a caught error, in which case it may be only partly built.
        Return bo
    End Function
    Private Sub Border_JZW_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles bo.MouseDown
        Try
            ' Only a single left click acts; double clicks and other buttons do nothing.
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                If is_enable = True Then
                Else
                    MsgBox(the_value, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                ' ReportType is shared state. While it holds a type from an earlier click, no
                ' second management window opens. It is set below to this tile's name.
                If ReportType <> Nothing Then
                    MsgBox("您正在对：" & ReportType & "防雷装置检测报告进行数据管理，请结束该任务后再进行其它操作！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Dim EditWin As New Page_FLDQJC_ReportMain1
                EditWin.Title = "防雷装置定期检测报告管理"
                ReportType = the_site_type_name
                Page_FLDQJC_ReportMain.is_me = True
                Page_FLDQJC_ReportMain.Page_Close = EditWin
                EditWin.WindowState = WindowState.Maximized
                EditWin.MaxHeight = SystemParameters.WorkArea.Height
                ' The window's frame loads the management page by relative URI, so that page must
                ' be a resource of this assembly.
                EditWin.Frame1.Source = New Uri("Page_FLDQJC_ReportManage.xaml", UriKind.Relative)
                EditWin.Style = Window_Main.WINMAIN.FindResource("NoResize_Window")
                ' The window is shown first and then given the main window as owner and focus.
                EditWin.Show()
                EditWin.Owner = Window_Main.WINMAIN
                EditWin.Focus()
            End If
        Catch ex As Exception
            MsgBox("单击类别获取事件时出错！" & vbCr & "错误原因：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub Border_JZW_Mousein(ByVal sender As Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles bo.MouseEnter
        ' Entering and leaving the tile switch the cursor of the main window, not of the tile
        ' itself.
        Window_Main.WINMAIN.Cursor = Cursors.Hand
    End Sub

    Private Sub Border_JZW_Mouseout(ByVal sender As Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles bo.MouseLeave
        Window_Main.WINMAIN.Cursor = Cursors.Arrow

    End Sub
End Class
