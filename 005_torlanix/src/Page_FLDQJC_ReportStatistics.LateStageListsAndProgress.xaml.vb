' Filters the page's loaded record set dada_t into the basic-information grid, either by a
' status-tag range or by report type. It then fills each shown row's remaining-time fraction for
' the progress column. Each filter button first calls button_is_selected with its own index, then
' branches on the shared secondfindclick flag. When the flag is set, it narrows the rows to
' half-year detection cycles and calls Report_Button_QB. Otherwise it stores the tag bounds in
' Button_Report_CurrentStatus_High/Low, calls Report_Button_FL and runs ProgressBar on the new
' view. Grid clicks copy the selected row's UnitID, SerialNumber and testdate into shared fields
' before a detail window opens modally, and the Unloaded handler releases the shared data objects.
Imports C1.C1Excel
Imports System.Data.SqlClient
Imports System.Windows.Controls.Primitives
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Windows.Media.Animation
Imports System.Windows.Interop
Imports Microsoft.Reporting.WinForms
Imports System.Printing.PrintQueue
Imports C1.WPF.Excel
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows.Threading
Imports C1.Olap
Imports C1.WPF.DataGrid
Imports System.Windows.Xps
Imports System.Runtime.CompilerServices
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class Page_FLDQJC_ReportStatistics
    Inherits System.Windows.Controls.Page

    '代进度条更新
    Private Sub Button_DDQZGZ_Click(sender As Object, e As RoutedEventArgs) Handles Button_DDQZGZ.Click
        Try
            ' Index 9 is this button's slot in button_is_selected; the other filter handlers here
            ' pass 10, 11 and 12.
            button_is_selected(9)
            '非第一次点击绑定方法
            If secondfindclick = True Then
                ' Only the first table of dada_t is searched; if dada_t itself is Nothing, this
                ' access throws and the Catch below shows the message.
                If dada_t.Tables(0) IsNot Nothing Then
                    Dim daSet As DataSet
                    daSet = New DataSet
                    Dim newtable As DataTable = New DataTable("t2")
                    ' Clone copies the column schema with no rows, so the grid gets a separate
                    ' table and dada_t keeps all its rows for the next filter.
                    newtable = dada_t.Tables(0).Clone()
                    Dim Result_Row As DataRow()
                    ' Both tag bounds are exclusive, and the extra DetectionCycle test keeps only
                    ' half-year records in this repeat-click branch.
                    Result_Row = dada_t.Tables(0).Select("DetectionCycle = '半年' and CurrentStatusTag >'8' and CurrentStatusTag <'10'")
                    Dim k As Integer
                    For k = 0 To Result_Row.GetUpperBound(0)
                        ' ImportRow adds a copy of each match, so values that ProgressBar later
                        ' writes land in newtable, not in dada_t.
                        newtable.ImportRow(Result_Row(k))
                    Next
                    ' Binding DefaultView makes the grid's Items DataRowView objects, which is the
                    ' type ProgressBar casts each item to.
                    FLDQJC_BasicInformationDataGrid.ItemsSource = newtable.DefaultView
                End If
                '为了保证进度条为净值
                Report_Button_QB()
            Else
                ' These are the same bounds, 10 and 8, that the filter below uses; they are stored
                ' in shared fields before Report_Button_FL is called.
                Button_Report_CurrentStatus_High = "10"
                Button_Report_CurrentStatus_Low = "8"
                '设置按钮其他属性
                Report_Button_FL()
                ' The text is converted to a number for this comparison. A count of zero shows the
                ' message and leaves the grid as it was, and non-numeric text throws into the
                ' Catch.
                If TextBlock_DDQZGZ.Text = 0 Then
                    MsgBox("无相关数据可供显示", MsgBoxStyle.Information, SoftWare_Name)
                Else
                    If dada_t.Tables(0) IsNot Nothing Then
                        Dim daSet As DataSet
                        daSet = New DataSet
                        Dim newtable As DataTable = New DataTable("t2")
                        newtable = dada_t.Tables(0).Clone()
                        Dim Result_Row As DataRow()
                        ' Unlike the repeat-click filter above, this one has no DetectionCycle
                        ' test, so records of every cycle in the range are shown.
                        Result_Row = dada_t.Tables(0).Select("CurrentStatusTag >'8' and CurrentStatusTag <'10'")
                        Dim k As Integer
                        For k = 0 To Result_Row.GetUpperBound(0)
                            newtable.ImportRow(Result_Row(k))
                        Next
                        FLDQJC_BasicInformationDataGrid.ItemsSource = newtable.DefaultView
                    End If
                    ' ProgressBar must run after the new view is bound, since it walks the grid's
                    ' current Items.
                    ProgressBar()
                End If
            End If
        Catch ex As Exception
            ' Resets the cursor before showing the error text, then leaves the handler.
            Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same flow as the handler above, with selection index 10 and tags strictly
    ''' between 10 and 12.
    ''' </summary>
    Private Sub Button_DDYHLQ_Click(sender As Object, e As RoutedEventArgs) Handles Button_DDYHLQ.Click
        Try
            button_is_selected(10)
            '非第一次点击绑定方法
            If secondfindclick = True Then
                If dada_t.Tables(0) IsNot Nothing Then
                    Dim daSet As DataSet
                    daSet = New DataSet
                    Dim newtable As DataTable = New DataTable("t2")
                    newtable = dada_t.Tables(0).Clone()
                    Dim Result_Row As DataRow()
                    ' The half-year filter here takes tags strictly between 10 and 12, the same
                    ' bounds the else branch stores.
                    Result_Row = dada_t.Tables(0).Select("DetectionCycle = '半年' and CurrentStatusTag >'10' and CurrentStatusTag <'12'")
                    Dim k As Integer
                    For k = 0 To Result_Row.GetUpperBound(0)
                        newtable.ImportRow(Result_Row(k))
                    Next
                    FLDQJC_BasicInformationDataGrid.ItemsSource = newtable.DefaultView
                End If
                '为了保证进度条为净值
                Report_Button_QB()
            Else
                Button_Report_CurrentStatus_High = "12"
                Button_Report_CurrentStatus_Low = "10"
                '设置按钮其他属性
                Report_Button_FL()
                ' TextBlock_DDYHLQ holds this category's count; zero stops before any rebinding or
                ' progress update.
                If TextBlock_DDYHLQ.Text = 0 Then
                    MsgBox("无相关数据可供显示", MsgBoxStyle.Information, SoftWare_Name)
                Else
                    If dada_t.Tables(0) IsNot Nothing Then
                        Dim daSet As DataSet
                        daSet = New DataSet
                        Dim newtable As DataTable = New DataTable("t2")
                        newtable = dada_t.Tables(0).Clone()
                        Dim Result_Row As DataRow()
                        Result_Row = dada_t.Tables(0).Select("CurrentStatusTag >'10' and CurrentStatusTag <'12'")
                        Dim k As Integer
                        For k = 0 To Result_Row.GetUpperBound(0)
                            newtable.ImportRow(Result_Row(k))
                        Next
                        FLDQJC_BasicInformationDataGrid.ItemsSource = newtable.DefaultView
                    End If
                    ProgressBar()
                End If
            End If
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern again, with selection index 11 and tags strictly between 12 and 14.
    ''' </summary>
    Private Sub Button_YBJ_Click(sender As Object, e As RoutedEventArgs) Handles Button_YBJ.Click
        Try
            button_is_selected(11)
            '非第一次点击绑定方法
            If secondfindclick = True Then
                If dada_t.Tables(0) IsNot Nothing Then
                    Dim daSet As DataSet
                    daSet = New DataSet
                    Dim newtable As DataTable = New DataTable("t2")
                    newtable = dada_t.Tables(0).Clone()
                    Dim Result_Row As DataRow()
                    Result_Row = dada_t.Tables(0).Select("DetectionCycle = '半年' and CurrentStatusTag >'12' and CurrentStatusTag <'14'")
                    Dim k As Integer
                    For k = 0 To Result_Row.GetUpperBound(0)
                        newtable.ImportRow(Result_Row(k))
                    Next
                    FLDQJC_BasicInformationDataGrid.ItemsSource = newtable.DefaultView
                End If
                '为了保证进度条为净值
                Report_Button_QB()
            Else
                ' Numeric tags in this range are above 11, so ProgressBar sets these rows'
                ' RemainingProgress straight to 1 instead of computing elapsed time.
                Button_Report_CurrentStatus_High = "14"
                Button_Report_CurrentStatus_Low = "12"
                '设置按钮其他属性
                Report_Button_FL()
                If TextBlock_YBJ.Text = 0 Then
                    MsgBox("无相关数据可供显示", MsgBoxStyle.Information, SoftWare_Name)
                Else
                    If dada_t.Tables(0) IsNot Nothing Then
                        Dim daSet As DataSet
                        daSet = New DataSet
                        Dim newtable As DataTable = New DataTable("t2")
                        newtable = dada_t.Tables(0).Clone()
                        Dim Result_Row As DataRow()
                        Result_Row = dada_t.Tables(0).Select("CurrentStatusTag >'12' and CurrentStatusTag <'14'")
                        Dim k As Integer
                        For k = 0 To Result_Row.GetUpperBound(0)
                            newtable.ImportRow(Result_Row(k))
                        Next
                        FLDQJC_BasicInformationDataGrid.ItemsSource = newtable.DefaultView
                    End If
                    ProgressBar()
                End If
            End If
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Filters by report type rather than by tag range. The sender is late-bound, and its Content
    ''' serves as the filter value and is also kept in ReportTypeName_Find.
    ''' </summary>
    Private Sub Button_JZW_Click(sender As Object, e As RoutedEventArgs)
        Try
            button_is_selected(12)
            '非第一次点击绑定方法
            If secondfindclick = True Then
                If dada_t.Tables(0) IsNot Nothing Then
                    Dim daSet As DataSet
                    daSet = New DataSet
                    Dim newtable As DataTable = New DataTable("t2")
                    newtable = dada_t.Tables(0).Clone()
                    Dim Result_Row As DataRow()
                    ' The repeat-click branch matches a fixed report type name rather than the
                    ' sender's Content.
                    Result_Row = dada_t.Tables(0).Select("DetectionCycle = '半年' and ReportTypeName = '建（构）筑物'")
                    Dim k As Integer
                    For k = 0 To Result_Row.GetUpperBound(0)
                        newtable.ImportRow(Result_Row(k))
                    Next
                    FLDQJC_BasicInformationDataGrid.ItemsSource = newtable.DefaultView
                End If
            Else
                ' Saved in a shared field so the chosen type outlives this click.
                ReportTypeName_Find = (sender.content).ToString
                If dada_t.Tables(0) IsNot Nothing Then
                    Dim daSet As DataSet
                    daSet = New DataSet
                    Dim newtable As DataTable = New DataTable("t2")
                    newtable = dada_t.Tables(0).Clone()
                    Dim Result_Row As DataRow()
                    ' The content is spliced between single quotes into the filter; for example, a
                    ' button labelled X filters on ReportTypeName = 'X'.
                    Result_Row = dada_t.Tables(0).Select("ReportTypeName = '" + (sender.content).ToString + "'")
                    Dim k As Integer
                    For k = 0 To Result_Row.GetUpperBound(0)
                        newtable.ImportRow(Result_Row(k))
                    Next
                    FLDQJC_BasicInformationDataGrid.ItemsSource = newtable.DefaultView
                End If
            End If
            ' Unlike the tag-range handlers, this one runs ProgressBar in both branches.
            ProgressBar()
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    '<---进度条
    Private Sub ProgressBar()
        ' Walks every row view in the grid and writes RemainingProgress as the fraction of the
        ' time limit still left. It changes only the bound rows, so it must run after ItemsSource
        ' is set.
        Try
            Dim iCountTo As Integer = 0
            Dim iCount As Integer = 0
            Dim dr As DataRowView
            iCount = 0
            ' The upper bound is Count - 1; with an empty grid it is -1 and the loop body never
            ' runs.
            iCountTo = FLDQJC_BasicInformationDataGrid.Items.Count - 1
            dr = Nothing
            For iCount = 0 To iCountTo
                dr = CType(FLDQJC_BasicInformationDataGrid.Items.Item(iCount), DataRowView)
                '当没有送达时间时为空赋值现在时间，本来没有没有递交时间时默认当前时间
                If IsDBNull(dr("SubMittime")) Then
                    ' A missing submit time becomes now, so that row's elapsed time is 0 and its
                    ' fraction comes out as 1.
                    dr("SubMittime") = Now()
                End If
                If IsDBNull(dr("TimeLimit")) Then
                    ' A missing limit defaults to 2; the formula below multiplies TimeLimit by 24
                    ' to compare it with hours.
                    dr("TimeLimit") = 2
                End If
                If Not IsDBNull(dr("CurrentStatusTag")) Then
                    ' Tags above 11 get a full bar of 1 and skip the time formula, while null tags
                    ' fall through to it.
                    If dr("CurrentStatusTag") > 11 Then
                        dr("RemainingProgress") = 1
                        Continue For
                    End If
                End If
                If IsDBNull(dr("RemainingProgress")) Then
                    ' For example, TimeLimit 2 gives 48 hours, and 12 hour boundaries since
                    ' submission give (48 - 12) / 48 = 0.75. Past the limit the value turns
                    ' negative; 60 hours gives -0.25.
                    dr("RemainingProgress") = ((dr("TimeLimit") * 24) - DateDiff(DateInterval.Hour, CType(dr("SubMittime"), Date), Now)) / (dr("TimeLimit") * 24)
                ElseIf dr("RemainingProgress") = 1 Then
                    dr("RemainingProgress") = ((dr("TimeLimit") * 24) - DateDiff(DateInterval.Hour, CType(dr("SubMittime"), Date), Now)) / (dr("TimeLimit") * 24)
                Else
                    dr("RemainingProgress") = ((dr("TimeLimit") * 24) - DateDiff(DateInterval.Hour, CType(dr("SubMittime"), Date), Now)) / (dr("TimeLimit") * 24)
                End If
            Next
        Catch ex As Exception
            Cursor = Cursors.Arrow
            ' Errors here are shown as Information, and the loop stops at the failing row; rows
            ' already updated keep their new values.
            MsgBox("错误ProgressBar过程：" + ex.Message, MsgBoxStyle.Information, SoftWare_Name)
        End Try
    End Sub
    '>
    Private Sub Page_FLDQJC_ReportStatistics_Unloaded(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded
        Try
            If conn1 IsNot Nothing Then
                ' Each object is checked for Nothing first, so an unload before any query ran does
                ' not throw here.
                conn1.Dispose()
            End If
            If command1 IsNot Nothing Then
                command1.Dispose()
            End If
            If ada1 IsNot Nothing Then
                ada1.Dispose()
            End If
            If dada_t IsNot Nothing Then
                dada_t.Clear()
                ' Once dada_t is Nothing, a later filter click on this instance reaches its
                ' handler's Catch unless dada_t is assigned again.
                dada_t = Nothing
            End If
            If the_svc IsNot Nothing Then
                the_svc.Dispose()
            End If
            If dada_Dep IsNot Nothing Then
                dada_Dep.Clear()
                dada_Dep = Nothing
            End If
            If The_News_Table IsNot Nothing Then
                The_News_Table.Clear()
                The_News_Table = Nothing
            End If
            If daSet IsNot Nothing Then
                daSet.Clear()
                daSet = Nothing
            End If
            If daSet_for IsNot Nothing Then
                daSet_for.Clear()
                daSet_for = Nothing
            End If
            ' Forces a full collection right after the references above are dropped.
            GC.Collect()
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    '名称较小时候定位问题
    Private Sub WrapPanel_Main_SizeChanged(sender As Object, e As System.Windows.SizeChangedEventArgs) Handles WrapPanel_Main.SizeChanged
        Try
            ' Puts the tab control's top edge one pixel above the wrap panel's bottom, so a
            ' 60-pixel-high panel gives a top margin of 59 and the tabs move down as the panel
            ' grows.
            TabControl_UnitName.Margin = New Thickness(2, WrapPanel_Main.ActualHeight - 1, 2, 0)
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button_State_Click(sender As Object, e As RoutedEventArgs) Handles Button_State.Click
        Try
            ' Toggles the state panel; Collapsed also frees the panel's layout space.
            If WrapPanel_States1.Visibility = Windows.Visibility.Collapsed Then
                WrapPanel_States1.Visibility = Windows.Visibility.Visible
            Else
                WrapPanel_States1.Visibility = Windows.Visibility.Collapsed
            End If
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub FLDQJC_BasicInformationDataGrid_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles FLDQJC_BasicInformationDataGrid.MouseLeftButtonDown
        Try
            ' A ClickCount of 2 marks a double click, and users whose AuthorizeMode is B2 get no
            ' detail window.
            If e.ClickCount = 2 And AuthorizeMode <> "B2" Then
                If FLDQJC_BasicInformationDataGrid.SelectedItems.Count = 0 Then
                    MsgBox("请双击记录进入流程查看页面！", MsgBoxStyle.Information, SoftWare_Name)
                    Exit Sub
                Else
                    ' SelectedItem is late-bound and indexed by column name, which relies on it
                    ' being a DataRowView from the bound view.
                    ReportMonitoring_UnitID = FLDQJC_BasicInformationDataGrid.SelectedItem("UnitID")
                    '并保存 报验流水号
                    FlowRecord_SerialNumber = FLDQJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString
                    '并保报验日期
                    strTestDate = FLDQJC_BasicInformationDataGrid.SelectedItem("testdate").ToString
                    ' The three shared fields are set before the window is created, and ShowDialog
                    ' blocks until the window closes.
                    Dim add_win As Window = New Window_FLDQJC_ReprotMonitoring
                    add_win.ShowDialog()
                End If
            End If
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub FLDQJC_BasicInformationDataGrid_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles FLDQJC_BasicInformationDataGrid.SelectionChanged
        Try
            ' The >1 and =1 cases build the same header. With the third of 20 rows selected it
            ' shows （3/20）, and with nothing selected SelectedIndex is -1, so it shows 0.
            If Me.FLDQJC_BasicInformationDataGrid.Items.Count > 1 Then
                FLDQJC_BasicInformationDataGrid.Columns.Item(0).Header = "受检单位（" & CStr(FLDQJC_BasicInformationDataGrid.SelectedIndex + 1) & "/" & FLDQJC_BasicInformationDataGrid.Items.Count & "）"
            ElseIf FLDQJC_BasicInformationDataGrid.Items.Count = 1 Then
                FLDQJC_BasicInformationDataGrid.Columns.Item(0).Header = "受检单位（" & CStr(FLDQJC_BasicInformationDataGrid.SelectedIndex + 1) & "/" & FLDQJC_BasicInformationDataGrid.Items.Count & "）"
            ElseIf FLDQJC_BasicInformationDataGrid.Items.Count = 0 Then
                ' With no items, the header uses the collection view's CurrentPosition instead of
                ' SelectedIndex.
                FLDQJC_BasicInformationDataGrid.Columns.Item(0).Header = "受检单位（" & CStr(FLDQJC_BasicInformationDataGrid.Items.CurrentPosition) & "/" & FLDQJC_BasicInformationDataGrid.Items.Count & "）"
            End If
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误:FLDQJC_BasicInformationDataGrid_SelectionChanged " + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub ContextMenu_Flow_Click(sender As Object, e As RoutedEventArgs) Handles ContextMenu_Flow.Click
        Try
            ' With nothing selected, SelectedItem is Nothing, so indexing it throws and the Catch
            ' shows the error.
            ReportMonitoring_UnitID = FLDQJC_BasicInformationDataGrid.SelectedItem("UnitID")
            '并保存 报验流水号
            FlowRecord_SerialNumber = FLDQJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString
            '并保报验日期
            strTestDate = FLDQJC_BasicInformationDataGrid.SelectedItem("testdate").ToString
            ' Opens the flow-record window rather than the monitoring window used by the double
            ' click, with the same three fields set first.
            Dim add_win As Window = New Window_FLDQJC_FlowRecord
            add_win.ShowDialog()
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    '获取记录所对应的数量
    Public Function Get_Requred_Number(TestPopedom As String, CurrentStatus As String, TestDate As String) As Integer
        Try
            Dim i As Integer = 0
            Dim dr() As DataRow
            ' Counts rows of the first table whose TestPopedom and CurrentStatus each contain the
            ' given text anywhere. For example, ("A", "B") counts rows with A in TestPopedom and B
            ' in CurrentStatus. The arguments go straight into the LIKE patterns.
            dr = dada_t.Tables(0).Select("TestPopedom like '%" + TestPopedom + "%' and CurrentStatus like '%" + CurrentStatus + "%'")
            i = dr.Length
            Return i
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            ' On error the string "0" is converted to the Integer 0, so callers get zero after the
            ' message.
            Get_Requred_Number = "0"
            Exit Function
        End Try
    End Function
End Class
