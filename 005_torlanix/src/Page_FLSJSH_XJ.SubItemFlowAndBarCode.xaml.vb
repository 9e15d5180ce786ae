Imports System.Data
Imports System.IO
Imports System.Data.OleDb
Imports System.Web
Imports System.Security.Cryptography
Imports System.Math
#If Not MXDRAW_VERSION = "4" Then
Imports MapInfo.Geometry
Imports MapInfo.Data
Imports MapInfo.Mapping
Imports MapInfo.Tools
Imports MapInfo.Styles
#End If
Imports System.Data.SqlClient
Imports C1.WPF
Imports System.Windows.Media.Animation
Imports System.Xml

Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page


#Region "审批"

#Region "进度"


    ''' <summary>
    ''' Copies the current item's identifiers and flow name into the shared Flow_ variables that
    ''' flow submission reads, so it must run while TextBox_ItemID, TextBox_SubItemID and
    ''' TextBox_ItemNO still show the chosen item.
    ''' </summary>
    Private Sub Sub_WriteFlowVariable()
        '将列表中流程相关信息赋值到全局变量中，便于提交流程使用
        Flow_ItemID = TextBox_ItemID.Text '项目标识
        Flow_UnitID = TextBox_SubItemID.Text '单项标识
        Flow_ReportNumber = TextBox_ItemNO.Text '项目编号
        Flow_ItemStages = Flow_FlowName '事项（流程）名称
        ' Flow_TimeLimit is scaled by 24, the same scale Sub_UpdateProessedFlow applies to
        ' TimeLimit, so a limit of 3 gives 72.
        Flow_RemainingTime = Flow_TimeLimit * 24 '剩余时间
        ' A fresh submission starts as not timed out, with progress "1" and placeholder blame and
        ' notes texts; Sub_UpdateProessedFlow later works out the time fields again from the
        ' stored record.
        Flow_TimeOutTag = "0"  '超时状态－默认为未超时
        Flow_FlowNameBlame = "未知" '该流程的责任人
        Flow_RemainingProgress = "1" '该流程进度情况
        Flow_Notes = "无" '该流程可能需要的备注
        Flow_Manager = LoginName '流程操作者
        Flow_OperationContent = "提交流程" '流程操作内容
    End Sub

    ''' <summary>
    ''' Writes the flow state held in the Flow_ variables into the sub-item's page fields first and
    ''' then into SJSH_tblSubItem, so those variables must be set before it is called.
    ''' </summary>
    Private Sub Sub_UpdateBasicInfo_Flow()
        '更新主、单向表中流程信息,本模块使用
        Try
            Dim WithTx As Boolean
            TextBox_Sub_SubmitTime.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")
            TextBox_Sub_CurrentStatusTag.Text = Flow_CurrentStatusTag
            TextBox_Sub_CurrentStatus.Text = Flow_CurrentStatus
            ' CDbl throws when Flow_CurrentStatusTag is empty or not numeric, and the Catch
            ' reports it before any database update. At status 1 the operator is the logged-in
            ' user; at any other status it is Flow_Handler.
            If CDbl(Flow_CurrentStatusTag) = 1 Then
                TextBox_SOperator1.Text = LoginName
            Else
                TextBox_SOperator1.Text = Flow_Handler
            End If
            ' An empty urgency name is shown as the default "一般" rather than left blank.
            If Flow_EmergencyDegreeName = "" Then '缓急程度重新赋值
                TextBox_Sub_ApprovalStateName.Text = "一般"
            Else
                TextBox_Sub_ApprovalStateName.Text = Flow_EmergencyDegreeName
            End If
            TextBox_SubFlowName.Text = Flow_FlowName '更新单项流程名称
            TextBox_SubTimeLimit.Text = Flow_TimeLimit '更新单项事件办结期限时间
            TextBox_SubRemainingProgress.Text = Flow_RemainingProgress '更新单项事件进行时间
            ExplicitUpdate(WrapPanel_SubFlowTime)
            '以上已更新页面进度内容，以下执行更新数据库流程信息
            '数字审批流程
            '----------------------------------------------------------------------------------单向表-------------------
            WithTx = True
            ' The update is limited to this sub-item and licence, with global_sql appended after
            ' those conditions, so global_sql has to be empty or a further condition. Now is read
            ' again here, so the stored time can differ by a second from the page field.
            the_svc.EXE_SQL_CAL("", "update SJSH_tblSubItem set SubmitTime='" + Format(Now, "yyyy-MM-dd HH:mm:ss") + "',CurrentStatusTag='" + TextBox_CurrentStatusTag.Text + "',CurrentStatus='" + TextBox_CurrentStatus.Text + "',Operator='" + TextBox_Operator.Text + "',ApprovalStateName='" + TextBox_ApprovalStateName.Text + "',FlowName='" + TextBox_FlowName.Text + "',TimeLimit='" + TextBox_TimeLimit.Text + "',RemainingProgress='" + TextBox_RemainingProgress.Text + "' where SubItemID='" + TextBox_SubItemID.Text + "' and LicenseNumber='" + LicenseNumber + "'" + global_sql, txtMsg, txtAffectRows, WithTx, False, WithTx, Nothing, province, DetectionUnit, LicenseNumber, sp1, True)
            '-----------------------------------------------------------------------------------------------------------------
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Closes a Public_FlowRecord step for StatusTag and StrReportNumber: it reads the record to
    ''' work out hours used, hours left, a timeout grade and progress, then marks the step processed
    ''' with those values.
    ''' </summary>
    Private Sub Sub_UpdateProessedFlow(ByVal StatusTag As Integer, ByVal StrReportNumber As String)
        '更新流程表中流程状态
        Try
            DaSet = New DataSet()
            '数字审批流程
            '-------------------------------------------------------------------------------------------------------
            If StatusTag >= 7 Then
                ' From status 7 upward a step already marked processed (isprocess 1) matches too,
                ' so it is found and rewritten even if it was closed before; below 7 only
                ' unprocessed steps match.
                sql = "select * from Public_FlowRecord where CurrentStatusTag='" + CStr(StatusTag) + "' and ReportNumber='" + StrReportNumber + "' and UnitID='" + Flow_UnitID + "' and (isprocess='0' or isprocess='1') and LicenseNumber='" + LicenseNumber + "'" + global_sql
                DaSet = The_Svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, province, DetectionUnit, LicenseNumber, sp1, True)
            Else
                sql = "select * from Public_FlowRecord where CurrentStatusTag='" + CStr(StatusTag) + "' and ReportNumber='" + StrReportNumber + "' and UnitID='" + Flow_UnitID + "' and isprocess='0' and LicenseNumber='" + LicenseNumber + "'" + global_sql
                DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, province, DetectionUnit, LicenseNumber, sp1, True)
            End If
            ' Only the first returned row is used, even if the filters match several.
            dt = DaSet.Tables(0)
            '-------------------------------------------------------------------------------------------------------
            If dt.Rows.Count <> 0 Then '若有返回，更新该流程信息：表，已完成
                If IsDBNull(dt.Rows(0)("StartTime")) = True Then
                    ' With no StartTime the whole limit counts as used: a TimeLimit of 3 gives 72
                    ' hours used, 0 remaining, timeout tag "0" and progress 0.
                    Flow_TimeConsumption = dt.Rows(0)("TimeLimit") * 24
                Else
                    ' Otherwise the hours used are the hours from StartTime to now as DateDiff
                    ' counts them.
                    Flow_TimeConsumption = DateDiff(DateInterval.Hour, CDate(dt.Rows(0)("StartTime")), Now)
                End If
                Flow_RemainingTime = dt.Rows(0)("TimeLimit") * 24 - Flow_TimeConsumption
                '判断超时状态
                If CDbl(Flow_RemainingTime) >= 0 Then '没超时
                    Flow_TimeOutTag = "0"
                Else '已超时
                    ' Overrun is graded against one full limit: with 48 hours allowed, 60 used
                    ' leaves -12, and 12 < 48 gives "1"; 100 used leaves -52, and 52 is not below
                    ' 48, so "2".
                    If Flow_RemainingTime * -1 < dt.Rows(0)("TimeLimit") * 24 Then
                        Flow_TimeOutTag = "1"
                    Else
                        Flow_TimeOutTag = "2"
                    End If
                End If
                ' Both parts are rounded to integers before dividing, and "/" yields a fraction:
                ' 12 hours left of 48 gives 0.25, while an overrun gives a negative value.
                Flow_RemainingProgress = CInt(Flow_RemainingTime) / CInt(dt.Rows(0)("TimeLimit") * 24)
            Else
                ' A missing record stops here with a message, before any update runs.
                MsgBox("流程状态信息丢失！", vbCritical, "提示")
                Return
            End If
            '数字审批流程
            '----------------------------------------------------------------------------------------------------
            If StatusTag >= 7 Then
                ' The update reuses the status, report number, isprocess and licence filters of
                ' the read above, and sets both the submit and stop time to now.
                strSQL_Update = "update Public_FlowRecord set isprocess=1,submittime='" + Format(Now, "yyyy-MM-dd HH:mm:ss") + "',stoptime='" + Format(Now, "yyyy-MM-dd HH:mm:ss") + "',submitter='" + LoginName + "',TimeOutTag='" + CStr(Flow_TimeOutTag) + "',TimeConsumption='" + CStr(Flow_TimeConsumption) + "',RemainingTime='" + CStr(Flow_RemainingTime) + "',RemainingProgress='" + CStr(Flow_RemainingProgress) + "' where CurrentStatusTag='" + CStr(StatusTag) + "' and ReportNumber='" + StrReportNumber + "' and (isprocess='0' or isprocess='1') and LicenseNumber='" + LicenseNumber + "'" + global_sql
            Else
                strSQL_Update = "update Public_FlowRecord set isprocess=1,submittime='" + Format(Now, "yyyy-MM-dd HH:mm:ss") + "',stoptime='" + Format(Now, "yyyy-MM-dd HH:mm:ss") + "',submitter='" + LoginName + "',TimeOutTag='" + CStr(Flow_TimeOutTag) + "',TimeConsumption='" + CStr(Flow_TimeConsumption) + "',RemainingTime='" + CStr(Flow_RemainingTime) + "',RemainingProgress='" + CStr(Flow_RemainingProgress) + "' where CurrentStatusTag='" + CStr(StatusTag) + "' and ReportNumber='" + StrReportNumber + "' and isprocess='0' and LicenseNumber='" + LicenseNumber + "'" + global_sql
            End If
            the_svc.EXE_SQL_CAL("", strSQL_Update, txtMsg, txtAffectRows, sp, False, True, Nothing, province, DetectionUnit, LicenseNumber, sp1, True)
            ' Success is recognised only by txtMsg reading exactly "执行成功！"; any other text is
            ' shown as the failure reason.
            If txtMsg <> "执行成功！" Then
                MsgBox("在提交业务流程过程中更新流程状态出现错误！" & vbCr & "错误原因：" + txtMsg)
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
#End Region

