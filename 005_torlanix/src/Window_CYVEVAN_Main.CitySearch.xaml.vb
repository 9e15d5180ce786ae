' Runs a lightning statistics query for the selected city over a span of months when the search
' button is clicked, plotting each strike on the map and building a frequency chart and a text
' summary. The handler first resets the map, the chart array Data24 and the stored summary, and
' sizes Data24 for the chosen time scale. It then walks month by month from Start_Time to
' End_Time, querying one table per month. Each returned row is bucketed into Data24 by hour, day,
' month or year, passed to Get_SQL_RESULT for the totals and drawn with showbmp. A progress window
' tracks months done against the month count, and at the end the bar chart and a result window
' show what was gathered.
#Region "Imports 命名空间"

Imports System.Management
Imports System.Data.OleDb
Imports System.Math
Imports Microsoft.Win32

Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Ink
Imports System.Windows.Input

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports Microsoft.Reporting.WinForms

Imports System.Windows.Forms.DataVisualization.Charting

Imports MapInfo
Imports System.Threading.Thread

Imports TorlaLia.SyncNavigator
Imports MapInfo.Data
Imports MapInfo.Mapping

Imports System.Data.SqlClient

Imports C1.WPF
Imports C1.WPF.C1Chart
Imports C1.WPF.DataGrid
Imports C1.WPF.PdfViewer
Imports System.Resources


Imports MapInfo.Geometry
Imports MapInfo.Tools
Imports MapInfo.WPF
Imports System.Drawing.Drawing2D
Imports WindowsFormsControlLibrary1
Imports System.Windows.Forms.DataVisualization.Charting.Chart
Imports System.Data.SqlServerCe
Imports Microsoft.Office.Interop.Excel.XlColumnDataType
Imports torlanix.Class1
Imports torlanix.OperDB
Imports C1.C1Excel
Imports System.Windows.Threading

Imports System.Drawing
Imports System.Windows.Forms
#End Region

Partial Public Class Window_CYVEVAN_Main
    Inherits System.Windows.Window

