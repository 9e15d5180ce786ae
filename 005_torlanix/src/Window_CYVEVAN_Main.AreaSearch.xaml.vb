Imports FLGL_DBMS2014
Imports System.Threading
Imports System
Imports Microsoft.Win32
Imports System.Environment
Imports System.Linq
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.IO.Packaging
Imports System.Printing
Imports System.Windows.Markup
Imports System.Windows.Xps
Imports System.Windows.Xps.Packaging
Imports System.Windows.Xps.Serialization

Partial Public Class Window_CYVEVAN_Main
    Inherits System.Windows.Window

    ''' <summary>
    ''' Doubles each single quote so the value stays inside a '...' SQL literal, e.g. a'b becomes
    ''' a''b.
    ''' </summary>
    Private Shared Function QuoteSqlText(ByVal value As String) As String
        ' Only the single quote is changed, and every other character passes through. A value of
        ' Nothing makes Replace throw, which in Search_area_Click ends in its Catch.
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Wraps a table name in brackets and doubles any ']' inside it, e.g. "2014-07" becomes
    ''' "[2014-07]" and "a]b" becomes "[a]]b]".
    ''' </summary>
    Private Shared Function QuoteSqlName(ByVal value As String) As String
        ' Only ']' is doubled, because inside brackets that is the one character that ends the
        ' name early. An empty value gives "[]".
        Return "[" & value.Replace("]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Searches within a radius of G_E/G_N (CheckBox_KR), within a rectangle around the map centre
    ''' (CheckBox_WE), or both in turn when both are checked. Date texts are read by fixed position
    ''' as yyyy-MM-dd, a space, then the clock time: characters 0-3 year, 5-6 month, 8-9 day, 11-12
    ''' hour. Characters 0-6, e.g. "2014-07", name the monthly table. Shorter or differently laid
    ''' out text throws and ends in the Catch.
    ''' </summary>
    Private Sub Search_area_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Search_area.Click
        '搜索闪电数据
        Dim jdt As Class_Progress_list_CYVEVAN = Nothing
        ' The whole search runs inside one Try. jdt is declared before it, so the Catch can still
        ' reach and stop a running progress display.
        Try
            ' Placeholder value only: each mode recomputes month from the date texts before using
            ' it as the progress total.
            Dim month As Integer = 1
            ' Counts monthly tables read and feeds per1. It is not reset between the two modes, so
            ' when both are checked the rectangle mode's per1 continues from the circle mode's
            ' count.
            Dim multi_thread As Integer = 0
            ' Stays 0 until a mode has issued its first query. Each mode sets it back to 0 before
            ' starting, so each mode's first query uses the exact start timestamp.
            Dim linshi2 As Integer
            ' Number of chart slots passed to IniXdata. It starts at the Integer default of 0, and
            ' a bar_time_type outside 1 to 4 leaves it unchanged.
            Dim X_number As Integer

            ' A bar chart needs a time unit, so with CheckBox1 checked the search does not start
            ' until one of the four units is chosen.
            If CheckBox1.IsChecked = True Then '判断查询结果
                ' Uses And rather than AndAlso, so all four IsChecked values are read. The test is
                ' true only when no time unit is checked.
                If RadioButton_Y.IsChecked = False And RadioButton_M.IsChecked = False And RadioButton_D.IsChecked = False And RadioButton_H.IsChecked = False Then
                    MsgBox("请选择要生成柱形图的时间段单位！")
                    Exit Sub
                End If
            End If
            ' lock = 0 means the range and centre point have not yet been fixed on the map.
            If Class_ShowMaps.lock = 0 Then
                MsgBox("请先确定要搜索的范围与圆心点经纬度！！")
                Exit Sub
            End If
            ' FLAG becomes 1 only if a checked mode has its input filled: both offsets for the
            ' rectangle, or a radius for the circle. Otherwise nothing is searched and the message
            ' at the end is shown.
            Dim FLAG As Integer = 0

            If CheckBox_WE.IsChecked = True Then
                ' Only checks that the offsets are not empty. Non-numeric text still sets FLAG and
                ' then fails at the Double conversion in the rectangle mode, which ends in the
                ' Catch.
                If E_area.Text <> "" And N_area.Text <> "" Then
                    FLAG = 1
                End If

            End If


            If CheckBox_KR.IsChecked = True Then
                ' Only checks that the radius is not empty. The later parse drops the last two
                ' characters, so a one-character text makes Substring throw.
                If ComboBox_KM.Text <> "" Then
                    FLAG = 1
                End If

            End If
            If FLAG = 1 Then
                ' Summary totals are cleared here and again before the rectangle mode runs. The
                ' area names and times are captured now for the result text.
                Clear_SQL_Result()
                ' These five values are captured once and used in the result text of both modes,
                ' so both result windows show the same area and times.
                SQL_Start_Time = Start_Time.Text
                SQL_End_Time = End_Time.Text
                SQL_Provinece = ProNameComboBox.Text
                SQL_City = CityNameComboBox.Text
                SQL_District = DisNameComboBox.Text
                If CheckBox_KR.IsChecked = True Then
                    ' Removes previously drawn shapes before this search's circle is drawn at the
                    ' G_E/G_N centre.
                    Clear_ALL_Shape()
                    drawcircle(G_E.Text, G_N.Text, "", 2)
                    '精确查找
                    Dim the_start As String = Start_Time.Text
                    Dim the_end As String = End_Time.Text
                    linshi2 = 0
                    ' Data24 is emptied and then rebuilt by IniXdata below, so counts from an
                    ' earlier search are not carried into this one.
                    ClearData(Data24)
                    ' Clears points plotted by an earlier search before this one plots its
                    ' matches.
                    Clear_ALL_Bmp()

                    ' Slot counts are twice the unit count: 1 gives 48 (24 hours); 2 gives the
                    ' days of the start month times two (February 2016 gives 58); 3 gives 24 (12
                    ' months); 4 gives the years spanned times two (2012 to 2014 gives 6). ShowBar
                    ' below repeats the same counts for the matching radio button.
                    Select Case bar_time_type
                        ' bar_time_type chooses the slot count here, but the rows are binned by
                        ' whichever radio button is checked. Both must name the same unit for the
                        ' bins to match the slots.
                        Case 1
                            X_number = 48
                        Case 2
                            X_number = System.DateTime.DaysInMonth(CType(Start_Time.Text.Substring(0, 4), Integer), CType(Start_Time.Text.Substring(5, 2), Integer)) * 2
                        Case 3
                            X_number = 24
                        Case 4
                            X_number = (Integer.Parse(End_Time.Text.Substring(0, 4)) - Integer.Parse(Start_Time.Text.Substring(0, 4)) + 1) * 2
                    End Select
                    ' Data24 is cleared and set up with X_number slots, counted from the start
                    ' year, before any row is binned.
                    IniXdata(Data24, bar_time_type, X_number, Start_Time.Text.Substring(0, 4))

                    ' Months spanned, e.g. 2013-11 to 2014-02 gives 2 - 11 + 12 = 3. Both ends are
                    ' read, so one is added below; a range inside one month gives 1, so the
                    ' progress total per2 is never zero.
                    month = CType(End_Time.Text, Date).Month - CType(Start_Time.Text, Date).Month + (CType(End_Time.Text, Date).Year - CType(Start_Time.Text, Date).Year) * 12

                    '显示时长较长进度条,60表示60S,进度条显示60秒。
                    jdt = New Class_Progress_list_CYVEVAN("", "", 60, "正在统计、分析闪电数据，请耐心等待。。。")
                    ' Here the display starts before the increment and before per2 is set. The
                    ' rectangle mode increments first and then starts the display.
                    jdt.Start()
                    month = month + 1
                    ' per2 is the progress total. per1 is raised after each monthly table is read.
                    Class_Progress_list_CYVEVAN.per2 = month
                    ' Each pass reads one or more monthly tables. Only one of the two blocks runs
                    ' per pass: the first when the current year is the end year, the second for
                    ' earlier years, which runs through month 12.
                    While (Integer.Parse(the_start.Substring(0, 4)) <= Integer.Parse(the_end.Substring(0, 4)))
                        If (Integer.Parse(the_start.Substring(0, 4)) = Integer.Parse(the_end.Substring(0, 4))) Then
                            ' Only runs in the end year, and reads months up to and including the
                            ' end month.
                            While (Integer.Parse(the_start.Substring(5, 2)) <= Integer.Parse(the_end.Substring(5, 2)))
                                ' Months before the end month take the day-31 upper bound. The end
                                ' month itself takes the exact end timestamp in the Else branch.
                                If (Integer.Parse(the_start.Substring(5, 2)) < Integer.Parse(the_end.Substring(5, 2))) Then
                                    ' True only for the very first table of the search. Later
                                    ' months in the same year take the day-01 lower bound in the
                                    ' Else branch.
                                    If (linshi2 = 0) Then

                                        ' For every month except the last, the upper bound uses
                                        ' the end date's year and month, day 31 and the start's
                                        ' clock time. Only the end month's query uses the exact
                                        ' end timestamp. The first query (linshi2 = 0) starts at
                                        ' the exact start timestamp. Example: start "2014-05-20
                                        ' 08:00:00" and end "2014-07-10 18:00:00" read [2014-05]
                                        ' from "2014-05-20 08:00:00" to "2014-07-31 08:00:00".
                                        DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM " & QuoteSqlName(the_start.Substring(0, 7)) & vbTab & "WHERE  time>= '" & QuoteSqlText(the_start) & "' AND time<='" & QuoteSqlText(the_end.Substring(0, 8)) & "31 " & QuoteSqlText(the_start.Substring(11)) & "'", txtMsg, txtAffectRows, sp, False, True, Nothing)

                                        ' txtAffectRows is the loop bound, so a month with zero
                                        ' rows skips the loop.
                                        For nc = 0 To txtAffectRows - 1
                                            ' The columns are read by name, so a monthly table
                                            ' without longitude, latitude or Strength makes the
                                            ' lookup throw into the Catch.
                                            Dim lng As Object = DaSet.Tables(0).Rows(nc)("longitude")
                                            Dim lat As Object = DaSet.Tables(0).Rows(nc)("latitude")
                                            Dim strength As Object = DaSet.Tables(0).Rows(nc)("Strength")
                                            ' The circle search fetches every row in the time
                                            ' window and filters here with In_Circle. The radius
                                            ' is ComboBox_KM's text minus its last two characters,
                                            ' so "50km" gives 50.
                                            If (In_Circle(Double.Parse(CStr(lng)), Double.Parse(CStr(lat)), Double.Parse(ComboBox_KM.Text.Substring(0, ComboBox_KM.Text.Length - 2)), G_E.Text, G_N.Text)) Then
                                                ' Each matched row adds to one bin taken from its
                                                ' own time text: hour, day, month, or year counted
                                                ' from the start year. The row then adds to the
                                                ' summary totals and is plotted.
                                                If RadioButton_H.IsChecked = True Then

                                                    ' Gets the two hour characters of the row's time
                                                    ' text. Get_Day, Get_Month and Get_Year below take
                                                    ' the day, month and year characters in the same
                                                    ' way.
                                                    Get24H(DaSet.Tables(0).Rows(nc)("time").ToString().Substring(11, 2), Data24)
                                                End If
                                                If RadioButton_D.IsChecked = True Then

                                                    Get_Day(DaSet.Tables(0).Rows(nc)("time").ToString().Substring(8, 2), Data24)
                                                End If

                                                If RadioButton_M.IsChecked = True Then

                                                    Get_Month(DaSet.Tables(0).Rows(nc)("time").ToString().Substring(5, 2), Data24)
                                                End If
                                                If RadioButton_Y.IsChecked = True Then

                                                    Get_Year(DaSet.Tables(0).Rows(nc)("time").ToString().Substring(0, 4), Data24, Start_Time.Text.Substring(0, 4))
                                                End If

                                                ' Adds this matched row to the totals shown in the
                                                ' result text, so only rows inside the circle are
                                                ' counted.
                                                Get_SQL_RESULT(strength)
                                                ' Plots the matched point at its own longitude and
                                                ' latitude with its strength. Rows outside the
                                                ' circle are neither counted nor plotted.
                                                showbmp(lng, lat, strength, "")
                                            End If
                                        Next
                                        ' Set after the first table is read, so every later table
                                        ' is queried from day 01 of its month.
                                        linshi2 = 1
                                    Else
                                        ' After the first query linshi2 is 1. The lower bound then
                                        ' moves to the start of day 01 of the current month, e.g.
                                        ' "2014-06-01".
                                        DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM " & QuoteSqlName(the_start.Substring(0, 7)) & vbTab & "WHERE  time>= '" & QuoteSqlText(the_start.Substring(0, 8)) & "01' AND time<='" & QuoteSqlText(the_end.Substring(0, 8)) & "31 " & QuoteSqlText(the_start.Substring(11)) & "'", txtMsg, txtAffectRows, sp, False, True, Nothing)

                                        ' The same row handling as for the first month: parse,
                                        ' test against the circle, bin, total and plot.
                                        For na = 0 To txtAffectRows - 1
                                            Dim lng As Object = DaSet.Tables(0).Rows(na)("longitude")
                                            Dim lat As Object = DaSet.Tables(0).Rows(na)("latitude")
                                            Dim strength As Object = DaSet.Tables(0).Rows(na)("Strength")
                                            ' CStr on a DBNull coordinate throws, so a row with an
                                            ' empty longitude or latitude ends the whole search in
                                            ' the Catch.
                                            If (In_Circle(Double.Parse(CStr(lng)), Double.Parse(CStr(lat)), Double.Parse(ComboBox_KM.Text.Substring(0, ComboBox_KM.Text.Length - 2)), G_E.Text, G_N.Text)) Then
                                                If RadioButton_H.IsChecked = True Then

                                                    Get24H(DaSet.Tables(0).Rows(na)("time").ToString().Substring(11, 2), Data24)
                                                End If
                                                If RadioButton_D.IsChecked = True Then

                                                    Get_Day(DaSet.Tables(0).Rows(na)("time").ToString().Substring(8, 2), Data24)
                                                End If

                                                If RadioButton_M.IsChecked = True Then

                                                    Get_Month(DaSet.Tables(0).Rows(na)("time").ToString().Substring(5, 2), Data24)
                                                End If
                                                If RadioButton_Y.IsChecked = True Then

                                                    Get_Year(DaSet.Tables(0).Rows(na)("time").ToString().Substring(0, 4), Data24, Start_Time.Text.Substring(0, 4))
                                                End If

                                                Get_SQL_RESULT(strength)
                                                showbmp(lng, lat, strength, "")
                                            End If
                                        Next

                                    End If

                                Else
                                    If (linshi2 = 0) Then

                                        ' Start and end fall in the same month and nothing has
                                        ' been read yet, so both exact timestamps bound this
                                        ' query.
                                        DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM " & QuoteSqlName(the_start.Substring(0, 7)) & vbTab & "WHERE  time>= '" & QuoteSqlText(the_start) & "' AND time<='" & QuoteSqlText(the_end) & "'", txtMsg, txtAffectRows, sp, False, True, Nothing)

                                        ' Handles the single-month case in which the whole range
                                        ' lies in one table. Rows are filtered by the circle
                                        ' exactly as in the other branches.
                                        For nd = 0 To txtAffectRows - 1
                                            Dim lng As Object = DaSet.Tables(0).Rows(nd)("longitude")
                                            Dim lat As Object = DaSet.Tables(0).Rows(nd)("latitude")
                                            Dim strength As Object = DaSet.Tables(0).Rows(nd)("Strength")
                                            If (In_Circle(Double.Parse(CStr(lng)), Double.Parse(CStr(lat)), Double.Parse(ComboBox_KM.Text.Substring(0, ComboBox_KM.Text.Length - 2)), G_E.Text, G_N.Text)) Then
                                                If RadioButton_H.IsChecked = True Then

                                                    Get24H(DaSet.Tables(0).Rows(nd)("time").ToString().Substring(11, 2), Data24)
                                                End If
                                                If RadioButton_D.IsChecked = True Then

                                                    Get_Day(DaSet.Tables(0).Rows(nd)("time").ToString().Substring(8, 2), Data24)
                                                End If

                                                If RadioButton_M.IsChecked = True Then

                                                    Get_Month(DaSet.Tables(0).Rows(nd)("time").ToString().Substring(5, 2), Data24)
                                                End If
                                                If RadioButton_Y.IsChecked = True Then

                                                    Get_Year(DaSet.Tables(0).Rows(nd)("time").ToString().Substring(0, 4), Data24, Start_Time.Text.Substring(0, 4))
                                                End If

                                                Get_SQL_RESULT(strength)
                                                showbmp(lng, lat, strength, "")
                                            End If
                                        Next
                                    Else
                                        ' This is the end month reached from an earlier month: it
                                        ' runs from the start of day 01 up to the exact end
                                        ' timestamp.
                                        DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM " & QuoteSqlName(the_start.Substring(0, 7)) & vbTab & "WHERE  time>= '" & QuoteSqlText(the_start.Substring(0, 8)) & "01' AND time<='" & QuoteSqlText(the_end) & "'", txtMsg, txtAffectRows, sp, False, True, Nothing)

                                        ' The end month's rows go through the same circle filter,
                                        ' binning and plotting as the earlier months.
                                        For ne = 0 To txtAffectRows - 1
                                            Dim lng As Object = DaSet.Tables(0).Rows(ne)("longitude")
                                            Dim lat As Object = DaSet.Tables(0).Rows(ne)("latitude")
                                            Dim strength As Object = DaSet.Tables(0).Rows(ne)("Strength")
                                            If (In_Circle(Double.Parse(CStr(lng)), Double.Parse(CStr(lat)), Double.Parse(ComboBox_KM.Text.Substring(0, ComboBox_KM.Text.Length - 2)), G_E.Text, G_N.Text)) Then
                                                If RadioButton_H.IsChecked = True Then

                                                    Get24H(DaSet.Tables(0).Rows(ne)("time").ToString().Substring(11, 2), Data24)
                                                End If
                                                If RadioButton_D.IsChecked = True Then

                                                    Get_Day(DaSet.Tables(0).Rows(ne)("time").ToString().Substring(8, 2), Data24)
                                                End If

                                                If RadioButton_M.IsChecked = True Then

                                                    Get_Month(DaSet.Tables(0).Rows(ne)("time").ToString().Substring(5, 2), Data24)
                                                End If
                                                If RadioButton_Y.IsChecked = True Then

                                                    Get_Year(DaSet.Tables(0).Rows(ne)("time").ToString().Substring(0, 4), Data24, Start_Time.Text.Substring(0, 4))
                                                End If

                                                Get_SQL_RESULT(strength)
                                                showbmp(lng, lat, strength, "")
                                            End If
                                        Next
                                    End If
                                End If
                                ' Only the month field changes, e.g. "2014-05-20 08:00:00" becomes
                                ' "2014-06-20 08:00:00" when getformat returns "06". The loop
                                ' conditions re-read characters 5-6, so the month must stay two
                                ' characters wide.
                                the_start = the_start.Substring(0, 5) + getformat((Integer.Parse(the_start.Substring(5, 2)) + 1).ToString()) + the_start.Substring(7)
                                ' Counts one table per pass. Example: 2013-11 to 2014-02 gives
                                ' per2 = 4, and the four tables 2013-11, 2013-12, 2014-01 and
                                ' 2014-02 raise multi_thread to 4.
                                multi_thread = multi_thread + 1
                                ' per1 is set on the progress class itself, so the running display
                                ' can read it while this loop continues.
                                Class_Progress_list_CYVEVAN.per1 = multi_thread
                            End While
                        End If

                        ' In years before the end year every remaining month up to 12 is read.
                        ' linshi2 still gives the very first query the exact start timestamp, even
                        ' when it lands here.
                        If (Integer.Parse(the_start.Substring(0, 4)) < Integer.Parse(the_end.Substring(0, 4))) Then
                            ' Reads every month to the end of the year regardless of the end
                            ' month, because the end year is handled by the block above on a later
                            ' pass.
                            While (Integer.Parse(the_start.Substring(5, 2)) <= 12)
                                If (linshi2 = 0) Then

                                    ' The upper bound again takes the end date's year and month
                                    ' with day 31. Example: start "2013-11-20 08:00:00" and end
                                    ' "2014-02-10 18:00:00" give the text "2014-02-31 08:00:00"
                                    ' for table [2013-11].
                                    DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM " & QuoteSqlName(the_start.Substring(0, 7)) & vbTab & "WHERE  time>= '" & QuoteSqlText(the_start) & "' AND time<='" & QuoteSqlText(the_end.Substring(0, 8)) & "31 " & QuoteSqlText(the_start.Substring(11)) & "'", txtMsg, txtAffectRows, sp, False, True, Nothing)

                                    For nf = 0 To txtAffectRows - 1
                                        Dim lng As Object = DaSet.Tables(0).Rows(nf)("longitude")
                                        Dim lat As Object = DaSet.Tables(0).Rows(nf)("latitude")
                                        Dim strength As Object = DaSet.Tables(0).Rows(nf)("Strength")
                                        If (In_Circle(Double.Parse(CStr(lng)), Double.Parse(CStr(lat)), Double.Parse(ComboBox_KM.Text.Substring(0, ComboBox_KM.Text.Length - 2)), G_E.Text, G_N.Text)) Then
                                            If RadioButton_H.IsChecked = True Then

                                                Get24H(DaSet.Tables(0).Rows(nf)("time").ToString().Substring(11, 2), Data24)
                                            End If
                                            If RadioButton_D.IsChecked = True Then

                                                Get_Day(DaSet.Tables(0).Rows(nf)("time").ToString().Substring(8, 2), Data24)
                                            End If

                                            If RadioButton_M.IsChecked = True Then

                                                Get_Month(DaSet.Tables(0).Rows(nf)("time").ToString().Substring(5, 2), Data24)
                                            End If
                                            If RadioButton_Y.IsChecked = True Then

                                                Get_Year(DaSet.Tables(0).Rows(nf)("time").ToString().Substring(0, 4), Data24, Start_Time.Text.Substring(0, 4))
                                            End If

                                            Get_SQL_RESULT(strength)
                                            showbmp(lng, lat, strength, "")
                                        End If
                                    Next
                                    linshi2 = 1
                                Else
                                    ' Later months of an earlier year start at day 01 of the
                                    ' current month and keep the same end-based upper bound as the
                                    ' first query.
                                    DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM " & QuoteSqlName(the_start.Substring(0, 7)) & vbTab & "WHERE  time>= '" & QuoteSqlText(the_start.Substring(0, 8)) & "01' AND time<='" & QuoteSqlText(the_end.Substring(0, 8)) & "31 " & QuoteSqlText(the_start.Substring(11)) & "'", txtMsg, txtAffectRows, sp, False, True, Nothing)

                                    For ng = 0 To txtAffectRows - 1
                                        Dim lng As Object = DaSet.Tables(0).Rows(ng)("longitude")
                                        Dim lat As Object = DaSet.Tables(0).Rows(ng)("latitude")
                                        Dim strength As Object = DaSet.Tables(0).Rows(ng)("Strength")
                                        If (In_Circle(Double.Parse(CStr(lng)), Double.Parse(CStr(lat)), Double.Parse(ComboBox_KM.Text.Substring(0, ComboBox_KM.Text.Length - 2)), G_E.Text, G_N.Text)) Then
                                            If RadioButton_H.IsChecked = True Then

                                                Get24H(DaSet.Tables(0).Rows(ng)("time").ToString().Substring(11, 2), Data24)
                                            End If
                                            If RadioButton_D.IsChecked = True Then

                                                Get_Day(DaSet.Tables(0).Rows(ng)("time").ToString().Substring(8, 2), Data24)
                                            End If

                                            If RadioButton_M.IsChecked = True Then

                                                Get_Month(DaSet.Tables(0).Rows(ng)("time").ToString().Substring(5, 2), Data24)
                                            End If
                                            If RadioButton_Y.IsChecked = True Then

                                                Get_Year(DaSet.Tables(0).Rows(ng)("time").ToString().Substring(0, 4), Data24, Start_Time.Text.Substring(0, 4))
                                            End If

                                            Get_SQL_RESULT(strength)
                                            showbmp(lng, lat, strength, "")
                                        End If
                                    Next
                                End If
                                ' Moves to the next month. When it leaves month 12, the month
                                ' field is what getformat returns for 13, and this loop's test
                                ' then ends the year.
                                the_start = the_start.Substring(0, 5) + getformat((Integer.Parse(the_start.Substring(5, 2)) + 1).ToString()) + the_start.Substring(7)
                                multi_thread = multi_thread + 1
                                Class_Progress_list_CYVEVAN.per1 = multi_thread
                            End While
                        End If
                        ' On leaving the month loops the month field is 13 (earlier year) or end
                        ' month + 1 (end year). This line moves to January of the next year, e.g.
                        ' "2013-13-20 08:00:00" becomes "2014-01-20 08:00:00". After the end year
                        ' it pushes the year past the end, which ends the outer loop.
                        the_start = (Integer.Parse(the_start.Substring(0, 4)) + 1).ToString() + "-01" + the_start.Substring(7)
                    End While
                    ' The progress display is stopped before the charts and the result window
                    ' open.
                    jdt.Sstop()
                    ' Cleared right after stopping, so if ShowBar or the result window throws, the
                    ' Catch does not stop the display a second time.
                    jdt = Nothing
                    ' ShowBar is given the same slot count that IniXdata set up for each unit.
                    ' Only the checked unit's chart is built from Data24.
                    If RadioButton_H.IsChecked = True Then
                        ShowBar("24小时闪电频度", Data24, 48)
                    End If

                    If RadioButton_D.IsChecked = True Then

                        ShowBar("月闪电频度", Data24, System.DateTime.DaysInMonth(CType(Start_Time.Text.Substring(0, 4), Integer), CType(Start_Time.Text.Substring(5, 2), Integer)) * 2)
                    End If
                    If RadioButton_M.IsChecked = True Then

                        ShowBar(Start_Time.Text.Substring(0, 4) + "年 闪电频度", Data24, 24)
                    End If
                    If RadioButton_Y.IsChecked = True Then

                        ShowBar(Start_Time.Text.Substring(0, 4) + "—" + End_Time.Text.Substring(0, 4) + "年 闪电频度", Data24, (Integer.Parse(End_Time.Text.Substring(0, 4)) - Integer.Parse(Start_Time.Text.Substring(0, 4)) + 1) * 2)
                    End If
                    ' A new result window is created for each mode that runs, so checking both
                    ' modes opens two windows.
                    Dim form As New Window_CYVEVAN_Result

                    ' The result line lists the captured area and times, the negative count and
                    ' maximum, the positive count and maximum, and the total, all gathered by
                    ' Get_SQL_RESULT.
                    form.RichTextBox_Result.AppendText(SQL_Provinece & " " & SQL_City & " " & SQL_District & " 从 " & SQL_Start_Time & " 到 " & SQL_End_Time & " 负闪次数为 " & SQL_Negative_flash_times & " 其中最大负闪为 " & SQL_The_Max_Negative_flash & " 正闪次数为 " & SQL_Are_flash_times & " 其中最大正闪为 " & SQL_The_Max_Are_flash & " 总闪数为 " & SQL_Total_flash_times)
                    ' Shown modelessly, so the method continues, and the rectangle mode starts
                    ' while this window is open.
                    form.Show()

                    ' The circle is drawn again once all points are plotted.
                    drawcircle(G_E.Text, G_N.Text, "", 2)

                End If
                ' Runs after the circle mode when both are checked. Data24 and the plotted points
                ' are cleared again below, so only the rectangle's results remain on the chart.
                If CheckBox_WE.IsChecked = True Then
                    ' The totals are reset to "0" text so that the rectangle result counts only
                    ' its own rows and does not add to the circle's totals.
                    SQL_Negative_flash_times = "0"
                    SQL_The_Max_Negative_flash = "0"
                    SQL_Are_flash_times = "0"
                    SQL_The_Max_Are_flash = "0"
                    SQL_Total_flash_times = "0"

                    ' The rectangle is the map centre sx, sy plus and minus the entered offsets.
                    ' For example, sx 113 with E_area 0.5 gives longitudes 112.5 to 113.5. The SQL
                    ' bounds are strict, so points exactly on an edge are not returned.
                    Dim lefx As Double = sx - CType(E_area.Text, Double)
                    Dim ritx As Double = sx + CType(E_area.Text, Double)
                    Dim downy As Double = sy - CType(N_area.Text, Double)
                    Dim upy As Double = sy + CType(N_area.Text, Double)

                    ''以地图中心为原点，扫描范围，取闪电数据，加快搜索效率
                    ''欲搜索的起止时间
                    Dim s1Strsearch As String = Start_Time.Text
                    Dim s1Stredsearch As String = End_Time.Text
                    ' Reset so that this mode's first table is queried from the exact start
                    ' timestamp, even after a circle search.
                    linshi2 = 0
                    ClearData(Data24)
                    Clear_ALL_Bmp()

                    ' The same slot counts as in the circle mode, recomputed because Data24 is
                    ' rebuilt for this mode.
                    Select Case bar_time_type
                        Case 1
                            X_number = 48
                        Case 2
                            X_number = System.DateTime.DaysInMonth(CType(Start_Time.Text.Substring(0, 4), Integer), CType(Start_Time.Text.Substring(5, 2), Integer)) * 2
                        Case 3
                            X_number = 24
                        Case 4
                            X_number = (Integer.Parse(End_Time.Text.Substring(0, 4)) - Integer.Parse(Start_Time.Text.Substring(0, 4)) + 1) * 2
                    End Select
                    ' Rebuilds Data24's slots for this mode after ClearData, counting years from
                    ' the start year.
                    IniXdata(Data24, bar_time_type, X_number, Start_Time.Text.Substring(0, 4))


                    ' Same month count as the circle search, with one added before jdt.Start.
                    month = CType(End_Time.Text, Date).Month - CType(Start_Time.Text, Date).Month + (CType(End_Time.Text, Date).Year - CType(Start_Time.Text, Date).Year) * 12
                    '显示时长较长进度条,60表示60S,进度条显示60秒。
                    jdt = New Class_Progress_list_CYVEVAN("", "", 60, "正在统计、分析闪电数据，请耐心等待。。。")
                    ' The increment comes before Start here. per2 still ends up as the number of
                    ' monthly tables, as in the circle mode.
                    month = month + 1
                    jdt.Start()
                    Class_Progress_list_CYVEVAN.per2 = month
                    ' The same year loop as the circle mode: one pass per calendar year from the
                    ' start year to the end year.
                    While (Integer.Parse(s1Strsearch.Substring(0, 4)) <= Integer.Parse(s1Stredsearch.Substring(0, 4)))
                        If (Integer.Parse(s1Strsearch.Substring(0, 4)) = Integer.Parse(s1Stredsearch.Substring(0, 4))) Then
                            ' Runs only in the end year, reading months up to and including the
                            ' end month.
                            While (Integer.Parse(s1Strsearch.Substring(5, 2)) <= Integer.Parse(s1Stredsearch.Substring(5, 2)))
                                If (Integer.Parse(s1Strsearch.Substring(5, 2)) < Integer.Parse(s1Stredsearch.Substring(5, 2))) Then
                                    If (linshi2 = 0) Then

                                        ' Here the box filter runs in SQL, so every returned row
                                        ' is binned and plotted with no further check. The bounds
                                        ' go in as Double.ToString text, which follows the current
                                        ' culture's number format.
                                        DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM " & QuoteSqlName(s1Strsearch.Substring(0, 7)) & vbTab & "WHERE (latitude > '" + downy.ToString + "') AND (latitude < '" + upy.ToString + "') AND (longitude > '" + lefx.ToString + "') AND (longitude < '" + ritx.ToString + "') AND time>= '" & QuoteSqlText(s1Strsearch) & "' AND time<='" & QuoteSqlText(s1Stredsearch.Substring(0, 8)) & "31 " & QuoteSqlText(s1Strsearch.Substring(11)) & "'", txtMsg, txtAffectRows, sp, False, True, Nothing)

                                        ' Every row returned already lies strictly inside the box,
                                        ' so each one adds to a bin, to the totals and to the map.
                                        For i = 0 To txtAffectRows - 1
                                            ' lefx1 holds the row's longitude, downy1 its latitude
                                            ' and s1StrsearchMap its strength. Their names echo
                                            ' the box bounds, but they are plain row values.
                                            Dim lefx1 As Object = DaSet.Tables(0).Rows(i)("longitude")
                                            Dim downy1 As Object = DaSet.Tables(0).Rows(i)("latitude")
                                            Dim s1StrsearchMap As Object = DaSet.Tables(0).Rows(i)("Strength")


                                            If RadioButton_H.IsChecked = True Then

                                                Get24H(DaSet.Tables(0).Rows(i)("time").ToString().Substring(11, 2), Data24)
                                            End If
                                            If RadioButton_D.IsChecked = True Then

                                                Get_Day(DaSet.Tables(0).Rows(i)("time").ToString().Substring(8, 2), Data24)
                                            End If

                                            If RadioButton_M.IsChecked = True Then

                                                Get_Month(DaSet.Tables(0).Rows(i)("time").ToString().Substring(5, 2), Data24)
                                            End If
                                            If RadioButton_Y.IsChecked = True Then

                                                Get_Year(DaSet.Tables(0).Rows(i)("time").ToString().Substring(0, 4), Data24, Start_Time.Text.Substring(0, 4))
                                            End If

                                            Get_SQL_RESULT(s1StrsearchMap)
                                            ' Plots at the row's own longitude and latitude, not
                                            ' at the box corner that the variable names suggest.
                                            showbmp(lefx1, downy1, s1StrsearchMap, "")
                                        Next
                                        ' Set after the first table, so later months take the
                                        ' day-01 lower bound.
                                        linshi2 = 1
                                    Else

                                        ' A later month before the end month. The box bounds are
                                        ' the same, and the time runs from day 01 to the end-based
                                        ' day-31 bound.
                                        DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM " & QuoteSqlName(s1Strsearch.Substring(0, 7)) & vbTab & "WHERE (latitude > '" + downy.ToString + "') AND (latitude < '" + upy.ToString + "') AND (longitude > '" + lefx.ToString + "') AND (longitude < '" + ritx.ToString + "') AND time>= '" & QuoteSqlText(s1Strsearch.Substring(0, 8)) & "01' AND time<='" & QuoteSqlText(s1Stredsearch.Substring(0, 8)) & "31 " & QuoteSqlText(s1Strsearch.Substring(11)) & "'", txtMsg, txtAffectRows, sp, False, True, Nothing)

                                        For i = 0 To txtAffectRows - 1
                                            Dim lefx1 As Object = DaSet.Tables(0).Rows(i)("longitude")
                                            Dim downy1 As Object = DaSet.Tables(0).Rows(i)("latitude")
                                            Dim s1StrsearchMap As Object = DaSet.Tables(0).Rows(i)("Strength")

                                            If RadioButton_H.IsChecked = True Then

                                                Get24H(DaSet.Tables(0).Rows(i)("time").ToString().Substring(11, 2), Data24)
                                            End If
                                            If RadioButton_D.IsChecked = True Then

                                                Get_Day(DaSet.Tables(0).Rows(i)("time").ToString().Substring(8, 2), Data24)
                                            End If

                                            If RadioButton_M.IsChecked = True Then

                                                Get_Month(DaSet.Tables(0).Rows(i)("time").ToString().Substring(5, 2), Data24)
                                            End If
                                            If RadioButton_Y.IsChecked = True Then

                                                Get_Year(DaSet.Tables(0).Rows(i)("time").ToString().Substring(0, 4), Data24, Start_Time.Text.Substring(0, 4))
                                            End If

                                            Get_SQL_RESULT(s1StrsearchMap)
                                            showbmp(lefx1, downy1, s1StrsearchMap, "")
                                        Next
                                    End If
                                Else
                                    If (linshi2 = 0) Then

                                        ' Start and end fall in the same month, so one table is
                                        ' read with both exact timestamps and the box filter.
                                        DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM " & QuoteSqlName(s1Strsearch.Substring(0, 7)) & vbTab & "WHERE (latitude > '" + downy.ToString + "') AND (latitude < '" + upy.ToString + "') AND (longitude > '" + lefx.ToString + "') AND (longitude < '" + ritx.ToString + "') AND time>= '" & QuoteSqlText(s1Strsearch) & "' AND time<='" & QuoteSqlText(s1Stredsearch) & "'", txtMsg, txtAffectRows, sp, False, True, Nothing)

                                        For i = 0 To txtAffectRows - 1
                                            Dim lefx1 As Object = DaSet.Tables(0).Rows(i)("longitude")
                                            Dim downy1 As Object = DaSet.Tables(0).Rows(i)("latitude")
                                            Dim s1StrsearchMap As Object = DaSet.Tables(0).Rows(i)("Strength")

                                            If RadioButton_H.IsChecked = True Then

                                                Get24H(DaSet.Tables(0).Rows(i)("time").ToString().Substring(11, 2), Data24)
                                            End If
                                            If RadioButton_D.IsChecked = True Then

                                                Get_Day(DaSet.Tables(0).Rows(i)("time").ToString().Substring(8, 2), Data24)
                                            End If

                                            If RadioButton_M.IsChecked = True Then

                                                Get_Month(DaSet.Tables(0).Rows(i)("time").ToString().Substring(5, 2), Data24)
                                            End If
                                            If RadioButton_Y.IsChecked = True Then

                                                Get_Year(DaSet.Tables(0).Rows(i)("time").ToString().Substring(0, 4), Data24, Start_Time.Text.Substring(0, 4))
                                            End If

                                            Get_SQL_RESULT(s1StrsearchMap)
                                            showbmp(lefx1, downy1, s1StrsearchMap, "")
                                        Next
                                    Else
                                        ' The end month reached from an earlier month runs from
                                        ' day 01 up to the exact end timestamp, still within the
                                        ' box.
                                        DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM " & QuoteSqlName(s1Strsearch.Substring(0, 7)) & vbTab & "WHERE (latitude > '" + downy.ToString + "') AND (latitude < '" + upy.ToString + "') AND (longitude > '" + lefx.ToString + "') AND (longitude < '" + ritx.ToString + "') AND time>= '" & QuoteSqlText(s1Strsearch.Substring(0, 8)) & "01' AND time<='" & QuoteSqlText(s1Stredsearch) & "'", txtMsg, txtAffectRows, sp, False, True, Nothing)

                                        For i = 0 To txtAffectRows - 1
                                            Dim lefx1 As Object = DaSet.Tables(0).Rows(i)("longitude")
                                            Dim downy1 As Object = DaSet.Tables(0).Rows(i)("latitude")
                                            Dim s1StrsearchMap As Object = DaSet.Tables(0).Rows(i)("Strength")

                                            If RadioButton_H.IsChecked = True Then

                                                Get24H(DaSet.Tables(0).Rows(i)("time").ToString().Substring(11, 2), Data24)
                                            End If
                                            If RadioButton_D.IsChecked = True Then

                                                Get_Day(DaSet.Tables(0).Rows(i)("time").ToString().Substring(8, 2), Data24)
                                            End If

                                            If RadioButton_M.IsChecked = True Then

                                                Get_Month(DaSet.Tables(0).Rows(i)("time").ToString().Substring(5, 2), Data24)
                                            End If
                                            If RadioButton_Y.IsChecked = True Then

                                                Get_Year(DaSet.Tables(0).Rows(i)("time").ToString().Substring(0, 4), Data24, Start_Time.Text.Substring(0, 4))
                                            End If

                                            Get_SQL_RESULT(s1StrsearchMap)
                                            showbmp(lefx1, downy1, s1StrsearchMap, "")
                                        Next
                                    End If
                                End If
                                ' Advances the month the same way as the circle search, keeping
                                ' the month two characters wide.
                                s1Strsearch = s1Strsearch.Substring(0, 5) + getformat((Integer.Parse(s1Strsearch.Substring(5, 2)) + 1).ToString()) + s1Strsearch.Substring(7)
                                ' One count per monthly table, continuing any count left from the
                                ' circle mode.
                                multi_thread = multi_thread + 1
                                Class_Progress_list_CYVEVAN.per1 = multi_thread
                            End While
                        End If

                        ' In years before the end year, every remaining month up to 12 is read
                        ' with the box filter.
                        If (Integer.Parse(s1Strsearch.Substring(0, 4)) < Integer.Parse(s1Stredsearch.Substring(0, 4))) Then
                            While (Integer.Parse(s1Strsearch.Substring(5, 2)) <= 12)
                                If (linshi2 = 0) Then

                                    ' The first table of the search when it falls in an earlier
                                    ' year: exact start timestamp, end-based day-31 upper bound.
                                    DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM " & QuoteSqlName(s1Strsearch.Substring(0, 7)) & vbTab & "WHERE (latitude > '" + downy.ToString + "') AND (latitude < '" + upy.ToString + "') AND (longitude > '" + lefx.ToString + "') AND (longitude < '" + ritx.ToString + "') AND time>= '" & QuoteSqlText(s1Strsearch) & "' AND time<='" & QuoteSqlText(s1Stredsearch.Substring(0, 8)) & "31 " & QuoteSqlText(s1Strsearch.Substring(11)) & "'", txtMsg, txtAffectRows, sp, False, True, Nothing)

                                    For i = 0 To txtAffectRows - 1
                                        Dim lefx1 As Object = DaSet.Tables(0).Rows(i)("longitude")
                                        Dim downy1 As Object = DaSet.Tables(0).Rows(i)("latitude")
                                        Dim s1StrsearchMap As Object = DaSet.Tables(0).Rows(i)("Strength")

                                        If RadioButton_H.IsChecked = True Then

                                            Get24H(DaSet.Tables(0).Rows(i)("time").ToString().Substring(11, 2), Data24)
                                        End If
                                        If RadioButton_D.IsChecked = True Then

                                            Get_Day(DaSet.Tables(0).Rows(i)("time").ToString().Substring(8, 2), Data24)
                                        End If

                                        If RadioButton_M.IsChecked = True Then

                                            Get_Month(DaSet.Tables(0).Rows(i)("time").ToString().Substring(5, 2), Data24)
                                        End If
                                        If RadioButton_Y.IsChecked = True Then

                                            Get_Year(DaSet.Tables(0).Rows(i)("time").ToString().Substring(0, 4), Data24, Start_Time.Text.Substring(0, 4))
                                        End If

                                        Get_SQL_RESULT(s1StrsearchMap)
                                        showbmp(lefx1, downy1, s1StrsearchMap, "")
                                    Next
                                    linshi2 = 1
                                Else
                                    ' Later months of an earlier year: day-01 lower bound,
                                    ' end-based upper bound, same box.
                                    DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM " & QuoteSqlName(s1Strsearch.Substring(0, 7)) & vbTab & "WHERE (latitude > '" + downy.ToString + "') AND (latitude < '" + upy.ToString + "') AND (longitude > '" + lefx.ToString + "') AND (longitude < '" + ritx.ToString + "') AND time>= '" & QuoteSqlText(s1Strsearch.Substring(0, 8)) & "01' AND time<='" & QuoteSqlText(s1Stredsearch.Substring(0, 8)) & "31 " & QuoteSqlText(s1Strsearch.Substring(11)) & "'", txtMsg, txtAffectRows, sp, False, True, Nothing)

                                    For i = 0 To txtAffectRows - 1
                                        Dim lefx1 As Object = DaSet.Tables(0).Rows(i)("longitude")
                                        Dim downy1 As Object = DaSet.Tables(0).Rows(i)("latitude")
                                        Dim s1StrsearchMap As Object = DaSet.Tables(0).Rows(i)("Strength")

                                        If RadioButton_H.IsChecked = True Then

                                            Get24H(DaSet.Tables(0).Rows(i)("time").ToString().Substring(11, 2), Data24)
                                        End If
                                        If RadioButton_D.IsChecked = True Then

                                            Get_Day(DaSet.Tables(0).Rows(i)("time").ToString().Substring(8, 2), Data24)
                                        End If

                                        If RadioButton_M.IsChecked = True Then

                                            Get_Month(DaSet.Tables(0).Rows(i)("time").ToString().Substring(5, 2), Data24)
                                        End If
                                        If RadioButton_Y.IsChecked = True Then

                                            Get_Year(DaSet.Tables(0).Rows(i)("time").ToString().Substring(0, 4), Data24, Start_Time.Text.Substring(0, 4))
                                        End If

                                        Get_SQL_RESULT(s1StrsearchMap)
                                        showbmp(lefx1, downy1, s1StrsearchMap, "")
                                    Next
                                End If
                                ' Advances the month, keeping it two characters wide so the loop
                                ' test can read characters 5-6.
                                s1Strsearch = s1Strsearch.Substring(0, 5) + getformat((Integer.Parse(s1Strsearch.Substring(5, 2)) + 1).ToString()) + s1Strsearch.Substring(7)
                                multi_thread = multi_thread + 1
                                Class_Progress_list_CYVEVAN.per1 = multi_thread
                            End While
                        End If
                        ' Rolls over to January of the next year, as in the circle search.
                        s1Strsearch = (Integer.Parse(s1Strsearch.Substring(0, 4)) + 1).ToString() + "-01" + s1Strsearch.Substring(7)
                    End While
                    ' Stops the display before the charts and result window appear.
                    jdt.Sstop()
                    ' Cleared after stopping so that the Catch's IsNot Nothing test skips it if a
                    ' later step throws.
                    jdt = Nothing
                    ' Builds the bar chart for the checked unit from Data24, with the slot counts
                    ' IniXdata used.
                    If RadioButton_H.IsChecked = True Then
                        ShowBar("24小时闪电频度", Data24, 48)
                    End If

                    If RadioButton_D.IsChecked = True Then

                        ShowBar("月闪电频度", Data24, System.DateTime.DaysInMonth(CType(Start_Time.Text.Substring(0, 4), Integer), CType(Start_Time.Text.Substring(5, 2), Integer)) * 2)
                    End If
                    If RadioButton_M.IsChecked = True Then

                        ShowBar(Start_Time.Text.Substring(0, 4) + "年 闪电频度", Data24, 24)
                    End If
                    If RadioButton_Y.IsChecked = True Then

                        ShowBar(Start_Time.Text.Substring(0, 4) + "—" + End_Time.Text.Substring(0, 4) + "年 闪电频度", Data24, (Integer.Parse(End_Time.Text.Substring(0, 4)) - Integer.Parse(Start_Time.Text.Substring(0, 4)) + 1) * 2)
                    End If
                    ' The rectangle mode's own result window. Its totals come only from rows
                    ' inside the box.
                    Dim form As New Window_CYVEVAN_Result

                    ' The result text uses the same layout as the circle mode's, with the totals
                    ' built by Get_SQL_RESULT during this mode.
                    form.RichTextBox_Result.AppendText(SQL_Provinece & " " & SQL_City & " " & SQL_District & " 从 " & SQL_Start_Time & " 到 " & SQL_End_Time & " 负闪次数为 " & SQL_Negative_flash_times & " 其中最大负闪为 " & SQL_The_Max_Negative_flash & " 正闪次数为 " & SQL_Are_flash_times & " 其中最大正闪为 " & SQL_The_Max_Are_flash & " 总闪数为 " & SQL_Total_flash_times)
                    form.Show()


                End If
            Else
                ' Reached when FLAG is 0.
                MsgBox("请检查输入的要查询的数值是否正确！")
            End If


        Catch ex As Exception
            ' Any failure lands here and restores the arrow cursor: a parse error, date text too
            ' short, an invalid month passed to DaysInMonth, or a service error. The message box
            ' is titled with SoftWare_Name.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            ' Only a display that is still running is stopped. After a normal end jdt is Nothing,
            ' and before it was created the test also skips it.
            If jdt IsNot Nothing Then jdt.Sstop()
            ' Shows the exception text in a critical message box. Data24, the plotted points and
            ' the totals keep whatever the search reached before it failed.
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            ' Leaves the handler after the message. No chart or result window is shown for the
            ' failed search.
            Exit Sub

        End Try
    End Sub

End Class
