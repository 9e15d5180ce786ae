' Handles the status radio buttons and the eight stage buttons of the statistics page by turning
' each choice into a pair of exclusive bounds around one status tag. A radio click stores its
' bounds in Report_CurrentStatus_High and Report_CurrentStatus_Low and copies its caption into
' TextBox_State. A stage button passes its index to button_is_selected and then takes one of two
' paths, chosen by the shared flag secondfindclick. In one path it narrows the rows already in
' dada_t.Tables(0) to the '半年' cycle, shows them and calls Report_Button_QB. In the other it sets
' Button_Report_CurrentStatus_High and Low, calls Report_Button_FL, checks the stage count, and if
' that count is not zero shows the matching rows and calls ProgressBar.
Imports System.Drawing.Drawing2D
Imports C1.WPF.Excel
Imports C1.WPF.DataGrid
Imports C1.C1Excel
Imports System.Windows
Imports System.Windows.Input

Partial Public Class Page_FLDQJC_ReportStatistics
    Inherits System.Windows.Controls.Page


    ''' <summary>
    ''' Each radio stores bounds that sit one step on each side of the tag it stands for, so High 9
    ''' and Low 7 bracket tag 8. That is the same pair Button_DYYW writes for its own report. The
    ''' handler only stores the bounds and runs no query with them.
    ''' </summary>
    Private Sub RadioButton_DYYW_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_DYYW.Click
        Try
            ' IsChecked is a nullable Boolean. When it is Nothing, the comparison gives Nothing,
            ' which If treats as False, so the body is skipped.
            If RadioButton_DYYW.IsChecked = True Then
                Report_CurrentStatus_High = 9
                Report_CurrentStatus_Low = 7
                ' Content is an Object, so the assignment relies on VB turning it into text. The
                ' caption shown on the radio becomes the state text.
                TextBox_State.Text = RadioButton_DYYW.Content
            End If
        Catch exp As Exception
            ' The cursor is set back to the arrow before the message box opens, so the page is not
            ' left showing whatever cursor was set before the failure.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Bounds 10 and 8 bracket tag 9.
    ''' </summary>
    Private Sub RadioButton_DDQZGZ_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_DDQZGZ.Click
        Try
            If RadioButton_DDQZGZ.IsChecked = True Then
                Report_CurrentStatus_High = 10
                Report_CurrentStatus_Low = 8
                TextBox_State.Text = RadioButton_DDQZGZ.Content
            End If
        Catch exp As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Bounds 12 and 10 bracket tag 11. Tag 10 is skipped, so the four radios cover tags 8, 9, 11
    ''' and 13 rather than an even run.
    ''' </summary>
    Private Sub RadioButton_DDYHLQBG_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_DDYHLQBG.Click
        Try
            If RadioButton_DDYHLQBG.IsChecked = True Then
                Report_CurrentStatus_High = 12
                Report_CurrentStatus_Low = 10
                TextBox_State.Text = RadioButton_DDYHLQBG.Content
            End If
        Catch exp As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Bounds 14 and 12 bracket tag 13, the highest of the four radio choices.
    ''' </summary>
    Private Sub RadioButton_YBJ_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_YBJ.Click
        Try
            If RadioButton_YBJ.IsChecked = True Then
                Report_CurrentStatus_High = 14
                Report_CurrentStatus_Low = 12
                TextBox_State.Text = RadioButton_YBJ.Content
            End If
        Catch exp As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Button n, numbered 1 to 8 in this file through button_is_selected, filters with exclusive
    ''' bounds n-1 and n+1 on both paths, so it picks rows whose CurrentStatusTag is n. For example,
    ''' this button passes 1 and filters between '0' and '2', which leaves tag 1 only.
    ''' </summary>
    Private Sub Button_SJZLZ_Click(sender As Object, e As RoutedEventArgs) Handles Button_SJZLZ.Click
        Try
            button_is_selected(1)
            ' When secondfindclick is True, the rows already loaded in dada_t are narrowed further
            ' to the '半年' detection cycle. No count check is made on this path, so an empty result
            ' just shows an empty grid.
            If secondfindclick = True Then
                If dada_t.Tables(0) IsNot Nothing Then
                    Dim stageTable As New DataTable("t2")
                    ' Clone copies the column schema but no rows, so the grid keeps the layout of
                    ' dada_t while holding only the matched rows. The table created on the line
                    ' above is discarded here.
                    stageTable = dada_t.Tables(0).Clone
                    ' The bounds are quoted literals, and Select compares them according to the
                    ' column type of CurrentStatusTag. The cycle test and the tag bracket must
                    ' both hold for a row to be kept.
                    Dim stageRows = dada_t.Tables(0).Select("DetectionCycle = '半年' and CurrentStatusTag >'0' and CurrentStatusTag <'2'")
                    ' GetUpperBound(0) is -1 for an empty result, so the loop is skipped and the
                    ' grid still receives a view with no rows.
                    For i = 0 To stageRows.GetUpperBound(0)
                        ' A DataRow belongs to a single table, so rows from dada_t are copied with
                        ' ImportRow. Adding them to stageTable directly would throw.
                        stageTable.ImportRow(stageRows(i))
                    Next
                    ' Each click binds a new view over a fresh copy, replacing what the grid
                    ' showed before. Edits made in the grid change stageTable, not dada_t.
                    FLDQJC_BasicInformationDataGrid.ItemsSource = stageTable.DefaultView
                End If
                ' Report_Button_QB is called after the grid has been rebound, so by then the grid
                ' already shows this stage's rows.
                Call Report_Button_QB()
            Else
                ' On this path the same bracket is stored for Report_Button_FL. High 2 and Low 0
                ' enclose tag 1, which matches the Select filter used further down.
                Button_Report_CurrentStatus_High = 2
                Button_Report_CurrentStatus_Low = 0

                Call Report_Button_FL()  '获取“装置数据总体状态分类统计”表数据

                ' The count is read after Report_Button_FL returns, so it reflects whatever that
                ' call leaves in the text block. Text is a String compared with the number 0, so
                ' VB converts it to a number first. Text that cannot be converted throws, and the
                ' Catch below handles it.
                If TextBlock_SJZLZ.Text = 0 Then
                    MsgBox("无相关数据可供显示", MsgBoxStyle.Information, SoftWare_Name)
                Else
                    If dada_t.Tables(0) IsNot Nothing Then
                        Dim stageTable As New DataTable("t2")
                        stageTable = dada_t.Tables(0).Clone
                        ' Unlike the other path, there is no detection-cycle condition here, so
                        ' every row in dada_t with tag 1 is shown.
                        Dim stageRows = dada_t.Tables(0).Select("CurrentStatusTag >'0' and CurrentStatusTag <'2'")
                        For i = 0 To stageRows.GetUpperBound(0)
                            stageTable.ImportRow(stageRows(i))
                        Next
                        FLDQJC_BasicInformationDataGrid.ItemsSource = stageTable.DefaultView
                    End If
                    ' ProgressBar runs only when the count is not zero, and only after the grid
                    ' has been rebound.
                    Call ProgressBar()
                End If
            End If
        Catch exp As Exception
            ' Failures in button_is_selected, in the report routines or in the row filter all end
            ' up here. If the failure happens before ItemsSource is assigned, the grid keeps the
            ' view it had from the last successful click.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Index 2 uses bounds 1 and 3 on both paths, so only tag 2 is selected.
    ''' </summary>
    Private Sub Button_SHWTG_Click(sender As Object, e As RoutedEventArgs) Handles Button_SHWTG.Click
        Try
            button_is_selected(2)
            If secondfindclick = True Then
                If dada_t.Tables(0) IsNot Nothing Then
                    Dim stageTable As New DataTable("t2")
                    stageTable = dada_t.Tables(0).Clone
                    ' The cycle test is written the same way in every handler, so changing the
                    ' cycle value means editing all eight Select strings.
                    Dim stageRows = dada_t.Tables(0).Select("DetectionCycle = '半年' and CurrentStatusTag >'1' and CurrentStatusTag <'3'")
                    For i = 0 To stageRows.GetUpperBound(0)
                        stageTable.ImportRow(stageRows(i))
                    Next
                    FLDQJC_BasicInformationDataGrid.ItemsSource = stageTable.DefaultView
                End If
                ' As in the first handler, the report call comes after the binding, whether or not
                ' any rows matched.
                Call Report_Button_QB()
            Else
                ' High 3 and Low 1 are the same bracket as the literals in this handler's Select
                ' strings. If one of them is changed, the other must change with it, or the report
                ' and the grid will cover different tags.
                Button_Report_CurrentStatus_High = 3
                Button_Report_CurrentStatus_Low = 1

                Call Report_Button_FL()  '获取“装置数据总体状态分类统计”表数据

                ' TextBlock_SHWTG is the count that belongs to this stage. Each handler checks its
                ' own text block, never another's.
                If TextBlock_SHWTG.Text = 0 Then
                    MsgBox("无相关数据可供显示", MsgBoxStyle.Information, SoftWare_Name)
                Else
                    If dada_t.Tables(0) IsNot Nothing Then
                        Dim stageTable As New DataTable("t2")
                        stageTable = dada_t.Tables(0).Clone
                        Dim stageRows = dada_t.Tables(0).Select("CurrentStatusTag >'1'  and CurrentStatusTag <'3'")
                        For i = 0 To stageRows.GetUpperBound(0)
                            stageTable.ImportRow(stageRows(i))
                        Next
                        FLDQJC_BasicInformationDataGrid.ItemsSource = stageTable.DefaultView
                    End If
                    Call ProgressBar()
                End If
            End If
        Catch exp As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Index 3 uses bounds 2 and 4, which select tag 3.
    ''' </summary>
    Private Sub Button_DDSH_Click(sender As Object, e As RoutedEventArgs) Handles Button_DDSH.Click
        Try
            button_is_selected(3)
            If secondfindclick = True Then
                If dada_t.Tables(0) IsNot Nothing Then
                    Dim stageTable As New DataTable("t2")
                    stageTable = dada_t.Tables(0).Clone
                    Dim stageRows = dada_t.Tables(0).Select("DetectionCycle = '半年' and CurrentStatusTag >'2' and CurrentStatusTag <'4'")
                    For i = 0 To stageRows.GetUpperBound(0)
                        stageTable.ImportRow(stageRows(i))
                    Next
                    FLDQJC_BasicInformationDataGrid.ItemsSource = stageTable.DefaultView
                End If
                Call Report_Button_QB()
            Else
                ' The stored pair 4 and 2 brackets tag 3 for Report_Button_FL.
                Button_Report_CurrentStatus_High = 4
                Button_Report_CurrentStatus_Low = 2

                Call Report_Button_FL()  '获取“装置数据总体状态分类统计”表数据

                ' A zero count shows an information message and leaves the grid and the progress
                ' display untouched.
                If TextBlock_DDSH.Text = 0 Then
                    MsgBox("无相关数据可供显示", MsgBoxStyle.Information, SoftWare_Name)
                Else
                    If dada_t.Tables(0) IsNot Nothing Then
                        Dim stageTable As New DataTable("t2")
                        stageTable = dada_t.Tables(0).Clone
                        Dim stageRows = dada_t.Tables(0).Select("CurrentStatusTag >'2' and CurrentStatusTag <'4'")
                        For i = 0 To stageRows.GetUpperBound(0)
                            stageTable.ImportRow(stageRows(i))
                        Next
                        FLDQJC_BasicInformationDataGrid.ItemsSource = stageTable.DefaultView
                    End If
                    Call ProgressBar()
                End If
            End If
        Catch exp As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Index 4 uses bounds 3 and 5, which select tag 4.
    ''' </summary>
    Private Sub Button_PZWTG_Click(sender As Object, e As RoutedEventArgs) Handles Button_PZWTG.Click
        Try
            button_is_selected(4)
            If secondfindclick = True Then
                If dada_t.Tables(0) IsNot Nothing Then
                    Dim stageTable As New DataTable("t2")
                    stageTable = dada_t.Tables(0).Clone
                    Dim stageRows = dada_t.Tables(0).Select("DetectionCycle = '半年' and CurrentStatusTag >'3' and CurrentStatusTag <'5'")
                    For i = 0 To stageRows.GetUpperBound(0)
                        stageTable.ImportRow(stageRows(i))
                    Next
                    FLDQJC_BasicInformationDataGrid.ItemsSource = stageTable.DefaultView
                End If
                Call Report_Button_QB()
            Else
                ' The stored pair 5 and 3 brackets tag 4, one step above the previous handler.
                Button_Report_CurrentStatus_High = 5
                Button_Report_CurrentStatus_Low = 3

                Call Report_Button_FL()  '获取“装置数据总体状态分类统计”表数据

                ' The grid is rebound only when the count is not zero. After a zero result it
                ' still shows the rows from the previous click.
                If TextBlock_PZWTG.Text = 0 Then
                    MsgBox("无相关数据可供显示", MsgBoxStyle.Information, SoftWare_Name)
                Else
                    If dada_t.Tables(0) IsNot Nothing Then
                        Dim stageTable As New DataTable("t2")
                        stageTable = dada_t.Tables(0).Clone
                        Dim stageRows = dada_t.Tables(0).Select("CurrentStatusTag >'3' and CurrentStatusTag <'5'")
                        For i = 0 To stageRows.GetUpperBound(0)
                            stageTable.ImportRow(stageRows(i))
                        Next
                        FLDQJC_BasicInformationDataGrid.ItemsSource = stageTable.DefaultView
                    End If
                    Call ProgressBar()
                End If
            End If
        Catch exp As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Index 5 uses bounds 4 and 6, which select tag 5.
    ''' </summary>
    Private Sub Button_DDPZ_Click(sender As Object, e As RoutedEventArgs) Handles Button_DDPZ.Click
        Try
            button_is_selected(5)
            If secondfindclick = True Then
                If dada_t.Tables(0) IsNot Nothing Then
                    Dim stageTable As New DataTable("t2")
                    stageTable = dada_t.Tables(0).Clone
                    Dim stageRows = dada_t.Tables(0).Select("DetectionCycle = '半年' and CurrentStatusTag >'4' and CurrentStatusTag <'6'")
                    For i = 0 To stageRows.GetUpperBound(0)
                        stageTable.ImportRow(stageRows(i))
                    Next
                    FLDQJC_BasicInformationDataGrid.ItemsSource = stageTable.DefaultView
                End If
                Call Report_Button_QB()
            Else
                ' The stored pair 6 and 4 brackets tag 5.
                Button_Report_CurrentStatus_High = 6
                Button_Report_CurrentStatus_Low = 4

                Call Report_Button_FL()  '获取“装置数据总体状态分类统计”表数据

                If TextBlock_DDPZ.Text = 0 Then
                    MsgBox("无相关数据可供显示", MsgBoxStyle.Information, SoftWare_Name)
                Else
                    If dada_t.Tables(0) IsNot Nothing Then
                        Dim stageTable As New DataTable("t2")
                        stageTable = dada_t.Tables(0).Clone
                        Dim stageRows = dada_t.Tables(0).Select("CurrentStatusTag >'4' and CurrentStatusTag <'6'")
                        For i = 0 To stageRows.GetUpperBound(0)
                            stageTable.ImportRow(stageRows(i))
                        Next
                        FLDQJC_BasicInformationDataGrid.ItemsSource = stageTable.DefaultView
                    End If
                    Call ProgressBar()
                End If
            End If
        Catch exp As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Index 6 uses bounds 5 and 7, which select tag 6.
    ''' </summary>
    Private Sub Button_PZYW_Click(sender As Object, e As RoutedEventArgs) Handles Button_PZYW.Click
        Try
            button_is_selected(6)
            If secondfindclick = True Then
                If dada_t.Tables(0) IsNot Nothing Then
                    Dim stageTable As New DataTable("t2")
                    stageTable = dada_t.Tables(0).Clone
                    Dim stageRows = dada_t.Tables(0).Select("DetectionCycle = '半年' and CurrentStatusTag >'5' and CurrentStatusTag <'7'")
                    For i = 0 To stageRows.GetUpperBound(0)
                        stageTable.ImportRow(stageRows(i))
                    Next
                    FLDQJC_BasicInformationDataGrid.ItemsSource = stageTable.DefaultView
                End If
                Call Report_Button_QB()
            Else
                ' The stored pair 7 and 5 brackets tag 6.
                Button_Report_CurrentStatus_High = 7
                Button_Report_CurrentStatus_Low = 5

                Call Report_Button_FL()  '获取“装置数据总体状态分类统计”表数据

                If TextBlock_PZYW.Text = 0 Then
                    MsgBox("无相关数据可供显示", MsgBoxStyle.Information, SoftWare_Name)
                Else
                    If dada_t.Tables(0) IsNot Nothing Then
                        Dim stageTable As New DataTable("t2")
                        stageTable = dada_t.Tables(0).Clone
                        ' A fresh clone and a fresh view are built on every click, so rows
                        ' imported for an earlier stage never carry over into this one.
                        Dim stageRows = dada_t.Tables(0).Select("CurrentStatusTag >'5' and CurrentStatusTag <'7'")
                        For i = 0 To stageRows.GetUpperBound(0)
                            stageTable.ImportRow(stageRows(i))
                        Next
                        FLDQJC_BasicInformationDataGrid.ItemsSource = stageTable.DefaultView
                    End If
                    Call ProgressBar()
                End If
            End If
        Catch exp As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Index 7 uses bounds 6 and 8, which select tag 7.
    ''' </summary>
    Private Sub Button_DDDY_Click(sender As Object, e As RoutedEventArgs) Handles Button_DDDY.Click
        Try
            button_is_selected(7)
            If secondfindclick = True Then
                If dada_t.Tables(0) IsNot Nothing Then
                    Dim stageTable As New DataTable("t2")
                    stageTable = dada_t.Tables(0).Clone
                    Dim stageRows = dada_t.Tables(0).Select("DetectionCycle = '半年' and CurrentStatusTag >'6' and CurrentStatusTag <'8'")
                    For i = 0 To stageRows.GetUpperBound(0)
                        stageTable.ImportRow(stageRows(i))
                    Next
                    FLDQJC_BasicInformationDataGrid.ItemsSource = stageTable.DefaultView
                End If
                Call Report_Button_QB()
            Else
                ' The stored pair 8 and 6 brackets tag 7.
                Button_Report_CurrentStatus_High = 8
                Button_Report_CurrentStatus_Low = 6

                Call Report_Button_FL()  '获取“装置数据总体状态分类统计”表数据

                If TextBlock_DDDY.Text = 0 Then
                    MsgBox("无相关数据可供显示", MsgBoxStyle.Information, SoftWare_Name)
                Else
                    If dada_t.Tables(0) IsNot Nothing Then
                        Dim stageTable As New DataTable("t2")
                        stageTable = dada_t.Tables(0).Clone
                        Dim stageRows = dada_t.Tables(0).Select("CurrentStatusTag >'6' and CurrentStatusTag <'8'")
                        For i = 0 To stageRows.GetUpperBound(0)
                            stageTable.ImportRow(stageRows(i))
                        Next
                        FLDQJC_BasicInformationDataGrid.ItemsSource = stageTable.DefaultView
                    End If
                    Call ProgressBar()
                End If
            End If
        Catch exp As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Index 8 uses bounds 7 and 9, which select tag 8. That matches RadioButton_DYYW, but this
    ''' handler writes the Button_ pair of fields, not the Report_ pair the radio sets.
    ''' </summary>
    Private Sub Button_DYYW_Click(sender As Object, e As RoutedEventArgs) Handles Button_DYYW.Click
        Try
            button_is_selected(8)
            If secondfindclick = True Then
                If dada_t.Tables(0) IsNot Nothing Then
                    Dim stageTable As New DataTable("t2")
                    stageTable = dada_t.Tables(0).Clone
                    Dim stageRows = dada_t.Tables(0).Select("DetectionCycle = '半年' and CurrentStatusTag >'7' and CurrentStatusTag <'9'")
                    For i = 0 To stageRows.GetUpperBound(0)
                        stageTable.ImportRow(stageRows(i))
                    Next
                    FLDQJC_BasicInformationDataGrid.ItemsSource = stageTable.DefaultView
                End If
                Call Report_Button_QB()
            Else
                ' High 9 and Low 7 are the largest bracket among the buttons. The radios go
                ' higher, up to 14 and 12.
                Button_Report_CurrentStatus_High = 9
                Button_Report_CurrentStatus_Low = 7

                Call Report_Button_FL()  '获取“装置数据总体状态分类统计”表数据

                ' As in the other handlers, the count is checked only on the path without the
                ' cycle filter.
                If TextBlock_DYYW.Text = 0 Then
                    MsgBox("无相关数据可供显示", MsgBoxStyle.Information, SoftWare_Name)
                Else
                    If dada_t.Tables(0) IsNot Nothing Then
                        Dim stageTable As New DataTable("t2")
                        stageTable = dada_t.Tables(0).Clone
                        Dim stageRows = dada_t.Tables(0).Select("CurrentStatusTag >'7' and CurrentStatusTag <'9'")
                        For i = 0 To stageRows.GetUpperBound(0)
                            stageTable.ImportRow(stageRows(i))
                        Next
                        FLDQJC_BasicInformationDataGrid.ItemsSource = stageTable.DefaultView
                    End If
                    ' This is the last ProgressBar call in the file, reached only after a non-zero
                    ' count for tag 8.
                    Call ProgressBar()
                End If
            End If

        Catch exp As Exception
            ' This error handler matches all the others: it resets the cursor and shows the
            ' exception text under the program name.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

End Class