#Region "空间统计"

    ''' <summary>
    ''' Start_Time and End_Time text is read by fixed positions throughout: characters 0–3 as the
    ''' year and 5–6 as the month. Both fields must therefore begin in a shape such as "2015-07" and
    ''' have at least seven characters, or a Substring or Parse call throws into the Catch.
    ''' </summary>
    Private Sub Search_ctiy_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Search_ctiy.Click
        ' Declared outside the Try so the Catch can stop the progress window if it was started
        ' before the failure.
        Dim ps_wbs As Class_Progress_list_CYVEVAN = Nothing

        Try

            Dim cy_start As Integer = 1
            ' num counts the months processed and is published as the progress numerator per1
            ' after each month.
            Dim num As Integer = 0

            ' l is the number of chart slots handed to IniXdata, and the chart call at the end
            ' must use the same count.
            Dim l As Integer

            Dim w_E As Double
            Dim w_W As Double
            Dim w_N As Double
            Dim w_S As Double
            Dim str_time As String
            Dim end_time As String
            Dim ti As Integer


            ' The district text is cleared before it is copied into SQL_District, and the query
            ' itself filters only on city.
            DisNameComboBox.Text = ""

            '清除地图图例
            Me.Clear_ALL_Bmp()
            '清除曲线图表数组里面的数据
            ClearData(Data24)

            ' bar_time_type picks the slot count: 1 gives 48, 2 gives twice the days of the start
            ' month, 3 gives 24 and 4 gives twice the number of years spanned. Any other value
            ' leaves l at 0.
            Select Case bar_time_type
                Case 1

                    l = 48

                Case 2

                    ' The year and month substrings are passed as strings and converted
                    ' implicitly. For a start of "2016-02" there are 29 days, so l is 58.
                    l = Date.DaysInMonth(Start_Time.Text.Substring(0, 4), Start_Time.Text.Substring(5, 2)) * 2

                Case 3

                    l = 24

                Case 4

                    ' Both end years count, so 2013 to 2015 gives (2015 − 2013 + 1) * 2 = 6.
                    l = (Integer.Parse(Me.End_Time.Text.Substring(0, 4)) - Integer.Parse(Start_Time.Text.Substring(0, 4)) + 1) * 2

            End Select

            '初始化数组
            IniXdata(Data24, bar_time_type, l, Start_Time.Text.Substring(0, 4))

            ' A box around sx, sy is formed by adding and subtracting the east and north extents.
            ' The text boxes convert to Double implicitly, so non-numeric input throws into the
            ' Catch.
            w_W = sx - Me.E_area.Text
            w_E = sx + Me.E_area.Text
            w_S = sy - Me.N_area.Text
            w_N = sy + Me.N_area.Text
            ' str_time is the cursor that the loops advance month by month, while end_time stays
            ' fixed as the limit.
            str_time = Me.Start_Time.Text
            end_time = Me.End_Time.Text
            ' ti starts at 0 and becomes 1 after the first month's query. Both of its branches
            ' below issue the same query and row handling, so a change to one copy has to go into
            ' every copy.
            ti = 0

            '在查询之前先将以前结果清除
            Clear_SQL_Result()

            ' The query settings are copied into the SQL_ fields before the loop, so the closing
            ' summary reports the range and place that were searched.
            SQL_Start_Time = Me.Start_Time.Text
            SQL_End_Time = Me.End_Time.Text
            SQL_Provinece = Me.ProNameComboBox.Text
            SQL_City = Me.CityNameComboBox.Text
            SQL_District = Me.DisNameComboBox.Text

            ' Counts whole months between the two dates: from 2014-11 to 2015-02 this is 2 − 11 +
            ' 1 * 12 = 3. It is raised to 4 below, matching the four months the loop visits.
            cy_start = CDate(Me.End_Time.Text).Month - CDate(Start_Time.Text).Month + (CDate(Me.End_Time.Text).Year - CDate(Start_Time.Text).Year) * 12
            ps_wbs = New Class_Progress_list_CYVEVAN("", "", 60, "正在统计、分析闪电数据，请耐心等待。。。")
            ps_wbs.Start()

            ' Both ends count, so one is added; a range within one month gives 0, which is raised
            ' to 1 so the progress total is never zero.
            cy_start = cy_start + 1
            ' per2 is the progress total, and per1, set after each month, is the count done.
            Class_Progress_list_CYVEVAN.per2 = cy_start

            '按月循环请求数据库
            Do While Int32.Parse(str_time.Substring(0, 4)) <= Int32.Parse(end_time.Substring(0, 4))

                ' Each pass of the outer loop handles one calendar year of str_time. Only one of
                ' the two blocks below does work per pass: the equal-year block in the last year,
                ' and the earlier-year block before it.
                If Int32.Parse(str_time.Substring(0, 4)) = Int32.Parse(end_time.Substring(0, 4)) Then

                    ' In the final year, months run from the cursor's month through the end month
                    ' inclusive. After the last one the month field passes the end month and the
                    ' loop exits.
                    Do While Int32.Parse(str_time.Substring(5, 2)) <= Int32.Parse(end_time.Substring(5, 2))

                        ' Whether the month is before or equal to the end month, the same query
                        ' and row handling run.
                        If Int32.Parse(str_time.Substring(5, 2)) < Int32.Parse(end_time.Substring(5, 2)) Then
                            If ti = 0 Then
                                ' Monthly data sits in a table named by the first seven characters
                                ' of str_time, such as [2015-07]. A closing bracket in the name is
                                ' doubled and a single quote in the city is doubled, keeping them
                                ' one identifier and one literal. A tab separates the table name
                                ' from WHERE.
                                Me.DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" + str_time.Substring(0, 7).Replace("]", "]]") + "]" + vbTab + "WHERE city = '" + Me.CityNameComboBox.Text.Replace("'", "''") + "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
                                ' Rows are indexed from 0 to txtAffectRows − 1, so the count left
                                ' by the call must not exceed the rows in the first returned
                                ' table. A count of zero skips the month.
                                If txtAffectRows > 0 Then
                                    For i As Integer = 0 To txtAffectRows - 1

                                        ' Values are kept as Object and passed on unconverted to
                                        ' Get_SQL_RESULT and showbmp.
                                        Dim w_longitude As Object = DaSet.Tables(0).Rows(i).Item("longitude")
                                        Dim w_Latitude As Object = DaSet.Tables(0).Rows(i).Item("latitude")
                                        Dim w_Strength As Object = DaSet.Tables(0).Rows(i).Item("Strength")

                                        ' The time column's text is cut by position: for
                                        ' "2015-07-23 14:05:00" the hour is "14" at 11, the day
                                        ' "23" at 8, the month "07" at 5 and the year "2015" at 0,
                                        ' so its string form must keep that layout. Each checked
                                        ' radio button passes the row to its own bucketing call.
                                        If RadioButton_H.IsChecked = True Then
                                            '获取闪电小时值
                                            Get24H(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(11, 2), Data24)
                                        End If

                                        If RadioButton_D.IsChecked = True Then
                                            '获取闪电日值
                                            Get_Day(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(8, 2), Data24)
                                        End If

                                        If RadioButton_M.IsChecked = True Then
                                            '获取闪电月值
                                            Get_Month(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(5, 2), Data24)
                                        End If

                                        If RadioButton_Y.IsChecked = True Then
                                            '获取闪电年值
                                            Get_Year(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(0, 4), Data24, Me.Start_Time.Text.Substring(0, 4))
                                        End If
                                        '闪电数据
                                        Get_SQL_RESULT(w_Strength)
                                        '绘点
                                        Me.showbmp(w_longitude, w_Latitude, w_Strength, "")

                                    Next

                                End If
                                ti = 1
                            Else
                                Me.DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" + str_time.Substring(0, 7).Replace("]", "]]") + "]" + vbTab + "WHERE city = '" + Me.CityNameComboBox.Text.Replace("'", "''") + "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
                                If txtAffectRows > 0 Then
                                    For i As Integer = 0 To txtAffectRows - 1

                                        Dim w_longitude As Object = DaSet.Tables(0).Rows(i).Item("longitude")
                                        Dim w_Latitude As Object = DaSet.Tables(0).Rows(i).Item("latitude")
                                        Dim w_Strength As Object = DaSet.Tables(0).Rows(i).Item("Strength")

                                        If RadioButton_H.IsChecked = True Then
                                            '获取闪电小时值
                                            Get24H(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(11, 2), Data24)
                                        End If

                                        If RadioButton_D.IsChecked = True Then
                                            '获取闪电日值
                                            Get_Day(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(8, 2), Data24)
                                        End If

                                        If RadioButton_M.IsChecked = True Then
                                            '获取闪电月值
                                            Get_Month(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(5, 2), Data24)
                                        End If

                                        If RadioButton_Y.IsChecked = True Then
                                            '获取闪电年值
                                            Get_Year(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(0, 4), Data24, Me.Start_Time.Text.Substring(0, 4))
                                        End If
                                        '闪电数据
                                        Get_SQL_RESULT(w_Strength)
                                        '绘点
                                        Me.showbmp(w_longitude, w_Latitude, w_Strength, "")

                                    Next

                                End If

                            End If

                        Else

                            If ti = 0 Then
                                Me.DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" + str_time.Substring(0, 7).Replace("]", "]]") + "]" + vbTab + "WHERE city = '" + Me.CityNameComboBox.Text.Replace("'", "''") + "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
                                If txtAffectRows > 0 Then
                                    For i As Integer = 0 To txtAffectRows - 1

                                        Dim w_longitude As Object = DaSet.Tables(0).Rows(i).Item("longitude")
                                        Dim w_Latitude As Object = DaSet.Tables(0).Rows(i).Item("latitude")
                                        Dim w_Strength As Object = DaSet.Tables(0).Rows(i).Item("Strength")

                                        If RadioButton_H.IsChecked = True Then
                                            '获取闪电小时值
                                            Get24H(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(11, 2), Data24)
                                        End If

                                        If RadioButton_D.IsChecked = True Then
                                            '获取闪电日值
                                            Get_Day(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(8, 2), Data24)
                                        End If

                                        If RadioButton_M.IsChecked = True Then
                                            '获取闪电月值
                                            Get_Month(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(5, 2), Data24)
                                        End If

                                        If RadioButton_Y.IsChecked = True Then
                                            '获取闪电年值
                                            Get_Year(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(0, 4), Data24, Me.Start_Time.Text.Substring(0, 4))
                                        End If
                                        '闪电数据
                                        Get_SQL_RESULT(w_Strength)
                                        '绘点
                                        Me.showbmp(w_longitude, w_Latitude, w_Strength, "")

                                    Next

                                End If
                                ti = 1
                            Else
                                Me.DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" + str_time.Substring(0, 7).Replace("]", "]]") + "]" + vbTab + "WHERE city = '" + Me.CityNameComboBox.Text.Replace("'", "''") + "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
                                If txtAffectRows > 0 Then
                                    For i As Integer = 0 To txtAffectRows - 1

                                        Dim w_longitude As Object = DaSet.Tables(0).Rows(i).Item("longitude")
                                        Dim w_Latitude As Object = DaSet.Tables(0).Rows(i).Item("latitude")
                                        Dim w_Strength As Object = DaSet.Tables(0).Rows(i).Item("Strength")

                                        If RadioButton_H.IsChecked = True Then
                                            '获取闪电小时值
                                            Get24H(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(11, 2), Data24)
                                        End If

                                        If RadioButton_D.IsChecked = True Then
                                            '获取闪电日值
                                            Get_Day(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(8, 2), Data24)
                                        End If

                                        If RadioButton_M.IsChecked = True Then
                                            '获取闪电月值
                                            Get_Month(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(5, 2), Data24)
                                        End If

                                        If RadioButton_Y.IsChecked = True Then
                                            '获取闪电年值
                                            Get_Year(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(0, 4), Data24, Me.Start_Time.Text.Substring(0, 4))
                                        End If
                                        '闪电数据
                                        Get_SQL_RESULT(w_Strength)
                                        '绘点
                                        Me.showbmp(w_longitude, w_Latitude, w_Strength, "")

                                    Next

                                End If

                            End If

                        End If

                        ' Advances the cursor by replacing the month field at positions 5–6 with
                        ' getformat of the next month number and keeping the rest. The positional
                        ' reads above stay aligned only if getformat returns two characters,
                        ' turning "2015-07…" into "2015-08…".
                        str_time = str_time.Substring(0, 5) + Me.getformat((Integer.Parse(str_time.Substring(5, 2)) + 1).ToString) + str_time.Substring(7)
                        ' One month is done and published to the progress window.
                        num = num + 1
                        Class_Progress_list_CYVEVAN.per1 = num
                    Loop

                End If

                ' For a year before the final one, every remaining month through December is read.
                ' The cursor's month starts at the given month in the first year and at 01 in
                ' later years.
                If Int32.Parse(str_time.Substring(0, 4)) < Int32.Parse(end_time.Substring(0, 4)) Then

                    ' After December the month field reads past 12, which ends this loop, and the
                    ' year step below then overwrites it.
                    Do While Int32.Parse(str_time.Substring(5, 2)) <= 12


                        ' Runs the same query and row handling as in the final-year block.
                        If ti = 0 Then
                            Me.DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" + str_time.Substring(0, 7).Replace("]", "]]") + "]" + vbTab + "WHERE city = '" + Me.CityNameComboBox.Text.Replace("'", "''") + "'", txtMsg, txtAffectRows, sp, False, True, Nothing)

                            If txtAffectRows > 0 Then
                                For i As Integer = 0 To txtAffectRows - 1

                                    Dim w_longitude As Object = DaSet.Tables(0).Rows(i).Item("longitude")
                                    Dim w_Latitude As Object = DaSet.Tables(0).Rows(i).Item("latitude")
                                    Dim w_Strength As Object = DaSet.Tables(0).Rows(i).Item("Strength")

                                    If RadioButton_H.IsChecked = True Then
                                        '获取闪电小时值
                                        Get24H(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(11, 2), Data24)
                                    End If

                                    If RadioButton_D.IsChecked = True Then
                                        '获取闪电日值
                                        Get_Day(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(8, 2), Data24)
                                    End If

                                    If RadioButton_M.IsChecked = True Then
                                        '获取闪电月值
                                        Get_Month(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(5, 2), Data24)
                                    End If

                                    If RadioButton_Y.IsChecked = True Then
                                        '获取闪电年值
                                        Get_Year(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(0, 4), Data24, Me.Start_Time.Text.Substring(0, 4))
                                    End If
                                    '闪电数据
                                    Get_SQL_RESULT(w_Strength)
                                    '绘点
                                    Me.showbmp(w_longitude, w_Latitude, w_Strength, "")

                                Next

                            End If

                            ti = 1
                        Else

                            Me.DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" + str_time.Substring(0, 7).Replace("]", "]]") + "]" + vbTab + "WHERE city = '" + Me.CityNameComboBox.Text.Replace("'", "''") + "'", txtMsg, txtAffectRows, sp, False, True, Nothing)

                            If txtAffectRows > 0 Then
                                For i As Integer = 0 To txtAffectRows - 1

                                    Dim w_longitude As Object = DaSet.Tables(0).Rows(i).Item("longitude")
                                    Dim w_Latitude As Object = DaSet.Tables(0).Rows(i).Item("latitude")
                                    Dim w_Strength As Object = DaSet.Tables(0).Rows(i).Item("Strength")

                                    If RadioButton_H.IsChecked = True Then
                                        '获取闪电小时值
                                        Get24H(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(11, 2), Data24)
                                    End If

                                    If RadioButton_D.IsChecked = True Then
                                        '获取闪电日值
                                        Get_Day(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(8, 2), Data24)
                                    End If

                                    If RadioButton_M.IsChecked = True Then
                                        '获取闪电月值
                                        Get_Month(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(5, 2), Data24)
                                    End If

                                    If RadioButton_Y.IsChecked = True Then
                                        '获取闪电年值
                                        Get_Year(DaSet.Tables(0).Rows(i).Item("time").ToString.Substring(0, 4), Data24, Me.Start_Time.Text.Substring(0, 4))
                                    End If
                                    '闪电数据
                                    Get_SQL_RESULT(w_Strength)
                                    '绘点
                                    Me.showbmp(w_longitude, w_Latitude, w_Strength, "")

                                Next

                            End If

                        End If

                        ' Uses the same month step as the final-year block. From December it
                        ' yields a month above 12, ending this inner loop.
                        str_time = str_time.Substring(0, 5) + Me.getformat((Integer.Parse(str_time.Substring(5, 2)) + 1).ToString) + str_time.Substring(7)
                        num = num + 1
                        Class_Progress_list_CYVEVAN.per1 = num

                    Loop
                End If

                ' Moves the cursor to January of the next year, keeping everything from position 7
                ' on, so a cursor such as "2014-13-01" becomes "2015-01-01". After the final year
                ' this pushes the year past end_time's year and ends the outer loop.
                str_time = (Integer.Parse(str_time.Substring(0, 4)) + 1).ToString + "-01" + str_time.Substring(7)

            Loop

            ' The progress window is stopped and its reference cleared once all months are read. A
            ' later failure in charting therefore does not stop it a second time in the Catch.
            ps_wbs.Sstop()
            ps_wbs = Nothing

            '24小时频度趋势
            If RadioButton_H.IsChecked = True Then
                ' Each chart call must pass the slot count used by IniXdata above. The pairs line
                ' up as hour with type 1 (48), day with type 2, month with type 3 (24) and year
                ' with type 4, so the radio choice and bar_time_type have to agree.
                ShowBar("24小时闪电频度", Data24, 48)
            End If

            '月频度趋势
            If RadioButton_D.IsChecked = True Then
                ' Uses the start month's day count, as the sizing did, so a start in 2016-02 gives
                ' 58.
                ShowBar("月闪电频度", Data24, Date.DaysInMonth(Start_Time.Text.Substring(0, 4), Start_Time.Text.Substring(5, 2)) * 2)
            End If

            '年频度趋势
            If RadioButton_M.IsChecked = True Then
                ShowBar(Start_Time.Text.Substring(0, 4) + "年 闪电频度", Data24, 24)
            End If

            '年—年
            If RadioButton_Y.IsChecked = True Then
                ' The title spans the start and end years, and the count repeats the sizing
                ' formula: 6 for 2013 to 2015.
                ShowBar(Start_Time.Text.Substring(0, 4) + "—" + Me.End_Time.Text.Substring(0, 4) + "年 闪电频度", Data24, (Integer.Parse(Me.End_Time.Text.Substring(0, 4)) - Integer.Parse(Start_Time.Text.Substring(0, 4)) + 1) * 2)
            End If

            ' A new result window opens on each search. It shows the stored place and range, the
            ' negative, positive and total flash counts, and the largest flash of each sign
            ' accumulated by Get_SQL_RESULT.
            Dim w_result As Window_CYVEVAN_Result = New Window_CYVEVAN_Result
            w_result.RichTextBox_Result.AppendText(SQL_Provinece + " " + SQL_City + " " + SQL_District + " " + "从 " + SQL_Start_Time + " 到 " + SQL_End_Time + " " + "负闪次数为 " + SQL_Negative_flash_times + " " _
                                                   + "其中最大负闪为 " + SQL_The_Max_Negative_flash + " " + "正闪次数为 " + SQL_Are_flash_times + " " + "其中最大正闪为 " + SQL_The_Max_Are_flash + " " + "总闪数为 " + SQL_Total_flash_times)
            w_result.Show()
        Catch ex As Exception
            ' Restores the arrow cursor, then stops the progress window only if it is still
            ' referenced, since a completed loop has already cleared it.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            If ps_wbs IsNot Nothing Then ps_wbs.Sstop()
            ' The message box title comes from SYS_IsRegister.SoftWare_Name.
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub


#End Region

End Class
