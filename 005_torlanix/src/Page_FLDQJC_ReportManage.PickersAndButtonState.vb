' Fills the record's basic-information text boxes from drop-downs and picker dialogs, and sets
' which toolbar and test-item controls are enabled. The weather and soil drop-downs copy their
' choice into a matching text box. The equipment and standard buttons either reload the value from
' the site's latest tested record or open Window_Equipment. The person button always opens
' Window_Equipment. Window_Equipment learns its mode from Equipment(2) and hands its picks back
' through other slots of the same shared Equipment array. Button_IsEnable1 sets browse versus edit
' enabling from the Limits_ flags, then checks the selected record's current stage against its
' time limit and may write a lock into its LockTag; ButtonEdit_Limits narrows edit and delete by
' stage and record owner.
Imports PresentationLayer
Imports C1.WPF.FlexGrid
Imports C1.WPF.DataGrid

Imports System.Windows
Imports System.Resources
Imports System.Data
Imports System.Windows.Controls
Imports System.IO.Packaging
Imports System.Windows.Xps.Packaging
Imports C1.C1Excel


Imports System.Resources.ResourceManager
Imports System.Resources.ResourceSet
Imports System.ComponentModel.TypeDescriptor


Imports C1.WPF.Pdf
Imports C1.C1Excel.BIFF12

Imports C1.WPF
Imports C1.WPF.DateTimeEditors
Imports C1.WPF.Grid
Imports C1.Excel

Imports TXTextControl
Imports System.Data.SqlClient
Imports System.Management
Imports System.Drawing.Imaging

Imports System.Windows.Forms.DataVisualization.Charting


