' Pushes drop-down choices into their text boxes, runs the statistics routine chosen by the state
' text, and builds a per-department chart from the ticked state boxes. The find handler shows a
' wait cursor during the query and restores the arrow cursor on success or error. The chart
' handler reads department names from the first table of depart_daset.
Imports System.Data.SqlClient
Imports DBOpertion.DBHelperClass
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input


Partial Public Class Page_FLDQJC_TestState
    Inherits Page

    ''行业类别
    Private Sub ComboBox_Category_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_Category.DropDownClosed
        Try
            ' In VB, comparing a String to Nothing is also true for an empty string, so an empty
            ' selection leaves the text box unchanged.
            If Me.ComboBox_Category.Text = Nothing Then : Exit Sub
            End If
            Me.TextBox_Category.Text = ComboBox_Category.Text
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''行政区划
    Private Sub ComboBox_District_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_District.DropDownClosed
        Try
            If Me.ComboBox_District.Text = Nothing Then : Exit Sub
            End If
            Me.TextBox_District.Text = ComboBox_District.Text
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_TimeLimits_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_TimeLimits.DropDownClosed
        Try
            ' The same empty-selection guard keeps a blank time limit from overwriting the text
            ' box.
            If Me.ComboBox_TimeLimits.Text = Nothing Then : Exit Sub
            End If
            Me.TextBox_TimeLimits.Text = ComboBox_TimeLimits.Text
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''执行查询
    Private Sub Button_Find_Click(sender As Object, e As RoutedEventArgs) Handles Button_Find.Click

        Try
            Me.Cursor = Cursors.Wait : button_is_selected(0)
            ' The case text comes from TextBox_StateDate; an unmatched value runs no routine, and
            ' the cursor is still reset afterwards.
            Select Case TextBox_StateDate.Text
                Case "独立法人单位"
                    unit_tj()
                Case "下属机构"
                    Branch_tj()
                Case "场所"
                    site_tj()
                Case "收费"
                    sf_tj()
                ' This case runs the same routine as 独立法人单位.
                Case "行业类别"
                    unit_tj()
            End Select
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ' 检测统计: for each business department, the units of the last query in each ticked state, as a
    ' table or a histogram in the chart as RadioButton_Table / RadioButton_Histogram choose.
    Private Sub Button_检测统计_Click(sender As Object, e As RoutedEventArgs) Handles Button_检测统计.Click
        Try
            If Get_Total_Number() = 0 Then
                MsgBox("请选择要统计的检测状态！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            ' Boxes and states are parallel by index, so the Where index pairs each state with its
            ' box; with CQ and YXQN ticked the series are {"超期", "有效期内"}.
            Dim boxes() As CheckBox = {CWJC, BNDWJC, CQ, JJDQ, YXQN}
            Dim states() As String = {"从未检测", "本年度未检测", "超期", "即将到期", "有效期内"}
            ' Each department and state cell is counted by Get_Requred_Number with an empty third
            ' argument, and the last argument is True only for a histogram.
            chart.Show_Statistics("部门", depart_daset.Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) r("DepartmentName").ToString), states.Where(Function(s, i) boxes(i).IsChecked = True).ToList(),
                                  Function(dep, state) Get_Requred_Number(dep, state, ""), RadioButton_Histogram.IsChecked = True)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

End Class
