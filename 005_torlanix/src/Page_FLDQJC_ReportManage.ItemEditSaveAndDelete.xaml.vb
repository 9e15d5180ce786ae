' Manages the test-item rows of a report, held in the DataTable of dada_item and shown by two
' grids through one DefaultView. The check and delete buttons fill in defaults, renumber and
' remove rows in memory only. The save button validates the report and its rows, then writes every
' pending added, changed or deleted row through the shared adapter and command builder, and
' reloads the table. The dataedit flag is cleared on save and read on each selection change to
' decide whether the grid is editable. Rows whose TemplateTag is "1" cannot be deleted and have
' their category and item columns locked.
Imports System
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Linq
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports torlanix.SVC
Imports System.Web.Services
Imports System.Security.Permissions
Imports System.Data.OleDb
Imports WPFExApp
Imports TorlaLia.SyncNavigator.Domain
Imports TorlaLia.SyncNavigator.Toolkit
Imports TorlaLia.SyncNavigator.ThirdPartyLib
Imports System.Windows.Media.Animation
Imports System.Windows.Resources
Imports C1.WPF
Imports C1.WPF.C1Chart

Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page


    ''' <summary>
    ''' Saves all pending test-item edits in one adapter.Update. Report-level checks run first, then
    ''' a confirmation prompt, then a pass that validates each row, fills in defaults and collects
    ''' warnings, and finally the write, reload and log entry.
    ''' </summary>
    Private Sub Button_TestItemSave_M_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItemSave_M.Click
        Dim btn As Button
        Dim item_cont As String
        Try
            item_cont = ""
            ' The buttons are put into the non-editing state before any check, so an early exit
            ' below leaves them that way.
            Button_TestItemEdit_M.IsEnabled = True
            Button_TestItemAdd_M.IsEnabled = False
            Button_TestItemCancel_M.IsEnabled = False
            Button_TestItemSave_M.IsEnabled = False

            ' For the listed report types the grade box is overwritten with the third grade
            ' string, so those reports always pass the grade check that follows.
            If ReportType = "电子信息系统" Or ReportType = "银行营业网点" Or ReportType = "危险化学品运输车" Or ReportType = "风力发电站" Or ReportType = "通信基站" Then
                TextBox_ProtectionGrade.Text = "第三类"
            End If
            If TextBox_ProtectionGrade.Text <> "第一类" And TextBox_ProtectionGrade.Text <> "第二类" And TextBox_ProtectionGrade.Text <> "第三类" Then
                MsgBox("该场所基本信息中防雷类别不正确！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If

            ' Test date plus 12 months, minus one day, taken at that day's start. Saving is
            ' refused from the day before the first anniversary onward. A test-date text that
            ' CDate cannot parse throws, and the catch block reports it.
            If DateAdd("d", -1, DateAdd("m", 12, CDate(TextBox_TestDate.Text))) <= Now Then
                MsgBox("历史存档的检测报告不能进行修改！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If

            ' The permission check comes after the archive check, so an archived report shows the
            ' archive message even to a user without edit rights.
            If Limits_Edit = False Then MsgBox("不具备修改权限，不能保存数据！", MsgBoxStyle.Information, "提示") : Exit Sub

            Dim rs As SqlClient.SqlDataReader = Nothing

            If MsgBox("请确定检测项目、数据输入完整，确认吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提 示") = MsgBoxResult.Yes Then


                Dim i, cc As Integer
                Dim x As DataRowView
                i = 0
                ' Each item is a DataRowView over a row of dada_item, so the defaults assigned in
                ' this loop are written to the database by the Update below.
                cc = FLDQJC_TestItemDataGrid.Items.Count - 1

                For i = 0 To cc
                    x = FLDQJC_TestItemDataGrid.Items(i)

                    ' Required fields are checked in this order, and the first empty one aborts
                    ' the whole save. Rows before it keep the defaults already assigned in memory.
                    If x("ItemCategory2").ToString() = "" Then
                        MsgBox("序号为： <" & x("SequenceNumber").ToString() & "> 的检测项目类别为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    ElseIf x("TestItem").ToString() = "" Then
                        MsgBox("序号为： <" & x("SequenceNumber").ToString() & "> 的检测项目为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    ElseIf x("TestStandard").ToString() = "" Then
                        MsgBox("序号为： <" & x("SequenceNumber").ToString() & "> 的检测标准为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    ElseIf x("MeasureValue").ToString() = "" Then
                        MsgBox("序号为： <" & x("SequenceNumber").ToString() & "> 的实测值为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    ElseIf x("TestItemUnit").ToString() = "" Then
                        MsgBox("序号为： <" & x("SequenceNumber").ToString() & "> 的计量单位为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    End If

                    ' Fills blank optional columns with neutral values, "0", "1" or "--", so the
                    ' update command never receives empty strings for them.
                    If x("ChargeTag").ToString() = "" Then
                        x("ChargeTag") = "0"
                    End If
                    If x("ChargeItem").ToString() = "" Then
                        x("ChargeItem") = "--"
                    End If
                    If x("ChargeStandardID").ToString() = "" Then
                        x("ChargeStandardID") = "0"
                    End If
                    If x("ChargeStandard").ToString() = "" Then
                        x("ChargeStandard") = "0"
                    End If
                    If x("ChargeUnit").ToString() = "" Then
                        x("ChargeUnit") = "--"
                    End If
                    If x("TestItemNumber").ToString() = "" Then
                        x("TestItemNumber") = "0"
                    End If

                    If x("IsCalculatedEnvironment").ToString() = "" Then
                        x("IsCalculatedEnvironment") = "0"
                    End If
                    If x("ItemEnvironment").ToString() = "" Then
                        x("ItemEnvironment") = "1"
                    End If
                    If x("IsCalculatedHeight").ToString() = "" Then
                        x("IsCalculatedHeight") = "0"
                    End If
                    If x("TestItemHeight").ToString() = "" Then
                        x("TestItemHeight") = "1"
                    End If
                    If x("ChargeUnitPrice").ToString() = "" Then
                        x("ChargeUnitPrice") = "0"
                    End If

                    ' A row whose uploadtag is "1" is set to -1 on every save. Other uploadtag
                    ' values are left as they are.
                    If x("uploadtag").ToString() = "1" Then
                        x("uploadtag") = -1
                    End If

                    ' For the first protection grade, the spacing standard of this item is forced
                    ' to "≤12", whatever was entered.
                    If x("TestItem").ToString() = "引下线间距" AndAlso TextBox_ProtectionGrade.Text = "第一类" Then
                        x("TestStandard") = "≤12"
                    End If

                    ' The standards "*", "#" and "--" mean the item has no requirement, so a
                    ' missing measurement is not reported for them.
                    If x("TestStandard").ToString() = "*" Or x("TestStandard").ToString() = "#" Or x("TestStandard").ToString() = "--" Then

                    Else
                        ' Empty measure values were already rejected above, so in practice only
                        ' "--" reaches the warning list. Two such items A and B give the text
                        ' "A、B".
                        If x("MeasureValue").ToString() = "" Or x("MeasureValue").ToString() = "--" Then
                            If item_cont.Length > 0 Then
                                item_cont = item_cont & "、" & x("TestItem").ToString()
                            Else
                                item_cont = x("TestItem").ToString()
                            End If
                        End If
                    End If

                Next


                ' This is only a warning. The save continues after the message.
                If item_cont.Length > 0 Then
                    MsgBox("检测项目 " & item_cont & " 有要求，但未录入，可能存在风险！", MsgBoxStyle.Information, "提示")
                End If

                ' The builder is the one created on the adapter's current select command. Update
                ' then writes the rows still marked Added, Modified or Deleted, including rows
                ' removed by the delete button since the last save.
                builder.GetUpdateCommand()
                adapter.Update(dada_item)
                MsgBox("检测项目数据保存成功！", MsgBoxStyle.Information, "提示")

                btn = Resources("good")
                btn.IsEnabled = False
                Call Is_Edit(WrapPanel_M, False)
                Call FLDQJC_Account(True)
            Else
                Exit Sub
            End If
            ' Everything from here runs only after the user confirmed. A "No" leaves unsaved
            ' grid edits in place and writes no log entry.
            btn = Resources("good")
            btn.IsEnabled = False
            ' Resetting dataedit to 0 makes the next selection change put the grid back into
            ' read-only mode.
            dataedit = 0
            Button_TestItemEdit_M.IsEnabled = True
            Button_TestItemAdd_M.IsEnabled = False
            Button_TestItemCancel_M.IsEnabled = False
            Button_TestItemSave_M.IsEnabled = False

            ''''''''''''''''''''''''''''''''''''''''''''''检测项目'''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim conn_E As New OleDb.OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
            ' Reloads from the database so both grids show the stored rows in SequenceNumber
            ' order, filtered by the report serial number plus whatever global_sql appends.
            conn_E.Open()
            adapter.SelectCommand = New OleDb.OleDbCommand("SELECT   *  FROM      FLDQJC_TestItem WHERE   SerialNumber= ? " & global_sql & " order by SequenceNumber", conn_E)
            adapter.SelectCommand.Parameters.AddWithValue("?", Convert.ToString(Label_Serialnumber.Content))
            ' A new command builder is created for the new select command, so the next save
            ' generates its update commands from this query.
            builder = New OleDb.OleDbCommandBuilder(adapter)
            ' Clearing the tables before Fill makes Tables(0) a fresh table rather than a merge
            ' into the old one. Both grids are rebound because their previous view belonged to the
            ' cleared table.
            dada_item.Tables.Clear()
            adapter.Fill(dada_item)
            conn_E.Close()
            FLDQJC_TestItemDataGrid_YH.ItemsSource = dada_item.Tables(0).DefaultView
            FLDQJC_TestItemDataGrid.ItemsSource = dada_item.Tables(0).DefaultView

            ' The log entry is written only after the update and reload succeed. An exception
            ' anywhere above skips it.
            FUN_OperationLog.OperationLog(TextBox_SiteYearID.Text.ToString(), TextBox_UnitName.Text, TextBox_UnitID.Text.ToString(), "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "检测项目保存", "检测项目保存", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub



    ''' <summary>
    ''' Repairs the rows in memory only. Nothing reaches the database until the save button runs.
    ''' First it fills gaps and stops at the first row missing its category or item name, then it
    ''' renumbers SequenceNumber as 1..n in grid order.
    ''' </summary>
    Private Sub Button_TestItemCheck_M_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItemCheck_M.Click
        Try
            If MsgBox("数据完整性检查是修复项目序号错乱问题和针对检测实测值、单位、标准等不完整的项目用<-->补全，确认执行吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, SoftWare_Name) = MsgBoxResult.Yes Then
                Dim i, cc As Integer
                Dim x, xx As DataRowView
                Dim temp_site As String
                Dim temp As Integer
                Dim tm As String
                temp_site = ""


                i = 0
                cc = FLDQJC_TestItemDataGrid.Items.Count - 1

                '预检查
                For i = 0 To cc
                    xx = Nothing
                    xx = FLDQJC_TestItemDataGrid.Items.Item(i)

                    ' An empty SiteYearID is copied from the nearest earlier row that has one.
                    ' Leading rows with no earlier value get an empty string.
                    If xx("SiteYearID").ToString() = "" Then
                        xx("SiteYearID") = temp_site
                    Else
                        temp_site = xx("SiteYearID").ToString()
                    End If

                    If xx("MeasureValue").ToString() = "" Then
                        xx("MeasureValue") = "--"
                    End If
                    If xx("TestItemUnit").ToString() = "" Then
                        xx("TestItemUnit") = "--"
                    End If
                    If xx("TestStandard").ToString() = "" Then
                        xx("TestStandard") = "--"
                    End If
                    If xx("ChargeTag").ToString() = "" Then
                        xx("ChargeTag") = "0"
                    End If
                    If xx("ChargeItem").ToString() = "" Then
                        xx("ChargeItem") = "--"
                    End If
                    If xx("ChargeStandardID").ToString() = "" Then
                        xx("ChargeStandardID") = "0"
                    End If
                    If xx("ChargeStandard").ToString() = "" Then
                        xx("ChargeStandard") = "0"
                    End If
                    If xx("ChargeUnit").ToString() = "" Then
                        xx("ChargeUnit") = "--"
                    End If
                    If xx("TestItemNumber").ToString() = "" Then
                        xx("TestItemNumber") = "0"
                    End If

                    If xx("IsCalculatedEnvironment").ToString() = "" Then
                        xx("IsCalculatedEnvironment") = "0"
                    End If
                    If xx("ItemEnvironment").ToString() = "" Then
                        xx("ItemEnvironment") = "1"
                    End If
                    If xx("IsCalculatedHeight").ToString() = "" Then
                        xx("IsCalculatedHeight") = "0"
                    End If
                    If xx("TestItemHeight").ToString() = "" Then
                        xx("TestItemHeight") = "1"
                    End If
                    If xx("ChargeUnitPrice").ToString() = "" Then
                        xx("ChargeUnitPrice") = "0"
                    End If

                    ' Defaults were assigned before this check, so an abort here leaves earlier
                    ' rows, and this one, already filled.
                    If xx("ItemCategory2").ToString() = "" Then
                        MsgBox("序号为： <" & xx("SequenceNumber").ToString() & "> 的检测项目类别为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    ElseIf xx("TestItem").ToString() = "" Then
                        MsgBox("序号为： <" & xx("SequenceNumber").ToString() & "> 的检测项目为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    End If
                Next

                x = Nothing
                tm = "0"
                ' Renumbering runs only when every row passed the pre-check. It makes
                ' SequenceNumber equal the position plus one, which the delete button relies on.
                For temp = 0 To FLDQJC_TestItemDataGrid.Items.Count - 1
                    x = FLDQJC_TestItemDataGrid.Items.Item(temp)
                    x.BeginEdit()
                    ' temp.ToString + 1 is numeric addition after string conversion, so index 0
                    ' gives 1 and index 4 gives 5.
                    If x("SequenceNumber") <> temp.ToString + 1 Then
                        tm = "1"
                    End If
                    x("SequenceNumber") = temp.ToString + 1
                    x.EndEdit()
                Next temp
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes editability on each selection change. With dataedit at 0 the whole grid is
    ''' read-only. Otherwise the selected row's TemplateTag decides which columns may be edited.
    ''' </summary>
    Private Sub FLDQJC_TestItemDataGrid_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles FLDQJC_TestItemDataGrid.SelectionChanged
        Dim btn As Button
        Try
            ' Add is only switched on here, never off. A later selection leaves it as it was.
            If FLDQJC_TestItemDataGrid.SelectedItems.Count < 1 Then
                Button_TestItemAdd_M.IsEnabled = True
            End If
            EditTextbox_Isedit()
            If dataedit = 0 Then
                btn = Resources("good")
                btn.IsEnabled = False
                FLDQJC_TestItemDataGrid.IsReadOnly = True
            Else
                FLDQJC_TestItemDataGrid.IsReadOnly = False

                If FLDQJC_TestItemDataGrid.SelectedIndex <> -1 Then
                    ' Template rows lock the ID, category and item-name columns and leave the
                    ' standard, measure value and unit editable. Any other value, including
                    ' DBNull, which converts to "", unlocks them all except ID.
                    If (FLDQJC_TestItemDataGrid.SelectedItem)("TemplateTag").ToString() = "1" Then
                        IDColumn.IsReadOnly = True
                        ItemCategory2Column.IsReadOnly = True
                        TestItemColumn.IsReadOnly = True
                        TestStandardColumn.IsReadOnly = False
                        MeasureValueColumn.IsReadOnly = False
                        TestItemUnitColumn.IsReadOnly = False
                    Else
                        IDColumn.IsReadOnly = True
                        ItemCategory2Column.IsReadOnly = False
                        TestItemColumn.IsReadOnly = False
                        TestStandardColumn.IsReadOnly = False
                        MeasureValueColumn.IsReadOnly = False
                        TestItemUnitColumn.IsReadOnly = False
                    End If
                End If
            End If
            ' This second column set is adjusted whenever a row is selected, even in read-only
            ' mode. It is skipped when TemplateTag is DBNull, so those columns keep their previous
            ' state.
            If FLDQJC_TestItemDataGrid.SelectedIndex <> -1 Then

                If IsDBNull((FLDQJC_TestItemDataGrid.SelectedItem)("TemplateTag")) = False Then
                    If (FLDQJC_TestItemDataGrid.SelectedItem)("TemplateTag").ToString() = "1" Then
                        DataGridTextColumn7.IsReadOnly = True
                        DataGridTextColumn8.IsReadOnly = True
                        DataGridTextColumn9.IsReadOnly = True
                        DataGridTextColumn10.IsReadOnly = False
                        DataGridTextColumn11.IsReadOnly = False
                        DataGridTextColumn12.IsReadOnly = True
                    Else
                        DataGridTextColumn7.IsReadOnly = True
                        DataGridTextColumn8.IsReadOnly = False
                        DataGridTextColumn9.IsReadOnly = False
                        DataGridTextColumn10.IsReadOnly = False
                        DataGridTextColumn11.IsReadOnly = False
                        DataGridTextColumn12.IsReadOnly = False
                    End If

                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub yow_GotFocus(sender As Object, e As RoutedEventArgs)

    End Sub
    ''' <summary>
    ''' Disables the combo box while the selected row of TempLate_FLDQJC_DataGrid is a template row.
    ''' With no selection, the combo keeps its current state.
    ''' </summary>
    Private Sub TemplateItemCombo_GotFocus(sender As Object, e As RoutedEventArgs)
        Dim combo As ComboBox
        Try
            combo = sender
            If TempLate_FLDQJC_DataGrid.SelectedIndex <> -1 Then

                If (TempLate_FLDQJC_DataGrid.SelectedItem)("TemplateTag").ToString() = "1" Then
                    combo.IsEnabled = False
                Else
                    combo.IsEnabled = True
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)

        End Try
    End Sub


    ''' <summary>
    ''' Only the unit box depends on the template flag. The item ID box stays editable in both
    ''' cases.
    ''' </summary>
    Private Sub EditTextbox_Isedit()
        Try
            If TextBox_TemplateTag_M.Text = "1" Then
                TextBox_ItemId_M.IsReadOnly = False
                TextBox_TestItemUnit_M.IsReadOnly = True
            Else
                TextBox_ItemId_M.IsReadOnly = False
                TextBox_TestItemUnit_M.IsReadOnly = False
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Deleting works on the in-memory table. The row is marked Deleted and is removed from the
    ''' database only by the next save.
    ''' </summary>
    Private Sub Button_TestItem_dele_M_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItem_dele_M.Click
        Try
            Dim row As DataRowView = Nothing

            FLDQJC_TestItemDataGrid.SelectedIndex = FLDQJC_TestItemDataGrid.SelectedIndex

            ' With no selection, SelectedItem is Nothing, so this line throws and the catch block
            ' shows the error.
            If (FLDQJC_TestItemDataGrid.SelectedItem)("TemplateTag").ToString() = "1" Then
                MsgBox("该项目是规范要求必需检测的项目，不能删除！", MsgBoxStyle.Information, "提示")
                Exit Sub
            Else
                If MsgBox("真的要删除当前检测项目吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, SoftWare_Name) = MsgBoxResult.Yes Then
                    Dim i As Integer
                    FLDQJC_TestItemDataGrid.SelectedIndex = FLDQJC_TestItemDataGrid.SelectedIndex
                    ' Assumes SequenceNumber equals the row's position plus one, which the check
                    ' button restores. The loop starts at the row after the selected one. With 5
                    ' rows and sequence 3 selected, indices 3 and 4 (sequences 4 and 5) become 3
                    ' and 4.
                    For i = Int32.Parse((FLDQJC_TestItemDataGrid.SelectedItem)("SequenceNumber").ToString()) To FLDQJC_TestItemDataGrid.Items.Count - 1
                        row = FLDQJC_TestItemDataGrid.Items.Item(i)
                        row.BeginEdit()
                        row("SequenceNumber") = (Int32.Parse(row("SequenceNumber").ToString()) - 1).ToString()
                        row.EndEdit()
                    Next
                    ' The selected row is deleted after renumbering, so the later rows are shifted
                    ' before the view drops the selected one.
                    row = FLDQJC_TestItemDataGrid.SelectedItem
                    row.Delete()
                    MsgBox("当前项目删除成功！", MsgBoxStyle.Information, "提示")
                End If

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

End Class
