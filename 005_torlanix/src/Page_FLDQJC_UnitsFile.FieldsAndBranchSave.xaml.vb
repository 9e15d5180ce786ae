' Handles the save, edit, cancel and delete buttons for the branch section of a unit-file page.
' The edit handler sets the mode field to "2" and stores the branch's name, state tag, state name
' and closing flag in module fields, so that save can check for duplicate names and detect a state
' change. Save checks the required fields and maps the state text to a tag and a closing flag. It
' then calls DataInformation with Insert or Update, depending on the mode, writes an operation
' log, and pushes any state change down to the site rows of the same branch through the service.
' Cancel and a completed save both clear the mode back to "" so that the next action starts clean.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Data
Imports C1.WPF.Excel
Imports C1.C1Excel
Imports Microsoft.Win32
Imports System.Windows.Forms

Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page

#Region "**********定义模块级变量************"
    ''' <summary>
    ''' Mode flag: "1" means adding, "2" means editing, and "" means idle. The save and cancel
    ''' handlers branch on these values as strings.
    ''' </summary>
    Dim isaddoredit_1 As String
    Dim txtMsg As String
    Dim daSet As DataSet
    Dim txtAffectRows As Integer
    ''' <summary>
    ''' Count of rows with the entered branch name, as returned by IS_Exist during save.
    ''' </summary>
    Dim IS_Exist_count As Short
    ''' <summary>
    ''' Branch name as it stood when editing began, so save can tell whether the user renamed the
    ''' record.
    ''' </summary>
    Dim strExist As String
    ''' <summary>
    ''' State tag and state name as they stood when editing began. Save compares them with the
    ''' current values to detect a state change.
    ''' </summary>
    Dim strStateTag As String
    Dim strStateName As String
    ''' <summary>
    ''' Closing flag as it stood at the last edit. It stays False until an edit sets it.
    ''' </summary>
    Dim BR_isclose As Boolean
    Dim the_svc As New SVC.Service1
    Dim dada_Branch As DataSet

    ''' <summary>
    ''' Passed twice into the service call that updates site rows.
    ''' </summary>
    Private sp As Boolean
    ''' <summary>
    ''' DataInformation results are checked through this field: a value of "2" makes the calling
    ''' handler stop, and the handler clears it so the next call starts fresh.
    ''' </summary>
    Private Msg As String

    ''' <summary>
    ''' These shared values are passed into the service call that updates site rows.
    ''' </summary>
    Public Shared province_name As String
    Public Shared city_name As String
    Public Shared district_name As String
#End Region


