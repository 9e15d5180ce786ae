' Holds the program's process-wide state as public module fields and groups the helpers around it.
' Form helpers walk nested WrapPanels to lock or unlock input controls and to push binding values
' to their source or pull them back. The charge helpers work on shared fields:
' Resset_ChargedInformation clears the Charge_* values, SyncTempLate looks up a test item's charge
' standard ID and tag, and Extract_ChargedInformation reads that standard's row into the Charge_*
' fields. Other helpers write GPS values to XML, read and write INI files, build a code from
' hardware IDs, draw Code 39 barcodes, and apply a theme and a custom title bar to a window.
Imports System.Xml
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Text
Imports System.Reflection
Imports BrameTix.SYS_DBConnection
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Drawing.Imaging
Imports BrameTix.UserControl_TreeView
Imports BrameTix.SYS_GetHardwareID
Imports Microsoft.Win32
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media


''' <summary>
''' Every Public field here is one process-wide value shared by all code that uses the module. Only
''' an explicit assignment changes it, so a value set while one window is open is still there for
''' the next window until something overwrites it.
''' </summary>
Module MainModule
#Region "全局变量"
    Public RC_Normal As Object
    Public Close_DialogResult As String
    Public ReportMonitoringItemName As String
    Public Flow_BusinessType As String
    Public Flow_BusinessSubType As String
    Public Flow_BusinessSubType1 As String
    Public Flow_ItemStages As String
    Public Flow_FlowName As String
    Public Flow_CurrentStatusTag As String
    Public Flow_CurrentStatus As String
    Public Flow_NextStatus As String
    Public Flow_FlowSource As String
    Public Flow_OperationContent As String
    Public Flow_ApprovalOpinion As String
    Public Flow_RemainingTime As String
    Public Flow_RemainingProgress As String
    Public Flow_TimeLimit As String
    Public Flow_TimeOutTag As String
    Public Flow_TimeConsumption As String
    Public Flow_FlowNameBlame As String
    Public Flow_DelayLimit As String
    Public Flow_Notes As String
    Public Flow_Manager As String
    Public Flow_StartTime As String
    Public Flow_StopTime As String
    Public Flow_Handler As String
    Public Flow_Department As String
    Public Flow_DepartmentID As String
    Public Flow_OperateType As String
    Public Flow_LoadType As String
    Public Flow_LastOperator As String
    Public Flow_EmergencyDegree As String
    Public Flow_EmergencyDegreeName As String
    Public ToDoType As String
    Public DepartmentName_String As String
    Public DepartmentID_String As String
    Public UpdateIndustry As String
    Public OperationLogID As String
    Public SJSH_ReportType As String
    Public SJSH_ItemName As String
    Public SJSH_ItemDescribe As String
    Public SJSH_SubItemContent As String
    Public Report_SerialNumber As String
    Public CurrentYear As String
    Public GPS_N As String
    Public GPS_E As String
    Public GPS_Unitname As String
    Public GPS_BRName As String
    Public GPS_SiteName As String
    Public Maps_Filter As String
    Public reporttype_id As String
    Public Frame_Progress As Frame
    Public Window_Progress1 As Window
    Public Window_Load As Window
    Public Window_Load1 As Window
    Public Fram_UP As Frame
    Public Page_Close As System.Windows.Navigation.NavigationWindow
    Public UserID As String
    Public LoginName As String
    Public post As String
    Public LoginPassword As String
    Public IsAdmin As Boolean
    Public LoginNameUnit As String
    Public Department As String
    Public GroupTag As String
    Public sj_unit As String
    Public zg_unit As String
    Public unit_address As String
    Public unit_tel As String
    Public unitlogin_time As String
    Public unit_email As String
    Public Province As String
    Public city As String
    Public City_SJ As String
    Public district As String
    Public district_Tag As String
    Public loadpage As String
    ''' <summary>
    ''' A Guid field starts as the default Guid value until it is assigned.
    ''' </summary>
    Public ReportMonitoring_UnitID As Guid
    Public FlowRecord_SerialNumber As String
    Public SerialNumber As String
    Public EquipmentState As String
    Public Equipment_CleanDegree As String
    Public INIFile As String
    Public DBPath As String
    Public OperationType As String
    Public WrongType As String
    Public Report_AddTime As String
    Public Report_EditRecord As String
    Public Data_EditCauseString As String
    Public Find_year As String
    Public HistoryData_type As String
    Public SHYS_SJSH_Type As String
    Public fljc_report_type As String
    Public Load_reportwindow_type As String
    Public fljc_DBSX As String
    Public fljc_serialnumber As String

    '待办事项数量
    Public todo_YSJC1 As Integer = 0
    ''' <summary>
    ''' The to-do counters are plain Integers that start at zero; nothing in this module changes
    ''' them.
    ''' </summary>
    Public todo_YSJC2_XJZHYS As Integer = 0
    Public todo_YSJC2_ZXGCYS As Integer = 0
    Public todo_YSJC2_JZTD As Integer = 0
    Public todo_DQJC1 As Integer = 0
    Public todo_DQJC2_JCBG As Integer = 0
    Public todo_DQJC3_JZW As Integer = 0
    Public todo_DQJC3_XXXT As Integer = 0
    Public todo_DQJC3_YHWD As Integer = 0
    Public todo_DQJC3_JYZ As Integer = 0
    Public todo_DQJC3_JQZ As Integer = 0
    Public todo_DQJC3_YQHJZ As Integer = 0
    Public todo_DQJC3_CQZ As Integer = 0
    Public todo_DQJC3_YKGQ As Integer = 0
    Public todo_DQJC3_ZXQ As Integer = 0
    Public todo_DQJC3_WXHXPCL As Integer = 0
    Public todo_DQJC3_FDZ As Integer = 0
    Public todo_DQJC3_TXJZ As Integer = 0
    Public todo_DQJC3_GKQY As Integer = 0
    Public todo_DQJC3_QTCS As Integer = 0
    Public todo_DQJC3_GD As Integer = 0
    Public todo_DQJC3_TQ As Integer = 0
    Public todo_SJPJ1 As Integer = 0
    Public todo_SJPJ2_XGKJ As Integer = 0
    Public todo_SJPJ2_ZXFL As Integer = 0
    Public todo_feedback As Integer = 0

    Public Flow_ItemID As String = ""
    Public Flow_UnitID As String = ""
    ''' <summary>
    ''' Flow_ReportNumber starts as Nothing, while Flow_ItemID and Flow_UnitID start as "". VB
    ''' string comparison treats Nothing and "" as equal, so a test such as Flow_ReportNumber = ""
    ''' is True for all three before they are assigned.
    ''' </summary>
    Public Flow_ReportNumber As String = Nothing
    ''' <summary>
    ''' Assigning Nothing to a Guid gives the default Guid value, not a null reference.
    ''' </summary>
    Public Flow_FlowId As Guid = Nothing

    ''' <summary>
    ''' VB array bounds are upper indexes, so Equipment has 11 slots (0 to 10) and TJCX_Name has 17
    ''' slots (0 to 16).
    ''' </summary>
    Public Equipment(10) As String
    Public TJCX_Name(16) As String
