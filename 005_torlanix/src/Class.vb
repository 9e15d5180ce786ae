''' <summary>
''' Records SMS reminders in database tables, polls the database on a background thread for to-do
''' counts and announcement text, and supplies two WPF value converters that size a tab-shaped
''' outline from a ContentPresenter. Msg_Send.Msg_IntoDB looks up the business type, finds the
''' person's phone, and inserts one SMS_Sent row for that person plus one for each SMS_Vip watcher
''' whose state flag for that type is set. Class_ToDo runs DoSome on its own STA background thread,
''' looping every ten seconds until Sstop is called or an exception occurs. Each pass writes its
''' results into shared fields, so later readers see the most recent pass. The two converters are
''' stateless and each exposes a single shared instance through Value.
''' </summary>
Public Class Msg_Send
    Private name As String
    Private msgg As String
    Private type As String
    Private intime As String
    Private stoptime As String
    Public Shared abc As Windows.Window
    ''' <summary>
    ''' Each Msg_Send instance creates its own service proxy, and every query and insert in
    ''' Msg_IntoDB goes through it.
    ''' </summary>
    Dim the_svc As New SVC.Service1
    Public Shared isLoadsms As String = "0"
    Dim sp As Boolean = True
    ''' <summary>
    ''' Reused for every statement Msg_IntoDB builds, so after a call it holds the last statement
    ''' sent.
    ''' </summary>
    Dim sql As String = ""

    ''' <summary>
    ''' Doubles each single quote so that a value placed between quotes in the SQL text stays inside
    ''' its string literal; for example, O'Neil becomes O''Neil.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Order matters: the business-type row supplies stateBit, cycle and time_to_time, which both
    ''' kinds of insert need, and the person lookup must succeed before anything is written.
    ''' </summary>
    Public Sub Msg_IntoDB(ByVal partment As String, ByVal name As String, ByVal msg As String, ByVal msg_state As String)
        '首先查询SMS_BusinessType这个业务表，得到个人提醒的状态码，和系统提醒的状态码
        Dim stateBit As Integer
        Dim cycle As String
        Dim da As System.Data.DataSet = Nothing

        Dim txtMsg As String = ""
        Dim txtAffectRows As Integer = 0
        Dim timetotime As String
        sql = "select * from SMS_BusinessType where Business_Type='" & SqlText(msg_state) & "'"
        ' With no SMS_BusinessType row for msg_state, the Rows(0) reads below throw and nothing is
        ' inserted.
        da = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

        ' stateBit is a 1-based position into each SMS_Vip state string, used in the watcher loop
        ' below; a non-numeric state_bit makes Integer.Parse throw.
        stateBit = Integer.Parse(da.Tables(0).Rows(0).Item("state_bit").ToString)
        cycle = da.Tables(0).Rows(0).Item("Cycle").ToString
        timetotime = da.Tables(0).Rows(0).Item("time_to_time").ToString
        '                1 , 2     ,3    ,4,5,8,8,8.8
        '                无，日常，定期，统计，申领，下载，出库，入库

        sql = "select * from BasicInfo_Personnel where name='" & SqlText(name) & "' and  LEN(LTRIM(RTRIM(tel))) = 11"
        ' Only people whose trimmed tel is exactly 11 characters match; if several share the name,
        ' only the first row's tel is used in the insert.
        da = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
        ' Returns before any insert when no person with a usable phone number is found, so neither
        ' the person nor any watcher gets a row.
        If txtAffectRows = 0 Then
            MsgBox("")
            Exit Sub
        End If

        ' Only these three types set stoptime to today. Because stoptime is an instance field that
        ' is never reset, other types reuse whatever an earlier call on the same instance left in
        ' it.
        If msg_state = "仪器装备申领" Or msg_state = "仪器装备出库" Or msg_state = "仪器装备入库" Then
            stoptime = Format(Now, "yyyy-MM-dd")
        End If


        '更新台帐表
        sql = "INSERT INTO SMS_Sent (Name,Phone,Type,Msg,State,InTime,StopTime,Error,Cycle,time_to_time) VALUES ('" & SqlText(name) & "','" & SqlText(da.Tables(0).Rows(0).Item("tel").ToString) & "','" & SqlText(msg_state) & "','您于 " & SqlText(msg) & "','1900-01-01','" & Format(Now, "yyyy-MM-dd") & "','" & SqlText(stoptime) & "',0,'" & SqlText(cycle) & "','" & SqlText(timetotime) & "')"
        ' The person's row gets State '1900-01-01', Error 0 and today's date as InTime; msg is
        ' stored behind a fixed prefix.
        da = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

        '再去Sms_vip里面查旁观人员
        sql = "select * from SMS_Vip"
        ' This query replaces da, so the personnel row read above is no longer reachable after
        ' this line.
        da = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
        ' The loop bound comes from txtAffectRows as left by the SMS_Vip query, not from the
        ' table's Rows.Count; with zero watchers the loop body never runs.
        For i As Integer = 0 To txtAffectRows - 1
            ' Example: with stateBit = 3 and state "01100", Substring(2, 1) is "1", so this
            ' watcher gets a row. A state shorter than stateBit makes Substring throw, and a
            ' non-digit character makes CDbl throw.
            If CDbl(da.Tables(0).Rows(i).Item("state").ToString.Substring(stateBit - 1, 1)) = 1 Then
                Dim err As String = ""
                '                1 , 2     ,3    ,4,5,8,8,8.8
                '                无，日常，定期，统计，申领，下载，出库，入库
                Dim affectrows As Integer
                ' The watcher's text names the department and the person so the recipient can tell
                ' whose event it is; name and phone come from the SMS_Vip row.
                sql = "INSERT INTO SMS_Sent (Name,Phone,Type,Msg,State,InTime,StopTime,Error,Cycle,time_to_time) VALUES ('" & SqlText(da.Tables(0).Rows(i).Item("name").ToString) & "','" & SqlText(da.Tables(0).Rows(i).Item("phone").ToString) & "','" & SqlText(msg_state) & "','防雷业务提醒：" & SqlText(partment) & "-" & SqlText(name) & "于" & SqlText(msg) & "','1900-01-01','" & Format(Now, "yyyy-MM-dd") & "','" & SqlText(stoptime) & "',0,'" & SqlText(cycle) & "','" & SqlText(timetotime) & "')"
                ' err and affectrows receive this insert's results but are not examined, so a
                ' failed insert for one watcher does not stop the loop.
                the_svc.EXE_SQL_CAL("", sql, err, affectrows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                Dim err1 As String = ""
            End If
        Next
    End Sub


End Class

''' <summary>
''' The constructor only prepares the thread. Start runs DoSome once, and Sstop asks the loop to end
''' after its current pass.
''' </summary>
Public Class Class_ToDo

    ''' <summary>
    ''' STA is set before Start, as the runtime requires; IsBackground lets the process exit while
    ''' the loop is still running.
    ''' </summary>
    Private Thread1 As System.Threading.Thread = Nothing
    ''' <summary>
    ''' One count per periodic-inspection report type, in ReportTypeID order. It is shared, so the
    ''' latest A1 pass from any instance overwrites it.
    ''' </summary>
    Public Shared the_site_type_todo() As Integer
    ''' <summary>
    ''' Holds whichever query ran last; each count is read from it right after its own query, before
    ''' the next query replaces it.
    ''' </summary>
    Dim DaSet As System.Data.DataSet
    Dim DaSet_dqjc As System.Data.DataSet
    Dim SYNC As TorlaLia.SyncNavigator.ThirdPartyLib.CSyncNavigatorControlCtrl = New TorlaLia.SyncNavigator.ThirdPartyLib.CSyncNavigatorControlCtrl
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    ''' <summary>
    ''' 0 keeps DoSome looping; Sstop sets 1, and the value is checked only at the top of each pass.
    ''' </summary>
    Dim stops As Integer = 0
    Dim the_back_news As String = ""
    ''' <summary>
    ''' Only replaced when the newest The_News row has a non-null msg, so otherwise it keeps its
    ''' initial padding or the last value written.
    ''' </summary>
    Public Shared the_news As String = "             "

    Public Shared the_province_news As String = "                                                                                        "
    Public Shared province_reading_now As Boolean = False
    ''' <summary>
    ''' Rebuilt on every pass from the newest matching The_News title, or from fallback text when
    ''' there is none. Five trailing spaces separate it from the next piece of text.
    ''' </summary>
    Public Shared system_msg As String = ""
    Public Shared province_msg As String = ""
    Public Shared unit_msg As String = ""
    ''' <summary>
    ''' The thread is created but not started here, so nothing queries the database until Start is
    ''' called.
    ''' </summary>
    Public Sub New()
        Me.Thread1 = New System.Threading.Thread(AddressOf Me.DoSome)
        Me.Thread1.SetApartmentState(System.Threading.ApartmentState.STA)
        Me.Thread1.IsBackground = True
    End Sub

    Private Shared Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' A thread can be started only once; a second Start on the same instance raises
    ''' ThreadStateException, which this empty catch absorbs.
    ''' </summary>
    Public Sub Start()
        Try

            Me.Thread1.Start()
        Catch ex As System.Exception

        End Try

    End Sub
    ''' <summary>
    ''' Stopping is cooperative: a pass in progress, including its ten-second sleep, finishes before
    ''' the loop sees the flag.
    ''' </summary>
    Public Sub Sstop()
        stops = 1
    End Sub
    ''' <summary>
    ''' AuthorizeMode selects the work: C3 refreshes the server heartbeat and announcements, and A1
    ''' refreshes to-do counts, news, announcements and the user's alive time. Any other value
    ''' returns at once.
    ''' </summary>
    Public Sub DoSome()
        Dim the_svc As New SVC.Service1
        DaSet = Nothing
        Dim sp As Boolean = True
        Dim returnRecords As Integer = 0
        ' Each pass writes a heartbeat timestamp and reloads the three announcement strings.
        If AuthorizeMode = "C3" Then
            While stops = 0
                Try
                    Dim Update_pen_time As String = Nothing
                    Update_pen_time = Format(Now, "yyyy-MM-dd HH:mm:ss").ToString
                    ' No WHERE clause, so every row of the table gets the same Server_Isalive
                    ' time, formatted to the second.
                    Dim state_text As String = "UPDATE FLDQJC_Statistics_CityDetailed_State SET Server_Isalive='" & Update_pen_time & "'"
                    DaSet = the_svc.EXE_SQL_CAL("", state_text, txtMsg, returnRecords, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    ' Rows are ordered newest first, so Rows(0) is the latest announcement of this
                    ' type.
                    Dim system_text As String = "select * FROM The_News where msg_type='系统公告' order by createtime desc"
                    DaSet = the_svc.EXE_SQL_CAL("", system_text, txtMsg, returnRecords, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                    If DaSet.Tables(0).Rows.Count > 0 Then
                        system_msg = "系统公告->" & DaSet.Tables(0).Rows(0)("title").ToString & "     "
                    Else
                        system_msg = "系统公告->无系统公告     "
                    End If

                    Dim province_text As String = "select * FROM The_News where msg_type='全省公告' order by createtime desc"
                    DaSet = the_svc.EXE_SQL_CAL("", province_text, txtMsg, returnRecords, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                    If DaSet.Tables(0).Rows.Count > 0 Then
                        province_msg = "全省公告->" & DaSet.Tables(0).Rows(0)("title").ToString & "     "
                    Else
                        province_msg = "全省公告->无全省公告     "
                    End If


                    Dim unit_text As String = "select * FROM The_News where msg_type='单位内部公告' order by createtime desc"
                    DaSet = the_svc.EXE_SQL_CAL("", unit_text, txtMsg, returnRecords, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If DaSet.Tables(0).Rows.Count > 0 Then
                        unit_msg = "单位内部公告->" & DaSet.Tables(0).Rows(0)("title").ToString & "     "
                    Else
                        unit_msg = "单位内部公告->无单位内部公告     "
                    End If


                    ' The wait starts after all queries finish, so passes are about ten seconds
                    ' plus query time apart.
                    System.Threading.Thread.Sleep(1000 * 10)
                Catch ex As Exception
                    ' Exit Sub ends the thread after one message box, so polling in C3 mode does
                    ' not resume until a new Class_ToDo is started.
                    MsgBox("网络状态不稳定！" & vbCr & vbCr & "错误原因及代码：" & "Class_ToDo" & ex.Message, MsgBoxStyle.Information, SoftWare_Name)
                    Exit Sub
                End Try
            End While
        End If

        ' Report types are read once before the loop, and the array is sized from that count.
        If AuthorizeMode = "A1" Then
            Dim reportTypeCount As Integer = 0

            ' reportTypeCount receives the affected-row count and is then used both to size
            ' the_site_type_todo and as the loop bound below.
            DaSet_dqjc = the_svc.EXE_SQL_CAL("", "SELECT  * FROM DD_ReportType where ReportType='定期检测' order by ReportTypeID", txtMsg, reportTypeCount, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            ' ReDim gives reportTypeCount + 1 slots (0 to reportTypeCount), and the loop below fills only 0 to reportTypeCount - 1,
            ' one per report type in ReportTypeID order. reportTypeCount is read once, so report types added
            ' later are not counted until this method runs again.
            ReDim the_site_type_todo(reportTypeCount)


            ' Each pass recomputes every counter from scratch; none accumulates across passes.
            While stops = 0
                Try

                    '同时检测项目
                    Dim todo As String = "select * from  FLYSJC_BasicInformation WHERE   (DetectionUnit LIKE '%" & _
                                            SqlText(DetectionUnit) & "%')   AND (ReportTypeName LIKE '%新建工程综合验收%'or ReportTypeName LIKE '%专项防雷工程验收%' or ReportTypeName LIKE '%建筑塔吊%')   AND  (SerialNumber LIKE '%%')    and (currentstatustag<13 or currentstatustag is null ) and (Operator LIKE '%" & SqlText(LoginName) & "%'  or  len(operator)<2 or operator is null) and TestMark='1'"
                    ' Counts open records for this unit that match any of the three report-type
                    ' names, have currentstatustag under 13 or null, and belong to the login user
                    ' or have no meaningful operator.
                    DaSet = the_svc.EXE_SQL_CAL("", todo, txtMsg, returnRecords, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    ' Only the row count is kept; the rows themselves are dropped when DaSet is
                    ' reused.
                    todo_YSJC1 = DaSet.Tables(0).Rows.Count

                    Dim todo1 As String = "select * from  FLYSJC_BasicInformation WHERE   (DetectionUnit LIKE '%" & _
                                           SqlText(DetectionUnit) & "%') AND (ReportTypeName LIKE '%新建工程综合验收%') AND  (SerialNumber LIKE '%%')   and (currentstatustag<13 or currentstatustag is null ) and (Operator LIKE '%" & SqlText(LoginName) & "%'  or  len(operator)<2 or operator is null) and TestMark='1'"
                    DaSet = the_svc.EXE_SQL_CAL("", todo1, txtMsg, returnRecords, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    todo_YSJC2_XJZHYS = DaSet.Tables(0).Rows.Count


                    Dim todo2 As String = "select * from  FLYSJC_BasicInformation WHERE   (DetectionUnit LIKE '%" & _
                                          SqlText(DetectionUnit) & "%') AND (ReportTypeName LIKE '%专项防雷工程验收%') AND  (SerialNumber LIKE '%%')   and (currentstatustag<13 or currentstatustag is null ) and (Operator LIKE '%" & SqlText(LoginName) & "%'  or  len(operator)<2 or operator is null) and TestMark='1'"
                    DaSet = the_svc.EXE_SQL_CAL("", todo2, txtMsg, returnRecords, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    todo_YSJC2_ZXGCYS = DaSet.Tables(0).Rows.Count
                    Dim todo3 As String = "select * from  FLYSJC_BasicInformation WHERE   (DetectionUnit LIKE '%" & _
                                         SqlText(DetectionUnit) & "%') AND (ReportTypeName LIKE '%建筑塔吊%') AND  (SerialNumber LIKE '%%')   and (currentstatustag<13 or currentstatustag is null ) and (Operator LIKE '%" & SqlText(LoginName) & "%'  or  len(operator)<2 or operator is null) and TestMark='1'"
                    DaSet = the_svc.EXE_SQL_CAL("", todo3, txtMsg, returnRecords, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    todo_YSJC2_JZTD = DaSet.Tables(0).Rows.Count

                    '定期检测
                    Dim todo_ As String = "SELECT  * FROM FLDQJC_BasicInformation WHERE   (DetectionUnit LIKE '%" & _
                        SqlText(DetectionUnit) & "%') AND (ReportTypeName LIKE '%" & SqlText(ReportType) & "%') AND  (SerialNumber LIKE '%%')  AND (TestMark = 1) and (currentstatustag<13 or currentstatustag is null ) and (Operator LIKE '%" & SqlText(LoginName) & "%'  or  len(operator)<2 or operator is null) and currentstatustag<>'11'"
                    ' Same filters as the acceptance counts, applied to FLDQJC_BasicInformation
                    ' with the global ReportType, and also excluding currentstatustag '11'.
                    DaSet = the_svc.EXE_SQL_CAL("", todo_, txtMsg, returnRecords, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    todo_DQJC1 = DaSet.Tables(0).Rows.Count

                    Dim todo_2 = "SELECT  * FROM FLDQJC_BasicInformation WHERE   (DetectionUnit LIKE '%" & _
                         SqlText(DetectionUnit) & "%') AND (ReportTypeName LIKE '%" & SqlText(ReportType) & "%') AND  (SerialNumber LIKE '%%')  AND (TestMark = 1) and (currentstatustag<13 or currentstatustag is null ) and (Operator LIKE '%" & SqlText(LoginName) & "%'  or  len(operator)<2 or operator is null) and currentstatustag<>'11'"
                    DaSet = the_svc.EXE_SQL_CAL("", todo_2, txtMsg, returnRecords, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    todo_DQJC2_JCBG = DaSet.Tables(0).Rows.Count

                    ' Rows(typeIndex) come from DaSet_dqjc, read before the loop, so the name
                    ' order matches the slot order of the_site_type_todo.
                    For typeIndex As Integer = 0 To reportTypeCount - 1
                        Dim todo_3 As String = "SELECT  * FROM FLDQJC_BasicInformation WHERE   (DetectionUnit LIKE '%" & _
                            SqlText(DetectionUnit) & "%') AND (ReportTypeName LIKE '%" & SqlText(DaSet_dqjc.Tables(0).Rows(typeIndex)("ReportTypeName").ToString) & "%') AND  (SerialNumber LIKE '%%')  AND (TestMark = 1) and (currentstatustag<13 or currentstatustag is null ) and (Operator LIKE '%" & SqlText(LoginName) & "%'  or  len(operator)<2 or operator is null) and currentstatustag<>'11'"
                        DaSet = the_svc.EXE_SQL_CAL("", todo_3, txtMsg, returnRecords, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        the_site_type_todo(typeIndex) = DaSet.Tables(0).Rows.Count
                    Next
                    '上级评价
                    Dim todo2_ As String = "SELECT  * FROM SJSH_tblItem WHERE   (Detection_Unit LIKE '%" & _
                            SqlText(DetectionUnit) & "%')  and (currentstatustag<13 or currentstatustag is null ) and (Operator LIKE '%" & SqlText(LoginName) & "%'  or  len(operator)<2 or operator is null)"
                    ' Counts higher-level evaluation items for this unit and user with the same
                    ' status and operator rules, but with no report-type filter.
                    DaSet = the_svc.EXE_SQL_CAL("", todo2_, txtMsg, returnRecords, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    todo_SJPJ1 = DaSet.Tables(0).Rows.Count

                    Dim todo2_1 As String = "SELECT  * FROM SJSH_tblItem WHERE   (Detection_Unit LIKE '%" & _
                            SqlText(DetectionUnit) & "%') AND (ProjctNature LIKE '%新、改、扩建项目%')  and (currentstatustag<13 or currentstatustag is null ) and (Operator LIKE '%" & SqlText(LoginName) & "%'  or  len(operator)<2 or operator is null)"
                    DaSet = the_svc.EXE_SQL_CAL("", todo2_1, txtMsg, returnRecords, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    todo_SJPJ2_XGKJ = DaSet.Tables(0).Rows.Count

                    Dim todo2_2 As String = "SELECT  * FROM SJSH_tblItem WHERE   (Detection_Unit LIKE '%" & _
                            SqlText(DetectionUnit) & "%') AND (ProjctNature LIKE '%专项防雷工程%') and (currentstatustag<13 or currentstatustag is null ) and (Operator LIKE '%" & SqlText(LoginName) & "%'  or  len(operator)<2 or operator is null)"
                    DaSet = the_svc.EXE_SQL_CAL("", todo2_2, txtMsg, returnRecords, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    todo_SJPJ2_ZXFL = DaSet.Tables(0).Rows.Count

                    '网站消息
                    txtAffectRows = 0
                    the_back_news = ""
                    ' Reads the newest news row across all message types, not just one category.
                    Dim newstext As String = "SELECT  * FROM The_News order by CreateTime DESC"
                    DaSet = the_svc.EXE_SQL_CAL("", newstext, txtMsg, returnRecords, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                    If DaSet.Tables(0).Rows.Count > 0 Then
                        ' A null msg leaves the shared news text as it was, so the display keeps
                        ' its previous text instead of going blank.
                        If Not IsDBNull(DaSet.Tables(0).Rows(0).Item("msg")) Then
                            the_back_news = DaSet.Tables(0).Rows(0).Item("msg").ToString
                            the_news = the_back_news
                        End If
                    End If
                    txtAffectRows = 0
                    the_back_news = ""
                    Dim newstext1 As String = "SELECT  * FROM The_News order by CreateTime DESC"
                    DaSet = the_svc.EXE_SQL_CAL("", newstext1, txtMsg, returnRecords, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                    If DaSet.Tables(0).Rows.Count > 0 Then
                        If Not IsDBNull(DaSet.Tables(0).Rows(0).Item("msg")) Then
                            the_back_news = DaSet.Tables(0).Rows(0).Item("msg").ToString
                            the_province_news = the_back_news
                        End If
                    End If

                    ' Announcement refresh here works exactly as in C3 mode, so both modes keep
                    ' system_msg, province_msg and unit_msg up to date.
                    Dim system_text As String = "select * FROM The_News where msg_type='系统公告' order by createtime desc"
                    DaSet = the_svc.EXE_SQL_CAL("", system_text, txtMsg, returnRecords, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                    If DaSet.Tables(0).Rows.Count > 0 Then
                        system_msg = "系统公告->" & DaSet.Tables(0).Rows(0)("title").ToString & "     "
                    Else
                        system_msg = "系统公告->无系统公告     "
                    End If

                    Dim province_text As String = "select * FROM The_News where msg_type='全省公告' order by createtime desc"
                    DaSet = the_svc.EXE_SQL_CAL("", province_text, txtMsg, returnRecords, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                    If DaSet.Tables(0).Rows.Count > 0 Then
                        province_msg = "全省公告->" & DaSet.Tables(0).Rows(0)("title").ToString & "     "
                    Else
                        province_msg = "全省公告->无全省公告     "
                    End If


                    Dim unit_text As String = "select * FROM The_News where msg_type='单位内部公告' order by createtime desc"
                    DaSet = the_svc.EXE_SQL_CAL("", unit_text, txtMsg, returnRecords, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If DaSet.Tables(0).Rows.Count > 0 Then
                        unit_msg = "单位内部公告->" & DaSet.Tables(0).Rows(0)("title").ToString & "     "
                    Else
                        unit_msg = "单位内部公告->无单位内部公告     "
                    End If

                    ' getdate() uses the database server's clock. LoginTag is set to '1' on every
                    ' pass, so the row looks active for as long as this loop runs.
                    Dim update_l As String = "UPDATE Limits_User SET alive_time=getdate(),LoginTag='1' where name='" + SqlText(LoginName) + "'"
                    DaSet = the_svc.EXE_SQL_CAL("", update_l, txtMsg, returnRecords, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    System.Threading.Thread.Sleep(1000 * 10)
                Catch ex As Exception
                    MsgBox("网络状态不稳定！" & vbCr & vbCr & "错误原因及代码：" & "Class_ToDo" & ex.Message, MsgBoxStyle.Information, SoftWare_Name)
                    ' Exit While leaves the loop and then the method ends, so an exception stops
                    ' A1 polling just as it stops C3 polling.
                    Exit While
                End Try
            End While
        End If
    End Sub
End Class

''' <summary>
''' Builds an open outline from a ContentPresenter's current size, with a rounded lower-left corner
''' and a curve rising back to the top at the right.
''' </summary>
Public Class ContentToPathConverter
    Implements System.Windows.Data.IValueConverter
    ''' <summary>
    ''' Holds no state, so a single shared instance serves every binding that uses Value.
    ''' </summary>
    Private Shared ReadOnly m_value As ContentToPathConverter = New ContentToPathConverter
    Public Shared ReadOnly Property Value() As ContentToPathConverter
        Get
            Return ContentToPathConverter.m_value
        End Get
    End Property
    ''' <summary>
    ''' DirectCast throws InvalidCastException if the bound value is not a ContentPresenter, so the
    ''' binding source must be the presenter itself.
    ''' </summary>
    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        Dim contentPresenter As System.Windows.Controls.ContentPresenter = DirectCast(value, System.Windows.Controls.ContentPresenter)
        Dim num As Double
        ' Sizes of 10 or less are clamped to 10, which keeps the curves valid before layout has
        ' measured the content.
        If contentPresenter.ActualHeight > 10 Then
            num = 1.4 * contentPresenter.ActualHeight
        Else
            num = 10
        End If
        Dim num2 As Double
        If contentPresenter.ActualWidth > 10 Then
            num2 = contentPresenter.ActualWidth + 5
        Else
            num2 = 10
        End If
        ' Example: ActualHeight 20 and ActualWidth 50 give num = 28 and num2 = 55. The path runs
        ' from (0,0) to (1,19.6), curves to (8.4,28), runs along the bottom to (55,28), then
        ' curves up to (91.4,0).
        Dim pathSegmentCollection As New System.Windows.Media.PathSegmentCollection(4)
        pathSegmentCollection.Add(New System.Windows.Media.LineSegment(New System.Windows.Point(1, 0.7 * num), True))
        pathSegmentCollection.Add(New System.Windows.Media.BezierSegment(New System.Windows.Point(1, 0.9 * num), New System.Windows.Point(0.1 * num, num), New System.Windows.Point(0.3 * num, num), True))
        pathSegmentCollection.Add(New System.Windows.Media.LineSegment(New System.Windows.Point(num2, num), True))
        pathSegmentCollection.Add(New System.Windows.Media.BezierSegment(New System.Windows.Point(num2 + 0.6 * num, num), New System.Windows.Point(num2 + num, 0), New System.Windows.Point(num2 + num * 1.3, 0), True))
        ' isClosed is False, so no edge is drawn back across the top from the curve's end to
        ' (0,0).
        Dim pathFigure As New System.Windows.Media.PathFigure(New System.Windows.Point(0, 0), pathSegmentCollection, False)
        Dim pathGeometry As New System.Windows.Media.PathGeometry()
        pathGeometry.Figures.Add(pathFigure)
        Return pathGeometry
    End Function
    ''' <summary>
    ''' Only the one-way conversion exists; a two-way binding that tries to convert back throws.
    ''' </summary>
    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Throw New System.NotImplementedException()
    End Function
End Class

''' <summary>
''' Uses the same single shared instance pattern as ContentToPathConverter.
''' </summary>
Public Class ContentToMarginConverter
    Implements System.Windows.Data.IValueConverter
    Private Shared ReadOnly m_value As ContentToMarginConverter = New ContentToMarginConverter
    Public Shared ReadOnly Property Value() As ContentToMarginConverter
        Get
            Return ContentToMarginConverter.m_value
        End Get
    End Property
    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        ' Example: ActualHeight 20 gives Thickness(0,0,-20,0); a negative right margin lets the
        ' next element overlap this one by the content's height.
        Return New System.Windows.Thickness(0, 0, -(DirectCast(value, System.Windows.Controls.ContentPresenter)).ActualHeight, 0)
    End Function
    ''' <summary>
    ''' Like the path converter, this throws on any convert-back, so it works only in one-way
    ''' bindings.
    ''' </summary>
    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Throw New System.NotImplementedException()
    End Function
End Class
