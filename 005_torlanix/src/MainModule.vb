' Keeps program-wide state and helper routines for WPF windows. Dozens of public fields carry
' workflow, charge, test-item, login, GPS and style-path values between callers, and a Module
' keeps one copy of them for the whole process. The helpers switch a form's controls between edit
' and browse mode and commit or revert their bindings, write GPS values to XML files, query charge
' and template rows through one shared SVC.Service1 instance into the Charge_ fields, and read or
' write INI files through kernel32. Others draw a barcode bitmap, derive a 24-character number
' from hardware identifiers, merge XAML resource dictionaries chosen by numbers in set.xml into a
' window, and build a custom title bar. The style loaders and title-bar builders all open set.xml
' relative to the current working directory and expect a MemoryRecord root element, so that file
' must be present before any of them runs.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

''' <summary>
''' Members of a VB Module are implicitly Shared and can be used anywhere in the project without
''' qualification, so every field below is one process-wide variable that any window can read or
''' overwrite.
''' </summary>
Module MainModule
    ''' <summary>
    ''' The Flow_ fields share one copy across all callers and keep their values until something
    ''' overwrites them. Flow_ItemID and Flow_UnitID start as empty strings, while Flow_ReportNumber
    ''' and the untyped-initialised strings start as Nothing, so code reading them should treat both
    ''' as "not set".
    ''' </summary>
    Public Flow_ItemID As String = ""
    Public Flow_UnitID As String = ""
    Public Flow_ReportNumber As String = Nothing
    ''' <summary>
    ''' New Guid gives Guid.Empty, not a generated identifier, so this field needs an explicit
    ''' assignment before it identifies anything.
    ''' </summary>
    Public Flow_FlowId As New Guid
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

    ''' <summary>
    ''' A VB array declared with (n) has n+1 elements, indices 0 to n: these two arrays hold three
    ''' strings each and FLDQJC_Return_SitType holds five.
    ''' </summary>
    Public FLDQJC_Return_IndustryType(2) As String
    Public FLDQJC_Return_BranchType(2) As String
    Public FLDQJC_Return_SitType(4) As String

    ''' <summary>
    ''' The Charge_ fields are filled as a group by Extract_ChargedInformation and cleared as a
    ''' group by Resset_ChargedInformation. Charge_ID is cleared by the reset but never assigned by
    ''' the extract, so its value comes from other callers.
    ''' </summary>
    Public Charge_ID As String = Nothing
    Public Charge_BusinessType As String = Nothing
    Public Charge_LPSType As String = Nothing
    Public Charge_ProtectionGrade As String = Nothing
    Public Charge_ChargeItemType As String = Nothing
    Public Charge_ChargeStandard As String = Nothing
    Public Charge_ChargeUnit As String = Nothing
    Public Charge_IsCalculatedHeight As String = Nothing
    Public Charge_ChargeHight As String = Nothing
    Public Charge_IsCalculatedEnvironment As String = Nothing
    Public Charge_ItemEnvironment As String = Nothing
    ''' <summary>
    ''' The TestItem_ fields start as Nothing and nothing in this module reads or writes them.
    ''' </summary>
    Public TestItem_ProtectionGrade As String = Nothing
    Public TestItem_TemplateTag As String = Nothing
    Public TestItem_AddorEdit As String = Nothing
    Public TestItem_SequenceNumber As String = Nothing
    Public TestItem_ItemCategory2 As String = Nothing
    Public TestItem_TestItem As String = Nothing
    Public TestItem_TestStandard As String = Nothing
    Public TestItem_MeasureValue As String = Nothing
    Public TestItem_TestItemUnit As String = Nothing
    Public TestItem_ChargeTag As String = Nothing
    Public TestItem_ChargeItem As String = Nothing
    Public TestItem_ChargeUnit As String = Nothing
    Public TestItem_IsCalculatedHeight As String = Nothing
    Public TestItem_ChargeHight As String = Nothing
    Public TestItem_IsCalculatedEnvironment As String = Nothing
    Public TestItem_ItemEnvironment As String = Nothing
    Public TestItem_ChargeStandard As String = Nothing
    Public TestItem_ChargeStandardID As String = Nothing
    Public TestItem_ChargeUnitPrice As String = Nothing
    ''' <summary>
    ''' Declared with no As clause, so this field is typed Object.
    ''' </summary>
    Public RC_Normal
    Public Close_DialogResult As String
    Public ReportMonitoringItemName As String
    ''' <summary>
    ''' These Guid fields also start as Guid.Empty because New Guid does not generate a value.
    ''' </summary>
    Public SJSH_ItemID As New Guid
    Public SJSH_SubItemID As New Guid
    Public ItemID_HZ As New Guid
    Public SJSH_ItemNO As String = Nothing
    Public SJSH_AddNewData As String = Nothing
    Public SJSH_AddNewData_SubItemID As String = Nothing
    ''' <summary>
    ''' Array sizes follow the n+1 rule: DataType holds 11 strings, FLDQJC_UnitFileSite_String 41,
    ''' FLDQJC_Charge_UnitsFile and Industry_Type 6 each.
    ''' </summary>
    Public DataType(10) As String
    Public FLDQJC_UnitFileSite_String(40) As String
    Public FLDQJC_Charge_UnitsFile(5) As String
    Public Industry_Type(5) As String
    ''' <summary>
    ''' The GPS_ fields are the input of Load_GPSInfo, which writes all five, and of Load_GPSInfo1,
    ''' which writes only the first three; assign them before calling either routine.
    ''' </summary>
    Public GPS_N As String
    Public GPS_E As String
    Public GPS_Unitname As String
    Public GPS_BRName As String
    Public GPS_SiteName As String
    Public Maps_Filter As String
    Public reporttype_id As String

    Public DepartmentID As New Guid
    Public Frame_Progress As System.Windows.Controls.Frame                     '传递数据，用于进度条
    Public Window_Progress1 As System.Windows.Window                            '进度条

    ''' <summary>
    ''' Typed as window_operator rather than the general Window, unlike Window_Load1 below.
    ''' </summary>
    Public Window_Load As window_operator                                         '数据处理窗体，用于显示进度条
    Public Window_Load1 As System.Windows.Window                             '数据处理窗体，用于显示进度条


    ''' <summary>
    ''' Login and unit fields. Province and LicenseNumber are passed into every EXE_SQL_CAL call in
    ''' this module, and RegisterType is compared by CreateWindowTitleBar1 when it picks a
    ''' background image.
    ''' </summary>
    Public UserID As String
    Public LoginName As String
    Public post As String
    Public LoginPassword As String
    Public Fram_UP As System.Windows.Controls.Frame
    Public IsAdmin As Boolean
    Public UnitName As String = ""
    Public LoginNameUnit As String
    Public Department As String
    Public DepartmentName_String As String
    Public DepartmentID_String As String
    Public GroupTag As String
    Public LicenseNumber As String
    Public Province As String
    Public City As String
    Public District As String
    Public RegisterType As String
    Public sj_unit As String
    Public zg_unit As String
    Public unit_address As String
    Public unit_tel As String
    Public unitlogin_time As String
    Public unit_email As String
    Public Organization As String
    Public City_SJ As String
    Public district_Tag As String
    Public loadpage As String
    Public UpdateIndustry As String
    Public OperationLogID As String
    Public SJSH_ReportType As String
    Public SJSH_ItemName As String
    Public SJSH_ItemDescribe As String
    Public SJSH_SubItemContent As String
    Public Report_SerialNumber As String
    Public StartTime As String = Nothing
    Public StopTime As String = Nothing
    Public CurrentYear As String
    Public reportname As String = ""
    Public ReportType As String = ""
    Public ReportType_Tag As String = ""
    Public TestPopedom As String = ""
    Public LZDC_SelectedTab As String = ""
    Public strReportNumber As String = ""
    Public strReportType As String = ""
    Public strOperator As String = ""                             '上级审核信息审核人
    Public ReportMonitoring_UnitID As Guid
    Public FlowRecord_SerialNumber As String
    Public SerialNumber As String
    Public EquipmentState As String
    Public Equipment_CleanDegree As String
    Public strBarCode As String
    Public strState As String
    Public INIFile As String
    Public softwarename_check As String
    Public personal_safety As String
    ''' <summary>
    ''' Starts True and is passed as an argument to each EXE_SQL_CAL call in this module.
    ''' </summary>
    Public sp1 As Boolean = True
    ''' <summary>
    ''' Holds 11 strings, indices 0 to 10.
    ''' </summary>
    Public Equipment(10) As String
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
    ''' <summary>
    ''' Typed Object, so whatever is stored here is only checked at run time.
    ''' </summary>
    Public StyleValue As Object
    Public StyleNumber As String
    ''' <summary>
    ''' Each of these records the last XAML path that the matching style loader chose. Tab_Style1
    ''' fills Tab_FilePath, TextBox_Style fills Text_FilePath, Font_Style fills Label_FilePath,
    ''' DataGrid_Style, Window_Style, TextBlock_Style, Button_Style and ToolBar_Style fill theirs.
    ''' The path is stored before the file is opened, so it is set even when loading then fails.
    ''' </summary>
    Public Tab_FilePath As String
    Public Text_FilePath As String
    Public Label_FilePath As String
    Public DataGrid_FilePath As String
    Public Window_FilePath As String
    Public TextBlock_FilePath As String
    Public Button_FilePath As String
    Public ToolBar_FilePath As String
    ''' <summary>
    ''' Holds 17 strings, indices 0 to 16.
    ''' </summary>
    Public TJCX_Name(16) As String
    Public global_sql As String = ""

    '任务流程统计数目
    Public todo_YSJC1 As Integer = 0
    ''' <summary>
    ''' All counters start at zero and nothing in this module changes them; they are plain Integers
    ''' with no synchronisation.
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

    Public todo_SJPJ1 As Integer = 0
    Public todo_SJPJ2_XGKJ As Integer = 0
    Public todo_SJPJ2_ZXFL As Integer = 0

    Public todo_feedback As Integer = 0

