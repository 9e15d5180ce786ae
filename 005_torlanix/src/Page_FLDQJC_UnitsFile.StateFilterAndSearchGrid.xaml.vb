' Filters the page's search grid by unit state and detection cycle, and keeps the grid header and
' the filter buttons in step with it. Each state button highlights itself through
' button_is_selected. It then selects matching rows from Search_site using the cycle held in
' current_cyc, copies them into a fresh schema clone and binds that copy to DataGrid_Search.
' Button1 sets current_cyc to 其他, counts that cycle's rows per state into the counter text blocks
' and shows them all. A selection change rewrites the first column header as position over total,
' and a double-click loads the unit, branch and site tables and moves to the units tab.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page





















    ''' <summary>
    ''' Shows only units in state 建档中 for the current cycle; the three state handlers below follow
    ''' the same steps with their own state text and button number.
    ''' </summary>
    Private Sub Button_建档中_Click(sender As Object, e As RoutedEventArgs) Handles Button_建档中.Click
        Try
            button_is_selected(6)
            Dim datatable_sou As New DataTable("t2")
            ' Clone copies the columns of Search_site but none of its rows and replaces the empty
            ' table made on the line above, so each click starts from an empty table with the
            ' matching schema.
            datatable_sou = Search_site.Clone
            Dim rows As DataRow() = Nothing
            ' Only the values 一年, 半年, 其他 and the empty string select rows, and the loop below
            ' relies on one of them having matched.
            If current_cyc = "一年" Then
                rows = Search_site.Select("DetectionCycle = '一年' and State='建档中'")
            End If
            If current_cyc = "半年" Then
                rows = Search_site.Select("DetectionCycle = '半年' and State='建档中'")
            End If
            If current_cyc = "其他" Then
                ' 其他 means any cycle other than 一年 or 半年, and Button1 uses the same expression, so
                ' the counts it shows match the rows these buttons list.
                rows = Search_site.Select("DetectionCycle <> '一年' and DetectionCycle <> '半年' and State='建档中'")
            End If
            If current_cyc = "" Then
                ' An empty cycle applies no cycle filter, so every row with this state is shown.
                rows = Search_site.Select("State='建档中'")
            End If
            For index As Integer = 0 To rows.GetUpperBound(0)
                ' ImportRow adds a copy of the row with its values to the clone, so edits made
                ' through the grid do not reach Search_site.
                datatable_sou.ImportRow(rows(index))
            Next
            ' The grid is bound to the copy's DefaultView, so it shows only the filtered rows, and
            ' a state with no matches binds an empty view.
            DataGrid_Search.ItemsSource = datatable_sou.DefaultView
        Catch ex As Exception
            ' The arrow cursor is restored before the message so that a changed cursor does not
            ' stay after a failure; the message carries the exception text under the application
            ' name.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_停业_Click(sender As Object, e As RoutedEventArgs) Handles Button_停业.Click
        Try
            ' Button number 7 marks 停业 as the active filter in button_is_selected.
            button_is_selected(7)
            Dim datatable_sou As New DataTable("t2")
            datatable_sou = Search_site.Clone
            Dim rows As DataRow() = Nothing
            If current_cyc = "一年" Then
                rows = Search_site.Select("DetectionCycle = '一年' and State='停业'")
            End If
            If current_cyc = "半年" Then
                rows = Search_site.Select("DetectionCycle = '半年' and State='停业'")
            End If
            If current_cyc = "其他" Then
                rows = Search_site.Select("DetectionCycle <> '一年' and DetectionCycle <> '半年' and State='停业'")
            End If
            If current_cyc = "" Then
                rows = Search_site.Select("State='停业'")
            End If
            For index As Integer = 0 To rows.GetUpperBound(0)
                datatable_sou.ImportRow(rows(index))
            Next
            DataGrid_Search.ItemsSource = datatable_sou.DefaultView
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_注销_Click(sender As Object, e As RoutedEventArgs) Handles Button_注销.Click
        Try
            ' Same steps as the 建档中 handler, with state 注销 and button number 8.
            button_is_selected(8)
            Dim datatable_sou As New DataTable("t2")
            datatable_sou = Search_site.Clone
            Dim rows As DataRow() = Nothing
            If current_cyc = "一年" Then
                rows = Search_site.Select("DetectionCycle = '一年' and State='注销'")
            End If
            If current_cyc = "半年" Then
                rows = Search_site.Select("DetectionCycle = '半年' and State='注销'")
            End If
            If current_cyc = "其他" Then
                rows = Search_site.Select("DetectionCycle <> '一年' and DetectionCycle <> '半年' and State='注销'")
            End If
            If current_cyc = "" Then
                rows = Search_site.Select("State='注销'")
            End If
            For index As Integer = 0 To rows.GetUpperBound(0)
                datatable_sou.ImportRow(rows(index))
            Next
            DataGrid_Search.ItemsSource = datatable_sou.DefaultView
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_作废_Click(sender As Object, e As RoutedEventArgs) Handles Button_作废.Click
        Try
            ' Button number 9 marks 作废. Like the other state handlers, the rows come from whatever
            ' cycle current_cyc holds, so the last cycle chosen decides which subset is listed.
            button_is_selected(9)
            Dim datatable_sou As New DataTable("t2")
            datatable_sou = Search_site.Clone
            Dim rows As DataRow() = Nothing
            If current_cyc = "一年" Then
                rows = Search_site.Select("DetectionCycle = '一年' and State='作废'")
            End If
            If current_cyc = "半年" Then
                rows = Search_site.Select("DetectionCycle = '半年' and State='作废'")
            End If
            If current_cyc = "其他" Then
                rows = Search_site.Select("DetectionCycle <> '一年' and DetectionCycle <> '半年' and State='作废'")
            End If
            If current_cyc = "" Then
                rows = Search_site.Select("State='作废'")
            End If
            For index As Integer = 0 To rows.GetUpperBound(0)
                datatable_sou.ImportRow(rows(index))
            Next
            DataGrid_Search.ItemsSource = datatable_sou.DefaultView
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Acts only when a row is selected. It calls DataInformation with the unit, branch and site
    ''' table names in that order, each with Select_1, then moves focus to the units tab and selects
    ''' the first row of its grid.
    ''' </summary>
    Private Sub DataGrid_Search_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles DataGrid_Search.MouseDoubleClick
        Try
            If DataGrid_Search.SelectedItems.Count > 0 Then
                DataInformation("FLDQJC_UnitsFile", "Select_1")
                DataInformation("FLDQJC_UnitsFile_Branch", "Select_1")
                DataInformation("FLDQJC_UnitsFile_Site", "Select_1")
                TabItem_UnitsFile.Focus()
                ' SelectedIndex is set after the three DataInformation calls, so it picks row 0 of
                ' whatever FLJC_UnitsFileDataGrid holds once they return.
                FLJC_UnitsFileDataGrid.SelectedIndex = 0
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the first column header in the form 单位名称（position/total）. Selecting index 4 of 20 rows
    ''' gives 单位名称（5/20）. With nothing selected, SelectedIndex is -1, so an empty grid shows
    ''' 单位名称（0/0）.
    ''' </summary>
    Private Sub DataGrid_Search_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles DataGrid_Search.SelectionChanged
        Try
            If DataGrid_Search.Items.Count > 1 Then
                ' The grid scrolls only when it has more than one row; the one-row and zero-row
                ' branches build the same header without scrolling.
                DataGrid_Search.ScrollIntoView(DataGrid_Search.SelectedValue)
                Dim col As DataGridColumn = DataGrid_Search.Columns.Item(0)
                col.Header = "单位名称（" & CStr(DataGrid_Search.SelectedIndex + 1) & "/" & CStr(DataGrid_Search.Items.Count) & "）"
            Else
                If DataGrid_Search.Items.Count = 1 Then
                    Dim col As DataGridColumn = DataGrid_Search.Columns.Item(0)
                    col.Header = "单位名称（" & CStr(DataGrid_Search.SelectedIndex + 1) & "/" & CStr(DataGrid_Search.Items.Count) & "）"
                Else
                    If DataGrid_Search.Items.Count = 0 Then
                        Dim col As DataGridColumn = DataGrid_Search.Columns.Item(0)
                        col.Header = "单位名称（" & CStr(DataGrid_Search.SelectedIndex + 1) & "/" & CStr(DataGrid_Search.Items.Count) & "）"
                    End If
                End If
            End If
        Catch ex As Exception
            ' Errors here, such as a grid with no columns, only reset the cursor and show no
            ' message.
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub Combobox_State_Type_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles Combobox_State_Type.SelectionChanged
    End Sub

    ''' <summary>
    ''' Counts and lists units whose cycle is neither 一年 nor 半年, and sets current_cyc so that later
    ''' state buttons filter within that same cycle.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Try
            button_is_selected(3)
            ' The counters start at zero and are raised by parsing their own text, so they must
            ' hold integers while the loop runs.
            TextBlock_受检.Text = "0"
            TextBlock_拒检.Text = "0"
            TextBlock_建档中.Text = "0"
            TextBlock_停业.Text = "0"
            TextBlock_注销.Text = "0"
            TextBlock_作废.Text = "0"
            current_cyc = "其他"
            Dim datatable_sou As New DataTable("t2")
            datatable_sou = Search_site.Clone
            Dim rows As DataRow() = Search_site.Select("DetectionCycle <> '一年' and DetectionCycle <> '半年'")
            For index As Integer = 0 To rows.GetUpperBound(0)
                ' A row whose State is none of the six values is still listed but not counted. For
                ' rows with states 受检, 受检 and 停业, the counters end as 受检 2, 停业 1 and all others 0.
                Select Case rows(index)("State")
                    Case "受检"
                        TextBlock_受检.Text = CStr(Int32.Parse(TextBlock_受检.Text) + 1)
                    Case "拒检"
                        TextBlock_拒检.Text = CStr(Int32.Parse(TextBlock_拒检.Text) + 1)
                    Case "建档中"
                        TextBlock_建档中.Text = CStr(Int32.Parse(TextBlock_建档中.Text) + 1)
                    Case "停业"
                        TextBlock_停业.Text = CStr(Int32.Parse(TextBlock_停业.Text) + 1)
                    Case "注销"
                        TextBlock_注销.Text = CStr(Int32.Parse(TextBlock_注销.Text) + 1)
                    Case "作废"
                        TextBlock_作废.Text = CStr(Int32.Parse(TextBlock_作废.Text) + 1)
                End Select
                datatable_sou.ImportRow(rows(index))
            Next
            DataGrid_Search.ItemsSource = datatable_sou.DefaultView
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Gives the button that matches number the buttonstyle_clicked style and each of the other
    ''' eight buttons buttonstyle: 1 一年周期, 2 半年周期, 3 Button1, 4 受检, 5 拒检, 6 建档中, 7 停业, 8 注销, 9 作废. A
    ''' number outside 1 to 9 resets all nine.
    ''' </summary>
    Public Sub button_is_selected(number As Integer)


        Try
            If number = 1 Then
                ' FindResource throws if a style key is not found, which jumps to the Catch and
                ' leaves the remaining buttons unstyled.
                Me.Button_一年周期.Style = Me.FindResource("buttonstyle_clicked")
            Else
                Me.Button_一年周期.Style = Me.FindResource("buttonstyle")
            End If
            If number = 2 Then
                Me.Button_半年周期.Style = Me.FindResource("buttonstyle_clicked")
            Else
                Me.Button_半年周期.Style = Me.FindResource("buttonstyle")
            End If
            If number = 3 Then
                Me.Button1.Style = Me.FindResource("buttonstyle_clicked")
            Else
                Me.Button1.Style = Me.FindResource("buttonstyle")
            End If
            If number = 4 Then
                Me.Button_受检.Style = Me.FindResource("buttonstyle_clicked")
            Else
                Me.Button_受检.Style = Me.FindResource("buttonstyle")
            End If
            If number = 5 Then
                Me.Button_拒检.Style = Me.FindResource("buttonstyle_clicked")
            Else
                Me.Button_拒检.Style = Me.FindResource("buttonstyle")
            End If

            If number = 6 Then
                Me.Button_建档中.Style = Me.FindResource("buttonstyle_clicked")
            Else
                Me.Button_建档中.Style = Me.FindResource("buttonstyle")
            End If
            If number = 7 Then
                Me.Button_停业.Style = Me.FindResource("buttonstyle_clicked")
            Else
                Me.Button_停业.Style = Me.FindResource("buttonstyle")
            End If
            If number = 8 Then
                Me.Button_注销.Style = Me.FindResource("buttonstyle_clicked")
            Else
                Me.Button_注销.Style = Me.FindResource("buttonstyle")
            End If
            If number = 9 Then
                Me.Button_作废.Style = Me.FindResource("buttonstyle_clicked")
            Else
                Me.Button_作废.Style = Me.FindResource("buttonstyle")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub TabItem_UnitsFile_GotFocus(sender As Object, e As RoutedEventArgs)
        MsgBox("")
    End Sub

    Private Sub BR_button_save_ContextMenuClosing(sender As Object, e As System.Windows.Controls.ContextMenuEventArgs)

    End Sub

    ''' <summary>
    ''' The branch context menu's delete item reuses the branch delete button handler with the same
    ''' sender and arguments, so both take one delete path.
    ''' </summary>
    Private Sub UnitsFile_BranchMenu_Dele_Click(sender As Object, e As RoutedEventArgs) Handles UnitsFile_BranchMenu_Dele.Click
        BR_button_dele_Click(sender, e)
    End Sub



End Class