Partial Public Class Page_FLDQJC_ReportManage
    Inherits Page

    ''' <summary>
    ''' The chosen weather text is copied only when it is not blank, so closing the drop-down
    ''' without a choice leaves whatever was typed in the text box.
    ''' </summary>
    Private Sub ComboBox_WeatherState_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_WeatherState.DropDownClosed
        Try  '目前的
            If Len(Trim(ComboBox_WeatherState.Text)) > 0 Then
                TextBox_WeatherState.Text = ComboBox_WeatherState.Text
                TextBox_WeatherState.Focus()
            End If

        Catch ex As Exception
            ' The arrow cursor is restored before the error box, so the page is not left showing
            ' another cursor after a failure.
            Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)

        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the weather drop-down: a non-blank soil choice replaces the text box content
    ''' and moves focus there.
    ''' </summary>
    Private Sub ComboBox_SoilState_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_SoilState.DropDownClosed
        Try '目前的
            If Len(Trim(ComboBox_SoilState.Text)) > 0 Then
                TextBox_SoilState.Text = ComboBox_SoilState.Text
                TextBox_SoilState.Focus()
            End If

        Catch ex As Exception
            Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)

        End Try

    End Sub

    
    ''' <summary>
    ''' "Yes" reloads TestEquipment from the newest record (by TestDate) of this site with TestMark
    ''' '1'. "No" opens the picker in mode 1 and adds the returned text to the box.
    ''' </summary>
    Private Sub Button_TestEquipment_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestEquipment.Click


        Dim SQL As String
        Dim otherds As DataSet
        Try
            If MsgBox("请确定是否导入上一次检测仪器？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, SoftWare_Name) = MsgBoxResult.Yes Then
                ' The site ID comes from the site-selection window when that holds one; otherwise
                ' it comes from the grid's selected row, and with no row selected that lookup
                ' throws into the Catch.
                If Window_FLDQJC_UnitsFile_SiteSelected.the_SiteID = "" Then
                    ' Single quotes in the site ID are doubled so it stays inside the SQL literal;
                    ' global_sql is spliced in as extra WHERE text ahead of the ORDER BY.
                    SQL = "Select TOP (1) * From FLDQJC_BasicInformation Where SiteID='" + FLJC_BasicInformationDataGrid.SelectedItem("SiteID").ToString.Replace("'", "''") + "' And TestMark='1' " + global_sql + " Order BY TestDate Desc "
                Else
                    SQL = "Select TOP (1) * From FLDQJC_BasicInformation Where SiteID='" + Window_FLDQJC_UnitsFile_SiteSelected.the_SiteID.Replace("'", "''") + "' And TestMark='1' " + global_sql + " Order BY TestDate Desc "
                End If

                otherds = the_svc.EXE_SQL_CAL("", SQL, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' When no earlier tested record exists the box is cleared, so answering "Yes" can
                ' blank a value already entered.
                If otherds.Tables(0).Rows.Count > 0 Then
                    TextBox_TestEquipment.Text = otherds.Tables(0).Rows(0).Item("TestEquipment").ToString()
                Else
                    TextBox_TestEquipment.Text = ""
                End If
            Else
                ' Equipment(2) selects the picker mode (1 here, 2 for standards, 3 for persons),
                ' and a confirmed pick for this mode comes back in Equipment(1).
                Equipment(2) = 1
                LoadWindow = New Window_Equipment
                LoadWindow.ShowDialog()
                If LoadWindow.DialogResult = True Then
                    If TextBox_TestEquipment.Text = "" Then
                        TextBox_TestEquipment.Text = Equipment(1)
                    Else
                        ' Picks accumulate joined by "、": a box holding "A" becomes "A、B" after
                        ' picking "B". Repeated picks are appended again, not filtered.
                        TextBox_TestEquipment.Text = TextBox_TestEquipment.Text + "、" + Equipment(1)
                    End If
                Else

                End If

            End If
        Catch ex As Exception
            Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

   
    ''' <summary>
    ''' Mirrors the equipment button but reads the TestBasis column, and in picker mode 2 takes the
    ''' result from Equipment(3).
    ''' </summary>
    Private Sub Button_Standard_Click(sender As Object, e As RoutedEventArgs) Handles Button_Standard.Click

        Dim SQL As String
        Dim otherds As DataSet
        Try
            If MsgBox("请确定是否导入上一次检测规范吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, SoftWare_Name) = MsgBoxResult.Yes Then
                If Window_FLDQJC_UnitsFile_SiteSelected.the_SiteID = "" Then
                    SQL = "Select TOP (1) * From FLDQJC_BasicInformation Where SiteID='" + FLJC_BasicInformationDataGrid.SelectedItem("SiteID").ToString.Replace("'", "''") + "' And TestMark='1' " + global_sql + " Order BY TestDate Desc "
                Else
                    SQL = "Select TOP (1) * From FLDQJC_BasicInformation Where SiteID='" + Window_FLDQJC_UnitsFile_SiteSelected.the_SiteID.Replace("'", "''") + "' And TestMark='1' " + global_sql + " Order BY TestDate Desc "
                End If

                otherds = the_svc.EXE_SQL_CAL("", SQL, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                If otherds.Tables(0).Rows.Count > 0 Then
                    TextBox_TestBasis.Text = otherds.Tables(0).Rows(0).Item("TestBasis").ToString()
                Else
                    TextBox_TestBasis.Text = ""
                End If
            Else
                Equipment(2) = 2
                LoadWindow = New Window_Equipment
                LoadWindow.ShowDialog()
                If LoadWindow.DialogResult = True Then
                    If TextBox_TestBasis.Text = "" Then
                        TextBox_TestBasis.Text = Equipment(3)
                    Else
                        TextBox_TestBasis.Text = TextBox_TestBasis.Text + "、" + Equipment(3)
                    End If
                Else

                End If

            End If
        Catch ex As Exception
            Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

   
    ''' <summary>
    ''' There is no import prompt here; mode 3 returns three values in Equipment(4) to Equipment(6),
    ''' and these replace, rather than append to, the three text boxes.
    ''' </summary>
    Private Sub Button_TestPerson_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestPerson.Click
        Try
            Equipment(2) = 3
            LoadWindow = New Window_Equipment
            LoadWindow.ShowDialog()
            If LoadWindow.DialogResult = True Then
                TextBox_TestPopedom.Text = Equipment(4)
                TextBox_TestHead.Text = Equipment(5)
                TextBox_TestPerson.Text = Equipment(6)

            Else

            End If
        Catch ex As Exception
            Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    

    ''' <summary>
    ''' Other_isenable True gives the browse state: add, edit, delete and navigation are on, and
    ''' save and cancel are off. False gives the editing state, which inverts this. Each action
    ''' button also needs its Limits_ permission flag, so a missing right keeps it off in either
    ''' state.
    ''' </summary>
    Private Sub Button_IsEnable1(ByVal Other_isenable As Boolean)
        Try
            button_AddNew.IsEnabled = Other_isenable And Limits_Addnew
            button_edit.IsEnabled = Other_isenable And Limits_Edit
            Button_YHSave.IsEnabled = Other_isenable And Limits_Edit
            Button_TestItemSave_M.IsEnabled = Other_isenable And Limits_Edit
            Button_Filter.IsEnabled = Other_isenable And Limits_View
            button_save.IsEnabled = Not Other_isenable
            button_cancel.IsEnabled = Not Other_isenable
            ' Find is forced off and hidden whatever the state.
            button_Find.IsEnabled = False
            button_first.IsEnabled = Other_isenable
            Button_previous.IsEnabled = Other_isenable
            button_next.IsEnabled = Other_isenable
            button_last.IsEnabled = Other_isenable
            Button_OriginalRecord.IsEnabled = Other_isenable
            Button_ReportArchives.IsEnabled = Other_isenable
            button_BasicInfoLog.IsEnabled = Other_isenable
            Button_exit.IsEnabled = Other_isenable
            button_Find.Visibility = Windows.Visibility.Collapsed
            TextBox_dq.IsReadOnly = True
            button_dele.IsEnabled = Other_isenable And Limits_Delete
            ' Syncing files needs either the Pz or the sh right, besides the browse state.
            button_SYNC_Files.IsEnabled = Other_isenable And (Limits_Pz Or Limits_sh)
            Button_TestItem_dele_M.IsEnabled = Other_isenable And Limits_Delete
            Button_YHdele.IsEnabled = Other_isenable And Limits_Delete
            Button_lock.IsEnabled = Other_isenable And Limits_Pz
            Button_unlock.IsEnabled = Other_isenable And Limits_Pz

            ' Without the Pz right the lock buttons and the lock-reason labels are collapsed
            ' entirely, not just disabled.
            If Limits_Pz Then
                Button_lock.Visibility = Windows.Visibility.Visible
                Button_unlock.Visibility = Windows.Visibility.Visible
                Label98.Visibility = Windows.Visibility.Visible
                Label_whylock.Visibility = Windows.Visibility.Visible

            Else
                Button_lock.Visibility = Windows.Visibility.Collapsed
                Button_unlock.Visibility = Windows.Visibility.Collapsed
                Label98.Visibility = Windows.Visibility.Collapsed
                Label_whylock.Visibility = Windows.Visibility.Collapsed
            End If


            Button_Submit.IsEnabled = Other_isenable
            Button_FlowView.IsEnabled = Other_isenable
            Button_Account.IsEnabled = Other_isenable

            ' Report archives stay off for every detection unit except the two named ones,
            ' overriding the browse-state setting above.
            If DetectionUnit <> "elnenor" And DetectionUnit <> "valterix" Then
                Button_ReportArchives.IsEnabled = False
            End If

            ' When TextBox_dq holds "1", first and previous stay off even in the browse state.
            If TextBox_dq.Text = "1" Then
                button_first.IsEnabled = False
                Button_previous.IsEnabled = False
            End If
            Dim SQL As String = ""
            '-----------------------------------------------解锁，超时锁定
            222:
            ' The timeout lock check runs only when Lock_Tag is not "1" and a grid row is selected
            ' whose CurrentStatusTag compares below "9".
            If Lock_Tag <> "1" Then
                If FLJC_BasicInformationDataGrid.SelectedIndex <> -1 Then
                    If FLJC_BasicInformationDataGrid.SelectedIndex <> -1 And FLJC_BasicInformationDataGrid.SelectedItem("CurrentStatusTag") < "9" Then
                        Dim issql As Boolean = True
                        Dim DS As DataSet = Nothing
                        Dim DSFlow As DataSet = Nothing
                        Dim CurrentStatusTag As String = Nothing
                        Dim LockTag As String = Nothing
                        ' LockTag is read first only to check its length; any value shorter than
                        ' 65 characters is overwritten with the default 65-character string. That
                        ' update is keyed on Label_Serialnumber, while the read used the grid's
                        ' SerialNumber.
                        DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_BasicInformation where SerialNumber='" + FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString.Replace("'", "''") + "' and CurrentStatusTag<'9' " + global_sql, txtMsg, txtAffectRows, issql, False, issql, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        ' If the query returns no rows, Rows(0) throws, and the Catch reports it
                        ' under this method's name.
                        If DaSet.Tables(0).Rows(0).Item("LockTag").ToString.Length < 65 Then
                            the_svc.EXE_SQL_CAL("", "update FLDQJC_BasicInformation set LockTag='00100001000010000100001000010000100001000010000100001000010000100' where SerialNumber='" + Replace(CStr(Label_Serialnumber.Content), "'", "''") + "' " + global_sql, txtMsg, txtAffectRows, issql, False, issql, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        End If

                        ' The record is read again after the possible reset, so the LockTag used
                        ' for the slot arithmetic below reflects the 65-character value.
                        DS = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_BasicInformation where SerialNumber='" + FLJC_BasicInformationDataGrid.SelectedItem("Serialnumber").ToString.Replace("'", "''") + "' " + global_sql, txtMsg, txtAffectRows, issql, False, issql, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        CurrentStatusTag = DS.Tables(0).Rows(0).Item("CurrentStatusTag").ToString
                        ' An empty stage is treated as stage 1.
                        If CurrentStatusTag = "" Then CurrentStatusTag = "1"
                        LockTag = DS.Tables(0).Rows(0).Item("LockTag").ToString

                        Dim CurrentLock As String
                        ' The labels start as normal, so any exit or non-locked path below leaves
                        ' them showing "正常" and "--".
                        Label_state.Content = "正常"
                        Label_whylock.Content = "--"


                        If CurrentStatusTag = 0 Then Exit Sub
                        ' Each stage owns five characters of LockTag starting at (stage−1)×5. For
                        ' example, stage 3 reads characters 10 to 14, and stage 13 reads 60 to 64,
                        ' the last slot of the 65.
                        CurrentLock = LockTag.Substring((Int32.Parse(CurrentStatusTag) - 1) * 5, 5)

                        Dim d4 As DateTime
                        ' Only submitted records (non-empty SubmitTime) are checked for timeout.
                        If DaSet.Tables(0).Rows(0).Item("SubmitTime").ToString <> "" Then

                            d4 = Date.Now.ToString
                            ' TimeLimit is a day count taken from the first DD_FlowStatus row for
                            ' this business type and stage. The record locks when SubmitTime is
                            ' earlier than now minus TimeLimit days, or when the slot's first
                            ' character is already "2", but only if the slot's second and third
                            ' characters differ. Example: TimeLimit 5 puts the cutoff five days
                            ' back, so a submission six days ago counts as overdue.
                            DSFlow = the_svc.EXE_SQL_CAL("", "select * from DD_FlowStatus where BusinessType='定期检测' and CurrentStatusTag='" + CurrentStatusTag + "'", txtMsg, txtAffectRows, issql, False, issql, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                            '------------------------超时检查---------------------------------------------
                            If (DS.Tables(0).Rows(0).Item("SubmitTime").ToString < DateAdd(DateInterval.Day, 0 - Int32.Parse(DSFlow.Tables(0).Rows(0).Item("TimeLimit").ToString), d4) Or CurrentLock.Substring(0, 1) = "2") And CurrentLock.Substring(1, 1) <> CurrentLock.Substring(2, 1) Then '已过时,并且不是申请放开状态
                                ' These labels report a manual lock; they are overwritten just
                                ' below unless the slot's first character is "2".
                                Label_state.Content = "锁定"
                                Label_whylock.Content = "本报告被手动锁定！"
                                If CurrentLock.Substring(0, 1) <> "2" Then
                                    ' The slot is rebuilt as "1", then characters 1 to 3
                                    ' unchanged, then "0"; "01101" becomes "11100".
                                    CurrentLock = "1" + CurrentLock.Substring(1, 2) + CurrentLock.Substring(3, 1) + "0"
                                    Label_state.Content = "锁定"
                                    Label_whylock.Content = "因超过办理时限而被锁定！"
                                    ' The rebuilt slot is spliced back into LockTag. Stage 1 puts
                                    ' it in front of characters 5 onward, stage 13 puts it after
                                    ' the first 60 characters, and other stages keep the text
                                    ' before and after their five characters.
                                    If CurrentStatusTag = "1" Then
                                        the_svc.EXE_SQL_CAL("", "update FLDQJC_BasicInformation set LockTag='" + CurrentLock + LockTag.Substring(5) + "' where SerialNumber='" + FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString.Replace("'", "''") + "' " + global_sql, txtMsg, txtAffectRows, issql, False, issql, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                                    ElseIf CurrentStatusTag = "13" Then
                                        the_svc.EXE_SQL_CAL("", "update FLDQJC_BasicInformation set LockTag='" + LockTag.Substring(0, 60) + CurrentLock + "' where SerialNumber='" + FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString.Replace("'", "''") + "' " + global_sql, txtMsg, txtAffectRows, issql, False, issql, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                                    Else
                                        the_svc.EXE_SQL_CAL("", "update FLDQJC_BasicInformation set LockTag='" + LockTag.Substring(0, (Int32.Parse(CurrentStatusTag) - 1) * 5) + CurrentLock + LockTag.Substring(Int32.Parse(CurrentStatusTag) * 5) + "' where SerialNumber='" + FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString.Replace("'", "''") + "' " + global_sql, txtMsg, txtAffectRows, issql, False, issql, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                                    End If
                                    ' Open flow records (IsProcess '0') for this report and the
                                    ' TextBox_SiteYearID item are marked as timeout-locked, with
                                    ' the current time in AlternateField2.
                                    the_svc.EXE_SQL_CAL("", "update Public_FlowRecord set  AlternateField1='超时锁定',AlternateField2='自动锁定：" + Date.Now.ToString + "' where ReportNumber='" + FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString.Replace("'", "''") + "' and ItemID='" + TextBox_SiteYearID.Text.Replace("'", "''") + "' and IsProcess='0' " + global_sql, txtMsg, txtAffectRows, issql, False, issql, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                                End If
                                ' Submit and edit are turned off for any locked record, whether
                                ' the lock is manual or from a timeout.
                                Button_Submit.IsEnabled = False
                                button_edit.IsEnabled = False

                            Else
                                Label_state.Content = "正常"
                                Label_whylock.Content = "--"

                            End If
                        End If
                    End If
                End If
                SQL = ""
            End If
        Catch ex As Exception
            Cursor = Input.Cursors.Arrow
            MsgBox("过程Button_IsEnable1中出现错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' Sets edit, delete and test-item controls from the stage and the owner alone, without the
    ''' Limits_ flags, so it can enable buttons that Button_IsEnable1 left off.
    ''' </summary>
    Private Sub ButtonEdit_Limits()
        Try


            ' Edit and delete are on for the owner (Label77) at stage 1 or any even stage, and
            ' always for the one named login. CInt throws on a non-numeric stage, as on a page
            ' with no record. The Catch then turns edit and delete off.
            If ((CInt(TextBox_CurrentStatusTag.Text) = 1 And Label77.Content = LoginName) Or (CInt(TextBox_CurrentStatusTag.Text) Mod 2 = 0 And Label77.Content = LoginName)) Or (LoginName = "daltanex") Then
                button_dele.IsEnabled = True
                Button_TestItem_dele_M.IsEnabled = True
                Button_YHdele.IsEnabled = True
                button_edit.IsEnabled = True
                Button_YHSave.IsEnabled = True
                Button_YHAddnew.IsEnabled = True
                Button_YHCheck.IsEnabled = True
                Button_TestItemSave_M.IsEnabled = True
                Button_TestItemAdd_M.IsEnabled = True
                Button_TestItemCheck_M.IsEnabled = True
                Button_TestItemEdit_M.IsEnabled = True
                Button_YHAddnew.IsEnabled = True
                Button_YHCheck.IsEnabled = True
                Button_TestItem_SyncCharge.IsEnabled = True
                '======================测试项目
                FLDQJC_YHADD_AddMenu.IsEnabled = True
                FLDQJC_TestItem_Add1.IsEnabled = True
                FLDQJC_TestItem_Add2.IsEnabled = True
                FLDQJC_TestItem_Copy_Add1.IsEnabled = True
                FLDQJC_TestItem_Dele1.IsEnabled = True
            Else
                button_dele.IsEnabled = False
                Button_TestItem_dele_M.IsEnabled = False
                Button_YHdele.IsEnabled = False
                Button_YHAddnew.IsEnabled = False
                Button_YHCheck.IsEnabled = False
                button_edit.IsEnabled = False
                Button_YHSave.IsEnabled = False
                Button_TestItemSave_M.IsEnabled = False
                Button_TestItemAdd_M.IsEnabled = False
                Button_TestItemCheck_M.IsEnabled = False
                Button_TestItemEdit_M.IsEnabled = False
                Button_TestItem_SyncCharge.IsEnabled = False
                '======================测试项目
                FLDQJC_YHADD_AddMenu.IsEnabled = False
                FLDQJC_TestItem_Add1.IsEnabled = False
                FLDQJC_TestItem_Add2.IsEnabled = False
                FLDQJC_TestItem_Copy_Add1.IsEnabled = False
                FLDQJC_TestItem_Dele1.IsEnabled = False
            End If


        Catch ex As Exception
            ' Only these four buttons are reset on failure; the add, save, check and menu controls
            ' keep whatever state they already had.
            button_dele.IsEnabled = False
            Button_TestItem_dele_M.IsEnabled = False
            Button_YHdele.IsEnabled = False
            button_edit.IsEnabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Passes the flag to Is_Edit for the main basic-information panel, and shows any error in a
    ''' message box instead of raising it.
    ''' </summary>
    Private Sub is_edit1(ByVal isedit1 As Boolean)
        Try
            Is_Edit(WrapPanel_BasicInfo_Main, isedit1)
        Catch ex As Exception
            Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    Private Sub Default_Save()
        Try


        Catch ex As Exception
            Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

End Class
