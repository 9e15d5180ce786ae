' Closes a report's workflow step and supports the report-management window's checks.
' UpdateProessedFlow reads the open Public_FlowRecord row for a status tag and report, works out
' hours used, hours left, an overdue level and a progress ratio, and writes them back with the row
' marked as processed. The other members reset the shared Flow_ fields, show how many CAD, photo
' and original-record files a serial number has along with a risk banner, and count how many
' readings a measured-value string holds. Every query goes through the_svc.EXE_SQL_CAL, which
' reports its outcome in txtMsg.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window

#Region "------------------页面定义------------------"

#End Region

#Region "------更新相关信息------"
    Private Sub UpdateProessedFlow(ByVal StatusTag As Integer, ByVal StrReportNumber As String)
        '--更新流程信息--
        DaSet = New DataSet
        ' From tag 13 upward, rows already marked processed (isprocess 1) also match, so a step
        ' can be submitted again and its timing recomputed; lower tags only match a still-open
        ' row.
        If StatusTag >= 13 Then
            DaSet = the_svc.EXE_SQL_CAL("", "select * from Public_FlowRecord where CurrentStatusTag='" & StatusTag & "' and ReportNumber='" & Replace(StrReportNumber, "'", "''") & "' and (isprocess='0' or isprocess='1') and LicenseNumber='" & LicenseNumber & "'" & global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
        Else
            DaSet = the_svc.EXE_SQL_CAL("", "select * from Public_FlowRecord where CurrentStatusTag='" & StatusTag & "' and ReportNumber='" & Replace(StrReportNumber, "'", "''") & "' and isprocess='0' and LicenseNumber='" & LicenseNumber & "'" & global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
        End If

        dt = DaSet.Tables(0)

        ' Only the first matching row is used. TimeLimit is in days, so it is multiplied by 24 to
        ' give hours.
        If dt.Rows.Count > 0 Then
            ' With no StartTime, the hours used are set to the whole limit, so the remaining time
            ' is 0, the overdue tag is 0 and the progress is 0.
            If IsDBNull(dt.Rows(0).Item("StartTime")) Then
                Flow_TimeConsumption = dt.Rows(0).Item("TimeLimit") * 24
            Else
                Flow_TimeConsumption = DateDiff(DateInterval.Hour, dt.Rows(0).Item("StartTime"), Now)
            End If
            Flow_RemainingTime = dt.Rows(0).Item("TimeLimit") * 24 - Flow_TimeConsumption
            If Flow_RemainingTime >= 0 Then
                Flow_TimeOutTag = 0
            Else
                ' Worked example with TimeLimit 3 (72 h): 100 h used leaves -28, and since 28 < 72
                ' the tag is 1; 150 h used leaves -78, and since 78 >= 72 the tag is 2. Tag 2
                ' therefore means the step is late by at least one full limit.
                If Flow_RemainingTime * -1 < dt.Rows(0).Item("TimeLimit") * 24 Then
                    Flow_TimeOutTag = 1
                Else
                    Flow_TimeOutTag = 2
                End If
            End If
            ' The "/" operator gives a fractional result. In the 100 h case above, -28/72 gives
            ' about -0.39, so the value is negative once the step is overdue.
            Flow_RemainingProgress = CInt(Flow_RemainingTime) / CInt(dt.Rows(0).Item("TimeLimit") * 24)
        Else
            MsgBox("流程状态信息丢失！", MsgBoxStyle.Critical, "提示")
            ' When no row is found, the user is alerted and nothing is written.
            Return
        End If

        If StatusTag >= 13 Then
            ' The WHERE clause repeats the selection used above, so the row that gets updated is
            ' the same kind of row that the timing was computed from.
            strSQL_Update = "update Public_FlowRecord set isprocess=1,submittime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',stoptime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',submitter='" & Replace(LoginName, "'", "''") & "',TimeOutTag='" & Flow_TimeOutTag & "',TimeConsumption='" & Flow_TimeConsumption & "',RemainingTime='" & Flow_RemainingTime & "',RemainingProgress='" & Flow_RemainingProgress & "' where CurrentStatusTag='" & StatusTag & "' and ReportNumber='" & Replace(StrReportNumber, "'", "''") & "' and (isprocess='0' or isprocess='1') and LicenseNumber='" & LicenseNumber & "'" & global_sql
        Else
            strSQL_Update = "update Public_FlowRecord set isprocess=1,submittime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',stoptime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',submitter='" & Replace(LoginName, "'", "''") & "',TimeOutTag='" & Flow_TimeOutTag & "',TimeConsumption='" & Flow_TimeConsumption & "',RemainingTime='" & Flow_RemainingTime & "',RemainingProgress='" & Flow_RemainingProgress & "' where CurrentStatusTag='" & StatusTag & "' and ReportNumber='" & Replace(StrReportNumber, "'", "''") & "' and isprocess='0' and LicenseNumber='" & LicenseNumber & "'" & global_sql
        End If
        the_svc.EXE_SQL_CAL("", strSQL_Update, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

        ' Success is judged only by txtMsg matching this exact text. Any other message is shown to
        ' the user as the failure reason.
        If txtMsg <> "执行成功！" Then
            MsgBox("在提交业务流程过程中更新流程状态出现错误！" & vbCr & "错误原因：" & txtMsg)
        End If

    End Sub
#End Region


#Region "-----细分资产-----"

    ''' <summary>
    ''' Resets each listed Flow_ field. Assigning Nothing leaves reference fields empty and sets
    ''' value-type fields to their default, such as 0.
    ''' </summary>
    Private Sub ClearVariable()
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

    ''' <summary>
    ''' When a conclusion is picked, it is copied into the free-text box and focus moves there so it
    ''' can be edited. A blank selection leaves the box untouched.
    ''' </summary>
    Private Sub ComboBox_TestConcluson_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_TestConcluson.DropDownClosed
        If Len(Trim(ComboBox_TestConcluson.Text)) > 0 Then
            TextBox_TestPeroration.Text = ComboBox_TestConcluson.Text
            TextBox_TestPeroration.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Although this handler is raised by the site-year box, all three counts filter on the text of
    ''' TextBox_serinumber and on file types containing the given substring. The counts are shown on
    ''' the three buttons.
    ''' </summary>
    Private Sub TextBox_SiteYearID_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox_SiteYearID.TextChanged
        DaSet = the_svc.EXE_SQL_CAL("", "select ImagesID, SerialNumber, FileType from public_filestore where serialnumber='" & Replace(TextBox_serinumber.Text, "'", "''") & "' and filetype like'%AutoCAD文件%' and LicenseNumber='" & LicenseNumber & "'" & global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
        Button_cad.Content = "CAD示意图" & "(" & DaSet.Tables(0).Rows.Count & ")"

        DaSet1 = the_svc.EXE_SQL_CAL("", "select ImagesID, SerialNumber, FileType from public_filestore where serialnumber='" & Replace(TextBox_serinumber.Text, "'", "''") & "' and filetype like'%照片文件%' and LicenseNumber='" & LicenseNumber & "'" & global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
        Button_image.Content = "现场照片" & "(" & DaSet1.Tables(0).Rows.Count & ")"

        DaSet2 = the_svc.EXE_SQL_CAL("", "select ImagesID, SerialNumber, FileType from public_filestore where serialnumber='" & Replace(TextBox_serinumber.Text, "'", "''") & "' and filetype like'%原始记录文件%' and LicenseNumber='" & LicenseNumber & "'" & global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
        Button_Originalrecords.Content = "原始记录" & "(" & DaSet2.Tables(0).Rows.Count & ")"

        ' Only CAD drawings and original records decide the banner, and photos are ignored. A
        ' missing drawing, a missing record, or both give a red banner with matching text. The
        ' banner turns green and is hidden only when both file types exist.
        If DaSet.Tables(0).Rows.Count < 1 Then
            Border_fx.Background = Brushes.Red
            TextBlock_fx.Text = "没有检测示意图，存在质量和廉政风险！"
            TextBlock_fx.Visibility = Windows.Visibility.Visible
            If DaSet2.Tables(0).Rows.Count < 1 Then
                Border_fx.Background = Brushes.Red
                TextBlock_fx.Text = "没有检测示意图和原始记录，存在质量和廉政风险！"
                TextBlock_fx.Visibility = Windows.Visibility.Visible
                Originalrecords = False
            Else
                ' Originalrecords is set in every branch to whether an original record exists.
                Originalrecords = True
            End If
        Else
            If DaSet2.Tables(0).Rows.Count < 1 Then
                Border_fx.Background = Brushes.Red
                TextBlock_fx.Text = "没有原始记录，存在质量和廉政风险！"
                TextBlock_fx.Visibility = Windows.Visibility.Visible
                Originalrecords = False
            Else
                Border_fx.Background = Brushes.Green
                TextBlock_fx.Text = "没有检测示意图，存在质量和廉政风险！"
                TextBlock_fx.Visibility = Windows.Visibility.Collapsed
                Originalrecords = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Closes the window.
    ''' </summary>
    Private Sub Button_exit_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_exit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns how many readings a measured-value cell holds. Any exception yields 0.
    ''' </summary>
    Function TestItemNumber(ByVal MeasureValue As String, ByVal TestItemUnit As String) As Int16
        Try
            Dim TempStr As String = ""
            Dim ArrayPre As Integer = 0
            Dim Arrayend As Integer = 0
            Dim ItemNumber As Int16
            Dim TestItemNumberCont As Int32 = 0
            Dim TestItemNumberArray As Object
            Dim TestItemNumberArrayS As Object
            TempStr = Trim(MeasureValue)
            ' Placeholders for "no value" count as 0 readings. A single number or "∞" counts as 1.
            If (TempStr = "--" Or TempStr = "-" Or TempStr = "——" Or TempStr = "/") Then
                ItemNumber = 0
            ElseIf (IsNumeric(TempStr) Or TempStr = "∞") Then
                ItemNumber = 1
            Else
                ' Otherwise the text is split on "/" and then on "、", and each piece that is
                ' numeric or "∞" is counted. For example, "0.5、0.6/0.7" gives 3, and "1.2、abc、3"
                ' gives 2. Blank pieces between slashes are skipped, and text with no numeric
                ' pieces leaves the count at 0.
                TestItemNumberArrayS = Split(TempStr, "/")
                If UBound(TestItemNumberArrayS) > 0 Then
                    For ArrayPre = LBound(TestItemNumberArrayS) To UBound(TestItemNumberArrayS)
                        If Len(Trim(TestItemNumberArrayS(ArrayPre))) > 0 Then
                            TestItemNumberArray = Split(Trim(TestItemNumberArrayS(ArrayPre)), "、")
                            For Arrayend = LBound(TestItemNumberArray) To UBound(TestItemNumberArray)
                                If (IsNumeric(TestItemNumberArray(Arrayend)) Or TestItemNumberArray(Arrayend) = "∞") Then
                                    TestItemNumberCont = TestItemNumberCont + 1
                                    ItemNumber = TestItemNumberCont
                                End If
                            Next
                        End If
                    Next
                Else
                    ' With no "/", ArrayPre is still 0, so index 0 is the whole trimmed string.
                    TestItemNumberArray = Split(Trim(TestItemNumberArrayS(ArrayPre)), "、")
                    For Arrayend = LBound(TestItemNumberArray) To UBound(TestItemNumberArray)
                        If (IsNumeric(TestItemNumberArray(Arrayend)) Or TestItemNumberArray(Arrayend) = "∞") Then
                            TestItemNumberCont = TestItemNumberCont + 1
                            ItemNumber = TestItemNumberCont
                        End If
                    Next
                End If
            End If
            ' Readings in MΩ are reported as a single item whatever their count, provided at least
            ' one was found.
            If TestItemUnit = "MΩ" And ItemNumber > 0 Then
                ItemNumber = 1
            End If
            ' A count beyond the Int16 range raises an overflow on assignment, so the function
            ' returns 0 through the Catch.
            Return ItemNumber
        Catch ex As Exception
            Return 0
        End Try
    End Function

#End Region

End Class
