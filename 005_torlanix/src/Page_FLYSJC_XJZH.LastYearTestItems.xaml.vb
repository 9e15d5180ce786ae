' Lets the user build the current record's test-item list from an earlier record's items, then
' check it and submit it. Choosing the earlier-inspection mode loads candidate records into
' ComboBox_Date. Closing that drop-down loads the chosen record's items into test_item and binds
' them to FLDQJC_TestItemLastYearDataGrid, which Add, Delete, Check and Save all read from or
' write to. Add appends rows to test_item, Delete marks the selected row deleted, and Check fills
' gaps with "--" and renumbers the rows. Save copies every visible grid row into a fresh table,
' sends it through the_svc, and then switches tabs according to ReportType.
Imports System.Net.Sockets
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Resources
Imports System.IO.IsolatedStorage
Imports MapInfo.Styles
Imports MapInfo.Data
Imports MapInfo.Geometry
Imports MapInfo.Mapping
Imports System.Data.SqlClient
Imports torlanix.SVC
Imports System.Math
Imports TXTextControl
Imports TXTextControl.DocumentServer
Imports System.Runtime.InteropServices

Partial Public Class Page_FLYSJC_XJZH
    Inherits Page

    '检测项目录入
    Private Sub Button_TestItemAdd_L_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItemADD_L.Click
        Try
            ' This GUID only fills the form's ID box; the new row below gets its own separate GUID
            ' as TestItemID.
            TextBox_TestItem_ItemID_L.Text = Guid.NewGuid().ToString  'GUID 主键
            TextBox_TestItemSerialNumber_L.Text = TextBox_serinumber.Text '将主表的SerialNumber赋给检测项目表。

            Dim newrow As DataRow = test_item.Tables(0).NewRow    '新建行用于数据新增
            Dim drv As DataRowView = Nothing
            newrow("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
            newrow("TestItemID") = Guid.NewGuid().ToString
            newrow("ItemID") = TextBox_ItemID.Text.ToString
            newrow("SerialNumber") = TextBox_serinumber.Text.ToString
            ' The new row is numbered one past the rows the grid currently shows, so with 5
            ' visible rows it gets 6. After deletions this can repeat an existing number until
            ' Check renumbers the grid.
            newrow("SequenceNumber") = FLDQJC_TestItemLastYearDataGrid.Items.Count + 1

            ' The name, standard and unit come from the selected grid row, so a row must be
            ' selected. With none, SelectedItem is Nothing, the call throws and the catch shows
            ' the message.
            newrow("TestItem") = FLDQJC_TestItemLastYearDataGrid.SelectedItem("TestItem").ToString
            newrow("TestStandard") = FLDQJC_TestItemLastYearDataGrid.SelectedItem("TestStandard").ToString
            newrow("TestItemUnit") = FLDQJC_TestItemLastYearDataGrid.SelectedItem("TestItemUnit").ToString
            ' The category is a fixed string, and TempLateTag "0" marks the row as user-added, so
            ' Delete allows removing it and InputTextbox_Isedit1 leaves all its boxes editable.
            newrow("ItemCategory2") = "等电位连接及接地"
            newrow("TempLateTag") = "0"
            newrow("LicenseNumber") = LicenseNumber

            ' Add writes into test_item but counts rows from FLDQJC_TestItemLastYearDataGrid, so
            ' test_item must stay the table bound to that grid. The new row goes in after every row
            ' of the table, deleted ones included, so it shows last, matching its sequence number.
            test_item.Tables(0).Rows.InsertAt(newrow, test_item.Tables(0).Rows.Count)
            ' Refreshes which entry boxes are read-only before focus moves to the item-name box.
            InputTextbox_Isedit1()
            TextBox_TestItem_L.Focus() '文本框聚焦
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '保存本页录入的设计检测项目
    Private Sub Button_TestItemSave_L_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItemSave_L.Click
        Try
            Dim tdr As SqlDataReader = Nothing
            Dim drv As DataRowView
            ' Nothing is sent unless the user answers Yes. After a successful save the input tab
            ' is collapsed, so the list cannot be edited on this page again.
            If MsgBox("请确定检测项目、数据输入完整，提交保存后在本页面不能再进行修改，确认吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, SoftWare_Name) = MsgBoxResult.Yes Then
                Try
                    ' A new detached table is built instead of sending test_item, so only the
                    ' grid's visible rows are submitted, each with a fresh ID and the page's
                    ' ItemID and SerialNumber.
                    Dim newTable As New DataTable("t1")
                    Dim strs(13) As DataColumn
                    Dim colIndex As Integer

                    newTable.Clear()

                    strs(1) = New DataColumn("TestItemID", Type.GetType("System.String"))
                    strs(2) = New DataColumn("ItemID", Type.GetType("System.String"))
                    strs(3) = New DataColumn("SerialNumber", Type.GetType("System.String"))
                    strs(4) = New DataColumn("GreatTime", Type.GetType("System.String"))
                    strs(5) = New DataColumn("SequenceNumber", Type.GetType("System.String"))
                    strs(6) = New DataColumn("TestItem", Type.GetType("System.String"))
                    strs(7) = New DataColumn("ItemSort", Type.GetType("System.String"))
                    strs(8) = New DataColumn("TestStandard", Type.GetType("System.String"))
                    strs(9) = New DataColumn("TestItemUnit", Type.GetType("System.String"))
                    strs(10) = New DataColumn("ItemCategory2", Type.GetType("System.String"))
                    strs(11) = New DataColumn("TempLateTag", Type.GetType("System.String"))
                    strs(12) = New DataColumn("MeasureValue", Type.GetType("System.String"))
                    strs(13) = New DataColumn("LicenseNumber", Type.GetType("System.String"))
                    ' Only slots 1 to 13 are filled and added, in that order. Slot 0 stays empty
                    ' and is never added, so the table has 13 string columns.
                    For colIndex = 1 To 13
                        newTable.Columns.Add(strs(colIndex))
                    Next

                    Dim rowIndex As Integer = 0
                    ' When the grid is bound to a table's DefaultView, as
                    ' ComboBox_Date_DropDownClosed does, its default filter hides deleted rows, so
                    ' rows removed with Delete are not copied.
                    Dim lastIndex As Integer = FLDQJC_TestItemLastYearDataGrid.Items.Count - 1

                    For rowIndex = 0 To lastIndex
                        Dim drowTemp As DataRow = newTable.NewRow()
                        drv = FLDQJC_TestItemLastYearDataGrid.Items.Item(rowIndex)
                        ' The first row that fails any of these five tests stops the whole save
                        ' and shows its sequence number. Nothing is sent, because rows are only
                        ' submitted after the loop ends. Check writes "--" into the unit, standard
                        ' and measured value so they pass these tests.
                        If drv.Item("ItemCategory2").ToString = "" Then
                            MsgBox("序号为： <" + drv.Item("SequenceNumber").ToString + "> 的检测项目类别为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                            Return
                        End If
                        If drv.Item("TestItem").ToString = "" Then
                            MsgBox("序号为： <" + drv.Item("SequenceNumber").ToString + "> 的检测项目为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                            Return
                        End If

                        If drv.Item("TestStandard").ToString = "" Then
                            MsgBox("序号为： <" + drv.Item("SequenceNumber").ToString + "> 的检测标准为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                            Return
                        End If
                        If drv.Item("MeasureValue").ToString = "" Then
                            MsgBox("序号为： <" + drv.Item("SequenceNumber").ToString + "> 的实测值为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                            Return
                        End If
                        If drv.Item("TestItemUnit").ToString = "" Then
                            MsgBox("序号为： <" + drv.Item("SequenceNumber").ToString + "> 的计量单位为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                            Return
                        End If

                        ' Every row gets a new GUID, so IDs already on the grid rows are not
                        ' reused. The textbox ends up holding the last row's ID.
                        TextBox_TestItem_ItemID_L.Text = Guid.NewGuid().ToString  'GUID 主键
                        drowTemp("TestItemID") = TextBox_TestItem_ItemID_L.Text
                        drowTemp("ItemID") = TextBox_ItemID.Text
                        drowTemp("SerialNumber") = TextBox_serinumber.Text
                        ' All rows share the page-level ItemID, SerialNumber and LicenseNumber.
                        ' Each row gets a timestamp taken when it is built, in yyyy-MM-dd HH:mm:ss
                        ' form.
                        drowTemp("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")

                        drowTemp("SequenceNumber") = drv.Item("SequenceNumber").ToString
                        drowTemp("TestItem") = drv.Item("TestItem").ToString
                        drowTemp("ItemSort") = drv.Item("ItemSort").ToString
                        drowTemp("TestStandard") = drv.Item("TestStandard").ToString
                        drowTemp("TestItemUnit") = drv.Item("TestItemUnit").ToString
                        drowTemp("ItemCategory2") = drv.Item("ItemCategory2").ToString
                        drowTemp("TempLateTag") = drv.Item("TempLateTag").ToString
                        drowTemp("MeasureValue") = drv.Item("MeasureValue").ToString
                        drowTemp("LicenseNumber") = LicenseNumber

                        newTable.Rows.Add(drowTemp)
                    Next

                    Dim specified As Boolean = True
                    Dim ds_syn As New DataSet
                    ds_syn.Tables.Add(newTable)

                    ' Sends the single-table DataSet through the service. The success message and
                    ' tab changes below run only if this call returns without throwing.
                    the_svc.EXESQL_insert_items(ds_syn, "", "", txtMsg, txtAffectRows, specified, 3, Province, DetectionUnit, LicenseNumber, sp1, True)
                    '-----'保存成功--------------------------------------------------------
                    If ReportType = "建筑塔吊" Then
                        MsgBox("检测项目数据保存成功！", MsgBoxStyle.Information, "提示")
                        ' The button is looked up in the page resources under the key "good" and
                        ' is disabled in both branches.
                        Dim Button_Save_L As Button = CType(Me.Resources("good"), Button)
                        Button_Save_L.IsEnabled = False
                    Else
                        MsgBox("检测项目数据保存成功，请根据需要添加隐患内容！", MsgBoxStyle.Information, "提示")
                        Dim Button_Save_L As Button = CType(Me.Resources("good"), Button)
                        Button_Save_L.IsEnabled = False

                    End If


                    '切换到保存数据的界面
                    TabItem_TestItemInput.Visibility = Windows.Visibility.Collapsed
                    TabItem_TestItemEdit.Visibility = Windows.Visibility.Visible
                    TabItem_TestItemEdit.IsEnabled = True
                    TabItem_TestItemEdit.Focus()
                    ' When ReportType is "建筑塔吊", the hidden-danger tab is hidden, disabled and
                    ' made hit-test invisible. The report loads only if TabControl1 is already on
                    ' index 4, and the three radio buttons are disabled for two of the report
                    ' types and left alone for the first one.
                    If ReportType = "建筑塔吊" Then
                        TabItem_TestItemYHInput.Visibility = Windows.Visibility.Collapsed ''新建工程综合验收中，如果是建筑塔吊，则隐藏隐患录入TabItem
                        TabItem_TestItemYHInput.IsEnabled = False
                        TabItem_TestItemYHInput.IsHitTestVisible = False
                        TabItem_Report.Focus()

                        Select Case TabControl1.SelectedIndex
                            Case "4"  '报告 
                                Select Case ReportType
                                    Case "新建工程综合验收"
                                    Case "专项防雷工程验收"
                                        RadioButton_JCDW.IsEnabled = False
                                        RadioButton_JSDW.IsEnabled = False
                                        RadioButton_BA.IsEnabled = False
                                    Case "建筑塔吊"
                                        RadioButton_JCDW.IsEnabled = False
                                        RadioButton_JSDW.IsEnabled = False
                                        RadioButton_BA.IsEnabled = False
                                End Select
                                Load_Report()
                        End Select
                    Else
                        TabItem_TestItemYHInput.Visibility = Windows.Visibility.Visible ''新建工程综合验收中，如果不是建筑塔吊，则显示隐患录入TabItem
                        TabItem_TestItemYHInput.IsEnabled = True
                        TabItem_TestItemYHInput.IsHitTestVisible = True
                        TabItem_TestItemYHInput.Focus()

                        ' test_item is replaced with the saved rows read back for this serial
                        ' number, and it now backs FLYSJC_TestItemDataGrid_YH instead of the entry
                        ' grid. Apostrophes are doubled so the serial number stays a single SQL
                        ' string literal.
                        test_item = the_svc.EXE_SQL_CAL("", "Select * from FLYSJC_TestItem Where SerialNumber = '" + Replace(TextBox_serinumber.Text, "'", "''") + "' " + global_sql + " Order BY SequenceNumber", txtMsg, txtAffectRows, specified, False, specified, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        FLYSJC_TestItemDataGrid_YH.ItemsSource = test_item.Tables(0).DefaultView
                        FLYSJC_TestItemDataGrid_YH.Focus()
                        FLYSJC_TestItemDataGrid_YH.SelectedIndex = 0
                        ''隐患数据
                        dada_item_yh = the_svc.EXE_SQL_CAL("", "select * from FLYSJC_TestHiddenDanger  WHERE   SerialNumber= '" + Replace(TextBox_serinumber.Text, "'", "''") + "' " + global_sql + " order by YHSequenceNumber", txtMsg, txtAffectRows, specified, False, specified, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    End If

                    '-----'保存成功--------------------------------------------------------


                    LoadReportTemplate()
                    '隐患内容
                    If isaddoredit = 1 Then ''增加
                        ' isaddoredit 1 shows WrapPanel10 and sets TabControl2's top margin to 22.
                        ' A value of 2 hides the panel and sets that margin to -5. Any other value
                        ' leaves the layout as it was.
                        WrapPanel10.Visibility = Windows.Visibility.Visible
                        TabControl2.Margin = New Thickness(0, 22, 0, 2)
                    End If
                    If isaddoredit = 2 Then ''修改
                        WrapPanel10.Visibility = Windows.Visibility.Collapsed
                        TabControl2.Margin = New Thickness(0, -5, 0, 2)
                    End If
                Catch ex As Exception
                    ' Failures inside the confirmed save show the exception type and message in
                    ' two boxes. Errors outside this block reach the outer catch, which shows
                    ' nothing.
                    MsgBox("Commit Exception Type: {0}" + ex.GetType().ToString())
                    MsgBox("  Message: {0}" + ex.Message)
                    Try
                    Catch ex2 As Exception
                        MsgBox("Commit Exception Type: {0}" + ex2.GetType().ToString())
                        MsgBox("  Message: {0}" + ex2.Message)
                    End Try
                End Try
            End If
        Catch ex As Exception
        End Try
    End Sub


    '检测项目录入-检查数据完整性
    Private Sub Button_TestItemCheck_L_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItemCheck_L.Click
        Try
            ' The check runs only on Yes; on No the grid is left untouched.
            If MsgBox("数据完整性检查是针对检测实测值、单位、标准等不完整的项目用: - -补全，请确定没有输入的项目是否需要补全？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, SoftWare_Name) = MsgBoxResult.Yes Then
                Dim i As Integer
                Dim seqRow As DataRowView
                For i = 0 To FLDQJC_TestItemLastYearDataGrid.Items.Count - 1
                    Dim drv As DataRowView = Nothing
                    drv = CType(FLDQJC_TestItemLastYearDataGrid.Items(i), System.Data.DataRowView)

                    ' Only unit, standard and the MeasureValue column are filled with "--".
                    ' Category and item name cannot be filled, so the check stops at the first row
                    ' missing one. Rows before it keep the "--" already written.
                    If (drv("MeasureValue").ToString = "") Then drv("MeasureValue") = "--"
                    If (drv("TestItemUnit").ToString = "") Then drv("TestItemUnit") = "--"
                    If (drv("TestStandard").ToString = "") Then drv("TestStandard") = "--"
                    If (drv("ItemCategory2").ToString = "") Then
                        MsgBox("序号为： <" + drv("SequenceNumber").ToString + "> 的检测项目类别为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Return
                    End If
                    If (drv("TestItem").ToString = "") Then
                        MsgBox("序号为： <" + drv("SequenceNumber").ToString + "> 的检测项目为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Return
                    End If

                Next

                seqRow = Nothing
                Dim my_flag As String = "0"

                ' Renumbering walks the same grid checked above.
                ' BeginEdit/EndEdit commits each row's new number as one edit.
                For i = 0 To FLDQJC_TestItemLastYearDataGrid.Items.Count - 1
                    seqRow = CType(FLDQJC_TestItemLastYearDataGrid.Items.Item(i), System.Data.DataRowView)
                    seqRow.BeginEdit()

                    ' Under loose typing, i.ToString + 1 adds numerically, so row i gets i + 1.
                    ' Rows numbered 1, 2, 5 therefore become 1, 2, 3. The renumbering runs only if
                    ' no row stopped the first loop.
                    If seqRow("SequenceNumber") <> i.ToString + 1 Then my_flag = "1" ''数据未进行重排
                    seqRow("SequenceNumber") = i.ToString + 1 ''重排

                    seqRow.EndEdit()
                Next

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''选中检测项目后滚动到该项并设置文本框
    Private Sub FLDQJC_TestItemLastYearDataGrid_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles FLDQJC_TestItemLastYearDataGrid.SelectionChanged
        Try
            ' With no SelectedValuePath, SelectedValue is the selected row itself, so
            ' ScrollIntoView brings that row into view.
            If (FLDQJC_TestItemLastYearDataGrid.SelectedIndex > -1) Then
                If FLDQJC_TestItemLastYearDataGrid.SelectedValue IsNot Nothing Then
                    FLDQJC_TestItemLastYearDataGrid.ScrollIntoView(FLDQJC_TestItemLastYearDataGrid.SelectedValue)
                End If
            End If
            ' This runs even when nothing is selected, and then focus moves to the measured-value
            ' box for entry.
            InputTextbox_Isedit1()
            TextBox_MeasureValue_L.Focus() '文本框聚焦
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''根据模板标志设置文本框是否只读
    Private Sub InputTextbox_Isedit1()
        Try
            ' Tag "1" marks a required template item: its category, name and unit are locked,
            ' while the ID, measured value and standard stay editable. Any other tag, including an
            ' empty box, unlocks all six boxes.
            If TextBox_TemplateTag_L.Text = "1" Then '模板标识为1  必需检测的
                TextBox_ItemId_L.IsReadOnly = False
                TextBox_ItemCategory2_L.IsReadOnly = True
                TextBox_TestItem_L.IsReadOnly = True
                TextBox_MeasureValue_L.IsReadOnly = False

                TextBox_TestStandard_L.IsReadOnly = False
                TextBox_TestItemUnit_L.IsReadOnly = True
            Else    ''模板标识为 0   自己输入的
                TextBox_ItemId_L.IsReadOnly = False
                TextBox_ItemCategory2_L.IsReadOnly = False
                TextBox_TestItem_L.IsReadOnly = False
                TextBox_MeasureValue_L.IsReadOnly = False

                TextBox_TestStandard_L.IsReadOnly = False
                TextBox_TestItemUnit_L.IsReadOnly = False
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '删除录入的检测项目-必需项目不能删除
    Private Sub Button_TestItem_dele_L_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItem_dele_L.Click
        Try
            Dim drv As DataRowView = Nothing
            ' Required template rows (tag "1") are refused before any confirmation. With no
            ' selection, SelectedItem is Nothing and the catch reports the error.
            If FLDQJC_TestItemLastYearDataGrid.SelectedItem("TempLateTag").ToString = "1" Then
                MsgBox("该项目是规范要求必需检测的项目，不能删除！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            If MsgBox("真的要删除当前检测项目吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, SoftWare_Name) = MsgBoxResult.Yes Then
                drv = FLDQJC_TestItemLastYearDataGrid.SelectedItem
                ' DataRowView.Delete removes a newly added row outright and marks a loaded row as
                ' deleted. Either way the row drops out of the DefaultView, so Check and Save skip
                ' it.
                drv.Delete()
                MsgBox("当前项目删除成功！", MsgBoxStyle.Information, "提示")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub
    '前期工程检测
    Private Sub RadioButton_ItemLast_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_ItemLast.Click
        Try
            TabItem_TempItemLastData.Focus()
            ' Hides every manual-entry box and the add and delete buttons, and disables the other
            ' entry modes. That leaves an earlier record's items as the only source.
            TextBox_ItemId_L.Visibility = Windows.Visibility.Collapsed
            TextBox_ItemCategory2_L.Visibility = Windows.Visibility.Collapsed
            TextBox_TestItem_L.Visibility = Windows.Visibility.Collapsed
            TextBox_TestStandard_L.Visibility = Windows.Visibility.Collapsed
            ComboBox_TestStandard_L.Visibility = Windows.Visibility.Collapsed
            TextBox_MeasureValue_L.Visibility = Windows.Visibility.Collapsed
            ComboBox_MeasureValue_L.Visibility = Windows.Visibility.Collapsed
            TextBox_TestItemUnit_L.Visibility = Windows.Visibility.Collapsed
            ComboBox_TestItemUnit_L.Visibility = Windows.Visibility.Collapsed
            Button_TestItemADD_L.Visibility = Windows.Visibility.Collapsed
            Button_TestItem_dele_L.Visibility = Windows.Visibility.Collapsed
            RadioButton_TestItemInput_template.IsEnabled = False
            RadioButton_TestItem_WB.IsEnabled = False
            RadioButton_TestItem_NB.IsEnabled = False

            Dim DS_Date As DataSet
            ' With Copy_ADD 0, earlier records for this detection unit, item name and report type
            ' with TestMark '1' fill ComboBox_Date. With 1, the items of Test_SerialNumber go
            ' straight into FLYSJC_TestItemDataGrid. Any other value loads nothing.
            If Copy_ADD = 0 Then
                ComboBox_Date.Visibility = Windows.Visibility.Visible
                DS_Date = the_svc.EXE_SQL_CAL("", "select * from FLYSJC_BasicInformation  where DetectionUnit_Code='" + Replace(DetectionUnit_Code, "'", "''") + "' and ItemName='" + Replace(ItemName, "'", "''") + "' and TestMark='1' and ReportTypeName ='" + Replace(ReportType, "'", "''") + "'" + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ComboBox_Date.ItemsSource = DS_Date.Tables(0).DefaultView
            End If

            Dim DS_Last As DataSet
            If Copy_ADD = 1 Then
                ComboBox_Date.Visibility = Windows.Visibility.Collapsed
                DS_Last = the_svc.EXE_SQL_CAL("", "SELECT * FROM FLYSJC_TestItem WHERE SerialNumber = '" + Replace(Test_SerialNumber, "'", "''") + "' " + global_sql + " ORDER BY SequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                FLYSJC_TestItemDataGrid.ItemsSource = DS_Last.Tables(0).DefaultView
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '按选择的日期加载检测项目
    Private Sub ComboBox_Date_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_Date.DropDownClosed
        Try
            ' Loads the items of the record picked in ComboBox_Date, ordered by sequence number.
            ' If the drop-down closes with nothing picked, SelectedItem is Nothing and the catch
            ' shows the error.
            test_item = the_svc.EXE_SQL_CAL("", "SELECT   * FROM  FLYSJC_TestItem where SerialNumber= '" + Replace(ComboBox_Date.SelectedItem("SerialNumber").ToString, "'", "''") + "' " + global_sql + "  order by SequenceNumber ", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' Clearing ItemsSource drops the old binding before the new view is attached.
            ' test_item then becomes the table behind the grid, which Add relies on when it
            ' appends rows.
            FLDQJC_TestItemLastYearDataGrid.ItemsSource = Nothing
            FLDQJC_TestItemLastYearDataGrid.ItemsSource = test_item.Tables(0).DefaultView
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
End Class
