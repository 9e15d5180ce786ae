' These handlers run test-item entry on the report window. The import button copies last-year rows
' from FLDQJC_TestItemLastYearDataGrid into a new all-string table and passes it to
' the_svc.EXESQL_insert_items. It then reloads FLDQJC_TestItem for the current serial number into
' dada_item through the shared adapter and builder. The manual add button passes defaults to
' Window_FLDQJC_TestItemDetail through the shared TestItem_* fields and appends the result to
' dada_item. Tab visibility, ReportType and isaddoredit decide which tabs and layout are shown
' after a save.
Imports System.Data.OleDb.OleDbException
Imports System.Data.OleDb
Imports System.Data.OleDb.OleDbCommand

Imports System.ComponentModel 'BackgroundWorker
Imports C1.WPF

Imports System.Data
Imports System.Windows
Imports System.Windows.Forms
Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window



    ''' <summary>
    ''' Validates every grid row, fills blanks with defaults, builds a 20-column string table with a
    ''' new GUID per row, and sends it as one DataSet. It then switches tabs, loads the report
    ''' template and refreshes dada_item from the database.
    ''' </summary>
    Private Sub Button_TestItemSave_L_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItemSave_L.Click
        Dim the_adapter As OleDbDataAdapter
        Dim com As System.Data.SqlClient.SqlCommand
        Dim the_com As System.Data.OleDb.OleDbCommand
        Dim dr As System.Data.SqlClient.SqlDataReader
        Dim the_datarowview As DataRowView
        Dim the_conn As OleDbConnection
        Dim AnewDataSet As DataSet
        Dim the_col(20) As DataColumn
        Dim i, j As Integer
        Dim IsSelect As Boolean
        Dim the_dt As DataTable
        Dim ii As Integer
        Dim the_row As DataRow

        Try
            the_conn = Nothing
            dr = Nothing
            ' An empty source grid ends the handler before the connection is opened, so the
            ' Finally block finds the_conn still Nothing.
            If FLDQJC_TestItemLastYearDataGrid.Items.Count < 1 Then
                MsgBox("没有要导入的数据！", vbInformation, "提示")
                Exit Sub
            End If
            ' Answering No skips the import but not the reload after the End If, so dada_item is
            ' still refreshed from the database.
            If MsgBox("请确定要导入当前数据吗？", vbYesNo + vbQuestion, SoftWare_Name) = vbYes Then

                Try
                    the_dt = New DataTable("t1")
                    the_dt.Clear()

                    ' The array is used from index 1 to 20. These placeholders are replaced one by
                    ' one below, so each slot holds a named column before it is added.
                    For ii = 1 To 20
                        the_col(ii) = New DataColumn
                    Next

                    the_col(1) = New DataColumn("SequenceNumber", Type.GetType("System.String"))
                    the_col(2) = New DataColumn("ItemCategory2", Type.GetType("System.String"))
                    the_col(3) = New DataColumn("TestItem", Type.GetType("System.String"))
                    the_col(4) = New DataColumn("TestStandard", Type.GetType("System.String"))
                    the_col(5) = New DataColumn("MeasureValue", Type.GetType("System.String"))
                    the_col(6) = New DataColumn("TestItemUnit", Type.GetType("System.String"))
                    the_col(7) = New DataColumn("TemplateTag", Type.GetType("System.String"))
                    the_col(8) = New DataColumn("ChargeTag", Type.GetType("System.String"))
                    the_col(9) = New DataColumn("ChargeItem", Type.GetType("System.String"))
                    the_col(10) = New DataColumn("ChargeStandard", Type.GetType("System.String"))
                    the_col(11) = New DataColumn("ChargeUnitPrice", Type.GetType("System.String"))
                    the_col(12) = New DataColumn("ChargeUnit", Type.GetType("System.String"))
                    the_col(13) = New DataColumn("IsCalculatedEnvironment", Type.GetType("System.String"))
                    the_col(14) = New DataColumn("ItemEnvironment", Type.GetType("System.String"))
                    the_col(15) = New DataColumn("IsCalculatedHeight", Type.GetType("System.String"))
                    the_col(16) = New DataColumn("TestItemHeight", Type.GetType("System.String"))
                    the_col(17) = New DataColumn("SerialNumber", Type.GetType("System.String"))
                    the_col(18) = New DataColumn("TestItemID", Type.GetType("System.String"))
                    the_col(19) = New DataColumn("SiteyearID", Type.GetType("System.String"))
                    the_col(20) = New DataColumn("GreatTime", Type.GetType("System.String"))

                    ' Columns are added in index order, so the table runs from SequenceNumber
                    ' first to GreatTime last, and every column holds strings.
                    For j = 1 To 20
                        the_dt.Columns.Add(the_col(j))
                    Next
                    i = 0
                    ' Rows are checked one at a time, and the first blank required field exits the
                    ' whole Sub with that row's sequence number in the message. Nothing reaches
                    ' the service in that case, but defaults already written into earlier grid
                    ' rows stay in place.
                    For i = 0 To FLDQJC_TestItemLastYearDataGrid.Items.Count - 1
                        the_row = the_dt.NewRow
                        the_datarowview = FLDQJC_TestItemLastYearDataGrid.Items(i)
                        If the_datarowview("ItemCategory2").ToString = "" Then
                            MsgBox("序号为： <" & the_datarowview("SequenceNumber").ToString & "> 的检测项目类别为空，请检查完整性！", vbInformation, "提示")
                            Exit Sub
                        End If
                        If the_datarowview("TestItem").ToString = "" Then
                            MsgBox("序号为： <" & the_datarowview("SequenceNumber").ToString & "> 的检测项目为空，请检查完整性！", vbInformation, "提示")
                            Exit Sub
                        End If
                        If the_datarowview("TestStandard").ToString = "" Then
                            MsgBox("序号为： <" & the_datarowview("SequenceNumber").ToString & "> 的检测标准为空，请检查完整性！", vbInformation, "提示")
                            Exit Sub
                        End If
                        If the_datarowview("MeasureValue").ToString = "" Then
                            MsgBox("序号为： <" & the_datarowview("SequenceNumber").ToString & "> 的实测值为空，请检查完整性！", vbInformation, "提示")
                            Exit Sub
                        End If
                        If the_datarowview("TestItemUnit").ToString = "" Then
                            MsgBox("序号为： <" & the_datarowview("SequenceNumber").ToString & "> 的计量单位为空，请检查完整性！", vbInformation, "提示")
                            Exit Sub
                        End If

                        ' These assignments change the grid's own DataRowView, not the_dt. An
                        ' upload tag of "1" becomes -1, and blank charge, environment and height
                        ' fields get "0", "--" or "1". ChargeStandardID, TestItemNumber and
                        ' uploadtag are changed here but have no column in the_dt, so they are not
                        ' sent.
                        If the_datarowview("uploadtag").ToString = "1" Then the_datarowview("uploadtag") = -1
                        If the_datarowview("ChargeTag").ToString = "" Then the_datarowview("ChargeTag") = "0"
                        If the_datarowview("ChargeItem").ToString = "" Then the_datarowview("ChargeItem") = "--"
                        If the_datarowview("ChargeStandardID").ToString = "" Then the_datarowview("ChargeStandardID") = "0"
                        If the_datarowview("ChargeStandard").ToString = "" Then the_datarowview("ChargeStandard") = "0"
                        If the_datarowview("ChargeUnit").ToString = "" Then the_datarowview("ChargeUnit") = "--"
                        If the_datarowview("TestItemNumber").ToString = "" Then the_datarowview("TestItemNumber") = "0"
                        If the_datarowview("IsCalculatedEnvironment").ToString = "" Then the_datarowview("IsCalculatedEnvironment") = "0"
                        If the_datarowview("ItemEnvironment").ToString = "" Then the_datarowview("ItemEnvironment") = "1"
                        If the_datarowview("IsCalculatedHeight").ToString = "" Then the_datarowview("IsCalculatedHeight") = "0"
                        If the_datarowview("TestItemHeight").ToString = "" Then the_datarowview("TestItemHeight") = "1"
                        If the_datarowview("ChargeUnitPrice").ToString = "" Then the_datarowview("ChargeUnitPrice") = "0"


                        ' Each row gets its own GUID. The textbox is overwritten on every pass, so
                        ' after the loop it shows the ID of the last row only.
                        TextBox_TestItemID_L.Text = Guid.NewGuid.ToString
                        the_row("TestItemID") = TextBox_TestItemID_L.Text
                        ' Every imported row takes the serial number on the label and the
                        ' site-year ID in the textbox, so all rows are attached to the report
                        ' currently open.
                        the_row("SerialNumber") = Label_Serialnumber.Content
                        the_row("SequenceNumber") = the_datarowview("sequencenumber").ToString
                        the_row("ItemCategory2") = the_datarowview("itemcategory2").ToString
                        the_row("TestItem") = the_datarowview("testitem").ToString
                        the_row("TestStandard") = the_datarowview("teststandard").ToString
                        the_row("MeasureValue") = the_datarowview("measurevalue").ToString
                        the_row("TestItemUnit") = the_datarowview("Testitemunit").ToString
                        the_row("TemplateTag") = the_datarowview("templatetag").ToString
                        the_row("SiteyearID") = Me.TextBox_SiteYearID.Text.ToString
                        ' The timestamp is stored as formatted text, with 24-hour time and zero
                        ' padding, because the column type is String.
                        the_row("GreatTime") = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                        the_row("ChargeTag") = the_datarowview("ChargeTag").ToString
                        the_row("ChargeItem") = the_datarowview("ChargeItem").ToString
                        the_row("ChargeStandard") = the_datarowview("ChargeStandard").ToString
                        the_row("ChargeUnitPrice") = the_datarowview("ChargeUnitPrice").ToString
                        the_row("ChargeUnit") = the_datarowview("ChargeUnit").ToString
                        the_row("IsCalculatedEnvironment") = the_datarowview("IsCalculatedEnvironment").ToString
                        the_row("ItemEnvironment") = the_datarowview("ItemEnvironment").ToString
                        the_row("IsCalculatedHeight") = the_datarowview("IsCalculatedHeight").ToString
                        the_row("TestItemHeight") = the_datarowview("TestItemHeight").ToString

                        the_dt.Rows.Add(the_row)
                    Next


                    IsSelect = True
                    AnewDataSet = New DataSet

                    AnewDataSet.Tables.Add(the_dt)


                    ' The service call's result is not checked. A success message appears whenever
                    ' the call returns without throwing, and the second argument passed is the
                    ' string "1".
                    the_svc.EXESQL_insert_items(AnewDataSet, "", "", txtMsg, txtAffectRows, IsSelect, CType(1, String), MainModule.Province, DetectionUnit, LicenseNumber, sp1, True)
                    ' For the hazardous-chemicals transport vehicle report type, the message
                    ' leaves out the prompt to add hazard entries, because that tab is hidden
                    ' below.
                    If ReportType = "危险化学品运输车" Then
                        MsgBox("检测项目数据保存成功！", vbInformation, "提示")
                    Else
                        MsgBox("检测项目数据保存成功，请根据需要添加隐患内容！", vbInformation, "提示")
                    End If

                    ' After a save the input tab is collapsed and the edit tab is shown, so the
                    ' user edits the saved items instead of importing them again.
                    Me.TabItem_TestItemInput.Visibility = Windows.Visibility.Collapsed
                    Me.TabItem_TestItemEdit.Visibility = Windows.Visibility.Visible
                    Me.TabItem_TestItemEdit.IsEnabled = True
                    Me.TabItem_TestItemEdit.Focus()

                    ' For the hazardous-chemicals transport vehicle type, the hazard-entry tab is
                    ' hidden, disabled and made hit-test invisible, and focus moves to the report
                    ' tab. Other report types get the hazard tab enabled and focused instead.
                    If ReportType = "危险化学品运输车" Then
                        Me.TabItem_TestItemYHInput.Visibility = Windows.Visibility.Collapsed
                        Me.TabItem_TestItemYHInput.IsEnabled = False

                        Me.TabItem_TestItemYHInput.IsHitTestVisible = False
                        Me.TabItem_Report.Focus()

                        ' SelectedIndex is compared with the string "4" after the focus change.
                        ' Load_Report runs only when that comparison matches.
                        Select Case Me.TabControl1.SelectedIndex
                            Case Is = "4" '选定项为检测报告选项卡时，加载报告
                                Load_Report()
                            Case Else
                        End Select
                    Else
                        Me.TabItem_TestItemYHInput.Visibility = Windows.Visibility.Visible
                        Me.TabItem_TestItemYHInput.IsEnabled = True
                        Me.TabItem_TestItemYHInput.IsHitTestVisible = True

                        Me.TabItem_TestItemYHInput.Focus()
                    End If
                    ' The report template is reloaded on every successful save, for both report
                    ' types.
                    LoadReportTemplate()

                    ' With isaddoredit 1, WrapPanel10 is shown and TabControl2 gets a top margin
                    ' of 22. With 2, the panel is collapsed and the top margin becomes -5, which
                    ' pulls TabControl2 upward. Any other value leaves the layout unchanged.
                    If isaddoredit = 1 Then
                        Me.WrapPanel10.Visibility = Windows.Visibility.Visible

                        Dim g1 As New System.Windows.Controls.TabControl
                        Dim s1 As Thickness = New Thickness(0, 22, 0, 2)
                        g1 = Me.TabControl2
                        g1.Margin = s1
                    End If

                    If isaddoredit = 2 Then
                        Me.WrapPanel10.Visibility = Windows.Visibility.Collapsed

                        Dim g1 As New System.Windows.Controls.TabControl
                        Dim s1 As Thickness = New Thickness(0, -5, 0, 2)
                        g1 = Me.TabControl2
                        g1.Margin = s1
                    End If

                Catch ex As Exception
                    ' Errors from validation, the table build or the service are caught here.
                    ' Control then falls through to the reload, so dada_item is still refreshed
                    ' after a failed import.
                    MsgBox("Commit Exception Type: {0}" & ex.GetType().ToString())
                    MsgBox("  Message: {0}" & ex.Message)

                    Try
                    Catch ex2 As Exception
                        MsgBox("Commit Exception Type: {0}" & ex2.GetType().ToString())
                        MsgBox("  Message: {0}" & ex2.Message)
                    End Try
                End Try


            End If
            ' The connection string comes from the service for the same province, unit and license
            ' values used in the insert. The connection is opened here and closed in Finally.
            the_conn = New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, MainModule.Province, DetectionUnit, LicenseNumber, MainModule.sp1, True))
            the_conn.Open()
            ' OleDb binds "?" parameters by position, so the name given to the parameter below is
            ' not used for matching. global_sql is pasted as raw text between the WHERE condition
            ' and ORDER BY, so it must be valid SQL in that position.
            adapter.SelectCommand = New OleDbCommand("SELECT   *  FROM      FLDQJC_TestItem WHERE   SerialNumber= ? " + global_sql + " order by SequenceNumber", the_conn)
            adapter.SelectCommand.Parameters.AddWithValue("@SerialNumber", Convert.ToString(Me.Label_Serialnumber.Content))
            ' The command builder takes its insert, update and delete commands from this SELECT.
            ' That lets the shared adapter write changes in dada_item back to FLDQJC_TestItem.
            builder = New OleDbCommandBuilder(adapter)

            ' The DataSet is cleared first, so Fill does not add the reloaded rows on top of the
            ' rows from the last load.
            dada_item.Clear()
            adapter.Fill(dada_item)

            ' The hazard-entry grid is bound to the default view of the reloaded table, so it
            ' shows the rows just saved in sequence order.
            FLDQJC_TestItemDataGrid_YH.ItemsSource = dada_item.Tables(0).DefaultView

        Catch ex As Exception
            ' The cursor is reset here in case the error interrupted a wait cursor.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message(), Microsoft.VisualBasic.MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        Finally
            ' The connection is closed on every exit from the outer Try. On the early exits it was
            ' never created, so the Nothing check is needed.
            If the_conn IsNot Nothing Then the_conn.Close()
        End Try
    End Sub
    Private Sub FLDQJC_TestItemLastYearDataGrid_SelectionChanged_1(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles FLDQJC_TestItemLastYearDataGrid.SelectionChanged

        Try

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message(), Microsoft.VisualBasic.MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Adds one manual test item. When FLDQJC_TestItemDataGrid is empty, it sends the user to the
    ''' import tab instead. Otherwise it fills the shared TestItem_* fields, opens the detail dialog
    ''' modally and, if the dialog is accepted, appends a row to dada_item built from those fields.
    ''' </summary>
    Private Sub Button_TestItemAdd_M_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItemAdd_M.Click
        Dim AnewWindow_FLDQJC_TestItemDetail As Window_FLDQJC_TestItemDetail

        Dim the_row As DataRow
        Try
            ' With no existing items, the user is sent to the input tab and SyncCharge is called.
            ' No dialog opens in this case.
            If Me.FLDQJC_TestItemDataGrid.Items.Count < 1 Then
                TabItem_TestItemInput.Visibility = Windows.Visibility.Visible
                TabItem_TestItemEdit.Visibility = Windows.Visibility.Collapsed
                TabItem_TestItemInput.Focus()
                SyncCharge()
                Exit Sub
            End If

            TestItem_TemplateTag = 0
            ' The new sequence number is one past the current grid count. For example, 3 existing
            ' items give "4", whether or not the existing numbers have gaps.
            TestItem_SequenceNumber = CType(Me.FLDQJC_TestItemDataGrid.Items.Count + 1, String)
            ' A blank or whitespace-only textbox is treated as empty. Protection grade then falls
            ' back to the third-class value, and the item category is always fixed to
            ' equipotential bonding and grounding.
            If Len(Trim(TextBox_ProtectionGrade.Text)) > 0 Then
                TestItem_ProtectionGrade = TextBox_ProtectionGrade.Text
            Else
                TestItem_ProtectionGrade = "第三类"
            End If
            TestItem_ItemCategory2 = "等电位连接及接地"
            If Len(Trim(Me.TextBox_TestItem_M.Text)) > 0 Then
                TestItem_TestItem = TextBox_TestItem_M.Text
            Else
                TestItem_TestItem = ""
            End If
            If Len(Trim(Me.TextBox_TestStandard_M.Text)) > 0 Then
                TestItem_TestStandard = TextBox_TestStandard_M.Text
            Else
                TestItem_TestStandard = ""
            End If
            If Len(Trim(Me.TextBox_MeasureValue_M.Text)) > 0 Then
                TestItem_MeasureValue = TextBox_MeasureValue_M.Text
            Else
                TestItem_MeasureValue = ""
            End If

            If Len(Trim(Me.TextBox_TestItemUnit_M.Text)) > 0 Then
                TestItem_TestItemUnit = TextBox_TestItemUnit_M.Text
            Else
                TestItem_TestItemUnit = ""
            End If

            ' The charge and calculation fields use the same defaults as the import path: 0 for
            ' tags, standards and prices, "--" for text units, and 1 for environment and height.
            If Len(Trim(Me.TextBox_ChargeTag.Text)) > 0 Then
                TestItem_ChargeTag = Me.TextBox_ChargeTag.Text
            Else
                TestItem_ChargeTag = 0
            End If
            If Len(Trim(Me.TextBox_ChargeItem.Text)) > 0 Then
                TestItem_ChargeItem = Me.TextBox_ChargeItem.Text
            Else
                TestItem_ChargeItem = "--"
            End If
            If Len(Trim(Me.TextBox_ChargeStandard.Text)) > 0 Then
                TestItem_ChargeStandard = Me.TextBox_ChargeStandard.Text
            Else
                TestItem_ChargeStandard = 0
            End If

            If Len(Trim(Me.TextBox_ChargeStandardID.Text)) > 0 Then
                TestItem_ChargeStandardID = Me.TextBox_ChargeStandardID.Text
            Else
                TestItem_ChargeStandardID = 0
            End If

            If Len(Trim(Me.TextBox_ChargeUnit.Text)) > 0 Then
                TestItem_ChargeUnit = Me.TextBox_ChargeUnit.Text
            Else
                TestItem_ChargeUnit = "--"
            End If

            If Len(Trim(Me.TextBox_IsCalculatedEnvironment.Text)) > 0 Then
                TestItem_IsCalculatedEnvironment = Me.TextBox_IsCalculatedEnvironment.Text
            Else
                TestItem_IsCalculatedEnvironment = 0
            End If
            If Len(Trim(Me.TextBox_ItemEnvironment.Text)) > 0 Then
                TestItem_ItemEnvironment = Me.TextBox_ItemEnvironment.Text
            Else
                TestItem_ItemEnvironment = 1
            End If
            If Len(Trim(Me.TextBox_IsCalculatedHeight.Text)) > 0 Then
                TestItem_IsCalculatedHeight = Me.TextBox_IsCalculatedHeight.Text
            Else
                TestItem_IsCalculatedHeight = 0
            End If

            If Len(Trim(Me.TextBox_TestItemHight.Text)) > 0 Then
                TestItem_ChargeHight = Me.TextBox_TestItemHight.Text
            Else
                TestItem_ChargeHight = 1
            End If

            If Len(Trim(Me.TextBox_ChargeUnitPrice.Text)) > 0 Then
                TestItem_ChargeUnitPrice = Me.TextBox_ChargeUnitPrice.Text
            Else
                TestItem_ChargeUnitPrice = 0
            End If


            AnewWindow_FLDQJC_TestItemDetail = New Window_FLDQJC_TestItemDetail
            ' ShowDialog blocks until the detail window closes. The row below is built from the
            ' TestItem_* values as they stand after the dialog returns.
            AnewWindow_FLDQJC_TestItemDetail.ShowDialog()

            If AnewWindow_FLDQJC_TestItemDetail.DialogResult = True Then
                ' SiteYearID and SerialNumber are copied from the first row of dada_item. If that
                ' table has no rows, the Rows(0) access throws and the error is shown by the Catch
                ' block.
                the_row = Me.dada_item.Tables(0).NewRow
                the_row("TestItemID") = Guid.NewGuid.ToString()
                the_row("SiteYearID") = dada_item.Tables(0).Rows(0).Item("SiteYearID").ToString
                the_row("SerialNumber") = dada_item.Tables(0).Rows(0).Item("SerialNumber").ToString
                the_row("SequenceNumber") = TestItem_SequenceNumber
                the_row("ItemCategory2") = TestItem_ItemCategory2
                the_row("TestItem") = TestItem_TestItem
                the_row("TestStandard") = TestItem_TestStandard
                the_row("MeasureValue") = TestItem_MeasureValue
                the_row("TestItemUnit") = TestItem_TestItemUnit
                the_row("ChargeTag") = TestItem_ChargeTag
                the_row("ChargeItem") = TestItem_ChargeItem
                the_row("ChargeUnit") = TestItem_ChargeUnit
                the_row("IsCalculatedHeight") = TestItem_IsCalculatedHeight
                the_row("TestItemHeight") = TestItem_ChargeHight
                the_row("IsCalculatedEnvironment") = TestItem_IsCalculatedEnvironment
                the_row("ItemEnvironment") = TestItem_ItemEnvironment
                the_row("ChargeStandard") = TestItem_ChargeStandard
                the_row("ChargeStandardID") = TestItem_ChargeStandardID
                the_row("ChargeUnitPrice") = TestItem_ChargeUnitPrice
                ' The new row is stamped with the current time as text and given TemplateTag "0",
                ' which marks it as manually added, the same tag this method resets at the start.
                the_row("GreatTime") = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                the_row("TempLateTag") = "0"

                ' The row is only added to the in-memory table. It reaches the database only if
                ' the adapter later writes dada_item back.
                Me.dada_item.Tables(0).Rows.Add(the_row)

            End If

            ' The shared fields are cleared whether the dialog was accepted or cancelled, so the
            ' next dialog does not start from stale values. An exception skips this reset.
            TestItem_TemplateTag = Nothing
            TestItem_ProtectionGrade = Nothing
            TestItem_SequenceNumber = Nothing
            TestItem_ItemCategory2 = Nothing
            TestItem_TestItem = Nothing
            TestItem_TestStandard = Nothing
            TestItem_MeasureValue = Nothing
            TestItem_TestItemUnit = Nothing

            TestItem_ChargeTag = Nothing
            TestItem_ChargeItem = Nothing
            TestItem_ChargeUnit = Nothing

            TestItem_IsCalculatedHeight = Nothing
            TestItem_ChargeHight = Nothing


            TestItem_IsCalculatedEnvironment = Nothing
            TestItem_ItemEnvironment = Nothing
            TestItem_ChargeStandard = Nothing
            TestItem_ChargeStandardID = Nothing
            TestItem_ChargeUnitPrice = Nothing
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message(), Microsoft.VisualBasic.MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Calls ExplicitUpdate_Cancel on WrapPanel_M and then Is_Edit with False. This is the
    ''' counterpart of the edit handler below, which passes True for the same panel.
    ''' </summary>
    Private Sub Button_TestItemCancel_M_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItemCancel_M.Click
        Call ExplicitUpdate_Cancel(Me.WrapPanel_M)
        Call Is_Edit(Me.WrapPanel_M, False)

    End Sub
    ''' <summary>
    ''' Turns on editing for the controls in WrapPanel_M through Is_Edit with True.
    ''' </summary>
    Private Sub Button_TestItemEdit_M_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItemEdit_M.Click
        Call Is_Edit(Me.WrapPanel_M, True)

    End Sub

End Class
