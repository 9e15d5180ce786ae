Imports torlanix.Class_DataOpt
Imports Microsoft.Reporting.WinForms
Imports System.Data.SqlClient
Imports System.Data.DataRowExtensions

Partial Public Class Page_FLSJSH_YSJC_ProjectArchives
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Handles deletion of the project currently bound to the detail text boxes. After the user
    ''' confirms, it writes an operation-log entry, deletes the row, re-queries the project list and
    ''' rebinds the grid. The shared DataSet basic holds the reloaded result.
    ''' </summary>
    Private Sub Button_Dele_Click(sender As Object, e As RoutedEventArgs) Handles Button_Dele.Click
        Dim strSQL As String

        Try
            ' 确保操作数据表时表中有记录
            If ItemDataGrid.Items.Count() = 0 Or TextBox_ItemID.Text = "" Then
                ' Deletion needs at least one row in the grid and a non-empty item ID in
                ' TextBox_ItemID. If either is missing, the method exits here, before the
                ' confirmation dialog and before is_edit1 runs.
                MsgBox("没有删除的记录！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                Exit Sub
            End If

            ' 删除数据库表中的记录
            If MsgBox("该记录被删除后也会保存为永久历史数据但是不参与统计查询，要删除这条记录会导致这个项目的所有关联信息同时删除，删除后不可恢复，真的要删除这条记录吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示") = MsgBoxResult.Yes Then

                ' 操作记录结构体
                FUN_OperationLog.OperationLog(TextBox_ItemID.Text.ToString(), TextBox_ItemName.Text, TextBox_ItemID.Text.ToString(), "SJSH_YSJC_ProjectArchives", TextBox_ItemNO.Text, "项目档案", "基础信息", ReportTypeName, "删除", "删除", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)

                ' The row is matched on both itemid and the current LicenseNumber, followed by the
                ' global_sql suffix. Single quotes in the item ID are doubled so the value stays
                ' inside its string literal; for example, ab'c becomes ab''c.
                strSQL = "delete from   " & "SJSH_YSJC_ProjectArchives" & " where " & "itemid" & "='" & Replace(TextBox_ItemID.Text.ToString(), "'", "''") & "' and LicenseNumber='" & LicenseNumber & "'" + global_sql
                the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                ' The reload filters on detectionunit_code rather than on the item, and sorts by
                ' CreatTime descending, so the newest remaining project comes first.
                strSQL = "SELECT   * " & "FROM      " & "SJSH_YSJC_ProjectArchives" & " where detectionunit_code='" & DetectionUnit_Code & "' " + global_sql + " order by CreatTime desc"
                ' 重新显示已经更改过用户任务分配状态的记录集合
                basic = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' Rebinding replaces the grid's view with the first table of the reloaded DataSet.
                ' Selecting index 0 then raises SelectionChanged, which refreshes the counter, the
                ' header and the navigation buttons.
                ItemDataGrid.ItemsSource = basic.Tables(0).DefaultView
                ItemDataGrid.SelectedIndex = 0
            End If
            ' This runs whether the user answered Yes or No, so the form returns to non-edit mode
            ' in both cases. It is skipped only by the early exit or by an exception.
            Call is_edit1(False)
        Catch ex As Exception
            ' 释放资源
            Me.Cursor = Cursors.Arrow
            ' The cursor is reset before the message box so an exception does not leave a busy
            ' cursor showing.
            MsgBox("删除没有成功！错误原因：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the host windows stored in the shared Page_Close fields of the two main pages. The
    ''' two checks are independent, so both windows are closed when both are set.
    ''' </summary>
    Private Sub Button_Exit_Click(sender As Object, e As RoutedEventArgs) Handles Button_Exit.Click
        Try
            If Page_FLSJSH_Main.Page_Close IsNot Nothing Then
                Page_FLSJSH_Main.Page_Close.Close()
            End If

            If Page_FLYSJC_Main.Page_Close IsNot Nothing Then
                Page_FLYSJC_Main.Page_Close.Close()

            End If

        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the position counter, the total, the first column header and the
    ''' first/previous/next/last buttons in step with the grid selection. It also binds the detail
    ''' panel to the selected row.
    ''' </summary>
    Private Sub ItemDataGrid_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles ItemDataGrid.SelectionChanged
        Try
            ' 设置当前的索引号

            ' 确保操作记录时表中有记录
            If ItemDataGrid.Items.Count() = 0 Then
                TextBox_dq.Text = 0
                TextBlock_zong.Text = "0"
            Else

                If ItemDataGrid.SelectedIndex > -1 Then

                    ' 设置轮次ID
                    If ItemDataGrid.Items.Count = 0 Or TextBox_ItemID.Text = "" Then
                        ' The outer Else guarantees the grid has rows, so a fresh Guid is
                        ' generated here only when TextBox_ItemID is empty.
                        ItemID = Guid.NewGuid()
                    Else
                        ' Converts the ID text to a Guid using the TypeDescriptor converter for
                        ' ConvertGuid's type. Text that cannot be parsed throws, and the Catch
                        ' below shows the error.
                        ItemID = System.ComponentModel.TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(TextBox_ItemID.Text)
                    End If

                    ' The counter is one-based; for example, SelectedIndex 4 displays 5.
                    TextBox_dq.Text = ItemDataGrid.SelectedIndex + 1 ' 显示当前记录的编号
                    TextBlock_zong.Text = CType(ItemDataGrid.Items.Count, String) ' 显示总的记录个数
                    ' With the third of ten rows selected, the header reads 项目名称（3/10）.
                    ItemDataGrid.Columns(0).Header = "项目名称（" + (ItemDataGrid.SelectedIndex + 1).ToString() + "/" + ItemDataGrid.Items.Count.ToString() + "）"

                    If ItemDataGrid.SelectedValue IsNot Nothing Then
                        ItemDataGrid.ScrollIntoView(ItemDataGrid.SelectedValue) ' ItemDataGrid滚动条自动滚动
                    End If

                    TabItem_tblItem.Focus()
                End If

                ' This runs even when SelectedIndex is -1. In that case SelectedItem is Nothing,
                ' which clears the bindings in the detail panel.
                WrapPanel_tblItem.DataContext = ItemDataGrid.SelectedItem
            End If

            ' TextBox_dq.Text is compared with numbers under VB's loose conversion. At position 1
            ' of 5, First and Previous are disabled while Next and Last stay enabled.
            If TextBox_dq.Text = 1 Then
                Button_Last.IsEnabled = True ' 最后一页可用
                Button_First.IsEnabled = False ' 第一页不可用
                Button_Previous.IsEnabled = False ' 上一页不可用
                Button_Next.IsEnabled = True ' 下一页可用
            ElseIf TextBox_dq.Text = ItemDataGrid.Items.Count.ToString Then
                Button_Last.IsEnabled = False ' 最后一页不可用
                Button_First.IsEnabled = True ' 第一页可用
                Button_Previous.IsEnabled = True ' 上一页可用
                Button_Next.IsEnabled = False ' 下一页不可用
            Else
                Button_Last.IsEnabled = True ' 最后一页可用
                Button_First.IsEnabled = True ' 第一页可用
                Button_Previous.IsEnabled = True ' 上一页可用
                Button_Next.IsEnabled = True ' 下一页可用
            End If

            ' With exactly one row, the first branch above would have enabled Next and Last. This
            ' block runs last so that all four buttons end up disabled.
            If TextBox_dq.Text = 1 And ItemDataGrid.Items.Count = 1 Then
                Button_Last.IsEnabled = False ' 最后一页不可用
                Button_First.IsEnabled = False ' 第一页不可用
                Button_Previous.IsEnabled = False ' 上一页不可用
                Button_Next.IsEnabled = False ' 下一页不可用
            End If

        Catch ex As Exception
            ' 释放资源
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, Title:="提示")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a select on the given table and field, scoped to the detection unit and licence, and
    ''' returns txtAffectRows as it stands after the query call. That value starts at 0, and any
    ''' exception also yields 0. Because the return type is Int16, a count above 32767 fails to
    ''' convert, is caught, and returns 0.
    ''' </summary>
    Private Function IS_Exist(ByRef type As String, ByVal TableName As String, ByVal FildsName As String, ByVal QueryName As String) As Int16
        Try
            Dim objclass As New Class_DataOpt(ConntionString_SQL)
            Dim txtMsg As String = ""
            Dim txtAffectRows As Integer = 0
            Dim strSQL_Select As String = ""
            Dim dt As DataTable = Nothing

            Dim ids As New DataSet
            ' TableName and FildsName are concatenated as given, while quotes in QueryName are
            ' doubled. The statement is stored in the shared sql field, not in a local variable.
            sql = "select * from " & TableName & " where detectionunit_code='" & DetectionUnit_Code & "' and " & FildsName & "='" + Replace(QueryName, "'", "''") + "' and LicenseNumber='" & LicenseNumber & "'" + global_sql

            ids = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            dt = ids.Tables(0)
            Return txtAffectRows
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Copies the picked start date into its text box, reformatted as yyyy-MM-dd. If the picker
    ''' text is blank, for example when the calendar is closed without choosing a date, the text box
    ''' is left unchanged. CDate parses the picker text using the current culture.
    ''' </summary>
    Private Sub DatePicker_State_DateTime_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_State_DateTime.CalendarClosed
        Try
            '收件时限时间（起）的 calendar 关闭的动作
            If Len(Trim(DatePicker_State_DateTime.Text)) > 0 Then
                TextBox_State_DateTime.Text = Format(CDate(DatePicker_State_DateTime.Text), "yyyy-MM-dd")
                TextBox_State_DateTime.Focus()
            End If
        Catch ex As Exception
            ' 释放资源
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Does the same as the start-date handler, but for the end date of the range.
    ''' </summary>
    Private Sub DatePicker_End_DateTime_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_End_DateTime.CalendarClosed
        Try
            '收件时限时间（止）的 calendar 关闭的动作
            If Len(Trim(DatePicker_End_DateTime.Text)) > 0 Then
                TextBox_End_DateTime.Text = Format(CDate(DatePicker_End_DateTime.Text), "yyyy-MM-dd")

                TextBox_End_DateTime.Focus()
            End If
        Catch ex As Exception
            ' 释放资源
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)

        End Try
    End Sub

    ''' <summary>
    ''' The four radio branches run the same query: View_FLSJPJ_Item rows for the unit, report type
    ''' and licence, with FillInDate inclusive between the two date text boxes. They differ only in
    ''' which RDLC file they load afterwards. If none of the four is checked, c_ds7 keeps the result
    ''' of the previous search.
    ''' </summary>
    Private Sub Button_SJPJ_Find_Click(sender As Object, e As RoutedEventArgs) Handles Button_SJPJ_Find.Click
        Try
            If RadioButton_SJSH_BGTJ.IsChecked = True Then
                ' 个人进度  
                c_ds7 = the_svc.EXE_SQL_CAL("", "Select * From View_FLSJPJ_Item Where DetectionUnit_Code='" & DetectionUnit_Code & "' and ProjctNature='" & ReportTypeName & "' and (FillInDate >='" & Replace(TextBox_State_DateTime.Text.ToString(), "'", "''") & "' and FillInDate <= '" & Replace(TextBox_End_DateTime.Text.ToString(), "'", "''") & "') and LicenseNumber='" & LicenseNumber & "'" + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            End If

            If RadioButton_SJSH_QSFL.IsChecked = True Then
                '轮次分类
                c_ds7 = the_svc.EXE_SQL_CAL("", "Select * From View_FLSJPJ_Item Where DetectionUnit_Code='" & DetectionUnit_Code & "' and ProjctNature='" & ReportTypeName & "' and FillInDate >='" & Replace(TextBox_State_DateTime.Text.ToString(), "'", "''") & "' and FillInDate <= '" & Replace(TextBox_End_DateTime.Text.ToString(), "'", "''") & "' and LicenseNumber='" & LicenseNumber & "'" + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            End If

            If RadioButton_SJSH_XZ.IsChecked = True Then
                '项目性质
                c_ds7 = the_svc.EXE_SQL_CAL("", "Select * From View_FLSJPJ_Item Where DetectionUnit_Code='" & DetectionUnit_Code & "' and ProjctNature='" & ReportTypeName & "' and FillInDate >='" & Replace(TextBox_State_DateTime.Text.ToString(), "'", "''") & "' and FillInDate <='" & Replace(TextBox_End_DateTime.Text.ToString(), "'", "''") & "' and LicenseNumber='" & LicenseNumber & "'" + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            End If

            If RadioButton_SJSH_SHRY.IsChecked = True Then
                '审核人员
                c_ds7 = the_svc.EXE_SQL_CAL("", "Select * From View_FLSJPJ_Item Where DetectionUnit_Code='" & DetectionUnit_Code & "' and ProjctNature='" & ReportTypeName & "' and FillInDate >='" & Replace(TextBox_State_DateTime.Text.ToString(), "'", "''") & "' and FillInDate <='" & Replace(TextBox_End_DateTime.Text.ToString(), "'", "''") & "' and LicenseNumber='" & LicenseNumber & "'" + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            End If

            If RadioButton_SJSH_BGTJ.IsChecked = True Then
                ' The report file is resolved against the process's current directory, so the
                ' Report folder has to be present there.
                ReportViewer3.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory + "\Report\Report_FLSJPJ_BGTJ_TJT.rdlc" ''报告加载
            End If

            If RadioButton_SJSH_QSFL.IsChecked = True Then
                ReportViewer3.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory + "\Report\Report_FLSJPJ_QSFL_TJT.rdlc" ''报告加载
                TabItem1.Focus()
            End If

            If RadioButton_SJSH_XZ.IsChecked = True Then
                ReportViewer3.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory + "\Report\Report_FLSJPJ_XZ_TJT.rdlc" ''报告加载
                TabItem1.Focus()
            End If

            If RadioButton_SJSH_SHRY.IsChecked = True Then
                ReportViewer3.LocalReport.ReportPath = System.IO.Directory.GetCurrentDirectory + "\Report\Report_FLSJPJ_SHRY_TJT.rdlc" ''报告加载
                TabItem1.Focus()
            End If

            ' Print layout and page-width zoom are applied for every search. The page-width zoom
            ' is set again inside the histogram block.
            ReportViewer3.SetDisplayMode(DisplayMode.PrintLayout)
            ReportViewer3.ZoomMode = ZoomMode.PageWidth


            ''柱形图
            If RadioButton_SJSH_Histogram.IsChecked = True Then
                ' Data is attached and the report refreshed only when the histogram option is
                ' checked. Otherwise only the report path and the view settings change.
                ReportViewer3.ZoomMode = ZoomMode.PageWidth
                ' 清空数据源
                ReportViewer3.LocalReport.DataSources.Clear()
                ' The data sources are cleared first so repeated searches do not accumulate
                ' sources. The name DataSet1 has to match the dataset name defined in the loaded
                ' RDLC file.
                ReportViewer3.LocalReport.DataSources.Add(New ReportDataSource("DataSet1", c_ds7.Tables(0)))
                ReportViewer3.RefreshReport()
            End If

        Catch ex As Exception
            ' 释放资源
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)

        End Try
    End Sub

    ''' <summary>
    ''' Opens the application form document through the shell file association, relative to the
    ''' current directory. Unlike the other handlers, this one has no Try, so an exception from
    ''' Process.Start propagates out of the handler.
    ''' </summary>
    Private Sub Button_SQB_Click(sender As Object, e As RoutedEventArgs) Handles Button_SQB.Click
        Process.Start(System.IO.Directory.GetCurrentDirectory + "\Report_XCJL\最新防雷技术评价申请表.doc")
    End Sub

    ''' <summary>
    ''' Looks up the DD_FlowStatus row matching the business type, both subtypes, the status tag and
    ''' the licence, and copies that row's fields into the shared Flow_* variables. Only the first
    ''' row is used when several match. When no row matches, a message is shown and the Flow_*
    ''' values keep what they held before. A DBNull in any column makes CType throw, which is caught
    ''' below.
    ''' </summary>
    Private Sub ExtractFlowStatus(ByVal StrBusinessType As String, ByVal StrBusinessSubType As String, ByVal StrBusinessSubType1 As String, ByVal StrCurrentStatusTag As String)
        ' 在[DD_FlowStatus]检查是否存在[entergovernmentobjectid]和[currentstatustag]的记录
        Try
            strSQL_Select = "select * from DD_FlowStatus where businesstype='" & Replace(StrBusinessType, "'", "''") & "' and businesssubtype='" & Replace(StrBusinessSubType, "'", "''") & "' and businesssubtype1='" & Replace(StrBusinessSubType1, "'", "''") & "' and CurrentStatusTag='" & Replace(StrCurrentStatusTag, "'", "''") & "' and LicenseNumber='" & LicenseNumber & "'"
            DaSet = New DataSet
            DaSet = the_svc.EXE_SQL_CAL("", strSQL_Select, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            dt = DaSet.Tables(0)

            If dt.Rows.Count > 0 Then
                Flow_FlowId = CType(dt.Rows(0).Item("FlowId"), Guid)
                Flow_BusinessType = CType(dt.Rows(0).Item("BusinessType"), String)
                Flow_BusinessSubType = CType(dt.Rows(0).Item("BusinessSubType"), String)
                Flow_BusinessSubType1 = CType(dt.Rows(0).Item("BusinessSubType1"), String)
                Flow_FlowName = CType(dt.Rows(0).Item("FlowName"), String)
                Flow_CurrentStatus = CType(dt.Rows(0).Item("currentstatus"), String)
                Flow_NextStatus = CType(dt.Rows(0).Item("NextStatus"), String)
                Flow_FlowSource = CType(dt.Rows(0).Item("FlowSource"), String)
                Flow_TimeLimit = CType(dt.Rows(0).Item("TimeLimit"), String)
                Flow_DelayLimit = CType(dt.Rows(0).Item("DelayLimit"), String)
            Else
                MsgBox("业务流程时限配置表中的信息丢失！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
            End If
        Catch ex As Exception
            ' 释放资源
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the submit-time Flow_* variables from the detail text boxes and from the values
    ''' ExtractFlowStatus loaded, so it has to run after that lookup. The item ID serves as both the
    ''' item ID and the unit ID. Remaining time is TimeLimit times 24, so a limit of "3" gives "72".
    ''' There is no Try here, so a non-numeric TimeLimit throws to the caller.
    ''' </summary>
    Private Sub WriteFlowVariable()

        Flow_ItemID = TextBox_ItemID.Text  ' 所属项目ID
        Flow_UnitID = TextBox_ItemID.Text  ' 轮次ID(注：业务流程时，轮次信息取项目信息)
        Flow_ReportNumber = TextBox_ItemNO.Text ' 报告编号
        Flow_ItemStages = Flow_FlowName ' 项目阶段（注：业务流程时，项目收发编号充当项目阶段）

        '流程时限
        Flow_RemainingTime = CType(CType(Flow_TimeLimit, Double) * 24, String)
        ' 流程超时标识
        Flow_TimeOutTag = "0" ' 默认为0表示未超时
        Flow_FlowNameBlame = "未知"
        Flow_RemainingProgress = "1" ' 现在是提交操作，剩余进度是1%
        Flow_Notes = "无" ' 批注
        Flow_Manager = LoginName
        Flow_OperationContent = "提交流程"

    End Sub

    ''' <summary>
    ''' Copies the flow state into the flow-information text boxes. Flow_CurrentStatusTag,
    ''' Flow_Handler and Flow_EmergencyDegreeName must already hold values before this is called,
    ''' because none of this page's methods set them. The tag is compared as a number: "1" makes the
    ''' operator the logged-in user, any other number shows the handler, and non-numeric text throws
    ''' and is caught.
    ''' </summary>
    Private Sub UpdateBasicInfo_Flow()
        Try

            ' 基本信息->流程信息
            TextBox_SubmitTime.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")

            TextBox_CurrentStatusTag.Text = Flow_CurrentStatusTag
            TextBox_CurrentStatus.Text = Flow_CurrentStatus

            ' 创建者设置为登陆的操作员
            If CType(Flow_CurrentStatusTag, Double) = 1 Then
                TextBox_Operator.Text = LoginName
            Else
                TextBox_Operator.Text = Flow_Handler
            End If

            ' In VB, Nothing also equals "", so an unset emergency degree displays as 一般.
            If Flow_EmergencyDegreeName = "" Then
                TextBox_ApprovalStateName.Text = "一般"
            Else
                TextBox_ApprovalStateName.Text = Flow_EmergencyDegreeName
            End If

            TextBox_FlowName.Text = Flow_FlowName
            TextBox_TimeLimit.Text = Flow_TimeLimit
            ' After these assignments, ExplicitUpdate is applied to WrapPanel_FlowTime so the
            ' panel reflects the new text values.
            TextBox_RemainingProgress.Text = Flow_RemainingProgress

            '刷新   sds.TextBox_SubmitTime.Text  时出现刷新失败
            ExplicitUpdate(WrapPanel_FlowTime)

        Catch ex As Exception
            ' 释放资源
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub


End Class
