' Keeps a branch's state caption, numeric state tag and closing checkbox in step. It also opens a
' report window listing the selected branch's detection reports, and takes a department choice
' from a picker dialog. For the site grid it handles record navigation, appends a new site row
' prefilled from the selected branch, and blocks duplicate site names while adding.
' Site_button_AddNew_Click and TextBox_SiteName_LostFocus share state: the add handler sets
' isaddoredit_1 to 1, and the name check runs only while that flag is set and the add button is
' disabled.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives


Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' DataSet whose first table is the site grid's source; it must already hold that table before
    ''' a site is added, since new rows are appended to Tables(0).
    ''' </summary>
    Dim dada_Site As DataSet


    ''' <summary>
    ''' Maps the chosen caption to tag "1" to "6": the first two states clear the closing checkbox,
    ''' the other four set it. For example, "停业" gives tag "4" with the box checked. Text matching
    ''' no case leaves every field unchanged. Setting the tag also fires
    ''' TextBox_BRStateTag_TextChanged, which writes the same caption again.
    ''' </summary>
    Private Sub Combobox_BRState_DropDownClosed(sender As Object, e As EventArgs) Handles Combobox_BRState.DropDownClosed
        Try
            Dim BRState As String = Combobox_BRState.Text
            Select Case BRState
                Case "受检"
                    CheckBox_BranchIsclosing.IsChecked = False
                    TextBox_BRStateTag.Text = "1"
                    TextBox_BRState.Text = "受检"
                Case "拒检"
                    CheckBox_BranchIsclosing.IsChecked = False
                    TextBox_BRStateTag.Text = "2"
                    TextBox_BRState.Text = "拒检"
                Case "建档中"
                    CheckBox_BranchIsclosing.IsChecked = True
                    TextBox_BRStateTag.Text = "3"
                    TextBox_BRState.Text = "建档中"
                Case "停业"
                    CheckBox_BranchIsclosing.IsChecked = True
                    TextBox_BRStateTag.Text = "4"
                    TextBox_BRState.Text = "停业"
                Case "注销"
                    CheckBox_BranchIsclosing.IsChecked = True
                    TextBox_BRStateTag.Text = "5"
                    TextBox_BRState.Text = "注销"
                Case "作废"
                    CheckBox_BranchIsclosing.IsChecked = True
                    TextBox_BRStateTag.Text = "6"
                    TextBox_BRState.Text = "作废"
            End Select
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Reverse mapping from tag to caption, for when the tag is set from loaded data or code. Any
    ''' other value, including empty, shows the tag-1 caption. The closing checkbox is not touched
    ''' here.
    ''' </summary>
    Private Sub TextBox_BRStateTag_TextChanged(sender As Object, e As TextChangedEventArgs) Handles TextBox_BRStateTag.TextChanged
        Try
            Dim BRStateTag As String = TextBox_BRStateTag.Text
            Select Case BRStateTag
                Case "1"
                    TextBox_BRState.Text = "受检"
                Case "2"
                    TextBox_BRState.Text = "拒检"
                Case "3"
                    TextBox_BRState.Text = "建档中"
                Case "4"
                    TextBox_BRState.Text = "停业"
                Case "5"
                    TextBox_BRState.Text = "注销"
                Case "6"
                    TextBox_BRState.Text = "作废"
                Case Else
                    TextBox_BRState.Text = "受检"
            End Select
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only where it is attached from markup or code.
    ''' </summary>
    Private Sub View_PP1(sender As Object, e As RoutedEventArgs)
        Try
            Dim branchId As String

            ' Reads the column by name from the selected grid row; with no row selected this
            ' throws and the Catch shows the error.
            branchId = FLJC_UnitsFile_BranchDataGrid.SelectedItem("BranchID").ToString
            ' Single quotes in the ID are doubled so the value stays inside the SQL literal, and
            ' only rows with TestMark of 1 or more are returned. The returned row count, read from
            ' txtAffectRows, bounds the copy loop below.
            daSet = the_svc.EXE_SQL_CAL("", "Select * From FLDQJC_BasicInformation Where TestMark>=1 and BranchID= '" & branchId.Replace("'", "''") & "'", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' With zero matching reports the method returns before any report window is created.
            If txtAffectRows = 0 Then
                MsgBox("该机构没有检测报告！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                Exit Sub
            End If
            Dim rpt As New Page_FLDQJC_UnitsFile_Report
            rpt.Show()

            Dim DT As New DataTable("t1")
            ' Only indices 1 to 6 are filled and added to the table, matching the loop that
            ' follows.
            Dim DC(6) As DataColumn
            DC(1) = New DataColumn("SerialNumber", Type.GetType("System.String"))
            DC(2) = New DataColumn("TestDate", Type.GetType("System.String"))
            DC(3) = New DataColumn("UnitName", Type.GetType("System.String"))
            DC(4) = New DataColumn("BranchName", Type.GetType("System.String"))
            DC(5) = New DataColumn("SiteName", Type.GetType("System.String"))
            DC(6) = New DataColumn("ReportTypeName", Type.GetType("System.String"))

            For I As Integer = 1 To 6
                DT.Columns.Add(DC(I))
            Next

            Dim D As DataRow
            Dim J As Integer
            ' Copies each returned row, moving lower-case source columns into the report's column
            ' names; the bound is txtAffectRows rather than Rows.Count, so the two must agree.
            For J = 0 To txtAffectRows - 1
                D = DT.NewRow
                D("SerialNumber") = daSet.Tables(0).Rows(J).Item("serialnumber")
                D("TestDate") = daSet.Tables(0).Rows(J).Item("testdate")
                D("UnitName") = daSet.Tables(0).Rows(J).Item("unitname")
                D("BranchName") = daSet.Tables(0).Rows(J).Item("branchname")
                D("SiteName") = daSet.Tables(0).Rows(J).Item("sitename")
                D("ReportTypeName") = daSet.Tables(0).Rows(J).Item("ReportTypeName")
                DT.Rows.Add(D)
            Next

            ' The table is handed to the already shown window first, and only then are its two
            ' handlers called with Nothing arguments.
            rpt.Show_DataGrid_Item(DT)

            rpt.ComboBox1_DropDownOpened(Nothing, Nothing)
            rpt.FLJC_UnitsFile_BranchDataGrid_SelectionChanged(Nothing, Nothing)
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' The dialog hands back its choice through the shared DepartmentID_String and
    ''' DepartmentName_String. These are copied only when DialogResult is True.
    ''' </summary>
    Private Sub Button_brDepartment_Click(sender As Object, e As RoutedEventArgs) Handles Button_BRDepartment.Click
        Try
            Dim dialog As New Window_DepartmentSelect
            dialog.ShowDialog()
            If dialog.DialogResult = True Then
                TextBox_DepartmentID.Text = DepartmentID_String
                TextBox_DepartmentName.Text = DepartmentName_String
            End If
            ' Cleared whether or not the choice was accepted, so a later cancelled dialog cannot
            ' reuse an old value.
            DepartmentID_String = ""
            DepartmentName_String = ""
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Site_button_first_Click(sender As Object, e As RoutedEventArgs) Handles Site_button_first.Click
        FLJC_UnitsFile_SiteDataGrid.SelectedIndex = 0
    End Sub

    Private Sub Site_button_previous_Click(sender As Object, e As RoutedEventArgs) Handles Site_Button_previous.Click
        ' From index 0 this sets -1, which leaves the grid with no selection.
        FLJC_UnitsFile_SiteDataGrid.SelectedIndex = FLJC_UnitsFile_SiteDataGrid.SelectedIndex - 1
    End Sub

    Private Sub Site_button_next_Click(sender As Object, e As RoutedEventArgs) Handles Site_button_next.Click
        FLJC_UnitsFile_SiteDataGrid.SelectedIndex = FLJC_UnitsFile_SiteDataGrid.SelectedIndex + 1
    End Sub

    Private Sub Site_button_last_Click(sender As Object, e As RoutedEventArgs) Handles Site_button_last.Click
        ' On an empty grid this sets -1, meaning no selection.
        FLJC_UnitsFile_SiteDataGrid.SelectedIndex = FLJC_UnitsFile_SiteDataGrid.Items.Count - 1
    End Sub

    Private Sub Site_button_AddNew_Click(sender As Object, e As RoutedEventArgs) Handles Site_button_AddNew.Click
        Try
            ' A new site needs a branch as its parent, so nothing happens until the branch label
            ' is filled.
            If Label_Branch.Content = "" Or Label_Branch.Content = Nothing Or Len(Label_Branch.Content) < 1 Then
                MsgBox("请选择要添加场所的机构！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, SoftWare_Name)
                Exit Sub
            End If
            Me.Cursor = System.Windows.Input.Cursors.Wait
            StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
            ' Marks add mode; TextBox_SiteName_LostFocus checks this flag before running the
            ' duplicate-name check.
            isaddoredit_1 = 1

            is_edit3(True)
            Label_UnitsFileSite.Content = "正在添加检测场所信息..."
            Label_UnitsFileSite.Visibility = Windows.Visibility.Visible

            Dim newRow As DataRow
            newRow = dada_Site.Tables(0).NewRow()
            ' A fresh GUID keys the site, and the unit and branch keys and names come from the
            ' form so the row belongs to the current branch.
            newRow("SiteID") = Guid.NewGuid.ToString
            newRow("UnitID") = TextBox_UnitID.Text
            newRow("UnitName") = TextBox_Unitname.Text
            newRow("BranchID") = TextBox_BranchID.Text
            newRow("BranchName") = TextBox_BRName.Text
            dada_Site.Tables(0).Rows.Add(newRow)
            ' Rebinding and then selecting the last item puts the new row under the edit fields.
            FLJC_UnitsFile_SiteDataGrid.ItemsSource = dada_Site.Tables(0).DefaultView
            FLJC_UnitsFile_SiteDataGrid.SelectedIndex = FLJC_UnitsFile_SiteDataGrid.Items.Count - 1

            ' City and district are copied from the branch fields, and the officer and contact
            ' details from the selected branch grid row.
            TextBox_SiteCity.Text = TextBox_BranchCity.Text
            TextBox_SiteDis.Text = TextBox_BranchDis.Text
            TextBox_SiteSafetyOfficer.Text = FLJC_UnitsFile_BranchDataGrid.SelectedItem("BrSafetyOfficer").ToString
            TextBox_SiteSafetyOfficerPost.Text = FLJC_UnitsFile_BranchDataGrid.SelectedItem("BrSafetyOfficerPost").ToString
            TextBox_SiteSafetyOfficer_TEL.Text = FLJC_UnitsFile_BranchDataGrid.SelectedItem("BrSafetyOfficer_TEL").ToString
            TextBox_SiteSafetyOfficer_TEL1.Text = FLJC_UnitsFile_BranchDataGrid.SelectedItem("BrSafetyOfficer_TEL1").ToString
            TextBox_SiteContactPerson.Text = FLJC_UnitsFile_BranchDataGrid.SelectedItem("BrContactPerson").ToString
            TextBox_SiteContactPersonPost.Text = FLJC_UnitsFile_BranchDataGrid.SelectedItem("BrContactPersonPost").ToString
            TextBox_SiteContactPerson_TEL.Text = FLJC_UnitsFile_BranchDataGrid.SelectedItem("BrContactPerson_TEL").ToString
            TextBox_SiteContactPerson_TEL1.Text = FLJC_UnitsFile_BranchDataGrid.SelectedItem("BrContactPerson_TEL1").ToString
            ' A new site starts in state tag "1" with its caption, not closing, with upload tag 0
            ' and the logged-in user as the entry person.
            CheckBox_SiteIsclosing.IsChecked = False
            TextBox_SiteStateTag.Text = "1"
            TextBox_SiteState.Text = "受检"
            TextBox_sitecreatetime.Text = Now
            TextBox_Site_UploadTag.Text = 0
            TextBox_SiteEntryPersonnel.Text = LoginName

            ' Holds the user and start time with a trailing "～" so an end time can be appended
            ' later.
            Report_AddTime = LoginName & "  于 " & Format(Now, "yyyy-MM-dd HH:mm:ss") & "～"
            button_IsEnable3(False)
            Me.Cursor = System.Windows.Input.Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub TextBox_SiteName_LostFocus(sender As Object, e As RoutedEventArgs) Handles TextBox_SiteName.LostFocus
        Try
            ' Runs only during an add with Site_button_AddNew disabled; editing an existing site
            ' skips the check.
            If isaddoredit_1 = "1" And Site_button_AddNew.IsEnabled = False Then


                ' IS_Exist returns how many site records already carry this name. Exactly 1 gives
                ' the plain message, and more than 1 also says that duplicates already exist.
                IS_Exist_count = IS_Exist("场所", "fldqjc_unitsfile_site", "sitename", TextBox_SiteName.Text)
                If IS_Exist_count > 0 Then
                    If IS_Exist_count = 1 Then
                        MsgBox("场所<" & TextBox_SiteName.Text & ">已经存在，数量为:" & IS_Exist_count.ToString & "个，不能重复添加！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                    Else
                        MsgBox("场所<" & TextBox_SiteName.Text & ">已经存在，数量为:" & IS_Exist_count.ToString & "个，不能重复添加，原来已经有重复的记录，请删除不需要的记录！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                    End If
                    ' Clearing the name and returning focus forces a different name before saving;
                    ' the count is reset for the next check.
                    TextBox_SiteName.Text = ""
                    TextBox_SiteName.Focus()
                    IS_Exist_count = 0
                End If
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

End Class
