' Builds a map layer from a server query and tallies lightning records into counters for this
' window. drawretan replaces a shared table and layer with ones opened through ODBC and adds the
' layer to the map control. Get_SQL_RESULT adds one flash current to string fields holding
' positive, negative and total counts and the extreme currents, so those fields must hold numeric
' text before the first call. Get24H, Get_Day, Get_Month and Get_Year each add one record to a
' caller-owned string array, writing only at odd indices and matching keys such as the
' two-character text getformat produces. Failures are shown in message boxes and never rethrown.
Imports C1.WPF.C1Chart
Imports System.Data.SqlClient
Imports System.Windows.Input
Imports MapInfo
Imports MapInfo.Data
Imports MapInfo.Engine
Imports MapInfo.Geometry
Imports MapInfo.Mapping
Partial Public Class Window_CYVEVAN_Main
    Inherits System.Windows.Window

    ''' <summary>
    ''' Counts and extremes are kept as numeric text and reparsed on every update; each must be set
    ''' to a parseable value such as "0" before Get_SQL_RESULT runs, or parsing Nothing fails and
    ''' the error dialog appears instead.
    ''' </summary>
    Private SQL_Negative_flash_times As String       '定义查询出来的负闪电次数
    ''' <summary>
    ''' Tracks the most negative current seen, because Get_SQL_RESULT replaces it only with a
    ''' smaller value.
    ''' </summary>
    Private SQL_The_Max_Negative_flash As String     '定义查询出来的最大负闪电电流
    Private SQL_Are_flash_times As String            '定义查询出来的正闪电次数
    ''' <summary>
    ''' Tracks the largest non-negative current seen.
    ''' </summary>
    Private SQL_The_Max_Are_flash As String          '定义查询出来的最大正闪电电流
    Private SQL_Total_flash_times As String          '定义查询出来的总闪电次数

    ''' <summary>
    ''' Shared, so one table and layer are tracked across all instances of this window; drawretan
    ''' reads them to close the previous table before overwriting both.
    ''' </summary>
    Public Shared tbltemp_lightning_warning As MapInfo.Data.Table
    Public Shared lyr_lightning_warning As FeatureLayer

    ''' <summary>
    ''' Opens a new server table and shows it as a feature layer, closing the table behind the
    ''' previously tracked layer first.
    ''' </summary>
    Public Sub drawretan(ByVal File_Name As String)
        Try
            ' Both checks are needed: the layer is Nothing before the first successful call, and
            ' its Table may also be Nothing.
            If lyr_lightning_warning IsNot Nothing Then
                If lyr_lightning_warning.Table IsNot Nothing Then
                    lyr_lightning_warning.Table.Close()
                End If
            End If
            Dim tblResult As MapInfo.Data.Table
            Dim ssx As New MapInfo.Data.SpatialSchemaXY
            '设置空间对象表的x、y坐标
            ssx.XColumn = "x"
            ssx.YColumn = "y"
            ssx.NullPoint = "0.0, 0.0"
            '设置缺省的空间对象颜色
            ssx.DefaultStyle = New MapInfo.Styles.AreaStyle
            ssx.StyleColumn = "MI_Style"
            ssx.StyleType = MapInfo.Data.StyleType.NamedStyle
            '设置坐标系
            ssx.CoordSys = Session.Current.CoordSysFactory.CreateLongLat(104)
            '连接SQLserver数据库服务器，获得连接字符串connectString

            Dim sourcetableinfo As New MapInfo.Data.TableInfoServer("sourcetable")
            ' The connection string comes from application settings, and the query text is sent
            ' unchanged through the ODBC toolkit, so every row and column of the named table
            ' becomes a feature of the layer.
            sourcetableinfo.ConnectString = My.Settings.FLGLDB_210501OdbcConnectionString
            sourcetableinfo.Query = ("select * from 面省界")
            '连接到空间表
            sourcetableinfo.Toolkit = MapInfo.Data.ServerToolkit.Odbc
            ' OpenTable registers the result in the session catalog. The shared fields are set
            ' only after it succeeds, so on failure they still point at the old layer whose table
            ' was just closed.
            tblResult = MapInfo.Engine.Session.Current.Catalog.OpenTable(sourcetableinfo)
            tbltemp_lightning_warning = tblResult
            lyr_lightning_warning = New MapInfo.Mapping.FeatureLayer(tbltemp_lightning_warning)
            UserControl_ShowMaps.AxMap1.Map.Layers.Add(lyr_lightning_warning)
        Catch ex As Exception
            ' Connection, query or map errors only show their message; execution returns to the
            ' caller normally.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Left-pads one-character text with "0", so "7" becomes "07", matching the two-character keys
    ''' Get24H, Get_Day and Get_Month compare against; "12" and the empty string come back
    ''' unchanged, and a Nothing argument throws.
    ''' </summary>
    Public Function getformat(ByVal i As String) As String
        If i.ToString.Length = 1 Then
            Return "0" & i.ToString()
        Else
            Return i.ToString
        End If
    End Function

    ''' <summary>
    ''' Sorts one flash by the sign of its current: zero and positive values count as positive,
    ''' negative values count as negative, and the total grows by one in both cases.
    ''' </summary>
    Public Sub Get_SQL_RESULT(ByVal strength As String)
        Try
            If Double.Parse(strength) >= 0 Then                  '绝对值计数法
                ' Example: with "12.5" stored, a strength of "20" replaces it, and "8" leaves it
                ' unchanged.
                If Double.Parse(strength) > Double.Parse(SQL_The_Max_Are_flash) Then
                    SQL_The_Max_Are_flash = strength
                End If
                ' Counters are parsed as Long and written back as text. A non-numeric counter
                ' sends control to the Catch, so that flash is not counted even if its maximum was
                ' already updated.
                SQL_Are_flash_times = (Long.Parse(SQL_Are_flash_times) + 1).ToString
                SQL_Total_flash_times = (Long.Parse(SQL_Total_flash_times) + 1).ToString
            Else
                ' Example: with "-30" stored, "-45" replaces it because it is smaller, so this
                ' field keeps the negative current of largest magnitude.
                If Double.Parse(strength) < Double.Parse(SQL_The_Max_Negative_flash) Then
                    SQL_The_Max_Negative_flash = strength
                End If
                SQL_Negative_flash_times = (Long.Parse(SQL_Negative_flash_times) + 1).ToString
                SQL_Total_flash_times = (Long.Parse(SQL_Total_flash_times) + 1).ToString
            End If
        Catch ex As Exception
            ' Resets the cursor to the arrow and shows a critical dialog titled with
            ' SYS_IsRegister.SoftWare_Name; the exception is not rethrown.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub
    ''' <summary>
    ''' Hour h goes to index 2h+1, so "05" increments data(11) and "23" increments data(47). The
    ''' array therefore needs at least 48 elements. Keys must be exactly two digits: "5" or "24"
    ''' match no case and change nothing.
    ''' </summary>
    Public Sub Get24H(ByVal hours As String, ByRef data() As String)
        Try
            Select Case hours
                Case "00"
                    ' Each counter slot must already hold integer text. A non-numeric slot or a
                    ' too-short array falls into the Catch and leaves the count unchanged.
                    data(1) = (Integer.Parse(data(1)) + 1).ToString
                Case "01"
                    data(3) = (Integer.Parse(data(3)) + 1).ToString
                Case "02"
                    data(5) = (Integer.Parse(data(5)) + 1).ToString
                Case "03"
                    data(7) = (Integer.Parse(data(7)) + 1).ToString
                Case "04"
                    data(9) = (Integer.Parse(data(9)) + 1).ToString
                Case "05"
                    data(11) = (Integer.Parse(data(11)) + 1).ToString
                Case "06"
                    data(13) = (Integer.Parse(data(13)) + 1).ToString
                Case "07"
                    data(15) = (Integer.Parse(data(15)) + 1).ToString
                Case "08"
                    data(17) = (Integer.Parse(data(17)) + 1).ToString
                Case "09"
                    data(19) = (Integer.Parse(data(19)) + 1).ToString
                Case "10"
                    data(21) = (Integer.Parse(data(21)) + 1).ToString
                Case "11"
                    data(23) = (Integer.Parse(data(23)) + 1).ToString
                Case "12"
                    data(25) = (Integer.Parse(data(25)) + 1).ToString
                Case "13"
                    data(27) = (Integer.Parse(data(27)) + 1).ToString
                Case "14"
                    data(29) = (Integer.Parse(data(29)) + 1).ToString
                Case "15"
                    data(31) = (Integer.Parse(data(31)) + 1).ToString
                Case "16"
                    data(33) = (Integer.Parse(data(33)) + 1).ToString
                Case "17"
                    data(35) = (Integer.Parse(data(35)) + 1).ToString
                Case "18"
                    data(37) = (Integer.Parse(data(37)) + 1).ToString
                Case "19"
                    data(39) = (Integer.Parse(data(39)) + 1).ToString
                Case "20"
                    data(41) = (Integer.Parse(data(41)) + 1).ToString
                Case "21"
                    data(43) = (Integer.Parse(data(43)) + 1).ToString
                Case "22"
                    data(45) = (Integer.Parse(data(45)) + 1).ToString
                Case "23"
                    data(47) = (Integer.Parse(data(47)) + 1).ToString
            End Select
        Catch ex As Exception
            ' After the dialog, execution continues in the caller and the failed record stays
            ' uncounted.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Day d goes to index 2d−1, so "15" increments data(29) and "31" increments data(61), which
    ''' requires at least 62 elements. "00" and unpadded days are ignored.
    ''' </summary>
    Public Sub Get_Day(ByVal days As String, ByRef data() As String)
        Try
            Select Case days
                Case "01"
                    data(1) = (Integer.Parse(data(1)) + 1).ToString
                Case "02"
                    data(3) = (Integer.Parse(data(3)) + 1).ToString
                Case "03"
                    data(5) = (Integer.Parse(data(5)) + 1).ToString
                Case "04"
                    data(7) = (Integer.Parse(data(7)) + 1).ToString
                Case "05"
                    data(9) = (Integer.Parse(data(9)) + 1).ToString
                Case "06"
                    data(11) = (Integer.Parse(data(11)) + 1).ToString
                Case "07"
                    data(13) = (Integer.Parse(data(13)) + 1).ToString
                Case "08"
                    data(15) = (Integer.Parse(data(15)) + 1).ToString
                Case "09"
                    data(17) = (Integer.Parse(data(17)) + 1).ToString
                Case "10"
                    data(19) = (Integer.Parse(data(19)) + 1).ToString
                Case "11"
                    data(21) = (Integer.Parse(data(21)) + 1).ToString
                Case "12"
                    data(23) = (Integer.Parse(data(23)) + 1).ToString
                Case "13"
                    data(25) = (Integer.Parse(data(25)) + 1).ToString
                Case "14"
                    data(27) = (Integer.Parse(data(27)) + 1).ToString
                Case "15"
                    data(29) = (Integer.Parse(data(29)) + 1).ToString
                Case "16"
                    data(31) = (Integer.Parse(data(31)) + 1).ToString
                Case "17"
                    data(33) = (Integer.Parse(data(33)) + 1).ToString
                Case "18"
                    data(35) = (Integer.Parse(data(35)) + 1).ToString
                Case "19"
                    data(37) = (Integer.Parse(data(37)) + 1).ToString
                Case "20"
                    data(39) = (Integer.Parse(data(39)) + 1).ToString
                Case "21"
                    data(41) = (Integer.Parse(data(41)) + 1).ToString
                Case "22"
                    data(43) = (Integer.Parse(data(43)) + 1).ToString
                Case "23"
                    data(45) = (Integer.Parse(data(45)) + 1).ToString
                Case "24"
                    data(47) = (Integer.Parse(data(47)) + 1).ToString
                Case "25"
                    data(49) = (Integer.Parse(data(49)) + 1).ToString
                Case "26"
                    data(51) = (Integer.Parse(data(51)) + 1).ToString
                Case "27"
                    data(53) = (Integer.Parse(data(53)) + 1).ToString
                Case "28"
                    data(55) = (Integer.Parse(data(55)) + 1).ToString
                Case "29"
                    data(57) = (Integer.Parse(data(57)) + 1).ToString
                Case "30"
                    data(59) = (Integer.Parse(data(59)) + 1).ToString
                Case "31"
                    data(61) = (Integer.Parse(data(61)) + 1).ToString
            End Select
        Catch ex As Exception
            ' Same handling as in Get24H: the cursor is reset, the dialog is shown and the record
            ' is skipped.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Month m goes to index 2m−1, so "12" increments data(23) and the array needs at least 24
    ''' elements. Unpadded months such as "3" match no case.
    ''' </summary>
    Public Sub Get_Month(ByVal mon As String, ByRef data() As String)
        Try
            Select Case mon
                Case "01"
                    data(1) = (Integer.Parse(data(1)) + 1).ToString
                Case "02"
                    data(3) = (Integer.Parse(data(3)) + 1).ToString
                Case "03"
                    data(5) = (Integer.Parse(data(5)) + 1).ToString
                Case "04"
                    data(7) = (Integer.Parse(data(7)) + 1).ToString
                Case "05"
                    data(9) = (Integer.Parse(data(9)) + 1).ToString
                Case "06"
                    data(11) = (Integer.Parse(data(11)) + 1).ToString
                Case "07"
                    data(13) = (Integer.Parse(data(13)) + 1).ToString
                Case "08"
                    data(15) = (Integer.Parse(data(15)) + 1).ToString
                Case "09"
                    data(17) = (Integer.Parse(data(17)) + 1).ToString
                Case "10"
                    data(19) = (Integer.Parse(data(19)) + 1).ToString
                Case "11"
                    data(21) = (Integer.Parse(data(21)) + 1).ToString
                Case "12"
                    data(23) = (Integer.Parse(data(23)) + 1).ToString
            End Select
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub
    ''' <summary>
    ''' Counts a year within a five-year window starting at start_year: year start_year+k for k from
    ''' 0 to 4 goes to data(2k+1). For example, start_year "10" and year "13" increment data(7).
    ''' Years outside the window are ignored.
    ''' </summary>
    Public Sub Get_Year(ByVal year As String, ByRef data() As String, ByVal start_year As String)
        Try
            Select Case year
                Case start_year
                    data(1) = (Integer.Parse(data(1)) + 1).ToString
                ' Case expressions are evaluated in order only until one matches. A non-numeric
                ' start_year therefore throws here only when year differs from its text. Matching
                ' is textual, so "010" never matches a computed "11" style key.
                Case (Integer.Parse(start_year) + 1).ToString
                    data(3) = (Integer.Parse(data(3)) + 1).ToString
                Case (Integer.Parse(start_year) + 2).ToString
                    data(5) = (Integer.Parse(data(5)) + 1).ToString
                Case (Integer.Parse(start_year) + 3).ToString
                    data(7) = (Integer.Parse(data(7)) + 1).ToString
                Case (Integer.Parse(start_year) + 4).ToString
                    data(9) = (Integer.Parse(data(9)) + 1).ToString
            End Select
        Catch ex As Exception
            ' The error is reported and swallowed like in the other counters, leaving the array as
            ' it was before the failing increment.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

End Class
