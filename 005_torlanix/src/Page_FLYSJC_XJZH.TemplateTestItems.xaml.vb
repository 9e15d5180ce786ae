' These are the page's handlers for the template-based test-item grid, TempLate_FLYSJC_DataGrid.
' They validate rows, fill blanks, renumber, delete rows, switch which columns and text boxes are
' editable, and save. The save path copies every grid row into a new string-typed DataTable and
' sends it through the_svc.EXESQL_insert_items. If the service reports success, it reloads the
' hidden-danger grid and moves between tabs based on ReportType and isaddoredit. The check and
' delete handlers keep SequenceNumber equal to each row's 1-based position, and the delete handler
' relies on that to find the rows that follow. Rows whose TemplateTag is "1" are locked against
' most edits and against deletion.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives

Partial Public Class Page_FLYSJC_XJZH
    Inherits System.Windows.Controls.Page

#Region "根据模板类别添加或修改检测项目信息"
    ''' <summary>
    ''' Saves the template rows only after the user confirms. Every row is checked inside the loop
    ''' that builds the table, and the table is sent only after that loop ends, so one incomplete
    ''' row stops the save before anything is sent.
    ''' </summary>
    Private Sub Button_TestItemSave_T_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItemSave_T.Click
        Try

            Dim the_reader As SqlClient.SqlDataReader
            the_reader = Nothing

            Dim ii As Integer
            Dim tt As Integer
            If MsgBox("请确定检测项目、数据输入完整，提交保存后在本页面不能再进行修改，确认吗？", CType(vbQuestion + vbYesNo, MsgBoxStyle), SoftWare_Name) = MsgBoxResult.Yes Then
                Try
                    Dim table As New DataTable("t1")
                    table.Clear()
                    ' The array has fourteen slots but only slots 1 to 13 are filled and added, so
                    ' the table's column order matches the assignment order below. Every column is
                    ' a string, so all values are stored as text.
                    Dim tcamera(13) As DataColumn
                    tcamera(1) = New DataColumn("TestItemID", Type.GetType("System.String"))
                    tcamera(2) = New DataColumn("ItemID", Type.GetType("System.String"))
                    tcamera(3) = New DataColumn("SerialNumber", Type.GetType("System.String"))
                    tcamera(4) = New DataColumn("GreatTime", Type.GetType("System.String"))
                    tcamera(5) = New DataColumn("SequenceNumber", Type.GetType("System.String"))
                    tcamera(6) = New DataColumn("TestItem", Type.GetType("System.String"))
                    tcamera(7) = New DataColumn("ItemSort", Type.GetType("System.String"))
                    tcamera(8) = New DataColumn("TestStandard", Type.GetType("System.String"))
                    tcamera(9) = New DataColumn("TestItemUnit", Type.GetType("System.String"))
                    tcamera(10) = New DataColumn("ItemCategory2", Type.GetType("System.String"))
                    tcamera(11) = New DataColumn("TempLateTag", Type.GetType("System.String"))
                    tcamera(12) = New DataColumn("MeasureValue", Type.GetType("System.String"))
                    tcamera(13) = New DataColumn("LicenseNumber", Type.GetType("System.String"))

                    Dim ix As Integer
                    For ix = 1 To 13
                        table.Columns.Add(tcamera(ix))
                    Next
                    ii = 0
                    ' tt is the last grid index. With an empty grid it is -1, so the loop body
                    ' never runs and an empty table is sent.
                    tt = TempLate_FLYSJC_DataGrid.Items.Count - 1

                    For ii = 0 To tt
                        Dim tcamerarow As DataRow = table.NewRow()
                        Dim rowView As DataRowView = CType(TempLate_FLYSJC_DataGrid.Items(ii), DataRowView)
                        '检查必需录入值是否为空
                        If rowView("ItemCategory2").ToString = "" Then
                            ' Fields are checked in the order category, item, standard, measured
                            ' value, unit. The message names the first failing row by its
                            ' SequenceNumber, not by its grid position.
                            MsgBox("序号为： <" & rowView("SequenceNumber").ToString & "> 的检测项目类别为空，请检查完整性！", vbInformation + vbOKOnly, "提示")
                            Exit Sub
                        End If
                        If rowView("TestItem").ToString = "" Then
                            MsgBox("序号为： <" & rowView("SequenceNumber").ToString & "> 的检测项目为空，请检查完整性！", vbInformation + vbOKOnly, "提示")
                            Exit Sub
                        End If
                        If rowView("TestStandard").ToString = "" Then
                            MsgBox("序号为： <" & rowView("SequenceNumber").ToString & "> 的检测标准为空，请检查完整性！", vbInformation + vbOKOnly, "提示")
                            Exit Sub
                        End If
                        If rowView("MeasureValue").ToString = "" Then
                            MsgBox("序号为： <" & rowView("SequenceNumber").ToString & "> 的实测值为空，请检查完整性！", vbInformation + vbOKOnly, "提示")
                            Exit Sub
                        End If
                        If rowView("TestItemUnit").ToString = "" Then
                            MsgBox("序号为： <" & rowView("SequenceNumber").ToString & "> 的计量单位为空，请检查完整性！", vbInformation + vbOKOnly, "提示")
                            Exit Sub
                        End If
                        ' Each row gets a fresh GUID, written through TextBox_TestItemID, so after
                        ' the loop that text box holds the last row's ID.
                        TextBox_TestItemID.Text = System.Guid.NewGuid.ToString

                        tcamerarow.Item("TestItemID") = TextBox_TestItemID.Text
                        tcamerarow.Item("ItemID") = TextBox_ItemID.Text
                        tcamerarow.Item("SerialNumber") = TextBox_serinumber.Text
                        ' Now is read once per row, so rows saved across a second boundary can
                        ' carry different GreatTime strings in the "yyyy-MM-dd HH:mm:ss" pattern.
                        tcamerarow.Item("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
                        tcamerarow.Item("SequenceNumber") = rowView("SequenceNumber").ToString
                        tcamerarow.Item("TestItem") = rowView("TestItem").ToString
                        tcamerarow.Item("ItemSort") = rowView("ItemSort").ToString
                        tcamerarow.Item("TestStandard") = rowView("TestStandard").ToString
                        tcamerarow.Item("TestItemUnit") = rowView("TestItemUnit").ToString
                        tcamerarow.Item("ItemCategory2") = rowView("ItemCategory2").ToString
                        tcamerarow.Item("TempLateTag") = rowView("TempLateTag").ToString
                        tcamerarow.Item("MeasureValue") = rowView("MeasureValue").ToString
                        ' ItemID, SerialNumber and LicenseNumber come from page-level values and
                        ' are the same for every row. The remaining fields are copied from the
                        ' grid row.
                        tcamerarow.Item("LicenseNumber") = LicenseNumber


                        table.Rows.Add(tcamerarow)
                    Next

                    Dim e2 As Boolean = True
                    Dim dataset_item As New DataSet
                    dataset_item.Tables.Add(table)
                    txtMsg = ""
                    txtAffectRows = 0
                    ' txtMsg and txtAffectRows are cleared just before the call, so only a value
                    ' set by this call can match. Success is judged solely by txtMsg equalling the
                    ' exact text 执行成功！.
                    Call the_svc.EXESQL_insert_items(dataset_item, "", "", txtMsg, txtAffectRows, e2, "3", Province, DetectionUnit, LicenseNumber, sp1, True)
                    If txtMsg = "执行成功！" Then
                        If ReportType = "建筑塔吊" Then
                            MsgBox("检测项目数据保存成功！", vbInformation + vbOKOnly, "提示")
                            Dim goodButton As Button
                            ' Both branches disable the "good" button resource in the same way.
                            ' Only the message differs: non-crane reports are also prompted to add
                            ' hidden-danger entries.
                            goodButton = Me.Resources("good")
                            goodButton.IsEnabled = False

                        Else
                            MsgBox("检测项目数据保存成功，请根据需要添加隐患内容！", vbInformation + vbOKOnly, "提示")
                            Dim goodButton As Button
                            goodButton = Me.Resources("good")
                            goodButton.IsEnabled = False
                        End If


                        '加载隐患验收信息表格------------------------------------------------
                        dada_item_yh = New DataSet

                        ' The hidden-danger rows for this serial number are reloaded through
                        ' OleDb, using a connection string from the_svc, and ordered by
                        ' YHSequenceNumber. OleDb binds the ? placeholder by position, so the
                        ' parameter name carries no meaning.
                        Dim connection_yh As New System.Data.OleDb.OleDbConnection(Me.the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
                        connection_yh.Open()
                        adapter_yh.SelectCommand = New System.Data.OleDb.OleDbCommand("SELECT   *  FROM      FLYSJC_TestHiddenDanger WHERE   SerialNumber= ? " & global_sql & " order by YHSequenceNumber", connection_yh)
                        adapter_yh.SelectCommand.Parameters.AddWithValue("@SerialNumber", TextBox_serinumber.Text)
                        ' The command builder is attached to adapter_yh so that later updates
                        ' through the same adapter can have their insert, update and delete
                        ' commands generated from this SELECT.
                        builder_yh = New System.Data.OleDb.OleDbCommandBuilder(adapter_yh)
                        adapter_yh.Fill(dada_item_yh)
                        connection_yh.Close()
                        FLYSJC_TestHiddenDangerDataGrid.ItemsSource = dada_item_yh.Tables(0).DefaultView
                        the_times_hiden = 1
                        ' The input tab is hidden and the edit tab shown, matching the
                        ' confirmation text that saved items can no longer be changed on this
                        ' page.
                        TabItem_TestItemInput.Visibility = Windows.Visibility.Hidden
                        TabItem_TestItemEdit.Visibility = Windows.Visibility.Visible
                        TabItem_TestItemEdit.IsEnabled = True
                        TabItem_TestItemEdit.Focus()
                        ' Tower-crane reports skip hidden-danger input. That tab is hidden,
                        ' disabled and made non-hit-testable, and the report tab takes focus.
                        If ReportType = "建筑塔吊" Then
                            TabItem_TestItemYHInput.Visibility = Windows.Visibility.Hidden
                            TabItem_TestItemYHInput.IsEnabled = False
                            TabItem_TestItemYHInput.IsHitTestVisible = False
                            TabItem_Report.Focus()
                            ' When the selected tab index is 4, the scope radio buttons are
                            ' disabled for the listed report types and Load_Report builds the
                            ' report. Any other index leaves the report unloaded here.
                            Select Case TabControl1.SelectedIndex

                                Case "4"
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
                                    Call Load_Report()
                            End Select
                        Else
                            ' Other report types open the hidden-danger input tab and reload the
                            ' saved test items by serial number. Single quotes in the serial
                            ' number are doubled so it stays inside the SQL string literal.
                            TabItem_TestItemYHInput.Visibility = Windows.Visibility.Visible
                            TabItem_TestItemYHInput.IsEnabled = True
                            TabItem_TestItemYHInput.IsHitTestVisible = True
                            TabItem_TestItemYHInput.Focus()
                            test_item = the_svc.EXE_SQL_CAL("", "Select * from FLYSJC_TestItem Where SerialNumber = '" & Replace(TextBox_serinumber.Text, "'", "''") & "' " & global_sql & " Order BY SequenceNumber", txtMsg, txtAffectRows, e2, False, e2, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                            ' Both grids are bound to the same DefaultView, so they show the same
                            ' rows, and any sort or filter applied to that view affects both.
                            FLYSJC_TestItemDataGrid_YH.ItemsSource = test_item.Tables(0).DefaultView
                            FLYSJC_TestItemDataGrid.ItemsSource = test_item.Tables(0).DefaultView
                        End If
                        Call LoadReportTemplate()
                        ' isaddoredit 1 shows WrapPanel10 and moves TabControl2 down by 22. A
                        ' value of 2 hides it and pulls the control up by 5. Any other value
                        ' leaves the layout unchanged.
                        Select Case isaddoredit
                            Case 1
                                WrapPanel10.Visibility = Windows.Visibility.Visible
                                Me.TabControl2.Margin = New Thickness(0, 22, 0, 2)
                            Case 2
                                WrapPanel10.Visibility = Windows.Visibility.Hidden
                                Me.TabControl2.Margin = New Thickness(0, -5, 0, 2)

                        End Select

                    Else
                        ' On failure the grid is left as it is, so the user can correct it and
                        ' save again.
                        MsgBox("检测项目数据保存失败！", vbInformation + vbOKOnly, "提示")
                        Exit Sub
                    End If
                Catch ex As Exception


                    ' Any exception raised while building, sending or reloading is reported as two
                    ' message boxes: the exception type first, then its message.
                    MsgBox("Commit Exception Type: {0}" & ex.GetType().ToString())
                    MsgBox("  Message: {0}" & ex.Message)

                End Try
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Fills gaps and renumbers the grid. Blank measured value, unit and standard cells become
    ''' "--". Category and item name must still be filled in by hand, and the first row missing
    ''' either stops the pass.
    ''' </summary>
    Private Sub Button_TestItemCheck_T_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItemCheck_T.Click
        '数据完整性检查
        Try

            If MsgBox("数据完整性检查是针对检测实测值、单位、标准等不完整的项目用: - -补全，请确定没有输入的项目是否需要补全？", CType(vbQuestion + vbYesNo, MsgBoxStyle), SoftWare_Name) = MsgBoxResult.Yes Then
                Dim ii As Integer

                Dim tt As Integer
                tt = TempLate_FLYSJC_DataGrid.Items.Count - 1

                For ii = 0 To tt
                    Dim rowView As DataRowView = Nothing
                    rowView = CType(TempLate_FLYSJC_DataGrid.Items(ii), DataRowView)

                    ' The filling happens before the required-field check on the same row. A row
                    ' that stops the loop, and every row before it, keeps its "--" values even
                    ' though renumbering is skipped.
                    If rowView("MeasureValue").ToString = "" Then
                        rowView("MeasureValue") = "--"
                    End If

                    If rowView("TestItemUnit").ToString = "" Then
                        rowView("TestItemUnit") = "--"
                    End If

                    If rowView("TestStandard").ToString = "" Then
                        rowView("TestStandard") = "--"
                    End If


                    '检查必需录入值是否为空
                    If rowView("ItemCategory2").ToString = "" Then
                        MsgBox("序号为： <" & rowView("SequenceNumber").ToString & "> 的检测项目类别为空，请检查完整性！", vbInformation + vbOKOnly, "提示")
                        Exit Sub
                    End If
                    If rowView("TestItem").ToString = "" Then
                        MsgBox("序号为： <" & rowView("SequenceNumber").ToString & "> 的检测项目为空，请检查完整性！", vbInformation + vbOKOnly, "提示")
                        Exit Sub
                    End If


                Next


                Dim rowView2 As DataRowView = Nothing
                Dim jj As String
                jj = "0"
                Dim ii2 As Integer
                For ii2 = 0 To TempLate_FLYSJC_DataGrid.Items.Count - 1
                    rowView2 = CType(TempLate_FLYSJC_DataGrid.Items(ii2), DataRowView)
                    rowView2.BeginEdit()


                    ' ii2.ToString + 1 mixes a string and an integer, so VB converts the string
                    ' and adds numerically. For example, the third row gives "2" + 1 = 3. Rows
                    ' numbered 1, 2, 4 become 1, 2, 3.
                    If rowView2("SequenceNumber") <> (ii2.ToString + 1) Then
                        jj = "1"
                    End If

                    ' BeginEdit and EndEdit around the assignment commit each new number to the
                    ' underlying DataRow before the next row is read.
                    rowView2("SequenceNumber") = ii2.ToString + 1
                    rowView2.EndEdit()


                Next
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & (ex.Message), vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Column read-only flags apply to the whole grid, so they follow whichever row was selected
    ''' last. A TemplateTag "1" row allows only MeasureValue to be edited, while other rows unlock
    ''' every column except the ID. When nothing is selected (index -1), the previous flags remain.
    ''' </summary>
    Private Sub TempLate_FLYSJC_DataGrid_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles TempLate_FLYSJC_DataGrid.SelectionChanged
        Try
            TempLate_FLYSJC_DataGrid.IsReadOnly = False
            If TempLate_FLYSJC_DataGrid.SelectedIndex <> -1 Then

                If TempLate_FLYSJC_DataGrid.SelectedItem("TemplateTag").ToString = "1" Then

                    IDColumn.IsReadOnly = True
                    ItemCategory2Column.IsReadOnly = True
                    TestItemColumn.IsReadOnly = True
                    TestStandardColumn.IsReadOnly = True
                    MeasureValueColumn.IsReadOnly = False
                    TestItemUnitColumn.IsReadOnly = True
                Else
                    IDColumn.IsReadOnly = True
                    ItemCategory2Column.IsReadOnly = False
                    TestItemColumn.IsReadOnly = False
                    TestStandardColumn.IsReadOnly = False
                    MeasureValueColumn.IsReadOnly = False
                    TestItemUnitColumn.IsReadOnly = False

                End If
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & (ex.Message), vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' This mirrors the grid's locking for the input text boxes, keyed on TextBox_TemplateTag_T.
    ''' For "1", category, item name and unit are locked, while ID, measured value and standard stay
    ''' editable. Any other tag unlocks all six.
    ''' </summary>
    Private Sub InputTextbox_Isedit()
        Try

            If TextBox_TemplateTag_T.Text = "1" Then
                TextBox_ItemId_T.IsReadOnly = False
                TextBox_ItemCategory2_T.IsReadOnly = True
                TextBox_TestItem_T.IsReadOnly = True
                TextBox_MeasureValue_T.IsReadOnly = False
                TextBox_TestStandard_T.IsReadOnly = False
                TextBox_TestItemUnit_T.IsReadOnly = True

            Else
                TextBox_ItemId_T.IsReadOnly = False
                TextBox_ItemCategory2_T.IsReadOnly = False
                TextBox_TestItem_T.IsReadOnly = False
                TextBox_MeasureValue_T.IsReadOnly = False
                TextBox_TestStandard_T.IsReadOnly = False
                TextBox_TestItemUnit_T.IsReadOnly = False
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & (ex.Message), vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the row at rightClickRowIndex, which is expected to be set before this handler runs.
    ''' Rows tagged "1" are refused before any confirmation is shown.
    ''' </summary>
    Private Sub Button_TestItem_dele_T_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItem_dele_T.Click
        Try
            Dim rowView As DataRowView = Nothing

            ' The row at rightClickRowIndex is selected before reading TemplateTag. Rows tagged "1" are items
            ' the standard requires, and they are refused before any confirmation.
            TempLate_FLYSJC_DataGrid.SelectedIndex = rightClickRowIndex
            If TempLate_FLYSJC_DataGrid.SelectedItem("TemplateTag").ToString = "1" Then
                MsgBox("该项目是规范要求必需检测的项目，不能删除！", vbInformation + vbOKOnly, "提示")
                Exit Sub
            End If
            If MsgBox("真的要删除当前检测项目吗？", CType(vbQuestion + vbYesNo, MsgBoxStyle), SoftWare_Name) = MsgBoxResult.Yes Then
                TempLate_FLYSJC_DataGrid.SelectedIndex = rightClickRowIndex
                Dim mm As Integer

                ' The loop relies on SequenceNumber being the 1-based position, so index mm is the
                ' row just after the one being deleted. For example, deleting sequence 3 of 5
                ' visits indices 3 and 4 and changes their numbers from 4 and 5 to 3 and 4.
                mm = Integer.Parse(TempLate_FLYSJC_DataGrid.SelectedItem("SequenceNumber").ToString)
                ' The row is captured before renumbering so that Delete still targets it after the
                ' later rows' numbers change.
                Dim delRowView As DataRowView = CType(TempLate_FLYSJC_DataGrid.SelectedItem, DataRowView)
                Dim ii As Integer
                For ii = mm To TempLate_FLYSJC_DataGrid.Items.Count - 1
                    rowView = CType(TempLate_FLYSJC_DataGrid.Items(ii), DataRowView)
                    rowView.BeginEdit()
                    rowView("SequenceNumber") = (Integer.Parse(rowView("SequenceNumber").ToString) - 1).ToString


                    rowView.EndEdit()

                Next
                ' DataRowView.Delete marks the underlying DataRow as deleted, and the bound view
                ' then drops it from the grid.
                delRowView.Delete()
                MsgBox("当前项目删除成功！", vbInformation + vbOKOnly, "提示")
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & (ex.Message), vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Switches to template entry: it focuses the template tab, enables the three item-source radio
    ''' buttons and hides the date selector.
    ''' </summary>
    Private Sub RadioButton_TempLate_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_TempLate.Click
        Try

            TabItem_TestItemDataTemplate.Focus()
            RadioButton_TestItemInput_template.IsEnabled = True
            RadioButton_TestItem_WB.IsEnabled = True
            RadioButton_TestItem_NB.IsEnabled = True
            ComboBox_Date.Visibility = Windows.Visibility.Hidden

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & (ex.Message), vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares an added item. All five input text boxes must be non-empty first. After that check,
    ''' they are overwritten with the selected grid row's values, and the copy is marked as a
    ''' non-template item.
    ''' </summary>
    Private Sub Menu_FLYSJC_XJ_INPUTMenu_Add(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim strcategory As String
            Dim strmeasure As String
            Dim strunit As String
            Dim strstardand As String
            Dim stritemname As String


            If TextBox_ItemCategory2_T.Text = "" Then
                MsgBox("请输入检测项目类别！", vbInformation + vbOKOnly, "提示")
                TextBox_ItemCategory2_T.Focus()
                Exit Sub
            End If
            If TextBox_TestItem_T.Text = "" Then
                MsgBox("请输入检测项目名称！", vbInformation + vbOKOnly, "提示")
                TextBox_TestItem_T.Focus()
                Exit Sub
            End If
            If TextBox_TestStandard_T.Text = "" Then
                MsgBox("请输入检测标准或要求！", vbInformation + vbOKOnly, "提示")
                TextBox_TestStandard_T.Focus()
                Exit Sub
            End If
            If TextBox_MeasureValue_T.Text = "" Then
                MsgBox("请输入当前检测项目实测值！", vbInformation + vbOKOnly, "提示")
                TextBox_MeasureValue_T.Focus()
                Exit Sub
            End If
            If TextBox_TestItemUnit_T.Text = "" Then
                MsgBox("请输入检测项目计量单位，如果无单位，用--代替！", vbInformation + vbOKOnly, "提示")
                TextBox_TestItemUnit_T.Focus()
                Exit Sub
            End If

            ' Lookups by column name on a DataRowView ignore case, so the lowercase names find the
            ' same columns. If no row is selected, SelectedItem is Nothing, the lookup throws, and
            ' the catch below shows the error.
            strcategory = TempLate_FLYSJC_DataGrid.SelectedItem("ItemCategory2").ToString
            stritemname = TempLate_FLYSJC_DataGrid.SelectedItem("testitem").ToString
            strstardand = TempLate_FLYSJC_DataGrid.SelectedItem("teststandard").ToString
            strmeasure = TempLate_FLYSJC_DataGrid.SelectedItem("measurevalue").ToString
            strunit = TempLate_FLYSJC_DataGrid.SelectedItem("testitemunit").ToString
            ' Setting the tag to 0 before calling InputTextbox_Isedit unlocks every input box. The
            ' ID is set to the current grid count, so for example 12 rows give an ID of 12.
            TextBox_TemplateTag_T.Text = 0
            TextBox_ItemId_T.Text = TempLate_FLYSJC_DataGrid.Items.Count
            TextBox_ItemCategory2_T.Text = strcategory
            TextBox_TestItem_T.Text = stritemname
            TextBox_TestStandard_T.Text = strstardand
            TextBox_MeasureValue_T.Text = strmeasure
            TextBox_TestItemUnit_T.Text = strunit

            InputTextbox_Isedit()
            TextBox_TestItem_T.Focus()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & (ex.Message), vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub

#End Region
End Class