#End Region
#Region "设置界面控件是否可用Is_Edit()函数"
    ''' <summary>
    ''' Toggles editing for the input controls two levels below container: its direct WrapPanel
    ''' children, and their children. Deeper controls and controls placed directly in container are
    ''' left unchanged. Any exception, including the cast below, is reported in a message box and is
    ''' not rethrown.
    ''' </summary>
    Sub Is_Edit(ByVal container As Panel, ByVal isedit As Boolean)
        Try
            Dim bruch_b = New System.Windows.Media.SolidColorBrush
            Dim bruch_w = New System.Windows.Media.SolidColorBrush
            Dim bruch_g = New System.Windows.Media.SolidColorBrush
            Dim bruch_y = New System.Windows.Media.SolidColorBrush
            bruch_b.Color = Color.FromRgb(0, 0, 0)
            bruch_w.Color = Color.FromRgb(0, 0, 0)
            bruch_g.Color = Color.FromRgb(74, 200, 36)
            bruch_y.Color = Color.FromRgb(255, 250, 118)
            ' The cast throws if container is not actually a WrapPanel, so the Catch ends the call
            ' before any control changes.
            container = CType(container, WrapPanel)
            For Each myElement In container.Children
                If TypeOf myElement Is WrapPanel Then
                    For Each item As UIElement In myElement.Children
                        If TypeOf item Is System.Windows.Controls.TextBox Then
                            ' A read-only TextBox still accepts focus and text selection, unlike
                            ' the ComboBox and CheckBox, which are fully disabled.
                            CType(item, System.Windows.Controls.TextBox).IsReadOnly = Not isedit
                            If (isedit = True) Then
                            Else
                            End If
                        End If
                        If TypeOf item Is System.Windows.Controls.ComboBox Then
                            CType(item, System.Windows.Controls.ComboBox).IsEnabled = isedit
                            If (isedit = True) Then
                            Else
                            End If
                        End If
                        If TypeOf item Is System.Windows.Controls.DatePicker Then

                            ' The DatePicker is kept enabled but made hit-test invisible, so mouse
                            ' clicks pass through it while it keeps its normal enabled look.
                            CType(item, System.Windows.Controls.DatePicker).IsHitTestVisible = isedit
                            If (isedit = True) Then
                            Else
                            End If
                        End If
                        If TypeOf item Is System.Windows.Controls.CheckBox Then

                            CType(item, System.Windows.Controls.CheckBox).IsEnabled = isedit
                            If (isedit = True) Then
                            End If
                        End If

                    Next
                End If
            Next
        Catch ex As Exception
            ' The message is shown in place of rethrowing, so callers cannot tell that the toggle
            ' failed partway.
            MsgBox("在Is_Edit过程中出现错误，错误原因：" & ex.Message, vbCritical, "提示")
        End Try

    End Sub
#End Region
#Region "通过容器的名称强制更新值"

    ''' <summary>
    ''' Commits the current Text of each TextBox and IsChecked of each CheckBox to their bound
    ''' source properties. This is needed where bindings do not update the source on their own.
    ''' Every direct child of container must be a WrapPanel, or the cast throws, and there is no Try
    ''' here. GetBindingExpression returns Nothing for an unbound property, so each such control
    ''' must be bound.
    ''' </summary>
    Sub ExplicitUpdate(ByVal container As Panel)
        container = CType(container, WrapPanel)
        For Each myElement In container.Children
            For Each element As UIElement In CType(myElement, WrapPanel).Children
                If TypeOf element Is System.Windows.Controls.TextBox Then
                    ' UpdateSource copies the control's value into the bound object. Call this
                    ' before saving so that the saved data includes the user's edits.
                    CType(element, System.Windows.Controls.TextBox).GetBindingExpression(System.Windows.Controls.TextBox.TextProperty).UpdateSource()
                End If
                If TypeOf element Is System.Windows.Controls.CheckBox Then
                    CType(element, System.Windows.Controls.CheckBox).GetBindingExpression(System.Windows.Controls.CheckBox.IsCheckedProperty).UpdateSource()
                End If
            Next

        Next

    End Sub
    ''' <summary>
    ''' Mirror of ExplicitUpdate: UpdateTarget reloads each control from its bound source, which
    ''' discards unsaved edits after a cancel. It has the same rules: direct children must be
    ''' WrapPanels and each TextBox and CheckBox must be bound.
    ''' </summary>
    Sub ExplicitUpdate_Cancel(ByVal container As Panel)
        container = CType(container, WrapPanel)
        For Each myElement In container.Children


            For Each element As UIElement In CType(myElement, WrapPanel).Children
                If TypeOf element Is System.Windows.Controls.TextBox Then
                    ' Reading from the source here overwrites whatever the user typed into the
                    ' control.
                    CType(element, System.Windows.Controls.TextBox).GetBindingExpression(System.Windows.Controls.TextBox.TextProperty).UpdateTarget()
                End If
                If TypeOf element Is System.Windows.Controls.CheckBox Then
                    CType(element, System.Windows.Controls.CheckBox).GetBindingExpression(System.Windows.Controls.CheckBox.IsCheckedProperty).UpdateTarget()
                End If
            Next

        Next

    End Sub
#End Region
#Region "加载并保存gsp信息函数Sub Load_GPSInfo()"
    ''' <summary>
    ''' Writes the five GPS_* globals as child elements of a maps_info root. The output file
    ''' replaces any existing one under database\GPS_SinglePoint beneath the current working
    ''' directory, so the callers must set the globals first. The folder must already exist for the
    ''' writer to open the file.
    ''' </summary>
    Public Sub Load_GPSInfo()
        ' Passing Nothing as the encoding makes XmlTextWriter write UTF-8 and leave out the
        ' encoding attribute in the XML declaration.
        Dim gpsXml As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory & "\database\GPS_SinglePoint\gps.xml", Nothing)

        gpsXml.WriteStartDocument()
        ' Formatting is set before any element is written, so the whole element tree comes out
        ' indented.
        gpsXml.Formatting = Formatting.Indented
        gpsXml.WriteStartElement("maps_info")
        gpsXml.WriteElementString("gps_n", GPS_N)
        gpsXml.WriteElementString("gps_e", GPS_E)
        gpsXml.WriteElementString("gps_unitname", GPS_Unitname)
        gpsXml.WriteElementString("gps_brname", GPS_BRName)
        gpsXml.WriteElementString("gps_sitename", GPS_SiteName)
        gpsXml.WriteEndElement()
        gpsXml.WriteEndDocument()
        ' Close flushes the buffered XML; without it the file could be left empty or cut short.
        gpsXml.Close()

    End Sub
#End Region

