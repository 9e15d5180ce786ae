Imports torlanix.SVC
Imports System.Windows
Imports System.Windows.Controls
Imports C1.WPF.FlexGrid
Imports System.Data.SqlClient

Imports System.Windows.Input
Imports System.Windows.Media.Animation
Imports System.Net.Mail
Imports System.Data.SqlServerCe
Imports c1.WPF


Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Cancels a pending add or edit. isaddoredit "1" means a new row was appended for an add, and
    ''' "2" means the selected record was being edited. Either way the page then returns to browse
    ''' mode.
    ''' </summary>
    Private Sub button_cancel_Click(sender As Object, e As RoutedEventArgs) Handles button_cancel.Click
        Try
            ' Clears the shared is_add flag on the site-selection window first, so it is reset
            ' even if a later step throws.
            Window_FLDQJC_UnitsFile_SiteSelected.is_add = False
            If isaddoredit = "1" Then
                ' For an add, the new record is taken to be the last row of the first table.
                ' Delete on a row that was added and never accepted removes it from the table. If
                ' the table is empty, Count - 1 is -1, the indexer throws, and the catch below
                ' reports it.
                dada_t.Tables(0).Rows(dada_t.Tables(0).Rows.Count - 1).Delete()
            End If
            If isaddoredit = "2" Then
                ' Setting DataContext to Nothing before assigning the selected item again makes
                ' the panel's bindings re-read that item. Assigning the same object twice in a row
                ' would raise no DataContext change.
                WrapPanel_BasicInfo_Main.DataContext = Nothing
                WrapPanel_BasicInfo_Main.DataContext = FLJC_BasicInformationDataGrid.SelectedItem
            End If
            ' An empty value means neither add nor edit mode, so pressing cancel again changes no
            ' data.
            isaddoredit = ""
            ' Both basic-information panels go back to read-only, and the main buttons are
            ' re-enabled.
            MainModule.Is_Edit(WrapPanel_BasicInfo_1, False)
            MainModule.Is_Edit(WrapPanel_BasicInfo_2, False)
            Button_IsEnable1(True)
            ' The unit lookup button keeps its look but ignores clicks outside edit mode.
            Button_UnitFind.IsHitTestVisible = False
            ' Hides the input tab and shows the edit tab again, the browse-mode layout.
            TabItem_TestItemInput.Visibility = Visibility.Hidden
            TabItem_TestItemEdit.Visibility = Visibility.Visible
            Grid_BasinInfo_Right.IsHitTestVisible = True
            '按钮权限
            TabItem_Main.IsEnabled = True
            TabItem_TestItemEdit.IsEnabled = True
            TabItem_TestItemInput.IsEnabled = True
            TabItem_TestItemYHInput.IsEnabled = True
            TabItem_Report.IsEnabled = True

            ' The standard, equipment and person pickers stay disabled until edit mode enables
            ' them.
            Button_Standard.IsEnabled = False
            Button_TestEquipment.IsEnabled = False
            Button_TestPerson.IsEnabled = False


        Catch ex As Exception
            ' Any exception, such as the empty-table case above, is shown in a message box. The
            ' steps after the failing one are skipped.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Deletes softly. The record is kept, with TestMark set to -1, and then the current list is
    ''' reloaded and every panel is rebound.
    ''' </summary>
    Private Sub button_dele_Click(sender As Object, e As RoutedEventArgs) Handles button_dele.Click
        Try
            ' Only a Yes answer continues. The prompt tells the user the record stays as history
            ' but is left out of statistics.
            If MsgBox("该记录被删除后也会保存为永久历史数据但是不参与统计查询，真的要删除这条记录吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                Dim flag As Boolean = True
                ' Single quotes in the serial number are doubled so the SQL literal stays
                ' well-formed, and global_sql is appended after the condition. The value this call
                ' returns into dada_t is replaced by the reload on the next line.
                dada_t = the_svc.EXE_SQL_CAL("", "Update  FLDQJC_BasicInformation set TestMark=-1 where SerialNumber='" & Replace(FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, False, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' Reloads the current year's rows for this report type and this operator with
                ' TestMark '1'. A record just set to -1 no longer matches TestMark='1', so it
                ' drops out of the list.
                dada_t = the_svc.EXE_SQL_CAL("", "SELECT   * FROM  FLDQJC_BasicInformation WHERE   (Year(TestDate)= '" & Format(Now, "yyyy") & "') and ReportTypeName='" & Replace(ReportType, "'", "''") & "' and Operator='" & Replace(LoginName, "'", "''") & "' and TestMark='1'" & global_sql, txtMsg, txtAffectRows, flag, False, flag, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                ' Each panel below gets the same DefaultView of the new table. A panel left on the
                ' old view would still show the record that was just removed from the list.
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
                WrapPanel15.DataContext = dada_t.Tables(0).DefaultView '引用部分，详情请看Page Page_ReportManage_TestItem(FLDQJC_TestItem)
                WrapPanel14.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel16.DataContext = dada_t.Tables(0).DefaultView '引用部分，详情请看Page Page_ReportManage_TestItem(FLDQJC_TestItem)
                WrapPanel17.DataContext = dada_t.Tables(0).DefaultView '引用部分，详情请看Page Page_ReportManage_TestItem(FLDQJC_TestItem)
                WrapPanel18.DataContext = dada_t.Tables(0).DefaultView '引用部分，详情请看Page Page_ReportManage_TestItem(FLDQJC_TestItem)
                WrapPanel19.DataContext = dada_t.Tables(0).DefaultView '引用部分，详情请看Page Page_ReportManage_TestItem(FLDQJC_TestItem)
                WrapPanel20.DataContext = dada_t.Tables(0).DefaultView '引用部分，详情请看Page Page_ReportManage_TestItem(FLDQJC_TestItem)
                WrapPanel21.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel_Flow.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel25.DataContext = dada_t.Tables(0).DefaultView
                WrapPanel10.DataContext = dada_t.Tables(0).DefaultView

                ' The grid is bound to the same view as the panels, so they all read from one
                ' table.
                FLJC_BasicInformationDataGrid.ItemsSource = dada_t.Tables(0).DefaultView
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    Private Sub button_BasicInfoLog_Click(sender As Object, e As RoutedEventArgs) Handles button_BasicInfoLog.Click
        Try
            ' The site-year ID reaches the log window only through the shared OperationLogID
            ' field, so it is assigned before the window is created.
            OperationLogID = TextBox_SiteYearID.Text
            Dim window As New Window_Public_OperationLog
            ' ShowDialog blocks this handler until the log window closes.
            window.ShowDialog()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    '原始记录项目1
    Private Sub MenuItem_原始记录1_Click(sender As Object, e As RoutedEventArgs) Handles MenuItem_原始记录1.Click
        Try
            ' Opens the original-record window for the serial number shown on the page, passing
            ' "0". The second menu item passes "1" instead.
            Dim recordWindow As New Window_original_record(Label_Serialnumber.Content, "0")
            recordWindow.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbOKOnly + vbCritical, SoftWare_Name)
        End Try
    End Sub
    '原始记录项目2
    Private Sub MenuItem_原始记录2_Click(sender As Object, e As RoutedEventArgs) Handles MenuItem_原始记录2.Click
        Try
            ' Same as the first menu item, except that it passes "1".
            Dim recordWindow As New Window_original_record(Label_Serialnumber.Content, "1")
            recordWindow.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbOKOnly + vbCritical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Copies unit, branch and site archive fields into report basic-information rows with UPDATE
    ''' ... FROM joins, after the user confirms in a dialog. The hazardous-chemical transport
    ''' vehicle report type has its own path and returns early. Other types follow UpdateIndustry.
    ''' </summary>
    Private Sub button_SYNC_Files_Click(sender As Object, e As RoutedEventArgs) Handles button_SYNC_Files.Click
        Try
            ' Sets the wait cursor. Every exit path below sets it back to Arrow.
            Me.Cursor = Cursors.Wait
            Dim Window_SYNC As New Window_FLDQJC_ReportSYNC
            Window_SYNC.ShowDialog()
            ' DialogResult is a nullable Boolean. If it is Nothing, the comparison yields Nothing,
            ' the If body is skipped and the sync goes ahead. Only an explicit False stops it
            ' here.
            If Window_SYNC.DialogResult = False Then '自定义选择是否同步
                Me.Cursor = Cursors.Arrow
                Exit Sub
            End If
            Dim flag As Boolean = True
            '由于确认代表手动更改基础信息时间，导致"是否已对比过档案”QueRenIsOK字段导致出错，故去除。QueRenIsOK='1',
            '单位名称SQL语句
            If ReportType = "危险化学品运输车" Then
                ' The target table is qualified with the database FLGLDB_210000_ plus
                ' LicenseNumber. The archive tables are unqualified, so they resolve in the
                ' connection's current database. Only rows with this SiteYearID and a TestDate in
                ' the current year are updated. Province and city are passed here as fixed text,
                ' while the other branches pass the text boxes.
                the_svc.EXE_SQL_UnitsFile("", "Update DQJC_Basic Set DQJC_Basic.UnitName=DQJC_UnitsFile.UnitName," &
                                  "DQJC_Basic.SiteIsClosing=DQJC_Site.SiteIsClosing,DQJC_Basic.DetectionCycle=DQJC_Site.DetectionCycle," &
                                  "DQJC_Basic.BranchName=DQJC_Branch.BrName,DQJC_Basic.City = DQJC_Site.City, DQJC_Basic.District = DQJC_Site.District, " &
                                  "DQJC_Basic.SiteAddress = DQJC_Site.SiteAddress,DQJC_Basic.SiteGPS_E=DQJC_Site.SiteGPS_E,DQJC_Basic.SiteGPS_N=DQJC_Site.SiteGPS_N," &
                                  "DQJC_Basic.SiteGPS_H=DQJC_Site.SiteGPS_H,DQJC_Basic.Sitename=DQJC_Site.Sitename,DQJC_Basic.Scale=DQJC_Site.Scale" &
                                  " FROM FLGLDB_210000_" & LicenseNumber & ".dbo.FLDQJC_BasicInformation  DQJC_Basic,FLDQJC_UnitsFile_Site  DQJC_Site," &
                                  "FLDQJC_UnitsFile DQJC_UnitsFile,FLDQJC_UnitsFile_Branch DQJC_Branch" &
                                  " Where DQJC_Basic.SiteID = DQJC_Site.SiteID AND DQJC_Basic.BranchID=DQJC_Branch.BranchID AND year(DQJC_Basic.TestDate)=Year(GetDate()) AND " &
                                  "DQJC_Basic.UnitID=DQJC_UnitsFile.UnitID AND" &
                                  " DQJC_Basic.SiteYearID= '" & Replace(TextBox_SiteYearID.Text.ToString, "'", "''") & "'", txtMsg, txtAffectRows, flag, False, flag, Nothing, "辽宁省", "本溪市", "", sp1, True)

                ' Success is detected only by comparing txtMsg with the service's exact success
                ' text. Any other text is shown as an error.
                If txtMsg = "执行成功！" Then
                    MsgBox("对单位名称为：<" & TextBox_UnitName.Text & ">的报告基础信息与档案信息同步成功，重新打开后生效！", vbOKOnly + vbInformation, "提示")
                Else
                    MsgBox(txtMsg, vbExclamation, "错误")
                End If
                ' Clears txtMsg so that a later check cannot read a stale message.
                txtMsg = ""
                Me.Cursor = Cursors.Arrow
                ' Returns so that the UpdateIndustry branches never run for this report type.
                Exit Sub
            End If
            '危险化学品行业场所类型同步
            Select Case UpdateIndustry
                Case "1" '单个场所更新
                    ' Copies industry, branch type, site type, protection grade and detection
                    ' cycle. This update has no year filter, so it matches the SiteYearID whatever
                    ' year its TestDate is in.
                    the_svc.EXE_SQL_UnitsFile("", "Update DQJC_Basic Set DQJC_Basic.IndustryID=DQJC_UnitsFile.IndustryID,DQJC_Basic.Industry_Type=DQJC_UnitsFile.Industry_Type, " &
                                              "DQJC_Basic.BranchTypeID=DQJC_Branch.BranchTypeID,DQJC_Basic.Branch_Type =DQJC_Branch.Branch_Type, DQJC_Basic.SiteTypeID=DQJC_Site.SiteTypeID,DQJC_Basic.SiteType=DQJC_Site.SiteType,DQJC_Basic.ProtectionGrade=DQJC_Site.ProtectionGrade,DQJC_Basic.DetectionCycle=DQJC_Site.DetectionCycle" &
                                               " From  FLGLDB_210000_" & LicenseNumber & ".dbo.FLDQJC_BasicInformation  DQJC_Basic,FLDQJC_UnitsFile DQJC_UnitsFile, FLDQJC_UnitsFile_Branch DQJC_Branch,FLDQJC_UnitsFile_Site DQJC_Site" &
                                               " where DQJC_Basic.UnitID=DQJC_UnitsFile.UnitID and DQJC_Basic.BranchID=DQJC_Branch.BranchID and DQJC_Basic.SiteID=DQJC_Site.SiteID And DQJC_Basic.SiteYearID= '" & Replace(TextBox_SiteYearID.Text.ToString, "'", "''") & "'",
                                              txtMsg, txtAffectRows, flag, False, flag, Nothing, TextBox_Province.Text, TextBox_City.Text, "", sp1, True)

                    If txtMsg = "执行成功！" Then

                        MsgBox("对当前单位名称为：<" & TextBox_UnitName.Text & ">的报告基础信息与行业、场所类别信息同步成功，重新打开后生效！", vbOKOnly + vbInformation, "提示")
                    Else
                        MsgBox("错误：" & txtMsg, vbExclamation, "错误")
                    End If
                    txtMsg = ""
                    '----------------------------------------同步单个单位基础信息与档案信息--------------------------------------------
                    the_svc.EXE_SQL_UnitsFile("", "Update DQJC_Basic Set DQJC_Basic.UnitName=DQJC_UnitsFile.UnitName,DQJC_Basic.SiteIsClosing=DQJC_Site.SiteIsClosing,DQJC_Basic.DetectionCycle=DQJC_Site.DetectionCycle," &
                                              "DQJC_Basic.BranchName=DQJC_Branch.BrName,DQJC_Basic.City = DQJC_Site.City,DQJC_Basic.sitename = DQJC_Site.sitename, DQJC_Basic.District = DQJC_Site.District, " &
                       "DQJC_Basic.SiteAddress = DQJC_Site.SiteAddress,DQJC_Basic.SiteGPS_E=DQJC_Site.SiteGPS_E,DQJC_Basic.SiteGPS_N=DQJC_Site.SiteGPS_N," &
                       "DQJC_Basic.SiteGPS_H=DQJC_Site.SiteGPS_H,DQJC_Basic.Scale=DQJC_Site.Scale,DQJC_Basic.BrSafetyOfficer =DQJC_Branch.BrSafetyOfficer ,DQJC_Basic.BrSafetyOfficer_TEL  =DQJC_Branch.BrSafetyOfficer_TEL ," &
                       "DQJC_Basic.BrSafetyOfficer_TEL1 =DQJC_Branch.BrSafetyOfficer_TEL1,DQJC_Basic.BrContactPerson =DQJC_Branch.BrContactPerson,DQJC_Basic.BrContactPerson_TEL =DQJC_Branch.BrContactPerson_TEL,DQJC_Basic.BrContactPerson_TEL1=DQJC_Branch.BrContactPerson_TEL1" &
                      " FROM  FLGLDB_210000_" & LicenseNumber & ".dbo.FLDQJC_BasicInformation   DQJC_Basic,FLDQJC_UnitsFile_Site  DQJC_Site,FLDQJC_UnitsFile DQJC_UnitsFile,FLDQJC_UnitsFile_Branch DQJC_Branch Where DQJC_Basic.SiteID = DQJC_Site.SiteID AND DQJC_Basic.BranchID=DQJC_Branch.BranchID AND year(DQJC_Basic.TestDate)=Year(GetDate()) AND DQJC_Basic.UnitID=DQJC_UnitsFile.UnitID" &
                       " AND DQJC_Basic.SiteYearID= '" & Replace(TextBox_SiteYearID.Text.ToString, "'", "''") & "'", txtMsg, txtAffectRows, flag, False, flag, Nothing, TextBox_Province.Text, TextBox_City.Text, "", sp1, True)
                    If txtMsg = "执行成功！" Then
                        MsgBox("对单位名称为：<" & TextBox_UnitName.Text & ">的报告基础信息与档案信息同步成功，重新打开后生效！", vbOKOnly + vbInformation, "提示")
                    Else
                        MsgBox(txtMsg, vbExclamation, "错误")
                    End If
                    txtMsg = ""

                Case "2" '所有场所更新
                    '所有场所统一行业
                    the_svc.EXE_SQL_UnitsFile("", "Update DQJC_Basic Set DQJC_Basic.IndustryID=DQJC_UnitsFile.IndustryID,DQJC_Basic.Industry_Type=DQJC_UnitsFile.Industry_Type, " &
                                              "DQJC_Basic.BranchTypeID=DQJC_Branch.BranchTypeID,DQJC_Basic.Branch_Type =DQJC_Branch.Branch_Type, DQJC_Basic.SiteTypeID=DQJC_Site.SiteTypeID,DQJC_Basic.SiteType=DQJC_Site.SiteType,DQJC_Basic.ProtectionGrade=DQJC_Site.ProtectionGrade,DQJC_Basic.DetectionCycle=DQJC_Site.DetectionCycle" &
                " From  FLGLDB_210000_" & LicenseNumber & ".dbo.FLDQJC_BasicInformation  DQJC_Basic,FLDQJC_UnitsFile DQJC_UnitsFile, FLDQJC_UnitsFile_Branch DQJC_Branch,FLDQJC_UnitsFile_Site DQJC_Site" &
                " where DQJC_Basic.UnitID=DQJC_UnitsFile.UnitID and DQJC_Basic.BranchID=DQJC_Branch.BranchID and DQJC_Basic.SiteID=DQJC_Site.SiteID",
                     txtMsg, txtAffectRows, flag, False, flag, Nothing, TextBox_Province.Text, TextBox_City.Text, "", sp1, True)

                    If txtMsg = "执行成功！" Then

                        MsgBox("对所有场所报告基础信息与行业、场所类别信息同步成功，重新打开后生效！", vbOKOnly + vbInformation, "提示")
                    Else
                        MsgBox(txtMsg, vbExclamation, "错误")
                    End If
                    txtMsg = ""
                    '所有场所同步档案
                    the_svc.EXE_SQL_UnitsFile("", "Update DQJC_Basic Set DQJC_Basic.UnitName=DQJC_UnitsFile.UnitName,DQJC_Basic.SiteIsClosing=DQJC_Site.SiteIsClosing,DQJC_Basic.DetectionCycle=DQJC_Site.DetectionCycle," &
                                              "DQJC_Basic.BranchName=DQJC_Branch.BrName,DQJC_Basic.City = DQJC_Site.City, DQJC_Basic.District = DQJC_Site.District, " &
                        "DQJC_Basic.SiteAddress = DQJC_Site.SiteAddress,DQJC_Basic.SiteGPS_E=DQJC_Site.SiteGPS_E,DQJC_Basic.SiteGPS_N=DQJC_Site.SiteGPS_N," &
                        "DQJC_Basic.SiteGPS_H=DQJC_Site.SiteGPS_H,DQJC_Basic.Scale=DQJC_Site.Scale,DQJC_Basic.BrSafetyOfficer =DQJC_Branch.BrSafetyOfficer ,DQJC_Basic.BrSafetyOfficer_TEL  =DQJC_Branch.BrSafetyOfficer_TEL ," &
                        "DQJC_Basic.BrSafetyOfficer_TEL1 =DQJC_Branch.BrSafetyOfficer_TEL1,DQJC_Basic.BrContactPerson =DQJC_Branch.BrContactPerson,DQJC_Basic.BrContactPerson_TEL =DQJC_Branch.BrContactPerson_TEL,DQJC_Basic.BrContactPerson_TEL1=DQJC_Branch.BrContactPerson_TEL1 " &
                       "FROM  FLGLDB_210000_" & LicenseNumber & ".dbo.FLDQJC_BasicInformation   DQJC_Basic,FLDQJC_UnitsFile_Site  DQJC_Site,FLDQJC_UnitsFile DQJC_UnitsFile,FLDQJC_UnitsFile_Branch DQJC_Branch wHERE DQJC_Basic.SiteID = DQJC_Site.SiteID AND DQJC_Basic.BranchID=DQJC_Branch.BranchID  AND DQJC_Basic.UnitID=DQJC_UnitsFile.UnitID AND year(DQJC_Basic.TestDate)=Year(GetDate()) and DQJC_Basic.ReportTypeName<>'危险化学品运输车'",
                            txtMsg, txtAffectRows, flag, False, flag, Nothing, TextBox_Province.Text, TextBox_City.Text, "", sp1, True)
                    If txtMsg = "执行成功！" Then
                        MsgBox("对所有场所报告基础信息与档案信息同步成功，重新打开后生效！", vbOKOnly + vbInformation, "提示")
                    Else
                        MsgBox(txtMsg, vbExclamation, "错误")
                    End If
                    txtMsg = ""
            End Select
            ' Restores the normal cursor after either case, or after neither.
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            ' A failure in any update stops the rest. Updates already run are not undone here.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, "提示")
            Exit Sub
        End Try
    End Sub
    Private Sub Button_CAD_Click(sender As Object, e As RoutedEventArgs) Handles Button_cad.Click
        Try

            ' Explains the drawing-number suffix as current drawing over total drawings. For
            ' example, with three drawings the third ends in -3/3.
            MsgBox("在CAD图编号处增加当前图号和图页数的说明：" & vbCr &
                   "例如:" & vbCr &
                   "  1、只有1张示意图的，编号210501-(JZWDQ)-20160635；" & vbCr &
                   "  2、有两张示意图的，第1张210501-(JZWDQ)-20160635-1/2，第2张210501-(JZWDQ)-20160635-2/2；" & vbCr &
                   "  3、有两张以上示意图时按照以上方法类推（当前图号/总图数）。", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
            ' FileType is a shared value set to the CAD label before the window opens. The image
            ' handler sets a different value for its window.
            FileType = "AutoCAD文件"
            Dim window As New Window_Public_CAD
            ' Gives the CAD window a reference back to this page.
            window.FLDQJC_ReportManage_Page = Me
            ' Making the main window the owner keeps the CAD window above it, and WPF closes the
            ' CAD window when the owner closes.
            window.Owner = Window_Login.windows_main
            ' Show returns at once, unlike ShowDialog in the image handler, so this page stays
            ' usable while the CAD window is open.
            window.Show()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    Private Sub Button_image_Click(sender As Object, e As RoutedEventArgs) Handles Button_image.Click
        Try

            ' Sets the shared FileType to the photo label before the file-store window is created.
            FileType = "照片文件"
            Dim window As New Window_Public_FileStore
            window.FLDQJC_ReportManage_Page = Me
            ' Modal, so FileType and the page reference stay as set until the window closes.
            window.ShowDialog()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub


End Class
