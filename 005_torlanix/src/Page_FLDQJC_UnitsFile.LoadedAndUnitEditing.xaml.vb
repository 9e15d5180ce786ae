Imports System.Windows
Imports System.Windows.Controls
Imports System.Data

Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page

#Region "**********由其他页面传入的打开方式************"
    ''' <summary>
    ''' Set by the flow-monitoring and test-state pages before they open this page: Select_UnitFile
    ''' asks for the unit other_unitid to be selected when the page loads.
    ''' </summary>
    Public Shared Select_UnitFile As Boolean
    Public Shared other_unitid As String
    Public Shared other_branchid As String
    Public Shared other_siteid As String
    ''' <summary>
    ''' Read by the test-state page's own query; the_start_time and the_end_time bound the period.
    ''' </summary>
    Public Shared Test_UnitFile As Boolean
    Public Shared All_UnitFile As Boolean
    Public Shared the_start_time As String
    Public Shared the_end_time As String
#End Region

    ''' <summary>
    ''' Loads the unit table, selects the unit another page asked for, then reads the user's rights.
    ''' An exception at any step shows a message and skips the steps after it, so a failed load
    ''' leaves the rights unread.
    ''' </summary>
    Private Sub Page_FLDQJC_UnitsFile_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            DataInformation("FLDQJC_UnitsFile", "Select")
            ' The flag is cleared before the search, so a later Loaded event, such as returning to
            ' the page, keeps the user's own selection instead of jumping back to other_unitid.
            If Select_UnitFile = True Then
                Select_UnitFile = False
                ' Positions in the table's DefaultView are used as grid indexes, and these line up
                ' when the grid lists that view in order. The first match wins; no match leaves
                ' the selection as it was.
                For i As Integer = 0 To dada_Unit.Tables(0).DefaultView.Count - 1
                    If dada_Unit.Tables(0).DefaultView(i)("UnitID").ToString = other_unitid Then
                        FLJC_UnitsFileDataGrid.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
            Limits_Load()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the add, edit, delete, find and export rights that the unit, branch and site buttons
    ''' need (Button_IsEnable1 to 3) from View_Limits, under the actions the report manager reads.
    ''' </summary>
    Private Sub Limits_Load()
        Dim net_type As String = ""
        ' net_type starts empty and goes through CommunicationLine before it is passed to
        ' GetConnectionStrings.
        Window_FLDQJC_ReportManage.CommunicationLine(net_type)
        Using conn As New OleDb.OleDbConnection(the_svc.GetConnectionStrings(1, True, net_type, Province, DetectionUnit, LicenseNumber, sp1, True))
            conn.Open()
            ' Each right is one COUNT query on the open connection. OleDb binds ? placeholders by
            ' position, so the user id must be added before the action pattern. For 添加 the pattern
            ' is %定期检测\报告管理\添加%, and any matching row grants the right.
            Dim has_right = Function(action As String)
                                Dim cmd As New OleDb.OleDbCommand("SELECT COUNT(*) FROM View_Limits WHERE userID=? AND actionName LIKE ?" & global_sql, conn)
                                cmd.Parameters.AddWithValue("@UserID", UserID)
                                cmd.Parameters.AddWithValue("@Action", "%定期检测\报告管理\" & action & "%")
                                Return CInt(cmd.ExecuteScalar()) > 0
                            End Function
            ' The five queries run in turn on the one connection, which the Using block closes
            ' after the last. A failing query throws out of Limits_Load, leaves the later flags
            ' unchanged, and the Loaded handler's Catch shows the message.
            Limits_Addnew = has_right("添加")
            Limits_Edit = has_right("修改")
            Limits_Delete = has_right("删除")
            Limits_View = has_right("查询")
            Limits_Print = has_right("打印")
        End Using
    End Sub

#Region "**********单位部分按钮事件************"
    Private Sub button_first_Click(sender As Object, e As RoutedEventArgs) Handles button_first.Click
        FLJC_UnitsFileDataGrid.SelectedIndex = 0
    End Sub

    Private Sub Button_previous_Click(sender As Object, e As RoutedEventArgs) Handles Button_previous.Click
        FLJC_UnitsFileDataGrid.SelectedIndex = FLJC_UnitsFileDataGrid.SelectedIndex - 1
    End Sub

    Private Sub button_next_Click(sender As Object, e As RoutedEventArgs) Handles button_next.Click
        FLJC_UnitsFileDataGrid.SelectedIndex = FLJC_UnitsFileDataGrid.SelectedIndex + 1
    End Sub

    Private Sub button_last_Click(sender As Object, e As RoutedEventArgs) Handles button_last.Click
        ' On an empty grid Items.Count - 1 is -1, which leaves no row selected.
        FLJC_UnitsFileDataGrid.SelectedIndex = FLJC_UnitsFileDataGrid.Items.Count - 1
    End Sub

    ''' <summary>
    ''' Starts add mode: a new row with a fresh GUID UnitID is appended and selected, the edit panel
    ''' is bound to it, and default values are filled in. The row reaches the database only when
    ''' button_save_Click runs the Insert.
    ''' </summary>
    Private Sub button_AddNew_Click(sender As Object, e As RoutedEventArgs) Handles button_AddNew.Click
        Try
            Me.Cursor = System.Windows.Input.Cursors.Wait
            StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
            ' isaddoredit_1 = 1 marks add mode, which save and cancel test as "1".
            isaddoredit_1 = 1
            is_edit1(True)
            Button_IsEnable1(False)
            Dim row1 As DataRow = dada_Unit.Tables(0).NewRow
            row1("UnitID") = (Guid.NewGuid).ToString
            ' The row goes at the end of the table, which button_cancel_Click relies on when it
            ' deletes the last row to undo an add.
            dada_Unit.Tables(0).Rows.Add(row1)
            ' Selecting the last grid index picks the new row only while the grid shows rows in
            ' table order.
            FLJC_UnitsFileDataGrid.SelectedIndex = FLJC_UnitsFileDataGrid.Items.Count - 1
            WrapPanel_UnitsFile.DataContext = FLJC_UnitsFileDataGrid.SelectedItem
            TextBox_Unitsfile_stateTag.Text = "1"
            TextBox_Creattime.Text = Now
            ' A new record starts with upload tag 0; a later edit turns a tag of 1 into -1 when it
            ' is saved.
            TextBox_Unitsfile_Uploadtag.Text = 0
            TextBox_EntryPersonnel.Text = LoginName
            TextBox_UnitsfileDetection.Text = DetectionUnit
            TextBox_UnitsfileDetectionCode.Text = DetectionUnit_Code
            Me.Cursor = System.Windows.Input.Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub button_edit_Click(sender As Object, e As RoutedEventArgs) Handles button_edit.Click
        Try
            If FLJC_UnitsFileDataGrid.SelectedItems.Count = 0 Then
                MsgBox("没有选择独立法人单位！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            ' strExist keeps the name from before the edit, so the save-time duplicate check can
            ' tell a renamed unit from an unchanged one.
            isaddoredit_1 = 2
            strExist = TextBox_Unitname.Text
            StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
            is_edit1(True)
            Button_IsEnable1(False)
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the name and rejects duplicates, then writes the row through DataInformation in the
    ''' mode set by add or edit. It then logs the operation, leaves edit mode and clears the mode
    ''' state.
    ''' </summary>
    Private Sub button_save_Click(sender As Object, e As RoutedEventArgs) Handles button_save.Click
        Try
            If TextBox_Unitname.Text = "" Then
                MsgBox("单位名称不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_Unitname.Focus()
                Exit Sub
            End If
            ' IS_Exist counts active unit records with this name under the current detection unit.
            ' A failed lookup yields 0 and so does not block the save.
            IS_Exist_count = IS_Exist("单位", "fldqjc_unitsfile", "unitname", TextBox_Unitname.Text)
            ' Add blocks on any match. An edit that keeps the name blocks only above 1, because
            ' the record itself is one match: editing A with a count of 1 passes, while a count of
            ' 2 is refused. An edit with a new name blocks on any match: renaming to B when one B
            ' exists gives 1 and is refused.
            If (IS_Exist_count >= 1 And isaddoredit_1 = "1") Or (strExist = TextBox_Unitname.Text And IS_Exist_count > 1 And isaddoredit_1 = "2") Or _
                ((strExist <> TextBox_Unitname.Text) And IS_Exist_count >= 1 And isaddoredit_1 = "2") Then
                MsgBox("单位<" & TextBox_Unitname.Text & ">已经存在，数量为:" & IS_Exist_count.ToString & "个，不能重复添加！", MsgBoxStyle.Information, "提示")
                TextBox_Unitname.Focus()
                Exit Sub
            End If
            Me.Cursor = System.Windows.Input.Cursors.Wait
            If isaddoredit_1 = "1" Then
                DataInformation("FLDQJC_UnitsFile", "Insert")
                ' When DataInformation leaves Msg as "2", the save stops before logging and the
                ' page stays in add mode. Msg is reset so the next call starts clean.
                If Msg = "2" Then
                    Msg = ""
                    Me.Cursor = System.Windows.Input.Cursors.Arrow
                    Exit Sub
                End If
                OperationLog(TextBox_UnitID.Text.ToString, TextBox_Unitname.Text, TextBox_UnitID.Text.ToString, "FLDQJC_UnitsFile", "UnitFile_001", "定期检测", "单位建档", "独立法人单位", "添加", "添加", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
            End If
            If isaddoredit_1 = "2" Then
                ' An upload tag of 1 becomes -1 before the update; any other value is written as
                ' it is.
                If TextBox_Unitsfile_Uploadtag.Text = "1" Then
                    TextBox_Unitsfile_Uploadtag.Text = "-1"
                End If
                DataInformation("FLDQJC_UnitsFile", "Update")
                If Msg = "2" Then
                    Msg = ""
                    Me.Cursor = System.Windows.Input.Cursors.Arrow
                    Exit Sub
                End If
                OperationLog(TextBox_UnitID.Text.ToString, TextBox_Unitname.Text, TextBox_UnitID.Text.ToString, "FLDQJC_UnitsFile", "UnitFile_001", "定期检测", "单位建档", "独立法人单位", "修改", "修改", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
            End If
            ' The panel update and the return to browse mode run only after the write and its log,
            ' so a stopped save keeps the panel editable.
            Call ExplicitUpdate(WrapPanel_UnitsFile)
            is_edit1(False)
            Button_IsEnable1(True)
            MsgBox("保存成功！", MsgBoxStyle.Information, "提示")
            ' Clearing the mode, count and old name leaves no state behind for the next add or
            ' edit.
            isaddoredit_1 = ""
            IS_Exist_count = 0
            strExist = ""
            Me.Cursor = System.Windows.Input.Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Cancel undoes an add by deleting the last table row, the one button_AddNew_Click appended.
    ''' For an edit it rebinds the panel to the grid row.
    ''' </summary>
    Private Sub button_cancel_Click(sender As Object, e As RoutedEventArgs) Handles button_cancel.Click
        Try
            If isaddoredit_1 = "1" Then
                dada_Unit.Tables(0).Rows(dada_Unit.Tables(0).Rows.Count - 1).Delete()
            End If
            If isaddoredit_1 = "2" Then
                ' Setting DataContext to Nothing first forces WPF to rebind. Assigning the same
                ' item again would raise no change, so the controls would not be read again from
                ' the row.
                Me.WrapPanel_UnitsFile.DataContext = Nothing
                Me.WrapPanel_UnitsFile.DataContext = Me.FLJC_UnitsFileDataGrid.SelectedItem
            End If
            isaddoredit_1 = ""
            Button_IsEnable1(True)
            is_edit1(False)
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the unit bound to the panel after the user confirms a warning that its branches,
    ''' sites and reports go with it. The table is then reloaded with Select so the grid drops the
    ''' row.
    ''' </summary>
    Private Sub button_dele_Click(sender As Object, e As RoutedEventArgs) Handles button_dele.Click
        Try
            ' The record is identified by TextBox_UnitID; an empty grid or an empty id stops here.
            ' Or evaluates both tests.
            If Me.FLJC_UnitsFileDataGrid.Items.Count = 0 Or TextBox_UnitID.Text = "" Then
                MsgBox("没有要删除的记录！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            If MsgBox("删除这条记录将会导致这个单位下属的所有机构、场所和检测报告都被删除，删除后不可恢复，真的要删除这条记录吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                ' The log entry is written before the delete, so it exists even when
                ' DataInformation then leaves Msg as "2". StartTime is not refreshed here and
                ' holds the value from the last add or edit.
                OperationLog(TextBox_UnitID.Text.ToString, TextBox_Unitname.Text, TextBox_UnitID.Text.ToString, "FLDQJC_UnitsFile", "UnitFile_001", "定期检测", "单位建档", "独立法人单位", "删除", "删除", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                DataInformation("FLDQJC_UnitsFile", "Delete")
                If Msg = "2" Then
                    Msg = ""
                    Exit Sub
                End If
                DataInformation("FLDQJC_UnitsFile", "Select")
                MsgBox("删除成功！", MsgBoxStyle.Information, "提示")
            End If
            ' This also runs when the user answers No, so the panel leaves edit mode either way.
            is_edit1(False)
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("删除没有成功！错误原因：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
#End Region

End Class
