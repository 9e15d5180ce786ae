' Runs the add-new and edit flows of a report's basic-information form, and allocates and stores
' report serial numbers. Adding appends a blank row to the first table of dada_t and shows
' LoadWindow modally. If that dialog returns False, the row is removed again. Otherwise the form
' is unlocked for entry, defaults are seeded, and the test-basis text is filled from FL_GFBZ rows
' picked by ReportType. Editing refuses archived reports and otherwise unlocks the same panels.
' The add and edit paths share class-level fields (DaSet, txtMsg, txtAffectRows, StartTime,
' Flow_StartTime, isaddoredit), and the serial-number routine must read ("1") before it saves
' ("2").
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports torlanix.SVC
Imports C1.WPF.Excel


Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports C1.WPF
Imports C1.WPF.FlexGrid
Imports System.Data
Imports System.Windows.Interop
Imports C1.WPF.DataGrid
Imports System.Linq

Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window

#Region "基本信息录入新窗体"

#Region "新增与保存"
    '新增按钮
    Private Sub button_AddNew_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_AddNew.Click
        Try

            ' Lock_Tag is set to "1" at the very start of an add, before the dialog's outcome is
            ' known, and this handler does not change it again on either branch.
            Lock_Tag = "1"
            ' NewRow takes the table's schema, and only SerialNumber is filled, from the serial
            ' label. The row is added to the table at once so the grid can show and select it
            ' while LoadWindow is open.
            Dim row As DataRow = dada_t.Tables(0).NewRow
            row.Item("SerialNumber") = Label_Serialnumber.Content
            dada_t.Tables(0).Rows.Add(row)
            Me.FLJC_BasicInformationDataGrid.ItemsSource = dada_t.Tables(0).DefaultView '在窗体中更新
            ' Items.Count - 1 is the last item in the view, which is the row just appended while
            ' the DefaultView is unsorted.
            Me.FLJC_BasicInformationDataGrid.SelectedIndex = Me.FLJC_BasicInformationDataGrid.Items.Count - 1 '定位到最后一行

            Me.FLJC_BasicInformationDataGrid.ItemsSource = dada_t.Tables(0).DefaultView '在窗体中更新
            ' StartTime is taken before the dialog opens, so it includes the time spent in
            ' LoadWindow; Flow_StartTime below is taken only after the dialog is accepted.
            StartTime = Format(Now(), "yyyy-MM-dd HH:mm:ss")
            LoadWindow.WindowStyle = WindowStyle.None
            ' ShowDialog blocks until LoadWindow closes and returns a Nullable(Of Boolean), with
            ' the title bar removed just before.
            Dim isSuccess As System.Nullable(Of Boolean) = (LoadWindow.ShowDialog())
            ' Only an explicit False takes the cancel branch. With True, and with Nothing (the
            ' Nullable comparison yields Nothing, which If treats as not True), the Else branch
            ' runs.
            If isSuccess = False Then
                ' The cancel handler runs while the new row is still in the table, and the row is
                ' removed only afterwards, so that handler still sees it.
                button_cancel_Click(Nothing, Nothing)
                dada_t.Tables(0).Rows.Remove(row)
                Me.FLJC_BasicInformationDataGrid.ItemsSource = dada_t.Tables(0).DefaultView '在窗体中更新
            Else




                ' Both basic-info panels go through Is_Edit with True, as on the edit path, while
                ' attachment buttons, result fields and the right-hand grid stay locked.
                Is_Edit(Me.WrapPanel_BasicInfo_1, True)
                Is_Edit(Me.WrapPanel_BasicInfo_2, True)

                Me.Button_UnitFind.IsHitTestVisible = True

                Me.Button_image.IsEnabled = False
                Me.Button_cad.IsEnabled = False
                Me.Button_map.IsEnabled = False
                Me.Button_Originalrecords.IsEnabled = False
                Me.TextBox_TestNature.IsReadOnly = True
                Me.TextBox_TestResult.IsReadOnly = True
                Me.TextBox_FJ_number.IsReadOnly = True
                Me.TextBox_DangerNotice.IsReadOnly = True
                Me.Grid_BasinInfo_Right.IsHitTestVisible = False


                ' The main, test-item and report tabs are all disabled, so the user stays on the
                ' basic-information entry while a new record is open.
                Me.TabItem_Main.IsEnabled = False

                Me.TabItem_TestItemEdit.IsEnabled = False
                Me.TabItem_TestItemInput.IsEnabled = False
                Me.TabItem_TestItemYHInput.IsEnabled = False
                Me.TabItem_Report.IsEnabled = False

                Me.TextBox_ApprovalState.Text = "1" '数数需要能进行判断，所以在初始时候就要给出初始值
                Me.TextBox_ReportState.Text = "1" '数数需要能进行判断，所以在初始时候就要给出初始值 进入编制后再将该语句屏蔽
                ' Each new record gets a freshly generated GUID string as its SiteYearID.
                Me.TextBox_SiteYearID.Text = Guid.NewGuid().ToString '数数需要能进行判断，所以在初始时候就要给出初始值
                ' The record is stamped with this machine's name and the logged-in user's name.
                Me.TextBox_addcomputer.Text = System.Environment.MachineName
                Me.TextBox_addnewoperator.Text = LoginName
                Me.TextBox_Choice.Text = "False"
                Me.TextBox_Account.Text = "0"

                ' A new record shows the test-item input tab and collapses the edit tab; the
                ' collapse is repeated below with the same effect.
                Me.TabItem_TestItemInput.Visibility = Windows.Visibility.Visible
                Me.TabItem_TestItemEdit.Visibility = Windows.Visibility.Collapsed

                Me.Button_UnitFind.IsHitTestVisible = True
                Me.Button_Standard.IsEnabled = True
                Me.Button_TestEquipment.IsEnabled = True
                Me.Button_TestPerson.IsEnabled = True
                Me.TabItem_TestItemEdit.Visibility = Windows.Visibility.Collapsed

                ' 1 marks the add path; button_edit_Click sets 2 for the edit path.
                isaddoredit = 1

                Flow_StartTime = Format(Now(), "yyyy-MM-dd HH:mm:ss")


                ' The add start time keeps seconds, but TestDate is date-only in yyyy-MM-dd.
                ' button_edit_Click later parses that text with CDate for its 12-month rule.
                Me.TextBox_addStartime.Text = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                Me.TextBox_TestDate.Text = Format(Now(), "yyyy-MM-dd")

                ' The detection cycle is copied from a shared field of
                ' Window_FLDQJC_UnitsFile_SiteSelected, so it reflects whatever that window last
                ' stored.
                Me.TextBox_DetectionCycle.Text = Window_FLDQJC_UnitsFile_SiteSelected.the_DetectionCycle

                Call Button_IsEnable1(False) '一般进入基本信息输入界面，设置基本信息按钮不能操作

                ' Each report type maps to one 1-based character position in FL_GFBZ.Number, from
                ' position 1 for 建（构）筑物 to 13 for 其它场所, and only rows whose character there is '1'
                ' are read. For example, a Number of 0100000000000 matches only 电子信息系统. A
                ' ReportType not listed runs no query and leaves TestBasis as it was.
                Select Case ReportType
                    Case "建（构）筑物"

                        ' Single quotes in LicenseNumber are doubled before it goes into the SQL
                        ' literal, and global_sql is appended as it stands.
                        DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 1, 1) = '1') and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        ' txtAffectRows is used as the row count of Tables(0). When it is zero,
                        ' TestBasis keeps its current text. Otherwise the first row overwrites the
                        ' text and later rows are appended with "、", so GF_NO values A, B and C
                        ' give "A、B、C".
                        If txtAffectRows > 0 Then
                            For i As Integer = 0 To txtAffectRows - 1
                                If i = 0 Then
                                    TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                Else
                                    TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                End If
                            Next
                        End If
                    ' Same query and join as above, with the flag read from position 2 of Number.
                    Case "电子信息系统"
                        DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 2, 1) = '1') and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        If txtAffectRows > 0 Then
                            For i As Integer = 0 To txtAffectRows - 1
                                If i = 0 Then
                                    TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                Else
                                    TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                End If
                            Next
                        End If

                    Case "银行营业网点"
                        DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 3, 1) = '1') and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        If txtAffectRows > 0 Then
                            For i As Integer = 0 To txtAffectRows - 1
                                If i = 0 Then
                                    TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                Else
                                    TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                End If
                            Next
                        End If

                    Case "汽车加油站"
                        DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 4, 1) = '1') and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        If txtAffectRows > 0 Then
                            For i As Integer = 0 To txtAffectRows - 1
                                If i = 0 Then
                                    TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                Else
                                    TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                End If
                            Next
                        End If

                    ' Position 5 of Number selects the standards for this station type; the join
                    ' into TestBasis is unchanged.
                    Case "汽车加气站"
                        DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 5, 1) = '1') and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        If txtAffectRows > 0 Then
                            For i As Integer = 0 To txtAffectRows - 1
                                If i = 0 Then
                                    TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                Else
                                    TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                End If
                            Next
                        End If
                    Case "汽车油气合建站"
                        DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 6, 1) = '1') and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        If txtAffectRows > 0 Then
                            For i As Integer = 0 To txtAffectRows - 1
                                If i = 0 Then
                                    TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                Else
                                    TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                End If
                            Next
                        End If
                    Case "贮气站"
                        DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 7, 1) = '1') and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        If txtAffectRows > 0 Then
                            For i As Integer = 0 To txtAffectRows - 1
                                If i = 0 Then
                                    TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                Else
                                    TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                End If
                            Next
                        End If

                    Case "石油库罐区"
                        DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 8, 1) = '1') and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        If txtAffectRows > 0 Then
                            For i As Integer = 0 To txtAffectRows - 1
                                If i = 0 Then
                                    TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                Else
                                    TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                End If
                            Next
                        End If
                    Case "石油库装卸区"
                        DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 9, 1) = '1') and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        If txtAffectRows > 0 Then
                            For i As Integer = 0 To txtAffectRows - 1
                                If i = 0 Then
                                    TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                Else
                                    TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                End If
                            Next
                        End If

                    Case "危险化学品运输车"
                        DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 10, 1) = '1') and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        If txtAffectRows > 0 Then
                            For i As Integer = 0 To txtAffectRows - 1
                                If i = 0 Then
                                    TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                Else
                                    TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                End If
                            Next
                        End If
                    ' Position 11 of Number is tested here; the Case label is compared with
                    ' ReportType exactly as written, including its trailing space.
                    Case "风力发电站 "
                        DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 11, 1) = '1') and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        If txtAffectRows > 0 Then
                            For i As Integer = 0 To txtAffectRows - 1
                                If i = 0 Then
                                    TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                Else
                                    TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                End If
                            Next
                        End If
                    Case "通信基站"
                        DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 12, 1) = '1') and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        If txtAffectRows > 0 Then
                            For i As Integer = 0 To txtAffectRows - 1
                                If i = 0 Then
                                    TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                Else
                                    TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                End If
                            Next
                        End If
                    ' Position 13, the last flag used, covers sites not matched by the other
                    ' types.
                    Case "其它场所"
                        DaSet = the_svc.EXE_SQL_CAL("", "select * from FL_GFBZ WHERE   (SUBSTRING(Number, 13, 1) = '1') and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        If txtAffectRows > 0 Then
                            For i As Integer = 0 To txtAffectRows - 1
                                If i = 0 Then
                                    TextBox_TestBasis.Text = DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                Else
                                    TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & DaSet.Tables(0).Rows(i)("GF_NO").ToString
                                End If
                            Next
                        End If

                End Select
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            ' Any failure in the add flow, including a failed query or a missing table, ends here.
            ' The row stays in the table in that case, because removal happens only on the cancel
            ' branch.
            MsgBox("错误：" & ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
        End Try


    End Sub
    '用于修改的按钮
    Private Sub button_edit_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_edit.Click
        Try
            ' A report is treated as archived once its test date plus 12 months minus one day is
            ' not after now. A test date of 10 March gives a cutoff of midnight on 9 March the
            ' next year. DateAdd clamps month ends, so 29 February becomes 28 February and then 27
            ' February. Text that CDate cannot parse throws and goes to the Catch.
            If (DateAdd("d", -1, DateAdd("m", 12, CDate(Me.TextBox_TestDate.Text)))) <= Now Then
                MsgBox("历史存档的检测报告不能进行修改！", vbInformation, "提示")
                Exit Sub
            End If

            ' StartTime is reset here, so it marks when this edit began rather than when the
            ' record was added.
            StartTime = Format(Now(), "yyyy-MM-dd HH:mm:ss")
            Is_Edit(Me.WrapPanel_BasicInfo_1, True)
            Is_Edit(Me.WrapPanel_BasicInfo_2, True)

            Me.Button_UnitFind.IsHitTestVisible = True
            ' Here Button_IsEnable1(False) runs before the controls are locked, unlike the add
            ' path. Field values are left as loaded, with no new GUID, dates or serial number.
            Call Button_IsEnable1(False)

            Me.Button_image.IsEnabled = False
            Me.Button_cad.IsEnabled = False
            Me.Button_map.IsEnabled = False
            Me.Button_Originalrecords.IsEnabled = False
            Me.TextBox_TestNature.IsReadOnly = True
            Me.TextBox_TestResult.IsReadOnly = True
            Me.TextBox_DangerNotice.IsReadOnly = True
            Me.TextBox_FJ_number.IsReadOnly = True
            Me.Grid_BasinInfo_Right.IsHitTestVisible = False


            Me.TabItem_Main.IsEnabled = False

            Me.TabItem_TestItemEdit.IsEnabled = False
            Me.TabItem_TestItemInput.IsEnabled = False
            Me.TabItem_TestItemYHInput.IsEnabled = False
            Me.TabItem_Report.IsEnabled = False

            Me.Button_Standard.IsEnabled = True
            Me.Button_TestEquipment.IsEnabled = True
            Me.Button_TestPerson.IsEnabled = True

            ' 2 marks the edit path, as against 1 for an add.
            isaddoredit = 2
            Flow_StartTime = Format(Now(), "yyyy-MM-dd HH:mm:ss")

        Catch ex As Exception
            ' Every exception here, including an unparsable TestDate, shows the same fixed message
            ' instead of ex.Message.
            MsgBox("数据编辑时出现错误！", vbCritical, "提示")
        End Try
    End Sub


    '2014-2-14编辑
    '序列号创建函数，OptType=1,提取并生成新序列号,OptType=2,保存当前序列号
    Private Sub SerialNumber_Create(ByVal OptType As String, ByVal BusinessType As String)
        ' OptType values other than "1" and "2" fall through both branches and do nothing.
        Try
            If OptType = "1" Then
                ' Rows are ordered by id, and only the first row's CurrentNumber is used below.
                Dim Sqlstring = "select * from Public_SerialNumber where BusinessType='" & Replace(BusinessType, "'", "''") & "' " & global_sql & " order by id"
                Dim sp_Query As Boolean = True
                DaSet = the_svc.EXE_SQL_CAL("", Sqlstring, txtMsg, txtAffectRows, sp_Query, False, sp_Query, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                ' Success is judged only by txtMsg equalling the exact text "执行成功！". Any other
                ' message shows the error box and stops.
                If txtMsg = "执行成功！" Then
                    dt = DaSet.Tables(0)
                    ' An empty result makes Rows(0) throw, which the outer Catch reports with the
                    ' exception message.
                    SerialNumber = dt.Rows(0)("CurrentNumber")
                    ' The shared SerialNumber_save gets the incremented number before any padding,
                    ' so option "2" writes a plain number back.
                    Window_FLDQJC_UnitsFile_SiteSelected.SerialNumber_save = SerialNumber + 1
                    SerialNumber = SerialNumber + 1
                    ' The number is padded to four digits: 7 becomes "0007", 42 becomes "0042" and
                    ' 315 becomes "0315". Values of 1000 or more, such as 12345, are kept
                    ' unpadded.
                    If SerialNumber < 10 Then
                        SerialNumber = "000" + SerialNumber.ToString
                    ElseIf Val(SerialNumber) < 100 Then
                        SerialNumber = "00" + SerialNumber.ToString
                    ElseIf Val(SerialNumber) < 1000 Then
                        SerialNumber = "0" + SerialNumber.ToString
                    End If
                    DaSet = Nothing

                Else
                    ' On this branch neither SerialNumber nor SerialNumber_save is changed.
                    MsgBox("提取当前报告编号出现错误，该错误可能会导致报告内容混乱，请与系统管理员联系，对报告流水号进行重新配置！", vbCritical, "提示")
                    Exit Sub
                End If

            End If


            ' This saves whatever SerialNumber_save holds, so option "1" must run first. Two calls
            ' of "1" with no "2" between them read the same CurrentNumber and yield the same
            ' serial number.
            If OptType = "2" Then
                ' BusinessType and LicenseNumber have their quotes doubled, and SerialNumber_save
                ' is inserted as a bare numeric literal.
                Dim Sqlstring = "update Public_SerialNumber set CurrentNumber=" & Window_FLDQJC_UnitsFile_SiteSelected.SerialNumber_save.ToString & " where BusinessType='" & Replace(BusinessType, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
                Dim sp_Update As Boolean = True

                ' The returned data set is discarded, and txtMsg and txtAffectRows are not checked
                ' after the update.
                the_svc.EXE_SQL_CAL("", Sqlstring, txtMsg, txtAffectRows, sp_Update, False, sp_Update, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            ' Exceptions from either option end here with the message and the software name as the
            ' dialog title.
            MsgBox("错误：" & ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
#End Region


#End Region

End Class
