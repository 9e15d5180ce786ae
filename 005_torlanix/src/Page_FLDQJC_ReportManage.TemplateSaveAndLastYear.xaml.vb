' Handles the test-item step of the lightning protection report page. The save handler checks the
' protection category and then checks each row of the template grid for required text. It fills
' blank charge fields with defaults, copies the rows into a new DataTable and sends that table
' through the_svc, then switches tabs and reads the saved items back into the hazard grid.
' SyncCharge uses the same category check and rewrites the charge columns of qualifying grid rows
' from the Charge_ values. The last-year radio button fills a combo box with this site's earlier
' tested records, and closing that combo loads the chosen record's test items into a separate grid
' for reference.
Imports System.Data
Imports System.Data.OleDb
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Imports C1.WPF.Excel
Imports C1.WPF

Imports C1.WPF.DataGrid

Partial Public Class Page_FLDQJC_ReportManage
    Inherits Page

    ''' <summary>
    ''' Saves the template grid as test items after the user confirms. Every validation failure
    ''' shows a message and returns before anything is sent, so either the whole grid goes out in
    ''' one call or nothing does.
    ''' </summary>
    Private Sub Button_TestItemSave_T_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItemSave_T.Click
        Try
            ' These five report types always use the third category, so the text box is
            ' overwritten before the check below and they can never fail it.
            If ReportType = "电子信息系统" Or ReportType = "银行营业网点" Or ReportType = "危险化学品运输车" Or ReportType = "风力发电站" Or ReportType = "通信基站" Then
                TextBox_ProtectionGrade.Text = "第三类"
            End If
            ' Only the three category strings pass. Anything else, including empty text, stops the
            ' save before the confirmation dialog appears.
            If TextBox_ProtectionGrade.Text <> "第一类" And TextBox_ProtectionGrade.Text <> "第二类" And TextBox_ProtectionGrade.Text <> "第三类" Then
                MsgBox("该场所基本信息中防雷类别不正确！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If

            Dim myreader1 As SqlClient.SqlDataReader = Nothing
            ' Only a Yes answer continues; No leaves both the grid and the database untouched.
            If MsgBox("请确定检测项目、数据输入完整，提交保存后在本页面不能再进行修改，确认吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, SoftWare_Name) = MsgBoxResult.Yes Then

                Try
                    Dim i As Integer
                    i = 0

                    Dim j As Integer
                    j = 0


                    ' j is the last item index. An empty grid gives -1, so the loop below runs
                    ' zero times and an empty table is still sent.
                    j = (TempLate_FLDQJC_DataGrid.Items.Count) - 1

                    '创建项
                    Dim table1 As DataTable = New DataTable("t1")
                    table1.Clear()


                    ' The columns are stored at indexes 1 through 21 and added in that order, so
                    ' table1's column order follows these indexes.
                    Dim Columns(21) As DataColumn
                    Columns(1) = New DataColumn("SequenceNumber", System.Type.GetType("System.String"))
                    Columns(2) = New DataColumn("ItemCategory2", System.Type.GetType("System.String"))
                    Columns(3) = New DataColumn("TestItem", System.Type.GetType("System.String"))
                    Columns(4) = New DataColumn("TestStandard", System.Type.GetType("System.String"))
                    Columns(5) = New DataColumn("MeasureValue", System.Type.GetType("System.String"))
                    Columns(6) = New DataColumn("TestItemUnit", System.Type.GetType("System.String"))

                    Columns(7) = New DataColumn("TemplateTag", System.Type.GetType("System.String"))

                    Columns(8) = New DataColumn("ChargeTag", System.Type.GetType("System.String"))
                    Columns(9) = New DataColumn("ChargeItem", System.Type.GetType("System.String"))
                    Columns(10) = New DataColumn("ChargeStandard", System.Type.GetType("System.String"))
                    Columns(11) = New DataColumn("ChargeUnitPrice", System.Type.GetType("System.String"))
                    Columns(12) = New DataColumn("ChargeUnit", System.Type.GetType("System.String"))

                    Columns(13) = New DataColumn("IsCalculatedEnvironment", System.Type.GetType("System.String"))
                    Columns(14) = New DataColumn("ItemEnvironment", System.Type.GetType("System.String"))
                    Columns(15) = New DataColumn("IsCalculatedHeight", System.Type.GetType("System.String"))
                    Columns(16) = New DataColumn("TestItemHeight", System.Type.GetType("System.String"))



                    ' SerialNumber, TestItemID, SiteyearID, GreatTime and LicenseNumber are filled
                    ' from page state, not from the grid row.
                    Columns(17) = New DataColumn("SerialNumber", System.Type.GetType("System.String"))
                    Columns(18) = New DataColumn("TestItemID", System.Type.GetType("System.String"))
                    Columns(19) = New DataColumn("SiteyearID", System.Type.GetType("System.String"))

                    Columns(20) = New DataColumn("GreatTime", System.Type.GetType("System.String"))
                    Columns(21) = New DataColumn("LicenseNumber", System.Type.GetType("System.String"))

                    For i = 1 To 21
                        table1.Columns.Add(Columns(i))
                    Next

                    Dim objrowview1 As System.Data.DataRowView
                    Dim dr1 As System.Data.DataRow

                    Dim nItem As Integer
                    For nItem = 0 To j

                        '在Row数组中增加一行:
                        dr1 = table1.NewRow

                        ' Each grid item is expected to be a DataRowView. CType throws for any
                        ' other item type, and the inner Catch then reports the error and exits.
                        objrowview1 = CType(TempLate_FLDQJC_DataGrid.Items(nItem), System.Data.DataRowView)


                        ' The five required text columns are checked in this order. The first
                        ' blank value stops the whole save, even when earlier rows were already
                        ' copied into table1, because nothing has been sent yet.
                        If objrowview1("ItemCategory2").ToString() = "" Then
                            MsgBox("序号为： <" & objrowview1("SequenceNumber").ToString() + "> 的检测项目类别为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                            Exit Sub
                        End If
                        If objrowview1("TestItem").ToString() = "" Then
                            MsgBox("序号为： <" & objrowview1("SequenceNumber").ToString() + "> 的检测项目为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                            Exit Sub
                        End If

                        If objrowview1("TestStandard").ToString() = "" Then
                            MsgBox("序号为： <" & objrowview1("SequenceNumber").ToString() + "> 的检测标准为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                            Exit Sub
                        End If
                        If objrowview1("MeasureValue").ToString() = "" Then
                            MsgBox("序号为： <" & objrowview1("SequenceNumber").ToString() + "> 的实测值为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                            Exit Sub
                        End If
                        If objrowview1("TestItemUnit").ToString() = "" Then
                            MsgBox("序号为： <" & objrowview1("SequenceNumber").ToString() + "> 的计量单位为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                            Exit Sub
                        End If

                        ' Blank optional columns get defaults written back into the grid row
                        ' itself, so the grid shows them too. Flags and amounts become 0, text
                        ' becomes --, and the environment and height factors become 1.
                        ' ChargeStandardID and TestItemNumber are defaulted in the grid but have
                        ' no column in table1.
                        If objrowview1("ChargeTag").ToString() = "" Then
                            objrowview1("ChargeTag") = "0"
                        End If
                        If objrowview1("ChargeItem").ToString() = "" Then
                            objrowview1("ChargeItem") = "--"
                        End If
                        If objrowview1("ChargeStandardID").ToString() = "" Then
                            objrowview1("ChargeStandardID") = "0"
                        End If
                        If objrowview1("ChargeStandard").ToString() = "" Then
                            objrowview1("ChargeStandard") = "0"
                        End If
                        If objrowview1("ChargeUnit").ToString() = "" Then
                            objrowview1("ChargeUnit") = "--"
                        End If
                        If objrowview1("TestItemNumber").ToString() = "" Then
                            objrowview1("TestItemNumber") = "0"
                        End If

                        If objrowview1("IsCalculatedEnvironment").ToString() = "" Then
                            objrowview1("IsCalculatedEnvironment") = "0"
                        End If
                        If objrowview1("ItemEnvironment").ToString() = "" Then
                            objrowview1("ItemEnvironment") = "1"
                        End If
                        If objrowview1("IsCalculatedHeight").ToString() = "" Then
                            objrowview1("IsCalculatedHeight") = "0"
                        End If
                        If objrowview1("TestItemHeight").ToString() = "" Then
                            objrowview1("TestItemHeight") = "1"
                        End If
                        If objrowview1("ChargeUnitPrice").ToString() = "" Then
                            objrowview1("ChargeUnitPrice") = "0"
                        End If
                        ' Each row gets a new GUID as its item key. After the loop, the text box
                        ' holds the last row's value.
                        TextBox_TestItemID.Text = System.Guid.NewGuid().ToString()
                        dr1("TestItemID") = TextBox_TestItemID.Text
                        dr1("SerialNumber") = Label_Serialnumber.Content
                        ' Lowercase column names such as sequencenumber still resolve, because
                        ' DataTable column lookup falls back to a case-insensitive match.
                        dr1("SequenceNumber") = objrowview1("sequencenumber").ToString()
                        dr1("ItemCategory2") = objrowview1("itemcategory2").ToString()

                        dr1("TestItem") = objrowview1("testitem").ToString()
                        dr1("TestStandard") = objrowview1("teststandard").ToString()
                        dr1("MeasureValue") = objrowview1("measurevalue").ToString()
                        dr1("TestItemUnit") = objrowview1("Testitemunit").ToString()
                        dr1("TemplateTag") = objrowview1("templatetag").ToString()

                        dr1("SiteyearID") = TextBox_SiteYearID.Text.ToString()
                        ' Every row gets the current local time as text in the yyyy-MM-dd HH:mm:ss
                        ' form, taken separately for each row.
                        dr1("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")

                        dr1("ChargeTag") = objrowview1("ChargeTag").ToString()
                        dr1("ChargeItem") = objrowview1("ChargeItem").ToString()
                        dr1("ChargeStandard") = objrowview1("ChargeStandard").ToString()
                        dr1("ChargeUnitPrice") = objrowview1("ChargeUnitPrice").ToString()
                        dr1("ChargeUnit") = objrowview1("ChargeUnit").ToString()

                        dr1("IsCalculatedEnvironment") = objrowview1("IsCalculatedEnvironment").ToString()
                        dr1("ItemEnvironment") = objrowview1("ItemEnvironment").ToString()
                        dr1("IsCalculatedHeight") = objrowview1("IsCalculatedHeight").ToString()
                        dr1("TestItemHeight") = objrowview1("TestItemHeight").ToString()

                        dr1("LicenseNumber") = LicenseNumber

                        '将新行添加到表:
                        table1.Rows.Add(dr1)


                    Next
                    Dim booraffect As Boolean = True
                    Dim ds1 As New DataSet
                    ds1.Tables.Add(table1)
                    ' The table is sent wrapped in a DataSet. txtMsg and txtAffectRows are passed
                    ' along with it, and booraffect starts as True.
                    the_svc.EXESQL_insert_items(ds1, "", "", txtMsg, txtAffectRows, booraffect, 1, Province, DetectionUnit, LicenseNumber, sp1, True)

                    ' Both branches disable the button resource named good. Only the message
                    ' differs, because for this report type the hazard tab is hidden below.
                    If ReportType = "危险化学品运输车" Then
                        MsgBox("检测项目数据保存成功！", MsgBoxStyle.Information, "提示")
                        Dim goodButton As Button = Resources("good")
                        goodButton.IsEnabled = False
                    Else
                        MsgBox("检测项目数据保存成功，请根据需要添加隐患内容！", MsgBoxStyle.Information, "提示")
                        Dim goodButton As Button = Resources("good")
                        goodButton.IsEnabled = False
                    End If


                    ' The input tab is hidden and the edit tab shown, so the saved items cannot be
                    ' submitted again from this page, as the confirmation warned.
                    TabItem_TestItemInput.Visibility = Visibility.Hidden
                    TabItem_TestItemEdit.Visibility = Visibility.Visible
                    TabItem_TestItemEdit.IsEnabled = True
                    TabItem_TestItemEdit.Focus()
                    If ReportType = "危险化学品运输车" Then
                        TabItem_TestItemYHInput.Visibility = Visibility.Hidden
                        TabItem_TestItemYHInput.IsEnabled = False
                        TabItem_TestItemYHInput.IsHitTestVisible = False
                        TabItem_Report.Focus()
                        ' Load_Report runs only when TabControl1's selected index is 4. The Case
                        ' value is the string 4, which is converted for comparison with the
                        ' Integer index.
                        Select Case TabControl1.SelectedIndex
                            Case "4"

                                Load_Report()
                        End Select

                    Else
                        TabItem_TestItemYHInput.Visibility = Visibility.Visible
                        TabItem_TestItemYHInput.IsEnabled = True
                        TabItem_TestItemYHInput.IsHitTestVisible = True


                        TabItem_TestItemYHInput.Focus()
                    End If

                    LoadReportTemplate()

                    ' isaddoredit 1 shows WrapPanel10 and moves TabControl2 down 22 units. A value
                    ' of 2 hides the panel and moves the control up by 5. Any other value leaves
                    ' the layout unchanged.
                    If isaddoredit = 1 Then
                        WrapPanel10.Visibility = Visibility.Visible

                        Me.TabControl2.Margin = New Thickness(0, 22, 0, 2)
                    End If
                    If isaddoredit = 2 Then
                        WrapPanel10.Visibility = Visibility.Hidden
                        Me.TabControl2.Margin = New Thickness(0, -5, 0, 2)
                    End If
                    ' After the save, the items are read back by serial number into dada_item
                    ' through the shared adapter and a command builder, then bound to the hazard
                    ' grid. Single quotes in the serial number are doubled, and global_sql is
                    ' appended as an extra WHERE fragment before the ORDER BY.
                    Dim connYH As New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
                    connYH.Open()
                    adapter.SelectCommand = New OleDbCommand("SELECT " + _
                              "  *  " + _
                              "FROM      FLDQJC_TestItem " + _
                              "WHERE   SerialNumber= '" + Replace(CStr(Label_Serialnumber.Content), "'", "''") + "' " + global_sql + " order by SequenceNumber", connYH)
                    builder = New OleDb.OleDbCommandBuilder(adapter)
                    adapter.Fill(dada_item)
                    connYH.Close()
                    FLDQJC_TestItemDataGrid_YH.ItemsSource = dada_item.Tables(0).DefaultView

                    ' FLDQJC_Account(True) runs last, after the hazard grid has been bound.
                    FLDQJC_Account(True)
                Catch ex As Exception

                    ' Any failure inside the confirmed block shows the exception type and message,
                    ' then leaves the handler before the tab and grid steps that follow the
                    ' failing line.
                    MsgBox("Commit Exception Type: {0}" & ex.GetType().ToString())
                    MsgBox("  Message: {0}" & ex.Message)
                    Try

                    Catch ex2 As Exception
                        MsgBox("Commit Exception Type: {0}" & ex2.GetType().ToString())
                        MsgBox("  Message: {0}" & ex2.Message)
                    End Try

                    Exit Sub

                Finally

                End Try


            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Keeps the selected row in view, refreshes which detail boxes can be edited, and sets grid
    ''' column locks from the selected row's TemplateTag.
    ''' </summary>
    Private Sub TempLate_FLDQJC_DataGrid_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles TempLate_FLDQJC_DataGrid.SelectionChanged
        Try
            If TempLate_FLDQJC_DataGrid.SelectedIndex > -1 Then
                If TempLate_FLDQJC_DataGrid.SelectedValue Is Nothing = False Then
                    TempLate_FLDQJC_DataGrid.ScrollIntoView(TempLate_FLDQJC_DataGrid.SelectedValue)
                End If
            End If
            ' The add button is re-enabled only when nothing is selected; this handler never
            ' disables it.
            If TempLate_FLDQJC_DataGrid.SelectedItems.Count < 1 Then
                Button_TestItemADD_T.IsEnabled = True
            End If

            InputTextbox_Isedit()

            TextBox_MeasureValue_T.Focus()

            TempLate_FLDQJC_DataGrid.IsReadOnly = False

            If Me.TempLate_FLDQJC_DataGrid.SelectedIndex <> -1 Then
                ' SelectedItem is indexed by column name through late binding, so the selected
                ' item must be a DataRowView. For tag 1 (template rows), only the standard and
                ' measured value columns stay editable.
                If Me.TempLate_FLDQJC_DataGrid.SelectedItem("TemplateTag").ToString() = "1" Then
                    IDColumn.IsReadOnly = True
                    ItemCategory2Column.IsReadOnly = True
                    TestItemColumn.IsReadOnly = True
                    TestStandardColumn.IsReadOnly = False
                    MeasureValueColumn.IsReadOnly = False
                    TestItemUnitColumn.IsReadOnly = True

                Else

                    ' Rows with other tags change a different set of columns: column 7 becomes
                    ' read-only and columns 8 through 12 become editable. The flags set in the tag
                    ' 1 branch are left as they were.
                    DataGridTextColumn7.IsReadOnly = True

                    DataGridTextColumn8.IsReadOnly = False
                    DataGridTextColumn9.IsReadOnly = False
                    DataGridTextColumn10.IsReadOnly = False
                    DataGridTextColumn11.IsReadOnly = False
                    DataGridTextColumn12.IsReadOnly = False
                End If

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)

        End Try
    End Sub

    ''' <summary>
    ''' Applies the grid's locking rule to the detail text boxes. Tag 1 locks category, item and
    ''' unit, while ID, measured value and standard stay editable; any other tag unlocks all six. It
    ''' reads TextBox_TemplateTag_T, so the result depends on what that box holds at call time.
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
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)

        End Try
    End Sub
    ''' <summary>
    ''' Refreshes the charge columns of each grid row from the Charge_ values, using the same
    ''' category rule as the save so that the lookup gets a valid category.
    ''' </summary>
    Private Sub SyncCharge()
        Try
            If ReportType = "电子信息系统" Or ReportType = "银行营业网点" Or ReportType = "危险化学品运输车" Or ReportType = "风力发电站" Or ReportType = "通信基站" Then
                TextBox_ProtectionGrade.Text = "第三类"
            End If
            If TextBox_ProtectionGrade.Text <> "第一类" And TextBox_ProtectionGrade.Text <> "第二类" And TextBox_ProtectionGrade.Text <> "第三类" Then
                MsgBox("该场所基本信息中防雷类别不正确！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            ' The wait cursor is set only after validation, so the early exit above leaves the
            ' cursor unchanged.
            Me.Cursor = Cursors.Wait

            Dim i As Integer
            i = 0

            Dim j As Integer
            j = 0


            j = (TempLate_FLDQJC_DataGrid.Items.Count) - 1


            Dim objrowview1 As System.Data.DataRowView = Nothing

            For i = 0 To j
                objrowview1 = Nothing
                objrowview1 = CType(TempLate_FLDQJC_DataGrid.Items(i), System.Data.DataRowView)

                ' A row is updated only when chargetag is non-null and equals 1, and
                ' ChargeStandardID is non-null and between 1 and 17. For example, an ID of 0 or 18
                ' leaves the row as it is.
                If IsDBNull(objrowview1("chargetag")) = False Then
                    If objrowview1("chargetag") = 1 Then
                        If IsDBNull(objrowview1("ChargeStandardID")) = False Then
                            If CInt(objrowview1("ChargeStandardID")) > 0 And CInt(objrowview1("ChargeStandardID")) <= 17 Then
                                ' The Charge_ values read right after this call are written into
                                ' the row. The call takes the row's ID and the current protection
                                ' category.
                                Extract_ChargedInformation(objrowview1("ChargeStandardID"), TextBox_ProtectionGrade.Text)
                                objrowview1("ChargeStandard") = Charge_ChargeStandard
                                objrowview1("ChargeItem") = Charge_ChargeItemType
                                objrowview1("ChargeUnit") = Charge_ChargeUnit
                                objrowview1("IsCalculatedHeight") = Charge_IsCalculatedHeight
                                objrowview1("TestItemHeight") = Charge_ChargeHight
                                objrowview1("IsCalculatedEnvironment") = Charge_IsCalculatedEnvironment
                                objrowview1("ItemEnvironment") = Charge_ItemEnvironment
                                ' ChargeUnitPrice receives the same value as ChargeStandard.
                                objrowview1("Chargeunitprice") = Charge_ChargeStandard
                            End If
                        End If

                    End If
                End If

            Next
            Me.Cursor = Cursors.Arrow
            ' The success message appears once, after every row has been checked, even if no row
            ' qualified for an update.
            MsgBox("加载数据模板、读取收费信息成功！", MsgBoxStyle.Information, "提示")
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' When the radio button is checked, this shows the date combo and fills it with records for
    ''' the selected site whose TestMark is 1.
    ''' </summary>
    Private Sub RadioButton_TestItemInput_LastYearData_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_TestItemInput_LastYearData.Click
        Try
            If RadioButton_TestItemInput_LastYearData.IsChecked Then
                TabItem_TempItemLastData.Focus()

                ComboBox_TestDate.Visibility = Visibility.Visible
                Dim specified As Boolean
                ' This needs a selected row in the basic-information grid. With no selection,
                ' indexing SelectedItem throws and the Catch shows the error.
                If FLJC_BasicInformationDataGrid.SelectedItem("SiteID").ToString.Length > 0 Then

                    specified = True

                    Dim ds1 As DataSet
                    ' Single quotes in SiteID are doubled before the value is placed in the query
                    ' text, and global_sql is appended as an extra condition.
                    ds1 = the_svc.EXE_SQL_CAL("", "SELECT   * " & _
                                              "FROM       FLDQJC_BasicInformation " & _
                                              "WHERE   SiteID='" & Replace(FLJC_BasicInformationDataGrid.SelectedItem("SiteID").ToString, "'", "''") & "' and TestMark='1'" & global_sql, txtMsg, txtAffectRows, specified, False, specified, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)


                    ComboBox_TestDate.ItemsSource = ds1.Tables(0).DefaultView

                End If

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)

        End Try
    End Sub

    ''' <summary>
    ''' Loads the test items of the record chosen in the date combo, ordered by SequenceNumber, into
    ''' the last-year grid.
    ''' </summary>
    Private Sub ComboBox_TestDate_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_TestDate.DropDownClosed
        Try
            Me.Cursor = Cursors.Wait

            Dim specified As Boolean

            specified = True

            Dim ds1 As DataSet
            ' With no selection (index -1), no query runs and the last-year grid keeps its
            ' previous contents.
            If ComboBox_TestDate.SelectedIndex = -1 Or ComboBox_TestDate Is Nothing Then
            Else
                ds1 = the_svc.EXE_SQL_CAL("", "SELECT * " & _
                                              "FROM FLDQJC_TestItem " & _
                                              "WHERE   SerialNumber='" & Replace(ComboBox_TestDate.SelectedItem("SerialNumber").ToString, "'", "''") & "' " & global_sql & " order by SequenceNumber", txtMsg, txtAffectRows, specified, False, specified, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                FLDQJC_TestItemLastYearDataGrid.ItemsSource = ds1.Tables(0).DefaultView
            End If
            ' The cursor is restored on both the query path and the no-selection path.
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)

        End Try
    End Sub


End Class
