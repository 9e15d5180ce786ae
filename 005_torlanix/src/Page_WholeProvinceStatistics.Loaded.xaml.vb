' Initialises the province-wide lightning-protection statistics page when it loads. It reads
' province settings from the registry, builds the title bar, and shows, hides or locks controls
' according to SYS_IsRegister.AuthorizeMode. It then fills default date ranges and binds lookup
' and statistics-template tables, fetched through the_svc.EXE_SQL_CAL, to the page's combo boxes,
' panels and grids. The mode values A1, B2, C3 and D4 drive most branches, and SP1 is set from
' them before any query that passes it. Previously used statistics periods are restored from a
' local table through Local_cdo.ExecuteSQL, and every exit path, including early exits and the
' exception handler, stops the progress window and resets the cursor.
Imports Microsoft.Win32
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Threading

Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page

    '页面加载
    Private Sub Page_WholeProvinceStatistics_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        '注册表取值
        '读取注册表中的省市信息
        If SYS_IsRegister.IsRegistryExist(Registry_D, "Province") Then
            ' Only read when the Province value exists under Registry_D. Registry.GetValue returns
            ' the default 0 if a named value is absent, so Province_Str and Read_The_Net_Type may
            ' receive 0 rather than text.
            Province_Str = Registry.GetValue(Registry_D, "Province", 0)
            ' Read_The_Net_Type is read under the same existence check as Province, so it keeps
            ' its earlier value whenever Province is missing.
            Read_The_Net_Type = Registry.GetValue(Registry_D, "Read_The_Net_Type", 0)
        End If

        '显示窗体标题
        If Page_ZHTJ_Main.Page_Close Is Nothing Then
            ' With no Page_ZHTJ_Main closer the page is hosted by Window_Main, so the title bar is
            ' wired to that window's close handler and gets the longer province-wide caption. The
            ' XAML title border is hidden in both branches because CreateWindowTitleBar1 supplies
            ' the title inside grid_main.
            Border_Title.Visibility = Windows.Visibility.Collapsed
            Call CreateWindowTitleBar1(Window_Main.Page_Close, grid_main, Nothing, Nothing, "全省防雷业务工作综合统计与分析", 0, 0, Nothing, Nothing, "", 100, "", Nothing, "0")
        Else
            ' When Page_ZHTJ_Main has a closer, the title bar closes through it instead and uses
            ' the shorter caption.
            Call CreateWindowTitleBar1(Page_ZHTJ_Main.Page_Close, grid_main, Nothing, Nothing, "防雷业务工作综合统计与分析", 0, 0, Nothing, Nothing, "", 100, "", Nothing, "0")
            Border_Title.Visibility = Windows.Visibility.Collapsed
        End If

        ' SP1 is passed as the second-to-last argument of several EXE_SQL_CAL calls below. A1
        ' clears it, B2, C3 and D4 set it, and any other mode leaves whatever value SP1 already
        ' held.
        If SYS_IsRegister.AuthorizeMode = "A1" Then
            SP1 = False
        ElseIf SYS_IsRegister.AuthorizeMode = "B2" Or SYS_IsRegister.AuthorizeMode = "C3" Or SYS_IsRegister.AuthorizeMode = "D4" Then
            SP1 = True
        End If

        ' These two buttons are hidden for every mode before any mode-specific layout is applied.
        Button_Preferences.Visibility = Windows.Visibility.Collapsed
        Button1.Visibility = Windows.Visibility.Collapsed
        ' Focusing a TabItem selects it, so the area-inspection tab is the default. A1 may move
        ' the selection below.
        TabItem_DQJC.Focus()
        '地市级/县级：直接跳转到指定的功能页面
        If SYS_IsRegister.AuthorizeMode = "A1" Then
            ' For A1 the business type chosen on Page_ZHTJ_Main picks the starting tab. Any value
            ' other than sjpj, ysjc or dqjc leaves the area-inspection tab selected.
            Select Case Page_ZHTJ_Main.strtype_BusinessType
                Case "sjpj"
                    TabItem_SJPJ.Focus()
                Case "ysjc"
                    TabItem_YSJC.Focus()
                Case "dqjc"
                    TabItem_DQJC.Focus()
            End Select
        Else
            ' Every mode except A1 takes its connection string from SYS_DBConnection.
            ConntionString_SQL = SYS_DBConnection.ConntionString_SQL
        End If

        '进度条
        timer_show = New DispatcherTimer()
        ' The timer is created and started here with a two-second interval, and the progress bar
        ' is given a 0 to 100 range.
        timer_show.Interval = TimeSpan.FromSeconds(2)
        timer_show.Start()
        ProgressBar1.Maximum = 100
        ProgressBar1.Minimum = 0

        ' A1 and B2 show TabItem10 and hide WrapPanel37, while C3, D4 and any other mode do the
        ' reverse. The clear checkbox is visible in both branches.
        If SYS_IsRegister.AuthorizeMode = "A1" Or SYS_IsRegister.AuthorizeMode = "B2" Then
            CheckBox_DQJC_JC_Clear.Visibility = Windows.Visibility.Visible
            WrapPanel37.Visibility = Windows.Visibility.Collapsed
            TabItem10.Visibility = Windows.Visibility.Visible
        Else
            '检测明细新加机构部分,多机构连到一块保存时，只要有一个机构没有保存，则不会检测明细
            CheckBox_DQJC_JC_Clear.Visibility = Windows.Visibility.Visible
            WrapPanel37.Visibility = Windows.Visibility.Visible
            TabItem10.Visibility = Windows.Visibility.Collapsed
        End If


        ' sWaiting is declared outside the Try so the Catch block can stop it. Each early Exit Sub
        ' below stops it and sets it to Nothing first, so the window is not left open.
        Dim sWaiting As Class_Progress
        sWaiting = New Class_Progress("进度", "正在初始化页面，请稍后...", 15)
        Try
            ' StyleValue is a shared field that receives this page, so ZT_Style can apply the page
            ' style to it.
            StyleValue = Me
            '加载界面
            Call ZT_Style(StyleValue)

            '初始化界面
            sWaiting.Start()
            '==地区检测
            '开始时间
            TextBox_DQJC_StartDateTime.Text = Year(Now) & "-01-01"
            ' Tomorrow falling in a different month means today is the last day of the month, so
            ' the range may end today. Otherwise it ends on the last day of the previous month,
            ' obtained by subtracting one day from the 1st of this month. For example, mid-March
            ' gives the last day of February.
            If CDate(Format(DateAdd("d", 1, Now), "yyyy-MM-dd")).Month <> Now.Month Then
                TextBox_DQJC_EndDateTime.Text = Format(Now, "yyyy-MM-dd")
            Else
                ' In January the previous month is December of last year, so the end date falls
                ' before the January 1st start. The yyyy-MM-dd strings sort like the dates they
                ' hold, so the text comparison detects this case.
                TextBox_DQJC_EndDateTime.Text = Format(DateAdd("d", -1, CDate(Year(Now) & "-" & Month(Now) & "-01")), "yyyy-MM-dd")
                If TextBox_DQJC_EndDateTime.Text < TextBox_DQJC_StartDateTime.Text Then
                    ' Moving the start to January 1st of the end date's year keeps the range
                    ' non-empty, covering the whole previous year in January.
                    TextBox_DQJC_StartDateTime.Text = Year(CDate(TextBox_DQJC_EndDateTime.Text)) & "-01-01"
                End If
            End If
            '地区用检测
            '开始时间
            TextBox_DQJC_StartDateTime1.Text = Year(Now) & "-01-01"
            ' Same whole-month rule as the first area-inspection range, applied to the second pair
            ' of date boxes.
            If CDate(Format(DateAdd("d", 1, Now), "yyyy-MM-dd")).Month <> Now.Month Then
                TextBox_DQJC_EndDateTime1.Text = Format(Now, "yyyy-MM-dd")
            Else
                TextBox_DQJC_EndDateTime1.Text = Format(DateAdd("d", -1, CDate(Year(Now) & "-" & Month(Now) & "-01")), "yyyy-MM-dd")
                If TextBox_DQJC_EndDateTime1.Text < TextBox_DQJC_StartDateTime1.Text Then
                    TextBox_DQJC_StartDateTime1.Text = Year(CDate(TextBox_DQJC_EndDateTime1.Text)) & "-01-01"
                End If
            End If
            '地区用检测
            '开始时间
            TextBox_DQJC_StartDateTime11.Text = Year(Now) & "-01-01"
            ' Same whole-month rule again, applied to the third area-inspection date pair.
            If CDate(Format(DateAdd("d", 1, Now), "yyyy-MM-dd")).Month <> Now.Month Then
                TextBox_DQJC_EndDateTime11.Text = Format(Now, "yyyy-MM-dd")
            Else
                TextBox_DQJC_EndDateTime11.Text = Format(DateAdd("d", -1, CDate(Year(Now) & "-" & Month(Now) & "-01")), "yyyy-MM-dd")
                If TextBox_DQJC_EndDateTime11.Text < TextBox_DQJC_StartDateTime11.Text Then
                    TextBox_DQJC_StartDateTime11.Text = Year(CDate(TextBox_DQJC_EndDateTime11.Text)) & "-01-01"
                End If
            End If
            '==建档
            TextBox_建档_起始时间.Text = "2000-01-01"
            '建档有截止日期的，默认按整月
            If RadioButton_建档按整月统计.IsChecked Then
                ' The archive start is fixed at 2000-01-01. Only when whole-month counting is
                ' checked does the end follow the last-complete-month rule; otherwise the end is
                ' simply today.
                If CDate(Format(DateAdd("d", 1, Now), "yyyy-MM-dd")).Month <> Now.Month Then
                    TextBox_建档_截止日期.Text = Format(Now, "yyyy-MM-dd")
                Else
                    TextBox_建档_截止日期.Text = Format(DateAdd("d", -1, CDate(Year(Now) & "-" & Month(Now) & "-01")), "yyyy-MM-dd")
                    If TextBox_建档_截止日期.Text < TextBox_建档_起始时间.Text Then
                        ' Unlike the other ranges, an archive start that is reset goes back to
                        ' January 1st of the year before the end date's year.
                        TextBox_建档_起始时间.Text = Year(CDate(TextBox_建档_截止日期.Text)) - 1 & "-01-01"
                    End If
                End If
            Else
                TextBox_建档_截止日期.Text = Format(Now, "yyyy-MM-dd")
            End If

            '==设计审核
            '开始时间
            TextBox_SJSH_StateDateTime.Text = Year(Now) & "-01-01"
            ' Design-review range follows the same last-complete-month rule.
            If CDate(Format(DateAdd("d", 1, Now), "yyyy-MM-dd")).Month <> Now.Month Then
                TextBox_SJSH_EndDateTime.Text = Format(Now, "yyyy-MM-dd")
            Else
                TextBox_SJSH_EndDateTime.Text = Format(DateAdd("d", -1, CDate(Year(Now) & "-" & Month(Now) & "-01")), "yyyy-MM-dd")
                If TextBox_SJSH_EndDateTime.Text < TextBox_SJSH_StateDateTime.Text Then
                    TextBox_SJSH_StateDateTime.Text = Year(CDate(TextBox_SJSH_EndDateTime.Text)) & "-01-01"
                End If
            End If

            '==新建验收
            '开始时间
            TextBox_XJYS_StateDateTime.Text = Year(Now) & "-01-01"
            ' New-construction acceptance range follows the same last-complete-month rule.
            If CDate(Format(DateAdd("d", 1, Now), "yyyy-MM-dd")).Month <> Now.Month Then
                TextBox_XJYS_EndDateTime.Text = Format(Now, "yyyy-MM-dd")
            Else
                TextBox_XJYS_EndDateTime.Text = Format(DateAdd("d", -1, CDate(Year(Now) & "-" & Month(Now) & "-01")), "yyyy-MM-dd")
                If TextBox_XJYS_EndDateTime.Text < TextBox_XJYS_StateDateTime.Text Then
                    TextBox_XJYS_StateDateTime.Text = Year(CDate(TextBox_XJYS_EndDateTime.Text)) & "-01-01"
                End If
            End If

            '获得行业类别数据和市数据
            '==地区检测
            '行业类别
            sql = "SELECT * FROM DD_FLDQJC_IndustryTypeGroup"
            ' EXE_SQL_CAL returns a DataSet and reports its status message through txtMsg and its
            ' row count through txtAffectRows. Only the later per-mode lookups check these values.
            DQJC_IndustryGroup = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
            sql = ""
            ''单页面表头
            WrapPanel_具体行业类别.DataContext = DQJC_IndustryGroup.Tables(0).DefaultView
            ComboBox_IndustryType.ItemsSource = DQJC_IndustryGroup.Tables(0).DefaultView
            WrapPanel44.DataContext = DQJC_IndustryGroup.Tables(0).DefaultView

            '==建档
            ComboBox_建档_行业类别.ItemsSource = DQJC_IndustryGroup.Tables(0).DefaultView
            ' Shares the same industry-group DataView as the area-inspection controls above.
            WrapPanel442.DataContext = DQJC_IndustryGroup.Tables(0).DefaultView

            '机构数据，全省数据,检测机构用的是本市每个县每个月的所有数据的查询
            If SYS_IsRegister.AuthorizeMode = "B2" Then
                ' B2 is limited to its own area. Every province-wide option is disabled, the area
                ' option is forced on, and the city pickers are disabled.
                RadioButton_统计范围_全省.IsEnabled = False
                RadioButton_统计范围_地区.IsChecked = True
                ComboBox_City.IsEnabled = False
                RadioButton_建档_全省.IsEnabled = False
                RadioButton_建档_地区.IsChecked = True
                ComboBox2.IsEnabled = False
                RadioButton_验收检测统计范围_全省.IsEnabled = False
                RadioButton_验收检测统计范围_地区.IsChecked = True
                ComboBox_YSJC_City.IsEnabled = False
                RadioButton_设计评价统计范围_全省.IsEnabled = False
                RadioButton_设计评价统计范围_地区.IsChecked = True
                ComboBox_SJPJ_City.IsEnabled = False

                ' The city text boxes show the shared City value, which also filters the unit
                ' query below.
                TextBox_City.Text = City
                TextBox_建档_地区.Text = City
                TextBox_YSJC_City.Text = City
                TextBox_SJPJ_City.Text = City

                ' Units are matched by City with LIKE, with single quotes doubled so that the name
                ' cannot end the string literal. Only units with Services_Tag = 1 are returned, in
                ' DetectionUnit_Code order.
                sql = "SELECT * FROM BasicInfo_Units WHERE  DetectionUnit LIKE '%%' AND City LIKE '%" & Replace(City, "'", "''") & "%' AND Services_Tag = 1 ORDER BY DetectionUnit_Code"
                ' Every unit picker on the page binds to the one resulting DataView.
                BasicInfo_Units = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                ' City and unit combos in the B2 branch share the same area-filtered unit rows.
                ComboBox_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
                ComboBox_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
                WrapPanel40.DataContext = BasicInfo_Units.Tables(0).DefaultView
                WrapPanel37.DataContext = BasicInfo_Units.Tables(0).DefaultView
                ComboBox2.ItemsSource = BasicInfo_Units.Tables(0).DefaultView

                ' The acceptance-inspection, design-evaluation and archive pickers bind to the
                ' same area-filtered units.
                ComboBox_YSJC_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
                ComboBox_YSJC_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
                ComboBox_SJPJ_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
                ComboBox_SJPJ_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
                ComboBox_建档_机构.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
                WrapPanel482.DataContext = BasicInfo_Units.Tables(0).DefaultView
            Else
                ' Every mode except B2 lists each distinct in-service unit name and code, leaving
                ' out code 210103. This query passes True where the B2 query passes SP1.
                sql = "select distinct DetectionUnit,DetectionUnit_Code from BasicInfo_Units where Services_Tag = 1 and detectionunit_code<>'210103' order by DetectionUnit_Code"
                BasicInfo_Units = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                sql = ""
                ' The same pickers as the B2 branch, here bound to the distinct unit list for the
                ' whole province.
                ComboBox_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
                ComboBox_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
                WrapPanel40.DataContext = BasicInfo_Units.Tables(0).DefaultView
                WrapPanel37.DataContext = BasicInfo_Units.Tables(0).DefaultView
                ComboBox2.ItemsSource = BasicInfo_Units.Tables(0).DefaultView

                ' The acceptance-inspection, design-evaluation and archive pickers share the
                ' province-wide unit list.
                ComboBox_YSJC_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
                ComboBox_YSJC_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
                ComboBox_SJPJ_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
                ComboBox_SJPJ_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
                ComboBox_建档_机构.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
                WrapPanel482.DataContext = BasicInfo_Units.Tables(0).DefaultView
            End If

            '==验收检测
            '全省
            sql = "SELECT * FROM FLYSJC_Statistics_Province"
            ' The three acceptance-inspection statistics tables load unfiltered for the province,
            ' city and county levels. Each result goes straight to its own data grid.
            FLYSJC_StatPro = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
            sql = ""
            FLYSJC_Statistics_ProvinceDataGrid.ItemsSource = FLYSJC_StatPro.Tables(0).DefaultView
            '市
            sql = "SELECT * FROM FLYSJC_Statistics_City"
            ' City-level acceptance-inspection statistics for the city grid.
            FLYSJC_StatCity = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
            sql = ""
            FLYSJC_Statistics_CityDataGrid.ItemsSource = FLYSJC_StatCity.Tables(0).DefaultView
            '县
            sql = "SELECT * FROM FLYSJC_Statistics_County"
            ' County-level acceptance-inspection statistics for the county grid.
            FLYSJC_StatCounty = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
            sql = ""
            FLYSJC_Statistics_CountyDataGrid.ItemsSource = FLYSJC_StatCounty.Tables(0).DefaultView

            '==设计审核
            sql = "SELECT * FROM DD_FLSJSH_IndustryType"
            ' Design-review industry types feed both the single-page header panel and the
            ' selection combo.
            SJSH_IndustryType = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
            '单页面表头
            WrapPanel_SJSH_XZ.DataContext = SJSH_IndustryType.Tables(0).DefaultView
            ComboBox_SJSH_XZ.ItemsSource = SJSH_IndustryType.Tables(0).DefaultView
            '全省
            sql = "select * from SJSH_Statistics_Province"
            ' Province-level design-review statistics load here and drive two targets.
            SJSH_StatPro = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
            sql = ""
            ' Setting grid_main's DataContext makes the province design-review view the inherited
            ' binding source for every element inside grid_main that does not set its own.
            grid_main.DataContext = SJSH_StatPro.Tables(0).DefaultView
            SJSH_Statistics_ProvinceDataGrid.ItemsSource = SJSH_StatPro.Tables(0).DefaultView
            '市
            sql = "SELECT * FROM SJSH_Statistics_City"
            ' City-level design-review statistics for the city grid.
            SJSH_StatCity = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
            sql = ""
            SJSH_Statistics_CityDataGrid.ItemsSource = SJSH_StatCity.Tables(0).DefaultView
            '县
            sql = "SELECT * FROM SJSH_Statistics_County"
            ' County-level design-review statistics for the county grid.
            SJSH_StatCounty = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
            sql = ""
            SJSH_Statistics_CountyDataGrid.ItemsSource = SJSH_StatCounty.Tables(0).DefaultView

            ' Only departments of type 业务 that belong to the current DetectionUnit_Code are
            ' selected. Their names become the filter options near the end of this method.
            sql = "SELECT * FROM BasicInfo_Department WHERE  DepartmentType= '业务' and unitid in (select unitid from basicinfo_units where basicinfo_units.detectionunit_code='" & Replace(DetectionUnit_Code, "'", "''") & "')"
            ' BasicInfo_Department is kept in a shared field so the department filter can be
            ' filled from it later.
            BasicInfo_Department = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
            sql = ""

            '2015-11-24 计算报告数（单位次）时，用到统计范围信息，因此统计范围控件必须赋值。页面初始化时即赋值了，不然快速打开监测数据统计功能，没有初始化完，则默认的统计范围的值为空。
            Select Case SYS_IsRegister.AuthorizeMode
                Case "D4"
                    ' D4 and C3 change only the title and hide the acceptance and
                    ' design-evaluation scope expanders. D4 needs no further data.
                    Label_Title.Content = "全国防雷业务工作综合统计与分析"
                    Expander_验收检测统计范围.Visibility = Windows.Visibility.Collapsed
                    Expander_设计评价统计范围.Visibility = Windows.Visibility.Collapsed
                ' C3 also loads every in-service unit except code 210103 and sizes the fdate
                ' arrays from that count.
                Case "C3"
                    Label_Title.Content = "全省防雷业务工作综合统计与分析"
                    Expander_验收检测统计范围.Visibility = Windows.Visibility.Collapsed
                    Expander_设计评价统计范围.Visibility = Windows.Visibility.Collapsed

                    '2015-5-20添加（1.验收检测：所有市 2.设计评价所有市）2015-11-25 所有市中不包含省局，故此更改
                    Dim citydata As DataSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103'  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                    ' A negative row count signals a query error, with the reason carried in
                    ' txtMsg. Zero means no units, and both cases abandon page initialisation.
                    If (txtAffectRows < 0) Then
                        sWaiting.Sstop()
                        sWaiting = Nothing
                        Me.Cursor = Cursors.Arrow
                        MsgBox("执行错误！错误原因：" & txtMsg, MsgBoxStyle.Critical, "提示")
                        Exit Sub
                    ElseIf txtAffectRows = 0 Then
                        sWaiting.Sstop()
                        sWaiting = Nothing
                        Me.Cursor = Cursors.Arrow
                        MsgBox("basicinfo_units表中没有要查询的检测机构数据！", MsgBoxStyle.Exclamation, "提示")
                        Exit Sub
                    Else
                        ' ReDim gives upper bound txtAffectRows, so 12 units produce 13 slots
                        ' indexed 0 to 12 in both fdate and Clear_fdate.
                        ReDim fdate(txtAffectRows)
                        ReDim Clear_fdate(txtAffectRows)
                    End If
                ' B2 first finds its own unit's city, then loads the in-service units of that city
                ' only.
                Case "B2"
                    Expander_验收检测统计范围.Visibility = Windows.Visibility.Collapsed
                    Expander_设计评价统计范围.Visibility = Windows.Visibility.Collapsed

                    Label_Title.Content = "全地区防雷业务工作综合统计与分析"

                    Dim Ds1 As DataSet = Nothing
                    ' This lookup by DetectionUnit_Code passes SP1, so for B2 it runs with SP1 set
                    ' True.
                    Ds1 = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where detectionunit_code = '" & Replace(DetectionUnit_Code, "'", "''") & "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                    If (txtAffectRows < 0) Then
                        sWaiting.Sstop()
                        sWaiting = Nothing
                        Me.Cursor = Cursors.Arrow
                        MsgBox("执行错误！错误原因：" & txtMsg, MsgBoxStyle.Critical, "提示")
                        Exit Sub
                    ElseIf txtAffectRows = 0 Then
                        sWaiting.Sstop()
                        sWaiting = Nothing
                        Me.Cursor = Cursors.Arrow
                        MsgBox("basicinfo_units表中没有要查询的数据！", MsgBoxStyle.Exclamation, "提示")
                        Exit Sub
                    Else
                        ' The first matching row supplies Find_Cityz, which narrows the next query
                        ' to that city.
                        Find_Cityz = Ds1.Tables(0).Rows(0).Item("city").ToString
                    End If

                    '2015-5-20添加（1.验收检测：所有市 2.设计评价所有市）
                    Dim citydata As DataSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103' and city='" & Replace(Find_Cityz, "'", "''") & "' order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                    ' The same error and empty checks as the C3 case, both abandoning
                    ' initialisation.
                    If (txtAffectRows < 0) Then
                        sWaiting.Sstop()
                        sWaiting = Nothing
                        Me.Cursor = Cursors.Arrow
                        MsgBox("执行错误！错误原因：" & txtMsg, MsgBoxStyle.Critical, "提示")
                        Exit Sub
                    ElseIf txtAffectRows = 0 Then
                        sWaiting.Sstop()
                        sWaiting = Nothing
                        Me.Cursor = Cursors.Arrow
                        MsgBox("basicinfo_units表中没有要查询的数据！", MsgBoxStyle.Exclamation, "提示")
                        Exit Sub
                    Else
                        ' Arrays are sized from the city's unit count, one slot more than the rows
                        ' returned.
                        ReDim fdate(txtAffectRows)
                        ReDim Clear_fdate(txtAffectRows)
                    End If
                ' A1 hides every scope expander, because an A1 user only ever sees its own unit's
                ' figures.
                Case "A1"
                    Expander_统计范围.Visibility = Windows.Visibility.Collapsed
                    Expander_建档统计范围.Visibility = Windows.Visibility.Collapsed
                    Expander_设计评价统计范围.Visibility = Windows.Visibility.Collapsed
                    Expander_验收检测统计范围.Visibility = Windows.Visibility.Collapsed
                    Expander_YSJC_FW.Visibility = Windows.Visibility.Collapsed
                    Expander_SJPJ_FW.Visibility = Windows.Visibility.Collapsed
                    Expander_设计评价统计范围.Visibility = Windows.Visibility.Collapsed
                    Label_Title.Content = "防雷业务工作综合统计与分析"
                    Dim Ds1 As DataSet = Nothing
                    sql = "select * from basicinfo_units where detectionunit_code = '" & Replace(DetectionUnit_Code, "'", "''") & "'"
                    ' Passes SP1, which is False for A1.
                    Ds1 = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
                    sql = ""

                    ' The arrays are sized before the error check here. On a failing query the
                    ' count is negative, and an upper bound of -1 yields empty arrays just before
                    ' the method exits.
                    ReDim fdate(txtAffectRows)
                    ReDim Clear_fdate(txtAffectRows)

                    ' Same negative and zero row-count handling as the other modes.
                    If (txtAffectRows < 0) Then
                        sWaiting.Sstop()
                        sWaiting = Nothing
                        Me.Cursor = Cursors.Arrow
                        MsgBox("执行错误！错误原因：" & txtMsg, MsgBoxStyle.Critical, "提示")
                        Exit Sub
                    ElseIf txtAffectRows = 0 Then
                        sWaiting.Sstop()
                        sWaiting = Nothing
                        Me.Cursor = Cursors.Arrow
                        MsgBox("basicinfo_units表中没有要查询的数据！", MsgBoxStyle.Exclamation, "提示")
                        Exit Sub
                    Else
                        ' Find_Cityz comes from the unit's own row.
                        Find_Cityz = Ds1.Tables(0).Rows(0).Item("city").ToString
                        ' Any missing City_Code, County_Code or Detectionunit_Number triggers a
                        ' second read of the same unit row.
                        If IsDBNull(Ds1.Tables(0).Rows(0).Item("City_Code")) Or IsDBNull(Ds1.Tables(0).Rows(0).Item("County_Code")) Or IsDBNull(Ds1.Tables(0).Rows(0).Item("Detectionunit_Number")) Then
                            Dim get_data As Class_DataOpt = Nothing
                            Dim get_DataSet As DataSet = Nothing
                            Dim get_sqlmsg As String = ""
                            Dim get_AffectRows As Integer = 0
                            Dim z_cities As String = ""
                            Dim z_counties As String = ""
                            Dim z_detectionunit_number As String = ""

                            sql = "select * from BasicInfo_Units where detectionunit_code='" & Replace(DetectionUnit_Code, "'", "''") & "'"
                            ' Success is judged by the exact message 执行成功！ together with a
                            ' positive row count, not by the row count alone.
                            get_DataSet = the_svc.EXE_SQL_CAL("", sql, get_sqlmsg, get_AffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
                            If get_sqlmsg = "执行成功！" And get_AffectRows > 0 Then
                                ' Each code is copied only when not DBNull, so a missing column
                                ' leaves its variable as an empty string. These variables exist
                                ' only inside this block.
                                If Not IsDBNull(get_DataSet.Tables(0).Rows(0).Item("City_Code")) Then
                                    z_cities = get_DataSet.Tables(0).Rows(0).Item("City_Code").ToString
                                End If

                                ' County code is copied under the same null check.
                                If Not IsDBNull(get_DataSet.Tables(0).Rows(0).Item("County_Code")) Then
                                    z_counties = get_DataSet.Tables(0).Rows(0).Item("County_Code").ToString
                                End If

                                ' Unit number is copied under the same null check.
                                If Not IsDBNull(get_DataSet.Tables(0).Rows(0).Item("Detectionunit_Number")) Then
                                    z_detectionunit_number = get_DataSet.Tables(0).Rows(0).Item("Detectionunit_Number").ToString
                                End If
                            End If
                        End If
                    End If
            End Select

            '2015-6-15 添加（记录统计时段）
            RadioButton_建档统计_应检场所变更明细.Visibility = Windows.Visibility.Collapsed    '没有具体的数据同步上传了到全省中心
            ' The last area-inspection statistics period is read from the local table, ignoring
            ' rows typed 验收检测 or 设计审核, which are read separately below.
            Dim datadate As DataSet = Nothing
            ' Local_cdo works on the local database and reports through the same txtMsg and
            ' txtAffectRows variables, overwriting the values left by the server queries.
            datadate = Local_cdo.ExecuteSQL("select * from FLDQJC_Statistics_CityDetailed_RE where type is not null  and type<>'验收检测' and type<>'设计审核'", txtMsg, txtAffectRows)
            ' The outcome is judged by the exact success text rather than by the row count.
            Select Case txtMsg
                Case "执行成功！"
                    Select Case txtAffectRows
                        ' With no history row, a default 所有行业 row with a fresh GUID id is inserted
                        ' so a period can be saved later. Initialisation then stops, which leaves
                        ' the history boxes and department filter unfilled.
                        Case 0
                            sWaiting.Sstop()
                            sWaiting = Nothing
                            Me.Cursor = Cursors.Arrow
                            ' The insert's own status overwrites txtMsg and txtAffectRows and is
                            ' not checked.
                            Local_cdo.ExecuteSQL("insert into FLDQJC_Statistics_CityDetailed_RE (type,ID) values('所有行业','" & Guid.NewGuid.ToString & "')", txtMsg, txtAffectRows)
                            MsgBox("加载时FLDQJC_Statistics_CityDetailed_RE表缺少数据，统计时段历史记录无法保存！", MsgBoxStyle.Exclamation, "提示")
                            Exit Sub
                        Case Is > 0
                            ' The date column holds two ten-character dates stored back to back,
                            ' for example YYYY-MM-DDYYYY-MM-DD. Characters 0 to 9 are the start
                            ' and 10 to 19 the end. A shorter value makes Substring throw, which
                            ' lands in the Catch block.
                            If Not IsDBNull(datadate.Tables(0).Rows(0).Item("date")) Then
                                TextBox_上次统计时段.Text = datadate.Tables(0).Rows(0).Item("date").ToString.Substring(0, 10) & "至" & datadate.Tables(0).Rows(0).Item("date").ToString.Substring(10, 10)
                            End If
                            ' Both branches check the ZY period option. A specific industry
                            ' additionally selects the specific-industry option and restores the
                            ' industry name from the type column.
                            If datadate.Tables(0).Rows(0).Item("type").ToString = "所有行业" Then
                                RadioButton_DateTime_ZY.IsChecked = True
                            Else
                                ' A non-default type is treated as a specific industry name.
                                RadioButton_DateTime_ZY.IsChecked = True
                                RadioButton_具体行业类别.IsChecked = True
                                TextBox_IndustryType.Text = datadate.Tables(0).Rows(0).Item("type").ToString
                            End If
                    End Select
                ' Any message other than the success text is shown to the user and ends
                ' initialisation.
                Case Else
                    sWaiting.Sstop()
                    sWaiting = Nothing
                    Me.Cursor = Cursors.Arrow
                    MsgBox("加载时对FLDQJC_Statistics_CityDetailed_RE操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                    Exit Sub
            End Select

            '显示原验收检测统计时段
            datadate = Local_cdo.ExecuteSQL("select * from FLDQJC_Statistics_CityDetailed_RE where type='验收检测' and date<>''", txtMsg, txtAffectRows)
            If txtAffectRows > 0 Then
                ' No DBNull check is made here, because the query already demands a non-empty
                ' date.
                textbox_ys_historytime.Text = datadate.Tables(0).Rows(0).Item("date").ToString.Substring(0, 10) & "至" & datadate.Tables(0).Rows(0).Item("date").ToString.Substring(10, 10)
            End If

            '显示原设计审核时段
            datadate = Local_cdo.ExecuteSQL("select * from FLDQJC_Statistics_CityDetailed_RE where type='设计审核' and date<>''", txtMsg, txtAffectRows)
            If txtAffectRows > 0 Then
                ' Same split into start and end dates, joined with 至.
                textbox_sj_historytime.Text = datadate.Tables(0).Rows(0).Item("date").ToString.Substring(0, 10) & "至" & datadate.Tables(0).Rows(0).Item("date").ToString.Substring(10, 10)
            End If


            '2016-8-10初始化监测登记表部分
            ComboBox_Filter_3.Items.Add("全部")
            ' One entry per department row loaded earlier, in the order the query returned them.
            For i As Integer = 0 To BasicInfo_Department.Tables(0).Rows.Count - 1
                ComboBox_Filter_3.Items.Add(BasicInfo_Department.Tables(0).Rows(i).Item("DepartmentName").ToString)
            Next
            ' Selecting index 0 starts the filter on 全部.
            ComboBox_Filter_3.SelectedIndex = 0
            ' The second archive range always runs from January 1st of this year to today, without
            ' the whole-month rule used above.
            TextBox_建档_起始时间2.Text = Now.Year.ToString & "-01-01"
            ' Today's date formatted yyyy-MM-dd ends the second archive range.
            TextBox_建档_截止日期2.Text = Now.ToString("yyyy-MM-dd")


            ' Normal completion stops the progress window and restores the arrow cursor.
            sWaiting.Sstop()
            sWaiting = Nothing
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            ' Any exception in the Try, including bad Substring lengths or an empty result set,
            ' stops the progress window if it is still open, resets the cursor and shows the
            ' message under the software name.
            If sWaiting Is Nothing Then
            Else
                sWaiting.Sstop()
            End If
            ' Cleared so the progress object is not reused.
            sWaiting = Nothing
            ' The cursor is restored on failure as well.
            Me.Cursor = Cursors.Arrow
            ' The error text is shown under the software name from SYS_IsRegister.
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

End Class
