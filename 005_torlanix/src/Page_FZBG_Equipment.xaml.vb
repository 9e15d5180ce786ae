Imports System.Data.OleDb
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows

Partial Public Class Page_FZBG_Equipment
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' When the calendar closes with a date, CDate parses the picker text and Format writes it into
    ''' the paired textbox as year, month and day with the unit characters. MM and dd pad to two
    ''' digits, so month 3, day 5 becomes "03月05日". The next three handlers follow the same pattern
    ''' for other picker and textbox pairs.
    ''' </summary>
    Private Sub DatePicker_user_date_CalendarClosed(sender As Object, e As System.Windows.RoutedEventArgs) Handles DatePicker_user_date.CalendarClosed
        Try
            ' In a single-line If, every colon-joined statement belongs to Then, so focus moves
            ' only when a date was chosen.
            If Len(Trim(DatePicker_user_date.Text)) > 0 Then TextBox_user_date.Text = Format(CDate(DatePicker_user_date.Text), "yyyy年MM月dd日") : TextBox_user_date.Focus()
        Catch ex As Exception
            ' CDate throws when the picker text cannot be parsed under the current culture. The
            ' user is then asked to type the date in the same pattern, and focus goes to the
            ' textbox so they can do so.
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy年MM月dd日", MsgBoxStyle.Critical, "错误")
            TextBox_user_date.Focus()
        End Try
    End Sub

    Private Sub DatePicker_dumping_date_CalendarClosed(sender As Object, e As System.Windows.RoutedEventArgs) Handles DatePicker_dumping_date.CalendarClosed
        Try
            If Len(Trim(DatePicker_dumping_date.Text)) > 0 Then TextBox_dumping_date.Text = Format(CDate(DatePicker_dumping_date.Text), "yyyy年MM月dd日") : TextBox_dumping_date.Focus()
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy年MM月dd日", MsgBoxStyle.Critical, "错误")
            TextBox_dumping_date.Focus()
        End Try
    End Sub

    Private Sub DatePicker1_CalendarClosed(sender As Object, e As System.Windows.RoutedEventArgs) Handles DatePicker1.CalendarClosed
        Try
            If Len(Trim(DatePicker1.Text)) > 0 Then TextBox3.Text = Format(CDate(DatePicker1.Text), "yyyy年MM月dd日") : TextBox3.Focus()
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy年MM月dd日", MsgBoxStyle.Critical, "错误")
            TextBox3.Focus()
        End Try
    End Sub

    Private Sub DatePicker2_CalendarClosed(sender As Object, e As System.Windows.RoutedEventArgs) Handles DatePicker2.CalendarClosed
        Try
            If Len(Trim(DatePicker2.Text)) > 0 Then TextBox19.Text = Format(CDate(DatePicker2.Text), "yyyy年MM月dd日") : TextBox19.Focus()
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy年MM月dd日", MsgBoxStyle.Critical, "错误")
            TextBox19.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Copies the chosen type text into TextBox_Type. Unlike most other dropdown handlers here, it
    ''' does this even when the text is empty.
    ''' </summary>
    Private Sub ComboBox2_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.DropDownClosed
        Try
            TextBox_Type.Text = ComboBox2.Text
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads EquipmentDataGrid from the Equipment table each time TextBox5 changes, including
    ''' when ComboBox1_DropDownClosed writes to it. The value "全部" loads every row whose name lacks
    ''' "报废". Any other text keeps rows whose Type contains that text. Both queries also require
    ''' unit to contain DetectionUnit. global_sql is spliced in just before ORDER BY, so it must be
    ''' empty or a clause that starts with a connector such as AND.
    ''' </summary>
    Private Sub TextBox5_TextChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox5.TextChanged
        Dim sql_all, sql_type As String
        Try
            If TextBox5.Text = "全部" Then
                ' LIKE '%%' matches any non-null Type, so rows whose Type is NULL are still left
                ' out.
                sql_all = "SELECT * FROM Equipment WHERE  (not (name like '%报废%')) and  (unit LIKE '%" & DetectionUnit & "%') AND (Type LIKE '%%') " & global_sql & " ORDER BY id, Type"
                basic = the_svc.EXE_SQL_CAL("", sql_all, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                EquipmentDataGrid.ItemsSource = basic.Tables(0).DefaultView
                If EquipmentDataGrid.Items.Count > 0 Then EquipmentDataGrid.SelectedIndex = 0 : Exit Sub
            Else
                ' Doubling single quotes keeps an apostrophe in the type text from ending the
                ' literal, so O'Neil is sent as O''Neil.
                sql_type = "SELECT * FROM Equipment WHERE (unit LIKE '%" & DetectionUnit & "%') AND (Type LIKE '%" & Replace(TextBox5.Text, "'", "''") & "%') " & global_sql & " ORDER BY id, Type"
                basic = the_svc.EXE_SQL_CAL("", sql_type, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                EquipmentDataGrid.ItemsSource = basic.Tables(0).DefaultView
                If EquipmentDataGrid.Items.Count > 0 Then EquipmentDataGrid.SelectedIndex = 0
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox1_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.DropDownClosed
        Try
            ' Writing here raises TextBox5_TextChanged, which performs the actual reload.
            TextBox5.Text = ComboBox1.Text
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_exit_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_exit.Click
        Try
            Page_FZBG_Main.Page_Close.Close()
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the claim list for one department into daset_sl through adapter_yq, and builder_yq
    ''' lets adapter_yq write later changes back. daset_sl is the state that the add, delete and
    ''' save handlers all work on, so this must run before them. daset_sl is replaced before the
    ''' empty-text check, so the old pending rows are dropped even when the handler exits early.
    ''' </summary>
    Private Sub ComboBox_DepartMent_DropDownClosed(sender As Object, e As System.EventArgs) Handles ComboBox_DepartMent.DropDownClosed
        Dim dept_sql As String
        Try
            daset_sl = New DataSet
            If ComboBox_DepartMent.Text = vbNullString Then Exit Sub
            ' Setting this raises TextBox_DepartMent_TextChanged, which fills the instrument list
            ' before the claim query below runs.
            TextBox_DepartMent.Text = ComboBox_DepartMent.Text

            dept_sql = "SELECT  * FROM      Equipment_Management where (DetectionUnit_Code = '" & DetectionUnit_Code & "') AND (State = '2') AND (Group_NO LIKE '%" & Replace(TextBox_DepartMent.Text, "'", "''") & "%') " & global_sql & " ORDER BY Group_NO, EquipmentName"
            ' The connection string comes from the_svc. The connection stays open only for the
            ' Fill, and Finally closes it even when Fill throws.
            Dim yq_Conn As New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
            yq_Conn.Open()
            Try
                adapter_yq.SelectCommand = New OleDbCommand(dept_sql, yq_Conn)
                ' OleDbCommandBuilder derives INSERT, UPDATE and DELETE commands from this
                ' single-table SELECT. It needs key columns in the result to build them.
                builder_yq = New OleDbCommandBuilder(adapter_yq)
                adapter_yq.Fill(daset_sl)
            Finally
                yq_Conn.Close()
            End Try
            Equipment_ManagementDataGrid.ItemsSource = Nothing
            Equipment_ManagementDataGrid.ItemsSource = daset_sl.Tables(0).DefaultView
            ' WrapPanel6 is rebound only when rows came back, so an empty department leaves it
            ' showing the previous view.
            If Equipment_ManagementDataGrid.Items.Count <> 0 Then Equipment_ManagementDataGrid.SelectedIndex = 0 : WrapPanel6.DataContext = daset_sl.Tables(0).DefaultView
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_OutPerson__DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_OutPerson_.DropDownClosed
        Try
            If ComboBox_OutPerson_.Text = "" Then Exit Sub
            TextBox_OutPerson_.Text = ComboBox_OutPerson_.Text
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Fills EquipmentDataGrid1 with the department's instruments, meaning rows whose Type contains
    ''' "检测仪器". Here DepartMent must match exactly, while the claim list uses a substring match. The
    ''' selected row in this grid is the source for Button_AddEquipMent_Click.
    ''' </summary>
    Private Sub TextBox_DepartMent_TextChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox_DepartMent.TextChanged
        Dim sp_set As DataSet
        Dim dept_sql As String
        Try
            If TextBox_DepartMent.Text = vbNullString Then Exit Sub
            dept_sql = "SELECT *  FROM Equipment WHERE (unit LIKE '%" & DetectionUnit & "%') AND (Type LIKE '%检测仪器%') and DepartMent = '" & Replace(TextBox_DepartMent.Text, "'", "''") & "' " & global_sql & " ORDER BY id, Type"
            sp_set = the_svc.EXE_SQL_CAL("", dept_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            EquipmentDataGrid1.ItemsSource = sp_set.Tables(0).DefaultView

        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a pending claim row to daset_sl only. Nothing reaches the database until
    ''' Button_GetSave_Click calls adapter_yq.Update. If no instrument is selected, SelectedItem is
    ''' Nothing and indexing it throws, which the Catch reports.
    ''' </summary>
    Private Sub Button_AddEquipMent_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_AddEquipMent.Click
        Try
            ' The cutoff is whatever claimDeadline holds when the button is pressed.
            If Now > claimDeadline Then MsgBox("申领时间为20点之前，已经超出申领时间，无法添加设备！", MsgBoxStyle.Information, SoftWare_Name) : Exit Sub
            If TextBox_OutPerson_.Text = "" Then MsgBox("请选择出库人！", MsgBoxStyle.Information, SoftWare_Name) : TextBox_OutPerson_.Focus() : Exit Sub

            TextBox_PanDuanID.Text = EquipmentDataGrid1.SelectedItem("EquipmentID").ToString
            Dim x As Integer = 0
            Dim CurrentRowDataView As DataRowView = Nothing

            ' The grid shows daset_sl's DefaultView, so rows added earlier in this session are
            ' checked too, while rows marked deleted are hidden and no longer block a re-add.
            For x = 0 To Equipment_ManagementDataGrid.Items.Count - 1
                CurrentRowDataView = Nothing
                CurrentRowDataView = CType(Equipment_ManagementDataGrid.Items(x), DataRowView)
                If CurrentRowDataView("Group_NO") <> TextBox_DepartMent.Text Then
                    MsgBox("不能选择不同部门的仪器设备，请核实！", MsgBoxStyle.Information, SoftWare_Name)
                    Exit Sub
                End If

                If TextBox_PanDuanID.Text = CurrentRowDataView("EquipMentID").ToString Then
                    MsgBox("当前设备已经添加，不能重复添加！", MsgBoxStyle.Information, SoftWare_Name)
                    Exit Sub
                End If
            Next

            Dim newRow As System.Data.DataRow
            newRow = daset_sl.Tables(0).NewRow()
            ' The key is generated on the client, so the insert can proceed without the database
            ' assigning an id.
            newRow("EM_ID") = System.Guid.NewGuid().ToString()
            newRow("EquipmentID") = EquipmentDataGrid1.SelectedItem("EquipmentID").ToString
            newRow("Group_NO") = EquipmentDataGrid1.SelectedItem("DepartMent").ToString
            newRow("BarCode") = EquipmentDataGrid1.SelectedItem("BarCode").ToString
            newRow("StateGetPerson") = LoginName
            newRow("StateGetTime") = Now
            newRow("EquipmentName") = EquipmentDataGrid1.SelectedItem("Name").ToString
            newRow("EquipmentNumber") = EquipmentDataGrid1.SelectedItem("Number").ToString
            newRow("DetectionUnit") = DetectionUnit
            newRow("DetectionUnit_Code") = DetectionUnit_Code
            ' State "2" is the value the claim query filters on, so saved rows reappear on reload
            ' and in the Out list of TextBox_OutIn_DepartMent_TextChanged.
            newRow("State") = "2"
            newRow("OutPerson") = TextBox_OutPerson_.Text
            newRow("LicenseNumber") = LicenseNumber
            daset_sl.Tables(0).Rows.Add(newRow)
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Removes a pending row from daset_sl. On a DataRowView, Delete drops a row added this session
    ''' entirely. A row loaded from the database is only marked, and the next adapter Update turns
    ''' it into a DELETE.
    ''' </summary>
    Private Sub Button_DeleEquipMent_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_DeleEquipMent.Click
        Try
            If Now > claimDeadline Then MsgBox("申领仪器已提交，无法进行删除！", MsgBoxStyle.Information, SoftWare_Name) : Exit Sub

            If Equipment_ManagementDataGrid.SelectedItems.Count = 0 Then
                MsgBox("没有要删除的记录！", MsgBoxStyle.Information, SoftWare_Name)
            ElseIf MsgBox("真的要删除这个设备吗?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                Dim sp As System.Data.DataRowView = Equipment_ManagementDataGrid.SelectedItem
                sp.Delete()
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the claim list, then writes all pending adds and deletes in one adapter_yq.Update.
    ''' Afterwards it shows a summary and passes that summary to Msg_Send.Msg_IntoDB.
    ''' </summary>
    Private Sub Button_GetSave_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_GetSave.Click
        Dim Finish_Perant_Record As String = vbNullString
        Dim Finish_Perant_Record_Out As String = vbNullString
        Dim EquipmentArr_Info As String = vbNullString
        Dim Equipment_ManagementArr_Str() As String
        Dim i As Integer
        Dim CurrentRowDataView As DataRowView = Nothing
        Dim MsgSend As Msg_Send

        Try
            If Now > claimDeadline Then MsgBox("已经超出申领时取，无法提交！", MsgBoxStyle.Information, SoftWare_Name) : Exit Sub
            ' Rows.Count still counts loaded rows marked deleted, so a session that only deleted
            ' rows passes this check and can be submitted.
            If Equipment_ManagementDataGrid.Items.Count = 0 And daset_sl.Tables(0).Rows.Count = 0 Then MsgBox("没有要提交的记录！", MsgBoxStyle.Information, SoftWare_Name) : Exit Sub
            If MsgBox("确定所选仪器设备准确无误吗?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, SoftWare_Name) = MsgBoxResult.Yes Then
                For i = 0 To Equipment_ManagementDataGrid.Items.Count - 1
                    CurrentRowDataView = Nothing
                    CurrentRowDataView = CType(Equipment_ManagementDataGrid.Items(i), DataRowView)
                    ' Builds the summary as name(number) joined by a full-width semicolon, for
                    ' example "A(1)；B(2)".
                    If Finish_Perant_Record = vbNullString Then Finish_Perant_Record = CurrentRowDataView("EquipmentName").ToString & "(" & CurrentRowDataView("EquipmentNumber").ToString & ")" Else Finish_Perant_Record = Finish_Perant_Record & "；" & CurrentRowDataView("EquipmentName").ToString & "(" & CurrentRowDataView("EquipmentNumber").ToString & ")"
                    ' The check exits on the first row with an empty site. Because this happens
                    ' before Update, nothing is written and the pending rows stay in daset_sl.
                    If CurrentRowDataView("UnitNameOrSiteName").ToString = "" Then MsgBox("受检单位及场所不能为空！", MsgBoxStyle.Information, SoftWare_Name) : TextBox_UnitNameOrSiteName.Focus() : Exit Sub
                Next
                builder_yq.GetUpdateCommand()
                ' Update sends each Added or Deleted row in daset_sl's table to the database,
                ' using the commands derived by builder_yq.
                adapter_yq.Update(daset_sl)
                ' dddd adds the weekday name in the current culture ahead of the time.
                Finish_Perant_Record = Format(Now, "yyyy年MM月dd日 dddd HH:mm:ss") & " 申领了仪器装备：" & Finish_Perant_Record
                MsgBox("仪器装备申领成功：" & vbCr & "您于" & Finish_Perant_Record & "！", MsgBoxStyle.Information, SoftWare_Name)
                MsgSend = New Msg_Send
                MsgSend.Msg_IntoDB(TextBox_DepartMent.Text, TextBox1.Text, Finish_Perant_Record, "仪器装备申领")
                Finish_Perant_Record = ""
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Writing the department raises TextBox_OutIn_DepartMent_TextChanged. Focus then moves to the
    ''' barcode box for the next scan.
    ''' </summary>
    Private Sub ComboBox_OutIn_DepartMent_DropDownClosed(sender As Object, e As System.EventArgs) Handles ComboBox_OutIn_DepartMent.DropDownClosed
        Try
            If ComboBox_OutIn_DepartMent.Text = "" Then Exit Sub
            TextBox_OutIn_DepartMent.Text = ComboBox_OutIn_DepartMent.Text
            TextBox_OutBarCode.Focus()
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Loads one department's Equipment_Management rows through the_svc into
    ''' Equipment_ManagementDataGrid1 and WrapPanel16. The Out radio selects State '2' rows, the
    ''' value written when a claim is added. The In radio selects State '1' rows. If neither radio
    ''' is checked, nothing is reloaded. CheckBox_All is cleared on every reload.
    ''' </summary>
    Private Sub TextBox_OutIn_DepartMent_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox_OutIn_DepartMent.TextChanged
        Dim sp_out As DataSet
        Dim sp2 As DataSet
        Dim sql_out, global_sql1 As String
        Dim i As Integer
        Dim CurrentRowDataView As DataRowView = Nothing
        Try
            If TextBox_OutIn_DepartMent.Text = "" Then Exit Sub
            CheckBox_All.IsChecked = False
            If RadioButton_Out.IsChecked = True Then
                sql_out = "SELECT * FROM Equipment_Management WHERE DetectionUnit_Code = '" & DetectionUnit_Code & "' AND State = '2' AND Group_NO LIKE '%" & Replace(TextBox_OutIn_DepartMent.Text, "'", "''") & "%' " & global_sql & " ORDER BY Group_NO, EquipmentName"
                sp_out = the_svc.EXE_SQL_CAL("", sql_out, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                Equipment_ManagementDataGrid1.ItemsSource = Nothing
                Equipment_ManagementDataGrid1.ItemsSource = sp_out.Tables(0).DefaultView
                WrapPanel16.DataContext = sp_out.Tables(0).DefaultView
                If Equipment_ManagementDataGrid1.Items.Count > 0 Then Equipment_ManagementDataGrid1.SelectedIndex = 0
            ElseIf RadioButton_In.IsChecked = True Then
                global_sql1 = "SELECT * FROM Equipment_Management WHERE DetectionUnit_Code = '" & DetectionUnit_Code & "' AND State = '1' AND Group_NO LIKE '%" & Replace(TextBox_OutIn_DepartMent.Text, "'", "''") & "%' " & global_sql & " ORDER BY Group_NO, EquipmentName"
                sp2 = the_svc.EXE_SQL_CAL("", global_sql1, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                Equipment_ManagementDataGrid1.ItemsSource = Nothing
                Equipment_ManagementDataGrid1.ItemsSource = sp2.Tables(0).DefaultView
                WrapPanel16.DataContext = sp2.Tables(0).DefaultView
                ' For the In list, each row's InPerson is prefilled from its OutPerson. The change
                ' is made only in the loaded DataSet, and this handler writes nothing back.
                For i = 0 To Equipment_ManagementDataGrid1.Items.Count - 1
                    CurrentRowDataView = Nothing
                    CurrentRowDataView = CType(Equipment_ManagementDataGrid1.Items(i), DataRowView)
                    CurrentRowDataView.Item("InPerson") = CurrentRowDataView.Item("OutPerson")
                Next
                If Equipment_ManagementDataGrid1.Items.Count > 0 Then Equipment_ManagementDataGrid1.SelectedIndex = 0
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

End Class
