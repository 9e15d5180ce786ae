' Hosts a MapInfo map control in a WPF window, loads province, city and district lookup tables
' from a web service into grids, and cycles through pages of lightning-warning data on a
' dispatcher timer. Each timer tick reads header rows that name pages, reopens a server table
' filtered to one page, adds it to the map as a new layer, and pauses between pages while messages
' keep being processed. drawcircle adds ellipse features to the in-memory table named "ani", sized
' either from text-box extents or from a kilometre radius on the sphere. Window_Loaded styles the
' window, loads the map and gives the map control and the send window a reference back to this
' window before any tick or drawing uses them.
Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Effects
Imports System.Windows.Shapes
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Data
Imports System.Drawing
Imports System.Windows.Threading

Imports MapInfo.Engine
Imports MapInfo.Data
Imports MapInfo.Geometry
Imports MapInfo.Mapping
Imports MapInfo.Styles
Imports MapInfo.Text
Imports MapInfo.Menus
Imports MapInfo.Tools

Imports System.Xaml
Imports System.Windows.Markup
Imports System.Data.SqlClient
Partial Public Class Window_CYVEVAN_Main
    Inherits System.Windows.Window

    ''' <summary>
    ''' One map control is shared by every instance and reached by other classes through the class
    ''' name, so layers added here appear wherever that control is displayed.
    ''' </summary>
    Public Shared UserControl_ShowMaps As New Class_ShowMaps
    ''' <summary>
    ''' Captured once, when the class is first used, from the current MapInfo session.
    ''' </summary>
    Public Shared cat As Catalog = Session.Current.Catalog
    Public Shared rect As DRect = Nothing
    ''' <summary>
    ''' drawcircle declares its own local pt, so it never writes this shared field.
    ''' </summary>
    Public Shared pt As FeatureGeometry = Nothing

    ''' <summary>
    ''' Win32 SetParent from user32, which re-parents a window given its handle.
    ''' </summary>
    Public Declare Function SetParent Lib "user32.dll" (ByVal hWndChild As Integer, ByVal hWndNewParent As Integer) As Long

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Each data-access object wraps one connection-string setting; cdo_benji and cdo2 are separate
    ''' instances over the same database.
    ''' </summary>
    Private cdo As New Class_DataOpt(My.Settings.Lighting_DataConnectionString)
    Private cdo_normal As New Class_DataOpt(My.Settings.FLGLDB_210000_121050000300ConnectionString)

    Private cdo_benji As New Class_DataOpt(My.Settings.FLGLDB_210501ConnectionString)
    Private cdo2 As New Class_DataOpt(My.Settings.FLGLDB_210501ConnectionString)
    Private dt As New DataTable
    Private DaSet As New DataSet
    Private txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    ''' <summary>
    ''' Web-service proxy through which every query in this window runs; callers read txtAffectRows
    ''' afterwards as the row count of the result.
    ''' </summary>
    Dim the_svc As New SVC.Service1
    Dim sp As Boolean = True


    Dim Province_Basic As DataSet
    Dim City_Basic As DataSet
    Dim District_Basic As DataSet


    Private [lock] As Object = 0

    Private onetime As Integer = 0

    Public sx As Double
    Public sy As Double
    Dim receivedCount As Integer = 0
    Dim LTime As String = ""
    Dim LE As String = ""
    Dim LN As String = ""
    Dim LS As String = ""
    Dim LW As String = ""
    Dim LD As String = ""
    Dim LP As String = ""
    Dim msg As String = ""
    Dim allinfo As String = ""
    Dim VII As Integer = 0
    Dim VOO As Integer = 0
    Dim WithEvents timer As New System.Windows.Threading.DispatcherTimer '加入定时器----
    Private Sub timer_tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        ' Stopping first keeps a new tick from starting while the page loop below is still waiting
        ' inside WaitWithMessages, which pumps messages and could otherwise re-enter this handler.
        ' The Finally restarts it even after an error, so the interval counts from the end of each
        ' cycle.
        timer.Stop()
        Try
            '*************************************************************************************
            Dim SQL As String = "select * from  flash_show_table_heaer"
            DaSet = the_svc.EXE_SQL_MAP("", SQL, txtMsg, txtAffectRows, sp, False, True, Nothing)
            If txtAffectRows > 0 Then
                ' The loop trusts txtAffectRows to match the rows in Tables(0); if it is larger,
                ' Rows(i) throws and the error is shown by the handler below.
                For i As Integer = 0 To txtAffectRows - 1 Step 1
                    Dim the_current_page As String
                    the_current_page = DaSet.Tables(0).Rows(i).Item("the_current_page").ToString

                    ' On the first pass the layer is Nothing, so nothing is closed; on later
                    ' passes the previous page's table is closed before the alias "sourcetable" is
                    ' opened again.
                    If (Not lyr_lightning_warning Is Nothing) AndAlso (Not lyr_lightning_warning.Table Is Nothing) Then
                        lyr_lightning_warning.Table.Close()
                    End If
                    Dim tblinfotemp_lightning_warning As TableInfoServer

                    tblinfotemp_lightning_warning = New TableInfoServer("sourcetable")
                    tblinfotemp_lightning_warning.ConnectString = My.Settings.FLGLDB_210501OdbcConnectionString
                    ' Quotes in the page name are doubled to keep it one SQL literal: a name a'b
                    ' becomes 'a''b'.
                    tblinfotemp_lightning_warning.Query = "select * from flash_show_table where name='" + the_current_page.Replace("'", "''") + "'"
                    tblinfotemp_lightning_warning.Toolkit = ServerToolkit.Odbc
                    tbltemp_lightning_warning = MapInfo.Engine.Session.Current.Catalog.OpenTable(tblinfotemp_lightning_warning)

                    lyr_lightning_warning = New FeatureLayer(tbltemp_lightning_warning)



                    ' A new layer is added for every page, on top of the map's existing layers.
                    UserControl_ShowMaps.AxMap1.Map.Layers.Add(lyr_lightning_warning)
                    ' This pause keeps each page on screen for 700 ms while the window keeps
                    ' processing messages. Five header rows make one tick last about 3.5 s.
                    WaitWithMessages(700)

                Next
            End If
            '**************************************************************************************
        Catch ex As Exception
            ' The message box is titled SoftWare_Name; because the Finally still restarts the
            ' timer, an error that persists appears again on every tick.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        Finally
            timer.Start()
        End Try
    End Sub
    ''' <summary>
    ''' Blocks the caller for ms milliseconds without freezing the window: PushFrame runs a nested
    ''' dispatcher loop, so rendering, input and other timers keep running until the one-shot timer
    ''' clears frame.Continue. Other handlers may therefore run while the caller is waiting.
    ''' </summary>
    Private Sub WaitWithMessages(ByVal ms As Integer)
        Dim frame As New DispatcherFrame()
        Dim waitTimer As New DispatcherTimer()
        waitTimer.Interval = TimeSpan.FromMilliseconds(ms)
        AddHandler waitTimer.Tick, Sub(s2 As Object, e2 As EventArgs)
                                       waitTimer.Stop()
                                       frame.Continue = False
                                   End Sub
        waitTimer.Start()
        System.Windows.Threading.Dispatcher.PushFrame(frame)
    End Sub
    Private WithEvents timers As New System.Windows.Threading.DispatcherTimer '加入定时器--3.14---
    Dim slight As Integer = 0, SSE As String = "0", SSN As String = "0"
    Private today_all As Integer


    ''' <summary>
    ''' Count fields go back to "0" rather than an empty string, so anything showing or parsing them
    ''' sees zero.
    ''' </summary>
    Public Sub Clear_SQL_Result()
        SQL_Start_Time = ""
        SQL_End_Time = ""
        SQL_Provinece = ""
        SQL_City = ""
        SQL_District = ""
        SQL_Negative_flash_times = "0"
        SQL_The_Max_Negative_flash = "0"
        SQL_Are_flash_times = "0"
        SQL_The_Max_Are_flash = "0"
        SQL_Total_flash_times = "0"
    End Sub

    ''' <summary>
    ''' Overwrites every element with "0"; an empty array is left as it is.
    ''' </summary>
    Public Sub ClearData(ByRef data As String())


        For y As Integer = 0 To data.Length - 1 Step 1
            data(y) = "0"
        Next
    End Sub
    ''' <summary>
    ''' This fills only the even indexes, so the odd slots keep whatever they held, and data needs
    ''' at least truelength elements. With mode 1 and truelength 5, indexes 0, 2 and 4 become "0", "1"
    ''' and "2". Modes 2 and 3 start counting at 1, and mode 4 counts up from startyear, which must
    ''' parse as an integer.
    ''' </summary>
    Public Sub IniXdata(ByRef data As String(), ByVal mode As Integer, ByVal truelength As Integer, ByVal startyear As String)
        If mode = 1 Then
            Dim startnumber As Integer = 0
            '数据没有丢包的统计
            For x As Integer = 0 To truelength - 1 Step 2
                data(x) = startnumber.ToString
                startnumber = startnumber + 1
            Next
        End If

        If mode = 2 Then
            Dim startnumber As Integer = 1
            '数据没有丢包的统计
            For x As Integer = 0 To truelength - 1 Step 2
                data(x) = startnumber.ToString
                startnumber = startnumber + 1
            Next
        End If
        If mode = 3 Then
            Dim startnumber As Integer = 1
            '数据没有丢包的统计
            For x As Integer = 0 To truelength - 1 Step 2
                data(x) = startnumber.ToString
                startnumber = startnumber + 1
            Next
        End If
        If mode = 4 Then


            '数据没有丢包的统计
            For x As Integer = 0 To truelength - 1 Step 2
                ' startyear is passed ByVal, so the caller's string is not advanced. With
                ' startyear "2010" and truelength 6, indexes 0, 2 and 4 become "2010", "2011" and
                ' "2012".
                data(x) = startyear
                startyear = CStr(Integer.Parse(startyear) + 1)

            Next

        End If
    End Sub

    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            ' The theme is applied before any of the control changes below, so those settings are
            ' the ones that take effect.
            StyleValue = Me
            ZT_Style(StyleValue)


            ' The district grid starts collapsed even though its data is still loaded further
            ' down.
            Grid5.Visibility = Windows.Visibility.Collapsed


            '-------界面美化及窗体标题栏---------2011.10.25---------
            Border_Main.CornerRadius = New CornerRadius(3)
            Border_Main.Margin = New Thickness(1)
            Border_Main.BorderThickness = New Thickness(1)

            ' The string values are converted to Double by VB's implicit conversion; the result is
            ' a white shadow with depth 1 and blur 5.
            Border_Main.Effect = New DropShadowEffect With {.BlurRadius = "5", .Color = System.Windows.Media.Color.FromArgb(255, 255, 255, 255), .Direction = "0", .ShadowDepth = "1"}

            Call CreateWindowTitleBar(Me, grid_main, Nothing, Nothing, "", 0, 0, 35, "雷电灾害闪电监测预警系统", Nothing)

            '------加入定时器，方便定时处理或显示闪电数据，定时更新总落雷次数 2011.11.23后增===================
            timer = New System.Windows.Threading.DispatcherTimer()
            ' VB does not treat a backslash as an escape character, so this path literally
            ' contains doubled backslashes.
            Call Load_Maps("Maps\\map\\业务平台电子地图(简化).gst")
            ' Gives the map control and Window_CYVEVAN_Send a reference to this window through their
            ' fields.
            UserControl_ShowMaps.DisplayWindow_CYVEVAN_Main = Me
            Window_CYVEVAN_Send.lightningWindow = Me

            receiving_area.Content = "辽宁省"
            Receiving_interface.Content = "SQL数据库"
            ' receivedCount is still 0 here, so the label starts at zero received records.
            Have_received.Content = "已接收" & receivedCount.ToString & "条数据"
            DB_Name.Content = "test"
            Time.Content = LTime
            GPS_E.Content = LE
            GPS_N.Content = LN
            strength.Content = LS
            gradient.Content = LD
            ErrorN.Content = LW

            ' A grid is bound only when its table has rows, so an empty result leaves the grid's
            ' DataContext unchanged. An exception in any load goes to the catch and skips every
            ' load after it.
            Province_Basic = the_svc.EXE_SQL_CAL("", "Select * From DD_Province", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            If Province_Basic.Tables(0).Rows.Count <> 0 Then Grid1.DataContext = Province_Basic.Tables(0).DefaultView

            ' Only cities with proid '6' are loaded.
            City_Basic = the_svc.EXE_SQL_CAL("", "Select * From DD_City where proid='6' ", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            If City_Basic.Tables(0).Rows.Count <> 0 Then Grid2.DataContext = City_Basic.Tables(0).DefaultView


            District_Basic = the_svc.EXE_SQL_CAL("", "Select * From DD_District", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            If District_Basic.Tables(0).Rows.Count <> 0 Then Grid5.DataContext = District_Basic.Tables(0).DefaultView

            ' Hidden keeps the radio buttons' layout space, unlike Collapsed used for Grid5.
            RadioButton_Y.IsEnabled = False
            RadioButton_Y.Visibility = Windows.Visibility.Hidden
            RadioButton_M.IsEnabled = False
            RadioButton_M.Visibility = Windows.Visibility.Hidden
            RadioButton_D.IsEnabled = False
            RadioButton_D.Visibility = Windows.Visibility.Hidden
            RadioButton_H.IsEnabled = False
            RadioButton_H.Visibility = Windows.Visibility.Hidden

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub


    ''' <summary>
    ''' Replaces the whole document with one paragraph, discarding earlier content, and sets the
    ''' font size to 10.
    ''' </summary>
    Public Sub richtext(ByRef richtextbox As System.Windows.Controls.RichTextBox, ByVal msg As String)
        Try
            richtextbox.FontSize = 10
            Dim fd As FlowDocument = New FlowDocument
            fd.Blocks.Add(New Paragraph(New Run(msg)))
            richtextbox.Document = fd
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Type 1 ignores x and y and builds the ellipse from the centre and half-widths typed into the
    ''' text boxes; type 2 uses x, y and the radius in ComboBox_KM. Any other type leaves pt
    ''' Nothing, so a feature with no geometry is inserted.
    ''' </summary>
    Public Sub drawcircle(ByVal x As Double, ByVal y As Double, ByVal s As String, ByVal type As Integer)
        Try
            '底层警告符号--湖盖雷闪


            '根据要求更新警告-----2011.12.16------
            Dim the_tempfeature As Feature
            Dim pt As FeatureGeometry
            pt = Nothing
            If type = 1 Then
                Dim ptd As DRect
                ptd = New DRect
                ' With G_E 123.4 and E_area 0.5, the box spans 122.9 to 123.9; text that does not
                ' parse throws and is reported by the catch.
                ptd.x1 = Double.Parse(G_E.Text) - Double.Parse(E_area.Text)
                ptd.x2 = Double.Parse(G_E.Text) + Double.Parse(E_area.Text)
                ptd.y1 = Double.Parse(G_N.Text) - Double.Parse(N_area.Text)
                ptd.y2 = Double.Parse(G_N.Text) + Double.Parse(N_area.Text)
                pt = New MapInfo.Geometry.Ellipse(UserControl_ShowMaps.AxMap1.Map.GetDisplayCoordSys(), ptd)
            End If
            If type = 2 Then
                Dim cir_x, cir_y, top_y, bottom_y As Double
                ' 首先进行交换 经纬度
                Dim temp As Double
                temp = x
                x = y
                y = temp

                ' After the swap, cir_x is the latitude in radians and cir_y the longitude, which
                ' is how the pole test and the cosine below use them.
                Dim pi As Double = Math.PI
                cir_x = x * pi / 180
                cir_y = y * pi / 180
                ' The last two characters of the combo text are dropped as the unit. For "50km",
                ' 50 / 6371 (the Earth's radius in km) gives an angular radius of about 0.00785
                ' rad, about 0.45 degrees.
                Dim rr As Double = Double.Parse(ComboBox_KM.Text.Substring(0, ComboBox_KM.Text.Length - 2)) / 6371
                top_y = cir_x - rr
                bottom_y = cir_x + rr
                Dim top_x_pian As Double
                Dim bottom_x_pian As Double

                ' When the circle stays clear of both poles, the longitude half-width is asin(sin
                ' rr / cos lat). At latitude 41 degrees with rr 0.00785 this gives about 0.0104
                ' rad, about 0.60 degrees, wider than the 0.45-degree half-height. Ends that pass
                ' ±pi are wrapped back into range.
                If top_y > -(pi / 2) And bottom_y < (pi / 2) Then
                    Dim a As Double = Math.Asin(Math.Sin(rr) / Math.Cos(cir_x))
                    top_x_pian = cir_y - a
                    If top_x_pian < (-pi) Then
                        top_x_pian = top_x_pian + 2 * pi
                    End If
                    bottom_x_pian = cir_y + a
                    If bottom_x_pian > pi Then
                        bottom_x_pian = bottom_x_pian - 2 * pi
                    End If
                Else
                    ' A circle reaching a pole is clamped to ±90 degrees of latitude and given the
                    ' full longitude range.
                    top_y = Math.Max(top_y, -pi / 2)
                    bottom_y = Math.Min(bottom_y, pi / 2)
                    top_x_pian = -(pi)
                    bottom_x_pian = pi
                End If

                top_y = top_y * 180 / pi
                bottom_y = bottom_y * 180 / pi
                top_x_pian = top_x_pian * 180 / pi
                bottom_x_pian = bottom_x_pian * 180 / pi


                Dim ptd As DRect
                ptd = New DRect
                ptd.x1 = top_x_pian
                ptd.x2 = bottom_x_pian
                ptd.y1 = top_y
                ptd.y2 = bottom_y

                pt = New MapInfo.Geometry.Ellipse(UserControl_ShowMaps.AxMap1.Map.GetDisplayCoordSys(), ptd)
            End If
            ' The feature takes its columns from tbltemp, which must have a "name" column. tbltemp
            ' is looked up once, when the window is constructed, so a table named "ani" opened
            ' later is not picked up.
            the_tempfeature = New MapInfo.Data.Feature(tbltemp.TableInfo.Columns)
            the_tempfeature.Geometry = pt
            the_tempfeature.Style = New MapInfo.Styles.AreaStyle(New MapInfo.Styles.SimpleLineStyle(New MapInfo.Styles.LineWidth(), 1), New MapInfo.Styles.SimpleInterior(16, System.Drawing.Color.Blue, System.Drawing.Color.DarkRed, True))
            the_tempfeature("name") = s
            tbltemp.InsertFeature(the_tempfeature)
            '-------------------------------------------------------------------------------------------
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Dim proname As String = ""
    Dim tblinfotemp As New MapInfo.Data.TableInfoMemTable("ani")
    Dim tbltemp As MapInfo.Data.Table = cat.GetTable("ani")
    Public lyr As MapInfo.Mapping.FeatureLayer
    Private ConntionString_SQL As String = ""
    Private SQL_Provinece As String
    Private SQL_City As String
    Private SQL_District As String
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 81 elements, indexes 0 to 80.
    ''' </summary>
    Private Data24(80) As String
    Public Shared tblinfotemp_lightning_warning As MapInfo.Data.TableInfoMemTable

    Dim datasize As Integer = 0
    Dim times As Integer = 0


End Class
