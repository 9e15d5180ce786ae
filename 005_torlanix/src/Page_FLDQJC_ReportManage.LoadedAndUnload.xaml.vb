' The page's load and unload: the same steps as its window twin Window_FLDQJC_ReportManage (which
' carries them under Window_Loaded and Page_FLDQJC_ReportManage_Unloaded), without the window's frame;
' the twin's shared LoadReport_Title and CommunicationLine serve both.
Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Runs once when the page loads: it loads the toolbar images, picks the connection string,
    ''' fills the category menu and the report list, binds the panels, then puts the page into its
    ''' read-only browsing state. Any exception stops the progress display, restores the cursor and
    ''' shows the message.
    ''' </summary>
    Private Sub Page_FLDQJC_ReportManage_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        ' Created before the Try so the Catch can still stop it. It is started only after the
        ' toolbar images are set, so the progress display covers just the database work.
        Dim polling_pg1 As New Class_Progress("加载进度", "正在加载数据，请稍后...", 30)
        Try
            ''===========设置窗体无标题栏、无最大化最小化按钮和无边框=================
            StyleValue = Me
            ZT_Style(StyleValue)

            ' Each toolbar image comes through bitmap_test.returnbitmap from a .dat path. imagen11
            ' is the exception: it is read directly as an .ico file under the program folder.
            imagen1.Source = bitmap_test.returnbitmap("images/首记录.dat")
            imagen2.Source = bitmap_test.returnbitmap("images/上一条.dat")
            imagen3.Source = bitmap_test.returnbitmap("images/下一条.dat")
            imagen4.Source = bitmap_test.returnbitmap("images/末记录.dat")
            imagen5.Source = bitmap_test.returnbitmap("images/添加.dat")
            imagen6.Source = bitmap_test.returnbitmap("images/修改2.dat")
            imagen7.Source = bitmap_test.returnbitmap("images/保存.dat")
            imagen8.Source = bitmap_test.returnbitmap("images/取消.dat")
            imagen9.Source = bitmap_test.returnbitmap("images/删除.dat")
            imagen10.Source = bitmap_test.returnbitmap("images/查询1.dat")
            imagen12.Source = bitmap_test.returnbitmap("images/刷新.dat")
            imagen11.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri(System.AppDomain.CurrentDomain.BaseDirectory + "/Ico/违规工程.ico", UriKind.Absolute))
            imagen13.Source = bitmap_test.returnbitmap("Ico/退出3.dat")
            polling_pg1.Start()
            Me.Cursor = Cursors.Wait
            ' With AuthorizeMode_Save "A1" the shared system connection string is used as is.
            ' Otherwise the database name is FLGLDB_ plus current_detectioncode: a code starting
            ' "21" uses ServerName and its credentials, and any other code uses the center server
            ' with "_" and DetectionUnit appended. A code shorter than two characters makes
            ' Substring throw, which the Catch reports.
            If AuthorizeMode_Save = "A1" Then
                ConntionString_SQL = SYS_DBConnection.ConntionString_SQL
            Else
                If current_detectioncode.Substring(0, 2) = "21" Then
                    '----------------将原先的 ConntionString_SQL 重新连接到21工号下---------------
                    ConntionString_SQL = "Data source=" + ServerName + ";database=FLGLDB_" + current_detectioncode + ";user id=" + User + ";password=" + DBPassword + ";connect timeout=1000"
                Else
                    ConntionString_SQL = "Data source=" + CenterServer_ServerName + ";database=FLGLDB_" + current_detectioncode + "_" + DetectionUnit + ";user id=" + CenterServer_User + ";password=" + CenterServer_DBPassword + ";connect timeout=1000"
                End If

                ' Only the non-"A1" branch puts the unit name into the title.
                Me.Label_ReportTitle.Content = DetectionUnit + "——检测报告管理"
            End If

            ' cdo must be built after the branch above, because it takes whichever connection
            ' string was chosen there. Limits_Load follows it.
            cdo = New Class_DataOpt(ConntionString_SQL)
            Limits_Load()
            ' FLDQJC_TestItem_Add2 gets one sub-item per category of the public template items. A
            ' sub-item's Click bubbles to Add2's own Click (Button_TestItemAdd_insert_block, joined in
            ' the XAML), which takes the category from the sub-item's header; the sub-items get no
            ' handler of their own, or the block would be added twice.
            Dim dada_category As DataSet = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT ItemCategory2 FROM DD_ReportType_TestItem_public WHERE ItemCategory2<>'' " & global_sql & " ORDER BY ItemCategory2", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' Cleared first so that loading again does not append a second set of categories. Menu
            ' items are added only when the call reports its success text and at least one row,
            ' reading the first table's rows 0 to txtAffectRows - 1.
            FLDQJC_TestItem_Add2.Items.Clear()
            If txtMsg = "执行成功！" And txtAffectRows > 0 Then
                For i As Int32 = 0 To txtAffectRows - 1
                    FLDQJC_TestItem_Add2.Items.Add(New MenuItem With {.Header = dada_category.Tables(0).Rows(i).Item(0).ToString})
                Next i
            End If
            ' Lists this unit's reports of the current type and serial number, newest test date
            ' and then highest SortID first. Single quotes in each value are doubled before it
            ' goes into the SQL text.
            dada_t = the_svc.EXE_SQL_CAL("", "SELECT * FROM FLDQJC_BasicInformation WHERE (DetectionUnit LIKE '%" + Replace(DetectionUnit, "'", "''") + "%' or DetectionUnit_code LIKE '%" + Replace(DetectionUnit_Code, "'", "''") + "%') AND (ReportTypeName LIKE '%" + Replace(ReportType, "'", "''") + "%') AND (SerialNumber LIKE '%" + Replace(SerialNumber, "'", "''") + "%')  AND (TestMark = '1' OR  TestMark ='1' OR TestMark = '1') and (currentstatustag<='15' or currentstatustag is null) and (Operator LIKE '%%'  or  len(operator)<2 or operator is null) " + global_sql + " ORDER BY TestDate DESC, SortID DESC", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' Bind_Panels reads dada_t, so it has to follow the query. dt is then pointed at that
            ' same first table.
            Bind_Panels()
            dt = dada_t.Tables(0)
            ' Selects the first row so the detail panels open on a record rather than empty.
            If FLJC_BasicInformationDataGrid.Items.Count > 0 Then
                FLJC_BasicInformationDataGrid.SelectedIndex = 0
            End If


            If Me.FLJC_BasicInformationDataGrid.Items.Count = 0 Then
                Button_image.IsEnabled = False
                Button_cad.IsEnabled = False
                Button_map.IsEnabled = False
                Button_Originalrecords.IsEnabled = False
            Else
                Button_image.IsEnabled = True
                Button_cad.IsEnabled = True
                Button_map.IsEnabled = True
                Button_Originalrecords.IsEnabled = True
            End If


            ' The window twin's shared routine fills ReportTitleName. LoadReportTemplate then
            ' loads the test-item template.
            Call Window_FLDQJC_ReportManage.LoadReport_Title(the_svc, txtMsg, txtAffectRows, sp, ReportTitleName)
            Call LoadReportTemplate() '加载检测报告模板
            ' When TJCX_Name(4) is 1, the list is replaced by an exact match on unit name
            ' TJCX_Name(5), site TJCX_Name(6), serial number and license number, and the panels
            ' are rebound. dt keeps the table from the earlier query. Unloaded clears
            ' TJCX_Name(4), so this branch applies only to the load it was set for.
            If TJCX_Name(4) = 1 Then
                dada_t = the_svc.EXE_SQL_CAL("", "Select * From FLDQJC_BasicInformation Where DetectionUnit Like '%" & Replace(DetectionUnit, "'", "''") & "%' and ReportTypeName='" & Replace(ReportType, "'", "''") & "' and TestMark='1' and UnitName='" & Replace(TJCX_Name(5), "'", "''") & "' and SiteName='" & Replace(TJCX_Name(6), "'", "''") & "' and SerialNumber='" & Replace(SerialNumber, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                Bind_Panels()
            End If

            ' Browsing state: the three panels are not editable and the unit lookup button ignores
            ' clicks. The input tab is hidden in favour of the edit tab, and save and cancel stay
            ' disabled.
            Is_Edit(WrapPanel_M, False)
            Is_Edit(WrapPanel_BasicInfo_1, False)
            Is_Edit(WrapPanel_BasicInfo_2, False)
            Button_UnitFind.IsHitTestVisible = False
            Button_IsEnable1(True)
            Me.TabItem_TestItemInput.Visibility = Windows.Visibility.Collapsed
            Me.TabItem_TestItemEdit.Visibility = Windows.Visibility.Visible
            Me.Button_FlowView.Visibility = Windows.Visibility.Visible '流程查看
            ' The filter combos start at unit name / contains.
            Me.ComboBox_Filter_1.Text = "单位名称"
            Me.ComboBox_Filter_2.Text = "包含"
            Me.WrapPanel_FlowTime.Visibility = Windows.Visibility.Collapsed '签发时间，领取日期，批准日期，审核日期
            Me.button_save.IsEnabled = False
            Me.button_cancel.IsEnabled = False
            Me.DatePicker_Validdate.Visibility = Windows.Visibility.Collapsed
            Me.WrapPanel10.Visibility = Windows.Visibility.Collapsed
            TabControl2.Margin = New Thickness(0, -5, 0, 2)
            ' Runs after all the defaults above, so for any control it sets, its setting wins over
            ' those defaults.
            Call ButtonEdit_Limits()

            ClearVariable()
            '各个按钮的可用性
            If FLJC_BasicInformationDataGrid.Items.Count = 0 Then
                Button_image.IsEnabled = False
                Button_cad.IsEnabled = False
                Button_map.IsEnabled = False
                Button_Originalrecords.IsEnabled = False
            Else
                Button_image.IsEnabled = True
                Button_cad.IsEnabled = True
                Button_map.IsEnabled = True
                Button_Originalrecords.IsEnabled = True
            End If
            ' The success path restores the cursor and stops the progress display. It then sets
            ' polling_pg1 to Nothing, so if a later step throws, the Catch does not stop it a
            ' second time.
            Me.Cursor = Cursors.Arrow
            Button_exit.IsEnabled = True
            polling_pg1.Sstop()
            polling_pg1 = Nothing

            ' Called last, after the progress display is gone. dada_item starts each load as a new
            ' empty DataSet.
            Window_FLDQJC_ReportManage.CommunicationLine(Read_The_Net_Type)
            dada_item = New DataSet
        Catch ex As Exception
            ' The guard is needed because polling_pg1 is already Nothing when the failure comes
            ' after the success path released it.
            If polling_pg1 IsNot Nothing Then polling_pg1.Sstop()
            polling_pg1 = Nothing
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ' The detail panels and the grid all follow dada_t's first table, after each of the load's queries.
    Private Sub Bind_Panels()
        ' Every panel and the grid get the same DefaultView of dada_t's first table, so the
        ' panels' bindings all resolve against the very view the grid lists. They must be rebound
        ' whenever dada_t is replaced, as at the load's second query.
        WrapPanel_State.DataContext = dada_t.Tables(0).DefaultView

        WrapPanel_BasicInfo_1.DataContext = dada_t.Tables(0).DefaultView      ' WrapPanel_BasicInfo_1     Excel_Worksheet   <sheet name="基本信息" sheetId="1" r:id="rId1"/>
        WrapPanel02.DataContext = dada_t.Tables(0).DefaultView
        WrapPanel01.DataContext = dada_t.Tables(0).DefaultView
        WrapPanel03.DataContext = dada_t.Tables(0).DefaultView
        WrapPanel04.DataContext = dada_t.Tables(0).DefaultView
        WrapPanel05.DataContext = dada_t.Tables(0).DefaultView
        WrapPanel06.DataContext = dada_t.Tables(0).DefaultView
        WrapPanel07.DataContext = dada_t.Tables(0).DefaultView
        WrapPanel08.DataContext = dada_t.Tables(0).DefaultView
        WrapPanel09.DataContext = dada_t.Tables(0).DefaultView

        WrapPanel_BasicInfo_2.DataContext = dada_t.Tables(0).DefaultView      ' WrapPanel_BasicInfo_2     Excel_Worksheet    <sheet name="基本信息" sheetId="2" r:id="rId2"/>

        WrapPanel11.DataContext = dada_t.Tables(0).DefaultView
        WrapPanel9.DataContext = dada_t.Tables(0).DefaultView
        WrapPanel15.DataContext = dada_t.Tables(0).DefaultView
        WrapPanel14.DataContext = dada_t.Tables(0).DefaultView
        WrapPanel16.DataContext = dada_t.Tables(0).DefaultView
        WrapPanel17.DataContext = dada_t.Tables(0).DefaultView
        WrapPanel18.DataContext = dada_t.Tables(0).DefaultView
        WrapPanel19.DataContext = dada_t.Tables(0).DefaultView
        WrapPanel20.DataContext = dada_t.Tables(0).DefaultView
        WrapPanel21.DataContext = dada_t.Tables(0).DefaultView

        WrapPanel_Flow.DataContext = dada_t.Tables(0).DefaultView        'WrapPanel_Flow     <sheet name="流程信息" sheetId="3" r:id="rId3"/>

        WrapPanel25.DataContext = dada_t.Tables(0).DefaultView
        WrapPanel10.DataContext = dada_t.Tables(0).DefaultView
        Grid_BasinInfo_Right.DataContext = dada_t.Tables(0).DefaultView

        ''=========绑定FLJC_BasicInformationDataGrid================
        FLJC_BasicInformationDataGrid.ItemsSource = dada_t.Tables(0).DefaultView     'dg_details     <sheet name="检测结果信息" sheetId="5" r:id="rId5"/>
    End Sub
    ''' <summary>
    ''' Clears TJCX_Name(4) and ReportType so the next opening of the page starts without the
    ''' previous exact-match filter or report type. It also disposes the viewer's local report.
    ''' </summary>
    Private Sub Page_FLDQJC_ReportManage_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        TJCX_Name(4) = Nothing
        ReportType = Nothing
        ReportViewer.LocalReport.Dispose()
    End Sub

End Class
