Imports System.Data.SqlClient
Imports System.Xml
Imports System.Windows
Imports System.Windows.Controls
Imports torlanix.MainModule
Imports torlanix.SVC

Partial Public Class Page_FLYSJC_XJZH
    Inherits System.Windows.Controls.Page


    ''--------------------------------------------------------------------------------
    ''窗口加载模块
    ''--------------------------------------------------------------------------------
    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' The progress window is created first but only shown once the icons are loaded. It is
        ' stopped and set to Nothing after the main queries succeed, or stopped in the Catch if it
        ' is still set, so no path leaves it open.
        Dim Progress_1 As New Class_Progress("加载进度", "正在加载数据，请稍后...", 30) '进度条窗体
        ' ZT_Style gets this page through StyleValue, so StyleValue must hold the page before the
        ' call.
        StyleValue = Me

        ZT_Style(StyleValue)

        Try
            Dim Temp1 As String '用于生成SQL语句的中间变量
            Dim Temp2 As String
            Dim Temp3 As String
            Dim Temp4 As String
            Dim sqlcon1 As SqlConnection

            Dim dataset1 As DataSet
            Dim ReportImages() As Byte

            Dim xmldoc As XmlDocument
            Dim aMenuItem() As MenuItem
            Dim contextmenu1 As ContextMenu
            Dim xNodelst As XmlNodeList

            Dim tab1 As TabControl

            ' The shared CommunicationLine routine runs with Read_The_Net_Type before any query on
            ' this page is sent.
            Window_FLDQJC_ReportManage.CommunicationLine(Read_The_Net_Type)

            Dim tb1 As New Thickness(0)

            ' Border1 is hidden and Grid1 is set to a zero Thickness margin.
            Border1.Visibility = System.Windows.Visibility.Hidden
            Grid1.Margin = tb1


            ' Every toolbar icon is read through returnbitmap from a relative path under Images or
            ' Ico.
            Image1.Source = returnbitmap("Images/首记录.dat")
            Image2.Source = returnbitmap("Images/上一条.dat")
            Image3.Source = returnbitmap("Images/下一条.dat")
            Image4.Source = returnbitmap("Images/末记录.dat")
            Image5.Source = returnbitmap("Images/添加.dat")
            Image6.Source = returnbitmap("Images/修改2.dat")
            Image7.Source = returnbitmap("Images/保存.dat")
            Image8.Source = returnbitmap("Images/取消.dat")
            Image9.Source = returnbitmap("Images/删除.dat")
            Image10.Source = returnbitmap("Ico/建立档案2.dat")
            Image11.Source = returnbitmap("Ico/现场勘察.dat")
            Image12.Source = returnbitmap("Images/查询1.dat")
            Image13.Source = returnbitmap("Ico/退出3.dat")

            ' Only the hidden-danger grid is made editable here; the item grids keep their own
            ' settings.
            FLYSJC_TestHiddenDangerDataGrid.IsReadOnly = False

            ' From here until the cursor is reset, the page shows the wait cursor. The Catch also
            ' restores the arrow cursor, so an exception never leaves it stuck.
            Progress_1.Start()
            Me.Cursor = Input.Cursors.Wait

            '建立数据库连接字符串
            If SYS_IsRegister.AuthorizeMode_Save = "A1" Then
                ' The connection string must be settled before Limits_Load and LoadReportTemplate,
                ' because both open ConntionString_SQL directly. Under the "A1" authorize mode the
                ' stored string is used unchanged.
                ConntionString_SQL = SYS_DBConnection.ConntionString_SQL
            Else

                '连接数据库
                If current_detectioncode.Substring(0, 2) = "21" Then
                    ' When the detection code starts with "21", the database is FLGLDB_ plus the
                    ' code on ServerName with the local credentials. Any other code uses the
                    ' center server with the detection unit appended. For example, code X gives
                    ' FLGLDB_X_ followed by DetectionUnit. A code shorter than two characters
                    ' makes Substring throw, which ends the whole load in the Catch.
                    ConntionString_SQL = "Data source=" + SYS_DBConnection.ServerName + ";database=" + "FLGLDB_" + current_detectioncode + ";user id=" + SYS_DBConnection.User + ";password=" + SYS_DBConnection.DBPassword + ";connect timeout=1000"
                Else
                    ConntionString_SQL = "Data source=" + SYS_DBConnection.CenterServer_ServerName + ";database=" + "FLGLDB_" + current_detectioncode + "_" + SYS_DBConnection.DetectionUnit + ";user id=" + SYS_DBConnection.CenterServer_User + ";password=" + SYS_DBConnection.CenterServer_DBPassword + ";connect timeout=1000"

                End If
            End If


            sqlcon1 = New SqlConnection

            '初始化按钮显示状态
            Call Limits_Load()

            '【平台类型】
            If (SYS_IsRegister.PlatformType = "A1") Then

                ' Limits_Load has already run, so the permission flags tested by the router blocks
                ' below are set. The list holds records of this unit and report type with
                ' CurrentStatusTag below '13' and TestMark '1'. The operator must match the login
                ' name, or be shorter than two characters, or be null. Rows come newest TestDate
                ' first.
                ysjc_bsic = the_svc.EXE_SQL_CAL("", "SELECT  * FROM FLYSJC_BasicInformation WHERE   DetectionUnit_Code LIKE '%" + SYS_DBConnection.DetectionUnit_Code + "%' AND ReportTypeName LIKE '%" + ReportType + "%'  AND  CurrentStatusTag < '13' and (TestMark = '1') AND (Operator LIKE '%" + LoginName + "%' or len(operator)<2 or operator is null) " + global_sql + " ORDER BY TestDate DESC", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                ' The first record is selected and bound to the four panels only when the query
                ' returned rows. With an empty list, the panels keep their previous DataContext.
                FLYSJC_BasicInformationDataGrid.ItemsSource = ysjc_bsic.Tables(0).DefaultView
                If FLYSJC_BasicInformationDataGrid.Items.Count > 0 Then

                    FLYSJC_BasicInformationDataGrid.SelectedIndex = 0
                    WrapPanel_State.DataContext = FLYSJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel_BasicInfo_1.DataContext = FLYSJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel_BasicInfo_2.DataContext = FLYSJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel_Flow.DataContext = FLYSJC_BasicInformationDataGrid.SelectedItem

                End If

            Else

                ' This branch sends the same statement as the other platform branch, apart from
                ' spacing, so both platform types load the same list.
                ysjc_bsic = the_svc.EXE_SQL_CAL("", "SELECT  * FROM FLYSJC_BasicInformation WHERE DetectionUnit_Code LIKE '%" + SYS_DBConnection.DetectionUnit_Code + "%' AND ReportTypeName LIKE '%" + ReportType + "%'  AND  CurrentStatusTag < '13' and (TestMark = '1') AND (Operator LIKE '%" + LoginName + "%' or len(operator)<2 or operator is null)  " + global_sql + " ORDER BY TestDate DESC", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                FLYSJC_BasicInformationDataGrid.ItemsSource = ysjc_bsic.Tables(0).DefaultView
                If FLYSJC_BasicInformationDataGrid.Items.Count > 0 Then

                    FLYSJC_BasicInformationDataGrid.SelectedIndex = 0
                    WrapPanel_State.DataContext = FLYSJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel_BasicInfo_1.DataContext = FLYSJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel_BasicInfo_2.DataContext = FLYSJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel_Flow.DataContext = FLYSJC_BasicInformationDataGrid.SelectedItem

                End If
            End If


            ' The hidden-danger and test-item sets are keyed on TextBox_serinumber.Text as it
            ' reads at this moment. They follow whatever serial number that box shows after the
            ' first record was bound, ordered by YHSequenceNumber and SequenceNumber respectively.
            test_hiden = the_svc.EXE_SQL_CAL("", "SELECT   * FROM  FLYSJC_TestHiddenDanger WHERE  SerialNumber = '" + TextBox_serinumber.Text + "' " + global_sql + " ORDER BY YHSequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            test_item = the_svc.EXE_SQL_CAL("", "SELECT   *  FROM      FLYSJC_TestItem WHERE   (SerialNumber = '" + TextBox_serinumber.Text + "') " + global_sql + " ORDER BY SequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            ' The report-type row supplies ReportTitleName for this page.
            dataset1 = the_svc.EXE_SQL_CAL("", "SELECT * FROM dd_reporttype where reporttypename='" + ReportType + "'" + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            ' This inner Try only catches SqlException. If no dd_reporttype row matches, Rows(0)
            ' throws a different exception, which reaches the outer Catch and skips the rest of
            ' the load.
            Try
                ReportImages = dataset1.Tables(0).Rows(0).Item("reporttypeimages")
                ReportTitleName = dataset1.Tables(0).Rows(0).Item("ReportTitleName")
            Catch Sqlexect As SqlException
                MsgBox(Sqlexect.Message)
            End Try

            ' The template grid loads after the connection string is set, because
            ' LoadReportTemplate reads ConntionString_SQL itself.
            LoadReportTemplate()

            '【路由器】--【重组查询】
            If TJCX_Name(1) = 1 Then

                ' The re-query block replaces the list only for admins or for users with the add
                ' or edit right. Any other user keeps the list loaded above. Admins match ItemID
                ' to TJCX_Name(2). The other branch matches ItemName to TJCX_Name(2) instead and
                ' also requires DataAddnew_Operator to contain the login name.
                If IsAdmin = True Then
                    Temp1 = "SELECT   * FROM FLYSJC_BasicInformation " & _
                    " WHERE   (DetectionUnit LIKE '%" + SYS_DBConnection.DetectionUnit + "%') AND (ReportTypeName = '" + ReportType + "') AND (ItemID = '" + TJCX_Name(2) + "') AND (ItemDescribe = '" + TJCX_Name(3) + "') and (TestMark='1')" + global_sql

                    ysjc_bsic = the_svc.EXE_SQL_CAL("", Temp1, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                    FLYSJC_BasicInformationDataGrid.ItemsSource = ysjc_bsic.Tables(0).DefaultView

                    ' Only the admin branch of this block moves the selection to the first row
                    ' after replacing the list.
                    FLYSJC_BasicInformationDataGrid.SelectedIndex = 0

                    ' Because the list was replaced, the hidden-danger and item sets are fetched
                    ' again from the serial-number box so they stay in step with it.
                    test_hiden = the_svc.EXE_SQL_CAL("", " SELECT   * FROM      FLYSJC_TestHiddenDanger WHERE   (SerialNumber = '" + TextBox_serinumber.Text + "') " + global_sql + " ORDER BY YHSequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                    test_item = the_svc.EXE_SQL_CAL("", " SELECT   *  FROM      FLYSJC_TestItem WHERE   (SerialNumber = '" + TextBox_serinumber.Text + "') " + global_sql + " ORDER BY SequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                ElseIf Limits_Addnew = True Or Limits_Edit = True Then

                    Temp1 = "SELECT   * FROM (FLYSJC_BasicInformation) " & _
                    "WHERE   (DetectionUnit LIKE '%" + SYS_DBConnection.DetectionUnit + "%') AND (ReportTypeName = '" + ReportType + "') AND  (ItemName = '" + TJCX_Name(2) + "') AND (ItemDescribe = '" + TJCX_Name(3) + "') AND (DataAddnew_Operator LIKE '%" + LoginName + "%') and (TestMark='1')" + global_sql

                    ysjc_bsic = the_svc.EXE_SQL_CAL("", Temp1, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                    FLYSJC_BasicInformationDataGrid.ItemsSource = ysjc_bsic.Tables(0).DefaultView


                    test_hiden = the_svc.EXE_SQL_CAL("", " SELECT   * FROM      FLYSJC_TestHiddenDanger WHERE   (SerialNumber = '" + TextBox_serinumber.Text + "') " + global_sql + " ORDER BY YHSequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                    test_item = the_svc.EXE_SQL_CAL("", " SELECT   *  FROM      FLYSJC_TestItem WHERE   (SerialNumber = '" + TextBox_serinumber.Text + "') " + global_sql + " ORDER BY SequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                End If


            End If

            '【路由器】--【当前工作】
            If TJCX_Name(10) = 1 Then

                ' This block is a separate If, not an ElseIf of the re-query block. When both
                ' TJCX_Name(1) and TJCX_Name(10) call for it, this block runs last and its list
                ' replaces the earlier one. Records must carry the status tag in TJCX_Name(11).
                ' For admins, Operator LIKE '%%' matches any non-null operator.
                If IsAdmin = True Then
                    Temp2 = "SELECT  *   FROM (FLYSJC_BasicInformation) WHERE   (DetectionUnit_Code ='" + SYS_DBConnection.DetectionUnit_Code + "') AND (ReportTypeName LIKE '%" + ReportType + "%') AND  (CurrentStatusTag = '" + TJCX_Name(11) + "') AND (Operator LIKE '%%') and (TestMark='1')" + global_sql

                    ysjc_bsic = the_svc.EXE_SQL_CAL("", Temp2, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                    FLYSJC_BasicInformationDataGrid.ItemsSource = ysjc_bsic.Tables(0).DefaultView


                    test_hiden = the_svc.EXE_SQL_CAL("", " SELECT * FROM  FLYSJC_TestHiddenDanger WHERE  SerialNumber = '" + TextBox_serinumber.Text + "' " + global_sql + " ORDER BY YHSequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                    test_item = the_svc.EXE_SQL_CAL("", " SELECT *  FROM FLYSJC_TestItem WHERE SerialNumber = '" + TextBox_serinumber.Text + "' " + global_sql + " ORDER BY SequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)


                ElseIf Limits_Addnew = True Or Limits_Edit = True Then
                    ' Users with the add or edit right see only records whose Operator contains
                    ' TJCX_Name(12), not the login name.
                    Temp2 = "SELECT  *   FROM FLYSJC_BasicInformation " & _
                                "WHERE   DetectionUnit_Code ='" + SYS_DBConnection.DetectionUnit_Code + "' AND ReportTypeName LIKE '%" + ReportType + "%' AND CurrentStatusTag = '" + TJCX_Name(11) + "' AND Operator LIKE '%" + TJCX_Name(12) + "%' and TestMark='1'" + global_sql

                    ysjc_bsic = the_svc.EXE_SQL_CAL("", Temp2, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                    FLYSJC_BasicInformationDataGrid.ItemsSource = ysjc_bsic.Tables(0).DefaultView

                    test_hiden = the_svc.EXE_SQL_CAL("", " SELECT   * FROM      FLYSJC_TestHiddenDanger WHERE   (SerialNumber = '" + TextBox_serinumber.Text + "') " + global_sql + " ORDER BY YHSequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                    test_item = the_svc.EXE_SQL_CAL("", " SELECT   *  FROM      FLYSJC_TestItem WHERE   (SerialNumber = '" + TextBox_serinumber.Text + "') " + global_sql + " ORDER BY SequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                End If

            End If

            '【路由器】--【未完成】
            If TJCX_Name(10) = 2 Then

                If IsAdmin = True Then
                    ' The unfinished view keeps every record whose CurrentStatusTag differs from
                    ' 17. For admins, DataAddnew_Operator LIKE '%%' admits any non-null value.
                    Temp3 = "SELECT * FROM FLYSJC_BasicInformation WHERE   DetectionUnit_Code = '" + SYS_DBConnection.DetectionUnit_Code + "' AND (ReportTypeName LIKE '%" + ReportType + "%') AND  (DataAddnew_Operator LIKE '%%') AND (CurrentStatusTag <> 17) and (TestMark='1')" + global_sql

                    ysjc_bsic = the_svc.EXE_SQL_CAL("", Temp3, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                    FLYSJC_BasicInformationDataGrid.ItemsSource = ysjc_bsic.Tables(0).DefaultView

                    test_hiden = the_svc.EXE_SQL_CAL("", " SELECT   * FROM      FLYSJC_TestHiddenDanger WHERE   (SerialNumber = '" + TextBox_serinumber.Text + "') " + global_sql + " ORDER BY YHSequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                    test_item = the_svc.EXE_SQL_CAL("", " SELECT   *  FROM      FLYSJC_TestItem WHERE   (SerialNumber = '" + TextBox_serinumber.Text + "') " + global_sql + " ORDER BY SequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                ElseIf Limits_Addnew = True Or Limits_Edit = True Then

                    ' Users with the add or edit right see only unfinished records whose
                    ' DataAddnew_Operator contains their login name.
                    Temp4 = "SELECT  * FROM (FLYSJC_BasicInformation) " & _
                                 "WHERE   (DetectionUnit_Code ='" + SYS_DBConnection.DetectionUnit_Code + "') AND (ReportTypeName LIKE '%" + ReportType + "%') AND  (DataAddnew_Operator LIKE '%" + LoginName + "%') AND (CurrentStatusTag <> 17) and TestMark='1'" + global_sql

                    ysjc_bsic = the_svc.EXE_SQL_CAL("", Temp4, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                    FLYSJC_BasicInformationDataGrid.ItemsSource = ysjc_bsic.Tables(0).DefaultView

                    test_hiden = the_svc.EXE_SQL_CAL("", " SELECT   * FROM      FLYSJC_TestHiddenDanger WHERE   (SerialNumber = '" + TextBox_serinumber.Text + "') " + global_sql + " ORDER BY YHSequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                    test_item = the_svc.EXE_SQL_CAL("", " SELECT   *  FROM      FLYSJC_TestItem WHERE   (SerialNumber = '" + TextBox_serinumber.Text + "') " + global_sql + " ORDER BY SequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                End If

            End If

            '限制常用按钮编辑状态 
            Call Is_Edit(WrapPanel_BasicInfo_1, False)
            ' Both basic-information panels go through Is_Edit with False before the buttons are
            ' arranged.
            Call Is_Edit(WrapPanel_BasicInfo_2, False)

            '核源周围单位选择按钮
            Button_UnitFind.IsHitTestVisible = False

            '限制单元格编辑按钮的状态 
            Call Button_IsEnable1(True)

            '按钮样式设置
            button_Find.IsEnabled = False
            ' These four buttons start disabled. ButtonEdit_Limits runs afterwards, once the
            ' permission flags are known.
            button_cancel.IsEnabled = False
            button_save.IsEnabled = False
            Button_Pro.IsEnabled = False

            '限制表布局
            TabItem_TestItemInput.Visibility = Windows.Visibility.Hidden
            ' Only the edit tab of the test-item area is shown at load; the input tab and the
            ' flow-time panel stay hidden.
            TabItem_TestItemEdit.Visibility = Windows.Visibility.Visible
            WrapPanel_FlowTime.Visibility = Windows.Visibility.Hidden

            ' These defaults stand only until a saved FLYSJC_Find index in set.xml overrides the
            ' first filter.
            ComboBox_Filter_1.Text = "报告编号"
            ComboBox_Filter_2.Text = "包含"

            WrapPanel10.Visibility = Windows.Visibility.Hidden
            ' tab1 is pointed at TabControl2 right after being created, so the margin below lands
            ' on TabControl2.
            tab1 = New TabControl
            Dim thickness1 As New Windows.Thickness(0, -5, 0, 2)
            tab1 = TabControl2
            tab1.Margin = thickness1

            '按钮初始位置设置
            Call ButtonEdit_Limits()

            '变量初始化
            ClearVariable()
            ' The progress window closes here, before the personnel menu and set.xml are read. If
            ' those later steps fail, Progress_1 is already Nothing, and the Catch skips stopping
            ' it.
            Me.Cursor = Input.Cursors.Arrow
            Progress_1.Sstop()
            Progress_1 = Nothing

            ' The M editor starts in browse mode: delete and cancel are hidden, add and save are
            ' disabled, and all entry boxes are hidden until an edit begins.
            Button_TestItem_dele_M.Visibility = Windows.Visibility.Hidden
            Button_TestItemAdd_M.IsEnabled = False
            Button_TestItemSave_M.IsEnabled = False
            Button_TestItemCancel_M.Visibility = Windows.Visibility.Hidden

            TextBox_ItemId_M.Visibility = Windows.Visibility.Hidden
            TextBox_ItemCategory2_M.Visibility = Windows.Visibility.Hidden
            TextBox_TestItem_M.Visibility = Windows.Visibility.Hidden
            TextBox_TestStandard_M.Visibility = Windows.Visibility.Hidden
            ComboBox_TestStandard_M.Visibility = Windows.Visibility.Hidden
            TextBox_MeasureValue_M.Visibility = Windows.Visibility.Hidden
            ComboBox_MeasureValue_M.Visibility = Windows.Visibility.Hidden
            TextBox_TestItemUnit_M.Visibility = Windows.Visibility.Hidden
            ComboBox_TestItemUnit_M.Visibility = Windows.Visibility.Hidden

            ' Edit is left as the only usable M button, so the user must start an edit before add
            ' or save can be used.
            Button_TestItemAdd_M.IsEnabled = False
            Button_TestItemEdit_M.IsEnabled = True
            Button_TestItemSave_M.IsEnabled = False

            ' The T editor's add and delete buttons and all its entry boxes are hidden the same
            ' way at load.
            Button_TestItemADD_T.Visibility = Windows.Visibility.Hidden
            Button_TestItem_dele_T.Visibility = Windows.Visibility.Hidden

            TextBox_ItemId_T.Visibility = Windows.Visibility.Hidden
            TextBox_ItemCategory2_T.Visibility = Windows.Visibility.Hidden
            TextBox_TestItem_T.Visibility = Windows.Visibility.Hidden
            TextBox_TestStandard_T.Visibility = Windows.Visibility.Hidden
            comboBox_TestStandard_T.Visibility = Windows.Visibility.Hidden
            TextBox_MeasureValue_T.Visibility = Windows.Visibility.Hidden
            comboBox_MeasureValue_T.Visibility = Windows.Visibility.Hidden
            TextBox_TestItemUnit_T.Visibility = Windows.Visibility.Hidden
            comboBox_TestItemUnit_T.Visibility = Windows.Visibility.Hidden

            ' Both item grids start with no selection. Sorting is turned off so rows stay in the
            ' SequenceNumber order the queries returned.
            FLYSJC_TestItemDataGrid.SelectedIndex = -1
            TempLate_FLYSJC_DataGrid.SelectedIndex = -1
            TempLate_FLYSJC_DataGrid.CanUserSortColumns = False
            FLYSJC_TestItemDataGrid.CanUserSortColumns = False

            ' Tester names come from staff whose unit contains DetectionUnit or whose unit_code
            ' matches exactly, sorted by name.
            Personnel_Basic = the_svc.EXE_SQL_CAL("", "SELECT name FROM BasicInfo_Personnel WHERE unit LIKE '%" + SYS_DBConnection.DetectionUnit + "%' OR unit_code ='" + SYS_DBConnection.DetectionUnit_Code + "' " + global_sql + " ORDER BY name", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            contextmenu1 = New ContextMenu
            ' ReDim with txtAffectRows gives an upper bound of txtAffectRows, so there is one slot
            ' more than the loop fills. For example, 3 rows give slots 0 to 3, and only 0 to 2 get
            ' items.
            ReDim aMenuItem(txtAffectRows)

            ' The menu is filled only when the call reports the success text and at least one row.
            ' Otherwise it stays empty. The loop assumes txtAffectRows does not exceed the rows in
            ' Tables(0).
            If txtMsg = "执行成功！" And txtAffectRows > 0 Then
                Dim i As Int32
                For i = 0 To txtAffectRows - 1
                    aMenuItem(i) = New MenuItem

                    aMenuItem(i).Header = Personnel_Basic.Tables(0).Rows(i).Item(0).ToString
                    contextmenu1.Items.Add(aMenuItem(i))
                    ' Each item shares the item_click handler, which writes the item's header into
                    ' the box the menu was opened on.
                    AddHandler aMenuItem(i).Click, AddressOf item_click

                Next i
            End If

            ' One ContextMenu instance serves all five tester boxes. item_click finds the right
            ' box through the menu's PlacementTarget, so a pick fills whichever box opened the
            ' menu.
            TextBox_TestPopedom1.ContextMenu = contextmenu1
            TextBox_TestPopedom11.ContextMenu = contextmenu1
            TextBox_TestPopedom12.ContextMenu = contextmenu1
            TextBox_TestPopedom13.ContextMenu = contextmenu1
            TextBox_TestPopedom132.ContextMenu = contextmenu1

            ' set.xml is loaded by a relative path. If the file, or its MemoryRecord root, is
            ' missing, the load throws into the Catch after all the earlier setup is done.
            xmldoc = New XmlDocument
            xmldoc.Load("set.xml")
            '加载结点
            xNodelst = xmldoc.SelectSingleNode("MemoryRecord").ChildNodes
            For Each xNode As XmlNode In xNodelst

                If xNode.Name = "FLYSJC_Find" Then
                    ' Each FLYSJC_Find node sets the first filter's index, and the last one read
                    ' wins. Text that is not an integer makes Integer.Parse throw into the Catch.
                    ComboBox_Filter_1.SelectedIndex = Integer.Parse(xNode.InnerText)
                End If
            Next
        Catch ex As Exception
            ' Any exception ends the load where it happened. Controls keep whatever state they had
            ' reached, and the user gets the message in a critical box.
            If Progress_1 IsNot Nothing Then Progress_1.Sstop()
            Progress_1 = Nothing
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)

        End Try
    End Sub

End Class
