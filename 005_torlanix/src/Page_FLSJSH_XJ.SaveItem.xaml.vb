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
        ' Validates the project form, turns optional dates and blank numeric fields into SQL
        ' literals, and then saves the form in one of two ways chosen by isaddoredit_1. When it is
        ' 1, the code inserts a new row into sjsh_tblitem with a generated item number and barcode
        ' image; when it is 2, it updates the existing SJSH_tblItem row. Both statements are built
        ' by concatenation, with SqlText wrapped around text values, and sent through
        ' the_svc.EXE_SQL_CAL, whose txtMsg text decides success. The page field Msg is cleared
        ' first and tested after the date checks and Item_Judge; "2" stops the save. After a
        ' successful save the code logs the operation, sets or recomputes the fee, calls
        ' ExplicitUpdate on the item panel and offers to continue with sub-item entry.
        Try
            Dim txttempMsg As String
            Dim sql2 As String
            Dim bitmap As System.Drawing.Bitmap
            Dim memStream As MemoryStream
            Dim imgData As Byte()
            Me.Cursor = Cursors.Wait
            txttempMsg = ""
            ' Msg is cleared so that a "2" left by an earlier click can neither stop this save nor
            ' hide its failure message.
            Msg = ""

            ' Required fields are checked top to bottom. The first empty one gets a message and
            ' focus, and the click ends there, so each click reports only one problem. Only the
            ' exact empty string fails; text made only of spaces passes.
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

            ' A blank building area is the one required field the user may skip. Answering Yes
            ' stores "0" and the save continues; answering No returns focus to the box and stops.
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

            ' Each of the three dates ends up either as the bare word NULL or as a quoted
            ' 'yyyy-MM-dd' literal. Both are pasted into the SQL without further quoting, so a
            ' missing date is stored as a database null rather than an empty string.
            Dim ItemDesignTime As String = ""
            Dim ItemStartTime As String = ""
            Dim ItemEndTime As String = ""
            If TextBox_DesignTime.Text = "" Or TextBox_DesignTime.Text Is Nothing Then
                TextBox_DesignTime.Text = Nothing
                ItemDesignTime = "NULL"
            Else '进行格式转换
                Dim timeValue As DateTime
                ' TryParse only validates here; CType parses the same text again for formatting.
                ' Both use the current culture, so the accepted day/month order follows the
                ' machine's settings, and the yyyy-MM-dd format drops any time of day.
                If DateTime.TryParse(TextBox_DesignTime.Text, timeValue) Then
                    ItemDesignTime = "'" & Format(CType(TextBox_DesignTime.Text, DateTime), "yyyy-MM-dd") & "'"
                Else
                    MsgBox("项目设计时间录入格式不正确，请重新录入", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                    TextBox_DesignTime.Focus()
                    ' Setting Msg to "2" before leaving marks this as a stop that the user has
                    ' already been told about.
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

            ' Numeric fields that are empty or hold the "--" placeholder become "0". The insert
            ' writes these values into its list without quotes, so an empty value would leave
            ' nothing between two commas.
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


            ' The status tag defaults to "1" instead of "0". Like the other numeric fields, it is
            ' written unquoted in the insert.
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
            ' The report status is defaulted to "0" like the numeric fields, although both
            ' statements write it as quoted text.
            If (TextBox_ItemNameReportStatus.Text = "" Or TextBox_ItemNameReportStatus.Text = "--") Then
                TextBox_ItemNameReportStatus.Text = "0"
            End If

            '保存时将当前状态写入 
            TextBox_CurrentStatus.Text = "数据整理中"

            ' Msg is checked right after Item_Judge, so a "2" in Msg at this point ends the save
            ' before any SQL is built or sent.
            Item_Judge()
            If Msg = "2" Then
                Exit Sub
            End If
            ' Mode 1 is a new record: it needs an item number, a barcode and a barcode image, none
            ' of which the update path touches.
            If (isaddoredit_1) = 1 Then

                '项目编号自动生成

                Select Case ReportTypeName
                    ' The report type picks the serial-number category, the item-number tag, the
                    ' two-digit type code and the barcode's first letter. If ReportTypeName
                    ' matches neither case, nothing is generated, and TextBox_ItemNO and
                    ' StrBarCode keep their earlier values.
                    Case "新、改、扩建项目"
                        ' MainModule.SerialNumber is read between the "1" and "2" calls of
                        ' SerialNumber_Create, so the item number and barcode both use the value
                        ' present after the first call.
                        SerialNumber_Create("1", "新建项目设计评价")
                        ' The item number is the unit code, the tag in brackets, the four-digit
                        ' current year and the serial, joined in that order. For example, unit
                        ' code "AB1234" and serial "007" give "AB1234-(XJPJ)-" followed by the
                        ' year and "007".
                        TextBox_ItemNO.Text = SYS_DBConnection.DetectionUnit_Code + "-(XJPJ)-" + CStr(Year(Now)) + MainModule.SerialNumber  '项目编号自动生成
                        StrReporttype = "01"
                        ' The barcode is "X", then four characters of the unit code from index 2,
                        ' then "01", the last two digits of the year and the serial. For "AB1234"
                        ' that is "X" + "1234" + "01" + yy + serial. A unit code shorter than six
                        ' characters makes Substring throw, and the outer handler catches it.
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
                ' The barcode bitmap is saved as JPEG into memory so that its bytes can travel
                ' with the insert statement instead of being written to a file.
                memStream = New MemoryStream
                bitmap.Save(memStream, System.Drawing.Imaging.ImageFormat.Jpeg)
                ' The stream is rewound after Save, because Save leaves the position at the end
                ' and Read would otherwise return no bytes.
                memStream.Position = 0
                ' The array's upper bound is Length - 1, so it holds exactly Length bytes; for a
                ' 2,000-byte image, indexes run from 0 to 1999.
                imgData = New Byte(memStream.Length - 1) {}
                memStream.Read(imgData, 0, Convert.ToInt32(memStream.Length))
                memStream.Flush()
                memStream.Dispose()
                bitmap.Dispose()

                ' The stop time is stored in database form, while the last-modified box gets the
                ' display form with Chinese date units. The insert saves that display text as
                ' TheLastTime.
                TextBox_DataAddnew_StopTime.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")
                TextBox_TheLastTime.Text = Format(Now, "yyyy年MM月dd日 HH:mm:ss")

                ' Values go in the same order as the column list. The numeric fields (BuildNum,
                ' AllArea, AllBuildArea, BlueprintNum, AuditFee, CurrentStatusTag, TimeLimit and
                ' RemainingProgress) are unquoted and must read as numeric literals. The dates are
                ' already quoted or NULL. The barcode image is the @imgDataT placeholder.
                ' ReportTypeName fills ProjctNature, TextBox1 fills SupplementaryMaterial, and
                ' Label109 fills TestPopedom.
                sql2 = "insert into sjsh_tblitem" +
                " (ItemID,BarCode,BarCodeImage,CreatTime,ItemNo,ItemStages,DesingTime,ItemName,ItemDescribe,ItemAddress,UseFunction,ProjctNature,Structure,BuildNum,GroundFloors,UnderGroundFloors,Rooms,BuildHight,AllArea,AllBuildArea,ItemStartDate,ItemEndDate,UnitApplication,FillInDate,UnitAPName,UnitAPPhone,UnitAPMPhone,UnitConstruction,UnitCAddress,UnitCPName,UnitCPPhone,UnitCPMPhone,UnitCEngineer,UnitCEPhone,UnitPerson,UnitPPhone,UnitDesign,UnitDAddress,UnitDLevel,UnitDLevelNo,UnitDPName,UnitDPPhone,UnitDPMPhone,UnitDDName,UnitDDNo,UnitDDPhone,ProjectProfile,LowPower,LightCurrent,PipeLine,EvaluationData,WeatherConditions,LightningConditions,LightningRisk,Environment,Means,Explain,GeneralComments,SupplementaryMaterial,BlueprintNum,Remarks,AuditFee,UseType,Approvalstatus,ReportStatus,TheLastTime,Detection_unit,DetectionUnit_Code,SubmitTime,CurrentStatusTag,CurrentStatus,Operator,FlowName,TimeLimit,RemainingProgress,EvaluationResult,UseCategory,DataAddnew_Operator,DataAddnew_StartTime,DataAddnew_StopTime,DataAddnew_Computer,TestPopedom,UseCategoryID,ApprovalStateName,LicenseNumber)" +
                " values " +
                "('" + SqlText(TextBox_ItemID.Text) + "','" + SqlText(StrBarCode) + "',@imgDataT" +
                ",'" + Format(Now, "yyyy-MM-dd HH:mm:ss") + "','" + SqlText(TextBox_ItemNO.Text) + "','" + SqlText(TextBox_ItemStages.Text) + "'," + ItemDesignTime +
                ",'" + SqlText(TextBox_ItemName.Text) + "','" + SqlText(TextBox_ItemDescribe.Text) + "','" + SqlText(TextBox_ItemAddress.Text) +
                "','" + SqlText(TextBox_UseFunction.Text) + "','" + SqlText(ReportTypeName) + "','" + SqlText(TextBox_Structure.Text) +
                "'," + TextBox_BuildNum.Text + ",'" + SqlText(TextBox_GroundFloors.Text) + "','" + SqlText(TextBox_UndergroundFloors.Text) +
                "','" + SqlText(TextBox_Rooms.Text) + "','" + SqlText(TextBox_BuildHight.Text) + "'," + TextBox_AllArea.Text +
                   "," + TextBox_AllBuiltArea.Text + "," + ItemStartTime + "," + ItemEndTime +
                   ",'" + SqlText(TextBox_UnitApplication.Text) + "','" + SqlText(TextBox_FillInDate.Text) + "','" + SqlText(TextBox_UnitAPName.Text) +
                   "','" + SqlText(TextBox_UnitAPPhone.Text) + "','" + SqlText(TextBox_UnitAPMPhone.Text) + "','" + SqlText(TextBox_UnitConstruction.Text) +
                   "','" + SqlText(TextBox_UnitCAddress.Text) +
                   "','" + SqlText(TextBox_UnitCPName.Text) + "','" + SqlText(TextBox_UnitCPPhone.Text) + "','" + SqlText(TextBox_UnitCPMPhone.Text) +
                   "','" + SqlText(TextBox_UnitCEngineer.Text) + "','" + SqlText(TextBox_UnitCEPhone.Text) + "','" + SqlText(TextBox_UnitPerson.Text) +
                   "','" + SqlText(TextBox_UnitPPhone.Text) + "','" + SqlText(TextBox_UnitDesgin.Text) + "','" + SqlText(TextBox_UnitDAddress.Text) +
                   "','" + SqlText(TextBox_UnitDLevel.Text) + "','" + SqlText(TextBox_UnitDLevelNo.Text) + "','" + SqlText(TextBox_UnitDPName.Text) +
                   "','" + SqlText(TextBox_UnitDPPhone.Text) + "','" + SqlText(TextBox_DPMPhone.Text) + "','" + SqlText(TextBox_UnitDDName.Text) +
                   "','" + SqlText(TextBox_UnitDDNo.Text) + "','" + SqlText(TextBox_DDPhone.Text) + "','" + SqlText(TextBox_ProjectProfile.Text) +
                   "','" + SqlText(TextBox_LowPower.Text) + "','" + SqlText(TextBox_LightCurrent.Text) +
                   "','" + SqlText(TextBox_PipeLine.Text) + "','" + SqlText(TextBox_EvaluationData.Text) + "','" + SqlText(TextBox_WeatherConditions.Text) +
                   "','" + SqlText(TextBox_LightningConditions.Text) + "','" + SqlText(TextBox_LightningRisk.Text) +
                   "','" + SqlText(TextBox_Environment.Text) + "','" + SqlText(TextBox_Means.Text) + "','" + SqlText(TextBox_Explain.Text) +
                   "','" + SqlText(TextBox_GeneralComments.Text) + "','" + SqlText(TextBox1.Text) + "'," + TextBox_BlueprintNum.Text +
                   ",'" + SqlText(TextBox_Remarks.Text) + "'," + TextBox_AuditFee.Text + ",'" + SqlText(TextBox_UseType.Text) +
                   "','" + SqlText(TextBox_ItemApprovalstatus.Text) + "','" + SqlText(TextBox_ItemNameReportStatus.Text) + "','" + SqlText(TextBox_TheLastTime.Text) +
                   "','" + SqlText(SYS_DBConnection.DetectionUnit) + "','" + SqlText(SYS_DBConnection.DetectionUnit_Code) + "','" + SqlText(TextBox_SubmitTime.Text) +
                   "'," + TextBox_CurrentStatusTag.Text + ",'" + SqlText(TextBox_CurrentStatus.Text) + "','" + SqlText(TextBox_Operator.Text) + "','" + SqlText(TextBox_FlowName.Text) +
                   "'," + TextBox_TimeLimit.Text + "," + TextBox_RemainingProgress.Text +
                   ",'" + SqlText(TextBox_EvaluationResult.Text) + "','" + SqlText(TextBox_UseCategory.Text) +
                   "','" + SqlText(TextBox_DataAddnew_Operator.Text) + "','" + SqlText(TextBox_DataAddnew_StartTime.Text) + "','" + SqlText(TextBox_DataAddnew_StopTime.Text) + "','" + SqlText(TextBox_DataAddnew_Computer.Text) + "','" & SqlText(Label109.Content) &
                   "','" & SqlText(TextBox_UseCategoryID.Text) &
                   "','" & SqlText(TextBox_ApprovalStateName.Text) &
                   "','" & SqlText(MainModule.LicenseNumber) & "')"
                ' This call differs from the update's call only in the sixth argument (True here)
                ' and in the image bytes passed for @imgDataT. The result text is copied from
                ' txtMsg.
                the_svc.EXE_SQL_CAL("", sql2, txtMsg, txtAffectRows, sp, True, True, imgData, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                txttempMsg = txtMsg
            End If
            ' Mode 2 rewrites an existing row. ItemID, ItemNo, BarCode, BarCodeImage, CreatTime,
            ' TestPopedom and LicenseNumber are not in its SET list, so those keep their stored
            ' values.
            If (isaddoredit_1) = 2 Then

                ' Unlike the insert, every numeric field here is quoted. FillInDate is parsed
                ' again with CType and written with a time part, and non-date text throws into the
                ' outer handler. TheLastTime takes the current time rather than the box. The WHERE
                ' clause matches ItemID and LicenseNumber and then appends MainModule.global_sql
                ' as it stands.
                Dim StrUp_itemTable As String = "update SJSH_tblItem  set ItemStages = '" + SqlText(TextBox_ItemStages.Text) +
                        "',DesingTime = " + ItemDesignTime + ",ItemName = '" + SqlText(TextBox_ItemName.Text) +
                        "',ItemDescribe = '" + SqlText(TextBox_ItemDescribe.Text) + "',ItemAddress = '" + SqlText(TextBox_ItemAddress.Text) + "',UseFunction = '" + SqlText(TextBox_UseFunction.Text) +
                        "',ProjctNature = '" + SqlText(ReportTypeName) + "',Structure = '" + SqlText(TextBox_Structure.Text) +
                        "',BuildNum = '" + SqlText(TextBox_BuildNum.Text) + "',GroundFloors = '" + SqlText(TextBox_GroundFloors.Text) +
                        "',UnderGroundFloors = '" + SqlText(TextBox_UndergroundFloors.Text) + "',Rooms = '" + SqlText(TextBox_Rooms.Text) +
                        "',BuildHight = '" + SqlText(TextBox_BuildHight.Text) + "',AllArea = '" + SqlText(TextBox_AllArea.Text) +
                        "',AllBuildArea = '" + SqlText(TextBox_AllBuiltArea.Text) + "',ItemStartDate = " + ItemStartTime + ",ItemEndDate = " + ItemEndTime +
                        ",UnitApplication = '" + SqlText(TextBox_UnitApplication.Text) + "',FillInDate = '" + Format(CType(TextBox_FillInDate.Text, DateTime), "yyyy-MM-dd HH:mm:ss") +
                        "',UnitAPName = '" + SqlText(TextBox_UnitAPName.Text) + "',UnitAPPhone = '" + SqlText(TextBox_UnitAPPhone.Text) +
                        "',UnitAPMPhone = '" + SqlText(TextBox_UnitAPMPhone.Text) + "',UnitConstruction = '" + SqlText(TextBox_UnitConstruction.Text) +
                        "',UnitCAddress = '" + SqlText(TextBox_UnitCAddress.Text) +
                        "',UnitCPName = '" + SqlText(TextBox_UnitCPName.Text) + "',UnitCPPhone = '" + SqlText(TextBox_UnitCPPhone.Text) +
                        "',UnitCPMPhone = '" + SqlText(TextBox_UnitCPMPhone.Text) + "',UnitCEngineer = '" + SqlText(TextBox_UnitCEngineer.Text) + "',UnitCEPhone = '" + SqlText(TextBox_UnitCEPhone.Text) +
                        "',UnitPerson = '" + SqlText(TextBox_UnitPerson.Text) + "',UnitPPhone = '" + SqlText(TextBox_UnitPPhone.Text) +
                        "',UnitDesign = '" + SqlText(TextBox_UnitDesgin.Text) + "',UnitDAddress = '" + SqlText(TextBox_UnitDAddress.Text) + "',UnitDLevel = '" + SqlText(TextBox_UnitDLevel.Text) + "',UnitDLevelNo = '" + SqlText(TextBox_UnitDLevelNo.Text) +
                        "',UnitDPName = '" + SqlText(TextBox_UnitDPName.Text) + "',UnitDPPhone = '" + SqlText(TextBox_UnitDPPhone.Text) +
                        "',UnitDPMPhone = '" + SqlText(TextBox_DPMPhone.Text) + "',UnitDDName = '" + SqlText(TextBox_UnitDDName.Text) +
                        "',UnitDDNo = '" + SqlText(TextBox_UnitDDNo.Text) + "',UnitDDPhone = '" + SqlText(TextBox_DDPhone.Text) +
                        "',ProjectProfile = '" + SqlText(TextBox_ProjectProfile.Text) + "',LowPower = '" + SqlText(TextBox_LowPower.Text) +
                        "',LightCurrent = '" + SqlText(TextBox_LightCurrent.Text) + "',PipeLine = '" + SqlText(TextBox_PipeLine.Text) +
                        "',EvaluationData = '" + SqlText(TextBox_EvaluationData.Text) + "',WeatherConditions = '" + SqlText(TextBox_WeatherConditions.Text) +
                        "',LightningConditions = '" + SqlText(TextBox_LightningConditions.Text) + "',LightningRisk = '" + SqlText(TextBox_LightningRisk.Text) +
                        "',Environment = '" + SqlText(TextBox_Environment.Text) + "',Means = '" + SqlText(TextBox_Means.Text) +
                        "',Explain = '" + SqlText(TextBox_Explain.Text) + "',GeneralComments = '" + SqlText(TextBox_GeneralComments.Text) +
                        "',SupplementaryMaterial = '" + SqlText(TextBox1.Text) + "',BlueprintNum = '" + SqlText(TextBox_BlueprintNum.Text) +
                        "',Remarks = '" + SqlText(TextBox_Remarks.Text) + "',AuditFee = '" + SqlText(TextBox_AuditFee.Text) + "',UseType = '" + SqlText(TextBox_UseType.Text) + "',Approvalstatus = '" + SqlText(TextBox_ItemApprovalstatus.Text) +
                        "',ReportStatus = '" + SqlText(TextBox_ItemNameReportStatus.Text) + "',TheLastTime = '" + Format(Now, "yyyy-MM-dd HH:mm:ss") +
                        "',Detection_unit = '" + SqlText(SYS_DBConnection.DetectionUnit) + "',DetectionUnit_Code = '" + SqlText(SYS_DBConnection.DetectionUnit_Code) +
                        "',SubmitTime = '" + SqlText(TextBox_SubmitTime.Text) + "',CurrentStatusTag = '" + SqlText(TextBox_CurrentStatusTag.Text) +
                        "',CurrentStatus = '" + SqlText(TextBox_CurrentStatus.Text) +
                        "',Operator = '" + SqlText(TextBox_Operator.Text) +
                        "',FlowName = '" + SqlText(TextBox_FlowName.Text) + "',TimeLimit = '" + SqlText(TextBox_TimeLimit.Text) +
                        "',RemainingProgress = '" + SqlText(TextBox_RemainingProgress.Text) + "',EvaluationResult = '" + SqlText(TextBox_EvaluationResult.Text) +
                        "',UseCategory = '" + SqlText(TextBox_UseCategory.Text) + "',DataAddnew_Operator = '" + SqlText(TextBox_DataAddnew_Operator.Text) + "',DataAddnew_StartTime = '" + SqlText(TextBox_DataAddnew_StartTime.Text) +
                        "',DataAddnew_StopTime = '" + SqlText(TextBox_DataAddnew_StopTime.Text) + "',DataAddnew_Computer = '" + SqlText(TextBox_DataAddnew_Computer.Text) +
                        "',UseCategoryID = '" + SqlText(TextBox_UseCategoryID.Text) +
                        "',ApprovalStateName = '" + SqlText(TextBox_ApprovalStateName.Text) +
                        "' where  ItemID='" + SqlText(TextBox_ItemID.Text) + "' and LicenseNumber='" & SqlText(MainModule.LicenseNumber) & "'" & MainModule.global_sql
                ' The update passes False and Nothing where the insert passed True and the image
                ' bytes, because the statement has no @imgDataT placeholder.
                the_svc.EXE_SQL_CAL("", StrUp_itemTable, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                txttempMsg = txtMsg
            End If

            ' Success means txtMsg equals the service's exact success text. Any other text,
            ' including an empty one when isaddoredit_1 was neither 1 nor 2, goes to the failure
            ' branch.
            If txttempMsg = "执行成功！" Then
                '执行以下操作 
                If (isaddoredit_1) = "1" Then
                    ' Only a new record is handed to SubmitNextFlow. Both modes are logged with
                    ' the same arguments except the action words, which are add for an insert and
                    ' modify for an update.
                    SubmitNextFlow(1, 1)
                    FUN_OperationLog.OperationLog(TextBox_ItemID.Text.ToString, TextBox_ItemName.Text, TextBox_ItemID.Text.ToString, "SJSH_tblItem", TextBox_ItemNO.Text, "设计评价", "项目基础信息", ReportTypeName, "添加", "添加", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                End If

                If (isaddoredit_1) = "2" Then
                    FUN_OperationLog.OperationLog(TextBox_ItemID.Text.ToString, TextBox_ItemName.Text, TextBox_ItemID.Text.ToString, "SJSH_tblItem", TextBox_ItemNO.Text, "设计评价", "项目基础信息", ReportTypeName, "修改", "修改", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                End If

                ' The fee rule tests the ProjctNature text box, not ReportTypeName. Only that
                ' exact text gets the fixed 300; every other value goes to CostAccounting.
                If TextBox_ProjctNature.Text = "防雷专项工程" Then
                    TextBox_AuditFee.Text = 300
                Else
                    CostAccounting()
                End If

                ExplicitUpdate(WrapPanel_tblItem)
                ' A barcode is repaired after every insert, and after an update whose barcode
                ' trims to fewer than 12 characters. The generated prefix is 1 + 4 + 2 + 2 = 9
                ' characters, so a serial of three or more characters reaches 12.
                If (Trim(StrBarCode).Length < 12) Or (isaddoredit_1) = 1 Then
                    Menu_BarCodeRepair_Click(sender, e)
                End If

                ' Clearing the mode and locking the fields ends the edit session, so the form must
                ' be put back into add or edit mode before the next save.
                isaddoredit_1 = ""
                Call is_edit1(False)
                Call Button_IsEnable1(True)
                Label_SJSH.Visibility = Windows.Visibility.Collapsed
                MsgBox("保存成功！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")

                ' The item tab is re-enabled and the sub-item tab disabled before the question. If
                ' the user declines, the tabs are left in that same state.
                TabItem_tblItem.IsEnabled = True
                TabItem_tblSubItem.IsEnabled = False
                TabItem_tblItem.Focus()
                Dim msgResult As String

                ' Answering Yes swaps the tabs and starts a new sub-item at once, using the same
                ' sender and event arguments.
                msgResult = MsgBox("是否添加子项目信息！", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示")
                '判断是否要填写子项目的信息
                If msgResult = MsgBoxResult.Yes Then
                    TabItem_tblSubItem.IsEnabled = True

                    TabItem_tblItem.IsEnabled = False
                    TabItem_tblSubItem.Focus()
                    ' The sub-item step has its own handler, so its error is reported and the
                    ' method ends. That handler resets the cursor itself because it skips the
                    ' reset further down.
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
                ' Msg "2" here means a message was already shown, so the generic failure box is
                ' not shown; the flag is cleared instead.
                If (Msg = "2") Then
                    Msg = ""
                Else
                    MsgBox("保存失败！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                End If
            End If

            ' This cursor reset is reached only when the method runs to its end; the outer handler
            ' does its own reset.
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            ' Any exception in validation, date conversion, barcode building or the service calls
            ' lands here. The cursor is restored and the exception's message is shown.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, "辽宁省防雷业务综合管理平台")
            Exit Sub
        End Try

    End Sub
End Class
