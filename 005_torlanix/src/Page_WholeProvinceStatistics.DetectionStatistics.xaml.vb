' Handles the detection-statistics button on the whole-province statistics page. It validates the
' scope and industry choices, makes sure the local SQL Server Compact table
' FLDQJC_Statistics_CityDetailed holds figures for the chosen period, then renders them in a
' WinForms ReportViewer hosted in WPF. In province-wide scope under AuthorizeMode "C3" the figures
' come from the server: the server table FLDQJC_Statistics_CityDetailed_State serves as a claim
' record with a five-minute staleness rule, the service's Server_statistics is called, and the
' server rows are copied into the local cache. Every other scope or mode rebuilds the cache
' locally through Sub_Statistics_InsertResult, and the local FLDQJC_Statistics_CityDetailed_RE
' table records which industry type and period the cache holds, so a repeated query can skip
' recomputation. Page-level fields such as txtMsg, txtAffectRows, sql and DaSet carry results
' between calls and are shared by every step.
Imports torlanix.SVC
Imports Microsoft.Reporting.WinForms
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Windows.Input

Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Runs the whole query for one click, in a fixed order: input checks, then the server path or
    ''' the local path to refresh FLDQJC_Statistics_CityDetailed, and only then the scope filter and
    ''' the report load from that table. Any exception the inner report Try does not handle ends in
    ''' the outer Catch with a network-failure message. This includes failed server calls, short
    ''' date text and empty result sets.
    ''' </summary>
    Private Sub Button_检测统计_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_检测统计.Click
        ' Holds the server copy of the computed statistics rows in the stale-claim branch; it is
        ' assigned only inside that branch.
        Dim ds_Server As DataSet
        ' In mode "A1" the clear box is forced on, so the local path below always rebuilds the
        ' cache instead of reusing a matching one; "A1" never takes the server path, which needs
        ' "C3".
        If SYS_IsRegister.AuthorizeMode = "A1" Then
            CheckBox_DQJC_JC_Clear.IsChecked = True
        End If

        Try
            ' txtMsg and txtAffectRows are output slots filled by every Local_cdo.ExecuteSQL and
            ' the_svc.EXE_SQL_CAL call; resetting them keeps a previous click's values from
            ' steering the checks below.
            txtMsg = ""
            txtAffectRows = 0
            RadioButton_DateTime_RQ.IsChecked.GetValueOrDefault()
            ' Each scope or industry choice needs its companion text box filled; an empty one
            ' stops the click before any database work.
            If RadioButton_具体行业类别.IsChecked = True Then
                If Trim(TextBox_IndustryType.Text) = "" Then
                    MsgBox("请先选择要查询的行业类别！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
            End If
            If RadioButton_统计范围_地区.IsChecked = True Then
                If TextBox_City.Text = "" Then
                    MsgBox("请选择要查询统计的地区！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
            End If
            If RadioButton_统计范围_机构.IsChecked = True Then
                If TextBox_Unit.Text = "" Then
                    MsgBox("请选择要查询统计的防雷技术服务机构！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
            End If

            ' Only the province-wide scope in mode "C3" pulls figures from the server; every other
            ' combination, including province scope in other modes, goes to the local rebuild in
            ' the Else branch.
            If RadioButton_统计范围_全省.IsChecked = True And SYS_IsRegister.AuthorizeMode = "C3" Then
                If RadioButton_具体行业类别.IsChecked = True Then
                    ' The cache key is the start text and end text joined with no separator,
                    ' matched against the date column together with the industry type. Only the
                    ' row count left in txtAffectRows is used, not the rows.
                    Local_cdo.ExecuteSQL("select *  from FLDQJC_Statistics_CityDetailed_RE where type='" & Replace(TextBox_IndustryType.Text, "'", "''") & "' and date='" & Replace(TextBox_DQJC_StartDateTime.Text & TextBox_DQJC_EndDateTime.Text, "'", "''") & "' ", txtMsg, txtAffectRows)
                Else
                    Local_cdo.ExecuteSQL("select *  from FLDQJC_Statistics_CityDetailed_RE where type='所有行业' and date='" & Replace(TextBox_DQJC_StartDateTime.Text & TextBox_DQJC_EndDateTime.Text, "'", "''") & "' ", txtMsg, txtAffectRows)
                End If
                ' Recompute when the user asked for a fresh run or no cache row matches the
                ' current type and period; otherwise the existing local table is reported as it
                ' stands.
                If CheckBox_DQJC_JC_Clear.IsChecked = True Or txtAffectRows <= 0 Then
                    ' Every server call goes through the same Select Case on AuthorizeMode: "A1"
                    ' passes False as the next-to-last argument and "B2", "C3", "D4" pass True.
                    ' Any other mode makes no call and leaves DaSet and the shared slots as they
                    ' were.
                    sql = "select Server_Isalive,getdate() as aaa  from FLDQJC_Statistics_CityDetailed_State"
                    Select Case SYS_IsRegister.AuthorizeMode
                        Case "A1"
                            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, False, True)
                        Case "B2", "C3", "D4"
                            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, True, True)
                    End Select
                    ' Columns of the first row are read by name; an empty claim table makes
                    ' Rows(0) throw, and the outer Catch reports it.
                    Dim stateValue As String = DaSet.Tables(0).Rows(0)("Server_Isalive").ToString
                    Dim serverTimeText As String = DaSet.Tables(0).Rows(0)("aaa").ToString
                    ' CDate parses the server's time text with the current culture; text it cannot
                    ' read throws and is reported by the outer Catch.
                    Dim serverTime As Date = CDate(serverTimeText)
                    Dim industryType As String = ""
                    ' The industry type written to the server claim and to the cache key is "所有行业"
                    ' for both the 爆炸火灾场所 and 所有行业和场所 choices, so those two share one cache entry.
                    ' A specific type is used with its quotes doubled.
                    If RadioButton_爆炸火灾场所.IsChecked = True Or RadioButton_所有行业和场所.IsChecked = True Then
                        industryType = "所有行业"
                    Else
                        industryType = Replace(TextBox_IndustryType.Text, "'", "''")
                    End If
                    ' Turns the start text into eight digits by taking characters 0–3, 5–6 and
                    ' 8–9, so it expects a YYYY-MM-DD layout with any single-character separators.
                    ' Text shorter than ten characters throws ArgumentOutOfRangeException.
                    Dim startDate As String = Replace(TextBox_DQJC_StartDateTime.Text.Substring(0, 4) & TextBox_DQJC_StartDateTime.Text.Substring(5, 2) & TextBox_DQJC_StartDateTime.Text.Substring(8, 2), "'", "''")
                    ' The end text goes through the same slicing and gives the eight digits
                    ' written to End_Time.
                    Dim endDate As String = Replace(TextBox_DQJC_EndDateTime.Text.Substring(0, 4) & TextBox_DQJC_EndDateTime.Text.Substring(5, 2) & TextBox_DQJC_EndDateTime.Text.Substring(8, 2), "'", "''")
                    ' Counts claim rows whose Cal_State is '0'; the result is read only through
                    ' txtAffectRows, where zero means no idle row was found.
                    sql = "select *  from FLDQJC_Statistics_CityDetailed_State where  Cal_State='0'"
                    Select Case SYS_IsRegister.AuthorizeMode
                        Case "A1"
                            the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, False, True)
                        Case "B2", "C3", "D4"
                            the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, True, True)
                    End Select
                    ' No idle row means another caller holds the claim, so the age of that claim
                    ' is checked before taking it over.
                    If txtAffectRows <= 0 Then
                        sql = "select Call_Time,getdate() as bbb   from FLDQJC_Statistics_CityDetailed_State"
                        Select Case SYS_IsRegister.AuthorizeMode
                            Case "A1"
                                DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, False, True)
                            Case "B2", "C3", "D4"
                                DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, True, True)
                        End Select
                        stateValue = DaSet.Tables(0).Rows(0)("Call_Time").ToString
                        serverTimeText = DaSet.Tables(0).Rows(0)("bbb").ToString
                        serverTime = CDate(serverTimeText)
                        ' The claim counts as abandoned when its Call_Time is more than five
                        ' minutes before the server clock. With server time 10:00, a Call_Time of
                        ' 09:54 is earlier than 09:55 and the claim is taken over; with 09:57 it
                        ' is not, and the click ends silently at the Else.
                        If CDate(stateValue) < DateAdd(DateInterval.Minute, -5, serverTime) Then
                            Dim callTime As String = Nothing
                            ' Call_Time is written from this machine's clock, while staleness is
                            ' judged against the server clock. The two clocks must roughly agree
                            ' for the five-minute rule to hold.
                            callTime = Format(Now, "yyyy-MM-dd HH:mm:ss").ToString
                            ' The rows are not used; this query runs only so that txtAffectRows
                            ' holds the number of matching units, which becomes Total_Number in
                            ' the UPDATE built next. Any call placed between the two would
                            ' overwrite that count.
                            sql = "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103'  order by detectionunit_code"
                            Select Case SYS_IsRegister.AuthorizeMode
                                Case "A1"
                                    the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, False, True)
                                Case "B2", "C3", "D4"
                                    the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, True, True)
                            End Select
                            sql = ""
                            ' The UPDATE has no WHERE clause, so every row of the claim table is
                            ' marked busy ('1') and given the period, this machine's name, the
                            ' call time and the industry type. The progress counters are reset to
                            ' '0'.
                            sql = "UPDATE FLDQJC_Statistics_CityDetailed_State SET Cal_State='1' ,Start_Time='" & startDate & "' ,End_Time='" & endDate & "' ,Current_Number='0',Total_Number='" & txtAffectRows.ToString & "' , Call_Name ='" & Environment.MachineName & "' , Get_Already='0' , Call_Time='" & callTime & "' , The_All_Date='0' , IndustryType='" & industryType & "'"
                            Select Case SYS_IsRegister.AuthorizeMode
                                Case "A1"
                                    the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, False, True)
                                Case "B2", "C3", "D4"
                                    the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, True, True)
                            End Select
                            sql = ""
                            ' The progress windows are started before the service call
                            ' Server_statistics.
                            Dim calProgress As New Class_Progress_CAL
                            calProgress.Start()
                            ' Server_statistics receives the province, the unit name and the unit
                            ' code. Any value it returns is not used; the figures are read back
                            ' with the next query.
                            the_svc.Server_statistics(MainModule.Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code)
                            Dim loadProgress As New Class_Progress("加载进度", "正在生成报表，请稍后...", 20)
                            loadProgress.Start()
                            ' After Server_statistics returns, the computed rows are read from the
                            ' server's FLDQJC_Statistics_CityDetailed table.
                            sql = "select *  from FLDQJC_Statistics_CityDetailed"
                            Select Case SYS_IsRegister.AuthorizeMode
                                Case "A1"
                                    ds_Server = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, False, True)
                                Case "B2", "C3", "D4"
                                    ds_Server = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, True, True)
                            End Select
                            ' The local cache is emptied and refilled row by row, so it ends up as
                            ' a copy of the server table. Each value passes through SqlText and is
                            ' inserted as a quoted literal.
                            Local_cdo.ExecuteSQL("delete  from  FLDQJC_Statistics_CityDetailed", txtMsg, txtAffectRows)
                            ' A server table with zero rows leaves the local table empty, and the
                            ' report then shows no data.
                            For j As Integer = 0 To ds_Server.Tables(0).Rows.Count - 1
                                Local_cdo.ExecuteSQL("insert into FLDQJC_Statistics_CityDetailed (ID,CreateTime,Number,DetectionUnit_Code,City_Code,County_Code,City,DetectionUnit,IndustryType,Industry_Type,FindDate,ShouldDetection,CloseDown,Detection,Qualified,Hidden,Recheck,TwiceShouldDetection,TwiceCloseDown,TwiceDetection,TwiceQualified,TwiceHidden,TwiceRecheck,YearShouldDetection,YearCloseDown,YearDetection,YearQualified,YearHidden,YearRecheck,SecondShouldDetection,SecondClose,FirstDetection,FirstQualified,FirstHidden,FirstRecheck,SecondDetection,SecondQualified,SecondHidden,SecondRecheck,Z1,Z2,Z3,Z4) values ( '" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("ID")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("CreateTime")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("Number")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("DetectionUnit_Code")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("City_Code")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("County_Code")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("City")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("DetectionUnit")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("IndustryType")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("Industry_Type")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("FindDate")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("ShouldDetection")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("CloseDown")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("Detection")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("Qualified")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("Hidden")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("Recheck")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("TwiceShouldDetection")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("TwiceCloseDown")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("TwiceDetection")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("TwiceQualified")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("TwiceHidden")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("TwiceRecheck")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("YearShouldDetection")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("YearCloseDown")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("YearDetection")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("YearQualified")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("YearHidden")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("YearRecheck")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("SecondShouldDetection")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("SecondClose")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("FirstDetection")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("FirstQualified")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("FirstHidden")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("FirstRecheck")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("SecondDetection")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("SecondQualified")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("SecondHidden")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("SecondRecheck")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("Z1")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("Z2")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("Z3")) & "','" &
                                    SqlText(ds_Server.Tables(0).Rows(j)("Z4")) & "')", txtMsg, txtAffectRows)
                            Next
                            ' Shows the period the cache now holds, as the start text and end text
                            ' joined by 至.
                            TextBox_上次统计时段.Text = TextBox_DQJC_StartDateTime.Text & "至" & TextBox_DQJC_EndDateTime.Text
                            ' These three updates re-key the cache record. First every row except
                            ' the 验收检测 and 设计审核 types gets the new industry type and a NULL date;
                            ' then rows of that type get the joined start and end text as their
                            ' date. As a result, the lookup at the top of this method matches on
                            ' the next click with the same type and period.
                            Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL,type='" & industryType & "'   where type<>'验收检测' and type<>'设计审核'", txtMsg, txtAffectRows)
                            Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date='" & Replace(TextBox_DQJC_StartDateTime.Text & TextBox_DQJC_EndDateTime.Text, "'", "''") & "'  where type='" & industryType & "' ", txtMsg, txtAffectRows)
                            Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL where type<>'" & industryType & "' and type<>'验收检测' and type<>'设计审核'", txtMsg, txtAffectRows)
                            loadProgress.Sstop()
                            MsgBox("服务器忙，请稍后在试！")
                        Else
                            ' If another caller holds a claim that is still fresh, the click ends
                            ' here with no message and no report.
                            Exit Sub
                        End If
                    Else
                        ' An idle row was found, so the claim is taken directly. The steps match
                        ' the stale branch: count units, mark the claim table busy, call
                        ' Server_statistics, copy the result into the local cache and re-key
                        ' FLDQJC_Statistics_CityDetailed_RE.
                        sql = "select *  from FLDQJC_Statistics_CityDetailed_State"
                        Select Case SYS_IsRegister.AuthorizeMode
                            Case "A1"
                                DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, False, True)
                            Case "B2", "C3", "D4"
                                DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, True, True)
                        End Select
                        sql = ""
                        Dim callTime2 As String = Nothing
                        callTime2 = Format(Now, "yyyy-MM-dd HH:mm:ss").ToString
                        Select Case SYS_IsRegister.AuthorizeMode
                            Case "A1"
                                ' The unit count from this query feeds Total_Number in the UPDATE
                                ' on the next line, so the two calls must stay adjacent.
                                the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103'  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, False, True)
                                the_svc.EXE_SQL_CAL("", "UPDATE FLDQJC_Statistics_CityDetailed_State SET Cal_State='1' ,Start_Time='" & startDate & "' ,End_Time='" & endDate & "' ,Current_Number='0',Total_Number='" & txtAffectRows.ToString & "' , Call_Name ='" & Environment.MachineName & "' , Get_Already='0' , Call_Time='" & callTime2 & "' , The_All_Date='0' , IndustryType='" & industryType & "'", txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, True, True)
                            Case "B2", "C3", "D4"
                                the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103'  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, False, True)
                                the_svc.EXE_SQL_CAL("", "UPDATE FLDQJC_Statistics_CityDetailed_State SET Cal_State='1' ,Start_Time='" & startDate & "' ,End_Time='" & endDate & "' ,Current_Number='0',Total_Number='" & txtAffectRows.ToString & "' , Call_Name ='" & Environment.MachineName & "' , Get_Already='0' , Call_Time='" & callTime2 & "' , The_All_Date='0' , IndustryType='" & industryType & "'", txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, True, True)
                        End Select
                        Dim calProgress2 As New Class_Progress_CAL
                        calProgress2.Start()
                        the_svc.Server_statistics(MainModule.Province, SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code)
                        Dim loadProgress2 As New Class_Progress("加载进度", "正在生成报表，请稍后...", 20)
                        loadProgress2.Start()
                        Dim ds_Result As DataSet = the_svc.EXE_SQL_CAL("", "select *  from FLDQJC_Statistics_CityDetailed", txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
                        Select Case SYS_IsRegister.AuthorizeMode
                            Case "A1"
                                ds_Result = the_svc.EXE_SQL_CAL("", "select *  from FLDQJC_Statistics_CityDetailed", txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, False, True)
                            Case "B2", "C3", "D4"
                                ds_Result = the_svc.EXE_SQL_CAL("", "select *  from FLDQJC_Statistics_CityDetailed", txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, True, True)
                        End Select
                        ' Same replace-all copy as in the stale branch: delete every local row,
                        ' then insert one row per server row.
                        Local_cdo.ExecuteSQL("delete  from  FLDQJC_Statistics_CityDetailed", txtMsg, txtAffectRows)
                        For j As Integer = 0 To ds_Result.Tables(0).Rows.Count - 1
                            Local_cdo.ExecuteSQL("insert into FLDQJC_Statistics_CityDetailed (ID,CreateTime,Number,DetectionUnit_Code,City_Code,County_Code,City,DetectionUnit,IndustryType,Industry_Type,FindDate,ShouldDetection,CloseDown,Detection,Qualified,Hidden,Recheck,TwiceShouldDetection,TwiceCloseDown,TwiceDetection,TwiceQualified,TwiceHidden,TwiceRecheck,YearShouldDetection,YearCloseDown,YearDetection,YearQualified,YearHidden,YearRecheck,SecondShouldDetection,SecondClose,FirstDetection,FirstQualified,FirstHidden,FirstRecheck,SecondDetection,SecondQualified,SecondHidden,SecondRecheck,Z1,Z2,Z3,Z4) values ( '" &
                                SqlText(ds_Result.Tables(0).Rows(j)("ID")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("CreateTime")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("Number")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("DetectionUnit_Code")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("City_Code")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("County_Code")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("City")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("DetectionUnit")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("IndustryType")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("Industry_Type")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("FindDate")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("ShouldDetection")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("CloseDown")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("Detection")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("Qualified")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("Hidden")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("Recheck")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("TwiceShouldDetection")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("TwiceCloseDown")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("TwiceDetection")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("TwiceQualified")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("TwiceHidden")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("TwiceRecheck")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("YearShouldDetection")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("YearCloseDown")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("YearDetection")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("YearQualified")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("YearHidden")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("YearRecheck")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("SecondShouldDetection")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("SecondClose")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("FirstDetection")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("FirstQualified")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("FirstHidden")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("FirstRecheck")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("SecondDetection")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("SecondQualified")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("SecondHidden")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("SecondRecheck")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("Z1")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("Z2")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("Z3")) & "','" &
                                SqlText(ds_Result.Tables(0).Rows(j)("Z4")) & "')", txtMsg, txtAffectRows)
                        Next
                        TextBox_上次统计时段.Text = TextBox_DQJC_StartDateTime.Text & "至" & TextBox_DQJC_EndDateTime.Text
                        ' Same three-step re-keying as in the stale branch, so both server
                        ' branches leave the cache record in the same state.
                        Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL,type='" & industryType & "'   where type<>'验收检测' and type<>'设计审核'", txtMsg, txtAffectRows)
                        Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date='" & Replace(TextBox_DQJC_StartDateTime.Text & TextBox_DQJC_EndDateTime.Text, "'", "''") & "'  where type='" & industryType & "' ", txtMsg, txtAffectRows)
                        Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL where type<>'" & industryType & "' and type<>'验收检测' and type<>'设计审核'", txtMsg, txtAffectRows)
                        loadProgress2.Sstop()
                    End If
                End If
            Else
                ' Local path, used for every scope except province-wide in mode "C3"; it rebuilds
                ' the cache through Sub_Statistics_InsertResult.
                Dim cityCondition As String = ""
                ' This condition text is passed to Sub_Statistics_InsertResult as its third
                ' argument.
                cityCondition = " and city_code>=0 "
                Dim industryName As String = Nothing
                Struct_Clear()
                ' Both the 爆炸火灾场所 and 所有行业和场所 choices are computed under the single type "所有行业".
                If RadioButton_爆炸火灾场所.IsChecked = True Or RadioButton_所有行业和场所.IsChecked = True Then
                    industryName = "所有行业"
                    ' A match here means the cache already holds all industries for this exact
                    ' start and end text.
                    Local_cdo.ExecuteSQL("select *  from FLDQJC_Statistics_CityDetailed_RE where type='所有行业' and date='" & Replace(TextBox_DQJC_StartDateTime.Text & TextBox_DQJC_EndDateTime.Text, "'", "''") & "' ", txtMsg, txtAffectRows)
                    ' On a cache hit the cache is rebuilt only when the clear box is checked,
                    ' which is always the case in mode "A1". Otherwise the slots are reset and the
                    ' existing rows are reported.
                    If txtAffectRows > 0 Then
                        If CheckBox_DQJC_JC_Clear.IsChecked = True Then
                            ' Clearing the date before rebuilding means that if a later step
                            ' fails, the next lookup finds no match and rebuilds again. Every row
                            ' except the two excluded types also gets type "所有行业".
                            Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL,type='所有行业'   where type<>'验收检测' and type<>'设计审核'", txtMsg, txtAffectRows)
                            ' ExecuteSQL signals success by setting txtMsg to exactly "执行成功！". Any
                            ' other text is treated as a failure: it is shown to the user and ends
                            ' the click.
                            If txtMsg <> "执行成功！" Then
                                Me.Cursor = Cursors.Arrow
                                MsgBox("UPDATE FLDQJC_Statistics_CityDetailed_RE操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                                txtMsg = ""
                                txtAffectRows = 0
                                Exit Sub
                            End If
                            ' The detailed table is emptied before Sub_Statistics_InsertResult is
                            ' called. If the delete fails, the old rows stay, but the cache record
                            ' has already lost its date.
                            Local_cdo.ExecuteSQL("delete  from FLDQJC_Statistics_CityDetailed ", txtMsg, txtAffectRows)
                            If txtMsg <> "执行成功！" Then
                                Me.Cursor = Cursors.Arrow
                                MsgBox("FLDQJC_Statistics_CityDetailed操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                                txtMsg = ""
                                txtAffectRows = 0
                                Exit Sub
                            End If
                            ' The slots are cleared so that Sub_Statistics_InsertResult starts
                            ' from an empty message and a zero row count.
                            txtMsg = ""
                            txtAffectRows = 0
                            ' It receives the industry name, the city condition, whether unit
                            ' scope is chosen, and the date, period, scope and text-box controls.
                            ' It runs just after the table was emptied, so the report below shows
                            ' whatever it writes there.
                            Sub_Statistics_InsertResult(industryName, "", cityCondition, RadioButton_统计范围_机构.IsChecked, TextBox_DQJC_StartDateTime, TextBox_DQJC_EndDateTime, TextBox_上次统计时段, RadioButton_统计范围_地区, TextBox_City, TextBox_Unit)
                        End If
                        txtMsg = ""
                        txtAffectRows = 0
                    Else
                        ' On a cache miss, the same clear, delete and rebuild sequence runs
                        ' without consulting the clear box.
                        Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL,type='所有行业'   where type<>'验收检测' and type<>'设计审核' ", txtMsg, txtAffectRows)
                        If txtMsg <> "执行成功！" Then
                            Me.Cursor = Cursors.Arrow
                            MsgBox("UPDATE FLDQJC_Statistics_CityDetailed_RE操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                            txtMsg = ""
                            txtAffectRows = 0
                            Exit Sub
                        End If
                        Local_cdo.ExecuteSQL("delete  from FLDQJC_Statistics_CityDetailed ", txtMsg, txtAffectRows)
                        If txtMsg <> "执行成功！" Then
                            Me.Cursor = Cursors.Arrow
                            MsgBox("FLDQJC_Statistics_CityDetailed操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                            txtMsg = ""
                            txtAffectRows = 0
                            Exit Sub
                        End If
                        txtMsg = ""
                        txtAffectRows = 0
                        Sub_Statistics_InsertResult(industryName, "", cityCondition, RadioButton_统计范围_机构.IsChecked, TextBox_DQJC_StartDateTime, TextBox_DQJC_EndDateTime, TextBox_上次统计时段, RadioButton_统计范围_地区, TextBox_City, TextBox_Unit)
                    End If
                End If
                ' For a specific industry type, the code checks that the type's group has member
                ' types before reporting.
                If RadioButton_具体行业类别.IsChecked = True Then
                    If Trim(TextBox_IndustryType.Text) = "" Then
                        MsgBox("请先选择要查询的行业类别！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    End If
                    industryName = TextBox_IndustryType.Text
                    Dim groupName As String = ""
                    ' Looks up the group row whose Industry_Type equals the text; the first row's
                    ' ID then selects entries in DD_FLDQJC_IndustryType. If no group row matches,
                    ' Rows(0) throws, and the outer Catch reports it as a query failure.
                    sql = "select * from DD_FLDQJC_IndustryTypeGroup where Industry_Type='" & Replace(TextBox_IndustryType.Text, "'", "''") & "'"
                    Select Case SYS_IsRegister.AuthorizeMode
                        Case "A1"
                            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, False, True)
                        Case "B2", "C3", "D4"
                            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, True, True)
                    End Select
                    sql = ""
                    txtMsg = ""
                    txtAffectRows = 0
                    sql = "select * from DD_FLDQJC_IndustryType where ID='" & Replace(DaSet.Tables(0).Rows(0)("ID").ToString, "'", "''") & "'"
                    Select Case SYS_IsRegister.AuthorizeMode
                        Case "A1"
                            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, False, True)
                        Case "B2", "C3", "D4"
                            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, True, True)
                    End Select
                    sql = ""
                    ' Zero rows from the second lookup means the group has no member types, and
                    ' the click stops with a message. This block does not itself refresh
                    ' FLDQJC_Statistics_CityDetailed, so the report reads the table as it stands.
                    If txtAffectRows = 0 Then
                        MsgBox("该行业类别分组中没有具体的行业类别，无法继续进行查询统计！请在该行业类别分组中添加相应的行业类别。", MsgBoxStyle.Exclamation, "提示")
                        Exit Sub
                    End If
                End If
            End If

            '范围
            Dim city_code As String = ""
            ' city_code is appended straight after the table name in the report query, so it must
            ' be empty or begin with a WHERE clause. The checks run in order and the last checked
            ' scope wins. With unit scope and unit text X the query becomes "select * from
            ' FLDQJC_Statistics_CityDetailed  where  DetectionUnit= 'X'   Order by Number".
            If RadioButton_统计范围_全省.IsChecked = True Then
                city_code = ""
            End If
            If RadioButton_统计范围_机构.IsChecked = True Then
                city_code = "  where  DetectionUnit= '" & Replace(TextBox_Unit.Text, "'", "''") & "'"
            End If
            If RadioButton_统计范围_地区.IsChecked = True Then
                city_code = "  where   City= '" & Replace(TextBox_City.Text, "'", "''") & "'"
            End If

            ' Only modes "C3", "A1" and "B2" load a report; in mode "D4", or any other value, the
            ' click ends after the cache work with nothing displayed.
            Select Case SYS_IsRegister.AuthorizeMode
                Case "C3", "A1", "B2"
                    Dim pp As New Class_Progress("进度", "正在加载统计报表...", 20)
                    Try
                        Me.Cursor = Cursors.Wait
                        pp.Start()
                        ' The period, type and unit text are stored in page fields before loading;
                        ' State_DateTime and End_DateTime become report parameters below.
                        State_DateTime = TextBox_DQJC_StartDateTime.Text
                        End_DateTime = TextBox_DQJC_EndDateTime.Text
                        [Type] = TextBox_IndustryType.Text
                        DetectionUnit_SJTJ = TextBox_Unit.Text
                        ' A new connection to the local cache database is made for each click.
                        ' Each report branch opens it, fills c_ds, then closes and disposes it in
                        ' a Finally, so a failed Fill still releases the connection.
                        conn1 = New SqlCeConnection(SYS_DBConnection.ConntionString_LocalCacheDB)
                        If RadioButton_爆炸火灾场所.IsChecked = True Then
                            ' The 爆炸火灾场所 choice reads the same rows as the other choices; only the
                            ' report definition files differ.
                            ada1 = New SqlCeDataAdapter("select * from FLDQJC_Statistics_CityDetailed" & city_code & "   Order by Number", conn1)

                            c_ds = New DataSet '创建对象实例 
                            Try
                                conn1.Open()
                                ada1.Fill(c_ds)
                            Finally
                                conn1.Close()
                                conn1.Dispose()
                            End Try

                            ' The viewer is removed from its WinForms parent, replaced by a new
                            ' instance and set as the host's child. Each query therefore starts
                            ' from a viewer with no earlier report, data sources or
                            ' SubreportProcessing handlers.
                            Dim ct = ReportViewer.Parent.Controls
                            ct.Remove(ReportViewer)
                            ReportViewer = New Microsoft.Reporting.WinForms.ReportViewer
                            ct.Add(ReportViewer)
                            windowsFormsHost1.Child = ReportViewer

                            ' Page-width zoom is set on the new viewer; the table branch sets it
                            ' again after switching to print layout.
                            ReportViewer.BackColor = System.Drawing.Color.Black
                            ReportViewer.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.PageWidth
                            '====================================================================
                            If RadioButton_Histogram.IsChecked = True Then
                                TabItem4.Focus()
                                ReportViewer.Reset()   'bu jia hui chuan bao biao wo
                                ReportViewer.LocalReport.Dispose()
                                ReportViewer.LocalReport.DataSources.Clear()

                                ' The path is built from the process's current directory, not the
                                ' executable's folder, so a changed working directory makes the
                                ' .rdlc file unreachable.
                                ReportViewer.LocalReport.ReportPath = Directory.GetCurrentDirectory & "\report\Report_FLDQJC_检测_爆炸火灾场所直方图.rdlc"
                                ' Each SetParameters call names a parameter that must be declared
                                ' in the .rdlc; an undeclared name throws and is caught by the
                                ' inner Catch. The start and end text are passed unchanged.
                                ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("Report_State_DateTime", State_DateTime))
                                ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("Report_End_DateTime", End_DateTime))

                                ReportViewer.LocalReport.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("DataSet1", c_ds.Tables(0)))
                                ReportViewer.RefreshReport()
                            End If
                            '====================================================================
                            If RadioButton_Table.IsChecked = True Then
                                TabItem4.Focus()
                                ReportViewer.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.PrintLayout)
                                ReportViewer.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.PageWidth
                                ReportViewer.Reset()
                                ReportViewer.LocalReport.Dispose()
                                ReportViewer.LocalReport.DataSources.Clear()

                                ReportViewer.LocalReport.ReportPath = Directory.GetCurrentDirectory & "\report\Report_FLDQJC_检测_爆炸火灾场所.rdlc"
                                ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("Report_State_DateTime", State_DateTime))
                                ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("Report_End_DateTime", End_DateTime))
                                ' District_Tag is set to "1" only in mode "A1"; in other modes the
                                ' parameter keeps the value defined in the report.
                                If SYS_IsRegister.AuthorizeMode = "A1" Then
                                    ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("District_Tag", "1"))
                                End If
                                ' The handler is attached to the newly created viewer's
                                ' LocalReport. Because the viewer is replaced on each click,
                                ' handlers do not pile up on one instance.
                                AddHandler ReportViewer.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH
                                ReportViewer.RefreshReport()
                            End If
                            '====================================================================
                        End If

                        ' The all-industries and specific-type choices share this block. It
                        ' repeats the load above with different report files and an added title
                        ' parameter.
                        If RadioButton_所有行业和场所.IsChecked = True Or RadioButton_具体行业类别.IsChecked = True Then
                            ada1 = New SqlCeDataAdapter("select * from FLDQJC_Statistics_CityDetailed" & city_code & "   Order by Number", conn1)

                            c_ds = New DataSet '创建对象实例 
                            Try
                                conn1.Open()
                                ada1.Fill(c_ds)
                            Finally
                                conn1.Close()
                                conn1.Dispose()
                            End Try

                            Dim ct = ReportViewer.Parent.Controls
                            ct.Remove(ReportViewer)
                            ReportViewer = New Microsoft.Reporting.WinForms.ReportViewer
                            ct.Add(ReportViewer)
                            windowsFormsHost1.Child = ReportViewer

                            ReportViewer.BackColor = System.Drawing.Color.Black
                            ReportViewer.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.PageWidth
                            '====================================================================
                            If RadioButton_Histogram.IsChecked = True Then
                                TabItem4.Focus()
                                ReportViewer.Reset()
                                ReportViewer.LocalReport.Dispose()
                                ReportViewer.LocalReport.DataSources.Clear()

                                ' These .rdlc files take a title parameter, which the 爆炸火灾场所 files
                                ' are not given.
                                ReportViewer.LocalReport.ReportPath = Directory.GetCurrentDirectory & "\report\Report_FLDQJC_检测_所有行业_直方图.rdlc"
                                ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("Report_State_DateTime", State_DateTime))
                                ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("Report_End_DateTime", End_DateTime))
                                ' The title is whatever TextBox_IndustryType holds, followed by a
                                ' fixed suffix; the table version uses a different suffix.
                                ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("title", TextBox_IndustryType.Text & "防雷装置定期检测情况统计图"))
                                ReportViewer.LocalReport.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("DataSet1", c_ds.Tables(0)))
                                ReportViewer.RefreshReport()
                            End If
                            '====================================================================
                            If RadioButton_Table.IsChecked = True Then
                                TabItem4.Focus()
                                ReportViewer.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.PrintLayout)
                                ReportViewer.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.PageWidth
                                ReportViewer.Reset()
                                ReportViewer.LocalReport.Dispose()
                                ReportViewer.LocalReport.DataSources.Clear()

                                ReportViewer.LocalReport.ReportPath = Directory.GetCurrentDirectory & "\report\Report_FLDQJC_检测_所有行业.rdlc"
                                ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("Report_State_DateTime", State_DateTime))
                                ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("Report_End_DateTime", End_DateTime))
                                ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("title", TextBox_IndustryType.Text & "防雷装置定期检测情况统计表"))

                                If SYS_IsRegister.AuthorizeMode = "A1" Then
                                    ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("District_Tag", "1"))
                                End If
                                AddHandler ReportViewer.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH
                                ReportViewer.RefreshReport()
                            End If
                            '====================================================================
                        End If
                        ' On success the cursor is restored and the progress window is closed.
                        Me.Cursor = Cursors.Arrow
                        pp.Sstop()
                        pp = Nothing
                    Catch ex As Exception
                        ' On a load failure the progress window is closed and the cursor restored
                        ' before the message, so the page is not left in a busy state.
                        pp.Sstop()
                        pp = Nothing
                        Me.Cursor = Cursors.Arrow
                        MsgBox("由于网络速度较慢或不稳定，导致查询失败，请再次点击查询！" & vbCr & "错误代码：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
                    End Try
                    ' Leaving here skips the outer Catch; any load failure has already been
                    ' reported by the inner one.
                    Exit Sub
                Case "B2"

            End Select

        Catch ex As Exception
            ' Catches failures from validation onward, such as server calls, CDate or Substring
            ' errors and empty result sets, and shows the same retry message.
            Me.Cursor = Cursors.Arrow
            MsgBox("由于网络速度较慢或不稳定，导致查询失败，请再次点击查询！" & vbCr & "错误代码：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Turns any field value into text for a quoted SQL literal. Convert.ToString gives an empty
    ''' string for Nothing and DBNull, and each single quote is doubled, so a value a'b becomes
    ''' a''b.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function

End Class
