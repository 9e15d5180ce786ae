' Lets the user add, complete and save hidden-danger rows for a test report. There are two modes,
' chosen by RadioButton1 and RadioButton_TestHiddenDanger_Item. In the first mode, rows built from
' the selected row of FLDQJC_TestItemDataGrid_YH go into the first table of dada_item_yh, and
' adapter_yh with builder_yh writes them back on save. In the second mode, the user picks an
' earlier report of the same site in ComboBox_Date, which loads its hidden-danger records into
' FLDQJC_TestHiddenDangerDataGrid_Last, and the _Last text boxes are prefilled from there. That
' grid must be filled before items can be added in this mode, so the radio click, the combo choice
' and the add must happen in that order. The date pickers copy their chosen dates into text boxes
' as yyyy-MM-dd.
Imports TorlaLia.SyncNavigator.ThirdPartyLib
Imports System.Data
Imports System.Management
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports C1.WPF.Excel
Imports C1.WPF
Imports torlanix.SVC.Service1
Imports C1.WPF.FlexGrid
Imports C1.WPF.DataGrid
Imports torlanix.C1FlexGridUtil
Imports torlanix.C1FlexGridCellEditUtil
Imports TXTextControl
Imports System.Windows.Forms.DataVisualization.Charting
Imports Microsoft.Win32
Imports System.Printing
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports TXTextControl.DocumentServer.PDF.Objects
Imports TXTextControl.DocumentServer.PDF
Imports TXTextControl.DocumentServer

Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window

    ''' <summary>
    ''' Saves the edited hidden-danger rows only after three gates pass: the report is not yet
    ''' archived, Limits_Edit allows editing, and the user confirms.
    ''' </summary>
    Private Sub Button_YHSave_Click(sender As Object, e As RoutedEventArgs) Handles Button_YHSave.Click
        Dim adapterRead As SqlDataReader = Nothing
        Dim rv As DataRowView
        Try

            ' A report becomes read-only one day short of a year after its test date. For example,
            ' a test on the 10th of a month (no time part) is locked from midnight on the 9th of
            ' that month a year later. If the text is not a valid date, CDate throws, the empty
            ' Catch swallows it, and the save goes on to the permission check.
            If DateAdd("d", -1, DateAdd("m", 12, CDate(TextBox_TestDate.Text))) <= Now Then
                MsgBox("历史存档的检测报告不能进行修改！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
        Catch ex As Exception

        End Try
        If Not Limits_Edit Then
            MsgBox("不具备修改权限，不能保存数据！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        If MsgBox("请确定隐患项目、数据输入完整，确认吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, SoftWare_Name) = MsgBoxResult.Yes Then
            Try

                Dim rw As Integer = 0
                ' Each row is checked before anything is written. The first row with an empty
                ' item, recheck date, value or result stops the whole save, so no partial update
                ' reaches the database.
                For rw = 0 To Me.FLDQJC_TestHiddenDangerDataGrid.Items.Count - 1

                    rv = Me.FLDQJC_TestHiddenDangerDataGrid.Items.Item(rw)

                    If rv("HiddenDangerItem").ToString = "" Then MsgBox("序号为： <" & rv("yhsequencenumber").ToString & "> 的隐患项目为空，请检查完整性！", MsgBoxStyle.Information, "提示") : Exit Sub
                    If rv("RecheckDate").ToString = "" Then MsgBox("序号为： <" & rv("yhsequencenumber").ToString & "> 的复检日期为空，请检查完整性！", MsgBoxStyle.Information, "提示") : Exit Sub
                    If rv("RecheckValue").ToString = "" Then MsgBox("序号为： <" & rv("yhsequencenumber").ToString & "> 的复检数据为空，请检查完整性！", MsgBoxStyle.Information, "提示") : Exit Sub
                    If rv("RecheckResult").ToString = "" Then MsgBox("序号为： <" & rv("yhsequencenumber").ToString & "> 的复检结果为空，请检查完整性！", MsgBoxStyle.Information, "提示") : Exit Sub

                    ' Rows whose Uploadtag is "1" are set to -1 before the update. Column lookup
                    ' on the row view ignores case here, so "uploadtag" and "Uploadtag" are the
                    ' same column.
                    If rv("Uploadtag").ToString = "1" Then
                        rv("uploadtag") = -1
                    End If

                Next

                ' The command builder derives the UPDATE statement from the adapter's select.
                ' Update then sends the added, changed and deleted rows held in dada_item_yh to
                ' the database.
                Me.builder_yh.GetUpdateCommand()
                Me.adapter_yh.Update(Me.dada_item_yh)
                MsgBox("隐患记录数据保存成功！", MsgBoxStyle.Information, "提示")

                ' The report tab is opened and WrapPanel10 hidden only after a successful write.
                ' On a failure the Catch shows the error and leaves the tabs as they were.
                TabItem_Report.Visibility = Windows.Visibility.Visible
                TabItem_Report.IsEnabled = True
                TabItem_Report.IsHitTestVisible = True
                WrapPanel10.Visibility = Windows.Visibility.Hidden

                Dim Console As New System.Windows.Controls.TabControl
                Dim ConsoleMargin As New Thickness(0.0, -5.0, 0.0, 2.0)
                Console = Me.TabControl2
                Console.Margin = ConsoleMargin
            Catch ex As Exception
                Me.Cursor = Cursors.Arrow
                MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            End Try

        End If
    End Sub
    Private Sub DatePicker_YHFJDate_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_YHFJDate.CalendarClosed
        Try


            If Len(Trim(DatePicker_YHFJDate.Text)) > 0 Then

                ' CDate throws on text it cannot parse, and the Catch then asks the user to type
                ' the date in yyyy-MM-dd form instead.
                TextBox_YHFJDate.Text = Format(CDate(DatePicker_YHFJDate.Text), "yyyy-MM-dd")
                TextBox_YHFJDate.Focus()

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message & "请手动填写日期，日期格式为：yyyy-MM-dd！", MsgBoxStyle.Critical, SoftWare_Name)
            TextBox_YHFJDate.Focus()
        End Try

    End Sub
    ''' <summary>
    ''' Both modes read from the selected test item. If nothing is selected, SelectedItem is
    ''' Nothing, the indexer throws, and the error message is shown.
    ''' </summary>
    Private Sub FLDQJC_TestItemDataGrid_YH_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles FLDQJC_TestItemDataGrid_YH.MouseDoubleClick
        Dim row As DataRow
        Try
            If RadioButton1.IsChecked Then
                TextBox_HiddenDangerID.Text = System.Guid.NewGuid.ToString
                TextBox_serialnumber_yh.Text = Label_Serialnumber.Content
                row = Me.dada_item_yh.Tables(0).NewRow
                row("HiddenDangerID") = System.Guid.NewGuid.ToString
                row("SiteYearID") = FLDQJC_TestItemDataGrid_YH.SelectedItem("SiteYearID").ToString
                row("HiddenDangerItem") = FLDQJC_TestItemDataGrid_YH.SelectedItem("TestItem").ToString
                row("TestStandard1") = FLDQJC_TestItemDataGrid_YH.SelectedItem("TestStandard").ToString
                row("TestStandard1") = FLDQJC_TestItemDataGrid_YH.SelectedItem("TestStandard").ToString
                row("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
                row("SerialNumber") = FLDQJC_TestItemDataGrid_YH.SelectedItem("SerialNumber").ToString
                ' The sequence number is the grid's current row count plus one. For example, three
                ' rows shown give the new row number 4; this relies on the grid showing the same
                ' table the row is added to.
                row("YHSequenceNumber") = Me.FLDQJC_TestHiddenDangerDataGrid.Items.Count + 1
                ' A new row starts as a failed result with "--" placeholders for recheck date and
                ' value. These placeholders already count as filled for the save check.
                row("RecheckResult") = "不合格"
                row("RecheckDate") = "--"
                row("RecheckValue") = "--"
                Me.dada_item_yh.Tables(0).Rows.Add(row)


            End If

            ' In the earlier-report mode, nothing is added to the table. Only the _Last entry
            ' boxes are prefilled, and only once earlier records have been loaded through
            ' ComboBox_Date.
            If RadioButton_TestHiddenDanger_Item.IsChecked Then
                If Me.FLDQJC_TestHiddenDangerDataGrid_Last.Items.Count = 0 Then
                    MsgBox("请导入上一次隐患内容后再添加隐患项目！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If

                TextBox_HiddenDangerID_Last.Text = System.Guid.NewGuid.ToString
                TextBox_serialnumber_yh_Last.Text = Label_Serialnumber.Content
                TextBox_YHID_Last.Text = Me.FLDQJC_TestHiddenDangerDataGrid_Last.Items.Count
                TextBox_YHItem_Last.Text = FLDQJC_TestItemDataGrid_YH.SelectedItem("TestItem").ToString
                TextBox_YHStandard_Last.Text = FLDQJC_TestItemDataGrid_YH.SelectedItem("TestStandard").ToString
                TextBox_YHResult_Last.Text = "不合格"
                TextBox_YHFJDate_Last.Text = "--"
                TextBox_YHValue_Last.Text = "--"
                TextBox_YHItem_Last.Focus()
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Context-menu add. It does the same as the double-click and also fills the entry boxes of the
    ''' active mode.
    ''' </summary>
    Private Sub Menu_FLDQJC_YHADD_AddMenu(sender As Object, e As RoutedEventArgs)
        Dim row As DataRow
        Dim rowlast As DataRow
        Try
            If RadioButton1.IsChecked Then
                row = Me.dada_item_yh.Tables(0).NewRow
                row("HiddenDangerID") = System.Guid.NewGuid.ToString
                row("SiteYearID") = FLDQJC_TestItemDataGrid_YH.SelectedItem("SiteYearID").ToString
                row("HiddenDangerItem") = FLDQJC_TestItemDataGrid_YH.SelectedItem("TestItem").ToString
                row("TestStandard1") = FLDQJC_TestItemDataGrid_YH.SelectedItem("TestStandard").ToString
                row("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
                row("SerialNumber") = FLDQJC_TestItemDataGrid_YH.SelectedItem("SerialNumber").ToString
                row("YHSequenceNumber") = Me.FLDQJC_TestHiddenDangerDataGrid.Items.Count + 1
                row("RecheckResult") = "不合格"
                row("RecheckDate") = "--"
                row("RecheckValue") = "--"
                Me.dada_item_yh.Tables(0).Rows.Add(row)

                ' Read after the Add, the count already includes the new row. It therefore matches
                ' the sequence number just given, for example 4 after adding to three rows.
                TextBox_YHID.Text = Me.FLDQJC_TestHiddenDangerDataGrid.Items.Count
                TextBox_YHItem.Text = FLDQJC_TestItemDataGrid_YH.SelectedItem("TestItem").ToString
                TextBox_YHStandard.Text = FLDQJC_TestItemDataGrid_YH.SelectedItem("TestStandard").ToString
                TextBox_YHResult.Text = "不合格"
                TextBox_YHFJDate.Text = "--"
                TextBox_YHValue.Text = "--"
                TextBox_YHItem.Focus()
            End If

            If RadioButton_TestHiddenDanger_Item.IsChecked Then

                If Me.FLDQJC_TestHiddenDangerDataGrid_Last.Items.Count = 0 Then
                    MsgBox("请导入上一次隐患内容后再添加隐患项目！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If

                rowlast = Me.dada_item_yh.Tables(0).NewRow
                rowlast("HiddenDangerID") = System.Guid.NewGuid.ToString
                rowlast("SiteYearID") = TextBox_SiteYearID.Text
                rowlast("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
                rowlast("SerialNumber") = Label_Serialnumber.Content
                rowlast("YHSequenceNumber") = Me.FLDQJC_TestHiddenDangerDataGrid.Items.Count + 1
                rowlast("RecheckResult") = "不合格"
                rowlast("RecheckDate") = "--"
                rowlast("RecheckValue") = "--"

                TextBox_HiddenDangerID_Last.Text = System.Guid.NewGuid.ToString
                TextBox_serialnumber_yh_Last.Text = Label_Serialnumber.Content
                TextBox_YHID_Last.Text = Me.FLDQJC_TestHiddenDangerDataGrid_Last.Items.Count
                TextBox_YHItem_Last.Text = FLDQJC_TestItemDataGrid_YH.SelectedItem("TestItem").ToString
                TextBox_YHStandard_Last.Text = FLDQJC_TestItemDataGrid_YH.SelectedItem("TestStandard").ToString
                TextBox_YHResult_Last.Text = "不合格"
                TextBox_YHFJDate_Last.Text = "--"
                TextBox_YHValue_Last.Text = "--"
                TextBox_YHItem_Last.Focus()

            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Fills empty recheck date, value and result cells with "--" so that the save check passes.
    ''' The hidden-danger item itself has no default, so an empty item stops the loop. Rows before
    ''' it stay filled.
    ''' </summary>
    Private Sub Button_YHCheck_Click(sender As Object, e As RoutedEventArgs) Handles Button_YHCheck.Click
        Dim RV As DataRowView
        Dim rw As Integer
        Try
            If MsgBox("数据完整性检查是针对隐患项目、复检日期、复检结果等不完整的项目用: - -补全，请确定没有输入的项目是否需要补全？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, SoftWare_Name) = MsgBoxResult.Yes Then


                For rw = 0 To FLDQJC_TestHiddenDangerDataGrid.Items.Count - 1
                    RV = Nothing
                    RV = FLDQJC_TestHiddenDangerDataGrid.Items.Item(rw)


                    If RV("HiddenDangerItem").ToString = "" Then MsgBox("序号为： <" & RV("yhsequencenumber").ToString & "> 的隐患项目为空，请检查完整性！", MsgBoxStyle.Information, "提示") : Exit Sub


                    If RV("RecheckDate").ToString = "" Then RV("RecheckDate") = "--"
                    If RV("RecheckValue").ToString = "" Then RV("RecheckValue") = "--"
                    ' The result placeholder here is "--", not the failed value that newly added
                    ' rows get.
                    If RV("RecheckResult").ToString = "" Then RV("RecheckResult") = "--"
                Next

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' The recheck date box stays read-only, so its value comes only from DatePicker_YHFJDate
    ''' through its CalendarClosed handler. The other boxes accept typing.
    ''' </summary>
    Private Sub YHInputTextbox_Isedit()

        TextBox_YHID.IsReadOnly = False
        TextBox_YHItem.IsReadOnly = False
        TextBox_YHFJDate.IsReadOnly = True
        TextBox_YHValue.IsReadOnly = False
        TextBox_YHResult.IsReadOnly = False

    End Sub

    Private Sub FLDQJC_TestHiddenDangerDataGrid_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles FLDQJC_TestHiddenDangerDataGrid.SelectionChanged
        Try

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' The current-report mode does not use an earlier report, so the report chooser is hidden.
    ''' </summary>
    Private Sub RadioButton1_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton1.Click
        Try
            TabItem1.Focus()
            ComboBox_Date.Visibility = Windows.Visibility.Hidden
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Fills ComboBox_Date with earlier reports of the site selected in
    ''' FLJC_BasicInformationDataGrid. Only reports with TestMark '1' under the same LicenseNumber
    ''' are listed, narrowed further by global_sql.
    ''' </summary>
    Private Sub RadioButton_TestHiddenDanger_Item_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_TestHiddenDanger_Item.Click
        Try
            TabItem2.Focus()
            ComboBox_Date.Visibility = Windows.Visibility.Visible

            ' With no basic-information row selected, this throws and the Catch reports it, and
            ' the chooser stays unfilled.
            If (FLJC_BasicInformationDataGrid.SelectedItem("SiteID").ToString.Length > 0) Then
                Dim iscollect = True
                ' Single quotes in the site ID and licence number are doubled before they are put
                ' into the SQL text. Each returned row supplies the SerialNumber that
                ' ComboBox_Date_DropDownClosed reads.
                Dim dt As DataSet = the_svc.EXE_SQL_CAL("", "SELECT   * FROM FLDQJC_BasicInformation WHERE   SiteID='" & FLJC_BasicInformationDataGrid.SelectedItem("SiteID").ToString.Replace("'", "''") & "' and TestMark='1' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, iscollect, False, iscollect, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ComboBox_Date.ItemsSource = dt.Tables(0).DefaultView
            End If


        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the hidden-danger records of the chosen earlier report by its SerialNumber. The row
    ''' count of FLDQJC_TestHiddenDangerDataGrid_Last then allows adding in the earlier-report mode.
    ''' </summary>
    Private Sub ComboBox_Date_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_Date.DropDownClosed
        Try
            Dim iscollect = True
            ' Closing the drop-down without a selection makes SelectedItem Nothing, and the
            ' resulting error is shown by the Catch.
            Dim dtlast As DataSet = the_svc.EXE_SQL_CAL("", "SELECT * FROM    FLDQJC_TestHiddenDanger WHERE  SerialNumber='" & ComboBox_Date.SelectedItem("SerialNumber").ToString.Replace("'", "''") & "'  and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, iscollect, False, iscollect, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            FLDQJC_TestHiddenDangerDataGrid_Last.ItemsSource = dtlast.Tables(0).DefaultView

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub DatePicker_YHFJDate_Last_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_YHFJDate_Last.CalendarClosed
        Try

            If Len(Trim(DatePicker_YHFJDate_Last.Text)) > 0 Then

                ' Same conversion as the current-mode picker, for the entry boxes of the
                ' earlier-report mode.
                TextBox_YHFJDate_Last.Text = Format(CDate(DatePicker_YHFJDate_Last.Text), "yyyy-MM-dd")
                TextBox_YHFJDate_Last.Focus()

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message & "请手动填写日期，日期格式为：yyyy-MM-dd！", MsgBoxStyle.Critical, SoftWare_Name)
            TextBox_YHFJDate_Last.Focus()
        End Try
    End Sub
    ''' <summary>
    ''' The earlier-report mode counterpart of YHInputTextbox_Isedit: its date box is likewise
    ''' filled only through DatePicker_YHFJDate_Last.
    ''' </summary>
    Private Sub YHInputTextbox_Last_Isedit()
        Try

            TextBox_YHID_Last.IsReadOnly = False
            TextBox_YHItem_Last.IsReadOnly = False
            TextBox_YHFJDate_Last.IsReadOnly = True
            TextBox_YHValue_Last.IsReadOnly = False
            TextBox_YHResult_Last.IsReadOnly = False

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


End Class
