Imports System.Windows.Controls

Partial Public Class Page_FLDQJC_ReportStatistics
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Counts the loaded reports per flow status into the status tiles. Each tile covers the same
    ''' CurrentStatusTag range (exclusive bounds) that its Button_*_Click lists.
    ''' </summary>
    Private Sub Report_CurrentStatus_Count(ByVal extra_filter As String, ByVal only_high As String)
        Try
            Dim blocks() As TextBlock = {TextBlock_SJZLZ, TextBlock_SHWTG, TextBlock_DDSH, TextBlock_PZWTG, TextBlock_DDPZ, TextBlock_PZYW, TextBlock_DDDY, TextBlock_DYYW, TextBlock_DDQZGZ, TextBlock_DDYHLQ, TextBlock_YBJ}
            Dim lows() As Integer = {0, 1, 2, 3, 4, 5, 6, 7, 8, 10, 12}
            Dim highs() As Integer = {2, 3, 4, 5, 6, 7, 8, 9, 10, 12, 14}
            For i As Integer = 0 To blocks.Length - 1
                If only_high <> "" And only_high <> highs(i).ToString Then
                    blocks(i).Text = "0"
                Else
                    blocks(i).Text = dada_t.Tables(0).Select(extra_filter & "CurrentStatusTag >'" & lows(i) & "' and CurrentStatusTag <'" & highs(i) & "'").Length.ToString
                End If
            Next
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>All statuses counted.</summary>
    Private Sub Report_CurrentStatus_QB()
        Report_CurrentStatus_Count("", "")
    End Sub

    ''' <summary>Only the status range the query was run for is counted; the other tiles show 0.</summary>
    Private Sub Report_CurrentStatus_FL()
        Report_CurrentStatus_Count("", Report_CurrentStatus_High)
    End Sub

    ''' <summary>Re-inspection query: the half-yearly reports counted per status.</summary>
    Private Sub Report_CurrentStatus_second()
        Report_CurrentStatus_Count("DetectionCycle = '半年' and ", "")
    End Sub

    ''' <summary>
    ''' The third tab shows the statistics grid, every other tab the report viewer host.
    ''' </summary>
    Private Sub TabControl_UnitName_MouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs) Handles TabControl_UnitName.MouseLeftButtonUp
        If TabControl_UnitName.SelectedIndex = 2 Then
            windowsFormsHost1.Visibility = Windows.Visibility.Collapsed
            C1FlexGrid1.Visibility = Windows.Visibility.Visible
        Else
            windowsFormsHost1.Visibility = Windows.Visibility.Visible
            C1FlexGrid1.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

End Class
