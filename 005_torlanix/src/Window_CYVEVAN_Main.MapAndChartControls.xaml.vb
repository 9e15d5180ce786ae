' Runs the main window's map panel and its chart and menu controls. Load_Maps builds an in-memory
' table with geometry, style, name and percent columns, adds it as a map layer next to a label
' layer, and then loads a geoset. showbmp writes bitmap point features into that table, so it
' depends on tbltemp and the display coordinate system being set up by Load_Maps first. The
' Clear_ALL_* methods delete features matching a name until a search returns nothing. The other
' handlers fill the city and district lists from SQL queries, keep option controls mutually
' exclusive and dispatch menu commands, and each method reports exceptions in a message box after
' resetting the cursor.
Imports System.IO
Imports System.Threading
Imports Microsoft.Win32
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Web
Imports MapInfo.Windows.Controls
Imports MapInfo.Data
Imports MapInfo.Geometry
Imports MapInfo.Mapping
Imports MapInfo.Tools
Imports MapInfo.Styles
Imports MapInfo.Engine
Imports System.Windows
Partial Public Class Window_CYVEVAN_Main
    Inherits System.Windows.Window

    '用于程序获取文件执行情况
    '全局变量

    '载入地图
    Private Sub Load_Maps(ByVal strMap As String)
        Try
            ' Closes every open table in the catalog that cat currently refers to before the
            ' temporary table is rebuilt.
            cat.CloseAll()

            ' The geometry column takes the map's display coordinate system, so points built by
            ' showbmp in that same system need no conversion.
            tblinfotemp.Columns.Add(ColumnFactory.CreateFeatureGeometryColumn(UserControl_ShowMaps.AxMap1.Map.GetDisplayCoordSys()))
            tblinfotemp.Columns.Add(ColumnFactory.CreateStyleColumn())
            tblinfotemp.Columns.Add(ColumnFactory.CreateStringColumn("name", 40))
            tblinfotemp.Columns.Add(ColumnFactory.CreateDoubleColumn("percent"))

            ' cat is then pointed at the session catalog, and tbltemp, the table that showbmp
            ' inserts into, is created from the column list above.
            cat = Session.Current.Catalog
            tbltemp = cat.CreateTable(tblinfotemp)

            lyr = New FeatureLayer(tbltemp)
            UserControl_ShowMaps.AxMap1.Map.Layers.Add(lyr)

            lyr.ShowCentroids = True
            ' Places the WinForms map control inside the WPF window through WindowsFormsHost1.
            WindowsFormsHost1.Child = UserControl_ShowMaps.AxMap1
            ' Reloads the bitmap point styles from the ico folder under the application directory;
            ' showbmp picks its point icons from these by file name.
            Session.Current.StyleRepository.BitmapPointStyleRepository.Reload(AppDomain.CurrentDomain.BaseDirectory & "\Maps\map\ico")


            Dim lyrLabel As New LabelLayer
            UserControl_ShowMaps.AxMap1.Map.Layers.Add(lyrLabel)
            ' Labels come from the catalog table "ani" with its Name column as caption, so that
            ' table must already be open when this line runs.
            Dim lblsrc As New LabelSource(Session.Current.Catalog.GetTable("ani"))
            lblsrc.DefaultLabelProperties.Caption = "Name"
            lyrLabel.Sources.Append(lblsrc)


            ' Sets the table search path before the geoset is loaded, so the geoset's table
            ' references resolve under Maps\map.
            Session.Current.TableSearchPath.Path = AppDomain.CurrentDomain.BaseDirectory & "\Maps\map"
            UserControl_ShowMaps.AxMap1.Width = 500
            UserControl_ShowMaps.AxMap1.Height = 500
            UserControl_ShowMaps.AxMap1.Map.Load(New MapGeosetLoader(strMap))
            UserControl_ShowMaps.AxMap1.Show()
            UserControl_ShowMaps.AxMap1.Focus()
            ' Selected features are drawn with their normal style, with no selection highlight.
            UserControl_ShowMaps.AxMap1.Map.DrawSelections = False
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, "")
        End Try
    End Sub
    '显示bmp图片
    Public Sub showbmp(ByVal x As Double, ByVal y As Double, ByVal S As String, ByVal title As String)


        Dim f As Feature
        Dim fg As FeatureGeometry
        Dim bps As BitmapPointStyle
        Try
            ' S is parsed as a number, and only its sign picks the icon: "3.2" gives
            ' "Linght+.BMP", while "0" or "-1" gives "Linght-.BMP". Non-numeric text throws here,
            ' so no feature is inserted.
            If (Double.Parse(S) > 0) Then
                S = "Linght+.BMP"
            Else
                S = "Linght-.BMP"
            End If

            bps = New BitmapPointStyle(S)
            bps.PointSize = 16

            Dim mycoordsys As CoordSys
            Dim pt As DPoint
            mycoordsys = UserControl_ShowMaps.AxMap1.Map.GetDisplayCoordSys()

            pt = New DPoint(x, y)

            ' The point uses the display coordinate system, so x and y are read in that system's
            ' units.
            fg = New MapInfo.Geometry.Point(mycoordsys, pt)

            Dim cs = New CompositeStyle(New SimpleVectorPointStyle(37, System.Drawing.Color.Red, 10))

            ' The feature takes tbltemp's column set, so it has name and style slots, while
            ' percent is left unset.
            f = New Feature(tbltemp.TableInfo.Columns)
            f.Geometry = fg
            f.Style = bps
            f("name") = title
            tbltemp.InsertFeature(f)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Public Sub Clear_ALL_Bmp()
        Try
            Dim fea As Feature = Nothing
            ' After each delete the search runs again, and the loop ends only when
            ' SearchForFeature returns Nothing for this where clause.
            fea = cat.SearchForFeature("ani", SearchInfoFactory.SearchWhere("name=''"))
            While (Not (fea Is Nothing))
                tbltemp.DeleteFeature(fea)
                tbltemp.Refresh()
                fea = cat.SearchForFeature("ani", SearchInfoFactory.SearchWhere("name=''"))
            End While
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Public Sub Clear_ALL_Shape()
        Try
            Dim fea As Feature = Nothing
            ' Does the same as Clear_ALL_Bmp but matches features named '图形'. Button1 calls this
            ' to remove drawn shapes.
            fea = cat.SearchForFeature("ani", SearchInfoFactory.SearchWhere("name='图形'"))
            While (Not (fea Is Nothing))
                tbltemp.DeleteFeature(fea)
                tbltemp.Refresh()
                fea = cat.SearchForFeature("ani", SearchInfoFactory.SearchWhere("name='图形'"))
            End While
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    '计算某一点是否在圆圈内
    Public Function In_Circle(ByVal w As Double, ByVal n As Double, ByVal km As Double, ByVal center_E As Double, ByVal center_N As Double) As Boolean
        Try
            Dim disBetweenAandB As Double
            Dim latitude_A As Double
            Dim latitude_B As Double
            Dim longitude_A As Double
            Dim longitude_B As Double
            ' 6371 is the Earth's mean radius in kilometres, so the computed distance and the km
            ' argument are both in kilometres.
            Dim radius As Integer = 6371
            Dim PI As Double = Math.PI

            ' Converts degrees to radians, because Math.Sin and Math.Cos work in radians.
            longitude_A = (center_E * PI) / 180.0
            longitude_B = (center_N * PI) / 180.0
            latitude_A = (w * PI) / 180.0
            latitude_B = (n * PI) / 180.0

            ' Spherical law of cosines: the arc angle times the radius. Example: with w = center_E
            ' and n = center_N the inner term is sin² + cos² = 1, Acos(1) = 0, and the result is
            ' True for any km >= 0. An inner term outside [-1, 1] gives NaN, and NaN <= km is
            ' False.
            disBetweenAandB = Math.Acos(Math.Sin(longitude_A) * Math.Sin(latitude_A) + Math.Cos(longitude_A) * Math.Cos(latitude_A) * Math.Cos(longitude_B - latitude_B)) * radius
            If (disBetweenAandB <= km) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Function
    Private Sub DisNameComboBox_DropDownOpened(ByVal sender As Object, ByVal e As System.EventArgs) Handles DisNameComboBox.DropDownOpened
        Try

            ' With no city chosen, the query uses CityID '9999'. Otherwise it takes the first row
            ' of City_Basic, doubling any quotes so the value stays inside the SQL literal.
            If CityNameComboBox.Text = "" Then
                District_Basic = the_svc.EXE_SQL_CAL("", "SELECT * FROM DD_District WHERE CityID ='9999'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            Else
                District_Basic = the_svc.EXE_SQL_CAL("", "SELECT * FROM DD_District WHERE CityID ='" + City_Basic.Tables(0).Rows(0)("cityid").ToString().Replace("'", "''") + "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            End If
            ' If the query returns no rows, Grid5 keeps the DataContext it already had.
            If District_Basic.Tables(0).Rows.Count = 0 Then Return
            Grid5.DataContext = District_Basic.Tables(0).DefaultView
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    '显示变化趋势
    Public Sub ShowBar(ByVal title As String, ByVal data As String(), ByVal truelength As Integer)
        Try
            ' ShowBar fills the chart before ShowDialog, and ShowDialog blocks until the chart
            ' window is closed.
            Dim BarForm As New Form1
            BarForm.ShowBar(title, data, truelength)
            BarForm.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub RadioButton1_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_Y.Checked
        RadioButton_M.IsChecked = False
        RadioButton_D.IsChecked = False
        RadioButton_H.IsChecked = False
        ' The four time options clear each other by hand and set bar_time_type: year is 4, month
        ' is 3, day is 2 and hour is 1.
        bar_time_type = 4
    End Sub

    Private Sub RadioButton2_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_M.Checked
        RadioButton_Y.IsChecked = False
        RadioButton_D.IsChecked = False
        RadioButton_H.IsChecked = False
        bar_time_type = 3
    End Sub

    Private Sub RadioButton3_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_D.Checked
        RadioButton_Y.IsChecked = False
        RadioButton_M.IsChecked = False
        RadioButton_H.IsChecked = False
        bar_time_type = 2
    End Sub

    Private Sub RadioButton4_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_H.Checked
        RadioButton_Y.IsChecked = False
        RadioButton_D.IsChecked = False
        RadioButton_M.IsChecked = False
        bar_time_type = 1

    End Sub
    Private Sub Expander2_SizeChanged(ByVal sender As System.Object, ByVal e As System.Windows.SizeChangedEventArgs) Handles Expander2.SizeChanged
        ' Keeps the map host to the right of Expander2 and below the title and menu, with gaps of
        ' 4 px on the left and 11 px on top.
        WindowsFormsHost1.Margin = New Thickness(Expander2.ActualWidth + 4, Border_Title.ActualHeight + Menu1.ActualHeight + 11, 2, 2)
    End Sub
    ''' <summary>
    ''' Runs when the province drop-down closes. It fills City_Basic, which the district handler
    ''' then reads, so districts depend on a province having been chosen first.
    ''' </summary>
    Private Sub CityNameComboBox1_DropDownOpened(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProNameComboBox.DropDownClosed
        Try
            City_Basic = the_svc.EXE_SQL_CAL("", "SELECT * FROM DD_City WHERE ProID = '" + ProNameComboBox.SelectedItem("proid").ToString.Replace("'", "''") + "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            If City_Basic.Tables(0).Rows.Count = 0 Then Return
            CityNameComboBox.DataContext = City_Basic.Tables(0).DefaultView
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        '取消当前操作
        Try

            ' Resets Class_ShowMaps.lock to 0 and then removes the drawn shape features.
            Class_ShowMaps.lock = 0
            Clear_ALL_Shape()

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    '   对置互斥的Checkblox 执行单次置为True时，关闭另一个的过渡
    Private Sub CheckBox_WE_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles CheckBox_WE.Click
        ' Clicking one of the paired check boxes clears the other, so at most one stays checked
        ' after a click.
        If Not IsDBNull(CheckBox_KR) Then
            CheckBox_KR.IsChecked = False
        End If
    End Sub

    Private Sub CheckBox_KR_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles CheckBox_KR.Click
        If Not IsDBNull(CheckBox_WE) Then
            CheckBox_WE.IsChecked = False
        End If
    End Sub

    Sub RenderVisaulToBitmap(ByVal visual As Visual, ByVal width As Integer, ByVal height As Integer)
        Try
            ' The DPI arguments are taken from the differences between Border3's left/right and
            ' top/bottom margins, not from a fixed value.
            Dim rtb As RenderTargetBitmap = New RenderTargetBitmap(width, height, (Border3.Margin.Left - Border3.Margin.Right), (Border3.Margin.Top - Border3.Margin.Bottom), PixelFormats.Default)

            rtb.Render(visual)

            Dim save As PngBitmapEncoder = New PngBitmapEncoder()
            save.Frames.Add(BitmapFrame.Create(rtb))
            ' Writes to a fixed path, and File.Create overwrites the file on each save.
            Dim stm As Stream = File.Create("C:\test.png")
            save.Save(stm)
            stm.Close()

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MenuItem1.Click
        Try
            Dim mi As System.Windows.Controls.MenuItem = CType(e.Source, System.Windows.Controls.MenuItem)

            ' Menu items are identified by their header text, so renaming a header in XAML
            ' disables its branch here.
            If mi.Header = "保存" Then
                RenderVisaulToBitmap(Border3, CInt(Border3.ActualWidth), CInt(Border3.ActualHeight))
            End If

            If mi.Header = "发送" Then

                Dim SendForm As New Window_CYVEVAN_Send
                SendForm.ShowDialog()

            End If

            If mi.Header = "退出" Then
                ' The window closes only when the user answers Yes.
                If System.Windows.MessageBox.Show("真的要退出吗？", "雷电预警", MessageBoxButton.YesNo, MessageBoxImage.Question) = System.Windows.MessageBoxResult.Yes Then
                    Me.Close()
                Else
                    Return
                End If
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
End Class
