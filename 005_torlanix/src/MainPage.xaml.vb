' Manages the hidden-danger items of a site's previous inspection. Choosing the radio button lists
' that site's tested records in ComboBox_Date, and closing the drop-down loads the chosen record's
' items into FLDQJC_TestHiddenDangerDataGrid_Last. The grid's DataView is the working copy: add,
' delete and the completeness check all change its table directly. Saving copies every visible row
' into a new table, sends it through the_svc, then reloads the grid from the database by the
' serial number in Label_Serialnumber. Adding rows needs a loaded grid, so the radio button and
' the drop-down come first.
Imports torlanix.SVC
Imports System.Security.Cryptography
Imports System.Data
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System
Imports ESCAN.IO_NET
Imports TX_Tvitem
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page


#Region "Fields"
    ''' <summary>
    ''' Passed as the third argument to GetConnectionStrings when the save reloads the grid.
    ''' </summary>
    Dim Read_The_Net_Type As String
    ''' <summary>
    ''' Rebuilt over adapter after each reload, so the insert, update and delete commands it derives
    ''' follow that reload's SELECT.
    ''' </summary>
    Private builder As OleDbCommandBuilder
    ''' <summary>
    ''' Filled by the reload after a save. Its first table backs the last-inspection grid after that
    ''' reload.
    ''' </summary>
    Dim dada_item_yh As DataSet
#End Region




















    ''' <summary>
    ''' Lists the selected site's records with TestMark '1' so one can be picked in ComboBox_Date.
    ''' </summary>
    Private Sub RadioButton_TestHiddenDanger_Item_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_TestHiddenDanger_Item.Click
        Try
            TabItem2.Focus()
            ComboBox_Date.Visibility = Windows.Visibility.Visible
            Dim the_ds As DataSet
            Dim fsuccess As Boolean
            ' With no site row selected, SelectedItem is Nothing and this indexer throws, which
            ' lands in the Catch and shows the message instead of loading anything.
            If FLJC_BasicInformationDataGrid.SelectedItem("SiteID").ToString.Length > 0 Then
                fsuccess = True
                ' The site ID is embedded as a SQL literal with each quote doubled, so a value A'B
                ' is sent as 'A''B'. global_sql is appended after the fixed conditions.
                the_ds = the_svc.EXE_SQL_CAL("", _
                                                         "SELECT   * " _
                                                         & "FROM       FLDQJC_BasicInformation " _
                                                         & "WHERE   SiteID='" + FLJC_BasicInformationDataGrid.SelectedItem("SiteID").ToString.Replace("'", "''") + "'" _
                                                       + " and TestMark='1'" + global_sql, txtMsg, txtAffectRows, fsuccess, False, fsuccess, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ' Each record in the combo carries the SerialNumber that the drop-down handler
                ' uses as its key.
                ComboBox_Date.ItemsSource = the_ds.Tables(0).DefaultView
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the hidden-danger rows of the record chosen in ComboBox_Date. Closing the drop-down
    ''' with nothing chosen makes SelectedItem Nothing, and the resulting exception is shown by the
    ''' Catch.
    ''' </summary>
    Private Sub ComboBox_Date_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox_Date.DropDownClosed
        Try
            Dim the_ds As DataSet
            Dim fsuccess As Boolean
            fsuccess = True
            the_ds = the_svc.EXE_SQL_CAL("", _
                                                     "SELECT   * " _
                                                     & "FROM       FLDQJC_TestHiddenDanger " _
                                                     & "WHERE  " _
                                                     & "SerialNumber='" + ComboBox_Date.SelectedItem("SerialNumber").ToString.Replace("'", "''") + "'" + global_sql, txtMsg, txtAffectRows, fsuccess, False, fsuccess, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            ' This DataView is what the add, delete, check and save handlers all work on.
            FLDQJC_TestHiddenDangerDataGrid_Last.ItemsSource = the_ds.Tables(0).DefaultView
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the picked date into the read-only text box in yyyy-MM-dd form. When CDate cannot
    ''' parse the picker text, the message asks for that format.
    ''' </summary>
    Private Sub DatePicker_YHFJDate_Last_CalendarClosed(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles DatePicker_YHFJDate_Last.CalendarClosed
        Try
            If Len(Trim(DatePicker_YHFJDate_Last.Text)) > 0 Then
                TextBox_YHFJDate_Last.Text = Format(CDate(DatePicker_YHFJDate_Last.Text), "yyyy-MM-dd")
                TextBox_YHFJDate_Last.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message & "请手动填写日期，日期格式为：yyyy-MM-dd！", MsgBoxStyle.Critical, SoftWare_Name)
            TextBox_YHFJDate_Last.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Unlocks the item, ID, value and result boxes for editing. The recheck date box stays
    ''' read-only, so its text comes from the date picker handler rather than typing.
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
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_YHAddnew_Last_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Button_YHAddnew_Last.Click
        Try
            ' An empty grid may have no DataView behind it, and the CType below would then fail,
            ' so adding is refused until items are loaded.
            If FLDQJC_TestHiddenDangerDataGrid_Last.Items.Count = 0 Then
                MsgBox("请导入上一次隐患内容后再添加隐患项目！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            ' The new row goes into the table behind the last-inspection grid's view.
            Dim the_newrow As DataRow = CType(FLDQJC_TestHiddenDangerDataGrid_Last.ItemsSource, DataView).Table.NewRow()
            ' Every new row gets its own GUID as HiddenDangerID.
            the_newrow("HiddenDangerID") = System.Guid.NewGuid.ToString
            the_newrow("SiteYearID") = TextBox_SiteYearID.Text
            the_newrow("GreatTime") = Format(Now(), "yyyy-MM-dd HH:mm:ss")
            the_newrow("SerialNumber") = Label_Serialnumber.Content
            ' Numbered after the rows in the last-inspection grid. With 4 rows there the new row
            ' gets 5.
            the_newrow("YHSequenceNumber") = FLDQJC_TestHiddenDangerDataGrid_Last.Items.Count + 1
            ' The new row starts with a fixed failing result and '--' placeholders for date and
            ' value. This lets it pass the save's empty-field checks without further input.
            the_newrow("RecheckResult") = "不合格"
            the_newrow("RecheckDate") = "--"
            the_newrow("RecheckValue") = "--"
            the_newrow("LicenseNumber") = LicenseNumber
            CType(FLDQJC_TestHiddenDangerDataGrid_Last.ItemsSource, DataView).Table.Rows.Add(the_newrow)

            ' This GUID is generated separately, so the box does not show the HiddenDangerID
            ' stored in the new row.
            TextBox_HiddenDangerID_Last.Text = System.Guid.NewGuid.ToString
            TextBox_serialnumber_yh_Last.Text = Label_Serialnumber.Content
            ' Shows the last-inspection grid's row count, which after the add is the new row's
            ' sequence number.
            TextBox_YHID_Last.Text = FLDQJC_TestHiddenDangerDataGrid_Last.Items.Count
            TextBox_YHSerialNumber_Last.Text = Label_Serialnumber.Content
            TextBox_greattime_Last.Text = Format(Now(), "yyyy-MM-dd HH:mm:ss")
            TextBox_YHResult_Last.Text = "不合格"
            TextBox_YHFJDate_Last.Text = "--"
            TextBox_YHValue_Last.Text = "--"
            TextBox_YHItem_Last.Focus()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' DataRowView.Delete removes a newly added row outright and marks a loaded row as Deleted.
    ''' Either way the row drops out of the default view, so the save loop never sees it.
    ''' </summary>
    Private Sub Button_YHdele_Last_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Button_YHdele_Last.Click
        Try
            Dim drv As DataRowView = Nothing

            ' If no row is selected, drv is Nothing, Delete throws, and only the error message
            ' appears.
            If MsgBox("真的要删除当前隐患项目吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, SoftWare_Name) = MsgBoxResult.Yes Then
                ' Get the selected row to delete from the Grid.
                drv = FLDQJC_TestHiddenDangerDataGrid_Last.SelectedItem
                ' Delete the row from the dataset.
                drv.Delete()
                MsgBox("当前项目删除成功！", MsgBoxStyle.Information, "提示")
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Checks every visible row, copies it into a fresh table and sends that table for insertion.
    ''' After that it hides the input panel, moves focus to the first tab and reloads the grid from
    ''' the database.
    ''' </summary>
    Private Sub Button_YHSave_Last_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Button_YHSave_Last.Click
        Dim the_conn As OleDbConnection
        Dim the_reader As SqlClient.SqlDataReader = Nothing
        Dim drv As DataRowView
        Dim the_ds As DataSet
        Dim fsuccess As Boolean
        Try
            If MsgBox("请确定检测项目、数据输入完整，提交保存后在本页面不能再进行修改，确认吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, SoftWare_Name) = MsgBoxResult.Yes Then
                Dim the_dt As New DataTable("t1")
                Dim i, Iscount As Integer
                the_dt.Clear()
                ' The array has 13 slots, but only indexes 1 to 12 are filled and added. Every
                ' column is a string, so numeric fields such as YHSequenceNumber are sent as text.
                Dim the_column(12) As DataColumn
                the_column(1) = New DataColumn("HiddenDangerItem", Type.GetType("System.String"))
                the_column(2) = New DataColumn("RecheckDate", Type.GetType("System.String"))
                the_column(3) = New DataColumn("RecheckValue", Type.GetType("System.String"))
                the_column(4) = New DataColumn("RecheckResult", Type.GetType("System.String"))
                the_column(5) = New DataColumn("HiddenDangerID", Type.GetType("System.String"))
                the_column(6) = New DataColumn("Uploadtag", Type.GetType("System.String"))
                the_column(7) = New DataColumn("YHSequenceNumber", Type.GetType("System.String"))
                the_column(8) = New DataColumn("SiteyearID", Type.GetType("System.String"))
                the_column(9) = New DataColumn("GreatTime", Type.GetType("System.String"))
                the_column(10) = New DataColumn("SerialNumber", Type.GetType("System.String"))
                the_column(11) = New DataColumn("TestStandard1", Type.GetType("System.String"))
                the_column(12) = New DataColumn("LicenseNumber", Type.GetType("System.String"))
                For i = 1 To 12
                    the_dt.Columns.Add(the_column(i))
                Next

                ' Items reflects the view, so deleted rows are skipped. Rows are read in grid
                ' display order.
                For Iscount = 0 To FLDQJC_TestHiddenDangerDataGrid_Last.Items.Count - 1
                    Dim myrow As DataRow = the_dt.NewRow
                    drv = FLDQJC_TestHiddenDangerDataGrid_Last.Items(Iscount)   '将界面datagrid 行赋给drv

                    ' Any empty required field stops the whole save before anything is sent. Rows
                    ' checked earlier are not saved either, though their uploadtag may already
                    ' have been changed in the grid.
                    If drv("HiddenDangerItem").ToString = "" Then
                        MsgBox("序号为： <" & drv("yhsequencenumber").ToString & "> 的隐患项目为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    End If
                    If drv("RecheckDate").ToString = "" Then
                        MsgBox("序号为： <" & drv("yhsequencenumber").ToString & "> 的复检日期为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    End If
                    If drv("RecheckValue").ToString = "" Then
                        MsgBox("序号为： <" & drv("yhsequencenumber").ToString & "> 的复检数据为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    End If
                    If drv("RecheckResult").ToString = "" Then
                        MsgBox("序号为： <" & drv("yhsequencenumber").ToString & "> 的复检结果为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    End If

                    ' A row tagged '1' is retagged -1 in the grid first. myrow copies Uploadtag
                    ' afterwards, so the table sent also carries -1.
                    If drv("Uploadtag").ToString = "1" Then
                        drv("uploadtag") = -1
                    End If

                    ' Each saved row gets a fresh HiddenDangerID and the current time as
                    ' GreatTime. Neither keeps the row's existing value, while the sequence
                    ' number, item and recheck fields are copied as they stand.
                    TextBox_HiddenDangerID_Last.Text = System.Guid.NewGuid.ToString
                    myrow("HiddenDangerID") = TextBox_HiddenDangerID_Last.Text
                    myrow("SerialNumber") = Label_Serialnumber.Content
                    myrow("YHSequenceNumber") = drv("YHSequenceNumber").ToString
                    myrow("HiddenDangerItem") = drv("HiddenDangerItem").ToString
                    myrow("RecheckDate") = drv("RecheckDate").ToString
                    myrow("RecheckValue") = drv("RecheckValue").ToString
                    myrow("RecheckResult") = drv("RecheckResult").ToString
                    myrow("Uploadtag") = drv("Uploadtag").ToString
                    myrow("GreatTime") = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                    myrow("SiteyearID") = TextBox_SiteYearID.Text.ToString
                    myrow("TestStandard1") = drv("TestStandard1").ToString
                    myrow("LicenseNumber") = LicenseNumber
                    the_dt.Rows.Add(myrow)


                Next

                fsuccess = True
                the_ds = New DataSet()
                the_ds.Tables.Add(the_dt)
                ' The rows go out as table 't1' in the_ds, with mode argument 2.
                the_svc.EXESQL_insert_items(the_ds, "", "", txtMsg, txtAffectRows, fsuccess, 2, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                MsgBox("隐患记录数据保存成功！", MsgBoxStyle.Information, "提示")
                WrapPanel10.Visibility = Windows.Visibility.Collapsed
                ' The margin shifts TabControl2 5 units up after WrapPanel10 collapses.
                TabControl2.Margin = New System.Windows.Thickness(0, -5, 0, 2)
                RadioButton1.Focus()
                TabItem1.Focus()

            ' This reload sits inside the confirmation If, so it runs only after a confirmed save
            ' and refills the grid from the database.
            the_conn = New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True))
            the_conn.Open()

            ' The reload reads the same serial number's rows ordered by YHSequenceNumber. The
            ' label's quotes are doubled in the same way as the other queries.
            adapter.SelectCommand = New OleDbCommand("SELECT   *  " _
                                                     & "FROM      FLDQJC_TestHiddenDanger  " _
                                                     & "WHERE   SerialNumber= '" & Replace(CStr(Label_Serialnumber.Content), "'", "''") & "' " & global_sql & " order by YHSequenceNumber", the_conn)
            builder = New OleDbCommandBuilder(adapter)
            ' The tables are cleared first so that Fill creates a fresh table 0 from this query
            ' instead of appending the rows again to the table already held in dada_item_yh.
            dada_item_yh.Tables.Clear()
            adapter.Fill(dada_item_yh)
            the_conn.Close()
            ' The grid is rebound to the reloaded table, so later adds go into this table rather
            ' than the one that was saved.
            FLDQJC_TestHiddenDangerDataGrid_Last.ItemsSource = dada_item_yh.Tables(0).DefaultView
            End If
        Catch ex As Exception
            ' Any failure in the confirmation, insert or reload shows the exception type and
            ' message in two separate boxes.
            MsgBox(String.Format("Commit Exception Type: {0}", ex.GetType()))
            MsgBox(String.Format("  Message: {0}", ex.Message))
            Try

            Catch ex2 As Exception
                ' Rollback failed.   
                MsgBox(String.Format("Commit Exception Type: {0}", ex2.GetType()))
                MsgBox(String.Format("  Message: {0}", ex2.Message))

            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Fills empty recheck date, value and result cells with '--' so the save's checks for those
    ''' fields pass. An empty item name is not filled.
    ''' </summary>
    Private Sub Button_YHCheck_Last_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Button_YHCheck_Last.Click
        Dim i As Integer
        Dim drv As DataRowView
        Try
            If MsgBox("数据完整性检查是针对隐患项目、复检日期、复检结果等不完整的项目用: - -补全，请确定没有输入的项目是否需要补全？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, SoftWare_Name) = MsgBoxResult.Yes Then

                For i = 0 To FLDQJC_TestHiddenDangerDataGrid_Last.Items.Count - 1
                    drv = Nothing
                    drv = FLDQJC_TestHiddenDangerDataGrid_Last.Items(i)  '将界面datagrid 行赋给drv

                    ' An empty item stops the pass at that row. With three rows and row 2 empty,
                    ' row 1 is already filled, while row 3 is left untouched.
                    If drv("HiddenDangerItem").ToString = "" Then
                        MsgBox("序号为： <" & drv("yhsequencenumber").ToString & "> 的隐患项目为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    End If
                    ' Writing through the DataRowView changes the grid's table in place, so the
                    ' save loop reads the filled values.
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
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' Each selection change moves the cursor to the recheck value box for that row.
    ''' </summary>
    Private Sub FLDQJC_TestHiddenDangerDataGrid_Last_SelectionChanged(ByVal sender As Object, ByVal e As SelectionChangedEventArgs) Handles FLDQJC_TestHiddenDangerDataGrid_Last.SelectionChanged
        Try
            TextBox_YHValue_Last.Focus()

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' Runs on any mouse-up inside TabControl1, including clicks in a tab's content. The report
    ''' loads only while the tab at index 4 is selected.
    ''' </summary>
    Private Sub TabControl1_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles TabControl1.MouseUp
        Try
            Dim index As Integer = TabControl1.SelectedIndex

            Select Case index
                ' The string "4" is converted for the comparison with the integer index, so this
                ' matches the fifth tab.
                Case "4"

                    Load_Report()

            End Select
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)

        End Try
    End Sub


End Class
