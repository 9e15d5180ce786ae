' Handles the test-item grid on the lightning-protection inspection report page in three ways:
' adding a row, syncing charge data with the data template, and editing a row's charge fields
' through a dialog. Adding copies the selected grid row (or the last one) into a new row of
' dada_item.Tables(0), with a fresh GUID and the next sequence number. Syncing walks the grid
' twice: first it refreshes ChargeStandardID and chargetag for template rows via SyncTempLate,
' then it pulls charge details through Extract_ChargedInformation and the shared Charge_* fields,
' and finally it calls FLDQJC_Account(True). Editing passes values to and from
' Window_FLDQJC_TestItemDetail through shared TestItem_* fields, which are cleared after each use.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Data.SqlClient
Imports System.Windows.Threading
Imports TXTextControl
Imports System.Math
Imports C1.WPF.DataGrid
Imports C1.WPF.Excel
Imports Microsoft.Reporting.WinForms
Imports Microsoft.Win32

Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page

#Region "防雷装置检测--检测项目"

    '检测项目菜单--添加：
    Private Sub Menu_FLDQJC_INPUTMenu_Add1(sender As Object, e As RoutedEventArgs)

        Try
            '获取序号
            FLDQJC_TestItemDataGrid.SelectedIndex = FLDQJC_TestItemDataGrid.SelectedIndex
            ' When nothing is selected, the last grid row becomes the source that the new row is
            ' copied from.
            If FLDQJC_TestItemDataGrid.SelectedIndex = -1 Then
                FLDQJC_TestItemDataGrid.SelectedIndex = FLDQJC_TestItemDataGrid.Items.Count - 1
            Else
                FLDQJC_TestItemDataGrid.SelectedIndex = FLDQJC_TestItemDataGrid.SelectedIndex
            End If
            ' NewRow only builds a row from the table's schema; it is not part of the table until
            ' InsertAt below, so an exception before that leaves the table unchanged.
            Dim toAdd As DataRow = dada_item.Tables(0).NewRow

            Dim removeRow As DataRowView = Nothing

            ' The creation time is stored as text, to the second, from the local clock.
            toAdd("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
            toAdd("SiteYearID") = FLDQJC_TestItemDataGrid.SelectedItem("SiteYearID").ToString()
            ' The sequence number is one past the current grid row count, e.g. five rows give "6";
            ' existing SequenceNumber values are not consulted.
            toAdd("SequenceNumber") = (FLDQJC_TestItemDataGrid.Items.Count + 1).ToString
            ' Columns copied without a DBNull check become empty strings, since DBNull converts to
            ' an empty string; the flag and charge columns below default to "0" instead.
            toAdd("ItemCategory2") = FLDQJC_TestItemDataGrid.SelectedItem("ItemCategory2").ToString()
            toAdd("TestItem") = FLDQJC_TestItemDataGrid.SelectedItem("TestItem").ToString()
            toAdd("TestStandard") = FLDQJC_TestItemDataGrid.SelectedItem("TestStandard").ToString()
            toAdd("MeasureValue") = FLDQJC_TestItemDataGrid.SelectedItem("MeasureValue").ToString()
            toAdd("TestItemUnit") = FLDQJC_TestItemDataGrid.SelectedItem("TestItemUnit").ToString()

            If Not IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("ChargeTag")) Then
                toAdd("ChargeTag") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeTag").ToString()
            Else
                toAdd("ChargeTag") = "0"
            End If
            toAdd("ChargeItem") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeItem").ToString()
            toAdd("ChargeUnit") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeUnit").ToString()

            If Not IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedHeight")) Then
                toAdd("IsCalculatedHeight") = FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedHeight").ToString()
            Else
                toAdd("IsCalculatedHeight") = "0"
            End If
            toAdd("TestItemHeight") = FLDQJC_TestItemDataGrid.SelectedItem("TestItemHeight").ToString()
            If Not IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedEnvironment")) Then
                toAdd("IsCalculatedEnvironment") = FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedEnvironment").ToString()
            Else
                toAdd("IsCalculatedEnvironment") = "0"
            End If
            If Not IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("ItemEnvironment")) Then
                ' Integer.Parse turns the environment value into plain integer text, e.g. " 3"
                ' becomes "3"; a non-integer value throws and ends in the error message without
                ' adding the row.
                toAdd("ItemEnvironment") = Integer.Parse(FLDQJC_TestItemDataGrid.SelectedItem("ItemEnvironment")).ToString
            Else
                toAdd("ItemEnvironment") = "0"
            End If
            If Not IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandard")) Then
                toAdd("ChargeStandard") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandard").ToString()
            Else
                toAdd("ChargeStandard") = "0"
            End If
            If Not IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandardID")) Then
                toAdd("ChargeStandardID") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandardID").ToString()
            Else
                toAdd("ChargeStandardID") = "0"
            End If
            If Not IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("ChargeUnitPrice")) Then
                toAdd("ChargeUnitPrice") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeUnitPrice").ToString()
            Else
                toAdd("ChargeUnitPrice") = "0"
            End If

            ' Each copy gets a new GUID so it stays distinct from its source row, while the serial
            ' number and license number come from the current report rather than the source row.
            toAdd("TestItemID") = Guid.NewGuid.ToString
            toAdd("Serialnumber") = Label_Serialnumber.Content
            ' TemplateTag "0" marks the row as not from the data template, so the first pass of
            ' the sync command skips it.
            toAdd("TemplateTag") = "0"
            toAdd("LicenseNumber") = LicenseNumber

            ' Inserting at Items.Count places the row after the rows the grid currently lists,
            ' e.g. at index 5 when five rows are shown.
            dada_item.Tables(0).Rows.InsertAt(toAdd, FLDQJC_TestItemDataGrid.Items.Count)
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message.ToString, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '检测项目菜单--同步收费信息
    Private Sub Button_TestItem_SyncCharge_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItem_SyncCharge.Click
        Try
            ' Nothing changes unless the user confirms; answering No leaves before the cursor
            ' changes or any row is touched.
            If MsgBox("该功能用于与数据模板同步收费信息，与数据模板不同的项目或手动录入的项目不同步，真的要进行收费信息同步吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示") = MsgBoxResult.Yes Then
                ' These report types are forced to the third protection class, overriding what the
                ' page shows, before the class is validated.
                If ReportType = "电子信息系统" Or ReportType = "银行营业网点" Or ReportType = "危险化学品运输车" Or ReportType = "风力发电站" Or ReportType = "通信基站" Then
                    TextBox_ProtectionGrade.Text = "第三类"
                End If
                ' Only the first, second and third classes are accepted because the class is
                ' passed on to Extract_ChargedInformation; any other text stops the sync before
                ' any row is modified.
                If TextBox_ProtectionGrade.Text <> "第一类" And TextBox_ProtectionGrade.Text <> "第二类" And TextBox_ProtectionGrade.Text <> "第三类" Then
                    MsgBox("该场所基本信息中防雷类别不正确！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Me.Cursor = System.Windows.Input.Cursors.Wait
                Dim i As Integer = 0
                ' ic is the last index, so an empty grid gives -1; both loops then run zero times
                ' and the success message follows directly.
                Dim ic As Integer = Me.FLDQJC_TestItemDataGrid.Items.Count - 1
                ' k1 and k2 are declared once outside the loop, so whatever one SyncTempLate call
                ' leaves in them is what the next template row starts with.
                Dim k1 As Int16 = 0
                Dim k2 As Int16 = 0
                For i = 0 To ic
                    Dim sItems As DataRowView = Nothing
                    sItems = CType(FLDQJC_TestItemDataGrid.Items(i), DataRowView)

                    ' Only rows tagged "1" are matched against the data template; added or
                    ' hand-entered rows keep their own ChargeStandardID and chargetag. DataRowView
                    ' column lookup falls back to a case-insensitive match, so "TempLateTag" and
                    ' "chargetag" reach their columns.
                    If sItems.Item("TempLateTag").ToString = "1" Then
                        SyncTempLate(sItems.Item("TestItem").ToString, ReportType, k1, k2)
                        sItems.Item("ChargeStandardID") = k1
                        sItems.Item("chargetag") = k2
                    End If

                Next
                ' This pass must follow the first because it reads the chargetag and
                ' ChargeStandardID values just written for template rows.
                For i = 0 To ic
                    Dim sItems As DataRowView = Nothing
                    sItems = CType(FLDQJC_TestItemDataGrid.Items(i), DataRowView)
                    If Not IsDBNull(sItems.Item("chargetag")) Then
                        If sItems.Item("chargetag") = 1 Then
                            If Not IsDBNull(sItems.Item("ChargeStandardID")) Then
                                ' Only IDs 1 to 17 are looked up; 0, the default used for missing
                                ' IDs, and any larger value leave the row's charge fields
                                ' unchanged.
                                If (CInt(sItems.Item("ChargeStandardID")) > 0) And (CInt(sItems.Item("ChargeStandardID")) <= 17) Then
                                    ' Extract_ChargedInformation returns its results through the
                                    ' shared Charge_* fields, which are read right after each call
                                    ' before the next row overwrites them.
                                    Extract_ChargedInformation(sItems.Item("ChargeStandardID"), TextBox_ProtectionGrade.Text)
                                    sItems.Item("ChargeStandard") = Charge_ChargeStandard
                                    sItems.Item("ChargeItem") = Charge_ChargeItemType
                                    sItems.Item("ChargeUnit") = Charge_ChargeUnit
                                    sItems.Item("IsCalculatedHeight") = Charge_IsCalculatedHeight
                                    sItems.Item("TestItemHeight") = Charge_ChargeHight
                                    sItems.Item("IsCalculatedEnvironment") = Charge_IsCalculatedEnvironment
                                    sItems.Item("ItemEnvironment") = Charge_ItemEnvironment
                                    ' The unit price receives the same Charge_ChargeStandard value
                                    ' as ChargeStandard.
                                    sItems.Item("Chargeunitprice") = Charge_ChargeStandard
                                End If
                            End If
                        End If
                    End If
                Next
            Else
                Exit Sub
            End If
            MsgBox("同步数据模板、读取收费信息成功！", MsgBoxStyle.Information, "提示")
            ' FLDQJC_Account runs only after both passes have finished, so it sees every synced
            ' row.
            FLDQJC_Account(True)
            Me.Cursor = System.Windows.Input.Cursors.Arrow

        Catch ex As Exception
            ' An exception inside the loops skips the cursor reset after FLDQJC_Account, so it is
            ' restored here; rows updated before the failure keep their new values.
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message.ToString, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub

    '检测项目--编辑
    Private Sub Button_TestItemEdit_Charge_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItemEdit_Charge.Click
        Try
            ' The row to edit is chosen by iidd, which must already hold the intended row's index
            ' before this handler runs.
            FLDQJC_TestItemDataGrid.SelectedIndex = iidd
            TestItem_TemplateTag = FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString()
            TestItem_SequenceNumber = FLDQJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString()
            ' Each field is taken from the grid row only when its matching text box on the page is
            ' non-blank; otherwise a default is used, e.g. an empty protection class box gives the
            ' third class and an empty height box gives 1.
            If Len(Trim(TextBox_ProtectionGrade.Text)) > 0 Then
                TestItem_ProtectionGrade = FLDQJC_TestItemDataGrid.SelectedItem("ProtectionGrade").ToString()
            Else
                TestItem_ProtectionGrade = "第三类"
            End If
            TestItem_ItemCategory2 = FLDQJC_TestItemDataGrid.SelectedItem("ItemCategory2").ToString()
            If Len(Trim(TextBox_TestItemUnit_M.Text)) > 0 Then
                TestItem_TestItemUnit = FLDQJC_TestItemDataGrid.SelectedItem("TestItemUnit").ToString
            Else
                TestItem_TestItemUnit = ""
            End If
            If Len(Trim(TextBox_ChargeTag.Text)) > 0 Then
                TestItem_ChargeTag = FLDQJC_TestItemDataGrid.SelectedItem("ChargeTag").ToString
            Else
                TestItem_ChargeTag = 0
            End If
            If Len(Trim(TextBox_ChargeItem.Text)) > 0 Then
                TestItem_ChargeItem = FLDQJC_TestItemDataGrid.SelectedItem("ChargeItem").ToString
            Else
                TestItem_ChargeItem = "--"
            End If
            If Len(Trim(TextBox_ChargeStandard.Text)) > 0 Then
                TestItem_ChargeStandard = FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandard").ToString
            Else
                TestItem_ChargeStandard = 0
            End If
            If Len(Trim(TextBox_ChargeStandardID.Text)) > 0 Then
                TestItem_ChargeStandardID = FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandardID").ToString
            Else
                TestItem_ChargeStandardID = 0
            End If
            If Len(Trim(TextBox_ChargeUnit.Text)) > 0 Then
                TestItem_ChargeUnit = FLDQJC_TestItemDataGrid.SelectedItem("ChargeUnit").ToString
            Else
                TestItem_ChargeUnit = "--"
            End If
            If Len(Trim(TextBox_IsCalculatedEnvironment.Text)) > 0 Then
                TestItem_IsCalculatedEnvironment = FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedEnvironment").ToString
            Else
                TestItem_IsCalculatedEnvironment = 0
            End If
            If Len(Trim(TextBox_ItemEnvironment.Text)) > 0 Then
                TestItem_ItemEnvironment = FLDQJC_TestItemDataGrid.SelectedItem("ItemEnvironment").ToString
            Else
                TestItem_ItemEnvironment = 1
            End If
            If Len(Trim(TextBox_IsCalculatedHeight.Text)) > 0 Then
                TestItem_IsCalculatedHeight = FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedHeight").ToString
            Else
                TestItem_IsCalculatedHeight = 0
            End If
            If Len(Trim(TextBox_TestItemHight.Text)) > 0 Then
                TestItem_ChargeHight = FLDQJC_TestItemDataGrid.SelectedItem("TestItemHeight").ToString
            Else
                TestItem_ChargeHight = 1
            End If
            If Len(Trim(TextBox_ChargeUnitPrice.Text)) > 0 Then
                TestItem_ChargeUnitPrice = FLDQJC_TestItemDataGrid.SelectedItem("ChargeUnitPrice").ToString
            Else
                TestItem_ChargeUnitPrice = 0
            End If
            ' The TestItem_* fields act as the channel to and from the detail dialog: they are
            ' filled above before ShowDialog and read back below when it returns True.
            Dim wnd As New Window_FLDQJC_TestItemDetail
            wnd.ShowDialog()

            ' On acceptance only the page's text boxes are refreshed from the fields; the grid row
            ' itself is not written here.
            If wnd.DialogResult = True Then
                TextBox_ItemId_M.Text = TestItem_SequenceNumber
                TextBox_TestItemUnit_M.Text = TestItem_TestItemUnit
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
            Else
                ' Cancelling leaves the page's text boxes as they were.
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
            End If
            ' All shared fields are cleared whatever the dialog result, so stale values never
            ' reach the next edit.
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
            ' A failure before the resets above leaves the TestItem_* fields holding whatever had
            ' been assigned up to that point.
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message.ToString, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


#End Region

#Region "防雷装置检测--连接"


#End Region

End Class
