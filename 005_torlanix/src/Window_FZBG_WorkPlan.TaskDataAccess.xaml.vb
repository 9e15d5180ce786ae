Imports System
Imports System.Data
Partial Public Class Window_FZBG_WorkPlan
    Inherits System.Windows.Window

    ''' <summary>
    ''' Doubles every single quote so the value can sit between the '...' delimiters of the SQL text
    ''' built below, and turns Nothing into an empty string. For example, O'Neil becomes O''Neil,
    ''' and the server reads it back as O'Neil. Only the text-box values, LoginName and grid IDs go
    ''' through it; the date pickers, slider and the shared fields such as LicenseNumber,
    ''' DepartmentID and Organization are concatenated as they are.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Dispatches on a table name and an operation name. It builds one SQL string in strSQL and
    ''' sends it through the_svc.EXE_SQL_CAL. For the DwTask reads, it reshapes the returned rows
    ''' into a new DataTable that shows readable labels and binds it to one of three grids. It
    ''' shares state with the rest of the window through fields: Str and global_sql supply extra
    ''' WHERE text, PlanType, LicenseNumber and LoginName supply values, and txtMsg and
    ''' txtAffectRows carry the outcome. Any exception restores the arrow cursor and shows a message
    ''' box, so callers get no error signal back.
    ''' </summary>
    Private Sub DataInformation(ByVal DataTable As String, ByVal DataType As String) '数据库处理
        Try
            ' PlanType is worked out before the table switch, so it is recomputed on every call,
            ' even for reads, although only the DwTask Insert and Update statements use it. For
            ' example, "检测计划" gives "2", while "工作任务", an empty box or any other text gives "1".
            Select Case TextBox_PlanType.Text
                Case "工作任务"
                    PlanType = "1" '类型改  任务或计划
                Case "检测计划"
                    PlanType = "2" ' 类型改  任务或计划
                Case Else
                    PlanType = "1" ' 类型改  任务或计划
            End Select

            ' Only "DwTask" and "DwTaskProgress" run statements. Any other table name falls
            ' through the Select Case and the method returns without touching the database or any
            ' grid.
            Select Case DataTable '判断要处理哪几张表
                Case "DwTask"
                    ' The DwTask operations are three reads ("Select", "DwTask_AP", "DwTask_XB"),
                    ' each feeding its own grid, and three writes ("Insert", "Update", "Delete").
                    ' An unknown DataType does nothing.
                    Select Case DataType '判断数据库操作类型
                        Case "Select"
                            ' Both outcome fields are cleared before each call. This way a success
                            ' message or row count left over from an earlier call cannot be
                            ' mistaken for the result of this one.
                            txtMsg = Nothing : txtAffectRows = 0
                            ' Only rows with TestMark '1' are listed. Rows soft-deleted by the
                            ' Delete branches carry '-1' and drop out here. Str must already start
                            ' with a connector such as "and ..." because it is pasted straight
                            ' after the first condition; global_sql follows it, and newest rows
                            ' come first.
                            strSQL = "Select * From DwTask Where TestMark='1' " & Str & " " & global_sql & " Order by CreateTime Desc"
                            DaSet = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                            ' Str is cleared as soon as the query has been sent, so any filter
                            ' applies to a single load only. A later plain refresh therefore lists
                            ' every active row unless the caller sets Str again first.
                            Str = Nothing
                            ' The grid is touched only when the message equals this exact success
                            ' text. On any other message the grid keeps its previous ItemsSource
                            ' and nothing is shown to the user.
                            If txtMsg = "执行成功！" Then
                                ' txtAffectRows is used as the row count for the copy loop below.
                                ' Rows 0 through txtAffectRows - 1 of Tables(0) are read, so that
                                ' count has to match the number of rows actually returned.
                                If txtAffectRows > 0 Then
                                    ' A fresh display table is built on every load, so edits to
                                    ' the previous view are not carried over. In this table
                                    ' CreateTime, Plan_StartTime and Plan_EndTime are typed
                                    ' DateTime. The AP and XB tables type the two plan dates as
                                    ' String, so sorting and formatting of those columns differ
                                    ' between the grids.
                                    dt = New DataTable("DwTask")
                                    dc(1) = New DataColumn("DW_ID", Type.GetType("System.String"))
                                    dc(2) = New DataColumn("CreateTime", Type.GetType("System.DateTime"))
                                    dc(3) = New DataColumn("Plan_Type", Type.GetType("System.String"))
                                    dc(4) = New DataColumn("Plan_Content", Type.GetType("System.String"))
                                    dc(5) = New DataColumn("Plan_StartTime", Type.GetType("System.DateTime"))
                                    dc(6) = New DataColumn("Plan_EndTime", Type.GetType("System.DateTime"))
                                    dc(7) = New DataColumn("DepartmentID", Type.GetType("System.String"))
                                    dc(8) = New DataColumn("DepartmentName", Type.GetType("System.String"))
                                    dc(9) = New DataColumn("UserID", Type.GetType("System.String"))
                                    dc(10) = New DataColumn("UserName", Type.GetType("System.String"))
                                    dc(11) = New DataColumn("CreateUserID", Type.GetType("System.String"))
                                    dc(12) = New DataColumn("CreateName", Type.GetType("System.String"))
                                    dc(13) = New DataColumn("Plan_Progress", Type.GetType("System.String"))
                                    dc(14) = New DataColumn("Importance", Type.GetType("System.String"))
                                    dc(15) = New DataColumn("CompletionStatus", Type.GetType("System.String"))
                                    dc(16) = New DataColumn("TestMark", Type.GetType("System.String"))
                                    dc(17) = New DataColumn("DetectionUnit_Code", Type.GetType("System.String"))
                                    dc(18) = New DataColumn("DetectionUnit", Type.GetType("System.String"))
                                    dc(19) = New DataColumn("LicenseNumber", Type.GetType("System.String"))
                                    dc(20) = New DataColumn("Organization_code", Type.GetType("System.String"))
                                    dc(21) = New DataColumn("plan_Title", Type.GetType("System.String"))
                                    dc(22) = New DataColumn("Note", Type.GetType("System.String"))
                                    dc(23) = New DataColumn("HelperName", Type.GetType("System.String"))
                                    ' Columns are added in array order 1 to 23, and element 0 of
                                    ' the array is never filled. The column names must match the
                                    ' ones used by the dr.Item assignments in the loop, or that
                                    ' assignment throws and the catch block shows the error.
                                    dt.Columns.Add(dc(1))
                                    dt.Columns.Add(dc(2))
                                    dt.Columns.Add(dc(3))
                                    dt.Columns.Add(dc(4))
                                    dt.Columns.Add(dc(5))
                                    dt.Columns.Add(dc(6))
                                    dt.Columns.Add(dc(7))
                                    dt.Columns.Add(dc(8))
                                    dt.Columns.Add(dc(9))
                                    dt.Columns.Add(dc(10))
                                    dt.Columns.Add(dc(11))
                                    dt.Columns.Add(dc(12))
                                    dt.Columns.Add(dc(13))
                                    dt.Columns.Add(dc(14))
                                    dt.Columns.Add(dc(15))
                                    dt.Columns.Add(dc(16))
                                    dt.Columns.Add(dc(17))
                                    dt.Columns.Add(dc(18))
                                    dt.Columns.Add(dc(19))
                                    dt.Columns.Add(dc(20))
                                    dt.Columns.Add(dc(21))
                                    dt.Columns.Add(dc(22))
                                    dt.Columns.Add(dc(23))
                                    ' Each source row is copied field by field into a new display
                                    ' row. Most values pass through ToString, so a database NULL
                                    ' arrives as an empty string rather than DBNull.
                                    For i = 0 To txtAffectRows - 1
                                        dr = dt.NewRow
                                        dr.Item("DW_ID") = DaSet.Tables(0).Rows(i).Item("DW_ID").ToString
                                        ' CreateTime is the only field copied as the raw value,
                                        ' not as text. That keeps its type for the DateTime column
                                        ' and makes the newest-first order survive in the view.
                                        dr.Item("CreateTime") = DaSet.Tables(0).Rows(i).Item("CreateTime")
                                        ' The stored type code is replaced by a label: "1" shows
                                        ' "工作任务", "2" shows "工作计划", and any other value, including
                                        ' NULL, shows an empty cell. The raw code is not kept in
                                        ' this table.
                                        Select Case DaSet.Tables(0).Rows(i).Item("Plan_Type").ToString
                                            Case "1"
                                                dr.Item("Plan_Type") = "工作任务"
                                            Case "2"
                                                dr.Item("Plan_Type") = "工作计划"
                                            Case Else
                                                dr.Item("Plan_Type") = ""
                                        End Select
                                        dr.Item("plan_Title") = DaSet.Tables(0).Rows(i).Item("plan_Title").ToString
                                        dr.Item("Plan_Content") = DaSet.Tables(0).Rows(i).Item("Plan_Content").ToString
                                        dr.Item("Plan_StartTime") = DaSet.Tables(0).Rows(i).Item("Plan_StartTime").ToString
                                        dr.Item("Plan_EndTime") = DaSet.Tables(0).Rows(i).Item("Plan_EndTime").ToString
                                        ' 内容赋予
                                        dr.Item("CreateUserID") = DaSet.Tables(0).Rows(i).Item("CreateUserID").ToString
                                        dr.Item("CreateName") = DaSet.Tables(0).Rows(i).Item("CreateName").ToString
                                        dr.Item("DepartmentID") = DaSet.Tables(0).Rows(i).Item("DepartmentID").ToString
                                        dr.Item("DepartmentName") = DaSet.Tables(0).Rows(i).Item("DepartmentName").ToString
                                        dr.Item("UserID") = DaSet.Tables(0).Rows(i).Item("UserID").ToString
                                        dr.Item("UserName") = DaSet.Tables(0).Rows(i).Item("UserName").ToString
                                        ' The overdue label takes priority over progress. If the
                                        ' end time is earlier than now and the status code is not
                                        ' 4, the row reads "未完成，已逾期" whatever its progress. For
                                        ' example, end time yesterday, status "1" and progress
                                        ' "100" still shows overdue. Otherwise progress "100"
                                        ' exactly shows "已完成", and any other value shows "未完成".
                                        ' Only this grid applies the overdue rule.
                                        If DaSet.Tables(0).Rows(i).Item("Plan_EndTime").ToString < Now() And DaSet.Tables(0).Rows(i).Item("CompletionStatus").ToString <> 4 Then
                                            dr.Item("Plan_Progress") = "未完成，已逾期"
                                        Else
                                            Select Case DaSet.Tables(0).Rows(i).Item("Plan_Progress").ToString
                                                Case "100"
                                                    dr.Item("Plan_Progress") = "已完成"
                                                Case Else
                                                    dr.Item("Plan_Progress") = "未完成"
                                            End Select
                                        End If
                                        dr.Item("Importance") = DaSet.Tables(0).Rows(i).Item("Importance").ToString
                                        ' This grid keeps CompletionStatus as the raw code, unlike
                                        ' the AP and XB grids, which translate it into a status
                                        ' label. Code that reads the status from a selected row
                                        ' must allow for this difference.
                                        dr.Item("CompletionStatus") = DaSet.Tables(0).Rows(i).Item("CompletionStatus").ToString
                                        dr.Item("TestMark") = DaSet.Tables(0).Rows(i).Item("TestMark").ToString
                                        dr.Item("DetectionUnit_Code") = DaSet.Tables(0).Rows(i).Item("DetectionUnit_Code").ToString
                                        dr.Item("DetectionUnit") = DaSet.Tables(0).Rows(i).Item("DetectionUnit").ToString
                                        dr.Item("LicenseNumber") = DaSet.Tables(0).Rows(i).Item("LicenseNumber").ToString
                                        dr.Item("Organization_code") = DaSet.Tables(0).Rows(i).Item("Organization_code").ToString
                                        dr.Item("Note") = DaSet.Tables(0).Rows(i).Item("Note").ToString
                                        dr.Item("HelperName") = DaSet.Tables(0).Rows(i).Item("HelperName").ToString
                                        dt.Rows.Add(dr)
                                    Next
                                    ' The grid is bound to the view of the display table, not to
                                    ' the returned data set. Selections in DataGrid_DwTask_DB
                                    ' therefore yield rows with the labelled columns built above.
                                    DataGrid_DwTask_DB.ItemsSource = dt.DefaultView
                                Else
                                    ' When the query succeeds with no rows, the grid is bound to
                                    ' the empty returned table, which clears any rows shown
                                    ' before. The AP and XB branches have no such path, so their
                                    ' grids keep their old rows when nothing comes back.
                                    DataGrid_DwTask_DB.ItemsSource = DaSet.Tables(0).DefaultView
                                End If
                            End If
                        ' Lists the active tasks whose CreateName equals the logged-in name. The
                        ' result lands in DaSet_AP and DataGrid_DwTaskAP, separate from the main
                        ' grid's fields, so loading this list does not disturb dt or DaSet.
                        Case "DwTask_AP"
                            txtMsg = Nothing : txtAffectRows = 0
                            ' Str is not included in this query, so the filter that "Select" uses
                            ' does not narrow this list. global_sql is still appended.
                            strSQL = "Select * From DwTask Where TestMark='1' and CreateName='" & SqlText(LoginName) & "' " & global_sql & "  Order by CreateTime Desc"
                            DaSet_AP = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                            ' Str is cleared here even though this query ignores it, so any filter
                            ' prepared for a later "Select" is dropped if this branch runs first.
                            Str = Nothing
                            If txtMsg = "执行成功！" Then
                                If txtAffectRows > 0 Then
                                    ' Same column set as the main table, but the start and end
                                    ' times are String columns here. The ToString values below are
                                    ' stored as the text the data set produced.
                                    dt_AP = New DataTable("DwTask")
                                    dc_AP(1) = New DataColumn("DW_ID", Type.GetType("System.String"))
                                    dc_AP(2) = New DataColumn("CreateTime", Type.GetType("System.DateTime"))
                                    dc_AP(3) = New DataColumn("Plan_Type", Type.GetType("System.String"))
                                    dc_AP(4) = New DataColumn("Plan_Content", Type.GetType("System.String"))
                                    dc_AP(5) = New DataColumn("Plan_StartTime", Type.GetType("System.String"))
                                    dc_AP(6) = New DataColumn("Plan_EndTime", Type.GetType("System.String"))
                                    dc_AP(7) = New DataColumn("DepartmentID", Type.GetType("System.String"))
                                    dc_AP(8) = New DataColumn("DepartmentName", Type.GetType("System.String"))
                                    dc_AP(9) = New DataColumn("UserID", Type.GetType("System.String"))
                                    dc_AP(10) = New DataColumn("UserName", Type.GetType("System.String"))
                                    dc_AP(11) = New DataColumn("CreateUserID", Type.GetType("System.String"))
                                    dc_AP(12) = New DataColumn("CreateName", Type.GetType("System.String"))
                                    dc_AP(13) = New DataColumn("Plan_Progress", Type.GetType("System.String"))
                                    dc_AP(14) = New DataColumn("Importance", Type.GetType("System.String"))
                                    dc_AP(15) = New DataColumn("CompletionStatus", Type.GetType("System.String"))
                                    dc_AP(16) = New DataColumn("TestMark", Type.GetType("System.String"))
                                    dc_AP(17) = New DataColumn("DetectionUnit_Code", Type.GetType("System.String"))
                                    dc_AP(18) = New DataColumn("DetectionUnit", Type.GetType("System.String"))
                                    dc_AP(19) = New DataColumn("LicenseNumber", Type.GetType("System.String"))
                                    dc_AP(20) = New DataColumn("Organization_code", Type.GetType("System.String"))
                                    dc_AP(21) = New DataColumn("plan_Title", Type.GetType("System.String"))
                                    dc_AP(22) = New DataColumn("Note", Type.GetType("System.String"))
                                    dc_AP(23) = New DataColumn("HelperName", Type.GetType("System.String"))
                                    dt_AP.Columns.Add(dc_AP(1))
                                    dt_AP.Columns.Add(dc_AP(2))
                                    dt_AP.Columns.Add(dc_AP(3))
                                    dt_AP.Columns.Add(dc_AP(4))
                                    dt_AP.Columns.Add(dc_AP(5))
                                    dt_AP.Columns.Add(dc_AP(6))
                                    dt_AP.Columns.Add(dc_AP(7))
                                    dt_AP.Columns.Add(dc_AP(8))
                                    dt_AP.Columns.Add(dc_AP(9))
                                    dt_AP.Columns.Add(dc_AP(10))
                                    dt_AP.Columns.Add(dc_AP(11))
                                    dt_AP.Columns.Add(dc_AP(12))
                                    dt_AP.Columns.Add(dc_AP(13))
                                    dt_AP.Columns.Add(dc_AP(14))
                                    dt_AP.Columns.Add(dc_AP(15))
                                    dt_AP.Columns.Add(dc_AP(16))
                                    dt_AP.Columns.Add(dc_AP(17))
                                    dt_AP.Columns.Add(dc_AP(18))
                                    dt_AP.Columns.Add(dc_AP(19))
                                    dt_AP.Columns.Add(dc_AP(20))
                                    dt_AP.Columns.Add(dc_AP(21))
                                    dt_AP.Columns.Add(dc_AP(22))
                                    dt_AP.Columns.Add(dc_AP(23))
                                    For j = 0 To txtAffectRows - 1
                                        dr = dt_AP.NewRow
                                        dr.Item("DW_ID") = DaSet_AP.Tables(0).Rows(j).Item("DW_ID").ToString
                                        dr.Item("CreateTime") = DaSet_AP.Tables(0).Rows(j).Item("CreateTime")
                                        Select Case DaSet_AP.Tables(0).Rows(j).Item("Plan_Type").ToString
                                            Case "1"
                                                dr.Item("Plan_Type") = "工作任务"
                                            Case "2"
                                                dr.Item("Plan_Type") = "工作计划"
                                            Case Else
                                                dr.Item("Plan_Type") = ""
                                        End Select
                                        dr.Item("plan_Title") = DaSet_AP.Tables(0).Rows(j).Item("plan_Title").ToString
                                        dr.Item("Plan_Content") = DaSet_AP.Tables(0).Rows(j).Item("Plan_Content").ToString
                                        dr.Item("Plan_StartTime") = DaSet_AP.Tables(0).Rows(j).Item("Plan_StartTime").ToString
                                        dr.Item("Plan_EndTime") = DaSet_AP.Tables(0).Rows(j).Item("Plan_EndTime").ToString
                                        ' 内容赋予
                                        dr.Item("CreateUserID") = DaSet_AP.Tables(0).Rows(j).Item("CreateUserID").ToString
                                        dr.Item("CreateName") = DaSet_AP.Tables(0).Rows(j).Item("CreateName").ToString
                                        dr.Item("DepartmentID") = DaSet_AP.Tables(0).Rows(j).Item("DepartmentID").ToString
                                        dr.Item("DepartmentName") = DaSet_AP.Tables(0).Rows(j).Item("DepartmentName").ToString
                                        dr.Item("UserID") = DaSet_AP.Tables(0).Rows(j).Item("UserID").ToString
                                        dr.Item("UserName") = DaSet_AP.Tables(0).Rows(j).Item("UserName").ToString
                                        ' Progress is labelled only from the stored value: exactly
                                        ' "100" shows "已完成", and anything else, including "99" or
                                        ' an empty value, shows "未完成". No end-time check is made
                                        ' here.
                                        Select Case DaSet_AP.Tables(0).Rows(j).Item("Plan_Progress").ToString
                                            Case "100"
                                                dr.Item("Plan_Progress") = "已完成"
                                            Case Else
                                                dr.Item("Plan_Progress") = "未完成"
                                        End Select
                                        dr.Item("Importance") = DaSet_AP.Tables(0).Rows(j).Item("Importance").ToString

                                        ' The status code is translated into a label: 0 未开始, 1
                                        ' 正在进行, 2 等待审核, 3 审核未通过, 4 完成. Any other value, including
                                        ' an empty one from NULL, shows the same label as code 1.
                                        Select Case DaSet_AP.Tables(0).Rows(j).Item("CompletionStatus").ToString
                                            Case "0"
                                                dr.Item("CompletionStatus") = "未开始"
                                            Case "1"
                                                dr.Item("CompletionStatus") = "正在进行"
                                            Case "2"
                                                dr.Item("CompletionStatus") = "等待审核"
                                            Case "3"
                                                dr.Item("CompletionStatus") = "审核未通过"
                                            Case "4"
                                                dr.Item("CompletionStatus") = "完成"
                                            Case Else
                                                dr.Item("CompletionStatus") = "正在进行"
                                        End Select
                                        dr.Item("TestMark") = DaSet_AP.Tables(0).Rows(j).Item("TestMark").ToString
                                        dr.Item("DetectionUnit_Code") = DaSet_AP.Tables(0).Rows(j).Item("DetectionUnit_Code").ToString
                                        dr.Item("DetectionUnit") = DaSet_AP.Tables(0).Rows(j).Item("DetectionUnit").ToString
                                        dr.Item("LicenseNumber") = DaSet_AP.Tables(0).Rows(j).Item("LicenseNumber").ToString
                                        dr.Item("Organization_code") = DaSet_AP.Tables(0).Rows(j).Item("Organization_code").ToString
                                        dr.Item("Note") = DaSet_AP.Tables(0).Rows(j).Item("Note").ToString
                                        dr.Item("HelperName") = DaSet_AP.Tables(0).Rows(j).Item("HelperName").ToString
                                        dt_AP.Rows.Add(dr)
                                    Next
                                    ' Bound only when at least one row came back; a successful
                                    ' empty result leaves the previous list in DataGrid_DwTaskAP.
                                    DataGrid_DwTaskAP.ItemsSource = dt_AP.DefaultView
                                End If
                            End If
                        ' Lists the active, not-yet-finished tasks (CompletionStatus other than
                        ' '4') that the logged-in name assists on. Tasks are matched through
                        ' DwTaskHelper rows whose HelperName equals LoginName and whose TaskId
                        ' equals the task's DW_ID.
                        Case "DwTask_XB"
                            txtMsg = Nothing : txtAffectRows = 0
                            ' The helper link comes from the DwTaskHelper table, not from the
                            ' HelperName column of DwTask. A task appears here only if a
                            ' DwTaskHelper row exists for it, and several such rows for one task
                            ' still return that task once.
                            strSQL = "Select * From DwTask Where TestMark='1' And  CompletionStatus<>'4' and DW_ID IN(SELECT TaskId FROM DwTaskHelper WHERE  HelperName = '" & SqlText(LoginName) & "')" & global_sql & "  Order by CreateTime Desc"
                            DaSet_XB = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                            Str = Nothing
                            If txtMsg = "执行成功！" Then
                                If txtAffectRows > 0 Then
                                    dt_XB = New DataTable("DwTask")
                                    dc_XB(1) = New DataColumn("DW_ID", Type.GetType("System.String"))
                                    dc_XB(2) = New DataColumn("CreateTime", Type.GetType("System.DateTime"))
                                    dc_XB(3) = New DataColumn("Plan_Type", Type.GetType("System.String"))
                                    dc_XB(4) = New DataColumn("Plan_Content", Type.GetType("System.String"))
                                    dc_XB(5) = New DataColumn("Plan_StartTime", Type.GetType("System.String"))
                                    dc_XB(6) = New DataColumn("Plan_EndTime", Type.GetType("System.String"))
                                    dc_XB(7) = New DataColumn("DepartmentID", Type.GetType("System.String"))
                                    dc_XB(8) = New DataColumn("DepartmentName", Type.GetType("System.String"))
                                    dc_XB(9) = New DataColumn("UserID", Type.GetType("System.String"))
                                    dc_XB(10) = New DataColumn("UserName", Type.GetType("System.String"))
                                    dc_XB(11) = New DataColumn("CreateUserID", Type.GetType("System.String"))
                                    dc_XB(12) = New DataColumn("CreateName", Type.GetType("System.String"))
                                    dc_XB(13) = New DataColumn("Plan_Progress", Type.GetType("System.String"))
                                    dc_XB(14) = New DataColumn("Importance", Type.GetType("System.String"))
                                    dc_XB(15) = New DataColumn("CompletionStatus", Type.GetType("System.String"))
                                    dc_XB(16) = New DataColumn("TestMark", Type.GetType("System.String"))
                                    dc_XB(17) = New DataColumn("DetectionUnit_Code", Type.GetType("System.String"))
                                    dc_XB(18) = New DataColumn("DetectionUnit", Type.GetType("System.String"))
                                    dc_XB(19) = New DataColumn("LicenseNumber", Type.GetType("System.String"))
                                    dc_XB(20) = New DataColumn("Organization_code", Type.GetType("System.String"))
                                    dc_XB(21) = New DataColumn("plan_Title", Type.GetType("System.String"))
                                    dc_XB(22) = New DataColumn("Note", Type.GetType("System.String"))
                                    dc_XB(23) = New DataColumn("HelperName", Type.GetType("System.String"))
                                    dt_XB.Columns.Add(dc_XB(1))
                                    dt_XB.Columns.Add(dc_XB(2))
                                    dt_XB.Columns.Add(dc_XB(3))
                                    dt_XB.Columns.Add(dc_XB(4))
                                    dt_XB.Columns.Add(dc_XB(5))
                                    dt_XB.Columns.Add(dc_XB(6))
                                    dt_XB.Columns.Add(dc_XB(7))
                                    dt_XB.Columns.Add(dc_XB(8))
                                    dt_XB.Columns.Add(dc_XB(9))
                                    dt_XB.Columns.Add(dc_XB(10))
                                    dt_XB.Columns.Add(dc_XB(11))
                                    dt_XB.Columns.Add(dc_XB(12))
                                    dt_XB.Columns.Add(dc_XB(13))
                                    dt_XB.Columns.Add(dc_XB(14))
                                    dt_XB.Columns.Add(dc_XB(15))
                                    dt_XB.Columns.Add(dc_XB(16))
                                    dt_XB.Columns.Add(dc_XB(17))
                                    dt_XB.Columns.Add(dc_XB(18))
                                    dt_XB.Columns.Add(dc_XB(19))
                                    dt_XB.Columns.Add(dc_XB(20))
                                    dt_XB.Columns.Add(dc_XB(21))
                                    dt_XB.Columns.Add(dc_XB(22))
                                    dt_XB.Columns.Add(dc_XB(23))
                                    ' Same row-copy steps as the AP list: labelled type, progress
                                    ' and status, and no overdue rule.
                                    For n = 0 To txtAffectRows - 1
                                        dr = dt_XB.NewRow
                                        dr.Item("DW_ID") = DaSet_XB.Tables(0).Rows(n).Item("DW_ID").ToString
                                        dr.Item("CreateTime") = DaSet_XB.Tables(0).Rows(n).Item("CreateTime")
                                        Select Case DaSet_XB.Tables(0).Rows(n).Item("Plan_Type").ToString
                                            Case "1"
                                                dr.Item("Plan_Type") = "工作任务"
                                            Case "2"
                                                dr.Item("Plan_Type") = "工作计划"
                                            Case Else
                                                dr.Item("Plan_Type") = ""
                                        End Select
                                        dr.Item("plan_Title") = DaSet_XB.Tables(0).Rows(n).Item("plan_Title").ToString
                                        dr.Item("Plan_Content") = DaSet_XB.Tables(0).Rows(n).Item("Plan_Content").ToString
                                        dr.Item("Plan_StartTime") = DaSet_XB.Tables(0).Rows(n).Item("Plan_StartTime").ToString
                                        dr.Item("Plan_EndTime") = DaSet_XB.Tables(0).Rows(n).Item("Plan_EndTime").ToString
                                        ' 内容赋予
                                        dr.Item("CreateUserID") = DaSet_XB.Tables(0).Rows(n).Item("CreateUserID").ToString
                                        dr.Item("CreateName") = DaSet_XB.Tables(0).Rows(n).Item("CreateName").ToString
                                        dr.Item("DepartmentID") = DaSet_XB.Tables(0).Rows(n).Item("DepartmentID").ToString
                                        dr.Item("DepartmentName") = DaSet_XB.Tables(0).Rows(n).Item("DepartmentName").ToString
                                        dr.Item("UserID") = DaSet_XB.Tables(0).Rows(n).Item("UserID").ToString
                                        dr.Item("UserName") = DaSet_XB.Tables(0).Rows(n).Item("UserName").ToString
                                        Select Case DaSet_XB.Tables(0).Rows(n).Item("Plan_Progress").ToString
                                            Case "100"
                                                dr.Item("Plan_Progress") = "已完成"
                                            Case Else
                                                dr.Item("Plan_Progress") = "未完成"
                                        End Select
                                        dr.Item("Importance") = DaSet_XB.Tables(0).Rows(n).Item("Importance").ToString

                                        Select Case DaSet_XB.Tables(0).Rows(n).Item("CompletionStatus").ToString
                                            Case "0"
                                                dr.Item("CompletionStatus") = "未开始"
                                            Case "1"
                                                dr.Item("CompletionStatus") = "正在进行"
                                            Case "2"
                                                dr.Item("CompletionStatus") = "等待审核"
                                            Case "3"
                                                dr.Item("CompletionStatus") = "审核未通过"
                                            Case "4"
                                                dr.Item("CompletionStatus") = "完成"
                                            Case Else
                                                dr.Item("CompletionStatus") = "正在进行"
                                        End Select
                                        dr.Item("TestMark") = DaSet_XB.Tables(0).Rows(n).Item("TestMark").ToString
                                        dr.Item("DetectionUnit_Code") = DaSet_XB.Tables(0).Rows(n).Item("DetectionUnit_Code").ToString
                                        dr.Item("DetectionUnit") = DaSet_XB.Tables(0).Rows(n).Item("DetectionUnit").ToString
                                        dr.Item("LicenseNumber") = DaSet_XB.Tables(0).Rows(n).Item("LicenseNumber").ToString
                                        dr.Item("Organization_code") = DaSet_XB.Tables(0).Rows(n).Item("Organization_code").ToString
                                        dr.Item("Note") = DaSet_XB.Tables(0).Rows(n).Item("Note").ToString
                                        dr.Item("HelperName") = DaSet_XB.Tables(0).Rows(n).Item("HelperName").ToString
                                        dt_XB.Rows.Add(dr)
                                    Next
                                    ' Bound only on a non-empty result, like the AP list, so an
                                    ' empty result leaves the old rows in DataGrid_XB.
                                    DataGrid_XB.ItemsSource = dt_XB.DefaultView
                                End If
                            End If
                        ' The new row's DW_ID is read from the row currently selected in
                        ' DataGrid_DwTask_DB. With nothing selected, SelectedItem is Nothing, the
                        ' late-bound lookup throws, and the catch block shows the error without
                        ' inserting.
                        Case "Insert"
                            txtMsg = Nothing : txtAffectRows = 0
                            ' New tasks always start with Plan_Progress '0', CompletionStatus '0'
                            ' and TestMark '1', so they appear in every list that filters on
                            ' TestMark '1'. The two date pickers are written in their default
                            ' DateTime text form. The department, user and importance values come
                            ' from the shared fields DepartmentID, PersonnelID and Importance.
                            strSQL = "insert into  DwTask (DW_ID,CreateTime,Plan_Type,plan_Title,Plan_Content,Plan_StartTime,Plan_EndTime,CreateUserID,CreateName,DepartmentID,DepartmentName,UserID,UserName,Plan_Progress,Importance,CompletionStatus,TestMark,DetectionUnit_Code,DetectionUnit,LicenseNumber,Organization_code,HelperName,LicenseNumber) values ('" & SqlText(DataGrid_DwTask_DB.SelectedItem("DW_ID").ToString) & "', '" & SqlText(TextBox_CreateTime.Text) & "', '" & PlanType & "', '" & SqlText(TextBox_PlanTitle.Text) & "','" & SqlText(TextBox_PlanContent.Text) & "','" & C1DateTimePicker_PlanStart.DateTime & "','" & C1DateTimePicker_PlanEnd.DateTime & "','" & SqlText(TextBox_CreateUserID.Text) & "','" & SqlText(TextBox_CreateName.Text) & "','" & DepartmentID & "','" & SqlText(TextBox_DepartmentName.Text) & "','" & PersonnelID & "','" & SqlText(TextBox_UserName.Text) & "','0','" & Importance & "','0','1','" & SYS_DBConnection.DetectionUnit_Code & "','" & SYS_DBConnection.DetectionUnit & "','" & LicenseNumber & "','" & Organization & "','" & SqlText(TextBox_XBRY.Text) & "','" & LicenseNumber & "')"
                            DaSet = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                            If txtMsg = "执行成功！" Then
                                ' isaddoredit_1 is cleared only on the exact success message.
                                ' After a failed insert it keeps its previous value.
                                isaddoredit_1 = ""
                            End If
                        ' Overwrites the editable columns of the selected task, matched by its
                        ' DW_ID and the current LicenseNumber plus global_sql. Plan_Progress and
                        ' CompletionStatus are not in the SET list, so editing a task leaves its
                        ' progress and status as they were.
                        Case "Update"
                            txtMsg = Nothing : txtAffectRows = 0
                            ' Here the department and user IDs are read from TextBox_DepartmentID
                            ' and TextBox_PersonnelID, whereas Insert takes them from the
                            ' DepartmentID and PersonnelID fields. Both sources must hold the same
                            ' values for an edit to keep what was inserted.
                            strSQL = "update DwTask set Plan_Type='" & PlanType & "',plan_Title='" & SqlText(TextBox_PlanTitle.Text) & "',Plan_Content='" & SqlText(TextBox_PlanContent.Text) & "',Plan_StartTime='" & C1DateTimePicker_PlanStart.DateTime & "',Plan_EndTime='" & C1DateTimePicker_PlanEnd.DateTime & "',CreateUserID='" & SqlText(TextBox_CreateUserID.Text) & "',CreateName='" & SqlText(TextBox_CreateName.Text) & "',DepartmentID='" & SqlText(TextBox_DepartmentID.Text) & "',DepartmentName='" & SqlText(TextBox_DepartmentName.Text) & "',UserID='" & SqlText(TextBox_PersonnelID.Text) & "',UserName='" & SqlText(TextBox_UserName.Text) & "',Importance='" & PlanType & "',TestMark='1',DetectionUnit_Code='" & SYS_DBConnection.DetectionUnit_Code & "',DetectionUnit='" & SYS_DBConnection.DetectionUnit & "',LicenseNumber ='" & LicenseNumber & "',Organization_code='" & Organization & "',HelperName='" & SqlText(TextBox_XBRY.Text) & "' Where DW_ID='" & SqlText(DataGrid_DwTask_DB.SelectedItem("DW_ID").ToString) & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql
                            DaSet = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                            If txtMsg = "执行成功！" Then
                                ' As with Insert, the flag is reset only when the update reports
                                ' success.
                                isaddoredit_1 = ""
                            End If
                        ' Deletion is soft: the row stays in DwTask with TestMark '-1', which the
                        ' TestMark='1' filters of the three reads then exclude. The outcome is not
                        ' checked, and isaddoredit_1 is left untouched.
                        Case "Delete"
                            txtMsg = Nothing : txtAffectRows = 0
                            strSQL = "Update DwTask Set TestMark='-1' Where DW_ID='" & SqlText(DataGrid_DwTask_DB.SelectedItem("DW_ID").ToString) & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql
                            DaSet = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    End Select
                ' Progress entries for tasks are handled here. Every result goes into Daset_DTP,
                ' and nothing in this method binds it to a grid, so the caller reads it
                ' afterwards.
                Case "DwTaskProgress"
                    Select Case DataType '判断数据库操作类型
                        Case "Select"
                            txtMsg = Nothing : txtAffectRows = 0
                            ' Like the DwTask read, this query uses Str, but this branch does not
                            ' clear it. The same filter is still in Str for the next read that
                            ' uses it.
                            strSQL = "SELECT * FROM  DwTaskProgress Where TestMark='1' " & Str & " " & global_sql & " Order by CreateTime Desc"
                            Daset_DTP = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        Case "Insert"
                            txtMsg = Nothing : txtAffectRows = 0
                            ' TaskId comes from TextBox_DW_ID, so that box must hold the parent
                            ' task's ID before calling. Progress is the slider's Double written as
                            ' text. This insert does not change DwTask.Plan_Progress, which is the
                            ' value the task grids label as "已完成" only when it is exactly "100".
                            strSQL = "InSert Into DwTaskProgress (TaskId,CreateTime,CreateName,CreateUserID,Explain,Progress,TestMark,LicenseNumber) Values ('" & SqlText(TextBox_DW_ID.Text) & "','" & SqlText(TextBox_DTPCreateTime.Text) & "','" & SqlText(TextBox_CreateName1.Text) & "','" & SqlText(TextBox_CreateNameID1.Text) & "','" & SqlText(TextBox_Explain.Text) & "','" & Slider_DTPProgress.Value & "','1','" & LicenseNumber & "')"
                            Daset_DTP = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        Case "Update"
                            txtMsg = Nothing : txtAffectRows = 0
                            ' Edits only the author, explanation and progress of the entry
                            ' selected in DataGrid_DwTaskProgress, matched by its ID and
                            ' LicenseNumber. TaskId and CreateTime stay unchanged, so an entry
                            ' cannot be moved to another task from here.
                            strSQL = "Update DwtaskProgress Set CreateName='" & SqlText(TextBox_CreateName1.Text) & "',CreateUserID='" & SqlText(TextBox_CreateNameID1.Text) & "',Explain='" & SqlText(TextBox_Explain.Text) & "',Progress='" & Slider_DTPProgress.Value & "' Where ID='" & SqlText(DataGrid_DwTaskProgress.SelectedItem("ID").ToString) & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql

                            Daset_DTP = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        Case "Delete"
                            txtMsg = Nothing : txtAffectRows = 0
                            ' Soft delete as for tasks. The entry stays in the table with TestMark
                            ' '-1' and drops out of the TestMark='1' read above.
                            strSQL = "Update DwTaskProgress Set TestMark='-1' Where ID='" & SqlText(DataGrid_DwTaskProgress.SelectedItem("ID").ToString) & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql
                            Daset_DTP = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    End Select
                Case "3213DwTaskProgress"

            End Select
        Catch ex As Exception
            ' The arrow cursor is restored before the message box, so whatever cursor was in place
            ' when the error occurred does not stay on screen. The message shows only ex.Message,
            ' with the software name from SYS_IsRegister as its title.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

End Class