#Region "条形码"
    '修复不规范条码
    Private Sub Menu_BarCodeRepair_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Menu_BarCodeRepair.Click
        Try
            Dim StrOldBarCode As String
            Me.Cursor = System.Windows.Input.Cursors.Wait
            ' Only the two project types listed build a new code; any other ReportTypeName leaves
            ' StrBarCode and StrReporttype as they were. The code includes a letter, four
            ' characters of DetectionUnit_Code from index 2, the two-digit type and the last six
            ' characters of the item number, and Substring throws if either source is too short.
            Select Case ReportTypeName
                Case "新、改、扩建项目"
                    StrReporttype = "01"
                    StrBarCode = "X" + DetectionUnit_Code.Substring(2, 4) + StrReporttype + Year(Format(Now, "yyyy-MM-dd HH:mm:ss")).ToString.Substring(2, 0) + TextBox_ItemNO.Text.Substring(Len(TextBox_ItemNO.Text) - 6, 6)
                Case "专项防雷工程"
                    StrReporttype = "02"
                    StrBarCode = "Z" + DetectionUnit_Code.Substring(2, 4) + StrReporttype + Year(Format(Now, "yyyy-MM-dd HH:mm:ss")).ToString.Substring(2, 0) + TextBox_ItemNO.Text.Substring(Len(TextBox_ItemNO.Text) - 6, 6)
            End Select
            StrOldBarCode = SJSH_tblItemDataGrid.SelectedItem.Item("BarCode").ToString
            ' Repair is skipped only when the stored code is 13 characters long and equals the
            ' newly built one; any other stored value is overwritten.
            If Len(SJSH_tblItemDataGrid.SelectedItem.Item("BarCode").ToString) = 13 And SJSH_tblItemDataGrid.SelectedItem.Item("BarCode").ToString = StrBarCode Then  '两种条码相同，条码是13位长度

                MsgBox("条码正常，不需要修复！", vbInformation, "提示")
                Me.Cursor = System.Windows.Input.Cursors.Arrow
                Exit Sub
            Else
                ' The text code and the image are written by two separate updates, so a failure
                ' while building the image leaves the new text beside the old image.
                the_svc.EXE_SQL_CAL("", "update SJSH_tblItem set BarCode='" + StrBarCode + "' where ItemNo='" + Label_ItemNo.Content.ToString + "' and LicenseNumber='" + LicenseNumber + "'" + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, province, DetectionUnit, LicenseNumber, sp1, True)
                Dim ImgBack As System.Drawing.Bitmap
                ImgBack = code39.CreateBarCode(StrBarCode, StrBarCode, StrBarCode, 0, 0) '创建barcode
                Dim memstream As New System.IO.MemoryStream()
                ImgBack.Save(memstream, System.Drawing.Imaging.ImageFormat.Jpeg)
                ' Save leaves the stream position at its end, so Read would copy nothing from
                ' there without this reset.
                memstream.Position = 0    'Position属性不等于0时赋值不完整
                ' The upper bound Length - 1 gives an array of exactly Length bytes.
                Dim imgData(memstream.Length - 1) As Byte
                memstream.Read(imgData, 0, Convert.ToInt32(memstream.Length))
                memstream.Flush()
                memstream.Dispose()
                ImgBack.Dispose()
                ' The image bytes are passed as the imgData argument, alongside the @imgDataT
                ' placeholder in the statement.
                the_svc.EXE_SQL_CAL("", "update SJSH_tblItem set BarCodeImage=@imgDataT where ItemNo='" + Label_ItemNo.Content.ToString + "' and LicenseNumber='" + LicenseNumber + "'" + global_sql, txtMsg, txtAffectRows, sp, True, sp, imgData, province, DetectionUnit, LicenseNumber, sp, False)
            End If
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            ' The success message is suppressed whenever isaddoredit_1 holds any text.
            If Len(isaddoredit_1) = 0 Then MsgBox("条码修复成功！", vbInformation, "提示")
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误代码：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub


