Imports C1.WPF
Imports System.Windows
Imports System.Windows.Input

Public Class Window_System_LoginRecord
    ''' <summary>
    ''' Styles the window, adds its title bar, then loads login records newest first into the grid,
    ''' reporting any exception in a critical message box.
    ''' </summary>
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            Dim b_connect As Boolean = True
            Dim err_info As String = ""
            Dim myState As Integer = 0
            Dim dst_a As DataSet
            ' The query's WHERE starts with 1=1, so global_sql is appended as is and can only add
            ' filters that begin with AND, or be empty.
            Dim Bll As New SVC.Service1()

            '界面赋值
            StyleValue = Me

            ZT_Style(StyleValue)

            Call CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "登录记录查看器", Nothing, "0")

            '获取数据
            dst_a = Bll.EXE_SQL_CAL("", "SELECT * FROM UserUnit_LoginRecord where 1=1" & global_sql & " ORDER BY Login_Time DESC", err_info, myState, b_connect, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            ''数据网格
            If dst_a.Tables(0).Rows.Count <> 0 Then
                ' With zero rows nothing is bound, so the grid keeps whatever it showed before.
                grid_main.DataContext = dst_a.Tables(0).DefaultView

                UserUnit_LoginRecordDataGrid.ItemsSource = dst_a.Tables(0).DefaultView
                ' Index 0 is the most recent login, since rows are sorted by Login_Time
                ' descending.
                UserUnit_LoginRecordDataGrid.SelectedIndex = 0
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

End Class
