Imports System.Data
Imports System.Data.SqlClient
Imports C1.WPF.C1Chart
Imports System.Windows.Forms.DataVisualization.Charting
Imports C1.WPF.DataGrid

Partial Public Class Page_FXPG_Main
    ''' <summary>
    ''' Service proxy shared by the page; Limits_Load uses it to run the permission query.
    ''' </summary>
    Dim the_svc As New SVC.Service1
    ''' <summary>
    ''' Passed to EXE_SQL_CAL as an argument and never changed anywhere in this class.
    ''' </summary>
    Dim sp As Boolean = True
    Private Sub Border_tool_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Border_tool.MouseDown
        Try
            Me.Cursor = Cursors.Wait
            ' Only a single left click opens the tool window. ShowDialog blocks until that window
            ' closes, so the wait cursor stays on the page while it is open.
            If e.ChangedButton = MouseButton.Left And e.ClickCount = 1 Then
                Dim frm As New Window_FXPG_Tool
                frm.ShowDialog()

            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.Critical, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub Page_FXPG_Main_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            ' Icons load before permissions. If any icon load throws, Limits_Load is skipped and
            ' the borders keep their markup defaults.
            Image22.Source = bitmap_test.returnbitmap("Ico/现场勘察1.dat")
            Image23.Source = bitmap_test.returnbitmap("Ico/风险计算.dat")
            Image24.Source = bitmap_test.returnbitmap("Ico/评估报告.dat")
            Image64.Source = bitmap_test.returnbitmap("Ico/数据上传.dat")
            Image28.Source = bitmap_test.returnbitmap("Ico/报告领取.dat")
            Image59.Source = bitmap_test.returnbitmap("Ico/财务管理.dat")
            Image6.Source = bitmap_test.returnbitmap("Ico/流程监控.dat")
            Image63.Source = bitmap_test.returnbitmap("Ico/统计汇总.dat")
            Call Limits_Load()
        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.Critical, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    '模块功能权限加载
    Private Sub Limits_Load()
        Try
            Dim objclass As New Class_DataOpt(SYS_DBConnection.ConntionString_SQL)
            Dim error_info As String = ""
            Dim data_RecordAffected As Integer = 0
            Dim mysql As String = ""
            Dim myDataTable As DataTable = Nothing
            '科室SQL公用条件
            '该功能权限是指各模块里面的功能，而不是指单独的一个模块
            mysql = "select * from limits_function where userID='" & UserID & "' and menuLevel=2 and menup='风险评估' " & global_sql & " order by MenuNo"
            ' Admins skip the query, and all three borders are enabled.
            If Not IsAdmin Then
                Dim ds As New DataSet
                Try
                    ' A service failure is shown but swallowed. myDataTable then stays Nothing,
                    ' which leads to the no-permission branch.
                    ds = the_svc.EXE_SQL_CAL("", mysql, error_info, data_RecordAffected, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    myDataTable = ds.Tables(0)
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try
                If myDataTable IsNot Nothing AndAlso myDataTable.Rows.Count > 0 Then
                    '功能设置定义
                    '第一步应该是二级菜单的
                    '现场勘察
                    If myDataTable.Rows(0)("menuisenabled") = False Then
                        Border_xckc.IsEnabled = False
                    Else
                        Border_xckc.IsEnabled = True
                    End If
                    '评估报告
                    If myDataTable.Rows.Count < 2 OrElse myDataTable.Rows(1)("menuisenabled") = False Then
                        Border_pgbg.IsEnabled = False
                    Else
                        Border_pgbg.IsEnabled = True
                    End If
                Else
                    ' With no rows at all, all three borders are disabled after the warning.
                    MsgBox("用户没有任何权限，请咨询管理员。", MsgBoxStyle.Exclamation, Title:="警告！")
                    Border_xckc.IsEnabled = False
                    Border_tool.IsEnabled = False
                    Border_pgbg.IsEnabled = False
                End If
            Else
                Border_xckc.IsEnabled = True
                Border_tool.IsEnabled = True
                Border_pgbg.IsEnabled = True
            End If
        Catch ex As Exception
            ' Borders keep whatever states were set before the exception.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub
End Class