#End Region

#Region "刷新办结事项资料"
    ''' <summary>
    ''' Reloads the item list into sjsh_bsic for the current detection unit and project nature,
    ''' newest FillInDate first, then selects the item grid's first row or clears both grids when it
    ''' has none.
    ''' </summary>
    Private Sub refresh_todo()
        Try
            Dim StrQuery1, StrQuery2 As String
            ' Both platform branches send the same query text; together with the null test, the
            ' Operator conditions let rows through whatever Operator holds.
            If SYS_IsRegister.PlatformType = "A1" Then
                StrQuery1 = "SELECT  * FROM SJSH_tblItem  WHERE  (DetectionUnit_Code = '" + DetectionUnit_Code + "') AND (ProjctNature = '" + ReportTypeName + "') AND (Operator LIKE '%%' or Operator is null or len(Operator )<2)  AND  CurrentStatusTag < '13'  and  (itemno LIKE '%%') " + global_sql + " ORDER BY FillInDate desc"
                sjsh_bsic = The_Svc.EXE_SQL_CAL("", StrQuery1, txtMsg, txtAffectRows, sp, False, sp, Nothing, province, DetectionUnit, LicenseNumber, sp1, True)
            Else
                StrQuery2 = "SELECT  * FROM SJSH_tblItem  WHERE  (DetectionUnit_Code = '" + DetectionUnit_Code + "') AND (ProjctNature = '" + ReportTypeName + "') AND (Operator LIKE '%%' or Operator is null or len(Operator )<2)  AND  CurrentStatusTag < '13'  and  (itemno LIKE '%%') " + global_sql + " ORDER BY FillInDate desc"
                sjsh_bsic = The_Svc.EXE_SQL_CAL("", StrQuery2, txtMsg, txtAffectRows, sp, False, sp, Nothing, province, DetectionUnit, LicenseNumber, sp1, True)
            End If
            If SJSH_tblItemDataGrid.Items.Count <> 0 Then
                SJSH_tblItemDataGrid.SelectedIndex = 0
            Else
                SJSH_tblItemDataGrid.ItemsSource = Nothing
                SJSH_tblSubItemDataGrid.ItemsSource = Nothing
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Stores the chosen query type index as the text of each FLSJSH_Find child of MemoryRecord in
    ''' set.xml, a path resolved against the working directory. A missing file or MemoryRecord node
    ''' throws and is reported below.
    ''' </summary>
    Private Sub ComboBox_QueryType_DropDownClosed(sender As Object, e As System.EventArgs) Handles ComboBox_QueryType.DropDownClosed
        Try
            '将更改后的值保存到配置文件
            '==================================================================================
            Dim doc As XmlDocument = New XmlDocument()
            doc.Load("set.xml")
            Dim n_list As XmlNodeList = doc.SelectSingleNode("MemoryRecord").ChildNodes
            For Each n_node As XmlNode In n_list
                If n_node.Name = "FLSJSH_Find" Then
                    n_node.InnerText = ComboBox_QueryType.SelectedIndex.ToString
                    ' The file is saved once for each matching node.
                    doc.Save("set.xml")
                End If
            Next
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    Private Sub yow_GotFocus(sender As Object, e As System.Windows.RoutedEventArgs)

    End Sub

    Private Sub SJSH_tblContentDataGrid_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles SJSH_tblContentDataGrid.MouseDoubleClick


    End Sub

    ''' <summary>
    ''' Opens a pick window at the mouse position when a cell in display column 1 or 4 starts
    ''' editing, and writes the confirmed choice into the row's field.
    ''' </summary>
    Private Sub SJSH_tblContentDataGrid_BeginningEdit(sender As Object, e As System.Windows.Controls.DataGridBeginningEditEventArgs) Handles SJSH_tblContentDataGrid.BeginningEdit
        Try
            Dim SelectRowIndex As Integer = SJSH_tblContentDataGrid.SelectedIndex
            Dim ColumnNumber As Integer = 0
            Dim ColumnIndex As Integer = e.Column.DisplayIndex
            Dim RowNumber As Integer = (e.Row).GetIndex
            Dim ColumnName As String = ""
            '判断该单元格属于哪个上下文菜单列（即“类别”和“评价结果”）
            Select Case e.Column.Header
                Case "类别"
                    ColumnName = "ItemCategory2"
                Case "评价结果"
                    ColumnName = "Conclusion"
            End Select
            If ColumnIndex = 1 Then '类别

                Dim pt As New System.Drawing.Point
                GetCursorPos(pt)
                Dim my_fast As New Fast_window_SJSH(0)
                my_fast.Title = e.Column.Header
                my_fast.Left = pt.X
                my_fast.Top = pt.Y
                my_fast.ShowDialog()
                ' The window reports through shared members: confire 1 means a value was
                ' confirmed, and it is reset to 0 so a later cancelled pick does not reuse the
                ' value.
                If Fast_window_SJSH.confire = 1 Then
                    '依次定位单元格并赋值
                    e.Row.Item(ColumnName) = Fast_window_SJSH.the_value
                    Fast_window_SJSH.confire = 0
                End If
            End If
            If ColumnIndex = 4 Then '评价结果
                Dim pt As New System.Drawing.Point
                GetCursorPos(pt)
                Dim my_fast As New Fast_window_SJSH(1)
                my_fast.Title = e.Column.Header
                my_fast.Left = pt.X
                my_fast.Top = pt.Y
                my_fast.ShowDialog()
                If Fast_window_SJSH.confire = 1 Then
                    '依次定位单元格并赋值
                    e.Row.Item(ColumnName) = Fast_window_SJSH.the_value
                    Fast_window_SJSH.confire = 0
                End If
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    Private Sub SJSH_tblSubItemDataGrid_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles SJSH_tblSubItemDataGrid.SelectionChanged

    End Sub

#End Region

End Class
