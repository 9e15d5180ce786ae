' Opens a separate navigation window that shows Page_FLDQJC_UnitsFile, titled with DetectionUnit.
' Button_Filter3_Click opens it with only Select_UnitFile set. atact_site first copies the
' selected grid row's unit, branch, site and region values into shared fields of
' Page_FLDQJC_UnitsFile. Both store the new window in Application.Current.Properties under "abc".
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Data.SqlClient
Imports System.Collections.ObjectModel  'ObservableCollection
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Partial Public Class Page_FLDQJC_ReportStatistics
    Inherits System.Windows.Controls.Page
    Implements System.Windows.Markup.IComponentConnector

    Private Sub Button_Filter3_Click(sender As Object, e As RoutedEventArgs)
        ' Sets the shared flag before the window is created, so it already holds True when
        ' navigation to the page starts.
        Page_FLDQJC_UnitsFile.Select_UnitFile = True
        Dim wd As New System.Windows.Navigation.NavigationWindow
        wd.Name = "abc"
        wd.Background = Brushes.Black
        wd.MinHeight = 700
        wd.MinWidth = 1000
        wd.ShowsNavigationUI = False
        wd.Title = DetectionUnit & "——防雷装置定期检测单位档案信息管理"
        wd.Height = 700
        wd.Width = 1040
        wd.WindowStartupLocation = WindowStartupLocation.CenterScreen
        wd.Show()
        wd.ShowActivated = True
        ' The relative URI is resolved against the application, and navigation starts only when
        ' Source is assigned, which happens after the window is shown.
        wd.Source = New Uri("windows\Page_FLDQJC_UnitsFile.xaml", UriKind.Relative)
        ' Each call overwrites the "abc" entry with the newest window, and earlier windows are not
        ' closed here.
        Application.Current.Properties("abc") = wd
    End Sub
    Public Sub atact_site()
        Try
            ' SelectedIndex is -1 when no row is selected, which shows the warning instead of
            ' opening a window.
            If FLDQJC_BasicInformationDataGrid.SelectedIndex >= 0 Then


                Page_FLDQJC_UnitsFile.Select_UnitFile = True

                ' Row values are read by column name, so a missing column throws, the Catch below
                ' handles it, and no window opens.
                Page_FLDQJC_UnitsFile.other_unitid = FLDQJC_BasicInformationDataGrid.SelectedItem("UnitID").ToString
                Page_FLDQJC_UnitsFile.other_branchid = FLDQJC_BasicInformationDataGrid.SelectedItem("branchid").ToString
                Page_FLDQJC_UnitsFile.other_siteid = FLDQJC_BasicInformationDataGrid.SelectedItem("siteid").ToString

                Page_FLDQJC_UnitsFile.province_name = FLDQJC_BasicInformationDataGrid.SelectedItem("Province").ToString
                Page_FLDQJC_UnitsFile.city_name = FLDQJC_BasicInformationDataGrid.SelectedItem("City").ToString
                Page_FLDQJC_UnitsFile.district_name = FLDQJC_BasicInformationDataGrid.SelectedItem("District").ToString


                Dim wd As New System.Windows.Navigation.NavigationWindow
                wd.Name = "abc"
                wd.Background = Brushes.Black
                wd.MinHeight = 700
                wd.MinWidth = 1000
                wd.ShowsNavigationUI = False
                wd.Title = DetectionUnit & "——防雷装置定期检测单位档案信息管理"
                wd.Height = 700
                wd.Width = 1040
                wd.WindowStartupLocation = WindowStartupLocation.CenterScreen
                wd.Show()
                wd.ShowActivated = True
                wd.Source = New Uri("windows\Page_FLDQJC_UnitsFile.xaml", UriKind.Relative)
                Application.Current.Properties("abc") = wd

            Else
                MsgBox("没有选择场所！", MsgBoxStyle.Exclamation, "提示")
            End If
        Catch ex As Exception
            ' Restores the normal cursor before reporting the error.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try

    End Sub

    Private Sub ContextMenu_Export_ContextMenuClosing(sender As Object, e As ContextMenuEventArgs) Handles ContextMenu_Export.ContextMenuClosing

    End Sub
End Class
