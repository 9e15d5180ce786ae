Imports System.Windows
Imports System.Windows.Input
Imports C1.WPF.C1Chart
Public Class Page_XZSP_Main
    ''' <summary>
    ''' Service client that Limits_Load uses to run the permission query for users who are not
    ''' administrators.
    ''' </summary>
    Dim the_svc As New SVC.Service1
    ''' <summary>
    ''' Passed unchanged as the fifth argument of each EXE_SQL_CAL call; nothing in this class
    ''' changes it.
    ''' </summary>
    Dim sp As Boolean = True
    ''' <summary>
    ''' Reacts only to a left-button double-click. ClickCount must equal exactly 2, so a single
    ''' click or a triple click shows nothing.
    ''' </summary>
    Private Sub Border_SJSP_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_SJSP.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 2 Then '双击
                MsgBox("该功能需要提供当地政府审批大厅软件接口！", vbInformation + vbOKOnly, SoftWare_Name)
            End If
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
    Private Sub Border_YSSP_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_YSSP.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 2 Then '双击
                MsgBox("该功能需要提供当地政府审批大厅软件接口！", vbInformation + vbOKOnly, SoftWare_Name)
            End If
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
    Private Sub Border_TJ_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_TJ.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 2 Then '双击
                MsgBox("目前没有行政审批数据！", vbInformation + vbOKOnly, SoftWare_Name)
            End If
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
    Private Sub Border_SJSC_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_SJSC.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 2 Then '双击
                MsgBox("目前没有要上传的数据！", vbInformation + vbOKOnly, SoftWare_Name)
            End If
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Enables or disables the four tiles. Administrators get all four enabled and no query is run.
    ''' Other users get level-2 rows under the parent menu, sorted by MenuNo. Rows 0 to 3 are
    ''' matched to tiles by position, in this order: SJSP, YSSP, TJ, SJSC.
    ''' </summary>
    Private Sub Limits_Load()
        Try
            Dim my_DataOpt As New Class_DataOpt(ConntionString_SQL)
            Dim err_message As String = "" '错误信息
            Dim rec_Count As Integer = 0 'SQL语句影响行数
            Dim sql As String = ""
            Dim myTable As DataTable = Nothing
            ' Single quotes in UserID are doubled so the ID stays inside one SQL literal, for
            ' example O'Neil becomes 'O''Neil'. global_sql is appended verbatim, so it must be
            ' valid SQL that fits before the order by.
            sql = "select * from limits_function where userID='" & Replace(UserID, "'", "''") & "' and menuLevel=2 and menup='行政审批' " & global_sql & "  order by MenuNo"
            If IsAdmin = True Then
                Border_SJSP.IsEnabled = True
                Border_YSSP.IsEnabled = True
                Border_TJ.IsEnabled = True
                Border_SJSC.IsEnabled = True
            Else
                Try
                    Dim mySet As DataSet

                    ' If the service call or the table access fails, the error text is shown, all
                    ' four tiles are disabled, and the method returns.
                    mySet = the_svc.EXE_SQL_CAL("", sql, err_message, rec_Count, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    myTable = mySet.Tables(0)

                Catch ex As Exception
                    MsgBox(ex.ToString(), vbOKOnly)
                    Border_SJSP.IsEnabled = False
                    Border_YSSP.IsEnabled = False
                    Border_TJ.IsEnabled = False
                    Border_SJSC.IsEnabled = False
                    Exit Sub
                End Try
                ' When the user has no matching rows, a warning is shown and all four tiles are
                ' disabled.
                If myTable.Rows.Count <= 0 Then
                    MsgBox("用户没有任何权限，请咨询管理员。", vbExclamation, Title:="警告！")
                    Border_SJSP.IsEnabled = False
                    Border_YSSP.IsEnabled = False
                    Border_TJ.IsEnabled = False
                    Border_SJSC.IsEnabled = False
                Else
                    ' The code assumes there are at least four rows. With only two, rows 0 and 1
                    ' set SJSP and YSSP. Reading row 2 then throws, the outer handler shows the
                    ' error, and TJ and SJSC keep whatever state they already had.
                    If myTable.Rows(0).Item("menuisenabled") = False Then
                        Border_SJSP.IsEnabled = False
                    Else
                        Border_SJSP.IsEnabled = True
                    End If
                    If myTable.Rows(1).Item("menuisenabled") = False Then
                        Border_YSSP.IsEnabled = False
                    Else
                        Border_YSSP.IsEnabled = True
                    End If
                    If myTable.Rows(2).Item("menuisenabled") = False Then
                        Border_TJ.IsEnabled = False
                    Else
                        Border_TJ.IsEnabled = True
                    End If
                    If myTable.Rows(3).Item("menuisenabled") = False Then
                        Border_SJSC.IsEnabled = False
                    Else
                        Border_SJSC.IsEnabled = True
                    End If
                End If
            End If
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Permissions are applied again on every Loaded event, so a page that is added back to the
    ''' visual tree re-runs the query and resets the tiles.
    ''' </summary>
    Private Sub Page_XZSP_Main_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Limits_Load()
    End Sub
End Class
