' Handles the branch part of the units-file page. It exports every branch row to an Excel sheet,
' keeps the detail panel, site grid and paging buttons in step with the branch grid selection,
' switches controls between view and edit mode, and opens pickers for place, branch type, map
' point and dates. Data comes from the_svc.EXE_SQL_UnitsFile as a DataSet whose first table feeds
' either the sheet or the grids. Page-level state carries values between these handlers and their
' dialogs: strSQL, dateTable, txtMsg, BranchId, dada_Site, the GPS_* values and
' FLDQJC_Return_BranchType. is_edit2 and Button_IsEnable2 take flags of opposite sense: True in
' is_edit2 unlocks the inputs, while True in Button_IsEnable2 enables the browse buttons and
' disables save and cancel.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Microsoft.Office.Interop

Imports Microsoft.Reporting.WinForms


Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page
#Region "备份数据"
    '下属机构数据的导出
    Private Sub BR_button_DC_Click(sender As Object, e As RoutedEventArgs) Handles BR_button_DC.Click
        Try
            Dim ds As DataSet
            ' The select list fixes the sheet's column order. Each name is matched to a header in
            ' the chain below, and a column not listed there keeps whatever title was last
            ' assigned to ExeclTable_Title.
            strSQL = "select BrName,City,BrAddress,BrGPS_N,BrGPS_E,BrGPS_H,Branch_Type,BrBuildDate,BrOverview,Brproduct,BrDangerousSource,BrSafetyOfficer,BrSafetyOfficer_TEL,BrSafetyOfficer_TEL1,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1,BrLPSInstall,SiteNumber from FLDQJC_UnitsFile_Branch"
            ds = New DataSet
            ' The first table of the returned DataSet is used. txtMsg and txtAffectRows are passed
            ' along, and the sync handler below reads txtMsg back after the same call as its
            ' status text.
            ds = the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                           province_name, city_name, district_name, sp1, True)
            dateTable = ds.Tables(0)
            ' With no rows, no save dialog or Excel instance is created; a no-record message is
            ' shown instead.
            If dateTable.Rows.Count > 0 Then
                '选择路径，文件名
                Dim sFileName As String
                Dim xlApp As Object
                Dim xRow, xCol As Integer
                Dim mytitle As String

                Dim saveFileDlg As New Microsoft.Win32.SaveFileDialog
                saveFileDlg.Filter = "Excel文件(.xls)|*.xls"

                ' Cancelling or closing the dialog yields False, so the handler returns before
                ' Excel is started.
                If saveFileDlg.ShowDialog() = False Then
                    Return
                Else
                    sFileName = saveFileDlg.FileName  'FileName是文件全路径，绝对地址，如：D:\test.xls
                End If

                xlApp = CreateObject("Excel.Application")
                xlApp = New Excel.Application
                '禁止警报信息 
                xlApp.DisplayAlerts = False

                ' Adds one blank workbook. The Cells writes below go to its active sheet, and
                ' Workbooks(1) later refers to this same workbook.
                xlApp.Workbooks.Add(True)
                xlApp.Visible = False


                '标题行
                For xCol = 0 To dateTable.Columns.Count - 1
                    ' The column name is compared against each database field. For example, column
                    ' 0 is BrName, so its Chinese header lands in cell (1,1).
                    mytitle = dateTable.Columns.Item(xCol).ToString
                    If mytitle = "BrName" Then
                        ExeclTable_Title = "下属机构名称"
                    ElseIf mytitle = "City" Then
                        ExeclTable_Title = "所在市"
                    ElseIf mytitle = "BrAddress" Then
                        ExeclTable_Title = "地址"
                    ElseIf mytitle = "BrGPS_N" Then
                        ExeclTable_Title = "GPS纬度N"
                    ElseIf mytitle = "BrGPS_E" Then
                        ExeclTable_Title = "GPS经度E"
                    ElseIf mytitle = "BrGPS_H" Then
                        ExeclTable_Title = "海拔高度"
                    ElseIf mytitle = "Branch_Type" Then
                        ExeclTable_Title = "机构类别"
                    ElseIf mytitle = "BrBuildDate" Then
                        ExeclTable_Title = "成立日期"
                    ElseIf mytitle = "BrOverview" Then
                        ExeclTable_Title = "机构或部门概况"
                    ElseIf mytitle = "Brproduct" Then
                        ExeclTable_Title = "主要产品"
                    ElseIf mytitle = "BrDangerousSource" Then
                        ExeclTable_Title = "重大危险源"
                    ElseIf mytitle = "BrSafetyOfficer" Then
                        ExeclTable_Title = "安全负责人"
                    ElseIf mytitle = "BrSafetyOfficer_TEL" Then
                        ExeclTable_Title = "安全负责人电话"
                    ElseIf mytitle = "BrSafetyOfficer_TEL1" Then
                        ExeclTable_Title = "安全负责人手机"
                    ElseIf mytitle = "BrContactPerson" Then
                        ExeclTable_Title = "业务联系人"
                    ElseIf mytitle = "BrContactPerson_TEL" Then
                        ExeclTable_Title = "业务联系人电话"
                    ElseIf mytitle = "BrContactPerson_TEL1" Then
                        ExeclTable_Title = "业务联系人手机"
                    ElseIf mytitle = "BrLPSInstall" Then
                        ExeclTable_Title = "防雷装置情况"
                    ElseIf mytitle = "SiteNumber" Then
                        ExeclTable_Title = "场所或部位数量"
                    End If
                    ' Excel cells are 1-based, so DataTable column xCol is written to sheet column
                    ' xCol+1 of row 1.
                    xlApp.Cells(1, xCol + 1) = ExeclTable_Title
                Next

                '数据行
                For xRow = 0 To dateTable.Rows.Count - 1

                    For xCol = 0 To dateTable.Columns.Count - 1
                        ' Row 1 holds the headers, so table row xRow goes to sheet row xRow+2. For
                        ' example, table row 4, column 2 is written to cell (6,3). Every value
                        ' passes through ToString, so numbers and dates arrive as text.
                        xlApp.Cells(xRow + 2, xCol + 1) = dateTable(xRow)(xCol).ToString

                    Next
                Next

                ' SaveCopyAs writes the workbook to the chosen path as a copy and leaves the
                ' in-memory workbook itself unsaved.
                xlApp.Workbooks(1).SaveCopyAs(sFileName)
                MsgBox("数据导出成功！", MsgBoxStyle.Information, "提示")

            Else


                MsgBox("没有记录不能导出数据！", MsgBoxStyle.Information, "提示")
            End If

        Catch ex As Exception
            ' Any failure shows the full exception text, including the stack trace. This covers
            ' Excel not being creatable, a failed query and a failed save.
            MsgBox(ex.ToString)
        End Try
    End Sub


    '日志按钮
    Private Sub button_BRLog_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_BRLog.Click
        Try
            ' The branch ID is stored in the shared OperationLogID before the log window is
            ' created, so the value is already set when that window starts.
            OperationLogID = TextBox_BranchID.Text
            Dim mywin2 As New Window_Public_OperationLog
            mywin2.ShowDialog()

        Catch myerror As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & myerror.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try


    End Sub
    '下属机构的数据表信息
    '20150716
    Private Sub FLJC_UnitsFile_BranchDataGrid_MouseLeftButtonUP(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles FLJC_UnitsFile_BranchDataGrid.MouseLeftButtonUp
        Try
            ' Both the item count and a non-negative selection are required. And evaluates both
            ' sides, which is harmless here because both are plain property reads.
            If FLJC_UnitsFile_BranchDataGrid.Items.Count > 0 And FLJC_UnitsFile_BranchDataGrid.SelectedIndex >= 0 Then


                ' The unit label binds to the selected row of the parent units grid, while the
                ' branch label and the detail panel bind to the selected branch row. Together they
                ' show the branch under its owning unit.
                Label_BRUnitname.DataContext = FLJC_UnitsFileDataGrid.SelectedItem
                Label_Branch.DataContext = FLJC_UnitsFile_BranchDataGrid.SelectedItem
                WrapPanel_UnitsFileBranch.DataContext = FLJC_UnitsFile_BranchDataGrid.SelectedItem
                TabItem_UnitsFileBranch.Focus()

            End If
        Catch myerror As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & myerror.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try


    End Sub

    '功能:FLJC_UnitsFile_BranchDataGrid的SelectedIndex改变时，重新调整BR_TextBox_dq的Text

    Private Sub FLJC_UnitsFile_BranchDataGrid_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles FLJC_UnitsFile_BranchDataGrid.SelectionChanged

        Dim strCurrent As String
        Dim str2c As DataSet
        Try

            ' A SelectedIndex of -1 means no row is selected. That case goes to the final Else,
            ' which shows position 0 and locks both the branch and site tabs.
            If FLJC_UnitsFile_BranchDataGrid.SelectedIndex <> -1 Then
                ' A selection combined with an empty grid resets the counter to 0/0 and locks both
                ' detail tabs.
                If (FLJC_UnitsFile_BranchDataGrid.Items.Count = 0) Then

                    BR_TextBox_dq.Text = 0
                    BR_TextBlock_zong.Text = "/" + "0"
                    TabItem_UnitsFileBranch.IsHitTestVisible = False
                    TabItem_UnitsFileBranch.Foreground = BackColor_set_F
                    TabItem_UnitsFileSite.IsHitTestVisible = False
                    TabItem_UnitsFileSite.Foreground = BackColor_set_F

                Else
                    ' The branch tab is clickable only when a row is selected. BackColor_set_T and
                    ' BackColor_set_F give its enabled and disabled text colour.
                    If (FLJC_UnitsFile_BranchDataGrid.SelectedItems.Count = 0) Then
                        TabItem_UnitsFileBranch.IsHitTestVisible = False
                        TabItem_UnitsFileBranch.Foreground = BackColor_set_F

                    Else
                        TabItem_UnitsFileBranch.IsHitTestVisible = True
                        TabItem_UnitsFileBranch.Foreground = BackColor_set_T

                    End If

                    ' DataInformation is called with the site table name before dada_Site is read.
                    ' The filtering below works on whatever table dada_Site holds after that call.
                    DataInformation("FLDQJC_UnitsFile_Site", "Select_DataGrid")
                    dt1 = dada_Site.Tables(0)
                    If dada_Site.Tables(0) IsNot Nothing Then
                        str2c = New DataSet

                        ' Clone copies only the schema, so dt1 starts empty and receives only the
                        ' rows whose branchid matches BranchId. For example, a BranchId of 12
                        ' gives the filter branchid='12'.
                        dt1 = dada_Site.Tables(0).Clone
                        Dim d() As DataRow = dada_Site.Tables(0).Select("branchid='" + BranchId.ToString() + "'")
                        ' When nothing matches, GetUpperBound(0) is -1, so the loop runs zero
                        ' times and the site grid shows an empty table.
                        For i = 0 To d.GetUpperBound(0)
                            dt1.ImportRow(d(i))
                        Next
                        ' ItemsSource is set to Nothing first, so the grid drops its old view
                        ' before it binds to the filtered one.
                        FLJC_UnitsFile_SiteDataGrid.ItemsSource = Nothing
                        FLJC_UnitsFile_SiteDataGrid.ItemsSource = dt1.DefaultView

                        strCurrent = "aaa"

                    End If
                    ' The position is shown 1-based. With SelectedIndex 0 in a grid of five rows,
                    ' the box reads 1 and the block reads /5.
                    BR_TextBox_dq.Text = FLJC_UnitsFile_BranchDataGrid.SelectedIndex + 1
                    BR_TextBlock_zong.Text = "/" + FLJC_UnitsFile_BranchDataGrid.Items.Count.ToString
                    ' Scrolling and rebinding the labels and panel happen only when SelectedValue
                    ' is set.
                    If (FLJC_UnitsFile_BranchDataGrid.SelectedValue Is Nothing) Then
                    Else
                        FLJC_UnitsFile_BranchDataGrid.ScrollIntoView(FLJC_UnitsFile_BranchDataGrid.SelectedValue)

                        Label_BRUnitname.DataContext = FLJC_UnitsFileDataGrid.SelectedItem
                        Label_Branch.DataContext = FLJC_UnitsFile_BranchDataGrid.SelectedItem

                        WrapPanel_UnitsFileBranch.DataContext = FLJC_UnitsFile_BranchDataGrid.SelectedItem
                    End If
                    TabItem_UnitsFileBranch.Focus()
                End If
            Else
                BR_TextBox_dq.Text = 0
                BR_TextBlock_zong.Text = "/" + FLJC_UnitsFile_BranchDataGrid.Items.Count.ToString
                TabItem_UnitsFileBranch.IsHitTestVisible = False
                TabItem_UnitsFileBranch.Foreground = BackColor_set_F
                TabItem_UnitsFileSite.IsHitTestVisible = False
                TabItem_UnitsFileSite.Foreground = BackColor_set_F
            End If

            ' The button states are read back from the position text, not from SelectedIndex. When
            ' nothing is selected the text is 0.
            If BR_TextBox_dq.Text = 1 Then

                BR_button_last.IsEnabled = True
                BR_button_first.IsEnabled = False
                BR_Button_previous.IsEnabled = False
                BR_button_next.IsEnabled = True

            ElseIf BR_TextBox_dq.Text = FLJC_UnitsFile_BranchDataGrid.Items.Count.ToString Then
                BR_button_last.IsEnabled = False
                BR_button_first.IsEnabled = True
                BR_Button_previous.IsEnabled = True
                BR_button_next.IsEnabled = False
            Else
                BR_button_last.IsEnabled = True
                BR_button_first.IsEnabled = True
                BR_Button_previous.IsEnabled = True
                BR_button_next.IsEnabled = True
            End If
            ' A single-row grid is both first and last, so this override turns off all four paging
            ' buttons that the checks above had partly enabled.
            If BR_TextBox_dq.Text = 1 And FLJC_UnitsFile_BranchDataGrid.Items.Count = 1 Then
                BR_button_last.IsEnabled = False
                BR_button_first.IsEnabled = False
                BR_Button_previous.IsEnabled = False
                BR_button_next.IsEnabled = False
            End If
        Catch myerror As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & myerror.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub
#End Region
#Region "改变是否可编辑性"

    '功能：全部组件可编辑性
    Private Sub is_edit2(ByVal isedit2 As Boolean)


        ' is_Edit applies the flag to the inputs in the detail panel. The three grids, the filter
        ' box, the find button and the other tabs get the inverse, so while editing the user
        ' cannot move to another record or tab.
        Call is_Edit(WrapPanel_UnitsFileBranch, isedit2)

        Button_BRDepartment.IsEnabled = isedit2

        ' The map button works only outside edit mode, which is the opposite of the department,
        ' place and type pickers.
        Button_BranchMap.IsEnabled = Not isedit2


        FLJC_UnitsFileDataGrid.IsHitTestVisible = Not isedit2
        FLJC_UnitsFile_BranchDataGrid.IsHitTestVisible = Not isedit2
        FLJC_UnitsFile_SiteDataGrid.IsHitTestVisible = Not isedit2
        TextBox_UnitsFile_Filter.IsReadOnly = isedit2
        Button_Find1.IsEnabled = Not isedit2
        TabItem_UnitsFile.IsEnabled = Not isedit2
        TabItem_UnitsFileSite.IsEnabled = Not isedit2

        BR_Button_Pro.IsEnabled = isedit2
        Button_BranchType.IsEnabled = isedit2


    End Sub
    '功能：改变按钮可用性

    Private Sub Button_IsEnable2(ByRef Other_isenable As Boolean)
        ' Each browse-mode button also needs its permission flag; for example, Add is enabled only
        ' when both Other_isenable and Limits_Addnew are True. Save and cancel take the opposite
        ' state. Other_isenable is passed ByRef but is only read.
        BR_button_AddNew.IsEnabled = Other_isenable And Limits_Addnew
        BR_button_edit.IsEnabled = Other_isenable And Limits_Edit
        BR_button_save.IsEnabled = Not Other_isenable
        BR_button_cancel.IsEnabled = Not Other_isenable

        BR_button_DC.IsEnabled = Other_isenable And Limits_Print
        BR_button_dele.IsEnabled = Other_isenable And Limits_Delete
        BR_button_Find.IsEnabled = Other_isenable And Limits_View
        button_BRLog.IsEnabled = Other_isenable
        button_SYNC_BranchIndustryType.IsEnabled = Other_isenable
        BR_button_first.IsEnabled = Other_isenable
        BR_Button_previous.IsEnabled = Other_isenable
        BR_button_next.IsEnabled = Other_isenable
        BR_button_last.IsEnabled = Other_isenable
        ' The position box is read-only and Find is collapsed in both modes, whatever the flag.
        BR_TextBox_dq.IsReadOnly = True

        BR_button_Find.Visibility = Windows.Visibility.Collapsed


        TabItem_TJ.IsEnabled = Other_isenable

        ' This runs after the paging buttons were set from the flag, so on the first record first
        ' and previous stay off even in browse mode.
        If BR_TextBox_dq.Text = "1" Then
            BR_button_first.IsEnabled = False
            BR_Button_previous.IsEnabled = False
        End If

    End Sub
#End Region
#Region "涉及到字典库部分"
    '调出地点窗体
    '20130129
    Private Sub BR_Button_Pro_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles BR_Button_Pro.Click
        Try
            Dim dbj As New Window_DD_Pro
            dbj.ShowDialog()
            ' City and district are copied from the dialog's combo boxes only when it closes with
            ' DialogResult True.
            If dbj.DialogResult = True Then
                TextBox_BranchCity.Text = dbj.ComboBox_City.Text
                TextBox_BranchDis.Text = dbj.ComboBox_District.Text
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    '新增机构类型窗体
    Private Sub Button_BranchType_Click(sender As Object, e As RoutedEventArgs) Handles Button_BranchType.Click
        Try
            ' The type dialog is opened with the "BranchType" argument and returns its choice
            ' through the shared FLDQJC_Return_BranchType array: element 0 is the ID and element 1
            ' the name.
            Dim dpage As New Page_FLDQJC_IndustryType("BranchType")
            dpage.WindowStyle = WindowStyle.None
            dpage.ShowDialog()
            If dpage.DialogResult = True Then
                TextBox_BranchTypeID.Text = FLDQJC_Return_BranchType(0)
                TextBox_BranchType.Text = FLDQJC_Return_BranchType(1)
            End If
            ' The shared array is cleared after every close, accepted or not, so a later use of
            ' the dialog does not see this selection.
            FLDQJC_Return_BranchType(0) = ""
            FLDQJC_Return_BranchType(1) = ""
        Catch myerror As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & myerror.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try


    End Sub

    '调用地图
    '20130131
    Private Sub Button_BranchMap_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_BranchMap.Click
        Try
            ' The shared GPS_* values are filled from the text boxes before validation, and
            ' GPS_SiteName is set empty.
            GPS_N = TextBox_BrGpsn.Text
            GPS_E = TextBox_BrGpse.Text
            GPS_Unitname = TextBox_Unitname.Text
            GPS_BRName = TextBox_BRName.Text
            GPS_SiteName = ""


            ' Both coordinates must be non-empty and numeric. Values such as 31.2 and 121.5 pass,
            ' while an empty or non-numeric entry shows a message and leaves without opening the
            ' map.
            If GPS_N = "" Or GPS_E = "" Or Not IsNumeric(GPS_N) Or Not IsNumeric(GPS_E) Then

                MsgBox("该单位没有地理信息或地理信息不正确，不能调用电子地图！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If

            ' The window receives the unit name, the branch name, a fixed "--" argument, then
            ' longitude (E) before latitude (N), followed by the address, the contact person and
            ' the contact's mobile number.
            Dim dbj As New Window_Maps_SinglePoint(Label_BRUnitname.Content, TextBox_BRName.Text, "--", TextBox_BrGpse.Text, TextBox_BrGpsn.Text, TextBox_BRAddress.Text, TextBox_contPersoncontPerson.Text, TextBox_BRcontPerson_tel1.Text)
            dbj.ShowDialog()
        Catch myerror As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & myerror.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub


#End Region
#Region "右菜单处理过程--只有新增、删除、修改事件才能触发进行"
    '新增记录
    '20131021
    Private Sub Menu_UnitsFile_Site_Add(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Try
            ' Reuses the site Add handler with the same sender and arguments, then brings the site
            ' tab forward.
            Site_button_AddNew_Click(sender, e)
            TabItem_UnitsFileSite.Focus()
        Catch myerror As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & myerror.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
#End Region
#Region "其他事件-----焦点离开等"
    '离开时间焦点，将值写到文本或处理其他触发事件---

    '防止系统时间设置不合法而无法正常的显示时间控件
    '20130126
    Private Sub DatePicker_BRBuildDate_CalendarClosed(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_BRBuildDate.CalendarClosed
        Try
            ' Only non-blank picker text is converted, and CDate parses it under the current
            ' culture. The result is written as a four-digit year, two-digit month and two-digit
            ' day joined by hyphens. If parsing fails, the catch asks the user to type the date in
            ' yyyy-MM-dd.
            If Len(Trim(DatePicker_BRBuildDate.Text)) > 0 Then
                TextBox_BRBuildDate.Text = Format(CDate(DatePicker_BRBuildDate.Text), "yyyy-MM-dd")
                TextBox_BRBuildDate.Focus()
            End If
        Catch myerror As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_BRBuildDate.Focus()
        End Try
    End Sub

    '将GRID中抓取的时间显示在TEXT中
    '20130106
    Private Sub DatePicker_BRClosingTime_CalendarClosed(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_BRClosingTime.CalendarClosed
        Try
            ' Applies the same conversion and the same manual-entry fallback to the closing-time
            ' picker and its text box.
            If Len(Trim(DatePicker_BRClosingTime.Text)) > 0 Then
                TextBox_BRClosingTime.Text = Format(CDate(DatePicker_BRClosingTime.Text), "yyyy-MM-dd")
                TextBox_BRClosingTime.Focus()
            End If
        Catch myerror As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_BRClosingTime.Focus()
        End Try
    End Sub


#End Region
#Region "自动同步机构类别事件"
    Private Sub button_SYNC_BranchIndustryType_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_SYNC_BranchIndustryType.Click
        Dim s1 As String
        Dim x1 As String
        Try
            Me.Cursor = Cursors.Wait
            ' The wait cursor is already set while the question is shown. Yes syncs only the
            ' current branch, No syncs all branches, and Cancel restores the cursor and leaves
            ' without touching the database.
            Select Case MsgBox("点击<是>：对当前下属机构或部门进行行业类别信息的同步！" & vbCr & _
                                "点击<否>：对所有下属机构或部门进行行业类别信息的同步（请慎重使用）！" & vbCr & _
                              "点击<取消>：退出当前操作！" & vbCr & _
                              "请选择！", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "提示")
                Case MsgBoxResult.Yes

                    ' The update copies IndustryID from the industry-type dictionary into
                    ' BranchTypeID wherever Branch_Type equals IndustryType. Single quotes in the
                    ' branch ID are doubled to keep the literal intact, so a'b becomes a''b.
                    s1 = "Update DQJC_Branch Set DQJC_Branch.BranchTypeID=DQJC_IndustryType.IndustryID" & _
                         " From FLDQJC_UnitsFile_Branch DQJC_Branch,DD_FLDQJC_IndustryType " & _
                         "DQJC_IndustryType " & _
                         "Where DQJC_Branch.Branch_Type=DQJC_IndustryType.IndustryType And DQJC_Branch.BranchID='" & Replace(TextBox_BranchID.Text.ToString, "'", "''") & "'"
                    the_svc.EXE_SQL_UnitsFile("", s1, txtMsg, txtAffectRows, False, False, True, Nothing,
                                              province_name, city_name, district_name, sp1, True)
                    ' Success is detected only when txtMsg equals the exact success text. Any
                    ' other message is shown as an error.
                    x1 = txtMsg
                    If x1 = "执行成功！" Then
                        MsgBox("对下属机构名称为：<" & TextBox_BRName.Text & "> 同步机构类别信息成功！", MsgBoxStyle.Information, "提示")
                    Else
                        MsgBox("错误：" & txtMsg, MsgBoxStyle.Exclamation, "错误")
                    End If
                    ' txtMsg is cleared afterwards so the next check does not see this call's
                    ' message.
                    txtMsg = ""
                    x1 = ""

                ' No runs the same join without the BranchID condition, so every branch whose type
                ' name matches a dictionary entry is updated. Branches with no match keep their
                ' current BranchTypeID.
                Case MsgBoxResult.No

                    '将满足条件的消息直接写入到数据库内
                    s1 = "Update DQJC_Branch Set DQJC_Branch.BranchTypeID=DQJC_IndustryType.IndustryID" & _
                         " From FLDQJC_UnitsFile_Branch DQJC_Branch,DD_FLDQJC_IndustryType " & _
                         "DQJC_IndustryType " & _
                         "Where DQJC_Branch.Branch_Type=DQJC_IndustryType.IndustryType"
                    the_svc.EXE_SQL_UnitsFile("", s1, txtMsg, txtAffectRows, False, False, True, Nothing,
                                              province_name, city_name, district_name, sp1, True)
                    x1 = txtMsg
                    If x1 = "执行成功！" Then
                        MsgBox("同步所有下属机构或部门机构类别信息成功！", MsgBoxStyle.Information, "提示")
                    Else
                        MsgBox("错误：" & txtMsg, MsgBoxStyle.Exclamation, "错误")
                    End If

                    txtMsg = ""
                    x1 = ""

                Case MsgBoxResult.Cancel
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
            End Select

            ' The cursor is restored on the normal path, and the catch restores it on failure.
            Me.Cursor = Cursors.Arrow

        Catch myerror As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & myerror.Message, MsgBoxStyle.Critical, "提 示")
        End Try
    End Sub


#End Region

End Class
