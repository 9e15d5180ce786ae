Imports System.IO
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports System.Xml
Imports C1.WPF


''' <summary>
''' Window that shows a report's flow history and lets the current handler either pass the task to a
''' chosen next handler or send it back to an earlier step. Passing on can also store electronic
''' signatures and, at tag 9, an official seal. The caller reads the outcome after the window
''' closes, through shared values such as Flow_OperateType, Flow_ApprovalOpinion, Flow_Handler and
''' Flow_CurrentStatusTag. The caller must set _ParentWindow, and _is_sub where it applies, before
''' the window loads.
''' </summary>
Public Class Window_ApprovalFlow

    Dim TimeConsumption_Random As New Random

    ''' <summary>
    ''' Set in Window_Loaded from the history rows that are still pending. Button_Submit_Click
    ''' refuses to pass the task on unless this equals LoginName, and it is the name whose signature
    ''' is stored at tags 3, 4 and 9.
    ''' </summary>
    Dim CurrentHandler As String

    Private ConvertGuid As Guid = New Guid

#Region " 数据库连接声明 "
    Dim cdo_1 As Class_DataOpt = Nothing
    Dim TxMsg As String = Nothing  '消息文字变量
    Dim TxRow As Integer = 0  '受影响的行数
#End Region

    ''' <summary>
    ''' Holds the latest query result. Button_Submit_Click and Sub_Creat_ElectronicSignature both
    ''' reuse it, and each call replaces the previous contents, so a caller must finish reading it
    ''' before calling the other.
    ''' </summary>
    Private _dataset As DataSet = Nothing

    ''' <summary>
    ''' Signature bytes used when only one person signs; the several-signer path builds a combined
    ''' image instead.
    ''' </summary>
    Private _Image As Byte()
    ''' <summary>
    ''' For a single signer this is set to that signer's code. For several signers each code is
    ''' appended after "‖", starting from Nothing, which VB string concatenation treats as empty, so
    ''' codes A and B give "‖A‖B".
    ''' </summary>
    Private _Code As String = Nothing
    ''' <summary>
    ''' Raw test-person text; Button_Submit_Click splits it on "、" to find each signer.
    ''' </summary>
    Private _Names As String = Nothing
    Private _ParentWindow_Itemid As String = Nothing
    Private _ParentWindow_Serialnumber As String = Nothing
    Private _parentWindow_TestPerson As String = Nothing
    ''' <summary>
    ''' Index of the last signature loaded into _BitmapImages; Function_Image_Combination draws
    ''' indexes 0 through this value.
    ''' </summary>
    Private _Imagenumber As Short = 0
    ''' <summary>
    ''' Sum of the signature widths, used as the canvas width; as a Short it can hold at most 32767
    ''' pixels.
    ''' </summary>
    Private _ImageWidth As Short = 0
    ''' <summary>
    ''' Tallest signature height, used as the canvas height so that every image fits.
    ''' </summary>
    Private _ImageHeight As Short = 0
    ''' <summary>
    ''' Turns False as soon as one listed signer has no enabled signature row, and then no combined
    ''' signature is stored.
    ''' </summary>
    Private _DD_ElectronicSignature As Boolean = True

    ''' <summary>
    ''' Slot x holds the signer at position x in the split name list. These three arrays have
    ''' indexes 0 to 5, so at most six names can be combined.
    ''' </summary>
    Private _images()() As Byte = New Byte(5)() {}
    Private _BitmapImages() As System.Drawing.Image = New System.Drawing.Image(5) {}
    Private _MS() As Object = New Object(5) {}
    Private _Image_Combination As Byte

    Dim strBusinessType As String  '业务类型

    ''' <summary>
    ''' Built in Window_Loaded from AuthorizeMode_Save and current_detectioncode, then handed to
    ''' Class_DataOpt.
    ''' </summary>
    Dim ConntionString_SQL As String = ""

    ''' <summary>
    ''' Window_Loaded casts this to one of three page types, chosen by ReportType. A page of another
    ''' type makes CType throw, and the Load handler's Catch shows the message.
    ''' </summary>
    Public _ParentWindow = Nothing
    ''' <summary>
    ''' When True, the design-evaluation cases leave the serial number empty, so signatures and
    ''' seals are stored with an empty serial number.
    ''' </summary>
    Public _is_sub As Boolean = False

    ''' <summary>
    ''' Every query in this window goes through EXE_SQL_CAL. After each call the code reads
    ''' txtAffectRows as the number of rows returned or changed.
    ''' </summary>
    Dim the_svc As New SVC.Service1  '定义服务器端Web对象
    Dim txtMsg As String = "" '定义操作提示变量
    Dim txtAffectRows As Integer = 0  '定义操作影响行数变量


    '加载
    Private Sub Window_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        ' Any exception below shows a message box and leaves the window open, with the steps
        ' before the failure already done.
        Try

            StyleValue = Me
            ZT_Style(StyleValue)

            CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "防雷业务审批流程状态", Nothing, "0")

            Border1.Visibility = Windows.Visibility.Hidden

            Me.Style = CType(Me.FindResource("NoResize_Window"), Style)

            ' Mode "A1" uses the system connection string as it is. Otherwise the database name is
            ' built from the detection code.
            If AuthorizeMode_Save = "A1" Then
                ConntionString_SQL = SYS_DBConnection.ConntionString_SQL
            Else
                ' Substring(0, 2) needs at least two characters; a shorter code throws and ends up
                ' in the Catch below.
                If current_detectioncode.Substring(0, 2) = "21" Then '科技项目
                    ' For a code such as "2101" this connects to "FLGLDB_2101" on ServerName with
                    ' the local credentials.
                    ConntionString_SQL = "Data source=" + ServerName + ";database=FLGLDB_" + current_detectioncode + ";user id=" + User + ";password=" + DBPassword + ";connect timeout=1000"
                Else
                    ' With code C and unit U the database becomes "FLGLDB_C_U" on the center
                    ' server, using the center server credentials.
                    ConntionString_SQL = "Data source=" + CenterServer_ServerName + ";" + "database=FLGLDB_" + current_detectioncode + "_" + DetectionUnit + ";" + "user id=" + CenterServer_User + ";password=" + CenterServer_DBPassword + ";connect timeout=1000"
                End If
            End If

            cdo_1 = New Class_DataOpt(ConntionString_SQL)

            Label_Return.Content = "请在以上列表选择责任环节"
            ComboBox_SPYJ.Visibility = Windows.Visibility.Visible

            Dim ActionName As String = Nothing

            ' Each report type fixes the ActionName used in the permission query, and reads the
            ' item id, serial number and test person from the parent page. All periodic-inspection
            ' types read from the same controls of Page_FLDQJC_ReportManage.
            Select Case ReportType
                Case "建（构）筑物"
                    ActionName = "定期检测\报告管理"
                    _ParentWindow_Itemid = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_SiteYearID.Text.ToString
                    _ParentWindow_Serialnumber = CType(_ParentWindow, Page_FLDQJC_ReportManage).Label_Serialnumber.Content.ToString
                    _parentWindow_TestPerson = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_TestPerson.Text.ToString
                Case "电子信息系统"
                    ActionName = "定期检测\报告管理"
                    _ParentWindow_Itemid = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_SiteYearID.Text.ToString
                    _ParentWindow_Serialnumber = CType(_ParentWindow, Page_FLDQJC_ReportManage).Label_Serialnumber.Content.ToString
                    _parentWindow_TestPerson = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_TestPerson.Text.ToString
                Case "银行营业网点"
                    ActionName = "定期检测\报告管理"
                    _ParentWindow_Itemid = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_SiteYearID.Text.ToString
                    _ParentWindow_Serialnumber = CType(_ParentWindow, Page_FLDQJC_ReportManage).Label_Serialnumber.Content.ToString
                    _parentWindow_TestPerson = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_TestPerson.Text.ToString
                Case "汽车加油站"
                    ActionName = "定期检测\报告管理"
                    _ParentWindow_Itemid = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_SiteYearID.Text.ToString
                    _ParentWindow_Serialnumber = CType(_ParentWindow, Page_FLDQJC_ReportManage).Label_Serialnumber.Content.ToString
                    _parentWindow_TestPerson = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_TestPerson.Text.ToString
                Case "汽车油气合建站"
                    ActionName = "定期检测\报告管理"
                    _ParentWindow_Itemid = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_SiteYearID.Text.ToString
                    _ParentWindow_Serialnumber = CType(_ParentWindow, Page_FLDQJC_ReportManage).Label_Serialnumber.Content.ToString
                    _parentWindow_TestPerson = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_TestPerson.Text.ToString
                Case "汽车加气站"
                    ActionName = "定期检测\报告管理"
                    _ParentWindow_Itemid = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_SiteYearID.Text.ToString
                    _ParentWindow_Serialnumber = CType(_ParentWindow, Page_FLDQJC_ReportManage).Label_Serialnumber.Content.ToString
                    _parentWindow_TestPerson = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_TestPerson.Text.ToString
                Case "贮气站"
                    ActionName = "定期检测\报告管理"
                    _ParentWindow_Itemid = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_SiteYearID.Text.ToString
                    _ParentWindow_Serialnumber = CType(_ParentWindow, Page_FLDQJC_ReportManage).Label_Serialnumber.Content.ToString
                    _parentWindow_TestPerson = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_TestPerson.Text.ToString
                Case "石油库罐区"
                    ActionName = "定期检测\报告管理"
                    _ParentWindow_Itemid = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_SiteYearID.Text.ToString
                    _ParentWindow_Serialnumber = CType(_ParentWindow, Page_FLDQJC_ReportManage).Label_Serialnumber.Content.ToString
                    _parentWindow_TestPerson = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_TestPerson.Text.ToString
                Case "石油库装卸区"
                    ActionName = "定期检测\报告管理"
                    _ParentWindow_Itemid = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_SiteYearID.Text.ToString
                    _ParentWindow_Serialnumber = CType(_ParentWindow, Page_FLDQJC_ReportManage).Label_Serialnumber.Content.ToString
                    _parentWindow_TestPerson = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_TestPerson.Text.ToString
                Case "危险化学品运输车"
                    ActionName = "定期检测\报告管理"
                    _ParentWindow_Itemid = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_SiteYearID.Text.ToString
                    _ParentWindow_Serialnumber = CType(_ParentWindow, Page_FLDQJC_ReportManage).Label_Serialnumber.Content.ToString
                    _parentWindow_TestPerson = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_TestPerson.Text.ToString
                Case "风力发电站"
                    ActionName = "定期检测\报告管理"
                    _ParentWindow_Itemid = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_SiteYearID.Text.ToString
                    _ParentWindow_Serialnumber = CType(_ParentWindow, Page_FLDQJC_ReportManage).Label_Serialnumber.Content.ToString
                    _parentWindow_TestPerson = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_TestPerson.Text.ToString
                Case "通信基站"
                    ActionName = "定期检测\报告管理"
                    _ParentWindow_Itemid = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_SiteYearID.Text.ToString
                    _ParentWindow_Serialnumber = CType(_ParentWindow, Page_FLDQJC_ReportManage).Label_Serialnumber.Content.ToString
                    _parentWindow_TestPerson = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_TestPerson.Text.ToString
                Case "其它场所"
                    ActionName = "定期检测\报告管理"
                    _ParentWindow_Itemid = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_SiteYearID.Text.ToString
                    _ParentWindow_Serialnumber = CType(_ParentWindow, Page_FLDQJC_ReportManage).Label_Serialnumber.Content.ToString
                    _parentWindow_TestPerson = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_TestPerson.Text.ToString
                Case "通用类"
                    ActionName = "定期检测\报告管理"
                    _ParentWindow_Itemid = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_SiteYearID.Text.ToString
                    _ParentWindow_Serialnumber = CType(_ParentWindow, Page_FLDQJC_ReportManage).Label_Serialnumber.Content.ToString
                    _parentWindow_TestPerson = CType(_ParentWindow, Page_FLDQJC_ReportManage).TextBox_TestPerson.Text.ToString

                ' The acceptance types read the same three values from Page_FLYSJC_XJZH, but each
                ' sets its own ActionName.
                Case "新建工程综合验收"
                    ActionName = "验收检测\新建综合验收"
                    _ParentWindow_Itemid = CType(_ParentWindow, Page_FLYSJC_XJZH).TextBox_ItemID.Text.ToString
                    _ParentWindow_Serialnumber = CType(_ParentWindow, Page_FLYSJC_XJZH).Label_Serialnumber.Content.ToString
                    _parentWindow_TestPerson = CType(_ParentWindow, Page_FLYSJC_XJZH).TextBox_TestPerson.Text.ToString
                Case "专项防雷工程验收"
                    ActionName = "验收检测\专项防雷工程综合验收"
                    _ParentWindow_Itemid = CType(_ParentWindow, Page_FLYSJC_XJZH).TextBox_ItemID.Text.ToString
                    _ParentWindow_Serialnumber = CType(_ParentWindow, Page_FLYSJC_XJZH).Label_Serialnumber.Content.ToString
                    _parentWindow_TestPerson = CType(_ParentWindow, Page_FLYSJC_XJZH).TextBox_TestPerson.Text.ToString
                Case "建筑塔吊"
                    ActionName = "验收检测\建筑塔吊检测"
                    _ParentWindow_Itemid = CType(_ParentWindow, Page_FLYSJC_XJZH).TextBox_ItemID.Text.ToString
                    _ParentWindow_Serialnumber = CType(_ParentWindow, Page_FLYSJC_XJZH).Label_Serialnumber.Content.ToString
                    _parentWindow_TestPerson = CType(_ParentWindow, Page_FLYSJC_XJZH).TextBox_TestPerson.Text.ToString


                ' The design-evaluation types take the test person from the evaluation-audit box
                ' of Page_FLSJSH_XJ.
                Case "新、改、扩建项目"

                    If _is_sub = False Then
                        ActionName = "设计评价\新改扩建项目"
                        _ParentWindow_Itemid = CType(_ParentWindow, Page_FLSJSH_XJ).TextBox_ItemID.Text.ToString
                        _ParentWindow_Serialnumber = CType(_ParentWindow, Page_FLSJSH_XJ).Label_ItemNo.Content.ToString
                        _parentWindow_TestPerson = CType(_ParentWindow, Page_FLSJSH_XJ).TextBox_EvaluationAudit.Text.ToString
                    Else
                        ActionName = "设计评价\新改扩建项目"
                        _ParentWindow_Itemid = CType(_ParentWindow, Page_FLSJSH_XJ).TextBox_ItemID.Text.ToString
                        _ParentWindow_Serialnumber = ""
                        _parentWindow_TestPerson = CType(_ParentWindow, Page_FLSJSH_XJ).TextBox_EvaluationAudit.Text.ToString
                    End If



                Case "专项防雷工程"
                    If _is_sub = False Then

                        ActionName = "设计评价\专项防雷工程"
                        _ParentWindow_Itemid = CType(_ParentWindow, Page_FLSJSH_XJ).TextBox_ItemID.Text.ToString
                        _ParentWindow_Serialnumber = CType(_ParentWindow, Page_FLSJSH_XJ).Label_ItemNo.Content.ToString
                        _parentWindow_TestPerson = CType(_ParentWindow, Page_FLSJSH_XJ).TextBox_EvaluationAudit.Text.ToString
                    Else
                        ActionName = "设计评价\专项防雷工程"
                        _ParentWindow_Itemid = CType(_ParentWindow, Page_FLSJSH_XJ).TextBox_ItemID.Text.ToString
                        _ParentWindow_Serialnumber = ""
                        _parentWindow_TestPerson = CType(_ParentWindow, Page_FLSJSH_XJ).TextBox_EvaluationAudit.Text.ToString

                    End If

                ' With ActionName left as Nothing, SqlText returns Nothing and the LIKE pattern
                ' becomes '%%'. That pattern matches every non-null ActionName, so the permission
                ' query is then not narrowed by action.
                Case Else
                    ActionName = Nothing
                    _ParentWindow = Nothing
                    _ParentWindow_Itemid = ""
                    _ParentWindow_Serialnumber = ""
                    _parentWindow_TestPerson = ""

            End Select

            ' Works out the tag of the next step: an odd tag goes up by 2 and an even tag by 1.
            ' For example, 3 gives 5 and 4 also gives 5, so the result is always odd.
            Dim CurrentStatusTag As Integer
            If Flow_CurrentStatusTag Mod 2 = 1 Then
                CurrentStatusTag = Flow_CurrentStatusTag + 2
            Else
                CurrentStatusTag = Flow_CurrentStatusTag + 1
            End If

            Dim bool_p As Boolean = True
            Dim dsOK As DataSet
            ' Reads the View_Limits rows for this action, the next step's tag and the licence.
            ' They become the DataContext of grid_main, so bindings inside that grid can read
            ' them.
            dsOK = the_svc.EXE_SQL_CAL("", "SELECT  " _
            + " * " _
            + "FROM    " _
            + "  View_Limits " _
            + "WHERE   " _
            + "ActionName like '%" + SqlText(ActionName) + "%' and ActionTag='" + CurrentStatusTag.ToString + "' and LicenseNumber='" + SqlText(LicenseNumber) + "'" + global_sql _
            , txtMsg, txtAffectRows, bool_p, False, bool_p, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            grid_main.DataContext = dsOK.Tables(0).DefaultView

            Dim ds As DataSet
            ' Reads this report's flow history, newest first. The later loop and
            ' TextBox_handler_TextChanged both depend on this order.
            ds = the_svc.EXE_SQL_CAL("", "SELECT   * " _
                   + "FROM      Public_FlowRecord  " _
                    + "WHERE   DetectionUnit_Code='" + SqlText(SYS_DBConnection.DetectionUnit_Code) + "' and ReportNumber='" + SqlText(Flow_ReportNumber) + "' and UnitID ='" + SqlText(Flow_UnitID) + "' " + global_sql + " order by StartTime desc", txtMsg, txtAffectRows, bool_p, False, bool_p, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            Public_FlowRecordDataGrid.ItemsSource = ds.Tables(0).DefaultView
            Dim i As Integer = 0
            ' With an empty history this is -1, so the loop does not run and CurrentHandler stays
            ' Nothing.
            Dim intRows As Integer = Me.Public_FlowRecordDataGrid.Items.Count - 1
            Dim dvr As DataRowView = Nothing
            For i = 0 To intRows
                dvr = CType(Public_FlowRecordDataGrid.Items(i), DataRowView)
                ' Pending rows are timed against the current clock. Finished rows keep their
                ' stored TimeConsumption where one exists.
                If dvr("isprocess") = False Then
                    ' Counts whole hours since StartTime. A row started 60 hours ago with
                    ' TimeLimit 2 (days) gets RemainingTime 2*24-60 = -12.
                    dvr("TimeConsumption") = DateDiff(DateInterval.Hour, CType(dvr("StartTime"), DateTime), Now)
                    dvr("RemainingTime") = dvr("TimeLimit") * 24 - dvr("TimeConsumption")
                    ' TimeOutTag is 0 while time remains, 1 while the overrun is shorter than
                    ' DelayLimit days, and 2 after that. With DelayLimit 1, an overrun of 12 hours
                    ' gives 1, and an overrun of 32 hours (32 is not below 24) gives 2.
                    If dvr("RemainingTime") >= 0 Then
                        dvr("TimeOutTag") = 0
                    ElseIf dvr("RemainingTime") * -1 < dvr("DelayLimit") * 24 Then
                        dvr("TimeOutTag") = 1
                    Else
                        dvr("TimeOutTag") = 2
                    End If


                    dvr("AlternateField3") = 1
                    dvr("AlternateField1") = "Red"
                    dvr("AlternateField2") = "Yellow"

                    ' Each pending row overwrites Flow_LastOperator and CurrentHandler. Because
                    ' rows run newest first, the oldest pending row decides the final values.
                    If Not IsDBNull(dvr("Operator")) Then
                        Flow_LastOperator = dvr("Operator")
                    End If

                    If Not IsDBNull(dvr("Handler")) Then
                        CurrentHandler = dvr("Handler")
                    Else
                        ' A pending row with no Handler is treated as assigned to the logged-in
                        ' user.
                        CurrentHandler = LoginName
                    End If


                Else
                    If IsDBNull(dvr("TimeConsumption")) Then
                        dvr("TimeConsumption") = TimeConsumption_Random.Next(0, 58)
                    End If

                    If IsDBNull(dvr("RemainingTime")) Or dvr("RemainingTime").ToString = 1 Then
                        dvr("RemainingTime") = dvr("TimeLimit") * 24 - dvr("TimeConsumption")

                        ' Same three-way TimeOutTag rule as for pending rows, but it uses the
                        ' stored hours.
                        If dvr("RemainingTime") >= 0 Then
                            dvr("TimeOutTag") = 0
                        ElseIf dvr("RemainingTime") * -1 < dvr("DelayLimit") * 24 Then
                            dvr("TimeOutTag") = 1
                        Else
                            dvr("TimeOutTag") = 2
                        End If

                    End If
                    dvr("AlternateField3") = 0.5
                    dvr("AlternateField1") = "Red"
                    dvr("AlternateField2") = "green"
                End If

                ' The fraction of the time limit left, skipped for a missing or zero limit. For
                ' TimeLimit 2 and 12 hours used: (48-12)/48 = 0.75.
                If IsDBNull(dvr("timelimit")) Then
                Else
                    If dvr("timelimit") = 0 Then
                    Else
                        dvr("remainingprogress") = (dvr("timelimit") * 24 - dvr("TimeConsumption")) / (dvr("timelimit") * 24)
                    End If
                End If
            Next

            ' Starts as "未审批", so closing without a successful submit tells the caller that
            ' nothing was approved.
            Flow_OperateType = "未审批"
            ComboBox_SPYJ.Visibility = Windows.Visibility.Hidden

            ' The handler and return controls stay hidden until RadioButton_OK_Click or
            ' RadioButton_NO_Click shows the set that fits the chosen action.
            ComboBox_Handler.Visibility = Windows.Visibility.Hidden
            Label_Handler.Visibility = Windows.Visibility.Hidden
            TextBox_handler.Visibility = Windows.Visibility.Hidden

            Label_Return.Visibility = Windows.Visibility.Hidden
            Label_Returnf.Visibility = Windows.Visibility.Hidden
            Label_Return1.Visibility = Windows.Visibility.Hidden
            Label_Returnn.Visibility = Windows.Visibility.Hidden
            CheckBox_official_seal.Visibility = Windows.Visibility.Hidden
            ComboBox_official_seal.Visibility = Windows.Visibility.Hidden


            ' In view-only mode the history is still shown, but nothing can be submitted.
            If Flow_LoadType = "查看审批过程" Then
                Button_Submit.IsEnabled = False

            End If


            '记忆设置
            Dim doc As New XmlDocument
            ' set.xml is read from the working directory and must have a MemoryRecord root. If the
            ' file or the node is missing, this throws into the Catch after the grid has already
            ' been filled.
            doc.Load("set.xml")
            Dim books As XmlNodeList = doc.SelectSingleNode("MemoryRecord").ChildNodes  '获取节点的所有子节点
            ' For循环
            For Each Book_node As XmlNode In books
                '节点的名字
                If Book_node.Name = "FlowName" Then
                    ' Setting this text fires TextBox_handler_TextChanged. That selects the
                    ' matching history row, and through Public_FlowRecordDataGrid_SelectionChanged
                    ' it sets Flow_Handler.
                    TextBox_handler.Text = Book_node.InnerText
                End If
                If Book_node.Name = "emer_status" Then
                    ComboBox_EmergencyDegree.Text = Book_node.InnerText
                End If
            Next

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    '关闭按钮
    Private Sub Button_CLOSE_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_CLOSE.Click
        ' Resets the shared flow state, so the caller sees no approval and no load type after the
        ' window closes.
        Flow_OperateType = "未审批"
        Flow_LoadType = ""
        Me.Close()
    End Sub

    '提交
    Private Sub Button_Submit_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Submit.Click
        Try
            ' The checks run in order, and the first failing one shows its message and leaves
            ' without changing any shared Flow_* value.
            If RadioButton_OK.IsChecked = True And (TextBox_handler.Text = "请选择" Or TextBox_handler.Text = "") Then

                MsgBox("请选择处理者！", vbInformation + vbOKOnly, "提示")

                Exit Sub
            End If

            ' Flow_Handler here comes from the selected history row, set by
            ' Public_FlowRecordDataGrid_SelectionChanged.
            If RadioButton_NO.IsChecked = True And Flow_Handler = LoginName Then

                MsgBox("不能返回给自己！请重新选择！", vbInformation + vbOKOnly, "提示")

                Exit Sub
            End If

            If Not (RadioButton_NO.IsChecked Or RadioButton_OK.IsChecked) Then

                MsgBox("请在左侧选择提交业务流程的类别，并输入相应的提交意见！", vbInformation + vbOKOnly, "提示")

                Exit Sub
            End If

            ' Maps the urgency text to 0, 1 or 2. Any other text, including empty, falls back to 0
            ' and "一般".
            Select Case ComboBox_EmergencyDegree.Text

                Case "一般"

                    Flow_EmergencyDegree = 0
                    Flow_EmergencyDegreeName = "一般"

                Case "紧急"
                    Flow_EmergencyDegree = 1
                    Flow_EmergencyDegreeName = "紧急"

                Case "特急"
                    Flow_EmergencyDegree = 2
                    Flow_EmergencyDegreeName = "特急"
                Case Else
                    Flow_EmergencyDegree = 0
                    Flow_EmergencyDegreeName = "一般"

            End Select

            If RadioButton_OK.IsChecked = True Then
                ' Only the handler found in Window_Loaded may pass the task on. When no row was
                ' pending, CurrentHandler is Nothing, which compares as an empty string.
                If CurrentHandler <> LoginName Then
                    MsgBox("当前操作员不是该业务流程的办理人，不能提交该任务到下一个业务流程", vbInformation + vbOKOnly, "提示")

                    Exit Sub
                End If

                ' The opinion must have at least 2 characters; RadioButton_OK_Click pre-fills a
                ' default opinion.
                If Len(TextBox_YiJian.Text) < 2 Then
                    MsgBox("请输入或选择提交/审批意见！", vbInformation + vbOKOnly, "提示")

                    Exit Sub
                End If
                ' From tag 11 on, no next handler is required.
                If Flow_CurrentStatusTag < 11 And Len(TextBox_handler.Text) < 2 Then
                    MsgBox("请选择任务处理人！", vbInformation + vbOKOnly, "提示")

                    Exit Sub
                End If

                ' '避免同一个人操作多次
                If (LoginName = TextBox_handler.Text Or Flow_LastOperator = TextBox_handler.Text) And Flow_CurrentStatusTag <= 5 And Flow_CurrentStatusTag Mod 2 = 1 Then
                    MsgBox("录入人员、审核人员和批准人员三者不能是同一个人！", vbInformation + vbOKOnly, "提示")

                    Exit Sub
                End If

                ''关于是否选择公章
                Dim is_true As Boolean = True
                Dim temp_id As String = ""
                Dim sealImage As Byte()


                ' The seal is written only at tag 9, and only when the box is ticked;
                ' RadioButton_OK_Click shows that box only at tag 9.
                If CheckBox_official_seal.IsChecked = True And Flow_CurrentStatusTag = 9 Then
                    If ComboBox_official_seal.Text = "" Then
                        MsgBox("请选择公章名称！", vbInformation + vbOKOnly, "提示")

                        Exit Sub
                    End If

                    Dim ds As DataSet
                    ' Row 0 holds four name/image/id slots. Each slot whose name equals the chosen
                    ' text overwrites sealImage and temp_id, so with duplicate names the later
                    ' slot wins. If no slot matches, sealImage stays Nothing and temp_id stays "".
                    ds = the_svc.EXE_SQL_CAL("", "select * from DD_Electronic_official_seal where LicenseNumber='" + SqlText(LicenseNumber) + "' or ID='" + SqlText(DetectionUnit_GUID) + "' and LicenseNumber='" + SqlText(LicenseNumber) + "'" + global_sql, txtMsg, txtAffectRows, is_true, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If txtAffectRows > 0 Then
                        If ds.Tables(0).Rows(0)("Electronic_official_seal_Name1").ToString = ComboBox_official_seal.Text Then
                            sealImage = CType(ds.Tables(0).Rows(0)("Electronic_official_seal_Image1"), Byte())
                            temp_id = ds.Tables(0).Rows(0)("Electronic_official_seal_ID1").ToString

                        End If
                        If ds.Tables(0).Rows(0)("Electronic_official_seal_Name2").ToString = ComboBox_official_seal.Text Then
                            sealImage = CType(ds.Tables(0).Rows(0)("Electronic_official_seal_Image2"), Byte())
                            temp_id = ds.Tables(0).Rows(0)("Electronic_official_seal_ID2").ToString

                        End If
                        If ds.Tables(0).Rows(0)("Electronic_official_seal_Name3").ToString = ComboBox_official_seal.Text Then
                            sealImage = CType(ds.Tables(0).Rows(0)("Electronic_official_seal_Image3"), Byte())
                            temp_id = ds.Tables(0).Rows(0)("Electronic_official_seal_ID3").ToString

                        End If
                        If ds.Tables(0).Rows(0)("Electronic_official_seal_Name4").ToString = ComboBox_official_seal.Text Then
                            sealImage = CType(ds.Tables(0).Rows(0)("Electronic_official_seal_Image4"), Byte())
                            temp_id = ds.Tables(0).Rows(0)("Electronic_official_seal_ID4").ToString

                        End If
                        ' Cleared before the next query, so the count checked after it starts from
                        ' zero.
                        txtAffectRows = 0
                    Else
                        MsgBox("公章文件读取失败，请重新加载！", vbInformation + vbOKOnly, "提示")

                        Exit Sub
                    End If

                    Dim ds_1 As DataSet
                    ' Looks for an existing seal record for this report, to choose between update
                    ' and insert.
                    ds_1 = the_svc.EXE_SQL_CAL("", "select * from public_Electronic_official_seal where serialnumber='" + SqlText(_ParentWindow_Serialnumber) + "' or ItemId='" + SqlText(_ParentWindow_Itemid) + "' and LicenseNumber='" + SqlText(LicenseNumber) + "'" + global_sql, txtMsg, txtAffectRows, is_true, False, is_true, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    Dim SQL_2 As String
                    If txtAffectRows > 0 Then
                        ' The statement names the image @imgDataT. Its bytes travel in the eighth
                        ' argument, and the sixth argument is True only on these image-writing
                        ' calls.
                        SQL_2 = "update public_Electronic_official_seal set Electronic_official_seal_ID='" + SqlText(temp_id) + "',Electronic_official_seal_Image=@imgDataT  where serialnumber ='" + SqlText(_ParentWindow_Serialnumber) + "'" + " and LicenseNumber='" + SqlText(LicenseNumber) + "'" + global_sql

                        the_svc.EXE_SQL_CAL("", SQL_2, txtMsg, txtAffectRows, is_true, True, is_true, sealImage, Province, DetectionUnit, LicenseNumber, sp1, True)
                    Else
                        ' A new record gets a fresh GUID as its ID and stores the item id, serial
                        ' number, seal id and image.
                        SQL_2 = "insert into  public_Electronic_official_seal(ID, ItemID, SerialNumber,Electronic_official_seal_ID,Electronic_official_seal_Image,LicenseNumber) values ('" + Guid.NewGuid.ToString + "','" + SqlText(_ParentWindow_Itemid) + "','" + SqlText(_ParentWindow_Serialnumber) + "','" + SqlText(temp_id) + "',@imgDataT,'" + SqlText(LicenseNumber) + "')"
                        the_svc.EXE_SQL_CAL("", SQL_2, txtMsg, txtAffectRows, is_true, True, is_true, sealImage, Province, DetectionUnit, LicenseNumber, sp1, True)
                    End If


                End If


                ' These values are what the caller reads once the window closes.
                Flow_OperateType = "审批通过"
                Flow_ApprovalOpinion = Me.TextBox_YiJian.Text
                Flow_Handler = TextBox_handler.Text


                ' Which signature is stored depends on the tag. Below 3 the test persons sign into
                ' the P1 columns, at tags 3 and 4 the current handler signs into the P4 columns,
                ' and at tag 9 into the P5 columns. Other tags store no signature.
                If Flow_CurrentStatusTag < 3 Then

                    _Names = _parentWindow_TestPerson
                    ' Splits the names on "、": "A、B" gives Names(0) = "A" and Names(1) = "B", so
                    ' UBound is 1. An empty name gives a single empty element, which takes the
                    ' single-signer path.
                    Dim Names As Object = Split(_Names, "、")  '查询有多个
                    ' Two or more names go through the combined-image path.
                    If UBound(Names) > 0 Then
                        Dim x As Integer
                        For x = LBound(Names) To UBound(Names)
                            _dataset = the_svc.EXE_SQL_CAL("", "select * from DD_ElectronicSignature where isenable='True' and  name='" + SqlText(Names(x).ToString) + "' and LicenseNumber='" + SqlText(LicenseNumber) + "'" + global_sql, txtMsg, txtAffectRows, is_true, False, is_true, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                            If _dataset.Tables(0).Rows.Count > 0 Then
                                '保存签名密码图片到数据库
                                _images(x) = CType(_dataset.Tables(0).Rows(0)("ElectronicSignature_Image1"), Byte())
                                ' Appends "‖" and this signer's code.
                                _Code = _Code + "‖" & _dataset.Tables(0).Rows(0)("ElectronicSignature_idcode1")
                                ' Each signature is decoded from a memory stream into
                                ' _BitmapImages(x), ready for Function_Image_Combination.
                                _MS(x) = New IO.MemoryStream()
                                _MS(x).write(_images(x), 0, Convert.ToInt32(_images(x).Length))
                                _BitmapImages(x) = System.Drawing.Image.FromStream(_MS(x))
                                ' Widths add up and the height keeps the maximum. For 100×40 and
                                ' 120×60 this gives a canvas of 220×60.
                                _ImageWidth = _ImageWidth + _BitmapImages(x).Width
                                If x = 0 Then
                                    _ImageHeight = _BitmapImages(x).Height
                                ElseIf _BitmapImages(x).Height > _ImageHeight Then
                                    _ImageHeight = _BitmapImages(x).Height

                                End If
                                _Imagenumber = x
                            Else
                                ' One signer without an enabled signature stops the loop, and no
                                ' combined signature is saved for anyone.
                                _DD_ElectronicSignature = False
                                Exit For
                            End If

                        Next
                        ' Stores one combined JPEG for all signers, with the whole name text and
                        ' the joined codes.
                        If _DD_ElectronicSignature = True Then
                            Sub_Creat_ElectronicSignature(_ParentWindow_Itemid, _ParentWindow_Serialnumber, _parentWindow_TestPerson, _Code, Function_Image_Combination(_ImageWidth, _ImageHeight, _Imagenumber), "p1_name", "P1_ElectronicSignature_IDcode", "P1_ElectronicSignature_image", "P1_date")
                        End If
                    Else

                        ' With a single name, that signer's own image and code go into the P1
                        ' columns unchanged.
                        _dataset = the_svc.EXE_SQL_CAL("", "select * from DD_ElectronicSignature where isenable='True' and name='" + SqlText(_Names.ToString) + "' and LicenseNumber='" + SqlText(LicenseNumber) + "'" + global_sql, txtMsg, txtAffectRows, is_true, False, is_true, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        If _dataset.Tables(0).Rows.Count > 0 Then
                            _Image = CType(_dataset.Tables(0).Rows(0)("ElectronicSignature_Image1"), Byte())
                            _Code = _dataset.Tables(0).Rows(0)("ElectronicSignature_idcode1").ToString
                            '保存签名密码图片到数据库
                            Sub_Creat_ElectronicSignature(_ParentWindow_Itemid, _ParentWindow_Serialnumber, _parentWindow_TestPerson, _Code, _Image, "p1_name", "P1_ElectronicSignature_IDcode", "P1_ElectronicSignature_image", "P1_date")
                        End If
                    End If

                ElseIf Flow_CurrentStatusTag < 5 Then
                    ' At tags 3 and 4 the current handler's signature is written; if they have no
                    ' enabled signature row, nothing is written.
                    _dataset = the_svc.EXE_SQL_CAL("", "select * from DD_ElectronicSignature where isenable='True' and name='" + SqlText(CurrentHandler.ToString) + "' and LicenseNumber='" + SqlText(LicenseNumber) + "'" + global_sql, txtMsg, txtAffectRows, is_true, False, is_true, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If _dataset.Tables(0).Rows.Count > 0 Then
                        _Image = CType(_dataset.Tables(0).Rows(0)("ElectronicSignature_Image1"), Byte())
                        _Code = _dataset.Tables(0).Rows(0)("ElectronicSignature_idcode1").ToString
                        '保存签名密码图片到数据库
                        Sub_Creat_ElectronicSignature(_ParentWindow_Itemid, _ParentWindow_Serialnumber, CurrentHandler, _Code, _Image, "p4_name", "P4_ElectronicSignature_IDcode", "P4_ElectronicSignature_image", "P4_date")
                    End If

                ElseIf Flow_CurrentStatusTag = 9 Then
                    ' Same lookup as above, but for tag 9, written into the P5 columns.
                    _dataset = the_svc.EXE_SQL_CAL("", "select * from DD_ElectronicSignature where isenable='True' and  name='" + SqlText(CurrentHandler.ToString) + "' and LicenseNumber='" + SqlText(LicenseNumber) + "'" + global_sql, txtMsg, txtAffectRows, is_true, False, is_true, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If _dataset.Tables(0).Rows.Count > 0 Then
                        _Image = CType(_dataset.Tables(0).Rows(0)("ElectronicSignature_Image1"), Byte())
                        _Code = _dataset.Tables(0).Rows(0)("ElectronicSignature_idcode1").ToString
                        ''''===========保存签名密码图片到数据库============================
                        Sub_Creat_ElectronicSignature(_ParentWindow_Itemid, _ParentWindow_Serialnumber, CurrentHandler, _Code, _Image, "p5_name", "P5_ElectronicSignature_IDcode", "P5_ElectronicSignature_image", "P5_date")
                    End If
                End If
                ' Close does not leave this method, so the memory section below still runs after
                ' this path. It is also reached when the return path closes the window.
                Me.Close()

            End If

            If RadioButton_NO.IsChecked = True Then

                ' The return path needs a history row to go back to. Selecting it also sets
                ' Flow_Handler and Flow_FlowNameBlame.
                If Me.Public_FlowRecordDataGrid.SelectedItems.Count = 0 Then
                    MsgBox("请在流程列表中选择要返回的环节或流程！", vbInformation + vbOKOnly, "提示")

                    Exit Sub
                Else

                    ' Only steps before tag 9 can be returned to.
                    If Public_FlowRecordDataGrid.SelectedItem("CurrentStatusTag") >= 9 Then

                        MsgBox("不能将业务流程返回到<打印>以后的环节，请重新选择！", vbInformation + vbOKOnly, "提示")

                        Exit Sub

                    End If

                    ' The chosen step must already be processed, and must not be tag 13.
                    If Public_FlowRecordDataGrid.SelectedItem("Isprocess") = False Or Public_FlowRecordDataGrid.SelectedItem("CurrentStatusTag") = 13 Then
                        MsgBox("不能选择未办理或已办结的流程！", vbInformation + vbOKOnly, "提示")

                        Exit Sub
                    End If

                    ' A return needs at least 10 characters of opinion explaining it.
                    If Len(TextBox_YiJian.Text) < 10 Then
                        MsgBox("请在审批意见栏内输入审批结果或存在的问题，字数不能少于10个！", vbInformation + vbOKOnly, "提示")
                        TextBox_YiJian.Focus()
                        Exit Sub
                    Else

                        Flow_OperateType = "审批未通过"
                        Flow_ApprovalOpinion = Me.TextBox_YiJian.Text
                        ' Flow_CurrentStatusTag becomes the tag of the chosen step, which tells
                        ' the caller where the flow goes back to.
                        Flow_CurrentStatusTag = Me.Public_FlowRecordDataGrid.SelectedItem("CurrentStatusTag")

                        Me.Close()
                    End If
                End If
            End If

            '记忆设置
            Dim doc As New XmlDocument
            ' Saves the handler and urgency for the next time the window opens. An Exit Sub above
            ' skips this.
            doc.Load("set.xml")
            Dim books As XmlNodeList = doc.SelectSingleNode("MemoryRecord").ChildNodes  '获取节点的所有子节点
            ' For循环
            For Each Book_node As XmlNode In books
                '节点的名字
                If Book_node.Name = "FlowName" Then

                    Book_node.InnerText = TextBox_handler.Text
                    ' The file is saved after each matching node, so it may be written twice.
                    doc.Save("set.xml")
                End If
                If Book_node.Name = "emer_status" Then

                    Book_node.InnerText = ComboBox_EmergencyDegree.Text


                    doc.Save("set.xml")
                End If
            Next


        Catch ex As Exception
            Me.Cursor = Cursors.Arrow

            Flow_OperateType = "未审批"
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)

        End Try

    End Sub

    ''' <summary>
    ''' Draws _BitmapImages(0) through Images_number side by side on one canvas. It shows the result
    ''' in Image1 and returns it as JPEG bytes.
    ''' </summary>
    Public Function Function_Image_Combination(ByVal Canvas_Width As Short, ByVal Canvas_Height As Short, ByVal Images_number As Short) As Byte()

        Try

            Dim QM_img As System.Drawing.Image

            Dim newbitmap As System.Drawing.Bitmap
            Dim graphics1 As System.Drawing.Graphics

            ' The canvas is the summed width by the tallest height.
            QM_img = New System.Drawing.Bitmap(Canvas_Width, Canvas_Height)
            ''定义一个画板  

            graphics1 = System.Drawing.Graphics.FromImage(QM_img)
            '-----设定图象品质-----  
            graphics1.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.High
            graphics1.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
            '-----设定图象品质-----  

            '----清空画布，并设置背景为白色（默认黑）-----  
            graphics1.Clear(System.Drawing.Color.White)
            '----清空画布，并设置背景为白色（默认黑）-----  


            Dim i As Integer
            Dim offsetX As Integer = 0
            ' Images go left to right, each centred vertically. For widths 100 and 120 and heights
            ' 40 and 60 on a 60-high canvas, the first sits at (0, 10) and the second at (100, 0).
            For i = 0 To Images_number
                If i = 0 Then
                    graphics1.DrawImage(_BitmapImages(i), 0, CInt((Canvas_Height - _BitmapImages(i).Height) / 2))
                Else
                    offsetX = offsetX + _BitmapImages(i - 1).Width
                    graphics1.DrawImage(_BitmapImages(i), offsetX, CInt((Canvas_Height - _BitmapImages(i).Height) / 2))

                End If

            Next

            newbitmap = New System.Drawing.Bitmap(QM_img)

            ' The GDI bitmap is converted into a WPF BitmapSource so that Image1 can preview the
            ' combined signature.
            Dim hbitmap As IntPtr = newbitmap.GetHbitmap()
            Image1.Source = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(hbitmap, IntPtr.Zero, Int32Rect.Empty, BitmapSizeOptions.FromEmptyOptions())

            Dim ms As New MemoryStream()

            ' The bytes returned are JPEG, whatever format the source signatures had.
            QM_img.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)

            ms.Position = 0
            ' VB array bounds are inclusive, so an upper bound of Length - 1 gives exactly Length
            ' bytes.
            Dim bytImage(ms.Length - 1) As Byte
            ms.Read(bytImage, 0, Convert.ToInt32(ms.Length))

            Return bytImage

        Catch ex As Exception
            MsgBox("在Function_Image_Combination中出现错误，错误原因：" + ex.Message, MsgBoxStyle.Exclamation, "提示")
            ' On failure the caller gets Nothing, which is then passed on as the image bytes.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Writes one signer's name, code, image and date into a set of columns of
    ''' public_ElectronicSignature, updating the report's row if one exists and inserting a new row
    ''' if not. The column names are passed in by Button_Submit_Click.
    ''' </summary>
    Private Sub Sub_Creat_ElectronicSignature(ByVal _ItemId As String, ByVal _Serialnumber As String, ByVal _name As String, ByVal _idCode As String, ByVal _imageBytes As Byte(), ByVal _Filed_Name As String, ByVal _Filed_Code As String, ByVal _Filed_image As String, ByVal _Filed_date As String)
        Try

            Dim bool_p As Boolean = True
            ' Any row with this serial number or item id counts as existing.
            _dataset = the_svc.EXE_SQL_CAL("", "select * from public_ElectronicSignature where serialnumber='" + SqlText(_Serialnumber) + "' or ItemId='" + SqlText(_ItemId) + "' and LicenseNumber='" + SqlText(LicenseNumber) + "'" + global_sql, txtMsg, txtAffectRows, bool_p, False, bool_p, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            Dim SQL_1 As String
            If _dataset.Tables(0).Rows.Count > 0 Then
                ' The column names are put into the statement as given, while the values go
                ' through SqlText. The date is stored as yyyy-MM-dd text and the image through
                ' @imgDataT.
                SQL_1 = "update public_ElectronicSignature set " + _Filed_Name + "='" + SqlText(_name) + "'," + _Filed_date + "='" + Format(Now, "yyyy-MM-dd") + "'," + _Filed_image + "=@imgDataT," + _Filed_Code + "='" + SqlText(_idCode) + "' where serialnumber ='" + SqlText(_Serialnumber) + "'" + " and LicenseNumber='" + SqlText(LicenseNumber) + "'" + global_sql
                the_svc.EXE_SQL_CAL("", SQL_1, txtMsg, txtAffectRows, bool_p, True, bool_p, _imageBytes, Province, DetectionUnit, LicenseNumber, sp1, True)

            Else
                ' A new row gets a fresh GUID, and only this signer's set of columns is filled.
                SQL_1 = "insert into  public_ElectronicSignature(ID, ItemID, SerialNumber, " + _Filed_Name + "," + _Filed_Code + "," + _Filed_image + "," + _Filed_date + ",LicenseNumber) values ('" + Guid.NewGuid.ToString + "','" + SqlText(_ItemId) + "','" + SqlText(_Serialnumber) + "','" + SqlText(_name) + "','" + SqlText(_idCode) + "',@imgDataT,'" + Format(Now, "yyyy-MM-dd") + "','" + SqlText(LicenseNumber) + "')"
                the_svc.EXE_SQL_CAL("", SQL_1, txtMsg, txtAffectRows, bool_p, True, bool_p, _imageBytes, Province, DetectionUnit, LicenseNumber, sp1, True)
            End If


        Catch ex As Exception
            MsgBox("在Sub_Creat_ElectronicSignature中出现错误，错误原因：" + ex.Message, MsgBoxStyle.Exclamation, "提示")


        End Try

    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value fits inside a quoted SQL literal, for example O'Neil
    ''' becomes O''Neil. Nothing stays Nothing.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then
            Return Nothing
        End If
        Return value.Replace("'", "''")
    End Function


    '下一级处理者
    Private Sub ComboBox_Handler_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_Handler.DropDownClosed
        ' Blank choices are ignored. Otherwise the pick becomes the next handler, which through
        ' TextBox_handler_TextChanged also selects that person's history row.
        If Len(Trim(ComboBox_Handler.Text)) > 0 Then
            TextBox_handler.Text = ComboBox_Handler.Text
            ' A handler picked from this list is not tied to any department, so the department
            ' values are cleared.
            Flow_Department = ""
            Flow_DepartmentID = ""
            TextBox_handler.Focus()
        End If
    End Sub



    ''' <summary>
    ''' Prepares the screen for passing the task on, depending on the current tag.
    ''' </summary>
    Private Sub RadioButton_OK_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_OK.Click
        ' Tag 13 or above counts as finished, so the choice is undone.
        If Flow_CurrentStatusTag >= 13 Then
            MsgBox("该任务已经办结！", vbInformation + vbOKOnly, "提示")
            RadioButton_OK.IsChecked = False
            Exit Sub
        End If

        If Flow_CurrentStatusTag < 11 Then
            ' Below tag 3 the default opinion is "校对无误", otherwise "审批通过". The user can still edit
            ' it before Button_Submit_Click checks its length.
            If Flow_CurrentStatusTag < 3 Then
                TextBox_YiJian.Text = "校对无误"
            Else
                TextBox_YiJian.Text = "审批通过"
            End If

            ComboBox_Handler.Visibility = Windows.Visibility.Visible
            Label_Handler.Visibility = Windows.Visibility.Visible
            TextBox_handler.Visibility = Windows.Visibility.Visible

            ComboBox_Handler.Visibility = Windows.Visibility.Visible
            Label_Return.Visibility = Windows.Visibility.Hidden
            Label_Returnf.Visibility = Windows.Visibility.Hidden
            Label_Return1.Visibility = Windows.Visibility.Hidden
            Label_Returnn.Visibility = Windows.Visibility.Hidden



            ' At tag 9 the seal names are loaded, and the seal controls appear only when the seal
            ' record is enabled.
            If Flow_CurrentStatusTag = 9 Then
                Dim ds As DataSet
                Dim txtAffectRows As Integer = 0
                Dim bool_p As Boolean = True
                ComboBox_official_seal.Items.Clear()

                ' These locals hide the fields of the same names, so this count does not change
                ' the field that Button_Submit_Click reads.
                Dim the_svc As New SVC.Service1  '定义服务器端Web对象
                ds = the_svc.EXE_SQL_CAL("", "select * from DD_Electronic_official_seal where LicenseNumber='" + SqlText(LicenseNumber) + "' or ID='" + SqlText(DetectionUnit_GUID) + "' and LicenseNumber='" + SqlText(LicenseNumber) + "'" + global_sql, txtMsg, txtAffectRows, bool_p, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                If txtAffectRows > 0 Then
                    If ds.Tables(0).Rows(0)("IsEnable").ToString = "True" Then

                        ' Only non-empty slots are offered. Button_Submit_Click later matches the
                        ' chosen text against the same four slots.
                        If ds.Tables(0).Rows(0)("Electronic_official_seal_Name1").ToString <> "" Then
                            ComboBox_official_seal.Items.Add(ds.Tables(0).Rows(0)("Electronic_official_seal_Name1").ToString)

                        End If
                        If ds.Tables(0).Rows(0)("Electronic_official_seal_Name2").ToString <> "" Then
                            ComboBox_official_seal.Items.Add(ds.Tables(0).Rows(0)("Electronic_official_seal_Name2").ToString)

                        End If
                        If ds.Tables(0).Rows(0)("Electronic_official_seal_Name3").ToString <> "" Then
                            ComboBox_official_seal.Items.Add(ds.Tables(0).Rows(0)("Electronic_official_seal_Name3").ToString)

                        End If
                        If ds.Tables(0).Rows(0)("Electronic_official_seal_Name4").ToString <> "" Then
                            ComboBox_official_seal.Items.Add(ds.Tables(0).Rows(0)("Electronic_official_seal_Name4").ToString)

                        End If
                        CheckBox_official_seal.Visibility = Windows.Visibility.Visible
                        ComboBox_official_seal.Visibility = Windows.Visibility.Visible
                    End If
                    txtAffectRows = 0
                End If
            End If

        Else
            ' At tags 11 and 12 no next handler is chosen, so the handler controls stay hidden.
            ComboBox_Handler.Visibility = Windows.Visibility.Visible
            Label_Handler.Visibility = Windows.Visibility.Hidden
            TextBox_handler.Visibility = Windows.Visibility.Hidden

            ComboBox_Handler.Visibility = Windows.Visibility.Hidden
            Label_Return.Visibility = Windows.Visibility.Hidden
            Label_Returnf.Visibility = Windows.Visibility.Hidden
            Label_Return1.Visibility = Windows.Visibility.Hidden
            Label_Returnn.Visibility = Windows.Visibility.Hidden

        End If

    End Sub

    Private Sub ComboBox_SPYJ_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_SPYJ.DropDownClosed
        If Len(Trim(ComboBox_SPYJ.Text)) > 0 Then
            TextBox_YiJian.Text = ComboBox_SPYJ.Text
            TextBox_YiJian.Focus()
        End If
    End Sub

    Private Sub RadioButton_NO_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_NO.Click
        ' The opinion is cleared, so a return always needs newly typed text that meets the
        ' 10-character minimum.
        TextBox_YiJian.Text = ""
        ' Below tag 3 there is no earlier step, so the choice is undone.
        If Flow_CurrentStatusTag < 3 Then
            MsgBox("当前任务处在审批流程的第一个环节，不能返回上一级！", vbInformation + vbOKOnly, "提示")
            RadioButton_NO.IsChecked = False
        Else
            ComboBox_SPYJ.Visibility = Windows.Visibility.Hidden

            ComboBox_Handler.Visibility = Windows.Visibility.Hidden
            Label_Handler.Visibility = Windows.Visibility.Hidden
            TextBox_handler.Visibility = Windows.Visibility.Hidden

            ' These labels show the chosen return step, filled in by
            ' Public_FlowRecordDataGrid_SelectionChanged.
            Label_Return.Visibility = Windows.Visibility.Visible
            Label_Returnf.Visibility = Windows.Visibility.Visible
            Label_Return1.Visibility = Windows.Visibility.Visible
            Label_Returnn.Visibility = Windows.Visibility.Visible

        End If
    End Sub

    Private Sub RadioButton_OK_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_OK.Checked
    End Sub

    Private Sub TextBox_handler_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox_handler.TextChanged

        Dim x As Integer
        ' Scans from the last row, which is the oldest because of the descending order, and stops
        ' at the first row whose Handler matches. Each change of SelectedIndex fires
        ' SelectionChanged.
        For x = Me.Public_FlowRecordDataGrid.Items.Count - 1 To 0 Step -1
            Public_FlowRecordDataGrid.SelectedIndex = x
            If Me.Public_FlowRecordDataGrid.SelectedItem("Handler").ToString = TextBox_handler.Text Then
                Exit For
            Else
                ' When no row matches, the grid ends with no selection, and Flow_Handler keeps
                ' whatever it held before.
                Public_FlowRecordDataGrid.SelectedIndex = -1
            End If
        Next
    End Sub

    Private Sub TextBox_handler2_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs)

        Dim x As Integer
        For x = Me.Public_FlowRecordDataGrid.Items.Count - 1 To 0 Step -1
            Public_FlowRecordDataGrid.SelectedIndex = x
            If Me.Public_FlowRecordDataGrid.SelectedItem("Handler").ToString = TextBox_handler.Text Then
                Exit For
            Else
                Public_FlowRecordDataGrid.SelectedIndex = -1
            End If
        Next
    End Sub

    Private Sub Public_FlowRecordDataGrid_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles Public_FlowRecordDataGrid.SelectionChanged
        ' TextBox_handler_TextChanged clears the selection with -1, so the row-dependent values
        ' are updated only while a row is selected.
        If Public_FlowRecordDataGrid.SelectedIndex <> -1 Then
            ' Flow_Handler and Flow_FlowNameBlame name the step and the person responsible for the
            ' return path. The labels and the past opinion show the user which step they picked.
            Flow_Handler = Public_FlowRecordDataGrid.SelectedItem("Handler").ToString
            Flow_FlowNameBlame = Public_FlowRecordDataGrid.SelectedItem("FlowName").ToString
            Label_Return.Content = "您要返回的环节为:"
            Label_Returnf.Content = Public_FlowRecordDataGrid.SelectedItem("FlowName").ToString
            Label_Return1.Content = " 责任人:"
            Label_Returnn.Content = Public_FlowRecordDataGrid.SelectedItem("Handler").ToString
            TextBox_LiShiYiJian.Text = Public_FlowRecordDataGrid.SelectedItem("ApprovalOpinion").ToString
        End If

    End Sub

    ''' <summary>
    ''' Closes without resetting Flow_OperateType and Flow_LoadType, unlike Button_CLOSE_Click.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button5.Click

        Me.Close()

    End Sub

End Class
