Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Navigation
''' <summary>
''' This page hosts a Frame and four clickable borders, and sets which borders are enabled from the
''' user's permissions. The constructor first points the Frame at a preset page if one is given,
''' then runs Limits_Load. Limits_Load enables every border for administrators. For other users it
''' reads the second-level menu rows under the '行政审批' parent through the service and matches them to
''' the borders by position. A left double-click on Border_YSSP loads a page into the Frame, and
''' Border_SJSP only shows a message.
''' </summary>
Class Page_XZSP_Main1
    Public wimdows1 As NavigationWindow

    Private the_svc As New SVC.Service1
    ''' <summary>
    ''' Passed by reference to the service call in Limits_Load; it starts as True.
    ''' </summary>
    Private sp As Boolean = True
    Private Sub Border_SJSP_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_SJSP.MouseDown
        Try
            MsgBox("该项目正在研发中！", vbInformation, SoftWare_Name)


        Catch ex As Exception
            MsgBox("出现错误！", vbCritical, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub Border_YSSP_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_YSSP.MouseDown
        Try

            Me.Cursor = Cursors.Wait
            ' A single click or a click with another button changes nothing except briefly setting
            ' the Wait cursor.
            If (e.ChangedButton = Input.MouseButton.Left) And (e.ClickCount = 2) Then
                Me.Frame1.Source = New Uri("Page_XZSP_XJSJSP.xaml", UriKind.Relative)
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            MsgBox("出现错误！", vbCritical, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub Border_TJ_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_TJ.MouseDown

    End Sub

    Private Sub Border_SJSC_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_SJSC.MouseDown

    End Sub
    Public Sub New()
        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        If loadpage = "" Then
        Else
            Me.Frame1.Source = New Uri(loadpage, UriKind.RelativeOrAbsolute)
        End If
        ' This must run after InitializeComponent, because it sets IsEnabled on the borders the
        ' XAML creates.
        Call Limits_Load()

    End Sub

    Private Sub Border_Exit_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_Exit.MouseDown

    End Sub

    Private Sub Limits_Load()
        Try
            Dim clsData As New Class_DataOpt(ConntionString_SQL)
            Dim err_message As String = ""
            Dim number As Integer = 0
            Dim sql As String = ""
            Dim dts As DataTable = Nothing
            ' Single quotes in UserID are doubled so the value stays inside its SQL literal.
            ' global_sql is inserted before ORDER BY, so it must be a condition fragment. Sorting
            ' by MenuNo is what lets the rows be matched to borders by index below.
            sql = "select * from limits_function where userID='" + Replace(UserID, "'", "''") + "' and menuLevel=2 and menup='行政审批' " + global_sql + "  order by MenuNo"
            If IsAdmin = True Then
                Me.Border_SJSP.IsEnabled = True
                Me.Border_YSSP.IsEnabled = True
                Me.Border_TJ.IsEnabled = True
                Me.Border_SJSC.IsEnabled = True
                ' Administrators return before the query, so no service call is made for them.
                Return
            End If
            Try

                Dim ds As DataSet
                ds = the_svc.EXE_SQL_CAL("", sql, err_message, number, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                dts = ds.Tables(0)
            Catch ex As Exception
                MsgBox(ex.ToString)
                ' If the call fails or returns no table, all four borders are disabled.
                Me.Border_SJSP.IsEnabled = False
                Me.Border_YSSP.IsEnabled = False
                Me.Border_TJ.IsEnabled = False
                Me.Border_SJSC.IsEnabled = False
                Return
            End Try
            ' Rows are read in MenuNo order: row 0 sets SJSP, row 1 sets YSSP, row 2 sets TJ, and
            ' row 3 sets SJSC.
            If dts.Rows.Count <= 0 Then
                MsgBox("用户没有任何权限，请咨询管理员。", vbExclamation, "警告！")
                Me.Border_SJSP.IsEnabled = False
                Me.Border_YSSP.IsEnabled = False
                Me.Border_TJ.IsEnabled = False
                Me.Border_SJSC.IsEnabled = False
            Else
                '是否启用
                If dts.Rows(0).Item("menuisenabled") = False Then
                    Me.Border_SJSP.IsEnabled = False
                Else
                    Me.Border_SJSP.IsEnabled = True
                End If

                ' With only two rows, for example, Rows(2) throws and the outer handler reports
                ' it. In that case SJSP and YSSP are already set, and TJ and SJSC keep their
                ' earlier state.
                If dts.Rows(1).Item("menuisenabled") = False Then
                    Me.Border_YSSP.IsEnabled = False
                Else
                    Me.Border_YSSP.IsEnabled = True
                End If

                If dts.Rows(2).Item("menuisenabled") = False Then
                    Me.Border_TJ.IsEnabled = False
                Else
                    Me.Border_TJ.IsEnabled = True
                End If

                If dts.Rows(3).Item("menuisenabled") = False Then
                    Me.Border_SJSC.IsEnabled = False
                Else
                    Me.Border_SJSC.IsEnabled = True
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
End Class