#Region "同步模板到收费标准函数SyncTempLate"
    '该函数在模块MainModule中，主要用于更新收费信息，通过应用收费标准数据字典以及审核等级来自动提取并赋值收费信息到模板中
    '需要传入的参数有4个，第1个参数是测试项目名称，第2个为报告表类型名称，第3个参数采用引用方式，意思是将取出的收费标准ID返回到该参数中，第4个参数也是采用引用方式，为收费标记，该参数也是将收费标记返回到调用者中
    Public Function SyncTempLate(ByVal TestItem As String, ByVal ReportType As String, ByRef StrChargeStandardID As Int16, ByRef StrChargeTag As Int16) As Int16

        ' The function result is 0 on every path, including the Catch. Callers must read the
        ' outcome from StrChargeStandardID and StrChargeTag. On an exception these two keep the
        ' values they had on entry, because the Catch does not reset them.
        Try

            '首先判断输入的测试项目名称和报告表类型是否为空
            If (Len(Trim(TestItem)) = 0) Or (Len(Trim(ReportType)) = 0) Then
                If (Len(Trim(TestItem)) = 0) Or (Len(Trim(ReportType)) = 0) Then
                    MsgBox("SyncTempLate:没有要同步的项目！", MsgBoxStyle.Information, "提示")
                    StrChargeStandardID = 0
                    StrChargeTag = 0
                    SyncTempLate = 0
                    Exit Function
                End If
            End If

            Dim StrSQL As String
            '根据输入的报告表类型信息来判断表的类型，然后传递个StrSQL变量，用于后面的查找
            Select Case ReportType
                ' The report type must exactly match one of these thirteen names, including the
                ' full-width parentheses in the first one. Any other text, including a trailing
                ' space, reaches Case Else, which shows a message and returns zeros.
                Case "建（构）筑物"
                    StrSQL = "TempLate_FLDQJC_JZW"
                Case "电子信息系统"
                    StrSQL = "TempLate_FLDQJC_JSJ"
                Case "银行营业网点"
                    StrSQL = "TempLate_FLDQJC_CXS"
                Case "汽车加油站"
                    StrSQL = "TempLate_FLDQJC_JYZ"
                Case "汽车加气站"
                    StrSQL = "TempLate_FLDQJC_JQZ"
                Case "汽车加油加气合建站"
                    StrSQL = "TempLate_FLDQJC_YQHJZ"
                Case "贮气站"
                    StrSQL = "TempLate_FLDQJC_CQZ"
                Case "石油库罐区"
                    StrSQL = "TempLate_FLDQJC_YK_GQ"
                Case "石油库装卸区"
                    StrSQL = "TempLate_FLDQJC_YK_ZXQ"
                Case "危险化学品运输车"
                    StrSQL = "TempLate_FLDQJC_YGC"
                Case "风力发电站"
                    StrSQL = "TempLate_FLDQJC_FLFDZ"
                Case "通信基站"
                    StrSQL = "TempLate_FLDQJC_TXJZ"
                Case "其它场所"
                    StrSQL = "TempLate_FLDQJC_GK"
                Case Else
                    MsgBox("在模块MainModule中的SyncTempLate（）过程异常，原因是报告类别不正确，不能正确同步收费信息！", vbCritical + vbOKOnly, "提示")
                    StrChargeStandardID = 0
                    StrChargeTag = 0
                    SyncTempLate = 0
                    Exit Function
            End Select

            Dim mytable As DataTable = Nothing

            Dim MyDataOpt As Class_DataOpt
            Dim MyDataset As DataSet
            Dim NorSQL As String
            Dim ErrString As String = ""

            Dim NorNumber As Integer = 0
            NorSQL = ""

            MyDataOpt = New Class_DataOpt(ConntionString_SQL)

            MyDataset = New DataSet

            ' Doubling single quotes keeps TestItem inside the SQL literal; for example A'B
            ' becomes A''B. The table name comes only from the Select Case above, never from
            ' caller text.
            MyDataset = MyDataOpt.ExecuteSQL("select * from " & StrSQL & " where TestItem='" & Replace(TestItem, "'", "''") & "'", ErrString, NorNumber)
            ' Success is recognised only by this exact status text from ExecuteSQL. Any other
            ' status is treated as a failure and gives zeros.
            If ErrString = "执行成功！" Then
                mytable = MyDataset.Tables(0)

                If mytable.Rows.Count > 0 Then
                    ' Only the first matching row is used; if several rows have the same TestItem,
                    ' the rest are ignored.
                    StrChargeStandardID = CType(mytable.Rows(0).Item("Chargestandardid"), Int16)
                    StrChargeTag = CType(mytable.Rows(0).Item("ChargeTag"), Int16)
                Else
                    StrChargeStandardID = 0
                    StrChargeTag = 0
                End If

            Else
                StrChargeStandardID = 0
                StrChargeTag = 0
            End If
            SyncTempLate = 0

        Catch ex As Exception
            SyncTempLate = 0
        End Try
    End Function
