' Keeps a report's workflow state in step with the server database and shows file-based quality
' risks on the management page. UpdateBasicInfo_Flow copies the shared Flow_ fields onto the
' page's text boxes and writes them to the report's basic-information row. UpdateProessedFlow
' closes out a Public_FlowRecord step after working out elapsed hours, remaining hours, a timeout
' grade and a remaining-progress ratio. Every database call goes through the_svc.EXE_SQL_CAL with
' the same trailing arguments and has global_sql appended to its SQL. Both update methods use
' Flow_RemainingProgress, so the order in which callers run them decides which value ends up in
' the basic-information row. The page-level DaSet is overwritten by both UpdateProessedFlow and
' the file-count handler.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media

Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page

#Region "变量定义"

#End Region

    '转义SQL字符串中的单引号
    Private Function SqlText(ByVal value As Object) As String
        ' Doubles every single quote so a value can sit inside a quoted SQL literal, e.g. O'Neil
        ' becomes O''Neil; each text value concatenated into the SQL in this file goes through
        ' here, while integer tags use CStr alone.
        Return Replace(CStr(value), "'", "''")
    End Function

    '更新报告单基本信息表（工作流程信息）
    Private Sub UpdateBasicInfo_Flow()
        Try
            ' The text boxes are filled first and the UPDATE then reads them back, so the page
            ' shows exactly the values written to the database.
            TextBox_CurrentStatusTag.Text = Flow_CurrentStatusTag
            TextBox_CurrentStatus.Text = Flow_CurrentStatus
            ' At status tag 1 the operator is the logged-in user; at any later tag it is the
            ' handler held in Flow_Handler.
            If Flow_CurrentStatusTag = 1 Then
                TextBox_Operator.Text = LoginName
            Else
                TextBox_Operator.Text = Flow_Handler
            End If
            ' An empty emergency-degree name falls back to the default level 一般 rather than
            ' storing a blank.
            If Flow_EmergencyDegreeName = "" Then
                TextBox_ApprovalStateName.Text = "一般"
            Else
                TextBox_ApprovalStateName.Text = Flow_EmergencyDegreeName
            End If
            TextBox_FlowName.Text = Flow_FlowName
            TextBox_TimeLimit.Text = Flow_TimeLimit
            TextBox_RemainingProgress.Text = Flow_RemainingProgress

            Dim value_display As Boolean = True      '读取服务器数据库是否完成
            ' SubmitTime is stamped with the local clock as yyyy-MM-dd HH:mm:ss, and the row is
            ' matched by the serial number shown in Label_Serialnumber.
            dada_t = the_svc.EXE_SQL_CAL("",
                                         "update FLDQJC_BasicInformation set " +
                                         "SubmitTime='" + Format(Now(), "yyyy-MM-dd HH:mm:ss") + "'," +
                                         "CurrentStatusTag='" + SqlText(TextBox_CurrentStatusTag.Text) + "'," +
                                         "CurrentStatus='" + SqlText(TextBox_CurrentStatus.Text) + "'," +
                                         "Operator='" + SqlText(TextBox_Operator.Text) + "'," +
                                         "ApprovalStateName='" + SqlText(TextBox_ApprovalStateName.Text) + "'," +
                                         "FlowName='" + SqlText(TextBox_FlowName.Text) + "'," +
                                         "TimeLimit='" + SqlText(TextBox_TimeLimit.Text) + "'," +
                                         "RemainingProgress='" + SqlText(TextBox_RemainingProgress.Text) + "'" +
                                         " where SerialNumber='" + SqlText(Label_Serialnumber.Content) + "'" + global_sql,
                                         txtMsg, txtAffectRows, value_display, False, value_display, Nothing,
                                         Province, DetectionUnit, LicenseNumber, sp1, True)

        Catch ex As Exception
            ' Every handler in this file recovers the same way: it resets the cursor in case a
            ' wait cursor was left on, then shows the exception text in a critical message box.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try
    End Sub

    '更新原流程
    Private Sub UpdateProessedFlow(ByVal StatusTag As Integer, ByVal StrReportNumber As String)
        Try
            Dim value_display As Boolean

            DaSet = New DataSet()
            value_display = True
            ' From status tag 13 upward, steps already marked processed (isprocess 1) still match,
            ' so they can be resubmitted and re-stamped; below 13 only unprocessed steps
            ' (isprocess 0) match.
            If StatusTag >= 13 Then
                DaSet = the_svc.EXE_SQL_CAL("",
                               "select * from Public_FlowRecord where CurrentStatusTag='" + CStr(StatusTag) + "'" +
                               " and ReportNumber='" + SqlText(StrReportNumber) + "' and (isprocess='0' or isprocess='1')" + global_sql,
                               txtMsg, txtAffectRows, value_display, False, value_display, Nothing,
                               Province, DetectionUnit, LicenseNumber, sp1, True)
            Else
                DaSet = the_svc.EXE_SQL_CAL("",
                               "select * from Public_FlowRecord where CurrentStatusTag='" + CStr(StatusTag) + "'" +
                               " and ReportNumber='" + SqlText(StrReportNumber) + "' and isprocess='0'" + global_sql,
                               txtMsg, txtAffectRows, value_display, False, value_display, Nothing,
                               Province, DetectionUnit, LicenseNumber, sp1, True)
            End If

            ' Only the first matching row drives the timing figures, although the UPDATE below
            ' changes every row that matches.
            dt = DaSet.Tables(0)
            If dt.Rows.Count > 0 Then
                If IsDBNull(dt.Rows(0).Item("StartTime")) Then
                    ' With no start time the whole allowance counts as used: a TimeLimit of 2 days
                    ' gives a consumption of 48 hours and a remaining time of 0.
                    Flow_TimeConsumption = dt.Rows(0).Item("TimeLimit") * 24
                Else
                    Flow_TimeConsumption = DateDiff(DateInterval.Hour, dt.Rows(0).Item("StartTime"), Now())
                End If
                ' TimeLimit is held in days and everything here works in hours, e.g. a limit of 2
                ' days with 60 hours elapsed leaves 48 - 60 = -12.
                Flow_RemainingTime = dt.Rows(0).Item("TimeLimit") * 24 - Flow_TimeConsumption

                If Flow_RemainingTime >= 0 Then
                    Flow_TimeOutTag = 0
                Else
                    ' The timeout grade is 0 while within the limit, 1 when overdue by less than
                    ' one full limit, and 2 beyond that: with a 48-hour limit, -12 hours gives 1
                    ' and -52 hours gives 2.
                    If Flow_RemainingTime * (-1) < dt.Rows(0).Item("TimeLimit") * 24 Then
                        Flow_TimeOutTag = 1
                    Else
                        Flow_TimeOutTag = 2
                    End If
                End If
                ' A progress ratio that goes negative once overdue; -12 remaining hours against a
                ' 48-hour limit gives -0.25.
                Flow_RemainingProgress = CInt(Flow_RemainingTime) / CInt(dt.Rows(0).Item("TimeLimit") * 24)
            Else
                MsgBox("流程状态信息丢失！", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "提示")
                ' With no matching flow row the method stops after the message, so nothing is
                ' updated.
                Exit Sub
            End If

            If StatusTag >= 13 Then
                ' The WHERE filter repeats the one used for the SELECT above, so the rows updated
                ' are the rows the timing was computed from; submit and stop times get the same
                ' timestamp.
                strSQL_Update = "update Public_FlowRecord set " +
                    "isprocess=1," +
                    "submittime='" + Format(Now(), "yyyy-MM-dd HH:mm:ss") + "'," +
                    "stoptime='" + Format(Now(), "yyyy-MM-dd HH:mm:ss") + "'," +
                    "submitter='" + SqlText(LoginName) + "'," +
                    "TimeOutTag='" + Flow_TimeOutTag + "'," +
                    "TimeConsumption='" + Flow_TimeConsumption + "'," +
                    "RemainingTime='" + Flow_RemainingTime + "'," +
                    "RemainingProgress='" + Flow_RemainingProgress + "'" +
                    " where CurrentStatusTag='" + CStr(StatusTag) + "'" +
                    " and ReportNumber='" + SqlText(StrReportNumber) + "' and (isprocess='0' or isprocess='1')" + global_sql
            Else
                strSQL_Update = "update Public_FlowRecord set " +
                    "isprocess=1," +
                    "submittime='" + Format(Now(), "yyyy-MM-dd HH:mm:ss") + "'," +
                    "stoptime='" + Format(Now(), "yyyy-MM-dd HH:mm:ss") + "'," +
                    "submitter='" + SqlText(LoginName) + "'," +
                    "TimeOutTag='" + Flow_TimeOutTag + "'," +
                    "TimeConsumption='" + Flow_TimeConsumption + "'," +
                    "RemainingTime='" + Flow_RemainingTime + "'," +
                    "RemainingProgress='" + Flow_RemainingProgress + "'" +
                    " where CurrentStatusTag='" + CStr(StatusTag) + "'" +
                    " and ReportNumber='" + SqlText(StrReportNumber) + "' and isprocess='0'" + global_sql
            End If

            DaSet = the_svc.EXE_SQL_CAL("",
                                        strSQL_Update,
                                        txtMsg, txtAffectRows, value_display, False, value_display, Nothing,
                                        Province, DetectionUnit, LicenseNumber, sp1, True)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try
    End Sub

    '清空所有流程字段
    Private Sub ClearVariable()
        ' Assigning Nothing resets each field to its type's default, so later flow steps start
        ' from empty values instead of the previous report's.
        Flow_ItemID = Nothing
        Flow_UnitID = Nothing
        Flow_ReportNumber = Nothing
        Flow_FlowId = Nothing
        Flow_BusinessType = Nothing
        Flow_BusinessSubType = Nothing
        Flow_BusinessSubType1 = Nothing
        Flow_ItemStages = Nothing
        Flow_FlowName = Nothing
        Flow_CurrentStatusTag = Nothing
        Flow_CurrentStatus = Nothing
        Flow_NextStatus = Nothing
        Flow_FlowSource = Nothing
        Flow_OperationContent = Nothing
        Flow_ApprovalOpinion = Nothing
        Flow_RemainingTime = Nothing
        Flow_RemainingProgress = Nothing
        Flow_TimeLimit = Nothing
        Flow_TimeOutTag = Nothing
        Flow_TimeConsumption = Nothing
        Flow_FlowNameBlame = Nothing
        Flow_DelayLimit = Nothing
        Flow_Notes = Nothing
        Flow_Manager = Nothing
        Flow_StartTime = Nothing
        Flow_StopTime = Nothing
        Flow_Handler = Nothing
        Flow_Department = Nothing
        Flow_DepartmentID = Nothing
        Flow_OperateType = Nothing
        Flow_LoadType = Nothing
        Flow_LastOperator = Nothing
        Flow_EmergencyDegree = Nothing
        Flow_EmergencyDegreeName = Nothing
    End Sub

    '读取处理意见下拉框选择
    Private Sub ComboBox_TestConcluson_DropDownClosed(sender As Object, e As System.EventArgs) Handles ComboBox_TestConcluson.DropDownClosed
        Try
            ' Only a non-blank choice is used; it is appended directly to the end of the existing
            ' conclusion text with no separator, e.g. 合格 plus 符合要求 gives 合格符合要求, and focus returns
            ' to the text box for further editing.
            If Len(Trim(ComboBox_TestConcluson.Text)) > 0 Then
                TextBox_TestPeroration.Text = TextBox_TestPeroration.Text + ComboBox_TestConcluson.Text
                TextBox_TestPeroration.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every change to the site-year text box and counts this report's attached files by
    ''' type, matching on any FileType that contains the keyword.
    ''' </summary>
    Private Sub TextBox_SiteYearID_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox_SiteYearID.TextChanged
        Try
            Dim value_display As Boolean = True
            DaSet = the_svc.EXE_SQL_CAL("",
                                        "select ImagesID, SerialNumber, FileType from public_filestore" +
                                        " where serialnumber='" + SqlText(Label_Serialnumber.Content) + "'" +
                                        " and " +
                                        "filetype like" + "'%" + "AutoCAD文件" + "%'" +
                                        global_sql,
                                        txtMsg, txtAffectRows, value_display, False, value_display, Nothing,
                                        Province, DetectionUnit, LicenseNumber, sp1, True)
            ' Button captions show each count, e.g. three photo files give 现场照片(3).
            Button_cad.Content = "CAD图(" + CStr(DaSet.Tables(0).Rows.Count) + ")"

            DaSet1 = the_svc.EXE_SQL_CAL("",
                              "select ImagesID, SerialNumber, FileType from public_filestore" +
                              " where serialnumber='" + SqlText(Label_Serialnumber.Content) + "'" +
                              " and " +
                              "filetype like" + "'%" + "照片文件" + "%'" +
                              global_sql,
                              txtMsg, txtAffectRows, value_display, False, value_display, Nothing,
                              Province, DetectionUnit, LicenseNumber, sp1, True)
            Button_image.Content = "现场照片(" + CStr(DaSet1.Tables(0).Rows.Count) + ")"

            DaSet2 = the_svc.EXE_SQL_CAL("",
                              "select ImagesID, SerialNumber, FileType from public_filestore" +
                              " where serialnumber='" + SqlText(Label_Serialnumber.Content) + "'" +
                              " and " +
                              "filetype like" + "'%" + "原始记录文件" + "%'" +
                              global_sql,
                              txtMsg, txtAffectRows, value_display, False, value_display, Nothing,
                              Province, DetectionUnit, LicenseNumber, sp1, True)
            Button_Originalrecords.Content = "原始记录(" + CStr(DaSet2.Tables(0).Rows.Count) + ")"

            DaSet3 = the_svc.EXE_SQL_CAL("",
                              "select ImagesID, SerialNumber, FileType from public_filestore" +
                              " where serialnumber='" + SqlText(Label_Serialnumber.Content) + "'" +
                              " and " +
                              "filetype like" + "'%" + "检测报告电子档案" + "%'" +
                              global_sql,
                              txtMsg, txtAffectRows, value_display, False, value_display, Nothing,
                              Province, DetectionUnit, LicenseNumber, sp1, True)
            Button_ReportArchives.Content = "电子档案(" + CStr(DaSet3.Tables(0).Rows.Count) + ")"

            ' The risk banner depends only on the CAD count (DaSet) and the original-record count
            ' (DaSet2); photos and electronic archives never affect it.
            If DaSet.Tables(0).Rows.Count < 1 Then
                Border_fx.Background = Brushes.Red
                TextBlock_fx.Text = "没有检测示意图，存在质量和廉政风险！"
                TextBlock_fx.Visibility = Visibility.Visible
                ' Missing both CAD drawings and original records shows the combined warning;
                ' missing only CAD still shows red but leaves Originalrecords_have True.
                If DaSet2.Tables(0).Rows.Count < 1 Then
                    Border_fx.Background = Brushes.Red
                    TextBlock_fx.Text = "没有检测示意图和原始记录，存在质量和廉政风险！"
                    TextBlock_fx.Visibility = Visibility.Visible
                    Originalrecords_have = False
                Else
                    Originalrecords_have = True
                End If
            Else
                ' The banner turns green and hides its text only when both CAD drawings and
                ' original records exist; Originalrecords_have tracks the original-record count
                ' alone.
                If DaSet2.Tables(0).Rows.Count < 1 Then
                    Border_fx.Background = Brushes.Red
                    TextBlock_fx.Text = "没有原始记录，存在质量和廉政风险！"
                    TextBlock_fx.Visibility = Visibility.Visible
                    Originalrecords_have = False
                Else
                    Border_fx.Background = Brushes.Green
                    TextBlock_fx.Visibility = Visibility.Collapsed
                    Originalrecords_have = True
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try
    End Sub

    '退出按钮
    Private Sub Button_exit_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_exit.Click
        Try
            ' Each open window is closed and its is_me flag cleared, so a second click does not
            ' try to close it again; an exception on one skips the ones after it.
            If Page_FLDQJC_ReportMain.is_me = True Then
                Page_FLDQJC_ReportMain.Page_Close.Close()
                Page_FLDQJC_ReportMain.is_me = False
            End If
            If Page_FLDQJC_Main.is_me = True Then
                Page_FLDQJC_Main.Page_Close.Close()
                Page_FLDQJC_Main.is_me = False
            End If
            If Window_FLDQJC_ReprotMonitoring.is_me = True Then
                Window_FLDQJC_ReprotMonitoring.Page_Close.Close()
                Window_FLDQJC_ReprotMonitoring.is_me = False
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try
    End Sub

    '项目数用
    Public Function TestItemNumber(ByVal MeasureValue As String, ByVal TestItemUnit As String) As Int16      '检测项目个数（确定整改要求符号）
        Try
            Dim measureText As String
            measureText = ""
            Dim i As Integer
            i = 0
            Dim j As Integer
            j = 0
            Dim NumberJ As Integer
            NumberJ = 0
            Dim NumberN As Int16      '检测项目数

            Dim groups, readings

            measureText = Trim(MeasureValue)

            ' Dash or slash placeholders mean nothing was measured, so the count is 0.
            If measureText = "--" Or measureText = "-" Or measureText = "——" Or measureText = "/" Then
                NumberN = 0
            ElseIf IsNumeric(measureText) Or measureText = "∞" Then
                ' A single number or ∞ is one test item.
                NumberN = 1
            Else
                groups = Split(measureText, "/")
                ' An upper bound above 0 means the value holds at least one slash, e.g.
                ' 1.2、3.4/5.6 gives two groups and 3 counted readings.
                If UBound(groups) > 0 Then
                    For i = LBound(groups) To UBound(groups)
                        ' Empty groups are skipped, so a trailing slash as in 5/ still counts 1.
                        If Len(Trim(groups(i))) > 0 Then
                            readings = Split(Trim(groups(i)), "、")   '完成拆
                            For j = LBound(readings) To UBound(readings)
                                ' Non-numeric readings such as text remarks are not counted;
                                ' NumberN carries the running total across all groups.
                                If IsNumeric(readings(j)) Or readings(j) = "∞" Then
                                    NumberJ = NumberJ + 1
                                    NumberN = NumberJ
                                End If
                            Next
                        End If
                    Next
                Else
                    ' With no "/" the array has one element and i is still 0, so groups(i) is the whole
                    ' trimmed value.
                    readings = Split(Trim(groups(i)), "、")   '完成拆
                    ' Counts the 、-separated readings of the single group the same way, e.g.
                    ' 500、600 gives 2.
                    For j = LBound(readings) To UBound(readings)
                        If IsNumeric(readings(j)) Or readings(j) = "∞" Then
                            NumberJ = NumberJ + 1
                            NumberN = NumberJ
                        End If
                    Next
                End If

            End If

            ' Readings in MΩ count as a single test item however many there are, so 500、600 MΩ
            ' returns 1.
            If TestItemUnit = "MΩ" And NumberN > 0 Then
                NumberN = 1
            End If

            Return NumberN       '返回检测项目个数
        Catch ex As Exception
            ' Any failure while parsing is reported as 0 items, the same result as a placeholder
            ' value.
            Return (0)
        End Try
    End Function

End Class
