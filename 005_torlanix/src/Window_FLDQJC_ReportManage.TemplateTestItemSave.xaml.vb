' Runs the test-item stage of a lightning-protection inspection report window: it fills in charge
' data on template rows, deletes and checks rows, saves them through the_svc, and shows an earlier
' inspection's items. SyncCharge and the save handler both first set and check the protection
' grade in TextBox_ProtectionGrade, then walk the DataRowView items of TempLate_FLDQJC_DataGrid.
' SyncCharge relies on Extract_ChargedInformation filling the shared Charge_* fields before each
' row copies them. After a save, the window moves from the input tab to the edit, hazard or report
' tabs and reloads the saved rows into Dada_Item through the shared Adapter. Last-year data needs
' two steps in order: the radio button fills ComboBox_TestDate with past inspections, then closing
' that combo loads the chosen inspection's items.
Imports TorlaLia.SyncNavigator.ThirdPartyLib
Imports System.Data.SqlClient
Imports System.Security.Cryptography

Imports System.Data
Imports System.Data.OleDb
Imports System.Management
Imports Microsoft.Win32
Imports System.Printing
Imports System.Windows

Imports TXTextControl


Imports C1.WPF.Core
Imports C1.WPF.FlexGrid
Imports C1.WPF.Excel
Imports C1.WPF.PdfViewer
Imports C1.C1Pdf


Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window

