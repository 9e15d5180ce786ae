Imports C1.WPF
Imports System.Drawing.Printing
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports C1.WPF.FlexGrid

Partial Public Class Window_OperatorState
    Dim connstring As String
    Dim conn1 As SqlConnection
    Dim command1 As SqlCommand
    Dim ada1 As SqlDataAdapter
    Dim c_ds As DataTable
    Dim dataset1 As New DataSet
    Dim conn2 As SqlConnection
    Dim command2 As SqlCommand
    Dim ada2 As SqlDataAdapter
    Dim c_ds1 As DataTable
    Dim dataset2 As New DataSet
    '=============================================================
    Dim CloseType As String = Nothing
    '=====================================
    Dim the_lock As Boolean = True
    ''' <summary>
    ''' Shared rather than per-instance, so this pair of values (the selected person's name and
    ''' PersonnelID) outlives this window and stays readable from other windows after it closes.
    ''' </summary>
    Public Shared Per_Name As String
    Public Shared Per_NameGuid As String
    Dim the_svc As New SVC.Service1
    Dim txtMsg As String
    Dim DaSet_OffLine As DataSet = Nothing
    ''' <summary>
    ''' Holds the last user query result; ListView1 is bound to the default view of its first table,
    ''' so replacing this DataSet is what refreshes the list.
    ''' </summary>
    Dim DaSet_NoLine As DataSet = Nothing
    Dim SQL As String = ""
    Dim txtReturnRecord As Integer = 0
    Dim sp As Boolean = True
    '=================================================

    Private Sub Window_PersonnelState_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Window_Load = Nothing
        ' CloseType is set only by Button1_Click, so the reopen hint appears only when the window
        ' is closed with that button, not by other means of closing.
        If CloseType = 1 Then
            MsgBox("通过主界面左下角菜单中的<操作员状态>可以再次打开！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
            CloseType = Nothing
        End If
    End Sub

    Private Sub Window_PersonnelState_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            ZT_Style(Me)
            CreateWindowTitleBar(Me, Grid1, Nothing, Nothing, "", 0, 2, 35, "操作员登录状态", Nothing)
            Border1.Visibility = Windows.Visibility.Collapsed
            Me.Style = Me.FindResource("NoResize_Window")
            Me.Width = 250
            Me.Left = 0
            Me.Top = 135
            ' Overrides the Top of 135 set just above; with a screen height of 1080 and a window
            ' height of 600, Top becomes 240.
            Me.Top = (SystemParameters.PrimaryScreenHeight - Me.Height) / 2 '窗口垂直居中
            Data_Table()
        Catch ex As Exception
            MsgBox("网络状态不稳定！" & vbCr & vbCr & "错误原因及代码：" & "Window_OperatorState" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Data_Table()
        Try
            ' Matches users whose unit contains DetectionUnit or whose unit code equals
            ' DetectionUnit_Code, then appends global_sql, with single quotes doubled in both
            ' values; LoginTag descending puts the highest tag values first.
            SQL = "Select name,LoginTag,sex from Limits_User where (unit like '%" & Replace(DetectionUnit, "'", "''") & "%' or detectionunit_code='" & Replace(DetectionUnit_Code, "'", "''") & "') " & global_sql & " order by LoginTag desc"
            DaSet_NoLine = the_svc.EXE_SQL_CAL("", SQL, txtMsg, txtReturnRecord, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' The count covers every returned row, whatever its LoginTag, so three users give
            ' "在线(3)".
            TabItem1.Header = "在线(" & DaSet_NoLine.Tables(0).Rows.Count.ToString & ")"

            ListView1.ItemsSource = DaSet_NoLine.Tables(0).DefaultView
        Catch ex As Exception
            MsgBox("网络状态不稳定！" & vbCr & vbCr & "错误原因及代码：" & "Window_OperatorState" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, SoftWare_Name)
            Exit Sub
        End Try
    End Sub


    Private Sub ListView1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles ListView1.MouseDoubleClick
        Try
            Dim DaSet_Per As New DataSet
            Dim URowView As DataRowView = CType(ListView1.SelectedItem, DataRowView)
            ' A double-click on empty space leaves no selection, so nothing is queried.
            If URowView Is Nothing Then Exit Sub
            SQL = "Select * From BasicInfo_Personnel Where name='" & Replace(URowView("name").ToString, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
            DaSet_Per = the_svc.EXE_SQL_CAL("", SQL, txtMsg, txtReturnRecord, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' Only the first matching person is used; if no personnel row matches, Rows(0) throws
            ' and the catch block shows the error instead of opening the plan window.
            Per_Name = DaSet_Per.Tables(0).Rows(0).Item("name").ToString
            Per_NameGuid = DaSet_Per.Tables(0).Rows(0).Item("PersonnelID").ToString
            ' The shared fields are assigned before the plan window is constructed and shown.
            Dim Window_PlanWork As New Window_FZBG_WorkPlan
            Window_PlanWork.Show()
        Catch ex As Exception
            Dim strmsg As String
            strmsg = "错误：" & ex.Message
            Me.Cursor = Cursors.Arrow
            MsgBox(strmsg, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        ' Marks a close by this button so the Closed handler shows how to reopen the window.
        CloseType = 1
        Me.Close()
    End Sub
End Class
