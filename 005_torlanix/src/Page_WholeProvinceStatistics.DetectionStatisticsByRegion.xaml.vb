Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Data.SqlServerCe
Imports Microsoft.Reporting.WinForms

Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' 检测完成情况（保存）【定期检测模式】
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button_检测统计1_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_检测统计1.Click
        ' The handler runs four stages in order: input checks, the cache check and refresh of
        ' FLDQJC_Statistics_CityDetailed, the WHERE filter for the chosen scope, and report
        ' rendering. An exception outside the rendering stage reaches the outer Catch and shows
        ' the network-failure message. Examples are a date text too short for Substring, an empty
        ' result table read at Rows(0), or a text CDate cannot parse.
        Dim dataset11 As DataSet
        ' In A1 mode the clear box is forced on, so the explosion-site and all-industries path
        ' below always empties and rebuilds the local table instead of reusing a cached period.
        If SYS_IsRegister.AuthorizeMode = "A1" Then
            Me.CheckBox_DQJC_JC_Clear1.IsChecked = True
        End If

        ' The shared counters are reset at the start of each click, so no value left over from an
        ' earlier click is read by the checks that follow.
        Try
            txtMsg = ""
            txtAffectRows = 0
            ' Each selected option needs its matching text box filled. A specific industry needs
            ' TextBox_IndustryType1 (blank after Trim counts as empty), a region scope needs
            ' TextBox_City1 and an organisation scope needs TextBox_Unit1. A missing value shows a
            ' prompt and ends the handler before any database work.
            If Me.RadioButton_具体行业类别1.IsChecked = True Then '如果是具体的行业类别
                If Trim(TextBox_IndustryType1.Text) = "" Then
                    MsgBox("请先选择要查询的行业类别！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
            End If
            If Me.RadioButton_统计范围_地区1.IsChecked = True Then
                If Me.TextBox_City1.Text = "" Then
                    MsgBox("请选择要查询统计的地区！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
            End If
            If Me.RadioButton_统计范围_机构1.IsChecked = True Then
                If Me.TextBox_Unit1.Text = "" Then
                    MsgBox("请选择要查询统计的防雷技术服务机构！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
            End If

            ' The server-side rebuild path is taken only for a province-wide scope in C3 mode. The
            ' cache check asks the local RE table for a row whose type is the industry key and
            ' whose date equals the start text followed directly by the end text, with no
            ' separator. txtAffectRows is then read as the number of matching rows.
            If Me.RadioButton_统计范围_全省1.IsChecked = True And SYS_IsRegister.AuthorizeMode = "C3" Then
                ' A specific industry uses the typed name as its cache key, with single quotes
                ' doubled. Every other choice uses the fixed 所有行业 key, so explosion-site and
                ' all-industries queries share one cached result.
                If Me.RadioButton_具体行业类别1.IsChecked = True Then
                    Local_cdo.ExecuteSQL("select *  from FLDQJC_Statistics_CityDetailed_RE where type='" & Replace(TextBox_IndustryType1.Text, "'", "''") & "' and date='" & Replace(TextBox_DQJC_StartDateTime1.Text & TextBox_DQJC_EndDateTime1.Text, "'", "''") & "' ", txtMsg, txtAffectRows)
                Else
                    Local_cdo.ExecuteSQL("select *  from FLDQJC_Statistics_CityDetailed_RE where type='所有行业' and date='" & Replace(TextBox_DQJC_StartDateTime1.Text & TextBox_DQJC_EndDateTime1.Text, "'", "''") & "' ", txtMsg, txtAffectRows)
                End If

                ' The server is used only when the clear box is checked or no cached row matched.
                ' Otherwise control falls through to the report stage, which shows the existing
                ' local table.
                If Me.CheckBox_DQJC_JC_Clear1.IsChecked = True Or txtAffectRows <= 0 Then
                    ' Reads the state table together with the server clock. The values are taken
                    ' from Rows(0), so an empty state table raises an exception that the outer
                    ' handler reports.
                    sql = "select Server_Isalive,getdate() as aaa  from FLDQJC_Statistics_CityDetailed_State"
                    ' As in every Select Case on AuthorizeMode here, the two arms differ only in
                    ' the twelfth argument: False for A1, True for B2, C3 and D4. A mode not
                    ' listed skips the call, and DaSet keeps its previous result.
                    Select Case SYS_IsRegister.AuthorizeMode
                        Case "A1"
                            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, False, True)
                        Case "B2", "C3", "D4"
                            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                    End Select
                    Dim State_Value As String = DaSet.Tables(0).Rows(0)("Server_Isalive").ToString
                    Dim Server_Time_String As String = DaSet.Tables(0).Rows(0)("aaa").ToString
                    Dim Server_Time As Date = CDate(Server_Time_String)
                    Dim Cal_IndustryType As String = ""
                    ' Cal_IndustryType is the industry key written both to the server state row
                    ' and to the local RE table. It must match the key used by the cache check
                    ' above for a later click to find the rebuilt data.
                    If Me.RadioButton_爆炸火灾场所1.IsChecked = True Or Me.RadioButton_所有行业和场所1.IsChecked = True Then
                        Cal_IndustryType = "所有行业"
                    Else
                        Cal_IndustryType = Replace(TextBox_IndustryType1.Text, "'", "''")
                    End If
                    ' Turns the yyyy-MM-dd text of each date box into a yyyyMMdd string by joining
                    ' characters 0-3, 5-6 and 8-9. A text shorter than ten characters makes
                    ' Substring throw, which the outer handler reports.
                    Dim Start_Time_String As String = Replace(TextBox_DQJC_StartDateTime1.Text.Substring(0, 4) & TextBox_DQJC_StartDateTime1.Text.Substring(5, 2) & TextBox_DQJC_StartDateTime1.Text.Substring(8, 2), "'", "''")
                    Dim End_Time_String As String = Replace(TextBox_DQJC_EndDateTime1.Text.Substring(0, 4) & TextBox_DQJC_EndDateTime1.Text.Substring(5, 2) & TextBox_DQJC_EndDateTime1.Text.Substring(8, 2), "'", "''")

                    ' Counts state rows whose Cal_State is '0'. This handler sets Cal_State to '1'
                    ' when it starts a calculation, so a zero count means the state row has been
                    ' claimed by some caller.
                    sql = "select *  from FLDQJC_Statistics_CityDetailed_State where  Cal_State='0'"
                    Select Case SYS_IsRegister.AuthorizeMode
                        Case "A1"
                            the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, False, True)
                        Case "B2", "C3", "D4"
                            the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                    End Select

                    ' No row is at '0', so the handler checks whether the recorded claim in
                    ' Call_Time is older than five minutes by the server clock.
                    If txtAffectRows <= 0 Then
                        sql = "select Call_Time,getdate() as bbb   from FLDQJC_Statistics_CityDetailed_State"
                        Select Case SYS_IsRegister.AuthorizeMode
                            Case "A1"
                                DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, False, True)
                            Case "B2", "C3", "D4"
                                DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                        End Select
                        State_Value = DaSet.Tables(0).Rows(0)("Call_Time").ToString
                        Server_Time_String = DaSet.Tables(0).Rows(0)("bbb").ToString
                        Server_Time = CDate(Server_Time_String)
                        ' Worked example: with server time 10:20 the limit is 10:15. A Call_Time
                        ' of 10:12 is earlier, so this machine takes over; a Call_Time of 10:17
                        ' leads to Exit Sub with no message. Call_Time is written from this
                        ' machine's Now, not the server clock, so a difference between the two
                        ' clocks shifts this window.
                        If CDate(State_Value) < DateAdd(DateInterval.Minute, -5, Server_Time) Then
                            Dim Call_Time_String As String = Nothing
                            Call_Time_String = Format(Now, "yyyy-MM-dd HH:mm:ss").ToString
                            ' This query is run for its row count. txtAffectRows after it becomes
                            ' Total_Number in the UPDATE built next, so no other call may be
                            ' placed between the two.
                            sql = "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103'  order by detectionunit_code"
                            Select Case SYS_IsRegister.AuthorizeMode
                                Case "A1"
                                    the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, False, True)
                                Case "B2", "C3", "D4"
                                    the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                            End Select
                            sql = ""
                            ' Claims the state row by setting Cal_State '1', the yyyyMMdd period,
                            ' Current_Number '0', the unit count as Total_Number, this machine's
                            ' name, the local call time and the industry key. The statement has no
                            ' WHERE clause, so every row of the state table receives these values.
                            sql = "UPDATE FLDQJC_Statistics_CityDetailed_State SET Cal_State='1' ,Start_Time='" & Start_Time_String & "' ,End_Time='" & End_Time_String & "' ,Current_Number='0',Total_Number='" & txtAffectRows.ToString & "' , Call_Name ='" & Environment.MachineName & "' , Get_Already='0' , Call_Time='" & Call_Time_String & "' , The_All_Date='0' , IndustryType='" & Cal_IndustryType & "'"
                            Select Case SYS_IsRegister.AuthorizeMode
                                Case "A1"
                                    the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, False, True)
                                Case "B2", "C3", "D4"
                                    the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                            End Select
                            sql = ""
                            ' A progress window is shown before the_svc.Server_statistics_area is
                            ' called, and another before the computed table is downloaded.
                            Dim Progress_CAL As Class_Progress_CAL = New Class_Progress_CAL()
                            Progress_CAL.Start()
                            the_svc.Server_statistics_area(Province, DetectionUnit, DetectionUnit_Code)
                            Dim Progress_Load As Class_Progress = New Class_Progress("加载进度", "正在生成报表，请稍后...", 20)
                            Progress_Load.Start()
                            ' Downloads the whole server copy of FLDQJC_Statistics_CityDetailed
                            ' without a scope filter. The organisation or region filter is applied
                            ' only when the local copy is read for the report.
                            sql = "select *  from FLDQJC_Statistics_CityDetailed"
                            Select Case SYS_IsRegister.AuthorizeMode
                                Case "A1"
                                    dataset11 = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, False, True)
                                Case "B2", "C3", "D4"
                                    dataset11 = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                            End Select
                            ' The local table is emptied and refilled row by row, so it mirrors
                            ' the download; with zero downloaded rows it stays empty. Each row
                            ' becomes one INSERT of all 43 columns, with values in the same order
                            ' as the column list and every value quoted as text with single quotes
                            ' doubled. A DBNull value becomes an empty string through ToString.
                            Local_cdo.ExecuteSQL("delete  from  FLDQJC_Statistics_CityDetailed", txtMsg, txtAffectRows)
                            Dim Row_Index As Integer
                            For Row_Index = 0 To dataset11.Tables(0).Rows.Count - 1
                                Local_cdo.ExecuteSQL("insert into FLDQJC_Statistics_CityDetailed (ID,CreateTime,Number,DetectionUnit_Code,City_Code,County_Code,City,DetectionUnit,IndustryType,Industry_Type,FindDate,ShouldDetection,CloseDown,Detection,Qualified,Hidden,Recheck,TwiceShouldDetection,TwiceCloseDown,TwiceDetection,TwiceQualified,TwiceHidden,TwiceRecheck,YearShouldDetection,YearCloseDown,YearDetection,YearQualified,YearHidden,YearRecheck,SecondShouldDetection,SecondClose,FirstDetection,FirstQualified,FirstHidden,FirstRecheck,SecondDetection,SecondQualified,SecondHidden,SecondRecheck,Z1,Z2,Z3,Z4) values ( '" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("ID").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("CreateTime").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("Number").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("DetectionUnit_Code").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("City_Code").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("County_Code").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("City").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("DetectionUnit").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("IndustryType").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("Industry_Type").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("FindDate").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("ShouldDetection").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("CloseDown").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("Detection").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("Qualified").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("Hidden").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("Recheck").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("TwiceShouldDetection").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("TwiceCloseDown").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("TwiceDetection").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("TwiceQualified").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("TwiceHidden").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("TwiceRecheck").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("YearShouldDetection").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("YearCloseDown").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("YearDetection").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("YearQualified").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("YearHidden").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("YearRecheck").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("SecondShouldDetection").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("SecondClose").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("FirstDetection").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("FirstQualified").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("FirstHidden").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("FirstRecheck").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("SecondDetection").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("SecondQualified").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("SecondHidden").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("SecondRecheck").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("Z1").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("Z2").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("Z3").ToString, "'", "''") & "','" &
                                    Replace(dataset11.Tables(0).Rows(Row_Index)("Z4").ToString, "'", "''") & "')", txtMsg, txtAffectRows)
                            Next
                            ' Records the period now held in the local table, shown as the start
                            ' text, 至, and the end text.
                            TextBox_上次统计时段1.Text = TextBox_DQJC_StartDateTime1.Text & "至" & TextBox_DQJC_EndDateTime1.Text
                            ' These three updates re-key the local cache. Every RE row except the
                            ' 验收检测 and 设计审核 types first gets type Cal_IndustryType and a NULL
                            ' date; then rows of that type get the start text joined to the end
                            ' text as their date. The result is the row the cache check at the top
                            ' of this branch looks for on a later click with the same industry and
                            ' period.
                            Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL,type='" & Cal_IndustryType & "'   where type<>'验收检测' and type<>'设计审核'", txtMsg, txtAffectRows)
                            Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date='" & Replace(TextBox_DQJC_StartDateTime1.Text & TextBox_DQJC_EndDateTime1.Text, "'", "''") & "'  where type='" & Cal_IndustryType & "' ", txtMsg, txtAffectRows)
                            Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL where type<>'" & Cal_IndustryType & "' and type<>'验收检测' and type<>'设计审核'", txtMsg, txtAffectRows)
                            Progress_Load.Sstop()
                            ' After the local table has been refreshed, this path still shows the
                            ' busy-server prompt and then continues to the report stage below.
                            MsgBox("服务器忙，请稍后在试！", MsgBoxStyle.OkOnly)
                        Else
                            ' Another caller claimed the state within the last five minutes, so
                            ' the handler stops without a report or message.
                            Exit Sub
                        End If
                    Else
                        ' An idle state row was found, so this path repeats the claim,
                        ' calculation, download and re-key sequence without the five-minute check.
                        sql = "select *  from FLDQJC_Statistics_CityDetailed_State"
                        Select Case SYS_IsRegister.AuthorizeMode
                            Case "A1"
                                DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, False, True)
                            Case "B2", "C3", "D4"
                                DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                        End Select
                        sql = ""
                        Dim Call_Time_Now As String = Nothing
                        ' Like Call_Time_String, this uses this machine's clock in yyyy-MM-dd
                        ' HH:mm:ss form, which the staleness check later parses back with CDate.
                        Call_Time_Now = Format(Now, "yyyy-MM-dd HH:mm:ss").ToString
                        Select Case SYS_IsRegister.AuthorizeMode
                            Case "A1"
                                ' The count query must run right before the UPDATE, because the
                                ' UPDATE string takes txtAffectRows as Total_Number when its
                                ' argument is evaluated. Both arms make the same two calls; the
                                ' count query passes DetectionUnit_Code where other calls pass
                                ' LicenseNumber.
                                the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103'  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, DetectionUnit_Code, False, True)
                                the_svc.EXE_SQL_CAL("", "UPDATE FLDQJC_Statistics_CityDetailed_State SET Cal_State='1' ,Start_Time='" & Start_Time_String & "' ,End_Time='" & End_Time_String & "' ,Current_Number='0',Total_Number='" & txtAffectRows.ToString & "' , Call_Name ='" & Environment.MachineName & "' , Get_Already='0' , Call_Time='" & Call_Time_Now & "' , The_All_Date='0' , IndustryType='" & Cal_IndustryType & "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                            Case "B2", "C3", "D4"
                                the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103'  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, DetectionUnit_Code, False, True)
                                the_svc.EXE_SQL_CAL("", "UPDATE FLDQJC_Statistics_CityDetailed_State SET Cal_State='1' ,Start_Time='" & Start_Time_String & "' ,End_Time='" & End_Time_String & "' ,Current_Number='0',Total_Number='" & txtAffectRows.ToString & "' , Call_Name ='" & Environment.MachineName & "' , Get_Already='0' , Call_Time='" & Call_Time_Now & "' , The_All_Date='0' , IndustryType='" & Cal_IndustryType & "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                        End Select
                        Dim Progress_CAL1 As Class_Progress_CAL = New Class_Progress_CAL()
                        Progress_CAL1.Start()
                        the_svc.Server_statistics_area(Province, DetectionUnit, DetectionUnit_Code)
                        Dim Progress_Load1 As Class_Progress = New Class_Progress("加载进度", "正在生成报表，请稍后...", 20)
                        Progress_Load1.Start()
                        ' This first download is replaced by the mode-specific download just
                        ' below, so the rows copied locally come from that second call. In a mode
                        ' outside that Select Case they come from this call.
                        Dim dataset12 As DataSet = the_svc.EXE_SQL_CAL("", "select *  from FLDQJC_Statistics_CityDetailed", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                        Select Case SYS_IsRegister.AuthorizeMode
                            Case "A1"
                                dataset12 = the_svc.EXE_SQL_CAL("", "select *  from FLDQJC_Statistics_CityDetailed", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, False, True)
                            Case "B2", "C3", "D4"
                                dataset12 = the_svc.EXE_SQL_CAL("", "select *  from FLDQJC_Statistics_CityDetailed", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                        End Select
                        ' Replaces the local table and re-keys the RE table in the same way as the
                        ' take-over path, but without the busy-server prompt.
                        Local_cdo.ExecuteSQL("delete  from  FLDQJC_Statistics_CityDetailed", txtMsg, txtAffectRows)
                        Dim Row_Index1 As Integer
                        For Row_Index1 = 0 To dataset12.Tables(0).Rows.Count - 1
                            Local_cdo.ExecuteSQL("insert into FLDQJC_Statistics_CityDetailed (ID,CreateTime,Number,DetectionUnit_Code,City_Code,County_Code,City,DetectionUnit,IndustryType,Industry_Type,FindDate,ShouldDetection,CloseDown,Detection,Qualified,Hidden,Recheck,TwiceShouldDetection,TwiceCloseDown,TwiceDetection,TwiceQualified,TwiceHidden,TwiceRecheck,YearShouldDetection,YearCloseDown,YearDetection,YearQualified,YearHidden,YearRecheck,SecondShouldDetection,SecondClose,FirstDetection,FirstQualified,FirstHidden,FirstRecheck,SecondDetection,SecondQualified,SecondHidden,SecondRecheck,Z1,Z2,Z3,Z4) values ( '" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("ID").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("CreateTime").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("Number").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("DetectionUnit_Code").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("City_Code").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("County_Code").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("City").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("DetectionUnit").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("IndustryType").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("Industry_Type").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("FindDate").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("ShouldDetection").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("CloseDown").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("Detection").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("Qualified").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("Hidden").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("Recheck").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("TwiceShouldDetection").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("TwiceCloseDown").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("TwiceDetection").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("TwiceQualified").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("TwiceHidden").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("TwiceRecheck").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("YearShouldDetection").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("YearCloseDown").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("YearDetection").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("YearQualified").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("YearHidden").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("YearRecheck").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("SecondShouldDetection").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("SecondClose").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("FirstDetection").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("FirstQualified").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("FirstHidden").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("FirstRecheck").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("SecondDetection").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("SecondQualified").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("SecondHidden").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("SecondRecheck").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("Z1").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("Z2").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("Z3").ToString, "'", "''") & "','" &
                                Replace(dataset12.Tables(0).Rows(Row_Index1)("Z4").ToString, "'", "''") & "')", txtMsg, txtAffectRows)
                        Next
                        TextBox_上次统计时段1.Text = TextBox_DQJC_StartDateTime1.Text & "至" & TextBox_DQJC_EndDateTime1.Text
                        Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL,type='" & Cal_IndustryType & "'   where type<>'验收检测' and type<>'设计审核'", txtMsg, txtAffectRows)
                        Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date='" & Replace(TextBox_DQJC_StartDateTime1.Text & TextBox_DQJC_EndDateTime1.Text, "'", "''") & "'  where type='" & Cal_IndustryType & "' ", txtMsg, txtAffectRows)
                        Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL where type<>'" & Cal_IndustryType & "' and type<>'验收检测' and type<>'设计审核'", txtMsg, txtAffectRows)
                        Progress_Load1.Sstop()
                    End If
                End If
            Else
                ' Client-side path for every case except a province-wide C3 query. The
                ' city_code>=0 condition is the filter text handed to Sub_Statistics_InsertResult.
                Dim Industry_Type_String As String
                Industry_Type_String = ""
                Industry_Type_String = " and city_code>=0 "

                ' IndustryName is set below only for the all-industries, explosion-site and
                ' specific-industry options.
                Dim IndustryName As String = Nothing
                '清空可视项目集合
                Struct_Clear()
                ' With a cached row and the clear box unchecked, nothing is rebuilt and the report
                ' stage reads the existing table. With the clear box checked, or no cached row,
                ' the RE table is reset and the local table is emptied before
                ' Sub_Statistics_InsertResult runs.
                If Me.RadioButton_爆炸火灾场所1.IsChecked = True Or Me.RadioButton_所有行业和场所1.IsChecked = True Then '如果是查询所有行业或是”爆炸场所“的情况
                    IndustryName = "所有行业"
                    Local_cdo.ExecuteSQL("select *  from FLDQJC_Statistics_CityDetailed_RE where type='所有行业' and date='" & Replace(TextBox_DQJC_StartDateTime1.Text & TextBox_DQJC_EndDateTime1.Text, "'", "''") & "' ", txtMsg, txtAffectRows)
                    If txtAffectRows > 0 Then
                        If Me.CheckBox_DQJC_JC_Clear1.IsChecked = True Then
                            ' Every RE row outside the 验收检测 and 设计审核 types gets type 所有行业 and a
                            ' NULL date. Success is recognised only when txtMsg equals 执行成功！
                            ' exactly; any other text aborts and shows the message it carries.
                            Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL,type='所有行业'   where type<>'验收检测' and type<>'设计审核'", txtMsg, txtAffectRows)
                            If txtMsg = "执行成功！" Then
                                '删除原有数据
                                Local_cdo.ExecuteSQL("delete  from FLDQJC_Statistics_CityDetailed ", txtMsg, txtAffectRows)
                                ' The empty Then arm is the success case; only a failed delete
                                ' shows the error and leaves the handler.
                                If txtMsg = "执行成功！" Then
                                Else
                                    Me.Cursor = Cursors.Arrow
                                    MsgBox("FLDQJC_Statistics_CityDetailed操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                                    txtMsg = ""
                                    txtAffectRows = 0
                                    Exit Sub
                                End If
                                ' Once the local table is empty, Sub_Statistics_InsertResult is
                                ' called with the industry name, the city_code filter, the
                                ' organisation-scope flag and the date, last-period, region and
                                ' unit controls.
                                txtMsg = ""
                                txtAffectRows = 0
                                Sub_Statistics_InsertResult(IndustryName, "", Industry_Type_String, Me.RadioButton_统计范围_机构1.IsChecked, TextBox_DQJC_StartDateTime1, TextBox_DQJC_EndDateTime1, TextBox_上次统计时段1, RadioButton_统计范围_地区1, TextBox_City1, TextBox_Unit1)
                            Else
                                Me.Cursor = Cursors.Arrow
                                MsgBox("UPDATE FLDQJC_Statistics_CityDetailed_RE操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                                txtMsg = ""
                                txtAffectRows = 0
                                Exit Sub
                            End If
                        End If
                        txtMsg = ""
                        txtAffectRows = 0
                    Else
                        ' With no cached row for this period, the same reset, delete and
                        ' Sub_Statistics_InsertResult sequence runs whether or not the clear box
                        ' is checked.
                        Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL,type='所有行业'   where type<>'验收检测' and type<>'设计审核' ", txtMsg, txtAffectRows)
                        If txtMsg = "执行成功！" Then
                            '删除原有数据
                            Local_cdo.ExecuteSQL("delete  from FLDQJC_Statistics_CityDetailed ", txtMsg, txtAffectRows)
                            If txtMsg = "执行成功！" Then
                            Else
                                Me.Cursor = Cursors.Arrow
                                MsgBox("FLDQJC_Statistics_CityDetailed操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                                txtMsg = ""
                                txtAffectRows = 0
                                Exit Sub
                            End If
                            txtMsg = ""
                            txtAffectRows = 0
                            Sub_Statistics_InsertResult(IndustryName, "", Industry_Type_String, Me.RadioButton_统计范围_机构1.IsChecked, TextBox_DQJC_StartDateTime1, TextBox_DQJC_EndDateTime1, TextBox_上次统计时段1, RadioButton_统计范围_地区1, TextBox_City1, TextBox_Unit1)
                        Else
                            Me.Cursor = Cursors.Arrow
                            MsgBox("UPDATE FLDQJC_Statistics_CityDetailed_RE操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                            txtMsg = ""
                            txtAffectRows = 0
                            Exit Sub
                        End If
                    End If

                End If

                ' In the specific-industry path the name is checked again and its group is looked
                ' up. This path does not rebuild the local table, so the report stage reads
                ' whatever FLDQJC_Statistics_CityDetailed already holds.
                If Me.RadioButton_具体行业类别1.IsChecked = True Then '如果是具体的行业类别
                    If Trim(TextBox_IndustryType1.Text) = "" Then
                        MsgBox("请先选择要查询的行业类别！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    End If
                    IndustryName = TextBox_IndustryType1.Text
                    Dim Meet_ID As String = ""
                    ' Looks up the group row by exact industry name. Rows(0) below assumes a
                    ' match, so an unknown name raises an exception that the outer handler
                    ' reports.
                    sql = "select * from DD_FLDQJC_IndustryTypeGroup where Industry_Type='" & Replace(TextBox_IndustryType1.Text, "'", "''") & "'"

                    Select Case SYS_IsRegister.AuthorizeMode
                        Case "A1"
                            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, False, True)
                        Case "B2", "C3", "D4"
                            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                    End Select

                    sql = ""
                    txtMsg = ""
                    txtAffectRows = 0
                    '查询指定行业类中的具体的行业类别
                    sql = "select * from DD_FLDQJC_IndustryType where ID='" & DaSet.Tables(0).Rows(0)("ID").ToString & "'"
                    Select Case SYS_IsRegister.AuthorizeMode
                        Case "A1"
                            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, False, True)
                        Case "B2", "C3", "D4"
                            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                    End Select
                    sql = ""

                    '为了保证“防雷装置检测情况（行业类别）”统计表不为空
                    If txtAffectRows = 0 Then
                        MsgBox("该行业类别分组中没有具体的行业类别，无法继续进行查询统计！请在该行业类别分组中添加相应的行业类别。", MsgBoxStyle.Exclamation, "提示")
                        Exit Sub
                    End If
                End If
            End If

            '更新（或插入）所查询行业的记录，“防雷装置检测情况（行业类别）”
            Dim Meet_Field_String As String = ""
            ' Meet_Field_String is appended after the table name in the SELECT that feeds the
            ' report. Province scope reads all rows. Organisation and region scopes compare
            ' DetectionUnit or City with the text box value, quotes doubled, so a unit typed as
            ' A'B becomes DetectionUnit= 'A''B'. If more than one scope option were checked, the
            ' region filter, assigned last, would be used.
            If Me.RadioButton_统计范围_全省1.IsChecked = True Then
                Meet_Field_String = ""
            End If

            If Me.RadioButton_统计范围_机构1.IsChecked = True Then
                Meet_Field_String = "  where  DetectionUnit= '" & Replace(Me.TextBox_Unit1.Text, "'", "''") & "'"
            End If

            If Me.RadioButton_统计范围_地区1.IsChecked = True Then
                Meet_Field_String = "  where   City= '" & Replace(Me.TextBox_City1.Text, "'", "''") & "'"
            End If

            ' Only C3, A1 and B2 reach the rendering code. D4 and any other mode leave the handler
            ' after the data stage without showing a report.
            Select Case SYS_IsRegister.AuthorizeMode
                Case "C3", "A1", "B2"
                    ' The progress window, wait cursor and report setup all sit inside this inner
                    ' Try, whose Catch closes the window before showing the error.
                    Dim Progress_test As Class_Progress = New Class_Progress("进度", "正在加载统计报表...", 20)

                    Try
                        Me.Cursor = Cursors.Wait

                        Progress_test.Start()

                        ' These values are not locals of this method, so they remain set after the
                        ' click. State_DateTime and End_DateTime are also passed below as
                        ' Report_State_DateTime and Report_End_DateTime.
                        State_DateTime = Me.TextBox_DQJC_StartDateTime1.Text
                        End_DateTime = Me.TextBox_DQJC_EndDateTime1.Text
                        Type = Me.TextBox_IndustryType1.Text
                        DetectionUnit_SJTJ = Me.TextBox_Unit1.Text

                        '设置Report显示的数据源
                        conn1 = New SqlCeConnection(ConntionString_LocalCacheDB)

                        ' Explosion-site reports read the local table with the scope filter,
                        ' ordered by Number. The connection is closed and disposed in Finally even
                        ' when Fill throws.
                        If Me.RadioButton_爆炸火灾场所1.IsChecked = True Then
                            ada1 = New SqlCeDataAdapter("select * from FLDQJC_Statistics_CityDetailed" & Meet_Field_String & "   Order by Number", conn1)
                            c_ds = New DataSet()
                            Try
                                conn1.Open()
                                ada1.Fill(c_ds)
                            Finally
                                conn1.Close()
                                conn1.Dispose()
                            End Try

                            ' The ReportViewer is replaced by a new instance in the same WinForms
                            ' parent and in windowsFormsHost1. Data sources, parameters and
                            ' SubreportProcessing handlers from an earlier click therefore stay on
                            ' the discarded control, not on the one now shown.
                            Dim children As System.Windows.Forms.Control.ControlCollection = Me.ReportViewer.Parent.Controls
                            children.Remove(Me.ReportViewer)
                            Me.ReportViewer = New Microsoft.Reporting.WinForms.ReportViewer()
                            children.Add(Me.ReportViewer)
                            Me.windowsFormsHost1.Child = Me.ReportViewer
                            Me.ReportViewer.BackColor = System.Drawing.Color.Black
                            Me.ReportViewer.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.PageWidth

                            ' Histogram layout: the report is reset and its sources cleared before
                            ' ReportPath is set, and parameters are set after it. This order
                            ' matters because LocalReport.SetParameters checks parameter names
                            ' against the loaded RDLC and rejects a name it does not define. The
                            ' filled table is bound as DataSet1.
                            If Me.RadioButton_Histogram.IsChecked = True Then
                                Me.TabItem4.Focus()
                                Me.ReportViewer.Reset()
                                ReportViewer.LocalReport.Dispose()
                                ReportViewer.LocalReport.DataSources.Clear()
                                ' The RDLC file is resolved from the report folder under the
                                ' process's current directory, not the executable's folder.
                                ' Running with a different working directory changes which file is
                                ' loaded, or makes loading fail.
                                ReportViewer.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() & "\report\Report_FLDQJC_检测_爆炸火灾场所直方图.rdlc"
                                ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("Report_State_DateTime", State_DateTime))
                                ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("Report_End_DateTime", End_DateTime))
                                ReportViewer.LocalReport.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("DataSet1", c_ds.Tables(0)))
                                ReportViewer.RefreshReport()
                            End If

                            ' Table layout: the report is shown in print layout at page width.
                            ' Unlike the histogram, no DataSet1 source is added here;
                            ' SubReportProcessingEH is attached to handle subreport data requests.
                            ' In A1 mode the extra District_Tag parameter is set to 1.
                            If Me.RadioButton_Table.IsChecked = True Then
                                Me.TabItem4.Focus()
                                ReportViewer.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.PrintLayout)
                                ReportViewer.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.PageWidth

                                Me.ReportViewer.Reset()
                                ReportViewer.LocalReport.Dispose()
                                ReportViewer.LocalReport.DataSources.Clear()
                                ReportViewer.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() & "\report\Report_FLDQJC_检测_爆炸火灾场所_按区域.rdlc"
                                ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("Report_State_DateTime", State_DateTime))
                                ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("Report_End_DateTime", End_DateTime))

                                If SYS_IsRegister.AuthorizeMode = "A1" Then
                                    ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("District_Tag", "1"))
                                End If

                                AddHandler ReportViewer.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH
                                ReportViewer.RefreshReport()

                            End If
                        End If
                        '当选择的为所有行业类别，并勾中“所有行业和场所“的情况
                        If Me.RadioButton_所有行业和场所1.IsChecked = True Or Me.RadioButton_具体行业类别1.IsChecked = True Then
                            ' All-industries and specific-industry reports use the same filtered,
                            ' Number-ordered read and the same viewer replacement as the
                            ' explosion-site branch.
                            ada1 = New SqlCeDataAdapter("select * from FLDQJC_Statistics_CityDetailed" & Meet_Field_String & "   Order by Number", conn1)
                            c_ds = New DataSet()
                            Try
                                conn1.Open()
                                ada1.Fill(c_ds)
                            Finally
                                conn1.Close()
                                conn1.Dispose()
                            End Try

                            Dim children As System.Windows.Forms.Control.ControlCollection = Me.ReportViewer.Parent.Controls
                            children.Remove(Me.ReportViewer)
                            Me.ReportViewer = New Microsoft.Reporting.WinForms.ReportViewer()
                            children.Add(Me.ReportViewer)
                            Me.windowsFormsHost1.Child = Me.ReportViewer
                            Me.ReportViewer.BackColor = System.Drawing.Color.Black
                            Me.ReportViewer.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.PageWidth

                            If Me.RadioButton_Histogram.IsChecked = True Then
                                Me.TabItem4.Focus()
                                Me.ReportViewer.Reset()
                                ReportViewer.LocalReport.Dispose()
                                ReportViewer.LocalReport.DataSources.Clear()
                                ReportViewer.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() & "\report\Report_FLDQJC_检测_所有行业_直方图.rdlc"
                                ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("Report_State_DateTime", State_DateTime))
                                ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("Report_End_DateTime", End_DateTime))
                                ' The title is built from the industry text box, so for an
                                ' all-industries query the title carries whatever that box holds
                                ' in front of the fixed caption.
                                ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("title", Me.TextBox_IndustryType1.Text & "防雷装置定期检测情况统计图"))
                                ReportViewer.LocalReport.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("DataSet1", c_ds.Tables(0)))
                                ReportViewer.RefreshReport()

                            End If

                            If Me.RadioButton_Table.IsChecked = True Then
                                Me.TabItem4.Focus()
                                ReportViewer.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.PrintLayout)
                                ReportViewer.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.PageWidth

                                Me.ReportViewer.Reset()
                                ReportViewer.LocalReport.Dispose()
                                ReportViewer.LocalReport.DataSources.Clear()
                                ReportViewer.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory() & "\report\Report_FLDQJC_检测_所有行业_按区域.rdlc"
                                ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("Report_State_DateTime", State_DateTime))
                                ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("Report_End_DateTime", End_DateTime))
                                ' Uses the same title rule as the histogram, with the table
                                ' caption; District_Tag is again added only in A1 mode.
                                ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("title", Me.TextBox_IndustryType1.Text & "防雷装置定期检测情况统计表"))

                                If SYS_IsRegister.AuthorizeMode = "A1" Then
                                    ReportViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("District_Tag", "1"))
                                End If

                                AddHandler ReportViewer.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH
                                ReportViewer.RefreshReport()

                            End If
                        End If
                        ' On success the cursor and progress window are restored and the handler
                        ' exits here, so the outer Catch is not reached after a rendered report.
                        Me.Cursor = Cursors.Arrow
                        Progress_test.Sstop()
                        Progress_test = Nothing

                        Exit Sub
                    Catch ex As Exception
                        ' Failures while reading the local table or rendering end here, for
                        ' example a missing RDLC file or an undefined parameter. The progress
                        ' window is closed and the cursor restored before the message.
                        Progress_test.Sstop()
                        Progress_test = Nothing
                        Me.Cursor = Cursors.Arrow
                        ' vbCr puts the error code on its own line.
                        MsgBox("由于网络速度较慢或不稳定，导致查询失败，请再次点击查询！" & vbCr & "错误代码：" & ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
                        Exit Sub
                    End Try

                Case "B2"
                    '*******以下根据sql调用导出格式报表***********

            End Select
        Catch ex As Exception
            ' Outer handler for the validation and data stages. Every failure here, including
            ' malformed dates and empty lookup results, is reported with the same network-failure
            ' text plus the exception message.
            Me.Cursor = Cursors.Arrow
            MsgBox("由于网络速度较慢或不稳定，导致查询失败，请再次点击查询！" & vbCr & "错误代码：" & ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub
End Class
