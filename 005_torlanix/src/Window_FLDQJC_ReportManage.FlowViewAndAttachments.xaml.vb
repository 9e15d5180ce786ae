Imports torlanix.Dynamic
Imports C1.WPF.DataGrid
Imports System.Windows.Ink
Imports System.Management
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Printing
Imports System.Drawing.Printing

Imports torlanix.Comm
Imports torlanix.sso

Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window
#Region "变量定义"
#End Region
#Region "流程回退清零"
    ''' <summary>
    ''' Only operators with approval rights (Limits_Pz) can run this. After confirmation it deletes
    ''' the report's pending flow steps, resets the status boxes, writes the form's basic
    ''' information back to FLDQJC_BasicInformation and logs the action. Nothing is deleted or
    ''' written if the user answers No.
    ''' </summary>
    Private Sub ContexMenu_ClearFlowState_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles ContexMenu_ClearFlowState.Click
        ' The approval-rights check comes before the confirmation, so an operator without rights
        ' is never asked and no SQL runs.
        If Limits_Pz = False Then
            MsgBox("该功能必须由具备批准权限的操作员进行操作！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        Dim sp As Boolean = True  '调用公用函数时用来表示不返回任何值，只是简单地执行存储过程
        If MsgBox("该功能适用于因异常原因导致报告当前状态异常，无法返回上一个业务流程的情况下使用，确定执行此操作吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
            ' Only rows with isprocess '0' for this report and licence are removed; steps already
            ' processed stay in Public_FlowRecord as history. The serial number goes through
            ' SqlText, while LicenseNumber and global_sql are appended as they are.
            Dim sqlstr As String = "delete from Public_FlowRecord where reportnumber=" & "'" & SqlText(Label_Serialnumber.Content) & "'" & " and " & "isprocess=" & "'" & "0" & "' and LicenseNumber='" + LicenseNumber + "'" + global_sql
            DaSet = New DataSet
            the_svc.EXE_SQL_CAL("", sqlstr, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' An empty status with tag "0" puts the report back before the first flow step. This
            ' matches the message below, which tells the creator to submit again. Tag "0" is not
            ' empty, so the check in Button_FlowView_Click still lets the flow window open.
            TextBox_CurrentStatus.Text = ""
            TextBox_CurrentStatusTag.Text = "0"
            TextBox_Operator.Text = ""
            ' Every field on the form is saved along with the reset, keyed by serial number and
            ' licence. Some columns read generically named boxes: LPZ from TextBox1,
            ' SoilResistivity from TextBox34, SiteProduct from TextBox_TestNature1. Check the XAML
            ' before renaming these controls.
            Dim sqlstr_update As String = "update FLDQJC_BasicInformation set Province='" + SqlText(TextBox_Province.Text) + "'" + ",City='" + SqlText(TextBox_City.Text) + "'" + ",TextBox_District='" + SqlText(TextBox_District.Text) + "'" + ",SiteAddress='" + SqlText(TextBox_SiteAddress.Text) + "'" + ",CarType='" + SqlText(TextBox_CarType.Text) + "'" + ",BrandType='" + SqlText(TextBox_BrandType.Text) + "'" + ",ProductName='" + SqlText(TextBox_ProductName.Text) + "'" + ",RegistryDate='" + SqlText(TextBox_RegistryDate.Text) + "'" + ",VehicleCode='" + SqlText(TextBox_VehicleCode.Text) + "'" + ",FullyMass='" + SqlText(TextBox_FullyMass.Text) + "'" + ",GeneralMass='" + SqlText(TextBox_GeneralMass.Text) + "'" + ",Environment='" + SqlText(TextBox_Environment.Text) + "'" + ",LightningFrequency='" + SqlText(TextBox_LightningFrequency.Text) + "'" + ",ProtectionGrade='" + SqlText(TextBox_ProtectionGrade.Text) + "'" + ",DetectionCycle='" + SqlText(TextBox_DetectionCycle.Text) + "'" + ",Scale='" + SqlText(TextBox_Scale.Text) + "'" + ",LPZ='" + SqlText(TextBox1.Text) + "'" + ",SiteProduct='" + SqlText(TextBox_TestNature1.Text) + "'" + ",TotalFloor='" + SqlText(TextBox_TotalFloor.Text) + "'" + ",TheFloor='" + SqlText(TextBox_TheFloor.Text) + "'" + ",JF_MJ='" + SqlText(TextBox_JF_Scale.Text) + "'" + ",SiteClass='" + SqlText(TextBox_SiteClass.Text) + "'" + ",SiteGPS_N='" + SqlText(TextBox_SiteGPS_N.Text) + "'" + ",SiteGPS_E='" + SqlText(TextBox_SiteGPS_E.Text) + "'" + ",SiteGPS_H='" + SqlText(TextBox_SiteGPS_H.Text) + "'" + ",BrContactPerson='" + SqlText(TextBox_BrContactPerson.Text) + "'" + ",BrContactPerson_TEL='" + SqlText(TextBox_BrContactPerson_TEL.Text) + "'" + ",BrContactPerson_TEL1='" + SqlText(TextBox_BrContactPerson_TEL1.Text) + "'" + ",BrSafetyOfficer='" + SqlText(TextBox_BrSafetyOfficer.Text) + "'" + ",BrSafetyOfficer_TEL='" + SqlText(TextBox_BrSafetyOfficer_TEL.Text) + "'" + ",BrSafetyOfficer_TEL1='" + SqlText(TextBox_BrSafetyOfficer_TEL1.Text) + "'" + ",TestDate='" + SqlText(TextBox_TestDate.Text) + "'" + ",ValidDate='" + SqlText(TextBox_Validdate.Text) + "'" + ",TestNature='" + SqlText(TextBox_TestNature.Text) + "'" + ",TestResult='" + SqlText(TextBox_TestResult.Text) + "'" + ",TestCost_Account='" + SqlText(TextBox_Account.Text) + "'" + ",DangerNotice='" + SqlText(TextBox_DangerNotice.Text) + "'" + ",FJ_number='" + SqlText(TextBox_FJ_number.Text) + "'" + ",LastRecheckDate='" + SqlText(TextBox_LastRecheckDate.Text) + "'" + ",WeatherState='" + SqlText(TextBox_WeatherState.Text) + "'" + ",SoilState='" + SqlText(TextBox_SoilState.Text) + "'" + ",SoilResistivity='" + SqlText(TextBox34.Text) + "'" + ",TestCondition='" + SqlText(TextBox_TestCondition.Text) + "'" + ",TestBasis='" + SqlText(TextBox_TestBasis.Text) + "'" + ",TestEquipment='" + SqlText(TextBox_TestEquipment.Text) + "'" + ",TestPeroration='" + SqlText(TextBox_TestPeroration.Text) + "'" + ",Jianyi='" + SqlText(TextBox_Jianyi.Text) + "'" + ",Notes='" + SqlText(TextBox_Notes.Text) + "'" + ",TestPopedom='" + SqlText(TextBox_TestPopedom.Text) + "'" + ",TestHead='" + SqlText(TextBox_TestHead.Text) + "'" + ",TestPerson='" + SqlText(TextBox_TestPerson.Text) + "'" + " where SerialNumber='" + SqlText(Label_Serialnumber.Content) + "' and LicenseNumber='" + LicenseNumber + "'" + global_sql
            the_svc.EXE_SQL_CAL("", sqlstr_update, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            MsgBox("发现错误已经修复，请以任务创建者身份进行登录，然后点击提交按钮，该任务将进入业务流程的第一个环节！", MsgBoxStyle.Information, "提示")
            ' The log entry records StartTime as the start and the current time as the end, under
            ' the "清除流程" action.
            Call OperationLog(TextBox_SiteYearID.Text.ToString, TextBox_UnitName.Text, TextBox_UnitID.Text.ToString, "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "清除流程", "删除未处理的流程", LoginName, StartTime, Format(Now(), "yyyy-MM-dd HH:mm:ss"), Department)
        End If
    End Sub
#End Region
#Region "查看审批过程"
    ''' <summary>
    ''' Sets Flow_LoadType to the view mode and copies the report's IDs and status tag into the
    ''' shared Flow_ values before the approval window is created.
    ''' </summary>
    Private Sub Button_FlowView_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_FlowView.Click
        Flow_LoadType = "查看审批过程"
        Flow_ItemID = TextBox_SiteYearID.Text
        Flow_UnitID = TextBox_UnitID.Text
        ' The report number is taken from TextBox_serinumber here, while the other handlers in
        ' this class use Label_Serialnumber.
        Flow_ReportNumber = TextBox_serinumber.Text
        Flow_CurrentStatusTag = TextBox_CurrentStatusTag.Text
        Flow_StartTime = Format(Now(), "yyyy-MM-dd HH:mm:ss")
        ' Trim makes a whitespace-only tag or report number count as empty. Either one being empty
        ' stops here without opening the window. For example, tag "0" with report number "R1"
        ' passes.
        If Len(Trim(Flow_CurrentStatusTag)) = 0 Or Len(Trim(Flow_ReportNumber)) = 0 Then
            MsgBox("该任务业务流程出现异常，请点击<提交按钮>修复异常！", vbInformation + vbOKOnly, "提示")
            Exit Sub
        End If
        Dim Window_ApprovalFlow1 As New Window_ApprovalFlow
        ' Show is non-modal, and Topmost keeps the flow window above this form while both stay
        ' usable.
        Window_ApprovalFlow1.Topmost = True
        Window_ApprovalFlow1.Show()
    End Sub
#End Region
    ''' <summary>
    ''' Both branches fill the shared Flow_ values and insert one "操作日志" row with status tag 100
    ''' into Public_FlowRecord. Type 1 also moves the form to status tag 1 with a fresh submit time.
    ''' Any other value does nothing.
    ''' </summary>
    Private Sub OperationLog11(OperationType As String)
        Try
            ' OperationType is a String compared with a number, so VB converts it: "1" matches.
            ' Text that is not numeric throws, and the Catch below shows the error.
            If OperationType = 1 Then
                Flow_ItemID = TextBox_SiteYearID.Text.ToString
                Flow_UnitID = TextBox_UnitID.Text.ToString
                Flow_ReportNumber = Label_Serialnumber.Content
                ' FlowID gets its own new GUID, and the insert makes another for ApprovalID, so
                ' each log row carries two fresh GUIDs.
                Flow_FlowId = System.Guid.NewGuid
                Flow_BusinessType = "定期检测"
                Flow_BusinessSubType = "报告管理"
                Flow_BusinessSubType1 = "首次检测"
                Flow_FlowName = "操作日志"
                Flow_ItemStages = "操作日志"
                Flow_CurrentStatusTag = 100
                Flow_CurrentStatus = "添加"
                Flow_NextStatus = "修改"
                Flow_FlowSource = "添加"
                Flow_TimeLimit = 1
                Flow_DelayLimit = 1
                Flow_RemainingTime = 1
                Flow_RemainingProgress = 1
                Flow_StopTime = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                Flow_ApprovalOpinion = "无"
                Flow_Notes = "无"
                Flow_Manager = LoginName
                Flow_OperationContent = "无"

                ' In this branch IsProcess is '0' and UploadTag is '10'. The clear-flow action
                ' deletes IsProcess '0' rows for the report, so log rows written here are removed
                ' by it.
                strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, FlowID,ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType,BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, CurrentStatus,NextStatus,FlowSource,OperationContent,TimeLimit,DelayLimit,RemainingTime,RemainingProgress,Operator,StartTime,StopTime,Submittime,IsProcess,Approvalopinion,Notes,Manager,Computer,DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) VALUES ('" + System.Guid.NewGuid.ToString + "','" + Flow_FlowId.ToString + "','" + Flow_ItemID + "','" + Flow_UnitID + "','" + Flow_ReportNumber + "','" + Flow_BusinessType + "','" + Flow_BusinessSubType + "','" + Flow_BusinessSubType1 + "','" + Flow_ItemStages + "','" + Flow_FlowName + "','" + Flow_CurrentStatusTag + "','" + Flow_CurrentStatus + "','" + Flow_NextStatus + "','" + Flow_FlowSource + "','" + Flow_OperationContent + "','" + Flow_TimeLimit + "','" + Flow_DelayLimit + "','" + Flow_RemainingTime + "','" + Flow_RemainingProgress + "','" + LoginName + "','" + Format(Now(), "yyyy-MM-dd HH:mm:ss") + "','" + Flow_StopTime + "','" + Format(Now(), "yyyy-MM-dd HH:mm:ss") + "','" + "0" + "','" + Flow_ApprovalOpinion + "','" + Flow_Notes + "','" + Flow_Manager + "','" + System.Environment.MachineName + "','" + DetectionUnit_Code + "','" + DetectionUnit + "','" + "10" + "',null,null,null,null,'" + LicenseNumber + "')"
                the_svc.EXE_SQL_CAL("", strSQL_Insert, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                TextBox_SubmitTime.Text = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                ' After the insert the form shows tag 1, the current submit time and the login
                ' name. The status, flow name, time limit and progress boxes are cleared.
                TextBox_CurrentStatusTag.Text = 1
                TextBox_CurrentStatus.Text = ""
                TextBox_Operator.Text = LoginName
                TextBox_FlowName.Text = ""
                TextBox_TimeLimit.Text = ""
                TextBox_RemainingProgress.Text = ""
                MainModule.ExplicitUpdate(WrapPanel_FlowTime)
            ElseIf OperationType = 2 Then
                Flow_ItemID = TextBox_SiteYearID.Text.ToString
                Flow_UnitID = TextBox_UnitID.Text.ToString
                Flow_ReportNumber = Label_Serialnumber.Content
                Flow_FlowId = System.Guid.NewGuid
                Flow_BusinessType = "定期检测"
                Flow_BusinessSubType = "报告管理"
                Flow_BusinessSubType1 = "首次检测"
                Flow_FlowName = "操作日志"
                Flow_ItemStages = "操作日志"
                Flow_CurrentStatusTag = 100
                Flow_CurrentStatus = "修改"
                Flow_NextStatus = "未知"
                Flow_FlowSource = "添加"
                Flow_TimeLimit = 1
                Flow_DelayLimit = 1
                Flow_RemainingTime = 1
                Flow_RemainingProgress = 1
                Flow_StopTime = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                Flow_ApprovalOpinion = "无"
                Flow_Notes = "无"
                Flow_Manager = LoginName
                Flow_OperationContent = "无"

                ' Type 2 swaps the two flags: IsProcess '10' and UploadTag '0'. Rows from this
                ' branch are therefore not matched by the clear-flow delete. The form's status
                ' boxes are left unchanged.
                strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, FlowID,ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType,BusinessSubType1,ItemStages , FlowName, CurrentStatusTag, CurrentStatus,NextStatus,FlowSource,OperationContent,TimeLimit,DelayLimit,RemainingTime,RemainingProgress,Operator,StartTime,StopTime,Submittime,IsProcess,Approvalopinion,Notes,Manager,Computer,DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber) VALUES ('" + System.Guid.NewGuid.ToString + "','" + Flow_FlowId.ToString + "','" + Flow_ItemID + "','" + Flow_UnitID + "','" + Flow_ReportNumber + "','" + Flow_BusinessType + "','" + Flow_BusinessSubType + "','" + Flow_BusinessSubType1 + "','" + Flow_ItemStages + "','" + Flow_FlowName + "','" + Flow_CurrentStatusTag + "','" + Flow_CurrentStatus + "','" + Flow_NextStatus + "','" + Flow_FlowSource + "','" + Flow_OperationContent + "','" + Flow_TimeLimit + "','" + Flow_DelayLimit + "','" + Flow_RemainingTime + "','" + Flow_RemainingProgress + "','" + LoginName + "','" + Format(Now(), "yyyy-MM-dd HH:mm:ss") + "','" + Flow_StopTime + "','" + Format(Now(), "yyyy-MM-dd HH:mm:ss") + "','" + "10" + "','" + Flow_ApprovalOpinion + "','" + Flow_Notes + "','" + Flow_Manager + "','" + System.Environment.MachineName + "','" + DetectionUnit_Code + "','" + DetectionUnit + "','" + "0" + "',null,null,null,null,'" + LicenseNumber + "')"
                the_svc.EXE_SQL_CAL("", strSQL_Insert, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow  '恢复成默认光标
            MsgBox("错误：" + ex.Message, vbCritical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
#Region "事件:AutoCAD管理"
    ''' <summary>
    ''' FileType is set before the CAD window is created, and the window is handed this form through
    ''' Window_FLDQJC_ReportManage_Page. It opens non-modally.
    ''' </summary>
    Private Sub Button_CAD_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_cad.Click
        FileType = "AutoCAD文件"
        Dim Window_Public_CAD1 As New Window_Public_CAD
        Window_Public_CAD1.Window_FLDQJC_ReportManage_Page = Me
        Window_Public_CAD1.Show()
    End Sub
#End Region
#Region "事件:现场照片、原始记录和结算"
    ''' <summary>
    ''' This one handler serves both buttons. The photo button sets "照片文件"; any other sender, here
    ''' the original-records button, sets "原始记录". ShowDialog blocks this form until the file window
    ''' closes, unlike the CAD window.
    ''' </summary>
    Private Sub Button_image_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_image.Click, Button_Originalrecords.Click
        FileType = If(sender Is Button_image, "照片文件", "原始记录")
        Dim Window_Public_FileStore1 As New Window_Public_FileStore
        Window_Public_FileStore1.Window_FLDQJC_ReportManage_Page = Me
        Window_Public_FileStore1.ShowDialog()
    End Sub

    ''' <summary>
    ''' Settlement is opened in "自动结算" mode with this window, the test date, the serial number and
    ''' the unit, branch and site names.
    ''' </summary>
    Private Sub Button_Account_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Account.Click
        Page_FLDQJC_ReportManage.Open_Account(Me, TextBox_TestDate.Text, Label_Serialnumber.Content, TextBox_UnitName.Text, TextBox_BranchName.Text, TextBox_SiteName.Text, "自动结算")
    End Sub
#End Region
#Region "事件:鼠标左键单击"
    ''' <summary>
    ''' This runs on every left-button release over the grid, including clicks that leave the
    ''' selection unchanged.
    ''' </summary>
    Private Sub FLJC_BasicInformationDataGrid_MouseLeftButtonUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles FLJC_BasicInformationDataGrid.MouseLeftButtonUp
        '按钮状态权限调节函数
        ButtonEdit_Limits()
    End Sub
#End Region
End Class
