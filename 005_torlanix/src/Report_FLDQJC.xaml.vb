' Event handlers for the report management window, mostly for a record grid and the form fields
' bound to it. When a row is selected, its test-item and hidden-danger rows are loaded through
' the_svc.EXE_SQL_CAL and an OleDb adapter, every detail panel is bound to that row, and the
' "current / total" counter and navigation buttons are updated. The date pickers and combo boxes
' copy their chosen values into paired text boxes, and the validity combo derives an expiry date
' from the test date. Three buttons set a mode in Equipment(2), open Window_Equipment modally, and
' read the picked values back from other slots of Equipment.
Imports System
Imports Microsoft.Windows.Controls
Imports Microsoft.Windows.Controls.Primitives
Imports C1.WPF
Imports C1.WPF.C1Input
Imports System.Data.OleDb
Imports System.Data
Imports System.Data.SqlClient

Imports System.Drawing.Imaging

Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Imports TXTextControl
Imports TXTextControl.DocumentServer
Imports System.Windows.Annotations.Storage
Imports System.Data.Common

Partial Public Class Window_FLDQJC_ReportManage


    ''**************************************************************************
    ''FLJC_BasicInformationDataGrid的SelectionChanged事件
    ''**************************************************************************
    Private Sub FLJC_BasicInformationDataGrid_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles FLJC_BasicInformationDataGrid.SelectionChanged
        ' The outer Catch reports any unhandled error in a message box. The inner Try blocks
        ' swallow query and binding failures, so the counter and button updates still run.
        Try
            Dim sql As String
            If FLJC_BasicInformationDataGrid.Items.Count > 0 Then

                Invoke_Programmatically = True

                Button_IsEnable1(True)

                If FLJC_BasicInformationDataGrid.Items.Count = 0 Then
                    TextBox_dq.Text = 0
                    TextBlock_zong.Text = "/" + 0.ToString
                Else
                    If FLJC_BasicInformationDataGrid.SelectedIndex >= 0 Then
                        Try

                            ' The serial number comes from Label_Serialnumber, with single quotes
                            ' doubled so it stays inside the SQL literal, and global_sql is
                            ' appended as extra filter text. The unit argument falls back to
                            ' DetectionUnit when Label_Unit is blank; the same fallback is used in
                            ' every query below.
                            dada_item = the_svc.EXE_SQL_CAL("", "Select * FROM FLDQJC_TestItem Where Serialnumber='" & Replace(CStr(Label_Serialnumber.Content), "'", "''") & "' " + global_sql + " Order by SequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, IIf(Trim(Label_Unit.Content) = "", DetectionUnit, Trim(Label_Unit.Content)), LicenseNumber, sp1, True)

                            FLDQJC_TestItemDataGrid.ItemsSource = dada_item.Tables(0).DefaultView
                            ' The same FLDQJC_TestItem query runs a second time, and its result
                            ' becomes the source of the hidden danger grid.
                            Dim da_item1 As DataSet = the_svc.EXE_SQL_CAL("", "Select * FROM FLDQJC_TestItem Where Serialnumber='" & Replace(CStr(Label_Serialnumber.Content), "'", "''") & "' " + global_sql + " Order by SequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, IIf(Trim(Label_Unit.Content) = "", DetectionUnit, Trim(Label_Unit.Content)), LicenseNumber, sp1, True)

                            FLDQJC_TestHiddenDangerDataGrid.ItemsSource = da_item1.Tables(0).DefaultView

                        Catch ex As Exception

                        End Try


                        ''始化记录数
                        TextBox_dq.Text = FLJC_BasicInformationDataGrid.SelectedIndex + 1
                        ''总记录数
                        TextBlock_zong.Text = FLJC_BasicInformationDataGrid.Items.Count.ToString
                        ''显示选中行
                        If Not (FLJC_BasicInformationDataGrid.SelectedValue Is Nothing) Then
                            ' SelectedValue is passed to ScrollIntoView so the highlighted row is
                            ' on screen even after programmatic selection changes.
                            FLJC_BasicInformationDataGrid.ScrollIntoView(FLJC_BasicInformationDataGrid.SelectedValue)
                        End If

                    End If
                End If


                ''********************************************************************************************************
                If FLJC_BasicInformationDataGrid.Items.Count = 0 Then
                    TextBox_dq.Text = 0
                    TextBlock_zong.Text = "/" + 0.ToString
                Else
                    ' SelectedIndex is -1 when nothing is selected, so this test passes for any
                    ' real selection.
                    If FLJC_BasicInformationDataGrid.SelectedIndex + 1 <> 0 Then

                        Try
                            ' The tables are emptied so that the OleDb Fill below creates a fresh
                            ' table as Tables(0), instead of merging rows into the table loaded by
                            ' the service call.
                            dada_item.Tables.Clear()

                            Dim conn As OleDbConnection = New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, _
                                   IIf(Trim(Label_Unit.Content) = "", DetectionUnit, Trim(Label_Unit.Content)), LicenseNumber, sp1, True))
                            conn.Open()
                            ' Here the serial number is read from the selected row's SerialNumber
                            ' column, not from Label_Serialnumber as at 44.
                            adapter.SelectCommand = New OleDbCommand("SELECT   *  FROM      FLDQJC_TestItem WHERE   SerialNumber= '" + Replace(FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") + "' " + global_sql + " order by SequenceNumber", conn)
                            ' An OleDbCommandBuilder attached to the adapter generates insert,
                            ' update and delete commands from this SELECT, so a later
                            ' adapter.Update on dada_item can write grid edits back.
                            builder = New OleDbCommandBuilder(adapter)
                            adapter.Fill(dada_item)

                            FLDQJC_TestItemDataGrid.ItemsSource = dada_item.Tables(0).DefaultView
                        Catch ex As Exception

                        End Try
                        ''初始化记录数
                        If FLDQJC_TestItemDataGrid.Items.Count <> 0 Then
                            ' The counter is one-based: with 5 rows and SelectedIndex 2,
                            ' TextBox_dq shows 3 and TextBlock_zong shows 5. It is refreshed only
                            ' when the test item grid received rows.
                            TextBox_dq.Text = FLJC_BasicInformationDataGrid.SelectedIndex + 1
                            ''总记录数
                            TextBlock_zong.Text = FLJC_BasicInformationDataGrid.Items.Count.ToString
                            ''显示选中行
                            If Not (FLJC_BasicInformationDataGrid.SelectedValue Is Nothing) Then
                                FLJC_BasicInformationDataGrid.ScrollIntoView(FLJC_BasicInformationDataGrid.SelectedValue)
                            End If
                        End If

                    End If
                End If
                ' If nothing is selected, the first row is selected. This raises SelectionChanged
                ' again, so the handler re-enters with index 0 before the lines below run.
                If FLJC_BasicInformationDataGrid.SelectedIndex = -1 Then

                    FLJC_BasicInformationDataGrid.SelectedIndex = 0
                End If
                ' This builds a DataTable.Select filter on the selected row's UnitID and TestDate,
                ' with quotes doubled. For example, UnitID A01 gives "unitid='A01' and
                ' TestDate='…'".
                sql = "unitid='" + Replace(FLJC_BasicInformationDataGrid.SelectedItem("UnitID").ToString, "'", "''") + "' and TestDate='" + Replace(FLJC_BasicInformationDataGrid.SelectedItem("TestDate").ToString, "'", "''") + "'"
                ' The block needs dada_t to be loaded already; with zero rows, no reload or panel
                ' binding happens.
                If dada_t.Tables(0).Rows.Count > 0 Then
                    Dim specified As Boolean = True
                    ' Loads the joined basic-information view for this serial number, restricted
                    ' to the current LicenseNumber, into dada_t1.
                    dada_t1 = the_svc.EXE_SQL_CAL("", "SELECT   * " + _
                                             "FROM     view_FLDQJC_BasicInformation " + _
                                             " WHERE   SerialNumber= '" + Replace(FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") + "' and LicenseNumber='" + Replace(LicenseNumber, "'", "''") + "'" + global_sql, txtMsg, txtAffectRows, specified, False, specified, Nothing, Province, IIf(Trim(Label_Unit.Content) = "", DetectionUnit, Trim(Label_Unit.Content)), LicenseNumber, sp1, True)
                    ' dada_item is replaced with a new DataSet here. FLDQJC_TestItemDataGrid stays
                    ' bound to the view set at 86 because its ItemsSource is not reassigned.
                    dada_item = the_svc.EXE_SQL_CAL("", "SELECT   *  FROM      FLDQJC_TestItem WHERE   SerialNumber= '" + Replace(FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") + "' " + global_sql + " order by SequenceNumber", txtMsg, txtAffectRows, specified, False, specified, Nothing, Province, IIf(Trim(Label_Unit.Content) = "", DetectionUnit, Trim(Label_Unit.Content)), LicenseNumber, sp1, True)
                    dada_item_yh = the_svc.EXE_SQL_CAL("", "SELECT   *  FROM      FLDQJC_TestHiddenDanger WHERE   SerialNumber= '" + Replace(FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") + "' " + global_sql + " order by YHSequenceNumber", txtMsg, txtAffectRows, specified, False, specified, Nothing, Province, IIf(Trim(Label_Unit.Content) = "", DetectionUnit, Trim(Label_Unit.Content)), LicenseNumber, sp1, True)
                    ''绑定 datapanel 数据上下文 
                    ''datapanel的选择datacontext
                    Dim t2 As DataTable
                    ' Clone copies only the columns of dada_t's table. ImportRow then copies each
                    ' row matching the UnitID/TestDate filter, keeping the row values.
                    t2 = dada_t.Tables(0).Clone
                    Dim rowArray As DataRow()
                    rowArray = dada_t.Tables(0).Select(sql)
                    ' Select returns an empty array when nothing matches; GetUpperBound(0) is then
                    ' -1 and the loop body never runs.
                    For i As Integer = 0 To rowArray.GetUpperBound(0)
                        t2.ImportRow(rowArray(i))
                    Next i

                    ' Every panel below gets the same selected DataRowView as its DataContext, so
                    ' their bindings all show columns of the one chosen record.
                    WrapPanel_State.DataContext = FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel_State1.DataContext = FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel_State2.DataContext = FLJC_BasicInformationDataGrid.SelectedItem


                    WrapPanel_BasicInfo_1.DataContext = FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel02.DataContext = FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel01.DataContext = FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel03.DataContext = FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel04.DataContext = FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel05.DataContext = FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel06.DataContext = FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel07.DataContext = FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel08.DataContext = FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel09.DataContext = FLJC_BasicInformationDataGrid.SelectedItem

                    WrapPanel_BasicInfo_2.DataContext = FLJC_BasicInformationDataGrid.SelectedItem

                    WrapPanel11.DataContext = FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel9.DataContext = FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel15.DataContext = FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel14.DataContext = FLJC_BasicInformationDataGrid.SelectedItem

                    WrapPanel16.DataContext = FLJC_BasicInformationDataGrid.SelectedItem

                    WrapPanel17.DataContext = FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel18.DataContext = FLJC_BasicInformationDataGrid.SelectedItem

                    WrapPanel19.DataContext = FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel20.DataContext = FLJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel21.DataContext = FLJC_BasicInformationDataGrid.SelectedItem

                    WrapPanel_Flow.DataContext = FLJC_BasicInformationDataGrid.SelectedItem ''流程
                    WrapPanel25.DataContext = FLJC_BasicInformationDataGrid.SelectedItem

                    WrapPanel10.DataContext = FLJC_BasicInformationDataGrid.SelectedItem
                End If

                ' TextBox_dq.Text is compared with numbers through implicit conversion. On the
                ' first row, First and Previous are disabled; on the last row, Last and Next are
                ' disabled; in between, all four are enabled.
                If TextBox_dq.Text = 1 Then
                    button_last.IsEnabled = True
                    button_first.IsEnabled = False
                    Button_previous.IsEnabled = False
                    button_next.IsEnabled = True
                Else
                    ' This compares text against the row count as a string. With 5 rows, "5"
                    ' matches and selects the last-row case.
                    If TextBox_dq.Text = FLJC_BasicInformationDataGrid.Items.Count.ToString Then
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
                End If
                ' With exactly one row, the first-row case above is overridden and all four
                ' navigation buttons are disabled.
                If TextBox_dq.Text = 1 And FLJC_BasicInformationDataGrid.Items.Count = 1 Then
                    button_last.IsEnabled = False
                    button_first.IsEnabled = False
                    Button_previous.IsEnabled = False
                    button_next.IsEnabled = False
                End If
            End If
        Catch ex As Exception
            ' The cursor is reset to the arrow so the error does not leave a busy cursor showing.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
    ''检测日期发生改变
    Private Sub DatePicker_TestDate_CalendarClosed(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_TestDate.CalendarClosed
        Try
            ' Only a non-blank picker value is handled. CDate parses it with the current culture,
            ' and text it cannot parse lands in the Catch, which asks the user to type the date by
            ' hand.
            If Len(Trim(DatePicker_TestDate.Text)) > 0 Then
                ' A test date later than the current moment is rejected, and TextBox_TestDate
                ' keeps its previous text.
                If CDate(DatePicker_TestDate.Text) > Now Then
                    MsgBox("所选日期大于当前日期，日期选择错误！", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "提示")
                    Exit Sub
                End If
                ' The date is written as four-digit year, then two-digit month and day, each
                ' followed by its Chinese unit character. Focus moves to the text box so the user
                ' can adjust it.
                TextBox_TestDate.Text = Format(CDate(DatePicker_TestDate.Text), "yyyy年MM月dd日")
                TextBox_TestDate.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton1, "错误")
            TextBox_TestDate.Focus()
        End Try
    End Sub
    ''上次复检日期发生改变
    Private Sub DatePicker_LastRecheckDate_CalendarClosed(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_LastRecheckDate.CalendarClosed
        Try
            If Len(Trim(DatePicker_LastRecheckDate.Text)) > 0 Then
                ' The last recheck date uses the same future-date rejection as the test date.
                If CDate(DatePicker_LastRecheckDate.Text) > Now Then
                    MsgBox("所选日期大于当前日期，日期选择错误！", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "提示")
                    Exit Sub
                End If
                TextBox_LastRecheckDate.Text = Format(CDate(DatePicker_LastRecheckDate.Text), "yyyy年MM月dd日")
                TextBox_LastRecheckDate.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton1, "错误")
            TextBox_LastRecheckDate.Focus()
        End Try
    End Sub
    Private Sub DatePicker_RegisterDate_CalendarClosed(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_RegisterDate.CalendarClosed
        Try
            If Len(Trim(DatePicker_RegisterDate.Text)) > 0 Then
                ' The registration date has no future-date check; any parseable date is copied as
                ' is.
                TextBox_RegistryDate.Text = Format(CDate(DatePicker_RegisterDate.Text), "yyyy年MM月dd日")
                TextBox_RegistryDate.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton1, "错误")
            TextBox_RegistryDate.Focus()
        End Try
    End Sub

    ''选择一年或半年，会在上面的检测日期加上所选的时长。
    Private Sub ComboBox_Validdate_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_Validdate.DropDownClosed
        Try

            Dim validdate As String = ComboBox_Validdate.Text

            Select Case validdate
                Case "一年"
                    ' The chosen validity must match the record's detection cycle. A half-year
                    ' cycle forbids a one-year validity, and the reverse is checked at 256.
                    If TextBox_DetectionCycle.Text = "半年" Then
                        MsgBox("该场所的基础档案信息检测周期是半年，不能选择一年！", vbOKOnly + 64, "提示")
                        Exit Sub
                    End If

                    ' CDate throws on text it cannot parse, and that exception is reported by the
                    ' Catch as an invalid test date format.
                    If IsDate(CDate(TextBox_TestDate.Text)) = True Then
                        ' Adding 12 months keeps the day of month. DateAdd with "m" moves to the
                        ' last valid day when that day does not exist in the target month. The
                        ' outer zero-day DateAdd leaves the value unchanged.
                        TextBox_Validdate.Text = Format(DateAdd("d", 0, DateAdd("m", 12, CDate(TextBox_TestDate.Text))), "yyyy年MM月dd日")
                    Else
                        MsgBox("检测日期不合法！", vbOKOnly + 64, "提示")
                    End If
                Case "半年"
                    If TextBox_DetectionCycle.Text = "一年" Then
                        MsgBox("该场所的基础档案信息检测周期是一年，不能选择半年！", vbOKOnly + 64, "提示")
                        Exit Sub
                    End If
                    If IsDate(CDate(TextBox_TestDate.Text)) = True Then
                        ' The half-year case adds 6 months. For example, a test date on the 31st
                        ' of August yields the last day of February.
                        TextBox_Validdate.Text = Format(DateAdd("d", 0, DateAdd("m", 6, CDate(TextBox_TestDate.Text))), "yyyy年MM月dd日")
                    Else
                        MsgBox("检测日期不合法！", vbOKOnly + 64, "提示")
                    End If
                ' An empty selection leaves TextBox_Validdate unchanged.
                Case ""
            End Select
        Catch ex As Exception
            MsgBox("检测日期格式不合法！", vbOKOnly + 64, "提示")
        End Try
    End Sub

    Private Sub ComboBox_Environment_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_Environment.DropDownClosed
        ' A blank or whitespace-only choice leaves the text box as it was. Otherwise the combo
        ' text replaces its content and focus moves there for editing; the combo handlers below
        ' follow the same pattern.
        If Len(Trim(ComboBox_Environment.Text)) > 0 Then
            TextBox_Environment.Text = ComboBox_Environment.Text
            TextBox_Environment.Focus()
        End If
    End Sub

    Private Sub ComboBox_ProtectionGrade_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_ProtectionGrade.DropDownClosed
        If Len(Trim(ComboBox_ProtectionGrade.Text)) > 0 Then
            TextBox_ProtectionGrade.Text = ComboBox_ProtectionGrade.Text
            TextBox_ProtectionGrade.Focus()
        End If
    End Sub
    Private Sub ComboBox_DangerNotice_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_DangerNotice.DropDownClosed
        If Len(Trim(ComboBox_DangerNotice.Text)) > 0 Then
            TextBox_DangerNotice.Text = ComboBox_DangerNotice.Text
            TextBox_DangerNotice.Focus()
        End If
    End Sub

    Private Sub ComboBox_FJ_number_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_FJ_number.DropDownClosed
        If Len(Trim(ComboBox_FJ_number.Text)) > 0 Then
            TextBox_FJ_number.Text = ComboBox_FJ_number.Text
            TextBox_FJ_number.Focus()
        End If
    End Sub

    ''检测结论
    Private Sub ComboBox_TestResult_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_TestResult.DropDownClosed
        If Len(Trim(ComboBox_TestResult.Text)) > 0 Then
            TextBox_TestResult.Text = ComboBox_TestResult.Text
            TextBox_TestResult.Focus()
        End If
    End Sub

    ''检测性质
    Private Sub ComboBox_TestNature_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_TestNature.DropDownClosed
        If Len(Trim(ComboBox_TestNature.Text)) > 0 Then
            TextBox_TestNature.Text = ComboBox_TestNature.Text
            TextBox_TestNature.Focus()
        End If
    End Sub

    ''气象状况
    Private Sub ComboBox_WeatherState_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_WeatherState.DropDownClosed
        If Len(Trim(ComboBox_WeatherState.Text)) > 0 Then
            TextBox_WeatherState.Text = ComboBox_WeatherState.Text
            TextBox_WeatherState.Focus()
        End If
    End Sub

    ''土壤状况
    Private Sub ComboBox_SoilState_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_SoilState.DropDownClosed
        If Len(Trim(ComboBox_SoilState.Text)) > 0 Then
            TextBox_SoilState.Text = ComboBox_SoilState.Text
            TextBox_SoilState.Focus()
        End If
    End Sub

    Private Sub Button_TestEquipment_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestEquipment.Click
        ' Equipment(2) = 1 is set before the dialog opens, and after a True result the chosen
        ' equipment is read from Equipment(1).
        Equipment(2) = 1
        LoadWindow = New Window_Equipment()
        LoadWindow.ShowDialog()
        ' DialogResult is a nullable Boolean, so only an explicit True copies the value; a
        ' cancelled or closed dialog leaves the text box unchanged.
        If LoadWindow.DialogResult = True Then
            TextBox_TestEquipment.Text = Equipment(1)
        End If
    End Sub

    Private Sub Button_Standard_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Standard.Click
        ' Mode 2 reads its result from Equipment(3) into the test basis text box.
        Equipment(2) = 2
        LoadWindow = New Window_Equipment()
        LoadWindow.ShowDialog()
        If LoadWindow.DialogResult = True Then
            TextBox_TestBasis.Text = Equipment(3)
        End If
    End Sub

    Private Sub Button_TestPerson_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestPerson.Click
        ' Mode 3 returns three values, read from Equipment(4), (5) and (6) into the popedom, head
        ' and person text boxes.
        Equipment(2) = 3
        LoadWindow = New Window_Equipment()
        LoadWindow.ShowDialog()
        If LoadWindow.DialogResult = True Then
            TextBox_TestPopedom.Text = Equipment(4)
            TextBox_TestHead.Text = Equipment(5)
            TextBox_TestPerson.Text = Equipment(6)
        End If
    End Sub

End Class
