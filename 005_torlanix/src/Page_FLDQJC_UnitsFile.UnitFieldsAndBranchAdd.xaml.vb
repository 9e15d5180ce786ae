' Backs the unit-file page's form for a unit and its branches. Drop-down picks are copied into
' text boxes, and modal pickers for industry type and department hand their choice back through
' shared values that are read after the dialog closes and then cleared. Status names and numeric
' tags are kept in step in both directions. Industry IDs are synced through the_svc, and the
' unit's reports are copied from daSet into a new table for a report page. A new branch starts as
' an in-memory row in dada_Branch, with add mode recorded in isaddoredit_1, which the
' duplicate-name check on the branch name box reads.
Imports System
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Printing
Imports System.Windows.Xps
Imports System.Windows.Xps.Packaging
Imports Microsoft.Win32
Imports C1.WPF.C1FlexGrid
Imports C1.WPF.FlexGrid
Imports C1.C1Excel
Imports C1.WPF.Excel
Imports System.Data
Imports C1.WPF
Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page

#Region "==========地区单位建档信息处理函数========="

#Region "-----------通用函数------------"
    '1.  单位信息类型下拉框改变事件 =================================================================================
    Private Sub ComboBox_fxpg_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_fxpg.DropDownClosed
        ' Like most handlers here, any exception resets the cursor to the arrow and is shown in a
        ' message box titled SoftWare_Name, so a failed step never leaves the wait cursor showing.
        Try
            ' Trim turns blank or whitespace-only text into "", so closing the list without a real
            ' choice leaves the text box as it was.
            If Len(Trim(ComboBox_fxpg.Text)) > 0 Then
                ' The choice is copied rather than bound, so the user can still edit the text box
                ' by hand after picking; focus moves there for that purpose.
                TextBox_fxpg.Text = ComboBox_fxpg.Text '分项判定带出地
                TextBox_fxpg.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub

    '2.  单位信息类型下拉框改变事件 =================================================================================
    Private Sub ComboBox_flaqda_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_flaqda.DropDownClosed
        Try
            If Len(Trim(ComboBox_flaqda.Text)) > 0 Then
                TextBox_flaqda.Text = ComboBox_flaqda.Text '分类安全档案
                TextBox_flaqda.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub

    '3.  单位信息类型下拉框改变事件 =================================================================================
    Private Sub ComboBox_aqjy_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_aqjy.DropDownClosed
        Try
            If Len(Trim(ComboBox_aqjy.Text)) > 0 Then
                TextBox_aqjy.Text = ComboBox_aqjy.Text '安全检查
                TextBox_aqjy.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub

    '4.  单位信息类型下拉框改变事件 =================================================================================
    Private Sub ComboBox_UnitNature_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_UnitNature.DropDownClosed
        Try
            If Len(Trim(ComboBox_UnitNature.Text)) > 0 Then
                TextBox_UnitNature.Text = ComboBox_UnitNature.Text
                TextBox_UnitNature.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub

    '5.  构成行业分类的代码和行业类别的选择 =================================================================================
    Private Sub Button_IndustryType_Click(sender As Object, e As RoutedEventArgs) Handles Button_IndustryType.Click
        Try
            ' The picker gets "IndustryType" as its argument and opens without a window border.
            Dim mpw As New Page_FLDQJC_IndustryType("IndustryType")
            mpw.WindowStyle = WindowStyle.None
            mpw.ShowDialog()

            ' DialogResult is a nullable Boolean, and both Nothing and False skip the copy, so
            ' cancelling or closing the picker keeps the current code and name.
            If mpw.DialogResult Then
                ' The picker returns the industry code in slot 0 and the type name in slot 1 of
                ' the shared array.
                TextBox_IndustryID.Text = FLDQJC_Return_IndustryType(0)
                TextBox_industrytype.Text = FLDQJC_Return_IndustryType(1)
            End If
            ' Both slots are cleared whatever the result, so the next picker session cannot pick
            ' up a stale choice.
            FLDQJC_Return_IndustryType(0) = ""
            FLDQJC_Return_IndustryType(1) = ""
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub

    '6.  单位地理位置调用地图按钮=================================================================================
    Private Sub Button_UnitsFileMap_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_UnitsFileMap.Click
        Try
            ' The shared GPS fields are set before validation, so they keep these values even when
            ' the map is refused. Branch and site names are blanked because this view shows the
            ' unit itself.
            GPS_N = TextBox_gpsn.Text
            GPS_E = TextBox_gpse.Text
            GPS_Unitname = TextBox_Unitname.Text
            GPS_BRName = ""
            GPS_SiteName = ""
            ' Or evaluates every test; for example "" or "abc" in either box stops here, while two
            ' numeric strings open the map.
            If GPS_N = "" Or GPS_E = "" Or Not IsNumeric(GPS_N) Or Not IsNumeric(GPS_E) Then
                MsgBox("该单位没有地理信息或地理信息不正确，不能调用电子地图！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            ' The map window gets the east value before the north value, and "--" fills the branch
            ' and site positions.
            Dim win As New Window_Maps_SinglePoint(TextBox_Unitname.Text, "--", "--", TextBox_gpse.Text, TextBox_gpsn.Text, TextBox_Address.Text, TextBox_contPerson.Text, TextBox_contPerson_tel1.Text)
            win.ShowDialog()

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
    '7. 菜单事件-----添加下属机构 =================================================================================
    Private Sub Menu_UnitsFile_Branch_Add(sender As Object, e As RoutedEventArgs)
        Try
            ' Reuses the add-branch handler. If that handler refuses because no unit is selected,
            ' the branch tab is still focused.
            BR_button_AddNew_Click(sender, e)
            TabItem_UnitsFileBranch.Focus()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub

    '8.  单位状态下拉框改变事件 =================================================================================
    Private Sub Combobox_State_Type_DropDownClosed(sender As Object, e As EventArgs) Handles Combobox_State_Type.DropDownClosed
        Try
            ' Tags 1 and 2 (受检, 拒检) clear the closing flag, while tags 3 to 6 set it. Text
            ' matching no case leaves all three controls unchanged. Writing the tag also fires its
            ' TextChanged handler, which writes the same name again.
            Select Case Combobox_State_Type.Text
                Case "受检"
                    CheckBox_UnitsFileIsclosing.IsChecked = False
                    TextBox_Unitsfile_stateTag.Text = "1"
                    TextBox_UnitsFile_State.Text = "受检"
                Case "拒检"
                    CheckBox_UnitsFileIsclosing.IsChecked = False
                    TextBox_Unitsfile_stateTag.Text = "2"
                    TextBox_UnitsFile_State.Text = "拒检"
                Case "建档中"
                    CheckBox_UnitsFileIsclosing.IsChecked = True
                    TextBox_Unitsfile_stateTag.Text = "3"
                    TextBox_UnitsFile_State.Text = "建档中"
                Case "停业"
                    CheckBox_UnitsFileIsclosing.IsChecked = True
                    TextBox_Unitsfile_stateTag.Text = "4"
                    TextBox_UnitsFile_State.Text = "停业"
                Case "注销"
                    CheckBox_UnitsFileIsclosing.IsChecked = True
                    TextBox_Unitsfile_stateTag.Text = "5"
                    TextBox_UnitsFile_State.Text = "注销"
                Case "作废"
                    CheckBox_UnitsFileIsclosing.IsChecked = True
                    TextBox_Unitsfile_stateTag.Text = "6"
                    TextBox_UnitsFile_State.Text = "作废"
            End Select
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub

    '9.  单位状态改变事件 =================================================================================
    Private Sub TextBox_Unitsfile_stateTag_TextChanged(sender As Object, e As TextChangedEventArgs) Handles TextBox_Unitsfile_stateTag.TextChanged
        ' This is the reverse of the drop-down mapping, and it has no Try. An empty or unknown
        ' tag, for example "0" or "", displays 受检.
        Select Case TextBox_Unitsfile_stateTag.Text
            Case "1"
                TextBox_UnitsFile_State.Text = "受检"
            Case "2"
                TextBox_UnitsFile_State.Text = "拒检"
            Case "3"
                TextBox_UnitsFile_State.Text = "建档中"
            Case "4"
                TextBox_UnitsFile_State.Text = "停业"
            Case "5"
                TextBox_UnitsFile_State.Text = "注销"
            Case "6"
                TextBox_UnitsFile_State.Text = "作废"
            Case Else
                TextBox_UnitsFile_State.Text = "受检"
        End Select
    End Sub

    '10.单位所属监检单位 =================================================================================
    Private Sub Button_UnitDepartment_Click(sender As Object, e As RoutedEventArgs) Handles Button_UnitDepartment.Click
        Try
            Dim win As New Window_DepartmentSelect
            win.ShowDialog()
            ' The department picker uses the same hand-off as the industry picker: it sets shared
            ' strings that are read only on a True result and then cleared.
            If win.DialogResult Then
                TextBox_UnitDepartmentID.Text = DepartmentID_String
                TextBox_UnitDepartmentName.Text = DepartmentName_String
            End If
            DepartmentID_String = ""
            DepartmentName_String = ""
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub

    '11.同步行业类别代码 =================================================================================
    Private Sub button_SYNC_IndustryType_Click(sender As Object, e As RoutedEventArgs) Handles button_SYNC_IndustryType.Click

        Try
            Me.Cursor = Cursors.Wait
            ' vbOKCancel (1) Or vbAbortRetryIgnore (2) gives 3, which is Yes/No/Cancel, plus the
            ' question icon (32). Yes syncs the current unit, No syncs every unit, and Cancel or
            ' Esc exits.
            Select Case MsgBox("点击<是>：对当前的独立法人单位进行行业类别信息的同步！" & vbCr & "点击<否>：对所有独立法人单位进行行业类别信息的同步（请慎重使用）！" & vbCr & "点击<取消>：退出当前操作！" & vbCr & "请选择！", vbOKCancel Or vbQuestion Or vbAbortRetryIgnore, "提示")
                Case MsgBoxResult.Yes '【查询】
                    Dim txt_result As String

                    ' Copies IndustryID from the industry dictionary into the unit row whose
                    ' Industry_Type equals the dictionary's IndustryType, limited to this UnitID.
                    ' Single quotes in the ID are doubled to keep the literal intact.
                    the_svc.EXE_SQL_UnitsFile("", "Update DQJC_UnitsFile Set DQJC_UnitsFile.IndustryID=DQJC_IndustryType.IndustryID From FLDQJC_UnitsFile DQJC_UnitsFile,DD_FLDQJC_IndustryType DQJC_IndustryType Where DQJC_UnitsFile.Industry_Type=DQJC_IndustryType.IndustryType And DQJC_UnitsFile.UnitID='" & TextBox_UnitID.Text.ToString.Replace("'", "''") & "'", txtMsg, txtAffectRows, False, False, True, Nothing, province_name, city_name, district_name, sp1, True)
                    ' The service reports through the shared txtMsg. Only the exact text "执行成功！"
                    ' counts as success, and anything else is shown as the error.
                    txt_result = txtMsg

                    If txt_result = "执行成功！" Then
                        MsgBox("对单位名称为：<" & TextBox_Unitname.Text & ">同步行业类别信息成功！", MsgBoxStyle.Information, "提示")
                    Else
                        MsgBox("错误：" & txt_result, MsgBoxStyle.Exclamation, "错误")
                    End If
                    ' txtMsg is cleared so a later call cannot mistake this result for its own.
                    txtMsg = ""

                Case MsgBoxResult.No
                    Dim txt_result As String
                    ' There is no UnitID filter here, so every unit row whose type name matches a
                    ' dictionary entry is updated in one statement.
                    the_svc.EXE_SQL_UnitsFile("", "Update DQJC_UnitsFile Set DQJC_UnitsFile.IndustryID=DQJC_IndustryType.IndustryID From FLDQJC_UnitsFile DQJC_UnitsFile,DD_FLDQJC_IndustryType DQJC_IndustryType Where DQJC_UnitsFile.Industry_Type=DQJC_IndustryType.IndustryType", txtMsg, txtAffectRows, False, False, True, Nothing, province_name, city_name, district_name, sp1, True)
                    txt_result = txtMsg

                    If txt_result = "执行成功！" Then
                        MsgBox("同步所有独立法人单位行业类别信息成功！", MsgBoxStyle.Information, "提示")
                    Else
                        MsgBox("错误：" & txt_result, MsgBoxStyle.Exclamation, "错误")
                    End If
                    txtMsg = ""
                ' Exit Sub skips the cursor reset after the Select, so the cursor is reset here
                ' first.
                Case MsgBoxResult.Cancel
                    Me.Cursor = Cursors.Arrow
                    Exit Sub

            End Select
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, "提 示")
        End Try
    End Sub

    '12.查询当前单位的所有检测报告信息 =================================================================================
    Private Sub View_PP(sender As Object, e As RoutedEventArgs)
        Try
            ' The code below reads the row count from txtAffectRows and the rows from
            ' daSet.Tables(0), so this query must fill both.
            DataInformation("FLDQJC_BasicInformation", "Select_View_PP")
            If txtAffectRows = 0 Then

                MsgBox("该单位没有检测报告！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            ' The report window is shown before its grid is filled; the data is pushed into it
            ' afterwards.
            Dim win As New Page_FLDQJC_UnitsFile_Report
            win.Show()

            Dim newdt As New System.Data.DataTable("t1")
            ' col(6) has seven slots, 0 to 6. Slot 0 stays unused, so the loop adds columns 1 to
            ' 6.
            Dim col(6) As DataColumn

            col(1) = New DataColumn("SerialNumber", Type.GetType("System.String"))
            col(2) = New DataColumn("TestDate", Type.GetType("System.String"))
            col(3) = New DataColumn("UnitName", Type.GetType("System.String"))
            col(4) = New DataColumn("BranchName", Type.GetType("System.String"))
            col(5) = New DataColumn("SiteName", Type.GetType("System.String"))
            col(6) = New DataColumn("ReportTypeName", Type.GetType("System.String"))
            Dim i As Integer
            For i = 1 To 6
                newdt.Columns.Add(col(i))
            Next

            Dim ro As DataRow

            Dim m As Integer
            ' The loop trusts txtAffectRows to match the row count of daSet.Tables(0): it copies
            ' that many rows by index.
            For m = 0 To txtAffectRows - 1
                ro = newdt.NewRow()

                ' The source columns are read in lower case. DataRow lookup by name ignores case
                ' when the name is unique, so "serialnumber" finds a SerialNumber column.
                ro("SerialNumber") = daSet.Tables(0).Rows(m).Item("serialnumber")
                ro("TestDate") = daSet.Tables(0).Rows(m).Item("testdate")
                ro("UnitName") = daSet.Tables(0).Rows(m).Item("unitname")
                ro("BranchName") = daSet.Tables(0).Rows(m).Item("branchname")
                ro("SiteName") = daSet.Tables(0).Rows(m).Item("sitename")
                ro("ReportTypeName") = daSet.Tables(0).Rows(m).Item("ReportTypeName")

                newdt.Rows.Add(ro)
            Next m

            ' After the table is handed over, the report page's own drop-down and selection
            ' handlers are called directly with Nothing arguments to set up its dependent
            ' controls.
            win.Show_DataGrid_Item(newdt)
            win.ComboBox1_DropDownOpened(Nothing, Nothing)
            win.FLJC_UnitsFile_BranchDataGrid_SelectionChanged(Nothing, Nothing)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try

    End Sub
#End Region

#Region "------------机构下属单位--------"
    ' 1.=================================================================================
    Private Sub BR_button_first_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles BR_button_first.Click
        Try

            FLJC_UnitsFile_BranchDataGrid.SelectedIndex = 0
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
    ' 2.=================================================================================
    Private Sub BR_Button_previous_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles BR_Button_previous.Click
        Try
            ' At row 0 this gives -1, which in WPF means no selection, so Previous at the top
            ' clears the selection.
            FLJC_UnitsFile_BranchDataGrid.SelectedIndex -= 1
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
    ' 3.=================================================================================
    Private Sub BR_button_next_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles BR_button_next.Click
        Try
            FLJC_UnitsFile_BranchDataGrid.SelectedIndex += 1
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
    ' 4.=================================================================================
    Private Sub BR_button_last_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles BR_button_last.Click
        Try
            ' On an empty grid this is -1, which leaves nothing selected.
            FLJC_UnitsFile_BranchDataGrid.SelectedIndex = FLJC_UnitsFile_BranchDataGrid.Items.Count - 1
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub

    Private Sub ShowBranchType_1()

    End Sub

    ' 5.===============添加一个下属单位后初始化有关控件=================================================================
    Private Sub BR_button_AddNew_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles BR_button_AddNew.Click
        Try
            ' The label holds the selected unit's name. Empty or Nothing content means no parent
            ' unit is chosen, so no branch row is created.
            If Label_BRUnitname.Content = "" Or Label_BRUnitname.Content = Nothing Or Len(Label_BRUnitname.Content) < 1 Then
                MsgBox("请选择要添加下属机构的单位！", MsgBoxStyle.Information, SoftWare_Name)
                Exit Sub
            End If

            Me.Cursor = Cursors.Wait
            ' StartTime is kept as text in yyyy-MM-dd HH:mm:ss form.
            StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
            ' A value of 1 marks add mode. TextBox_BRName_LostFocus compares it with "1", and VB
            ' converts the types when comparing, so the duplicate check runs during this add.
            isaddoredit_1 = 1
            is_edit2(True)
            Dim row1 As DataRow
            Label_UnitsFileBranch.Content = "正在添加下属机构信息..."
            Label_UnitsFileBranch.Visibility = Windows.Visibility.Visible
            ' The row exists only in dada_Branch's table at this point: a new GUID branchid linked
            ' to the parent UnitID. Nothing is written to the database here.
            row1 = dada_Branch.Tables(0).NewRow
            row1("branchid") = (Guid.NewGuid).ToString
            row1("UnitID") = TextBox_UnitID.Text
            dada_Branch.Tables(0).Rows.Add(row1) '需要添加行
            ' Rebinding and then selecting the last item shows the new row in the form, on the
            ' assumption that the default view lists it at the end.
            FLJC_UnitsFile_BranchDataGrid.ItemsSource = dada_Branch.Tables(0).DefaultView
            FLJC_UnitsFile_BranchDataGrid.SelectedIndex = FLJC_UnitsFile_BranchDataGrid.Items.Count - 1
            ' Defaults for a new branch: tag 1, zero sites, upload tag 0, not closing, and state
            ' tag 1 shown as 受检, matching state 1 of the unit mapping.
            TextBox_BranchTag.Text = 1
            TextBox_SiteNumbers.Text = 0

            TextBox_BranchID.Text = row1("branchid").ToString
            TextBox_BRUnitID.Text = TextBox_UnitID.Text
            ' The detection unit code and name come from the shared session values. City and
            ' district are copied from the parent unit's text boxes.
            TextBox_BranchDetectionCode.Text = DetectionUnit_Code
            TextBox_BranchDetection.Text = DetectionUnit
            TextBox_BranchCity.Text = TextBox_city.Text
            TextBox_BranchDis.Text = TextBox_dis.Text
            TextBox_Branch_UploadTag.Text = 0
            TextBox_BranchEntryPersonnel.Text = LoginName

            CheckBox_BranchIsclosing.IsChecked = False
            TextBox_BRStateTag.Text = "1"
            TextBox_BRState.Text = "受检"
            TextBox_brCreatetime.Text = Now
            Button_IsEnable2(False)
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub

    Private Sub TextBox_BRName_LostFocus(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles TextBox_BRName.LostFocus
        Try
            ' The name is checked only during an add, and only while the AddNew button is
            ' disabled, so editing an existing branch never triggers the check.
            If isaddoredit_1 = "1" And BR_button_AddNew.IsEnabled = False Then
                ' IS_Exist returns a count of fldqjc_unitsfile_branch rows whose brname equals the
                ' typed name. A count of 1 is a plain duplicate, and more than 1 means duplicates
                ' were already stored.
                IS_Exist_count = IS_Exist("机构", "fldqjc_unitsfile_branch", "brname", TextBox_BRName.Text)
                If IS_Exist_count > 0 Then
                    If IS_Exist_count = 1 Then
                        MsgBox("机构<" & TextBox_BRName.Text & ">已经存在，数量为:" & IS_Exist_count.ToString & "个，不能重复添加！", MsgBoxStyle.Information, "提示")
                    Else
                        MsgBox("机构<" & TextBox_BRName.Text & ">已经存在，数量为:" & IS_Exist_count.ToString & "个，不能重复添加，原来已经有重复的记录，请删除不需要的记录！", MsgBoxStyle.Information, "提示")
                    End If
                    ' The name is cleared and focus sent back, so the user must type a different
                    ' name before leaving. The shared count is reset for the next check.
                    TextBox_BRName.Text = ""
                    TextBox_BRName.Focus()
                    IS_Exist_count = 0
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
#End Region

#End Region
End Class
