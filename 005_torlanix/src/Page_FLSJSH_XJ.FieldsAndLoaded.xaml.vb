Imports FLGL_DBMS2014
Imports FLGL_SBGL
Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media

Partial Public Class Page_FLSJSH_XJ
    Inherits Page

    Private ConntionString_SQL As String = ""'SQL数据库连接字符串
    ''' <summary>
    ''' Every query in this page goes through EXE_SQL_CAL on this one service instance, and the
    ''' first table of the DataSet it returns is what the grids bind to.
    ''' </summary>
    Private the_svc As New SVC.Service1
    Private test_item As New DataSet

    ''' <summary>
    ''' The same flag is passed in several argument positions of every EXE_SQL_CAL call in this
    ''' page.
    ''' </summary>
    Private sp As Boolean = True 'ShowProgressBar
    '声明变量（临时变量）

    Dim strSQL As String = ""
    ''' <summary>
    ''' Loaded sets this from the selected row's ItemID column, or to a fresh Guid when the grid is
    ''' empty or no ID is shown. The selection handler later replaces it from the sub-item ID box.
    ''' </summary>
    Private SubItemID As New Guid
    Private ItemID As New Guid

    '定义静态变量
    Dim BackColor_set_T As New SolidColorBrush() 'Setting模式
    Dim BackColor_set_F As New SolidColorBrush() 'ReadOnly模式
    Private ItemIDFF As New Guid 'ItemID的callback用于定位明细表
    Private Approvalstatus = "待提交" '定义一个全曾变量，在“项目审核状态选择”窗体中用到，以便的一个窗体为多个按钮使用
    Private txtMsg As String = ""
    Private txtAffectRows As Integer = 0

    Private strSQL_Select As String = ""
    Private strSQL_Insert As String = ""
    Private strSQL_Update As String = ""

    Private SiteID As New Guid
    ''' <summary>
    ''' Only passed to TypeDescriptor.GetConverter, which picks the Guid converter from the value's
    ''' type. The value it holds therefore does not matter, and text can be turned into a Guid.
    ''' </summary>
    Private ConvertGuid As New Guid '原来命名为“ConvertStringToGuid_tblUserID”
    Private SiteYearID As New Guid
    Private ConvertGuid1 As New Guid '原来命名为“ConvertStringToGuid_tblYearID”
    Private SiteYearID_YH As New Guid
    Private ConvertGuid2 As New Guid
    Private Inster_StrValue As String = "" '定义全局变量，用于“联合”全部的更新字符串和插入字符串

    Dim code39 As New Code39


    Dim StrReporttype As String = ""

    '声明三个注册表变量
    Dim ZC As RegistryKey = Registry.CurrentUser '主注册表
    Dim Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"
    Dim sql As String = ""
    Dim adapter As New System.Data.OleDb.OleDbDataAdapter

    ''' <summary>
    ''' Only the XAML controls are built here; all data loading and control setup wait for the
    ''' Loaded event.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs a fixed sequence: apply style and icons, choose the connection, set the title from the
    ''' report type, load the project list, bind the detail panels, reset modes and buttons, then
    ''' restore the remembered query type from set.xml. Any exception stops the rest of the sequence
    ''' and is reported by the Catch.
    ''' </summary>
    Private Sub Page_SJSH_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' The progress window is stopped on both paths. Once the normal path stops it, it is set
        ' to Nothing, so an error raised later is not stopped twice.
        Dim my_pd = New Class_Progress("加载进度", "正在加载数据，请稍后...", 30)
        Dim c As System.Windows.Controls.Button

        Try
            ' StyleValue must point at this page before ZT_Style reads it.
            MainModule.StyleValue = Me
            MainModule.ZT_Style(StyleValue)

            Border1.Visibility = Windows.Visibility.Hidden 'Border_Limits1隐藏
            Grid1.Margin = New Thickness(0)

            my_pd.Start()
            ' Only the first icon on each tab is wrapped in BeginInit/EndInit; the rest are
            ' assigned directly.
            image1.BeginInit()
            image1.Source = bitmap_test.returnbitmap("Images/首记录.dat")
            image1.EndInit()
            image2.Source = bitmap_test.returnbitmap("Images/上一条.dat")
            image3.Source = bitmap_test.returnbitmap("Images/下一条.dat")
            image4.Source = bitmap_test.returnbitmap("Images/末记录.dat")
            image5.Source = bitmap_test.returnbitmap("Images/添加.dat")
            image6.Source = bitmap_test.returnbitmap("Images/修改2.dat")
            image7.Source = bitmap_test.returnbitmap("Images/保存.dat")
            image8.Source = bitmap_test.returnbitmap("Images/取消.dat")
            image9.Source = bitmap_test.returnbitmap("Images/删除.dat")
            image10.Source = bitmap_test.returnbitmap("Ico/建立档案2.dat")
            image11.Source = bitmap_test.returnbitmap("Ico/现场勘察.dat")
            image12.Source = bitmap_test.returnbitmap("Images/查询1.dat")
            image13.Source = bitmap_test.returnbitmap("Ico/现场勘察.dat")
            image14.Source = bitmap_test.returnbitmap("Ico/退出3.dat")
            '第二个tab
            image15.BeginInit()
            image15.Source = bitmap_test.returnbitmap("Images/首记录.dat")
            image15.EndInit()
            image16.Source = bitmap_test.returnbitmap("Images/上一条.dat")
            image17.Source = bitmap_test.returnbitmap("Images/下一条.dat")
            image18.Source = bitmap_test.returnbitmap("Images/末记录.dat")
            image19.Source = bitmap_test.returnbitmap("Images/添加.dat")
            image20.Source = bitmap_test.returnbitmap("Images/修改2.dat")
            image21.Source = bitmap_test.returnbitmap("Images/保存.dat")
            image22.Source = bitmap_test.returnbitmap("Images/取消.dat")
            image23.Source = bitmap_test.returnbitmap("Images/删除.dat")
            image24.Source = bitmap_test.returnbitmap("Ico/退出3.dat")
            ' The wait cursor stays until just before the progress window closes, and the Catch
            ' restores the arrow if loading fails.
            Me.Cursor = Cursors.Wait

            ' "A1" uses the shared system connection string. Otherwise a code starting "21"
            ' targets ServerName with database "FLGLDB_" plus the code, for example "2101" gives
            ' FLGLDB_2101. Any other code targets the center server and appends "_" and
            ' DetectionUnit. A code shorter than two characters makes Substring throw, which the
            ' Catch reports.
            If AuthorizeMode_Save = "A1" Then
                ConntionString_SQL = SYS_DBConnection.ConntionString_SQL
            Else
                If current_detectioncode.Substring(0, 2) = "21" Then '正式用户
                    ConntionString_SQL = "Data source=" & ServerName & _
               ";database=FLGLDB_" & current_detectioncode & _
               ";user id=" & User & _
               ";password=" & DBPassword & _
               ";connect timeout=1000"
                Else '试用用户
                    ConntionString_SQL = "Data source=" & CenterServer_ServerName & _
               ";database=FLGLDB_" & current_detectioncode & "_" & DetectionUnit & _
               ";user id=" & CenterServer_User & _
               ";password=" & CenterServer_DBPassword & _
               ";connect timeout=1000"
                End If
            End If
            Limits_Load() '权限函数

            ' A report type matching neither case leaves the title label and Limits_ReportType
            ' unchanged.
            ReportTypeName = ReportType

            Select Case ReportTypeName
                Case "新、改、扩建项目"
                    If AuthorizeMode = "A1" Then
                        Label_SJSHReportTitle.Content = "新、改、扩建项目防雷装置设计技术评价管理"
                    Else
                        Label_SJSHReportTitle.Content = DetectionUnit & "——新、改、扩建项目防雷装置设计技术评价管理"
                    End If
                    Limits_ReportType = "新建工程"
                Case "专项防雷工程"
                    If AuthorizeMode = "A1" Then
                        Label_SJSHReportTitle.Content = "专项防雷工程项目设计技术评价管理"
                    Else
                        Label_SJSHReportTitle.Content = DetectionUnit & "——专项防雷工程项目设计技术评价管理"
                    End If
                    Limits_ReportType = "专项防雷工程"
            End Select

            ''这是一句SQL,加入了Operator字段，如果用名字查询则不会在其他用户端显示
            If PlatformType = "A1" Then '一体机
                ' When Page_FLSJSH_Main_sub.is_me is set, the operator filter '%%' lets every
                ' non-null operator through and the list is narrowed by SerialNumber instead. In
                ' every other case, operator must contain LoginName, be null, or be shorter than
                ' two characters.
                If Page_FLSJSH_Main_sub.is_me = True Then
                    sql = "SELECT * FROM SJSH_tblItem" & _
                                 " WHERE (DetectionUnit_Code = '" & DetectionUnit_Code & "')" & _
                                 " AND (ProjctNature = '" & ReportTypeName & "')" & _
                                 " AND (Operator LIKE '%%' or Operator is null or len(Operator )<2) " & _
                                 " AND  CurrentStatusTag < '13'  and  (itemno LIKE '%" & Replace(SerialNumber, "'", "''") & "%') " & global_sql & _
                                 " ORDER BY FillInDate DESC"
                    ' sjsh_bsic is shared with the delete handler, which replaces it with a fresh
                    ' query after removing a row.
                    sjsh_bsic = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    ' SerialNumber is cleared so the item-number filter applies to this one load
                    ' only.
                    SerialNumber = ""
                Else
                    sql = "SELECT * FROM SJSH_tblItem" & _
                                 " WHERE (DetectionUnit_Code = '" & DetectionUnit_Code & "')" & _
                                 " AND (ProjctNature = '" & ReportTypeName & "')" & _
                                 " AND (Operator LIKE '%" & Replace(LoginName, "'", "''") & "%' or Operator is null or len(Operator )<2) " & _
                                 " AND  CurrentStatusTag < '13'  and  (itemno LIKE '%%') " & global_sql & _
                                 " ORDER BY FillInDate DESC"
                    sjsh_bsic = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                End If
            Else
                sql = "SELECT  * FROM SJSH_tblItem  WHERE  (DetectionUnit_Code = '" & DetectionUnit_Code & "')" & _
                             " AND (ProjctNature = '" & ReportTypeName & "')" & _
                             " AND (Operator LIKE '%" & Replace(LoginName, "'", "''") & "%' or Operator is null or len(Operator )<2) " & _
                             " AND  CurrentStatusTag < '13'  and  (itemno LIKE '%%') " & global_sql & _
                             " ORDER BY FillInDate desc"
                sjsh_bsic = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            End If
            '如果是统计页面传回来的查询结果
            If TJCX_Name(1) = 1 Then
                ' A result passed back from the statistics page replaces the list with exact
                ' matches on description (index 3), name (index 2) and SerialNumber. Index 1 is
                ' then reset, so the next load returns to the normal list.
                sql = "SELECT  * FROM SJSH_tblItem  WHERE  DetectionUnit_Code = '" & DetectionUnit_Code & "'" & _
                                        " AND ProjctNature = '" & ReportTypeName & "' AND ItemDescribe='" & Replace(TJCX_Name(3), "'", "''") & "'" & _
                                         " and ItemName='" & Replace(TJCX_Name(2), "'", "''") & "' and ItemNo ='" & Replace(SerialNumber, "'", "''") & "' " & global_sql & _
                                         " ORDER BY FillInDate desc"
                sjsh_bsic = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                TJCX_Name(1) = Nothing
            End If

            ' Both sources are cleared first so the grids rebind to the new view rather than keep
            ' the old one.
            SJSH_tblItemDataGrid.ItemsSource = Nothing
            SJSH_tblSubItemDataGrid.ItemsSource = Nothing
            SJSH_tblItemDataGrid.ItemsSource = sjsh_bsic.Tables(0).DefaultView
            ' Selecting index 0 raises SelectionChanged, whose handler loads the sub-item grids
            ' and sets the navigation buttons for that row.
            SJSH_tblItemDataGrid.SelectedIndex = 0

            ' The three panels share the selected row as DataContext. TextBox_ItemID is bound
            ' inside them, so it must be bound before it is read below.
            WrapPanel3.DataContext = SJSH_tblItemDataGrid.SelectedItem
            WrapPanel77.DataContext = SJSH_tblItemDataGrid.SelectedItem
            WrapPanel_tblItem.DataContext = SJSH_tblItemDataGrid.SelectedItem 'add17/02

            ' VB's Or evaluates both sides, so TextBox_ItemID.Text is read even when the grid is
            ' empty.
            If SJSH_tblItemDataGrid.Items.Count = 0 Or TextBox_ItemID.Text = "" Then
                SubItemID = Guid.NewGuid
            Else
                ' SelectedItem is a DataRowView of the loaded table, so it is indexed by column
                ' name.
                SubItemID = TypeDescriptor.GetConverter(Me.ConvertGuid).ConvertFrom(SJSH_tblItemDataGrid.SelectedItem("ItemID").ToString)
            End If

            ''提示模板
            sql = "SELECT *  FROM TempLate_SJPJ_XJ where LicenseNumber='" & LicenseNumber & "'" & global_sql
            ' The template list is filtered only by LicenseNumber and global_sql, not by project.
            Dim ds_Template As DataSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            TempLate_SJPJ_XJDataGrid.ItemsSource = ds_Template.Tables(0).DefaultView

            ' This reads the shared SJSH_SubItemID, not the page's own SubItemID field set above.
            sql = "SELECT  * FROM SJSH_tblContent" & _
                         " WHERE   (SubItemID = '" & SJSH_SubItemID.ToString & "')" & _
                         " AND 1=1 " & global_sql & _
                         " ORDER BY TempLateID"

            Dim ds_Content As DataSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            ' An empty value means neither add ("1") nor edit ("2"), which are the modes
            ' Button_Cancel checks.
            isaddoredit_1 = ""
            Me.Button_IsEnable1(True)
            Me.Button_IsEnable2(True)

            is_edit1(False)
            is_edit2(False)

            TabItem_tblItem.IsEnabled = True
            ' At start only the project tab is usable; the sub-item tab stays disabled until code
            ' elsewhere turns it on.
            TabItem_tblSubItem.IsEnabled = False
            TabItem_tblItem.Focus()

            Label_SJSH.Visibility = Visibility.Hidden 'Label_SJSH 提示
            Label_tblSubItem.Visibility = Visibility.Hidden

            SJSH_tblItemDataGrid.IsReadOnly = True
            ' The query date range defaults to January 1 of the current year through today, both
            ' in yyyy-MM-dd form.
            TextBox_State_DateTime.Text = Year(Now()) & "-01-01"
            TextBox_End_DateTime.Text = Format(Now(), "yyyy-MM-dd")

            TextBox_Department.Visibility = Windows.Visibility.Hidden
            TextBox_ItemID.Visibility = Windows.Visibility.Hidden
            TextBox_UseType.Visibility = Windows.Visibility.Hidden
            TextBox_CreatTime.Visibility = Windows.Visibility.Hidden

            WrapPanel_ItemDataAddnew.Visibility = Windows.Visibility.Hidden
            WrapPanel_FlowTime.Visibility = Windows.Visibility.Hidden

            WrapPanel42.Visibility = Windows.Visibility.Hidden
            WrapPanel51.Visibility = Windows.Visibility.Hidden
            WrapPanel61.Visibility = Windows.Visibility.Hidden
            WrapPanel54.Visibility = Windows.Visibility.Hidden

            '' ''tblSubItem明细子表
            TextBox_SubItemID.Visibility = Windows.Visibility.Hidden
            TextBox_SubItem_ItemID.Visibility = Windows.Visibility.Hidden
            WrapPanel_SubItemDataAddnew.Visibility = Windows.Visibility.Hidden 'WrapPanel_SubItemDataAddnew  修改2

            WrapPanel48.Visibility = Windows.Visibility.Hidden 'WrapPanel48 顾问
            WrapPanel52.Visibility = Windows.Visibility.Hidden 'WrapPanel52 第二steel
            WrapPanel1.Visibility = Windows.Visibility.Hidden 'WrapPanel1 当前状态
            WrapPanel_SubFlowTime.Visibility = Windows.Visibility.Hidden '流程时间

            ' "A1" keeps the add, edit and delete buttons on both tabs as they are; every other
            ' mode disables them before ButtonEdit_Limits runs.
            Select Case AuthorizeMode
                Case "A1"
                Case Else
                    Button_AddNew.IsEnabled = False 'Button_AddNew add添加
                    Button_Edit.IsEnabled = False
                    Button_Dele.IsEnabled = False

                    Button_SubAddNew.IsEnabled = False
                    Button_SubEdit.IsEnabled = False
                    Button_SubDel.IsEnabled = False

            End Select

            ButtonEdit_Limits()
            ButtonEdit_Limits1()
            Call Is_Edit(WrapPanel_SH, True)  'UserInfo模块里，设置是否只读,ComboBox不设置只读

            ' The resource is assigned to a Button variable, so a resource of another type throws
            ' an invalid cast, which the Catch reports.
            c = Me.Resources("good")
            c.IsEnabled = False
            SJSH_tblContentDataGrid.IsReadOnly = True
            '加载全部控件
            ClearVariable()
            Me.Cursor = Cursors.Arrow

            ' The progress window closes before the communication-line check and the XML read.
            ' Errors from those steps find my_pd already Nothing.
            my_pd.Sstop()
            my_pd = Nothing
            '加载通讯线路
            CommunicationLine()

            '得到Xml文件中的值，用于记忆选择的按项查询
            Dim xmlDocument As XmlDocument = New XmlDocument
            ' A relative path, so set.xml is looked up from the working directory. A missing
            ' MemoryRecord root makes the next line throw, and the Catch reports it.
            xmlDocument.Load("set.xml")
            Dim perSonListx As XmlNodeList
            perSonListx = xmlDocument.SelectSingleNode("MemoryRecord").ChildNodes
            For Each XN As XmlNode In perSonListx
                If XN.Name = "FLSJSH_Find" Then
                    ' If several FLSJSH_Find nodes exist, the last one wins. Non-numeric text
                    ' makes Integer.Parse throw.
                    ComboBox_QueryType.SelectedIndex = Integer.Parse(XN.InnerText)
                End If
            Next

        Catch ex As Exception
            ' my_pd is already Nothing when the failure happened after the progress window was
            ' stopped, so the check avoids a second stop.
            If my_pd IsNot Nothing Then my_pd.Sstop()
            my_pd = Nothing
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try
    End Sub

    ''加载通迅线路
    Private Sub CommunicationLine()

        ' Errors are handled here rather than by the caller, so a failure only shows a message and
        ' Loaded goes on.
        Try
            Dim xmlDoc As Xml.XmlDocument = New Xml.XmlDocument
            ' The config is read from the application base directory under a fixed file name, not
            ' from the running assembly's own config path.
            xmlDoc.Load(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config"))
            Dim str As String = ""
            ' Declared as Object, so SelectSingleNode is late-bound; a missing node yields Nothing
            ' and the next lookup throws into the Catch.
            Dim root As Object = xmlDoc.SelectSingleNode("configuration")

            Dim NetADSLNode As Xml.XmlNodeList
            Dim Root_AppSettings As Object = root.SelectSingleNode("applicationSettings")
            Dim NetNode_netsettings As Object = Root_AppSettings.SelectSingleNode("torlanix.MySettings")
            ' Only the first setting element under the settings node is examined; any further
            ' setting elements are ignored.
            NetADSLNode = NetNode_netsettings.SelectSingleNode("setting").ChildNodes
            For Each XN As Xml.XmlElement In NetADSLNode
                If XN.Name = "value" Then
                    If XN.InnerText.Substring(7, 3) = "www" Then
                        Read_The_Net_Type = "联通线路"
                    Else
                        Read_The_Net_Type = "电信线路"
                    End If

                End If

            Next

        Catch ex As Exception
            ' Resets the cursor in case a wait cursor is still showing when the failure is
            ' reported.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)

        End Try
    End Sub

End Class
