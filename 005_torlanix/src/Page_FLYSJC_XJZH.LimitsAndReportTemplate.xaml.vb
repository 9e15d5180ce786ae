Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Controls

''' <summary>
''' Members the acceptance report page calls that no piece of it held: the permission flags,
''' the test-item template of the current report type, the tester menu and
''' the application folder for the help files. They follow the same members of the design-review
''' page (Page_FLSJSH_XJ) and the periodic-inspection report page (Page_FLDQJC_ReportManage).
''' </summary>
Partial Public Class Page_FLYSJC_XJZH
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' The program's folder; the help PDFs lie under its file\FLYS_TEMPLATE.
    ''' </summary>
    Private app_path As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>
    ''' Sets the permission flags from View_Limits: a right is granted when the user holds an action
    ''' under the module of the current report type (the names the approval flow uses) ending in the
    ''' right's name, as on the design-review page.
    ''' </summary>
    Private Sub Limits_Load()
        Try
            Dim ActionName As String
            Select Case ReportType
                Case "新建工程综合验收"
                    ActionName = "验收检测\新建综合验收"
                Case "专项防雷工程验收"
                    ActionName = "验收检测\专项防雷工程综合验收"
                Case "建筑塔吊"
                    ActionName = "验收检测\建筑塔吊检测"
                Case Else
                    Exit Sub
            End Select
            Using conn As New SqlConnection(ConntionString_SQL)
                conn.Open()
                Limits_Addnew = HasLimit(conn, ActionName & "\添加")
                Limits_Edit = HasLimit(conn, ActionName & "\修改")
                Limits_Delete = HasLimit(conn, ActionName & "\删除")
                Limits_View = HasLimit(conn, ActionName & "\查询")
                Limits_Print = HasLimit(conn, ActionName & "\打印")
                Limits_Statistics = HasLimit(conn, ActionName & "\统计")
                Limits_sh = HasLimit(conn, ActionName & "\审核")
                Limits_Pz = HasLimit(conn, ActionName & "\批准")
                Limits_QZ = HasLimit(conn, ActionName & "\签字")
                Limits_LQ = HasLimit(conn, ActionName & "\报告领取")
            End Using
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Function HasLimit(ByVal conn As SqlConnection, ByVal action As String) As Boolean
        Using cmd As New SqlCommand("SELECT COUNT(*) FROM View_Limits WHERE userID = @UserID AND actionName LIKE @Action AND LicenseNumber = @LicenseNumber", conn)
            cmd.Parameters.AddWithValue("@UserID", UserID)
            cmd.Parameters.AddWithValue("@Action", "%" & action & "%")
            cmd.Parameters.AddWithValue("@LicenseNumber", LicenseNumber)
            Return CInt(cmd.ExecuteScalar()) > 0
        End Using
    End Function

    ''' <summary>
    ''' Loads the test-item template of the current report type into the template grid, ordered by
    ''' sequence number, as the periodic-inspection report page does.
    ''' </summary>
    Private Sub LoadReportTemplate()
        Try
            Dim template As New DataSet
            Using adapter As New SqlDataAdapter("SELECT * FROM DD_ReportType_TestItem_private WHERE ReportTypeName = @ReportTypeName ORDER BY SequenceNumber", ConntionString_SQL)
                adapter.SelectCommand.Parameters.AddWithValue("@ReportTypeName", If(ReportType, ""))
                adapter.Fill(template)
            End Using
            TempLate_FLYSJC_DataGrid.ItemsSource = template.Tables(0).DefaultView
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' A tester's name picked from the menu on one of the tester boxes goes into that box.
    ''' </summary>
    Private Sub item_click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim item As MenuItem = CType(sender, MenuItem)
        Dim box As TextBox = TryCast(CType(item.Parent, ContextMenu).PlacementTarget, TextBox)
        If box IsNot Nothing Then box.Text = item.Header.ToString
    End Sub

End Class
