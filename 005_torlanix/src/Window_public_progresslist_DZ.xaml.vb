' Polls a calculation-state table once per second while the window is open, and uses the first row
' to drive a progress bar. The Loaded handler creates and starts the timer. Each tick queries rows
' with Cal_State '1' through the service and sets the bar from Current_Number and Total_Number.
' When the query reports no affected rows, the timer stops and the window closes. The Closed
' handler also stops the timer.
Partial Public Class Window_public_progresslist1

    Private DaSet As DataSet

    Private txtMsg, txtAffectRows As Object
    Private WithEvents timer As System.Windows.Threading.DispatcherTimer
    Dim cost_time As Integer = 0
    Dim time1 As Double = 0
    Dim time2 As Double = 0
    Dim SQL As String = ""
    Dim the_svc As New SVC.Service1

    Dim sp As Boolean = True
    '定时器
    Private Sub timer_tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer.Tick
        Try
            cost_time = cost_time + 1
            SQL = "select *  from FLDQJC_Statistics_CityDetailed_State where  Cal_State='1'" & global_sql

            ' Only the modes A1, B2, C3 and D4 run the query. The two branches differ only in the
            ' twelfth argument. For any other mode, DaSet and txtAffectRows keep their earlier
            ' values.
            Select Case SYS_IsRegister.AuthorizeMode
                Case "A1"
                    DaSet = the_svc.EXE_SQL_CAL("", SQL, txtMsg, txtAffectRows, sp, False, True, Nothing, Province,
                                     SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, False, True)
                Case "B2", "C3", "D4"
                    DaSet = the_svc.EXE_SQL_CAL("", SQL, txtMsg, txtAffectRows, sp, False, True, Nothing, Province,
                                SYS_DBConnection.DetectionUnit, SYS_DBConnection.DetectionUnit_Code, True, True)
            End Select

            ' If no rows are affected, no calculation is still marked running, so polling ends and
            ' the window closes.
            If txtAffectRows > 0 Then

                time1 = Integer.Parse(DaSet.Tables(0).Rows(0).Item("Current_Number").ToString)
                time2 = Integer.Parse(DaSet.Tables(0).Rows(0).Item("Total_Number").ToString)

                ' Values that are not positive are clamped. A current of 0 becomes 1 and a total
                ' of 0 becomes 100, so 0 of 0 shows 1/100*100 = 1 and never divides by zero.
                If time1 <= 0 Then
                    time1 = 1
                End If

                If time2 <= 0 Then
                    time2 = 100
                End If

                ' For example, a current of 30 and a total of 120 give 30/120*100 = 25.
                ProgressBar1.Value = time1 / time2 * 100
            Else
                timer.Stop()
                Me.Close()
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub province_wait_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        cost_time = 0
        time1 = 0.01
        time2 = 1

        ' The first tick fires only after one full second, so the bar keeps its XAML value until
        ' then.
        timer = New System.Windows.Threading.DispatcherTimer()
        timer.Interval = TimeSpan.FromSeconds(1)
        timer.Start()
    End Sub

    Private Sub province_wait_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Stops polling so the service is not queried after the window has closed.
        If timer IsNot Nothing Then timer.Stop()
    End Sub

End Class
