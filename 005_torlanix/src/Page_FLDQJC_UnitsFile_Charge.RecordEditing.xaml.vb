' Handles the record-editing buttons for a unit's yearly charge records: moving through the charge
' grid, and adding, editing, cancelling, deleting and saving a record. Add and Edit set AddState
' to 1 and put the cost panel into edit mode. They also set isaddoredit to "1" or "2", which tells
' Save whether to build an INSERT or an UPDATE. Save and Cancel set AddState back to 2, and Add
' refuses to start while AddState is 1. UFChange_Basic holds the loaded charge table that the grid
' and the detail panels bind to, and Delete and Save reload it through the_svc.EXE_SQL_CAL. Every
' handler catches any exception, restores the arrow cursor and shows the message in a box titled
' SoftWare_Name.
Imports Microsoft.Win32
Imports C1.C1Excel
Imports C1.WPF.Excel
Imports System.Windows.Threading

Imports System.Printing
Imports System.Data.SqlClient
Imports TorlaLia.SyncNavigator.TxThirdPartyProvider

Imports System.Security.Cryptography
Imports System.Windows.Documents.Serialization
Imports System.Runtime.InteropServices
Imports System.Linq
Imports C1.WPF.DataGrid
Imports C1.WPF
Imports WinInterop = System.Windows.Interop
Imports MapInfo.Engine
Imports MapInfo.Data
Imports MapInfo.Geometry


