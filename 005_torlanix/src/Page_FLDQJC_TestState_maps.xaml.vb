' Shows a MapInfo map inside a WPF window and plots one bitmap marker for each suitable row of a
' data grid on a companion window, labelled with branch and site names. Load_Maps rebuilds
' everything on each call: it releases the previous map control and tables, creates an in-memory
' "ani" table with geometry, style and name columns, wraps it in a feature layer and a label
' layer, loads the chosen geoset, and then inserts points through showbmp. The marker icon depends
' on the companion window's state text, the row's detection cycle and its report state.
' Call_Window must be assigned before the window loads, because loading reads its grid and cursor.
' The toolbar handlers then change the zoom, the left-button tool or the geoset.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Threading
Imports MapInfo.Windows.Controls
Imports MapInfo.Mapping
Imports MapInfo.Geometry
Imports MapInfo.Styles
Imports System.IO
Imports System.Drawing.Color
Imports MapInfo.Data

Public Class Page_FLDQJC_TestState_maps

    Declare Function SetParent Lib "user32.dll" Alias _
"SetParent" (ByVal hWndChild As Integer, ByVal _
hWndNewParent As Integer) As Long

    Private [lock] As Object = 0
    ''' <summary>
    ''' Shared by every instance. Load_Maps sets it and Closing clears it, so it reflects whichever
    ''' of those events happened last in any instance.
    ''' </summary>
    Public Shared IS_ME As Boolean = False
    Dim onetime As Integer = 0
    Public sx As Double
    Public sy As Double
    ''' <summary>
    ''' Only the shared flag is reset here. The map control and catalog tables are released in the
    ''' Unloaded handler.
    ''' </summary>
    Private Sub Page_FLDQJC_TestState_maps_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        IS_ME = False
    End Sub
    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            ' Call_Window is used before any map work. If it is Nothing, this line throws, the
            ' catch shows the message, and no map is loaded.
            Call_Window.Cursor = Cursors.Wait
            Me.Hide()
            ' Startup loads the same geoset as the MenuItem_Type_yb entry. The path is relative to
            ' the working directory.
            Load_Maps("Maps\\map\\业务平台电子地图(一般精简).gst")
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub MainWindow_Unloaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        Try
            ' Disposing the hosted control and closing every catalog table also releases the "ani"
            ' table that Load_Maps created.
            UserControl_ShowMaps.AxMap1.Dispose()
            UserControl_ShowMaps = Nothing
            cat.CloseAll()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private ALLL As Integer = 0
    ''' <summary>
    ''' Rebuilds the map for the geoset at strMap and replots every grid row. The window stays
    ''' hidden and the progress box stays up until plotting ends. Order matters: the table must
    ''' exist before the layers that read it, the bitmap repository must be reloaded before showbmp
    ''' names icon files, and the search path must be set before the geoset loads.
    ''' </summary>
    Private Sub Load_Maps(ByVal strMap As String)
        Dim mapProgress As New Class_Progress("加载进度", "正在加载地图，请稍后...", 40)
        Dim R As DataRowView = Nothing
        Try
            Me.Hide()
            mapProgress.Start()
            ' The first call has nothing to release. Later calls, from the map-type menu items,
            ' dispose the old control and table info and close every catalog table first, so a
            ' fresh "ani" table can be created.
            If UserControl_ShowMaps Is Nothing Then

            Else
                UserControl_ShowMaps.AxMap1.Dispose()
                tblinfotemp.Dispose()
                cat.CloseAll()
                tbltemp.Close()
            End If
            UserControl_ShowMaps = New Class_ShowMaps
            cat = MapInfo.Engine.Session.Current.Catalog

            tblinfotemp = New TableInfoMemTable("ani")



            IS_ME = True

            ' Gives the new map control a reference back to this window.
            UserControl_ShowMaps.DisplayWindow_TestState_maps = Me

            ' The geometry column uses the new control's display coordinate system. showbmp builds
            ' its points in the same system, so inserted points need no conversion.
            tblinfotemp.Columns.Add(ColumnFactory.CreateFeatureGeometryColumn(UserControl_ShowMaps.AxMap1.Map.GetDisplayCoordSys()))
            tblinfotemp.Columns.Add(ColumnFactory.CreateStyleColumn())
            ' The label text column holds up to 40 characters. showbmp stores the marker title in
            ' it.
            tblinfotemp.Columns.Add(ColumnFactory.CreateStringColumn("name", 40))

            cat = MapInfo.Engine.Session.Current.Catalog
            tbltemp = cat.GetTable("ani")
            tbltemp = cat.CreateTable(tblinfotemp)

            ' lyr is public and shows the rows that showbmp inserts into tbltemp. Centroids are
            ' turned on for those features.
            lyr = (New FeatureLayer(tbltemp))
            UserControl_ShowMaps.AxMap1.Map.Layers.Add(lyr)
            lyr.ShowCentroids = True
            Me.Cursor = Cursors.Wait
            WindowsFormsHost1.Child = UserControl_ShowMaps.AxMap1 ' 载入控件到winformhosts1
            ' Bitmap point styles name their icon only by file name, for example "Y_B_WJC.BMP".
            ' The files are looked up in this reloaded "ico" folder.
            MapInfo.Engine.Session.Current.StyleRepository.BitmapPointStyleRepository.Reload(AppDomain.CurrentDomain.BaseDirectory + "\Maps\map\ico")

            Dim LabelLayer1 As New MapInfo.Mapping.LabelLayer

            UserControl_ShowMaps.AxMap1.Map.Layers.Add(LabelLayer1)
            ' The label source finds the table by its catalog name "ani" and captions each feature
            ' with its Name value. The text is 8-point, normal weight and blue.
            Dim lblSource As New LabelSource(MapInfo.Engine.Session.Current.Catalog.GetTable("ani"))
            lblSource.DefaultLabelProperties.Caption = "Name"
            lblSource.DefaultLabelProperties.Style.Font.Size = 8
            lblSource.DefaultLabelProperties.Style.Font.FontWeight = MapInfo.Styles.FontWeight.Normal


            lblSource.DefaultLabelProperties.Style.Font.ForeColor = System.Drawing.Color.Blue


            LabelLayer1.Sources.Append(lblSource)
            ' Tables referenced by the geoset are resolved against this folder, so it must be set
            ' before Map.Load below.
            MapInfo.Engine.Session.Current.TableSearchPath.Path = AppDomain.CurrentDomain.BaseDirectory + "\Maps\map"
            UserControl_ShowMaps.AxMap1.Width = 500
            UserControl_ShowMaps.AxMap1.Height = 500
            UserControl_ShowMaps.AxMap1.Map.Load(New MapInfo.Mapping.MapGeosetLoader(strMap))

            UserControl_ShowMaps.AxMap1.Show()
            UserControl_ShowMaps.AxMap1.Focus()

            R = Nothing
            ' Only rows whose sitegps_e and sitegps_n are both numeric get a point. Other rows
            ' are skipped and plotting goes on with the next row.
            For i As Integer = 0 To Call_Window.FLDQJC_BasicInformationDataGrid.Items.Count - 1

                ' The icon is chosen in three steps. If the state text is "收费", the Y_ icons are
                ' picked by ReportStateName. If it is "行业类别", no marker is drawn. Any other text
                ' goes by DetectionCycle: "半年" gives the Site_B_ icons and every other value gives
                ' the Site_Y_ icons. A ReportStateName other than white, red, yellow or green
                ' draws nothing. Example: state text "x", cycle "半年", state "red" gives
                ' Site_B_YJ_0.BMP.
                R = DirectCast(Call_Window.FLDQJC_BasicInformationDataGrid.Items(i), DataRowView)
                R.BeginEdit()
                If IsNumeric(R("sitegps_e")) AndAlso IsNumeric(R("sitegps_n")) Then
                    Select Case Call_Window.TextBox_StateDate.Text
                        Case "收费"
                            Select Case R("ReportStateName")
                                Case "white"
                                    ' A null sitename gives the label brname alone. Otherwise the
                                    ' label is brname, a full-width colon, then sitename: brname
                                    ' "A" and sitename "B" give "A：B".
                                    If IsDBNull(R("sitename")) Then
                                        ' The grid values are objects and convert implicitly to
                                        ' Double. The east value becomes x and the north value
                                        ' becomes y.
                                        Call showbmp(R("sitegps_e"), R("sitegps_n"), "Y_B_WJC.BMP", R("brname").ToString())
                                    Else
                                        Call showbmp(R("sitegps_e"), R("sitegps_n"), "Y_B_WJC.BMP", R("brname").ToString() & "：" & R("sitename").ToString())

                                    End If

                                Case "red"
                                    If IsDBNull(R("sitename")) Then
                                        Call showbmp(R("sitegps_e"), R("sitegps_n"), "Y_SF_WSF.BMP", R("brname").ToString())
                                    Else
                                        Call showbmp(R("sitegps_e"), R("sitegps_n"), "Y_SF_WSF.BMP", R("brname").ToString() & "：" & R("sitename").ToString())
                                    End If
                                Case "yellow"
                                    If IsDBNull(R("sitename")) Then
                                        Call showbmp(R("sitegps_e"), R("sitegps_n"), "Y_B_JJDQ.BMP", R("brname").ToString())
                                    Else
                                        Call showbmp(R("sitegps_e"), R("sitegps_n"), "Y_B_JJDQ.BMP", R("brname").ToString() & "：" & R("sitename").ToString())
                                    End If
                                Case "green"
                                    If IsDBNull(R("sitename")) Then
                                        Call showbmp(R("sitegps_e"), R("sitegps_n"), "Y_SF_YSF.BMP", R("brname").ToString())
                                    Else
                                        Call showbmp(R("sitegps_e"), R("sitegps_n"), "Y_SF_YSF.BMP", R("brname").ToString() & "：" & R("sitename").ToString())
                                    End If
                            End Select
                        Case "行业类别"
                        Case Else
                            Select Case R("DetectionCycle")
                                Case "半年"
                                    Select Case R("ReportStateName")
                                        Case "white"
                                            If IsDBNull(R("sitename")) Then
                                                Call showbmp(R("sitegps_e"), R("sitegps_n"), "Site_B_WJC.BMP", R("brname").ToString())
                                            Else
                                                Call showbmp(R("sitegps_e"), R("sitegps_n"), "Site_B_WJC.BMP", R("brname").ToString() & "：" & R("sitename").ToString())

                                            End If

                                        Case "red"
                                            If IsDBNull(R("sitename")) Then
                                                Call showbmp(R("sitegps_e"), R("sitegps_n"), "Site_B_YJ_0.BMP", R("brname").ToString())
                                            Else
                                                Call showbmp(R("sitegps_e"), R("sitegps_n"), "Site_B_YJ_0.BMP", R("brname").ToString() & "：" & R("sitename").ToString())
                                            End If
                                        Case "yellow"
                                            If IsDBNull(R("sitename")) Then
                                                Call showbmp(R("sitegps_e"), R("sitegps_n"), "Site_B_YJ_01.BMP", R("brname").ToString())
                                            Else
                                                Call showbmp(R("sitegps_e"), R("sitegps_n"), "Site_B_YJ_01.BMP", R("brname").ToString() & "：" & R("sitename").ToString())
                                            End If
                                        Case "green"
                                            If IsDBNull(R("sitename")) Then
                                                Call showbmp(R("sitegps_e"), R("sitegps_n"), "Site_B_YJ_1.BMP", R("brname").ToString())
                                            Else
                                                Call showbmp(R("sitegps_e"), R("sitegps_n"), "Site_B_YJ_1.BMP", R("brname").ToString() & "：" & R("sitename").ToString())
                                            End If
                                    End Select
                                Case Else
                                    Select Case R("ReportStateName")
                                        Case "white"
                                            If IsDBNull(R("sitename")) Then
                                                Call showbmp(R("sitegps_e"), R("sitegps_n"), "Site_Y_WJC.BMP", R("brname").ToString())
                                            Else
                                                Call showbmp(R("sitegps_e"), R("sitegps_n"), "Site_Y_WJC.BMP", R("brname").ToString() & "：" & R("sitename").ToString())
                                            End If

                                        Case "red"
                                            If IsDBNull(R("sitename")) Then
                                                Call showbmp(R("sitegps_e"), R("sitegps_n"), "Site_Y_YJ_0.BMP", R("brname").ToString())
                                            Else
                                                Call showbmp(R("sitegps_e"), R("sitegps_n"), "Site_Y_YJ_0.BMP", R("brname").ToString() & "：" & R("sitename").ToString())
                                            End If
                                        Case "yellow"
                                            If IsDBNull(R("sitename")) Then
                                                Call showbmp(R("sitegps_e"), R("sitegps_n"), "Site_Y_YJ_01.BMP", R("brname").ToString())
                                            Else
                                                Call showbmp(R("sitegps_e"), R("sitegps_n"), "Site_Y_YJ_01.BMP", R("brname").ToString() & "：" & R("sitename").ToString())
                                            End If
                                        Case "green"
                                            If IsDBNull(R("sitename")) Then
                                                Call showbmp(R("sitegps_e"), R("sitegps_n"), "Site_Y_YJ_1.BMP", R("brname").ToString())
                                            Else
                                                Call showbmp(R("sitegps_e"), R("sitegps_n"), "Site_Y_YJ_1.BMP", R("brname").ToString() & "：" & R("sitename").ToString())
                                            End If

                                    End Select
                            End Select
                    End Select
                    ' Overwritten on every row with numeric coordinates, including "行业类别" rows
                    ' that get no marker. After the loop it holds the text of the last such row.
                    showstr = "单位名称：" & R("unitname").ToString() & vbCr & "下属机构：" & R("brname").ToString()
                End If
                R.EndEdit()
            Next
            ' The window appears only after every row has been plotted.
            Me.Show()
            mapProgress.Sstop()
            mapProgress = Nothing

            Me.Cursor = Cursors.Arrow
            Call_Window.Cursor = Cursors.Arrow
        Catch ex As Exception
            ' The window was hidden at the start and is shown again on this path. The progress
            ' box and the cursors are restored here as well.
            Me.Show()
            mapProgress.Sstop()
            mapProgress = Nothing
            Me.Cursor = Cursors.Arrow
            Call_Window.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Dim VII As Integer = 0
    Dim VOO As Integer = 0
    Private WithEvents timer As New DispatcherTimer()
    Private WithEvents timers As New DispatcherTimer()
    Dim slight As Integer = 0
    Dim SSE As String = "0", SSN As String = "0"
    Dim today_all As Integer
    Dim LTime As String = "", LE As String = "", LN As String = "", LS As String = "", LW As String = "", LD As String = "", LP As String = ""
    Dim msg As String = "", allinfo As String = ""
    Dim proname As String = ""
    ''' <summary>
    ''' Must be set by whoever creates this window. Load_Maps reads its grid and state text box, and
    ''' the handlers reset its cursor.
    ''' </summary>
    Public Call_Window As Page_FLDQJC_TestState = Nothing
    Public showstr As String = Nothing
    ''' <summary>
    ''' Replaced on every Load_Maps call, and the old instance's map control is disposed first.
    ''' </summary>
    Dim UserControl_ShowMaps As Class_ShowMaps = Nothing

    Dim cat As MapInfo.Data.Catalog = Nothing
    Dim tblinfotemp As TableInfoMemTable = Nothing
    Dim tbltemp As Table = Nothing
    Public lyr As FeatureLayer
    ''' <summary>
    ''' Adds one point feature at (x, y) to tbltemp, drawn with the bitmap file S and labelled with
    ''' title. Errors are caught here, so a failing row shows a message and Load_Maps goes on to the
    ''' next row.
    ''' </summary>
    Sub showbmp(ByVal x As Double, ByVal y As Double, ByVal S As String, ByVal title As String)
        Try
            Dim BMPPointStyle As New MapInfo.Styles.BitmapPointStyle(S)
            ' Every marker is drawn at point size 24, whatever size the bitmap file has.
            BMPPointStyle.PointSize = 24
            Dim UsersCoordSys As CoordSys
            UsersCoordSys = UserControl_ShowMaps.AxMap1.Map.GetDisplayCoordSys()
            Dim center As New DPoint(x, y)
            ' x and y are taken as coordinates in the map's display coordinate system, with no
            ' projection applied.
            Dim Point_Graphic As FeatureGeometry = New MapInfo.Geometry.Point(UsersCoordSys, center)
            Dim PointS As CompositeStyle
            Dim ftr As Feature
            PointS = New CompositeStyle(New SimpleVectorPointStyle(37, Red, 10))
            ftr = New Feature(tbltemp.TableInfo.Columns)
            ftr.Geometry = Point_Graphic
            ' The bitmap style is the one stored on the feature.
            ftr.Style = BMPPointStyle

            ' This value becomes the label text, because the label source captions features with
            ' Name.
            ftr("Name") = title
            tbltemp.InsertFeature(ftr)

        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Return
        End Try
    End Sub

    Private Sub Button_ZoomOK_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_ZoomOK.Click
        Try
            Me.Cursor = Cursors.Wait
            ' A value must be a number strictly between 4 and 400, so "4" and "400" are both
            ' rejected. "5" zooms the map to a width of 5 miles. The comparisons convert the text
            ' to a number, and And evaluates both sides.
            If Not IsNumeric(TextBox3.Text) Then
                MsgBox("请输入有效数值！", MsgBoxStyle.Information, "提示")

            ElseIf TextBox3.Text > 4 And TextBox3.Text < 400 Then
                ' A decimal entry such as "50.5", which passed the checks above, is accepted as is.
                Dim z As New MapInfo.Geometry.Distance(Double.Parse(TextBox3.Text), DistanceUnit.Mile)
                ' Setting Zoom takes a Distance, so the unit is fixed to miles by the line above.
                UserControl_ShowMaps.AxMap1.Map.Zoom = z

            Else
                MsgBox("请输入有效数值4-400！", MsgBoxStyle.Information, "提示")

            End If
            Me.Cursor = Cursors.Arrow

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)

        End Try
    End Sub

    Private Sub Expander_Tool_SizeChanged(ByVal sender As System.Object, ByVal e As System.Windows.SizeChangedEventArgs) Handles Expander_Tool.SizeChanged
        ' Keeps the map border below the title and the tool expander as the expander opens or
        ' closes. Example: a title of 30 and an expander of 40 give a top margin of 30 + 40 + 8 =
        ' 78.
        Border_MapsBorder.Margin = New Thickness(2, Border_Title.ActualHeight + Expander_Tool.ActualHeight + 8, 2, 2)
    End Sub

    Private Sub radioButton1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles radioButton1.Click
        If radioButton1.IsChecked Then
            ' The left mouse button now selects features. The tool name is a string registered by
            ' the map control.
            UserControl_ShowMaps.AxMap1.Tools.LeftButtonTool = "Select"
        End If
    End Sub

    Private Sub radioButton2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles radioButton2.Click
        If radioButton2.IsChecked Then
            ' The left mouse button now drags the map.
            UserControl_ShowMaps.AxMap1.Tools.LeftButtonTool = "Pan"
        End If
    End Sub

    Private Sub MenuItem_Type_jj1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MenuItem_Type_jj1.Click
        ' Each map-type item goes through Load_Maps. The whole map is torn down and every marker
        ' is replotted from the grid's current rows with the current state text.
        Load_Maps("Maps\\map\\业务平台电子地图(只含界).gst")
    End Sub

    Private Sub MenuItem_Type_jj_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MenuItem_Type_jj.Click
        Load_Maps("Maps\\map\\业务平台电子地图(简化).gst")
    End Sub

    Private Sub MenuItem_Type_xx_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MenuItem_Type_xx.Click

        Load_Maps("Maps\\map\\业务平台电子地图(详细).gst")
    End Sub

    Private Sub MenuItem_Type_yb_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MenuItem_Type_yb.Click

        Load_Maps("Maps\\map\\业务平台电子地图(一般精简).gst")
    End Sub

    Private Sub MenuItem_Type_yb1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MenuItem_Type_yb1.Click
        Load_Maps("Maps\\map\\业务平台电子地图(含河流、road).gst")
    End Sub

    Private Sub radioButton2_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles radioButton2.Checked

    End Sub
End Class
