' Handles the record-level commands of a page that edits basic-information records: cancelling an
' add or edit, marking a record deleted, copying the selected record into a new row, opening
' report templates and helper dialogs, filtering the grid, checking for duplicate projects and
' copying picker values into text boxes. The handlers share the page's isaddoredit flag, where "1"
' means a row is being added or copied, "2" means an edit and "" means browsing. They also share
' the ysjc_bsic dataset whose first table backs the grid, and the ReportType value. Order matters:
' Copy appends a row and sets isaddoredit to "1", and Cancel relies on that flag to remove the
' last row again.
Imports System.IO
Imports System.Windows
Partial Public Class Page_FLYSJC_XJZH
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Cancel acts on the isaddoredit flag. For "1" it removes the pending row that was appended;
    ''' for "2" it rebinds the main panel to the grid's selected item. It then puts every control
    ''' back into browse mode and clears the flag.
    ''' </summary>
    Private Sub button_cancel_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_cancel.Click
        Try
            ExplicitUpdate_Cancel(WrapPanel_State) '对WrapPanel_State中与数据库相关的控件进行更新
            ExplicitUpdate_Cancel(WrapPanel_BasicInfo_1) '对WrapPanel_BasicInfo_1中与数据库相关的控件进行更新
            ExplicitUpdate_Cancel(WrapPanel_BasicInfo_2) '对WrapPanel_BasicInfo_2中与数据库相关的控件进行更新
            If isaddoredit = "1" Then
                ' Assumes the pending row is the last row of the table, which holds because Copy
                ' adds it with Rows.Add. On an empty table the index is -1, which throws and is
                ' reported by the Catch block.
                ysjc_bsic.Tables(0).Rows(ysjc_bsic.Tables(0).Rows.Count - 1).Delete()
            End If
            If isaddoredit = "2" Then
                ' Clearing the DataContext first forces WPF to rebind even when the selected item
                ' is the same object, so the panel shows the stored values again.
                WrapPanel_BasicInfo_Main.DataContext = Nothing
                WrapPanel_BasicInfo_Main.DataContext = FLYSJC_BasicInformationDataGrid.SelectedItem
            End If

            Button_map.IsEnabled = True
            ' The image, CAD, map and original-record buttons act on the selected record, so they
            ' are only enabled when the grid has at least one row.
            If FLYSJC_BasicInformationDataGrid.Items.Count = 0 Then
                Button_image.IsEnabled = False
                Button_cad.IsEnabled = False
                Button_map.IsEnabled = False
                Button_Originalrecords.IsEnabled = False
            Else
                Button_image.IsEnabled = True
                Button_cad.IsEnabled = True
                Button_map.IsEnabled = True
                Button_Originalrecords.IsEnabled = True
            End If

            Is_Edit(WrapPanel_BasicInfo_1, False) '将WrapPanel_BasicInfo中的文本控件锁定
            Is_Edit(WrapPanel_BasicInfo_2, False) '将WrapPanel_BasicInfo中的文本控件锁定

            Button_Pro.IsEnabled = False
            Button_IsEnable1(True)
            Button_UnitFind.IsHitTestVisible = False
            TabItem_TestItemInput.Visibility = System.Windows.Visibility.Hidden '设置输入项目选项卡为不可见
            TabItem_TestItemEdit.Visibility = System.Windows.Visibility.Visible '设置编辑项目选项卡为可见
            '解锁可操作控件
            Grid_BasinInfo_Right.IsHitTestVisible = True
            TabItem_Main.IsEnabled = True
            TabItem_TestItemEdit.IsEnabled = True
            TabItem_TestItemInput.IsEnabled = True
            TabItem_TestItemYHInput.IsEnabled = True
            TabItem_Report.IsEnabled = True
            TabItem_TestItemInput.Visibility = System.Windows.Visibility.Hidden '设置输入项目选项卡为不可见
            TabItem_TestItemEdit.Visibility = System.Windows.Visibility.Visible '设置编辑项目选项卡为可见
            Button_Standard.IsEnabled = False
            Button_TestEquipment.IsEnabled = False
            Button_TestPerson.IsEnabled = False
            ' An empty flag makes a later Cancel skip both row branches and turns off the
            ' duplicate check in TextBox_ItemDescribe_LostFocus.
            isaddoredit = ""

        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Delete is a soft delete that sets TestMark to -1 for the selected ItemID and current
    ''' ReportType. The duplicate check in TextBox_ItemDescribe_LostFocus excludes such rows.
    ''' Nothing is done when the grid is empty or the ItemID text box is blank.
    ''' </summary>
    Private Sub button_dele_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_dele.Click
        Try
            If FLYSJC_BasicInformationDataGrid.Items.Count = 0 Or TextBox_ItemID.Text = "" Then
                MsgBox("没有要删除的记录！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            ' The operation log entry is written before the update runs, and only after the user
            ' answers Yes.
            If MsgBox("该记录被删除后也会保存为永久历史数据但是不参与统计查询，真的要删除这条记录吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示") = MsgBoxResult.Yes Then
                '日志记录
                OperationLog(TextBox_ItemID.Text.ToString, TextBox_UnitName.Text, TextBox_SubprojectID.Text.ToString, "FLYSJC_BasicInformation", "FLYSJC_BasicInformation001", "验收检测", "报告管理", ReportType, "删除", "删除", LoginName, Format(Now, "yyyy-MM-dd HH:mm:ss"), Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                '已经做了删除确认，can_do为真
                Dim can_do As Boolean = True
                '--将该记录置删除状态，并存盘
                the_svc.EXE_SQL_CAL("", "update  FLYSJC_BasicInformation set TestMark=-1 where ItemID='" & FLYSJC_BasicInformationDataGrid.SelectedItem("ItemID").ToString.Replace("'", "''") & "' and ReportTypeName ='" & ReportType & "'", txtMsg, txtAffectRows, can_do, False, can_do, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                '--刷新临时表
                refresh_todo()
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Copy builds a new row from the selected row's values, gives it new ItemID and SubprojectID
    ''' GUIDs, and appends it to the table. It then switches the page into add mode with isaddoredit
    ''' set to "1".
    ''' </summary>
    Private Sub button_Copy_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_Copy.Click
        Try
            If MsgBox("真的要复制当前项目并生成新的项目吗？" & vbCr & "注意：该功能只适用于两个项目基本相同的情况，如果两个项目差别很大，请不要使用该功能！", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示") = MsgBoxResult.Yes Then
                Dim New_ItmeID As String
                New_ItmeID = Guid.NewGuid.ToString
                ' These shared values are set before the row is built, for use by code outside
                ' this handler.
                Test_Year = Year(Now)
                Test_False = False
                Test_SerialNumber = TextBox_serinumber.Text
                Copy_ADD = 0
                Dim today As DataRow = ysjc_bsic.Tables(0).NewRow
                ' The grid's SelectedIndex is used as a row position in the first table, so this
                ' assumes the grid lists that table's rows in the same order. With no selection
                ' the index is -1, which throws and is reported below.
                today.ItemArray = ysjc_bsic.Tables(0).Rows(FLYSJC_BasicInformationDataGrid.SelectedIndex).ItemArray
                today("ItemID") = Guid.NewGuid.ToString
                today("SubprojectID") = Guid.NewGuid.ToString
                today("SerialNumber") = TextBox_serinumber.Text

                ysjc_bsic.Tables(0).Rows.Add(today)
                ' Selecting the new last item makes the panels bound to the selected item show the
                ' copy.
                FLYSJC_BasicInformationDataGrid.SelectedIndex = FLYSJC_BasicInformationDataGrid.Items.Count - 1
                FLYSJC_BasicInformationDataGrid.ScrollIntoView(FLYSJC_BasicInformationDataGrid.Items(FLYSJC_BasicInformationDataGrid.Items.Count - 1))
                Is_Edit(WrapPanel_BasicInfo_1, True) '将WrapPanel_BasicInfo中的文本控件解锁
                Is_Edit(WrapPanel_BasicInfo_2, True) '将WrapPanel_BasicInfo中的文本控件解锁
                ' While a copy is pending, navigation tabs and the right-hand grid are locked so
                ' the user can only finish or cancel the new record.
                Button_UnitFind.IsHitTestVisible = False
                Button_Pro.IsEnabled = True
                Grid_BasinInfo_Right.IsHitTestVisible = False
                TabItem_Main.IsEnabled = False
                TabItem_TestItemEdit.IsEnabled = False
                TabItem_TestItemInput.IsEnabled = False
                TabItem_TestItemYHInput.IsEnabled = False
                TabItem_Report.IsEnabled = False
                Button_map.IsEnabled = False
                '编辑时用到的按键
                Button_IsEnable1(False)


                ' These text boxes get a fresh report state, new GUIDs, the machine name, the
                ' login name, a timestamp and the current year. This replaces what the copied row
                ' showed in them.
                TextBox_ReportState.Text = "1"
                TextBox_ItemID.Text = Guid.NewGuid.ToString
                TextBox_SubprojectID.Text = Guid.NewGuid.ToString
                TextBox_addcomputer.Text = Environment.MachineName
                TextBox_addnewoperator.Text = LoginName
                TextBox_addStartime.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")
                TextBox_gpstag.Text = "True"
                TextBox_TestYear.Text = Year(Now)
                TabItem_TestItemInput.Visibility = System.Windows.Visibility.Visible '设置输入项目选项卡为可见
                TabItem_TestItemEdit.Visibility = System.Windows.Visibility.Hidden '设置编辑项目选项卡为不可见
                Button_Standard.IsEnabled = True
                Button_TestEquipment.IsEnabled = True
                Button_TestPerson.IsEnabled = True
                ' With the flag at "1", Cancel removes the appended row and the duplicate check on
                ' leaving TextBox_ItemDescribe is active.
                isaddoredit = "1"
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the Word template that matches ReportType from the Report_XCJL folder under the
    ''' current working directory, in the application associated with .doc files. Two report types
    ''' share the same template, and any other ReportType does nothing.
    ''' </summary>
    Private Sub button_report_xcjl_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_report_xcjl.Click
        Try
            Select Case ReportType
                Case "建筑塔吊" '建筑塔吊
                    System.Diagnostics.Process.Start(Directory.GetCurrentDirectory() & "\Report_XCJL\建设塔式起重机防雷安全检测原始报告.doc")
                Case "新建工程综合验收" '新建工程综合验收
                    System.Diagnostics.Process.Start(Directory.GetCurrentDirectory() & "\Report_XCJL\新建建筑物原始报告.doc") '报告为Excel或Word
                Case "新建工程跟踪验收" '新建工程跟踪验收
                    System.Diagnostics.Process.Start(Directory.GetCurrentDirectory() & "\Report_XCJL\新建建筑物原始报告.doc")
                Case "专项防雷工程验收" '专项防雷工程验收
                    System.Diagnostics.Process.Start(Directory.GetCurrentDirectory() & "\Report_XCJL\专业工程原始报告.doc")
            End Select
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Closes whichever host opened this page. The is_me flag is reset so the next exit falls back
    ''' to the main host.
    ''' </summary>
    Private Sub Button_exit_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_exit.Click
        Try

            If Page_FLYSJC_ReportStatistics.is_me = True Then
                Page_FLYSJC_ReportStatistics.Page_Close.Close() '退出按钮
                Page_FLYSJC_ReportStatistics.is_me = False
            Else
                Page_FLYSJC_Main_sub.Page_Close.Close() '退出按钮
            End If

        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' The map is only shown when both coordinates are non-empty and numeric. This handler has no
    ''' Try block, so errors raised by the map window are not caught here.
    ''' </summary>
    Private Sub Button_map_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_map.Click

        If TextBox_SiteGPS_N.Text = "" Or TextBox_SiteGPS_E.Text = "" Or Not (IsNumeric(TextBox_SiteGPS_N.Text)) Or Not (IsNumeric(TextBox_SiteGPS_E.Text)) Then
            MsgBox("该单位没有地理信息或地理信息不正确，不能调用电子地图！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        Dim MapForm As Window_Maps_SinglePoint
        ' Maps_Filter is shared state read outside this handler. The coordinate text goes into it
        ' unescaped.
        Maps_Filter = "where sitegps_n='" & TextBox_SiteGPS_N.Text & "' and sitegps_e='" & TextBox_SiteGPS_E.Text & "'"
        ' The constructor takes the east coordinate before the north one.
        MapForm = New Window_Maps_SinglePoint(TextBox_UnitName.Text, "--", "--", TextBox_SiteGPS_E.Text, TextBox_SiteGPS_N.Text, TextBox_SiteAddress.Text, TextBox_BrContactPerson.Text, TextBox_BrContactPerson_TEL1.Text)
        MapForm.ShowDialog()      '显示子窗体
    End Sub
    ''' <summary>
    ''' The three region text boxes change only when the dialog returns True. A Nothing or False
    ''' result leaves them as they were.
    ''' </summary>
    Private Sub Button_Pro_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Pro.Click
        Try
            Dim pw As New Window_DD_Pro
            pw.ShowDialog()
            If pw.DialogResult Then
                TextBox_Province.Text = pw.ComboBox_Pro.Text
                TextBox_City.Text = pw.ComboBox_City.Text
                TextBox_District.Text = pw.ComboBox_District.Text
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Only a non-blank choice is copied, so closing the drop-down without picking anything keeps
    ''' the existing text.
    ''' </summary>
    Private Sub ComboBox_lpz_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_lpz.DropDownClosed
        Try

            If Len(Trim(ComboBox_lpz.Text)) > 0 Then
                TextBox_LPZ.Text = ComboBox_lpz.Text
                TextBox_LPZ.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' The shared FileType value tells the file-store window which category to show, and the page
    ''' reference lets that window reach this page. The image and original-record handlers below
    ''' differ only in FileType.
    ''' </summary>
    Private Sub Button_CAD_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_cad.Click
        Try
            FileType = "AutoCAD文件"
            Dim win As New Window_Public_FileStore()
            win.FLYSJC_XJZH_Page = Me
            win.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_image_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_image.Click
        Try
            FileType = "照片文件"
            Dim win As New Window_Public_FileStore()
            win.FLYSJC_XJZH_Page = Me
            win.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_Originalrecords_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_Originalrecords.Click
        Try
            FileType = "原始记录"
            Dim win As New Window_Public_FileStore()
            win.FLYSJC_XJZH_Page = Me
            win.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Filter maps the chosen field name to a column and the chosen operator to LIKE '%text%' or an
    ''' exact match. The query is limited to the current detection unit plus global_sql, and the
    ''' result becomes the grid's source. The chosen field index is then saved to set.xml.
    ''' </summary>
    Private Sub Button_Filter_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_Filter.Click
        Dim FilterString As String = Nothing
        Dim FilterXmlNodeName As String = Nothing
        Dim xmlDoc As Xml.XmlDocument
        Dim xmlNodeList As Xml.XmlNodeList '创建节点列表
        Dim xmlNode As Xml.XmlNode
        Try
            Select Case ComboBox_Filter_1.Text
                Case "工程名称"
                    FilterString = "ItemName "
                Case "工程内容"
                    FilterString = "ItemDescribe"
                Case "报告编号"
                    FilterString = "SerialNumber"
            End Select
            Dim FilterCombo_2 As String
            FilterCombo_2 = ComboBox_Filter_2.Text
            Select Case FilterCombo_2
                Case "包含"
                    ' The filter text has its quotes doubled; the column name comes from the fixed
                    ' list above.
                    Dim dr_filter As DataSet = the_svc.EXE_SQL_CAL("", "Select * From FLYSJC_BasicInformation Where " & FilterString & " Like '%" & TextBox_Filter.Text.Replace("'", "''") & "%' and DetectionUnit_Code='" + DetectionUnit_Code + "'" + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    FLYSJC_BasicInformationDataGrid.ItemsSource = dr_filter.Tables(0).DefaultView
                Case "等于"
                    Dim dr_filter As DataSet = the_svc.EXE_SQL_CAL("", "Select * From FLYSJC_BasicInformation Where " & FilterString & " = '" & TextBox_Filter.Text.Replace("'", "''") & "' and DetectionUnit_Code='" + DetectionUnit_Code + "'" + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    FLYSJC_BasicInformationDataGrid.ItemsSource = dr_filter.Tables(0).DefaultView
            End Select
            ' The count is read from the grid after the query. If the operator matched neither
            ' case, the grid was not replaced and the count is that of the previous contents.
            MsgBox("查询到： " & CStr(FLYSJC_BasicInformationDataGrid.Items.Count) & " 个单位！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "查询结果")
            '初始化xml文件
            '创建xml文档
            xmlDoc = New Xml.XmlDocument
            '加载xml文档
            xmlDoc.Load("set.xml")
            '简单遍历xml文档中的所有节点(ChildNodes属性为子节点列表)
            xmlNodeList = xmlDoc.SelectSingleNode("MemoryRecord").ChildNodes
            ' Only the FLYSJC_Find child of MemoryRecord is rewritten. The file is loaded from and
            ' saved to set.xml relative to the current directory.
            For Each xmlNode In xmlNodeList
                '判断节点名称,符合条件时读取节点数值
                If xmlNode.Name = "FLYSJC_Find" Then
                    '改写节点的 InnerText 属性
                    xmlNode.InnerText = CStr(ComboBox_Filter_1.SelectedIndex)
                    '保存xml文档
                    xmlDoc.Save("set.xml")
                End If
            Next


        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' The duplicate check runs only in add mode ("1") while button_AddNew is disabled. It counts
    ''' records that are not deleted and have the same ItemName, taken from TextBox_UnitName, and
    ''' the same description. If any exist, it clears both fields and returns focus to the unit
    ''' name.
    ''' </summary>
    Private Sub TextBox_ItemDescribe_LostFocus(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles TextBox_ItemDescribe.LostFocus
        Dim clause, sql_find As String
        Dim dt_find As DataTable
        Dim ds_find As DataSet
        Try
            sql_find = ""
            clause = ""
            dt_find = Nothing
            If isaddoredit = "1" And button_AddNew.IsEnabled = False Then
                ds_find = New DataSet
                Dim sqlFindUnit As String = ("select * from FLYSJC_BasicInformation " & " where DetectionUnit_code='" & DetectionUnit_Code & "' and ItemName='" & TextBox_UnitName.Text.Replace("'", "''") & "' and itemdescribe='" & TextBox_ItemDescribe.Text.Replace("'", "''") & "' and TestMark<>-1" + global_sql)
                ds_find = the_svc.EXE_SQL_CAL("", sqlFindUnit, sql_find, txtAffectRows, True, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                dt_find = ds_find.Tables(0)
                IS_Exist_count = CShort(dt_find.Rows.Count)
                If dt_find.Rows.Count > 0 Then
                    ' One match shows the plain message. More than one, for example 2, shows the
                    ' message that also asks the user to delete existing duplicates.
                    If IS_Exist_count = 1 Then
                        MsgBox("工程项目<" & TextBox_UnitName.Text & "——" + TextBox_ItemDescribe.Text + ">已经存在，数量为:" + IS_Exist_count.ToString + "个，不能重复添加！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                    Else
                        MsgBox("工程项目<" & TextBox_UnitName.Text & "——" + TextBox_ItemDescribe.Text + ">已经存在，数量为:" + IS_Exist_count.ToString + "个，不能重复添加，原来已经有重复的记录，请删除不需要的记录！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                    End If

                End If
                '开始采用排除的策略
                If IS_Exist_count > 0 Then
                    TextBox_UnitName.Text = ""
                    TextBox_ItemDescribe.Text = ""
                    TextBox_UnitName.Focus()
                    ' The shared count is reset so a later check starts from zero.
                    IS_Exist_count = 0
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' The picker text is compared with Now through late-bound conversion to a date. A future date
    ''' is rejected and the text box is left unchanged. Otherwise the date is written as yyyy-MM-dd
    ''' and focus moves to the text box. Text that cannot be converted lands in the Catch block,
    ''' which asks for manual entry.
    ''' </summary>
    Private Sub DatePicker_TestDate_CalendarClosed(sender As Object, e As System.Windows.RoutedEventArgs) Handles DatePicker_TestDate.CalendarClosed
        Try
            If Len(Trim(DatePicker_TestDate.Text)) > 0 Then
                If DatePicker_TestDate.Text > Now Then
                    MsgBox("所选日期大于当前日期，日期选择错误！", MsgBoxStyle.Critical, "提示")
                    Exit Sub
                Else
                    TextBox_TestDate.Text = Format(CDate(DatePicker_TestDate.Text), "yyyy-MM-dd")
                    TextBox_TestDate.Focus()
                End If

            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_TestDate.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as the test-date handler above, for the last recheck date.
    ''' </summary>
    Private Sub DatePicker_LastRecheckDate_CalendarClosed(sender As Object, e As System.Windows.RoutedEventArgs) Handles DatePicker_LastRecheckDate.CalendarClosed
        Try
            If Len(Trim(DatePicker_LastRecheckDate.Text)) > 0 Then
                If DatePicker_LastRecheckDate.Text > Now Then
                    MsgBox("所选日期大于当前日期，日期选择错误！", MsgBoxStyle.Critical, "提示")
                    Exit Sub
                Else
                    TextBox_LastRecheckDate.Text = Format(CDate(DatePicker_LastRecheckDate.Text), "yyyy-MM-dd")
                    TextBox_LastRecheckDate.Focus()
                End If
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_LastRecheckDate.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Like the LPZ drop-down, only a non-blank environment choice replaces the text box content.
    ''' </summary>
    Private Sub ComboBox_Environment_DropDownClosed(sender As Object, e As System.EventArgs) Handles ComboBox_Environment.DropDownClosed
        Try

            If Len(Trim(ComboBox_Environment.Text)) > 0 Then
                TextBox_Environment.Text = ComboBox_Environment.Text
                TextBox_Environment.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

End Class
