Imports C1.WPF.FlexGrid
Imports C1.C1Excel
Imports Microsoft.Reporting.WinForms
Imports Microsoft.Reporting.WinForms.Internal.Soap.ReportingServices2005.Execution

Imports System.Web
Imports System.Web.Services
Imports System.Data.SqlClient
Imports System.Net.Mail

Imports torlanix.SVC.Service1

Imports C1.WPF



Partial Public Class Window_FLDQJC_ReportManage
    Inherits Window

    ''' <summary>
    ''' Saves the report's basic information from the form. It first validates the fields, then
    ''' inserts a new row or updates the existing one, and on success reloads the grid and unlocks
    ''' the test-item tabs. The insert-or-update choice follows the site window's is_add flag, while
    ''' isaddoredit (1 for add, 2 for edit) picks the status fields, the log action and the tab
    ''' layout.
    ''' </summary>
    Private Sub button_save_Click(sender As Object, e As RoutedEventArgs) Handles button_save.Click
        Try
            ' Only the report type "危险化学品运输车" gets this treatment. Its location and safety-officer
            ' fields are filled with "--" so that the required-field checks below pass, and "--"
            ' is the value that gets saved.
            Select Case ReportType
                Case "危险化学品运输车"
                    TextBox_Province.Text = "--"
                    TextBox_City.Text = "--"
                    TextBox_District.Text = "--"
                    TextBox_SiteAddress.Text = "--"
                    TextBox_SiteGPS_E.Text = "--"
                    TextBox_SiteGPS_H.Text = "--"
                    TextBox_SiteGPS_N.Text = "--"
                    TextBox_SiteType.Text = "--"

                    TextBox_BrSafetyOfficer.Text = "--"
                    TextBox_BrSafetyOfficer_TEL.Text = "--"
                    TextBox_BrSafetyOfficer_TEL1.Text = "--"
            End Select
            ' Holds a ready-made SQL fragment: either the bare word NULL or a date already wrapped
            ' in quotes. Both the insert and the update splice it in without adding quotes of
            ' their own.
            Dim strRegistryDate As String
            ' Required fields are checked in this fixed order. Only the first empty one is
            ' reported and focused, and the save stops there before anything is written. The test
            ' is against "" exactly, so a field holding only spaces passes.
            If TextBox_UnitName.Text = "" Then
                MsgBox("单位名称不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_UnitName.Focus()
                Exit Sub
            ElseIf TextBox_Industry_Type.Text = "" Then
                MsgBox("行业类别不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_Industry_Type.Focus()
                Exit Sub
            ElseIf TextBox_BranchName.Text = "" Then
                MsgBox("下属机构不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BranchName.Focus()
                Exit Sub
            ElseIf TextBox_branch_Type.Text = "" Then
                MsgBox("机构类别不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_branch_Type.Focus()
                Exit Sub
            ElseIf TextBox_SiteName.Text = "" Then
                MsgBox("场所名称不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SiteName.Focus()
                Exit Sub
            ElseIf TextBox_SiteType.Text = "" Then
                MsgBox("场所类别不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SiteType.Focus()
                Exit Sub
            ElseIf TextBox_ProtectionGrade.Text = "" Then
                MsgBox("防雷类别不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_ProtectionGrade.Focus()
                Exit Sub
            ElseIf TextBox_TestNature.Text = "" Then
                MsgBox("检测性质（类别）不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestNature.Focus()
                Exit Sub
            ElseIf TextBox_Province.Text = "" Then
                MsgBox("所在省不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_Province.Focus()
                Exit Sub
            ElseIf TextBox_City.Text = "" Then
                MsgBox("所在市不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_City.Focus()
                Exit Sub
            ElseIf TextBox_District.Text = "" Then
                MsgBox("所在县区不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_District.Focus()
                Exit Sub
            ElseIf TextBox_SiteAddress.Text = "" Then
                MsgBox("所在地址不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SiteAddress.Focus()
                Exit Sub
            ElseIf TextBox_SiteGPS_E.Text = "" Then
                MsgBox("经纬度E不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SiteGPS_E.Focus()
                Exit Sub
            ElseIf TextBox_SiteGPS_N.Text = "" Then
                MsgBox("经纬度N不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SiteGPS_N.Focus()
                Exit Sub
            ElseIf TextBox_SiteGPS_H.Text = "" Then
                MsgBox("海拔高度H不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SiteGPS_H.Focus()
                Exit Sub
            ElseIf TextBox_BrContactPerson.Text = "" Then
                MsgBox("联系人不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BrContactPerson.Focus()
                Exit Sub
            ElseIf TextBox_BrContactPerson_TEL.Text = "" Then
                MsgBox("联系人电话不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BrContactPerson_TEL.Focus()
                Exit Sub
            ElseIf TextBox_BrContactPerson_TEL1.Text = "" Then
                MsgBox("联系人手机不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BrContactPerson_TEL1.Focus()
                Exit Sub
            ElseIf TextBox_BrSafetyOfficer.Text = "" Then
                MsgBox("安全负责人不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BrSafetyOfficer.Focus()
                Exit Sub
            ElseIf TextBox_BrSafetyOfficer_TEL.Text = "" Then
                MsgBox("安全负责人电话不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BrSafetyOfficer_TEL.Focus()
                Exit Sub
            ElseIf TextBox_BrSafetyOfficer_TEL1.Text = "" Then
                MsgBox("安全负责人手机不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BrSafetyOfficer_TEL1.Focus()
                Exit Sub
            ElseIf TextBox_TestDate.Text = "" Then
                MsgBox("检测日期不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestDate.Focus()
                Exit Sub
            ElseIf TextBox_Validdate.Text = "" Then
                MsgBox("有效期限不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_Validdate.Focus()
                Exit Sub
            ElseIf TextBox_TestResult.Text = "" Then
                MsgBox("检测结果不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestResult.Focus()
                Exit Sub
            ElseIf TextBox_DangerNotice.Text = "" Then
                MsgBox("隐患通知不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_DangerNotice.Focus()
                Exit Sub
            ElseIf TextBox_FJ_number.Text = "" Then
                MsgBox("复检次数不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_FJ_number.Focus()
                Exit Sub
            ElseIf TextBox_TestBasis.Text = "" Then
                MsgBox("检测依据不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestBasis.Focus()
                Exit Sub
            ElseIf TextBox_TestEquipment.Text = "" Then
                MsgBox("检测仪器不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestEquipment.Focus()
                Exit Sub
            ElseIf TextBox_TestPeroration.Text = "" Then
                MsgBox("检测结论不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestPeroration.Focus()
                Exit Sub
            ElseIf TextBox_TestPopedom.Text = "" Then
                MsgBox("检测部门(所)不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestPopedom.Focus()
                Exit Sub
            ElseIf TextBox_TestHead.Text = "" Then
                MsgBox("检测所长不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestHead.Focus()
                Exit Sub
            ElseIf TextBox_TestPerson.Text = "" Then
                MsgBox("检测员不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestPerson.Focus()
                Exit Sub
            ElseIf TextBox_RegistryDate.Text = "" Or TextBox_RegistryDate.Text Is Nothing Then
                TextBox_RegistryDate.Text = Nothing
                strRegistryDate = "NULL"
            ElseIf DateTime.TryParse(TextBox_RegistryDate.Text, the_date) Then
                strRegistryDate = "'" & Format(CDate(TextBox_RegistryDate.Text), "yyyy-MM-dd") & "'"
            Else
                MsgBox("请重新输入车辆注册日期", MsgBoxStyle.Information, "提示")
                TextBox_RegistryDate.Focus()
                ' Msg keeps "2" after this exit. A later save that reaches the result check
                ' without success then only clears Msg and shows no failure box.
                Msg = "2"
                Exit Sub
            End If

            Me.Cursor = Cursors.Wait

            ' Add mode gives the new record its initial state "待提交", report state "1" and a
            ' timestamp in the add-stop-time box.
            If isaddoredit = 1 Then
                '状态
                TextBox_ApprovalState.Text = "待提交"
                TextBox_ReportState.Text = "1"

                '添加时间
                TextBox_addstoptime.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")

            End If

            ' When editing, an upload tag of "1" becomes "-1". Any other tag value is left as it
            ' is.
            If isaddoredit = 2 Then
                If TextBox_UploadTag.Text = "1" Then
                    TextBox_UploadTag.Text = "-1"
                End If
            End If

            ' InStr returns the 1-based position, so any occurrence of the phrase counts as true.
            ' The result is then forced to "合格" whatever was typed in the result box.
            If InStr(TextBox_TestPeroration.Text, "所检项目符合技术规范标准要求") Then
                TextBox_TestResult.Text = "合格"
            End If

            ' TryParse is used only as a check, and the parsed number in the_value is not used.
            ' Text such as "2.5" or "abc" fails, shows the message and stops the save.
            If Integer.TryParse(TextBox_DangerNotice.Text, the_value) Then
            Else
                MsgBox("请重新录入隐患通知次数", MsgBoxStyle.Information, "提示")
                TextBox_DangerNotice.Focus()
                Msg = "2"
                Exit Sub
            End If

            If Integer.TryParse(TextBox_FJ_number.Text, the_value) Then
            Else
                MsgBox("请重新录入复检次数", MsgBoxStyle.Information, "提示")
                TextBox_FJ_number.Focus()
                Msg = "2"
                Exit Sub
            End If

            ' TextBox_Account is not in the required-field list, so an empty box is caught here by
            ' the integer check. A decimal amount such as "120.50" is rejected too.
            If Integer.TryParse(TextBox_Account.Text, the_value) Then
            Else
                MsgBox("请重新录入检测费核算金额", MsgBoxStyle.Information, "提示")
                TextBox_Account.Focus()
                Msg = "2"
                Exit Sub
            End If

            ' Insert versus update is decided by is_add on the site-selection window, not by
            ' isaddoredit. A successful insert clears is_add, so a second save in the same session
            ' becomes an update keyed on the serial number.
            If Window_FLDQJC_UnitsFile_SiteSelected.is_add = True Then

                '生成编号
                SerialNumber_Create("1", "定期检测")


                ' Every case builds the same label text. The cases differ only in the two-digit
                ' type code "01" to "13", which goes into the barcode; for example "通信基站" gives
                ' "11". A ReportType matching no case leaves the label and strReportType with
                ' whatever values they held before.
                Select Case ReportType
                    Case "建（构）筑物"
                        Label_Serialnumber.Content = DetectionUnit_Code & GroupTag & "-(" & ReportType_Tag & district_Tag & ")-" & Year(Now) & SerialNumber
                        strReportType = "01"
                    Case "电子信息系统"
                        Label_Serialnumber.Content = DetectionUnit_Code & GroupTag & "-(" & ReportType_Tag & district_Tag & ")-" & Year(Now) & SerialNumber
                        strReportType = "02"
                    Case "银行营业网点"
                        Label_Serialnumber.Content = DetectionUnit_Code & GroupTag & "-(" & ReportType_Tag & district_Tag & ")-" & Year(Now) & SerialNumber
                        strReportType = "03"
                    Case "汽车加油站"
                        Label_Serialnumber.Content = DetectionUnit_Code & GroupTag & "-(" & ReportType_Tag & district_Tag & ")-" & Year(Now) & SerialNumber
                        strReportType = "04"
                    Case "汽车加气站"
                        Label_Serialnumber.Content = DetectionUnit_Code & GroupTag & "-(" & ReportType_Tag & district_Tag & ")-" & Year(Now) & SerialNumber
                        strReportType = "05"
                    Case "贮气站"
                        Label_Serialnumber.Content = DetectionUnit_Code & GroupTag & "-(" & ReportType_Tag & district_Tag & ")-" & Year(Now) & SerialNumber
                        strReportType = "06"
                    Case "石油库罐区"
                        Label_Serialnumber.Content = DetectionUnit_Code & GroupTag & "-(" & ReportType_Tag & district_Tag & ")-" & Year(Now) & SerialNumber
                        strReportType = "07"
                    Case "石油库装卸区"
                        Label_Serialnumber.Content = DetectionUnit_Code & GroupTag & "-(" & ReportType_Tag & district_Tag & ")-" & Year(Now) & SerialNumber
                        strReportType = "08"
                    Case "危险化学品运输车"
                        Label_Serialnumber.Content = DetectionUnit_Code & GroupTag & "-(" & ReportType_Tag & district_Tag & ")-" & Year(Now) & SerialNumber
                        strReportType = "09"
                    Case "风力发电站"
                        Label_Serialnumber.Content = DetectionUnit_Code & GroupTag & "-(" & ReportType_Tag & district_Tag & ")-" & Year(Now) & SerialNumber
                        strReportType = "10"
                    Case "通信基站"
                        Label_Serialnumber.Content = DetectionUnit_Code & GroupTag & "-(" & ReportType_Tag & district_Tag & ")-" & Year(Now) & SerialNumber
                        strReportType = "11"
                    Case "其它场所"
                        Label_Serialnumber.Content = DetectionUnit_Code & GroupTag & "-(" & ReportType_Tag & district_Tag & ")-" & Year(Now) & SerialNumber
                        strReportType = "12"
                    Case "汽车油气合建站"
                        Label_Serialnumber.Content = DetectionUnit_Code & GroupTag & "-(" & ReportType_Tag & district_Tag & ")-" & Year(Now) & SerialNumber
                        strReportType = "13"
                End Select

                ' The barcode is "D", then four characters of DetectionUnit_Code starting at index
                ' 2, then the type code, the last two digits of the four-digit year, and
                ' SerialNumber. A unit code shorter than six characters makes Substring throw,
                ' which the Catch reports before anything is inserted.
                strBarCode = "D" & DetectionUnit_Code.Substring(2, 4) & strReportType & Year(Now).ToString.Substring(2, 2) & SerialNumber

                SerialNumber_Create("2", "定期检测")


                Dim ok As Boolean = True
                Dim ErrMsg As String = ""
                Dim Rows As Integer = 0
                ' The INSERT … SELECT uses the site row only as a row source. Nearly every value
                ' comes from the form or from fields of the site-selection window, so exactly one
                ' row is inserted per site row matching SiteID, and none if that site is not
                ' found. The barcode image goes in through the @imgDataT parameter, filled from
                ' the site window's imgDataT. The record starts with status tag 1, TestMark 1 and
                ' Test_Year from the server clock.
                dada_t = the_svc.EXE_SQL_CAL("", "INSERT INTO FLDQJC_BasicInformation " _
                & "(SiteID,UnitID,UnitName,BranchID,BranchName,SiteName,SiteNature,SiteTypeID,SiteType,DetectionCycle,AdministrativeArea,City,District,SiteAddress,SiteGPS_E,SiteGPS_N,SiteGPS_H,Environment,Scale,SiteOverview,SiteNotes,SiteBuildDate,SiteIsClosing,SiteClosingTime,SiteProduct,SiteDangerousSource, LightningFrequency,ProtectionGrade,TotalFloor,TheFloor,DetectionUnit,DetectionUnit_Code,TestMark,Test_Year,SerialNumber,ReportTypeName,IndustryID,Industry_Type,BranchTypeID,Branch_Type,BarCode,BarCodeImage,CreateTime, " _
                & "DataAddnew_Operator,DataAddnew_StartTime,Province,BrSafetyOfficer,BrSafetyOfficer_TEL,BrSafetyOfficer_TEL1,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1,TestDate,TestNature,ValidDate,TestResult,TestCost_Account,DangerNotice,FJ_number,LastRecheckDate,WeatherState,SoilState,SoilResistivity,TestCondition,TestBasis,TestEquipment,TestPeroration,Jianyi,Notes,TestPopedom,TestHead,TestPerson,Operator,CurrentStatusTag,CurrentStatus,FlowName,submittime," _
                & "BrandType,ProductName,CarType,RegistryDate,VehicleCode,FullyMass,GeneralMass,LPZ,JF_MJ,LockTag,LicenseNumber)" _
                & "Select '" & SqlText(Window_FLDQJC_UnitsFile_SiteSelected.the_SiteID) & "','" & SqlText(Window_FLDQJC_UnitsFile_SiteSelected.the_unitid) & "'," _
                 & "'" & SqlText(TextBox_UnitName.Text) & "'," _
                 & "'" & SqlText(Window_FLDQJC_UnitsFile_SiteSelected.the_BranchID) & "'," _
                 & "'" & SqlText(TextBox_BranchName.Text) & "'," _
                 & "'" & SqlText(TextBox_SiteName.Text) & "'," _
                 & "'" & SqlText(Window_FLDQJC_UnitsFile_SiteSelected.the_SiteNature) & "'," _
                 & "'" & SqlText(Window_FLDQJC_UnitsFile_SiteSelected.the_SiteTypeID) & "'," _
                 & "'" & SqlText(TextBox_SiteType.Text) & "'," _
                 & "'" & SqlText(Window_FLDQJC_UnitsFile_SiteSelected.the_DetectionCycle) & "'," _
                 & "'" & SqlText(Window_FLDQJC_UnitsFile_SiteSelected.the_AdministrativeArea) & "' ," _
                 & "'" & SqlText(TextBox_City.Text) & "'," _
                 & "'" & SqlText(TextBox_District.Text) & "'," _
                 & "'" & SqlText(TextBox_SiteAddress.Text) & "'," _
                 & "'" & SqlText(TextBox_SiteGPS_E.Text) & "'," _
                 & "'" & SqlText(TextBox_SiteGPS_N.Text) & "'," _
                 & "'" & SqlText(TextBox_SiteGPS_H.Text) & "'," _
                 & "'" & SqlText(TextBox_Environment.Text) & "'," _
                 & "'" & SqlText(TextBox_Scale.Text) & "'," _
                 & "'" & SqlText(Window_FLDQJC_UnitsFile_SiteSelected.the_SiteOverview) & "'," _
                 & "'" & SqlText(Window_FLDQJC_UnitsFile_SiteSelected.the_SiteNotes) & "'," _
                 & "'" & SqlText(Window_FLDQJC_UnitsFile_SiteSelected.the_SiteBuildDate) & "'," _
                 & "'" & SqlText(Window_FLDQJC_UnitsFile_SiteSelected.the_SiteIsClosing) & "'," _
                 & "'" & SqlText(Window_FLDQJC_UnitsFile_SiteSelected.the_SiteClosingTime) & "'," _
                 & "'" & SqlText(Window_FLDQJC_UnitsFile_SiteSelected.the_SiteProduct) & "'," _
                 & "'" & SqlText(Window_FLDQJC_UnitsFile_SiteSelected.the_SiteDangerousSource) & "', " _
                & "'" & SqlText(TextBox_LightningFrequency.Text) & "'," _
                & "'" & SqlText(TextBox_ProtectionGrade.Text) & "'," _
                & "'" & SqlText(TextBox_TotalFloor.Text) & "','" & SqlText(TextBox_TheFloor.Text) & "','" & DetectionUnit & "','" & DetectionUnit_Code & "',1,year(getdate())," _
                & "'" & SqlText(Label_Serialnumber.Content) & "'," _
                & "'" & ReportType & "'," & "'" & SqlText(Window_FLDQJC_UnitsFile_SiteSelected.the_IndustryID) & "'," _
                & "'" & SqlText(TextBox_Industry_Type.Text) & "'," _
                & "'" & SqlText(Window_FLDQJC_UnitsFile_SiteSelected.the_BranchtypeID) & "'," _
                & "'" & SqlText(TextBox_branch_Type.Text) & "'," _
                & "'" & strBarCode & "',@imgDataT,'" _
               & Format(Now, "yyyy-MM-dd HH:mm:ss") & "'," _
               & "'" & LoginName & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "'," _
               & "'" & SqlText(TextBox_Province.Text) & "', " _
               & "'" & SqlText(TextBox_BrSafetyOfficer.Text) & "'," _
               & "'" & SqlText(TextBox_BrSafetyOfficer_TEL.Text) & "'," _
               & "'" & SqlText(TextBox_BrSafetyOfficer_TEL1.Text) & "'," _
               & "'" & SqlText(TextBox_BrContactPerson.Text) & "'," _
               & "'" & SqlText(TextBox_BrContactPerson_TEL.Text) & "'," _
               & "'" & SqlText(TextBox_BrContactPerson_TEL1.Text) & "','" & Format(CDate(TextBox_TestDate.Text), "") & "'," _
               & "'" & SqlText(TextBox_TestNature.Text) & "'," _
               & "'" & SqlText(TextBox_Validdate.Text) & "'," _
               & "'" & SqlText(TextBox_TestResult.Text) & "'," _
               & "'" & SqlText(TextBox_Account.Text) & "'," _
               & "'" & SqlText(TextBox_DangerNotice.Text) & "'," _
               & "'" & SqlText(TextBox_FJ_number.Text) & "'," _
               & "'" & SqlText(TextBox_LastRecheckDate.Text) & "'," _
               & "'" & SqlText(TextBox_WeatherState.Text) & "'," _
               & "'" & SqlText(TextBox_SoilState.Text) & "'," _
               & "'" & SqlText(TextBox34.Text) & "'," _
               & "'" & SqlText(TextBox_TestCondition.Text) & "'," _
               & "'" & SqlText(TextBox_TestBasis.Text) & "'," _
               & "'" & SqlText(TextBox_TestEquipment.Text) & "'," _
               & "'" & SqlText(TextBox_TestPeroration.Text) & "'," _
               & "'" & SqlText(TextBox_Jianyi.Text) & "'," _
               & "'" & SqlText(TextBox_Notes.Text) & "'," _
               & "'" & SqlText(TextBox_TestPopedom.Text) & "'," _
               & "'" & SqlText(TextBox_TestHead.Text) & "'," _
               & "'" & SqlText(TextBox_TestPerson.Text) & "'," _
                  & "'" & LoginName & "'," _
                & "'" & "1" & "'," _
                & "'" & "数据整理" & "'," _
                & "'" & "等待审核" & "'," _
                & "'" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "'," _
                & "'" & SqlText(TextBox_BrandType.Text) & "'," _
                & "'" & SqlText(TextBox_ProductName.Text) & "'," _
                & "'" & SqlText(TextBox_CarType.Text) & "'," _
                & "" & strRegistryDate & " ," _
                & "'" & SqlText(TextBox_VehicleCode.Text) & "'," _
                & "'" & SqlText(TextBox_FullyMass.Text) & "'," _
                & "'" & SqlText(TextBox_GeneralMass.Text) & "', " _
                & "'" & SqlText(TextBox1.Text) & "', " _
                & "'" & SqlText(TextBox_JF_Scale.Text) & "','00100001000010000100001000010000100001000010000100001000010000100','" & LicenseNumber & "'  " _
               & "  From FLDQJC_UnitsFile_Site  Where SiteID='" & SqlText(Window_FLDQJC_UnitsFile_SiteSelected.the_SiteID) & "'" & global_sql, txtMsg, txtAffectRows, True, True, True, Window_FLDQJC_UnitsFile_SiteSelected.imgDataT, Province, DetectionUnit, LicenseNumber, sp1, True)

                ' is_add stays True when the insert did not succeed, so the next save tries the
                ' insert again instead of updating a row that does not exist.
                Window_FLDQJC_UnitsFile_SiteSelected.is_add = (txtMsg <> "执行成功！")

            Else
                ' The update is keyed on the serial number shown in the label. It writes only the
                ' columns listed, so unit, branch, site name, site type, industry and barcode are
                ' not changed by an edit. TestDate is stored with its time and ValidDate as a date
                ' only.
                dada_t = the_svc.EXE_SQL_CAL("", "update FLDQJC_BasicInformation set Province='" & SqlText(TextBox_Province.Text) & "',City='" & SqlText(TextBox_City.Text) & "',District='" & SqlText(TextBox_District.Text) & "',SiteAddress='" & SqlText(TextBox_SiteAddress.Text) & "',CarType='" & SqlText(TextBox_CarType.Text) & "',BrandType='" & SqlText(TextBox_BrandType.Text) & "',ProductName='" & SqlText(TextBox_ProductName.Text) & "',RegistryDate=" & strRegistryDate & ",VehicleCode='" & SqlText(TextBox_VehicleCode.Text) & "',FullyMass='" & SqlText(TextBox_FullyMass.Text) & "',GeneralMass='" & SqlText(TextBox_GeneralMass.Text) & "',Environment='" & SqlText(TextBox_Environment.Text) & "',LightningFrequency='" & SqlText(TextBox_LightningFrequency.Text) & "',ProtectionGrade='" & SqlText(TextBox_ProtectionGrade.Text) & "',DetectionCycle='" & SqlText(TextBox_DetectionCycle.Text) & "',Scale='" & SqlText(TextBox_Scale.Text) & "',LPZ='" & SqlText(TextBox1.Text) & "',SiteProduct='" & SqlText(TextBox_TestNature1.Text) & "',TotalFloor='" & SqlText(TextBox_TotalFloor.Text) & "',TheFloor='" & SqlText(TextBox_TheFloor.Text) & "',JF_MJ='" & SqlText(TextBox_JF_Scale.Text) & "',SiteClass='" & SqlText(TextBox_SiteClass.Text) & "',SiteGPS_N='" & SqlText(TextBox_SiteGPS_N.Text) & "',SiteGPS_E='" & SqlText(TextBox_SiteGPS_E.Text) & "',SiteGPS_H='" & SqlText(TextBox_SiteGPS_H.Text) & "',BrContactPerson='" & SqlText(TextBox_BrContactPerson.Text) & "',BrContactPerson_TEL='" & SqlText(TextBox_BrContactPerson_TEL.Text) & "',BrContactPerson_TEL1='" & SqlText(TextBox_BrContactPerson_TEL1.Text) & "',BrSafetyOfficer='" & SqlText(TextBox_BrSafetyOfficer.Text) & "',BrSafetyOfficer_TEL='" & SqlText(TextBox_BrSafetyOfficer_TEL.Text) & "',BrSafetyOfficer_TEL1='" & SqlText(TextBox_BrSafetyOfficer_TEL1.Text) & "',TestDate='" & Format(CDate(TextBox_TestDate.Text), "yyyy-MM-dd HH:mm:ss") & "',ValidDate='" & Format(CDate(TextBox_Validdate.Text), "yyyy-MM-dd") & "',TestNature='" & SqlText(TextBox_TestNature.Text) & "',TestResult='" & SqlText(TextBox_TestResult.Text) & "',TestCost_Account='" & SqlText(TextBox_Account.Text) & "',DangerNotice='" & SqlText(TextBox_DangerNotice.Text) & "',FJ_number='" & SqlText(TextBox_FJ_number.Text) & "',LastRecheckDate='" & SqlText(TextBox_LastRecheckDate.Text) & "',WeatherState='" & SqlText(TextBox_WeatherState.Text) & "',SoilState='" & SqlText(TextBox_SoilState.Text) & "',SoilResistivity='" & SqlText(TextBox34.Text) & "',TestCondition='" & SqlText(TextBox_TestCondition.Text) & "',TestBasis='" & SqlText(TextBox_TestBasis.Text) & "',TestEquipment='" & SqlText(TextBox_TestEquipment.Text) & "',TestPeroration='" & SqlText(TextBox_TestPeroration.Text) & "',Jianyi='" & SqlText(TextBox_Jianyi.Text) & "',Notes='" & SqlText(TextBox_Notes.Text) & "',TestPopedom='" & SqlText(TextBox_TestPopedom.Text) & "',TestHead='" & SqlText(TextBox_TestHead.Text) & "',TestPerson='" & SqlText(TextBox_TestPerson.Text) & "'" & "  where SerialNumber='" & SqlText(Label_Serialnumber.Content) & "'" & global_sql, txtMsg, txtAffectRows, True, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            End If

            ' Success is judged only by the exact message text from whichever statement ran above,
            ' the insert or the update.
            If txtMsg = "执行成功！" Then
                If isaddoredit = 1 Then
                    ' The flow step and the "添加" log entry happen only after a successful add. An
                    ' edit logs "修改" instead and submits no flow step.
                    SubmitNextFlow(1, 1)
                    '添加日志
                    OperationLog(TextBox_SiteYearID.Text.ToString, TextBox_UnitName.Text, TextBox_UnitID.Text.ToString, "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "添加", "添加", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)

                    MsgBox("检测基本信息保存成功，请输入检测项目数据信息！", MsgBoxStyle.Information, "提示")
                    ' The resource keyed "good" is cast to a Button. If that resource is missing
                    ' or is not a Button, the exception goes to the Catch after the save has
                    ' already succeeded.
                    Dim _bt As Button = Me.Resources("good")
                    _bt.IsEnabled = True
                End If
                If isaddoredit = 2 Then
                    '添加日志
                    OperationLog(TextBox_SiteYearID.Text.ToString, TextBox_UnitName.Text, TextBox_UnitID.Text.ToString, "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "修改", "修改", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)

                    MsgBox("检测基本信息保存成功！", MsgBoxStyle.Information, "提示")
                End If


                ' The grid is reloaded with this year's records of the current report type,
                ' TestMark 1, operator equal to the login and the same unit code, newest first. A
                ' saved record with a test date in another year therefore does not appear. This
                ' query also overwrites txtMsg.
                dada_t = the_svc.EXE_SQL_CAL("", "SELECT * FROM   FLDQJC_BasicInformation WHERE   (year(TestDate)= '" & Format(Now, "yyyy") & "') and ReportTypeName='" & ReportType & "' and  TestMark='1' and Operator='" & LoginName & "'and DetectionUnit_Code='" & DetectionUnit_Code & "' " & global_sql & " order by CreateTime Desc", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                FLJC_BasicInformationDataGrid.ItemsSource = dada_t.Tables(0).DefaultView
                Button_IsEnable1(True)

                If isaddoredit = 1 Then
                    '必须先添加了基本信息再添加项目，基本信息添加成功后，生效
                    TabItem_TestItemInput.Visibility = Windows.Visibility.Visible
                    TabItem_TestItemInput.IsEnabled = True
                    TabItem_TestItemInput.IsHitTestVisible = True
                    TabItem_TestItemEdit.Visibility = Windows.Visibility.Collapsed

                    TabItem_TestItemInput.Focus()

                    SyncCharge()
                End If

                ' In edit mode the input tab is hidden and made inert, and the edit tab is shown,
                ' so items are changed through the edit tab only.
                If isaddoredit = 2 Then
                    TabItem_TestItemInput.Visibility = Windows.Visibility.Collapsed
                    TabItem_TestItemEdit.Visibility = Windows.Visibility.Visible
                    TabItem_TestItemInput.IsEnabled = False
                    TabItem_TestItemInput.IsHitTestVisible = False

                    '上传标记
                    If TextBox_UploadTag.Text = "1" Then
                        TextBox_UploadTag.Text = "-1"
                    End If

                End If


                Is_Edit(WrapPanel_BasicInfo_1, False)
                Is_Edit(WrapPanel_BasicInfo_2, False)
                ' After a successful save, Is_Edit is passed False for both basic-info panels and
                ' the unit finder no longer takes clicks.
                Button_UnitFind.IsHitTestVisible = False

                WrapPanel_State.Visibility = Windows.Visibility.Visible
                WrapPanel_Line1.Visibility = Windows.Visibility.Visible

                Button_image.IsEnabled = True
                Button_cad.IsEnabled = True
                Button_map.IsEnabled = True
                Button_Originalrecords.IsEnabled = True

                Grid_BasinInfo_Right.IsHitTestVisible = True

                ' In edit mode this re-enables the input tab that was disabled above. The tab
                ' stays collapsed and not hit-testable, so it still cannot be used.
                TabItem_Main.IsEnabled = True
                TabItem_TestItemEdit.IsEnabled = True
                TabItem_TestItemInput.IsEnabled = True
                TabItem_TestItemYHInput.IsEnabled = True
                TabItem_Report.IsEnabled = True
            ElseIf Msg = "2" Then
                Msg = ""
            Else
                MsgBox("检测基本信息保存失败！", MsgBoxStyle.Information, "提示")
            End If

            ' Runs in add mode whether or not the save succeeded. If last year's item grid has
            ' rows, it and the date list are cleared and input is switched to the template.
            If isaddoredit = 1 Then
                If FLDQJC_TestItemLastYearDataGrid.Items.Count > 0 Then
                    FLDQJC_TestItemLastYearDataGrid.ItemsSource = Nothing
                    ComboBox_TestDate.ItemsSource = Nothing
                    RadioButton_TestItemInput_template.IsChecked = True
                    TabControl_TestItemInput.Focus()
                    TabItem_TestItemDataTemplate.Focus()
                    the_template.Focus()
                End If
            End If

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

End Class
