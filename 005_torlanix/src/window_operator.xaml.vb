' Shows which users of the current detection unit are marked as logged in. On Loaded the window
' narrows to 250 pixels and calls Data_Table, which runs a query through the_svc, puts the row
' count in the first tab's header and binds the rows to ListView1.
Imports System.Data.SqlClient
Imports System.Windows.Threading.DispatcherTimer
Imports System.Windows.Threading
Imports System.Security.Cryptography
Imports System.Threading.Thread
Imports system.Windows.Forms
Imports TorlaLia.SyncNavigator.ThirdPartyLib

Public Class window_operator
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

    Dim CloseType As String = Nothing
    Dim the_lock As Boolean = True

    Dim the_svc As New SVC.Service1
    Dim txtMsg As String
    Dim DaSet_OffLine As DataSet = Nothing
    Dim DaSet_NoLine As DataSet = Nothing
    Dim SQL As String = ""
    Dim txtReturnRecord As Integer = 0
    Dim sp As Boolean = True
    Public Shared Per_Name As String
    Public Shared Per_NameGuid As String
#Region "人员在线情况"
    Public Sub Data_Table()
        Try
            '获取在线用户数量和名单
            Me.SQL = "Select name,LoginTag,sex,status from Limits_User where (unit like '%" & Replace(SYS_DBConnection.DetectionUnit, "'", "''") & "%' or detectionunit_code='" & Replace(SYS_DBConnection.DetectionUnit_Code, "'", "''") & "' ) and LoginTag='1' order by LoginTag desc"
            Me.DaSet_NoLine = Me.the_svc.EXE_SQL_CAL("", Me.SQL, txtMsg, txtReturnRecord, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
            ' With three matching rows the header reads 在线(3).
            Me.TabItem1.Header = "在线(" + Me.DaSet_NoLine.Tables(0).Rows.Count.ToString + ")"
            Me.ListView1.ItemsSource = DaSet_NoLine.Tables(0).DefaultView

        Catch ex As Exception
            ' On failure the header and list keep their previous contents.
            MsgBox("网络状态不稳定！" & vbCr & vbCr & "错误原因及代码：Window_OperatorState" & ex.Message, MsgBoxStyle.Information, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub
#End Region
    Private Sub window_operator_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Try
            Me.Width = 250

            Data_Table()

        Catch ex As Exception
            MsgBox("网络状态不稳定！" & vbCr & vbCr & "错误原因及代码：Window_OperatorState" & ex.Message, MsgBoxStyle.Information, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try

    End Sub
End Class