#Region "    '流程类型"
    ''' <summary>
    ''' One SVC.Service1 instance is created when the module is first used and is shared by
    ''' SyncTempLate and Extract_ChargedInformation. sp is True and fills three argument positions
    ''' of each EXE_SQL_CAL call.
    ''' </summary>
    Private the_svc As New SVC.Service1 '本地服务
    Private sp As Boolean = True
#End Region

    ''' <summary>
    '''  统一设置控件的编辑/浏览状态
    ''' </summary>
    ''' <param name="container">目标容器</param>
    ''' <param name="isedit">True为编辑状态; False为浏览状态</param>
    ''' <remarks></remarks>
    Public Sub Is_Edit(ByVal container As Panel, ByVal isedit As Boolean)
        ' Only one nesting level is handled: the direct children of container that are WrapPanels
        ' are scanned, and controls placed directly in container, or nested deeper than those
        ' WrapPanels, are left as they are.
        Try
            Dim solid_BorderBrush As New System.Windows.Media.SolidColorBrush                '无边框时的边框着色
            Dim transprent_BorderBrush As New System.Windows.Media.SolidColorBrush       '有边框时的边框着色
            Dim yellow_background As New System.Windows.Media.SolidColorBrush             '背景色
            Dim black_background As New System.Windows.Media.SolidColorBrush             '背景色
            solid_BorderBrush.Color = Windows.Media.Color.FromRgb(0, 0, 0)
            transprent_BorderBrush.Color = Windows.Media.Color.FromRgb(0, 0, 0)
            yellow_background.Color = Windows.Media.Color.FromRgb(74, 200, 36)
            black_background.Color = Windows.Media.Color.FromRgb(255, 250, 118)
            ' The cast requires container to really be a WrapPanel; any other Panel raises
            ' InvalidCastException, so no control is changed and the Catch shows the message.
            container = CType(container, WrapPanel)
            For Each element In container.Children
                If TypeOf element Is WrapPanel Then
                    For Each subelement As UIElement In element.Children
                        If TypeOf subelement Is TextBox Then
                            ' TextBoxes use IsReadOnly instead of IsEnabled, so in browse mode
                            ' their text keeps its normal look and can still be selected and
                            ' copied.
                            CType(subelement, TextBox).IsReadOnly = Not isedit
                        End If
                        If TypeOf subelement Is ComboBox Then
                            ' ComboBoxes and CheckBoxes are disabled outright, which greys them,
                            ' because they have no read-only switch of their own.
                            CType(subelement, ComboBox).IsEnabled = isedit
                        End If
                        If TypeOf subelement Is DatePicker Then
                            ' Turning off hit testing makes the DatePicker ignore mouse clicks
                            ' while keeping its enabled appearance, unlike the disabled ComboBox
                            ' and CheckBox.
                            CType(subelement, DatePicker).IsHitTestVisible = isedit
                        End If
                        If TypeOf subelement Is CheckBox Then
                            CType(subelement, CheckBox).IsEnabled = isedit
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            ' Any failure, including the cast above, only shows a message box; the caller receives
            ' no error and some controls may already have been switched.
            MsgBox("在Is_Edit过程中出现错误，错误原因：" & ex.Message, vbCritical, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' 强制执行数据更新
    ''' </summary>
    ''' <param name="container"></param>
    ''' <remarks></remarks>
    Public Sub ExplicitUpdate(ByVal container As Panel)
        ' Pushes the current values of TextBoxes and CheckBoxes into their bound sources on
        ' demand; pair it with ExplicitUpdate_Cancel, which does the reverse.
        Try
            container = CType(container, WrapPanel)
            ' element has no declared type, so element.Children is resolved at run time. Expander,
            ' Border, Label and C1DataGrid children are skipped because they are not scanned this
            ' way; any other child without a Children collection raises and ends the loop in the
            ' Catch.
            For Each element In container.Children
                If TypeOf element Is Expander Then
                ElseIf TypeOf element Is Border Then
                ElseIf TypeOf element Is Label Then
                ElseIf TypeOf element Is C1.WPF.DataGrid.C1DataGrid Then
                Else
                    For Each subelement As UIElement In element.Children
                        If TypeOf subelement Is TextBox Then
                            ' UpdateSource copies the control's current value into the bound
                            ' source now, whatever update trigger the binding uses. Each scanned
                            ' TextBox and CheckBox needs a binding on that property: otherwise
                            ' GetBindingExpression returns Nothing, the call raises, and the
                            ' controls after it are not committed.
                            CType(subelement, TextBox).GetBindingExpression(TextBox.TextProperty).UpdateSource()
                        End If
                        If TypeOf subelement Is CheckBox Then
                            CType(subelement, CheckBox).GetBindingExpression(CheckBox.IsCheckedProperty).UpdateSource()
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            ' The message uses SoftWare_Name as its caption, unlike Is_Edit, which uses a fixed
            ' caption.
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads every bound TextBox text and CheckBox state from its source, discarding edits that
    ''' ExplicitUpdate has not committed.
    ''' </summary>
    Public Sub ExplicitUpdate_Cancel(ByVal container As Panel)
        Try
            container = CType(container, WrapPanel)
            ' The loop variable is typed WrapPanel, so every direct child of container must be a
            ' WrapPanel; a Label or Border child raises here and the remaining panels are not
            ' reverted.
            For Each element As WrapPanel In container.Children
                For Each subelement As UIElement In element.Children
                    If TypeOf subelement Is TextBox Then
                        ' UpdateTarget reads the source value back into the control. As in
                        ' ExplicitUpdate, a control without a binding on the property makes
                        ' GetBindingExpression return Nothing and the call raises.
                        CType(subelement, TextBox).GetBindingExpression(TextBox.TextProperty).UpdateTarget()
                    End If
                    If TypeOf subelement Is CheckBox Then
                        CType(subelement, CheckBox).GetBindingExpression(CheckBox.IsCheckedProperty).UpdateTarget()
                    End If
                Next
            Next
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the five GPS_ fields to database\GPS_SinglePoint\gps.xml under the current working
    ''' directory, replacing any earlier file. The result is one maps_info element holding gps_n,
    ''' gps_e, gps_unitname, gps_brname and gps_sitename child elements in that order.
    ''' </summary>
    Public Sub Load_GPSInfo()
        Try
            '写入到XML文件
            Dim gps_xml As New System.Xml.XmlTextWriter(System.IO.Directory.GetCurrentDirectory() & "\database\GPS_SinglePoint\gps.xml", Nothing)
            gps_xml.WriteStartDocument()
            ' Setting Formatting after WriteStartDocument still indents everything written
            ' afterwards, because indentation applies to each element as it is written.
            gps_xml.Formatting = Xml.Formatting.Indented
            gps_xml.WriteStartElement("maps_info")
            ' WriteElementString escapes characters such as < and & in the values, so unit and
            ' site names containing them still produce well-formed XML.
            gps_xml.WriteElementString("gps_n", GPS_N)
            gps_xml.WriteElementString("gps_e", GPS_E)
            gps_xml.WriteElementString("gps_unitname", GPS_Unitname)
            gps_xml.WriteElementString("gps_brname", GPS_BRName)
            gps_xml.WriteElementString("gps_sitename", GPS_SiteName)
            gps_xml.WriteEndElement()
            gps_xml.WriteEndDocument()
            ' Close flushes the buffered text to disk; if an earlier write raises, the Catch shows
            ' a message and the file may be left partly written.
            gps_xml.Close()
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' The return value is 0 in every path, so callers get the result through the two ByRef Short
    ''' arguments: the template's charge-standard id and charge tag, or 0 and 0 when there is no
    ''' template.
    ''' </summary>
    Public Function SyncTempLate(ByVal TestItem As String, ByVal ReportType As String, ByRef StrChargeStandardID As Short, ByRef StrChargeTag As Short) As Int16
        Try
            Dim DS As DataSet
            Dim DT As DataTable = Nothing
            Dim Mlen As Integer = 0
            Dim StrErr As String = ""
            ' Both halves of the AndAlso are the same test, so the branch runs when TestItem or
            ' ReportType is empty or only spaces. Trim turns Nothing into an empty string, so a
            ' Nothing argument counts as blank too.
            If (Len(Trim(TestItem)) = 0 Or Len(Trim(ReportType)) = 0) AndAlso (Len(Trim(TestItem)) = 0 Or Len(Trim(ReportType)) = 0) Then
                MsgBox("SyncTempLate:没有要同步的项目！", vbInformation, "提示")
                StrChargeStandardID = 0
                StrChargeTag = 0
                Return (0)
            End If
            ' Each single quote in the arguments is doubled so values such as O'Neil stay inside
            ' their SQL literals. Ordering by SequenceNumber makes row 0 the template entry with
            ' the lowest sequence number when several match.
            DS = the_svc.EXE_SQL_CAL("", "SELECT * FROM DD_ReportType_TestItem_private where ReportTypeName='" & Replace(ReportType, "'", "''") & "' and  TestItem='" & Replace(TestItem, "'", "''") & "' order by SequenceNumber ", StrErr, Mlen, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            ' Success is recognised only by this exact status text from the service; any other
            ' text, including an empty one, is treated as failure and both outputs become 0.
            If StrErr = "执行成功！" Then
                DT = DS.Tables(0)
                If DT.Rows.Count > 0 Then '有模板
                    ' CShort raises for a DBNull value or a number outside -32768..32767. The
                    ' Catch then returns 0 and leaves both outputs holding whatever the caller
                    ' passed in.
                    StrChargeStandardID = CShort(DT.Rows(0)("Chargestandardid"))
                    StrChargeTag = CShort(DT.Rows(0)("ChargeTag"))
                Else
                    StrChargeStandardID = 0
                    StrChargeTag = 0
                End If
            Else
                StrChargeStandardID = 0
                StrChargeTag = 0
            End If
            Return (0)
        Catch ex As Exception
            ' On an exception the ByRef outputs are not reset here, so callers that need 0 on
            ' failure should set them before the call.
            Return (0)
        End Try

    End Function

    ''' <summary>
    ''' Looks up one row of dd_chargestandard by numeric id and copies its columns into the Charge_
    ''' fields. The fee column that becomes Charge_ChargeStandard depends on ProtectionGrade. Fields
    ''' are only overwritten when a row is found, so call Resset_ChargedInformation first if stale
    ''' values must not survive a failed lookup.
    ''' </summary>
    Public Sub Extract_ChargedInformation(ByVal ChargeID As String, ByVal ProtectionGrade As String)
        Try
            ' A blank ChargeID or ProtectionGrade (Nothing counts as blank) shows the
            ' missing-dictionary message and leaves every Charge_ field unchanged.
            If (Len(Trim(ChargeID)) = 0 Or Len(Trim(ProtectionGrade)) = 0) Then
                MsgBox("收费标准数据字典信息丢失！", vbInformation, "提示")
                Exit Sub
            End If
            Dim DT As DataTable = Nothing
            Dim Mlen As Integer = 0                                      'Access返回sql影响行数
            Dim StrErr As String = ""
            Dim DBConnection As New Class_DataOpt(SYS_DBConnection.ConntionString_SQL)
            Dim DS As DataSet
            ' CLng turns ChargeID into a number before it enters the SQL, so "12" becomes "select
            ' * from dd_chargestandard where id=12". A non-numeric ChargeID such as "A1" raises
            ' here and the Catch reports it.
            DS = the_svc.EXE_SQL_CAL("", "select * from dd_chargestandard where id=" & CLng(ChargeID), StrErr, Mlen, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            DT = DS.Tables(0)
            If DT.Rows.Count > 0 Then
                ' ProtectionGrade must equal one of the four grade strings exactly to pick the
                ' matching FeeScale column. Any other text assigns 0, which becomes the string "0"
                ' because Charge_ChargeStandard is a String.
                Select Case ProtectionGrade
                    Case "第一类"
                        Charge_ChargeStandard = DT.Rows(0)("FeeScale_FirstKind")
                    Case "第二类"
                        Charge_ChargeStandard = DT.Rows(0)("FeeScale_SecondKind")
                    Case "第三类"
                        Charge_ChargeStandard = DT.Rows(0)("FeeScale_ThirdKind")
                    Case "第四类"
                        Charge_ChargeStandard = DT.Rows(0)("FeeScale_FourthKind")
                    Case Else
                        Charge_ChargeStandard = 0
                End Select
                ' Assigning a DBNull column to a String raises an InvalidCastException. A NULL in
                ' any of these columns therefore stops the copy part-way: fields already assigned
                ' keep their new values, later ones keep their old ones, and the Catch shows the
                ' error.
                Charge_BusinessType = DT.Rows(0)("BusinessType")
                Charge_LPSType = DT.Rows(0)("LPSType")
                Charge_ProtectionGrade = DT.Rows(0)("ProtectionGrade")
                Charge_ChargeItemType = DT.Rows(0)("ChargeItem")
                Charge_ChargeUnit = DT.Rows(0)("ChargeUnit")
                Charge_IsCalculatedHeight = DT.Rows(0)("IsCalculatedHeight")
                Charge_ChargeHight = DT.Rows(0)("ChargeHight")
                Charge_IsCalculatedEnvironment = DT.Rows(0)("IsCalculatedEnvironment")
                Charge_ItemEnvironment = DT.Rows(0)("ItemEnvironment")
            Else
                ' No row for the id shows the same missing-dictionary message as blank input, and
                ' the Charge_ fields keep their previous values.
                MsgBox("收费标准数据字典信息丢失！", vbInformation, "提示")
            End If
        Catch ex2 As Exception
            MsgBox("在从收费标准数据字典中提取收费信息时出现错误！" & vbCr & "错误位置：Extract_ChargedInformation，错误原因：" & ex2.Message & "！", MsgBoxStyle.Critical, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' Sets every Charge_ field, Charge_ID included, back to Nothing. Use it so values from an
    ''' earlier Extract_ChargedInformation call are not mistaken for the result of a later lookup
    ''' that found nothing.
    ''' </summary>
    Public Sub Resset_ChargedInformation()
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
    ''' <summary>
    ''' Concatenates the CPU id and the disk volume serial number returned by SYS_GetHardwareID and
    ''' keeps the first 24 characters. There is no Try here: a combined string shorter than 24
    ''' characters makes Substring raise straight to the caller.
    ''' </summary>
    Function getMNum() As String
        Dim tmp As String = SYS_GetHardwareID.GetCpuID() + SYS_GetHardwareID.GetDiskVolumeSerialNumber()
        Dim num As String = tmp.Substring(0, 24)
        Return num
    End Function
    ''' <summary>
    ''' Holds 127 entries, indices 0 to 126, and each is used as a lookup by character code in
    ''' getRNum.
    ''' </summary>
    Public intCode(126) As Integer
    ''' <summary>
    ''' Fills indices 1 to 126 with i Mod 9, a value from 0 to 8, so intCode(65) = 2 and intCode(57)
    ''' = 3. Index 0 is never assigned and stays 0. Running it again gives the same table, so
    ''' getRNum can call it every time.
    ''' </summary>
    Sub setIntCode()
        Dim i As Integer
        For i = 1 To intCode.Length - 1 Step 1
            intCode(i) = i Mod 9
        Next
    End Sub
    ''' <summary>
    ''' Charcode and intNumber each have 25 slots. getRNum uses only indices 1 to 24, one per
    ''' character of the 24-character machine number, and slot 0 stays unused.
    ''' </summary>
    Public intNumber(24) As Integer
    Public Charcode(24) As Char
    ''' <summary>
    ''' Turns the 24-character machine number into another 24-character string, one character at a
    ''' time, so the same hardware always gives the same result.
    ''' </summary>
    Function getRNum() As String
        setIntCode()
        Dim str As String = getMNum()
        Dim rNum As String = ""
        For i As Integer = 1 To Charcode.Length - 1 Step 1
            ' Charcode(i) holds character i-1 of the machine number, because the arrays are used
            ' from index 1 while Substring counts from 0.
            Charcode(i) = Convert.ToChar(str.Substring(i - 1, 1))
        Next
        For i As Integer = 1 To intNumber.Length - 1 Step 1
            ' Each character code gains its own Mod 9 offset from intCode. 'A' (65) becomes 65 + 2
            ' = 67 and 'F' (70) becomes 70 + 7 = 77.
            intNumber(i) = intCode(Convert.ToInt32(Charcode(i))) + Convert.ToInt32(Charcode(i))
        Next
        rNum = ""
        ' Sums that land on a digit (48-57), an upper-case letter (65-90) or a lower-case letter
        ' (97-122) are kept as they are. Sums above 122 lose 10, and every other sum loses 9.
        For i As Integer = 1 To intNumber.Length - 1
            If intNumber(i) >= 48 AndAlso intNumber(i) <= 57 Then
                rNum = rNum & Convert.ToChar(intNumber(i)).ToString
            ElseIf intNumber(i) >= 65 AndAlso intNumber(i) <= 90 Then
                rNum = rNum & Convert.ToChar(intNumber(i)).ToString
            ElseIf intNumber(i) >= 97 AndAlso intNumber(i) <= 122 Then
                rNum = rNum & Convert.ToChar(intNumber(i)).ToString
            Else
                If intNumber(i) > 122 Then
                    ' Worked cases: 'z' (122) gives 122 + 5 = 127, which is above 122, so 117 'u'.
                    ' 'Y' (89) gives 89 + 8 = 97, which is kept as 'a'.
                    rNum = rNum & Convert.ToChar(intNumber(i) - 10).ToString
                Else
                    ' Worked case: '9' (57) gives 57 + 3 = 60, which lies between the digit and
                    ' letter ranges, so 60 - 9 = 51, the character '3'.
                    rNum = rNum & Convert.ToChar(intNumber(i) - 9).ToString
                End If
            End If
        Next
        Return rNum
    End Function
    ''' <summary>
    ''' A usage counter kept in the UseTimes value under HKEY_LOCAL_MACHINE\SOFTWARE\angel. It shows
    ''' the trial notices, creates the value at 0 when reading fails, then adds one per call while
    ''' the count is under 3000000. At or above that it only shows a warning and returns normally.
    ''' </summary>
    Private Sub thCheckRegist2()

        MessageBox.Show("您现在使用的是试用版，该软件可以免费试用3000000次！", "提示", MessageBoxButton.OK, MessageBoxImage.Information)
        Dim Times As Integer
        Try
            ' The third GetValue argument is the result when the key exists but UseTimes does not.
            ' DirectCast needs the stored value to be a boxed Integer (a DWORD), so any other
            ' stored type raises and leads to the Catch.
            Times = DirectCast(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\angel", "UseTimes", 0), Integer)
            MessageBox.Show("感谢您已使用了" & Times & "次", "提示", MessageBoxButton.OK, MessageBoxImage.Information)
        Catch ex As Exception
            ' Creates or resets UseTimes as a DWORD holding 0. Writing under HKEY_LOCAL_MACHINE
            ' normally needs administrative rights, and a failure here is not caught, so it
            ' reaches the caller.
            Microsoft.Win32.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\angel", "UseTimes", 0, Microsoft.Win32.RegistryValueKind.DWord)
            MessageBox.Show("欢迎新用户使用本软件", "提示", MessageBoxButton.OK, MessageBoxImage.Information)
        End Try
        ' Read again so both paths, the existing value and the one just created, are counted the
        ' same way.
        Times = DirectCast(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\angel", "UseTimes", 0), Integer)
        If Times < 3000000 Then '每次加1
            Dim sTimes As Integer = Times + 1
            ' With no value kind given, SetValue stores an Integer as a DWORD, matching the type
            ' written in the Catch. This call is also outside the Try.
            Microsoft.Win32.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\angel", "UseTimes", sTimes)
        Else
            MessageBox.Show("试用次数已到", "警告", MessageBoxButton.OK, MessageBoxImage.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Declare binds the ANSI entry points of kernel32's profile functions, so strings are
    ''' converted to the system code page. A ByVal String parameter in a Declare statement is still
    ''' marshalled so the API can write into it, which GetINI relies on for lpReturnedString.
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    '函数名：GetINI
    '功能：取得INI文件指定Section的指定Key所在行的值
    Public Function GetINI( _
                               ByVal Section As String, _
                               ByVal AppName As String, _
                               ByVal lpDefault As String, _
                               ByVal FileName As String) As String

        ' Reads one key from one section of an INI file and returns lpDefault when the key is
        ' absent. A FileName without a folder path is looked up by the API in the Windows
        ' directory, not the current directory. On an exception the message is shown and the
        ' function returns Nothing.
        Try
            Dim temp As String = ""
            ' LSet pads the empty string to 256 spaces, which gives the API a 256-character
            ' buffer; nSize is taken from its length so the API never writes past it.
            temp = LSet(temp, 256)
            ' The copied-character count that the API returns is ignored; the code finds the end
            ' of the value by looking for the terminator instead.
            GetPrivateProfileString(Section, AppName, lpDefault, temp, Len(temp), FileName)
            ' The API ends the value with Chr(0), so only the text before it is kept. For the
            ' value abc the buffer starts abc, then Chr(0), then the leftover spaces; InStr finds
            ' the terminator at 4 and Left returns 3 characters, "abc".
            GetINI = Left(temp, InStr(temp, Chr(0)) - 1)
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Function

    ''' <summary>
    ''' lpDefault is the value written, not a fallback. WritePrivateProfileString returns nonzero on
    ''' success and 0 on failure, so a caller checking for success should test for a nonzero result.
    ''' The API deletes the key when the value is Nothing and the whole section when AppName is
    ''' Nothing.
    ''' </summary>
    Public Function WriteINI( _
                               ByVal Section As String, _
                               ByVal AppName As String, _
                               ByVal lpDefault As String, _
                               ByVal FileName As String _
                               ) As Long
        Try
            WriteINI = WritePrivateProfileString(Section, AppName, lpDefault, FileName)
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Function
    ''' <summary>
    ''' Writes database\gps.xml under the current working directory by hand with a StreamWriter,
    ''' replacing any earlier contents. Only GPS_N, GPS_E and GPS_Unitname are written; Load_GPSInfo
    ''' is the routine that also writes the branch and site names.
    ''' </summary>
    Public Sub Load_GPSInfo1()
        Try
            Dim gps As New IO.FileInfo(System.IO.Directory.GetCurrentDirectory() + "\database\gps.xml")
            ' Create returns an open stream that must be closed straight away, otherwise
            ' CreateText below cannot open the same file. Refresh updates the cached FileInfo
            ' state after the file is made.
            If gps.Exists = False Then
                gps.Create().Close()
                gps.Refresh()
            End If
            Dim str As String = ""
            ' CreateText truncates an existing file and writes UTF-8, which matches the encoding
            ' named in the declaration written next.
            Dim m As System.IO.StreamWriter = gps.CreateText()
            str = "<?xml version=""1.0"" encoding=""utf-8""?>"
            m.WriteLine(str)
            m.WriteLine("<maps_info>")
            ' SecurityElement.Escape replaces <, >, &, quotes and apostrophes with XML entities,
            ' so values such as "A&B" stay well-formed inside the hand-built tags.
            m.WriteLine("<gps_n>" + System.Security.SecurityElement.Escape(GPS_N) + "</gps_n>")
            m.WriteLine("<gps_e>" + System.Security.SecurityElement.Escape(GPS_E) + "</gps_e>")
            m.WriteLine("<gps_unitname>" + System.Security.SecurityElement.Escape(GPS_Unitname) + "</gps_unitname>")
            m.WriteLine("</maps_info>")
            m.Flush()
            m.Close()
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' 条形码生成
    ''' </summary>
    ''' <param name="strSource"></param>
    ''' <returns></returns>
    ''' 
    Public Function GetCode39(ByVal strSource As String) As System.Drawing.Bitmap
        Try

            ' width is both the left margin of 5 pixels and the x position where the next element
            ' is drawn. height is the top offset, and heigher1 is the bar height.
            Dim width As Integer = 5, height As Integer = 0, heigher1 As Integer = 32
            ' A narrow element is 1 pixel and a wide element 2 pixels. length is the character
            ' count of the input, measured before the start and stop patterns are added.
            Dim stripeWidth As Integer = 2, stripeWidthHalf As Integer = 1, length As Integer = strSource.Length
            Dim i As Integer, j As Integer
            ' coded starts with the same pattern as the last entry of the table, the one for '*',
            ' which serves as the start pattern.
            Dim coded As String = "010010100"
            ' The position of a character in data selects the pattern with the same index in code;
            ' both hold 44 entries, so their order must stay in step. In each pattern '1' is drawn
            ' wide and '0' narrow.
            Dim data As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ-. $/+%*"
            Dim code() As String = {
                "000110100",
                "100100001",
                "001100001",
                "101100000",
                "000110001",
                "100110000",
                "001110000",
                "000100101",
                "100100100",
                "001100100",
                "100001001",
                "001001001",
                "101001000",
                "000011001",
                "100011000",
                "001011000",
                "000001101",
                "100001100",
                "001001100",
                "000011100",
                "100000011",
                "001000011",
                "101000010",
                "000010011",
                "100010010",
                "001010010",
                "000000111",
                "100000110",
                "001000110",
                "000010110",
                "110000001",
                "011000001",
                "111000000",
                "010010001",
                "110010000",
                "011010000",
                "010000101",
                "110000100",
                "011000100",
                "010101000",
                "010100010",
                "010001010",
                "000101010",
                "010010100"
        }
            ' Lower-case input is upper-cased first, so "abc" encodes as "ABC".
            strSource = strSource.ToUpper()
            ' The width allows 13 pixels per character plus the start and stop patterns, plus 5
            ' pixels per side: 3 wide elements (6 px), 6 narrow ones and a 1-pixel gap (7 px). For
            ' "AB" that is 13 x 4 + 10 = 62 pixels.
            Dim mybit As New System.Drawing.Bitmap((stripeWidth * 3 + stripeWidthHalf * 7) * (length + 2) + width * 2, heigher1 + height * 2)
            Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(mybit)
            ' The whole bitmap is painted white first, so spaces and margins need no drawing of
            ' their own.
            g.FillRectangle(System.Drawing.Brushes.White, 0, 0, mybit.Width, mybit.Height)
            For j = 0 To length - 1
                ' A character missing from data, or a '*' (reserved for start and stop), draws the
                ' red message at the top-left and returns at once, so no bars are drawn.
                If data.IndexOf(strSource(j)) = -1 OrElse strSource(j) = "*"c Then
                    g.DrawString("含有非法字元", System.Drawing.SystemFonts.DefaultFont, System.Drawing.Brushes.Red, width, height)
                    g.Dispose()
                    Return mybit
                End If
                ' Each character adds a narrow "0" gap followed by its 9-element pattern. That
                ' makes each block 10 elements long, so the even/odd colouring below stays aligned
                ' from character to character.
                coded = String.Format("{0}0{1}", coded, code(data.IndexOf(strSource(j))))
            Next
            ' Appends the narrow gap and the stop pattern, which equals the start pattern.
            coded = String.Format("{0}0010010100", coded)
            length = coded.Length
            For j = 0 To length - 1
                If coded(j) = "1"c Then
                    i = stripeWidth
                Else
                    i = stripeWidthHalf
                End If
                ' Even positions are bars (black) and odd positions spaces (white). For "AB" the
                ' start pattern is drawn at x = 5, the first gap falls at index 9 (white), and A's
                ' pattern starts at index 10 (black). The drawing ends at x = 57 of the 62-pixel
                ' width.
                g.FillRectangle(If((j Mod 2 = 0), System.Drawing.Brushes.Black, System.Drawing.Brushes.White), width, height, i, heigher1)
                width += i
            Next
            g.Dispose()
            Return mybit
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Function

#Region "修改样式"

    ''' <summary>
    ''' 主题
    ''' </summary>
    ''' <param name="Window_Name"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetTheme(ByRef Window_Name) As Boolean
        Try
            Dim themefile As String
            Dim theme As String = "0"
            Dim DocObj As New Xml.XmlDocument
            ' set.xml is resolved against the current working directory, while the theme files
            ' below are resolved against the application folder.
            DocObj.Load("set.xml")
            ' SelectSingleNode returns Nothing when there is no MemoryRecord element, and reading
            ' ChildNodes then raises, so the function returns False.
            Dim RootNode As Xml.XmlNodeList = DocObj.SelectSingleNode("MemoryRecord").ChildNodes
            For Each subnode As Xml.XmlNode In RootNode
                If subnode.Name = "Theme" Then
                    theme = subnode.InnerText
                    ' Comparing the string with 0 converts it to a number; text that is not
                    ' numeric raises and the function returns False. A negative value is replaced
                    ' by the string "0". If several Theme nodes exist, the last one wins.
                    If theme < 0 Then
                        theme = 0
                    End If
                End If
            Next
            themefile = ""
            ' Themes 0 and 1 load the same file. Numbers without a Case, such as 18 or 22, leave
            ' themefile empty, so the stream below opens the application folder itself, which
            ' fails, and the function returns False.
            Select Case CInt(theme)
                Case 0
                    themefile = "resources/base_theme/Theme.xaml"
                Case 1
                    themefile = "resources/base_theme/Theme.xaml"
                Case 2
                    themefile = "resources/BureauBlue/Theme.xaml"
                Case 3
                    themefile = "resources/ExpressionDark/Theme.xaml"
                Case 4
                    themefile = "resources/DavesGlossyControls/Theme.xaml"
                Case 5
                    themefile = "resources/BubbleCreme/Theme.xaml"
                Case 6
                    themefile = "resources/ExpressionLight/Theme.xaml"
                Case 7
                    themefile = "resources/RainierOrange/Theme.xaml"
                Case 8
                    themefile = "resources/RainierPurple/Theme.xaml"
                Case 9
                    themefile = "resources/RainierRadialBlue/Theme.xaml"
                Case 10
                    themefile = "resources/ShinyBlue/Theme.xaml"
                Case 11
                    themefile = "resources/ShinyDarkGreen/Theme.xaml"
                Case 12
                    themefile = "resources/ShinyDarkPurple/Theme.xaml"
                Case 13
                    themefile = "resources/ShinyDarkTeal/Theme.xaml"
                Case 14
                    themefile = "resources/ShinyRed/Theme.xaml"
                Case 15
                    themefile = "resources/TwilightBlue/Theme.xaml"
                Case 16
                    themefile = "resources/UXMusingsBubblyBlue/Theme.xaml"
                Case 17
                    themefile = "resources/UXMusingsGreen/Theme.xaml"

                Case 19
                    themefile = "resources/UXMusingsRoughGreen/Theme.xaml"
                Case 20
                    themefile = "resources/UXMusingsRoughRed/Theme.xaml"
                Case 21
                    themefile = "resources/WhistlerBlue/Theme.xaml"
            End Select

            ' ApplicationBase ends with a folder separator, so concatenating the relative path
            ' works; Windows accepts the forward slashes. OpenOrCreate creates a missing theme
            ' file as an empty file, and XamlReader.Load then raises, so the call returns False.
            Using xaml_stream_Overlay1 As New System.IO.FileStream(System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + themefile, System.IO.FileMode.OpenOrCreate)

                ' Window_Name is untyped, so Resources is looked up at run time and any element
                ' with a Resources property works. Each call appends one more merged dictionary,
                ' and WPF uses the dictionary added last when keys repeat, so repeated calls keep
                ' stacking copies.
                Window_Name.Resources.MergedDictionaries.Add(Windows.Markup.XamlReader.Load(xaml_stream_Overlay1))
            End Using

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' 窗体样式
    ''' </summary>
    ''' <param name="Window_Name">窗体名称</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Window_Style(ByRef Window_Name) As Boolean
        ' Same pattern as SetTheme, reading the ControlStyle node: 1 selects the modified window
        ' style, and 0, any other number or a missing node selects the default.
        Try
            Dim Window_Filename As String
            Dim Window_Style_ As String = "0"
            Dim DocObj As New Xml.XmlDocument
            DocObj.Load("set.xml")
            Dim RootNode As Xml.XmlNodeList = DocObj.SelectSingleNode("MemoryRecord").ChildNodes
            For Each subnode As Xml.XmlNode In RootNode
                If subnode.Name = "ControlStyle" Then
                    Window_Style_ = subnode.InnerText
                    If Window_Style_ < 0 Then
                        Window_Style_ = 0
                    End If
                End If
            Next
            Window_Filename = ""
            Select Case CInt(Window_Style_)
                Case 0
                    Window_Filename = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\WindowStyle\Default\WindowStyle_Default.xaml"
                Case 1
                    Window_Filename = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\WindowStyle\ModifyStyle\WindowStyle_Modify.xaml"
                Case Else
                    Window_Filename = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\WindowStyle\Default\WindowStyle_Default.xaml"
            End Select
            ' Stored before the file is opened, so Window_FilePath names the chosen file even if
            ' loading it fails.
            Window_FilePath = Window_Filename
            ' A missing style file is created empty by OpenOrCreate and loading it raises, so the
            ' function returns False.
            Using Window_Stream As New System.IO.FileStream(Window_Filename, System.IO.FileMode.OpenOrCreate)
                Window_Name.Resources.MergedDictionaries.Add(Windows.Markup.XamlReader.Load(Window_Stream))
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' 控件样式
    ''' </summary>
    ''' <param name="Window_Name">窗体名称</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Font_Style(ByRef Window_Name) As Boolean
        ' Reads the FontStyle node and merges the default or modified font dictionary; 1 selects
        ' the modified file, everything else the default one.
        Try
            Dim Window_FilePath1 As String
            Dim Window_Style_ As String = "0"
            Dim DocObj As New Xml.XmlDocument
            DocObj.Load("set.xml")
            Dim RootNode As Xml.XmlNodeList = DocObj.SelectSingleNode("MemoryRecord").ChildNodes
            For Each subnode As Xml.XmlNode In RootNode
                If subnode.Name = "FontStyle" Then
                    Window_Style_ = subnode.InnerText
                    If Window_Style_ < 0 Then
                        Window_Style_ = 0
                    End If
                End If
            Next
            Window_FilePath1 = ""
            Select Case CInt(Window_Style_)
                Case 0
                    Window_FilePath1 = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\FontStyle\Default\Default1.xaml"
                Case 1
                    Window_FilePath1 = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\FontStyle\ModifyStyle\ModifyStyle.xaml"
                Case Else
                    Window_FilePath1 = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\FontStyle\Default\Default1.xaml"
            End Select
            ' The chosen font file path is recorded in Label_FilePath, not in a font-named field.
            Label_FilePath = Window_FilePath1
            Using Window_Stream As New System.IO.FileStream(Window_FilePath1, System.IO.FileMode.OpenOrCreate)
                Window_Name.Resources.MergedDictionaries.Add(Windows.Markup.XamlReader.Load(Window_Stream))
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Tab&面板样式
    ''' </summary>
    ''' <param name="Window_Name">窗体名称</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Tab_Style1(ByRef Window_Name) As Boolean
        ' Reads TabControlStyle and chooses among three tab dictionaries: 1 and 2 select their own
        ' files, and 0 or any other number the default.
        Try
            Dim Window_FileName As String
            Dim Window_Style_ As String = "0"
            Dim DocObj As New Xml.XmlDocument
            DocObj.Load("set.xml")
            Dim RootNode As Xml.XmlNodeList = DocObj.SelectSingleNode("MemoryRecord").ChildNodes
            For Each subnode As Xml.XmlNode In RootNode
                If subnode.Name = "TabControlStyle" Then
                    Window_Style_ = subnode.InnerText
                    If Window_Style_ < 0 Then
                        Window_Style_ = 0
                    End If
                End If
            Next
            Window_FileName = ""
            Select Case CInt(Window_Style_)
                Case 0
                    Window_FileName = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\WindowStyle\TabControlStyle\Tab_Default.xaml"
                Case 1
                    Window_FileName = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\WindowStyle\TabControlStyle\Tab_Style_1.xaml"
                Case 2
                    Window_FileName = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\WindowStyle\TabControlStyle\Tab_Style_2.xaml"
                Case Else
                    Window_FileName = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\WindowStyle\TabControlStyle\Tab_Default.xaml"
            End Select
            ' Tab_FilePath keeps the chosen path for other callers. CreateWindowTitleBar1 reads
            ' the same TabControlStyle number to choose its title text style.
            Tab_FilePath = Window_FileName
            Using Window_Stream As New System.IO.FileStream(Window_FileName, System.IO.FileMode.OpenOrCreate)
                Window_Name.Resources.MergedDictionaries.Add(Windows.Markup.XamlReader.Load(Window_Stream))
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' 文本框样式
    ''' </summary>
    ''' <param name="Window_Name">窗体名称</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TextBox_Style(ByRef Window_Name) As Boolean
        ' Reads TextBoxStyle, but every Case resolves to the same default file, so the number only
        ' matters in that non-numeric text makes the function return False.
        Try
            Dim Window_FileName As String
            Dim Window_Style_ As String = "0"
            Dim DocObj As New Xml.XmlDocument
            DocObj.Load("set.xml")
            Dim RootNode As Xml.XmlNodeList = DocObj.SelectSingleNode("MemoryRecord").ChildNodes
            For Each subnode As Xml.XmlNode In RootNode
                If subnode.Name = "TextBoxStyle" Then
                    Window_Style_ = subnode.InnerText
                    If Window_Style_ < 0 Then
                        Window_Style_ = 0
                    End If
                End If
            Next
            Window_FileName = ""
            Select Case CInt(Window_Style_)
                Case 0
                    Window_FileName = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\WindowStyle\TextBoxStyle\TextBox_DefaultStyle.xaml"
                Case 1
                    Window_FileName = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\WindowStyle\TextBoxStyle\TextBox_DefaultStyle.xaml"
                Case Else
                    Window_FileName = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\WindowStyle\TextBoxStyle\TextBox_DefaultStyle.xaml"
            End Select
            Text_FilePath = Window_FileName
            Using Window_Stream As New System.IO.FileStream(Window_FileName, System.IO.FileMode.OpenOrCreate)
                Window_Name.Resources.MergedDictionaries.Add(Windows.Markup.XamlReader.Load(Window_Stream))
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' GridData样式
    ''' </summary>
    ''' <param name="Window_Name">窗体名称</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DataGrid_Style(ByRef Window_Name) As Boolean
        ' Same pattern for GridDataStyle: every Case loads DataGrid_DefaultStyle.xaml and records
        ' it in DataGrid_FilePath.
        Try
            Dim Window_Style_ As String = "0"
            Dim DocObj As New Xml.XmlDocument
            DocObj.Load("set.xml")
            Dim RootNode As Xml.XmlNodeList = DocObj.SelectSingleNode("MemoryRecord").ChildNodes
            For Each subnode As Xml.XmlNode In RootNode
                If subnode.Name = "GridDataStyle" Then
                    Window_Style_ = subnode.InnerText
                    If Window_Style_ < 0 Then
                        Window_Style_ = 0
                    End If
                End If
            Next
            Dim Window_FileName As String = ""
            Select Case CInt(Window_Style_)
                Case 0
                    Window_FileName = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\WindowStyle\DataGridStyle\DataGrid_DefaultStyle.xaml"
                Case 1
                    Window_FileName = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\WindowStyle\DataGridStyle\DataGrid_DefaultStyle.xaml"
                Case Else
                    Window_FileName = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\WindowStyle\DataGridStyle\DataGrid_DefaultStyle.xaml"
            End Select
            DataGrid_FilePath = Window_FileName
            Using Window_Stream As New System.IO.FileStream(Window_FileName, System.IO.FileMode.OpenOrCreate)
                Window_Name.Resources.MergedDictionaries.Add(Windows.Markup.XamlReader.Load(Window_Stream))
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Button样式
    ''' </summary>
    ''' <param name="Window_Name">窗体名称</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Button_Style(ByRef Window_Name) As Boolean
        ' Reads ButtonStyle and always merges Button_DefaultStyle.xaml from the ButtonSytle
        ' folder, spelled as it stands on disk. The title-bar builders below look up their button
        ' style by resource key, so they pick it up once it is merged.
        Try
            Dim Window_FilePath1 As String
            Dim Window_Style_ As String = "0"
            Dim DocObj As New Xml.XmlDocument
            DocObj.Load("set.xml")
            Dim RootNode As Xml.XmlNodeList = DocObj.SelectSingleNode("MemoryRecord").ChildNodes
            For Each subnode As Xml.XmlNode In RootNode
                If subnode.Name = "ButtonStyle" Then
                    Window_Style_ = subnode.InnerText
                    If Window_Style_ < 0 Then
                        Window_Style_ = 0
                    End If
                End If
            Next
            Window_FilePath1 = ""
            Select Case CInt(Window_Style_)
                Case 0
                    Window_FilePath1 = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\WindowStyle\ButtonSytle\Button_DefaultStyle.xaml"
                Case 1
                    Window_FilePath1 = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\WindowStyle\ButtonSytle\Button_DefaultStyle.xaml"
                Case Else
                    Window_FilePath1 = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\WindowStyle\ButtonSytle\Button_DefaultStyle.xaml"
            End Select
            Button_FilePath = Window_FilePath1
            Using Window_Stream As New System.IO.FileStream(Window_FilePath1, System.IO.FileMode.OpenOrCreate)
                Window_Name.Resources.MergedDictionaries.Add(Windows.Markup.XamlReader.Load(Window_Stream))
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' TextBlock样式
    ''' </summary>
    ''' <param name="Window_Name">窗体名称</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TextBlock_Style(ByRef Window_Name) As Boolean
        ' Reads TextBlockStyle; all Cases load TextBlock_DefaultStyle.xaml and the path is stored
        ' in TextBlock_FilePath.
        Try
            Dim Window_FileName As String
            Dim Window_Style_ As String = "0"
            Dim DocObj As New Xml.XmlDocument
            DocObj.Load("set.xml")
            Dim RootNode As Xml.XmlNodeList = DocObj.SelectSingleNode("MemoryRecord").ChildNodes
            For Each subnode As Xml.XmlNode In RootNode
                If subnode.Name = "TextBlockStyle" Then
                    Window_Style_ = subnode.InnerText
                    If Window_Style_ < 0 Then
                        Window_Style_ = 0
                    End If
                End If
            Next
            Window_FileName = ""
            Select Case CInt(Window_Style_)
                Case 0
                    Window_FileName = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\WindowStyle\TextBlockStyle\TextBlock_DefaultStyle.xaml"
                Case 1
                    Window_FileName = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\WindowStyle\TextBlockStyle\TextBlock_DefaultStyle.xaml"
                Case Else
                    Window_FileName = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\WindowStyle\TextBlockStyle\TextBlock_DefaultStyle.xaml"
            End Select
            TextBlock_FilePath = Window_FileName
            Using Window_Stream As New System.IO.FileStream(Window_FileName, System.IO.FileMode.OpenOrCreate)
                Window_Name.Resources.MergedDictionaries.Add(Windows.Markup.XamlReader.Load(Window_Stream))
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    '''  ToolBar样式
    ''' </summary>
    ''' <param name="Window_Name">窗体名称</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ToolBar_Style(ByRef Window_Name) As Boolean
        ' Reads ToolBarStyle; all Cases load ToolBar_DefaultStyle.xaml and the path is stored in
        ' ToolBar_FilePath.
        Try
            Dim Window_FileName As String
            Dim Window_Style_ As String = "0"
            Dim DocObj As New System.Xml.XmlDocument
            DocObj.Load("set.xml")
            Dim RootNode As System.Xml.XmlNodeList = DocObj.SelectSingleNode("MemoryRecord").ChildNodes
            For Each subnode As Xml.XmlNode In RootNode
                If subnode.Name = "ToolBarStyle" Then
                    Window_Style_ = subnode.InnerText
                    If Window_Style_ < 0 Then
                        Window_Style_ = 0
                    End If
                End If
            Next
            Window_FileName = ""
            Select Case CInt(Window_Style_)
                Case 0
                    Window_FileName = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\WindowStyle\ToolBarStyle\ToolBar_DefaultStyle.xaml"
                Case 1
                    Window_FileName = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\WindowStyle\ToolBarStyle\ToolBar_DefaultStyle.xaml"
                Case Else
                    Window_FileName = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "resources\WindowStyle\ToolBarStyle\ToolBar_DefaultStyle.xaml"
            End Select
            ToolBar_FilePath = Window_FileName
            Using Window_Stream As New System.IO.FileStream(Window_FileName, System.IO.FileMode.OpenOrCreate)
                Window_Name.Resources.MergedDictionaries.Add(Windows.Markup.XamlReader.Load(Window_Stream))
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' 自定义标题栏
    ''' </summary>
    ''' <param name="Handle_Window">控件所在的窗体名称</param>
    ''' <param name="ParentContainer">父容器</param>
    ''' <param name="Desktop_Grid">桌面GRID</param>
    ''' <param name="FrameControl">Frame控件</param>
    ''' <param name="Title_Name">标题名称</param>
    ''' <param name="IcoTitle_Show">是否显示ICO和标题，0：隐藏/1显示</param>
    ''' <param name="MinORMaxButton_show">是否显示最大最小化按扭，0：隐藏/1显示</param>
    ''' <param name="Title_Height">标题栏的高度</param>
    ''' <param name="ICO_Title_Name">ICO旁显示的名称</param>
    ''' <param name="IsHelp_button">提供Sub_Help帮助事件的对象</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateWindowTitleBar(ByRef Handle_Window As Object, ByRef ParentContainer As Grid, ByRef Desktop_Grid As Grid, ByRef FrameControl As Object, ByRef Title_Name As String,
                                           ByRef IcoTitle_Show As Int16, ByRef MinORMaxButton_show As Int16,
                                         Optional ByVal Title_Height As Integer = 54, Optional ByVal ICO_Title_Name As String = "", Optional IsHelp_button As Object = Nothing) As Boolean

        ' Replaces the window's system chrome with a bar built in code: a Border named
        ' Border_Title holding a Grid. Its right WrapPanel carries help, minimise, maximise and
        ' close buttons; its left WrapPanel an icon and label; an optional centred title sits
        ' between them. It returns True when built, or False on any exception.
        Try
            ' FindName searches the namescope and RegisterName raises when a name is already
            ' registered, so an earlier bar is removed and unregistered before the new Border
            ' takes the name. This makes calling the function twice on one container safe.
            If ParentContainer.FindName("Border_Title") IsNot Nothing Then   '如果有控件则移除
                ParentContainer.Children.Remove(ParentContainer.FindName("Border_Title"))
                ParentContainer.UnregisterName("Border_Title")
            End If
            Dim My_Border_Title As New Border
            My_Border_Title.Margin = New Thickness(0)
            ParentContainer.RegisterName("Border_Title", My_Border_Title)
            Dim My_Grid_Title As New Grid        '创建一个新的Grid容器控件
            Dim My_WrapPainel_1 As New WrapPanel        '创建一个新的WrapPanel容器控件
            Dim My_Menu_Img1 As New Image   '创建一个新的Image控件
            Dim My_Menu_Label As New Label   '创建一个新的菜单的Label控件
            Dim My_WrapPainel_2 As New WrapPanel        '创建一个新的WrapPanel容器控件
            Dim Button_Help As New Button   '创建一个新的帮助按扭
            Dim Button_Min As New Button   '创建一个新的最小化按扭
            Dim Button_Max As New Button   '创建一个新的最大化按扭
            Dim Button_Close As New Button   '创建一个新的关闭按扭
            Dim My_Menu_TextBlock As New TextBlock    '创建一个新的TextBlock控件
            Dim LinearGradientBrush1 As New System.Windows.Media.LinearGradientBrush    '创建渐变背景色

            ' The gradient runs top to bottom: offset 0 (top) is RGB 52,48,48 and offset 1
            ' (bottom) is almost black. Offsets, not the order of adding, set the positions.
            LinearGradientBrush1.StartPoint = New Point(0.5, 0)
            LinearGradientBrush1.EndPoint = New Point(0.5, 1)
            LinearGradientBrush1.GradientStops.Add(New GradientStop(Windows.Media.Color.FromArgb(255, 7, 6, 6), 1.0F))
            LinearGradientBrush1.GradientStops.Add(New GradientStop(Windows.Media.Color.FromRgb(52, 48, 48), 0.0F))

            '自定义对像
            My_Border_Title.Background = LinearGradientBrush1   '设置背景色
            My_Border_Title.VerticalAlignment = VerticalAlignment.Top
            My_Border_Title.Margin = New Thickness(0)
            My_Border_Title.BorderBrush = New SolidColorBrush(System.Windows.Media.Color.FromArgb(255, 39, 39, 39))
            My_Border_Title.Opacity = 0.95
            My_Border_Title.BorderThickness = New Thickness(0, 1, 0, 1)
            ' The default Title_Height of 54 decides both the bar height and, further down,
            ' whether the centred title is shown.
            My_Border_Title.Height = Title_Height
            My_Grid_Title.Margin = New Thickness(0)
            My_Grid_Title.VerticalAlignment = VerticalAlignment.Top
            My_WrapPainel_2.HorizontalAlignment = HorizontalAlignment.Right
            My_WrapPainel_2.Background = Brushes.Transparent
            My_WrapPainel_1.HorizontalAlignment = HorizontalAlignment.Left
            My_WrapPainel_1.Background = Brushes.Transparent
            My_WrapPainel_1.Width = 270
            My_WrapPainel_1.Margin = New Thickness(6, 0, 0, 0)
            My_Menu_Img1.Height = 24
            My_Menu_Img1.Width = 24
            My_Menu_Img1.Margin = New Thickness(1, 0, 0, 0)
            My_Menu_Img1.HorizontalAlignment = HorizontalAlignment.Left
            My_Menu_Img1.Stretch = Stretch.Fill
            My_Menu_Img1.VerticalAlignment = VerticalAlignment.Top
            ' The icon comes from Ico\rsd.ico under the application folder. A missing file raises,
            ' and the function returns False before the bar is added to ParentContainer.
            My_Menu_Img1.Source = New System.Windows.Media.Imaging.BitmapImage(New System.Uri(System.AppDomain.CurrentDomain.BaseDirectory & "/Ico/rsd.ico", UriKind.Absolute))
            My_Menu_Label.HorizontalAlignment = HorizontalAlignment.Left
            My_Menu_Label.Margin = New Thickness(5, 2, 0, 0)
            My_Menu_Label.VerticalAlignment = VerticalAlignment.Center
            ' An empty ICO_Title_Name falls back to SoftWare_Name for the label next to the icon.
            If ICO_Title_Name = "" Then
                My_Menu_Label.Content = SoftWare_Name
            Else
                My_Menu_Label.Content = ICO_Title_Name
            End If
            My_Menu_Label.Foreground = Brushes.White
            My_Menu_Label.FontSize = 12
            ' The Int16 becomes a Visibility value directly: 0 is Visible, 1 Hidden and 2
            ' Collapsed. The same mapping applies to MinORMaxButton_show below.
            My_WrapPainel_1.Visibility = IcoTitle_Show       '是否显示ICO和标题
            My_Menu_TextBlock.HorizontalAlignment = HorizontalAlignment.Center
            My_Menu_TextBlock.Margin = New Thickness(0, 20, 0, 0)
            My_Menu_TextBlock.Text = Title_Name
            My_Menu_TextBlock.Foreground = Brushes.White
            My_Menu_TextBlock.FontSize = 18
            Button_Help.Background = Brushes.Transparent
            Button_Help.Content = "？"
            Button_Help.Foreground = Brushes.White
            Button_Help.Height = 23
            Button_Help.HorizontalAlignment = HorizontalAlignment.Right
            Button_Help.Margin = New Thickness(2, 2, 2, 0)
            Button_Help.VerticalAlignment = VerticalAlignment.Top
            Button_Help.Width = 23
            Button_Help.VerticalContentAlignment = VerticalAlignment.Bottom
            Button_Help.BorderThickness = New Thickness(0)
            Button_Help.FontSize = 13
            Button_Help.ToolTip = "帮助"

            Button_Min.Background = Brushes.Transparent
            Button_Min.Content = "─"
            Button_Min.Foreground = Brushes.White
            Button_Min.Height = 23
            Button_Min.HorizontalAlignment = HorizontalAlignment.Right
            Button_Min.Margin = New Thickness(2, 2, 2, 0)
            Button_Min.VerticalAlignment = VerticalAlignment.Top
            Button_Min.Width = 23
            Button_Min.VerticalContentAlignment = VerticalAlignment.Bottom
            Button_Min.BorderThickness = New Thickness(0)
            Button_Min.FontSize = 13
            Button_Min.ToolTip = "最小化"
            Button_Min.Visibility = MinORMaxButton_show              '是否显示最大最小化按扭

            Button_Max.Background = Brushes.Transparent
            Button_Max.Content = "□"
            Button_Max.Foreground = Brushes.White
            Button_Max.Height = 23
            Button_Max.HorizontalAlignment = HorizontalAlignment.Right
            Button_Max.Margin = New Thickness(2, 2, 2, 0)
            Button_Max.VerticalAlignment = VerticalAlignment.Top
            Button_Max.Width = 23
            Button_Max.VerticalContentAlignment = VerticalAlignment.Bottom
            Button_Max.BorderThickness = New Thickness(0)
            Button_Max.FontSize = 13
            Button_Max.ToolTip = "最大化"
            Button_Max.UseLayoutRounding = True
            Button_Max.Visibility = MinORMaxButton_show              '是否显示最大最小化按扭

            Button_Close.Background = Brushes.Transparent
            Button_Close.Content = "×"
            Button_Close.Foreground = Brushes.White
            Button_Close.Height = 23
            Button_Close.HorizontalAlignment = HorizontalAlignment.Right
            Button_Close.Margin = New Thickness(2, 2, 5, 0)
            Button_Close.VerticalAlignment = VerticalAlignment.Top
            Button_Close.Width = 23
            Button_Close.VerticalContentAlignment = VerticalAlignment.Bottom
            Button_Close.BorderThickness = New Thickness(0)
            Button_Close.FontSize = 13
            Button_Close.ToolTip = "关闭"
            ' This later assignment is the one that takes effect, so the close button is red, not
            ' transparent.
            Button_Close.Background = Brushes.Red
            '关闭按扭在右面
            Button_Help.SetResourceReference(Button.StyleProperty, "Button_TitleBar")
            Button_Min.SetResourceReference(Button.StyleProperty, "Button_TitleBar")
            Button_Max.SetResourceReference(Button.StyleProperty, "Button_TitleBar")
            Button_Close.SetResourceReference(Button.StyleProperty, "Button_TitleBar")
            My_WrapPainel_1.Children.Add(My_Menu_Img1)      '将图标添加到容器控件WrapPanel中
            My_WrapPainel_1.Children.Add(My_Menu_Label)      '将菜单的Label添加到容器控件WrapPanel中

            My_WrapPainel_2.Children.Add(Button_Help)              '将帮助按扭添加到容器控件WrapPanel中

            My_WrapPainel_2.Children.Add(Button_Min)              '将最小化按扭添加到容器控件WrapPanel中
            My_WrapPainel_2.Children.Add(Button_Max)              '将最大化按扭添加到容器控件WrapPanel中
            My_WrapPainel_2.Children.Add(Button_Close)              '将关闭按扭添加到容器控件WrapPanel中

            My_Border_Title.Child = My_Grid_Title       '设置子容器为一个新的Grid
            ' All three children share the Grid's single cell, separated only by alignment;
            ' children added later are drawn on top of earlier ones.
            My_Grid_Title.Children.Add(My_WrapPainel_2)      '插入按扭容器控件WrapPanel
            ' With a bar shorter than 54 pixels the centred title is left out. For example,
            ' Title_Height 40 shows only the icon, the label and the buttons.
            If Title_Height >= 54 Then
                My_Grid_Title.Children.Add(My_Menu_TextBlock)                      '插入文本标题
            End If
            My_Grid_Title.Children.Add(My_WrapPainel_1)     '插入ICON和名称容器控件WrapPanel
            ParentContainer.Children.Add(My_Border_Title)
            ' WindowStyle is set late-bound through the untyped Handle_Window; None removes the
            ' system title bar, which this Border replaces.
            Handle_Window.WindowStyle = WindowStyle.None
            If FrameControl IsNot Nothing Then
                ' Moves the frame's top edge to 58 pixels, just under the default 54-pixel bar,
                ' keeping its other margins. FrameControl is untyped, so Margin is resolved at run
                ' time.
                FrameControl.Margin = New Thickness(FrameControl.Margin.Left, 58, FrameControl.Margin.Right, FrameControl.Margin.Bottom)
            End If
            If IsHelp_button IsNot Nothing Then
                ' AddressOf on the untyped object attaches the help button to a Sub_Help method of
                ' that object.
                AddHandler Button_Help.Click, AddressOf IsHelp_button.Sub_Help
            End If

            ' The window, the bar, the desktop grid and the close, maximise and minimise buttons
            ' are handed to Title_Event, with the theme, about, rectangle and help slots left
            ' Nothing. m is not kept after the function returns.
            Dim m As New Title_Event(Handle_Window, My_Border_Title, Desktop_Grid, Nothing, Nothing, Button_Close, Button_Max, Button_Min, Nothing, Nothing)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' 自定义标题栏
    ''' </summary>
    ''' <param name="Handle_Window">控件所在的窗体名称</param>
    ''' <param name="ParentContainer">父容器</param>
    ''' <param name="Desktop_Grid">桌面GRID</param>
    ''' <param name="FrameControl">Frame控件</param>
    ''' <param name="Title_Name">标题名称</param>
    ''' <param name="IcoTitle_Show">是否显示ICO和标题，0：隐藏/1显示</param>
    ''' <param name="MinORMaxButton_show">是否显示最大最小化按扭，0：隐藏/1显示</param>
    ''' <param name="Title_Height">标题栏的高度</param>
    ''' <param name="ICO_Title_Name">ICO旁显示的名称</param>
    ''' <param name="IsHelp_button">提供Sub_Help帮助事件的对象</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateWindowTitleBar_bak(ByRef Handle_Window As Object, ByRef ParentContainer As Grid, ByRef Desktop_Grid As Grid, ByRef FrameControl As Object, ByRef Title_Name As String,
                                         ByRef IcoTitle_Show As Int16, ByRef MinORMaxButton_show As Int16, ByRef Rectangle_Image As System.Windows.Shapes.Rectangle, ByVal Rectangle_Name As System.Windows.Shapes.Rectangle, Optional ByVal BG_Parameters As String = "",
                                        Optional ByVal Title_Height As Integer = 54, Optional ByVal ICO_Title_Name As String = "", Optional IsHelp_button As Object = Nothing) As Boolean

        ' Like CreateWindowTitleBar, but it also fills Rectangle_Image with a background picture
        ' chosen from the Theme in set.xml. The bar itself is transparent, and the title text
        ' style depends on that Theme.
        Try
            If ParentContainer.FindName("Border_Title") IsNot Nothing Then   '如果有控件则移除
                ParentContainer.Children.Remove(ParentContainer.FindName("Border_Title"))
                ParentContainer.UnregisterName("Border_Title")
            End If
            Dim My_Border_Title As New Border
            Dim doc As New Xml.XmlDocument
            Dim image As String = ""
            Dim theme As String = ""
            ' As in the style loaders, set.xml is read from the current working directory; only
            ' the last Theme node counts.
            doc.Load("set.xml")
            Dim RootNode As Xml.XmlNodeList = doc.SelectSingleNode("MemoryRecord").ChildNodes
            For Each subnode As Xml.XmlNode In RootNode
                If subnode.Name = "Theme" Then
                    theme = subnode.InnerText
                End If
            Next

            ' For Theme n from "0" to "4", the default picture is numbered n+1. With BG_Parameters
            ' "1" it is numbered n+2, wrapping so that Theme "4" gives 1. For example, Theme "2"
            ' gives picture 3 by default and picture 4 with BG_Parameters "1". Any other Theme
            ' leaves image empty.
            Select Case theme
                Case "0"
                    If BG_Parameters = "1" Then
                        image = "Images/back_image/桌面背景2.dat"
                    Else
                        image = "Images/back_image/桌面背景1.dat"
                    End If
                Case "1"
                    If BG_Parameters = "1" Then
                        image = "Images/back_image/桌面背景3.dat"
                    Else
                        image = "Images/back_image/桌面背景2.dat"
                    End If
                Case "2"
                    If BG_Parameters = "1" Then
                        image = "Images/back_image/桌面背景4.dat"
                    Else
                        image = "Images/back_image/桌面背景3.dat"
                    End If
                Case "3"
                    If BG_Parameters = "1" Then
                        image = "Images/back_image/桌面背景5.dat"
                    Else
                        image = "Images/back_image/桌面背景4.dat"
                    End If
                Case "4"
                    If BG_Parameters = "1" Then
                        image = "Images/back_image/桌面背景1.dat"
                    Else
                        image = "Images/back_image/桌面背景5.dat"
                    End If
            End Select
            ParentContainer.RegisterName("Border_Title", My_Border_Title)
            Dim My_Grid_Title As New Grid        '创建一个新的Grid容器控件
            Dim My_WrapPainel_1 As New WrapPanel        '创建一个新的WrapPanel容器控件
            Dim My_Menu_Img1 As New Image   '创建一个新的Image控件
            Dim My_Menu_Label As New Label   '创建一个新的菜单的Label控件
            Dim My_WrapPainel_2 As New WrapPanel        '创建一个新的WrapPanel容器控件
            Dim Button_Help As New Button   '创建一个新的帮助按扭
            Dim Button_Min As New Button   '创建一个新的最小化按扭
            Dim Button_Max As New Button   '创建一个新的最大化按扭
            Dim Button_Close As New Button   '创建一个新的关闭按扭
            Dim My_Menu_TextBlock As New TextBlock    '创建一个新的TextBlock控件
            Dim LinearGradientBrush1 As New System.Windows.Media.LinearGradientBrush    '创建渐变背景色
            Dim EffectBlur As Windows.Media.Effects.BlurEffect

            LinearGradientBrush1.StartPoint = New Point(0.5, 0)
            LinearGradientBrush1.EndPoint = New Point(0.5, 1)
            LinearGradientBrush1.GradientStops.Add(New GradientStop(Windows.Media.Color.FromArgb(255, 7, 6, 6), 1.0F))
            LinearGradientBrush1.GradientStops.Add(New GradientStop(Windows.Media.Color.FromRgb(52, 48, 48), 0.0F))
            ' Rectangle_Name gets 3-pixel rounded corners and 70% opacity, the same radius used
            ' for Rectangle_Image below.
            Rectangle_Name.RadiusX = 3
            Rectangle_Name.RadiusY = 3
            Rectangle_Name.Opacity = 0.7
            Dim tmpcolor As New Windows.Media.Color
            tmpcolor.R = "0"
            tmpcolor.G = "0"
            tmpcolor.B = "0"
            Rectangle_Name.Fill = New SolidColorBrush(tmpcolor)
            EffectBlur = New Windows.Media.Effects.BlurEffect
            EffectBlur.Radius = 10
            Rectangle_Image.RadiusX = 3
            Rectangle_Image.RadiusY = 3
            Dim image_brush As New Windows.Media.ImageBrush
            ' Rectangle_Image is painted with whatever bitmap_test.returnbitmap returns for the
            ' chosen path, empty when the Theme had no Case.
            image_brush.ImageSource = bitmap_test.returnbitmap(image)
            Rectangle_Image.Fill = image_brush
            '自定义对像
            My_Border_Title.Background = LinearGradientBrush1   '设置背景色
            My_Border_Title.VerticalAlignment = VerticalAlignment.Top
            My_Border_Title.Margin = New Thickness(0)
            My_Border_Title.BorderBrush = New SolidColorBrush(System.Windows.Media.Color.FromArgb(255, 39, 39, 39))
            My_Border_Title.Opacity = 0.95
            My_Border_Title.BorderThickness = New Thickness(0)
            My_Border_Title.Height = Title_Height
            ' This final Transparent assignment overrides the gradient set at the top of this
            ' block, so the bar shows the rectangles behind it.
            My_Border_Title.Background = Brushes.Transparent
            My_Grid_Title.Margin = New Thickness(0)
            My_Grid_Title.VerticalAlignment = VerticalAlignment.Top

            My_WrapPainel_2.HorizontalAlignment = HorizontalAlignment.Right
            My_WrapPainel_2.Background = Brushes.Transparent
            My_WrapPainel_1.HorizontalAlignment = HorizontalAlignment.Left
            My_WrapPainel_1.Background = Brushes.Transparent
            My_WrapPainel_1.Width = 300
            My_WrapPainel_1.Margin = New Thickness(6, 0, 0, 0)
            My_Menu_Img1.Height = 24
            My_Menu_Img1.Width = 24
            My_Menu_Img1.Margin = New Thickness(1, 0, 0, 0)
            My_Menu_Img1.HorizontalAlignment = HorizontalAlignment.Left
            My_Menu_Img1.Stretch = Stretch.Fill
            My_Menu_Img1.VerticalAlignment = VerticalAlignment.Top
            My_Menu_Img1.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri(System.AppDomain.CurrentDomain.BaseDirectory & "/Ico/rsd.ico", UriKind.Absolute))
            My_Menu_Label.HorizontalAlignment = HorizontalAlignment.Left
            My_Menu_Label.Margin = New Thickness(2, 0, 0, 0)
            My_Menu_Label.VerticalAlignment = VerticalAlignment.Center
            If ICO_Title_Name = "" Then
                My_Menu_Label.Content = SoftWare_Name
            Else
                My_Menu_Label.Content = ICO_Title_Name
            End If
            My_Menu_Label.Foreground = Brushes.White
            My_Menu_Label.FontSize = 13
            My_WrapPainel_1.Visibility = IcoTitle_Show       '是否显示ICO和标题

            ' For Themes "0" and "1" Title_Height becomes 150. The Border height was already
            ' applied above, so this only makes the centred title pass the 54-pixel check further
            ' down.
            Select Case theme
                Case "0"
                    Title_Height = 150
                    My_Menu_TextBlock.HorizontalAlignment = HorizontalAlignment.Center
                    My_Menu_TextBlock.Margin = New Thickness(0, 30, 0, 0)
                    My_Menu_TextBlock.Text = Title_Name
                    My_Menu_TextBlock.Foreground = Brushes.White
                    My_Menu_TextBlock.FontSize = 35
                Case "1"
                    Title_Height = 150
                    My_Menu_TextBlock.HorizontalAlignment = HorizontalAlignment.Center
                    My_Menu_TextBlock.Margin = New Thickness(0, 30, 0, 0)
                    My_Menu_TextBlock.Text = Title_Name
                    My_Menu_TextBlock.Foreground = Brushes.Yellow
                    My_Menu_TextBlock.FontSize = 17
                Case Else
                    My_Menu_TextBlock.HorizontalAlignment = HorizontalAlignment.Center
                    My_Menu_TextBlock.Margin = New Thickness(0, 30, 0, 0)
                    My_Menu_TextBlock.Text = Title_Name
                    My_Menu_TextBlock.Foreground = Brushes.White
                    My_Menu_TextBlock.FontSize = 18
            End Select

            Button_Help.Background = Brushes.Transparent
            Button_Help.Content = "？"
            Button_Help.Foreground = Brushes.White
            Button_Help.Height = 23
            Button_Help.HorizontalAlignment = HorizontalAlignment.Right
            Button_Help.Margin = New Thickness(2, 2, 2, 0)
            Button_Help.VerticalAlignment = VerticalAlignment.Top
            Button_Help.Width = 23
            Button_Help.VerticalContentAlignment = VerticalAlignment.Bottom
            Button_Help.BorderThickness = New Thickness(0)
            Button_Help.FontSize = 13
            Button_Help.ToolTip = "帮助"

            Button_Min.Background = Brushes.Transparent
            Button_Min.Content = "─"
            Button_Min.Foreground = Brushes.White
            Button_Min.Height = 23
            Button_Min.HorizontalAlignment = HorizontalAlignment.Right
            Button_Min.Margin = New Thickness(2, 2, 2, 0)
            Button_Min.VerticalAlignment = VerticalAlignment.Top
            Button_Min.Width = 23
            Button_Min.VerticalContentAlignment = VerticalAlignment.Bottom
            Button_Min.BorderThickness = New Thickness(0)
            Button_Min.FontSize = 13
            Button_Min.ToolTip = "最小化"
            Button_Min.Visibility = MinORMaxButton_show

            Button_Max.Background = Brushes.Transparent
            Button_Max.Content = "□"
            Button_Max.Foreground = Brushes.White
            Button_Max.Height = 23
            Button_Max.HorizontalAlignment = HorizontalAlignment.Right
            Button_Max.Margin = New Thickness(2, 2, 2, 0)
            Button_Max.VerticalAlignment = VerticalAlignment.Top
            Button_Max.Width = 23
            Button_Max.VerticalContentAlignment = VerticalAlignment.Bottom
            Button_Max.BorderThickness = New Thickness(0)
            Button_Max.FontSize = 13
            Button_Max.ToolTip = "最大化"
            Button_Max.UseLayoutRounding = True
            Button_Max.Visibility = MinORMaxButton_show

            Button_Close.Background = Brushes.Transparent
            Button_Close.Content = "×"
            Button_Close.Foreground = Brushes.White
            Button_Close.Height = 23
            Button_Close.HorizontalAlignment = HorizontalAlignment.Right
            Button_Close.Margin = New Thickness(2, 2, 5, 0)
            Button_Close.VerticalAlignment = VerticalAlignment.Top
            Button_Close.Width = 23
            Button_Close.VerticalContentAlignment = VerticalAlignment.Bottom
            Button_Close.BorderThickness = New Thickness(0)
            Button_Close.FontSize = 13
            Button_Close.ToolTip = "关闭"
            Button_Close.Background = Brushes.Red
            '关闭按扭在右面
            Button_Help.SetResourceReference(Button.StyleProperty, "Button_TitleBar")
            Button_Min.SetResourceReference(Button.StyleProperty, "Button_TitleBar")
            Button_Max.SetResourceReference(Button.StyleProperty, "Button_TitleBar")
            Button_Close.SetResourceReference(Button.StyleProperty, "Button_TitleBar")
            My_WrapPainel_1.Children.Add(My_Menu_Img1)      '将图标添加到容器控件WrapPanel中
            My_WrapPainel_1.Children.Add(My_Menu_Label)      '将菜单的Label添加到容器控件WrapPanel中

            My_WrapPainel_2.Children.Add(Button_Help)              '将帮助按扭添加到容器控件WrapPanel中

            My_WrapPainel_2.Children.Add(Button_Min)              '将最小化按扭添加到容器控件WrapPanel中
            My_WrapPainel_2.Children.Add(Button_Max)              '将最大化按扭添加到容器控件WrapPanel中
            My_WrapPainel_2.Children.Add(Button_Close)              '将关闭按扭添加到容器控件WrapPanel中

            My_Border_Title.Child = My_Grid_Title       '设置子容器为一个新的Grid
            My_Grid_Title.Children.Add(My_WrapPainel_2)      '插入按扭容器控件WrapPanel
            If Title_Height >= 54 Then
                My_Grid_Title.Children.Add(My_Menu_TextBlock)                      '插入文本标题
            End If
            My_Grid_Title.Children.Add(My_WrapPainel_1)     '插入ICON和名称容器控件WrapPanel
            ParentContainer.Children.Add(My_Border_Title)
            ' The same late-bound steps as CreateWindowTitleBar: remove the system chrome, move
            ' the frame's top to 58 and attach the help click.
            Handle_Window.WindowStyle = WindowStyle.None
            If FrameControl IsNot Nothing Then
                FrameControl.Margin = New Thickness(FrameControl.Margin.Left, 58, FrameControl.Margin.Right, FrameControl.Margin.Bottom)
            End If
            If IsHelp_button IsNot Nothing Then
                AddHandler Button_Help.Click, AddressOf IsHelp_button.Sub_Help
            End If

            ' Differs from CreateWindowTitleBar by also passing Rectangle_Image to Title_Event.
            Dim m As New Title_Event(Handle_Window, My_Border_Title, Desktop_Grid, Nothing, Nothing, Button_Close, Button_Max, Button_Min, Rectangle_Image, Nothing)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' 自定义标题栏
    ''' </summary>
    ''' <param name="Handle_Window">控件所在的窗体名称</param>
    ''' <param name="ParentContainer">父容器</param>
    ''' <param name="Desktop_Grid">桌面GRID</param>
    ''' <param name="FrameControl">Frame控件</param>
    ''' <param name="Title_Name">标题名称</param>
    ''' <param name="IcoTitle_Show">是否显示ICO和标题，0：隐藏/1显示</param>
    ''' <param name="MinORMaxButton_show">是否显示最大最小化按扭，0：隐藏/1显示</param>
    ''' <param name="Title_Height">标题栏的高度</param>
    ''' <param name="ICO_Title_Name">ICO旁显示的名称</param>
    ''' <param name="IsHelp_button">帮助按扭系统事件，未使用</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateWindowTitleBar1(ByRef Handle_Window As Object, ByRef ParentContainer As Grid, ByRef Desktop_Grid As Grid, ByRef FrameControl As Object, ByRef Title_Name As String,
                                      ByRef IcoTitle_Show As Int16, ByRef MinORMaxButton_show As Int16, ByRef Rectangle_Image As System.Windows.Shapes.Rectangle, ByVal Rectangle_Name As System.Windows.Shapes.Rectangle, Optional ByVal BG_Parameters As String = "",
                                     Optional ByVal Title_Height As Integer = 100, Optional ByVal ICO_Title_Name As String = "", Optional IsHelp_button As Object = Nothing, Optional ByVal register_type As String = "0") As Boolean

        ' A variant that also adds a theme button and builds an about button, and chooses the
        ' background picture from the Theme together with the registration values. The title text
        ' style follows TabControlStyle, and the frame is pulled 25 pixels upward instead of down.
        Try
            If ParentContainer.FindName("Border_Title") IsNot Nothing Then   '如果有控件则移除
                ParentContainer.Children.Remove(ParentContainer.FindName("Border_Title"))
                ParentContainer.UnregisterName("Border_Title")
            End If
            Dim My_Border_Title As New Border
            Dim doc As New Xml.XmlDocument
            Dim image As String = ""
            Dim theme As String = ""
            Dim font_style As String = ""
            Dim tab_controlstyle As String = ""
            doc.Load("set.xml")
            Dim RootNode As Xml.XmlNodeList = doc.SelectSingleNode("MemoryRecord").ChildNodes
            ' FontStyle and FontStyle_M both write font_style, so whichever appears later in
            ' set.xml wins.
            For Each subnode As Xml.XmlNode In RootNode
                If subnode.Name = "Theme" Then
                    theme = subnode.InnerText
                End If
                If subnode.Name = "FontStyle" Then
                    font_style = subnode.InnerText
                End If
                If subnode.Name = "FontStyle_M" Then
                    font_style = subnode.InnerText
                End If
                If subnode.Name = "TabControlStyle" Then
                    tab_controlstyle = subnode.InnerText
                End If
            Next

            ' The module-level RegisterType "0" or the register_type argument "1" selects the
            ' numbered pictures; otherwise the pic1090x picture is used wherever the inner test
            ' appears. For example, Theme "0" with BG_Parameters "1", RegisterType "2" and
            ' register_type "0" gives pic1090x.dat.
            Select Case theme
                Case "0"
                    If BG_Parameters = "1" Then
                        If RegisterType = "0" Or register_type = "1" Then
                            image = "Images/back_image/pic1090.dat"
                        Else
                            image = "Images/back_image/pic1090x.dat"
                        End If
                    Else
                        If RegisterType = "0" Or register_type = "1" Then
                            image = "Images/back_image/桌面背景1.dat"
                        Else
                            image = "Images/back_image/桌面背景5.dat"
                        End If
                    End If
                Case "1"
                    If BG_Parameters = "1" Then
                        If RegisterType = "0" Or register_type = "1" Then
                            image = "Images/back_image/桌面背景2.dat"
                        Else
                            image = "Images/back_image/pic1090x.dat"
                        End If
                    Else
                        image = "Images/back_image/桌面背景2.dat"
                    End If
                Case "2"
                    If BG_Parameters = "1" Then
                        ' Unlike Themes "0" and "1", these tests compare with numbers, so
                        ' RegisterType and register_type are converted to numbers. Non-numeric
                        ' text raises and the function returns False.
                        If RegisterType = 0 Or register_type = 1 Then
                            image = "Images/back_image/桌面背景3.dat"
                        Else
                            image = "Images/back_image/pic1090x.dat"
                        End If
                    Else
                        image = "Images/back_image/桌面背景3.dat"
                    End If
                Case "3"
                    If BG_Parameters = "1" Then
                        If RegisterType = 0 Or register_type = 1 Then
                            image = "Images/back_image/桌面背景4.dat"
                        Else
                            image = "Images/back_image/pic1090x.dat"
                        End If
                    Else
                        image = "Images/back_image/桌面背景4.dat"
                    End If
                Case "4"
                    If BG_Parameters = "1" Then
                        If RegisterType = 0 Or register_type = 1 Then
                            image = "Images/back_image/桌面背景5.dat"
                        Else
                            image = "Images/back_image/pic1090x.dat"
                        End If
                    Else
                        image = "Images/back_image/桌面背景5.dat"
                    End If
            End Select
            My_Border_Title.Margin = New Thickness(0)
            ParentContainer.RegisterName("Border_Title", My_Border_Title)
            Dim My_Grid_Title As New Grid        '创建一个新的Grid容器控件
            Dim My_WrapPainel_1 As New WrapPanel        '创建一个新的WrapPanel容器控件
            Dim My_Menu_Img1 As New Image   '创建一个新的Image控件
            Dim My_Menu_Label As New Label   '创建一个新的菜单的Label控件
            Dim My_WrapPainel_2 As New WrapPanel        '创建一个新的WrapPanel容器控件
            Dim Button_About As New Button   '创建一个新的关于按扭
            Dim Button_Help As New Button   '创建一个新的帮助按扭
            Dim Button_Min As New Button   '创建一个新的最小化按扭
            Dim Button_Max As New Button   '创建一个新的最大化按扭
            Dim Button_Close As New Button   '创建一个新的关闭按扭
            Dim Button_Image As New Image
            Dim Button_Theme As New Button
            Dim My_Menu_TextBlock As New TextBlock    '创建一个新的TextBlock控件
            Dim LinearGradientBrush1 As New System.Windows.Media.LinearGradientBrush    '创建渐变背景色
            Dim EffectBlur As Windows.Media.Effects.BlurEffect


            LinearGradientBrush1.StartPoint = New Point(0.5, 0)
            LinearGradientBrush1.EndPoint = New Point(0.5, 1)
            LinearGradientBrush1.GradientStops.Add(New GradientStop(Windows.Media.Color.FromArgb(255, 7, 6, 6), 1.0F))
            LinearGradientBrush1.GradientStops.Add(New GradientStop(Windows.Media.Color.FromRgb(52, 48, 48), 0.0F))
            ' The rectangles are only styled when at least one was passed, and the block then sets
            ' properties on both.
            If (Rectangle_Name IsNot Nothing) Or (Rectangle_Image IsNot Nothing) Then
                Rectangle_Name.RadiusX = 3
                Rectangle_Name.RadiusY = 3
                Rectangle_Name.Opacity = 0.7
                Dim tmpcolor As New Windows.Media.Color
                tmpcolor.R = "0"
                tmpcolor.G = "0"
                tmpcolor.B = "0"
                Rectangle_Name.Fill = New SolidColorBrush(tmpcolor)
                EffectBlur = New Windows.Media.Effects.BlurEffect
                EffectBlur.Radius = 10
                Rectangle_Image.RadiusX = 3
                Rectangle_Image.RadiusY = 3
                Dim image_brush As New Windows.Media.ImageBrush
                image_brush.ImageSource = bitmap_test.returnbitmap(image)
                Rectangle_Image.Fill = image_brush
            End If

            '自定义对像
            My_Border_Title.VerticalAlignment = VerticalAlignment.Top
            My_Border_Title.Margin = New Thickness(0)
            My_Border_Title.BorderBrush = New SolidColorBrush(System.Windows.Media.Color.FromArgb(255, 39, 39, 39))
            My_Border_Title.Opacity = 0.95
            My_Border_Title.BorderThickness = New Thickness(0)
            My_Border_Title.Height = Title_Height
            My_Border_Title.Background = Brushes.Transparent
            My_Grid_Title.Margin = New Thickness(0)
            My_Grid_Title.VerticalAlignment = VerticalAlignment.Top

            My_WrapPainel_2.HorizontalAlignment = HorizontalAlignment.Right
            My_WrapPainel_2.Background = Brushes.Transparent
            My_WrapPainel_1.HorizontalAlignment = HorizontalAlignment.Left
            My_WrapPainel_1.Background = Brushes.Transparent
            My_WrapPainel_1.Width = 300
            My_WrapPainel_1.Margin = New Thickness(6, 0, 0, 0)
            My_Menu_Img1.Height = 24
            My_Menu_Img1.Width = 24
            My_Menu_Img1.Margin = New Thickness(1, 0, 0, 0)
            My_Menu_Img1.HorizontalAlignment = HorizontalAlignment.Left
            My_Menu_Img1.Stretch = Stretch.Fill
            My_Menu_Img1.VerticalAlignment = VerticalAlignment.Top
            My_Menu_Img1.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri(System.AppDomain.CurrentDomain.BaseDirectory & "/Ico/rsd.ico", UriKind.Absolute))
            My_Menu_Label.HorizontalAlignment = HorizontalAlignment.Left
            My_Menu_Label.Margin = New Thickness(2, 0, 0, 0)
            My_Menu_Label.VerticalAlignment = VerticalAlignment.Center
            If ICO_Title_Name = "" Then
                My_Menu_Label.Content = SoftWare_Name
            Else
                My_Menu_Label.Content = ICO_Title_Name
            End If
            My_Menu_Label.Foreground = Brushes.White
            My_Menu_Label.FontSize = 13
            My_WrapPainel_1.Visibility = IcoTitle_Show       '是否显示ICO和标题

            '根据Tab样式显示不同的标题
            Select Case tab_controlstyle
                Case "0"

                    Title_Height = 150
                    My_Menu_TextBlock.HorizontalAlignment = HorizontalAlignment.Center
                    My_Menu_TextBlock.Margin = New Thickness(0, 30, 0, 0)
                    My_Menu_TextBlock.Text = Title_Name
                    My_Menu_TextBlock.Foreground = Brushes.White
                    My_Menu_TextBlock.FontSize = 35
                Case "1"
                    Title_Height = 150
                    My_Menu_TextBlock.HorizontalAlignment = HorizontalAlignment.Center
                    My_Menu_TextBlock.Margin = New Thickness(0, 30, 0, 0)
                    My_Menu_TextBlock.Text = Title_Name
                    My_Menu_TextBlock.Foreground = Brushes.Yellow
                    My_Menu_TextBlock.FontSize = 17
                Case Else
                    My_Menu_TextBlock.HorizontalAlignment = HorizontalAlignment.Center
                    My_Menu_TextBlock.Margin = New Thickness(0, 30, 0, 0)
                    My_Menu_TextBlock.Text = Title_Name
                    My_Menu_TextBlock.Foreground = Brushes.White
                    My_Menu_TextBlock.FontSize = 18
            End Select

            Button_Theme.Background = Brushes.Transparent
            Button_Theme.Foreground = Brushes.White
            Button_Theme.Height = 23
            Button_Theme.HorizontalAlignment = HorizontalAlignment.Right
            Button_Theme.Margin = New Thickness(2, 2, 2, 0)
            Button_Theme.VerticalAlignment = VerticalAlignment.Top
            Button_Theme.Width = 23
            Button_Theme.VerticalContentAlignment = VerticalAlignment.Bottom
            Button_Theme.BorderThickness = New Thickness(0)
            Button_Theme.ToolTip = "皮肤"
            ' The theme button shows Ico\皮肤.jpg from the application folder at 16 x 16 pixels; a
            ' missing image raises and the function returns False.
            Button_Image.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri(System.AppDomain.CurrentDomain.BaseDirectory & "/Ico/皮肤.jpg", UriKind.Absolute))
            Button_Image.Height = 16
            Button_Image.Width = 16
            Button_Theme.Content = Button_Image


            ' The about button is built and styled but is not added to either panel; it reaches
            ' the window only through the Title_Event call at the end.
            Button_About.Background = Brushes.Transparent
            Button_About.Content = "@"
            Button_About.Foreground = Brushes.White
            Button_About.Height = 23
            Button_About.HorizontalAlignment = HorizontalAlignment.Right
            Button_About.Margin = New Thickness(2, 2, 2, 0)
            Button_About.VerticalAlignment = VerticalAlignment.Top
            Button_About.Width = 23
            Button_About.VerticalContentAlignment = VerticalAlignment.Bottom
            Button_About.BorderThickness = New Thickness(0)
            Button_About.FontSize = 13
            Button_About.ToolTip = "关于"

            Button_Help.Background = Brushes.Transparent
            Button_Help.Content = "？"
            Button_Help.Foreground = Brushes.White
            Button_Help.Height = 23
            Button_Help.HorizontalAlignment = HorizontalAlignment.Right
            Button_Help.Margin = New Thickness(2, 2, 2, 0)
            Button_Help.VerticalAlignment = VerticalAlignment.Top
            Button_Help.Width = 23
            Button_Help.VerticalContentAlignment = VerticalAlignment.Bottom
            Button_Help.BorderThickness = New Thickness(0)
            Button_Help.FontSize = 13
            Button_Help.ToolTip = "帮助"

            Button_Min.Background = Brushes.Transparent
            Button_Min.Content = "─"
            Button_Min.Foreground = Brushes.White
            Button_Min.Height = 23
            Button_Min.HorizontalAlignment = HorizontalAlignment.Right
            Button_Min.Margin = New Thickness(2, 2, 2, 0)
            Button_Min.VerticalAlignment = VerticalAlignment.Top
            Button_Min.Width = 23
            Button_Min.VerticalContentAlignment = VerticalAlignment.Bottom
            Button_Min.BorderThickness = New Thickness(0)
            Button_Min.FontSize = 13
            Button_Min.ToolTip = "最小化"
            Button_Min.Visibility = MinORMaxButton_show

            Button_Max.Background = Brushes.Transparent
            Button_Max.Content = "□"
            Button_Max.Foreground = Brushes.White
            Button_Max.Height = 23
            Button_Max.HorizontalAlignment = HorizontalAlignment.Right
            Button_Max.Margin = New Thickness(2, 2, 2, 0)
            Button_Max.VerticalAlignment = VerticalAlignment.Top
            Button_Max.Width = 23
            Button_Max.VerticalContentAlignment = VerticalAlignment.Bottom
            Button_Max.BorderThickness = New Thickness(0)
            Button_Max.FontSize = 13
            Button_Max.ToolTip = "最大化"
            Button_Max.UseLayoutRounding = True
            Button_Max.Visibility = MinORMaxButton_show

            Button_Close.Background = Brushes.Transparent
            Button_Close.Content = "×"
            Button_Close.Foreground = Brushes.White
            Button_Close.Height = 23
            Button_Close.HorizontalAlignment = HorizontalAlignment.Right
            Button_Close.Margin = New Thickness(2, 2, 5, 0)
            Button_Close.VerticalAlignment = VerticalAlignment.Top
            Button_Close.Width = 23
            Button_Close.VerticalContentAlignment = VerticalAlignment.Bottom
            Button_Close.BorderThickness = New Thickness(0)
            Button_Close.FontSize = 13
            Button_Close.ToolTip = "关闭"
            Button_Close.Background = Brushes.Red
            '关闭按扭在右面
            Button_Help.SetResourceReference(Button.StyleProperty, "Button_TitleBar")
            Button_Min.SetResourceReference(Button.StyleProperty, "Button_TitleBar")
            Button_Max.SetResourceReference(Button.StyleProperty, "Button_TitleBar")
            Button_Close.SetResourceReference(Button.StyleProperty, "Button_TitleBar")
            Button_Theme.SetResourceReference(Button.StyleProperty, "Button_TitleBar")
            Button_About.SetResourceReference(Button.StyleProperty, "Button_TitleBar")
            My_WrapPainel_1.Children.Add(My_Menu_Img1)      '将图标添加到容器控件WrapPanel中
            My_WrapPainel_1.Children.Add(My_Menu_Label)      '将菜单的Label添加到容器控件WrapPanel中
            ' Buttons are laid out left to right in the right-aligned panel: theme, help,
            ' minimise, maximise, close.
            My_WrapPainel_2.Children.Add(Button_Theme)              '换肤按钮
            My_WrapPainel_2.Children.Add(Button_Help)              '将帮助按扭添加到容器控件WrapPanel中

            My_WrapPainel_2.Children.Add(Button_Min)              '将最小化按扭添加到容器控件WrapPanel中
            My_WrapPainel_2.Children.Add(Button_Max)              '将最大化按扭添加到容器控件WrapPanel中
            My_WrapPainel_2.Children.Add(Button_Close)              '将关闭按扭添加到容器控件WrapPanel中

            My_Border_Title.Child = My_Grid_Title       '设置子容器为一个新的Grid
            ' The Grid height is fixed at 70 pixels whatever Title_Height is, so content lower
            ' than that inside the bar is clipped.
            My_Grid_Title.Height = 70
            My_Grid_Title.Children.Add(My_WrapPainel_2)      '插入按扭容器控件WrapPanel
            If Title_Height >= 54 Then
                My_Grid_Title.Children.Add(My_Menu_TextBlock)                      '插入文本标题
            End If
            My_Grid_Title.Children.Add(My_WrapPainel_1)     '插入ICON和名称容器控件WrapPanel
            ParentContainer.Children.Add(My_Border_Title)
            Handle_Window.WindowStyle = WindowStyle.None
            If FrameControl IsNot Nothing Then
                ' A top margin of -25 pulls the frame up into the bar area instead of pushing it
                ' below.
                FrameControl.Margin = New Thickness(FrameControl.Margin.Left, -25, FrameControl.Margin.Right, FrameControl.Margin.Bottom)
            End If

            ' Passes the theme, about and help buttons to Title_Event as well. No help click is
            ' attached in this function, so IsHelp_button has no effect here.
            Dim m As New Title_Event(Handle_Window, My_Border_Title, Desktop_Grid, Button_Theme, Button_About, Button_Close, Button_Max, Button_Min, Rectangle_Image, Button_Help)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 加载全部样式
    ''' </summary>
    ''' <param name="Style2">窗体名称</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ZT_Style(ByRef Style2) As Boolean
        ' Merges the window, font, tab, text-box, data-grid, text-block, button and toolbar
        ' dictionaries in that order; WPF uses the dictionary merged last when keys repeat, so the
        ' order decides which style wins. The loaders' results are ignored, so this returns True
        ' even when some fail. TextBlock_Style runs twice, adding its dictionary twice, and
        ' SetTheme is not called here.
        Try
            Window_Style(Style2)
            Font_Style(Style2)
            Tab_Style1(Style2)
            TextBox_Style(Style2)
            DataGrid_Style(Style2)
            TextBlock_Style(Style2)
            Button_Style(Style2)
            TextBlock_Style(Style2)
            ToolBar_Style(Style2)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Starts as an empty string; nothing in this module reads or writes it.
    ''' </summary>
    Public current_detectioncode As String = ""

End Module
