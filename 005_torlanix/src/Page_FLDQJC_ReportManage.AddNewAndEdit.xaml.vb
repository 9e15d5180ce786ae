' Puts the report page into data-entry mode, either for a new report or for changing the selected
' one. Adding appends a row to the first table of dada_t and opens the site-selection dialog
' modally. If the dialog is refused, the handler rolls back through the cancel handler. If it is
' accepted, the handler seeds the header fields and fills the test basis from FL_GFBZ according to
' ReportType. Editing first refuses reports whose test date is about a year old, then applies the
' same control locking without changing any field values. Both handlers set isaddoredit (1 for
' add, 2 for edit) and restamp StartTime and Flow_StartTime, so later code can read which mode is
' active.
Imports Microsoft.Win32
Imports C1.WPF.Excel
Imports C1.WPF
Imports System.Data.OleDb
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Threading
Imports System.Data.SqlClient
Imports C1.WPF.DataGrid
Imports System.Drawing.Printing
Imports System.Security.Cryptography
Imports System.Net.Security
Imports WF = System.Windows.Forms

Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Order matters here: the dialog must close before TextBox_DetectionCycle is filled, because
    ''' that value is read from the dialog class's shared field once ShowDialog returns.
    ''' </summary>
    Private Sub button_AddNew_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles button_AddNew.Click
        Try
            ' Lock_Tag is set to "1" only on the add path; button_edit_Click leaves it as it is.
            Lock_Tag = "1"
            ' The new row gets only SerialNumber, taken from the label; every other column keeps
            ' the table's default until later code fills it.
            Dim oRowDet As DataRow = Me.dada_t.Tables(0).NewRow()
            oRowDet("SerialNumber") = Me.Label_Serialnumber.Content
            Me.dada_t.Tables(0).Rows.Add(oRowDet)
            FLJC_BasicInformationDataGrid.ItemsSource = Me.dada_t.Tables(0).DefaultView
            ' Items.Count - 1 selects the appended row, which is last in the view while the view
            ' has no sort applied.
            FLJC_BasicInformationDataGrid.SelectedIndex = FLJC_BasicInformationDataGrid.Items.Count - 1
            FLJC_BasicInformationDataGrid.ItemsSource = Me.dada_t.Tables(0).DefaultView
            ' The timestamp is stored as text with a 24-hour clock, so a time of 13:05:09 is
            ' written as "13:05:09" and not "1:05:09".
            StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
            LoadWindow = New Window_FLDQJC_UnitsFile_SiteSelected()
            ' trans_basic is a shared field on the dialog class and is the dialog's only handle to
            ' this page, so it must be assigned before ShowDialog.
            Window_FLDQJC_UnitsFile_SiteSelected.trans_basic = Me
            LoadWindow.WindowStyle = Windows.WindowStyle.None
            ' ShowDialog blocks until the dialog closes, so every step below runs after the user
            ' has finished with it.
            Dim dialogResult As Nullable(Of Boolean) = LoadWindow.ShowDialog
            ' Only an explicit False takes this branch. A Nothing result makes the comparison
            ' Nothing, which If treats as not true, so setup continues as if the dialog had been
            ' accepted.
            If dialogResult = False Then
                ' The cancel handler runs first and the placeholder row is removed afterwards. The
                ' grid is then rebound so the removed row no longer shows.
                button_cancel_Click(Nothing, Nothing)
                Me.dada_t.Tables(0).Rows.Remove(oRowDet)
                FLJC_BasicInformationDataGrid.ItemsSource = Me.dada_t.Tables(0).DefaultView
                Exit Sub
            End If

            ' Both wrap panels receive True here, the same calls button_edit_Click makes.
            Is_Edit(WrapPanel_BasicInfo_1, True)
            Is_Edit(WrapPanel_BasicInfo_2, True)
            Button_UnitFind.IsHitTestVisible = True

            ' 开始报告录入
            Button_image.IsEnabled = False
            Button_cad.IsEnabled = False
            Button_map.IsEnabled = False
            Button_Originalrecords.IsEnabled = False
            Button_ReportArchives.IsEnabled = False

            TextBox_TestNature.IsReadOnly = True
            TextBox_TestResult.IsReadOnly = True
            TextBox_FJ_number.IsReadOnly = True
            TextBox_DangerNotice.IsReadOnly = True
            Grid_BasinInfo_Right.IsHitTestVisible = False
            TabItem_Main.IsEnabled = False
            TabItem_TestItemEdit.IsEnabled = False
            TabItem_TestItemInput.IsEnabled = False
            TabItem_TestItemYHInput.IsEnabled = False
            TabItem_Report.IsEnabled = False

            Label_state.Content = "正常" '状态
            Label_whylock.Content = "--"

            ' Seed values for a new report. Because SiteYearID is a fresh GUID on each add, two
            ' added reports never share it.
            TextBox_ApprovalState.Text = "1"
            TextBox_ReportState.Text = "1"
            TextBox_SiteYearID.Text = Guid.NewGuid.ToString
            ' Records the computer name and the logged-in user that created the report.
            TextBox_addcomputer.Text = System.Environment.MachineName
            TextBox_addnewoperator.Text = LoginName
            TextBox_Choice.Text = "False"
            TextBox_Account.Text = "0"
            ' The input tab is shown and the edit tab is hidden, so a new report starts on the
            ' input variant of the test-item page.
            TabItem_TestItemInput.Visibility = Windows.Visibility.Visible
            TabItem_TestItemEdit.Visibility = Windows.Visibility.Hidden

            Button_UnitFind.IsHitTestVisible = True
            Button_Standard.IsEnabled = True
            Button_TestEquipment.IsEnabled = True
            Button_TestPerson.IsEnabled = True
            TabItem_TestItemEdit.Visibility = Windows.Visibility.Hidden

            ' Mode flag: 1 marks a new report here, and button_edit_Click sets 2.
            isaddoredit = 1
            Flow_StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
            TextBox_addStartime.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")
            ' TestDate holds the date only, in yyyy-MM-dd form. button_edit_Click later parses
            ' this text with CDate for its one-year lock.
            TextBox_TestDate.Text = Format(Now, "yyyy-MM-dd")
            ' Copies whatever the dialog left in its shared DetectionCycle field after it closed.
            TextBox_DetectionCycle.Text = Window_FLDQJC_UnitsFile_SiteSelected.the_DetectionCycle

            Button_IsEnable1(False)
            ' Each report type checks a different character of FL_GFBZ.Number, from position 1 for
            ' the first case to position 13 for the last, and picks the rows where that character
            ' is '1'. For example, a row whose Number starts "01" matches the second type but not
            ' the first. A ReportType that matches no case leaves the test basis untouched.
            ' MainModule.global_sql is appended directly after the WHERE condition.
            Select Case ReportType
                Case "建（构）筑物"
                    ' txtAffectRows is read right after the call as the number of returned rows,
                    ' and the loop indexes Tables(0) from 0 to that count minus 1. When the count
                    ' is zero, TextBox_TestBasis keeps its previous text.
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 1, 1) = '1')" & MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If txtAffectRows > 0 Then
                        For i = 0 To txtAffectRows - 1
                            If i = 0 Then
                                ' The first row replaces any earlier text, and later rows are
                                ' appended with "、". Rows with GF_NO values A, B and C therefore
                                ' give "A、B、C", and the box holds only this query's numbers.
                                TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            Else
                                TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            End If
                        Next
                    End If
                Case "电子信息系统"
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 2, 1) = '1')" & MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If txtAffectRows > 0 Then
                        For i = 0 To txtAffectRows - 1
                            If i = 0 Then
                                TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            Else
                                TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            End If
                        Next
                    End If
                Case "银行营业网点"
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 3, 1) = '1')" & MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If txtAffectRows > 0 Then
                        For i = 0 To txtAffectRows - 1
                            If i = 0 Then
                                TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            Else
                                TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            End If
                        Next
                    End If
                Case "汽车加油站"
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 4, 1) = '1')" & MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If txtAffectRows > 0 Then
                        For i = 0 To txtAffectRows - 1
                            If i = 0 Then
                                TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            Else
                                TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            End If
                        Next

                    End If
                Case "汽车加气站"
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 5, 1) = '1')" & MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If txtAffectRows > 0 Then
                        For i = 0 To txtAffectRows - 1
                            If i = 0 Then
                                TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            Else
                                TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            End If
                        Next
                    End If
                Case "汽车油气合建站"
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 6, 1) = '1')" & MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If txtAffectRows > 0 Then
                        For i = 0 To txtAffectRows - 1
                            If i = 0 Then
                                TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            Else
                                TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            End If
                        Next
                    End If
                Case "贮气站"
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 7, 1) = '1')" & MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If txtAffectRows > 0 Then
                        For i = 0 To txtAffectRows - 1
                            If i = 0 Then
                                TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            Else
                                TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            End If
                        Next
                    End If
                Case "石油库罐区"
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 8, 1) = '1')" & MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If txtAffectRows > 0 Then
                        For i = 0 To txtAffectRows - 1
                            If i = 0 Then
                                TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            Else
                                TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            End If
                        Next
                    End If
                Case "石油库装卸区"
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 9, 1) = '1')" & MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If txtAffectRows > 0 Then
                        For i = 0 To txtAffectRows - 1
                            If i = 0 Then
                                TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            Else
                                TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            End If
                        Next
                    End If
                Case "危险化学品运输车"
                    ' This report type also prefills the recommendation box before loading its
                    ' standards.
                    TextBox_Jianyi.Text = "对导静电拖地带应做好日常检查和维护。"
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 10, 1) = '1')" & MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If txtAffectRows > 0 Then
                        For i = 0 To txtAffectRows - 1
                            If i = 0 Then
                                TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            Else
                                TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            End If
                        Next
                    End If
                Case "风力发电站 "
                    ' Same join as above, keyed on position 11 of Number.
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 11, 1) = '1')" & MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If txtAffectRows > 0 Then
                        For i = 0 To txtAffectRows - 1
                            If i = 0 Then
                                TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            Else
                                TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            End If
                        Next
                    End If
                Case "通信基站"
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 12, 1) = '1')" & MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If txtAffectRows > 0 Then
                        For i = 0 To txtAffectRows - 1
                            If i = 0 Then
                                TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            Else
                                TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            End If
                        Next
                    End If
                Case "其它场所"
                    ' Last position, 13. This is the fallback category, filled the same way.
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 13, 1) = '1')" & MainModule.global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If txtAffectRows > 0 Then
                        For i = 0 To txtAffectRows - 1
                            If i = 0 Then
                                TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            Else
                                TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i).Item("GF_NO").ToString
                            End If
                        Next
                    End If
            End Select

        Catch ex As Exception
            ' Any failure in the steps above lands here. Every step after the failing line is
            ' skipped, and the message shows the exception text.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the currently loaded report for changes. Unlike adding, it adds no row, opens no
    ''' dialog and leaves the existing field values, Lock_Tag and status labels as they are.
    ''' </summary>
    Private Sub button_edit_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles button_edit.Click
        Try

            ' The report is locked from its test date plus 12 months minus one day. For example, a
            ' report tested on the 10th of a month becomes read-only from midnight on the 9th of
            ' that month a year later. If TestDate is empty or not a date, CDate throws and the
            ' catch below handles it.
            If DateAdd("d", -1, DateAdd("m", 12, CDate(TextBox_TestDate.Text))) <= Now Then
                MsgBox("历史存档的检测报告不能进行修改！", MsgBoxStyle.Information, "提示")
                Return
            End If
            ' The edit session restamps StartTime and Flow_StartTime, just as adding does.
            StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
            Is_Edit(WrapPanel_BasicInfo_1, True)
            Is_Edit(WrapPanel_BasicInfo_2, True)
            Button_UnitFind.IsHitTestVisible = True
            ' 开始报告录入
            Button_IsEnable1(False)
            Button_image.IsEnabled = False
            Button_cad.IsEnabled = False
            Button_map.IsEnabled = False
            Button_Originalrecords.IsEnabled = False
            Button_ReportArchives.IsEnabled = False

            TextBox_TestNature.IsReadOnly = True
            TextBox_TestResult.IsReadOnly = True
            TextBox_DangerNotice.IsReadOnly = True
            TextBox_FJ_number.IsReadOnly = True
            Grid_BasinInfo_Right.IsHitTestVisible = False
            TabItem_Main.IsEnabled = False
            TabItem_TestItemEdit.IsEnabled = False
            TabItem_TestItemInput.IsEnabled = False
            TabItem_TestItemYHInput.IsEnabled = False
            TabItem_Report.IsEnabled = False

            Button_Standard.IsEnabled = True
            Button_TestEquipment.IsEnabled = True
            Button_TestPerson.IsEnabled = True
            ' Mode flag 2 marks an edit of an existing report.
            isaddoredit = 2
            Flow_StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")

        Catch ex As Exception
            ' This fixed message hides the exception text. If the failure came from the date
            ' check, no control has been changed yet.
            MsgBox("数据编辑时出现错误！", MsgBoxStyle.Critical, "提示")
        End Try
    End Sub
End Class
