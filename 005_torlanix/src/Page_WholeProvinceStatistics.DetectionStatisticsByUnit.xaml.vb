Imports System.Data.SqlServerCe
Imports Microsoft.Reporting.WinForms
Imports System.IO
Imports Microsoft.Win32
Imports System.Drawing
Imports System.Windows.Input

Imports C1.WPF.FlexGrid
Imports C1.WPF

Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Handles the statistics button for detection statistics by unit. It checks the scope inputs,
    ''' then follows one of two paths. For province-wide scope under AuthorizeMode "C3", the server
    ''' computes the statistics and its result table is copied into the local cache. Any other case
    ''' refreshes the local result through Sub_Statistics_InsertResult. Both paths end by filtering
    ''' the cached FLDQJC_Statistics_CityDetailed table by scope and showing it in a freshly built
    ''' ReportViewer.
    ''' </summary>
    Private Sub Button_检测统计11_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_检测统计11.Click

        ' Ticking the clear box here makes every later "recompute?" test in this handler take the
        ' recompute branch under "A1", so a cached result is never reused in that mode.
        If SYS_IsRegister.AuthorizeMode = "A1" Then
            Me.CheckBox_DQJC_JC_Clear11.IsChecked = True '如果为试用版则需要重新统计
        End If
        Try
            ' txtMsg and txtAffectRows are shared out-parameters. Every ExecuteSQL and EXE_SQL_CAL
            ' call below overwrites them, and the branches read txtAffectRows as the row count of
            ' the most recent call, so they must start cleared.
            txtMsg = ""
            txtAffectRows = 0

            ' Input checks before any database work. The industry text is trimmed, so a blank of
            ' only spaces is rejected. The city and unit texts are compared untrimmed, so a value
            ' of only spaces passes.
            If RadioButton_具体行业类别11.IsChecked = True And Trim(TextBox_IndustryType11.Text) = "" Then
                MsgBox("请先选择要查询的行业类别！", vbInformation, "提示")
                Exit Sub
            End If

            If RadioButton_统计范围_地区11.IsChecked = True And TextBox_City11.Text = "" Then
                MsgBox("请选择要查询统计的地区！", vbInformation, "提示")
                Exit Sub
            End If

            If RadioButton_统计范围_机构11.IsChecked = True And TextBox_Unit11.Text = "" Then
                MsgBox("请选择要查询统计的防雷技术服务机构！", vbInformation, "提示")
                Exit Sub
            End If
            '************************************************************************************判断是否统计一下防雷检测情况，如果没有统计，将提示用户需要统计一下防雷检测情况才能查看报表

            If RadioButton_统计范围_全省11.IsChecked = True And SYS_IsRegister.AuthorizeMode = "C3" Then
                ' This block runs only for province-wide scope under "C3". It first probes the
                ' local cache table FLDQJC_Statistics_CityDetailed_RE for a marker row whose type
                ' is the chosen industry or "所有行业". The row's date must equal the start text
                ' immediately followed by the end text, with no separator.
                If RadioButton_具体行业类别11.IsChecked = True Then
                    local_cdo.ExecuteSQL("select *  from FLDQJC_Statistics_CityDetailed_RE where type='" & TextBox_IndustryType11.Text.Replace("'", "''") & "' and date='" & (TextBox_DQJC_StartDateTime11.Text & TextBox_DQJC_EndDateTime11.Text).Replace("'", "''") & "' ", txtMsg, txtAffectRows)
                Else
                    local_cdo.ExecuteSQL("select *  from FLDQJC_Statistics_CityDetailed_RE where type='所有行业' and date='" & (TextBox_DQJC_StartDateTime11.Text & TextBox_DQJC_EndDateTime11.Text).Replace("'", "''") & "' ", txtMsg, txtAffectRows)
                End If
                ' A recompute starts when the cache probe matched no row, or when the clear box is
                ' ticked. Otherwise control reaches the empty Else further down, and the report is
                ' built from whatever the local table already holds.
                If txtAffectRows <= 0 Or CheckBox_DQJC_JC_Clear11.IsChecked = True Then
                    '正要统计
                    sql = "select Server_Isalive,getdate() as aaa  from FLDQJC_Statistics_CityDetailed_State"
                    ' The two Case arms differ only in the second-to-last Boolean passed to
                    ' EXE_SQL_CAL: False for "A1", True for "B2", "C3" and "D4". This pattern
                    ' repeats for every server query in this handler. A mode outside these four
                    ' runs no query here.
                    Select Case SYS_IsRegister.AuthorizeMode
                        Case "A1"
                            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, False, True) '使用正常连接，非缓存连接
                        Case "B2", "C3", "D4"
                            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, True, True) '使用正常连接，非缓存连接
                    End Select
                    '**********************************************************************************************
                    Dim IF_Statistics As String
                    Dim Now_DateTime As String
                    ' Both values come from the first row of the server state table. If that table
                    ' is empty, Rows(0) throws, and the outer Catch shows the network-failure
                    ' message. Now_DateTime holds the server's getdate() and is converted to a
                    ' Date by implicit conversion.
                    IF_Statistics = DaSet.Tables(0).Rows(0).Item("Server_Isalive").ToString()
                    Now_DateTime = DaSet.Tables(0).Rows(0).Item("aaa").ToString()
                    Dim now_date As Date '定义系统时间变量
                    now_date = Now_DateTime
                    '***************************************************************'按统计范围统计
                    Dim Type As String = ""
                    ' Type is the industry key written to the server state and to the local cache
                    ' markers. Both the explosion/fire and the all-industries choices map to
                    ' "所有行业". A specific industry uses the textbox text with single quotes
                    ' doubled, so it can go straight into the SQL literals below.
                    If (RadioButton_爆炸火灾场所11.IsChecked = True OrElse RadioButton_所有行业和场所11.IsChecked = True) Then '自动统计时，需要考虑是否为全部
                        Type = "所有行业"
                    Else
                        Type = TextBox_IndustryType11.Text.Replace("'", "''")
                    End If
                    ' Turns a start text shaped like "YYYY-MM-DD" into "YYYYMMDD" by taking
                    ' characters 0–3, 5–6 and 8–9. For example, "2-digit" parts "AAAA-BB-CC"
                    ' become "AAAABBCC". A text shorter than ten characters makes Substring throw,
                    ' and the outer Catch handles it.
                    Dim DQJC_State_DateTime As String = (TextBox_DQJC_StartDateTime11.Text.Substring(0, 4) & TextBox_DQJC_StartDateTime11.Text.Substring(5, 2) & TextBox_DQJC_StartDateTime11.Text.Substring(8, 2)).Replace("'", "''")
                    Dim DQJC_End_DateTime As String = (TextBox_DQJC_EndDateTime11.Text.Substring(0, 4) & TextBox_DQJC_EndDateTime11.Text.Substring(5, 2) & TextBox_DQJC_EndDateTime11.Text.Substring(8, 2)).Replace("'", "''")
                    ' Counts state rows whose Cal_State is '0'. When none match, the code takes
                    ' the time-guarded path below. When at least one matches, it takes the Else
                    ' path, which recomputes without the five-minute check.
                    sql = "select *  from FLDQJC_Statistics_CityDetailed_State where  Cal_State='0'"
                    Select Case SYS_IsRegister.AuthorizeMode
                        Case "A1"
                            the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, False, True) '使用正常连接，非缓存连接
                        Case "B2", "C3", "D4"
                            the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, True, True) '使用正常连接，非缓存连接
                    End Select
                    If txtAffectRows <= 0 Then  '没有用户在统计
                        ' Reads the last recorded Call_Time together with the server's current
                        ' time. The guard below compares them on the server clock.
                        sql = "select Call_Time,getdate() as bbb   from FLDQJC_Statistics_CityDetailed_State"
                        Select Case SYS_IsRegister.AuthorizeMode
                            Case "A1"
                                DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, False, True) '使用正常连接，非缓存连接
                            Case "B2", "C3", "D4"
                                DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, True, True) '使用正常连接，非缓存连接
                        End Select
                        Dim last_call_time As String
                        last_call_time = DaSet.Tables(0).Rows(0).Item("Call_Time").ToString()
                        Now_DateTime = DaSet.Tables(0).Rows(0).Item("bbb").ToString() '获取最后一次计算时的系统时间
                        now_date = Now_DateTime
                        ' A recompute runs only if the stored Call_Time is more than five minutes
                        ' before server time. Example: with server time 10:00 the cutoff is 09:55,
                        ' so a Call_Time of 09:54 recomputes. A Call_Time of 09:57 leads to the
                        ' Else branch, which exits silently.
                        If CDate(last_call_time) < DateAdd(DateInterval.Minute, -5, now_date) Then '如果当前系统时间的前五分钟晚于数据库中最后一次计算时的系统时间，则进行一次计算
                            '进行一次计算
                            '1设置计算任务起始时间
                            Dim set_call_time As String
                            set_call_time = ""
                            ' The call time written back comes from the client clock (Now), not
                            ' from the server. The five-minute guard therefore compares a
                            ' client-written time against server time.
                            set_call_time = Format(Now, "yyyy-MM-dd HH:mm:ss").ToString
                            '2设置计算总数
                            sql = "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103'  order by detectionunit_code"
                            Select Case SYS_IsRegister.AuthorizeMode
                                Case "A1"
                                    the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, False, True) '使用正常连接，非缓存连接
                                Case "B2", "C3", "D4"
                                    the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, True, True) '使用正常连接，非缓存连接
                            End Select
                            '2设置计算状态
                            sql = ""
                            'The_All_Date=0 ,---0是每天固定时间计算，1是全部时间段计算
                            'IndustryType="" '空值表示所有行业，如果有指定行业则计算指定行业
                            sql = "UPDATE FLDQJC_Statistics_CityDetailed_State " _
                                        & "SET Cal_State='1' " _
                                        & ",Start_Time='" & DQJC_State_DateTime & "' " _
                                        & ",End_Time='" & DQJC_End_DateTime & "' " _
                                        & ",Current_Number='0',Total_Number='" & txtAffectRows.ToString & "' " _
                                        & ", Call_Name ='" & System.Environment.MachineName & "' " _
                                        & ", Get_Already='0' " _
                                        & ", Call_Time='" & set_call_time & "' " _
                                        & ", The_All_Date='0' " _
                                        & ", IndustryType='" & Type & "'"
                            ' The UPDATE has no WHERE clause, so every row of the state table is
                            ' marked Cal_State '1'. It also records the compact date range, a zero
                            ' progress count, the unit total, this machine's name, the call time
                            ' and the industry key.
                            Select Case SYS_IsRegister.AuthorizeMode
                                Case "A1"
                                    the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, False, True) '使用正常连接，非缓存连接
                                Case "B2", "C3", "D4"
                                    the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, True, True) '使用正常连接，非缓存连接
                            End Select
                            '3计算
                            sql = ""
                            ' Starts the calculation progress display before the blocking server
                            ' call.
                            Dim myProgress_cal As Class_Progress_CAL
                            myProgress_cal = New Class_Progress_CAL
                            myProgress_cal.Start()
                            ' Asks the service to generate the province statistics on the server
                            ' for this province and detection unit. The result is read back from
                            ' the server table FLDQJC_Statistics_CityDetailed in the next step.
                            the_svc.Server_statistics_testunit(Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code) '生成报表
                            Dim myProgress As Class_Progress
                            ' A second progress window covers the fetch and the local copy. It is
                            ' stopped only after the cache markers have been updated.
                            myProgress = New Class_Progress("加载进度", "正在生成报表，请稍后...", 20)
                            myProgress.Start()


                            Dim myDaSet As System.Data.DataSet
                            ' Fetches the whole server result table. Its row count arrives in
                            ' txtAffectRows.
                            sql = "select *  from FLDQJC_Statistics_CityDetailed"
                            Select Case SYS_IsRegister.AuthorizeMode
                                Case "A1"
                                    myDaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, False, True) '使用正常连接，非缓存连接
                                Case "B2", "C3", "D4"
                                    myDaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, True, True) '使用正常连接，非缓存连接
                            End Select
                            ' The row count must be captured before the local delete, because
                            ' ExecuteSQL overwrites txtAffectRows with the number of deleted rows.
                            ' The loop would then run over the wrong range.
                            Dim rowCount As Integer = txtAffectRows
                            local_cdo.ExecuteSQL("delete  from  FLDQJC_Statistics_CityDetailed", txtMsg, txtAffectRows)
                            ' Copies the server rows into the emptied local cache table, one
                            ' INSERT per row. Every column is sent as a quoted string with single
                            ' quotes doubled. A DBNull value becomes an empty string through
                            ' ToString, so nulls arrive as '' literals.
                            For i As Integer = 0 To rowCount - 1
                                local_cdo.ExecuteSQL("insert into FLDQJC_Statistics_CityDetailed " _
                                                      & "(ID,CreateTime,Number,DetectionUnit_Code,City_Code,County_Code,City,DetectionUnit,IndustryType,Industry_Type,FindDate,ShouldDetection,CloseDown,Detection,Qualified,Hidden,Recheck" _
                                                      & ",TwiceShouldDetection,TwiceCloseDown,TwiceDetection,TwiceQualified,TwiceHidden,TwiceRecheck" _
                                                      & ",YearShouldDetection,YearCloseDown,YearDetection,YearQualified,YearHidden,YearRecheck" _
                                                      & ",SecondShouldDetection,SecondClose,FirstDetection,FirstQualified,FirstHidden,FirstRecheck,SecondDetection,SecondQualified,SecondHidden,SecondRecheck,Z1,Z2,Z3,Z4) " _
                                                      & "values " _
                                                      & "( '" & myDaSet.Tables(0).Rows(i).Item("ID").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("CreateTime").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("Number").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("DetectionUnit_Code").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("City_Code").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("County_Code").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("City").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("DetectionUnit").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("IndustryType").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("Industry_Type").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("FindDate").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("ShouldDetection").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("CloseDown").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("Detection").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("Qualified").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("Hidden").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("Recheck").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("TwiceShouldDetection").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("TwiceCloseDown").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("TwiceDetection").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("TwiceQualified").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("TwiceHidden").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("TwiceRecheck").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("YearShouldDetection").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("YearCloseDown").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("YearDetection").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("YearQualified").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("YearHidden").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("YearRecheck").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("SecondShouldDetection").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("SecondClose").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("FirstDetection").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("FirstQualified").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("FirstHidden").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("FirstRecheck").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("SecondDetection").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("SecondQualified").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("SecondHidden").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("SecondRecheck").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("Z1").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("Z2").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("Z3").ToString().Replace("'", "''") _
                                                      & "','" & myDaSet.Tables(0).Rows(i).Item("Z4").ToString().Replace("'", "''") _
                                                      & "')", txtMsg, txtAffectRows) '上传结果
                            Next
                            '统计完成后，固定时间段的统计时段修改
                            '固定时段的统计时间，如果数据库中缓存的时间和用户指定的不一样，那么使用用户指定的时间段
                            TextBox_上次统计时段11.Text = TextBox_DQJC_StartDateTime11.Text & "至" & TextBox_DQJC_EndDateTime11.Text
                            ' These three updates rewrite the cache markers. The first sets every
                            ' row except '验收检测' and '设计审核' to type Type with a null date. The
                            ' second stamps the start-plus-end key onto rows of type Type. The
                            ' third nulls rows of any other type, but after the first update no
                            ' unexcluded row is left with another type. The result is the marker
                            ' that the next click's probe matches.
                            local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL,type='" & Type & "'   where type<>'验收检测' and type<>'设计审核'", txtMsg, txtAffectRows)
                            local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date='" & (TextBox_DQJC_StartDateTime11.Text & TextBox_DQJC_EndDateTime11.Text).Replace("'", "''") & "'  where type='" & Type & "' ", txtMsg, txtAffectRows)
                            ' Marker rows are only updated, never inserted. If the RE table holds
                            ' no rows other than the two excluded types, no marker is set, and the
                            ' next click recomputes.
                            local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL where type<>'" & Type & "' and type<>'验收检测' and type<>'设计审核'", txtMsg, txtAffectRows)

                            ' After the copy this path shows the "服务器忙" message box. It then falls
                            ' through to the report display, like the other path.
                            myProgress.Sstop()
                            MsgBox("服务器忙，请稍后在试！", vbOKOnly)
                            ''''查看现在的计算情况，如果是由自己生成的报表，则这里直接获取，如果不是自己生成的报表，那么需要询问用户是否真的需要重新生成报表
                        Else
                            ' Reached when the last call is within five minutes: the handler
                            ' returns with no message and no report.
                            Exit Sub
                        End If
                    Else '用户已经在统计
                        ' The Else path runs when the state table has a row with Cal_State '0'. It
                        ' recomputes directly, with no five-minute guard, in the same order as
                        ' above: count units, mark state, compute, fetch, copy, stamp markers.
                        sql = "select *  from FLDQJC_Statistics_CityDetailed_State"
                        Select Case SYS_IsRegister.AuthorizeMode
                            Case "A1"
                                DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, False, True) '使用正常连接，非缓存连接
                            Case "B2", "C3", "D4"
                                DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, True, True) '使用正常连接，非缓存连接
                        End Select

                        sql = ""
                        'The_All_Date=0 ,---0是每天固定时间计算，1是全部时间段计算
                        'IndustryType="" '空值表示所有行业，如果有指定行业则计算指定行业
                        'Cal_State='1' 需要在上面统计之前将状态改变


                        '1设置计算任务起始时间
                        Dim set_call_time As String
                        set_call_time = ""
                        set_call_time = Format(Now, "yyyy-MM-dd HH:mm:ss").ToString
                        '2设置计算总数
                        Select Case SYS_IsRegister.AuthorizeMode
                            Case "A1"
                                ' In both arms the count query runs first so that its
                                ' txtAffectRows becomes Total_Number in the UPDATE. On this path
                                ' the count query passes DetectionUnit_Code where the other calls
                                ' pass LicenseNumber, and it passes False. The UPDATE passes True
                                ' for "A1" too, unlike the first path.
                                the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103'  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, False, True) '使用正常连接，非缓存连接
                                the_svc.EXE_SQL_CAL("", "UPDATE FLDQJC_Statistics_CityDetailed_State " _
                                         & "SET Cal_State='1' " _
                                         & ",Start_Time='" & DQJC_State_DateTime & "' " _
                                         & ",End_Time='" & DQJC_End_DateTime & "' " _
                                         & ",Current_Number='0',Total_Number='" & txtAffectRows.ToString & "' " _
                                         & ", Call_Name ='" & System.Environment.MachineName & "' " _
                                         & ", Get_Already='0' " _
                                         & ", Call_Time='" & set_call_time & "' " _
                                         & ", The_All_Date='0' " _
                                         & ", IndustryType='" & Type & "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, True, True)

                            Case "B2", "C3", "D4"
                                the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103'  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, False, True) '使用正常连接，非缓存连接
                                the_svc.EXE_SQL_CAL("", "UPDATE FLDQJC_Statistics_CityDetailed_State " _
                                         & "SET Cal_State='1' " _
                                         & ",Start_Time='" & DQJC_State_DateTime & "' " _
                                         & ",End_Time='" & DQJC_End_DateTime & "' " _
                                         & ",Current_Number='0',Total_Number='" & txtAffectRows.ToString & "' " _
                                         & ", Call_Name ='" & System.Environment.MachineName & "' " _
                                         & ", Get_Already='0' " _
                                         & ", Call_Time='" & set_call_time & "' " _
                                         & ", The_All_Date='0' " _
                                         & ", IndustryType='" & Type & "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, True, True)
                        End Select

                        '3计算
                        Dim myProgress_cal As Class_Progress_CAL
                        myProgress_cal = New Class_Progress_CAL
                        myProgress_cal.Start()
                        the_svc.Server_statistics_testunit(Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code) '生成报表
                        Dim myProgress As Class_Progress
                        myProgress = New Class_Progress("加载进度", "正在生成报表，请稍后...", 20)
                        myProgress.Start()

                        Dim myDaSet As System.Data.DataSet
                        myDaSet = the_svc.EXE_SQL_CAL("", "select *  from FLDQJC_Statistics_CityDetailed", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)

                        ' The per-mode fetch sets myDaSet and txtAffectRows, which the copy loop
                        ' below relies on. It replaces the result of the call just before it.
                        Select Case SYS_IsRegister.AuthorizeMode
                            Case "A1"
                                myDaSet = the_svc.EXE_SQL_CAL("", "select *  from FLDQJC_Statistics_CityDetailed", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, False, True) '使用正常连接，非缓存连接
                            Case "B2", "C3", "D4"
                                myDaSet = the_svc.EXE_SQL_CAL("", "select *  from FLDQJC_Statistics_CityDetailed", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, True, True) '使用正常连接，非缓存连接
                        End Select
                        ' Captured before the delete for the same reason as in the first path:
                        ' ExecuteSQL overwrites txtAffectRows.
                        Dim rowCount As Integer = txtAffectRows
                        local_cdo.ExecuteSQL("delete  from  FLDQJC_Statistics_CityDetailed", txtMsg, txtAffectRows)
                        For i As Integer = 0 To rowCount - 1
                            local_cdo.ExecuteSQL("insert into FLDQJC_Statistics_CityDetailed " _
                                                  & "(ID,CreateTime,Number,DetectionUnit_Code,City_Code,County_Code,City,DetectionUnit,IndustryType,Industry_Type,FindDate,ShouldDetection,CloseDown,Detection,Qualified,Hidden,Recheck" _
                                                  & ",TwiceShouldDetection,TwiceCloseDown,TwiceDetection,TwiceQualified,TwiceHidden,TwiceRecheck" _
                                                  & ",YearShouldDetection,YearCloseDown,YearDetection,YearQualified,YearHidden,YearRecheck" _
                                                  & ",SecondShouldDetection,SecondClose,FirstDetection,FirstQualified,FirstHidden,FirstRecheck,SecondDetection,SecondQualified,SecondHidden,SecondRecheck,Z1,Z2,Z3,Z4) " _
                                                  & "values " _
                                                  & "( '" & myDaSet.Tables(0).Rows(i).Item("ID").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("CreateTime").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("Number").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("DetectionUnit_Code").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("City_Code").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("County_Code").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("City").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("DetectionUnit").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("IndustryType").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("Industry_Type").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("FindDate").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("ShouldDetection").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("CloseDown").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("Detection").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("Qualified").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("Hidden").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("Recheck").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("TwiceShouldDetection").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("TwiceCloseDown").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("TwiceDetection").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("TwiceQualified").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("TwiceHidden").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("TwiceRecheck").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("YearShouldDetection").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("YearCloseDown").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("YearDetection").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("YearQualified").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("YearHidden").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("YearRecheck").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("SecondShouldDetection").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("SecondClose").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("FirstDetection").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("FirstQualified").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("FirstHidden").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("FirstRecheck").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("SecondDetection").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("SecondQualified").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("SecondHidden").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("SecondRecheck").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("Z1").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("Z2").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("Z3").ToString().Replace("'", "''") _
                                                  & "','" & myDaSet.Tables(0).Rows(i).Item("Z4").ToString().Replace("'", "''") _
                                                  & "')", txtMsg, txtAffectRows) '上传结果
                        Next
                        '固定时段的统计时间，如果数据库中缓存的时间和用户指定的不一样，那么使用用户指定的时间段
                        TextBox_上次统计时段11.Text = TextBox_DQJC_StartDateTime11.Text & "至" & TextBox_DQJC_EndDateTime11.Text
                        ' Same three-step marker rewrite as in the first path, so both paths leave
                        ' the cache keyed by Type and the start-plus-end text.
                        local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL,type='" & Type & "'   where type<>'验收检测' and type<>'设计审核'", txtMsg, txtAffectRows)
                        local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date='" & (TextBox_DQJC_StartDateTime11.Text & TextBox_DQJC_EndDateTime11.Text).Replace("'", "''") & "'  where type='" & Type & "' ", txtMsg, txtAffectRows)
                        local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL where type<>'" & Type & "' and type<>'验收检测' and type<>'设计审核'", txtMsg, txtAffectRows)
                        ' Unlike the first path, this one shows no message before displaying the
                        ' report.
                        myProgress.Sstop()
                        '直接显示查看
                    End If
                Else '如果不是重新统计，那么不能改变查询的项目
                End If
            Else
                ' Local path, taken for region or unit scope, and for province scope outside "C3".
                ' The scope clause passed to Sub_Statistics_InsertResult is fixed to accept only
                ' rows with city_code>=0, whatever scope is chosen.
                Dim Query_Sql_By_Scope As String = ""
                '由于系统限制，在按地区查询时只取合法地区
                Query_Sql_By_Scope = " and city_code>=0 "

                Dim Type As String = ""
                ' Struct_Clear runs before any local statistics are produced on this path.
                Struct_Clear()
                If (RadioButton_爆炸火灾场所11.IsChecked = True OrElse RadioButton_所有行业和场所11.IsChecked = True) Then '自动统计时，需要考虑是否为全部
                    Type = "所有行业"
                    '1判断有没有对应的内容
                    local_cdo.ExecuteSQL("select *  from FLDQJC_Statistics_CityDetailed_RE where type='所有行业' and date='" & (TextBox_DQJC_StartDateTime11.Text & TextBox_DQJC_EndDateTime11.Text).Replace("'", "''") & "' ", txtMsg, txtAffectRows)
                    If txtAffectRows > 0 Then '查到所有行业统计
                        If CheckBox_DQJC_JC_Clear11.IsChecked = True Then '需要重新统计
                            '2删除所有行业结果
                            local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL,type='所有行业'   where type<>'验收检测' and type<>'设计审核'", txtMsg, txtAffectRows)
                            ' Success is recognised only by the exact text "执行成功！" in txtMsg. Any
                            ' other text aborts: the cursor and the shared status fields are reset
                            ' before returning, so the next click starts clean.
                            If txtMsg <> "执行成功！" Then
                                Me.Cursor = Cursors.Arrow
                                MsgBox("UPDATE FLDQJC_Statistics_CityDetailed_RE" & "操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                                txtMsg = ""
                                txtAffectRows = 0
                                Exit Sub
                            End If
                            local_cdo.ExecuteSQL("delete  from FLDQJC_Statistics_CityDetailed ", txtMsg, txtAffectRows)
                            If txtMsg <> "执行成功！" Then
                                Me.Cursor = Cursors.Arrow
                                MsgBox("FLDQJC_Statistics_CityDetailed" & "操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                                txtMsg = ""
                                txtAffectRows = 0
                                Exit Sub
                            End If
                            txtMsg = ""
                            txtAffectRows = 0
                            '2设置本次统计
                            Sub_Statistics_InsertResult(Type, "", Query_Sql_By_Scope, RadioButton_统计范围_机构11.IsChecked, TextBox_DQJC_StartDateTime11, TextBox_DQJC_EndDateTime11, TextBox_上次统计时段11, RadioButton_统计范围_地区11, TextBox_City11, TextBox_Unit11)
                        End If
                        txtMsg = ""
                        txtAffectRows = 0
                    Else
                        '2删除所有行业结果
                        local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL,type='所有行业'   where type<>'验收检测' and type<>'设计审核' ", txtMsg, txtAffectRows)
                        If txtMsg <> "执行成功！" Then
                            Me.Cursor = Cursors.Arrow
                            MsgBox("UPDATE FLDQJC_Statistics_CityDetailed_RE" & "操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                            txtMsg = ""
                            txtAffectRows = 0
                            Exit Sub
                        End If
                        local_cdo.ExecuteSQL("delete  from FLDQJC_Statistics_CityDetailed ", txtMsg, txtAffectRows)
                        If txtMsg <> "执行成功！" Then
                            Me.Cursor = Cursors.Arrow
                            MsgBox("FLDQJC_Statistics_CityDetailed" & "操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                            txtMsg = ""
                            txtAffectRows = 0
                            Exit Sub
                        End If
                        txtMsg = ""
                        txtAffectRows = 0
                        '2设置本次统计
                        Sub_Statistics_InsertResult(Type, "", Query_Sql_By_Scope, RadioButton_统计范围_机构11.IsChecked, TextBox_DQJC_StartDateTime11, TextBox_DQJC_EndDateTime11, TextBox_上次统计时段11, RadioButton_统计范围_地区11, TextBox_City11, TextBox_Unit11)
                    End If
                End If

                ' A specific industry gets no recompute on this path. The code only checks that
                ' the chosen group exists and holds at least one industry. Type is reset to the
                ' raw text here, without quote doubling.
                If RadioButton_具体行业类别11.IsChecked = True Then
                    '1  如果选择了具体行业，那么获取行业类别，并获取行业类别下面的所有行业，如果没有行业，则要求用户添加行业类别
                    If Trim(TextBox_IndustryType11.Text) = "" Then
                        MsgBox("请先选择要查询的行业类别！", vbInformation, "提示")
                        Exit Sub
                    End If
                    '查询专用
                    Type = TextBox_IndustryType11.Text
                    Dim Query_Sql_By_Industry_Type As String = ""
                    '2获取行业类别下面的所有行业
                    '2.1从分类中获取类型ID
                    sql = "select * from DD_FLDQJC_IndustryTypeGroup where Industry_Type='" & TextBox_IndustryType11.Text.Replace("'", "''") & "'"
                    ' Looks up the group row by name. If no group matches, Rows(0) throws, and the
                    ' outer Catch reports a network failure rather than a missing group.
                    Select Case SYS_IsRegister.AuthorizeMode
                        Case "A1"
                            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, False, True)
                        Case "B2", "C3", "D4"
                            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, True, True)
                    End Select
                    sql = ""
                    txtMsg = ""
                    txtAffectRows = 0
                    '2.2根据求出的ID查询该ID下的所有行业类别
                    sql = "select * from DD_FLDQJC_IndustryType where ID='" & DaSet.Tables(0).Rows(0).Item("ID").ToString().Replace("'", "''") & "'"
                    ' Lists the industries under the group's ID. Zero rows stops the query with a
                    ' message asking the user to add industries to the group.
                    Select Case SYS_IsRegister.AuthorizeMode
                        Case "A1"
                            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, False, True)
                        Case "B2", "C3", "D4"
                            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, True, True)
                    End Select
                    sql = ""
                    If txtAffectRows = 0 Then '该分组下没有行业，则要求用户增加行业
                        MsgBox("该行业类别分组中没有具体的行业类别，无法继续进行查询统计！请在该行业类别分组中添加相应的行业类别。", MsgBoxStyle.Exclamation, "提示")
                        Exit Sub
                    End If

                End If
            End If

            '表名
            Dim Query_TableName As String = ""
            ' Query_TableName is really a WHERE clause appended after the table name. Province
            ' scope adds nothing. For unit scope, a unit named X gives "select * from
            ' FLDQJC_Statistics_CityDetailed  where  DetectionUnit= 'X'   Order by Number". If
            ' more than one scope radio were checked, the last matching assignment would win.
            If RadioButton_统计范围_全省11.IsChecked = True Then '全省:
                Query_TableName = ""
            End If
            If RadioButton_统计范围_机构11.IsChecked = True Then '按机构:
                Query_TableName = "  where  DetectionUnit= '" & TextBox_Unit11.Text.Replace("'", "''") & "'"
            End If
            If RadioButton_统计范围_地区11.IsChecked = True Then '按地区:
                Query_TableName = "  where   City= '" & TextBox_City11.Text.Replace("'", "''") & "'"
            End If

            ' Select Case takes the first matching Case, so "B2" is handled in the first arm and
            ' the later "B2" arm is empty. "D4" and any unlisted mode build no report.
            Select Case SYS_IsRegister.AuthorizeMode
                Case "C3", "A1", "B2"
                    '调整为正常的单机版模式，更好做
                    Dim My_Progress As New Class_Progress("进度", "正在加载统计报表...", 20)
                    Try
                        Me.Cursor = Cursors.Wait
                        My_Progress.Start()
                        '展开ReportViewer中
                        State_DateTime = TextBox_DQJC_StartDateTime11.Text
                        End_DateTime = TextBox_DQJC_EndDateTime11.Text
                        Type = TextBox_IndustryType11.Text
                        DetectionUnit_SJTJ = TextBox_Unit11.Text

                        ' conn1 is opened only around Fill and disposed in Finally. The same
                        ' connection object cannot be opened again after one Fill.
                        conn1 = New SqlServerCe.SqlCeConnection(SYS_DBConnection.ConntionString_LocalCacheDB)
                        '展示不同的报表
                        If RadioButton_爆炸火灾场所11.IsChecked = True Then
                            '---------------------------------------------直方图
                            ada1 = New SqlCeDataAdapter("select * from FLDQJC_Statistics_CityDetailed" & Query_TableName & "   Order by Number", conn1)
                            c_ds = New DataSet
                            Try
                                conn1.Open()
                                ada1.Fill(c_ds)
                            Finally
                                conn1.Close()
                                conn1.Dispose()
                            End Try

                            ' Removes the old WinForms ReportViewer from its parent and adds a new
                            ' one. No earlier LocalReport, its data sources or a previously
                            ' attached SubreportProcessing handler carries over into this display.
                            With Me.ReportViewer.Parent.Controls
                                .Remove(ReportViewer) '从容器中移除原有的ReportView
                                ReportViewer = New Microsoft.Reporting.WinForms.ReportViewer()
                                .Add(ReportViewer) '将新的ReportView添加到容器中
                            End With

                            ' The WPF host must point at the new viewer instance, or it would keep
                            ' showing the removed one.
                            windowsFormsHost1.Child = ReportViewer '将需要显示的WinForm控件添加的WPF控件中显示

                            Me.ReportViewer.BackColor = Color.Black
                            Me.ReportViewer.ZoomMode = ZoomMode.PageWidth
                            ' The histogram binds the filtered cache table as "DataSet1". The
                            ' table layout adds no data source to the main report and relies on
                            ' SubReportProcessingEH to feed its subreports.
                            If RadioButton_Histogram.IsChecked = True Then
                                Me.TabItem4.Focus()
                                Me.ReportViewer.Reset()
                                Me.ReportViewer.LocalReport.Dispose()
                                Me.ReportViewer.LocalReport.DataSources.Clear()
                                ' The .rdlc path is built from the process's current directory
                                ' plus "\report\", so it depends on the working directory the
                                ' program was started in.
                                Me.ReportViewer.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() & "\report\" & "Report_FLDQJC_检测_爆炸火灾场所直方图.rdlc"
                                Me.ReportViewer.LocalReport.SetParameters(New ReportParameter("Report_State_DateTime", State_DateTime))
                                Me.ReportViewer.LocalReport.SetParameters(New ReportParameter("Report_End_DateTime", End_DateTime))
                                Me.ReportViewer.LocalReport.DataSources.Add(New ReportDataSource("DataSet1", c_ds.Tables(0)))
                                Me.ReportViewer.RefreshReport()
                            End If
                            If RadioButton_Table.IsChecked = True Then
                                '报表直接显示
                                Me.TabItem4.Focus()
                                Me.ReportViewer.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.PrintLayout)
                                Me.ReportViewer.ZoomMode = ZoomMode.PageWidth
                                Me.ReportViewer.Reset()
                                Me.ReportViewer.LocalReport.Dispose()
                                Me.ReportViewer.LocalReport.DataSources.Clear()
                                Me.ReportViewer.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() & "\report\" & "Report_FLDQJC_检测_爆炸火灾场所_按检测机构.rdlc"
                                Me.ReportViewer.LocalReport.SetParameters(New ReportParameter("Report_State_DateTime", State_DateTime))
                                Me.ReportViewer.LocalReport.SetParameters(New ReportParameter("Report_End_DateTime", End_DateTime))
                                ' District_Tag is set only under "A1". Other modes leave the
                                ' report's own default for that parameter.
                                If SYS_IsRegister.AuthorizeMode = "A1" Then
                                    Me.ReportViewer.LocalReport.SetParameters(New ReportParameter("District_Tag", "1"))
                                End If

                                ' The handler is attached to the new viewer's LocalReport just
                                ' before refresh, so it is in place when the subreports are
                                ' processed.
                                AddHandler Me.ReportViewer.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH
                                Me.ReportViewer.RefreshReport()
                            End If
                        End If
                        ' Covers both the all-industries and the specific-industry choices with
                        ' the same filtered cache table. Only the report files and the title
                        ' differ from the explosion/fire branch.
                        If (RadioButton_所有行业和场所11.IsChecked = True OrElse RadioButton_具体行业类别11.IsChecked = True) Then
                            '---------------------------------------------所有行业
                            ada1 = New SqlCeDataAdapter("select * from FLDQJC_Statistics_CityDetailed" & Query_TableName & "   Order by Number", conn1)
                            c_ds = New DataSet
                            Try
                                conn1.Open()
                                ada1.Fill(c_ds)
                            Finally
                                conn1.Close()
                                conn1.Dispose()
                            End Try
                            With Me.ReportViewer.Parent.Controls
                                .Remove(ReportViewer) '从容器中移除原有的ReportView
                                ReportViewer = New Microsoft.Reporting.WinForms.ReportViewer()
                                .Add(ReportViewer) '将新的ReportView添加到容器中
                            End With

                            windowsFormsHost1.Child = ReportViewer '将需要显示的WinForm控件添加的WPF控件中显示

                            Me.ReportViewer.BackColor = Color.Black
                            Me.ReportViewer.ZoomMode = ZoomMode.PageWidth
                            If RadioButton_Histogram.IsChecked = True Then
                                Me.TabItem4.Focus()
                                Me.ReportViewer.Reset()
                                Me.ReportViewer.LocalReport.Dispose()
                                Me.ReportViewer.LocalReport.DataSources.Clear()
                                Me.ReportViewer.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() & "\report\" & "Report_FLDQJC_检测_所有行业_直方图.rdlc"
                                Me.ReportViewer.LocalReport.SetParameters(New ReportParameter("Report_State_DateTime", State_DateTime))
                                Me.ReportViewer.LocalReport.SetParameters(New ReportParameter("Report_End_DateTime", End_DateTime))
                                ' The title is the industry textbox text plus a fixed suffix. With
                                ' all industries selected, the title uses whatever text is in that
                                ' box.
                                Me.ReportViewer.LocalReport.SetParameters(New ReportParameter("title", TextBox_IndustryType11.Text & "防雷装置定期检测情况统计图"))
                                Me.ReportViewer.LocalReport.DataSources.Add(New ReportDataSource("DataSet1", c_ds.Tables(0)))
                                Me.ReportViewer.RefreshReport()
                            End If
                            If RadioButton_Table.IsChecked = True Then
                                '报表直接显示
                                Me.TabItem4.Focus()
                                Me.ReportViewer.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.PrintLayout)
                                Me.ReportViewer.ZoomMode = ZoomMode.PageWidth
                                Me.ReportViewer.Reset()
                                Me.ReportViewer.LocalReport.Dispose()
                                Me.ReportViewer.LocalReport.DataSources.Clear()
                                Me.ReportViewer.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() & "\report\" & "Report_FLDQJC_检测_所有行业_按检测机构.rdlc"
                                Me.ReportViewer.LocalReport.SetParameters(New ReportParameter("Report_State_DateTime", State_DateTime))
                                Me.ReportViewer.LocalReport.SetParameters(New ReportParameter("Report_End_DateTime", End_DateTime))
                                Me.ReportViewer.LocalReport.SetParameters(New ReportParameter("title", TextBox_IndustryType11.Text & "防雷装置定期检测情况统计表"))
                                If SYS_IsRegister.AuthorizeMode = "A1" Then
                                    Me.ReportViewer.LocalReport.SetParameters(New ReportParameter("District_Tag", "1"))
                                End If
                                ' Same subreport wiring as in the explosion/fire table, on the
                                ' freshly created viewer.
                                AddHandler Me.ReportViewer.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH
                                Me.ReportViewer.RefreshReport()
                            End If
                        End If
                        ' Normal completion restores the cursor and stops the loading progress
                        ' window.
                        Me.Cursor = Cursors.Arrow
                        My_Progress.Sstop()
                        My_Progress = Nothing '完全释放资源
                    Catch ex As Exception
                        ' A failure while loading or rendering stops the progress window and
                        ' restores the cursor before showing the message, so the page stays
                        ' usable.
                        My_Progress.Sstop()
                        My_Progress = Nothing '完全释放资源
                        Me.Cursor = Cursors.Arrow
                        MsgBox("由于网络速度较慢或不稳定，导致查询失败，请再次点击查询！" & vbCr & "错误代码：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
                    End Try

                Case "B2"

            End Select
        Catch ex As Exception
            ' The outer handler catches everything from validation to the cache copy and the group
            ' lookups. It restores the cursor and reports each failure as a slow or unstable
            ' network, whatever the actual exception was.
            Me.Cursor = Cursors.Arrow
            MsgBox("由于网络速度较慢或不稳定，导致查询失败，请再次点击查询！" & vbCr & "错误代码：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

End Class
