' Prepares the report-management window for one site category and lets the user step through the
' rows of FLJC_BasicInformationDataGrid. LoadReportTemplate reads MainModule.ReportType and picks
' the matching template table. It queries that table through the_svc.EXE_SQL_CAL, binds the first
' returned table to TempLate_FLDQJC_DataGrid and records the table name in current_temp_type. It
' then shows or hides the form sections and relabels the measured-value columns for that category.
' It only sets visibility and enabled state and never resets them, so it relies on the window
' starting from its designed layout. The four paging handlers only move the selected row of the
' basic-information grid and report any exception in a message box.
Imports Microsoft.Win32
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Animation
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives


Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window

    ''' <summary>
    ''' Every branch follows the same steps: store the table name, run SELECT * on that table
    ''' filtered by MainModule.global_sql and sorted by SequenceNumber, bind the result, then adjust
    ''' section panels and the measured-value column headings. The site-specific WrapPanel_*
    ''' sections are the main difference between branches. When adding a category, copy a whole
    ''' branch and set every section panel explicitly, because panels a branch does not mention keep
    ''' whatever state they already had.
    ''' </summary>
    Private Sub LoadReportTemplate()
        ' Starts as True and is passed to EXE_SQL_CAL in two argument positions of every query
        ' below.
        Dim flag As Boolean = True
        ' Matching is by exact string, so ReportType must equal one of the category labels below
        ' character for character, including the full-width brackets in "建（构）筑物"; any other value
        ' falls through to Case Else.
        Select Case MainModule.ReportType
            Case "建（构）筑物"
                ' current_temp_type is set to exactly the table name queried on the next line,
                ' which keeps the two in step in every branch.
                current_temp_type = "TempLate_FLDQJC_JZW"
                ' The query text is "SELECT * FROM <table> where 1=1" & MainModule.global_sql & "
                ' order by SequenceNumber ". The 1=1 keeps the WHERE clause valid when global_sql
                ' is empty; when it is not empty it must begin with a connector such as AND.
                ' Example: with an empty global_sql this branch runs SELECT * FROM
                ' TempLate_FLDQJC_JZW where 1=1 order by SequenceNumber, which returns every
                ' template row in SequenceNumber order.
                dada_tt = the_svc.EXE_SQL_CAL("", "SELECT * FROM TempLate_FLDQJC_JZW where 1=1" & MainModule.global_sql & " order by SequenceNumber ", txtMsg, txtAffectRows, flag, False, flag, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                ' Only Tables(0) of the returned DataSet is used, and it is indexed directly, so
                ' the call must return at least one table. Binding its DefaultView makes the grid
                ' work through a view over the DataTable's rows.
                TempLate_FLDQJC_DataGrid.ItemsSource = dada_tt.Tables(0).DefaultView
                ' Each branch sets the title here, but the code after the Select always replaces
                ' it with the authorization-dependent title, so only that later value is
                ' displayed.
                Label_ReportTitle.Content = ReportTitleName & "管理"
                ' Which of the WrapPanel_* site sections is visible decides the extra fields shown
                ' for the category; for 建（构）筑物 only WrapPanel_JZW is shown.
                WrapPanel_YGC1.Visibility = Visibility.Collapsed
                WrapPanel_YGC2.Visibility = Visibility.Collapsed
                WrapPanel_YGC3.Visibility = Visibility.Collapsed
                WrapPanel_JZW.Visibility = Visibility.Visible
                WrapPanel_CQZ.Visibility = Visibility.Collapsed
                WrapPanel_CXS.Visibility = Visibility.Collapsed
                WrapPanel_TXJZ.Visibility = Visibility.Collapsed
                WrapPanel_YKGQ.Visibility = Visibility.Collapsed
                ' Column 4 of the template grid and column 5 of the test-item grid carry the same
                ' measured-value heading, so both must be changed together. The indexes depend on
                ' the column order defined for each grid, and moving a column would relabel the
                ' wrong one.
                TempLate_FLDQJC_DataGrid.Columns(4).Header = "实测值"
                FLDQJC_TestItemDataGrid.Columns(5).Header = "实测值"
            ' This is the only branch that makes two site sections visible, WrapPanel_CXS and
            ' WrapPanel_TXJZ.
            Case "电子信息系统"
                current_temp_type = "TempLate_FLDQJC_JSJ"
                dada_tt = the_svc.EXE_SQL_CAL("", "SELECT   * FROM      TempLate_FLDQJC_JSJ where 1=1" & MainModule.global_sql & "   order by SequenceNumber ", txtMsg, txtAffectRows, flag, False, flag, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                TempLate_FLDQJC_DataGrid.ItemsSource = dada_tt.Tables(0).DefaultView
                Label_ReportTitle.Content = ReportTitleName & "管理"
                WrapPanel_YGC1.Visibility = Visibility.Collapsed
                WrapPanel_YGC2.Visibility = Visibility.Collapsed
                WrapPanel_YGC3.Visibility = Visibility.Collapsed
                WrapPanel_JZW.Visibility = Visibility.Collapsed
                WrapPanel_CQZ.Visibility = Visibility.Collapsed
                WrapPanel_CXS.Visibility = Visibility.Visible
                WrapPanel_TXJZ.Visibility = Visibility.Visible
                WrapPanel_YKGQ.Visibility = Visibility.Collapsed
                ' WrapPanel06 is hidden here, in 银行营业网点 and in 通信基站, and is made visible only in
                ' the 危险化学品运输车 branch; the other branches leave it as it is.
                WrapPanel06.Visibility = Visibility.Collapsed
                TempLate_FLDQJC_DataGrid.Columns(4).Header = "实测值"
                FLDQJC_TestItemDataGrid.Columns(5).Header = "实测值"
            Case "银行营业网点"
                current_temp_type = "TempLate_FLDQJC_CXS"
                dada_tt = the_svc.EXE_SQL_CAL("", "SELECT   * FROM      TempLate_FLDQJC_CXS  where 1=1" & MainModule.global_sql & " order by SequenceNumber ", txtMsg, txtAffectRows, flag, False, flag, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                TempLate_FLDQJC_DataGrid.ItemsSource = dada_tt.Tables(0).DefaultView
                Label_ReportTitle.Content = ReportTitleName & "管理"
                WrapPanel_YGC1.Visibility = Visibility.Collapsed
                WrapPanel_YGC2.Visibility = Visibility.Collapsed
                WrapPanel_YGC3.Visibility = Visibility.Collapsed
                WrapPanel_JZW.Visibility = Visibility.Collapsed
                WrapPanel_CQZ.Visibility = Visibility.Collapsed
                WrapPanel_CXS.Visibility = Visibility.Visible
                WrapPanel_TXJZ.Visibility = Visibility.Collapsed
                WrapPanel_YKGQ.Visibility = Visibility.Collapsed
                WrapPanel06.Visibility = Visibility.Collapsed
                TempLate_FLDQJC_DataGrid.Columns(4).Header = "实测值"
                FLDQJC_TestItemDataGrid.Columns(5).Header = "实测值"
            ' This branch hides the lightning-frequency label and text box, as do the other
            ' branches down to 风力发电站; no branch makes them visible again.
            Case "汽车加油站"
                current_temp_type = "TempLate_FLDQJC_JYZ"
                dada_tt = the_svc.EXE_SQL_CAL("", "SELECT   * FROM      TempLate_FLDQJC_JYZ where 1=1" & MainModule.global_sql & "   order by SequenceNumber ", txtMsg, txtAffectRows, flag, False, flag, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                TempLate_FLDQJC_DataGrid.ItemsSource = dada_tt.Tables(0).DefaultView
                Label_ReportTitle.Content = ReportTitleName & "管理"
                WrapPanel_YGC1.Visibility = Visibility.Collapsed
                WrapPanel_YGC2.Visibility = Visibility.Collapsed
                WrapPanel_YGC3.Visibility = Visibility.Collapsed
                WrapPanel_JZW.Visibility = Visibility.Collapsed
                WrapPanel_CQZ.Visibility = Visibility.Collapsed
                WrapPanel_CXS.Visibility = Visibility.Collapsed
                WrapPanel_TXJZ.Visibility = Visibility.Collapsed
                WrapPanel_YKGQ.Visibility = Visibility.Collapsed
                Label_LightningFrequency.Visibility = Visibility.Collapsed
                TextBox_LightningFrequency.Visibility = Visibility.Collapsed
                ' Here the heading lists station areas separated by slashes instead of the plain
                ' "实测值" used by most categories, and the two gas-related branches that follow each
                ' set their own area list.
                TempLate_FLDQJC_DataGrid.Columns(4).Header = "实测值(站房/加油区)"
                FLDQJC_TestItemDataGrid.Columns(5).Header = "实测值(站房/加油区)"
            Case "汽车油气合建站"
                current_temp_type = "TempLate_FLDQJC_YQHJZ"
                dada_tt = the_svc.EXE_SQL_CAL("", "SELECT   * FROM      TempLate_FLDQJC_YQHJZ  where 1=1" & MainModule.global_sql & " order by SequenceNumber ", txtMsg, txtAffectRows, flag, False, flag, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                TempLate_FLDQJC_DataGrid.ItemsSource = dada_tt.Tables(0).DefaultView
                Label_ReportTitle.Content = ReportTitleName & "管理"
                WrapPanel_YGC1.Visibility = Visibility.Collapsed
                WrapPanel_YGC2.Visibility = Visibility.Collapsed
                WrapPanel_YGC3.Visibility = Visibility.Collapsed
                WrapPanel_JZW.Visibility = Visibility.Collapsed
                WrapPanel_CQZ.Visibility = Visibility.Collapsed
                WrapPanel_CXS.Visibility = Visibility.Collapsed
                WrapPanel_TXJZ.Visibility = Visibility.Collapsed
                WrapPanel_YKGQ.Visibility = Visibility.Collapsed
                Label_LightningFrequency.Visibility = Visibility.Collapsed
                TextBox_LightningFrequency.Visibility = Visibility.Collapsed
                TempLate_FLDQJC_DataGrid.Columns(4).Header = "实测(罩棚/站房/瓶组)"
                FLDQJC_TestItemDataGrid.Columns(5).Header = "实测(罩棚/站房/瓶组)"
            Case "汽车加气站"
                current_temp_type = "TempLate_FLDQJC_JQZ"
                dada_tt = the_svc.EXE_SQL_CAL("", "SELECT * FROM TempLate_FLDQJC_JQZ  where 1=1" & MainModule.global_sql & "  order by SequenceNumber ", txtMsg, txtAffectRows, flag, False, flag, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                TempLate_FLDQJC_DataGrid.ItemsSource = dada_tt.Tables(0).DefaultView
                Label_ReportTitle.Content = ReportTitleName & "管理"
                WrapPanel_YGC1.Visibility = Visibility.Collapsed
                WrapPanel_YGC2.Visibility = Visibility.Collapsed
                WrapPanel_YGC3.Visibility = Visibility.Collapsed
                WrapPanel_JZW.Visibility = Visibility.Collapsed
                WrapPanel_CQZ.Visibility = Visibility.Collapsed
                WrapPanel_CXS.Visibility = Visibility.Collapsed
                WrapPanel_TXJZ.Visibility = Visibility.Collapsed
                WrapPanel_YKGQ.Visibility = Visibility.Collapsed
                Label_LightningFrequency.Visibility = Visibility.Collapsed
                TextBox_LightningFrequency.Visibility = Visibility.Collapsed
                TempLate_FLDQJC_DataGrid.Columns(4).Header = "实测(罩棚/工作区/罐区)"
                FLDQJC_TestItemDataGrid.Columns(5).Header = "实测(罩棚/工作区/罐区)"
            ' 贮气站 is the only category that shows WrapPanel_CQZ, and it also gets its own two-area
            ' heading.
            Case "贮气站"
                current_temp_type = "TempLate_FLDQJC_CQZ"
                dada_tt = the_svc.EXE_SQL_CAL("", "SELECT * FROM TempLate_FLDQJC_CQZ where 1=1" & MainModule.global_sql & "   order by SequenceNumber ", txtMsg, txtAffectRows, flag, False, flag, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                TempLate_FLDQJC_DataGrid.ItemsSource = dada_tt.Tables(0).DefaultView
                Label_ReportTitle.Content = ReportTitleName & "管理"
                WrapPanel_YGC1.Visibility = Visibility.Collapsed
                WrapPanel_YGC2.Visibility = Visibility.Collapsed
                WrapPanel_YGC3.Visibility = Visibility.Collapsed
                WrapPanel_JZW.Visibility = Visibility.Collapsed
                WrapPanel_CQZ.Visibility = Visibility.Visible
                WrapPanel_CXS.Visibility = Visibility.Collapsed
                WrapPanel_TXJZ.Visibility = Visibility.Collapsed
                WrapPanel_YKGQ.Visibility = Visibility.Collapsed
                Label_LightningFrequency.Visibility = Visibility.Collapsed
                TextBox_LightningFrequency.Visibility = Visibility.Collapsed
                TempLate_FLDQJC_DataGrid.Columns(4).Header = "实测(罐区/工作区)"
                FLDQJC_TestItemDataGrid.Columns(5).Header = "实测(罐区/工作区)"
            ' 石油库罐区 is the only category that shows WrapPanel_YKGQ. The sibling 石油库装卸区 branch
            ' below hides every site section panel.
            Case "石油库罐区"
                current_temp_type = "TempLate_FLDQJC_YK_GQ"
                dada_tt = the_svc.EXE_SQL_CAL("", "SELECT * FROM TempLate_FLDQJC_YK_GQ where 1=1" & MainModule.global_sql & " order by SequenceNumber ", txtMsg, txtAffectRows, flag, False, flag, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                TempLate_FLDQJC_DataGrid.ItemsSource = dada_tt.Tables(0).DefaultView
                Label_ReportTitle.Content = ReportTitleName & "管理"
                WrapPanel_YGC1.Visibility = Visibility.Collapsed
                WrapPanel_YGC2.Visibility = Visibility.Collapsed
                WrapPanel_YGC3.Visibility = Visibility.Collapsed
                WrapPanel_JZW.Visibility = Visibility.Collapsed
                WrapPanel_CQZ.Visibility = Visibility.Collapsed
                WrapPanel_CXS.Visibility = Visibility.Collapsed
                WrapPanel_TXJZ.Visibility = Visibility.Collapsed
                WrapPanel_YKGQ.Visibility = Visibility.Visible
                Label_LightningFrequency.Visibility = Visibility.Collapsed
                TextBox_LightningFrequency.Visibility = Visibility.Collapsed
                TempLate_FLDQJC_DataGrid.Columns(4).Header = "实测值"
                FLDQJC_TestItemDataGrid.Columns(5).Header = "实测值"
            Case "石油库装卸区"
                current_temp_type = "TempLate_FLDQJC_YK_ZXQ"
                dada_tt = the_svc.EXE_SQL_CAL("", "SELECT * FROM TempLate_FLDQJC_YK_ZXQ where 1=1" & MainModule.global_sql & "  order by SequenceNumber ", txtMsg, txtAffectRows, flag, False, flag, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                TempLate_FLDQJC_DataGrid.ItemsSource = dada_tt.Tables(0).DefaultView
                Label_ReportTitle.Content = ReportTitleName & "管理"
                WrapPanel_YGC1.Visibility = Visibility.Collapsed
                WrapPanel_YGC2.Visibility = Visibility.Collapsed
                WrapPanel_YGC3.Visibility = Visibility.Collapsed
                WrapPanel_JZW.Visibility = Visibility.Collapsed
                WrapPanel_CQZ.Visibility = Visibility.Collapsed
                WrapPanel_CXS.Visibility = Visibility.Collapsed
                WrapPanel_TXJZ.Visibility = Visibility.Collapsed
                WrapPanel_YKGQ.Visibility = Visibility.Collapsed
                Label_LightningFrequency.Visibility = Visibility.Collapsed
                TextBox_LightningFrequency.Visibility = Visibility.Collapsed
                TempLate_FLDQJC_DataGrid.Columns(4).Header = "实测值"
                FLDQJC_TestItemDataGrid.Columns(5).Header = "实测值"
            ' This vehicle branch differs from all others. It never touches WrapPanel_YGC1 to
            ' WrapPanel_YGC3, which every other branch collapses, so they keep their designed
            ' visibility. It also rewrites location fields, hides grading controls and locks
            ' test-item editing instead of only switching section panels.
            Case "危险化学品运输车"
                current_temp_type = "TempLate_FLDQJC_YGC"
                dada_tt = the_svc.EXE_SQL_CAL("", "SELECT * FROM TempLate_FLDQJC_YGC where 1=1" & MainModule.global_sql & "  order by SequenceNumber ", txtMsg, txtAffectRows, flag, False, flag, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                TempLate_FLDQJC_DataGrid.ItemsSource = dada_tt.Tables(0).DefaultView
                Label_ReportTitle.Content = ReportTitleName & "管理"
                ' Label12's caption becomes "车牌号", so the field under it is used for this
                ' category's vehicle entry.
                Label12.Content = "车牌号"
                WrapPanel04.Visibility = Visibility.Collapsed
                ' Site type, address and GPS fields are filled with the placeholder "--" while
                ' their panels are hidden, so these fields still hold a value even though the user
                ' cannot see or edit them.
                TextBox_SiteType.Text = "--"
                WrapPanel05.Visibility = Visibility.Collapsed
                TextBox_Province.Text = "--"
                TextBox_City.Text = "--"
                TextBox_District.Text = "--"
                TextBox_SiteAddress.Text = "--"
                TextBox_SiteGPS_E.Text = "--"
                TextBox_SiteGPS_H.Text = "--"
                TextBox_SiteGPS_N.Text = "--"
                ' WrapPanel06 and WrapPanel14 are made visible only in this branch.
                WrapPanel06.Visibility = Visibility.Visible
                Label19.Visibility = Visibility.Collapsed
                TextBox_Environment.Visibility = Visibility.Collapsed
                ComboBox_Environment.Visibility = Visibility.Collapsed
                Label_LightningFrequency.Visibility = Visibility.Collapsed
                TextBox_LightningFrequency.Visibility = Visibility.Collapsed
                Label14.Visibility = Visibility.Collapsed
                TextBox_ProtectionGrade.Visibility = Visibility.Collapsed
                ComboBox_ProtectionGrade.Visibility = Visibility.Collapsed
                ' Label81 gets a fixed width of 100 only in this branch; other branches keep its
                ' designed width.
                Label81.Width = 100
                WrapPanel07.Visibility = Visibility.Collapsed
                WrapPanel09.Visibility = Visibility.Collapsed
                WrapPanel15.Visibility = Visibility.Collapsed
                WrapPanel14.Visibility = Visibility.Visible
                WrapPanel_JZW.Visibility = Visibility.Collapsed
                WrapPanel_CQZ.Visibility = Visibility.Collapsed
                WrapPanel_CXS.Visibility = Visibility.Collapsed
                WrapPanel_TXJZ.Visibility = Visibility.Collapsed
                WrapPanel_YKGQ.Visibility = Visibility.Collapsed
                ' Disabling the add and delete buttons for both the T and M test-item lists and
                ' hiding TabItem_TestItemYHInput leaves the user unable to add or remove test
                ' items through these controls for this category.
                Button_TestItemADD_T.IsEnabled = False
                Button_TestItem_dele_T.IsEnabled = False
                Button_TestItemAdd_M.IsEnabled = False
                Button_TestItem_dele_M.IsEnabled = False
                TabItem_TestItemYHInput.Visibility = Visibility.Collapsed
                TempLate_FLDQJC_DataGrid.Columns(4).Header = "实测值"
                FLDQJC_TestItemDataGrid.Columns(5).Header = "实测值"
            ' 风力发电站 hides every site section panel, like 石油库装卸区, and keeps the plain "实测值"
            ' headings.
            Case "风力发电站"
                current_temp_type = "TempLate_FLDQJC_FLFDZ"
                dada_tt = the_svc.EXE_SQL_CAL("", "SELECT * FROM TempLate_FLDQJC_FLFDZ  where 1=1" & MainModule.global_sql & "  order by SequenceNumber ", txtMsg, txtAffectRows, flag, False, flag, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                TempLate_FLDQJC_DataGrid.ItemsSource = dada_tt.Tables(0).DefaultView
                Label_ReportTitle.Content = ReportTitleName & "管理"
                WrapPanel_YGC1.Visibility = Visibility.Collapsed
                WrapPanel_YGC2.Visibility = Visibility.Collapsed
                WrapPanel_YGC3.Visibility = Visibility.Collapsed
                WrapPanel_JZW.Visibility = Visibility.Collapsed
                WrapPanel_CQZ.Visibility = Visibility.Collapsed
                WrapPanel_CXS.Visibility = Visibility.Collapsed
                WrapPanel_TXJZ.Visibility = Visibility.Collapsed
                WrapPanel_YKGQ.Visibility = Visibility.Collapsed
                Label_LightningFrequency.Visibility = Visibility.Collapsed
                TextBox_LightningFrequency.Visibility = Visibility.Collapsed
                TempLate_FLDQJC_DataGrid.Columns(4).Header = "实测值"
                FLDQJC_TestItemDataGrid.Columns(5).Header = "实测值"
            ' 通信基站 shows only WrapPanel_TXJZ and, like 电子信息系统, hides WrapPanel06.
            Case "通信基站"
                current_temp_type = "TempLate_FLDQJC_TXJZ"
                dada_tt = the_svc.EXE_SQL_CAL("", "SELECT   * FROM      TempLate_FLDQJC_TXJZ  where 1=1" & MainModule.global_sql & " order by SequenceNumber ", txtMsg, txtAffectRows, flag, False, flag, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                TempLate_FLDQJC_DataGrid.ItemsSource = dada_tt.Tables(0).DefaultView
                Label_ReportTitle.Content = ReportTitleName & "管理"
                WrapPanel_YGC1.Visibility = Visibility.Collapsed
                WrapPanel_YGC2.Visibility = Visibility.Collapsed
                WrapPanel_YGC3.Visibility = Visibility.Collapsed
                WrapPanel_JZW.Visibility = Visibility.Collapsed
                WrapPanel_CQZ.Visibility = Visibility.Collapsed
                WrapPanel_CXS.Visibility = Visibility.Collapsed
                WrapPanel_TXJZ.Visibility = Visibility.Visible
                WrapPanel_YKGQ.Visibility = Visibility.Collapsed
                WrapPanel06.Visibility = Visibility.Collapsed
                TempLate_FLDQJC_DataGrid.Columns(4).Header = "实测值"
                FLDQJC_TestItemDataGrid.Columns(5).Header = "实测值"
            ' 其它场所 uses the same panel layout as 建（构）筑物, showing WrapPanel_JZW and leaving the
            ' lightning-frequency field alone, but it reads its own table TempLate_FLDQJC_GK.
            Case "其它场所"
                current_temp_type = "TempLate_FLDQJC_GK"
                dada_tt = the_svc.EXE_SQL_CAL("", "SELECT   * FROM      TempLate_FLDQJC_GK where 1=1" & MainModule.global_sql & "  order by SequenceNumber ", txtMsg, txtAffectRows, flag, False, flag, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                TempLate_FLDQJC_DataGrid.ItemsSource = dada_tt.Tables(0).DefaultView
                Label_ReportTitle.Content = ReportTitleName & "管理"
                WrapPanel_YGC1.Visibility = Visibility.Collapsed
                WrapPanel_YGC2.Visibility = Visibility.Collapsed
                WrapPanel_YGC3.Visibility = Visibility.Collapsed
                WrapPanel_JZW.Visibility = Visibility.Visible
                WrapPanel_CQZ.Visibility = Visibility.Collapsed
                WrapPanel_CXS.Visibility = Visibility.Collapsed
                WrapPanel_TXJZ.Visibility = Visibility.Collapsed
                WrapPanel_YKGQ.Visibility = Visibility.Collapsed
                TempLate_FLDQJC_DataGrid.Columns(4).Header = "实测值"
                FLDQJC_TestItemDataGrid.Columns(5).Header = "实测值"
            Case Else
                ' For an unknown category nothing is queried or bound. The grid, current_temp_type
                ' and every panel keep their previous values, and the user sees only this critical
                ' message.
                MsgBox("过程LoadReportTemplate()中出现错误，报告类别不正确，不能正确加载！", MsgBoxStyle.Critical, "提示")
        End Select
        ' The title depends on the authorization mode: mode "A1" shows ReportTitleName & "管理"
        ' alone, and any other mode puts the detection unit in front.
        If SYS_IsRegister.AuthorizeMode = "A1" Then
            Label_ReportTitle.Content = ReportTitleName & "管理"
        Else
            ' Example: with DetectionUnit "X" and ReportTitleName "Y", the label reads "X——Y管理".
            Label_ReportTitle.Content = SYS_DBConnection.DetectionUnit & "——" & ReportTitleName & "管理"
        End If
    End Sub

    ''' <summary>
    ''' The four paging handlers only change FLJC_BasicInformationDataGrid.SelectedIndex and load no
    ''' data themselves.
    ''' </summary>
    Private Sub button_first_Click(sender As Object, e As RoutedEventArgs) Handles button_first.Click
        Try
            ' Index 0 is the first row in the grid's current order.
            FLJC_BasicInformationDataGrid.SelectedIndex = 0
        Catch ex As Exception
            ' The arrow cursor is restored before the message box, so an error raised while
            ' changing the selection does not leave a different cursor showing while the dialog is
            ' open.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_previous_Click(sender As Object, e As RoutedEventArgs) Handles Button_previous.Click
        Try
            ' Example: with the third row selected (index 2) the new index is 1; from the first
            ' row it becomes -1, which a WPF selector treats as no selection.
            FLJC_BasicInformationDataGrid.SelectedIndex = FLJC_BasicInformationDataGrid.SelectedIndex - 1
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub button_next_Click(sender As Object, e As RoutedEventArgs) Handles button_next.Click
        Try
            ' Example: from index 2 the new index is 3. With nothing selected SelectedIndex is -1,
            ' so this selects the first row.
            FLJC_BasicInformationDataGrid.SelectedIndex = FLJC_BasicInformationDataGrid.SelectedIndex + 1
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub button_last_Click(sender As Object, e As RoutedEventArgs) Handles button_last.Click
        Try
            ' Items.Count - 1 is the last row's index: for 10 rows it is 9, and for an empty grid
            ' it is -1, which clears the selection.
            FLJC_BasicInformationDataGrid.SelectedIndex = FLJC_BasicInformationDataGrid.Items.Count - 1
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
End Class
