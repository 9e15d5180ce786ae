Imports System.Data.OleDb
Imports C1.WPF.Excel
Imports C1.WPF
Imports C1.C1Excel
Imports INIFILE
Imports System.Net.Mail
Imports System.Management
Imports Microsoft.Win32
Public Class Window_System_Limits_GroupLimits
    Dim View_Limits As DataSet '数据
    Dim Limits_ActionGroupRelation As DataSet '数据
    Dim the_svc As New torlanix.SVC.Service1 '调用WebService
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Dim sp As Boolean = True
    Public Window_System_Limits As Window_System_Limits = Nothing
    ''' <summary>
    ''' Both IDs on the owning window are cleared when this window closes, so its next opening
    ''' starts with no selection. The owner must be assigned before Loaded or Closed runs, because
    ''' both handlers read it.
    ''' </summary>
    Private Sub Window_System_Limits_GroupLimits_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Window_System_Limits.Window_Limits_GroupLimits_GroupID = Nothing
        Window_System_Limits.Window_Limits_GroupLimits_UserID = Nothing
    End Sub
    ''' <summary>
    ''' The query is chosen by which of the owner's two IDs are set. Each result's first table, as a
    ''' DefaultView, becomes the grid's source.
    ''' </summary>
    Private Sub Window_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            Me.Style = FindResource("NoResize_Window") '固定窗口大小不可调整
            CreateWindowTitleBar1(Me, Grid_Main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "操作员权限及相关组权限", Nothing, "0")

            Dim sql_str As String
            ' The outer test is true when at least one ID is unset. If both are unset, the first
            ' inner branch is taken.
            If Window_System_Limits.Window_Limits_GroupLimits_GroupID = Nothing Or Window_System_Limits.Window_Limits_GroupLimits_UserID = Nothing Then
                If Window_System_Limits.Window_Limits_GroupLimits_GroupID = Nothing Then
                    ' With only a user ID set, that user's rows come from View_Limits. The text in
                    ' global_sql is appended between the WHERE condition and ORDER BY, so it must
                    ' start with its own connector, such as AND.
                    sql_str = "SELECT * FROM View_Limits WHERE   " & _
                              "UserID ='" & Window_System_Limits.Window_Limits_GroupLimits_UserID.ToString & "'" & _
                              global_sql & _
                              " ORDER BY ActionName"
                    View_Limits = the_svc.EXE_SQL_CAL("", sql_str, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    ' Giving Grid_Main the same view as its DataContext lets other bindings in the
                    ' layout follow the row the grid shows.
                    Grid_Main.DataContext = View_Limits.Tables(0).DefaultView
                    View_LimitsDataGrid.ItemsSource = View_Limits.Tables(0).DefaultView

                ElseIf Window_System_Limits.Window_Limits_GroupLimits_UserID = Nothing Then
                    ' With only a group ID set, rows come straight from
                    ' Limits_ActionGroupRelation. global_sql is not appended here, and
                    ' Grid_Main.DataContext is left as it was, so only the grid is refilled.
                    sql_str = "SELECT * FROM Limits_ActionGroupRelation WHERE GroupID = '" & Window_System_Limits.Window_Limits_GroupLimits_GroupID.ToString & "' " & _
                              " ORDER BY ActionName"

                    Limits_ActionGroupRelation = the_svc.EXE_SQL_CAL("", sql_str, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    View_LimitsDataGrid.ItemsSource = Limits_ActionGroupRelation.Tables(0).DefaultView

                End If


            Else
                ' With both IDs set, a row must match the group and the user at once, plus the
                ' global_sql condition.
                sql_str = "SELECT * FROM View_Limits WHERE GroupID = '" & Window_System_Limits.Window_Limits_GroupLimits_GroupID.ToString & "' AND UserID = '" & Window_System_Limits.Window_Limits_GroupLimits_UserID.ToString & "' " & _
                          global_sql & _
                          " ORDER BY ActionName"
                View_Limits = the_svc.EXE_SQL_CAL("", sql_str, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                Grid_Main.DataContext = View_Limits.Tables(0).DefaultView
                View_LimitsDataGrid.ItemsSource = View_Limits.Tables(0).DefaultView


            End If


        Catch ex As Exception
            ' Any failure in building, running or binding the query ends up here. The cursor is
            ' reset before the message box so the user is not left with a busy cursor.
            Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
End Class