#Region "**********branch部分按钮事件************"
    Private Sub BR_button_save_Click(sender As Object, e As RoutedEventArgs) Handles BR_button_save.Click

        Try
            If TextBox_BRName.Text = "" Then
                MsgBox("机构名称不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BRName.Focus()
                Exit Sub
            End If
            IS_Exist_count = IS_Exist("机构", "fldqjc_unitsfile_branch", "brname", TextBox_BRName.Text)
            ' In add mode, any existing match rejects the name. In edit mode with the name
            ' unchanged, the record itself counts once, so only a count above 1 rejects it. For
            ' example, editing "A" without renaming gives a count of 1 and passes. Renaming it to
            ' "B" when one "B" already exists gives a count of 1 and is rejected.
            If (IS_Exist_count >= 1 And isaddoredit_1 = "1") Or (strExist = TextBox_BRName.Text And IS_Exist_count > 1 And isaddoredit_1 = "2") Or _
                ((strExist <> TextBox_BRName.Text) And IS_Exist_count >= 1 And isaddoredit_1 = "2") Then
                ' A count above 1 means duplicates already exist, so the message also asks the
                ' user to delete the extra records.
                If IS_Exist_count = 1 Then
                    MsgBox("下属机构<" & TextBox_BRName.Text & ">已经存在，数量为:" & IS_Exist_count.ToString & "个，不能重复添加！", MsgBoxStyle.Information, "提示")
                Else
                    MsgBox("下属机构<" & TextBox_BRName.Text & ">已经存在，数量为:" & IS_Exist_count.ToString & "个，不能重复添加，原来已经有重复的记录，请删除不需要的记录！", MsgBoxStyle.Information, "提示")
                End If
                TextBox_BRName.Text = ""
                TextBox_BRName.Focus()
                Exit Sub
            End If

            ' States tagged 1 and 2 leave the branch open, and tags 3 to 6 mark it closing. Any
            ' state text not listed falls back to tag "1" and open. This mapping runs before the
            ' remaining checks, so the tag and checkbox change even if a later check stops the
            ' save.
            Select Case TextBox_BRState.Text
                Case "受检"
                    CheckBox_BranchIsclosing.IsChecked = False
                    TextBox_BRStateTag.Text = "1"
                Case "拒检"
                    CheckBox_BranchIsclosing.IsChecked = False
                    TextBox_BRStateTag.Text = "2"
                Case "建档中"
                    CheckBox_BranchIsclosing.IsChecked = True
                    TextBox_BRStateTag.Text = "3"
                Case "停业"
                    CheckBox_BranchIsclosing.IsChecked = True
                    TextBox_BRStateTag.Text = "4"
                Case "注销"
                    CheckBox_BranchIsclosing.IsChecked = True
                    TextBox_BRStateTag.Text = "5"
                Case "作废"
                    CheckBox_BranchIsclosing.IsChecked = True
                    TextBox_BRStateTag.Text = "6"
                Case Else
                    CheckBox_BranchIsclosing.IsChecked = False
                    TextBox_BRStateTag.Text = "1"
            End Select

            If TextBox_BranchCity.Text = "" Then
                MsgBox("所在市不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BranchCity.Focus()
                Exit Sub
            End If

            If TextBox_BranchDis.Text = "" Then
                MsgBox("所在县区不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BranchDis.Focus()
                Exit Sub
            End If

            If TextBox_BRAddress.Text = "" Then
                MsgBox("所在地址不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BRAddress.Focus()
                Exit Sub
            End If

            If TextBox_BrGpsn.Text = "" Then
                MsgBox("GPS纬度不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BrGpsn.Focus()
                Exit Sub
            End If
            If TextBox_BrGpse.Text = "" Then
                MsgBox("GPS经度不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BrGpse.Focus()
                Exit Sub
            End If
            If TextBox_BrGpsh.Text = "" Then
                MsgBox("GPS海拔高度不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BrGpsh.Focus()
                Exit Sub
            End If

            If TextBox_BranchType.Text = "" Then
                MsgBox("机构类别不能为空！", MsgBoxStyle.Information, "提示")
                Button_BranchType.Focus()
                Exit Sub
            End If

            If TextBox_BrSafetyOfficer.Text = "" Then
                MsgBox("安全负责人不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BrSafetyOfficer.Focus()
                Exit Sub
            End If
            If TextBox_BrSafetyOfficer_part.Text = "" Then
                MsgBox("安全负责人所在部门不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BrSafetyOfficer_part.Focus()
                Exit Sub
            End If
            If TextBox_BrSafetyOfficer_tel.Text = "" Then
                MsgBox("安全负责人电话不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BrSafetyOfficer_tel.Focus()
                Exit Sub
            End If
            If TextBox_BrSafetyOfficer_tel1.Text = "" Then
                MsgBox("安全负责人手机不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BrSafetyOfficer_tel1.Focus()
                Exit Sub
            End If
            If TextBox_contPersoncontPerson.Text = "" Then
                MsgBox("联系人不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_contPersoncontPerson.Focus()
                Exit Sub
            End If
            If TextBox_BRcontPerson_part.Text = "" Then
                MsgBox("联系人所在部门不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BRcontPerson_part.Focus()
                Exit Sub
            End If
            If TextBox_BRcontPerson_tel.Text = "" Then
                MsgBox("联系人电话不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BRcontPerson_tel.Focus()
                Exit Sub
            End If

            If TextBox_DepartmentName.Text = "" Then
                MsgBox("该机构所属片区或负责检测的部门不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_DepartmentName.Focus()
                Exit Sub
            End If
            ' When a closing state has no change time, the field is filled with the current time
            ' and locked. The save still stops here, so the user must press save again.
            If CheckBox_BranchIsclosing.IsChecked = True Then
                If TextBox_BRClosingTime.Text = "" Then
                    MsgBox("该机构状态已经变更，变更时间不能为空！", MsgBoxStyle.Information, "提示")
                    TextBox_BRClosingTime.Text = Now()
                    TextBox_BRClosingTime.Focus()
                    TextBox_BRClosingTime.IsReadOnly = True
                    Exit Sub
                End If
            End If
            ' The wait cursor is reset to the arrow on every exit path below, including the Catch.
            Me.Cursor = System.Windows.Input.Cursors.Wait

            If isaddoredit_1 = "1" Then

                DataInformation("FLDQJC_UnitsFile_Branch", "Insert")
                ' A failed insert leaves the page in add mode, so the user can correct the entry
                ' and retry.
                If Msg = "2" Then
                    Msg = ""
                    Me.Cursor = System.Windows.Input.Cursors.Arrow
                    Exit Sub
                End If

                OperationLog(TextBox_BranchID.Text.ToString, TextBox_BRName.Text, TextBox_BranchID.Text.ToString, "FLDQJC_UnitsFile_Branch", "UnitFile_001", "定期检测", "单位建档", "下属机构", "添加", "添加", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
            End If
            If isaddoredit_1 = "2" Then
                ' The state name is compared with the name captured at edit time. On a change, a
                ' history entry is appended to the notes and the change time is set to now.
                If Me.TextBox_BRState.Text <> strStateName Then
                    TextBox_BR_StateNotes.Text = TextBox_BR_StateNotes.Text & "--" & Now() & "从状态<" & strStateName & ">修改为<" & TextBox_BRState.Text & ">"

                    TextBox_BRClosingTime.Text = Now()

                End If
                ' An upload tag of exactly "1" becomes "-1" before the update. Any other value is
                ' saved unchanged.
                If TextBox_Branch_UploadTag.Text = "1" Then
                    TextBox_Branch_UploadTag.Text = "-1"
                End If
                DataInformation("FLDQJC_UnitsFile_Branch", "Update")
                If Msg = "2" Then
                    Msg = ""
                    Me.Cursor = System.Windows.Input.Cursors.Arrow
                    Exit Sub
                End If

                OperationLog(TextBox_BranchID.Text.ToString, TextBox_BRName.Text, TextBox_BranchID.Text.ToString, "FLDQJC_UnitsFile_Branch", "UnitFile_001", "定期检测", "单位建档", "下属机构", "修改", "修改", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
            End If
            ' ExplicitUpdate is called only after the insert or update has succeeded.
            Call ExplicitUpdate(WrapPanel_UnitsFileBranch)
            is_edit2(False)
            Button_IsEnable2(True)
            Me.Label_UnitsFileBranch.Visibility = Windows.Visibility.Collapsed
            MsgBox("保存成功！", MsgBoxStyle.Information, "提示")

            ' The site update runs when the closing flag differs from the one captured at edit
            ' time, or when in edit mode the tag changed. In add mode, BR_isclose holds the last
            ' edit's value or False, so a new branch saved in a closing state also triggers the
            ' update.
            If (BR_isclose <> CheckBox_BranchIsclosing.IsChecked) Or (TextBox_BRStateTag.Text <> strStateTag And isaddoredit_1 = "2") = True Then
                If TextBox_BRClosingTime.Text = "" Then
                    ' This date-only fallback applies only when no change time was set earlier in
                    ' the handler.
                    TextBox_BRClosingTime.Text = Format(Now, "yyyy-MM-dd")
                End If

                daSet = Nothing
                txtMsg = ""
                txtAffectRows = 0
                ' Every site row with this Branchid receives the branch's closing flag, change
                ' time and state tag, and a history entry is appended to its change info. Quotes
                ' in text values are doubled before being placed in the statement. CDate throws on
                ' text it cannot read as a date, which sends control to the Catch after the branch
                ' itself has already been saved.
                daSet = the_svc.EXE_SQL_UnitsFile("", "update  FLDQJC_UnitsFile_Site set SiteIsClosing='" & CheckBox_BranchIsclosing.IsChecked & "',SiteClosingTime='" & CDate(TextBox_BRClosingTime.Text) & "',state='" & Replace(TextBox_BRStateTag.Text, "'", "''") & "',State_Change_Info=isnull(State_Change_Info,'>') +'--" & CStr(Now()) & "从状态<" & Replace(strStateName, "'", "''") & ">修改为<" & Replace(TextBox_BRState.Text, "'", "''") & ">' where Branchid='" & Replace(TextBox_BranchID.Text, "'", "''") & "'", txtMsg, txtAffectRows, sp, False, sp, Nothing, province_name, city_name, district_name, sp1, True)
                MsgBox("由于修改了本机构的<当前状态>属性，该机构下属的所有场所的<当前状态>属性同时进行了更改并保存成功！", MsgBoxStyle.Information, "提示")

            End If


            ' The grid is rebound to the first table of dada_Branch so that it shows the saved
            ' row.
            FLJC_UnitsFile_BranchDataGrid.ItemsSource = dada_Branch.Tables(0).DefaultView

            ' Clearing the mode and the snapshots means a later save without edit or add runs
            ' neither the insert nor the update path.
            isaddoredit_1 = ""
            IS_Exist_count = 0
            strExist = ""
            strStateTag = ""
            strStateName = ""
            Me.Cursor = System.Windows.Input.Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    Private Sub BR_button_edit_Click(sender As Object, e As RoutedEventArgs) Handles BR_button_edit.Click

        Try

            ' The integer 2 is converted to the string "2", which the save and cancel handlers
            ' compare against.
            isaddoredit_1 = 2

            ' The name, state and closing flag are captured before any change is made, giving save
            ' its baseline for the duplicate check and state comparison.
            strExist = TextBox_BRName.Text

            strStateTag = TextBox_BRStateTag.Text
            strStateName = TextBox_BRState.Text
            If CheckBox_BranchIsclosing.IsChecked = True Then
                BR_isclose = True
            Else
                BR_isclose = False
            End If

            ' StartTime is later passed to OperationLog when the save completes.
            StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
            is_edit2(True)
            Call Button_IsEnable2(False)
            Me.Label_UnitsFileBranch.Content = "正在修改下属机构信息..."
            Me.Label_UnitsFileBranch.Visibility = Windows.Visibility.Visible
            ' A branch tagged "0" keeps only a few fields editable. The delete handler refuses to
            ' remove such a branch, describing it as the legal-person unit itself.
            If TextBox_BranchTag.Text = "0" Then
                TextBox_BRName.IsReadOnly = True
                TextBox_BrGpse.IsReadOnly = True
                TextBox_BrGpsn.IsReadOnly = True
                TextBox_BrGpsh.IsReadOnly = True
                TextBox_BranchCity.IsReadOnly = True
                TextBox_BranchDis.IsReadOnly = True
                TextBox_BRAddress.IsReadOnly = True
                TextBox_BrSafetyOfficer.IsReadOnly = True
                TextBox_BrSafetyOfficer_part.IsReadOnly = True
                TextBox_BrSafetyOfficer_tel.IsReadOnly = True
                TextBox_BrSafetyOfficer_tel1.IsReadOnly = True
                TextBox_contPersoncontPerson.IsReadOnly = True
                TextBox_BRcontPerson_part.IsReadOnly = True
                TextBox_BRcontPerson_tel.IsReadOnly = True
                TextBox_BRcontPerson_tel1.IsReadOnly = True
                BR_Button_Pro.IsEnabled = False
                Button_BranchType.IsEnabled = False
                Combobox_BRState.IsEnabled = False
                TextBox_BR_StateNotes.IsReadOnly = True
            End If

            ' The department field is locked in every edit, whatever the branch tag.
            TextBox_DepartmentName.IsReadOnly = True
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub BR_button_cancel_Click(sender As Object, e As RoutedEventArgs) Handles BR_button_cancel.Click
        Try

            ' In add mode, the last row of table 0 is treated as the unsaved new branch and is
            ' deleted.
            If isaddoredit_1 = "1" Then
                dada_Branch.Tables(0).Rows(dada_Branch.Tables(0).Rows.Count - 1).Delete()
            End If
            If isaddoredit_1 = "2" Then
                ' Setting the DataContext to Nothing first forces the bindings to reload from the
                ' selected grid item, which discards unsaved text edits.
                Me.WrapPanel_UnitsFileBranch.DataContext = Nothing
                Me.WrapPanel_UnitsFileBranch.DataContext = Me.FLJC_UnitsFile_BranchDataGrid.SelectedItem
            End If
            isaddoredit_1 = ""
            Button_IsEnable2(True)
            is_edit2(False)
            Me.Label_UnitsFileBranch.Visibility = Windows.Visibility.Collapsed
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub BR_button_dele_Click(sender As Object, e As RoutedEventArgs) Handles BR_button_dele.Click
        Try


            ' Both an empty grid and a blank branch ID count as having nothing to delete.
            If Me.FLJC_UnitsFile_BranchDataGrid.Items.Count = 0 Or TextBox_BranchID.Text = "" Then
                MsgBox("没有要删除的记录！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If


            If Me.TextBox_BranchTag.Text = "0" Then
                MsgBox("该机构是独立法人单位本身，不能删除！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If

            If MsgBox("删除这条记录将会导致这个机构下属的所有场所和检测报告都被删除，删除后不可恢复，真的要删除这条记录吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                ' The log entry is written before the delete is attempted, so it exists even if
                ' DataInformation then reports failure.
                OperationLog(TextBox_BranchID.Text.ToString, TextBox_BRName.Text, TextBox_BranchID.Text.ToString, "FLDQJC_UnitsFile_Branch", "UnitFile_001", "定期检测", "单位建档", "下属机构", "删除", "删除", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                DataInformation("FLDQJC_UnitsFile_Branch", "Delete")
                ' On failure, the handler exits without reloading, leaving the grid as it was.
                If Msg = "2" Then
                    Msg = ""
                    Exit Sub
                End If
                ' The branch data is reloaded after a successful delete so the removed row
                ' disappears.
                DataInformation("FLDQJC_UnitsFile_Branch", "Select")
                MsgBox("删除成功！", MsgBoxStyle.Information, "提示")
            End If
            ' Edit mode is turned off even when the user answers No.
            is_edit2(False)
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("删除没有成功！错误原因：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
#End Region

End Class
