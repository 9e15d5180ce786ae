' Handlers for a WPF page's sub-item tab, covering delete, edit, add, record navigation, exit, a
' live project search and the creation of review content rows from a template grid. Every database
' call goes through the_svc.EXE_SQL_CAL with SQL text, where user values have single quotes
' doubled and global_sql is appended before any ORDER BY. The sub-item grid is bound to the first
' table of the shared sjsh_subbsic DataSet, and WrapPanel_tblSubItemJB takes the selected row as
' its DataContext. isaddoredit_1 records the mode: 1 for add and 2 for edit. Each handler catches
' its own errors, resets the cursor and shows the message in a box.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page

    '定义查询语句
    ' 定义数据库适配器
    '命令生成器

    ''' <summary>
    ''' 删除设计评价子项目基本信息
    ''' </summary>
    Private Sub Button_SubDel_Click(sender As Object, e As RoutedEventArgs) Handles Button_SubDel.Click
        Try
            '如果没有记录的话则弹出提示“没有记录”
            If DataGrid_tblSubItem.Items.Count = 0 Or TextBox_SubItemID.Text = "" Then
                MsgBox("没有要删除的记录！", vbInformation + vbOKOnly, "提示")
                Exit Sub
            Else

                ' Nothing is logged or deleted unless the user answers Yes.
                Dim iret As MsgBoxResult = MsgBox("该记录被删除后也会保存为永久历史数据但是不参与统计查询，真的要删除这条记录吗？", vbQuestion + vbYesNo, "提示")
                If iret = MsgBoxResult.Yes Then
                    '记录操作历史
                    FUN_OperationLog.OperationLog(TextBox_SubItemID.Text.ToString, TextBox_ItemName.Text, TextBox_SubItemID.Text.ToString, "SJSH_tblSubItem", TextBox_ItemNO.Text, "设计评价", "子项目基础信息", ReportTypeName, "删除", "删除", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)

                    ' The row is deleted by SubItemID only. The log entry above is written first,
                    ' so it exists even if this delete fails.
                    the_svc.EXE_SQL_CAL("", "delete from   SJSH_tblSubItem where SubItemID='" + Replace(TextBox_SubItemID.Text.ToString, "'", "''") + "'" + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)



                    '数据源信息
                    sql = "SELECT  * FROM SJSH_tblSubItem  WHERE  " _
                       & "(DetectionUnit_Code = '" + Replace(DetectionUnit_Code, "'", "''") + "') AND (ProjctNature = '" & Replace(ReportTypeName, "'", "''") _
                       & "') AND (Operator LIKE '%%' or Operator is null or len(Operator )<2)  AND  CurrentStatusTag < '13'  and  (SubItemNO LIKE '%" + Replace(Label_ItemNo.Content, "'", "''") + "%') " + global_sql + " ORDER BY FillInDate desc"

                    ' The list is reloaded with the same filters the page uses, namely this
                    ' detection unit, the current report type, CurrentStatusTag below '13'
                    ' compared as text, and a SubItemNO that contains the item number in
                    ' Label_ItemNo.
                    sjsh_subbsic = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    ' ItemsSource is cleared before it is set again so the grid rebinds to the new
                    ' DataView and does not keep the old one.
                    DataGrid_tblSubItem.ItemsSource = Nothing
                    DataGrid_tblSubItem.ItemsSource = sjsh_subbsic.Tables(0).DefaultView

                    ' Selecting the first row and passing it to the detail panel keeps the text
                    ' boxes in step with the list after the delete.
                    DataGrid_tblSubItem.SelectedIndex = 0
                    WrapPanel_tblSubItemJB.DataContext = DataGrid_tblSubItem.SelectedItem
                End If

            End If
        Catch ex As System.Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' 修改设计评价子项目基本信息
    ''' </summary>
    Private Sub Button_SubEdit_Click(sender As Object, e As RoutedEventArgs) Handles Button_SubEdit.Click
        Try
            ' A value of 2 marks edit mode, which tells it apart from add mode (1) set by the add
            ' handler. The buttons are then turned off until the edit is saved or cancelled.
            isaddoredit_1 = 2
            is_edit2(True)
            Label_tblSubItem.Content = "正在修改子项目基本信息..."
            Label_tblSubItem.Visibility = Windows.Visibility.Visible
            Button_IsEnable2(False)
        Catch ex As System.Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' 设计评价子项目基本信息第一条
    ''' </summary>
    Private Sub button_SubFirst_Click(sender As Object, e As RoutedEventArgs) Handles Button_SubFirst.Click
        Try
            ' The empty grid is checked so that no selection is forced on a list with no rows.
            If DataGrid_tblSubItem.Items.Count > 0 Then
                DataGrid_tblSubItem.SelectedIndex = 0
            End If
        Catch ex As System.Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' 设计评价子项目基本信息最后一条
    ''' </summary>
    Private Sub Button_SubLast_Click(sender As Object, e As RoutedEventArgs) Handles Button_SubLast.Click
        Try
            If DataGrid_tblSubItem.Items.Count > 0 Then
                ' The last index is Count - 1, so five rows select index 4.
                DataGrid_tblSubItem.SelectedIndex = DataGrid_tblSubItem.Items.Count - 1
            End If
        Catch ex As System.Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' 设计评价子项目基本信息下一条
    ''' </summary>
    Private Sub Button_SubNext_Click(sender As Object, e As RoutedEventArgs) Handles Button_SubNext.Click
        Try
            ' Next moves only while the selection is before the last row. With five rows and index
            ' 4 it stays put, and with nothing selected (-1) it moves to index 0.
            If DataGrid_tblSubItem.Items.Count > 0 And DataGrid_tblSubItem.SelectedIndex < DataGrid_tblSubItem.Items.Count - 1 Then
                DataGrid_tblSubItem.SelectedIndex = DataGrid_tblSubItem.SelectedIndex + 1
            End If
        Catch ex As System.Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' 设计评价子项目基本信息上一条
    ''' </summary>
    Private Sub Button_SubPrevious_Click(sender As Object, e As RoutedEventArgs) Handles Button_SubPrevious.Click
        Try
            ' Previous needs an index above 0, so it does nothing on the first row or when nothing
            ' is selected.
            If DataGrid_tblSubItem.Items.Count > 0 And DataGrid_tblSubItem.SelectedIndex > 0 Then
                DataGrid_tblSubItem.SelectedIndex = DataGrid_tblSubItem.SelectedIndex - 1
            End If
        Catch ex As System.Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' 设计评价子项目基本信息退出
    ''' </summary>
    Private Sub Button_SubExit_Click(sender As Object, e As RoutedEventArgs) Handles Button_SubExit.Click
        Try
            ' The page closes through whichever host set the flag. Clearing is_me afterwards means
            ' the next exit closes the Main_sub host unless the statistics page sets the flag
            ' again.
            If Page_FLSJSH_ReportStatistics.is_me = True Then
                Page_FLSJSH_ReportStatistics.Page_Close.Close()
                Page_FLSJSH_ReportStatistics.is_me = False
            Else
                Page_FLSJSH_Main_sub.Page_Close.Close()
            End If
        Catch ex As System.Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub

    Private Sub Menu_SJSH_tblSubItem_Add(sender As Object, e As RoutedEventArgs)
        ' The handler stops with a message when Label_tblSubItem holds no text.
        If Label_tblSubItem.Content = "" Or (Label_tblSubItem.Content = Nothing) Or Len(Label_tblSubItem.Content) < 1 Then
            MsgBox("请选择要添加的子项目的名称！", vbInformation + vbOKOnly, SoftWare_Name)
            Exit Sub
        End If
        Try
            ' A value of 1 marks add mode, and SJSH_AddNewData is set to "1" alongside it.
            isaddoredit_1 = 1
            SJSH_AddNewData = "1"
            is_edit2(True)
            '接着再追加添加子项目的基本信息
            Dim dr As DataRow = sjsh_subbsic.Tables(0).NewRow
            sjsh_subbsic.Tables(0).Rows.Add(dr)
            ' The new last row is selected so the bound detail fields edit it.
            If DataGrid_tblSubItem.Items.Count >= 1 Then
                DataGrid_tblSubItem.SelectedIndex = DataGrid_tblSubItem.Items.Count - 1
            Else
                DataGrid_tblSubItem.SelectedIndex = 0
            End If
            ' The new sub-item takes its parent item's ID, number, name, address and project
            ' nature from the item tab fields.
            TextBox_SubItem_ItemID.Text = TextBox_ItemID.Text
            ' Each new sub-item gets a fresh GUID, which is also kept in strSubGid.
            TextBox_SubItemID.Text = Guid.NewGuid.ToString
            strSubGid = TextBox_SubItemID.Text
            TextBox_SubItemNO.Text = TextBox_ItemNO.Text
            TextBox_SubItemName.Text = TextBox_ItemName.Text
            TextBox_SubItemAddress.Text = TextBox_ItemAddress.Text
            TextBox_SubProjctNature.Text = TextBox_ProjctNature.Text
            ' Both timestamps use the "yyyy-MM-dd HH:mm:ss" text format, the same one used for the
            ' delete log.
            TextBox_SubDataAddnew_StartTime.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")
            TextBox_SubDataAddnew_Operator.Text = LoginName
            TextBox_SubDataAddnew_Computer.Text = System.Environment.MachineName
            TextBox_SubOperator.Text = LoginName
            TextBox_SubApprovalstatus.Text = Approvalstatus

            TextBox_SubDetectionUnit.Text = DetectionUnit
            TextBox_SubDetectionUnit_Code.Text = DetectionUnit_Code
            TextBox_Sub_CreatTime.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")
            TextBox_Sub_Department.Text = Department
            ' The item tab and the other buttons are turned off so the user stays on the sub-item
            ' tab until the add is finished.
            Button_SH_Edit.IsEnabled = False
            Button_IsEnable2(False)
            TabItem_tblItem.IsEnabled = False
            TabItem_tblSubItem.IsEnabled = True
            ' Focus is what brings this tab forward, since only one tab is visible at a time.
            TabItem_tblSubItem.Focus() '这个控件具有选择性，也就是只看到一个选项卡，如果不用focus命令激活，看不到所控制的内容
            Label_tblSubItem.Content = "正在添加子项目基本信息..."
            Label_tblSubItem.Visibility = Windows.Visibility.Visible
            Me.Cursor = Cursors.Arrow
        Catch ex As System.Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' 输入条件后开始检索
    ''' </summary>
    Private Sub TextBox_tblItem_TextChanged(sender As Object, e As TextChangedEventArgs) Handles TextBox_tblItem.TextChanged
        Try
            Dim Strtmp As String
            ' The text in ComboBox_QueryType picks the column that is searched.
            Strtmp = ComboBox_QueryType.Text '获取检索条件
            ' Each keystroke runs a new query. Only the four listed labels match a case, so any
            ' other combo text leaves the grid as it is.
            Select Case Strtmp
                Case "项目名称"
                    ' Project name searches ItemName. Typing abc gives ItemName LIKE '%abc%', and
                    ' a quote such as O'Neil is sent as O''Neil.
                    sjsh_bsic = the_svc.EXE_SQL_CAL("", "SELECT  * FROM SJSH_tblItem Where DetectionUnit_Code = '" + Replace(DetectionUnit_Code, "'", "''") + "' and ProjctNature = '" & Replace(ReportTypeName, "'", "''") & "' and ItemName LIKE '%" & Replace(TextBox_tblItem.Text, "'", "''") & "%' " + global_sql + " ORDER BY FillInDate DESC ", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    SJSH_tblItemDataGrid.ItemsSource = sjsh_bsic.Tables(0).DefaultView
                Case "建设单位"
                    ' Construction unit searches UnitConstruction.
                    sjsh_bsic = the_svc.EXE_SQL_CAL("", "SELECT  * FROM SJSH_tblItem Where DetectionUnit_Code = '" + Replace(DetectionUnit_Code, "'", "''") + "' and ProjctNature = '" & Replace(ReportTypeName, "'", "''") & "' and UnitConstruction like '%" & Replace(TextBox_tblItem.Text, "'", "''") & "%' " + global_sql + " ORDER BY FillInDate DESC ", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    SJSH_tblItemDataGrid.ItemsSource = sjsh_bsic.Tables(0).DefaultView
                Case "设计单位"
                    ' Design unit searches UnitDesign.
                    sjsh_bsic = the_svc.EXE_SQL_CAL("", "SELECT  * FROM SJSH_tblItem Where DetectionUnit_Code = '" + Replace(DetectionUnit_Code, "'", "''") + "' and ProjctNature = '" & Replace(ReportTypeName, "'", "''") & "' and UnitDesign  LIKE '%" & Replace(TextBox_tblItem.Text, "'", "''") & "%' " + global_sql + " ORDER BY FillInDate DESC ", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    SJSH_tblItemDataGrid.ItemsSource = sjsh_bsic.Tables(0).DefaultView
                Case "报审单位"
                    ' Application unit searches UnitApplication.
                    sjsh_bsic = the_svc.EXE_SQL_CAL("", "SELECT  * FROM SJSH_tblItem Where DetectionUnit_Code = '" + Replace(DetectionUnit_Code, "'", "''") + "' and ProjctNature = '" & Replace(ReportTypeName, "'", "''") & "' and UnitApplication LIKE '%" & Replace(TextBox_tblItem.Text, "'", "''") & "%' " + global_sql + " ORDER BY FillInDate DESC ", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    SJSH_tblItemDataGrid.ItemsSource = sjsh_bsic.Tables(0).DefaultView
            End Select
        Catch ex As System.Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' 续接上传批注
    ''' </summary>
    Private Sub Button_TQAddNew_Click(sender As Object, e As RoutedEventArgs) Handles Button_TQAddNew.Click
        Try
            ' The button hides and disables itself, so content rows for this sub-item are
            ' generated once per click.
            Button_TQAddNew.Visibility = Windows.Visibility.Hidden
            SJSH_tblContentDataGrid.Height = 400
            ' The sub-item ID text is converted with the TypeConverter for ConvertGuid's type, and
            ' the result is used later in the reload query.
            SJSH_SubItemID = System.ComponentModel.TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(TextBox_SubItemID.Text)
            Dim myCommand As System.Data.SqlClient.SqlDataReader = Nothing
            Dim rowv As DataRowView
            Button_TQAddNew.IsEnabled = False
            ' Buttons for adding, saving, cancelling, inspecting, deleting and viewing comments
            ' are turned on, while the review edit button stays off.
            Button_SH_AddNew.IsEnabled = True
            Button_SH_Edit.IsEnabled = False
            Button_SHSave.IsEnabled = True
            Button_SH_Cancel.IsEnabled = True
            Button_Inspection.IsEnabled = True
            Button_SHDelete.IsEnabled = True
            Button_ViewComments.IsEnabled = True

            Try
                '新加一条记录
                Dim sqlInsert As String = ""
                Dim x As Integer = 0
                ' The upper bound is Count - 1, so an empty template grid runs the loop zero times
                ' and inserts nothing.
                Dim i As Integer = TempLate_SJPJ_XJDataGrid.Items.Count() - 1
                For x = 0 To i
                    rowv = TempLate_SJPJ_XJDataGrid.Items.GetItemAt(x)

                    ' Each template row gets a new ContentID, which passes through
                    ' TextBox_ContentID on its way into the INSERT.
                    TextBox_ContentID.Text = Guid.NewGuid.ToString
                    ' Template columns are written under different names: AuditProject goes to
                    ' ApprovalItem, SequenceNumber to TempLateID, SpecificationRequirements to
                    ' Specifications and DesignRequirements to DesignS. The item and sub-item IDs
                    ' come from the form.
                    sqlInsert = "insert into SJSH_tblContent (ContentID,ItemID,SubItemID,SubItemNO,ItemCategory1,ItemCategory2,ApprovalItem,TempLateID,TempLateTag,Specifications,DesignS,Conclusion,DetectionUnit_Code,DetectionUnit,GreatTime,LicenseNumber)" _
                                 & "  VALUES ('" + TextBox_ContentID.Text.ToString + "','" + Replace(TextBox_ItemID.Text.ToString, "'", "''") + "','" + Replace(TextBox_SubItemID.Text.ToString, "'", "''") + "','" + Replace(TextBox_ItemNO.Text, "'", "''") + "','" + Replace(rowv("ItemCategory1").ToString(), "'", "''") + "','" + Replace(rowv("ItemCategory2").ToString(), "'", "''") + "','" + Replace(rowv("AuditProject").ToString(), "'", "''") + "','" + Replace(rowv("SequenceNumber").ToString(), "'", "''") + "','" + Replace(rowv("TempLateTag").ToString(), "'", "''") + "','" + Replace(rowv("SpecificationRequirements").ToString(), "'", "''") + "','" + Replace(rowv("DesignRequirements").ToString(), "'", "''") + "','" + Replace(rowv("Conclusion").ToString(), "'", "''") + "','" + Replace(DetectionUnit_Code, "'", "''") + "','" + Replace(DetectionUnit, "'", "''") + "','" + Format(Now, "yyyy-MM-dd HH:mm:ss") + "','" + Replace(LicenseNumber, "'", "''") + "')"
                    the_svc.EXE_SQL_CAL("", sqlInsert, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                Next
                ' The reload uses the converted SJSH_SubItemID and orders by TempLateID, so the
                ' rows come back in template sequence.
                sql = " SELECT * FROM SJSH_tblContent WHERE (SubItemID = '" & SJSH_SubItemID.ToString & "') " & global_sql & " order by TempLateID"
                ' 创建数据库读写连接
                Dim sqlConn As New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
                Try
                ' The connection is opened only around the Fill, and the Finally block closes it
                ' whether the fill succeeds or fails.
                sqlConn.Open()
                ' The command builder is created from this select command so that later updates
                ' through the shared adapter can have their INSERT, UPDATE and DELETE commands
                ' generated.
                adapter.SelectCommand = New OleDbCommand(sql, sqlConn)
                '生成命令生成器
                builder = New OleDbCommandBuilder(adapter)
                ' 把数据添加到数据表
                adapter.Fill(test_item)
                Finally
                    sqlConn.Close()
                End Try
                ' 将数据绑定到DataGrid
                SJSH_tblContentDataGrid.ItemsSource = test_item.Tables(0).DefaultView
            Catch ex As OleDbException
                ' OleDb errors are caught here and not passed outward, so the add button and edit
                ' panel below are still set up after such an error.
                MsgBox(String.Format("Commit Exception Type: {0}", ex.GetType()))
                MsgBox(String.Format("  Message: {0}", ex.Message))
                Try
                Catch ex2 As OleDbException
                    'You could potentially get an exception here if the database
                    'connection has been lost.
                    MsgBox(String.Format("Commit Exception Type: {0}", ex2.GetType()))
                    MsgBox(String.Format("  Message: {0}", ex2.Message))
                End Try
            End Try
            ' Any other exception goes to the outer handler and skips these two steps.
            Button_SH_AddNew.Visibility = Windows.Visibility.Visible
            Is_Edit(WrapPanel_SH, True)
        Catch ex As System.Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
End Class
