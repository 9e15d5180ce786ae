Imports System.Windows.Input
Imports torlanix.SVC
Public Class Window_Public_OperationLog
    Private the_svc As New Service1
    Private Public_OperationLog As New DataSet
    Private ConvertGuid As Guid = New Guid
    Private txtAffectRows As Integer = 0 '查询命令影响的行数
    Private txtMsg As String = ""  '存放sql语句错误信息的变量
    Dim sp As Boolean = True
    Private Sub Window_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Try
            ' StyleValue is set to this window before ZT_Style is called with it, so the styling
            ' call receives the current window.
            StyleValue = Me
            ZT_Style(StyleValue)
            ' Single quotes in OperationLogID are doubled so that the ID cannot close the quoted
            ' SQL literal early, while global_sql is appended after it as written; the rows come
            ' back newest first by SortID descending.
            Public_OperationLog = the_svc.EXE_SQL_CAL("", "Select * From Public_OperationLog Where ItemID='" & Replace(OperationLogID, "'", "''") & "' " & global_sql & " Order by SortID Desc", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            Public_OperationLogDataGrid.ItemsSource = Public_OperationLog.Tables(0).DefaultView
            Public_OperationLogDataGrid.SelectedIndex = 0
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Close()
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