#Region "--------防雷-检测模板加载---------"
    ''' <summary>
    ''' Recalculates the charge columns of every charge-flagged template row from the site's
    ''' protection grade. Each call to Extract_ChargedInformation must leave its results in the
    ''' Charge_* fields that are read right after it.
    ''' </summary>
    Private Sub SyncCharge()
        Try
            '场所信息表
            If ReportType = "电子信息系统" Or ReportType = "银行营业网点" Or ReportType = "危险化学品运输车" Or ReportType = "风力发电站" Or ReportType = "通信基站" Then
                TextBox_ProtectionGrade.Text = "第三类"
            End If

            ' Only the three class strings are accepted. An empty or other value stops here before
            ' any row is touched, because the grade text is passed on to
            ' Extract_ChargedInformation.
            If TextBox_ProtectionGrade.Text <> "第一类" And TextBox_ProtectionGrade.Text <> "第二类" And TextBox_ProtectionGrade.Text <> "第三类" Then
                MsgBox("该场所基本信息中防雷类别不正确！", MsgBoxStyle.Information, "提示")
                Return
            End If

            Me.Cursor = System.Windows.Input.Cursors.Wait

            Dim i As Integer = 0
            ' Rows are read through the grid's Items, so each assignment lands on the
            ' DataRowView's underlying DataRow.
            For i = 0 To TempLate_FLDQJC_DataGrid.Items.Count - 1
                Dim dr As DataRowView = Nothing
                dr = TempLate_FLDQJC_DataGrid.Items.Item(i)
                ' A row is refreshed only if its chargetag is 1 and its ChargeStandardID is from 1
                ' to 17 inclusive. A null tag or ID, or an ID of 0 or 18, leaves its charge
                ' columns unchanged. The IsDBNull checks come first because comparing or
                ' converting DBNull would throw.
                If (Not IsDBNull(dr("chargetag"))) Then
                    If dr("chargetag") = 1 Then
                        If (Not IsDBNull(dr("ChargeStandardID"))) Then
                            If CInt(dr("ChargeStandardID")) > 0 And CInt(dr("ChargeStandardID")) <= 17 Then
                                ' Example: ID 5 with grade 第二类 makes Extract_ChargedInformation
                                ' set the Charge_* fields for that pair. The following lines copy
                                ' them over the row's previous values.
                                Call Extract_ChargedInformation(dr("ChargeStandardID"), TextBox_ProtectionGrade.Text)
                                dr("ChargeStandard") = Charge_ChargeStandard
                                dr("ChargeItem") = Charge_ChargeItemType
                                dr("ChargeUnit") = Charge_ChargeUnit
                                dr("IsCalculatedHeight") = Charge_IsCalculatedHeight
                                dr("TestItemHeight") = Charge_ChargeHight
                                dr("IsCalculatedEnvironment") = Charge_IsCalculatedEnvironment
                                dr("ItemEnvironment") = Charge_ItemEnvironment
                                ' The unit price column receives the same Charge_ChargeStandard
                                ' value as the ChargeStandard column.
                                dr("Chargeunitprice") = Charge_ChargeStandard
                            End If
                        End If
                    End If
                End If
            Next
            ' The cursor reset is repeated in the Catch, so a failure on any row still restores
            ' the arrow.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("加载数据模板、读取收费信息成功！", MsgBoxStyle.Information, "提示")
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub

#End Region
#Region "--------各整改单位-检测项目数据 完成检测项目录入 -------- "
    '删除当前检测项目
    Private Sub Button_TestItem_dele_T_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItem_dele_T.Click
        Try
            Dim dr As DataRowView = Nothing
            ' Rows flagged TemplateTag 1 are required by the standard and can't be removed. The
            ' flag is read from TextBox_TemplateTag_T, not from the grid row.
            If TextBox_TemplateTag_T.Text = "1" Then
                MsgBox("该项目是规范要求必需检测的项目，不能删除！", MsgBoxStyle.Information, "提示")
                Return
            End If
            If MsgBox("真的要删除当前检测项目吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, SoftWare_Name) = MsgBoxResult.Yes Then
                dr = TempLate_FLDQJC_DataGrid.SelectedItem
                ' DataRowView.Delete marks the row deleted in its DataTable, or removes it
                ' outright if it was newly added, so it drops out of the grid view. Nothing is
                ' written to the database here.
                dr.Delete()
                MsgBox("当前项目删除成功！", MsgBoxStyle.Information, "提示")
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '完成单位形成入库检测数据
    Private Sub Button_TestItemSave_T_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItemSave_T.Click
        Try
            ' Uses the same grade handling as SyncCharge, so both steps agree on which grade a
            ' report type gets.
            If ReportType = "电子信息系统" Or ReportType = "银行营业网点" Or ReportType = "危险化学品运输车" Or ReportType = "风力发电站" Or ReportType = "通信基站" Then
                TextBox_ProtectionGrade.Text = "第三类"
            End If

            If TextBox_ProtectionGrade.Text <> "第一类" And TextBox_ProtectionGrade.Text <> "第二类" And TextBox_ProtectionGrade.Text <> "第三类" Then
                MsgBox("该场所基本信息中防雷类别不正确！", MsgBoxStyle.Information, "提示")
                Return
            End If

            Dim ra As SqlDataReader = Nothing
            ' After Yes, every row is checked and then sent in one batch. The window then switches
            ' tabs, so this input grid is no longer offered for editing.
            If MsgBox("请确定检测项目、数据输入完整，提交保存后在本页面不能再进行修改，" & "确认吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, SoftWare_Name) = MsgBoxResult.Yes Then
                Try
                    Dim i As Integer = 0
                    Dim A As Integer = TempLate_FLDQJC_DataGrid.Items.Count - 1
                    Dim dd As DataTable = New DataTable("t1")
                    dd.Clear()
                    ' Slot 0 of the array stays empty. Columns 1 to 20 are added in order, all
                    ' typed as String, so every value sent to the_svc is text.
                    Dim OneCol(20) As DataColumn
                    OneCol(1) = New DataColumn("SequenceNumber", Type.GetType("System.String"))
                    OneCol(2) = New DataColumn("ItemCategory2", Type.GetType("System.String"))
                    OneCol(3) = New DataColumn("TestItem", Type.GetType("System.String"))
                    OneCol(4) = New DataColumn("TestStandard", Type.GetType("System.String"))
                    OneCol(5) = New DataColumn("MeasureValue", Type.GetType("System.String"))
                    OneCol(6) = New DataColumn("TestItemUnit", Type.GetType("System.String"))
                    OneCol(7) = New DataColumn("TemplateTag", Type.GetType("System.String"))
                    OneCol(8) = New DataColumn("ChargeTag", Type.GetType("System.String"))
                    OneCol(9) = New DataColumn("ChargeItem", Type.GetType("System.String"))
                    OneCol(10) = New DataColumn("ChargeStandard", Type.GetType("System.String"))
                    OneCol(11) = New DataColumn("ChargeUnitPrice", Type.GetType("System.String"))
                    OneCol(12) = New DataColumn("ChargeUnit", Type.GetType("System.String"))
                    OneCol(13) = New DataColumn("IsCalculatedEnvironment", Type.GetType("System.String"))
                    OneCol(14) = New DataColumn("ItemEnvironment", Type.GetType("System.String"))
                    OneCol(15) = New DataColumn("IsCalculatedHeight", Type.GetType("System.String"))
                    OneCol(16) = New DataColumn("TestItemHeight", Type.GetType("System.String"))
                    OneCol(17) = New DataColumn("SerialNumber", Type.GetType("System.String"))
                    OneCol(18) = New DataColumn("TestItemID", Type.GetType("System.String"))
                    OneCol(19) = New DataColumn("SiteyearID", Type.GetType("System.String"))
                    OneCol(20) = New DataColumn("GreatTime", Type.GetType("System.String"))
                    For j_x As Integer = 1 To 20
                        dd.Columns.Add(OneCol(j_x))
                    Next
                    For i = 0 To A
                        Dim row As DataRow
                        row = dd.NewRow()
                        Dim dr As DataRowView
                        dr = TempLate_FLDQJC_DataGrid.Items.Item(i)
                        ' Required fields are checked row by row in grid order, and the first
                        ' empty one reports its sequence number and returns. Since the insert
                        ' comes after the loop, nothing is saved, but defaults already written
                        ' into earlier grid rows remain.
                        If dr.Item("ItemCategory2").ToString = "" Then
                            MsgBox("序号为： <" & dr.Item("SequenceNumber").ToString & "> 的检测项目类别为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                            Return
                        End If
                        If dr.Item("TestItem").ToString = "" Then
                            MsgBox("序号为： <" & dr.Item("SequenceNumber").ToString & "> 的检测项目为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                            Return
                        End If
                        If dr.Item("TestStandard").ToString = "" Then
                            MsgBox("序号为： <" & dr.Item("SequenceNumber").ToString & "> 的检测标准为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                            Return
                        End If
                        If dr.Item("MeasureValue").ToString = "" Then
                            MsgBox("序号为： <" & dr.Item("SequenceNumber").ToString & "> 的实测值为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                            Return
                        End If
                        If dr.Item("TestItemUnit").ToString = "" Then
                            MsgBox("序号为： <" & dr.Item("SequenceNumber").ToString & "> 的计量单位为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                            Return
                        End If
                        ' Optional fields get defaults written back into the grid row itself, not
                        ' only the outgoing row: "0" for flags, IDs and prices, "--" for text, and
                        ' "1" for the environment and height factors. ChargeStandardID and
                        ' TestItemNumber are defaulted but not copied to the outgoing table.
                        If dr.Item("ChargeTag").ToString = "" Then
                            dr.Item("ChargeTag") = "0"
                        End If
                        If dr.Item("ChargeItem").ToString = "" Then
                            dr.Item("ChargeItem") = "--"
                        End If
                        If dr.Item("ChargeStandardID").ToString = "" Then
                            dr.Item("ChargeStandardID") = "0"
                        End If
                        If dr.Item("ChargeStandard").ToString = "" Then
                            dr.Item("ChargeStandard") = "0"
                        End If
                        If dr.Item("ChargeUnit").ToString = "" Then
                            dr.Item("ChargeUnit") = "--"
                        End If
                        If dr.Item("TestItemNumber").ToString = "" Then
                            dr.Item("TestItemNumber") = "0"
                        End If
                        If dr.Item("IsCalculatedEnvironment").ToString = "" Then
                            dr.Item("IsCalculatedEnvironment") = "0"
                        End If
                        If dr.Item("ItemEnvironment").ToString = "" Then
                            dr.Item("ItemEnvironment") = "1"
                        End If
                        If dr.Item("IsCalculatedHeight").ToString = "" Then
                            dr.Item("IsCalculatedHeight") = "0"
                        End If
                        If dr.Item("TestItemHeight").ToString = "" Then
                            dr.Item("TestItemHeight") = "1"
                        End If
                        If dr.Item("ChargeUnitPrice").ToString = "" Then
                            dr.Item("ChargeUnitPrice") = "0"
                        End If
                        ' Each row gets a fresh GUID. The text box is overwritten once per row, so
                        ' after the loop it holds the last row's ID.
                        TextBox_TestItemID.Text = System.Guid.NewGuid.ToString
                        row.Item("TestItemID") = TextBox_TestItemID.Text
                        ' The SerialNumber from the label ties every row to the current report,
                        ' and the reload below filters on this same value.
                        row.Item("SerialNumber") = Label_Serialnumber.Content
                        row.Item("SequenceNumber") = dr.Item("sequencenumber").ToString
                        row.Item("ItemCategory2") = dr.Item("itemcategory2").ToString
                        row.Item("TestItem") = dr.Item("testitem").ToString
                        row.Item("TestStandard") = dr.Item("teststandard").ToString
                        row.Item("MeasureValue") = dr.Item("measurevalue").ToString
                        row.Item("TestItemUnit") = dr.Item("Testitemunit").ToString
                        row.Item("TemplateTag") = dr.Item("templatetag").ToString
                        row.Item("SiteyearID") = TextBox_SiteYearID.Text.ToString
                        ' The timestamp is formatted to the second as text, matching the string
                        ' column type.
                        row.Item("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
                        row.Item("ChargeTag") = dr.Item("ChargeTag").ToString
                        row.Item("ChargeItem") = dr.Item("ChargeItem").ToString
                        row.Item("ChargeStandard") = dr.Item("ChargeStandard").ToString
                        row.Item("ChargeUnitPrice") = dr.Item("ChargeUnitPrice").ToString
                        row.Item("ChargeUnit") = dr.Item("ChargeUnit").ToString
                        row.Item("IsCalculatedEnvironment") = dr.Item("IsCalculatedEnvironment").ToString
                        row.Item("ItemEnvironment") = dr.Item("ItemEnvironment").ToString
                        row.Item("IsCalculatedHeight") = dr.Item("IsCalculatedHeight").ToString
                        row.Item("TestItemHeight") = dr.Item("TestItemHeight").ToString
                        dd.Rows.Add(row)
                    Next
                    Dim sql As Boolean = True
                    Dim ds As DataSet = New DataSet '创建结果集
                    ds.Tables.Add(dd)  '将表添加进DataSet结果集
                    ' The whole table goes to the_svc in a single call wrapped in a DataSet.
                    ' Execution then continues straight on to the UI switch.
                    Call the_svc.EXESQL_insert_items(ds, "", "", txtMsg, txtAffectRows, sql, 1, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If ReportType = "危险化学品运输车" Then
                        MsgBox("检测项目数据保存成功！", MsgBoxStyle.Information, "提示")
                        ' The "good" button is taken from the window's resources and disabled on
                        ' both branches.
                        Dim goodbutton As Controls.Button = CType(Me.Resources("good"), Controls.Button)
                        goodbutton.IsEnabled = False
                    Else
                        MsgBox("检测项目数据保存成功，请根据需要添加隐患内容！", MsgBoxStyle.Information, "提示")
                        Dim goodbutton As Controls.Button = CType(Me.Resources("good"), Controls.Button)
                        goodbutton.IsEnabled = False
                    End If

                    TabItem_TestItemInput.Visibility = System.Windows.Visibility.Collapsed
                    TabItem_TestItemEdit.Visibility = System.Windows.Visibility.Visible
                    TabItem_TestItemEdit.IsEnabled = True
                    TabItem_TestItemEdit.Focus()
                    ' Hazardous-chemical transport vehicle reports skip the hazard step, so that
                    ' tab is hidden and made inert. The report loads only if TabControl1 is
                    ' already at index 4; the string "4" is compared with the integer index.
                    If ReportType = "危险化学品运输车" Then
                        TabItem_TestItemYHInput.Visibility = System.Windows.Visibility.Collapsed
                        TabItem_TestItemYHInput.IsEnabled = False
                        TabItem_TestItemYHInput.IsHitTestVisible = False
                        TabItem_Report.Focus()
                        Select Case TabControl1.SelectedIndex
                            Case "4"
                                Call Load_Report()
                        End Select
                    Else
                        TabItem_TestItemYHInput.Visibility = System.Windows.Visibility.Visible
                        TabItem_TestItemYHInput.IsEnabled = True
                        TabItem_TestItemYHInput.IsHitTestVisible = True
                        TabItem_TestItemYHInput.Focus()
                    End If
                    ' Runs for every report type, after the tabs have been switched.
                    Call LoadReportTemplate()
                    ' When isAddorEdit is 1, WrapPanel10 is shown and TabControl2 gets a top
                    ' margin of 22. When it is 2, the panel is hidden and the top margin becomes
                    ' -5. Any other value leaves the layout unchanged.
                    If isAddorEdit = 1 Then
                        WrapPanel10.Visibility = System.Windows.Visibility.Visible
                        Dim tabcontrol As Controls.TabControl = New Controls.TabControl
                        Dim thickness As System.Windows.Thickness = New Thickness(0.0, 22.0, 0.0, 2.0)
                        tabcontrol = TabControl2
                        tabcontrol.Margin = thickness
                    End If
                    If isAddorEdit = 2 Then
                        WrapPanel10.Visibility = System.Windows.Visibility.Collapsed
                        Dim tabcontrol As Controls.TabControl = New Controls.TabControl
                        Dim thickness As System.Windows.Thickness = New Thickness(0.0, -5.0, 0.0, 2.0)
                        tabcontrol = TabControl2
                        tabcontrol.Margin = thickness
                    End If
                    ' Reloads the just-saved rows for the hazard-entry grid. OleDb binds ? by
                    ' position, so the parameter name is only a label. global_sql is inserted as
                    ' extra filter text before the ORDER BY.
                    Dim OleConn As OleDbConnection = New OleDbConnection(Me.the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
                    OleConn.Open()
                    Adapter.SelectCommand = New OleDbCommand("SELECT   *  FROM      FLDQJC_TestItem" & " WHERE   SerialNumber= ? " + global_sql + " order by SequenceNumber", OleConn)
                    Adapter.SelectCommand.Parameters.AddWithValue("@SerialNumber", Convert.ToString(Label_Serialnumber.Content))
                    ' Attaching a command builder to the shared Adapter lets Adapter.Update
                    ' generate change statements for Dada_Item from this SELECT.
                    Builder = New OleDbCommandBuilder(Adapter)
                    Adapter.Fill(Dada_Item)
                    OleConn.Close()
                    FLDQJC_TestItemDataGrid_YH.ItemsSource = Dada_Item.Tables(0).DefaultView
                Catch ex As Exception
                    ' A failure inside the confirmed save shows the exception type and message in
                    ' two boxes. Button and tab changes made before the failure stay in place.
                    MsgBox(String.Format("Commit Exception Type: {0}", ex.[GetType]))
                    MsgBox(String.Format("  Message: {0}", ex.Message))
                    Try
                    Catch ex1 As Exception
                        MsgBox(String.Format("Commit Exception Type: {0}", ex1.[GetType]))
                        MsgBox(String.Format("  Message: {0}", ex1.Message))
                    End Try
                End Try
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region "-----------检测项目编辑界面--------"
    '检测项目编辑界面
    Private Sub TempLate_FLDQJC_DataGrid_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles TempLate_FLDQJC_DataGrid.SelectionChanged
        Try
            ' Brings the selected row into view when one exists.
            If TempLate_FLDQJC_DataGrid.SelectedIndex > -1 Then
                If TempLate_FLDQJC_DataGrid.SelectedValue Is Nothing Then
                Else
                    TempLate_FLDQJC_DataGrid.ScrollIntoView(TempLate_FLDQJC_DataGrid.SelectedValue)
                End If
            End If
            ' With no selection, the add button is enabled again.
            If TempLate_FLDQJC_DataGrid.SelectedItems.Count < 1 Then
                Button_TestItemADD_T.IsEnabled = True
            End If
            ' The text boxes are locked according to TextBox_TemplateTag_T, while the grid columns
            ' below follow the selected row's own TemplateTag.
            Call InputTextbox_Isedit()
            TextBox_MeasureValue_T.Focus()
            TempLate_FLDQJC_DataGrid.IsReadOnly = False
            If TempLate_FLDQJC_DataGrid.SelectedIndex = -1 Then
            Else
                ' Template rows keep ID, category, item and unit fixed, leaving the standard and
                ' measured value editable. The other branch sets a different group of columns
                ' (DataGridTextColumn7 to 12), so neither branch undoes the settings made by the
                ' other.
                If TempLate_FLDQJC_DataGrid.SelectedItem("TemplateTag").ToString = "1" Then
                    IDColumn.IsReadOnly = True
                    ItemCategory2Column.IsReadOnly = True
                    TestItemColumn.IsReadOnly = True
                    TestStandardColumn.IsReadOnly = False
                    MeasureValueColumn.IsReadOnly = False
                    TestItemUnitColumn.IsReadOnly = True
                Else
                    DataGridTextColumn7.IsReadOnly = True
                    DataGridTextColumn8.IsReadOnly = False
                    DataGridTextColumn9.IsReadOnly = False
                    DataGridTextColumn10.IsReadOnly = False
                    DataGridTextColumn11.IsReadOnly = False
                    DataGridTextColumn12.IsReadOnly = False
                End If
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub InputTextbox_Isedit()
        ' Uses the same flag and meaning as the delete handler. Required template rows allow only
        ' the ID, measured value and standard to be edited, while other rows open every box.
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
    End Sub

#End Region
    ''' <summary>
    ''' Fills ComboBox_TestDate with the selected site's earlier inspections.
    ''' ComboBox_TestDate_DropDownClosed then loads the chosen inspection's test items.
    ''' </summary>
    Private Sub RadioButton_TestItemInput_LastYearData_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_TestItemInput_LastYearData.Click
        Try
            If RadioButton_TestItemInput_LastYearData.IsChecked Then
                TabItem_TempItemLastData.Focus()
                ComboBox_TestDate.Visibility = System.Windows.Visibility.Visible
                ' SiteID comes from the selected basic-information row. Single quotes in it and in
                ' LicenseNumber are doubled before being placed in the SQL text, and only records
                ' with TestMark '1' are listed.
                If FLJC_BasicInformationDataGrid.SelectedItem("SiteID").ToString.Length > 0 Then
                    Dim specified As Boolean
                    specified = True
                    Dim sqlyear As System.Data.DataSet = the_svc.EXE_SQL_CAL("", "SELECT   * FROM       FLDQJC_BasicInformation WHERE   SiteID='" & Replace(FLJC_BasicInformationDataGrid.SelectedItem("SiteID").ToString(), "'", "''") & "' and TestMark='1' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, specified, False, specified, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    ComboBox_TestDate.ItemsSource = sqlyear.Tables(0).DefaultView
                End If
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub ComboBox_TestDate_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_TestDate.DropDownClosed
        ' Loads every test item for the serial number of the chosen past inspection into the
        ' last-year grid. Closing the drop-down with nothing selected leaves that grid as it was.
        Try
            Me.Cursor = System.Windows.Input.Cursors.Wait
            Dim specified As Boolean
            specified = True
            If ComboBox_TestDate.SelectedIndex = -1 Or ComboBox_TestDate Is Nothing Then
            Else
                ' Filters by the chosen SerialNumber and the current LicenseNumber, with quotes
                ' doubled, and global_sql is appended as extra filter text.
                Dim FLJC_TestItemLastYearData As System.Data.DataSet = the_svc.EXE_SQL_CAL("", "SELECT * FROM FLDQJC_TestItem WHERE   SerialNumber='" & Replace(ComboBox_TestDate.SelectedItem("SerialNumber").ToString(), "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, specified, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                '读取核心数据库将试验检测参数表中所有数据全部读出，一般会读出几十项。
                FLDQJC_TestItemLastYearDataGrid.ItemsSource = FLJC_TestItemLastYearData.Tables(0).DefaultView
            End If
            ' The cursor is restored on both the skip path and the load path, and again in the
            ' Catch.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

End Class
