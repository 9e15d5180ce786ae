' Manages hidden-danger rows on the inspection page in two grids: the current grid and the _Last
' grid, which holds rows loaded from an earlier record picked in ComboBox_YHDate. Choosing the
' item radio button fills that combo with basic-information records. Closing the combo's drop-down
' loads that record's rows into the _Last grid, where the add, delete and check buttons edit the
' bound DataTable in memory only. Saving copies each _Last grid row into a new table tagged with
' the current serial number, submits it through the_svc, and then rebinds the grid from an OleDb
' query. The check buttons replace blank recheck fields with "--", which lets those rows pass the
' save's completeness checks.
Imports System.Data.OleDb
Imports Microsoft.Reporting.WinForms
Imports C1.WPF
Imports C1.WPF.Excel
Imports TXTextControl
Imports TorlaLia.Report
Imports System.Data.Common
Imports System.Windows.Controls.Primitives
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Annotations
Imports System.Windows.Annotations.Storage

Partial Public Class Page_FLYSJC_XJZH
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Changes the current grid's bound rows in place and writes nothing to the database. The first
    ''' row with an empty HiddenDangerItem stops the walk and names its yhsequencenumber. Rows
    ''' before that one have already been filled, and rows after it are left untouched.
    ''' </summary>
    Private Sub Button_YHCheck_Click(sender As Object, e As RoutedEventArgs) Handles Button_YHCheck.Click
        Try
            If MsgBox("数据完整性检查是针对隐患项目、复检日期、复检结果等不完整的项目用: - -补全，请确定没有输入的项目是否需要补全？", vbYesNo + vbQuestion, SoftWare_Name) = MsgBoxResult.Yes Then
                Dim m As Integer = 0
                Dim drv As DataRowView = Nothing
                ' With an empty grid the upper bound is -1, so the loop body never runs and the
                ' handler ends silently.
                For m = 0 To (FLYSJC_TestHiddenDangerDataGrid.Items.Count - 1)
                    drv = Nothing
                    drv = FLYSJC_TestHiddenDangerDataGrid.Items(m)
                    ' ToString on a DBNull value gives "", so a null field and an empty field are
                    ' both treated as missing here.
                    If drv("HiddenDangerItem").ToString = "" Then
                        MsgBox("序号为： <" + drv("yhsequencenumber").ToString + "> 的隐患项目为空，请检查完整性！", vbInformation + vbOKOnly, "提示")
                        Exit Sub
                    End If
                    If drv("RecheckDate").ToString = "" Then
                        drv("RecheckDate") = "--"
                    End If
                    If drv("RecheckValue").ToString = "" Then
                        drv("RecheckValue") = "--"
                    End If
                    If drv("RecheckResult").ToString = "" Then
                        drv("RecheckResult") = "--"
                    End If

                Next
                drv = Nothing
                Dim reload_flag As String = "0"
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Unlocks the ID, item, value and result boxes for editing while keeping the recheck date box
    ''' read-only.
    ''' </summary>
    Private Sub YHInputTextbox_Isedit()
        TextBox_YHID.IsReadOnly = False
        TextBox_YHItem.IsReadOnly = False
        TextBox_YHFJDate.IsReadOnly = True
        TextBox_YHValue.IsReadOnly = False
        TextBox_YHResult.IsReadOnly = False
    End Sub
    Private Sub Menu_FLYSJC_XJ_YHMenu_Add(sender As Object, e As RoutedEventArgs)
        Try
            ' An empty current grid makes the handler return silently before any validation, in
            ' either radio mode.
            If FLYSJC_TestHiddenDangerDataGrid.Items.Count = 0 Then
                Exit Sub
            End If
            ' These checks read the current-grid text boxes in both modes. The first empty box
            ' shows a message, takes focus and stops the handler.
            If TextBox_YHItem.Text = "" Then
                MsgBox("请输入隐患项目！", vbInformation, "提示")
                TextBox_YHItem.Focus()
                Exit Sub
            ElseIf TextBox_YHStandard.Text = "" Then
                MsgBox("请输入标准！", vbInformation, "提示")
                TextBox_YHStandard.Focus()
                Exit Sub
            ElseIf TextBox_YHFJDate.Text = "" Then
                MsgBox("请输入复检日期日期", vbInformation, "提示")
                TextBox_YHFJDate.Focus()
                Exit Sub
            ElseIf TextBox_YHResult.Text = "" Then
                MsgBox("复检结果不能为空！", vbInformation, "提示")
                TextBox_YHResult.Focus()
                Exit Sub
            ElseIf TextBox_YHValue.Text = "" Then
                MsgBox("复检数据不能为空！", vbInformation, "提示")
                TextBox_YHValue.Focus()
                Exit Sub
            End If
            YHInputTextbox_Isedit()
            Dim yh_item As String
            Dim yh_Standard As String
            Dim FJdate As String
            Dim FJresult As String
            Dim yh_value As String
            ' In date mode the selected current-grid row is copied into the entry boxes. A fresh
            ' GUID becomes the ID and YHID gets the row count, so five rows give "5". If no row is
            ' selected, indexing Nothing raises an error that the Catch reports.
            If RadioButton_TestHiddenDanger_Date.IsChecked = True Then
                yh_item = Me.FLYSJC_TestHiddenDangerDataGrid.SelectedItem("hiddendangeritem").ToString()
                yh_Standard = Me.FLYSJC_TestHiddenDangerDataGrid.SelectedItem("teststandard1").ToString()
                FJdate = Me.FLYSJC_TestHiddenDangerDataGrid.SelectedItem("recheckdate").ToString()
                FJresult = Me.FLYSJC_TestHiddenDangerDataGrid.SelectedItem("recheckresult").ToString()
                yh_value = Me.FLYSJC_TestHiddenDangerDataGrid.SelectedItem("recheckvalue").ToString()
                TextBox_HiddenDangerID.Text = Guid.NewGuid().ToString
                TextBox_serialnumber_yh.Text = TextBox_serinumber.Text
                TextBox_YHID.Text = CType(Me.FLYSJC_TestHiddenDangerDataGrid.Items.Count, String)
                TextBox_YHSerialNumber.Text = TextBox_serinumber.Text
                TextBox_YHResult.Text = FJresult
                TextBox_YHFJDate.Text = FJdate
                TextBox_YHValue.Text = yh_value

                TextBox_YHItem.Text = yh_item
                TextBox_YHStandard.Text = yh_Standard
                TextBox_YHItem.Focus()
            End If
            ' This check is separate from the date-mode check, and it fills the _Last boxes from
            ' the _Last grid's selection the same way. If neither radio button is checked, only
            ' the read-only change above takes effect.
            If RadioButton_TestHiddenDanger_Item.IsChecked = True Then
                yh_item = Me.FLYSJC_TestHiddenDangerDataGrid_Last.SelectedItem("hiddendangeritem").ToString()
                yh_Standard = Me.FLYSJC_TestHiddenDangerDataGrid_Last.SelectedItem("teststandard1").ToString()
                FJdate = Me.FLYSJC_TestHiddenDangerDataGrid_Last.SelectedItem("recheckdate").ToString()
                FJresult = Me.FLYSJC_TestHiddenDangerDataGrid_Last.SelectedItem("recheckresult").ToString()
                yh_value = Me.FLYSJC_TestHiddenDangerDataGrid_Last.SelectedItem("recheckvalue").ToString()
                TextBox_HiddenDangerID_Last.Text = Guid.NewGuid().ToString
                TextBox_serialnumber_yh_Last.Text = TextBox_serinumber.Text
                TextBox_YHID_Last.Text = CType(Me.FLYSJC_TestHiddenDangerDataGrid_Last.Items.Count, String)
                TextBox_YHSerialNumber_Last.Text = TextBox_serinumber.Text
                TextBox_YHResult_Last.Text = FJresult
                TextBox_YHFJDate_Last.Text = FJdate
                TextBox_YHValue_Last.Text = yh_value

                TextBox_YHItem_Last.Text = yh_item
                TextBox_YHStandard_Last.Text = yh_Standard
                TextBox_YHItem_Last.Focus()
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Date mode hides the record picker because it only serves the previous-inspection tab.
    ''' </summary>
    Private Sub RadioButton_TestHiddenDanger_Date_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_TestHiddenDanger_Date.Click
        Try
            TabItem1.Focus()
            ComboBox_YHDate.Visibility = Windows.Visibility.Hidden
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
    Private Sub RadioButton_TestHiddenDanger_Item_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_TestHiddenDanger_Item.Click
        Try
            TabItem2.Focus()
            ComboBox_YHDate.Visibility = Windows.Visibility.Visible
            ' Each spliced value passes through EscapeSqlTextLiteral, and global_sql is appended
            ' after the last condition. Only the first table of the returned DataSet feeds the
            ' combo.
            Dim basicInfoData As DataSet = the_svc.EXE_SQL_CAL("", "select * from FLYSJC_BasicInformation  where DetectionUnit_Code='" + EscapeSqlTextLiteral(SYS_DBConnection.DetectionUnit_Code) + "' and ItemName='" + EscapeSqlTextLiteral(ItemName) + "' and TestMark='1' and ReportTypeName='" + EscapeSqlTextLiteral(MainModule.ReportType) + "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            ComboBox_YHDate.ItemsSource = basicInfoData.Tables(0).DefaultView
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
    Private Sub ComboBox_YHDate_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_YHDate.DropDownClosed
        Try
            ' The SerialNumber of the chosen combo record selects the rows, ordered by
            ' YHSequenceNumber. If the drop-down closes with nothing selected, indexing Nothing
            ' raises an error that the Catch reports.
            Dim hiddenDangerData As DataSet = the_svc.EXE_SQL_CAL("", "SELECT   * FROM  FLYSJC_TestHiddenDanger where SerialNumber= '" + EscapeSqlTextLiteral(ComboBox_YHDate.SelectedItem("SerialNumber").ToString) + "' " & global_sql + "  order by YHSequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            ' Clearing ItemsSource before rebinding makes the grid drop its old view even when the
            ' new one comes from a similar table.
            Me.FLYSJC_TestHiddenDangerDataGrid_Last.ItemsSource = Nothing
            FLYSJC_TestHiddenDangerDataGrid_Last.ItemsSource = hiddenDangerData.Tables(0).DefaultView

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
    Private Sub DatePicker_YHFJDate_Last_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_YHFJDate_Last.CalendarClosed
        Try
            ' Only non-blank picker text is parsed. A CDate failure lands in the Catch, which asks
            ' for the date to be typed in yyyy-MM-dd form and returns focus to the box.
            If (Len(Trim(DatePicker_YHFJDate_Last.Text)) > 0) Then
                TextBox_YHFJDate_Last.Text = Format(CDate(DatePicker_YHFJDate_Last.Text), "yyyy-MM-dd")
                TextBox_YHFJDate_Last.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message + "请手动填写日期，日期格式为：yyyy-MM-dd！", vbCritical + vbOKOnly, SoftWare_Name)
            TextBox_YHFJDate_Last.Focus()
        End Try
    End Sub
    ''' <summary>
    ''' Doubles every single quote so the value stays inside a quoted SQL literal, so a'b becomes
    ''' a''b. Nothing becomes an empty string, so callers never splice a null.
    ''' </summary>
    Private Shared Function EscapeSqlTextLiteral(value As String) As String
        Return If(value, "").Replace("'", "''")
    End Function
    ''' <summary>
    ''' Mirrors YHInputTextbox_Isedit for the _Last entry boxes. Their date box stays read-only
    ''' because DatePicker_YHFJDate_Last fills it.
    ''' </summary>
    Private Sub YHInputTextbox_Last_Isedit()
        Try
            TextBox_YHID_Last.IsReadOnly = False
            TextBox_YHItem_Last.IsReadOnly = False
            TextBox_YHFJDate_Last.IsReadOnly = True
            TextBox_YHValue_Last.IsReadOnly = False
            TextBox_YHResult_Last.IsReadOnly = False
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_YHAddnew_Last_Click(sender As Object, e As RoutedEventArgs) Handles Button_YHAddnew_Last.Click
        Try
            ' The new row is created from the _Last grid's own table, so that table must exist,
            ' which means rows must already be loaded.
            If FLYSJC_TestHiddenDangerDataGrid_Last.Items.Count = 0 Then
                MsgBox("请导入上一次隐患内容后再添加隐患项目！", vbInformation, "提示")
                Exit Sub
            End If
            ' The new row goes into the table the previous-inspection grid is currently bound
            ' to.
            Dim dtrow0 As DataRow = CType(FLYSJC_TestHiddenDangerDataGrid_Last.ItemsSource, DataView).Table.NewRow()
            dtrow0("HiddenDangerID") = Guid.NewGuid().ToString
            dtrow0("ItemID") = TextBox_ItemID.Text.ToString
            ' This counts the current grid, not the _Last grid, so four rows there give 5. The
            ' save later overwrites SerialNumber with TextBox_serinumber.
            dtrow0("SerialNumber") = FLYSJC_TestHiddenDangerDataGrid.Items.Count + 1
            dtrow0("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
            ' HiddenDangerItem and YHSequenceNumber are left unset. The check and save buttons
            ' therefore stop on this row until its item is filled in.
            dtrow0("RecheckResult") = "不合格"
            dtrow0("RecheckDate") = "--"
            dtrow0("RecheckValue") = "--"
            dtrow0("LicenseNumber") = LicenseNumber
            ' Adding the row to the bound table makes it appear in the DataView, and therefore in
            ' the grid, at once.
            dtrow0.Table.Rows.Add(dtrow0)

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_YHdele_Last_Click(sender As Object, e As RoutedEventArgs) Handles Button_YHdele_Last.Click
        Try
            Dim drv As DataRowView = Nothing
            If MsgBox("真的要删除当前隐患项目吗？", vbYesNo + vbQuestion, SoftWare_Name) = MsgBoxResult.Yes Then
                ' With no selection drv is Nothing, and the Delete call raises an error that the
                ' Catch reports. Delete only marks the row in memory. The default view hides
                ' deleted rows, so the save loop, which reads the grid's Items, never sees them.
                drv = FLYSJC_TestHiddenDangerDataGrid_Last.SelectedItem
                drv.Delete()
                MsgBox("当前项目删除成功！", vbInformation, "提示")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Same fill rules as Button_YHCheck_Click, applied to the _Last grid's bound rows.
    ''' </summary>
    Private Sub Button_YHCheck_Last_Click(sender As Object, e As RoutedEventArgs) Handles Button_YHCheck_Last.Click
        Try
            If MsgBox("数据完整性检查是针对隐患项目、复检日期、复检结果等不完整的项目用: - -补全，请确定没有输入的项目是否需要补全？", vbYesNo + vbQuestion, SoftWare_Name) = MsgBoxResult.Yes Then
                Dim m As Integer = 0
                Dim drv As DataRowView = Nothing
                For m = 0 To (FLYSJC_TestHiddenDangerDataGrid_Last.Items.Count - 1)
                    drv = Nothing
                    drv = FLYSJC_TestHiddenDangerDataGrid_Last.Items(m)
                    If drv("HiddenDangerItem").ToString = "" Then
                        MsgBox("序号为： <" + drv("yhsequencenumber").ToString + "> 的隐患项目为空，请检查完整性！", vbInformation + vbOKOnly, "提示")
                        Exit Sub
                    End If
                    If drv("RecheckDate").ToString = "" Then
                        drv("RecheckDate") = "--"
                    End If
                    If drv("RecheckValue").ToString = "" Then
                        drv("RecheckValue") = "--"
                    End If
                    If drv("RecheckResult").ToString = "" Then
                        drv("RecheckResult") = "--"
                    End If

                Next
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_YHSave_Last_Click(sender As Object, e As RoutedEventArgs) Handles Button_YHSave_Last.Click
        Try
            Dim dbcon As OleDbConnection
            Dim dbdataset As DataSet
            Dim dbtable As DataTable
            Dim dtrow0 As DataRow
            Dim drv As DataRowView
            Dim reader1 As SqlClient.SqlDataReader = Nothing
            ' All validation happens while the table is being built. Any incomplete row exits
            ' before the submit call, so either every visible row is sent or none is.
            If MsgBox("请确定检测项目、数据输入完整，提交保存后在本页面不能再进行修改，确认吗？", vbYesNo + vbQuestion, SoftWare_Name) = MsgBoxResult.Yes Then
                dbtable = New DataTable("t1")
                dbtable.Clear()
                ' Slot 0 of the array is never filled. The loop adds slots 1 to 11, giving the
                ' table eleven string columns in that order.
                Dim Dbcolumn(11) As DataColumn
                Dbcolumn(1) = New DataColumn("HiddenDangerItem", System.Type.GetType("System.String")) '隐患项目
                Dbcolumn(2) = New DataColumn("RecheckDate", System.Type.GetType("System.String")) '复检日期
                Dbcolumn(3) = New DataColumn("RecheckValue", System.Type.GetType("System.String")) '复检结果数值
                Dbcolumn(4) = New DataColumn("RecheckResult", System.Type.GetType("System.String")) '复检结果
                Dbcolumn(5) = New DataColumn("HiddenDangerID", System.Type.GetType("System.String")) '隐患ID
                Dbcolumn(6) = New DataColumn("TestStandard1", System.Type.GetType("System.String"))
                Dbcolumn(7) = New DataColumn("YHSequenceNumber", System.Type.GetType("System.String")) '序号
                Dbcolumn(8) = New DataColumn("ItemID", System.Type.GetType("System.String"))
                Dbcolumn(9) = New DataColumn("GreatTime", System.Type.GetType("System.String"))
                Dbcolumn(10) = New DataColumn("SerialNumber", System.Type.GetType("System.String"))
                Dbcolumn(11) = New DataColumn("LicenseNumber", System.Type.GetType("System.String"))
                For n = 1 To 11
                    dbtable.Columns.Add(Dbcolumn(n))
                Next
                Dim m As Integer = 0
                For m = 0 To (FLYSJC_TestHiddenDangerDataGrid_Last.Items.Count - 1)

                    dtrow0 = dbtable.NewRow()
                    drv = FLYSJC_TestHiddenDangerDataGrid_Last.Items(m)
                    ' Unlike the check button, blanks here block the save rather than being
                    ' filled. Running the check first turns blank recheck fields into "--",
                    ' leaving only empty items to block.
                    If drv("HiddenDangerItem").ToString = "" Then
                        MsgBox("序号为： <" + drv("yhsequencenumber").ToString + "> 的隐患项目为空，请检查完整性！", vbInformation + vbOKOnly, "提示")
                        Exit Sub
                    End If
                    If drv("RecheckDate").ToString = "" Then
                        MsgBox("序号为： <" + drv("yhsequencenumber").ToString + "> 的复检日期为空，请检查完整性！", vbInformation + vbOKOnly, "提示")
                        Exit Sub
                    End If
                    If drv("RecheckValue").ToString = "" Then
                        MsgBox("序号为： <" + drv("yhsequencenumber").ToString + "> 的复检数据为空，请检查完整性！", vbInformation + vbOKOnly, "提示")
                        Exit Sub
                    End If
                    If drv("RecheckResult").ToString = "" Then
                        MsgBox("序号为： <" + drv("yhsequencenumber").ToString + "> 的复检结果为空，请检查完整性！", vbInformation + vbOKOnly, "提示")
                        Exit Sub
                    End If
                    ' Each saved row gets a new GUID instead of the loaded row's ID. The text box
                    ' is left holding the last GUID generated.
                    TextBox_HiddenDangerID_Last.Text = Guid.NewGuid().ToString
                    dtrow0("HiddenDangerID") = TextBox_HiddenDangerID_Last.Text
                    ' All rows are re-tagged with the current record's serial number. Rows loaded
                    ' from the earlier record are therefore saved under this one.
                    dtrow0("SerialNumber") = TextBox_serinumber.Text '上一级数据集的关联ID
                    dtrow0("YHSequenceNumber") = drv("YHSequenceNumber").ToString
                    dtrow0("HiddenDangerItem") = drv("HiddenDangerItem").ToString
                    dtrow0("RecheckDate") = drv("RecheckDate").ToString
                    dtrow0("RecheckValue") = drv("RecheckValue").ToString
                    dtrow0("RecheckResult") = drv("RecheckResult").ToString
                    dtrow0("TestStandard1") = drv("TestStandard1").ToString
                    dtrow0("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
                    dtrow0("ItemID") = TextBox_ItemID.Text.ToString
                    dtrow0("LicenseNumber") = LicenseNumber
                    dbtable.Rows.Add(dtrow0)
                Next
                Dim returnRecordsSpecified As Boolean = True
                dbdataset = New DataSet
                dbdataset.Tables.Add(dbtable)
                ' The whole table goes to the service in one call after every row has passed the
                ' checks.
                the_svc.EXESQL_insert_items(dbdataset, "", "", txtMsg, txtAffectRows, returnRecordsSpecified, 4, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                MsgBox("隐患记录数据保存成功！", vbInformation, "提示")
                ' After a successful save the entry panel is hidden, the tab control moves up to
                ' fill the space, and focus returns to the date-mode controls.
                WrapPanel10.Visibility = Windows.Visibility.Hidden
                TabControl2.Margin = New Thickness(0, -5, 0, 2)

                RadioButton_TestHiddenDanger_Date.Focus()
                TabItem1.Focus()
            ' This reload sits inside the confirmation block, so it runs only after a confirmed
            ' save and answering No keeps the grid and its unsaved rows.
            dbcon = New OleDb.OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True))
            dbcon.Open()
            ' OleDb binds "?" parameters by position, so the single AddWithValue supplies the
            ' serial number whatever its name. Unlike the combo query, no text escaping is needed.
            adapter.SelectCommand = New OleDbCommand("SELECT   *  FROM      FLYSJC_TestHiddenDanger  WHERE   SerialNumber= ? " & global_sql + " order by YHSequenceNumber", dbcon)
            adapter.SelectCommand.Parameters.AddWithValue("@SerialNumber", TextBox_serinumber.Text)
            ' The command builder derives insert, update and delete commands from this select for
            ' later use of the same adapter.
            builder = New OleDbCommandBuilder(adapter)
            ' Clearing first keeps Fill from appending to rows left from an earlier load.
            dada_item_yh.Clear()
            adapter.Fill(dada_item_yh)
            dbcon.Close()
            ' Rebinding to dada_item_yh replaces the in-memory table the edits were made on, so
            ' the grid now shows what the database returned.
            FLYSJC_TestHiddenDangerDataGrid_Last.ItemsSource = dada_item_yh.Tables(0).DefaultView
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub

End Class