Partial Public Class Page_FLDQJC_UnitsFile_Charge
    Inherits Page

    Private Sub button_first_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_first.Click
        Try
            ' The index is assigned only when the selection is not already on the first row.
            If Me.FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex <> 0 Then
                Me.FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex = 0
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '前一笔
    Private Sub Button_previous_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_previous.Click
        Try

            ' From the first row this asks for index -1; the grid decides what that means, and any
            ' exception it raises ends up in the Catch below.
            Me.FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex = Me.FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex - 1
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '后一笔
    Private Sub button_next_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_next.Click
        Try
            ' Past the last row this asks for an index equal to Items.Count; as with Previous, any
            ' exception goes to the Catch.
            Me.FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex = Me.FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex + 1
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    '最后一笔 
    Private Sub button_last_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_last.Click
        Try
            ' With an empty grid, Items.Count - 1 is -1.
            Me.FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex = Me.FLDQJC_UnitsFile_ChargeDataGrid.Items.Count - 1
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '新增
    Private Sub button_AddNew_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_AddNew.Click
        Try
            ' AddState is 1 while an add or edit is in progress, so a second Add cannot start
            ' until Save or Cancel sets it to 2.
            If AddState = 1 Then
                MsgBox("请结束当前操作（保存/取消）后，再进行添加操作！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            ' The question names the year currently in TextBox_Year, and answering No leaves the
            ' form untouched.
            If MsgBox("请确定是否要添加" & Me.TextBox_Year.Text & "年度收费信息？否则，请重新选择年度！", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                ' Save reads "1" as the signal to run an INSERT rather than an UPDATE.
                isaddoredit = "1"
                ' A fresh GUID is placed both in the text box and in the new local row, so the
                ' later INSERT uses the same ChargeID as the row shown in the grid.
                Me.TextBox_ChargeID.Text = System.Guid.NewGuid.ToString
                Dim newrow As DataRow
                ' The row is added only to the in-memory table; nothing reaches the database until
                ' Save runs.
                newrow = UFChange_Basic.Tables(0).NewRow
                newrow("ChargeID") = Me.TextBox_ChargeID.Text

                Me.UFChange_Basic.Tables(0).Rows.Add(newrow)
                dt_Change_DataView.Rows.Add() '解决绑定的DataGrid出现白笔
                ' Moving the selection to the last item brings the grid to the end, where the
                ' appended row appears when the view is unsorted.
                Me.FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex = Me.FLDQJC_UnitsFile_ChargeDataGrid.Items.Count - 1
                Me.TextBox_detectionunit.Text = DetectionUnit
                Me.TextBox_detectionunitcode.Text = DetectionUnit_Code
                ' The cost panel becomes editable, but the unit name stays read-only because it is
                ' filled from the units grid below.
                Is_Edit(Me.WrapPanel_UnitsFile_Cost, True)
                Me.TextBox_Unitname.IsReadOnly = True
                Me.Button_IsEnable(False)

                Me.Button1.IsEnabled = True
                Me.Button2.IsEnabled = True
                Me.Button3.IsEnabled = True
                ' A unit must be selected in FLDQJC_UnitsFileDataGrid. Otherwise SelectedItem is
                ' Nothing, the indexer throws, and the Catch reports the error partway through the
                ' add.
                Me.TextBox_UnitID.Text = Me.FLDQJC_UnitsFileDataGrid.SelectedItem("UnitID").ToString
                Me.TextBox_Unitname.Text = Me.FLDQJC_UnitsFileDataGrid.SelectedItem("unitname").ToString

                ' The query sums chargesum for the selected unit over account rows whose
                ' serialnumber contains the year text, with single quotes doubled. For example, a
                ' year text of 2023 produces the pattern '%2023%'.
                DataSet_AdjustCost = the_svc.EXE_SQL_CAL("", "select sum(chargesum) as chargesum from fldqjc_account where unitid = '" & Replace(Me.FLDQJC_UnitsFileDataGrid.SelectedItem("UnitID").ToString, "'", "''") & "' and serialnumber like '%" & Replace(Me.TextBox_Year.Text, "'", "''") & "%'", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' SUM always returns one row, and with no matching rows its value is NULL.
                ' DBNull.ToString gives an empty string, so both cost boxes become empty and Save
                ' writes NULL for them.
                Me.TextBox_AdjustCost.Text = DataSet_AdjustCost.Tables(0).Rows.Item(0).Item("chargesum").ToString
                Me.TextBox_ReceivableCost.Text = DataSet_AdjustCost.Tables(0).Rows.Item(0).Item("chargesum").ToString

                Me.TextBox_Test_Year.Text = Me.TextBox_Year.Text

                Me.TextBox_DataAddnew_Operator.Text = LoginName
                ' This format is what Save later parses with CDate and writes back in the same
                ' layout.
                Me.TextBox_DataAddnew_Time.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")
                ' AddState is set only after every step above has succeeded, so an exception
                ' earlier leaves Add available to run again.
                Me.AddState = 1
            Else
                Exit Sub
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub
    '取消
    Private Sub button_cancel_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_cancel.Click
        Try
            ' AddState 2 releases the lock that Add checks.
            AddState = 2
            Is_Edit(Me.WrapPanel_UnitsFile_Cost, False)
            Me.Button_IsEnable(True)

            Me.Button1.IsEnabled = False
            Me.Button2.IsEnabled = False
            Me.Button3.IsEnabled = False
            Me.Button23.IsEnabled = False
            ' The archive button is touched only when Limits_Print is True; otherwise its state is
            ' left as it was.
            If Limits_Print = True Then
                Me.Button_archive.IsEnabled = False
            End If
            ' The four containers are pointed back at the grid's current row so that their bound
            ' fields follow that record again.
            Me.GridChange.DataContext = Me.FLDQJC_UnitsFile_ChargeDataGrid.SelectedItem
            Me.WrapPanel14.DataContext = Me.FLDQJC_UnitsFile_ChargeDataGrid.SelectedItem
            Me.Grid3.DataContext = Me.FLDQJC_UnitsFile_ChargeDataGrid.SelectedItem
            Me.WrapPanel_UnitsFile_Cost.DataContext = Me.FLDQJC_UnitsFile_ChargeDataGrid.SelectedItem
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub button_edit_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_edit.Click
        Try
            ' Edit asks for no confirmation and does not check AddState. It works on whichever
            ' charge row is currently selected, and "2" makes Save run an UPDATE keyed on that
            ' row.
            AddState = 1
            Is_Edit(Me.WrapPanel_UnitsFile_Cost, True)
            isaddoredit = "2"
            Me.TextBox_Unitname.IsReadOnly = True
            Me.Button_IsEnable(False)

            Me.Button1.IsEnabled = True
            Me.Button2.IsEnabled = True
            Me.Button3.IsEnabled = True
            ' The net effect of these three assignments is that Button23 ends up enabled.
            Me.Button23.IsEnabled = True
            Me.Button23.IsEnabled = False
            Me.Button23.IsEnabled = True

            ' These boxes are locked during an edit. The UPDATE in Save still writes their current
            ' text, so the stored values are kept as they are shown.
            Me.TextBox_testdate.IsReadOnly = True
            Me.TextBox_reportstate.IsReadOnly = True
            Me.TextBox_reportnumber.IsReadOnly = True
            Me.TextBox_industrytype.IsReadOnly = True
            Me.TextBox_AdjustCost.IsReadOnly = True
            Me.TextBox_Unitname2.IsReadOnly = True
            ' The operator and time are overwritten, so after a save the DataAddnew fields record
            ' the last editor and the edit time, not the creator.
            Me.TextBox_DataAddnew_Operator.Text = LoginName
            Me.TextBox_DataAddnew_Time.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")
            If Limits_Print = True Then
                Me.Button_archive.IsEnabled = True
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub button_dele_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_dele.Click
        Try
            If MsgBox("真的要删除这条记录吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                ' The row is deleted by its ChargeID with global_sql appended to the WHERE clause.
                ' The reload on the next line narrows the table to this detection unit, the
                ' selected unit and the year text.
                the_svc.EXE_SQL_CAL("", "Delete FROM FLDQJC_UnitsFile_Charge Where ChargeID='" & Replace(Me.FLDQJC_UnitsFile_ChargeDataGrid.SelectedItem("ChargeID").ToString, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                Me.UFChange_Basic = the_svc.EXE_SQL_CAL("", "Select * From FLDQJC_UnitsFile_Charge Where DetectionUnit_Code='" & Replace(DetectionUnit_Code, "'", "''") & "' and UnitID ='" & Replace(Me.FLDQJC_UnitsFileDataGrid.SelectedItem("UnitID").ToString, "'", "''") & "' and Test_Year='" & Replace(Me.TextBox_Year.Text, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                Me.FLDQJC_UnitsFile_ChargeDataGrid.ItemsSource = UFChange_Basic.Tables(0).DefaultView
                Me.FLDQJC_UnitsFile_ChargeDataGrid.ItemsSource = UFChange_Basic.Tables(0).DefaultView
                ' All four containers bind to the whole DefaultView, so they show its current row,
                ' which is the first one after the selection below.
                Me.GridChange.DataContext = UFChange_Basic.Tables(0).DefaultView
                Me.WrapPanel14.DataContext = UFChange_Basic.Tables(0).DefaultView
                Me.Grid3.DataContext = UFChange_Basic.Tables(0).DefaultView
                Me.WrapPanel_UnitsFile_Cost.DataContext = UFChange_Basic.Tables(0).DefaultView
                Me.FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex = 0

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub button_save_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_save.Click
        ' Each of these strings holds a ready-made SQL fragment: either the keyword NULL or a
        ' quoted literal.
        Dim A9, A10, A11, A12, A13, A15, D1, D2, D3, D4 As String
        Try
            ' AddState is reset before validation, so even an early Exit Sub on a failed check
            ' releases the add/edit lock.
            AddState = 2
            If Me.TextBox_Unitname.Text = "" Then
                MsgBox("单位名称不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_Unitname.Focus()
                Exit Sub
            End If
            If Me.TextBox_PreviousYearCost.Text = "" Then
                MsgBox("上年度检测费不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_PreviousYearCost.Focus()
                Exit Sub
            End If
            ' An empty box becomes NULL. Otherwise CDate parses the text using the current culture
            ' and it is rewritten as yyyy-MM-dd HH:mm:ss in quotes. Text that CDate cannot parse
            ' throws, and nothing is saved.
            If Me.TextBox_DataAddnew_Time.Text = "" Or Me.TextBox_DataAddnew_Time.Text Is Nothing Then
                Me.TextBox_DataAddnew_Time.Text = Nothing
                D1 = "NULL"
            Else
                D1 = "'" & Format(CDate(Me.TextBox_DataAddnew_Time.Text), "yyyy-MM-dd HH:mm:ss") & "'"
            End If
            If Me.TextBox_ChargesDate.Text = "" Or Me.TextBox_ChargesDate.Text Is Nothing Then
                Me.TextBox_ChargesDate.Text = Nothing
                D2 = "NULL"
            Else
                D2 = "'" & Format(CDate(Me.TextBox_ChargesDate.Text), "yyyy-MM-dd HH:mm:ss") & "'"
            End If
            If Me.TextBox_InvoiceDate.Text = "" Or Me.TextBox_InvoiceDate.Text Is Nothing Then
                Me.TextBox_InvoiceDate.Text = Nothing
                D3 = "NULL"
            Else
                D3 = "'" & Format(CDate(Me.TextBox_InvoiceDate.Text), "yyyy-MM-dd HH:mm:ss") & "'"
            End If
            If Me.TextBox_testdate.Text = "" Or Me.TextBox_testdate.Text Is Nothing Then
                Me.TextBox_testdate.Text = Nothing
                D4 = "NULL"
            Else
                D4 = "'" & Format(CDate(Me.TextBox_testdate.Text), "yyyy-MM-dd HH:mm:ss") & "'"
            End If

            ' Cost values are also sent as quoted strings, with any single quote doubled (for
            ' example a'b becomes 'a''b'), and the database converts them to the column type.
            If Me.TextBox_PreviousYearCost.Text = "" Or Me.TextBox_PreviousYearCost.Text Is Nothing Then
                Me.TextBox_PreviousYearCost.Text = Nothing
                A9 = "NULL"
            Else A9 = "'" & Replace(Me.TextBox_PreviousYearCost.Text, "'", "''") & "'"
            End If

            If Me.TextBox_AdjustCost.Text = "" Or Me.TextBox_AdjustCost.Text Is Nothing Then
                Me.TextBox_AdjustCost.Text = Nothing
                A10 = "NULL"
            Else A10 = "'" & Replace(Me.TextBox_AdjustCost.Text, "'", "''") & "'"
            End If

            If Me.TextBox_ReceivableCost.Text = "" Or Me.TextBox_ReceivableCost.Text Is Nothing Then
                Me.TextBox_ReceivableCost.Text = Nothing
                A12 = "NULL"
            Else A12 = "'" & Replace(Me.TextBox_ReceivableCost.Text, "'", "''") & "'"
            End If


            If Me.TextBox_ReceiptsCost.Text = "" Or Me.TextBox_ReceiptsCost.Text Is Nothing Then
                Me.TextBox_ReceiptsCost.Text = Nothing
                A11 = "NULL"
            Else A11 = "'" & Replace(Me.TextBox_ReceiptsCost.Text, "'", "''") & "'"
            End If

            If Me.TextBox_InvoiceValue.Text = "" Or Me.TextBox_InvoiceValue.Text Is Nothing Then
                Me.TextBox_InvoiceValue.Text = Nothing
                A13 = "NULL"
            Else A13 = "'" & Replace(Me.TextBox_InvoiceValue.Text, "'", "''") & "'"
            End If


            If Me.TextBox_number.Text = "" Or Me.TextBox_number.Text Is Nothing Then
                Me.TextBox_number.Text = Nothing
                A15 = "NULL"
            Else A15 = "'" & Replace(Me.TextBox_number.Text, "'", "''") & "'"
            End If

            ' The wait cursor is cleared at the end of the Try, or in the Catch if an exception
            ' occurs.
            Me.Cursor = Cursors.Wait
            If Limits_Print = True Then
                Me.Button_archive.IsEnabled = False
            End If
            If isaddoredit = "1" Then '添加
                '添加数据操作
                txtMsg = Nothing
                txtAffectRows = 0
                ' GPS_E, GPS_N, BranchName and CurrentStatus are written as null, and SiteName
                ' comes from TextBox_Unitname2. Test_Year is taken from the current clock year,
                ' not from a text box.
                the_svc.EXE_SQL_CAL("", "insert into  FLDQJC_UnitsFile_Charge (ChargeID,UnitID,UnitName,GPS_E,GPS_N,BranchName,SiteName,PreviousYearCost,AdjustCost,AdjustPerson,ReceivableCost,ReceiptsCost,BargainPerson,ChargesDate,InvoiceValue,InvoiceDate,InvoicePerson,InvoiceNo,ResponsiblePerson,TestPopedom,Remark,DetectionUnit_Code,DetectionUnit,Test_Year,DataAddnew_Operator,DataAddnew_Time,TestDate,CurrentStatus,report_number,Industry_Type,CurrentStatus_name,The_archive,LicenseNumber) values ('" & Replace(Me.TextBox_ChargeID.Text, "'", "''") & "','" & Replace(Me.TextBox_UnitID.Text, "'", "''") & "', '" & Replace(Me.TextBox_Unitname.Text, "'", "''") & "', null,null,null, '" & Replace(Me.TextBox_Unitname2.Text, "'", "''") & "'," & A9 & ", " & A10 & ", '" & Replace(Me.TextBox_AdjustPerson.Text, "'", "''") & "', " & A12 & "," & A11 & ", '" & Replace(Me.TextBox_BargainPerson.Text, "'", "''") & "'," & D2 & ", " & A13 & "," & D3 & ", '" & Replace(Me.TextBox_InvoicePerson.Text, "'", "''") & "'," & A15 & ", '" & Replace(Me.TextBox_ResponsiblePerson.Text, "'", "''") & "','" & Replace(Me.TextBox_TestPopedom.Text, "'", "''") & "', '" & Replace(Me.TextBox_Remark.Text, "'", "''") & "','" & Replace(Me.TextBox_detectionunitcode.Text, "'", "''") & "', '" & Replace(Me.TextBox_detectionunit.Text, "'", "''") & "','" & CStr(Year(Now)) & "','" & Replace(Me.TextBox_DataAddnew_Operator.Text, "'", "''") & "', " & D1 & "," & D4 & ", null,'" & Replace(Me.TextBox_reportnumber.Text, "'", "''") & "','" & Replace(Me.TextBox_industrytype.Text, "'", "''") & "', '" & Replace(Me.TextBox_reportstate.Text, "'", "''") & "','" & Replace(Me.TextBox_the_archive.Text, "'", "''") & "','" & Replace(LicenseNumber, "'", "''") & "')", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            End If

            If isaddoredit = "2" Then '编辑
                txtMsg = Nothing
                txtAffectRows = 0
                ' The UPDATE matches both the UnitID and the ChargeID of the selected grid row,
                ' plus global_sql. ChargeID, UnitID, Test_Year and the detection-unit columns are
                ' left unchanged.
                the_svc.EXE_SQL_CAL("", "Update FLDQJC_UnitsFile_Charge set UnitName='" & Replace(Me.TextBox_Unitname.Text, "'", "''") & "', SiteName='" & Replace(Me.TextBox_Unitname2.Text, "'", "''") & "',PreviousYearCost=" & A9 & ", AdjustCost=" & A10 & ",AdjustPerson='" & Replace(Me.TextBox_AdjustPerson.Text, "'", "''") & "', ReceivableCost=" & A12 & ",ReceiptsCost=" & A11 & ", BargainPerson='" & Replace(Me.TextBox_BargainPerson.Text, "'", "''") & "',ChargesDate=" & D2 & ", InvoiceValue=" & A13 & ",InvoiceDate=" & D3 & ", InvoicePerson='" & Replace(Me.TextBox_InvoicePerson.Text, "'", "''") & "',InvoiceNo=" & A15 & ", ResponsiblePerson='" & Replace(Me.TextBox_ResponsiblePerson.Text, "'", "''") & "',TestPopedom='" & Replace(Me.TextBox_TestPopedom.Text, "'", "''") & "', Remark='" & Replace(Me.TextBox_Remark.Text, "'", "''") & "',DataAddnew_Operator='" & Replace(Me.TextBox_DataAddnew_Operator.Text, "'", "''") & "', DataAddnew_Time=" & D1 & ",TestDate=" & D4 & ",report_number='" & Replace(Me.TextBox_reportnumber.Text, "'", "''") & "', Industry_Type='" & Replace(Me.TextBox_industrytype.Text, "'", "''") & "',CurrentStatus_name='" & Replace(Me.TextBox_reportstate.Text, "'", "''") & "', The_archive='" & Replace(Me.TextBox_the_archive.Text, "'", "''") & "' Where UnitID='" & Replace(Me.FLDQJC_UnitsFile_ChargeDataGrid.SelectedItem("UnitID").ToString, "'", "''") & "' And  ChargeID ='" & Replace(Me.FLDQJC_UnitsFile_ChargeDataGrid.SelectedItem("ChargeID").ToString, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            End If
            ' Success means txtMsg exactly equals this text. On any other value, isaddoredit is
            ' kept, so pressing Save again repeats the same insert or update.
            If txtMsg = "执行成功！" Then
                MsgBox("检测基本信息保存成功！", MsgBoxStyle.Information, "提示")
                ' This reload filters only by detection unit code and global_sql, unlike the
                ' reload after a delete, and the grid's ItemsSource is not reassigned here.
                Me.UFChange_Basic = the_svc.EXE_SQL_CAL("", "SELECT * FROM FLDQJC_UnitsFile_Charge WHERE DetectionUnit_Code ='" & Replace(DetectionUnit_Code, "'", "''") & "' " & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                Me.Button_IsEnable(True)
                Is_Edit(Me.WrapPanel_UnitsFile_Cost, False)
                Me.Button1.IsEnabled = False
                Me.Button2.IsEnabled = False
                Me.Button3.IsEnabled = False
                ' Once cleared, isaddoredit matches neither branch, so another Save without a new
                ' Add or Edit runs no statement.
                isaddoredit = ""
            Else
                MsgBox("检测基本信息保存失败！", MsgBoxStyle.Information, "提示")
            End If

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
End Class
