Imports System.Windows
Imports System.Windows.Controls

Partial Public Class Page_LZDC_Main
    ''' <summary>
    ''' Shared so it outlives this page instance; each tile handler stores its newly created dialog
    ''' here before calling ShowDialog, so the window is reachable from elsewhere while the modal
    ''' loop blocks.
    ''' </summary>
    Public Shared Page_Close As Window
    Dim the_svc As New SVC.Service1
    Public Shared Load_Type As String
    ''' <summary>
    ''' Passed on every service call in Limits_Load, together with sp1.
    ''' </summary>
    Dim sp As Boolean = True
    Public Shared is_me As Boolean = False
    Private Sub Border_XCKC_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_XCKC.MouseDown
        Try
            ' Only a single left click opens the dialog. VB's non-short-circuit And evaluates both
            ' tests, which has no side effect here.
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                Dim myPage As New Page_LZDC_Main1
                ' The three tile handlers differ only in this tab key ("1", "2" or "3"). Each one
                ' sets the same title and Load_Type and loads the same frame page, so the key is
                ' what tells them apart.
                LZDC_SelectedTab = "1"
                myPage.Title = "雷电灾害调查管理"
                Load_Type = "防雷装置定期检测单位基础档案信息管理"
                is_me = True
                ' All shared state is set before ShowDialog because ShowDialog blocks until the
                ' dialog closes. Anything assigned after it would only take effect once the user
                ' returns.
                Page_Close = myPage
                myPage.WindowState = Windows.WindowState.Maximized
                ' A relative URI resolves against the application's pack location, so the page
                ' must be compiled into the same assembly.
                myPage.Frame1.Source = New Uri("page_LZDC_LZDC.xaml", UriKind.Relative)
                myPage.ShowDialog()
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    Private Sub Border_DCFX_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_DCFX.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                Dim myPage As New Page_LZDC_Main1
                ' Same sequence as the first tile handler, with tab key "2".
                LZDC_SelectedTab = "2"
                myPage.Title = "雷电灾害调查管理"
                Load_Type = "防雷装置定期检测单位基础档案信息管理"
                is_me = True
                Page_Close = myPage
                myPage.WindowState = Windows.WindowState.Maximized
                myPage.Frame1.Source = New Uri("page_LZDC_LZDC.xaml", UriKind.Relative)
                myPage.ShowDialog()
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    Private Sub Border_LSDA_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_LSDA.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                Dim myPage As New Page_LZDC_Main1
                ' Same sequence as the first tile handler, with tab key "3".
                LZDC_SelectedTab = "3"
                myPage.Title = "雷电灾害调查管理"
                Load_Type = "防雷装置定期检测单位基础档案信息管理"
                is_me = True
                Page_Close = myPage
                myPage.WindowState = Windows.WindowState.Maximized
                myPage.Frame1.Source = New Uri("page_LZDC_LZDC.xaml", UriKind.Relative)
                myPage.ShowDialog()
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    Private Sub Border_SJSC_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_SJSC.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                ' The upload tile only reports that there is nothing to upload and performs no
                ' transfer.
                MsgBox("没有要上传的数据！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    ''' <summary>
    ''' Enables or disables the four tiles from the user's second-level menu rights. Admins skip the
    ''' lookup, and any failure leaves the tiles disabled.
    ''' </summary>
    Private Sub Limits_Load()
        Try
            Dim myDataOpt As New Class_DataOpt(SYS_DBConnection.ConntionString_SQL)
            Dim Rec_Str As String = ""
            Dim Rec_TotalCount As Integer = 0
            Dim sql As String = ""
            Dim mydatatable As DataTable = Nothing
            ' Single quotes in UserID are doubled so the value stays inside its SQL literal.
            ' global_sql is appended unchanged before the ordering clause. Ordering by MenuNo
            ' fixes which row maps to which tile.
            sql = "select * from limits_function where userID='" & Replace(UserID, "'", "''") & "' and menuLevel=2 and menup='雷灾调查' " & global_sql & " order by MenuNo"
            ' Administrators get every tile enabled and never reach the database query.
            If IsAdmin = True Then
                Border_XCKC.IsEnabled = True
                Border_DCFX.IsEnabled = True
                Border_LSDA.IsEnabled = True
                Border_SJSC.IsEnabled = True
                Exit Sub
            End If
            Try
                Dim ds As DataSet
                ds = the_svc.EXE_SQL_CAL("", sql, Rec_Str, Rec_TotalCount, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                mydatatable = ds.Tables(0)
            Catch ex As Exception
                MsgBox(ex.ToString)
                Border_XCKC.IsEnabled = False
                Border_DCFX.IsEnabled = False
                Border_LSDA.IsEnabled = False
                Border_SJSC.IsEnabled = False
                Exit Sub
            End Try
            ' No rows means no rights at all, so all four tiles are locked.
            If mydatatable.Rows.Count <= 0 Then
                MsgBox("用户没有任何权限，请咨询管理员。", MsgBoxStyle.Exclamation, Title:="警告！")
                Border_XCKC.IsEnabled = False
                Border_DCFX.IsEnabled = False
                Border_LSDA.IsEnabled = False
                Border_SJSC.IsEnabled = False
                Exit Sub
            End If
            ' Positional mapping: rows 0, 1 and 2 drive the first three tiles, and row 5 drives
            ' the upload tile. Rows 3 and 4 are read for nothing. At least six rows are needed,
            ' otherwise indexing throws into the outer handler after some tiles are already set.
            If mydatatable.Rows(0)("menuisenabled") = False Then
                Border_XCKC.IsEnabled = False
            Else
                Border_XCKC.IsEnabled = True
            End If
            If mydatatable.Rows(1)("menuisenabled") = False Then
                Border_DCFX.IsEnabled = False
            Else
                Border_DCFX.IsEnabled = True
            End If
            If mydatatable.Rows(2)("menuisenabled") = False Then
                Border_LSDA.IsEnabled = False
            Else
                Border_LSDA.IsEnabled = True
            End If
            If mydatatable.Rows(5)("menuisenabled") = False Then
                Border_SJSC.IsEnabled = False
            Else
                Border_SJSC.IsEnabled = True
            End If

        Catch ex As Exception
            ' The cursor is reset in case a caller set a wait cursor before the lookup failed.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub Page_LZDC_Main_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' The icons are loaded before the permission check, so tiles render even if Limits_Load
        ' disables them or shows an error.
        Image14.Source = bitmap_test.returnbitmap("Ico/现场勘察.dat")
        Image15.Source = bitmap_test.returnbitmap("Ico/调查分析.dat")
        Image16.Source = bitmap_test.returnbitmap("Ico/历史档案(2).dat")
        Image64.Source = bitmap_test.returnbitmap("Ico/数据上传.dat")
        Image28.Source = bitmap_test.returnbitmap("Ico/报告领取.dat")
        Image59.Source = bitmap_test.returnbitmap("Ico/财务管理.dat")
        Image6.Source = bitmap_test.returnbitmap("Ico/流程监控.dat")
        Image63.Source = bitmap_test.returnbitmap("Ico/统计汇总.dat")
        ' Permissions are applied on every Loaded event, so each time the page is shown again it
        ' re-queries the rights.
        Limits_Load()
    End Sub
End Class
