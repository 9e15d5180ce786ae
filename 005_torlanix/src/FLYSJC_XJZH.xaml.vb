' Handles this page's events for editing test-item values, units and standards, and for managing
' hidden-danger records held in the shared dataset dada_item_yh. The combo box drop-down handlers
' copy or append the chosen text into a matching text box. The add handlers build new rows with a
' fresh GUID, a sequence number one past the grid's row count and default recheck values, then add
' them to dada_item_yh.Tables(0). Deleting only marks a row; nothing reaches the database until
' the save handler checks every row and calls adapter_yh.Update, which writes added, changed and
' deleted rows in one pass. Every handler catches exceptions, resets the cursor and shows the
' message.
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Input
Imports Microsoft.VisualBasic.FileIO.FileSystem

Partial Public Class Page_FLYSJC_XJZH
    Inherits System.Windows.Controls.Page

    '****************************************************************************************************************************************************************
#Region "     检测项目数据行变更函数"


    ''' <summary>
    ''' Builds the measured value piece by piece. In VB, comparing a string with Nothing treats
    ''' Nothing as an empty string, so an empty box takes the choice as it is. A box that already
    ''' has text gets the choice appended, so "12" followed by picking "mm" gives "12mm".
    ''' </summary>
    Private Sub ComboBox_MeasureValue_M_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_MeasureValue_M.DropDownClosed
        Try
            If TextBox_MeasureValue_M.Text = Nothing Then
                TextBox_MeasureValue_M.Text = ComboBox_MeasureValue_M.Text

            Else
                TextBox_MeasureValue_M.Text = TextBox_MeasureValue_M.Text + ComboBox_MeasureValue_M.Text
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try

    End Sub
    ''' <summary>
    ''' Template rows are locked: when the template tag is "1", the handler warns and returns before
    ''' the unit box is touched.
    ''' </summary>
    Private Sub ComboBox_TestItemUnit_M_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_TestItemUnit_M.DropDownClosed
        Try
            If TextBox_TemplateTag_M.Text = "1" Then
                MsgBox("模板项目，不能更改！", vbInformation, "提示")
                Exit Sub
            End If
            ' Unlike the other drop-down handlers, both branches here replace the unit rather than
            ' append to it, so the box only ever holds the last unit chosen.
            If TextBox_TestItemUnit_M.Text = Nothing Then
                TextBox_TestItemUnit_M.Text = ComboBox_TestItemUnit_M.Text
            Else
                TextBox_TestItemUnit_M.Text = ComboBox_TestItemUnit_M.Text '只需补录一个单位
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Appends the chosen standard to any text already in the box, so several picks build one
    ''' combined string.
    ''' </summary>
    Private Sub ComboBox_TestStandard_L_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_TestStandard_L.DropDownClosed
        Try
            If TextBox_TestStandard_L.Text = Nothing Then
                TextBox_TestStandard_L.Text = ComboBox_TestStandard_L.Text

            Else
                TextBox_TestStandard_L.Text = TextBox_TestStandard_L.Text + ComboBox_TestStandard_L.Text
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try

    End Sub
    ''' <summary>
    ''' Works the same way as the M-side measured value handler, but writes to the L-side text box.
    ''' </summary>
    Private Sub ComboBox_MeasureValue_L_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_MeasureValue_L.DropDownClosed
        Try
            If TextBox_MeasureValue_L.Text = Nothing Then
                TextBox_MeasureValue_L.Text = ComboBox_MeasureValue_L.Text

            Else
                TextBox_MeasureValue_L.Text = TextBox_MeasureValue_L.Text + ComboBox_MeasureValue_L.Text
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try

    End Sub
    ''' <summary>
    ''' The L-side unit is appended to existing text, unlike the M-side unit handler, which replaces
    ''' it.
    ''' </summary>
    Private Sub ComboBox_TestItemUnit_L_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_TestItemUnit_L.DropDownClosed
        Try
            If TextBox_TestItemUnit_L.Text = Nothing Then
                TextBox_TestItemUnit_L.Text = ComboBox_TestItemUnit_L.Text

            Else
                TextBox_TestItemUnit_L.Text = TextBox_TestItemUnit_L.Text + ComboBox_TestItemUnit_L.Text
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try

    End Sub
    ''' <summary>
    ''' Enables the add button when the test-item grid has no rows. When rows exist, the button's
    ''' state is left as it was.
    ''' </summary>
    Private Sub TabItem_TestItemEdit_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles TabItem_TestItemEdit.MouseUp
        Try
            If FLYSJC_TestItemDataGrid.Items.Count < 1 Then Button_TestItemAdd_M.IsEnabled = True
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try

    End Sub
