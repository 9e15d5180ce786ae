Imports torlanix.LCJK_Class
Imports torlanix.LCJK_DataTable
Imports torlanix.LCJK_Box
Imports System.Data.SqlClient
Imports System.Windows.Input
Imports System.Windows.Resources
Imports System.Printing
Imports ftp.Ftp

Partial Public Class Page_FLDQJC_ReportStatistics
    Inherits System.Windows.Controls.Page

#Region "窗体功能函数"

    ''' <summary>
    ''' Fills each category button's number with the count of rows in dada_t's first table that fall
    ''' inside the current stage range and whose ReportTypeName contains the category name. dada_t,
    ''' the_LCJK_Button and both bounds must be set before this runs. Any exception, such as a
    ''' missing table, is caught below and shown in a message box, so counts set earlier in the run
    ''' stay and later ones are left as they were.
    ''' </summary>
    Private Sub Report_Button_FL()
        ' One Try wraps all seventeen categories, which run in a fixed order. Where a category
        ' sits in this sequence decides whether its button is refreshed when an earlier filter
        ' throws.
        Try
            Dim iscol As Boolean = True, the_dada As DataSet = Nothing
            ' r_count is shared by every category. Each Select overwrites it, and the adjustment
            ' inside the loop then changes it in place, so it is a row count only after that
            ' adjustment has run.
            Dim r_count As Integer
            ' ReportTypeName_Find is not declared in this method, so it keeps its value after the
            ' call: after a full run it holds 通用类, and after a failed Select it holds the name of
            ' the category that failed.
            ReportTypeName_Find = "建（构）筑物"

            ' Both bounds are exclusive: with High 4 and Low 2, only tag 3 is counted. The
            ' category names are built into the filter text, so a name holding an apostrophe would
            ' end the quoted literal early; none of the names here do.
            r_count = dada_t.Tables(0).Select("CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "'  and ReportTypeName like '%" & ReportTypeName_Find & "%'").GetUpperBound(0)
            ' A button only gets a count when its Content equals the category name exactly.
            ' Buttons with any other text keep their previous number, and Nothing slots in the
            ' array are skipped.
            For Each abutton As LCJK_Button In the_LCJK_Button
                ' The_LCJK_Button is walked once for each category, so one refresh makes seventeen
                ' passes over the same array.
                If abutton IsNot Nothing Then
                    ' Content is an Object, so this is a late-bound comparison with the text. A
                    ' button whose Content is Nothing compares as empty text and is passed over.
                    If abutton.Button.Content = "建（构）筑物" Then
                        ' GetUpperBound(0) is one less than the number of matched rows, and -1
                        ' when none matched. Both branches therefore turn it into the row count:
                        ' no rows gives 0, and 3 rows gives an upper bound of 2 and shows 3.
                        If r_count = -1 Then
                            r_count = 0
                        Else
                            r_count = r_count + 1
                        End If
                        ' The count is kept only as text on the button. This method stores no
                        ' numeric copy of it.
                        abutton.number.Text = r_count.ToString
                    End If
                End If
            Next

            ' Each category below repeats the same three steps: set the name, count with the
            ' shared filter, then copy the adjusted count onto the button whose Content matches.
            ReportTypeName_Find = "汽车加油站"

            ' The previous category's adjusted count is overwritten here before anything reads it,
            ' so no value carries over from one button to the next.
            r_count = dada_t.Tables(0).Select("CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "'  and ReportTypeName like '%" & ReportTypeName_Find & "%'").GetUpperBound(0)
            ' The loop keeps going after a match, so every button with this exact Content is
            ' visited.
            For Each abutton As LCJK_Button In the_LCJK_Button
                If abutton IsNot Nothing Then
                    If abutton.Button.Content = "汽车加油站" Then
                        If r_count = -1 Then
                            r_count = 0
                        Else
                            r_count = r_count + 1
                        End If
                        abutton.number.Text = r_count.ToString
                    End If
                End If
            Next

            ' Only the 其它场所 filter excludes another name. For every other category, a row whose
            ' ReportTypeName contains two category names is counted under each of them.
            ReportTypeName_Find = "汽车加气站"
            r_count = dada_t.Tables(0).Select("CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "'  and ReportTypeName like '%" & ReportTypeName_Find & "%'").GetUpperBound(0)
            For Each abutton As LCJK_Button In the_LCJK_Button
                If abutton IsNot Nothing Then
                    If abutton.Button.Content = "汽车加气站" Then
                        If r_count = -1 Then
                            r_count = 0
                        Else
                            r_count = r_count + 1
                        End If
                        abutton.number.Text = r_count.ToString
                    End If
                End If
            Next

            ' 汽车油气合建站 does not contain 汽车加油站 or 汽车加气站 as a substring, so rows of this type are not
            ' also counted under those two.
            ReportTypeName_Find = "汽车油气合建站"
            r_count = dada_t.Tables(0).Select("CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "'  and ReportTypeName like '%" & ReportTypeName_Find & "%'").GetUpperBound(0)
            For Each abutton As LCJK_Button In the_LCJK_Button
                If abutton IsNot Nothing Then
                    If abutton.Button.Content = "汽车油气合建站" Then
                        If r_count = -1 Then
                            r_count = 0
                        Else
                            r_count = r_count + 1
                        End If
                        abutton.number.Text = r_count.ToString
                    End If
                End If
            Next

            ' The like pattern wraps the name in %, so 贮气站 matches wherever it appears in
            ' ReportTypeName, including inside a longer type name.
            ReportTypeName_Find = "贮气站"
            r_count = dada_t.Tables(0).Select("CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "'  and ReportTypeName like '%" & ReportTypeName_Find & "%'").GetUpperBound(0)
            For Each abutton As LCJK_Button In the_LCJK_Button
                If abutton IsNot Nothing Then
                    If abutton.Button.Content = "贮气站" Then
                        If r_count = -1 Then
                            r_count = 0
                        Else
                            r_count = r_count + 1
                        End If
                        abutton.number.Text = r_count.ToString
                    End If
                End If
            Next

            ' The name in the filter and the text in the Content test are separate literals. They
            ' must stay identical, or the count for one name is shown on another button or on
            ' none.
            ReportTypeName_Find = "电子信息系统"
            r_count = dada_t.Tables(0).Select("CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "'  and ReportTypeName like '%" & ReportTypeName_Find & "%'").GetUpperBound(0)
            For Each abutton As LCJK_Button In the_LCJK_Button
                If abutton IsNot Nothing Then
                    If abutton.Button.Content = "电子信息系统" Then
                        If r_count = -1 Then
                            r_count = 0
                        Else
                            r_count = r_count + 1
                        End If
                        abutton.number.Text = r_count.ToString
                    End If
                End If
            Next

            ' A category with no matching button still costs a Select, because the count is taken
            ' before the loop looks for a button.
            ReportTypeName_Find = "银行营业网点"
            r_count = dada_t.Tables(0).Select("CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "'  and ReportTypeName like '%" & ReportTypeName_Find & "%'").GetUpperBound(0)
            For Each abutton As LCJK_Button In the_LCJK_Button
                If abutton IsNot Nothing Then
                    If abutton.Button.Content = "银行营业网点" Then
                        If r_count = -1 Then
                            r_count = 0
                        Else
                            r_count = r_count + 1
                        End If
                        abutton.number.Text = r_count.ToString
                    End If
                End If
            Next

            ' The match is a substring match, so reports named 其它场所2 also contain 其它场所. They are
            ' left out here and counted only under the 其它场所2 button below.
            ReportTypeName_Find = "其它场所"
            r_count = dada_t.Tables(0).Select("CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "'  and ReportTypeName like '%" & ReportTypeName_Find & "%' and NOT (ReportTypeName like '%其它场所2%')").GetUpperBound(0)
            For Each abutton As LCJK_Button In the_LCJK_Button
                If abutton IsNot Nothing Then
                    ' The Content test is exact, so the 其它场所2 button does not take this count even
                    ' though its text begins with 其它场所.
                    If abutton.Button.Content = "其它场所" Then
                        If r_count = -1 Then
                            r_count = 0
                        Else
                            r_count = r_count + 1
                        End If
                        abutton.number.Text = r_count.ToString
                    End If
                End If
            Next

            ReportTypeName_Find = "通信基站"
            r_count = dada_t.Tables(0).Select("CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "'  and ReportTypeName like '%" & ReportTypeName_Find & "%'").GetUpperBound(0)
            For Each abutton As LCJK_Button In the_LCJK_Button
                If abutton IsNot Nothing Then
                    If abutton.Button.Content = "通信基站" Then
                        If r_count = -1 Then
                            r_count = 0
                        Else
                            r_count = r_count + 1
                        End If
                        abutton.number.Text = r_count.ToString
                    End If
                End If
            Next

            ' 石油库罐区 and 石油库装卸区 share the prefix 石油库, but neither contains the other, so each keeps
            ' its own count.
            ReportTypeName_Find = "石油库罐区"
            r_count = dada_t.Tables(0).Select("CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "'  and ReportTypeName like '%" & ReportTypeName_Find & "%'").GetUpperBound(0)
            For Each abutton As LCJK_Button In the_LCJK_Button
                If abutton IsNot Nothing Then
                    If abutton.Button.Content = "石油库罐区" Then
                        If r_count = -1 Then
                            r_count = 0
                        Else
                            r_count = r_count + 1
                        End If
                        abutton.number.Text = r_count.ToString
                    End If
                End If
            Next

            ReportTypeName_Find = "石油库装卸区"
            r_count = dada_t.Tables(0).Select("CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "'  and ReportTypeName like '%" & ReportTypeName_Find & "%'").GetUpperBound(0)
            For Each abutton As LCJK_Button In the_LCJK_Button
                If abutton IsNot Nothing Then
                    If abutton.Button.Content = "石油库装卸区" Then
                        If r_count = -1 Then
                            r_count = 0
                        Else
                            r_count = r_count + 1
                        End If
                        abutton.number.Text = r_count.ToString
                    End If
                End If
            Next

            ReportTypeName_Find = "危险化学品运输车"
            ' CurrentStatusTag and ReportTypeName must exist as columns of Tables(0). Otherwise
            ' Select throws here and the categories after this one are skipped.
            r_count = dada_t.Tables(0).Select("CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "'  and ReportTypeName like '%" & ReportTypeName_Find & "%'").GetUpperBound(0)
            For Each abutton As LCJK_Button In the_LCJK_Button
                If abutton IsNot Nothing Then
                    If abutton.Button.Content = "危险化学品运输车" Then
                        If r_count = -1 Then
                            r_count = 0
                        Else
                            r_count = r_count + 1
                        End If
                        abutton.number.Text = r_count.ToString
                    End If
                End If
            Next

            ReportTypeName_Find = "风力发电站"
            r_count = dada_t.Tables(0).Select("CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "'  and ReportTypeName like '%" & ReportTypeName_Find & "%'").GetUpperBound(0)
            For Each abutton As LCJK_Button In the_LCJK_Button
                If abutton IsNot Nothing Then
                    If abutton.Button.Content = "风力发电站" Then
                        If r_count = -1 Then
                            r_count = 0
                        Else
                            r_count = r_count + 1
                        End If
                        abutton.number.Text = r_count.ToString
                    End If
                End If
            Next

            ReportTypeName_Find = "其它场所2"
            ' By the same substring rule, a longer type name that contains 其它场所2, for example
            ' 其它场所21, is also counted here.
            r_count = dada_t.Tables(0).Select("CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "'  and ReportTypeName like '%" & ReportTypeName_Find & "%'").GetUpperBound(0)
            For Each abutton As LCJK_Button In the_LCJK_Button
                If abutton IsNot Nothing Then
                    If abutton.Button.Content = "其它场所2" Then
                        If r_count = -1 Then
                            r_count = 0
                        Else
                            r_count = r_count + 1
                        End If
                        abutton.number.Text = r_count.ToString
                    End If
                End If
            Next

            ReportTypeName_Find = "管道设施"
            r_count = dada_t.Tables(0).Select("CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "'  and ReportTypeName like '%" & ReportTypeName_Find & "%'").GetUpperBound(0)
            For Each abutton As LCJK_Button In the_LCJK_Button
                If abutton IsNot Nothing Then
                    If abutton.Button.Content = "管道设施" Then
                        If r_count = -1 Then
                            r_count = 0
                        Else
                            r_count = r_count + 1
                        End If
                        abutton.number.Text = r_count.ToString
                    End If
                End If
            Next

            ReportTypeName_Find = "金属塔体"
            r_count = dada_t.Tables(0).Select("CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "'  and ReportTypeName like '%" & ReportTypeName_Find & "%'").GetUpperBound(0)
            For Each abutton As LCJK_Button In the_LCJK_Button
                If abutton IsNot Nothing Then
                    If abutton.Button.Content = "金属塔体" Then
                        If r_count = -1 Then
                            r_count = 0
                        Else
                            r_count = r_count + 1
                        End If
                        abutton.number.Text = r_count.ToString
                    End If
                End If
            Next

            ReportTypeName_Find = "通用类"
            r_count = dada_t.Tables(0).Select("CurrentStatusTag < '" & Report_CurrentStatus_High & "' AND CurrentStatusTag > '" & Report_CurrentStatus_Low & "'  and ReportTypeName like '%" & ReportTypeName_Find & "%'").GetUpperBound(0)
            For Each abutton As LCJK_Button In the_LCJK_Button
                If abutton IsNot Nothing Then
                    If abutton.Button.Content = "通用类" Then
                        If r_count = -1 Then
                            r_count = 0
                        Else
                            r_count = r_count + 1
                        End If
                        abutton.number.Text = r_count.ToString
                    End If
                End If
            Next
        Catch ex As Exception
            ' Restores the normal cursor in case a wait cursor was set before the failure.
            Me.Cursor = Cursors.Arrow
            ' The message box is modal, so the page waits for it to close. The Sub then returns
            ' normally, and the caller cannot tell that the refresh stopped partway.
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Each stage handler only stores the range and shows the stage name in TextBox_State. None of
    ''' them recalculates the counts; Report_Button_FL has to run again for the buttons to reflect
    ''' the new stage. IsChecked is nullable, and comparing it to True skips the body unless the
    ''' button is actually checked.
    ''' </summary>
    Private Sub RadioButton_QB_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_QB.Click
        Try
            If RadioButton_QB.IsChecked = True Then
                ' All stages: 14 and 0, exclusive, admit tags 1 through 13.
                Report_CurrentStatus_High = 14
                Report_CurrentStatus_Low = 0
                ' The bounds are written before the label. If filling TextBox_State fails, the new
                ' range stays in effect while the box still shows the old stage name.
                TextBox_State.Text = RadioButton_QB.Content
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Each single-stage handler sets High to its tag plus one and Low to its tag minus one, so its
    ''' range admits exactly one whole-number tag.
    ''' </summary>
    Private Sub RadioButton_SJZLZ_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_SJZLZ.Click
        Try
            If RadioButton_SJZLZ.IsChecked = True Then
                ' Being submitted: 2 and 0 admit tag 1 only.
                Report_CurrentStatus_High = 2
                ' With Low 0, a tag of 0 or below falls outside this range and also outside the
                ' all-stages range.
                Report_CurrentStatus_Low = 0
                TextBox_State.Text = RadioButton_SJZLZ.Content
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    Private Sub RadioButton_SHWTG_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_SHWTG.Click
        Try
            If RadioButton_SHWTG.IsChecked = True Then
                ' Failed review: 3 and 1 admit tag 2 only.
                Report_CurrentStatus_High = 3
                ' Neighbouring ranges share bound values, but the tags they admit do not overlap.
                ' For example, this High of 3 is the Low of the awaiting-review range, yet this
                ' range admits tag 2 and that one admits tag 3.
                Report_CurrentStatus_Low = 1
                TextBox_State.Text = RadioButton_SHWTG.Content
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    Private Sub RadioButton_DDSH_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_DDSH.Click
        Try
            If RadioButton_DDSH.IsChecked = True Then
                ' Awaiting review: 4 and 2 admit tag 3 only.
                Report_CurrentStatus_High = 4
                Report_CurrentStatus_Low = 2
                ' The label follows Content, so renaming the radio button on the page changes what
                ' TextBox_State shows without touching the range.
                TextBox_State.Text = RadioButton_DDSH.Content
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub RadioButton_PZWTG_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_PZWTG.Click
        Try
            If RadioButton_PZWTG.IsChecked = True Then
                ' Failed approval: 5 and 3 admit tag 4 only.
                Report_CurrentStatus_High = 5
                Report_CurrentStatus_Low = 3
                TextBox_State.Text = RadioButton_PZWTG.Content
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub RadioButton_DDPZ_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_DDPZ.Click
        Try
            If RadioButton_DDPZ.IsChecked = True Then
                ' Awaiting approval: 6 and 4 admit tag 5 only.
                Report_CurrentStatus_High = 6
                Report_CurrentStatus_Low = 4
                TextBox_State.Text = RadioButton_DDPZ.Content
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub RadioButton_PZYW_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_PZYW.Click
        Try
            If RadioButton_PZYW.IsChecked = True Then
                ' Approved: 7 and 5 admit tag 6 only.
                Report_CurrentStatus_High = 7
                ' These bounds match the pair Button_PZYW_Click writes to its own fields, 7 and 5,
                ' so both controls target tag 6.
                Report_CurrentStatus_Low = 5
                TextBox_State.Text = RadioButton_PZYW.Content
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub RadioButton_DDDY_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_DDDY.Click
        Try
            If RadioButton_DDDY.IsChecked = True Then
                ' Awaiting printing: 8 and 6 admit tag 7 only. Together with the handlers above,
                ' the single stages cover tags 1 to 7, while the all-stages range also takes in
                ' tags 8 to 13.
                Report_CurrentStatus_High = 8
                Report_CurrentStatus_Low = 6
                ' Content is converted to text as it is assigned to TextBox_State.Text. A Content
                ' that cannot be turned into text ends in the Catch below, with the new bounds
                ' already stored.
                TextBox_State.Text = RadioButton_DDDY.Content
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
#End Region

End Class
