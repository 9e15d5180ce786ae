' Handles the page's unload teardown and the filter inputs for the regional statistics: the date
' range, the industry category, and the city or unit scope. The text boxes hold the actual filter
' values. Pickers and combo boxes only copy normalised text into them, so the date boxes end up as
' yyyy-MM-dd strings that later handlers parse again with CDate. Each DropDownOpened handler runs
' its query through the_svc.EXE_SQL_CAL every time it opens. It stores the DataSet in a shared
' page field (DQJC_IndustryGroup or BasicInfo_Units) and binds that one DefaultView to several
' controls at once. The shared sql field is filled before each call and emptied after most of
' them.
Imports System.Data
Imports System.Data.SqlClient

Imports System.Windows.Threading

Imports System.Drawing

Imports System.Windows.Controls.DataVisualization
Imports System.Windows.Controls.DataVisualization.Charting

Imports TX.Framework.WindowUI.Forms

Imports Ini
Imports System.Printing
Imports System.Printing.Configuration

Imports Microsoft.Win32
Imports System.Data.OleDb

Imports Microsoft
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Core


Imports System.Xaml

Imports C1.WPF.C1Chart
Imports C1.WPF.C1Chart.Extended

Imports C1.WPF.FlexGrid
Imports C1.WPF.C1Input

Imports C1.WPF
Imports C1.WPF.Export


Imports System.Drawing.Printing

Imports System.Web.mail

Imports CD = C1.WPF.DataGrid
Imports System.Windows.Xps
Imports System.Windows.Xps.Packaging
Imports System.Windows.Xps.Serialization
Imports System.Windows.Markup

Imports System.Threading.Thread
Imports System.Security.Cryptography

Imports C1.WPF.DateTimeEditors


Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.Office.Tools
Imports MapInfo
Imports MapInfo.Data
Imports MapInfo.Styles
Imports MapInfo.Engine

Imports Microsoft.Reporting
Imports Microsoft.Reporting.WinForms
Imports System.Net.Mail

Imports TxDocumentServer
Imports TXTextControl

Imports torlanix.document_op

Imports MapInfo.CoreApplication
Imports MapInfo.Windows.Dialogs
Imports MapInfo.Mapping

Imports Microsoft.VisualBasic

Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page

