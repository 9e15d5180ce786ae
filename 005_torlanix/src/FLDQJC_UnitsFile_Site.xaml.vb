' Handles the site (premises) records in the unit filing page: saving, editing, cancelling,
' deleting and viewing the log of one site. Edit, add and cancel share page-level state:
' isaddoredit_1 ("1" add, "2" edit), plus strExist, strStateName and strStateTag, which the edit
' handler snapshots and the save handler compares against. Save validates the form, then writes
' through DataInformation. It checks Msg for a "2" failure flag, records an OperationLog entry and
' reloads the site table with "Select1". Edit or add must run before save or cancel, because both
' branch on isaddoredit_1.
Imports flgl_dbms2014
Imports C1.WPF.Excel
Imports RibbonControlsLibrary.Fluent
Imports System.Data.SqlClient
Imports C1.WPF.FlexGrid
Imports C1.WPF.C1Chart
Imports System.Windows.Controls.Primitives
Imports Microsoft.Win32
Imports torlanix.FLDQJC_LAW_Library
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page

    '场所保存
    Private Sub Site_button_save_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Site_button_save.Click
        Try
            ' Validation stops at the first empty required field, shows the message and moves
            ' focus there, so the user fixes fields one at a time.
            If TextBox_SiteName.Text = "" Then
                MsgBox("场所名称不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SiteName.Focus()
                Exit Sub
            End If
            ' IS_Exist returns how many site rows already carry this name; the result is kept in
            ' the shared IS_Exist_count and reset after a successful save.
            IS_Exist_count = IS_Exist("场所", "fldqjc_unitsfile_site", "sitename", TextBox_SiteName.Text)
            ' In add mode any existing row is a duplicate. In edit mode with the name unchanged,
            ' the record itself counts once, so only a count above 1 blocks it. A renamed record
            ' is blocked as soon as one row has the new name. Example: editing "A" unchanged with
            ' count 1 passes; renaming it to "B" when "B" exists once is rejected.
            If (IS_Exist_count >= 1 And isaddoredit_1 = "1") Or (strExist = TextBox_SiteName.Text And IS_Exist_count > 1 And isaddoredit_1 = "2") Or (strExist <> TextBox_SiteName.Text And IS_Exist_count >= 1 And isaddoredit_1 = "2") Then
            ' A count above 1 means duplicates already existed, so the second message asks the
            ' user to delete the extra records.
            If IS_Exist_count = 1 Then
                MsgBox("场所<" & TextBox_SiteName.Text & ">" & "已经存在，数量为:" & IS_Exist_count.ToString & "个，不能重复添加！", MsgBoxStyle.Information, "提示")
Else
                MsgBox("场所<" & TextBox_SiteName.Text & ">" & "已经存在，数量为:" & IS_Exist_count.ToString & "个，不能重复添加，原来已经有重复的记录，请删除不需要的记录！", MsgBoxStyle.Information, "提示")
End If
            ' The name box is cleared, so the user must type a new name before saving again.
            TextBox_SiteName.Text = ""
            TextBox_SiteName.Focus()
            Exit Sub
            End If

            ' Maps the state text to tag 1 to 6. The last four states also tick the closing box,
            ' which later requires a change time. Unrecognised text falls back to tag 1 and not
            ' closing.
            Select Case TextBox_SiteState.Text
                Case Is = "受检"
                    CheckBox_SiteIsclosing.IsChecked = False
                    TextBox_SiteStateTag.Text = "1"
                Case Is = "拒检"
                    CheckBox_SiteIsclosing.IsChecked = False
                    TextBox_SiteStateTag.Text = "2"
                Case Is = "建档中"
                    CheckBox_SiteIsclosing.IsChecked = True
                    TextBox_SiteStateTag.Text = "3"
                Case Is = "停业"
                    CheckBox_SiteIsclosing.IsChecked = True
                    TextBox_SiteStateTag.Text = "4"
                Case Is = "注销"
                    CheckBox_SiteIsclosing.IsChecked = True
                    TextBox_SiteStateTag.Text = "5"
                Case Is = "作废"
                    CheckBox_SiteIsclosing.IsChecked = True
                    TextBox_SiteStateTag.Text = "6"
                Case Else
                    CheckBox_SiteIsclosing.IsChecked = False
                    TextBox_SiteStateTag.Text = "1"
            End Select

            ' This runs before the required-field checks. It fills placeholder "--" values so that
            ' site types which do not use those fields still pass the emptiness tests below.
            Select Case TextBox_SiteTypeID.Text
                Case Is = "37"
                    TextBox_ljcs.Text = "--"
                    TextBox_Environment.Text = "--"
                    TextBox_ProtectionGrade.Text = "第三类"
                    TextBox49.Text = "--"
                    TextBox_SiteCity.Text = "--"
                    TextBox_SiteDis.Text = "--"
                    TextBox_sitegpsn.Text = "--"
                    TextBox_sitegpse.Text = "--"
                    TextBox_sitegpsh.Text = "--"
                    TextBox53.Text = "--"
                    TextBox_TotalFloor.Text = "--"
                    TextBox_thefloor.Text = "--"
                    TextBox63.Text = "--"
                    TextBox65.Text = "--"
                    Label121.Content = "规模（长宽高）"
                    ''机房
                Case Is = "38"
                    TextBox_ljcs.Text = "--"
                    TextBox_Environment.Text = "--"
                    TextBox_ProtectionGrade.Text = "第三类"
                    TextBox_CarType.Text = "--"
                    TextBox_VehicleCode.Text = "--"
                    Label121.Content = "机房面积"
                Case Else
                    TextBox_CarType.Text = "--"
                    TextBox_VehicleCode.Text = "--"
                    Label121.Content = "规模（长宽高）"
            End Select

            If TextBox_SiteType.Text = "" Then
                MsgBox("场所类别不能为空！", MsgBoxStyle.Information, "提示")
                Button_SiteType.Focus()
                Exit Sub
            End If

            If TextBox_Environment.Text = "" Then
                MsgBox("周围环境不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_Environment.Focus()
                Exit Sub
            End If

            If TextBox_ProtectionGrade.Text = "" Then
                MsgBox("防雷类别不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_ProtectionGrade.Focus()
                Exit Sub
            End If

            If TextBox_SiteCity.Text = "" Then
                MsgBox("所在市不能为空！", MsgBoxStyle.Information, "提示")
                ' The message is about the site city, but focus goes to TextBox_city; the same
                ' pattern applies to the district check below.
                TextBox_city.Focus()
                Exit Sub
            End If

            If TextBox_SiteDis.Text = "" Then
                MsgBox("所在县区不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_dis.Focus()
                Exit Sub
            End If

            If TextBox49.Text = "" Then
                MsgBox("所在地址不能为空！", MsgBoxStyle.Information, "提示")
                TextBox49.Focus()
                Exit Sub
            End If


            If TextBox_sitegpsn.Text = "" Then
                MsgBox("场所所在位置GPS_N不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_sitegpsn.Focus()
                Exit Sub
            End If

            If TextBox_sitegpse.Text = "" Then
                MsgBox("场所所在位置GPS_E不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_sitegpse.Focus()
                Exit Sub
            End If


            If TextBox_sitegpsh.Text = "" Then
                MsgBox("场所所在位置GPS_H不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_sitegpsh.Focus()
                Exit Sub
            End If


            ' When a closing state has no change time, the time is filled with the current time
            ' and made read-only, then the save stops. The user confirms by clicking save again.
            If CheckBox_SiteIsclosing.IsChecked = True And TextBox_SiteClosingTime.Text = "" Then
                MsgBox("由于该场所状态已经变更，变更时间不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SiteClosingTime.Text = Now()
                TextBox_SiteClosingTime.Focus()
                TextBox_SiteClosingTime.IsReadOnly = True
                Exit Sub
            End If

            If TextBox_SiteDepartmentName.Text = "" Then
                MsgBox("场所所属片区或部门不能为空！", MsgBoxStyle.Information, "提示")
                Button_siteDepartment.Focus()
                Exit Sub
            End If

            If TextBox_SiteSafetyOfficer.Text = "" Then
                MsgBox("安全负责人姓名不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SiteSafetyOfficer.Focus()
                Exit Sub
            End If

            If TextBox_SiteSafetyOfficerPost.Text = "" Then
                MsgBox("安全负责人职务不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SiteSafetyOfficerPost.Focus()
                Exit Sub
            End If


            If TextBox_SiteSafetyOfficer_TEL.Text = "" Then
                MsgBox("安全负责人电话不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SiteSafetyOfficer_TEL.Focus()
                Exit Sub
            End If

            If TextBox_SiteSafetyOfficer_TEL1.Text = "" Then
                MsgBox("安全负责人手机不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SiteSafetyOfficer_TEL1.Focus()
                Exit Sub
            End If

            If TextBox_SiteContactPerson.Text = "" Then
                MsgBox("业务联系人姓名不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SiteContactPerson.Focus()
                Exit Sub
            End If

            If TextBox_SiteContactPersonPost.Text = "" Then
                MsgBox("业务联系人职务不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SiteContactPersonPost.Focus()
                Exit Sub
            End If

            If TextBox_SiteContactPerson_TEL.Text = "" Then
                MsgBox("业务联系人电话不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SiteContactPerson_TEL.Focus()
                Exit Sub
            End If


            If TextBox_SiteContactPerson_TEL1.Text = "" Then
                MsgBox("业务联系人手机不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SiteContactPerson_TEL1.Focus()
                Exit Sub
            End If

            ' The wait cursor is restored on every exit from here on: success, the Msg failure
            ' branches and the Catch block.
            Me.Cursor = Cursors.Wait
            If isaddoredit_1 = 2 Then
                ' strStateName holds the state captured when editing began. A change appends a
                ' timestamped "from <old> to <new>" note to the state notes and resets the change
                ' time to now.
                If TextBox_SiteState.Text <> strStateName Then
                    TextBox_Site_StateNotes.Text = TextBox_Site_StateNotes.Text & "--" & Now() & "从状态<" & strStateName & ">修改为<" & TextBox_SiteState.Text & ">"
                    TextBox_SiteClosingTime.Text = Now()
                End If

                ' Only the value "1" is rewritten to "-1"; other upload tag values are saved as
                ' they are.
                If TextBox_Site_UploadTag.Text = "1" Then
                    TextBox_Site_UploadTag.Text = "-1"
                End If


                DataInformation("FLDQJC_UnitsFile_Site", "Update")
                ' DataInformation signals failure by setting Msg to "2". Msg is cleared so the
                ' next call starts clean, and the method exits before logging, leaving edit mode
                ' active.
                If Msg = "2" Then
                    Msg = ""
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
                End If
                '添加LOG
                OperationLog(TextBox_SiteID.Text.ToString, TextBox_SiteName.Text, TextBox_SiteID.Text.ToString, "FLDQJC_UnitsFile_site", "UnitFile_001", "定期检测", "单位建档", "场所或部位", "修改", "修改", LoginName, StartTime, Format(Now(), "yyyy-MM-dd HH:mm:ss"), Department)
            End If
            ' The add path runs after the checks, so the city and district copied from the branch
            ' here replace whatever values were validated above.
            If isaddoredit_1 = 1 Then
                TextBox_SiteID.Text = Guid.NewGuid.ToString
                ' UpdateSource pushes the new GUID into the bound row at once, rather than waiting
                ' for the text box to lose focus.
                TextBox_SiteID.GetBindingExpression(TextBox.TextProperty).UpdateSource()
                TextBox_SiteBranchID.Text = TextBox_BranchID.Text
                TextBox_SiteUnitId.Text = TextBox_BRUnitID.Text
                TextBox_SiteCity.Text = TextBox_BranchCity.Text
                TextBox_SiteDis.Text = TextBox_BranchDis.Text
                ' New sites start with test mark 1 and take the detection unit name and code from
                ' the shared DetectionUnit values.
                TextBox_siteTestmark.Text = 1
                TextBox_SiteDetectionCode.Text = DetectionUnit_Code
                TextBox_SiteDetectionUnit.Text = DetectionUnit
                DataInformation("FLDQJC_UnitsFile_Site", "Insert")
                If Msg = "2" Then
                    Msg = ""
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
                End If
                '添加LOG
                OperationLog(TextBox_SiteID.Text.ToString, TextBox_SiteName.Text, TextBox_SiteID.Text.ToString, "FLDQJC_UnitsFile_site", "UnitFile_001", "定期检测", "单位建档", "场所或部位", "添加", "添加", LoginName, StartTime, Format(Now(), "yyyy-MM-dd HH:mm:ss"), Department)
            End If

            ' These names and IDs are copied from the unit and branch controls after
            ' DataInformation has already run for this save.
            TextBox_SiteUnitname.Text = Label105.Content
            TextBox_SiteBranchName.Text = Label_Branch.Content

            TextBox_Site_Industryid.Text = TextBox_IndustryID.Text
            TextBox_Site_IndustryName.Text = TextBox_industrytype.Text


            TextBox_sitebranchtypeid.Text = TextBox_BranchTypeID.Text
            TextBox_sitebranchtypename.Text = TextBox_BranchType.Text

            ' The shared mode and snapshot values are cleared so a later save cannot reuse this
            ' edit's comparison state.
            isaddoredit_1 = ""
            IS_Exist_count = 0
            strExist = ""
            strStateTag = ""
            strStateName = ""
            is_edit3(False)
            button_IsEnable3(True)
            Label_UnitsFileSite.Visibility = Windows.Visibility.Collapsed
            ' Reloading with "Select1" refills dada_Site, and dt1 is pointed at the refreshed
            ' first table.
            DataInformation("FLDQJC_UnitsFile_Site", "Select1")
            dt1 = dada_Site.Tables(0)
            MsgBox("保存成功！", MsgBoxStyle.Information, "提示")
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '场所修改
    Private Sub Site_button_edit_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Site_button_edit.Click
        ' Entering edit mode snapshots the current name, state tag, state name and closing flag.
        ' Save uses them for its duplicate check and to detect a state change.
        Try
            '锁定场所名称，是否建议检测和状态修改，填写状态变更说明
            isaddoredit_1 = 2

            strExist = TextBox_SiteName.Text
            strStateTag = TextBox_SiteStateTag.Text
            strStateName = TextBox_SiteState.Text
            If CheckBox_SiteIsclosing.IsChecked = True Then
                Site_isclose = True
            Else
                Site_isclose = False
            End If
            ' StartTime marks when editing began and is passed to OperationLog as the start of the
            ' operation.
            StartTime = Format(Now(), "yyyy-MM-dd HH:mm:ss")
            ' Each empty contact field is filled from the matching column of the branch grid's
            ' selected row. With no branch selected, SelectedItem is Nothing, and the resulting
            ' exception is reported by the Catch block.
            If TextBox_SiteSafetyOfficer.Text = "" Or TextBox_SiteSafetyOfficer.Text Is Nothing Then
                TextBox_SiteSafetyOfficer.Text = FLJC_UnitsFile_BranchDataGrid.SelectedItem("BrSafetyOfficer").ToString
            End If
            If TextBox_SiteSafetyOfficerPost.Text = "" Or TextBox_SiteSafetyOfficerPost.Text Is Nothing Then
                TextBox_SiteSafetyOfficerPost.Text = FLJC_UnitsFile_BranchDataGrid.SelectedItem("BrSafetyOfficerPost").ToString
            End If
            If TextBox_SiteSafetyOfficer_TEL.Text = "" Or TextBox_SiteSafetyOfficer_TEL.Text Is Nothing Then
                TextBox_SiteSafetyOfficer_TEL.Text = FLJC_UnitsFile_BranchDataGrid.SelectedItem("BrSafetyOfficer_TEL").ToString
            End If

            If TextBox_SiteSafetyOfficer_TEL1.Text = "" Or TextBox_SiteSafetyOfficer_TEL1.Text Is Nothing Then
                TextBox_SiteSafetyOfficer_TEL1.Text = FLJC_UnitsFile_BranchDataGrid.SelectedItem("BrSafetyOfficer_TEL1").ToString
            End If
            If TextBox_SiteContactPerson.Text = "" Or TextBox_SiteContactPerson.Text Is Nothing Then
                TextBox_SiteContactPerson.Text = FLJC_UnitsFile_BranchDataGrid.SelectedItem("BrContactPerson").ToString
            End If
            If TextBox_SiteContactPersonPost.Text = "" Or TextBox_SiteContactPersonPost.Text Is Nothing Then
                TextBox_SiteContactPersonPost.Text = FLJC_UnitsFile_BranchDataGrid.SelectedItem("BrContactPersonPost").ToString
            End If
            If TextBox_SiteContactPerson_TEL.Text = "" Or TextBox_SiteContactPerson_TEL.Text Is Nothing Then
                TextBox_SiteContactPerson_TEL.Text = FLJC_UnitsFile_BranchDataGrid.SelectedItem("BrContactPerson_TEL").ToString
            End If

            If TextBox_SiteContactPerson_TEL1.Text = "" Or TextBox_SiteContactPerson_TEL1.Text Is Nothing Then
                TextBox_SiteContactPerson_TEL1.Text = FLJC_UnitsFile_BranchDataGrid.SelectedItem("BrContactPerson_TEL1").ToString
            End If
            ' The fields are unlocked and the action buttons disabled until save or cancel
            ' finishes the edit.
            is_edit3(True)
            button_IsEnable3(False)
            Label_UnitsFileSite.Content = "正在修改检测场所信息..."
            Label_UnitsFileSite.Visibility = Windows.Visibility.Visible
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '场所取消
    Private Sub Site_button_cancel_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Site_button_cancel.Click
        Try
            ' In add mode the unsaved new row is taken to be the last row of the site table, and
            ' it is deleted.
            If isaddoredit_1 = 1 Then
                dada_Site.Tables(0).Rows(dada_Site.Tables(0).Rows.Count - 1).Delete()
            End If

            If isaddoredit_1 = 2 Then
                ' Setting DataContext to Nothing first forces the panel to rebind even though the
                ' selected grid item is the same object, so the fields re-read its values.
                WrapPanel_UnitsFileSite.DataContext = Nothing
                WrapPanel_UnitsFileSite.DataContext = FLJC_UnitsFile_SiteDataGrid.SelectedItem
            End If
            isaddoredit_1 = ""
            button_IsEnable3(True)
            is_edit3(False)
            Label_UnitsFileSite.Visibility = Windows.Visibility.Collapsed
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '场所删除
    Private Sub Site_button_dele_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Site_button_dele.Click
        Try
            ' Deletion needs both a non-empty grid and a loaded site ID; either missing value
            ' stops it.
            If FLJC_UnitsFile_SiteDataGrid.Items.Count = 0 Or TextBox_SiteID.Text = "" Then
                MsgBox("没有要删除的记录！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            Dim result As MsgBoxResult = MsgBox("真的要删除这条记录吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示")
            If result = MsgBoxResult.Yes Then
                '添加删除记录ID
                OperationLog(TextBox_SiteID.Text.ToString, TextBox_SiteName.Text, TextBox_SiteID.Text.ToString, "FLDQJC_UnitsFile_site", "UnitFile_001", "定期检测", "单位建档", "场所或部位", "删除", "删除", LoginName, StartTime, Format(Now(), "yyyy-MM-dd HH:mm:ss"), Department)
                DataInformation("FLDQJC_UnitsFile_Site", "Delete")
                ' On the "2" failure flag the grid is not reloaded and no success message appears.
                If Msg = "2" Then
                    Msg = ""
                    Exit Sub
                End If
                DataInformation("FLDQJC_UnitsFile_Site", "Select1")
                MsgBox("删除成功！", MsgBoxStyle.Information, "提示")
            End If
            ' is_edit1(False) runs whether the user confirmed or declined the deletion.
            is_edit1(False)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '查看日志
    Private Sub button_SiteLog_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles button_SiteLog.Click
        Try
            ' OperationLogID is shared state that the log window reads to pick this site's
            ' entries. ShowDialog blocks until the window closes.
            OperationLogID = TextBox_SiteID.Text
            Dim CWindow As New Window_Public_OperationLog
            CWindow.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


End Class