#End Region
#Region "从收费标准数据字典中提取数据，然后赋值给Charge_XXX函数"
    '（1）函数名称：Sub Extract_ChargedInformation(ByVal ChargeID As String, ByVal ProtectionGrade As String)
    '（2）函数目的：根据收费标准数据字典和保护等级来提取收费信息
    '（3）输入参数：收费标准数据字典的ID信息ChargeID(String)，获得的防护等级ProtectionGrade(String)
    '（4）返回值：无返回值
    Public Sub Extract_ChargedInformation(ByVal ChargeID As String, ByVal ProtectionGrade As String)
        ' Fills the Charge_* globals from one dd_chargestandard row. The fee column is picked by
        ' ProtectionGrade, and the other fields are copied unchanged. Call
        ' Resset_ChargedInformation first, because an early exit leaves earlier Charge_* values in
        ' place. SyncTempLate supplies the ID this sub expects.
        Try
            '首先判断输入的收费标准ID和防护等级是否为空
            If (Len(Trim(ChargeID)) = 0) Or (Len(Trim(ProtectionGrade)) = 0) Then
                MsgBox("收费标准数据字典信息丢失！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If

            Dim myTable As DataTable = Nothing
            '直接从收费标准数据字典中提取信息
            Dim MyDataOpt As Class_DataOpt
            Dim MyDataset As DataSet
            Dim NorSQL As String
            Dim ErrString As String = ""
            Dim NorNumber As Integer = 0
            NorSQL = ""
            MyDataOpt = New Class_DataOpt(ConntionString_SQL)
            MyDataset = New DataSet
            ' Val reads only the leading number of ChargeID, so "12abc" queries id=12 and text
            ' with no leading number queries id=0. Because the result is numeric, caller text
            ' never reaches the SQL.
            MyDataset = MyDataOpt.ExecuteSQL("select * from dd_chargestandard where id=" & Val(ChargeID), ErrString, NorNumber)
            myTable = MyDataset.Tables(0)
            If myTable.Rows.Count > 0 Then
                ' Grade text must be one of the four exact class names. Any other grade still
                ' loads the row but sets Charge_ChargeStandard to "0", because the Integer 0 is
                ' stored as a String.
                Select Case ProtectionGrade
                    Case "第一类"
                        Charge_ChargeStandard = myTable.Rows(0).Item("FeeScale_FirstKind")
                    Case "第二类"
                        Charge_ChargeStandard = myTable.Rows(0).Item("FeeScale_SecondKind")
                    Case "第三类"
                        Charge_ChargeStandard = myTable.Rows(0).Item("FeeScale_ThirdKind")
                    Case "第四类"
                        Charge_ChargeStandard = myTable.Rows(0).Item("FeeScale_FourthKind")
                    Case Else
                        Charge_ChargeStandard = 0
                End Select

                ' These fields are copied whatever the grade, so a bad grade still gives a
                ' complete record except for the fee.
                Charge_BusinessType = myTable.Rows(0).Item("BusinessType")
                Charge_LPSType = myTable.Rows(0).Item("LPSType")
                Charge_ProtectionGrade = myTable.Rows(0).Item("ProtectionGrade")
                Charge_ChargeItemType = myTable.Rows(0).Item("ChargeItem")
                Charge_ChargeUnit = myTable.Rows(0).Item("ChargeUnit")
                Charge_IsCalculatedHeight = myTable.Rows(0).Item("IsCalculatedHeight")
                Charge_ChargeHight = myTable.Rows(0).Item("ChargeHight")
                Charge_IsCalculatedEnvironment = myTable.Rows(0).Item("IsCalculatedEnvironment")
                Charge_ItemEnvironment = myTable.Rows(0).Item("ItemEnvironment")
            Else
                MsgBox("收费标准数据字典信息丢失！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If

        Catch ex As Exception
            MsgBox("在从收费标准数据字典中提取收费信息时出现错误！" & Chr(13) & "错误位置：Extract_ChargedInformation，错误原因：" & ex.Message & "！", vbCritical, "提示")
        End Try
    End Sub

#End Region
#Region "定义收费函数全局变量并在需要的时候置为空"
    '说明：因为在不同的报告表增加数据时同时增加收费项目，因此为了避免沿用上次的收费项目需要对相关变量强制置为null
    Sub Resset_ChargedInformation()

        ' Clears all eleven Charge_* fields, including Charge_ID, which Extract_ChargedInformation
        ' never sets. Any value in Charge_ID therefore comes from other code.
        Charge_ID = Nothing
        Charge_BusinessType = Nothing
        Charge_LPSType = Nothing
        Charge_ProtectionGrade = Nothing
        Charge_ChargeItemType = Nothing
        Charge_ChargeStandard = Nothing
        Charge_ChargeUnit = Nothing
        Charge_IsCalculatedHeight = Nothing
        Charge_ChargeHight = Nothing
        Charge_IsCalculatedEnvironment = Nothing
        Charge_ItemEnvironment = Nothing
    End Sub


#End Region
#Region "定义收费字串变量,后面可以根据具体的情况来赋值"
    '收费标准数据字典中提取的收费信息
    Public Charge_ID, Charge_BusinessType, Charge_LPSType, Charge_ProtectionGrade, Charge_ChargeItemType, Charge_ChargeStandard, Charge_ChargeUnit As String
    '收费计算相关信息，其中包括：是否计算高度，收费高度，是否计算环境，测试环境
    Public Charge_IsCalculatedHeight, Charge_ChargeHight, Charge_IsCalculatedEnvironment, Charge_ItemEnvironment As String
#End Region
#Region "定义收费品类变量"
    '测试项目基本信息，包括：防护等级，模板标记，新增或修改，序列号，类别，测试项目
    Public TestItem_ProtectionGrade, TestItem_TemplateTag, TestItem_AddorEdit, TestItem_SequenceNumber, TestItem_ItemCategory2, TestItem_TestItem As String
    '测试项目细节部分，包括：测试标准，TestItem_MeasureValue测试值，TestItem_TestItemUnit测试项目单位
    Public TestItem_TestStandard, TestItem_MeasureValue, TestItem_TestItemUnit As String
    '测试项目收费信息，包括：TestItem_ChargeTag是否收费标记，TestItem_ChargeItem收费项目，TestItem_ChargeUnit收费单位
    Public TestItem_ChargeTag, TestItem_ChargeItem, TestItem_ChargeUnit As String
    '测试项目是否计算高度TestItem_IsCalculatedHeight，收费高度TestItem_ChargeHight
    Public TestItem_IsCalculatedHeight, TestItem_ChargeHight As String
    '测试项目是否计算环境TestItem_IsCalculatedEnvironment，测试环境TestItem_ItemEnvironment
    Public TestItem_IsCalculatedEnvironment, TestItem_ItemEnvironment As String
    ''' <summary>
    ''' In a VB Dim list the As clause applies to every name, so all the TestItem_* fields above are
    ''' Strings, including the ones holding numbers such as the unit price.
    ''' </summary>
    Public TestItem_ChargeStandard, TestItem_ChargeStandardID, TestItem_ChargeUnitPrice As String

#End Region
#Region "首次定义的一些变量"
    'SJSH_ItemID:隶属于事件审核表的ItemID
    Public SJSH_ItemID As Guid
    Public SJSH_SubItemID As Guid
    Public SJSH_ItemNO As String

    '联合事件审核ItemID，用于查找主表、模板表和收费表
    Public ItemID_HZ As Guid


    '以下为添加新数据条，这时候没有SubItemID，需要新建一个
    Public SJSH_AddNewData As String
    Public SJSH_AddNewData_SubItemID As String

    ''' <summary>
    ''' DataType has 11 slots (0 to 10). In the FLDQJC arrays below, IndustryType and BranchType
    ''' have 3 slots each, SitType has 5, UnitFileSite_String has 41 and Charge_UnitsFile has 6.
    ''' </summary>
    Public DataType(10) As String
    '以下全局变量用于存储组织机构信息的不同信息
    'FLDQJC_UnitFileSite_String：组织机构代码的存放信息
    Public FLDQJC_UnitFileSite_String(40) As String
    'FLDQJC_Return_IndustryType、FLDQJC_Return_BranchType、FLDQJC_Return_SitType：查看的时候用户选择的行业类型、品类和场所
    Public FLDQJC_Return_IndustryType(2), FLDQJC_Return_BranchType(2) As String
    Public FLDQJC_Return_SitType(4) As String
    '单位及项目的相关信息
    Public FLDQJC_Charge_UnitsFile(5) As String
    '行业类型信息
    Public Industry_Type(5) As String
#End Region
#Region "生成序列号系列函数"
    Public current_detectioncode As String = ""
    ''' <summary>
    ''' Builds the raw machine code: the CPU ID followed by the disk volume serial number, cut to
    ''' the first 24 characters. getRNum turns this string into the final code.
    ''' </summary>
    Public Function getMNum() As String
        Dim strTmp As String
        ' The joined string must be at least 24 characters long, or the Substring call that
        ' follows throws ArgumentOutOfRangeException.
        Dim strMA As String = getCpuID() & getDiskVolumeSerialNumber()
        '将原始注册码取前24位(取24位纯粹是为了不使注册码太长，可选)


        strTmp = strMA.Substring(0, 24)
        Return strTmp

    End Function
    ''' <summary>
    ''' intCode is a lookup table indexed by character code (0 to 126). Slot 0 is never filled by
    ''' setIntCode and stays 0.
    ''' </summary>
    Public intCode(126) As Integer
    Public Sub setIntCode()
        For intCounter = 1 To intCode.Length - 1
            ' Each slot holds its index modulo 9. For example, slot 55 gets 1, slot 65 gets 2 and
            ' slot 90 gets 0.
            intCode(intCounter) = intCounter Mod 9
        Next
    End Sub
    ''' <summary>
    ''' Both arrays have 25 slots but only indexes 1 to 24 are used, one for each character of the
    ''' 24-character machine code.
    ''' </summary>
    Public intNumber(24) As Integer
    Public Charcode(24) As Char
    ''' <summary>
    ''' Turns the 24-character machine code into a 24-character code by shifting each character's
    ''' code by intCode and keeping the result in the digit or letter ranges. Each character's code
    ''' must be at most 126 to index intCode. The result builds up in the function-name variable
    ''' getRNum.
    ''' </summary>
    Public Function getRNum() As String

        setIntCode()
        Dim strTmp As String
        strTmp = getMNum()

        '将原始注册码转换为字元数组
        For intCounter = 1 To Charcode.Length - 1
            ' Charcode is 1-based, so slot n holds character n-1 of the machine code.
            Charcode(intCounter) = Convert.ToChar(strTmp.Substring(intCounter - 1, 1))
        Next

        '将各Charcode和code之和存到intnumber中
        For intCounter = 1 To intNumber.Length - 1
            ' Adds the character's own code to its table offset. For example, '7' (55) becomes
            ' 55+1 = 56 and 'A' (65) becomes 65+2 = 67.
            intNumber(intCounter) = intCode(Convert.ToInt32(Charcode(intCounter))) + Convert.ToInt32(Charcode(intCounter))
        Next

        getRNum = ""
        '生成最终的RegNum
        For intCounter = 1 To intNumber.Length - 1
            ' Sums that land in 48-57, 65-90 or 97-122 are used as they are: 56 gives '8' and 67
            ' gives 'C'.
            If intNumber(intCounter) >= 48 And intNumber(intCounter) <= 57 Then
                getRNum = getRNum & Convert.ToChar(intNumber(intCounter)).ToString
            ElseIf intNumber(intCounter) >= 65 And intNumber(intCounter) <= 90 Then
                getRNum = getRNum & Convert.ToChar(intNumber(intCounter)).ToString
            ElseIf intNumber(intCounter) >= 97 And intNumber(intCounter) <= 122 Then
                getRNum = getRNum & Convert.ToChar(intNumber(intCounter)).ToString
            Else
                ' Sums outside those ranges are pulled back. 'z' (122) gives 127, which is above
                ' 122, so 127-10 = 117 gives 'u'. '9' (57) gives 60, which falls in the gap, so
                ' 60-9 = 51 gives '3'.
                If intNumber(intCounter) > 122 Then
                    getRNum = getRNum & Convert.ToChar(intNumber(intCounter) - 10).ToString
                Else
                    getRNum = getRNum & Convert.ToChar(intNumber(intCounter) - 9).ToString
                End If
            End If
        Next

    End Function
#End Region
#Region "检测是否注册"
    ''' <summary>
    ''' Keeps a use counter in the UseTimes value under HKLM\SOFTWARE\angel. Each call reads it and
    ''' adds one until it reaches 3,000,000. After that it only shows a warning. Writing under
    ''' HKEY_LOCAL_MACHINE usually needs administrator rights.
    ''' </summary>
    Private Sub thCheckRegist2()

        MessageBox.Show("您现在使用的是试用版，该软件可以免费试用3000000次！", "提示", MessageBoxButton.OK, MessageBoxImage.Information)
        Dim iUseTimes As Integer
        Try
            ' GetValue returns the default 0 when the value is missing. An exception, such as
            ' access denied or a value that is not an Integer, goes to the Catch.
            iUseTimes = DirectCast(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\angel", "UseTimes", 0), Integer)
            MessageBox.Show("感谢您已使用了" & iUseTimes & "次", "提示", MessageBoxButton.OK, MessageBoxImage.Information)
        Catch
            ' The Catch writes an explicit DWord 0, so the read that follows finds a value of the
            ' expected type.
            Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\angel", "UseTimes", 0, RegistryValueKind.DWord)
            MessageBox.Show("欢迎新用户使用本软件", "提示", MessageBoxButton.OK, MessageBoxImage.Information)
        End Try
        iUseTimes = DirectCast(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\angel", "UseTimes", 0), Integer)
        ' With a counter of 5, for example, 6 is written back; an Integer passed to SetValue is
        ' stored as a DWord.
        If iUseTimes < 3000000 Then
            iUseTimes += 1
            Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\angel", "UseTimes", iUseTimes)
        Else
            MessageBox.Show("试用次数已到", "警告", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return
        End If
    End Sub
#End Region
#Region "Ini系列函数"
    ''' <summary>
    ''' The ANSI (A) forms of the Win32 INI functions are imported, so section names, keys and
    ''' values go through the system code page.
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "kernel32" _
        Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Int32, ByVal lpFileName As String) As Int32

    Private Declare Function WritePrivateProfileString Lib "kernel32" _
        Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Int32


    ''' <summary>
    ''' Reads one value from an INI file. It falls back to lpDefault when the section or key is
    ''' missing. Results longer than about 255 characters are cut to fit the buffer.
    ''' </summary>
    Public Function GetINI(ByVal Section As String, ByVal AppName As String, ByVal lpDefault As String, ByVal FileName As String) As String
        Dim strTemp As String = ""
        ' LSet pads the empty string to 256 spaces, which gives the API a buffer to fill.
        ' Len(strTemp) passes 256 as its size.
        strTemp = LSet(strTemp, 256)
        GetPrivateProfileString(Section, AppName, lpDefault, strTemp, Len(strTemp), FileName)
        ' The API ends its output with Chr(0); everything from that character on is buffer padding
        ' and is dropped.
        GetINI = Left(strTemp, InStr(strTemp, Chr(0)) - 1)

    End Function



    ''' <summary>
    ''' lpDefault is the value actually written, not a fallback. The result is the API return value,
    ''' which is nonzero on success.
    ''' </summary>
    Public Function WriteINI(ByVal Section As String, ByVal AppName As String, ByVal lpDefault As String, ByVal FileName As String) As Long
        WriteINI = WritePrivateProfileString(Section, AppName, lpDefault, FileName)
    End Function

#End Region

#Region "加载并保存gsp信息函数Sub Load_GPSInfo()"
    ''' <summary>
    ''' Writes only latitude, longitude and unit name to database\gps.xml under the current
    ''' directory. It uses a different path and fewer elements than Load_GPSInfo, so the two files
    ''' are separate. SecurityElement.Escape turns &amp;, &lt;, &gt;, quotes and apostrophes into
    ''' entities so the values cannot break the XML.
    ''' </summary>
    Public Sub Load_GPSInfo1()
        Dim fso As New FileInfo(Directory.GetCurrentDirectory & "\database\gps.xml")
        If Not fso.Exists Then
            ' Creating and closing the file makes sure it exists, and Refresh updates the cached
            ' FileInfo state.
            fso.Create().Close()
            fso.Refresh()
        End If
        Dim strLine As String = ""
        ' CreateText opens the file for writing from the start and replaces earlier content. The
        ' declaration says UTF-8, and StreamWriter writes UTF-8 by default.
        Dim sw As StreamWriter = fso.CreateText
        strLine = "<?xml version=""1.0"" encoding=""utf-8""?>"
        sw.WriteLine(strLine)
        sw.WriteLine("<maps_info>")
        sw.WriteLine("<gps_n>" & System.Security.SecurityElement.Escape(GPS_N) & "</gps_n>")
        sw.WriteLine("<gps_e>" & System.Security.SecurityElement.Escape(GPS_E) & "</gps_e>")
        sw.WriteLine("<gps_unitname>" & System.Security.SecurityElement.Escape(GPS_Unitname) & "</gps_unitname>")
        sw.WriteLine("</maps_info>")
        sw.Flush()
        sw.Close()
    End Sub
#End Region

    ''' <summary>
    ''' Draws strSource as a Code 39 barcode on a white bitmap 32 pixels high. The pattern is a
    ''' start pattern, then for each character a gap element followed by its 9-element pattern from
    ''' strCode, then a gap and the stop pattern. Each pattern element becomes one bar, drawn 2
    ''' pixels wide for '1' and 1 pixel wide for '0'. Characters are matched by their position in
    ''' strCharList.
    ''' </summary>
    Public Function GetCode39(ByVal strSource As String) As System.Drawing.Bitmap
        '条形码高度

        Dim intBarHeight As Integer = 32
        '额外高度
        Dim intExtHeight As Integer = 0
        '编码为1的条的宽度
        Dim intLowBarWidth As Integer = 2
        '编码为0的条的宽度
        Dim intHighBarWidth As Integer = 1

        '左边空白
        Dim intLeftBlank As Integer = 5
        '字元数
        Dim intLen As Integer = strSource.Length
        '启始符、停止符、组件间空格编码
        Dim strSplit As String = "010010100"
        '字元表
        Dim strCharList As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ-. $/+%*"
        '黑白区宽度字型编码表
        Dim strCode(43) As String
        strCode(0) = "000110100"
        strCode(1) = "100100001"
        strCode(2) = "001100001"
        strCode(3) = "101100000"
        strCode(4) = "000110001"
        strCode(5) = "100110000"
        strCode(6) = "001110000"
        strCode(7) = "000100101"
        strCode(8) = "100100100"
        strCode(9) = "001100100"
        strCode(10) = "100001001"
        strCode(11) = "001001001"
        strCode(12) = "101001000"
        strCode(13) = "000011001"
        strCode(14) = "100011000"
        strCode(15) = "001011000"
        strCode(16) = "000001101"
        strCode(17) = "100001100"
        strCode(18) = "001001100"
        strCode(19) = "000011100"
        strCode(20) = "100000011"
        strCode(21) = "001000011"
        strCode(22) = "101000010"
        strCode(23) = "000010011"
        strCode(24) = "100010010"
        strCode(25) = "001010010"
        strCode(26) = "000000111"
        strCode(27) = "100000110"
        strCode(28) = "001000110"
        strCode(29) = "000010110"
        strCode(30) = "110000001"
        strCode(31) = "011000001"
        strCode(32) = "111000000"
        strCode(33) = "010010001"
        strCode(34) = "110010000"
        strCode(35) = "011010000"
        strCode(36) = "010000101"
        strCode(37) = "110000100"
        strCode(38) = "011000100"
        strCode(39) = "010101000"
        strCode(40) = "010100010"
        strCode(41) = "010001010"
        strCode(42) = "000101010"
        strCode(43) = "010010100"

        '将字串转成大写字母
        strSource = strSource.ToUpper()

        '根据字元数、条宽和空格宽度计算图片宽度			
        Dim img As New System.Drawing.Bitmap((intLowBarWidth * 3 + intHighBarWidth * 7) * (intLen + 2) + intLeftBlank * 2, intBarHeight + intExtHeight * 2)
        ' The bitmap above is sized as 13*(characters+2)+10 pixels wide. For "AB" that is 13*4+10
        ' = 62 pixels.
        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(img)

        '填满白底
        g.FillRectangle(System.Drawing.Brushes.White, 0, 0, img.Width, img.Height)

        For i As Integer = 0 To intLen - 1
            ' Input is upper-cased before this check, so lower-case letters are accepted. Any
            ' character outside strCharList, or '*', stops the drawing. The bitmap comes back with
            ' a red message in place of bars. strCode(43), the entry for '*', is the same pattern
            ' as the start and stop patterns.
            If strCharList.IndexOf(strSource(i)) = -1 OrElse strSource(i) = "*" Then
                g.DrawString("含有非法字元", System.Drawing.SystemFonts.DefaultFont, System.Drawing.Brushes.Red, intLeftBlank, intExtHeight)
                g.Dispose()
                Return img
            End If
            ' Each character adds 10 elements: a '0' gap followed by its 9-element pattern.
            strSplit = String.Format("{0}0{1}", strSplit, strCode(strCharList.IndexOf(strSource(i))))
        Next

        '停止符
        strSplit = String.Format("{0}0010010100", strSplit)

        ' Total elements = 9 (start) + 10 per character + 10 (gap and stop). For "AB" that is
        ' 9+20+10 = 39 bars.
        Dim intBarCodeLen As Integer = strSplit.Length
        Dim intBarWidth As Integer

        For i As Integer = 0 To intBarCodeLen - 1
            ' The names are swapped compared with their use: a '1' draws intLowBarWidth (2 pixels)
            ' and a '0' draws intHighBarWidth (1 pixel).
            intBarWidth = If(strSplit(i) = "1", intLowBarWidth, intHighBarWidth)
            ' Bars alternate black at even indexes and white at odd ones. intLeftBlank starts at 5
            ' and then serves as the x position for drawing, moving right by each bar's width.
            g.FillRectangle(If(i Mod 2 = 0, System.Drawing.Brushes.Black, System.Drawing.Brushes.White), intLeftBlank, intExtHeight, intBarWidth, intBarHeight)
            intLeftBlank += intBarWidth
        Next
        g.Dispose()
        Return img
    End Function

#Region "定义窗口是否可见的相关全局变量"
    '（2）登入的单位名称
    Public UnitName As String = ""
    '选择测试项目和添加测试项目时候使用
    Public TestPopedom As String = ""

    '打开打印的相关变量，其值只是用于在有些窗体上显示其类型，和数据库中存储的变量没有任何关系
    Public strReportNumber As String = "" '保存从打印窗口中选定的报告编号
    Public strReportType As String = ""   ' 保存打印窗口中的报告类别
    Public strOperator As String = ""    ' 保存操作员信息 

#End Region

    ''' <summary>
    ''' Reads the Theme number from set.xml in the current directory and replaces the window's
    ''' merged resource dictionaries with that theme's XAML. Window_Name is late-bound and must have
    ''' a Resources property. It returns True on success and False on any exception, for example a
    ''' missing file or root node, or non-numeric Theme text.
    ''' </summary>
    Public Function SetTheme(ByRef Window_Name) As Boolean
        Try
            Dim Theme_Number As String = "0"
            Dim document1 As XmlDocument = New XmlDocument
            document1.Load("set.xml")
            ' The root element must be MemoryRecord. If several Theme children exist, the last one
            ' wins.
            Dim xnl As XmlNodeList = document1.SelectSingleNode("MemoryRecord").ChildNodes
            For Each xn As XmlNode In xnl
                If xn.Name = "Theme" Then
                    Theme_Number = xn.InnerText

                    ' Theme_Number is a String compared with a number, so VB converts it. Text
                    ' such as "abc" throws and makes the function return False.
                    If Theme_Number < 0 Then
                        Theme_Number = 0
                    End If
                End If
            Next
            Dim Theme_Path As String = ""
            ' The number is matched to a theme folder. Numbers with no Case, such as anything
            ' above 21, leave Theme_Path empty.
            Select Case CInt(Theme_Number)
                Case 0
                    Theme_Path = "resources/base_theme/Theme.xaml"
                Case 1
                    Theme_Path = "resources/BureauBlack/Theme.xaml"
                Case 2
                    Theme_Path = "resources/BureauBlue/Theme.xaml"
                Case 3
                    Theme_Path = "resources/ExpressionDark/Theme.xaml"
                Case 4
                    Theme_Path = "resources/DavesGlossyControls/Theme.xaml"
                Case 5
                    Theme_Path = "resources/BubbleCreme/Theme.xaml"
                Case 6
                    Theme_Path = "resources/ExpressionLight/Theme.xaml"
                Case 7
                    Theme_Path = "resources/RainierOrange/Theme.xaml"
                Case 8
                    Theme_Path = "resources/RainierPurple/Theme.xaml"
                Case 9
                    Theme_Path = "resources/RainierRadialBlue/Theme.xaml"
                Case 10
                    Theme_Path = "resources/ShinyBlue/Theme.xaml"
                Case 11
                    Theme_Path = "resources/ShinyDarkGreen/Theme.xaml"
                Case 12
                    Theme_Path = "resources/ShinyDarkPurple/Theme.xaml"
                Case 13
                    Theme_Path = "resources/ShinyDarkTeal/Theme.xaml"
                Case 14
                    Theme_Path = "resources/ShinyRed/Theme.xaml"
                Case 15
                    Theme_Path = "resources/TwilightBlue/Theme.xaml"
                Case 16
                    Theme_Path = "resources/UXMusingsBubblyBlue/Theme.xaml"
                Case 17
                    Theme_Path = "resources/UXMusingsGreen/Theme.xaml"
                Case 19
                    Theme_Path = "resources/UXMusingsRoughGreen/Theme.xaml"
                Case 20
                    Theme_Path = "resources/UXMusingsRoughRed/Theme.xaml"
                Case 21
                    Theme_Path = "resources/WhistlerBlue/Theme.xaml"
            End Select
            ' Clear removes every merged dictionary on the window, not just an earlier theme,
            ' before the new one is added.
            Window_Name.Resources.MergedDictionaries.Clear()
            Window_Name.Resources.MergedDictionaries.Add(Application.LoadComponent(New Uri(Theme_Path, UriKind.Relative)))
            SetTheme = True
        Catch ex As Exception
            SetTheme = False
        End Try
    End Function

    '---------------------------------------------------------------------

    'GUP标题头样式存储结构
    Public Function CreateWindowTitleBar(ByRef Handle_Window As Object, ByRef ParentContainer As Grid, ByRef Desktop_Grid As Grid, ByRef FrameControl As Object, ByRef Title_Name As String, ByRef IcoTitle_Show As Int16, ByRef MinORMaxButton_show As Int16, Optional ByVal Title_Height As Integer = 54, Optional ByVal ICO_Title_Name As String = "", Optional ByVal IsHelp_button As Object = Nothing) As Boolean
        ' Builds a dark title bar with an icon, a title, and help, minimise, maximise and close
        ' buttons. It adds the bar to ParentContainer and removes the window's system chrome. It
        ' returns True unless an exception occurs. IcoTitle_Show and MinORMaxButton_show are
        ' Visibility values: 0 shows, 1 hides but keeps space, and 2 collapses.
        Try
            ' Removes and unregisters any earlier bar first. RegisterName throws when a name is
            ' already registered, so without this step a second call on the same container would
            ' fail.
            If Not ParentContainer.FindName("Border_Title") Is Nothing Then
                ParentContainer.Children.Remove(ParentContainer.FindName("Border_Title"))
                ParentContainer.UnregisterName("Border_Title")
            End If

            Dim Border_Title As New Border()
            Border_Title.Margin = New Thickness(0)
            ' Registering the name lets the next call find this bar through FindName and replace
            ' it.
            ParentContainer.RegisterName("Border_Title", Border_Title)

            Dim Grid_Title As New Grid()
            Dim ico_icowra As New WrapPanel()
            Dim img_ico As New Image()
            Dim lab_ico As New Label()

            Dim Help_wrappanel As New WrapPanel

            Dim Help_button As New Button
            Dim Min_button As New Button
            Dim Max_button As New Button
            Dim Close_button As New Button
            Dim Title_content As New TextBlock

            Dim linear_brush As New LinearGradientBrush
            linear_brush.StartPoint = New Point(0.5, 0)
            linear_brush.EndPoint = New Point(0.5, 1)
            linear_brush.GradientStops.Add(New GradientStop(System.Windows.Media.Color.FromArgb(255, 7, 6, 6), 1))
            linear_brush.GradientStops.Add(New GradientStop(System.Windows.Media.Color.FromRgb(52, 48, 48), 0))
            Border_Title.Background = linear_brush
            Border_Title.VerticalAlignment = Windows.VerticalAlignment.Top
            Border_Title.Margin = New Thickness(0)
            Border_Title.BorderBrush = New SolidColorBrush(Windows.Media.Color.FromArgb(255, 39, 39, 39))
            Border_Title.Opacity = 0.95
            Border_Title.BorderThickness = New Thickness(0, 1, 0, 1)
            Border_Title.Height = Title_Height
            Grid_Title.Margin = New Thickness(0)

            Grid_Title.VerticalAlignment = Windows.VerticalAlignment.Top

            Help_wrappanel.HorizontalAlignment = Windows.HorizontalAlignment.Right
            Help_wrappanel.Background = Windows.Media.Brushes.Transparent

            ico_icowra.HorizontalAlignment = Windows.HorizontalAlignment.Left
            ico_icowra.Background = Windows.Media.Brushes.Transparent
            ico_icowra.Width = 300
            ico_icowra.Margin = New Thickness(6, 0, 0, 0)
            img_ico.Height = 24
            img_ico.Width = 24
            img_ico.Margin = New Thickness(1, 0, 0, 0)
            img_ico.HorizontalAlignment = Windows.HorizontalAlignment.Left
            img_ico.Stretch = Windows.Media.Stretch.Fill
            img_ico.VerticalAlignment = Windows.VerticalAlignment.Top
            ' The icon is loaded from the Ico folder under the application base directory, so the
            ' file must be deployed there or the Catch returns False.
            img_ico.Source = New Windows.Media.Imaging.BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory + "/Ico/torlador.ico", UriKind.Absolute))

            lab_ico.HorizontalAlignment = Windows.HorizontalAlignment.Left
            lab_ico.Margin = New Thickness(2, 0, 0, 0)
            lab_ico.VerticalAlignment = Windows.VerticalAlignment.Center
            '如果提供了ICO中的显示名称，那么就是用“ICO_Title_Name”，如果没有传入就默认使用软件的名称来代替

            If ICO_Title_Name = "" Then
                lab_ico.Content = SoftWare_Name
            Else
                lab_ico.Content = ICO_Title_Name
            End If
            lab_ico.Foreground = Windows.Media.Brushes.White
            lab_ico.FontSize = 13

            ' An Int16 is assigned to a Visibility property through late binding; for example,
            ' passing 2 collapses the icon and label.
            ico_icowra.Visibility = IcoTitle_Show


            Title_content.HorizontalAlignment = Windows.HorizontalAlignment.Center
            Title_content.Margin = New Thickness(0, 20, 0, 0)
            Title_content.Text = Title_Name
            Title_content.Foreground = Windows.Media.Brushes.White
            Title_content.FontSize = 18

            Help_button.Background = Windows.Media.Brushes.Transparent
            Help_button.Content = "？"
            Help_button.Foreground = Windows.Media.Brushes.White
            Help_button.Height = 23
            Help_button.HorizontalAlignment = Windows.HorizontalAlignment.Right
            Help_button.Margin = New Thickness(2, 2, 2, 0)
            Help_button.VerticalAlignment = Windows.VerticalAlignment.Top
            Help_button.Width = 23
            Help_button.VerticalContentAlignment = Windows.VerticalAlignment.Bottom
            Help_button.BorderThickness = New Thickness(0)
            Help_button.FontSize = 13
            Help_button.ToolTip = "帮助"


            Min_button.Background = Windows.Media.Brushes.Transparent
            Min_button.Content = "─"
            Min_button.Foreground = Windows.Media.Brushes.White
            Min_button.Height = 23
            Min_button.HorizontalAlignment = Windows.HorizontalAlignment.Right
            Min_button.Margin = New Thickness(2, 2, 2, 0)
            Min_button.VerticalAlignment = Windows.VerticalAlignment.Top
            Min_button.Width = 23
            Min_button.VerticalContentAlignment = Windows.VerticalAlignment.Bottom
            Min_button.BorderThickness = New Thickness(0)
            Min_button.FontSize = 13
            Min_button.ToolTip = "最小化"
            Min_button.Visibility = MinORMaxButton_show


            Max_button.Background = Windows.Media.Brushes.Transparent
            Max_button.Content = "□"
            Max_button.Foreground = Windows.Media.Brushes.White
            Max_button.Height = 23
            Max_button.HorizontalAlignment = Windows.HorizontalAlignment.Right
            Max_button.Margin = New Thickness(2, 2, 2, 0)
            Max_button.VerticalAlignment = Windows.VerticalAlignment.Top
            Max_button.Width = 23
            Max_button.VerticalContentAlignment = Windows.VerticalAlignment.Bottom
            Max_button.BorderThickness = New Thickness(0)
            Max_button.FontSize = 13
            Max_button.ToolTip = "最大化"
            Max_button.UseLayoutRounding = True
            Max_button.Visibility = MinORMaxButton_show

            Close_button.Background = Windows.Media.Brushes.Transparent
            Close_button.Content = "×"
            Close_button.Foreground = Windows.Media.Brushes.White
            Close_button.Height = 23
            Close_button.HorizontalAlignment = Windows.HorizontalAlignment.Right
            Close_button.Margin = New Thickness(2, 2, 5, 0)
            Close_button.VerticalAlignment = Windows.VerticalAlignment.Top
            Close_button.Width = 23
            Close_button.VerticalContentAlignment = Windows.VerticalAlignment.Bottom
            Close_button.BorderThickness = New Thickness(0)
            Close_button.FontSize = 13
            Close_button.ToolTip = "关闭"
            ' This second Background assignment replaces the Transparent set above, so the close
            ' button ends up red.
            Close_button.Background = Windows.Media.Brushes.Red

            ' SetResourceReference looks up the Button_TitleBar style dynamically. A theme loaded
            ' later by SetTheme therefore restyles these buttons without rebuilding the bar.
            Help_button.SetResourceReference(FrameworkElement.StyleProperty, "Button_TitleBar")
            Min_button.SetResourceReference(FrameworkElement.StyleProperty, "Button_TitleBar")
            Max_button.SetResourceReference(FrameworkElement.StyleProperty, "Button_TitleBar")
            Close_button.SetResourceReference(FrameworkElement.StyleProperty, "Button_TitleBar")


            ico_icowra.Children.Add(img_ico)
            ico_icowra.Children.Add(lab_ico)

            Help_wrappanel.Children.Add(Help_button)
            Help_wrappanel.Children.Add(Min_button)
            Help_wrappanel.Children.Add(Max_button)
            Help_wrappanel.Children.Add(Close_button)

            Border_Title.Child = Grid_Title
            Grid_Title.Children.Add(Help_wrappanel)
            ' The centred title text is added only when the bar is at least 54 pixels high, which
            ' is the default. Shorter bars show just the icon and buttons.
            If Title_Height >= 54 Then
                Grid_Title.Children.Add(Title_content)
            End If
            Grid_Title.Children.Add(ico_icowra)


            ParentContainer.Children.Add(Border_Title)

            ' Removing the system chrome makes this bar the window's only title bar and button
            ' set.
            Handle_Window.WindowStyle = WindowStyle.None

            If Not FrameControl Is Nothing Then
                ' The frame's top margin is fixed at 58 pixels to clear the 54-pixel default bar.
                ' It does not change with Title_Height.
                FrameControl.Margin = New Thickness(FrameControl.Margin.Left, 58, FrameControl.Margin.Right, FrameControl.Margin.Bottom)
            End If

            If IsHelp_button IsNot Nothing Then
                ' IsHelp_button is late-bound: it must expose a method named Sub_Help with a Click
                ' handler signature.
                AddHandler Help_button.Click, AddressOf IsHelp_button.Sub_Help
            End If

            ' The window, bar, desktop grid and the close, maximise and minimise buttons are
            ' passed to Title_Event. The object is not stored here.
            Dim myTitle_Event As New Title_Event(Handle_Window, Border_Title, Desktop_Grid, Close_button, Max_button, Min_button)

            CreateWindowTitleBar = True

            Exit Function
        Catch ex As Exception
            CreateWindowTitleBar = False

        End Try

    End Function

#Region "打印窗口传递值的全局变量定义"
    '打印窗口打开的时候用于记录报表类型的。
    '由于有很多打开的窗口都需要打印所以觉得有这么一个变量
    Public reportname As String = ""
    ''' <summary>
    ''' The SyncTempLate parameter named ReportType hides this module field inside that function, so
    ''' calls to SyncTempLate never read or change this global.
    ''' </summary>
    Public ReportType As String = ""
    Public ReportType_Tag As String = ""
    Public ab1 As String = ""
#End Region


#Region "增加序列号系列函数定义"
#Region "分解系列号"
    Public strBarCode As String
    Public strState As String
#End Region
#End Region

    '首先定义部门ID，用于修正用户信息的部门照片的时候使用
    Public DepartmentID As Guid
    ''' <summary>
    ''' StartTime and StopTime start as Nothing. A VB comparison with "" still treats them as empty.
    ''' </summary>
    Public StartTime As String = Nothing
    Public StopTime As String = Nothing

End Module
