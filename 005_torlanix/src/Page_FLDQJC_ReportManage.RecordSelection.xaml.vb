' Drives record browsing on the report management page. When a row is picked in the basic
' information grid, the selection handler loads that record's test items and hidden-danger rows
' into their grids. It then binds a set of WrapPanels to the picked row, updates the position
' counter and the first, previous, next and last buttons, and lists the quality inspection
' handlers on a button. The other handlers copy a picked date or drop-down value into its paired
' text box, formatting dates as yyyy年MM月dd日 and deriving a validity date from the test date. Page
' fields such as dada_item, dada_t, adapter, builder and global_sql are shared state, and the
' selection handler reads and overwrites them on each selection change.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Data.OleDb

Partial Public Class Page_FLDQJC_ReportManage
    Inherits Page

    ''' <summary>
    ''' 基础信息列表项目选择变更
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FLJC_BasicInformationDataGrid_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles FLJC_BasicInformationDataGrid.SelectionChanged
        ' Every step sits inside one Try. A failure in any query, cast or binding therefore shows
        ' one error box and skips the remaining steps, including the button states and the quality
        ' inspection list.
        Try
            ' conn_dada is assigned only in the nested Try below, and that Try's Finally closes
            ' it.
            Dim conn_dada As OleDbConnection

            ' The whole load-and-bind block needs at least one row in the grid. With an empty
            ' grid, only the quality inspection block further down can run, and it also needs a
            ' selection.
            If FLJC_BasicInformationDataGrid.Items.Count > 0 Then

                Button_IsEnable1(True)

                If FLJC_BasicInformationDataGrid.Items.Count = 0 Then '当行数为0时，不加载具体项目信息
                    TextBox_dq.Text = 0
                    TextBlock_zong.Text = "/0"
                ElseIf FLJC_BasicInformationDataGrid.SelectedIndex >= 0 Then
                    ' Test items are filtered by the serial number shown in Label_Serialnumber.
                    ' Single quotes are doubled so the value stays inside the SQL literal; for
                    ' example, ab'c becomes ab''c. global_sql is appended as extra condition text
                    ' before the ORDER BY.
                    dada_item = the_svc.EXE_SQL_CAL("", "Select * FROM FLDQJC_TestItem Where Serialnumber='" & Replace(Label_Serialnumber.Content, "'", "''") & "' " & global_sql & " Order by SequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    Me.FLDQJC_TestItemDataGrid.ItemsSource = dada_item.Tables(0).DefaultView

                    '加载风险点信息
                    Dim ss2 As DataSet
                    ' Hidden-danger rows for the same serial number are ordered by
                    ' YHSequenceNumber. Unlike dada_item, this result is held only in the local
                    ' ss2.
                    ss2 = the_svc.EXE_SQL_CAL("", "Select * FROM FLDQJC_TestHiddenDanger Where Serialnumber='" & Replace(Me.Label_Serialnumber.Content, "'", "''") & "' " & global_sql & " Order by YHSequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    Me.FLDQJC_TestHiddenDangerDataGrid.ItemsSource = ss2.Tables(0).DefaultView

                    ' The counter is 1-based. A SelectedIndex of 4 shows 5, and the total row
                    ' count is shown beside it.
                    TextBox_dq.Text = FLJC_BasicInformationDataGrid.SelectedIndex + 1
                    TextBlock_zong.Text = FLJC_BasicInformationDataGrid.Items.Count.ToString
                    ' Scrolling happens only when there is a selected value, so the row just
                    ' loaded is brought into view.
                    If FLJC_BasicInformationDataGrid.SelectedValue IsNot Nothing Then
                        FLJC_BasicInformationDataGrid.ScrollIntoView(FLJC_BasicInformationDataGrid.SelectedValue)
                    End If
                End If

                If FLJC_BasicInformationDataGrid.Items.Count = 0 Then '当行数为0时，不加载具体项目信息
                    TextBox_dq.Text = 0
                    TextBlock_zong.Text = "/0"
                Else
                    ' SelectedIndex + 1 = 0 only when SelectedIndex is -1, meaning no row is
                    ' selected, so the reload below is skipped.
                    If FLJC_BasicInformationDataGrid.SelectedIndex + 1 = 0 Then
                    Else
                        Try
                            ' The tables are cleared first so that Fill builds Tables(0) from this
                            ' selection's rows alone. Otherwise it would add to the table left by
                            ' the query above.
                            dada_item.Tables.Clear()
                            ' This reloads the test items a second time through a direct OleDb
                            ' connection. The serial number now comes from the selected row's
                            ' SerialNumber column rather than the label.
                            conn_dada = New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
                            conn_dada.Open()
                            ' OleDb binds ? placeholders by position, so the name "@SerialNumber"
                            ' given on the next line plays no part in matching.
                            adapter.SelectCommand = New OleDbCommand("SELECT   *  FROM      FLDQJC_TestItem WHERE   SerialNumber= ? " & global_sql & " order by SequenceNumber", conn_dada)
                            adapter.SelectCommand.Parameters.AddWithValue("@SerialNumber", FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString)
                            ' The command builder lets the adapter generate insert, update and
                            ' delete commands from this single-table select. This allows
                            ' adapter.Update on dada_item to write grid edits back.
                            builder = New OleDbCommandBuilder(adapter)
                            adapter.Fill(dada_item)
                            FLDQJC_TestItemDataGrid.ItemsSource = dada_item.Tables(0).DefaultView
                        Catch ex As Exception
                            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
                        Finally
                            ' The connection is closed whether Fill succeeded or threw.
                            If conn_dada IsNot Nothing Then conn_dada.Close()
                        End Try
                        ' The counter and scroll position are refreshed again only when the reload
                        ' returned at least one test item.
                        If FLDQJC_TestItemDataGrid.Items.Count = 0 Then
                        Else
                            TextBox_dq.Text = FLJC_BasicInformationDataGrid.SelectedIndex + 1
                            TextBlock_zong.Text = FLJC_BasicInformationDataGrid.Items.Count.ToString
                            If FLJC_BasicInformationDataGrid.SelectedValue IsNot Nothing Then
                                FLJC_BasicInformationDataGrid.ScrollIntoView(FLJC_BasicInformationDataGrid.SelectedValue)
                            End If
                        End If
                    End If
                End If

                ' Setting SelectedIndex makes WPF raise SelectionChanged again, so the handler
                ' reruns for row 0. This call then carries on with row 0 as the SelectedItem.
                If FLJC_BasicInformationDataGrid.SelectedIndex = -1 Then
                    FLJC_BasicInformationDataGrid.SelectedIndex = 0
                End If

                Dim filter As String
                ' This builds a DataTable.Select expression that matches rows sharing the selected
                ' row's UnitID and TestDate. A unit A01 gives unitid='A01' and TestDate='…' with
                ' the row's TestDate text.
                filter = "unitid='" & Me.FLJC_BasicInformationDataGrid.SelectedItem("UnitID").ToString & "' and TestDate='" & Me.FLJC_BasicInformationDataGrid.SelectedItem("TestDate").ToString & "'" '按照单位和检测时间搜索是否再次检测

                ' The queries and panel bindings below run only when dada_t already holds rows. If
                ' it holds none, the panels keep whatever DataContext they had before.
                If dada_t.Tables(0).Rows.Count > 0 Then
                    Dim blnresult As Boolean = True
                    ' These three queries refill the page fields with the view row, test items and
                    ' hidden dangers for the selected serial number. After this, dada_item refers
                    ' to a new DataSet, separate from the one the test item grid was given above.
                    dada_t1 = the_svc.EXE_SQL_CAL("", "SELECT   * FROM     view_FLDQJC_BasicInformation  WHERE   SerialNumber= '" & Replace(Me.FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, blnresult, False, blnresult, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    dada_item = the_svc.EXE_SQL_CAL("", "SELECT   *  FROM      FLDQJC_TestItem WHERE   SerialNumber= '" & Replace(Me.FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") & "' " & global_sql & " order by SequenceNumber", txtMsg, txtAffectRows, blnresult, False, blnresult, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    dada_item_yh = the_svc.EXE_SQL_CAL("", "SELECT   *  FROM      FLDQJC_TestHiddenDanger WHERE   SerialNumber= '" & Replace(Me.FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") & "' " & global_sql & " order by YHSequenceNumber", txtMsg, txtAffectRows, blnresult, False, blnresult, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    Dim dt As New DataTable("t2")
                    ' Clone copies only the schema of dada_t's first table, so dt starts empty.
                    ' The loop below then imports the rows that match the filter.
                    dt = dada_t.Tables(0).Clone()
                    Dim sel_row() As DataRow
                    sel_row = dada_t.Tables(0).Select(filter)
                    ' GetUpperBound(0) is -1 when Select matched nothing, so the loop body does
                    ' not run.
                    For j = 0 To sel_row.GetUpperBound(0)
                        dt.ImportRow(sel_row(j))
                    Next

                    ' Every panel gets the same selected DataRowView, so their field bindings all
                    ' show the columns of the record now selected.
                    WrapPanel_State.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel_State1.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel_State2.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem

                    ''基本信息关联
                    WrapPanel_BasicInfo_1.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel02.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel01.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel03.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel04.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel05.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel06.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel07.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel08.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel09.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel_BasicInfo_2.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel11.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel9.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel15.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel14.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel16.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel17.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel18.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel19.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel20.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel21.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel_Flow.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel25.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel10.DataContext = Me.FLJC_BasicInformationDataGrid.SelectedItem
                End If

                ' VB converts the text to a number for this comparison. With 5 rows, position 1
                ' disables first and previous. Position 5 disables next and last. Positions 2 to 4
                ' enable all four buttons.
                If TextBox_dq.Text = 1 Then
                    button_last.IsEnabled = True
                    button_first.IsEnabled = False
                    Button_previous.IsEnabled = False
                    button_next.IsEnabled = True
                ElseIf TextBox_dq.Text = FLJC_BasicInformationDataGrid.Items.Count.ToString Then
                    button_last.IsEnabled = False
                    button_first.IsEnabled = True
                    Button_previous.IsEnabled = True
                    button_next.IsEnabled = False
                Else
                    button_last.IsEnabled = True
                    button_first.IsEnabled = True
                    Button_previous.IsEnabled = True
                    button_next.IsEnabled = True
                End If
                ' With a single row, position 1 matches the first branch above and would leave
                ' next and last enabled. This block therefore turns all four buttons off.
                If TextBox_dq.Text = 1 And FLJC_BasicInformationDataGrid.Items.Count = 1 Then
                    button_last.IsEnabled = False
                    button_first.IsEnabled = False
                    Button_previous.IsEnabled = False
                    button_next.IsEnabled = False
                End If

            End If

            ' This block is outside the row-count check and needs only a selected row.
            If FLJC_BasicInformationDataGrid.SelectedIndex >= 0 Then

                Dim dada_jz_temp As DataSet

                '加载质量抽查人员列表
                dada_jz_temp = the_svc.EXE_SQL_CAL("", "SELECT   *  FROM      Public_Quality_inspection WHERE   ReportNumber= '" & Replace(FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") & "' " & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' The success text and a positive affected-row count are both read back after the
                ' call. The loop then takes that many rows from Tables(0).
                If txtMsg = "执行成功！" And txtAffectRows > 0 Then
                    Button_Quality_inspection.Content = ""
                    ' Each handler name is followed by 、. For example, handlers A and B give A、B、.
                    For i = 0 To txtAffectRows - 1
                        Button_Quality_inspection.Content += dada_jz_temp.Tables(0).Rows(i)("Handler").ToString & "、"
                    Next
                    ' The Substring drops the trailing 、, so A、B、 becomes 质量抽查人员（A、B）. The count
                    ' check above keeps the string non-empty here.
                    Button_Quality_inspection.Content = "质量抽查人员（" & Button_Quality_inspection.Content.ToString.Substring(0, Button_Quality_inspection.Content.ToString.Length - 1) & "）"
                Else
                    Button_Quality_inspection.Content = "质量抽查人员（无）"
                End If

            End If

        Catch ex As Exception
            ' The cursor is reset to an arrow before the error box, in case an earlier step
            ' changed it.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try


    End Sub

    ''' <summary>
    ''' When the test date calendar closes, the picked date is copied into TextBox_TestDate in
    ''' yyyy年MM月dd日 form, unless the date is in the future.
    ''' </summary>
    Private Sub DatePicker_TestDate_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_TestDate.CalendarClosed
        Try
            If Len(Trim(Me.DatePicker_TestDate.Text)) > 0 Then
                ' CDate parses with the current culture, and text it cannot parse lands in the
                ' Catch, which asks for manual entry. Now includes the time of day, so a date
                ' picked as today, which is at midnight, is not rejected.
                If CDate(Me.DatePicker_TestDate.Text) > Now() Then
                    MsgBox("所选日期大于当前日期，日期选择错误！", MsgBoxStyle.Critical, "提示")
                    Exit Sub
                End If
                ' The format pads month and day to two digits and adds the 年, 月 and 日 characters.
                Me.TextBox_TestDate.Text = Format(CDate(Me.DatePicker_TestDate.Text), "yyyy年MM月dd日")
                Me.TextBox_TestDate.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            Me.TextBox_TestDate.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' This follows the same steps as the test date handler: the future-date check, then formatting
    ''' into TextBox_LastRecheckDate.
    ''' </summary>
    Private Sub DatePicker_LastRecheckDate_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_LastRecheckDate.CalendarClosed
        Try
            If Len(Trim(Me.DatePicker_LastRecheckDate.Text)) > 0 Then
                If CDate(Me.DatePicker_LastRecheckDate.Text) > Now() Then
                    MsgBox("所选日期大于当前日期，日期选择错误！", MsgBoxStyle.Critical, "提示")
                    Exit Sub
                End If
                Me.TextBox_LastRecheckDate.Text = Format(CDate(Me.DatePicker_LastRecheckDate.Text), "yyyy年MM月dd日")
                Me.TextBox_LastRecheckDate.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            Me.TextBox_LastRecheckDate.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' The registry date is copied and formatted without a future-date check, so any parseable date
    ''' is accepted.
    ''' </summary>
    Private Sub DatePicker_RegisterDate_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_RegisterDate.CalendarClosed
        Try
            If Len(Trim(Me.DatePicker_RegisterDate.Text)) > 0 Then
                Me.TextBox_RegistryDate.Text = Format(CDate(Me.DatePicker_RegisterDate.Text), "yyyy年MM月dd日")
                Me.TextBox_RegistryDate.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            Me.TextBox_RegistryDate.Focus()
        End Try
    End Sub


    ''' <summary>
    ''' Closing the validity drop-down computes TextBox_Validdate from TextBox_TestDate. The period
    ''' chosen must agree with TextBox_DetectionCycle.
    ''' </summary>
    Private Sub ComboBox_Validdate_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_Validdate.DropDownClosed
        Try
            Select Case Me.ComboBox_Validdate.Text
                Case Is = "一年"
                    ' A half-year detection cycle blocks the one-year choice with a message, and
                    ' the validity text box is left unchanged.
                    If Me.TextBox_DetectionCycle.Text = "半年" Then
                        MsgBox("该场所的基础档案信息检测周期是半年，不能选择一年！", MsgBoxStyle.Information, "提示")
                    Else
                        ' Test-date text that cannot be parsed makes CDate throw. That case
                        ' reaches the Catch message at the end of this handler.
                        If IsDate(CDate(Me.TextBox_TestDate.Text)) Then
                            ' DateAdd with months keeps the day number and clamps it to the end of
                            ' the target month. For example, the 31st plus 12 months lands on the
                            ' 31st of the same month, while the 31st plus 6 months lands on the
                            ' 30th when the target month is shorter. The outer 0-day DateAdd
                            ' leaves the value unchanged.
                            Me.TextBox_Validdate.Text = Format(DateAdd("d", 0, DateAdd("m", 12, CDate(Me.TextBox_TestDate.Text))), "yyyy年MM月dd日")
                        Else
                            MsgBox("检测日期不合法！", MsgBoxStyle.Information, "提示")
                        End If
                    End If
                Case Is = "半年"
                    ' A one-year detection cycle blocks the half-year choice in the same way.
                    If Me.TextBox_DetectionCycle.Text = "一年" Then
                        MsgBox("该场所的基础档案信息检测周期是一年，不能选择半年！", MsgBoxStyle.Information, "提示")
                    Else
                        If IsDate(CDate(Me.TextBox_TestDate.Text)) Then
                            ' Six months are added here, with the same end-of-month clamping as
                            ' the one-year case.
                            Me.TextBox_Validdate.Text = Format(DateAdd("d", 0, DateAdd("m", 6, CDate(Me.TextBox_TestDate.Text))), "yyyy年MM月dd日")
                        Else
                            MsgBox("检测日期不合法！", MsgBoxStyle.Information, "提示")
                        End If
                    End If
                ' An empty choice matches this case and leaves the validity date as it was.
                Case Is = ""


            End Select
        Catch ex As Exception
            MsgBox("检测日期格式不合法！", MsgBoxStyle.Information, "提示")
        End Try

    End Sub

#Region "检测环境、保护等级、危险和本质安全"
    ''' <summary>
    ''' Each handler in this region copies non-blank drop-down text into its paired text box and
    ''' moves focus there. Blank or whitespace-only text leaves the box untouched.
    ''' </summary>
    Private Sub ComboBox_Environment_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_Environment.DropDownClosed
        Try
            If Len(Trim(Me.ComboBox_Environment.Text)) > 0 Then
                Me.TextBox_Environment.Text = Me.ComboBox_Environment.Text
                Me.TextBox_Environment.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' The protection grade text is copied the same way, so typed edits in the text box remain
    ''' possible afterwards.
    ''' </summary>
    Private Sub ComboBox_ProtectionGrade_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_ProtectionGrade.DropDownClosed
        Try
            If Len(Trim(Me.ComboBox_ProtectionGrade.Text)) > 0 Then
                Me.TextBox_ProtectionGrade.Text = Me.ComboBox_ProtectionGrade.Text
                Me.TextBox_ProtectionGrade.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' The danger notice text is copied only when the trimmed drop-down text is not empty.
    ''' </summary>
    Private Sub ComboBox_DangerNotice_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_DangerNotice.DropDownClosed
        Try
            If Len(Trim(Me.ComboBox_DangerNotice.Text)) > 0 Then
                Me.TextBox_DangerNotice.Text = Me.ComboBox_DangerNotice.Text
                Me.TextBox_DangerNotice.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' The FJ_number drop-down fills TextBox_FJ_number under the same non-blank rule.
    ''' </summary>
    Private Sub ComboBox_FJ_number_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_FJ_number.DropDownClosed
        Try
            If Len(Trim(Me.ComboBox_FJ_number.Text)) > 0 Then
                Me.TextBox_FJ_number.Text = Me.ComboBox_FJ_number.Text
                Me.TextBox_FJ_number.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

#End Region

#Region "试验结果、试验性质"
    ''' <summary>
    ''' The test result text is copied into its text box when the drop-down closes with non-blank
    ''' text.
    ''' </summary>
    Private Sub ComboBox_TestResult_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_TestResult.DropDownClosed
        Try
            If Len(Trim(Me.ComboBox_TestResult.Text)) > 0 Then
                Me.TextBox_TestResult.Text = Me.ComboBox_TestResult.Text
                Me.TextBox_TestResult.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' The test nature text is copied into its text box under the same non-blank rule, and focus
    ''' moves there.
    ''' </summary>
    Private Sub ComboBox_TestNature_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_TestNature.DropDownClosed
        Try
            If Len(Trim(Me.ComboBox_TestNature.Text)) > 0 Then
                Me.TextBox_TestNature.Text = Me.ComboBox_TestNature.Text
                Me.TextBox_TestNature.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

#End Region


End Class
