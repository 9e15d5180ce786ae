' Handlers for two grids in the report window: one lists test items and their charge data, the
' other lists hidden-danger (hazard) items. New rows are built field by field and added to the
' first table of dada_item or dada_item_yh, and the handlers then read them back through the
' grids' Items. Charge syncing relies on SyncTempLate and Extract_ChargedInformation, whose
' results arrive in variables and Charge_ fields that are read right after each call. Editing
' passes values out and back through TestItem_ fields around a modal detail window, and clears
' those fields once it has copied them.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Threading

Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window

#Region "检测项目信息各个默认控件"

    ''' <summary>
    ''' 调用父模板
    ''' </summary>
    Private Sub Menu_FLDQJC_INPUTMenu_Add1(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        ' Any exception, such as a missing column or a value that will not convert, ends here and
        ' no row is inserted.
        Try
        FLDQJC_TestItemDataGrid.SelectedIndex = FLDQJC_TestItemDataGrid.SelectedIndex
        ' With nothing selected, the last row becomes the source to copy. For example, with 5
        ' items and no selection, index 4 is used. An empty grid has nothing to copy, so the
        ' handler exits without adding a row.
        If FLDQJC_TestItemDataGrid.SelectedIndex = -1 Then
            If FLDQJC_TestItemDataGrid.Items.Count = 0 Then Exit Sub
            FLDQJC_TestItemDataGrid.SelectedIndex = FLDQJC_TestItemDataGrid.Items.Count - 1
        Else
            FLDQJC_TestItemDataGrid.SelectedIndex = FLDQJC_TestItemDataGrid.SelectedIndex
        End If
        ' The new row is a copy of the selected item's values, built field by field and converted
        ' to text where the column allows it.
        Dim ns As DataRow = dada_item.Tables(0).NewRow() ''“dada”是个DataSet 

        Dim rowView As DataRowView = Nothing
        ' The creation time is stored as formatted text, not as a DateTime value.
        ns.Item("GreatTime") = Format(Now(), "yyyy-MM-dd HH:mm:ss")
        ns.Item("SiteYearID") = FLDQJC_TestItemDataGrid.SelectedItem().Item("SiteYearID").ToString
        ' The sequence number comes from the grid's item count, not from the source row. With 5
        ' items the new row gets "6", whichever row was copied.
        ns.Item("SequenceNumber") = (FLDQJC_TestItemDataGrid.Items.Count + 1).ToString   ''将.ToString(新加的，2014年2月7日) ItemId
        ns.Item("ItemCategory2") = FLDQJC_TestItemDataGrid.SelectedItem().Item("ItemCategory2").ToString
        ns.Item("TestItem") = FLDQJC_TestItemDataGrid.SelectedItem().Item("TestItem").ToString   ''将.ToString(新加的，2014年2月7日)
        ns.Item("TestStandard") = FLDQJC_TestItemDataGrid.SelectedItem().Item("TestStandard").ToString
        ns.Item("MeasureValue") = FLDQJC_TestItemDataGrid.SelectedItem().Item("MeasureValue").ToString
        ns.Item("TestItemUnit") = FLDQJC_TestItemDataGrid.SelectedItem().Item("TestItemUnit").ToString

        ' For nullable flag and charge columns, a DBNull in the source becomes "0" in the copy.
        ' The other columns copy ToString of whatever the source holds.
        If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem().Item("ChargeTag")) = False Then
            ns.Item("ChargeTag") = FLDQJC_TestItemDataGrid.SelectedItem().Item("ChargeTag").ToString
        Else
            ns.Item("ChargeTag") = "0"
        End If
        ns.Item("ChargeItem") = FLDQJC_TestItemDataGrid.SelectedItem().Item("ChargeItem").ToString
        ns.Item("ChargeUnit") = FLDQJC_TestItemDataGrid.SelectedItem().Item("ChargeUnit").ToString

        If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem().Item("IsCalculatedHeight")) = False Then
            ns.Item("IsCalculatedHeight") = FLDQJC_TestItemDataGrid.SelectedItem().Item("IsCalculatedHeight").ToString
        Else
            ns.Item("IsCalculatedHeight") = "0"
        End If
        ns.Item("TestItemHeight") = FLDQJC_TestItemDataGrid.SelectedItem().Item("TestItemHeight").ToString
        If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem().Item("IsCalculatedEnvironment")) = False Then
            ns.Item("IsCalculatedEnvironment") = FLDQJC_TestItemDataGrid.SelectedItem().Item("IsCalculatedEnvironment").ToString   ''将.ToString(新加的，2014年2月7日)
        Else
            ns.Item("IsCalculatedEnvironment") = "0"
        End If
        If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem().Item("ItemEnvironment")) = False Then
            ' ItemEnvironment is converted to text and parsed as a whole number, so "3" stays "3".
            ' A value such as "2.5" throws, and the Catch reports it before anything is inserted.
            ns.Item("ItemEnvironment") = Int32.Parse(FLDQJC_TestItemDataGrid.SelectedItem().Item("ItemEnvironment")).ToString   ''将.ToString(新加的，2014年2月7日)
        Else
            ns.Item("ItemEnvironment") = "0"
        End If

        If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem().Item("ChargeStandard")) = False Then
            ns.Item("ChargeStandard") = FLDQJC_TestItemDataGrid.SelectedItem().Item("ChargeStandard").ToString  ''将.ToString(新加的，2014年2月7日)
        Else
            ns.Item("ChargeStandard") = "0"
        End If
        If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem().Item("ChargeStandardID")) = False Then
            ns.Item("ChargeStandardID") = FLDQJC_TestItemDataGrid.SelectedItem().Item("ChargeStandardID").ToString
        Else
            ns.Item("ChargeStandardID") = "0"
        End If
        If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem().Item("ChargeUnitPrice")) = False Then
            ns.Item("ChargeUnitPrice") = FLDQJC_TestItemDataGrid.SelectedItem().Item("ChargeUnitPrice").ToString  ''将.ToString(新加的，2014年2月7日)
        Else
            ns.Item("ChargeUnitPrice") = "0"
        End If

        ' A fresh Guid is assigned, so the copy never shares its TestItemID with the row it was
        ' copied from.
        ns.Item("TestItemID") = System.Guid.NewGuid.ToString '新增加的，从5月20日20:12开始 检测项目编号增加一个Guid
        ns.Item("Serialnumber") = Label_Serialnumber.Content
        ' "0" means the sync handler's first pass, which only touches rows whose TempLateTag is
        ' "1", skips this row. Column lookup by name in a DataTable ignores case, so both
        ' spellings reach the same column.
        ns.Item("TemplateTag") = "0"
        ' The insert position equals the grid's item count. That is the end of the table when the
        ' table and the grid hold the same rows, and InsertAt appends when the position is past
        ' the last row.
        dada_item.Tables(0).Rows.InsertAt(ns, FLDQJC_TestItemDataGrid.Items.Count)
        Catch ex As Exception
            ' The cursor is reset here in case an earlier step had switched it to Wait.
            Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' 同步检测收费信息
    ''' </summary>
    Private Sub Button_TestItem_SyncCharge_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItem_SyncCharge.Click
        Try
            ' Answering No exits through the Else branch without a message and without
            ' recalculating.
            If MsgBox("该功能用于与数据模板同步收费信息，与数据模板不同的项目或手动录入的项目不同步，真的要进行收费信息同步吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                ' For these report types, the protection grade is forced to "第三类" before it is
                ' validated, overwriting whatever the user typed.
                If ReportType = "电子信息系统" Or ReportType = "银行营业网点" Or ReportType = "危险化学品运输车" Or ReportType = "风力发电站" Or ReportType = "通信基站" Then
                    TextBox_ProtectionGrade.Text = "第三类"
                End If

                ' Only the three grade strings are accepted. Any other text stops the sync before
                ' any row is touched, and the wait cursor has not been set yet.
                If TextBox_ProtectionGrade.Text <> "第一类" And TextBox_ProtectionGrade.Text <> "第二类" And TextBox_ProtectionGrade.Text <> "第三类" Then
                    MsgBox("该场所基本信息中防雷类别不正确！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                ' The wait cursor is restored only after the success message and recalculation, or
                ' in the Catch.
                Cursor = System.Windows.Input.Cursors.Wait

                Dim i As Integer = 0
                ' This is the last index, not the count. An empty grid gives -1, so both loops are
                ' skipped, yet the success message and recalculation still run.
                Dim ItemCount As Integer = FLDQJC_TestItemDataGrid.Items.Count - 1
                ' Both variables are declared once and reused for every row, so whatever they hold
                ' after each SyncTempLate call is written into that row.
                Dim TempLateIDs As Short = 0
                Dim ChargeTagValue As Short = 0

                ''先同步检测项目
                For i = 0 To ItemCount
                    Dim dv As DataRowView = Nothing
                    dv = FLDQJC_TestItemDataGrid.Items(i)
                    ' Only rows whose template tag is "1" are re-read from the template in this
                    ' pass.
                    If dv("TempLateTag").ToString = "1" Then
                        SyncTempLate(dv("TestItem").ToString, ReportType, TempLateIDs, ChargeTagValue)
                        dv("ChargeStandardID") = TempLateIDs
                        dv("chargetag") = ChargeTagValue
                    End If
                Next

                ''修改检测项目的收费标准和检测类型

                For i = 0 To ItemCount

                    Dim dv As DataRowView = Nothing
                    dv = FLDQJC_TestItemDataGrid.Items(i)
                    ' The second pass covers every row whose charge tag is 1, whether or not the
                    ' first pass touched it.
                    If Not IsDBNull(dv("chargetag")) Then
                        ' Charge tags that are DBNull or not 1 leave the row's charge fields
                        ' unchanged.
                        If dv("chargetag") = 1 Then
                            If Not IsDBNull(dv("ChargeStandardID")) Then

                                ' Only standard IDs from 1 to 17 inclusive are looked up. The
                                ' default "0" from the add handler, or a value such as 18, leaves
                                ' the row as it is. And evaluates both CInt calls, so a
                                ' non-numeric ID throws.
                                If CInt(dv("ChargeStandardID")) > 0 And CInt(dv("ChargeStandardID")) <= 17 Then

                                    ' Extract_ChargedInformation must run before the assignments
                                    ' below, because those assignments read the Charge_ fields it
                                    ' is expected to set for this ID and grade.
                                    Extract_ChargedInformation(dv("ChargeStandardID"), TextBox_ProtectionGrade.Text)

                                    dv("ChargeStandard") = Charge_ChargeStandard
                                    dv("ChargeItem") = Charge_ChargeItemType
                                    dv("ChargeUnit") = Charge_ChargeUnit
                                    dv("IsCalculatedHeight") = Charge_IsCalculatedHeight
                                    dv("TestItemHeight") = Charge_ChargeHight
                                    dv("IsCalculatedEnvironment") = Charge_IsCalculatedEnvironment
                                    dv("ItemEnvironment") = Charge_ItemEnvironment
                                    ' The unit price column receives the same
                                    ' Charge_ChargeStandard value as the ChargeStandard column.
                                    dv("Chargeunitprice") = Charge_ChargeStandard

                                End If
                            End If
                        End If
                    End If
                Next
            Else
                ' This exit is taken when the user answers No.
                Exit Sub
            End If
            MsgBox("同步数据模板、读取收费信息成功！", MsgBoxStyle.Information, "提示")
            ' The recalculation runs only on the success path, after the user closes the message
            ' box.
            FLDQJC_Account(True)
            Cursor = System.Windows.Input.Cursors.Arrow
        Catch ex As Exception
            ' Restoring the cursor first means a failure part-way through the loops does not leave
            ' the Wait cursor showing.
            Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' 编辑检测项目
    ''' </summary>
    Private Sub Button_TestItemEdit_Charge_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItemEdit_Charge.Click
        ' An edit needs both a sequence number and a category. Without them nothing is sent to the
        ' dialog.
        If TextBox_ItemId_M.Text = "" Or TextBox_ItemCategory2_M.Text = "" Then
            MsgBox("没有要编辑的数据！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        ' The TestItem_ fields are filled here before the dialog opens, and read back into the
        ' text boxes when it returns True.
        TestItem_TemplateTag = TextBox_TemplateTag_M.Text
        TestItem_SequenceNumber = TextBox_ItemId_M.Text
        ' A blank protection grade is sent as "第三类", the same grade the sync handler forces for
        ' certain report types.
        If Len(Trim(TextBox_ProtectionGrade.Text)) > 0 Then
            TestItem_ProtectionGrade = TextBox_ProtectionGrade.Text
        Else
            TestItem_ProtectionGrade = "第三类"
        End If

        TestItem_ItemCategory2 = TextBox_ItemCategory2_M.Text
        If Len(Trim(Me.TextBox_TestItem_M.Text)) > 0 Then
            TestItem_TestItem = TextBox_TestItem_M.Text
        Else
            TestItem_TestItem = ""
        End If


        If Len(Trim(TextBox_TestStandard_M.Text)) > 0 Then
            TestItem_TestStandard = TextBox_TestStandard_M.Text
        Else
            TestItem_TestStandard = ""
        End If

        If Len(Trim(TextBox_MeasureValue_M.Text)) > 0 Then
            TestItem_MeasureValue = TextBox_MeasureValue_M.Text
        Else
            TestItem_MeasureValue = ""
        End If

        If Len(Trim(Me.TextBox_TestItemUnit_M.Text)) > 0 Then
            TestItem_TestItemUnit = TextBox_TestItemUnit_M.Text
        Else
            TestItem_TestItemUnit = ""
        End If
        ' Blank charge fields get defaults: numeric flags and amounts become 0, and the charge
        ' item and unit become "--".
        If Len(Trim(TextBox_ChargeTag.Text)) > 0 Then
            TestItem_ChargeTag = TextBox_ChargeTag.Text
        Else
            TestItem_ChargeTag = 0
        End If

        If Len(Trim(TextBox_ChargeItem.Text)) > 0 Then
            TestItem_ChargeItem = TextBox_ChargeItem.Text
        Else
            TestItem_ChargeItem = "--"
        End If


        If Len(Trim(TextBox_ChargeStandard.Text)) > 0 Then
            TestItem_ChargeStandard = TextBox_ChargeStandard.Text
        Else
            TestItem_ChargeStandard = 0
        End If
        If Len(Trim(TextBox_ChargeStandardID.Text)) > 0 Then
            TestItem_ChargeStandardID = TextBox_ChargeStandardID.Text
        Else
            TestItem_ChargeStandardID = 0
        End If


        If Len(Trim(TextBox_ChargeUnit.Text)) > 0 Then
            TestItem_ChargeUnit = TextBox_ChargeUnit.Text
        Else
            TestItem_ChargeUnit = "--"
        End If

        If Len(Trim(TextBox_IsCalculatedEnvironment.Text)) > 0 Then
            TestItem_IsCalculatedEnvironment = TextBox_IsCalculatedEnvironment.Text
        Else
            TestItem_IsCalculatedEnvironment = 0
        End If
        ' A blank environment factor defaults to 1 here, whereas the add handler copies a null as
        ' "0".
        If Len(Trim(TextBox_ItemEnvironment.Text)) > 0 Then
            TestItem_ItemEnvironment = TextBox_ItemEnvironment.Text
        Else
            TestItem_ItemEnvironment = 1
        End If

        If Len(Trim(TextBox_IsCalculatedHeight.Text)) > 0 Then
            TestItem_IsCalculatedHeight = TextBox_IsCalculatedHeight.Text
        Else
            TestItem_IsCalculatedHeight = 0
        End If
        ' A blank height defaults to 1.
        If Len(Trim(TextBox_TestItemHight.Text)) > 0 Then
            TestItem_ChargeHight = TextBox_TestItemHight.Text
        Else
            TestItem_ChargeHight = 1
        End If
        If Len(Trim(TextBox_ChargeUnitPrice.Text)) > 0 Then
            TestItem_ChargeUnitPrice = TextBox_ChargeUnitPrice.Text
        Else
            TestItem_ChargeUnitPrice = 0
        End If


        Dim twin As New Window_FLDQJC_TestItemDetail
        ' ShowDialog blocks until the detail window closes, so the fields below reflect whatever
        ' state it left them in.
        twin.ShowDialog()

        ' DialogResult is a nullable Boolean. Closing the window without setting it leaves
        ' Nothing, which takes the Else branch just like False.
        If twin.DialogResult = True Then
            ' Only an accepted dialog copies the edited values back into the text boxes. The grid
            ' row itself is not written here.
            TextBox_ItemId_M.Text = TestItem_SequenceNumber
            TextBox_ItemCategory2_M.Text = TestItem_ItemCategory2
            TextBox_TestItem_M.Text = TestItem_TestItem
            TextBox_TestStandard_M.Text = TestItem_TestStandard

            TextBox_MeasureValue_M.Text = TestItem_MeasureValue
            TextBox_TestItemUnit_M.Text = TestItem_TestItemUnit

            ''检测收费信息开始
            TextBox_ChargeTag.Text = TestItem_ChargeTag
            TextBox_ChargeItem.Text = TestItem_ChargeItem
            TextBox_ChargeUnit.Text = TestItem_ChargeUnit
            TextBox_IsCalculatedHeight.Text = TestItem_IsCalculatedHeight
            TextBox_TestItemHight.Text = TestItem_ChargeHight
            TextBox_IsCalculatedEnvironment.Text = TestItem_IsCalculatedEnvironment
            TextBox_ItemEnvironment.Text = TestItem_ItemEnvironment
            TextBox_ChargeStandard.Text = TestItem_ChargeStandard
            TextBox_ChargeStandardID.Text = TestItem_ChargeStandardID
            TextBox_ChargeUnitPrice.Text = TestItem_ChargeUnitPrice
            '检测收费信息结束
        Else
            ' On cancel, the fields are cleared and the text boxes keep their earlier values.
            TestItem_TemplateTag = Nothing
            TestItem_ProtectionGrade = Nothing
            TestItem_SequenceNumber = Nothing
            TestItem_ItemCategory2 = Nothing
            TestItem_TestItem = Nothing
            TestItem_TestStandard = Nothing

            TestItem_MeasureValue = Nothing
            TestItem_TestItemUnit = Nothing

            ''检测收费信息开始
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
            '检测收费信息结束
        End If

        ' The fields are cleared once more after either branch, so values from this edit do not
        ' carry into the next one.
        TestItem_TemplateTag = Nothing
        TestItem_ProtectionGrade = Nothing
        TestItem_SequenceNumber = Nothing
        TestItem_ItemCategory2 = Nothing
        TestItem_TestItem = Nothing
        TestItem_TestStandard = Nothing

        TestItem_MeasureValue = Nothing
        TestItem_TestItemUnit = Nothing

        ''检测收费信息开始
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
        '检测收费信息结束
    End Sub

#End Region

#Region "检测现场隐患项目信息各个默认控件"

    ''' <summary>
    ''' 新建隐患项目
    ''' </summary>
    Private Sub Button_YHAddnew_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_YHAddnew.Click
        Try
            ' When the hazard grid is empty, the first row is added, then the hidden panel is
            ' shown and TabControl2's top margin is set to 22. The handler then exits without
            ' moving focus.
            If FLDQJC_TestHiddenDangerDataGrid.Items.Count = 0 Then
                Dim NewHiddenRow As DataRow = Nothing ''“dada”是个DataSet 
                NewHiddenRow = dada_item_yh.Tables(0).NewRow()
                ' Each hazard row gets its own Guid key.
                NewHiddenRow.Item("HiddenDangerID") = System.Guid.NewGuid.ToString
                NewHiddenRow.Item("SiteYearID") = TextBox_SiteYearID.Text
                NewHiddenRow.Item("GreatTime") = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                NewHiddenRow.Item("SerialNumber") = Label_Serialnumber.Content
                ' The sequence number is stored as a number, not text. An empty grid gives 1.
                NewHiddenRow.Item("YHSequenceNumber") = (FLDQJC_TestHiddenDangerDataGrid.Items.Count + 1)
                ' A new hazard starts as failing on recheck, with placeholder "--" for both the
                ' recheck date and the recheck value.
                NewHiddenRow.Item("RecheckResult") = "不合格"
                NewHiddenRow.Item("RecheckDate") = "--"
                NewHiddenRow.Item("RecheckValue") = "--"
                ' Rows.Add appends, so the new row lands at the end of the table.
                dada_item_yh.Tables(0).Rows.Add(NewHiddenRow)
                WrapPanel10.Visibility = Windows.Visibility.Visible
                TabControl2.Margin = New Thickness(0, 22, 0, 2)
                Exit Sub
            End If

            Dim NewRow As DataRow = Nothing ''“dada”是个DataSet 
            NewRow = dada_item_yh.Tables(0).NewRow()
            NewRow.Item("HiddenDangerID") = System.Guid.NewGuid.ToString
            NewRow.Item("SiteYearID") = TextBox_SiteYearID.Text
            NewRow.Item("GreatTime") = Format(Now(), "yyyy-MM-dd HH:mm:ss")
            NewRow.Item("SerialNumber") = Label_Serialnumber.Content
            NewRow.Item("YHSequenceNumber") = (FLDQJC_TestHiddenDangerDataGrid.Items.Count + 1)
            NewRow.Item("RecheckResult") = "不合格"
            NewRow.Item("RecheckDate") = "--"
            NewRow.Item("RecheckValue") = "--"
            dada_item_yh.Tables(0).Rows.Add(NewRow)
            ' Focus moves to the hazard text box so the user can type the new item straight away.
            TextBox_YHItem.Focus()
        Catch ex As Exception
            Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' 删除隐患项目
    ''' </summary>
    Private Sub Button_YHdele_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_YHdele.Click
        Try
            Dim rowView As DataRowView = Nothing
            ' Only a Yes answer deletes anything.
            If MsgBox("真的要删除当前隐患项目吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, SoftWare_Name) = MsgBoxResult.Yes Then
                ' With no selection, rowView is Nothing and Delete throws. The Catch then shows
                ' that error instead of a success message.
                rowView = FLDQJC_TestHiddenDangerDataGrid.SelectedItem
                ' DataRowView.Delete removes a newly added row outright. A row loaded earlier is
                ' only marked Deleted in its table.
                rowView.Delete()
                MsgBox("当前项目删除成功！", MsgBoxStyle.Information, "提示")
            End If
        Catch ex As Exception
            Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub
#End Region

End Class
