Imports System.Data.OleDb
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Navigation
Partial Public Class Window_FLDQJC_ReprotMonitoring
    Public Shared Page_Close As NavigationWindow
    Public Shared is_me As Boolean = False
    Private i As Integer = 0
    Private lastRowIndex As Integer = 0
    Private DQJC_BasicInformation As DataSet
    Private the_svc As New SVC.Service1 '定义中间层服务
    Private txtMsg As String
    Private txtAffectRows As Integer = 0
    Private sp As Boolean = True
    Private ConntionString_SQL As String = ""
    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "检测报告列表", Nothing, "0")
            Me.WindowStyle = Windows.WindowStyle.None
            Me.border_main.Opacity = 1
            Me.border_main.CornerRadius = New CornerRadius(3)
            Me.border_main.Margin = New System.Windows.Thickness(1)
            Me.border_main.BorderThickness = New System.Windows.Thickness(1)
            Me.border_main.Effect = New System.Windows.Media.Effects.DropShadowEffect() With {.BlurRadius = "5", .Color = System.Windows.Media.Color.FromArgb(255, 255, 255, 255), .Direction = "0", .ShadowDepth = "1"}

            If SYS_IsRegister.AuthorizeMode_Save = "A1" Then
                ConntionString_SQL = SYS_DBConnection.ConntionString_SQL
            End If

            ' Builds the query by string concatenation: single quotes in the unit ID are doubled,
            ' the year comes from the statistics page's test date, and global_sql is inserted
            ' verbatim after the TestMark filter, so it must be empty or continue the WHERE
            ' clause. Results come newest submission first, and only Tables(0) is read.
            DQJC_BasicInformation = the_svc.EXE_SQL_CAL("", "SELECT * FROM FLDQJC_BasicInformation WHERE UnitID ='" & ReportMonitoring_UnitID.ToString.Replace("'", "''") & "' AND YEAR(TestDate) ='" & CType(Year(Page_FLDQJC_ReportStatistics.strTestDate), String) & "' AND TestMark = 1 " & global_sql & " ORDER BY SubmitTime DESC", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            ' With no rows, the grid stays unbound and nothing is selected, but lastRowIndex still
            ' becomes -1, so the loop below runs zero times.
            If DQJC_BasicInformation.Tables(0).Rows.Count = 0 Then
            Else
                Grid_Main1.DataContext = DQJC_BasicInformation.Tables(0).DefaultView
                FLDQJC_BasicInformationDataGrid.ItemsSource = DQJC_BasicInformation.Tables(0).DefaultView
                Me.FLDQJC_BasicInformationDataGrid.SelectedIndex = 0
            End If
            lastRowIndex = DQJC_BasicInformation.Tables(0).Rows.Count - 1
            ' The loop walks the grid items by index, which only lines up because the items are
            ' the table's DefaultView rows. For example, with 3 rows, lastRowIndex is 2 and i
            ' takes 0, 1 and 2. The shared field i is the counter, so after the loop it holds the
            ' value RowBackground reads.
            For Me.i = 0 To Me.lastRowIndex Step +1
                Dim drv As DataRowView
                drv = CType(FLDQJC_BasicInformationDataGrid.Items(Me.i), DataRowView)
                If drv("SerialNumber").ToString = FlowRecord_SerialNumber Then
                    ' The row matching the current flow record's serial number gets "Yellow" and
                    ' every other row gets "Gray". These values overwrite ReportStateName in the
                    ' in-memory DataSet.
                    drv("ReportStateName") = "Yellow"
                Else
                    drv("ReportStateName") = "Gray"
                End If
            Next

        Catch ex As Exception
            ' Resets the cursor before the message box so the error is shown with a normal
            ' pointer, titled with the software name.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub FLDQJC_BasicInformationDataGrid_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles FLDQJC_BasicInformationDataGrid.MouseDown
        Try
            ' Only a left double-click opens a report; single clicks and other buttons fall
            ' through without action.
            If (e.ChangedButton = MouseButton.Left And e.ClickCount = 2) Then
                If FLDQJC_BasicInformationDataGrid.SelectedItems.Count = 0 Then
                    MsgBox("请双击记录进入报告管理页面！", MsgBoxStyle.Information, SYS_IsRegister.SoftWare_Name)
                Else

                    ' The selected row's report type, unit, site and serial number are copied into
                    ' global fields before the new window is created.
                    TJCX_Name(4) = 1
                    ReportType = FLDQJC_BasicInformationDataGrid.SelectedItem("ReportTypeName").ToString
                    TJCX_Name(5) = FLDQJC_BasicInformationDataGrid.SelectedItem("UnitName").ToString
                    TJCX_Name(6) = FLDQJC_BasicInformationDataGrid.SelectedItem("SiteName").ToString
                    SerialNumber = FLDQJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString
                    Dim win As Page_FLDQJC_Main1 = New Page_FLDQJC_Main1
                    win.Title = "防雷装置定期检测报告管理"

                    ' The new window is registered on Page_FLDQJC_Main's shared fields before it
                    ' is shown, so they are already set while it is open.
                    Page_FLDQJC_Main.Load_Type = "防雷装置定期检测报告管理"
                    Page_FLDQJC_Main.is_me = True
                    Page_FLDQJC_Main.Page_Close = win


                    win.WindowState = WindowState.Maximized
                    ' The height is capped at the desktop work area while the window is maximized.
                    win.MaxHeight = System.Windows.SystemParameters.WorkArea.Height
                    win.Frame1.Source = New Uri("page_fldqjc_reportmanage.xaml", UriKind.Relative)
                    ' ShowDialog blocks this handler until the report window closes.
                    win.ShowDialog()
                End If

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub RowBackground()
        ' The row is found through the shared counter i, so the row that is colored red depends on
        ' where i was last left.
        Dim row As DataGridRow = TryCast(FLDQJC_BasicInformationDataGrid.ItemContainerGenerator.ContainerFromItem(FLDQJC_BasicInformationDataGrid.Items(Me.i)), DataGridRow)
        row.Background = New SolidColorBrush(Colors.Red)
    End Sub
End Class
