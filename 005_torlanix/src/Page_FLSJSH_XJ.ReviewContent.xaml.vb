' Code-behind for a WPF page that reviews the content rows of a sub-item. The rows live in the
' shared DataSet test_item and are shown in SJSH_tblContentDataGrid. Users can add, delete,
' blank-fill and validate rows, and a save pushes the changes to the database through the page's
' adapter and builder. Rows whose TempLateTag is "1" come from a template: they cannot be deleted
' and their category and approval item are locked. On the third tab, an RDLC report is built.
' Load_Report3 loads six DataSets into the page fields c_ds to c_ds6, and SubReportProcessingEH
' reads those fields later, so the queries must run before any subreport is processed.
Imports TORLANIX.MainModule

Imports System.Xml.XPath
Imports System.Data
Imports System.Data.DataTable
Imports System.Data.Sql
Imports System.Data.SqlClient

Imports C1.WPF.Excel
Imports C1.C1Excel
Imports C1.WPF.Pdf

Imports System.Drawing

Imports System.Windows
Imports System.Windows.Controls


Imports System.Web.UI

Imports Microsoft.Reporting.WinForms
Imports System.Data.SqlServerCe
Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Checks every grid row in order and stops at the first one whose category, approval item,
    ''' design status or conclusion is empty, naming that row's TempLateID. Only when all rows pass
    ''' does it write test_item back. The button-state block after the If runs whether or not the
    ''' user confirmed.
    ''' </summary>
    Private Sub Button_SHSave_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SHSave.Click
        Try
            Dim dr1 As System.Data.SqlClient.SqlDataReader = Nothing
            Dim drv As DataRowView

            If MsgBox("请确定检测项目、数据输入完整，确认吗？", vbYesNo + vbQuestion, SoftWare_Name) = vbYes Then
                Dim loop0 As Integer = 0
                For loop0 = 0 To Me.SJSH_tblContentDataGrid.Items.Count - 1
                    drv = Me.SJSH_tblContentDataGrid.Items(loop0)

                    If drv("ItemCategory2").ToString = "" Then
                        MsgBox("序号为： <" & drv("TempLateID").ToString & "> 的审核项目类别为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    End If

                    If drv("ApprovalItem").ToString = "" Then
                        MsgBox("序号为： <" & drv("TempLateID").ToString & "> 的审核项目为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    End If

                    If drv("DesignS").ToString = "" Then
                        MsgBox("序号为： <" & drv("TempLateID").ToString & "> 的设计情况为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    End If

                    If drv("Conclusion").ToString = "" Then
                        MsgBox("序号为： <" & drv("TempLateID").ToString & "> 的评价结论为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    End If

                    ' Maps the second-level category in TextBox_ItemCategory2 to a first-level
                    ' one. For example, "引下线" gives "防直击雷装置", and an unlisted value such as
                    ' "其它审核项目" is copied unchanged. It reads the text box rather than the row, so
                    ' every pass of the loop gives the same result.
                    Select Case TextBox_ItemCategory2.Text
                        Case "接闪器"
                            TextBox_ItemCategory1.Text = "防直击雷装置"
                        Case "引下线"
                            TextBox_ItemCategory1.Text = "防直击雷装置"
                        Case "侧击雷防护"
                            TextBox_ItemCategory1.Text = "防侧击雷装置"
                        Case "接地装置"
                            TextBox_ItemCategory1.Text = "防直击雷装置"
                        Case "防闪电感应"
                            TextBox_ItemCategory1.Text = "防闪电感应"
                        Case "等电位连接"
                            TextBox_ItemCategory1.Text = "等电位连接"
                        Case "防闪电电涌侵入"
                            TextBox_ItemCategory1.Text = "防闪电电涌侵入措施"
                        Case "屏蔽与布线"
                            TextBox_ItemCategory1.Text = "屏蔽与布线"
                        Case Else
                            TextBox_ItemCategory1.Text = TextBox_ItemCategory2.Text
                    End Select
                Next

                ' GetUpdateCommand has the command builder generate its UPDATE command before
                ' Update sends the added, changed and deleted rows of test_item to the database.
                ' If this throws, the Catch reports the error and the button changes below are
                ' skipped.
                builder.GetUpdateCommand()
                adapter.Update(test_item)
                MsgBox("审核项目数据保存成功！", vbInformation + vbOKOnly, "提示")
            End If

            ' Returns the page to a browse state: the edit panel is locked, editing and cancel
            ' stay available, and saving, adding, inspection, deletion and viewing comments are
            ' switched off.
            Is_Edit(WrapPanel_SH, False)
            Button_SubDel.IsEnabled = True
            Button_SubEdit.IsEnabled = True
            Button_TQAddNew.IsEnabled = False
            Button_SH_AddNew.IsEnabled = False
            Button_SH_Edit.IsEnabled = True
            Button_SHSave.IsEnabled = False
            Button_SH_Cancel.IsEnabled = True
            Button_Inspection.IsEnabled = False
            Button_SHDelete.IsEnabled = False
            Button_ViewComments.IsEnabled = False
        Catch ex As System.Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbOKOnly + vbCritical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Appends an empty content row to table 0 of test_item and copies its keys into the edit text
    ''' boxes. The row gets a new GUID as ContentID. TempLateTag "0" leaves the row deletable and
    ''' keeps all of its content fields editable.
    ''' </summary>
    Private Sub Button_SH_AddNew_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SH_AddNew.Click
        Try
            Dim dr As DataRow

            dr = test_item.Tables(0).NewRow

            TextBox_ContentID.Text = Guid.NewGuid.ToString
            TextBox_CItemID.Text = TextBox_ItemID.Text
            TextBox_CSubItemID.Text = TextBox_SubItemID.Text
            TextBox_CSubItemNO.Text = TextBox_SubItemNO.Text
            TextBox_DetectionUnit.Text = DetectionUnit
            TextBox_DetectionUnit_Code.Text = DetectionUnit_Code
            TextBox_TempLateTag.Text = "0" '非模板建立的数据
            TextBox_ItemCategory2.Text = "其它审核项目"

            ' GreatTime is stored as text in the "yyyy-MM-dd HH:mm:ss" format, both in the text
            ' box and in the row.
            TextBox_GreatTime.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")
            dr("ContentID") = TextBox_ContentID.Text
            dr("SubItemID") = TextBox_CSubItemID.Text
            dr("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
            dr("SubItemNO") = TextBox_SubItemNO.Text
            dr("ItemID") = TextBox_ItemID.Text
            dr("LicenseNumber") = LicenseNumber

            ' Once added, the row shows in the grid through the table's DefaultView and counts as
            ' an insert at the next adapter.Update.
            test_item.Tables(0).Rows.Add(dr)

            ' The sequence number is taken from the grid's item count after the new row has been
            ' added, so the count already includes it.
            TextBox_TempLateID.Text = CStr(Me.SJSH_tblContentDataGrid.Items.Count)
            ' Runs after TempLateTag has been set to "0", so the category and approval item boxes
            ' become editable for the new row.
            EditTextbox_Isedit()
            Is_Edit(WrapPanel_SH, True)
            TextBox_DesignS.Focus()
        Catch ex As System.Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbOKOnly + vbCritical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Refuses to delete template rows. Otherwise, after confirmation, it marks the selected
    ''' DataRowView as deleted. The database row is removed only when Button_SHSave_Click calls
    ''' adapter.Update. With no selection, drv is Nothing, Delete throws, and the Catch reports it.
    ''' </summary>
    Private Sub Button_SHDelete_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SHDelete.Click
        Try
            Dim drv As System.Data.DataRowView = Nothing

            If TextBox_TempLateTag.Text = "1" Then
                MsgBox("该项目是规范要求必需审核的项目，不能删除！", vbInformation + vbOKOnly, "提示")
            Else
                If MsgBox("真的要删除当前审核项目吗？", vbYesNo + vbQuestion, SoftWare_Name) = vbYes Then
                    drv = SJSH_tblContentDataGrid.SelectedItem
                    drv.Delete()
                    MsgBox("当前项目删除成功！", vbInformation + vbOKOnly, "提示")
                End If
            End If
            Is_Edit(WrapPanel_SH, False)
        Catch ex As System.Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbOKOnly + vbCritical, SoftWare_Name)
        End Try
    End Sub

    '数据完整性检查
    Private Sub Button_Inspection_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Inspection.Click
        ' For each row in turn, blank DesignS and Conclusion values become "--" before the row's
        ' category and approval item are checked. If a check fails, the method stops with earlier
        ' rows already filled and later rows untouched. All changes stay in memory until a save.
        Try
            If MsgBox("数据完整性检查是针对评价类别、审核项目、设计情况、评价结论等不完整的项目用: - -补全，请确定没有输入的项目是否需要补全？", _
                      vbYesNo + vbQuestion, SoftWare_Name) = vbYes Then
                Dim loop0 As Integer = 0
                For loop0 = 0 To Me.SJSH_tblContentDataGrid.Items.Count - 1
                    Dim drv As DataRowView = Nothing
                    drv = Me.SJSH_tblContentDataGrid.Items(loop0)

                    If drv("DesignS").ToString = "" Then
                        drv("DesignS") = "--"
                    End If

                    If drv("Conclusion").ToString = "" Then
                        drv("Conclusion") = "--"
                    End If

                    If drv("ItemCategory2").ToString = "" Then
                        MsgBox("序号为： <" & drv("TempLateID").ToString & "> 的类别为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    End If

                    If drv("ApprovalItem").ToString = "" Then
                        MsgBox("序号为： <" & drv("TempLateID").ToString & "> 的审核项目为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    End If

                Next
            End If
        Catch ex As System.Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbOKOnly + vbCritical, SoftWare_Name)
        End Try
    End Sub

    '判断子项目审核项目TextBox是否处于编辑状态，如果是可以输入的项目为：检测子项目、审核项目、设计情况、评价结论
    '其它项目编辑框为只读 2014-07-19
    Private Sub EditTextbox_Isedit()
        Try
            ' Any tag other than "1", including an empty one, takes the Else branch and unlocks
            ' the category and approval item. Both branches keep the detection-unit fields
            ' read-only.
            If TextBox_TempLateTag.Text = "1" Then
                TextBox_SubItemID.IsReadOnly = False
                TextBox_ItemCategory2.IsReadOnly = True
                TextBox_ApprovalItem.IsReadOnly = True
                TextBox_DesignS.IsReadOnly = False
                TextBox_Conclusion.IsReadOnly = False
                TextBox_DetectionUnit.IsReadOnly = True
                TextBox_DetectionUnit_Code.IsReadOnly = True
            Else
                TextBox_SubItemID.IsReadOnly = False
                TextBox_ItemCategory2.IsReadOnly = False
                TextBox_ApprovalItem.IsReadOnly = False
                TextBox_DesignS.IsReadOnly = False
                TextBox_Conclusion.IsReadOnly = False
                TextBox_DetectionUnit.IsReadOnly = True
                TextBox_DetectionUnit_Code.IsReadOnly = True
            End If
        Catch ex As System.Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbOKOnly + vbCritical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Fires on every mouse-up anywhere in the tab control. Only while the third tab (index 2) is
    ''' selected is the report rebuilt, so each click inside that tab reloads it. Index 0 does
    ''' nothing.
    ''' </summary>
    Private Sub TabControl1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles TabControl1.MouseUp
        Try
            Select Case TabControl1.SelectedIndex
                Case 2
                    Load_Report3()
                Case 0
            End Select
        Catch ex As System.Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbOKOnly + vbCritical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Load_Report3()
        Try
            Select Case TabControl1.SelectedIndex
                Case 2
                    Try
                        ' Every query doubles single quotes in the values it inserts and appends
                        ' global_sql. Each result replaces a page field that the subreport handler
                        ' reads later. c_ds6 is filtered on SubItemNo using the text of
                        ' TextBox_ItemNO.
                        c_ds = the_svc.EXE_SQL_CAL("", "Select * From View_SJSH_tblItem Where ItemID='" & Replace(TextBox_ItemID.Text, "'", "''") & "' " & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        c_ds1 = the_svc.EXE_SQL_CAL("", "Select * from SJSH_tblSubItem Where ItemID='" & Replace(TextBox_ItemID.Text, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        c_ds3 = the_svc.EXE_SQL_CAL("", "select * from BasicInfo_Units where DetectionUnit_Code='" & Replace(DetectionUnit_Code, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        c_ds4 = the_svc.EXE_SQL_CAL("", "Select * From View_SJSH_tblCommment Where ItemID='" & Replace(TextBox_ItemID.Text, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                        c_ds5 = the_svc.EXE_SQL_CAL("", "select * from SJSH_tblBasis Where ItemID='" & Replace(TextBox_ItemID.Text, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                        c_ds6 = the_svc.EXE_SQL_CAL("", "select * from SJSH_tblContent where SubItemNo ='" & Replace(TextBox_ItemNO.Text, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    Catch ex As System.Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" & ex.Message, vbOKOnly + vbCritical, SoftWare_Name)
                    Finally

                    End Try
                    ' The report path is relative to the working directory. DataSources is cleared
                    ' before the main source is added, so repeated loads do not pile up sources.
                    ReportViewer2.LocalReport.ReportPath = "Report/Report_FLSJPJ_XJ_Main.rdlc"
                    ReportViewer2.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.PrintLayout)
                    ReportViewer2.LocalReport.DataSources.Clear()
                    ReportViewer2.ShowPrintButton = True
                    ReportViewer2.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.FullPage
                    ReportViewer2.ShowExportButton = False


                    Dim rp As New ReportParameter("sj_unit", sj_unit + "监制")
                    ReportViewer2.LocalReport.SetParameters(rp)

                    ' The watermark parameter depends on the first two characters of
                    ' DetectionUnit_Code. A code shorter than two characters makes Substring
                    ' throw, and the outer Catch reports it.
                    If DetectionUnit_Code.Substring(0, 2) = "21" Then
                        Dim rpm As New ReportParameter("Watermark_name", "辽宁防雷水印")
                        ReportViewer2.LocalReport.SetParameters(rpm)
                    Else
                        Dim rpm As New ReportParameter("Watermark_name", "黑龙江防雷水印")
                        ReportViewer2.LocalReport.SetParameters(rpm)
                    End If

                    ' The main report receives only c_ds, under the name "DataSet1". The
                    ' subreports get their data on demand from SubReportProcessingEH.
                    ReportViewer2.LocalReport.DataSources.Add(
                                New Microsoft.Reporting.WinForms.ReportDataSource("DataSet1", c_ds.Tables(0)))

                    ' Removing the handler before adding it keeps exactly one subscription across
                    ' repeated loads. Without this, every subreport would be given each data
                    ' source more than once.
                    RemoveHandler ReportViewer2.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH
                    AddHandler ReportViewer2.LocalReport.SubreportProcessing, AddressOf SubReportProcessingEH
                    ReportViewer2.RefreshReport()
            End Select
        Catch ex As System.Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbOKOnly + vbCritical, SoftWare_Name)

        End Try
    End Sub

    ''' <summary>
    ''' Runs once for each subreport instance being rendered. It adds all five DataSets under fixed
    ''' names, whichever subreport is asking. The names must match the dataset names in the .rdlc
    ''' files. Here "DataSet1" is c_ds5, whereas in the main report it is c_ds.
    ''' </summary>
    Private Sub SubReportProcessingEH(ByVal sender As Object, ByVal e As Microsoft.Reporting.WinForms.SubreportProcessingEventArgs)
        Try
            e.DataSources.Add(
               New ReportDataSource("DataSet_SM", c_ds3.Tables(0)))

            e.DataSources.Add(
                New ReportDataSource("DataSet_SubItem", c_ds1.Tables(0)))

            e.DataSources.Add(
                New ReportDataSource("DataSet1", c_ds5.Tables(0)))

            e.DataSources.Add(
               New ReportDataSource("DataSet_tblItem", c_ds4.Tables(0)))

            e.DataSources.Add(
               New ReportDataSource("DataSet_SubItem_TestItem1", c_ds6.Tables(0)))

        Catch ex As System.Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbOKOnly + vbCritical, SoftWare_Name)
        End Try
    End Sub

    '选择DataGrid挂载TextBox
    Private Sub SJSH_tblContentDataGrid_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles SJSH_tblContentDataGrid.SelectionChanged
        '审核项目内容时，点击“添加新”、“添加附加”、“修改”、“删除”四个按钮，
        '一开始的时候时添加新和添加附加按钮是可见的，当我们点击时间按钮时，添加新变成不可见，
        '添加附加变成可见；我们添加好一条数据后，减少附加变成不可见，添加新是可见的
        Try
            ' With an empty grid, only the TQAddNew button is shown. Once rows exist, only
            ' SH_AddNew is shown. Read-only states are then reapplied from the current TempLateTag
            ' text.
            If Me.SJSH_tblContentDataGrid.Items.Count = 0 Then
                Me.Button_SH_AddNew.Visibility = Windows.Visibility.Collapsed
                Me.Button_TQAddNew.Visibility = Windows.Visibility.Visible
            Else
                Me.Button_SH_AddNew.Visibility = Windows.Visibility.Visible
                Me.Button_TQAddNew.Visibility = Windows.Visibility.Collapsed
            End If

            EditTextbox_Isedit()
        Catch ex As System.Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbOKOnly + vbCritical, SoftWare_Name)
        End Try
    End Sub

#Region "子项目-复制"
    ''' <summary>
    ''' Duplicates the selected sub-item row by copying the ItemArray of the table row at the grid's
    ''' SelectedIndex. This relies on the grid listing rows in table order. The copy then gets a new
    ''' GUID as SubItemID, the current ItemID, and TextBox_ItemNO as SubItemNO.
    ''' </summary>
    Private Sub Menu_SJSH_SubItem_AddCopy_T(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            ' AddCopy_T keeps the source SubItemID. The content query below uses it, so the
            ' content grid shows the source sub-item's rows, not the copy's.
            AddCopy_T = DataGrid_tblSubItem.SelectedItem("SubItemID").ToString

            Dim dr As DataRow = Nothing

            dr = sjsh_subbsic.Tables(0).NewRow
            dr.ItemArray = sjsh_subbsic.Tables(0).Rows(DataGrid_tblSubItem.SelectedIndex).ItemArray
            TextBox_SubItemID.Text = Guid.NewGuid.ToString
            dr("ItemID") = TextBox_ItemID.Text
            dr("SubItemID") = TextBox_SubItemID.Text
            dr("SubItemNO") = TextBox_ItemNO.Text

            sjsh_subbsic.Tables(0).Rows.Add(dr)

            DataGrid_tblSubItem.SelectedIndex = DataGrid_tblSubItem.Items.Count - 1
            DataGrid_tblSubItem.ScrollIntoView(DataGrid_tblSubItem.Items.Count - 1)
            isaddoredit_1 = "1"
            SJSH_AddNewData = "2"

            ' Replaces test_item with the source sub-item's content rows, sorted by TempLateID in
            ' ascending order. The content grid is then rebound to this new DataSet.
            test_item = (the_svc.EXE_SQL_CAL("", "Select * from  SJSH_tblContent Where SubItemID='" & Replace(AddCopy_T, "'", "''") & "' " & global_sql & " Order by TempLateID Asc", txtMsg, txtAffectRows, True, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True))


            SJSH_tblContentDataGrid.ItemsSource = test_item.Tables(0).DefaultView
            SJSH_tblContentDataGrid.Items.Refresh()
            SJSH_tblContentDataGrid.Height = "400"
            MsgBox(SJSH_tblContentDataGrid.Items.Count)
            Button_SH_Edit.IsEnabled = False
            is_edit2(True)
            Button_IsEnable2(False)

            ' Locks the item tab and moves the user to the sub-item tab while the copy is being
            ' edited.
            TabItem_tblItem.IsEnabled = False
            TabItem_tblSubItem.IsEnabled = True

            TabItem_tblSubItem.Focus()
            Label_tblSubItem.Content = "正在添加子项目基本信息..."
            Label_tblSubItem.Visibility = Windows.Visibility.Visible
        Catch ex As System.Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbOKOnly + vbCritical, SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' Moves to the sub-item tab and then reuses Button_SubAddNew_Click, passing Nothing as both
    ''' sender and event args.
    ''' </summary>
    Private Sub Menu_SJSH_tblSubItem_Add1(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            TabItem_tblItem.IsEnabled = False
            TabItem_tblSubItem.IsEnabled = True
            TabItem_tblSubItem.Focus()
            Button_SubAddNew_Click(Nothing, Nothing)
        Catch ex As System.Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbOKOnly + vbCritical, SoftWare_Name)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Template rows refuse a change of category. For other rows, the combo box text is copied into
    ''' the category box only if it is not blank after trimming; a blank choice leaves the box
    ''' unchanged.
    ''' </summary>
    Private Sub ComboBox_ItemCategory2_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_ItemCategory2.DropDownClosed
        Try
            If TextBox_TempLateTag.Text = "1" Then
                MsgBox("模板项目，不能更改！", vbInformation + vbOKOnly, "提示")
            Else
                If Len(Trim(ComboBox_ItemCategory2.Text)) > 0 Then
                    TextBox_ItemCategory2.Text = ComboBox_ItemCategory2.Text
                    TextBox_ItemCategory2.Focus()
                End If
            End If
        Catch ex As System.Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbOKOnly + vbCritical, SoftWare_Name)
        End Try
    End Sub
End Class
