Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Math
Imports Microsoft.Win32
Imports C1.WPF.FlexGrid
Imports System.IO
Imports C1.WPF.C1Chart
Imports C1.WPF
Imports C1.WPF.Excel
Imports System.Data.OleDb
Imports System.Windows.Resources
Imports System.Runtime.InteropServices
Imports torlanix.SVC
Imports Microsoft.Reporting.WinForms
Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window

    ''' <summary>
    ''' Leaves add or edit mode without saving. When isaddoredit is "1", the record being added is
    ''' taken to be the last row of dada_t's first table and is deleted. When it is "2", the
    ''' basic-info panel is rebound to the row selected in the grid. Either way the window then
    ''' returns to its view layout, with the tabs enabled and the picker buttons disabled.
    ''' </summary>
    Private Sub button_cancel_Click(sender As Object, e As RoutedEventArgs) Handles button_cancel.Click
        Try
            ' The shared add flag on the site-selection window is reset together with this
            ' window's own mode.
            Window_FLDQJC_UnitsFile_SiteSelected.is_add = False
            ' If the table is empty, Rows.Count - 1 is -1. The Rows indexer then throws, and the
            ' Catch reports the error.
            If isaddoredit = "1" Then
                '删除从未当前添加的最后这条新生成的记录
                dada_t.Tables(0).Rows(dada_t.Tables(0).Rows.Count - 1).Delete()
            End If
            If isaddoredit = "2" Then
                ' Clearing DataContext first makes the bindings reread their values even when
                ' SelectedItem is the same object that was bound before. Assigning an identical
                ' DataContext would not raise a change.
                WrapPanel_BasicInfo_Main.DataContext = Nothing
                WrapPanel_BasicInfo_Main.DataContext = FLJC_BasicInformationDataGrid.SelectedItem
            End If
            ' The mode is cleared after the row removal. Without this, a second click on cancel in
            ' add mode would delete another row.
            isaddoredit = ""
            Is_Edit(WrapPanel_BasicInfo_1, False)
            Is_Edit(WrapPanel_BasicInfo_2, False)
            Button_IsEnable1(True)
            Button_UnitFind.IsHitTestVisible = False
            ' The input tab is hidden and the edit tab shown, but the input tab is still
            ' re-enabled below along with every other tab.
            TabItem_TestItemInput.Visibility = Visibility.Collapsed
            TabItem_TestItemEdit.Visibility = Visibility.Visible
            Grid_BasinInfo_Right.IsHitTestVisible = True
            TabItem_Main.IsEnabled = True
            TabItem_TestItemEdit.IsEnabled = True
            TabItem_TestItemInput.IsEnabled = True
            TabItem_TestItemYHInput.IsEnabled = True
            TabItem_Report.IsEnabled = True
            Button_Standard.IsEnabled = False
            Button_TestEquipment.IsEnabled = False
            Button_TestPerson.IsEnabled = False
        Catch ex As Exception
            ' Every handler here restores the arrow cursor in its Catch so that a failure never
            ' leaves the wait cursor showing.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes softly. After a Yes, the selected record's TestMark is set to -1 instead of removing
    ''' the row. Records for the current year, report type, operator and license with TestMark 1 are
    ''' then reloaded, so the marked record drops out of the list. The fresh table's default view is
    ''' bound to every panel and to the grid.
    ''' </summary>
    Private Sub button_dele_Click(sender As Object, e As RoutedEventArgs) Handles button_dele.Click
        Dim UsedLocalDB As Boolean
        Try
            Dim result As MsgBoxResult
            ' The prompt says a deleted record is kept as permanent history but left out of
            ' statistics queries.
            result = MsgBox("该记录被删除后也会保存为永久历史数据但是不参与统计查询，真的要删除这条记录吗？", vbYesNo Or vbQuestion, "提示")
            If result = MsgBoxResult.Yes Then
                UsedLocalDB = True
                ' If nothing is selected, SelectedItem is Nothing, the lookup throws, and the
                ' Catch shows the error. Single quotes in the serial and license values are
                ' doubled so they stay inside the SQL string literals. The DataSet returned by
                ' this update is immediately replaced by the reload that follows.
                dada_t = the_svc.EXE_SQL_CAL("", "Update  FLDQJC_BasicInformation set TestMark=-1 where SerialNumber='" & Replace(FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, False, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                '刷新日常检测查询数据
                dada_t = the_svc.EXE_SQL_CAL("", "SELECT   * FROM      FLDQJC_BasicInformation WHERE   (Year(TestDate)= '" & Format(Now(), "yyyy") & "') and ReportTypeName='" & Replace(ReportType, "'", "''") & "' and Operator='" & Replace(LoginName, "'", "''") & "' and TestMark='1' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, UsedLocalDB, False, UsedLocalDB, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' The reload takes its year from the client clock through Format(Now(), "yyyy"),
                ' not from the database server. All of these panels and the grid get the same
                ' DefaultView, so they show one shared set of rows.
                WrapPanel_State.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel_State1.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel_State2.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel_BasicInfo_1.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel02.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel01.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel03.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel04.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel05.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel06.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel07.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel08.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel09.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel_BasicInfo_2.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel11.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel9.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel15.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel14.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel16.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel17.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel18.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel19.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel20.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel21.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel_Flow.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel25.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel10.DataContext = dada_t.Tables(0).DefaultView
                ' The grid is rebound last, after every panel already points at the new view.
                FLJC_BasicInformationDataGrid.ItemsSource = dada_t.Tables(0).DefaultView
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' The log window receives the site-year ID only through the shared OperationLogID value, so
    ''' that value must be set before the dialog is created. ShowDialog blocks until the log window
    ''' closes.
    ''' </summary>
    Private Sub button_BasicInfoLog_Click(sender As Object, e As RoutedEventArgs) Handles button_BasicInfoLog.Click
        OperationLogID = TextBox_SiteYearID.Text
        Dim OpenOperationHistory As Window_Public_OperationLog = New Window_Public_OperationLog()
        OpenOperationHistory.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens a blank field-record document that matches the current report type from the
    ''' Report_XCJL folder. That folder is resolved against the process's working directory, not the
    ''' executable's folder. Process.Start hands the .doc to the shell's default handler. A missing
    ''' file throws and is reported. A report type that matches no case opens nothing.
    ''' </summary>
    Private Sub button_report_xcjl_Click(sender As Object, e As RoutedEventArgs) Handles button_report_xcjl.Click
        Try
        Select Case (ReportType)
            Case "建（构）筑物"
                Process.Start(Directory.GetCurrentDirectory() & "\Report_XCJL\建筑物原始报告.doc")
            Case "电子信息系统"
                Process.Start(Directory.GetCurrentDirectory() & "\Report_XCJL\计算机原始报告.doc")
            Case "银行营业网点"
                Process.Start(Directory.GetCurrentDirectory() & "\Report_XCJL\银行原始报告.doc")
            Case "通信基站"
                Process.Start(Directory.GetCurrentDirectory() & "\Report_XCJL\移动通信基站原始报告.doc")
            Case "风力发电站"
                Process.Start(Directory.GetCurrentDirectory() & "\Report_XCJL\风机原始报告.doc")
            Case "汽车加油站"
                Process.Start(Directory.GetCurrentDirectory() & "\Report_XCJL\加油站原始报告.doc")
            Case "汽车加气站"
                Process.Start(Directory.GetCurrentDirectory() & "\Report_XCJL\加气站原始报告.doc")
            Case "贮气站"
                Process.Start(Directory.GetCurrentDirectory() & "\Report_XCJL\贮气站原始报告.doc")
            Case "危险化学品运输车"
                Process.Start(Directory.GetCurrentDirectory() & "\Report_XCJL\危险化学品运输车辆原始报告.doc")
            Case "石油库罐区"
                Process.Start(Directory.GetCurrentDirectory() & "\Report_XCJL\油库罐区原始报告.doc")
            Case "石油库装卸区"
                Process.Start(Directory.GetCurrentDirectory() & "\Report_XCJL\油库装卸区原始报告.doc")
            Case "其它场所"
                Process.Start(Directory.GetCurrentDirectory() & "\Report_XCJL\工矿企业原始报告.doc")
            Case "建筑塔吊"
                Process.Start(Directory.GetCurrentDirectory() & "\Report_XCJL\建设塔式起重机防雷安全检测原始报告.doc")
            Case "新建工程综合验收"
                Process.Start(Directory.GetCurrentDirectory() & "\Report_XCJL\新建建筑物原始报告.doc")
            ' Comprehensive and tracking acceptance for new projects open the same document.
            Case "新建工程跟踪验收"
                Process.Start(Directory.GetCurrentDirectory() & "\Report_XCJL\新建建筑物原始报告.doc")
            Case "专项防雷工程验收"
                Process.Start(Directory.GetCurrentDirectory() & "\Report_XCJL\专业工程原始报告.doc")
        End Select
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Copies reference data from the unit, branch and site records into stored report records. The
    ''' sync dialog must return True to continue. UpdateIndustry is read after it closes and picks
    ''' one of four UPDATE ... FROM joins. Cases 1 and 2 copy industry, branch type, site type,
    ''' protection grade and detection cycle. Cases 3 and 4 copy names, address, GPS, scale and
    ''' branch contacts.
    ''' </summary>
    Private Sub button_SYNC_Files_Click(sender As Object, e As RoutedEventArgs) Handles button_SYNC_Files.Click
        Try
            ' The wait cursor is set before the dialog opens, so the cancel exit, the normal end
            ' and the Catch each reset it.
            Me.Cursor = Cursors.Wait
            Dim synsDialog = New Window_FLDQJC_ReportSYNC()
            synsDialog.ShowDialog()
            If synsDialog.DialogResult = False Then
                Me.Cursor = Cursors.Arrow
                Exit Sub
            End If

            'UpdateIndustry=1：无行业类别和场所单位信息
            'UpdateIndustry=2：无行业类别和场所单位信息，默认读取同类别的场所单位信息
            'UpdateIndustry=3：无单位名称、场所名称、时间信息
            'UpdateIndustry=4：无单位名称、场所名称、时间信息，默认读取同类别的场所单位信息
            Select Case UpdateIndustry
                ' Case 1 limits the update to the report whose SiteYearID is in the text box,
                ' within the current license.
                Case "1"
                    sql = "Update DQJC_Basic Set DQJC_Basic.IndustryID=DQJC_UnitsFile.IndustryID,DQJC_Basic.Industry_Type=DQJC_UnitsFile.Industry_Type, DQJC_Basic.BranchTypeID=DQJC_Branch.BranchTypeID,DQJC_Basic.Branch_Type =DQJC_Branch.Branch_Type, DQJC_Basic.SiteTypeID=DQJC_Site.SiteTypeID,DQJC_Basic.SiteType=DQJC_Site.SiteType,DQJC_Basic.ProtectionGrade=DQJC_Site.ProtectionGrade,DQJC_Basic.DetectionCycle=DQJC_Site.DetectionCycle " & _
                        "From FLDQJC_BasicInformation DQJC_Basic,FLDQJC_UnitsFile DQJC_UnitsFile, FLDQJC_UnitsFile_Branch DQJC_Branch,FLDQJC_UnitsFile_Site DQJC_Site " & _
                        "where DQJC_Basic.UnitID=DQJC_UnitsFile.UnitID and DQJC_Basic.BranchID=DQJC_Branch.BranchID and DQJC_Basic.SiteID=DQJC_Site.SiteID And DQJC_Basic.SiteYearID= '" & Replace(TextBox_SiteYearID.Text.ToString, "'", "''") & "'" & " and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql

                    ' Success is judged only by txtMsg equalling the exact success text. Any other
                    ' text is shown as the error, and the dialog says the change takes effect
                    ' after reopening.
                    the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If txtMsg = "执行成功！" Then
                        MsgBox("对当前单位名称为：<" + TextBox_UnitName.Text + ">的报告基础信息与行业、场所类别信息同步成功，重新打开后生效！", vbOKOnly + vbInformation, "提示")
                    Else
                        MsgBox("错误：" & txtMsg, vbExclamation, "错误")
                    End If
                    ' txtMsg is cleared so that a success text from this call cannot make a later
                    ' check pass.
                    txtMsg = ""
                Case "2"
                    ' Case 2 is the same join as case 1 but without the SiteYearID filter, so it
                    ' updates every report under the license.
                    sql = "Update DQJC_Basic Set DQJC_Basic.IndustryID=DQJC_UnitsFile.IndustryID,DQJC_Basic.Industry_Type=DQJC_UnitsFile.Industry_Type, DQJC_Basic.BranchTypeID=DQJC_Branch.BranchTypeID,DQJC_Basic.Branch_Type =DQJC_Branch.Branch_Type, DQJC_Basic.SiteTypeID=DQJC_Site.SiteTypeID,DQJC_Basic.SiteType=DQJC_Site.SiteType,DQJC_Basic.ProtectionGrade=DQJC_Site.ProtectionGrade,DQJC_Basic.DetectionCycle=DQJC_Site.DetectionCycle " & _
                      "From FLDQJC_BasicInformation DQJC_Basic,FLDQJC_UnitsFile DQJC_UnitsFile, FLDQJC_UnitsFile_Branch DQJC_Branch,FLDQJC_UnitsFile_Site DQJC_Site " & _
                      "where DQJC_Basic.UnitID=DQJC_UnitsFile.UnitID and DQJC_Basic.BranchID=DQJC_Branch.BranchID and DQJC_Basic.SiteID=DQJC_Site.SiteID and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql

                    the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If txtMsg = "执行成功！" Then
                        MsgBox("对所有场所报告基础信息与行业、场所类别信息同步成功，重新打开后生效！", vbOKOnly + vbInformation, "提示")
                    Else
                        ' Unlike case 1, this error message shows the service text without the
                        ' "错误：" prefix.
                        MsgBox(txtMsg, vbExclamation, "错误")
                    End If
                    txtMsg = ""
                Case "3"
                    ' Case 3 also requires year(TestDate) to equal the server's current year
                    ' through GetDate(). Reports from earlier years keep their stored names and
                    ' addresses even when their SiteYearID matches.
                    sql = "Update DQJC_Basic Set DQJC_Basic.UnitName=DQJC_UnitsFile.UnitName,DQJC_Basic.BranchName=DQJC_Branch.BrName,DQJC_Basic.City = DQJC_Site.City, DQJC_Basic.District = DQJC_Site.District, DQJC_Basic.SiteAddress = DQJC_Site.SiteAddress,DQJC_Basic.SiteGPS_E=DQJC_Site.SiteGPS_E,DQJC_Basic.SiteGPS_N=DQJC_Site.SiteGPS_N,DQJC_Basic.SiteGPS_H=DQJC_Site.SiteGPS_H,DQJC_Basic.Scale=DQJC_Site.Scale,DQJC_Basic.BrSafetyOfficer =DQJC_Branch.BrSafetyOfficer ,DQJC_Basic.BrSafetyOfficer_TEL  =DQJC_Branch.BrSafetyOfficer_TEL ,DQJC_Basic.BrSafetyOfficer_TEL1 =DQJC_Branch.BrSafetyOfficer_TEL1,DQJC_Basic.BrContactPerson =DQJC_Branch.BrContactPerson,DQJC_Basic.BrContactPerson_TEL =DQJC_Branch.BrContactPerson_TEL,DQJC_Basic.BrContactPerson_TEL1=DQJC_Branch.BrContactPerson_TEL1 FROM FLDQJC_BasicInformation  DQJC_Basic,FLDQJC_UnitsFile_Site  DQJC_Site,FLDQJC_UnitsFile DQJC_UnitsFile,FLDQJC_UnitsFile_Branch DQJC_Branch " & _
                   "Where DQJC_Basic.SiteID = DQJC_Site.SiteID AND DQJC_Basic.BranchID=DQJC_Branch.BranchID AND year(DQJC_Basic.TestDate)=Year(GetDate()) AND DQJC_Basic.UnitID=DQJC_UnitsFile.UnitID AND DQJC_Basic.SiteYearID= '" & Replace(TextBox_SiteYearID.Text.ToString, "'", "''") & "'" & " and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql

                    the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If txtMsg = "执行成功！" Then
                        MsgBox("对单位名称为：<" + TextBox_UnitName.Text + ">的报告基础信息与档案信息同步成功，重新打开后生效！", vbOKOnly + vbInformation, "提示")
                    Else
                        MsgBox(txtMsg, vbExclamation, "错误")
                    End If
                    txtMsg = ""
                Case "4"
                    ' Case 4 is case 3 without the SiteYearID filter. It refreshes every
                    ' current-year report under the license.
                    sql = "Update DQJC_Basic Set DQJC_Basic.UnitName=DQJC_UnitsFile.UnitName,DQJC_Basic.BranchName=DQJC_Branch.BrName,DQJC_Basic.City = DQJC_Site.City, DQJC_Basic.District = DQJC_Site.District, DQJC_Basic.SiteAddress = DQJC_Site.SiteAddress,DQJC_Basic.SiteGPS_E=DQJC_Site.SiteGPS_E,DQJC_Basic.SiteGPS_N=DQJC_Site.SiteGPS_N,DQJC_Basic.SiteGPS_H=DQJC_Site.SiteGPS_H,DQJC_Basic.Scale=DQJC_Site.Scale,DQJC_Basic.BrSafetyOfficer =DQJC_Branch.BrSafetyOfficer ,DQJC_Basic.BrSafetyOfficer_TEL  =DQJC_Branch.BrSafetyOfficer_TEL ,DQJC_Basic.BrSafetyOfficer_TEL1 =DQJC_Branch.BrSafetyOfficer_TEL1,DQJC_Basic.BrContactPerson =DQJC_Branch.BrContactPerson,DQJC_Basic.BrContactPerson_TEL =DQJC_Branch.BrContactPerson_TEL,DQJC_Basic.BrContactPerson_TEL1=DQJC_Branch.BrContactPerson_TEL1 FROM FLDQJC_BasicInformation  DQJC_Basic,FLDQJC_UnitsFile_Site  DQJC_Site,FLDQJC_UnitsFile DQJC_UnitsFile,FLDQJC_UnitsFile_Branch DQJC_Branch wHERE DQJC_Basic.SiteID = DQJC_Site.SiteID AND DQJC_Basic.BranchID=DQJC_Branch.BranchID  AND DQJC_Basic.UnitID=DQJC_UnitsFile.UnitID AND year(DQJC_Basic.TestDate)=Year(GetDate()) and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql

                    the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If txtMsg = "执行成功！" Then
                        MsgBox("对所有场所报告基础信息与档案信息同步成功，重新打开后生效！", vbOKOnly + vbInformation, "提示")
                    Else
                        MsgBox(txtMsg, vbExclamation, "错误")
                    End If
                    txtMsg = ""
            End Select
            ' If UpdateIndustry matches none of the four values, no SQL runs and no message
            ' appears. Only the cursor is reset.
            Me.Cursor = Cursors.Arrow

        Catch ex As Exception
            ' This Catch uses "提示" as the message box title, where the other handlers use
            ' SoftWare_Name.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, "提示")
        End Try
    End Sub
End Class