#Region "页面关闭"
    ''' <summary>
    ''' Stops the refresh timer, then disposes the LocalReport of all seven report viewers in turn.
    ''' If any step throws, the remaining disposals are skipped, the cursor is reset and the error
    ''' text is shown with the software name as the title.
    ''' </summary>
    Private Sub Page_WholeProvinceStatistics_Unloaded(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded
        '解决操作页面关闭后，仪器检定误差统计报表无法更新问题
        Try
            ' The timer is only stopped when it has been created, so unloading before it exists
            ' does not throw.
            If timer_show IsNot Nothing Then timer_show.Stop()
            '关闭报表的同时一定得销毁本地报表对象
            ReportViewer.LocalReport.Dispose()
            ReportViewer1.LocalReport.Dispose()
            ReportViewer2.LocalReport.Dispose()
            ReportViewer3.LocalReport.Dispose()
            ReportViewer4.LocalReport.Dispose()
            ReportViewer5.LocalReport.Dispose()
            ReportViewer6.LocalReport.Dispose()

            If SYS_IsRegister.AuthorizeMode = "A1" Then
                If Window_Main.strtype = "1" Then
                Else
                End If
            End If

            ' Restores the normal cursor on success as well as in the Catch block.
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, Microsoft.VisualBasic.MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

#End Region

#Region "地区监测 自选日期"
    ''' <summary>
    ''' Switches to whole-month mode. The start snaps to day 1 of its month. The end is kept only if
    ''' it is the last day of its month: adding one day must land on month (m Mod 12) + 1. For
    ''' example, 2023-05-31 becomes June and 12-31 wraps to January, so both are kept. Otherwise the
    ''' end moves back to the last day of the previous month, so 2023-05-20 becomes 2023-05-01 minus
    ''' one day, which is 2023-04-30.
    ''' </summary>
    Private Sub RadioButton_DateTime_ZY_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_DateTime_ZY.Click
        Try

            If RadioButton_DateTime_ZY.IsChecked = True Then

                TextBox_DQJC_StartDateTime.Text = Format(CDate(TextBox_DQJC_StartDateTime.Text), "yyyy-MM") + "-01"
                If Month(Format(DateAdd("d", 1, CDate(TextBox_DQJC_EndDateTime.Text)), "yyyy-MM-dd")) = Month(CDate(TextBox_DQJC_EndDateTime.Text)) Mod 12 + 1 Then
                    TextBox_DQJC_EndDateTime.Text = Format(CDate(TextBox_DQJC_EndDateTime.Text), "yyyy-MM-dd")
                Else
                    TextBox_DQJC_EndDateTime.Text = Format(DateAdd("d", -1, CDate(Year(CDate(TextBox_DQJC_EndDateTime.Text)) & "-" & Month(CDate(TextBox_DQJC_EndDateTime.Text)) & "-01")), "yyyy-MM-dd")
                End If
            Else
                ' In custom mode the end is taken from the date picker, not from the current text
                ' box value.
                TextBox_DQJC_EndDateTime.Text = Format(CDate(DatePicker_DQJC_EndDateTime.Text), "yyyy-MM-dd")
            End If

            ' After snapping, the end can fall before the start in an earlier month. For example,
            ' start 2023-05-01 and end 2023-04-30 give a new start of 2023-01-01, the first day of
            ' the end's year. Otherwise the start is only reformatted.
            If CDate(TextBox_DQJC_EndDateTime.Text) < CDate(TextBox_DQJC_StartDateTime.Text) And Month(CDate(TextBox_DQJC_StartDateTime.Text)) <> Month(CDate(TextBox_DQJC_EndDateTime.Text)) Then
                TextBox_DQJC_StartDateTime.Text = Year(CDate(TextBox_DQJC_EndDateTime.Text)) & "-01-01"
            Else
                TextBox_DQJC_StartDateTime.Text = Format(CDate(TextBox_DQJC_StartDateTime.Text), "yyyy-MM-dd")
            End If
        Catch ex As Exception
            ' Any text that CDate cannot parse lands here, and the date boxes keep whatever was
            ' already written to them.
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-M", MsgBoxStyle.Critical, "错误")
        End Try

    End Sub

    ''' <summary>
    ''' Restores the last statistics period from TextBox_上次统计时段. That text must hold two
    ''' 10-character dates separated by one character, read as characters 0–9 and 11–20. An empty
    ''' box leaves the range unchanged. A non-empty text shorter than 21 characters throws, because
    ''' this handler has no Try block.
    ''' </summary>
    Private Sub RadioButton_DateTime_RQ_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_DateTime_RQ.Click
        If RadioButton_DateTime_RQ.IsChecked = True Then
            If TextBox_上次统计时段.Text = "" Then
            Else

                TextBox_DQJC_StartDateTime.Text = TextBox_上次统计时段.Text.Substring(0, 10)
                TextBox_DQJC_EndDateTime.Text = TextBox_上次统计时段.Text.Substring(11, 10)
            End If
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Checks the chosen start against the end text box, not the end picker, and rejects it with a
    ''' message if it is later. A rejected date is not copied into the start text box.
    ''' </summary>
    Private Sub DatePicker_DQJC_StartDateTime_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_DQJC_StartDateTime.CalendarClosed
        Try
            If Len(Trim(DatePicker_DQJC_StartDateTime.Text)) > 0 Then
                If CDate(TextBox_DQJC_EndDateTime.Text) < CDate(DatePicker_DQJC_StartDateTime.Text) Then
                    MsgBox("起始日期不能大于截止日期！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                Else
                    ' In whole-month mode the user is told, and the start is forced to day 1 of
                    ' the picked month. In custom mode the picked date is copied as yyyy-MM-dd.
                    ' Focus then moves to the text box in both cases.
                    If RadioButton_DateTime_ZY.IsChecked = True Then
                        MsgBox("当前选择的是<按整月统计>，起始日期会自动锁定在所选月份的第一天！", MsgBoxStyle.Information, "提示")
                        TextBox_DQJC_StartDateTime.Text = Format(CDate(DatePicker_DQJC_StartDateTime.Text), "yyyy-MM") + "-01"
                        TextBox_DQJC_StartDateTime.Focus()
                    Else
                        TextBox_DQJC_StartDateTime.Text = Format(CDate(DatePicker_DQJC_StartDateTime.Text), "yyyy-MM-dd")
                        TextBox_DQJC_StartDateTime.Focus()
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    ''' <summary>
    ''' Validates the picked end date and then copies it into TextBox_DQJC_EndDateTime, applying the
    ''' same month-end rule as the whole-month radio button.
    ''' </summary>
    Private Sub DatePicker_DQJC_EndDateTime_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_DQJC_EndDateTime.CalendarClosed
        Try
            If Len(Trim(DatePicker_DQJC_EndDateTime.Text)) > 0 Then
                ' Compared with Now including the time of day, so today's date is still allowed.
                If CDate(DatePicker_DQJC_EndDateTime.Text) > Now Then
                    MsgBox("不能大于当前日期！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                Else
                    ' This is an ordinal string comparison. It orders correctly only because both
                    ' sides are zero-padded yyyy-MM-dd text, so the start box must already be in
                    ' that form.
                    If Format(CDate(DatePicker_DQJC_EndDateTime.Text), "yyyy-MM-dd") < TextBox_DQJC_StartDateTime.Text Then
                        MsgBox("截止日期不能小于起始日期！", MsgBoxStyle.Information, "提示")
                        Exit Sub
                    Else
                        If RadioButton_DateTime_ZY.IsChecked = True Then
                            ' Same month-end test as in RadioButton_DateTime_ZY_Click. For
                            ' example, 2023-02-28 plus one day is March, which equals 2 Mod 12 +
                            ' 1, so it is kept. A date such as 2023-02-15 triggers the message and
                            ' becomes 2023-01-31.
                            If Month(Format(DateAdd("d", 1, CDate(DatePicker_DQJC_EndDateTime.Text)), "yyyy-MM-dd")) = Month(CDate(DatePicker_DQJC_EndDateTime.Text)) Mod 12 + 1 Then
                                TextBox_DQJC_EndDateTime.Text = Format(CDate(DatePicker_DQJC_EndDateTime.Text), "yyyy-MM-dd")
                            Else
                                MsgBox("当前选择的是<按整月统计>，但您选择的截止日期并不是整月，系统会自动设定整月日期！", MsgBoxStyle.Information, "提示")
                                TextBox_DQJC_EndDateTime.Text = Format(DateAdd("d", -1, CDate(Year(CDate(DatePicker_DQJC_EndDateTime.Text)) & "-" & Month(CDate(DatePicker_DQJC_EndDateTime.Text)) & "-01")), "yyyy-MM-dd")
                            End If
                        Else
                            TextBox_DQJC_EndDateTime.Text = Format(CDate(DatePicker_DQJC_EndDateTime.Text), "yyyy-MM-dd")
                        End If

                        ' Resets the start to January 1 of the end's year when the end is earlier
                        ' and in a different month. Unlike the radio-button handler, the start is
                        ' not reformatted otherwise.
                        If CDate(TextBox_DQJC_EndDateTime.Text) < CDate(TextBox_DQJC_StartDateTime.Text) And Month(CDate(TextBox_DQJC_StartDateTime.Text)) <> Month(CDate(TextBox_DQJC_EndDateTime.Text)) Then
                            TextBox_DQJC_StartDateTime.Text = Year(CDate(TextBox_DQJC_EndDateTime.Text)) & "-01-01"
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-M", MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
#End Region


#Region "行业类别下拉菜单"

    ''' <summary>
    ''' Copies the chosen industry group into TextBox_IndustryType, the value used as the filter. In
    ''' VB an empty Text compares equal to Nothing, so an empty selection leaves the previous filter
    ''' in place.
    ''' </summary>
    Private Sub ComboBox_IndustryType_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_IndustryType.DropDownClosed
        Try
            If ComboBox_IndustryType.Text = Nothing Then
                Exit Sub
            Else
                TextBox_IndustryType.Text = ComboBox_IndustryType.Text
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, Microsoft.VisualBasic.MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Reloads the whole industry group table on every opening, so groups edited through
    ''' Button_Preferences show up next time. The same DefaultView also feeds the archive-entry
    ''' industry combo box and its panels, which therefore always show the list from the latest
    ''' opening.
    ''' </summary>
    Private Sub ComboBox_IndustryType_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox_IndustryType.DropDownOpened

        Try
            sql = "SELECT * FROM DD_FLDQJC_IndustryTypeGroup"
            DQJC_IndustryGroup = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)

            ' Empties the shared sql field once the query has run.
            sql = ""

            WrapPanel_具体行业类别.DataContext = DQJC_IndustryGroup.Tables(0).DefaultView
            ComboBox_IndustryType.ItemsSource = DQJC_IndustryGroup.Tables(0).DefaultView

            '建档的行业类别采用相同的数据源
            WrapPanel44.DataContext = DQJC_IndustryGroup.Tables(0).DefaultView
            ComboBox_建档_行业类别.ItemsSource = DQJC_IndustryGroup.Tables(0).DefaultView

            WrapPanel442.DataContext = DQJC_IndustryGroup.Tables(0).DefaultView


        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, Microsoft.VisualBasic.MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Leaving the specific-industry option clears the industry filter and hides the group editor
    ''' button again.
    ''' </summary>
    Private Sub RadioButton_具体行业类别_Unchecked(sender As Object, e As RoutedEventArgs) Handles RadioButton_具体行业类别.Unchecked
        TextBox_IndustryType.Text = ""
        Button_Preferences.Visibility = Visibility.Collapsed
    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the editor window is closed. Its changes reach the combo box on the
    ''' next DropDownOpened, which queries the table again.
    ''' </summary>
    Private Sub Button_Preferences_Click(sender As Object, e As RoutedEventArgs) Handles Button_Preferences.Click
        Try
            Dim GroupIndustry_Edit As Window_FLDQJC_GroupIndustry = New Window_FLDQJC_GroupIndustry
            GroupIndustry_Edit.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, Microsoft.VisualBasic.MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

#End Region

#Region "第一大项 -- 基本信息 -- 盆头"
    ''' <summary>
    ''' Loads cities from BasicInfo_Units, skipping City_Code 0, 1 and 2 and ordering by code. The
    ''' result replaces the shared BasicInfo_Units field. It is bound to every city and unit list on
    ''' the page, including the unit, YSJC, SJPJ and archive-entry controls, which show this city
    ''' table until their own handler reloads them.
    ''' </summary>
    Private Sub ComboBox_City_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox_City.DropDownOpened

        Try
            sql = "SELECT  City, City_Code FROM BasicInfo_Units WHERE City_Code <> 0 AND City_Code <> 1 AND City_Code <> 2 ORDER BY City_Code"
            BasicInfo_Units = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
            ComboBox_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView


            ComboBox_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView


            WrapPanel40.DataContext = BasicInfo_Units.Tables(0).DefaultView
            WrapPanel37.DataContext = BasicInfo_Units.Tables(0).DefaultView
            ComboBox2.ItemsSource = BasicInfo_Units.Tables(0).DefaultView

            ComboBox_YSJC_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            ComboBox_YSJC_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            ComboBox_SJPJ_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            ComboBox_SJPJ_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView

            ComboBox_建档_机构.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            WrapPanel482.DataContext = BasicInfo_Units.Tables(0).DefaultView

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, Microsoft.VisualBasic.MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' Only a non-blank choice is copied into TextBox_City, so closing the list without a selection
    ''' keeps the earlier scope.
    ''' </summary>
    Private Sub ComboBox_City_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_City.DropDownClosed
        If Len(Trim(ComboBox_City.Text)) > 0 Then
            TextBox_City.Text = ComboBox_City.Text
            TextBox_City.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Loads detection units. In B2 authorisation mode it returns all columns of units whose city
    ''' contains MainModule.City and whose Services_Tag is 1. Single quotes in the city are doubled
    ''' so the value stays inside the SQL literal, and LIKE '%%' matches any non-null unit name.
    ''' Other modes return distinct unit names and codes with Services_Tag 1, except code 210103.
    ''' Both queries are ordered by DetectionUnit_Code.
    ''' </summary>
    Private Sub ComboBox_Unit_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox_Unit.DropDownOpened

        Try
            If SYS_IsRegister.AuthorizeMode = "B2" Then
                sql = "SELECT * FROM BasicInfo_Units WHERE DetectionUnit LIKE '%%' and city LIKE '%" + Replace(MainModule.City, "'", "''") + "%'  and Services_Tag=1 ORDER BY DetectionUnit_Code"
            Else
                sql = "SELECT DISTINCT DetectionUnit, DetectionUnit_Code FROM BasicInfo_Units WHERE Services_Tag = 1 and detectionunit_code<>'210103' ORDER BY DetectionUnit_Code"
            End If


            BasicInfo_Units = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
            sql = ""

            ' Rebinds the same set of controls as the city handler, so the city lists now show the
            ' unit rows until the city dropdown is opened again.
            ComboBox_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView


            ComboBox_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView


            WrapPanel40.DataContext = BasicInfo_Units.Tables(0).DefaultView
            WrapPanel37.DataContext = BasicInfo_Units.Tables(0).DefaultView
            ComboBox2.ItemsSource = BasicInfo_Units.Tables(0).DefaultView

            ComboBox_YSJC_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            ComboBox_YSJC_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            ComboBox_SJPJ_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            ComboBox_SJPJ_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView

            ComboBox_建档_机构.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            WrapPanel482.DataContext = BasicInfo_Units.Tables(0).DefaultView

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, Microsoft.VisualBasic.MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_Unit_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_Unit.DropDownClosed
        If Len(Trim(ComboBox_Unit.Text)) > 0 Then
            TextBox_Unit.Text = ComboBox_Unit.Text
            ' SelectedItem is a DataRowView and is indexed late-bound by column name. Both unit
            ' queries return DetectionUnit_Code, and DataTable finds the column despite the
            ' different letter case when no case-distinct duplicate exists.
            Me.strDetectionUnit_code = ComboBox_Unit.SelectedItem("detectionunit_code").ToString
            TextBox_Unit.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Unchecking unit scope clears the unit filter text. strDetectionUnit_code keeps its last
    ''' value.
    ''' </summary>
    Private Sub RadioButton_统计范围_机构_Unchecked(sender As Object, e As RoutedEventArgs) Handles RadioButton_统计范围_机构.Unchecked
        TextBox_Unit.Text = ""
    End Sub

    ''' <summary>
    ''' Unchecking region scope clears the city filter text so it no longer restricts the
    ''' statistics.
    ''' </summary>
    Private Sub RadioButton_统计范围_地区_Unchecked(sender As Object, e As RoutedEventArgs) Handles RadioButton_统计范围_地区.Unchecked
        TextBox_City.Text = ""
    End Sub

#End Region

#Region "图表 -- 四种进行切换 图示 与 表格"

    Private Sub RadioButton_Histogram_Checked(sender As Object, e As RoutedEventArgs) Handles RadioButton_Histogram.Checked
    End Sub

    Private Sub RadioButton_Table_Checked(sender As Object, e As RoutedEventArgs) Handles RadioButton_Table.Checked

    End Sub

#End Region

#Region "地区监测 1、单位强制结论清除"

    Private Sub CheckBox_DQJC_JC_Clear_Click(sender As Object, e As RoutedEventArgs) Handles CheckBox_DQJC_JC_Clear.Click
        If CheckBox_DQJC_JC_Clear.IsChecked = True Then
        Else
        End If
    End Sub

#End Region


End Class