#End Region
    '****************************************************************************************************************************************************************
#Region "隐患项目管理"

    ''' <summary>
    ''' Adds a blank hidden-danger row that the user fills in on the form. Both branches build the
    ''' same row. Only the first row, added when the grid is empty, also reveals WrapPanel10, moves
    ''' TabControl2 down to make room, and copies the item ID into TextBox_yhitemid.
    ''' </summary>
    Private Sub Button_YHAddnew_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_YHAddnew.Click

        Dim dr2_item_yh As DataRow

        Try
            ' Stores the unit name in ItemName, which lives outside this method and may be read by
            ' other code.
            ItemName = TextBox_UnitName.Text

            If FLYSJC_TestHiddenDangerDataGrid.Items.Count = 0 Then
                WrapPanel10.Visibility = Windows.Visibility.Visible
                TabControl2.Margin = New Thickness(0, 22, 0, 2)
                '为隐患视图第一行加入检测对象ID
                TextBox_yhitemid.Text = TextBox_ItemID.Text
                '在DataSet新增加一行
                dr2_item_yh = dada_item_yh.Tables(0).NewRow

                dr2_item_yh.Item("HiddenDangerID") = Guid.NewGuid.ToString()
                dr2_item_yh.Item("HiddenDangerItem") = ""
                dr2_item_yh.Item("TestStandard1") = ""

                dr2_item_yh.Item("GreatTime") = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                dr2_item_yh.Item("SerialNumber") = TextBox_serinumber.Text.ToString()
                ' The sequence number is one past the rows the grid shows now. With 3 rows shown,
                ' the new row gets 4.
                dr2_item_yh.Item("YHSequenceNumber") = FLYSJC_TestHiddenDangerDataGrid.Items.Count + 1
                ' New rows start as "不合格" with "--" as the recheck date and value. These are
                ' non-empty, so the empty-field checks on save pass until the user clears them.
                dr2_item_yh.Item("RecheckResult") = "不合格"
                dr2_item_yh.Item("RecheckDate") = "--"
                dr2_item_yh.Item("RecheckValue") = "--"
                dr2_item_yh.Item("ItemID") = TextBox_ItemID.Text.ToString()
                dr2_item_yh.Item("LicenseNumber") = LicenseNumber
                ' The row only joins the in-memory table here. It is written to the database
                ' later, by the save handler's adapter_yh.Update.
                dada_item_yh.Tables(0).Rows.Add(dr2_item_yh)
                '初始设置新增行的隐患项目信息焦点
                TextBox_YHItem.Focus()
            Else
                '在DataSet新增加一行
                dr2_item_yh = dada_item_yh.Tables(0).NewRow

                dr2_item_yh.Item("HiddenDangerID") = Guid.NewGuid.ToString()
                dr2_item_yh.Item("HiddenDangerItem") = ""
                dr2_item_yh.Item("TestStandard1") = ""

                dr2_item_yh.Item("GreatTime") = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                dr2_item_yh.Item("SerialNumber") = TextBox_serinumber.Text.ToString()
                dr2_item_yh.Item("YHSequenceNumber") = FLYSJC_TestHiddenDangerDataGrid.Items.Count + 1
                dr2_item_yh.Item("RecheckResult") = "不合格"
                dr2_item_yh.Item("RecheckDate") = "--"
                dr2_item_yh.Item("RecheckValue") = "--"
                dr2_item_yh.Item("ItemID") = TextBox_ItemID.Text.ToString()
                dr2_item_yh.Item("LicenseNumber") = LicenseNumber
                dada_item_yh.Tables(0).Rows.Add(dr2_item_yh)
                '初始设置新增行的隐患项目信息焦点
                TextBox_YHItem.Focus()
            End If


        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Asks for confirmation, then marks the selected row as deleted in the dataset. The database
    ''' row is removed only when the save handler calls adapter_yh.Update.
    ''' </summary>
    Private Sub Button_YHdele_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_YHdele.Click
        Try
            Dim dr As DataRowView = Nothing
            If MsgBox("真的要删除当前隐患项目吗？", vbQuestion + vbYesNo, SoftWare_Name) = vbYes Then
                ' SelectedItem is taken as a DataRowView. With no selection, dr stays Nothing and
                ' the Delete call raises an error that the Catch reports.
                dr = FLYSJC_TestHiddenDangerDataGrid.SelectedItem
                dr.Delete()
            Else
                Exit Sub
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Saving runs in three steps: check every row, adjust its upload tag, then push the whole
    ''' dataset through the adapter. Answering No skips all of this.
    ''' </summary>
    Private Sub Button_YHSave_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_YHSave.Click

        Dim Dr As SqlDataReader = Nothing
        If MsgBox("请确定隐患项目、数据输入完整，确认吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, SoftWare_Name) = vbYes Then
            Dim pos As Integer = 0
            Dim rowview_YH As DataRowView   '为隐患数据定义变量
            Try

                '保存隐患数据
                For pos = 0 To FLYSJC_TestHiddenDangerDataGrid.Items.Count - 1
                    ' Each grid item is a DataRowView over a row of dada_item_yh.Tables(0). Edits
                    ' made through it change the dataset that Update writes.
                    rowview_YH = FLYSJC_TestHiddenDangerDataGrid.Items(pos)
                    '检查必须输入的数据完整性
                    If rowview_YH("HiddenDangerItem").ToString() = "" Then
                        MsgBox("序号为： <" & rowview_YH("yhsequencenumber").ToString() & "> 的隐患项目为空，请检查完整性！", vbInformation, "提示")
                        ' The first empty required field stops the whole save. No rows are
                        ' written, and rows checked earlier keep the upload tag changes made to
                        ' them so far.
                        Exit Sub
                    End If

                    If rowview_YH("RecheckDate").ToString() = "" Then
                        MsgBox("序号为： <" & rowview_YH("yhsequencenumber").ToString() & "> 的复检日期为空，请检查完整性！", vbInformation, "提示")
                        Exit Sub
                    End If

                    If rowview_YH("RecheckValue").ToString() = "" Then
                        MsgBox("序号为： <" & rowview_YH("yhsequencenumber").ToString() & "> 的复检数据为空，请检查完整性！", vbInformation, "提示")
                        Exit Sub
                    End If

                    If rowview_YH("RecheckResult").ToString() = "" Then
                        MsgBox("序号为： <" & rowview_YH("yhsequencenumber").ToString() & "> 的复检结果为空，请检查完整性！", vbInformation, "提示")
                        Exit Sub
                    End If

                    '恢复1为-1
                    If Not rowview_YH("uploadtag").ToString() = "1" Then
                    Else
                        ' Only a tag of exactly "1" is changed to -1. Any other value, including
                        ' empty, is left as it is.
                        rowview_YH("uploadtag") = -1
                    End If

                Next

                '向数据库更新隐患数据
                Dim CB_YH As OleDb.OleDbCommandBuilder = New OleDb.OleDbCommandBuilder(adapter_yh)
                ' The command builder produces insert, update and delete commands from
                ' adapter_yh's select command. Update then uses them for the added, modified and
                ' deleted rows in dada_item_yh.
                CB_YH.GetUpdateCommand()
                adapter_yh.Update(dada_item_yh)
                MsgBox("隐患记录数据保存成功！", vbInformation, "提示")

                '提示查看报告
                TabItem_Report.Visibility = Visibility.Visible
                ' After a successful save, the report tab is shown and made clickable. The
                ' hidden-danger panel is hidden, and TabControl2 moves back up to the margin it
                ' had before the first row was added.
                TabItem_Report.IsEnabled = True
                TabItem_Report.IsHitTestVisible = True
                WrapPanel10.Visibility = Windows.Visibility.Hidden
                TabControl2.Margin = New Thickness(0, -5, 0, 2)


            Catch ex As Exception
                Me.Cursor = Cursors.Arrow
                MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Copies the picked recheck date into the text box as yyyy-MM-dd. An empty picker leaves the
    ''' box unchanged. If CDate cannot parse the text, the Catch asks the user to type the date and
    ''' moves focus to the box.
    ''' </summary>
    Private Sub DatePicker_YHFJDate_CalendarClosed(sender As Object, e As System.Windows.RoutedEventArgs) Handles DatePicker_YHFJDate.CalendarClosed
        Try
            If Len(Trim(DatePicker_YHFJDate.Text)) > 0 Then
                TextBox_YHFJDate.Text = Format(CDate(DatePicker_YHFJDate.Text), "yyyy-MM-dd")
                TextBox_YHFJDate.Focus()
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message & "请手动填写日期，日期格式为：yyyy-MM-dd！", vbCritical, SoftWare_Name)
            TextBox_YHFJDate.Focus()
        End Try
    End Sub
    ''' <summary>
    ''' Behaviour depends on the radio buttons. "Date" mode adds a new hidden-danger row built from
    ''' the double-clicked test item. "Item" mode needs the previous record's grid to have rows, and
    ''' fills the previous-record text boxes from the selected test item.
    ''' </summary>
    Private Sub FLYSJC_TestItemDataGrid_YH_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles FLYSJC_TestItemDataGrid_YH.MouseDoubleClick

        Dim dr2_item_yh As DataRow
        Dim dr2_item_check As DataRow

        Try

            ' The two modes are checked in separate If blocks, so each block runs on its own radio
            ' button alone.
            If RadioButton_TestHiddenDanger_Date.IsChecked = True Then
                '在DataSet新增加一行
                dr2_item_yh = dada_item_yh.Tables(0).NewRow
                dr2_item_yh.Item("HiddenDangerID") = Guid.NewGuid.ToString()
                ' Item name, standard and serial number come from the selected row of the
                ' test-item grid. This is unlike the add button, which leaves them empty and uses
                ' the page's serial number.
                dr2_item_yh.Item("HiddenDangerItem") = FLYSJC_TestItemDataGrid_YH.SelectedItem("TestItem").ToString()
                dr2_item_yh.Item("TestStandard1") = FLYSJC_TestItemDataGrid_YH.SelectedItem("TestStandard").ToString()
                dr2_item_yh.Item("GreatTime") = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                dr2_item_yh.Item("SerialNumber") = FLYSJC_TestItemDataGrid_YH.SelectedItem("SerialNumber").ToString()
                dr2_item_yh.Item("YHSequenceNumber") = FLYSJC_TestHiddenDangerDataGrid.Items.Count + 1
                dr2_item_yh.Item("RecheckResult") = "不合格"
                dr2_item_yh.Item("RecheckDate") = "--"
                dr2_item_yh.Item("RecheckValue") = "--"
                dr2_item_yh.Item("LicenseNumber") = LicenseNumber
                dada_item_yh.Tables(0).Rows.Add(dr2_item_yh)

                '初始设置新增行的隐患项目信息焦点
                TextBox_YHItem.Focus()
            End If

            If RadioButton_TestHiddenDanger_Item.IsChecked = True Then
                '增加"上一次隐患记录行"数据，便于用户直接增加隐患子项目    2017.4.19  修复Bug 1.13
                If FLYSJC_TestHiddenDangerDataGrid_Last.Items.Count = 0 Then
                    MsgBox("请导入上一次隐患内容后再添加隐患项目！", vbInformation, "提示")
                    Exit Sub
                End If
                '在DataSet新增加一行
                dr2_item_check = dada_item_yh.Tables(0).NewRow

                dr2_item_check.Item("HiddenDangerID") = Guid.NewGuid.ToString()
                dr2_item_check("YHSequenceNumber") = FLYSJC_TestHiddenDangerDataGrid.Items.Count + 1
                dr2_item_check("GreatTime") = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                dr2_item_check("SerialNumber") = TextBox_serinumber.Text.ToString()
                dr2_item_check("HiddenDangerItem") = FLYSJC_TestHiddenDangerDataGrid_Last.SelectedItem("HiddenDangerItem").ToString()
                dr2_item_check("TestStandard1") = FLYSJC_TestHiddenDangerDataGrid_Last.SelectedItem("TestStandard1").ToString()
                dr2_item_check("RecheckResult") = FLYSJC_TestHiddenDangerDataGrid_Last.SelectedItem("RecheckResult").ToString()
                dr2_item_check("RecheckDate") = FLYSJC_TestHiddenDangerDataGrid_Last.SelectedItem("RecheckDate").ToString()
                dr2_item_check("RecheckValue") = FLYSJC_TestHiddenDangerDataGrid_Last.SelectedItem("RecheckValue").ToString()
                dr2_item_check.Item("LicenseNumber") = LicenseNumber

                TextBox_Greattime_Last.Text = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                TextBox_yhitemid_Last.Text = TextBox_ItemID.Text
                ' Shows how many rows the previous-record grid holds.
                TextBox_YHID_Last.Text = FLYSJC_TestHiddenDangerDataGrid_Last.Items.Count
                TextBox_YHItem_Last.Text = FLYSJC_TestItemDataGrid_YH.SelectedItem("TestItem").ToString()
                TextBox_YHStandard_Last.Text = FLYSJC_TestItemDataGrid_YH.SelectedItem("TestStandard").ToString()
                TextBox_YHResult_Last.Text = "不合格"
                TextBox_YHFJDate_Last.Text = "--"
                TextBox_YHValue_Last.Text = "--"

                '初始设置新增行的隐患项目信息焦点
                TextBox_YHItem_Last.Focus()
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try


    End Sub
    ''' <summary>
    ''' Does the same work as the double-click handler. In "Date" mode it also sets ItemID from the
    ''' page. In "Item" mode it only fills the previous-record text boxes, including a new GUID and
    ''' the page's serial number, without building a row.
    ''' </summary>
    Private Sub Menu_FLDQJC_YHADD_AddMenu(sender As Object, e As System.Windows.RoutedEventArgs)
        Dim dr2_item_yh As DataRow
        Try
            If RadioButton_TestHiddenDanger_Date.IsChecked = True Then
                '在DataSet新增加一行
                dr2_item_yh = dada_item_yh.Tables(0).NewRow
                dr2_item_yh.Item("HiddenDangerID") = Guid.NewGuid.ToString()
                dr2_item_yh.Item("ItemID") = TextBox_ItemID.Text.ToString()
                ' Reads SelectedItem from the test-item grid. With no selected row, this raises an
                ' error that the Catch reports, and no row is added.
                dr2_item_yh.Item("SerialNumber") = FLYSJC_TestItemDataGrid_YH.SelectedItem("SerialNumber").ToString()
                dr2_item_yh.Item("YHSequenceNumber") = FLYSJC_TestHiddenDangerDataGrid.Items.Count + 1
                dr2_item_yh.Item("HiddenDangerItem") = FLYSJC_TestItemDataGrid_YH.SelectedItem("TestItem").ToString()
                dr2_item_yh.Item("TestStandard1") = FLYSJC_TestItemDataGrid_YH.SelectedItem("TestStandard").ToString()
                dr2_item_yh.Item("RecheckDate") = "--"
                dr2_item_yh.Item("RecheckValue") = "--"
                dr2_item_yh.Item("RecheckResult") = "不合格"
                dr2_item_yh.Item("GreatTime") = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                dr2_item_yh.Item("LicenseNumber") = LicenseNumber

                dada_item_yh.Tables(0).Rows.Add(dr2_item_yh)
                '初始设置新增行的隐患项目信息焦点
                TextBox_YHItem.Focus()
            End If
            If RadioButton_TestHiddenDanger_Item.IsChecked = True Then
                '增加"上一次隐患记录行"数据，便于用户直接增加隐患子项目    2017.4.19  修复Bug 1.13
                If FLYSJC_TestHiddenDangerDataGrid_Last.Items.Count = 0 Then
                    MsgBox("请导入上一次隐患内容后再添加隐患项目！", vbInformation, "提示")
                    Exit Sub
                End If

                '隐患复验界面
                TextBox_HiddenDangerID_Last.Text = Guid.NewGuid.ToString()
                TextBox_serialnumber_yh_Last.Text = TextBox_serinumber.Text
                TextBox_Greattime_Last.Text = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                TextBox_yhitemid_Last.Text = TextBox_ItemID.Text
                TextBox_YHID_Last.Text = FLYSJC_TestHiddenDangerDataGrid_Last.Items.Count
                TextBox_YHItem_Last.Text = FLYSJC_TestItemDataGrid_YH.SelectedItem("TestItem").ToString()
                TextBox_YHStandard_Last.Text = FLYSJC_TestItemDataGrid_YH.SelectedItem("TestStandard").ToString()
                TextBox_YHResult_Last.Text = "不合格"
                TextBox_YHFJDate_Last.Text = "--"
                TextBox_YHValue_Last.Text = "--"

                '初始设置新增行的隐患项目信息焦点
                TextBox_YHItem_Last.Focus()

            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
#End Region

End Class
