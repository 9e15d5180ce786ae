' Part of a page that filters a shared DataTable dt by report state and detection cycle, marks the
' filter button in use, counts matching rows and opens a unit-file window. Each filter click first
' restyles the buttons through button_is_selected, then copies matching rows of dt into a clone
' and binds that clone to FLDQJC_BasicInformationDataGrid. Get_Requred_Number counts rows of dt
' for a TestPopedom substring and a status label, and Get_Total_Number counts the ticked status
' boxes. Combo boxes and a date picker copy their choices into text boxes, and the window-opening
' routines read those text boxes. Each event handler catches any exception, resets the cursor and
' shows the message in a critical box.
Imports System.Data.SqlServerCe
Imports Microsoft.Win32
Imports System.Windows
Imports System.Windows.Controls.Primitives

Imports System.Runtime.CompilerServices
Imports C1.WPF.FlexGrid
Imports System.Windows.Media

Imports C1.WPF.C1Chart
Imports C1.WPF.Excel
Imports C1.WPF.Pdf

Imports MapInfo.Geometry
Imports System.Windows.Threading

Partial Public Class Page_FLDQJC_TestState
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Gives exactly one of the seven filter buttons the clicked style and resets the others; 1 to
    ''' 7 map in order from Button_NotDetection to Button_NotDetection1, so a value outside 1 to 7,
    ''' such as 0, leaves every button plain.
    ''' </summary>
    Public Sub button_is_selected(ByVal number As Integer)
        If number = 1 Then
            Button_NotDetection.Style = Me.FindResource("buttonstyle_clicked")
        Else
            Button_NotDetection.Style = Me.FindResource("buttonstyle")
        End If

        If number = 2 Then
            Button_ThenExpire.Style = Me.FindResource("buttonstyle_clicked")
        Else
            Button_ThenExpire.Style = Me.FindResource("buttonstyle")
        End If


        If number = 3 Then
            Button_Warning.Style = Me.FindResource("buttonstyle_clicked")
        Else
            Button_Warning.Style = Me.FindResource("buttonstyle")
        End If

        If number = 4 Then
            Button_NotExpire.Style = Me.FindResource("buttonstyle_clicked")
        Else
            Button_NotExpire.Style = Me.FindResource("buttonstyle")
        End If

        If number = 5 Then
            Button_DetectionCycle.Style = Me.FindResource("buttonstyle_clicked")
        Else
            Button_DetectionCycle.Style = Me.FindResource("buttonstyle")
        End If


        If number = 6 Then
            Button_All.Style = Me.FindResource("buttonstyle_clicked")
        Else
            Button_All.Style = Me.FindResource("buttonstyle")
        End If

        If number = 7 Then
            Button_NotDetection1.Style = Me.FindResource("buttonstyle_clicked")
        Else
            Button_NotDetection1.Style = Me.FindResource("buttonstyle")
        End If
    End Sub
    Private Sub Expander_Find_SizeChanged(sender As Object, e As System.Windows.SizeChangedEventArgs) Handles Expander_Find.SizeChanged
        Try
            ' Keeps the tab control's top 3 units below the expander's height, so an expander that
            ' grows from 40 to 120 high moves the top margin from 43 to 123.
            TabControl_UnitName.Margin = New Thickness(2, Expander_Find.ActualHeight + 3, 2, 0)
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button_NotDetection1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_NotDetection1.Click
        Try
            button_is_selected(7)
            ' With no table loaded, the click only restyles the button and the grid keeps what it
            ' showed.
            If dt Is Nothing Then
            Else
                Dim ds As DataSet = New DataSet()

                Dim t2 As DataTable = New DataTable("t2")
                ' Clone copies only the columns, so t2 starts empty with the same schema as dt.
                t2 = dt.Clone
                Dim rows() As DataRow
                ' This is an exact match on white, while Get_Requred_Number uses like '%white%',
                ' so the two can disagree on state names that merely contain white.
                rows = dt.Select("ReportStateName = 'white'")
                ' GetUpperBound is -1 for an empty result, so nothing is imported and the grid
                ' shows an empty table.
                For i As Integer = 0 To rows.GetUpperBound(0)
                    t2.ImportRow(rows(i))
                Next
                ' Binding the copy's view leaves dt itself unfiltered for the other buttons and
                ' for the counts.
                FLDQJC_BasicInformationDataGrid.ItemsSource = t2.DefaultView

            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try


    End Sub

    ''' <summary>
    ''' Only True adds one, so a box whose IsChecked is Nothing is not counted; the result is 0 to
    ''' 5.
    ''' </summary>
    Public Function Get_Total_Number() As Integer
        Dim total As Integer = 0
        If CWJC.IsChecked = True Then
            total = total + 1
        End If
        If BNDWJC.IsChecked = True Then
            total = total + 1
        End If
        If CQ.IsChecked = True Then
            total = total + 1
        End If
        If JJDQ.IsChecked = True Then
            total = total + 1
        End If
        If YXQN.IsChecked = True Then
            total = total + 1
        End If
        Get_Total_Number = total
    End Function

    ''' <summary>
    ''' Counts rows of dt whose TestPopedom contains the given text and whose state fits
    ''' CurrentStatus; if dt is Nothing or the label matches no Case, rows stays Nothing and the
    ''' result is 0.
    ''' </summary>
    Public Function Get_Requred_Number(ByVal TestPopedom As String, ByVal CurrentStatus As String, ByVal TestDate As String) As Integer
        Dim number As Integer = 0
        Try
            Dim rows() As DataRow = Nothing
            If dt Is Nothing Then
            Else

                ' Four labels match a ReportStateName colour substring (white, red, yellow,
                ' green); 本年度未检测 instead keeps rows whose TestDate is less than the current year
                ' followed by -01-01.
                Select Case CurrentStatus

                    Case "从未检测"
                        ' TestPopedom is pasted into the filter text, so a single quote in it
                        ' makes Select throw and the Catch below ends the call.
                        rows = dt.Select("TestPopedom like '%" + TestPopedom + "%' and ReportStateName like '%white%' ")
                    Case "本年度未检测"
                        rows = dt.Select("TestPopedom like '%" + TestPopedom + "%' and TestDate<'" & Year(Now()) & "-01-01'")
                    Case "超期"
                        rows = dt.Select("TestPopedom like '%" + TestPopedom + "%' and ReportStateName like '%red%' ")
                    Case "即将到期"
                        rows = dt.Select("TestPopedom like '%" + TestPopedom + "%' and ReportStateName like '%yellow%' ")
                    Case "有效期内"
                        rows = dt.Select("TestPopedom like '%" + TestPopedom + "%' and ReportStateName like '%green%' ")
                End Select

            End If
            If rows IsNot Nothing Then
                number = rows.Length
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            ' Exit Function here returns the Integer default 0, skipping the assignment below.
            Exit Function
        End Try


        Get_Requred_Number = number
    End Function


    Private Sub ComboBox_Categoryx_DropDownClosed(sender As Object, e As System.EventArgs) Handles ComboBox_Categoryx.DropDownClosed
        Try
            ' Comparing with Nothing also matches an empty string, so an empty selection leaves
            ' the text box unchanged.
            If ComboBox_Categoryx.Text = Nothing Then
                Exit Sub
            End If
            TextBox_Categoryx.Text = ComboBox_Categoryx.Text
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub ComboBox_DetectionCycle_DropDownClosed(sender As Object, e As System.EventArgs) Handles ComboBox_DetectionCycle.DropDownClosed
        Try
            ' Only the 半年 cycle enables the category choice; any other cycle disables it and
            ' writes 全部 back into the category text box, replacing any category picked before.
            If ComboBox_DetectionCycle.Text = "半年" Then
                ComboBox_Categoryx.IsEnabled = True
            Else
                ComboBox_Categoryx.IsEnabled = False
                TextBox_Categoryx.Text = "全部"
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub ComboBox_DepartMent_DropDownOpened(sender As Object, e As System.EventArgs) Handles ComboBox_DepartMent.DropDownOpened
    End Sub
    ''' <summary>
    ''' The shared values on Page_FLDQJC_UnitsFile are set before the window is given its Source, so
    ''' they are already in place when that page loads; the start time comes from TextBox_EndDate2
    ''' and the end time from TextBox_EndDate.
    ''' </summary>
    Private Sub Button_Find2_Click()

        Page_FLDQJC_UnitsFile.Test_UnitFile = True
        Page_FLDQJC_UnitsFile.the_start_time = TextBox_EndDate2.Text
        Page_FLDQJC_UnitsFile.the_end_time = TextBox_EndDate.Text

        site_tj()
        Dim tempnav As System.Windows.Navigation.NavigationWindow = New System.Windows.Navigation.NavigationWindow
        tempnav.Name = "abc"
        tempnav.Background = Brushes.Black
        tempnav.MinHeight = 700
        tempnav.MinWidth = 1000
        tempnav.ShowsNavigationUI = False
        tempnav.Title = DetectionUnit & "——防雷装置定期检测单位档案信息管理"
        tempnav.Height = 700
        tempnav.Width = 1040
        tempnav.WindowStartupLocation = System.Windows.WindowStartupLocation.CenterScreen

        tempnav.Show()

        tempnav.ShowActivated = True

        tempnav.Source = New System.Uri("windows\Page_FLDQJC_UnitsFile.xaml", System.UriKind.Relative)

        ' Stores the window under the key abc in the application properties, replacing any
        ' reference stored there by an earlier call.
        Application.Current.Properties("abc") = tempnav
    End Sub
    ''' <summary>
    ''' Does the same as Button_Find2_Click, except that it sets All_UnitFile where that routine
    ''' sets Test_UnitFile.
    ''' </summary>
    Private Sub Button_Find3_Click()

        Page_FLDQJC_UnitsFile.All_UnitFile = True
        Page_FLDQJC_UnitsFile.the_start_time = TextBox_EndDate2.Text
        Page_FLDQJC_UnitsFile.the_end_time = TextBox_EndDate.Text

        site_tj()
        Dim tempnav As System.Windows.Navigation.NavigationWindow = New System.Windows.Navigation.NavigationWindow
        tempnav.Name = "abc"
        tempnav.Background = Brushes.Black
        tempnav.MinHeight = 700
        tempnav.MinWidth = 1000
        tempnav.ShowsNavigationUI = False
        tempnav.Title = DetectionUnit & "——防雷装置定期检测单位档案信息管理"
        tempnav.Height = 700
        tempnav.Width = 1040
        tempnav.WindowStartupLocation = System.Windows.WindowStartupLocation.CenterScreen

        tempnav.Show()

        tempnav.ShowActivated = True

        tempnav.Source = New System.Uri("windows\Page_FLDQJC_UnitsFile.xaml", System.UriKind.Relative)

        Application.Current.Properties("abc") = tempnav
    End Sub
    Private Sub DatePicker_EndDate2_CalendarClosed(sender As Object, e As System.Windows.RoutedEventArgs) Handles DatePicker_EndDate2.CalendarClosed
        Try
            If DatePicker_EndDate2.Text = Nothing Then
                Exit Sub
            End If
            ' Rewrites the picked date as zero-padded year-month-day in the text box that the
            ' window-opening routines pass on as the start time; CDate throws on text it cannot
            ' parse, which leads to the error box.
            TextBox_EndDate2.Text = Format(CDate(DatePicker_EndDate2.Text), "yyyy-MM-dd")
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub
End Class
