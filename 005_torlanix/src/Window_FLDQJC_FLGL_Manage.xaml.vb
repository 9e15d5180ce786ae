' Edits, checks and saves the lightning-protection test items of one report, held in the shared
' DataSet dada_item and shown in FLDQJC_TestItemDataGrid. The check button fills blank cells with
' "--" or numeric defaults, and selecting a row locks or unlocks columns and detail boxes
' depending on whether the row is a template row (TemplateTag "1"). Deleting a row renumbers the
' rows after it and marks it deleted in the DataSet. Only the save button writes the edits back,
' through the shared adapter and its command builder, and then reloads the items for the report's
' serial number. Saving also depends on dataedit, Limits_Edit and the "good" button resource.
Imports MapInfo
Imports System.Data.OleDb
Imports C1.WPF.FlexGrid
Imports System.Windows
Imports System.Windows.Controls
Imports System.Drawing
Imports System.Data.SqlClient

Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window

    ''' <summary>
    ''' Gate checked by the save handler; when False, validation still runs but nothing is written.
    ''' </summary>
    Dim Limits_Edit As Boolean

    ''' <summary>
    ''' Passed to the_svc.GetConnectionStrings when the save handler reopens the connection to
    ''' reload the items.
    ''' </summary>
    Dim Read_The_Net_Type As String
    Dim TestItem As String



#Region "检测项目管理"

    ''' <summary>
    ''' Holds the item rows for the current serial number; table 0 is the grid's source and the
    ''' target of adapter.Update.
    ''' </summary>
    Dim dada_item As DataSet
    ''' <summary>
    ''' Must be rebuilt whenever adapter.SelectCommand is replaced, so the update, insert and delete
    ''' commands it derives match the current SELECT.
    ''' </summary>
    Dim builder As OleDbCommandBuilder

    Private Sub Button_TestItemSave_M_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItemSave_M.Click
        Try
            Dim mystr As String
            mystr = ""

            ' The buttons go back to view mode before any check, so an early Exit Sub below still
            ' leaves editing switched off.
            Button_TestItemEdit_M.IsEnabled = True
            Button_TestItemAdd_M.IsEnabled = False
            Button_TestItemCancel_M.IsEnabled = False
            Button_TestItemSave_M.IsEnabled = False

            ' These report types always use the third protection class, whatever the box held.
            If ReportType = "电子信息系统" Or ReportType = "银行营业网点" Or ReportType = "危险化学品运输车" Or ReportType = "风力发电站" Or ReportType = "通信基站" Then
                TextBox_ProtectionGrade.Text = "第三类"
            End If

            If TextBox_ProtectionGrade.Text <> "第一类" And TextBox_ProtectionGrade.Text <> "第二类" And TextBox_ProtectionGrade.Text <> "第三类" Then
                MsgBox("该场所基本信息中防雷类别不正确！", vbInformation + vbOKOnly, "提示")
                Exit Sub
            End If

            ' A report counts as archived once one day short of twelve months has passed since its
            ' test date. For example, test date 2023-03-10 gives 2024-03-09; from that date on,
            ' saving is refused. CDate throws on an unparsable date, which lands in the Catch.
            If DateAdd("d", -1, DateAdd("m", 12, CDate(TextBox_TestDate.Text))) <= Now Then
                MsgBox("历史存档的检测报告不能进行修改！", vbInformation + vbOKOnly, "提示")
                Exit Sub
            End If

            If Limits_Edit = False Then
                MsgBox("不具备修改权限，不能保存数据！", vbInformation + vbOKOnly, "提示")
                Exit Sub
            End If

            Dim oleconn As OleDb.OleDbConnection
            Dim dr As SqlDataReader
            dr = Nothing

            ' If the user answers No, nothing is saved, but the code after this block still leaves
            ' edit mode and reloads the items from the database, discarding unsaved grid edits.
            If MsgBox("请确定检测项目、数据输入完整，确认吗？", vbQuestion + vbYesNo, "提 示") = vbYes Then

                Dim dv As DataRowView
                Dim i, sl As Integer
                i = 0
                sl = FLDQJC_TestItemDataGrid.Items.Count - 1

                ' Each row must pass the five required-field checks. The first failure stops the
                ' save with nothing written, although defaults already applied to earlier rows
                ' stay in the view.
                For i = 0 To sl
                    dv = DirectCast(FLDQJC_TestItemDataGrid.Items(i), System.Data.DataRowView)
                    If dv("ItemCategory2").ToString() = "" Then
                        MsgBox("序号为： <" & dv("SequenceNumber").ToString() & "> 的检测项目类别为空，请检查完整性！", vbInformation + vbOKOnly, "提示")
                        Exit Sub
                    End If

                    If dv("TestItem").ToString() = "" Then
                        MsgBox("序号为： <" & dv("SequenceNumber").ToString() & "> 的检测项目为空，请检查完整性！", vbInformation + vbOKOnly, "提示")
                        Exit Sub
                    End If

                    If dv("TestStandard").ToString() = "" Then
                        MsgBox("序号为： <" & dv("SequenceNumber").ToString() & "> 的检测标准为空，请检查完整性！", vbInformation + vbOKOnly, "提示")
                        Exit Sub
                    End If

                    If dv("MeasureValue").ToString() = "" Then
                        MsgBox("序号为： <" & dv("SequenceNumber").ToString() & "> 的实测值为空，请检查完整性！", vbInformation + vbOKOnly, "提示")
                        Exit Sub
                    End If

                    If dv("TestItemUnit").ToString() = "" Then
                        MsgBox("序号为： <" & dv("SequenceNumber").ToString() & "> 的计量单位为空，请检查完整性！", vbInformation + vbOKOnly, "提示")
                        Exit Sub
                    End If

                    ' These defaults match the check button's defaults for the charge, environment
                    ' and height columns, so optional numeric fields are never saved blank.
                    If dv("ChargeTag").ToString() = "" Then
                        dv("ChargeTag") = "0"
                    End If

                    If dv("ChargeItem").ToString() = "" Then
                        dv("ChargeItem") = "--"
                    End If

                    If dv("ChargeStandardID").ToString() = "" Then
                        dv("ChargeStandardID") = "0"
                    End If

                    If dv("ChargeStandard").ToString() = "" Then
                        dv("ChargeStandard") = "0"
                    End If


                    If dv("ChargeUnit").ToString() = "" Then
                        dv("ChargeUnit") = "--"
                    End If

                    If dv("TestItemNumber").ToString() = "" Then
                        dv("TestItemNumber") = "0"
                    End If

                    If dv("IsCalculatedEnvironment").ToString() = "" Then
                        dv("IsCalculatedEnvironment") = "0"
                    End If

                    If dv("ItemEnvironment").ToString() = "" Then
                        dv("ItemEnvironment") = "1"
                    End If

                    If dv("IsCalculatedHeight").ToString() = "" Then
                        dv("IsCalculatedHeight") = "0"
                    End If

                    If dv("TestItemHeight").ToString() = "" Then
                        dv("TestItemHeight") = "1"
                    End If

                    If dv("ChargeUnitPrice").ToString() = "" Then
                        dv("ChargeUnitPrice") = "0"
                    End If

                    ' Rows marked as uploaded ("1") are set to -1.
                    If dv("uploadtag").ToString() = "1" Then
                        dv("uploadtag") = -1
                    End If

                    ' For these two items, the standard is always overwritten from the protection
                    ' class, so a hand-typed value is replaced. For example, class two sets the
                    ' down-conductor spacing to "≤18" and the earth resistance to "≤10".
                    If dv("TestItem").ToString() = "引下线间距" Then
                        If TextBox_ProtectionGrade.Text = "第一类" Then dv("TestStandard") = "≤12"
                        If TextBox_ProtectionGrade.Text = "第二类" Then dv("TestStandard") = "≤18"
                        If TextBox_ProtectionGrade.Text = "第三类" Then dv("TestStandard") = "≤25"
                    End If


                    If dv("TestItem").ToString() = "接地装置接地电阻" Then
                        If TextBox_ProtectionGrade.Text = "第一类" Then dv("TestStandard") = "≤4"
                        If TextBox_ProtectionGrade.Text = "第二类" Then dv("TestStandard") = "≤10"
                        If TextBox_ProtectionGrade.Text = "第三类" Then dv("TestStandard") = "≤10"
                    End If

                    ' "*", "#" and "--" mark a standard that sets no requirement, so those rows
                    ' are skipped. Empty measured values were already rejected above, so only rows
                    ' measured as "--" against a real standard are collected.
                    If dv("TestStandard").ToString() = "*" Or dv("TestStandard").ToString() = "#" Or dv("TestStandard").ToString() = "--" Then
                        Continue For
                    Else
                        If dv("MeasureValue").ToString() = "" Or dv("MeasureValue").ToString() = "--" Then
                            If mystr.Length > 0 Then
                                mystr = mystr & "、" & dv("TestItem").ToString()
                            Else
                                mystr = dv("TestItem").ToString()
                            End If
                        End If
                    End If

                Next

                ' This is only a warning; the save continues after it.
                If mystr.Length > 0 Then
                    MsgBox("检测项目 " & mystr & " 有要求，但未录入，可能存在风险！", vbInformation + vbOKOnly, "提示")
                End If

                ' Forces the builder to generate its commands from the current SELECT before
                ' Update sends the added, changed and deleted rows of dada_item.
                builder.GetUpdateCommand()
                adapter.Update(dada_item)

                MsgBox("检测项目数据保存成功！", vbInformation + vbOKOnly, "提示")

                Dim button_change As Button = Me.Resources("good")
                button_change.IsEnabled = False

                Is_Edit(WrapPanel_M, False)

                ' FLDQJC_Account(True) runs only after a successful save.
                Call FLDQJC_Account(True)

            End If

            Dim button_changed As Button = Me.Resources("good")
            button_changed.IsEnabled = False
            dataedit = 0

            Button_TestItemEdit_M.IsEnabled = True
            Button_TestItemAdd_M.IsEnabled = False
            Button_TestItemCancel_M.IsEnabled = False
            Button_TestItemSave_M.IsEnabled = False

            ' The reload runs whether or not the user confirmed the save.
            oleconn = New OleDb.OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True))
            oleconn.Open()
            ' OleDb binds the "?" positionally, so the parameter name is not used. global_sql is
            ' placed between the WHERE condition and ORDER BY, so it must be a fragment that
            ' continues the condition.
            adapter.SelectCommand = New OleDb.OleDbCommand("SELECT   *  FROM      FLDQJC_TestItem WHERE   SerialNumber= ? " + global_sql + " order by SequenceNumber", oleconn)
            adapter.SelectCommand.Parameters.AddWithValue("@SerialNumber", Convert.ToString(Label_Serialnumber.Content))

            builder = New OleDb.OleDbCommandBuilder(adapter)

            ' Clearing first makes Fill create a fresh table 0 instead of merging the reloaded
            ' rows into the old one.
            dada_item.Tables.Clear()

            adapter.Fill(dada_item)

            ' The reloaded view is bound to the _YH grid.
            FLDQJC_TestItemDataGrid_YH.ItemsSource = dada_item.Tables(0).DefaultView

        Catch ex As Exception
            ' Any failure, including a failed Update or connection, is only reported here. Rows
            ' not yet written stay changed in dada_item.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbOKOnly + vbCritical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Pads incomplete rows so they pass the save handler's required-field checks: blank measured
    ''' value, unit and standard become "--", and the charge, environment and height columns get the
    ''' same defaults the save uses. Nothing is written to the database here.
    ''' </summary>
    Private Sub Button_TestItemCheck_M_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItemCheck_M.Click
        If MsgBox("数据完整性检查是针对检测实测值、单位、标准等不完整的项目用: - -补全，请确定没有输入的项目是否需要补全？", vbQuestion + vbYesNo, SYS_IsRegister.SoftWare_Name) = vbYes Then
            Dim i, sl As Integer
            Dim dv As System.Data.DataRowView
            i = 0
            sl = FLDQJC_TestItemDataGrid.Items.Count - 1

            ' Rows are padded in order, so when a row is found with no category or no item name,
            ' the rows before it are already padded but the rows after it are not.
            For i = 0 To sl
                dv = Nothing
                dv = FLDQJC_TestItemDataGrid.Items(i)
                If dv("MeasureValue").ToString() = "" Then
                    dv("MeasureValue") = "--"
                End If

                If dv("TestItemUnit").ToString() = "" Then
                    dv("TestItemUnit") = "--"
                End If

                If dv("TestStandard").ToString() = "" Then
                    dv("TestStandard") = "--"
                End If


                If dv("ChargeTag").ToString() = "" Then
                    dv("ChargeTag") = "0"
                End If

                If dv("ChargeItem").ToString() = "" Then
                    dv("ChargeItem") = "--"
                End If

                If dv("ChargeStandardID").ToString() = "" Then
                    dv("ChargeStandardID") = "0"
                End If

                If dv("ChargeStandard").ToString() = "" Then
                    dv("ChargeStandard") = "0"
                End If


                If dv("ChargeUnit").ToString() = "" Then
                    dv("ChargeUnit") = "--"
                End If

                If dv("TestItemNumber").ToString() = "" Then
                    dv("TestItemNumber") = "0"
                End If

                If dv("IsCalculatedEnvironment").ToString() = "" Then
                    dv("IsCalculatedEnvironment") = "0"
                End If

                If dv("ItemEnvironment").ToString() = "" Then
                    dv("ItemEnvironment") = "1"
                End If

                If dv("IsCalculatedHeight").ToString() = "" Then
                    dv("IsCalculatedHeight") = "0"
                End If

                If dv("TestItemHeight").ToString() = "" Then
                    dv("TestItemHeight") = "1"
                End If

                If dv("ChargeUnitPrice").ToString() = "" Then
                    dv("ChargeUnitPrice") = "0"
                End If


                If dv("ItemCategory2").ToString() = "" Then
                    MsgBox("序号为： <" & dv("SequenceNumber").ToString() & "> 的检测项目类别为空，请检查完整性！", vbInformation + vbOKOnly, "提示")
                    Exit Sub
                End If

                If dv("TestItem").ToString() = "" Then
                    MsgBox("序号为： <" & dv("SequenceNumber").ToString() & "> 的检测项目为空，请检查完整性！", vbInformation + vbOKOnly, "提示")
                    Exit Sub
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Reapplies the edit rules for the newly selected row. The grid stays read-only unless
    ''' dataedit is nonzero, which the save handler resets to 0.
    ''' </summary>
    Private Sub FLDQJC_TestItemDataGrid_SelectionChanged(sender As Object, e As Controls.SelectionChangedEventArgs) Handles FLDQJC_TestItemDataGrid.SelectionChanged
        Try

            ' With nothing selected, adding a row becomes possible.
            If FLDQJC_TestItemDataGrid.SelectedItems.Count < 1 Then
                Button_TestItemAdd_M.IsEnabled = True
            End If

            EditTextbox_Isedit()

            TextBox_MeasureValue_M.Focus()

            If dataedit = 0 Then
                Dim button_change As Button = Me.Resources("good")
                button_change.IsEnabled = False
                FLDQJC_TestItemDataGrid.IsReadOnly = True
            Else
                FLDQJC_TestItemDataGrid.IsReadOnly = False

                If FLDQJC_TestItemDataGrid.SelectedIndex <> -1 Then
                    ' Template rows keep their ID, category and item name fixed; only the
                    ' standard, measured value and unit can be edited. Other rows can edit
                    ' everything except the ID.
                    If FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString() = "1" Then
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


            If FLDQJC_TestItemDataGrid.SelectedIndex <> -1 Then
                ' The DBNull guard lets rows without a TemplateTag keep the column states from the
                ' previous selection. The first block instead treats such rows as non-template,
                ' because DBNull.ToString gives "".
                If Not IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag")) Then
                    If FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString() = "1" Then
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
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbOKOnly + vbCritical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' Sets which detail boxes can be edited, using TextBox_TemplateTag_M rather than the grid row.
    ''' For template rows the category, item and unit boxes are locked, while the ID, measured value
    ''' and standard stay editable.
    ''' </summary>
    Private Sub EditTextbox_Isedit()

        If TextBox_TemplateTag_M.Text = "1" Then
            TextBox_ItemId_M.IsReadOnly = False
            TextBox_ItemCategory2_M.IsReadOnly = True
            TextBox_TestItem_M.IsReadOnly = True
            TextBox_MeasureValue_M.IsReadOnly = False
            TextBox_TestStandard_M.IsReadOnly = False
            TextBox_TestItemUnit_M.IsReadOnly = True
        Else
            TextBox_ItemId_M.IsReadOnly = False
            TextBox_ItemCategory2_M.IsReadOnly = False
            TextBox_TestItem_M.IsReadOnly = False
            TextBox_MeasureValue_M.IsReadOnly = False
            TextBox_TestStandard_M.IsReadOnly = False
            TextBox_TestItemUnit_M.IsReadOnly = False
        End If
    End Sub


    Private Sub Button_TestItem_dele_M_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItem_dele_M.Click
        Try
            Dim dr As DataRowView
            dr = Nothing

            FLDQJC_TestItemDataGrid.SelectedIndex = FLDQJC_TestItemDataGrid.SelectedIndex

            ' Template rows (TemplateTag "1") cannot be deleted.
            If FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString() = "1" Then
                MsgBox("该项目是规范要求必需检测的项目，不能删除！", vbOKOnly + vbInformation, "提示")
                Exit Sub
            End If

            If MsgBox("真的要删除当前检测项目吗？", vbQuestion + vbYesNo, SYS_IsRegister.SoftWare_Name) = vbYes Then

                Dim sel_id As Integer
                FLDQJC_TestItemDataGrid.SelectedIndex = FLDQJC_TestItemDataGrid.SelectedIndex

                ' Renumbering assumes SequenceNumber n sits at grid index n-1, so index sel_id is
                ' the row just after the selected one. For example, deleting number 3 at index 2
                ' walks from index 3 on, turning 4 and 5 into 3 and 4. Parse throws on a blank or
                ' non-numeric number.
                sel_id = Integer.Parse(FLDQJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString())

                Dim searchRow As Integer
                For searchRow = sel_id To FLDQJC_TestItemDataGrid.Items.Count - 1
                    dr = FLDQJC_TestItemDataGrid.Items(searchRow)
                    dr.BeginEdit()
                    dr("SequenceNumber") = (Integer.Parse(dr("SequenceNumber").ToString()) - 1).ToString()
                    dr.EndEdit()
                Next

                ' Delete only marks the row in dada_item. The renumbering and the deletion reach
                ' the database only when Save calls adapter.Update.
                dr = FLDQJC_TestItemDataGrid.SelectedItem
                dr.Delete()

                MsgBox("当前项目删除成功！", vbOKOnly + vbInformation, "提示")
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbOKOnly + vbCritical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub


#End Region


End Class
