Imports Microsoft.Win32
Imports System.Management
Imports System.Data
Imports System.Windows.Input
Imports C1.WPF
Imports C1.WPF.FlexGrid
Imports torlanix.MainModule
Imports torlanix.SYS_DBConnection
Imports torlanix.SVC.Service1
Imports torlanix.FUN_AtFromName_ReportInfor
Imports System.Data.SqlClient
Imports torlanix.FunctionModule
Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Validates the sub-item form, turns each optional date box into either a quoted SQL literal
    ''' or NULL, and fills blank numeric boxes with defaults. It then builds an INSERT or an UPDATE
    ''' for SJSH_tblSubItem, chosen by isaddoredit_1 (1 adds, 2 edits), and sends it through
    ''' the_svc.EXE_SQL_CAL. The save counts as done only when the service's txtMsg equals its
    ''' success text. After a successful add, the code can copy the content grid rows into
    ''' SJSH_tblContent under the new sub-item and then advance the flow; after an edit it writes an
    ''' operation log, and in both cases the form returns to read-only mode. The shared Msg field
    ''' holds "2" when validation stops the save. Button_SubCancel_Click reloads the sub-item list
    ''' without writing anything, and EscapeSqlText doubles single quotes for values that do not
    ''' come from text boxes.
    ''' </summary>
    Private Sub Button_SubSave_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SubSave.Click
        Try
            ' OrderBy_PublicStartDate holds the RemainingProgress text that is written to the
            ' RemainingProgress column, not a date; sql_IsSuccess starts empty so that any mode
            ' other than 1 or 2 falls through to the failure branch.
            Dim sql, sql_IsSuccess, PublicStartDate, PublicEndDate, EvaluationApprovalDate, ReviewApprovalDate, OrderBy_PublicStartDate As String
            sql_IsSuccess = ""
            Dim dt As DateTime
            ' The wait cursor is set before the early Exit Sub checks; every Exit Sub inside the
            ' Try still passes through the Finally, which puts the arrow cursor back.
            Me.Cursor = Cursors.Wait
            ' Msg is cleared so that a "2" left over from an earlier attempt cannot stop this save
            ' at the SubItem_Judge check or hide the failure message.
            Msg = ""
            ' The three required fields are checked in order; the first empty one gets focus and
            ' the save stops before any date parsing or SQL building, with Msg still empty.
            If TextBox_SubItemName.Text = "" Then
                MsgBox("项目名称不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SubItemName.Focus()
                Exit Sub
            End If
            If TextBox_SubItemContent.Text = "" Then
                MsgBox("子项目内容不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SubItemContent.Focus()
                Exit Sub
            End If

            If TextBox_Sub_UseCategory.Text = "" Then
                MsgBox("使用类别！", MsgBoxStyle.Information, "提示")
                TextBox_Sub_UseCategory.Focus()
                Exit Sub
            End If

            ' Each date variable is later replaced by either the bare word NULL or a value already
            ' wrapped in single quotes, so the SQL text below inserts them without adding quotes
            ' of its own.
            PublicEndDate = "" '预计竣工
            PublicStartDate = "" '预计开工
            EvaluationApprovalDate = "" '评价
            ReviewApprovalDate = "" '复评


            '因为sql数据库不支持1970-1-1 的时间值，所以当我们保存空的时候，我们把1970-1-1的值强制删除。

            '开工时间判断条件
            If TextBox_SubItemStartDate.Text = "" Or TextBox_SubItemStartDate.Text Is Nothing Then
                ' An empty start date clears the box and sends an unquoted SQL NULL, so no default
                ' date reaches the column.
                TextBox_SubItemStartDate.Text = Nothing
                PublicStartDate = "NULL"
            Else
                ' TryParse only tests the text; the value is then reparsed with CDate and
                ' rewritten as yyyy-MM-dd HH:mm:ss inside quotes, so a date typed with slashes and
                ' no time gets a zero time part.
                If DateTime.TryParse(TextBox_SubItemStartDate.Text, dt) Then
                    PublicStartDate = "'" & Format(CDate(TextBox_SubItemStartDate.Text), "yyyy-MM-dd HH:mm:ss") & "'"
                Else
                    ' A bad date sets Msg to "2", focuses the box and leaves before any database
                    ' call.
                    MsgBox("预计开工日期录入格式不正确，请重新录入", MsgBoxStyle.Information, "提示")
                    TextBox_SubItemStartDate.Focus()
                    Msg = "2"
                    Exit Sub
                End If
            End If
            '竣工时间判断条件
            If TextBox_SubItemEndDate.Text = "" Or TextBox_SubItemEndDate.Text Is Nothing Then
                ' The end date follows the same NULL-or-quoted-literal rule as the start date.
                TextBox_SubItemEndDate.Text = Nothing
                PublicEndDate = "NULL"
            Else
                If DateTime.TryParse(TextBox_SubItemEndDate.Text, dt) Then
                    PublicEndDate = "'" & Format(CDate(TextBox_SubItemEndDate.Text), "yyyy-MM-dd HH:mm:ss") & "'"
                Else
                    MsgBox("预计竣工日期录入格式不正确，请重新录入", MsgBoxStyle.Information, "提示")
                    TextBox_SubItemEndDate.Focus()
                    Msg = "2"
                    Exit Sub
                End If
            End If

            '评价日期
            If TextBox_EvaluationApprovalDate.Text = "" Or TextBox_EvaluationApprovalDate.Text Is Nothing Then
                ' The evaluation approval date follows the same rule and fills
                ' EvaluationApprovalDate in both the INSERT and the UPDATE.
                TextBox_EvaluationApprovalDate.Text = Nothing
                EvaluationApprovalDate = "NULL"
            Else
                If DateTime.TryParse(TextBox_EvaluationApprovalDate.Text, dt) Then
                    EvaluationApprovalDate = "'" & Format(CDate(TextBox_EvaluationApprovalDate.Text), "yyyy-MM-dd HH:mm:ss") & "'"
                Else
                    MsgBox("评价日期录入格式不正确，请重新录入", MsgBoxStyle.Information, "提示")
                    TextBox_EvaluationApprovalDate.Focus()
                    Msg = "2"
                    Exit Sub
                End If
            End If
            '复评评价日期
            If TextBox_ReviewApprovalDate.Text = "" Or TextBox_ReviewApprovalDate.Text Is Nothing Then
                ' The review approval date is the last date converted; a bad value here still
                ' stops the save after the earlier dates were accepted.
                TextBox_ReviewApprovalDate.Text = Nothing
                ReviewApprovalDate = "NULL"
            Else
                If DateTime.TryParse(TextBox_ReviewApprovalDate.Text, dt) Then
                    ReviewApprovalDate = "'" & Format(CDate(TextBox_ReviewApprovalDate.Text), "yyyy-MM-dd HH:mm:ss") & "'"
                Else
                    MsgBox("复评评价日期录入格式不正确，请重新录入", MsgBoxStyle.Information, "提示")
                    TextBox_ReviewApprovalDate.Focus()
                    Msg = "2"
                    Exit Sub
                End If
            End If

            '主要参数
            If TextBox_UnitNumber.Text = "" Or TextBox_UnitNumber.Text = "--" Then
                ' A blank box or the "--" placeholder becomes "0", and the box itself shows the
                ' new value, so the quoted numeric columns never receive an empty string or the
                ' placeholder.
                TextBox_UnitNumber.Text = "0"
            End If
            If TextBox_BuildingNumber.Text = "" Or TextBox_BuildingNumber.Text = "--" Then
                TextBox_BuildingNumber.Text = "0"
            End If
            If TextBox_BuiltUpArea.Text = "" Or TextBox_BuiltUpArea.Text = "--" Then
                TextBox_BuiltUpArea.Text = "0"
            End If
            If TextBox_AreaCovered.Text = "" Or TextBox_AreaCovered.Text = "--" Then
                TextBox_AreaCovered.Text = "0"
            End If
            If TextBox_SubItemStatus.Text = "" Or TextBox_SubItemStatus.Text = "--" Then
                TextBox_SubItemStatus.Text = "0"
            End If
            ' CurrentStatusTag, TimeLimit and RemainingProgress default to "1" instead of "0".
            If TextBox_CurrentStatusTag.Text = "" Or TextBox_CurrentStatusTag.Text = "--" Then
                TextBox_CurrentStatusTag.Text = "1"
            End If
            If TextBox_TimeLimit.Text = "" Or TextBox_TimeLimit.Text = "--" Then
                TextBox_TimeLimit.Text = "1"
            End If
            If TextBox_RemainingProgress.Text = "" Or TextBox_RemainingProgress.Text = "--" Then
                TextBox_RemainingProgress.Text = "1"
            End If
            ' The text "0.00" exactly is reduced to "0", while other values such as "0.5" pass
            ' through unchanged; the UPDATE branch never writes RemainingProgress, TimeLimit or
            ' CurrentStatusTag, so these values matter only when inserting.
            OrderBy_PublicStartDate = TextBox_RemainingProgress.Text.Replace("'", "''")
            If TextBox_RemainingProgress.Text = "0.00" Then
                OrderBy_PublicStartDate = "0"
            End If
            ' SubItem_Judge runs after the defaults have been filled in; if Msg is "2" when it
            ' returns, the save stops with no SQL sent.
            SubItem_Judge()
            If Msg = "2" Then
                Exit Sub
            End If
            ' In add mode the stop time is stamped with the current time before the INSERT text is
            ' built, so the new row records it.
            If isaddoredit_1 = 1 Then

                TextBox_SubDataAddnew_StopTime.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")

                ' The column list and the values list match by position, so a new column needs an
                ' entry at the same place in both. Text values are quote-doubled and wrapped in
                ' quotes, while the four date variables go in bare. ProjctNature comes from
                ' ReportTypeName, TestPopedom from TextBox_Department, and RemainingProgress from
                ' OrderBy_PublicStartDate. FillInDate goes through CDate, so an empty or
                ' unparsable value throws and lands in the Catch. WhetherIssue stores
                ' IsChecked.ToString, which gives "True" or "False", or an empty string when the
                ' box is indeterminate.
                sql = "insert into  SJSH_tblSubItem  (SubItemID,SubItemNO,ItemID,SubItemName,SubCreateTime,SubItemContent," _
                    & "SUBItemAddress,ProjctNature,UseType,UsingProperties,Structure,LWH,FloorUp,FloorDown,UnitNumber," _
                    & "BuildingNumber,BuiltUpArea,AreaCovered,SubItemStartDate,SubItemEndDate,DrawingNum,SubItemDescribe," _
                    & "Operator,SubItemStatus,FillInDate,Remarks,Comments,DesignModifySituation,RepeatOpinion,Approvalstatus," _
                    & "WhetherIssue,ReportStatus,TheLastTime,DetectionUnit_Code,EvaluationAudit,EvaluationReview,EvaluationApprovalDate," _
                    & "ReviewAudit,ReviewReview,ReviewApprovalDate,SubItem_EvaluationResult,Sub_UseCategory," _
                    & "DataAddnew_Operator,DataAddnew_StartTime,DataAddnew_StopTime,DataAddnew_Computer,SubmitTime,CurrentStatusTag," _
                    & "CurrentStatus,FlowName,TimeLimit,RemainingProgress,Sub_UseCategoryID,HouseholdDistribution_No," _
                    & "PublicDistribution_No,DistributingSPD_No,LEB_No,WEB_No,SignalSPD_No,TestPopedom,ApprovalStateName,LicenseNumber) values ('" _
                    & Me.TextBox_SubItemID.Text.Replace("'", "''") & "','" _
                    & Me.TextBox_SubItemNO.Text.Replace("'", "''") & "','" _
                    & Me.TextBox_ItemID.Text.Replace("'", "''") & "','" _
                    & Me.TextBox_SubItemName.Text.Replace("'", "''") & "','" _
                    & Me.TextBox_Sub_CreatTime.Text.Replace("'", "''") & "','" _
                    & Me.TextBox_SubItemContent.Text.Replace("'", "''") & "','" _
                    & Me.TextBox_SubItemAddress.Text.Replace("'", "''") & "','" _
                    & EscapeSqlText(Me.ReportTypeName) & "','" _
                    & Me.TextBox_UseType.Text.Replace("'", "''") & "','" _
                    & Me.TextBox_UsingProperties.Text.Replace("'", "''") & "','" _
                    & Me.TextBox_Structrue.Text.Replace("'", "''") & "','" _
                    & Me.TextBox_LWH.Text.Replace("'", "''") & "','" _
                    & TextBox_FlorrUp.Text.Replace("'", "''") & "','" _
                    & TextBox_FloorDown.Text.Replace("'", "''") & "','" _
                    & TextBox_UnitNumber.Text.Replace("'", "''") & "','" _
                    & TextBox_BuildingNumber.Text.Replace("'", "''") & "','" _
                    & TextBox_BuiltUpArea.Text.Replace("'", "''") & "','" _
                    & TextBox_AreaCovered.Text.Replace("'", "''") & "'," _
                    & PublicStartDate & "," _
                    & PublicEndDate & ",'" _
                    & TextBox_DrawingNum.Text.Replace("'", "''") & "','" _
                   & Me.TextBox_SubItemDescribe.Text.Replace("'", "''") & "','" _
                   & Me.TextBox_SubOperator.Text.Replace("'", "''") & "','" _
                   & Me.TextBox_SubItemStatus.Text.Replace("'", "''") & "','" _
                   & Format(CDate(Me.TextBox_FillInDate.Text), "yyyy-MM-dd HH:mm:ss") & "','" _
                   & Me.TextBox_Remarks.Text.Replace("'", "''") & "','" _
                   & Me.TextBox_Comments.Text.Replace("'", "''") & "','" _
                   & Me.TextBox_DesgnModifySituaion.Text.Replace("'", "''") & "','" _
                   & Me.TextBox_RepeatOpinion.Text.Replace("'", "''") & "','" _
                   & Me.TextBox_SubApprovalstatus.Text.Replace("'", "''") & "','" _
                   & Me.CheckBox2.IsChecked.ToString & "','" _
                   & Me.TextBox_ItemNameReportStatus.Text.Replace("'", "''") & "','" _
                   & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" _
                   & Me.TextBox_SubDetectionUnit_Code.Text.Replace("'", "''") & "','" _
                   & Me.TextBox_EvaluationAudit.Text.Replace("'", "''") & "','" _
                   & Me.TextBox_EvaluationReview.Text.Replace("'", "''") & "'," _
                   & EvaluationApprovalDate & ",'" _
                   & Me.TextBox_ReviewAudit.Text.Replace("'", "''") & "','" _
                   & Me.TextBox_ReviewReview.Text.Replace("'", "''") & "'," _
                   & ReviewApprovalDate & ",'" _
                   & Me.TextBox_SubItem_EvaluationResult.Text.Replace("'", "''") & "','" _
                   & Me.TextBox_Sub_UseCategory.Text.Replace("'", "''") & "','" _
                    & Me.TextBox_SubDataAddnew_Operator.Text.Replace("'", "''") & "','" _
                    & Me.TextBox_SubDataAddnew_StartTime.Text.Replace("'", "''") & "','" _
                     & Me.TextBox_SubDataAddnew_StopTime.Text.Replace("'", "''") & "','" _
                    & Me.TextBox_SubDataAddnew_Computer.Text.Replace("'", "''") & "','" _
                    & Me.TextBox_SubmitTime.Text.Replace("'", "''") & "','" _
                    & Me.TextBox_CurrentStatusTag.Text.Replace("'", "''") & "','" _
                    & Me.TextBox_CurrentStatus.Text.Replace("'", "''") & "','" _
                    & Me.TextBox_FlowName.Text.Replace("'", "''") & "','" _
                    & Me.TextBox_TimeLimit.Text.Replace("'", "''") & "','" _
                    & OrderBy_PublicStartDate & "','" _
                    & Me.TextBox_Sub_UseCategoryID.Text.Replace("'", "''") & "','" _
                    &
                    Me.TextBox_HouseholdDistribution_No.Text.Replace("'", "''") & "','" _
                    &
                    Me.TextBox_PublicDistribution_No.Text.Replace("'", "''") & "','" _
                    &
                    Me.TextBox_DistributingSPD_No.Text.Replace("'", "''") & "','" _
                    &
                    Me.TextBox_LEB_No.Text.Replace("'", "''") & "','" _
                    &
                    Me.TextBox_WEB_No.Text.Replace("'", "''") & "','" _
                     &
                    Me.TextBox_SignalSPD_No.Text.Replace("'", "''") & "','" _
                    &
                    Me.TextBox_Department.Text.Replace("'", "''") & "','" _
                    &
                    Me.TextBox_ApprovalStateName.Text.Replace("'", "''") & "','" _
                    &
                    EscapeSqlText(LicenseNumber) & "')"
                ' The service runs the statement and reports its outcome as text in txtMsg, which
                ' becomes the only success signal checked below.
                the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit,
                                    LicenseNumber, sp1, True)
                sql_IsSuccess = txtMsg
            End If


            ' In edit mode the UPDATE is keyed on SubItemID, with global_sql appended after that
            ' condition. SubItemNO, ItemID, SubCreateTime, Operator, FillInDate, the DataAddnew
            ' fields, SubmitTime, CurrentStatus, FlowName, TimeLimit, RemainingProgress,
            ' Sub_UseCategoryID and LicenseNumber are not in the SET list, so they keep their
            ' stored values.
            If isaddoredit_1 = 2 Then

                ' As in the INSERT, the date assignments use the prepared NULL or quoted values
                ' without extra quotes, and TheLastTime is always refreshed to the current time.
                sql = "update SJSH_tblSubItem  set SubItemName = '" & TextBox_SubItemName.Text.Replace("'", "''") &
                    "',SubItemContent = '" & TextBox_SubItemContent.Text.Replace("'", "''") &
                     "',SUBItemAddress = '" &
                      TextBox_SubItemAddress.Text.Replace("'", "''") &
                    "',ProjctNature = '" & EscapeSqlText(ReportTypeName) &
                                        "',UseType = '" & TextBox_UseType.Text.Replace("'", "''") &
                                        "',UsingProperties = '" &
                                         TextBox_UsingProperties.Text.Replace("'", "''") &
                    "',Structure = '" & Me.TextBox_Structrue.Text.Replace("'", "''") &
                   "',LWH = '" &
                    Me.TextBox_LWH.Text.Replace("'", "''") &
                    "',FloorUp = '" & TextBox_FlorrUp.Text.Replace("'", "''") &
                   "',FloorDown = '" & TextBox_FloorDown.Text.Replace("'", "''") &
                    "',UnitNumber = '" & TextBox_UnitNumber.Text.Replace("'", "''") &
                    "',BuildingNumber = '" & TextBox_BuildingNumber.Text.Replace("'", "''") &
                    "',BuiltUpArea = '" & TextBox_BuiltUpArea.Text.Replace("'", "''") &
                    "',AreaCovered = '" & TextBox_AreaCovered.Text.Replace("'", "''") &
                    "',SubItemStartDate = " & PublicStartDate &
                    ",SubItemEndDate = " & PublicEndDate &
                    ",DrawingNum = '" & TextBox_DrawingNum.Text.Replace("'", "''") &
                  "',SubItemDescribe = '" & Me.TextBox_SubItemDescribe.Text.Replace("'", "''") &
                "',SubItemStatus = '" & Me.TextBox_SubItemStatus.Text.Replace("'", "''") &
                    "',Remarks = '" & Me.TextBox_Remarks.Text.Replace("'", "''") &
                    "',Comments = '" & Me.TextBox_Comments.Text.Replace("'", "''") &
                    "',DesignModifySituation = '" & Me.TextBox_DesgnModifySituaion.Text.Replace("'", "''") &
                    "',RepeatOpinion = '" & Me.TextBox_RepeatOpinion.Text.Replace("'", "''") &
                    "',Approvalstatus = '" & Me.TextBox_SubApprovalstatus.Text.Replace("'", "''") &
                    "',WhetherIssue = '" & Me.CheckBox2.IsChecked.ToString &
                    "',ReportStatus = '" & Me.TextBox_ItemNameReportStatus.Text.Replace("'", "''") &
                    "',TheLastTime = '" & Format(Now, "yyyy-MM-dd HH:mm:ss") &
                    "',EvaluationAudit = '" & Me.TextBox_EvaluationAudit.Text.Replace("'", "''") &
                     "',EvaluationReview = '" & Me.TextBox_EvaluationReview.Text.Replace("'", "''") &
                    "',EvaluationApprovalDate = " & EvaluationApprovalDate &
                     ",ReviewAudit = '" & Me.TextBox_ReviewAudit.Text.Replace("'", "''") &
                     "',ReviewReview = '" & Me.TextBox_ReviewReview.Text.Replace("'", "''") &
                     "',ReviewApprovalDate = " & ReviewApprovalDate &
                    ",SubItem_EvaluationResult = '" & Me.TextBox_SubItem_EvaluationResult.Text.Replace("'", "''") &
                     "',Sub_UseCategory = '" & Me.TextBox_Sub_UseCategory.Text.Replace("'", "''") &
                     "',HouseholdDistribution_No = '" & Me.TextBox_HouseholdDistribution_No.Text.Replace("'", "''") &
                    "',PublicDistribution_No = '" & Me.TextBox_PublicDistribution_No.Text.Replace("'", "''") &
                                        "',DistributingSPD_No = '" & Me.TextBox_DistributingSPD_No.Text.Replace("'", "''") &
                                        "',LEB_No = '" & Me.TextBox_LEB_No.Text.Replace("'", "''") &
                                        "',WEB_No = '" & Me.TextBox_WEB_No.Text.Replace("'", "''") &
                    "',SignalSPD_No = '" & Me.TextBox_SignalSPD_No.Text.Replace("'", "''") &
                    "',TestPopedom = '" & Me.TextBox_Department.Text.Replace("'", "''") &
                    "',ApprovalStateName = '" & Me.TextBox_ApprovalStateName.Text.Replace("'", "''") &
                    "' where  SubItemID='" & Me.TextBox_SubItemID.Text.Replace("'", "''") & "'" & global_sql

                ' The same service call as the insert; its txtMsg replaces sql_IsSuccess for edit
                ' mode.
                the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit,
                                    LicenseNumber, sp1, True)
                sql_IsSuccess = txtMsg
            End If

            ' The check is an exact string comparison with the service's success text, so an empty
            ' or any other message counts as failure.
            If sql_IsSuccess = "执行成功！" Then
                If isaddoredit_1 = "1" Then
                    ' Copy mode "1" only changes button states with SH_Button_IsEnable(False) and
                    ' does not copy any content rows.
                    If SJSH_AddNewData = "1" Then '如果启用复制新增  只清空信息不创建目录
                        SH_Button_IsEnable(False)

                    End If
                    ' Copy mode "2" duplicates every row shown in SJSH_tblContentDataGrid under
                    ' the newly saved sub-item, sends the rows as a DataSet, and then reloads the
                    ' grid from the database.
                    If SJSH_AddNewData = "2" Then '如果启用复制目录新增
                        Dim t1 As DataTable = New DataTable("t1")
                        t1.Clear()
                        ' The array holds sixteen slots; slot 0 is never filled, and the loop
                        ' below adds only slots 1 to 15, which sets the table's column order.
                        Dim columns(15) As DataColumn

                        columns(1) = (New DataColumn("ContentID", Type.GetType("System.String")))
                        columns(2) = (New DataColumn("ItemID", Type.GetType("System.String")))
                        columns(3) = (New DataColumn("SubItemID", Type.GetType("System.String")))
                        columns(4) = (New DataColumn("SubItemNO", Type.GetType("System.String")))
                        columns(5) = (New DataColumn("GreatTime", Type.GetType("System.String")))
                        columns(6) = (New DataColumn("ItemCategory1", Type.GetType("System.String")))
                        columns(7) = (New DataColumn("ItemCategory2", Type.GetType("System.String")))
                        columns(8) = (New DataColumn("ApprovalItem", Type.GetType("System.String")))
                        columns(9) = (New DataColumn("TempLateID", Type.GetType("System.String")))
                        columns(10) = (New DataColumn("TempLateTag", Type.GetType("System.String")))
                        columns(11) = (New DataColumn("DesignS", Type.GetType("System.String")))
                        columns(12) = (New DataColumn("Conclusion", Type.GetType("System.String")))
                        columns(13) = (New DataColumn("DetectionUnit_Code", Type.GetType("System.String")))
                        columns(14) = (New DataColumn("DetectionUnit", Type.GetType("System.String")))
                        columns(15) = (New DataColumn("LicenseNumber", Type.GetType("System.String")))

                        For DataColumn_i = 1 To 15
                            t1.Columns.Add(columns(DataColumn_i))

                        Next

                        Dim DataGrid_i As Integer = 0
                        ' Each grid item is cast to DataRowView, so the grid must be bound to a
                        ' DataView, as the reload below does. Each copy gets a new GUID as its
                        ' ContentID and the form's ItemID and SubItemID, so it attaches to the new
                        ' sub-item. SubItemNO and the category, template, design and conclusion
                        ' values come from the source row, and the creation time and detection
                        ' unit and license come from the current session.
                        For DataGrid_i = 0 To SJSH_tblContentDataGrid.Items.Count - 1
                            Dim R1 As DataRow = t1.NewRow
                            Dim sourceRow As DataRowView = SJSH_tblContentDataGrid.Items(DataGrid_i)
                            R1("ContentID") = System.Guid.NewGuid.ToString()
                            R1("ItemID") = Me.TextBox_ItemID.Text '主键，报告编号
                            R1("SubItemID") = Me.TextBox_SubItemID.Text
                            R1("SubItemNO") = sourceRow("SubItemNO").ToString()
                            R1("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
                            R1("ItemCategory1") = sourceRow("ItemCategory1").ToString()
                            R1("ItemCategory2") = sourceRow("ItemCategory2").ToString()
                            R1("ApprovalItem") = sourceRow("ApprovalItem").ToString()
                            R1("TempLateID") = sourceRow("TempLateID").ToString() '判定第一级是什么专业
                            R1("TempLateTag") = sourceRow("TempLateTag").ToString()
                            R1("DesignS") = sourceRow("DesignS").ToString()
                            R1("Conclusion") = sourceRow("Conclusion").ToString()
                            R1("DetectionUnit_Code") = DetectionUnit_Code
                            R1("DetectionUnit") = SYS_DBConnection.DetectionUnit '当前检测单位
                            R1("LicenseNumber") = LicenseNumber
                            t1.Rows.Add(R1)

                        Next

                        Dim returnRecordsSpecified As Boolean
                        returnRecordsSpecified = True

                        Dim contentDataSet As New DataSet
                        contentDataSet.Tables.Add(t1)
                        ' The bulk insert result is not checked here, and its txtMsg overwrites
                        ' the earlier status, which has already been used by this point.
                        the_svc.EXESQL_insert_items(contentDataSet, "", "", txtMsg, txtAffectRows, returnRecordsSpecified, 5, Province,
                                                    DetectionUnit, LicenseNumber, sp1, True)
                        ' The content rows for this SubItemID are read back in TempLateID order
                        ' with global_sql applied, so the grid shows what the database stored and
                        ' not the in-memory table.
                        test_item =
                       the_svc.EXE_SQL_CAL("", "Select * from  SJSH_tblContent " & _
                                        "Where SubItemID='" & Me.TextBox_SubItemID.Text.Replace("'", "''") & "' " & global_sql & " order by TempLateID Asc", txtMsg, txtAffectRows, returnRecordsSpecified, False, returnRecordsSpecified, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        ' ItemsSource is cleared before the new view is assigned and Refresh is
                        ' called, which forces the grid to rebind even if the view object looks
                        ' the same.
                        SJSH_tblContentDataGrid.ItemsSource = Nothing
                        SJSH_tblContentDataGrid.ItemsSource = test_item.Tables(0).DefaultView
                        SJSH_tblContentDataGrid.Items.Refresh()
                        ' Both copy flags are cleared so that the next add does not repeat the
                        ' copy.
                        AddCopy_T = ""
                        SJSH_AddNewData = ""


                    End If

                    ' Every successful add reaches Sub_SubmitNextFlow(1, 1), whatever the copy
                    ' mode.
                    Call Sub_SubmitNextFlow(1, 1)

                End If

                If isaddoredit_1 = "2" Then
                    ' Edits are logged against the sub-item and the SJSH_tblSubItem table, using
                    ' StartTime as the start and the current time as the end.
                    Call OperationLog(TextBox_SubItemID.Text.ToString, TextBox_ItemName.Text, TextBox_SubItemID.Text.ToString, "SJSH_tblSubItem",
                                      TextBox_ItemNO.Text, "设计评价", "子项目基础信息", ReportTypeName, "修改", "修改", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)


                End If

                ' Clearing isaddoredit_1 ends add or edit mode, so a second click on save without
                ' a new add or edit builds no SQL. ExplicitUpdate then runs on the sub-item panel,
                ' and the buttons return to view mode.
                isaddoredit_1 = ""
                ExplicitUpdate(WrapPanel_tblSubItemJB)
                Button_IsEnable2(True)
                is_edit2(False)
                Button_SH_Edit.IsEnabled = True
                MsgBox("保存成功！", MsgBoxStyle.Information, "提示")
            Else
                ' When Msg is "2" at this point, the failure message is suppressed and Msg is
                ' reset for the next attempt.
                If Msg = "2" Then
                    Msg = ""
                Else
                    MsgBox("保存失败！", MsgBoxStyle.Information, "提示")
                End If
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            ' Return skips the label change at the end, so after an exception the label stays as
            ' it was; early exits from validation skip it too.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Return
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
        ' Reached only when the Try block runs to its end without an Exit Sub or an exception.
        Label_tblSubItem.Visibility = Windows.Visibility.Collapsed
    End Sub

    Private Sub Button_SubCancel_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SubCancel.Click
        Try
            ' Cancel discards the form and reloads every sub-item of the current ItemID with
            ' global_sql applied, ordered by SubCreateTime.
            sql = "SELECT  * FROM SJSH_tblSubItem  WHERE ItemID='" & TextBox_ItemID.Text.Replace("'", "''") & "' " & global_sql & " Order by SubCreateTime  "
            sjsh_subbsic = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            DataGrid_tblSubItem.ItemsSource = sjsh_subbsic.Tables(0).DefaultView
            ' Selecting the last index picks the newest sub-item; on an empty result the index is
            ' -1, which leaves nothing selected.
            DataGrid_tblSubItem.SelectedIndex = DataGrid_tblSubItem.Items.Count - 1
            isaddoredit_1 = ""
            Button_IsEnable2(True)
            is_edit2(False)
            Label_tblSubItem.Visibility = Windows.Visibility.Collapsed
            ' ButtonEdit_Limits1 runs after Button_IsEnable2(True), so any button state it sets
            ' takes effect last.
            ButtonEdit_Limits1()

            Me.Cursor = Cursors.Arrow()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow()
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Convert.ToString turns Nothing into an empty string instead of throwing; the single quotes
    ''' are then doubled, so "it's" becomes "it''s" and stays inside the quoted SQL value.
    ''' </summary>
    Private Shared Function EscapeSqlText(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function


End Class
