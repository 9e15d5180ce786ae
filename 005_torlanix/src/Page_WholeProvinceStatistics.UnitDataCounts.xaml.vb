' Builds per-unit tallies of test records by loading every row of basicinfo_units and
' FLDQJC_AllData through the_svc.EXE_SQL_CAL, then, for each unit row, scanning every test row
' against 22 conditions. Each condition combines detectionunit_code, DetectionCycle ("半年" or "一年")
' and further column tests. Counters are zeroed at the start of each unit pass. After the scan,
' the 半年 and 一年 counters are summed into combined totals. Each pass ends with a modal box showing
' the pass index and its elapsed seconds, and a final "完成" box follows the last unit.
Imports C1.WPF
Imports C1.WPF.FlexGrid
Imports System.Windows.Controls
Partial Public Class Page_WholeProvinceStatistics
    Inherits Page

    ''' <summary>
    ''' Copies both date text boxes into State_DateTime and End_DateTime first. Both queries below
    ''' select whole tables with no WHERE clause, so every row is pulled into memory before counting
    ''' starts.
    ''' </summary>
    Private Sub CountUnitFilings()
        State_DateTime = TextBox_DQJC_StartDateTime.Text
        End_DateTime = TextBox_DQJC_EndDateTime.Text
        '----------------------------------------------
        Dim FF_填报个数 As Integer = 0
        Dim FF_填报总数 As Integer = 0
        Dim FF_填报个数_Red As Integer = 0
        Dim FF_合格 As Integer = 0
        Dim FF_预警 As Integer = 0
        Dim FF_复检 As Integer = 0
        ' 半年 counters, filled only by test rows whose DetectionCycle text is exactly "半年".
        Dim FF_半年_填报个数 As Integer = 0
        Dim FF_半年_填报总数 As Integer = 0
        Dim FF_半年_填报个数_Red As Integer = 0
        Dim FF_半年_合格 As Integer = 0
        Dim FF_半年_预警 As Integer = 0
        Dim FF_半年_复检 As Integer = 0
        ' 一年 counters mirror the 半年 group, matching DetectionCycle "一年" instead.
        Dim FF_一年_填报个数 As Integer = 0
        Dim FF_一年_填报总数 As Integer = 0
        Dim FF_一年_填报个数_Red As Integer = 0
        Dim FF_一年_合格 As Integer = 0
        Dim FF_一年_预警 As Integer = 0
        Dim FF_一年_复检 As Integer = 0
        ' From here on, the counters also require industry_type "重点单位" and apply only to the 半年
        ' cycle.
        Dim FF_半年_是否重点 As Integer = 0
        Dim FF_半年_填报总数_Red_Error As Integer = 0
        Dim FF_半年_填报总数_Error As Integer = 0
        Dim FF_半年_合格_Error As Integer = 0
        Dim FF_半年_预警_Error As Integer = 0
        Dim FF_半年_复检_Error As Integer = 0
        ' The Error1 variants test the second character of test_state, while the Error variants
        ' above test the third.
        Dim FF_半年_填报总数_Error1 As Integer = 0
        Dim FF_半年_合格_Error1 As Integer = 0
        Dim FF_半年_预警_Error1 As Integer = 0
        Dim FF_半年_复检_Error1 As Integer = 0
        '----------------------------------------------
        DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units", txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True) '查出所有点位数据
        If txtAffectRows = 0 Then MsgBox("er")
        ' The test table is loaded once and reused for every unit, so the work grows as units ×
        ' test rows; for example, 200 units and 10,000 test rows give 2,000,000 row checks.
        DaSet1 = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_AllData", txtMsg1, txtAffectRows1, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, SP1, True) '查出所有检测数据
        If txtAffectRows1 = 0 Then MsgBox("er")
        ' One pass per unit row; j is zero-based.
        For j As Integer = 0 To DaSet.Tables(0).Rows.Count - 1
            ' Per-pass start time, paired with endtime to report how long this unit's scan took.
            Dim starttime As Date = Date.Now
            ' Zeroing here keeps one unit's counts from carrying into the next.
            FF_填报个数 = 0
            FF_填报总数 = 0
            FF_填报个数_Red = 0
            FF_合格 = 0
            FF_预警 = 0
            FF_复检 = 0
            FF_半年_填报个数 = 0
            FF_半年_填报总数 = 0
            FF_半年_填报个数_Red = 0
            FF_半年_合格 = 0
            FF_半年_预警 = 0
            FF_半年_复检 = 0
            FF_一年_填报个数 = 0
            FF_一年_填报总数 = 0
            FF_一年_填报个数_Red = 0
            FF_一年_合格 = 0
            FF_一年_预警 = 0
            FF_一年_复检 = 0
            FF_半年_是否重点 = 0
            FF_半年_填报总数_Red_Error = 0
            FF_半年_填报总数_Error = 0
            FF_半年_合格_Error = 0
            FF_半年_预警_Error = 0
            FF_半年_复检_Error = 0
            FF_半年_填报总数_Error1 = 0
            FF_半年_合格_Error1 = 0
            FF_半年_预警_Error1 = 0
            FF_半年_复检_Error1 = 0
            ' The code is compared as text, so test rows match on ToString form regardless of the
            ' column's stored type.
            Dim DetectionUnit_Code As String = DaSet.Tables(0).Rows(j)("detectionunit_code").ToString
            ' Full scan of all test rows for the current unit; no index or grouping narrows it.
            For i As Integer = 0 To DaSet1.Tables(0).Rows.Count - 1
                ' Rows with a DBNull test_state are skipped entirely, even for counters that never
                ' read test_state. The rest must hold at least one character, because Substring(0,
                ' 1) reads the first.
                If Not IsDBNull(DaSet1.Tables(0).Rows(i)("test_state")) Then
                    ' VB's And evaluates every operand, so each condition reads all its columns
                    ' even when the unit code already fails. This counter needs a matching unit, a
                    ' non-null testmark and cycle "半年".
                    If (DaSet1.Tables(0).Rows(i)("detectionunit_code").ToString = DetectionUnit_Code) And Not IsDBNull(DaSet1.Tables(0).Rows(i)("testmark")) And DaSet1.Tables(0).Rows(i)("DetectionCycle").ToString = "半年" Then FF_半年_填报个数 = FF_半年_填报个数 + 1
                    ' Same as the previous line, plus siteisclosing whose text equals "true".
                    If (DaSet1.Tables(0).Rows(i)("detectionunit_code").ToString = DetectionUnit_Code) And Not IsDBNull(DaSet1.Tables(0).Rows(i)("testmark")) And DaSet1.Tables(0).Rows(i)("DetectionCycle").ToString = "半年" And DaSet1.Tables(0).Rows(i)("siteisclosing").ToString = "true" Then FF_半年_填报总数 = FF_半年_填报总数 + 1
                    ' Requires the first character of test_state to be "1" and testmark text "1".
                    ' A DBNull testmark turns into empty text and fails that test, so no separate
                    ' null check is needed.
                    If DaSet1.Tables(0).Rows(i)("test_state").ToString.Substring(0, 1) = "1" And DaSet1.Tables(0).Rows(i)("detectionunit_code").ToString = DetectionUnit_Code And DaSet1.Tables(0).Rows(i)("testmark").ToString = "1" And DaSet1.Tables(0).Rows(i)("DetectionCycle").ToString = "半年" Then FF_半年_填报个数_Red = FF_半年_填报个数_Red + 1
                    ' Narrows the previous condition to testresult "合格".
                    If DaSet1.Tables(0).Rows(i)("test_state").ToString.Substring(0, 1) = "1" And DaSet1.Tables(0).Rows(i)("detectionunit_code").ToString = DetectionUnit_Code And DaSet1.Tables(0).Rows(i)("testmark").ToString = "1" And DaSet1.Tables(0).Rows(i)("testresult").ToString = "合格" And DaSet1.Tables(0).Rows(i)("DetectionCycle").ToString = "半年" Then FF_半年_合格 = FF_半年_合格 + 1
                    ' Narrows the base condition to dangernotice "1".
                    If DaSet1.Tables(0).Rows(i)("test_state").ToString.Substring(0, 1) = "1" And DaSet1.Tables(0).Rows(i)("detectionunit_code").ToString = DetectionUnit_Code And DaSet1.Tables(0).Rows(i)("testmark").ToString = "1" And DaSet1.Tables(0).Rows(i)("dangernotice").ToString = "1" And DaSet1.Tables(0).Rows(i)("DetectionCycle").ToString = "半年" Then FF_半年_预警 = FF_半年_预警 + 1
                    ' Narrows the base condition to FJ_number "1".
                    If DaSet1.Tables(0).Rows(i)("test_state").ToString.Substring(0, 1) = "1" And DaSet1.Tables(0).Rows(i)("detectionunit_code").ToString = DetectionUnit_Code And DaSet1.Tables(0).Rows(i)("testmark").ToString = "1" And DaSet1.Tables(0).Rows(i)("FJ_number").ToString = "1" And DaSet1.Tables(0).Rows(i)("DetectionCycle").ToString = "半年" Then FF_半年_复检 = FF_半年_复检 + 1
                    ' Repeats the six 半年 conditions above with DetectionCycle "一年", in the same
                    ' order.
                    If (DaSet1.Tables(0).Rows(i)("detectionunit_code").ToString = DetectionUnit_Code) And Not IsDBNull(DaSet1.Tables(0).Rows(i)("testmark")) And DaSet1.Tables(0).Rows(i)("DetectionCycle").ToString = "一年" Then FF_一年_填报个数 = FF_一年_填报个数 + 1
                    If (DaSet1.Tables(0).Rows(i)("detectionunit_code").ToString = DetectionUnit_Code) And Not IsDBNull(DaSet1.Tables(0).Rows(i)("testmark")) And DaSet1.Tables(0).Rows(i)("DetectionCycle").ToString = "一年" And DaSet1.Tables(0).Rows(i)("siteisclosing").ToString = "true" Then FF_一年_填报总数 = FF_一年_填报总数 + 1
                    If DaSet1.Tables(0).Rows(i)("test_state").ToString.Substring(0, 1) = "1" And DaSet1.Tables(0).Rows(i)("detectionunit_code").ToString = DetectionUnit_Code And DaSet1.Tables(0).Rows(i)("testmark").ToString = "1" And DaSet1.Tables(0).Rows(i)("DetectionCycle").ToString = "一年" Then FF_一年_填报个数_Red = FF_一年_填报个数_Red + 1
                    If DaSet1.Tables(0).Rows(i)("test_state").ToString.Substring(0, 1) = "1" And DaSet1.Tables(0).Rows(i)("detectionunit_code").ToString = DetectionUnit_Code And DaSet1.Tables(0).Rows(i)("testmark").ToString = "1" And DaSet1.Tables(0).Rows(i)("testresult").ToString = "合格" And DaSet1.Tables(0).Rows(i)("DetectionCycle").ToString = "一年" Then FF_一年_合格 = FF_一年_合格 + 1
                    If DaSet1.Tables(0).Rows(i)("test_state").ToString.Substring(0, 1) = "1" And DaSet1.Tables(0).Rows(i)("detectionunit_code").ToString = DetectionUnit_Code And DaSet1.Tables(0).Rows(i)("testmark").ToString = "1" And DaSet1.Tables(0).Rows(i)("dangernotice").ToString = "1" And DaSet1.Tables(0).Rows(i)("DetectionCycle").ToString = "一年" Then FF_一年_预警 = FF_一年_预警 + 1
                    If DaSet1.Tables(0).Rows(i)("test_state").ToString.Substring(0, 1) = "1" And DaSet1.Tables(0).Rows(i)("detectionunit_code").ToString = DetectionUnit_Code And DaSet1.Tables(0).Rows(i)("testmark").ToString = "1" And DaSet1.Tables(0).Rows(i)("FJ_number").ToString = "1" And DaSet1.Tables(0).Rows(i)("DetectionCycle").ToString = "一年" Then FF_一年_复检 = FF_一年_复检 + 1
                    ' Like the first 半年 condition, but only rows with industry_type "重点单位".
                    If (DaSet1.Tables(0).Rows(i)("detectionunit_code").ToString = DetectionUnit_Code) And Not IsDBNull(DaSet1.Tables(0).Rows(i)("testmark")) And DaSet1.Tables(0).Rows(i)("DetectionCycle").ToString = "半年" And DaSet1.Tables(0).Rows(i)("industry_type").ToString = "重点单位" Then FF_半年_是否重点 = FF_半年_是否重点 + 1
                    ' Adds siteisclosing "true" to the 重点单位 half-year filter.
                    If (DaSet1.Tables(0).Rows(i)("detectionunit_code").ToString = DetectionUnit_Code) And Not IsDBNull(DaSet1.Tables(0).Rows(i)("testmark")) And DaSet1.Tables(0).Rows(i)("DetectionCycle").ToString = "半年" And DaSet1.Tables(0).Rows(i)("siteisclosing").ToString = "true" And DaSet1.Tables(0).Rows(i)("industry_type").ToString = "重点单位" Then FF_半年_填报总数_Red_Error = FF_半年_填报总数_Red_Error + 1
                    ' PadRight(3) lets Substring(2, 1) work on short states. "101" gives "1" and
                    ' counts; "1" pads to "1  ", gives a space, and does not count.
                    If DaSet1.Tables(0).Rows(i)("test_state").ToString.Substring(0, 1) = "1" And DaSet1.Tables(0).Rows(i)("detectionunit_code").ToString = DetectionUnit_Code And DaSet1.Tables(0).Rows(i)("testmark").ToString = "1" And DaSet1.Tables(0).Rows(i)("DetectionCycle").ToString = "半年" And DaSet1.Tables(0).Rows(i)("industry_type").ToString = "重点单位" And DaSet1.Tables(0).Rows(i)("test_state").ToString.PadRight(3).Substring(2, 1) = "1" Then FF_半年_填报总数_Error = FF_半年_填报总数_Error + 1
                    ' Same third-character check, restricted to testresult "合格".
                    If DaSet1.Tables(0).Rows(i)("test_state").ToString.Substring(0, 1) = "1" And DaSet1.Tables(0).Rows(i)("detectionunit_code").ToString = DetectionUnit_Code And DaSet1.Tables(0).Rows(i)("testmark").ToString = "1" And DaSet1.Tables(0).Rows(i)("testresult").ToString = "合格" And DaSet1.Tables(0).Rows(i)("DetectionCycle").ToString = "半年" And DaSet1.Tables(0).Rows(i)("industry_type").ToString = "重点单位" And DaSet1.Tables(0).Rows(i)("test_state").ToString.PadRight(3).Substring(2, 1) = "1" Then FF_半年_合格_Error = FF_半年_合格_Error + 1
                    ' Same third-character check, restricted to dangernotice "1".
                    If DaSet1.Tables(0).Rows(i)("test_state").ToString.Substring(0, 1) = "1" And DaSet1.Tables(0).Rows(i)("detectionunit_code").ToString = DetectionUnit_Code And DaSet1.Tables(0).Rows(i)("testmark").ToString = "1" And DaSet1.Tables(0).Rows(i)("dangernotice").ToString = "1" And DaSet1.Tables(0).Rows(i)("DetectionCycle").ToString = "半年" And DaSet1.Tables(0).Rows(i)("industry_type").ToString = "重点单位" And DaSet1.Tables(0).Rows(i)("test_state").ToString.PadRight(3).Substring(2, 1) = "1" Then FF_半年_预警_Error = FF_半年_预警_Error + 1
                    ' Unlike its neighbours, this one has no test_state position check beyond the
                    ' first character.
                    If DaSet1.Tables(0).Rows(i)("test_state").ToString.Substring(0, 1) = "1" And DaSet1.Tables(0).Rows(i)("detectionunit_code").ToString = DetectionUnit_Code And DaSet1.Tables(0).Rows(i)("testmark").ToString = "1" And DaSet1.Tables(0).Rows(i)("FJ_number").ToString = "1" And DaSet1.Tables(0).Rows(i)("DetectionCycle").ToString = "半年" And DaSet1.Tables(0).Rows(i)("industry_type").ToString = "重点单位" Then FF_半年_复检_Error = FF_半年_复检_Error + 1
                    ' Second-character check: "110" gives "1" at index 1 and counts, while "101"
                    ' does not.
                    If DaSet1.Tables(0).Rows(i)("test_state").ToString.Substring(0, 1) = "1" And DaSet1.Tables(0).Rows(i)("detectionunit_code").ToString = DetectionUnit_Code And DaSet1.Tables(0).Rows(i)("testmark").ToString = "1" And DaSet1.Tables(0).Rows(i)("DetectionCycle").ToString = "半年" And DaSet1.Tables(0).Rows(i)("industry_type").ToString = "重点单位" And DaSet1.Tables(0).Rows(i)("test_state").ToString.PadRight(3).Substring(1, 1) = "1" Then FF_半年_填报总数_Error1 = FF_半年_填报总数_Error1 + 1
                    If DaSet1.Tables(0).Rows(i)("test_state").ToString.Substring(0, 1) = "1" And DaSet1.Tables(0).Rows(i)("detectionunit_code").ToString = DetectionUnit_Code And DaSet1.Tables(0).Rows(i)("testmark").ToString = "1" And DaSet1.Tables(0).Rows(i)("testresult").ToString = "合格" And DaSet1.Tables(0).Rows(i)("DetectionCycle").ToString = "半年" And DaSet1.Tables(0).Rows(i)("industry_type").ToString = "重点单位" And DaSet1.Tables(0).Rows(i)("test_state").ToString.PadRight(3).Substring(1, 1) = "1" Then FF_半年_合格_Error1 = FF_半年_合格_Error1 + 1
                    If DaSet1.Tables(0).Rows(i)("test_state").ToString.Substring(0, 1) = "1" And DaSet1.Tables(0).Rows(i)("detectionunit_code").ToString = DetectionUnit_Code And DaSet1.Tables(0).Rows(i)("testmark").ToString = "1" And DaSet1.Tables(0).Rows(i)("dangernotice").ToString = "1" And DaSet1.Tables(0).Rows(i)("DetectionCycle").ToString = "半年" And DaSet1.Tables(0).Rows(i)("industry_type").ToString = "重点单位" And DaSet1.Tables(0).Rows(i)("test_state").ToString.PadRight(3).Substring(1, 1) = "1" Then FF_半年_预警_Error1 = FF_半年_预警_Error1 + 1
                    If DaSet1.Tables(0).Rows(i)("test_state").ToString.Substring(0, 1) = "1" And DaSet1.Tables(0).Rows(i)("detectionunit_code").ToString = DetectionUnit_Code And DaSet1.Tables(0).Rows(i)("testmark").ToString = "1" And DaSet1.Tables(0).Rows(i)("FJ_number").ToString = "1" And DaSet1.Tables(0).Rows(i)("DetectionCycle").ToString = "半年" And DaSet1.Tables(0).Rows(i)("industry_type").ToString = "重点单位" And DaSet1.Tables(0).Rows(i)("test_state").ToString.PadRight(3).Substring(1, 1) = "1" Then FF_半年_复检_Error1 = FF_半年_复检_Error1 + 1
                End If
            Next
            ' Combined totals add only the two cycles. A row whose DetectionCycle is neither "半年"
            ' nor "一年" is counted in no total.
            FF_填报个数 = FF_半年_填报个数 + FF_一年_填报个数
            FF_填报总数 = FF_半年_填报总数 + FF_一年_填报总数
            FF_填报个数_Red = FF_半年_填报个数_Red + FF_一年_填报个数_Red
            FF_合格 = FF_半年_合格 + FF_一年_合格
            FF_预警 = FF_半年_预警 + FF_一年_预警
            FF_复检 = FF_半年_复检 + FF_一年_复检
            ' endtime minus starttime gives a TimeSpan covering the inner scan and the summing.
            Dim endtime As Date = Date.Now
            Dim ts = endtime - starttime
            ' Shows j and Rows.Count - 1, both zero-based, so with 5 units the last box reads
            ' "第：4次（共4次）". The modal box halts the loop until it is closed.
            MsgBox("外层第：" & j.ToString & "次（共" & (DaSet.Tables(0).Rows.Count - 1).ToString & "次）-耗时" & Convert.ToDouble(ts.TotalSeconds).ToString & "秒")
        Next
        ' Reached after the last unit's timing box has been closed.
        MsgBox("完成")
    End Sub

End Class
