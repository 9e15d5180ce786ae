Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.IO
Imports System.Math
Imports System
Imports Microsoft.Win32
Imports System.Printing
Imports System.Drawing.Printing
Imports Microsoft.Reporting.WinForms
Imports C1.WPF.DataGrid
Imports C1.WPF.FlexGrid
Imports C1.C1Excel
Imports C1.WPF.C1Chart
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Media
Imports C1.WPF
Imports C1.WPF.PdfViewer
Imports C1.Framework
Imports System.Windows.Controls
Imports System.Management
Imports System.Resources

Imports System.Windows
Imports System.Windows.Input

Partial Public Class Page_FLSJSH_XJ
    Inherits Page

    '**********************************保存***************************************************
    Private Sub Button_Save_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Save.Click
        Try
            Dim txttempMsg As String
            Dim sql2 As String
            Dim bitmap As System.Drawing.Bitmap
            Dim memStream As MemoryStream
            Dim imgData As Byte()
            Me.Cursor = Cursors.Wait
            txttempMsg = ""

            If TextBox_ItemName.Text = "" Then
                MsgBox("项目名称不能为空！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                TextBox_ItemName.Focus()
                Exit Sub
            End If

            If TextBox_ItemDescribe.Text = "" Then
                MsgBox("项目内容不能为空！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                TextBox_ItemDescribe.Focus()
                Exit Sub
            End If

            If TextBox_ItemAddress.Text = "" Then
                MsgBox("项目地址不能为空！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                TextBox_ItemAddress.Focus()
                Exit Sub
            End If
            If TextBox_ItemStages.Text = "" Then
                MsgBox("请选择项目设计阶段！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                TextBox_ItemStages.Focus()
                Exit Sub
            End If
            If TextBox_UseFunction.Text = "" Then
                MsgBox("请选择项目性质！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                TextBox_UseFunction.Focus()
                Exit Sub
            End If
            If TextBox_UseCategory.Text = "" Then
                MsgBox("请选择项目类别！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                TextBox_UseCategory.Focus()
                Exit Sub
            End If

            If TextBox_UnitApplication.Text = "" Then
                MsgBox("报审单位名称不能为空！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                TextBox_UnitApplication.Focus()
                Exit Sub
            End If

            If TextBox_UnitAPName.Text = "" Then
                MsgBox("报审单位联系人姓名不能为空！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                TextBox_UnitAPName.Focus()
                Exit Sub
            End If

            If TextBox_UnitAPPhone.Text = "" Then
                MsgBox("报审单位联系人电话不能为空！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                TextBox_UnitAPPhone.Focus()
                Exit Sub
            End If

            If TextBox_UnitAPMPhone.Text = "" Then
                MsgBox("报审单位联系人手机不能为空", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                TextBox_UnitAPMPhone.Focus()
                Exit Sub
            End If

            If TextBox_UnitConstruction.Text = "" Then
                MsgBox("建设单位名称不能为空！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                TextBox_UnitConstruction.Focus()
                Exit Sub
            End If

            If TextBox_UnitDesgin.Text = "" Then
                MsgBox("设计单位名称不能为空！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                TextBox_UnitDesgin.Focus()
                Exit Sub
            End If

            If TextBox_FillInDate.Text = "" Then
                MsgBox("报审日期不能为空！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                TextBox_FillInDate.Focus()
                Exit Sub
            End If

            If TextBox_AllBuiltArea.Text = "" Then
                Dim msgResult As String
                msgResult = MsgBox("确定要不填写建筑面积吗？如果不填写建筑面积,会直接影响您的费的核算！", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示")
                If msgResult = MsgBoxResult.Yes Then
                    TextBox_AllBuiltArea.Text = "0"
                Else
                    TextBox_AllBuiltArea.Focus()
                    Exit Sub
                End If
            End If
            If TextBox_Means.Text = "" Then
                MsgBox("报审资料清单不能为空", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                TextBox_Means.Focus()
                Exit Sub
            End If

            '设计评价特有信息
            If TextBox_FillInDate.Text = "" Then
                MsgBox("报审日期！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                TextBox_FillInDate.Focus()
                Exit Sub
            End If

            Dim ItemDesignTime As String = ""
            Dim ItemStartTime As String = ""
            Dim ItemEndTime As String = ""
            If TextBox_DesignTime.Text = "" Or TextBox_DesignTime.Text Is Nothing Then
                TextBox_DesignTime.Text = Nothing
                ItemDesignTime = "NULL"
            Else '进行格式转换
                Dim timeValue As DateTime
                If DateTime.TryParse(TextBox_DesignTime.Text, timeValue) Then
                    ItemDesignTime = "'" & Format(CType(TextBox_DesignTime.Text, DateTime), "yyyy-MM-dd") & "'"
                Else
                    MsgBox("项目设计时间录入格式不正确，请重新录入", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                    TextBox_DesignTime.Focus()
                    Msg = "2"
                    Exit Sub
                End If
            End If
            '判断预计开工日期
            If TextBox_ItemStartDate.Text = "" Or TextBox_ItemStartDate.Text Is Nothing Then
                TextBox_ItemStartDate.Text = Nothing
                ItemStartTime = "NULL"
            Else '进行格式转换
                Dim timeValue As DateTime
                If DateTime.TryParse(TextBox_ItemStartDate.Text, timeValue) Then
                    ItemStartTime = "'" & Format(CType(TextBox_ItemStartDate.Text, DateTime), "yyyy-MM-dd") & "'"
                Else
                    MsgBox("预计开工日期录入格式不正确，请重新录入", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                    TextBox_ItemStartDate.Focus()
                    Msg = "2"
                    Exit Sub
                End If
            End If
            '判断预计竣工日期

            If TextBox_ItemEndDate.Text = "" Or TextBox_ItemEndDate.Text Is Nothing Then
                TextBox_ItemEndDate.Text = Nothing
                ItemEndTime = "NULL"
            Else '进行格式转换
                Dim timeValue As DateTime
                If DateTime.TryParse(TextBox_ItemEndDate.Text, timeValue) Then
                    ItemEndTime = "'" & Format(CType(TextBox_ItemEndDate.Text, DateTime), "yyyy-MM-dd") & "'"
                Else
                    MsgBox("预计竣工日期录入格式不正确，请重新录入", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                    TextBox_ItemEndDate.Focus()
                    Msg = "2"
                    Exit Sub
                End If
                ItemEndTime = "'" & Format(CType(TextBox_ItemEndDate.Text, DateTime), "yyyy-MM-dd") & "'"
            End If

            If (TextBox_BlueprintNum.Text = "" Or TextBox_BlueprintNum.Text = "--") Then
                TextBox_BlueprintNum.Text = "0"
            End If

            If (TextBox_BuildNum.Text = "" Or TextBox_BuildNum.Text = "--") Then
                TextBox_BuildNum.Text = "0"
            End If

            If (TextBox_BuildNum.Text = "" Or TextBox_BuildNum.Text = "--") Then
                TextBox_BuildNum.Text = "0"
            End If

            If (TextBox_AllArea.Text = "" Or TextBox_AllArea.Text = "--") Then
                TextBox_AllArea.Text = "0"
            End If
            If (TextBox_AllBuiltArea.Text = "" Or TextBox_AllBuiltArea.Text = "--") Then
                TextBox_AllBuiltArea.Text = "0"
            End If

            If (TextBox_BlueprintNum.Text = "" Or TextBox_BlueprintNum.Text = "--") Then
                TextBox_BlueprintNum.Text = "0"
            End If


            If (TextBox_CurrentStatusTag.Text = "" Or TextBox_CurrentStatusTag.Text = "--") Then
                TextBox_CurrentStatusTag.Text = "1"
            End If

            If (TextBox_TimeLimit.Text = "" Or TextBox_TimeLimit.Text = "--") Then
                TextBox_TimeLimit.Text = "0"
            End If

            If (TextBox_AuditFee.Text = "" Or TextBox_AuditFee.Text = "--") Then
                TextBox_AuditFee.Text = "0"
            End If

            If (TextBox_RemainingProgress.Text = "" Or TextBox_RemainingProgress.Text = "--") Then
                TextBox_RemainingProgress.Text = "0"
            End If
            If (TextBox_ItemNameReportStatus.Text = "" Or TextBox_ItemNameReportStatus.Text = "--") Then
                TextBox_ItemNameReportStatus.Text = "0"
            End If

            '保存时将当前状态写入 
            TextBox_CurrentStatus.Text = "数据整理中"

            Item_Judge()
            If (isaddoredit_1) = 1 Then

                '项目编号自动生成

                Select Case ReportTypeName
                    Case "新、改、扩建项目"
                        SerialNumber_Create("1", "新建项目设计评价")
                        TextBox_ItemNO.Text = SYS_DBConnection.DetectionUnit_Code + "-(XJPJ)-" + CStr(Year(Now)) + MainModule.SerialNumber  '项目编号自动生成
                        StrReporttype = "01"
                        StrBarCode = "X" + SYS_DBConnection.DetectionUnit_Code.Substring(2, 4) + StrReporttype + Year(Format(Now, "yyyy-MM-dd HH:mm:ss")).ToString.Substring(2, 2) + MainModule.SerialNumber
                        SerialNumber_Create("2", "新建项目设计评价")
                    Case "专项防雷工程"
                        SerialNumber_Create("1", "专项工程设计评价")
                        TextBox_ItemNO.Text = SYS_DBConnection.DetectionUnit_Code + "-(ZXPJ)-" + CStr(Year(Now)) + MainModule.SerialNumber '项目编号自动生成

                        StrReporttype = "02"
                        StrBarCode = "Z" + SYS_DBConnection.DetectionUnit_Code.Substring(2, 4) + StrReporttype + Year(Format(Now, "yyyy-MM-dd HH:mm:ss")).ToString.Substring(2, 2) + MainModule.SerialNumber
                        SerialNumber_Create("2", "专项工程设计评价")
                End Select
                '生成条码图片
                bitmap = code39.CreateBarCode(StrBarCode, StrBarCode, StrBarCode, 0, 0)
                memStream = New MemoryStream
                bitmap.Save(memStream, System.Drawing.Imaging.ImageFormat.Jpeg)
                memStream.Position = 0
                imgData = New Byte(memStream.Length - 1) {}
                memStream.Read(imgData, 0, Convert.ToInt32(memStream.Length))
                memStream.Flush()
                memStream.Dispose()
                bitmap.Dispose()

                TextBox_DataAddnew_StopTime.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")
                TextBox_TheLastTime.Text = Format(Now, "yyyy年MM月dd日 HH:mm:ss")

                sql2 = "insert into sjsh_tblitem" +
                " (ItemID,BarCode,BarCodeImage,CreatTime,ItemNo,ItemStages,DesingTime,ItemName,ItemDescribe,ItemAddress,UseFunction,ProjctNature,Structure,BuildNum,GroundFloors,UnderGroundFloors,Rooms,BuildHight,AllArea,AllBuildArea,ItemStartDate,ItemEndDate,UnitApplication,FillInDate,UnitAPName,UnitAPPhone,UnitAPMPhone,UnitConstruction,UnitCAddress,UnitCPName,UnitCPPhone,UnitCPMPhone,UnitCEngineer,UnitCEPhone,UnitPerson,UnitPPhone,UnitDesign,UnitDAddress,UnitDLevel,UnitDLevelNo,UnitDPName,UnitDPPhone,UnitDPMPhone,UnitDDName,UnitDDNo,UnitDDPhone,ProjectProfile,LowPower,LightCurrent,PipeLine,EvaluationData,WeatherConditions,LightningConditions,LightningRisk,Environment,Means,Explain,GeneralComments,SupplementaryMaterial,BlueprintNum,Remarks,AuditFee,UseType,Approvalstatus,ReportStatus,TheLastTime,Detection_unit,DetectionUnit_Code,SubmitTime,CurrentStatusTag,CurrentStatus,Operator,FlowName,TimeLimit,RemainingProgress,EvaluationResult,UseCategory,DataAddnew_Operator,DataAddnew_StartTime,DataAddnew_StopTime,DataAddnew_Computer,TestPopedom,UseCategoryID,ApprovalStateName,LicenseNumber)" +
                " values " +
                "('" + TextBox_ItemID.Text + "','" + StrBarCode + "',@imgDataT" +
                ",'" + Format(Now, "yyyy-MM-dd HH:mm:ss") + "','" + TextBox_ItemNO.Text + "','" + TextBox_ItemStages.Text + "'," + ItemDesignTime +
                ",'" + TextBox_ItemName.Text + "','" + TextBox_ItemDescribe.Text + "','" + TextBox_ItemAddress.Text +
                "','" + TextBox_UseFunction.Text + "','" + ReportTypeName + "','" + TextBox_Structure.Text +
                "'," + TextBox_BuildNum.Text + ",'" + TextBox_GroundFloors.Text + "','" + TextBox_UndergroundFloors.Text +
                "','" + TextBox_Rooms.Text + "','" + TextBox_BuildHight.Text + "'," + TextBox_AllArea.Text +
                   "," + TextBox_AllBuiltArea.Text + "," + ItemStartTime + "," + ItemEndTime +
                   ",'" + TextBox_UnitApplication.Text + "','" + TextBox_FillInDate.Text + "','" + TextBox_UnitAPName.Text +
                   "','" + TextBox_UnitAPPhone.Text + "','" + TextBox_UnitAPMPhone.Text + "','" + TextBox_UnitConstruction.Text +
                   "','" + TextBox_UnitCAddress.Text +
                   "','" + TextBox_UnitCPName.Text + "','" + TextBox_UnitCPPhone.Text + "','" + TextBox_UnitCPMPhone.Text +
                   "','" + TextBox_UnitCEngineer.Text + "','" + TextBox_UnitCEPhone.Text + "','" + TextBox_UnitPerson.Text +
                   "','" + TextBox_UnitPPhone.Text + "','" + TextBox_UnitDesgin.Text + "','" + TextBox_UnitDAddress.Text +
                   "','" + TextBox_UnitDLevel.Text + "','" + TextBox_UnitDLevelNo.Text + "','" + TextBox_UnitDPName.Text +
                   "','" + TextBox_UnitDPPhone.Text + "','" + TextBox_DPMPhone.Text + "','" + TextBox_UnitDDName.Text +
                   "','" + TextBox_UnitDDNo.Text + "','" + TextBox_DDPhone.Text + "','" + TextBox_ProjectProfile.Text +
                   "','" + TextBox_LowPower.Text + "','" + TextBox_LightCurrent.Text +
                   "','" + TextBox_PipeLine.Text + "','" + TextBox_EvaluationData.Text + "','" + TextBox_WeatherConditions.Text +
                   "','" + TextBox_LightningConditions.Text + "','" + TextBox_LightningRisk.Text +
                   "','" + TextBox_Environment.Text + "','" + TextBox_Means.Text + "','" + TextBox_Explain.Text +
                   "','" + TextBox_GeneralComments.Text + "','" + TextBox1.Text + "'," + TextBox_BlueprintNum.Text +
                   ",'" + TextBox_Remarks.Text + "'," + TextBox_AuditFee.Text + ",'" + TextBox_UseType.Text +
                   "','" + TextBox_ItemApprovalstatus.Text + "','" + TextBox_ItemNameReportStatus.Text + "','" + TextBox_TheLastTime.Text +
                   "','" + SYS_DBConnection.DetectionUnit + "','" + SYS_DBConnection.DetectionUnit_Code + "','" + TextBox_SubmitTime.Text +
                   "'," + TextBox_CurrentStatusTag.Text + ",'" + TextBox_CurrentStatus.Text + "','" + TextBox_Operator.Text + "','" + TextBox_FlowName.Text +
                   "'," + TextBox_TimeLimit.Text + "," + TextBox_RemainingProgress.Text +
                   ",'" + TextBox_EvaluationResult.Text + "','" + TextBox_UseCategory.Text +
                   "','" + TextBox_DataAddnew_Operator.Text + "','" + TextBox_DataAddnew_StartTime.Text + "','" + TextBox_DataAddnew_StopTime.Text + "','" + TextBox_DataAddnew_Computer.Text + "','" & Label109.Content &
                   "','" & TextBox_UseCategoryID.Text &
                   "','" & TextBox_ApprovalStateName.Text &
                   "','" & MainModule.LicenseNumber & "')"
                the_svc.EXE_SQL_CAL("", sql2, txtMsg, txtAffectRows, sp, True, True, imgData, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                txttempMsg = txtMsg
            End If
            If (isaddoredit_1) = 2 Then

                Dim StrUp_itemTable As String = "update SJSH_tblItem  set ItemStages = '" + TextBox_ItemStages.Text +
                        "',DesingTime = " + ItemDesignTime + ",ItemName = '" + TextBox_ItemName.Text +
                        "',ItemDescribe = '" + TextBox_ItemDescribe.Text + "',ItemAddress = '" + TextBox_ItemAddress.Text + "',UseFunction = '" + TextBox_UseFunction.Text +
                        "',ProjctNature = '" + ReportTypeName + "',Structure = '" + TextBox_Structure.Text +
                        "',BuildNum = '" + TextBox_BuildNum.Text + "',GroundFloors = '" + TextBox_GroundFloors.Text +
                        "',UnderGroundFloors = '" + TextBox_UndergroundFloors.Text + "',Rooms = '" + TextBox_Rooms.Text +
                        "',BuildHight = '" + TextBox_BuildHight.Text + "',AllArea = '" + TextBox_AllArea.Text +
                        "',AllBuildArea = '" + TextBox_AllBuiltArea.Text + "',ItemStartDate = " + ItemStartTime + ",ItemEndDate = " + ItemEndTime +
                        ",UnitApplication = '" + TextBox_UnitApplication.Text + "',FillInDate = '" + Format(CType(TextBox_FillInDate.Text, DateTime), "yyyy-MM-dd HH:mm:ss") +
                        "',UnitAPName = '" + TextBox_UnitAPName.Text + "',UnitAPPhone = '" + TextBox_UnitAPPhone.Text +
                        "',UnitAPMPhone = '" + TextBox_UnitAPMPhone.Text + "',UnitConstruction = '" + TextBox_UnitConstruction.Text +
                        "',UnitCAddress = '" + TextBox_UnitCAddress.Text +
                        "',UnitCPName = '" + TextBox_UnitCPName.Text + "',UnitCPPhone = '" + TextBox_UnitCPPhone.Text +
                        "',UnitCPMPhone = '" + TextBox_UnitCPMPhone.Text + "',UnitCEngineer = '" + TextBox_UnitCEngineer.Text + "',UnitCEPhone = '" + TextBox_UnitCEPhone.Text +
                        "',UnitPerson = '" + TextBox_UnitPerson.Text + "',UnitPPhone = '" + TextBox_UnitPPhone.Text +
                        "',UnitDesign = '" + TextBox_UnitDesgin.Text + "',UnitDAddress = '" + TextBox_UnitDAddress.Text + "',UnitDLevel = '" + TextBox_UnitDLevel.Text + "',UnitDLevelNo = '" + TextBox_UnitDLevelNo.Text +
                        "',UnitDPName = '" + TextBox_UnitDPName.Text + "',UnitDPPhone = '" + TextBox_UnitDPPhone.Text +
                        "',UnitDPMPhone = '" + TextBox_DPMPhone.Text + "',UnitDDName = '" + TextBox_UnitDDName.Text +
                        "',UnitDDNo = '" + TextBox_UnitDDNo.Text + "',UnitDDPhone = '" + TextBox_DDPhone.Text +
                        "',ProjectProfile = '" + TextBox_ProjectProfile.Text + "',LowPower = '" + TextBox_LowPower.Text +
                        "',LightCurrent = '" + TextBox_LightCurrent.Text + "',PipeLine = '" + TextBox_PipeLine.Text +
                        "',EvaluationData = '" + TextBox_EvaluationData.Text + "',WeatherConditions = '" + TextBox_WeatherConditions.Text +
                        "',LightningConditions = '" + TextBox_LightningConditions.Text + "',LightningRisk = '" + TextBox_LightningRisk.Text +
                        "',Environment = '" + TextBox_Environment.Text + "',Means = '" + TextBox_Means.Text +
                        "',Explain = '" + TextBox_Explain.Text + "',GeneralComments = '" + TextBox_GeneralComments.Text +
                        "',SupplementaryMaterial = '" + TextBox1.Text + "',BlueprintNum = '" + TextBox_BlueprintNum.Text +
                        "',Remarks = '" + TextBox_Remarks.Text + "',AuditFee = '" + TextBox_AuditFee.Text + "',UseType = '" + TextBox_UseType.Text + "',Approvalstatus = '" + TextBox_ItemApprovalstatus.Text +
                        "',ReportStatus = '" + TextBox_ItemNameReportStatus.Text + "',TheLastTime = '" + Format(Now, "yyyy-MM-dd HH:mm:ss") +
                        "',Detection_unit = '" + SYS_DBConnection.DetectionUnit + "',DetectionUnit_Code = '" + SYS_DBConnection.DetectionUnit_Code +
                        "',SubmitTime = '" + TextBox_SubmitTime.Text + "',CurrentStatusTag = '" + TextBox_CurrentStatusTag.Text +
                        "',CurrentStatus = '" + TextBox_CurrentStatus.Text +
                        "',Operator = '" + TextBox_Operator.Text +
                        "',FlowName = '" + TextBox_FlowName.Text + "',TimeLimit = '" + TextBox_TimeLimit.Text +
                        "',RemainingProgress = '" + TextBox_RemainingProgress.Text + "',EvaluationResult = '" + TextBox_EvaluationResult.Text +
                        "',UseCategory = '" + TextBox_UseCategory.Text + "',DataAddnew_Operator = '" + TextBox_DataAddnew_Operator.Text + "',DataAddnew_StartTime = '" + TextBox_DataAddnew_StartTime.Text +
                        "',DataAddnew_StopTime = '" + TextBox_DataAddnew_StopTime.Text + "',DataAddnew_Computer = '" + TextBox_DataAddnew_Computer.Text +
                        "',UseCategoryID = '" + TextBox_UseCategoryID.Text +
                        "',ApprovalStateName = '" + TextBox_ApprovalStateName.Text +
                        "' where  ItemID='" + TextBox_ItemID.Text + "' and LicenseNumber='" & MainModule.LicenseNumber & "'" & MainModule.global_sql
                the_svc.EXE_SQL_CAL("", StrUp_itemTable, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                txttempMsg = txtMsg
            End If

            If txttempMsg = "执行成功！" Then
                '执行以下操作 
                If (isaddoredit_1) = "1" Then
                    SubmitNextFlow(1, 1)
                    FUN_OperationLog.OperationLog(TextBox_ItemID.Text.ToString, TextBox_ItemName.Text, TextBox_ItemID.Text.ToString, "SJSH_tblItem", TextBox_ItemNO.Text, "设计评价", "项目基础信息", ReportTypeName, "添加", "添加", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                End If

                If (isaddoredit_1) = "2" Then
                    FUN_OperationLog.OperationLog(TextBox_ItemID.Text.ToString, TextBox_ItemName.Text, TextBox_ItemID.Text.ToString, "SJSH_tblItem", TextBox_ItemNO.Text, "设计评价", "项目基础信息", ReportTypeName, "修改", "修改", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                End If

                If TextBox_ProjctNature.Text = "防雷专项工程" Then
                    TextBox_AuditFee.Text = 300
                Else
                    CostAccounting()
                End If

                ExplicitUpdate(WrapPanel_tblItem)
                If (Trim(StrBarCode).Length < 12) Or (isaddoredit_1) = 1 Then
                    Menu_BarCodeRepair_Click(sender, e)
                End If

                isaddoredit_1 = ""
                Call is_edit1(False)
                Call Button_IsEnable1(True)
                Label_SJSH.Visibility = Windows.Visibility.Collapsed
                MsgBox("保存成功！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")

                TabItem_tblItem.IsEnabled = True
                TabItem_tblSubItem.IsEnabled = False
                TabItem_tblItem.Focus()
                Dim msgResult As String

                msgResult = MsgBox("是否添加子项目信息！", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示")
                '判断是否要填写子项目的信息
                If msgResult = MsgBoxResult.Yes Then
                    TabItem_tblSubItem.IsEnabled = True

                    TabItem_tblItem.IsEnabled = False
                    TabItem_tblSubItem.Focus()
                    Try
                        Button_SubAddNew_Click(sender, e)
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, "辽宁省防雷业务综合管理平台")
                        Exit Sub
                    End Try
                Else
                    TabItem_tblItem.IsEnabled = True
                    TabItem_tblSubItem.IsEnabled = False
                    TabItem_tblItem.Focus()
                End If
            Else
                If (Msg = "2") Then
                    Msg = ""
                Else
                    MsgBox("保存失败！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                End If
            End If

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, "辽宁省防雷业务综合管理平台")
            Exit Sub
        End Try

    End Sub
End Class
