' Shows the feedback records for the current LicenseNumber in a read-only grid and lets the user
' open, add or delete them. Window_Loaded builds the eight-column The_News_Table once, fills it
' from a query through cdo_province, and binds its DefaultView to C1DataGrid1. Button1_Click and
' the grid double-click handler open Window_System_Feedback_sub modally. When its shared is_edit
' flag comes back True, they clear and refill the same table, then reset the flag. Button3_Click
' deletes the selected row and refills the table the same way, and every handler shares
' txtAffectRows and txtMsg as the out values of ExecuteSQL.
Imports System.Data.SqlClient
Imports C1.WPF.Excel
Imports C1.WPF.C1Chart
Imports C1.WPF.DataGrid
Imports System.Data
Imports System.Windows
Imports System.Windows.Forms
Imports TorlaLia.SyncNavigator.ThirdPartyLib
Imports System.Windows.Threading
Public Class Window_System_Feedback
    Dim Last_item_Index As Integer = -1
    ''' <summary>
    ''' Advanced by one on each Button4_Click call; nothing else in this class reads it.
    ''' </summary>
    Dim seed As Integer = 0
    ''' <summary>
    ''' Two data helpers built on different connection strings; every query in this window goes
    ''' through cdo_province.
    ''' </summary>
    Dim cdo As New Class_DataOpt(SYS_DBConnection.ConntionString_SQL)
    Dim cdo_province As New Class_DataOpt(SYS_DBConnection.ConntionString_CenterServer)
    ''' <summary>
    ''' Backing table for the grid, created once. Refreshes call Clear, which drops the rows but
    ''' keeps the columns and the bound DefaultView, so the grid shows the new rows without being
    ''' rebound.
    ''' </summary>
    Dim The_News_Table As DataTable = New DataTable("t1")
    Dim daSet As DataSet = New DataSet()
    ''' <summary>
    ''' Together with txtMsg, receives the out values of every ExecuteSQL call, so each call
    ''' overwrites what the previous one left; Button3_Click resets it on purpose before deleting.
    ''' </summary>
    Dim txtAffectRows As Integer = 0
    Dim txtMsg As String = ""
    ''' <summary>
    ''' Builds the table schema, loads the rows, binds the grid and sets headers, then enables the
    ''' delete button only for one unit name; any exception ends in the error box without binding.
    ''' </summary>
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            ' StyleValue must point at this window before zt_style is called with it.
            MainModule.StyleValue = Me
            MainModule.zt_style(StyleValue)
            Me.Style = Me.FindResource("NoResize_Window")
            CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "问题或意见反馈", Nothing, "0")
            Is_Can_Edit()
            ' Sized 0 to 8, but slot 0 stays empty. The loop adds slots 1 to 8, so this order
            ' fixes the grid column indexes 0 to 7 used for the headers below: Number is column 0
            ' and ID is column 7.
            Dim dc(8) As DataColumn
            dc(1) = New DataColumn("Number", Type.GetType("System.String"))
            dc(2) = New DataColumn("DetectionUnit_Name", Type.GetType("System.String"))
            dc(3) = New DataColumn("Feedback_People", Type.GetType("System.String"))
            dc(4) = New DataColumn("Feedback_Time", Type.GetType("System.DateTime"))
            dc(5) = New DataColumn("Feedback_Title", Type.GetType("System.String"))
            dc(6) = New DataColumn("state", Type.GetType("System.String"))
            dc(7) = New DataColumn("Dispose_People", Type.GetType("System.String"))
            dc(8) = New DataColumn("ID", Type.GetType("System.String"))
            For i As Integer = 1 To 8
                The_News_Table.Columns.Add(dc(i))
            Next
            Dim dr As DataRow
            ' Rows are filtered by the license condition followed by global_sql; of the selected
            ' columns, Result_Title, Result_Time and DetectionUnit_Code are fetched but never
            ' copied into the table.
            daSet = cdo_province.ExecuteSQL("select ID, DetectionUnit_Code, DetectionUnit_Name, Feedback_People, Feedback_Time, Feedback_Title,Result_Title, Result_Time, Dispose_People, state FROM SoftWare_ProblemFeedback where LicenseNumber='" + Replace(LicenseNumber, "'", "''") + "'" & global_sql, txtMsg, txtAffectRows)
            ' ExecuteSQL reports the row count through txtAffectRows, and -1 is treated as a
            ' connection failure. With 0 rows nothing is added, but the grid is still bound and
            ' given headers.
            If txtAffectRows > 0 Then
                ' The loop bound comes from txtAffectRows rather than Rows.Count, so it assumes
                ' the reported count equals the rows in Tables(0). For example, 3 rows gives i = 0
                ' to 2 and numbers "1", "2", "3".
                For i As Integer = 0 To txtAffectRows - 1
                    dr = The_News_Table.NewRow
                    ' The display number is the 1-based position in the result, not the record ID,
                    ' so it is renumbered on every refresh.
                    dr("Number") = (i + 1).ToString
                    ' DBNull cells are skipped, which leaves the new row's cell as DBNull rather
                    ' than an empty string.
                    If IsDBNull(daSet.Tables(0).Rows(i).Item("DetectionUnit_Name")) = False Then
                        dr("DetectionUnit_Name") = daSet.Tables(0).Rows(i).Item("DetectionUnit_Name").ToString
                    End If
                    If IsDBNull(daSet.Tables(0).Rows(i).Item("Feedback_People")) = False Then
                        dr("Feedback_People") = daSet.Tables(0).Rows(i).Item("Feedback_People").ToString
                    End If
                    ' The Feedback_Time column is typed DateTime, so the text from ToString is
                    ' converted back to DateTime when it is stored.
                    If IsDBNull(daSet.Tables(0).Rows(i).Item("Feedback_Time")) = False Then
                        dr("Feedback_Time") = daSet.Tables(0).Rows(i).Item("Feedback_Time").ToString
                    End If
                    If IsDBNull(daSet.Tables(0).Rows(i).Item("Feedback_Title")) = False Then
                        dr("Feedback_Title") = daSet.Tables(0).Rows(i).Item("Feedback_Title").ToString
                    End If
                    If IsDBNull(daSet.Tables(0).Rows(i).Item("state")) = False Then
                        dr("state") = daSet.Tables(0).Rows(i).Item("state").ToString
                    End If
                    If IsDBNull(daSet.Tables(0).Rows(i).Item("Dispose_People")) = False Then
                        dr("Dispose_People") = daSet.Tables(0).Rows(i).Item("Dispose_People").ToString
                    End If
                    ' The ID is kept in hidden column 7 and is what the double-click and delete
                    ' handlers read back through SelectedItem("ID").
                    If IsDBNull(daSet.Tables(0).Rows(i).Item("ID")) = False Then
                        dr("ID") = daSet.Tables(0).Rows(i).Item("ID").ToString
                    End If
                    The_News_Table.Rows.Add(dr)
                Next
            End If
            ' Headers are set by index, so they depend on the column order above. The ID column is
            ' collapsed rather than removed, so its value stays on each row view for later
            ' lookups.
            If txtAffectRows >= 0 Then
                C1DataGrid1.ItemsSource = The_News_Table.DefaultView
                C1DataGrid1.Columns(0).Header = "序号"
                C1DataGrid1.Columns(1).Header = "单位名称"
                C1DataGrid1.Columns(2).Header = "问题反馈人"
                C1DataGrid1.Columns(3).Header = "问题反馈日期"
                C1DataGrid1.Columns(4).Header = "标题"
                C1DataGrid1.Columns(5).Header = "处理状态"
                C1DataGrid1.Columns(6).Header = "处理人"
                C1DataGrid1.Columns(7).Visibility = Windows.Visibility.Collapsed
            ElseIf txtAffectRows = -1 Then
                MsgBox("数据库连接失败请重新打开！")
            End If
            ' Applied in every outcome, including a failed connection.
            C1DataGrid1.IsReadOnly = True
            ' The delete button is enabled only for this one literal unit name, and Button3_Click
            ' checks the same condition again before deleting.
            If DetectionUnit = "样例检测单位" Then
                Me.Button3.IsEnabled = True
            Else
                Me.Button3.IsEnabled = False
            End If
        Catch ex As Exception
            ' The cursor is reset to the arrow before the error box, the same as in every other
            ' catch in this class.
            Me.Cursor = Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the detail dialog with an empty ID and, if the dialog reports an edit, reloads the
    ''' grid from the server.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Try
            ' ShowDialog blocks until the dialog closes, so is_edit is read only after the user is
            ' done with it.
            Dim a As New Window_System_Feedback_sub("")
            a.ShowDialog()
            ' is_edit is shared and read through the type name, so it is reset to False after use;
            ' otherwise the next dialog would trigger a refresh even without changes.
            If Window_System_Feedback_sub.is_edit = True Then
                The_News_Table.Clear()
                Dim dr As DataRow
                ' The refresh uses select * but fills the same columns as Window_Loaded. Clearing
                ' first makes the numbering restart at 1.
                daSet = cdo_province.ExecuteSQL("select * FROM SoftWare_ProblemFeedback where LicenseNumber='" + Replace(LicenseNumber, "'", "''") + "'" & global_sql, txtMsg, txtAffectRows)
                If txtAffectRows > 0 Then
                    For i As Integer = 0 To txtAffectRows - 1
                        dr = The_News_Table.NewRow
                        dr("Number") = (i + 1).ToString
                        If IsDBNull(daSet.Tables(0).Rows(i).Item("DetectionUnit_Name")) = False Then
                            dr("DetectionUnit_Name") = daSet.Tables(0).Rows(i).Item("DetectionUnit_Name").ToString
                        End If
                        If IsDBNull(daSet.Tables(0).Rows(i).Item("Feedback_People")) = False Then
                            dr("Feedback_People") = daSet.Tables(0).Rows(i).Item("Feedback_People").ToString
                        End If
                        If IsDBNull(daSet.Tables(0).Rows(i).Item("Feedback_Time")) = False Then
                            dr("Feedback_Time") = daSet.Tables(0).Rows(i).Item("Feedback_Time").ToString
                        End If
                        If IsDBNull(daSet.Tables(0).Rows(i).Item("Feedback_Title")) = False Then
                            dr("Feedback_Title") = daSet.Tables(0).Rows(i).Item("Feedback_Title").ToString
                        End If
                        If IsDBNull(daSet.Tables(0).Rows(i).Item("state")) = False Then
                            dr("state") = daSet.Tables(0).Rows(i).Item("state").ToString
                        End If
                        If IsDBNull(daSet.Tables(0).Rows(i).Item("Dispose_People")) = False Then
                            dr("Dispose_People") = daSet.Tables(0).Rows(i).Item("Dispose_People").ToString
                        End If
                        If IsDBNull(daSet.Tables(0).Rows(i).Item("ID")) = False Then
                            dr("ID") = daSet.Tables(0).Rows(i).Item("ID").ToString
                        End If
                        The_News_Table.Rows.Add(dr)
                    Next
                End If
                Window_System_Feedback_sub.is_edit = False
            End If
        Catch ex As Exception
            Me.Cursor = Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Not attached by a Handles clause; its only effect is advancing seed by one per call.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim v_name As String
            Dim rv As DataRowView = Nothing
            v_name = ""
            seed += 1
        Catch ex As Exception
            Me.Cursor = Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Sub Is_Can_Edit()

    End Sub
    ''' <summary>
    ''' Not attached by a Handles clause. Its body matches C1DataGrid1_MouseDoubleClick1, which is
    ''' the handler bound to the grid event.
    ''' </summary>
    Private Sub C1DataGrid1_MouseDoubleClick(sender As Object, e As Input.MouseButtonEventArgs)
        Try
            ' SelectedItem is a row view of The_News_Table, indexed by column name. With no row
            ' selected this throws, and the catch shows the error box.
            Dim a As New Window_System_Feedback_sub(C1DataGrid1.SelectedItem("ID").ToString)
            a.ShowDialog()
            If Window_System_Feedback_sub.is_edit = True Then
                The_News_Table.Clear()
                Dim dr As DataRow
                daSet = cdo_province.ExecuteSQL("select * FROM SoftWare_ProblemFeedback where LicenseNumber='" + Replace(LicenseNumber, "'", "''") + "'" & global_sql, txtMsg, txtAffectRows)
                If txtAffectRows > 0 Then
                    For i As Integer = 0 To txtAffectRows - 1
                        dr = The_News_Table.NewRow
                        dr("Number") = (i + 1).ToString
                        If IsDBNull(daSet.Tables(0).Rows(i).Item("DetectionUnit_Name")) = False Then
                            dr("DetectionUnit_Name") = daSet.Tables(0).Rows(i).Item("DetectionUnit_Name").ToString
                        End If
                        If IsDBNull(daSet.Tables(0).Rows(i).Item("Feedback_People")) = False Then
                            dr("Feedback_People") = daSet.Tables(0).Rows(i).Item("Feedback_People").ToString
                        End If
                        If IsDBNull(daSet.Tables(0).Rows(i).Item("Feedback_Time")) = False Then
                            dr("Feedback_Time") = daSet.Tables(0).Rows(i).Item("Feedback_Time").ToString
                        End If
                        If IsDBNull(daSet.Tables(0).Rows(i).Item("Feedback_Title")) = False Then
                            dr("Feedback_Title") = daSet.Tables(0).Rows(i).Item("Feedback_Title").ToString
                        End If
                        If IsDBNull(daSet.Tables(0).Rows(i).Item("state")) = False Then
                            dr("state") = daSet.Tables(0).Rows(i).Item("state").ToString
                        End If
                        If IsDBNull(daSet.Tables(0).Rows(i).Item("Dispose_People")) = False Then
                            dr("Dispose_People") = daSet.Tables(0).Rows(i).Item("Dispose_People").ToString
                        End If
                        If IsDBNull(daSet.Tables(0).Rows(i).Item("ID")) = False Then
                            dr("ID") = daSet.Tables(0).Rows(i).Item("ID").ToString
                        End If
                        The_News_Table.Rows.Add(dr)
                    Next
                End If
                Window_System_Feedback_sub.is_edit = False
            End If
        Catch ex As Exception
            Me.Cursor = Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected record for the current license, then reloads the grid. It reports
    ''' success or failure based on the affected-row count.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        Try
            If DetectionUnit = "样例检测单位" Then
                ' Reset so that, with no row selected, the count left by an earlier query cannot
                ' make the check below report success; a count of 0 leads to the failure message.
                txtAffectRows = 0
                If (C1DataGrid1.SelectedIndex >= 0) Then
                    ' The delete matches both the row ID and the current LicenseNumber, so the
                    ' count is positive only when the selected record belongs to this license.
                    cdo_province.ExecuteSQL(" delete  FROM SoftWare_ProblemFeedback where id ='" + Replace(C1DataGrid1.SelectedItem("ID").ToString, "'", "''") + "' and LicenseNumber='" + Replace(LicenseNumber, "'", "''") + "'" & global_sql, txtMsg, txtAffectRows)
                End If
                ' txtAffectRows holds the delete count here; the select below then overwrites it
                ' with the number of rows fetched.
                If txtAffectRows > 0 Then
                    MsgBox("删除成功！", MsgBoxStyle.Information, "提示")
                    The_News_Table.Clear()
                    Dim dr As DataRow
                    ' If the refill returns no rows, the table stays cleared and the grid shows
                    ' empty.
                    daSet = cdo_province.ExecuteSQL("select * FROM SoftWare_ProblemFeedback where LicenseNumber='" + Replace(LicenseNumber, "'", "''") + "'" & global_sql, txtMsg, txtAffectRows)
                    If txtAffectRows > 0 Then
                        For i As Integer = 0 To txtAffectRows - 1
                            dr = The_News_Table.NewRow
                            dr("Number") = (i + 1).ToString
                            If IsDBNull(daSet.Tables(0).Rows(i).Item("DetectionUnit_Name")) = False Then
                                dr("DetectionUnit_Name") = daSet.Tables(0).Rows(i).Item("DetectionUnit_Name").ToString
                            End If
                            If IsDBNull(daSet.Tables(0).Rows(i).Item("Feedback_People")) = False Then
                                dr("Feedback_People") = daSet.Tables(0).Rows(i).Item("Feedback_People").ToString
                            End If
                            If IsDBNull(daSet.Tables(0).Rows(i).Item("Feedback_Time")) = False Then
                                dr("Feedback_Time") = daSet.Tables(0).Rows(i).Item("Feedback_Time").ToString
                            End If
                            If IsDBNull(daSet.Tables(0).Rows(i).Item("Feedback_Title")) = False Then
                                dr("Feedback_Title") = daSet.Tables(0).Rows(i).Item("Feedback_Title").ToString
                            End If
                            If IsDBNull(daSet.Tables(0).Rows(i).Item("state")) = False Then
                                dr("state") = daSet.Tables(0).Rows(i).Item("state").ToString
                            End If
                            If IsDBNull(daSet.Tables(0).Rows(i).Item("Dispose_People")) = False Then
                                dr("Dispose_People") = daSet.Tables(0).Rows(i).Item("Dispose_People").ToString
                            End If
                            If IsDBNull(daSet.Tables(0).Rows(i).Item("ID")) = False Then
                                dr("ID") = daSet.Tables(0).Rows(i).Item("ID").ToString
                            End If
                            The_News_Table.Rows.Add(dr)
                        Next
                    End If
                Else
                    MsgBox("删除失败！", MsgBoxStyle.Information, "提示")
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Bound to the grid's double-click. Opens the selected record by its ID in
    ''' Window_System_Feedback_sub and, if the dialog reports an edit, refills the table the same
    ''' way Button1_Click does.
    ''' </summary>
    Private Sub C1DataGrid1_MouseDoubleClick1(sender As Object, e As Input.MouseButtonEventArgs) Handles C1DataGrid1.MouseDoubleClick
        Try
            Dim a As New Window_System_Feedback_sub(C1DataGrid1.SelectedItem("ID").ToString)
            a.ShowDialog()
            If Window_System_Feedback_sub.is_edit = True Then
                The_News_Table.Clear()
                Dim dr As DataRow
                daSet = cdo_province.ExecuteSQL("select * FROM SoftWare_ProblemFeedback  where LicenseNumber='" + Replace(LicenseNumber, "'", "''") + "'" & global_sql, txtMsg, txtAffectRows)
                If txtAffectRows > 0 Then
                    For i As Integer = 0 To txtAffectRows - 1
                        dr = The_News_Table.NewRow
                        dr("Number") = (i + 1).ToString
                        If IsDBNull(daSet.Tables(0).Rows(i).Item("DetectionUnit_Name")) = False Then
                            dr("DetectionUnit_Name") = daSet.Tables(0).Rows(i).Item("DetectionUnit_Name").ToString
                        End If
                        If IsDBNull(daSet.Tables(0).Rows(i).Item("Feedback_People")) = False Then
                            dr("Feedback_People") = daSet.Tables(0).Rows(i).Item("Feedback_People").ToString
                        End If
                        If IsDBNull(daSet.Tables(0).Rows(i).Item("Feedback_Time")) = False Then
                            dr("Feedback_Time") = daSet.Tables(0).Rows(i).Item("Feedback_Time").ToString
                        End If
                        If IsDBNull(daSet.Tables(0).Rows(i).Item("Feedback_Title")) = False Then
                            dr("Feedback_Title") = daSet.Tables(0).Rows(i).Item("Feedback_Title").ToString
                        End If
                        If IsDBNull(daSet.Tables(0).Rows(i).Item("state")) = False Then
                            dr("state") = daSet.Tables(0).Rows(i).Item("state").ToString
                        End If
                        If IsDBNull(daSet.Tables(0).Rows(i).Item("Dispose_People")) = False Then
                            dr("Dispose_People") = daSet.Tables(0).Rows(i).Item("Dispose_People").ToString
                        End If
                        If IsDBNull(daSet.Tables(0).Rows(i).Item("ID")) = False Then
                            dr("ID") = daSet.Tables(0).Rows(i).Item("ID").ToString
                        End If
                        The_News_Table.Rows.Add(dr)
                    Next
                End If
                ' Resetting the shared flag keeps a later dialog that makes no change from
                ' triggering a reload.
                Window_System_Feedback_sub.is_edit = False
            End If
        Catch ex As Exception
            Me.Cursor = Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
End Class
