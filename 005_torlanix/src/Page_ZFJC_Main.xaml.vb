Imports System.Data.SqlClient
Imports MapInfo.Geometry
Imports MapInfo.Styles
Imports MapInfo.Mapping
Imports MapInfo.Data
Imports MapInfo.Windows
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Forms
Imports System.Windows

Partial Public Class Page_ZFJC_Main
    ''' <summary>
    ''' Service proxy that Limits_Load uses to run the permission query remotely.
    ''' </summary>
    Dim the_svc As New torlanix.SVC.Service1
    ''' <summary>
    ''' Passed unchanged to the service call in Limits_Load, and nothing in this class changes it.
    ''' </summary>
    Dim sp As Boolean = True

    ''' <summary>
    ''' A double click on the inspection tile opens a separate fixed-size navigation window that
    ''' hosts the inspection page. Any error is shown in a message box rather than leaving the event
    ''' handler.
    ''' </summary>
    Private Sub Border_ZFJC_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_ZFJC.MouseDown
        Try
            ' Only a left-button double click opens the window, and other clicks do nothing.
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount() = 2 Then

                Dim employeeOverview = New Windows.Navigation.NavigationWindow()

                employeeOverview.Name = "abc"
                ' A relative URI, so the page is resolved from the windows folder of the
                ' application.
                employeeOverview.Source = New Uri("windows\" & "Page_FLZF_ZFJC.xaml", UriKind.Relative)
                employeeOverview.WindowStartupLocation = WindowStartupLocation.CenterScreen
                employeeOverview.Height = 720
                employeeOverview.Width = 1020
                employeeOverview.ResizeMode = ResizeMode.NoResize
                employeeOverview.Title = "防雷执法检查"
                ' Hiding the back and forward chrome makes the window behave like a plain dialog.
                employeeOverview.ShowsNavigationUI = False
                ' Show is non-modal, so each qualifying double click opens another window.
                employeeOverview.Show()

            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "错误")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' A double click on the upload tile only reports that there is nothing to upload.
    ''' </summary>
    Private Sub Border_SJSC_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_SJSC.MouseDown
        If e.ChangedButton = Input.MouseButton.Left And e.ClickCount() = 2 Then
            MsgBox("没有要上传的数据！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Admins get both tiles enabled without a query. Other users get their level-2 menu rows for
    ''' this menu, ordered by MenuNo: the first row enables or disables the inspection tile and the
    ''' fourth row does the same for the upload tile. No rows means a warning and both tiles
    ''' disabled.
    ''' </summary>
    Private Sub Limits_Load()
        Try
            Dim mssql As New Class_DataOpt(ConntionString_SQL)
            Dim errmsg As String
            errmsg = ""
            Dim errno As Integer = 0
            Dim _DS1 As DataSet
            Dim _DT1 As DataTable
            Dim _sql As String = ""
            _DT1 = Nothing
            ' global_sql is spliced between the WHERE conditions and ORDER BY, so it must be empty
            ' or a fragment valid there.
            _sql = "select * from limits_function where userID='" & UserID & "' and menuLevel=2 and menup='执法检查' " & global_sql & "  order by MenuNo"
            If IsAdmin Then
                Border_ZFJC.IsEnabled = True
                Border_SJSC.IsEnabled = True
            Else
                Try
                    _DS1 = New DataSet
                    _DS1 = the_svc.EXE_SQL_CAL("", _sql, errmsg, errno, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    _DT1 = _DS1.Tables(0)

                Catch ex As Exception
                    MsgBox(ex.ToString)
                    Border_ZFJC.IsEnabled = False
                    Border_SJSC.IsEnabled = False
                    Exit Sub
                End Try
                If _DT1.Rows.Count > 0 Then
                    If _DT1.Rows(0)("menuisenabled") = False Then
                        Border_ZFJC.IsEnabled = False
                    Else
                        Border_ZFJC.IsEnabled = True
                    End If

                    ' Index 3 is the fourth row in MenuNo order.
                    If _DT1.Rows(3)("menuisenabled") = False Then
                        Border_SJSC.IsEnabled = False
                    Else
                        Border_SJSC.IsEnabled = True
                    End If
                Else
                    MsgBox("用户没有任何权限，请咨询管理员。", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "警告！")
                    Border_ZFJC.IsEnabled = False
                    Border_SJSC.IsEnabled = False
                End If
            End If

        Catch ex As Exception
            ' Restores the normal cursor before reporting the error.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Permissions are applied again every time the page loads.
    ''' </summary>
    Private Sub Page_ZFJC_Main_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Call Limits_Load()
    End Sub
End Class
