' Two calendar-close handlers copy the date picked in the periodic-inspection pickers into the
' matching start and end text boxes as yyyy-MM-dd. When the whole-month radio button is checked,
' the start is moved to the first of its month and the end to the last day of a month. The end
' handler checks its date against the current time and the start text box, and may move the start
' back. Any date that fails to parse ends in a message asking for manual entry.
Imports System.Math

Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Xml.Serialization

Imports MapInfo

Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page

#Region "（定期检测模块 时间）"
    Private Sub DatePicker_DQJC_StartDateTime11_CalendarClosed(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles DatePicker_DQJC_StartDateTime11.CalendarClosed
        Try
            If Len(Trim(DatePicker_DQJC_StartDateTime11.Text)) > 0 Then
                ' The check uses the end text box, not the end picker, so an empty or malformed
                ' end box makes CDate throw and lands in the Catch.
                If CDate(TextBox_DQJC_EndDateTime11.Text) < CDate(DatePicker_DQJC_StartDateTime11.Text) Then
                    MsgBox("起始日期不能大于截止日期！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                If RadioButton_DateTime_ZY11.IsChecked Then
                    MsgBox("当前选择的是<按整月统计>，起始日期会自动锁定在所选月份的第一天！", MsgBoxStyle.Information, "提示")
                    TextBox_DQJC_StartDateTime11.Text = Format(CDate(DatePicker_DQJC_StartDateTime11.Text), "yyyy-MM") & "-01"

                    TextBox_DQJC_StartDateTime11.Focus()
                Else
                    TextBox_DQJC_StartDateTime11.Text = Format(CDate(DatePicker_DQJC_StartDateTime11.Text), "yyyy-MM-dd")

                    TextBox_DQJC_StartDateTime11.Focus()
                End If

            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    Private Sub DatePicker_DQJC_EndDateTime11_CalendarClosed(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles DatePicker_DQJC_EndDateTime11.CalendarClosed
        Try
            If Len(Trim(DatePicker_DQJC_EndDateTime11.Text)) > 0 Then
                If CDate(DatePicker_DQJC_EndDateTime11.Text) > Now() Then
                    MsgBox("不能大于当前日期！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                ' This is a string comparison, which matches date order only while both sides are
                ' zero-padded yyyy-MM-dd.
                If Format(CDate(DatePicker_DQJC_EndDateTime11.Text), "yyyy-MM-dd") < TextBox_DQJC_StartDateTime11.Text Then
                    MsgBox("截止日期不能小于起始日期！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                If RadioButton_DateTime_ZY11.IsChecked Then
                    ' The next day falls in month+1 (December wraps to 1) only when the picked day
                    ' is the last of its month. For example, 2023-12-31 gives January, and (12 Mod
                    ' 12)+1 = 1, so the date is kept.
                    If Month(CDate(Format(DateAdd("d", 1, CDate(DatePicker_DQJC_EndDateTime11.Text)), "yyyy-MM-dd"))) = (Month(CDate(DatePicker_DQJC_EndDateTime11.Text)) Mod 12) + 1 Then
                        TextBox_DQJC_EndDateTime11.Text = Format(CDate(DatePicker_DQJC_EndDateTime11.Text), "yyyy-MM-dd")
                    Else
                        MsgBox("当前选择的是<按整月统计>，但您选择的截止日期并不是整月，系统会自动设定整月日期！", MsgBoxStyle.Information, "提示")
                        ' Otherwise the end becomes the day before the first of the picked month:
                        ' 2023-05-17 becomes 2023-04-30.
                        TextBox_DQJC_EndDateTime11.Text = Format(DateAdd("d", -1, CDate(Year(CDate(DatePicker_DQJC_EndDateTime11.Text)) & "-" & Month(CDate(DatePicker_DQJC_EndDateTime11.Text)) & "-01")), "yyyy-MM-dd")
                    End If
                Else
                    TextBox_DQJC_EndDateTime11.Text = Format(CDate(DatePicker_DQJC_EndDateTime11.Text), "yyyy-MM-dd")
                End If
                ' For example, with start 2023-05-01 and picked end 2023-05-17, the end becomes
                ' 2023-04-30. The months differ, so the start resets to 2023-01-01.
                If CDate(TextBox_DQJC_EndDateTime11.Text) < CDate(TextBox_DQJC_StartDateTime11.Text) And Month(CDate(TextBox_DQJC_StartDateTime11.Text)) <> Month(CDate(TextBox_DQJC_EndDateTime11.Text)) Then
                    TextBox_DQJC_StartDateTime11.Text = Year(CDate(TextBox_DQJC_EndDateTime11.Text)) & "-01-01"
                End If
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-M", MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

#End Region

End Class
