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

    ''' <summary>
    ''' Lists in C1FlexGrid1 the reports tested between the dates of TextBox_Find1 and TextBox_Find2
    ''' (or those picked beside them) for the department in ComboBox_Filter_3, "全部" meaning every
    ''' department, as the charge page's Button_Find1 lists its charges.
    ''' </summary>
    Private Sub Button_Find1_Click(sender As Object, e As RoutedEventArgs) Handles Button_Find1.Click
        Try
            Dim net_type As String = ""
            Window_FLDQJC_ReportManage.CommunicationLine(net_type)
            Dim found As New DataTable("t1")
            Using conn As New OleDb.OleDbConnection(the_svc.GetConnectionStrings(1, True, net_type, Province, DetectionUnit, LicenseNumber, sp1, True))
                Dim ada As New OleDb.OleDbDataAdapter("SELECT TestPopedom,TestDate,UnitName,BranchName,SiteName,ReportTypeName,SerialNumber,CurrentStatus,TestResult FROM FLDQJC_BasicInformation WHERE DetectionUnit_Code=? AND TestDate>=? AND TestDate<=? AND (?='全部' OR TestPopedom=?)" & global_sql & " ORDER BY TestPopedom,TestDate", conn)
                For Each value In {DetectionUnit_Code, Format(If(DatePicker_Find1.SelectedDate, CDate(TextBox_Find1.Text)), "yyyy-MM-dd"), Format(If(DatePicker_Find2.SelectedDate, CDate(TextBox_Find2.Text)), "yyyy-MM-dd"), ComboBox_Filter_3.Text, ComboBox_Filter_3.Text}
                    ada.SelectCommand.Parameters.AddWithValue("?", value)
                Next
                ada.Fill(found)
            End Using
            C1FlexGrid1.ItemsSource = found.DefaultView
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' 检测统计: for each department of ComboBox_Filter_3, the loaded reports in each ticked status,
    ''' as a table or a histogram in the chart as RadioButton_Table / RadioButton_Histogram choose.
    ''' </summary>
    Private Sub Button_检测统计_Click(sender As Object, e As RoutedEventArgs) Handles Button_检测统计.Click
        Try
            If Get_Total_Number() = 0 Then
                MsgBox("请选择要统计的办理状态！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            Dim boxes() As CheckBox = {SJZL, SPWTG, DDSH, PZWTG, DDPZ, PZYW, DDDY, DYYW, DDGZ, DDLQ, YBJ}
            Dim states() As String = {"数据整理中", "审核未通过", "等待审核", "批准未通过", "等待批准", "批准有误", "等待打印", "打印有误", "等待签字盖章", "等待用户领取报告", "已办结"}
            chart.Show_Statistics("部门", ComboBox_Filter_3.Items.Cast(Of String)().Skip(1), states.Where(Function(s, i) boxes(i).IsChecked = True).ToList(),
                                  Function(dep, state) Get_Requred_Number(dep, state, ""), RadioButton_Histogram.IsChecked = True)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

End Class
