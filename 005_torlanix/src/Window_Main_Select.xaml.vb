Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media

Public Class Window_Main_Select
    Dim rectangle_size As Integer = 18 '标记点大小
    Dim myRectangleGeometry() As System.Windows.Shapes.Rectangle '标记点
    ''' <summary>
    ''' Service proxy used only by the Closed handler to write the logout record.
    ''' </summary>
    Dim the_svc As New SVC.Service1

    '结构体 x1坐标  和 x2坐标
    Public Structure xy
        ''' <summary>
        ''' Bounds of one clickable rectangle in window pixels. A point counts as inside only when
        ''' it lies strictly between x1 and x2 and strictly between y1 and y2.
        ''' </summary>
        Public x1 As Integer
        Public x2 As Integer
        Public y1 As Integer
        Public y2 As Integer
    End Structure
    ''' <summary>
    ''' Hit rectangles for the first province, read from 辽宁.dat on load. the_era2 holds the second
    ''' province's rectangles from 黑龙江.dat, and the click and hover handlers read both.
    ''' </summary>
    Dim the_era1() As xy
    Dim the_era2() As xy
    ''' <summary>
    ''' GDI images loaded once on load. Each is converted into the matching WpfBitmap field, which
    ''' the hover handler swaps into Image1.
    ''' </summary>
    Dim the_image1 As System.Drawing.Image = Nothing
    Dim the_image2 As System.Drawing.Image = Nothing
    Dim the_image3 As System.Drawing.Image = Nothing
    Private WpfBitmap1 As System.Windows.Media.ImageSource
    Private WpfBitmap2 As System.Windows.Media.ImageSource
    Private WpfBitmap3 As System.Windows.Media.ImageSource
    ''' <summary>
    ''' Name labels that follow the cursor over each province. They are added to grid1 on load and
    ''' emptied when the cursor is over neither region.
    ''' </summary>
    Private labl1 As Label = New Label()
    Private labl2 As Label = New Label()
    ''' <summary>
    ''' On close, records the user's logout time and clears the login flag in Limits_User through
    ''' the service call.
    ''' </summary>
    Private Sub Window_Main_Select_Closed(sender As Object, e As System.EventArgs) Handles Me.Closed
        Dim da As Class_DataOpt = New Class_DataOpt(SYS_DBConnection.ConntionString_SQL)
        Dim DTB1 As DataTable
        Dim sqlstr As String
        Dim result1 As String = ""
        Dim affectedRows As String
        sqlstr = ""
        affectedRows = 0
        DTB1 = Nothing
        ' Single quotes in UserID are doubled so the value stays inside the SQL string literal.
        ' The timestamp uses a 24-hour clock.
        sqlstr = "update Limits_User set downtime='" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "',logintag=0 where userid='" & Replace(UserID, "'", "''") & "'"
        the_svc.EXE_SQL_CAL("", sqlstr, result1, affectedRows, sp1, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
    End Sub
    Private Sub Window_Main_Select_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Dim ssflag As Integer
        StyleValue = Me
        ZT_Style(StyleValue)
        '添加窗体按钮
        CreateWindowTitleBar1(Me, grid1, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, SoftWare_Name & "——请选择地区", Nothing, "0")

        '设置程序自定义ICO图标（窗体、程序）
        Try
            Me.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory & "/Ico/rsd.ico", UriKind.Absolute))
        Catch ex As Exception
            MsgBox("加载系统资源时出现错误！" & vbCr & "原因：" & ex.Message, MsgBoxStyle.Exclamation, "提示")
        End Try


        ' "D4" keeps this window and shows the software names. "A1", "B2" and "C3" open
        ' Window_Main, but Close does not leave the handler, so the map loading below still runs.
        ' Other values keep the window without setting the titles.
        Select Case AuthorizeMode_Save
            Case "D4"
                TextBlock_Title.Text = SoftWare_Name
                TextBlock_Title1.Text = SoftWare_Name_EN
                TextBlock2.Text = SoftWare_Name

            Case "A1", "B2", "C3"
                '显示主界面窗体
                Dim SF As New Window_Main
                SF.Show()
                Me.Close()
        End Select

        ' Each .dat file starts with a count line, followed by one "x1,x2,y1,y2" line per
        ' rectangle. A missing or non-numeric field makes Integer.Parse throw out of Loaded.
        Dim reader1 As System.IO.StreamReader = New System.IO.StreamReader("Images\maps\辽宁.dat")
        Dim count1 As Integer = 0
        count1 = Integer.Parse(reader1.ReadLine)
        ' ReDim(count1) makes count1+1 slots, but the loop reads only count1-1 lines. For a header
        ' of 5, indexes 0 to 3 are filled and slots 4 and 5 stay all zero. An all-zero rectangle
        ' is never hit, because the test would need x > 0 and x < 0 at once.
        ReDim the_era1(count1)
        For ssflag = 0 To count1 - 2
            the_era1(ssflag) = New xy
            Dim value1 As String() = reader1.ReadLine.ToString.Split(",")
            the_era1(ssflag).x1 = Integer.Parse(value1(0))
            the_era1(ssflag).x2 = Integer.Parse(value1(1))
            the_era1(ssflag).y1 = Integer.Parse(value1(2))
            the_era1(ssflag).y2 = Integer.Parse(value1(3))
        Next

        Dim reader2 As System.IO.StreamReader = New System.IO.StreamReader("Images\maps\黑龙江.dat")
        Dim count2 As Integer = 0
        count2 = Integer.Parse(reader2.ReadLine)
        ReDim the_era2(count2)
        For ssflag = 0 To count2 - 2
            the_era2(ssflag) = New xy
            Dim value2 As String() = reader2.ReadLine.ToString.Split(",")
            the_era2(ssflag).x1 = Integer.Parse(value2(0))
            the_era2(ssflag).x2 = Integer.Parse(value2(1))
            the_era2(ssflag).y1 = Integer.Parse(value2(2))
            the_era2(ssflag).y2 = Integer.Parse(value2(3))
        Next
        ' Image 1 is the default national map. Images 2 and 3 are the highlighted maps that the
        ' hover handler shows for each province.
        the_image1 = System.Drawing.Image.FromFile("Images\maps\全国_A.PNG")
        the_image2 = System.Drawing.Image.FromFile("Images\maps\辽宁_A.PNG")
        the_image3 = System.Drawing.Image.FromFile("Images\maps\黑龙江_A.PNG")
        Dim bitmap1 As New System.Drawing.Bitmap(the_image1)
        ' GetHbitmap yields a GDI bitmap handle, which CreateBitmapSourceFromHBitmap turns into a
        ' WPF image source. The same conversion is repeated for the two highlighted maps, which
        ' are assigned to Image1 only on hover.
        Dim hBitmap As IntPtr = bitmap1.GetHbitmap()
        WpfBitmap1 = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(hBitmap, IntPtr.Zero, Int32Rect.Empty, System.Windows.Media.Imaging.BitmapSizeOptions.FromEmptyOptions())
        Me.Image1.Source = WpfBitmap1


        Dim bitmap2 As New System.Drawing.Bitmap(the_image2)
        Dim hBitmap1 As IntPtr = bitmap2.GetHbitmap()
        WpfBitmap2 = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(hBitmap1, IntPtr.Zero, Int32Rect.Empty, System.Windows.Media.Imaging.BitmapSizeOptions.FromEmptyOptions())

        Dim bitmap3 As New System.Drawing.Bitmap(the_image3)
        Dim hBitmap2 As IntPtr = bitmap3.GetHbitmap()
        WpfBitmap3 = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(hBitmap2, IntPtr.Zero, Int32Rect.Empty, System.Windows.Media.Imaging.BitmapSizeOptions.FromEmptyOptions())

        ' Labels get a fixed 100 by 50 size. Their position is set later through Margin.
        labl1.Width = 100
        labl1.Height = 50
        labl2.Width = 100
        labl2.Height = 50
        grid1.Children.Add(labl1)
        grid1.Children.Add(labl2)
    End Sub

    ''' <summary>
    ''' Closes the window, then End terminates the whole process, including any other open window.
    ''' </summary>
    Private Sub Button27_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button27.Click
        Try
            Me.Close()
            GC.Collect()
            End
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow '设置鼠标状态为默认
            MsgBox("向系统写入退出状态时出现错误！" & vbCr & "错误原因：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Tests the click position, in window coordinates, against every rectangle of both provinces.
    ''' </summary>
    Private Sub Window_Main_Select_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseLeftButtonDown
        Dim mousex As Double = Mouse.GetPosition(Me).X
        Dim mousey As Double = Mouse.GetPosition(Me).Y
        Dim getlocation As Boolean = True

        For Each ds As xy In the_era1

            If mousex > ds.x1 And mousex < ds.x2 And mousey > ds.y1 And mousey < ds.y2 Then
                ' Choosing the first province sets the mode to "C3" before the database check, so
                ' the connection is attempted under that mode.
                SYS_IsRegister.AuthorizeMode = "C3" ''原创超高级版
                If Not DatabaseConnection(AuthorizeMode) Then
                    MsgBox("SQL 数据库服务器不可用，请检查服务器名称或地址是否正确！", MsgBoxStyle.Exclamation, SoftWare_Name)
                    ' When the connection fails, the user is sent to the database settings window
                    ' instead of the main window.
                    Dim WD As New Window_System_DBSet
                    WD.Show()
                    Me.Close()
                    Exit Sub
                End If
                Dim windowMain As New Window_Main
                windowMain.Show()
                Me.Close()
                Me.Cursor = Cursors.Hand
            End If
        Next


        For Each ds1 As xy In the_era2
            If mousex > ds1.x1 And mousex < ds1.x2 And mousey > ds1.y1 And mousey < ds1.y2 Then
                ' The second province only reports its name; no mode or window change follows.
                MsgBox("黑龙江")
                Me.Cursor = Cursors.Hand


            End If
        Next

    End Sub

    Private Sub Window_Main_Select_MouseMove(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles Me.MouseMove
        Dim mousex As Double = Mouse.GetPosition(Me).X
        Dim mousey As Double = Mouse.GetPosition(Me).Y
        ' Stays True until a rectangle of either province contains the cursor. Only then is the
        ' default view skipped.
        Dim getlocation As Boolean = True
        For Each ds As xy In the_era1

            If mousex > ds.x1 And mousex < ds.x2 And mousey > ds.y1 And mousey < ds.y2 Then
                labl1.Content = "辽宁省"
                labl1.VerticalAlignment = Windows.VerticalAlignment.Top
                labl1.HorizontalAlignment = Windows.HorizontalAlignment.Left
                ' Places the label 20 pixels right of and below the pointer. A cursor at (300,
                ' 150) puts its top-left corner at (320, 170).
                labl1.Margin = New Windows.Thickness(mousex + 20, mousey + 20, 0, 0)
                labl1.Foreground = Brushes.White
                labl1.FontSize = 22
                Image1.Source = WpfBitmap2

                getlocation = False
                Me.Cursor = Cursors.Hand


            End If
        Next

        For Each ds1 As xy In the_era2
            If mousex > ds1.x1 And mousex < ds1.x2 And mousey > ds1.y1 And mousey < ds1.y2 Then
                labl2.Content = "黑龙江省"
                labl2.VerticalAlignment = Windows.VerticalAlignment.Top
                labl2.HorizontalAlignment = Windows.HorizontalAlignment.Left
                labl2.Margin = New Windows.Thickness(mousex + 20, mousey + 20, 0, 0)
                labl2.Foreground = Brushes.White
                labl2.FontSize = 22
                ' This loop runs after the first, so a point inside rectangles of both provinces
                ' ends up showing the second province's map.
                Image1.Source = WpfBitmap3
                getlocation = False
                Me.Cursor = Cursors.Hand

            End If
        Next


        ' Reached only when no rectangle matched. It restores the national map, clears both labels
        ' and resets the cursor.
        If getlocation = True Then
            Image1.Source = WpfBitmap1

            getlocation = False
            labl1.Content = ""
            labl2.Content = ""
            Me.Cursor = Cursors.Arrow '设置鼠标状态为默认
        End If

    End Sub

    ''' <summary>
    ''' Returns to the login selection window and closes this one.
    ''' </summary>
    Private Sub Button33_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button33.Click
        Dim SF As New Window_Login_select
        SF.Show()
        Me.Close()
    End Sub
End Class
