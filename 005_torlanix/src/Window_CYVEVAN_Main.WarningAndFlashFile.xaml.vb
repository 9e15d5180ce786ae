' Adds to the main window a time-ranged area search, a binary grid-file reader and a few UI
' handlers. Search_area_prepare_send walks month by month from the start time box to the end time
' box and queries one table per month through the_svc. It keeps rows whose longitude and latitude
' fall inside a circle of the chosen radius around the given point, and passes each kept Strength
' value to Get_SQL_RESULT. Before that it sets a slot count from bar_time_type and hands it to
' IniXdata. ProcessDat splits a file into a fixed-size header structure and an integer grid, then
' walks the grid in 0.01-degree cells, and Button2 starts a Class_SDYJ worker that the Unloaded
' handler stops.
Imports System.Printing
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Animation
Imports System.Drawing.Text
Imports System.Drawing.Imaging
Imports torlanix.SVC


Partial Public Class Window_CYVEVAN_Main
    Inherits System.Windows.Window


    ''' <summary>
    ''' Holds the worker created by Button2 so that the Unloaded handler can call Sstop on it; it
    ''' stays Nothing until the button is clicked.
    ''' </summary>
    Private SDYJ_TODO As Class_SDYJ
    ''' <summary>
    ''' Snapshots of the raw start and end text, taken at the start of each search.
    ''' </summary>
    Private SQL_Start_Time As String
    Private SQL_End_Time As String

    ''' <summary>
    ''' The time boxes must use a layout where characters 0-3 are the year, 5-6 the month, 0-7 the
    ''' "yyyy-MM-" prefix and 11 onward the time of day. Any parse or Substring failure ends in the
    ''' Catch, which resets the cursor and shows the message.
    ''' </summary>
    Public Sub Search_area_prepare_send(ByVal val_E As Double, ByVal val_N As Double, ByVal unitname As String, ByVal tel As String) ''同时预留手机短信平台的信息

        Try


            Dim i As Integer
            Dim val_strength As Object
            Dim val_E_TEMP As Object
            Dim val_N_TEMP As Object
            Dim nrows As Integer

            ' Earlier results, shapes, Data24 and bitmaps are cleared first, so each call starts
            ' from empty output.
            Clear_SQL_Result()
            SQL_Start_Time = Start_Time.Text
            SQL_End_Time = End_Time.Text
            Clear_ALL_Shape()
            '初始化变量，开始计算监测时间反演
            Dim begin_time As String
            Dim finish_time As String
            '从开始时间向数组添加数据－－－－data24()
            '情况1：年开始等于年终止时间
            begin_time = Start_Time.Text.Replace("'", "''").Replace("]", "]]")
            finish_time = End_Time.Text.Replace("'", "''").Replace("]", "]]")

            Dim flg_A As Integer
            nrows = 0
            '自动将数据输入到数据数组
            ClearData(Data24)
            Clear_ALL_Bmp()

            ' Sets the slot count. For example, type 2 with a start in 2016-02 gives 29*2=58, and
            ' type 4 from 2014 to 2016 gives (2016-2014+1)*2=6. Any other value leaves flg_A at 0.
            Select Case bar_time_type
                Case 1
                    flg_A = 24 * 2
                Case 2
                    flg_A = DateTime.DaysInMonth(Start_Time.Text.Substring(0, 4), Start_Time.Text.Substring(5, 2)) * 2
                Case 3
                    flg_A = 24
                Case 4
                    flg_A = (Integer.Parse(End_Time.Text.Substring(0, 4)) - Integer.Parse(Start_Time.Text.Substring(0, 4)) + 1) * 2
            End Select


            IniXdata(Data24, bar_time_type, flg_A, Start_Time.Text.Substring(0, 4))

            ' Example: from "2015-11-20 08:00" to "2016-02-10 08:00" the code queries [2015-11]
            ' from the exact start, then [2015-12] from day 01. It then queries [2016-01] and
            ' [2016-02] from day 01, and only the last of these ends at finish_time itself.
            While (Integer.Parse(begin_time.Substring(0, 4)) <= Integer.Parse(finish_time.Substring(0, 4)))
                If Integer.Parse(begin_time.Substring(0, 4)) = Integer.Parse(finish_time.Substring(0, 4)) Then
                    ' Runs only when the current year is the finish year, and stops after the
                    ' finish month.
                    While (Integer.Parse(begin_time.Substring(5, 2)) <= Integer.Parse(finish_time.Substring(5, 2)))
                        ' Months before the finish month take an upper bound of day 31 of the
                        ' finish month, at the start's time of day. The finish month itself ends
                        ' at the exact finish_time.
                        If Integer.Parse(begin_time.Substring(5, 2)) < Integer.Parse(finish_time.Substring(5, 2)) Then
                            '月份不等时

                            '操作起始月份的第一天
                            If nrows = 0 Then
                                '第一天数据
                                '月份第一个月的第一天和第二个月的第一天比，第一个月的[第一小时－最后小时]，
                                '月份第一个月的所有天和第二个月的第一天比
                                DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" + begin_time.Substring(0, 7) + "]" +
                                                            "	WHERE  time>= '" + begin_time + "' AND time<='" +
                                                            finish_time.Substring(0, 8) + "31 " + begin_time.Substring(11) + "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
                                ' Uses txtAffectRows, as filled by EXE_SQL_MAP, as the row count,
                                ' so it has to match the rows in DaSet's first table.
                                For i = 0 To txtAffectRows - 1
                                    val_E_TEMP = DaSet.Tables(0).Rows(i)("longitude")
                                    val_N_TEMP = DaSet.Tables(0).Rows(i)("latitude")
                                    val_strength = DaSet.Tables(0).Rows(i)("Strength")

                                    ' The radius is the ComboBox_KM text with its last two
                                    ' characters dropped, so "50km" gives 50. It is reparsed for
                                    ' every row.
                                    If In_Circle(Double.Parse(val_E_TEMP), Double.Parse(val_N_TEMP), Double.Parse(ComboBox_KM.Text.Substring(0, ComboBox_KM.Text.Length - 2)), val_E, val_N) = True Then
                                        '在圆中！有效点
                                        Get_SQL_RESULT(val_strength)

                                    End If

                                Next
                                ' nrows marks that the first queried month is done; only that
                                ' month starts at the exact begin_time, and every later month
                                ' starts at day 01.
                                nrows = 1
                            Else
                                ' Later months in the same-year branch start from day 01 of the
                                ' month held in begin_time.
                                DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" + begin_time.Substring(0, 7) + "]" +
                                                            "	WHERE  time>= '" + begin_time.Substring(0, 8) + "01' AND time<='" +
                                                            finish_time.Substring(0, 8) + "31 " + begin_time.Substring(11) + "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
                                For i = 0 To txtAffectRows - 1
                                    val_E_TEMP = DaSet.Tables(0).Rows(i)("longitude")
                                    val_N_TEMP = DaSet.Tables(0).Rows(i)("latitude")
                                    val_strength = DaSet.Tables(0).Rows(i)("Strength")

                                    If In_Circle(Double.Parse(val_E_TEMP), Double.Parse(val_N_TEMP), Double.Parse(ComboBox_KM.Text.Substring(0, ComboBox_KM.Text.Length - 2)), val_E, val_N) = True Then
                                        '在圆中！有效点
                                        Get_SQL_RESULT(val_strength)

                                    End If
                                Next
                            End If

                        Else
                            ' The finish month has the same two cases. If it is also the first
                            ' month, the query runs from begin_time to finish_time, otherwise from
                            ' day 01 to finish_time.
                            If nrows = 0 Then
                                '第一天数据
                                '月份第一个月的第一天和第二个月的第一天比，第一个月的[第一小时－最后小时]，
                                '月份第一个月的所有天和第二个月的第一天比
                                DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" + begin_time.Substring(0, 7) + "]" +
                                                            "	WHERE  time>= '" + begin_time + "' AND time<='" +
                                                            finish_time + "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
                                For i = 0 To txtAffectRows - 1
                                    val_E_TEMP = DaSet.Tables(0).Rows(i)("longitude")
                                    val_N_TEMP = DaSet.Tables(0).Rows(i)("latitude")
                                    val_strength = DaSet.Tables(0).Rows(i)("Strength")

                                    If In_Circle(Double.Parse(val_E_TEMP), Double.Parse(val_N_TEMP), Double.Parse(ComboBox_KM.Text.Substring(0, ComboBox_KM.Text.Length - 2)), val_E, val_N) = True Then
                                        '在圆中！有效点
                                        Get_SQL_RESULT(val_strength)

                                    End If

                                Next
                            Else
                                DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" + begin_time.Substring(0, 7) + "]" +
                                                            "	WHERE  time>= '" + begin_time.Substring(0, 8) + "01' AND time<='" +
                                                            finish_time + "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
                                For i = 0 To txtAffectRows - 1
                                    val_E_TEMP = DaSet.Tables(0).Rows(i)("longitude")
                                    val_N_TEMP = DaSet.Tables(0).Rows(i)("latitude")
                                    val_strength = DaSet.Tables(0).Rows(i)("Strength")

                                    If In_Circle(Double.Parse(val_E_TEMP), Double.Parse(val_N_TEMP), Double.Parse(ComboBox_KM.Text.Substring(0, ComboBox_KM.Text.Length - 2)), val_E, val_N) = True Then
                                        '在圆中！有效点
                                        Get_SQL_RESULT(val_strength)

                                    End If
                                Next
                            End If

                        End If
                        ' Advances only the month field and keeps the day and time suffix from
                        ' Substring(7). getformat rebuilds the month text from the incremented
                        ' number.
                        begin_time = begin_time.Substring(0, 5) + Me.getformat((Integer.Parse(begin_time.Substring(5, 2)) + 1).ToString) + begin_time.Substring(7)
                    End While
                End If
                ' For a year before the finish year, every month up to 12 is queried. The upper
                ' bound is still built from the finish month's prefix with day 31.
                If Integer.Parse(begin_time.Substring(0, 4)) < Integer.Parse(finish_time.Substring(0, 4)) Then
                    ' The loop ends once the month field passes 12. The year step below then
                    ' restarts the month at 01.
                    While Integer.Parse(begin_time.Substring(5, 2)) <= 12
                        If nrows = 0 Then
                            '第一天数据
                            '月份第一个月的第一天和第二个月的第一天比，第一个月的[第一小时－最后小时]，
                            '月份第一个月的所有天和第二个月的第一天比
                            DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" + begin_time.Substring(0, 7) + "]" +
                                                        "	WHERE  time>= '" + begin_time + "' AND time<='" +
                                                        finish_time.Substring(0, 8) + "31 " + begin_time.Substring(11) + "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
                            For i = 0 To txtAffectRows - 1
                                val_E_TEMP = DaSet.Tables(0).Rows(i)("longitude")
                                val_N_TEMP = DaSet.Tables(0).Rows(i)("latitude")
                                val_strength = DaSet.Tables(0).Rows(i)("Strength")

                                If In_Circle(Double.Parse(val_E_TEMP), Double.Parse(val_N_TEMP), Double.Parse(ComboBox_KM.Text.Substring(0, ComboBox_KM.Text.Length - 2)), val_E, val_N) = True Then
                                    '在圆中！有效点
                                    Get_SQL_RESULT(val_strength)

                                End If

                            Next
                            nrows = 1
                        Else
                            DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" + begin_time.Substring(0, 7) + "]" +
                                                        "	WHERE  time>= '" + begin_time.Substring(0, 8) + "01' AND time<='" +
                                                        finish_time.Substring(0, 8) + "31 " + begin_time.Substring(11) + "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
                            For i = 0 To txtAffectRows - 1
                                val_E_TEMP = DaSet.Tables(0).Rows(i)("longitude")
                                val_N_TEMP = DaSet.Tables(0).Rows(i)("latitude")
                                val_strength = DaSet.Tables(0).Rows(i)("Strength")

                                If In_Circle(Double.Parse(val_E_TEMP), Double.Parse(val_N_TEMP), Double.Parse(ComboBox_KM.Text.Substring(0, ComboBox_KM.Text.Length - 2)), val_E, val_N) = True Then
                                    '在圆中！有效点
                                    Get_SQL_RESULT(val_strength)

                                End If
                            Next

                        End If
                        begin_time = begin_time.Substring(0, 5) + Me.getformat((Integer.Parse(begin_time.Substring(5, 2)) + 1).ToString) + begin_time.Substring(7)
                    End While
                End If
                ' Moves to January of the next year and keeps the day and time suffix. After the
                ' finish year has been processed this pushes the year past finish_time, which ends
                ' the outer loop.
                begin_time = (Integer.Parse(begin_time.Substring(0, 4)) + 1).ToString + "-01" + begin_time.Substring(7)
            End While
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Chooses the slot-count rule in the Select above, with values 1 to 4; it is assigned outside
    ''' this file.
    ''' </summary>
    Dim bar_time_type As Integer

    ''' <summary>
    ''' The handler reads the clicked item from e.Source. Both listed headers open the same
    ''' Window_System_DBSet dialog modally.
    ''' </summary>
    Private Sub MenuItem2_Click(sender As Object, e As RoutedEventArgs) Handles MenuItem2.Click
        Try
            Dim Item As System.Windows.Controls.MenuItem = e.Source
            If Item.Header = "参数设置" Then
                Dim Window_SYS_DBSET As New Window_System_DBSet
                Window_SYS_DBSET.ShowDialog()

            End If
            If Item.Header = "数据库设置" Then
                Dim Window_SYS_DBSET As New Window_System_DBSet
                Window_SYS_DBSET.ShowDialog()


            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' The checkbox shows or hides the four period radio buttons. Either way all four are first
    ''' unchecked, so no stale choice survives a toggle. If IsChecked is Nothing, neither comparison
    ''' is True and nothing changes.
    ''' </summary>
    Private Sub CheckBox1_Click(sender As Object, e As RoutedEventArgs) Handles CheckBox1.Click
        If CheckBox1.IsChecked = False Then
            Me.RadioButton_Y.IsChecked = False
            Me.RadioButton_Y.IsEnabled = False
            Me.RadioButton_Y.Visibility = Windows.Visibility.Collapsed
            Me.RadioButton_M.IsChecked = False
            Me.RadioButton_M.IsEnabled = False
            Me.RadioButton_M.Visibility = Windows.Visibility.Collapsed
            Me.RadioButton_D.IsChecked = False
            Me.RadioButton_D.IsEnabled = False
            Me.RadioButton_D.Visibility = Windows.Visibility.Collapsed
            Me.RadioButton_H.IsChecked = False
            Me.RadioButton_H.IsEnabled = False
            Me.RadioButton_H.Visibility = Windows.Visibility.Collapsed
        End If
        If CheckBox1.IsChecked = True Then
            Me.RadioButton_Y.IsChecked = False
            Me.RadioButton_Y.IsEnabled = True
            Me.RadioButton_Y.Visibility = Windows.Visibility.Visible
            Me.RadioButton_M.IsChecked = False
            Me.RadioButton_M.IsEnabled = True
            Me.RadioButton_M.Visibility = Windows.Visibility.Visible
            Me.RadioButton_D.IsChecked = False
            Me.RadioButton_D.IsEnabled = True
            Me.RadioButton_D.Visibility = Windows.Visibility.Visible
            Me.RadioButton_H.IsChecked = False
            Me.RadioButton_H.IsEnabled = True
            Me.RadioButton_H.Visibility = Windows.Visibility.Visible
        End If
    End Sub

    ''' <summary>
    ''' Every click creates and starts a new Class_SDYJ and overwrites the field, so only the latest
    ''' instance is left for the Unloaded handler to stop.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Try


            SDYJ_TODO = New Class_SDYJ
            SDYJ_TODO.Start()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Sstop is called only when Button2 has set the field.
    ''' </summary>
    Private Sub Window_CYVEVAN_Main_Unloaded(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded
        Try


            If SDYJ_TODO Is Nothing Then

            Else
                '将窗体的静态对象关闭！
                SDYJ_TODO.Sstop()


            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' ProcessDat fills this header, and its unmanaged size also sets how many leading file bytes
    ''' count as the header.
    ''' </summary>
    Dim myflashheader As flashdata_header


    ''' <summary>
    ''' Reads the whole file at once: first the header bytes, then everything after them as 4-byte
    ''' integers. It then uses the header's grid dimensions and its top-left corner to place each
    ''' value.
    ''' </summary>
    Private Sub ProcessDat(ByVal filename As String, ByVal the_current_process_page As String)
        Try
            Dim histmsg As String = ""
            Dim histts As Integer = 0
            Dim plotlayername As String = ""
            Dim rcd As Integer = 0

            Dim table_one_time As DataSet = Nothing
            Dim myheaaderbytearray() As Byte
            Dim fileTotalLenBytearray() As Byte
            ' Marshal.SizeOf measures the structure's unmanaged layout, so it works before the
            ' field holds any data.
            Dim flg_headerlen As Integer = Marshal.SizeOf(myflashheader)
            Dim fs As New FileStream(filename, FileMode.Open)
            ' In VB the bound given here is the upper index, so the array holds flg_headerlen+1
            ' bytes.
            myheaaderbytearray = New Byte(flg_headerlen) {} '减去一个头文件
            datasize = fs.Length - flg_headerlen
            Dim fileNumArray(datasize / 4) As Integer
            fileTotalLenBytearray = New Byte(datasize) {}
            fs.Read(myheaaderbytearray, 0, flg_headerlen)

            ' Repositions past the header so that the data read starts exactly at the first grid
            ' value.
            fs.Position = flg_headerlen
            fs.Read(fileTotalLenBytearray, 0, datasize)
            Dim datab As IntPtr
            datab = Marshal.AllocHGlobal(datasize)
            Marshal.Copy(fileTotalLenBytearray, 0, datab, datasize)
            ' The bytes go through unmanaged memory so they can be reinterpreted as Integers.
            ' datasize/4 values are copied, one per cell.
            Marshal.Copy(datab, fileNumArray, 0, datasize / 4) ''注意，如果发生错误，可直接复制出来，重新定义变量
            fs.Close()
            Dim MYPR As IntPtr
            ' Because of the upper-index sizing above, the buffer is at least flg_headerlen long,
            ' so the header is marshaled from it into myflashheader.
            If flg_headerlen <= myheaaderbytearray.Length Then
                MYPR = Marshal.AllocHGlobal(flg_headerlen)
                Marshal.Copy(myheaaderbytearray, 0, MYPR, flg_headerlen)
                Me.myflashheader = Marshal.PtrToStructure(MYPR, GetType(flashdata_header)) ''外层函数可以直接调用自己的变量，并不需要做任何的特殊处理
                Marshal.FreeHGlobal(MYPR)
            End If

            '读完数据以后，立刻对其进行处理
            Dim updateshape As System.Windows.Shapes.Rectangle = Nothing

            Dim ishape As MapInfo.Geometry.FeatureGeometry
            Dim dpolygon As MapInfo.Geometry.DRect


            cdo._Begin()
            ' The rows run from the top latitude downward and the columns from the left longitude
            ' eastward. The walk is bracketed by cdo._Begin and cdo._End.
            For i As Integer = 0 To myflashheader.nGridDataYNum - 1
                For j As Integer = 0 To myflashheader.nGridDataXNum - 1
                    ishape = Nothing
                    dpolygon = New MapInfo.Geometry.DRect
                    '给定坐标全部值
                    '同步求解数在多少之间
                    dpolygon.x1 = myflashheader.fGridDataLeftLongitude + (j * 0.01)
                    dpolygon.x2 = myflashheader.fGridDataLeftLongitude + (j * 0.01) + 0.01
                    dpolygon.y1 = myflashheader.fGridDataTopLatitude - (i * 0.01)
                    dpolygon.y2 = myflashheader.fGridDataTopLatitude - (i * 0.01) - 0.01
                    Dim sqlcode As String
                    ' Builds a WKT polygon from the four corners. The first point is repeated at
                    ' the end to close the ring.
                    sqlcode = "POLYGON((" + dpolygon.x1.ToString + " " + dpolygon.y1.ToString + "," + dpolygon.x1.ToString + " " + dpolygon.y2.ToString + "," + dpolygon.x2.ToString + " " + dpolygon.y2.ToString + "," + dpolygon.x2.ToString + " " + dpolygon.y1.ToString + "," + dpolygon.x1.ToString + " " + dpolygon.y1.ToString + "))"

                    ' Cell values are stored row-major, so the value for row i and column j is at
                    ' i*nGridDataXNum+j. The range tests use strict bounds, so a value of exactly
                    ' 25, 50 or 75 matches none of them.
                    If fileNumArray(i * myflashheader.nGridDataXNum + j) > 0 And fileNumArray(i * myflashheader.nGridDataXNum + j) < 25 Then

                    End If
                    If fileNumArray(i * myflashheader.nGridDataXNum + j) > 25 And fileNumArray(i * myflashheader.nGridDataXNum + j) < 50 Then
                    End If
                    If fileNumArray(i * myflashheader.nGridDataXNum + j) > 50 And fileNumArray(i * myflashheader.nGridDataXNum + j) < 75 Then
                    End If
                    If fileNumArray(i * myflashheader.nGridDataXNum + j) > 75 And fileNumArray(i * myflashheader.nGridDataXNum + j) < 100 Then
                    End If
                Next
            Next
            cdo._End()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try


    End Sub


End Class
