Imports System.Threading
Imports MapInfo.Data

''' <summary>
''' On an STA background thread, drops the current lightning warning layer from the main window's
''' map and replaces it with a layer built from a query over the ODBC connection in the settings.
''' </summary>
Public Class Class_SDYJ
    Dim Thread1 As Thread = Nothing
    Dim stops As Integer = 0
    ''' <summary>
    ''' DoSome uses the members of Window_CYVEVAN_Main, not this instance's layer and table fields.
    ''' </summary>
    Dim myflashheader As flashdata_header
    Dim datasize As Integer = 0
    Public lyr_lightning_warning As MapInfo.Mapping.FeatureLayer = Nothing
    Public tbltemp_lightning_warning As MapInfo.Data.Table
    Public tblinfotemp_lightning_warning As MapInfo.Data.TableInfoMemTable
    Public cat As MapInfo.Data.Catalog = MapInfo.Engine.Session.Current.Catalog
    Dim times As Integer
    Public Shared is_over As String = ""
    Public Sub New()
      
        Thread1 = New Thread(New ThreadStart(AddressOf DoSome))
        Thread1.SetApartmentState(ApartmentState.STA)
        Thread1.IsBackground = True ' 随主线程退出而退出
    End Sub

    ''' <summary>
    ''' Exceptions from Thread.Start, such as starting twice, are swallowed.
    ''' </summary>
    Public Sub Start()
        Try

            Thread1.Start()
        Catch ex As Exception

        End Try

    End Sub

    Public Sub Sstop()
        stops = 1
    End Sub



    Public Sub DoSome()
        Try
            ' Both levels are checked so that neither a missing layer nor a layer without a table
            ' throws; the old table is closed before a new one opens.
            If Not Window_CYVEVAN_Main.lyr_lightning_warning Is Nothing Then
                If Not Window_CYVEVAN_Main.lyr_lightning_warning.Table Is Nothing Then
                    Window_CYVEVAN_Main.lyr_lightning_warning.Table.Close()
                End If
            End If

            Dim connstring As String = My.Settings.FLGLDB_210501OdbcConnectionString
            Dim sourcetinfo As TableInfoServer
            ' Server table info: the ODBC connection string, the SQL query and the toolkit
            ' together tell the catalog how to open a live server table.
            sourcetinfo = New MapInfo.Data.TableInfoServer("sourcetable")
            sourcetinfo.ConnectString = connstring
            sourcetinfo.Query = "select * from 面省界"
            sourcetinfo.Toolkit = ServerToolkit.ODBC
            Dim sourceTable As MapInfo.Data.Table
            ' The opened table is stored on the main window first and then wrapped in a feature
            ' layer that is added to the map control.
            sourceTable = MapInfo.Engine.Session.Current.Catalog.OpenTable(sourcetinfo)
            Window_CYVEVAN_Main.tbltemp_lightning_warning = sourceTable
            Window_CYVEVAN_Main.lyr_lightning_warning = New MapInfo.Mapping.FeatureLayer(Window_CYVEVAN_Main.tbltemp_lightning_warning)
            Window_CYVEVAN_Main.UserControl_ShowMaps.AxMap1.Map.Layers.Add(Window_CYVEVAN_Main.lyr_lightning_warning)

        Catch ex As System.Exception
            ' Any failure, whether connecting, querying or adding the layer, only shows a message
            ' box; the old table may already be closed by then.
            MsgBox("错误：" & ex.Message.ToString, MsgBoxStyle.Exclamation, "提示")

        End Try

    End Sub

    ''' <summary>
    ''' Fixed-layout header for gridded lightning data: a data type, a start and end time with an
    ''' interval, the grid origin, centre, resolution and point counts, a source type and ten
    ''' reserved Singles.
    ''' </summary>
    Structure flashdata_header

        Dim nDataType As Short         '数据类型（FMETEO_TYPE）
        Dim tSourceDataStartTime As Integer  '源数据的起始时间（相对域时间）
        Dim tSourceDataEndTime As Integer    '源数据的截止时间（相对域时间）
        Dim nMinutes As Integer        '源数据间隔（分钟数
        Dim fGridDataLeftLongitude As Single '闪电定位数据格点化后数据左边经度
        Dim fGridDataTopLatitude As Single   '闪电定位数据格点化后数据上边纬度
        Dim fGridDataCenterLongitude As Single  '闪电定位数据格点化后数据中心经度
        Dim fGridDataCenterLatitude As Single   '闪电定位数据格点化后数据中心纬度
        Dim fGridDataDeltaX As Single    '闪电定位数据格点化后数据经度分辨率
        Dim fGridDataDeltaY As Single    '闪电定位数据格点化后数据纬度分辨率
        Dim nGridDataXNum As Integer     '闪电定位数据格点化后数据经度格点数  ...nDeltaX
        Dim nGridDataYNum As Integer     '闪电定位数据格点化后数据纬度格点数  ...nDeltaY
        Dim nType As Short               '数据种类(SOURCE_TYPE)
        Dim fTemp1 As Single           '保留1
        Dim fTemp2 As Single           '保留2
        Dim fTemp3 As Single           '保留3
        Dim fTemp4 As Single           '保留4
        Dim fTemp5 As Single           '保留5
        Dim fTemp6 As Single           '保留6
        Dim fTemp7 As Single           '保留7
        Dim fTemp8 As Single           '保留8
        Dim fTemp9 As Single           '保留9
        Dim fTemp10 As Single          '保留10
    End Structure

End Class
