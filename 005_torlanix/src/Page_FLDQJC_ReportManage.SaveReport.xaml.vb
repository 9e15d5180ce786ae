Imports System.IO
Imports System.Data.OleDb
Imports C1.WPF.FlexGrid
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Printing
Imports System.Windows.Xps.Packaging
Imports System.Windows.Media
Imports System.Windows.Markup
Imports System.Windows.Xps
Imports System.Windows.Xps.Serialization
Imports MapInfo.Engine
Imports MapInfo.Mapping
Imports MapInfo.Data
Imports MapInfo.Geometry
Imports MapInfo.Styles
Imports MapInfo.Mapping.Preferences
Imports MapInfo.Tools
Imports System.Data.SqlClient
Imports System.Windows.Controls


Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Validates the report's basic-information form, then saves it to FLDQJC_BasicInformation
    ''' through the_svc.EXE_SQL_CAL. While Window_FLDQJC_UnitsFile_SiteSelected.is_add is True it
    ''' runs an INSERT with a newly built serial number and a Code 39 barcode image; otherwise it
    ''' runs an UPDATE keyed by the serial in Label_Serialnumber. Each failed check shows a message,
    ''' focuses the box and returns before any SQL is sent. Success means txtMsg equals "执行成功！". On
    ''' success the operation is logged, the report list is reloaded and the tabs and buttons are
    ''' switched by isaddoredit (1 add, 2 edit), and the catch at the end restores the cursor and
    ''' shows any exception.
    ''' </summary>
    Private Sub button_save_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles button_save.Click
        Try

            ' For this report type the location, GPS, site-type and safety-officer boxes are
            ' overwritten with "--" before the empty-field checks run. That order is what lets
            ' those checks pass. Anything typed in these boxes is replaced and saved as "--".
            If MainModule.ReportType = "危险化学品运输车" Then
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
            End If

            '逻辑判断控制数据录入完整

            If TextBox_UnitName.Text = "" Then
                ' The checks run in this order and stop at the first empty box, so each attempt
                ' reports one field. Only the exact empty string fails, so a box holding spaces
                ' passes. Returning here happens before the wait cursor is set and before any
                ' other box is changed.
                MsgBox("单位名称不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_UnitName.Focus()
                Exit Sub
            End If

            If TextBox_Industry_Type.Text = "" Then
                MsgBox("行业类别不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_Industry_Type.Focus()
                Exit Sub
            End If

            If TextBox_BranchName.Text = "" Then
                MsgBox("下属机构不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BranchName.Focus()
                Exit Sub
            End If

            If TextBox_branch_Type.Text = "" Then
                MsgBox("机构类别不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_branch_Type.Focus()
                Exit Sub
            End If

            If TextBox_SiteName.Text = "" Then
                MsgBox("场所名称不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SiteName.Focus()
                Exit Sub
            End If

            ' For 危险化学品运输车 reports this box already holds "--" from above, so this check never
            ' fires for that type.
            If TextBox_SiteType.Text = "" Then
                MsgBox("场所类别不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SiteType.Focus()
                Exit Sub
            End If


            ' The protection grade is also compared with 第一类 further down, where it decides
            ' whether the lightning frequency is blanked.
            If TextBox_ProtectionGrade.Text = "" Then
                MsgBox("防雷类别不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_ProtectionGrade.Focus()
                Exit Sub
            End If


            If TextBox_TestNature.Text = "" Then
                MsgBox("检测性质（类别）不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestNature.Focus()
                Exit Sub
            End If

            ' Province, city, district and address are each required. For vehicle reports all four
            ' were set to "--" above.
            If TextBox_Province.Text = "" Then
                MsgBox("所在省不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_Province.Focus()
                Exit Sub
            End If

            If TextBox_City.Text = "" Then
                MsgBox("所在市不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_City.Focus()
                Exit Sub
            End If

            If TextBox_District.Text = "" Then
                MsgBox("所在县区不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_District.Focus()
                Exit Sub
            End If
            If TextBox_SiteAddress.Text = "" Then
                MsgBox("所在地址不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SiteAddress.Focus()
                Exit Sub
            End If


            ' The coordinates and altitude only have to be non-empty. No number format is
            ' required, and their text is written as quoted strings.
            If TextBox_SiteGPS_E.Text = "" Then
                MsgBox("经纬度E不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SiteGPS_E.Focus()
                Exit Sub
            End If
            If TextBox_SiteGPS_N.Text = "" Then
                MsgBox("经纬度N不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SiteGPS_N.Focus()
                Exit Sub
            End If

            If TextBox_SiteGPS_H.Text = "" Then
                MsgBox("海拔高度H不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_SiteGPS_H.Focus()
                Exit Sub
            End If


            ' The contact-person boxes are never pre-filled, so they are required for every report
            ' type, vehicle reports included.
            If TextBox_BrContactPerson.Text = "" Then
                MsgBox("联系人不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BrContactPerson.Focus()
                Exit Sub
            End If

            If TextBox_BrContactPerson_TEL.Text = "" Then
                MsgBox("联系人电话不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BrContactPerson_TEL.Focus()
                Exit Sub
            End If

            If TextBox_BrContactPerson_TEL1.Text = "" Then
                MsgBox("联系人手机不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BrContactPerson_TEL1.Focus()
                Exit Sub
            End If

            If TextBox_BrSafetyOfficer.Text = "" Then
                MsgBox("安全负责人不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BrSafetyOfficer.Focus()
                Exit Sub
            End If

            If TextBox_BrSafetyOfficer_TEL.Text = "" Then
                MsgBox("安全负责人电话不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BrSafetyOfficer_TEL.Focus()
                Exit Sub
            End If

            If TextBox_BrSafetyOfficer_TEL1.Text = "" Then
                MsgBox("安全负责人手机不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_BrSafetyOfficer_TEL1.Focus()
                Exit Sub
            End If


            ' Only emptiness is checked here. The text must also be readable by CDate, because
            ' both SQL statements convert it. Text such as "abc" passes this check but throws
            ' while the SQL is built and lands in the catch before anything is sent.
            If TextBox_TestDate.Text = "" Then
                MsgBox("检测日期不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestDate.Focus()
                Exit Sub
            End If

            ' The INSERT stores the validity date as typed, but the UPDATE converts it with CDate.
            ' On the edit path an unreadable value therefore throws into the catch.
            If TextBox_Validdate.Text = "" Then
                MsgBox("有效期限不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_Validdate.Focus()
                Exit Sub
            End If

            ' The result must be typed even when a standard conclusion later overwrites it with
            ' 合格.
            If TextBox_TestResult.Text = "" Then
                MsgBox("检测结果不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestResult.Focus()
                Exit Sub
            End If

            ' Non-empty is not enough here: the integer check further down rejects anything
            ' Int32.TryParse cannot read.
            If TextBox_DangerNotice.Text = "" Then
                MsgBox("隐患通知不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_DangerNotice.Focus()
                Exit Sub
            End If


            ' This emptiness test runs before the hazard-notice rule can set this box to "0". An
            ' empty recheck count is therefore rejected even when the notice count is 0.
            If TextBox_FJ_number.Text = "" Then
                MsgBox("复检次数不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_FJ_number.Focus()
                Exit Sub
            End If

            If TextBox_TestBasis.Text = "" Then
                MsgBox("检测依据不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestBasis.Focus()
                Exit Sub
            End If

            If TextBox_TestEquipment.Text = "" Then
                MsgBox("检测仪器不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestEquipment.Focus()
                Exit Sub
            End If

            ' When this conclusion matches the standard sentence exactly, it sets the result to 合格
            ' further down.
            If TextBox_TestPeroration.Text = "" Then
                MsgBox("检测结论不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestPeroration.Focus()
                Exit Sub
            End If

            If TextBox_TestPopedom.Text = "" Then
                MsgBox("检测部门(所)不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestPopedom.Focus()
                Exit Sub
            End If

            If TextBox_TestHead.Text = "" Then
                MsgBox("检测所长不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestHead.Focus()
                Exit Sub

            End If


            If TextBox_TestPerson.Text = "" Then
                MsgBox("检测员不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestPerson.Focus()
                Exit Sub
            End If
            ' The value is a ready SQL fragment, not a date: either the bare keyword NULL or a
            ' date literal already wrapped in single quotes. Both statements splice it in without
            ' SqlText and without added quotes.
            Dim strRegistryDate As String



            ' Empty and Nothing text both take this path, because VB string comparison counts
            ' Nothing as equal to "". The registry-date column then receives SQL NULL.
            If TextBox_RegistryDate.Text = "" Or TextBox_RegistryDate.Text Is Nothing Then
                TextBox_RegistryDate.Text = Nothing
                strRegistryDate = "NULL"

            Else
                ' TryParse into the_date only confirms the text is a date. The stored value comes
                ' from a second CDate, formatted as yyyy-MM-dd. Any form the current culture
                ' accepts therefore reaches SQL in one fixed layout, with the time dropped.
                If Date.TryParse(TextBox_RegistryDate.Text, the_date) Then
                    strRegistryDate = "'" & Format(CDate(TextBox_RegistryDate.Text), "yyyy-MM-dd") & "'"
                Else
                    ' Setting Msg to "2" marks this save as abandoned over a bad value. The method
                    ' returns at once and leaves the flag set for the check after a later save.
                    MsgBox("请重新输入车辆注册日期", MsgBoxStyle.Information, "提示")
                    TextBox_RegistryDate.Focus()
                    Msg = "2"
                    Exit Sub
                End If
            End If
            '车辆注册日期
            If TextBox10.Text = "" Then
                ' TextBox10 supplies The_Test_Car in both statements.
                MsgBox("检测车辆不能为空！", MsgBoxStyle.Information, "提示")
                TextBox10.Focus()
                Exit Sub
            End If

            ' The boxes TextBox_TestPopedom1, 11, 12, 13, 131 and 132 feed The_tester,
            ' The_Read_Person, The_Write_Person, The_Draw_Person, The_head_of_unit and The_Driver,
            ' in that order, in both the INSERT and the UPDATE.
            If TextBox_TestPopedom1.Text = "" Then
                MsgBox("测试人员不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestPopedom1.Focus()
                Exit Sub

            End If


            If TextBox_TestPopedom11.Text = "" Then
                MsgBox("读表人员不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestPopedom11.Focus()
                Exit Sub

            End If


            If TextBox_TestPopedom12.Text = "" Then
                MsgBox("填表人员不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestPopedom12.Focus()
                Exit Sub

            End If


            If TextBox_TestPopedom13.Text = "" Then
                MsgBox("制图人员不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestPopedom13.Focus()
                Exit Sub

            End If
            If TextBox_TestPopedom131.Text = "" Then
                MsgBox("受检单位现场负责人不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestPopedom131.Focus()
                Exit Sub

            End If


            If TextBox_TestPopedom132.Text = "" Then
                MsgBox("驾车人不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TestPopedom132.Focus()
                Exit Sub

            End If

            ' For protection grade 第一类 the lightning frequency becomes "--" before either
            ' statement writes it, whatever was entered.
            If TextBox_ProtectionGrade.Text = "第一类" Then
                TextBox_LightningFrequency.Text = "--"
            End If

            ' The wait cursor is shown only from here, after the empty-field checks. The normal
            ' end of the method and the catch both restore the arrow.
            Me.Cursor = System.Windows.Input.Cursors.Wait '鼠标等待

            ' On the add path the approval-state box is reset to 待提交 and the report-state box to
            ' "1". Neither box is read by the INSERT or UPDATE text below.
            If isaddoredit = 1 Then
                TextBox_ApprovalState.Text = "待提交"
                TextBox_ReportState.Text = "1"

            End If

            If isaddoredit = 1 Then
                ' Stamps the end of data entry with the local clock, in the same yyyy-MM-dd
                ' HH:mm:ss layout used for the SQL time values.
                TextBox_addstoptime.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")
            End If

            ' On the edit path an upload tag of "1" becomes "-1" before saving, and any other
            ' value is left alone. The same rewrite is repeated after a successful save.
            If isaddoredit = 2 Then
                If TextBox_UploadTag.Text = "1" Then TextBox_UploadTag.Text = "-1"
            End If

            '判断结论是否合格：所检项目符合技术规范标准要求。
            If Trim(TextBox_TestPeroration.Text) = "所检项目符合技术规范标准要求。" Then
                ' Only an exact match, after trimming outer spaces, sets the result to 合格. Any
                ' other conclusion keeps the typed result, which both statements then store.
                TextBox_TestResult.Text = "合格"
            End If


            ' The hazard-notice count must be an Int32; the_value is only the out target. A count
            ' of 0 forces the recheck count to "0": "0" or " 0 " gives FJ_number "0", while "2"
            ' leaves FJ_number as entered. Text like "1.5" fails the parse, sets Msg and returns.
            If Int32.TryParse(TextBox_DangerNotice.Text, the_value) Then
                If Int32.Parse(TextBox_DangerNotice.Text) = 0 Then TextBox_FJ_number.Text = "0"
            Else
                MsgBox("请重新录入隐患通知次数", MsgBoxStyle.Information, "提示")
                TextBox_DangerNotice.Focus()
                Msg = "2"
                Exit Sub
            End If

            ' Only the failure branch acts: a recheck count that is not an Int32 aborts the save
            ' with Msg set to "2".
            If Int32.TryParse(TextBox_FJ_number.Text, the_value) Then
            Else
                MsgBox("请重新录入复检次数", MsgBoxStyle.Information, "提示")
                TextBox_FJ_number.Focus()
                Msg = "2"
                Exit Sub
            End If

            ' The fee amount has no empty check above, so an empty box is caught here because
            ' TryParse rejects "". The amount must be a whole Int32: "350" passes, while "350.5"
            ' and "350元" fail.
            If Int32.TryParse(TextBox_Account.Text, the_value) Then
            Else
                MsgBox("请重新录入检测费核算金额", MsgBoxStyle.Information, "提示")
                TextBox_Account.Focus()
                Msg = "2"
                Exit Sub
            End If
            '******************新增代码************************************************
            '1、生成检测报告编号
            If Window_FLDQJC_UnitsFile_SiteSelected.is_add = True Then

                ' Insert or update is chosen by the shared is_add flag of the site-selection
                ' window, not by isaddoredit. SerialNumber_Create is called with "1" before the
                ' serial and barcode read MainModule.SerialNumber, and again with "2" once the
                ' barcode is built.
                SerialNumber_Create("1", "定期检测")
                '生成报告编号


                Select Case MainModule.ReportType

                    ' Every listed report type builds the serial with the same expression and
                    ' differs only in the two-digit code stored in MainModule.strReportType. A
                    ' ReportType that matches no case leaves the label and strReportType as they
                    ' were.
                    Case "建（构）筑物"
                        ' The serial is the unit code, the group tag, "-(", the report-type tag,
                        ' the district tag, ")-", the four-digit year and then the sequence. With
                        ' code "XY1234", group "A", type tag "J", district "05" and sequence
                        ' "0012", it becomes "XY1234A-(J05)-" followed by the year and "0012".
                        Label_Serialnumber.Content = SYS_DBConnection.DetectionUnit_Code & MainModule.GroupTag & "-(" & MainModule.ReportType_Tag & MainModule.district_Tag & ")-" & Year(Now) & MainModule.SerialNumber
                        MainModule.strReportType = "01"

                    Case "电子信息系统"
                        Label_Serialnumber.Content = SYS_DBConnection.DetectionUnit_Code & MainModule.GroupTag & "-(" & MainModule.ReportType_Tag & MainModule.district_Tag & ")-" & Year(Now) & MainModule.SerialNumber
                        MainModule.strReportType = "02"

                    Case "银行营业网点"
                        Label_Serialnumber.Content = SYS_DBConnection.DetectionUnit_Code & MainModule.GroupTag & "-(" & MainModule.ReportType_Tag & MainModule.district_Tag & ")-" & Year(Now) & MainModule.SerialNumber
                        MainModule.strReportType = "03"

                    Case "汽车加油站"
                        Label_Serialnumber.Content = SYS_DBConnection.DetectionUnit_Code & MainModule.GroupTag & "-(" & MainModule.ReportType_Tag & MainModule.district_Tag & ")-" & Year(Now) & MainModule.SerialNumber
                        MainModule.strReportType = "04"

                    Case "汽车加气站"
                        Label_Serialnumber.Content = SYS_DBConnection.DetectionUnit_Code & MainModule.GroupTag & "-(" & MainModule.ReportType_Tag & MainModule.district_Tag & ")-" & Year(Now) & MainModule.SerialNumber
                        MainModule.strReportType = "05"

                    Case "贮气站"
                        Label_Serialnumber.Content = SYS_DBConnection.DetectionUnit_Code & MainModule.GroupTag & "-(" & MainModule.ReportType_Tag & MainModule.district_Tag & ")-" & Year(Now) & MainModule.SerialNumber
                        MainModule.strReportType = "06"

                    Case "石油库罐区"
                        Label_Serialnumber.Content = SYS_DBConnection.DetectionUnit_Code & MainModule.GroupTag & "-(" & MainModule.ReportType_Tag & MainModule.district_Tag & ")-" & Year(Now) & MainModule.SerialNumber
                        MainModule.strReportType = "07"

                    Case "石油库装卸区"
                        Label_Serialnumber.Content = SYS_DBConnection.DetectionUnit_Code & MainModule.GroupTag & "-(" & MainModule.ReportType_Tag & MainModule.district_Tag & ")-" & Year(Now) & MainModule.SerialNumber
                        MainModule.strReportType = "08"

                    Case "危险化学品运输车"
                        Label_Serialnumber.Content = SYS_DBConnection.DetectionUnit_Code & MainModule.GroupTag & "-(" & MainModule.ReportType_Tag & MainModule.district_Tag & ")-" & Year(Now) & MainModule.SerialNumber
                        MainModule.strReportType = "09"

                    Case "风力发电站"
                        Label_Serialnumber.Content = SYS_DBConnection.DetectionUnit_Code & MainModule.GroupTag & "-(" & MainModule.ReportType_Tag & MainModule.district_Tag & ")-" & Year(Now) & MainModule.SerialNumber
                        MainModule.strReportType = "10"

                    Case "通信基站"
                        Label_Serialnumber.Content = SYS_DBConnection.DetectionUnit_Code & MainModule.GroupTag & "-(" & MainModule.ReportType_Tag & MainModule.district_Tag & ")-" & Year(Now) & MainModule.SerialNumber
                        MainModule.strReportType = "11"

                    Case "其它场所"
                        Label_Serialnumber.Content = SYS_DBConnection.DetectionUnit_Code & MainModule.GroupTag & "-(" & MainModule.ReportType_Tag & MainModule.district_Tag & ")-" & Year(Now) & MainModule.SerialNumber
                        MainModule.strReportType = "12"

                    Case "汽车油气合建站"
                        Label_Serialnumber.Content = SYS_DBConnection.DetectionUnit_Code & MainModule.GroupTag & "-(" & MainModule.ReportType_Tag & MainModule.district_Tag & ")-" & Year(Now) & MainModule.SerialNumber
                        MainModule.strReportType = "13"

                    Case "金属塔体"
                        Label_Serialnumber.Content = SYS_DBConnection.DetectionUnit_Code & MainModule.GroupTag & "-(" & MainModule.ReportType_Tag & MainModule.district_Tag & ")-" & Year(Now) & MainModule.SerialNumber
                        MainModule.strReportType = "14"

                    Case "管道设施"
                        Label_Serialnumber.Content = SYS_DBConnection.DetectionUnit_Code & MainModule.GroupTag & "-(" & MainModule.ReportType_Tag & MainModule.district_Tag & ")-" & Year(Now) & MainModule.SerialNumber
                        MainModule.strReportType = "15"

                    Case "通用类"
                        Label_Serialnumber.Content = SYS_DBConnection.DetectionUnit_Code & MainModule.GroupTag & "-(" & MainModule.ReportType_Tag & MainModule.district_Tag & ")-" & Year(Now) & MainModule.SerialNumber
                        MainModule.strReportType = "16"

                End Select
                '2、生成一个检测报告条码

                MainModule.strBarCode = "D" & SYS_DBConnection.DetectionUnit_Code.Substring(2, 4) & MainModule.strReportType & Year(Now).ToString.Substring(2, 2) & MainModule.SerialNumber
                ' The barcode text is "D", four characters from index 2 of the unit code, the
                ' two-digit type code, the year's last two digits and the sequence. Unit code
                ' "XY1234", type "01", a year ending in 24 and sequence "0012" give
                ' "D123401240012". A unit code shorter than six characters makes Substring throw
                ' into the catch before anything is saved.
                Dim img As Bitmap = code39.CreateBarCode(MainModule.strBarCode, MainModule.strBarCode, MainModule.strBarCode, 0, 0)
                Dim ms As New MemoryStream()
                ' The image is encoded as JPEG into memory, and the bitmap is disposed right after
                ' because only the bytes are used from here on.
                img.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
                img.Dispose()
                ' Rewinding is needed because Save leaves the position at the end of the stream,
                ' where Read would copy nothing.
                ms.Position = 0
                ' ms1 receives the whole JPEG. It is handed to the INSERT call below, whose text
                ' refers to the image through the @imgDataT placeholder.
                Dim ms1(ms.Length - 1) As Byte
                ' One Read is enough here, because a MemoryStream copies every requested byte that
                ' remains after the position.
                ms.Read(ms1, 0, Convert.ToInt32(ms.Length))
                ms.Flush()
                ms.Dispose()

                '强制生成编号
                SerialNumber_Create("2", "定期检测")
                ' ********************
                ' Insert开始
                ' ********************
                Dim ts0 As Boolean
                Dim ts1 As String = ""
                Dim ts2 As Integer = 0
                ts0 = True
                ' Values must stay in the same order as the column list, so a new column needs its
                ' value at the same position. Text values go through SqlText inside single quotes,
                ' and the barcode string is spliced in directly. Test_Year comes from the server's
                ' getdate(), while CreateTime, DataAddnew_StartTime and submittime come from the
                ' client clock. New rows start with TestMark 1, CurrentStatusTag "1",
                ' CurrentStatus 数据整理 and FlowName 等待审核, and LockTag gets a fixed literal.
                Dim update_sql As String = "INSERT INTO FLDQJC_BasicInformation " _
                             & "(SiteID,UnitID,UnitName,BranchID,BranchName,SiteName,SiteNature,SiteTypeID,SiteType,DetectionCycle,AdministrativeArea,City,District,SiteAddress,SiteGPS_E,SiteGPS_N,SiteGPS_H,Environment,Scale,SiteOverview,SiteNotes,SiteBuildDate,SiteIsClosing,SiteClosingTime," _
                             & "SiteProduct,SiteDangerousSource, LightningFrequency," _
                             & "ProtectionGrade,TotalFloor,TheFloor,DetectionUnit,DetectionUnit_Code,TestMark,Test_Year,SerialNumber,ReportTypeName,IndustryID,Industry_Type,BranchTypeID,Branch_Type,BarCode,BarCodeImage,CreateTime, DataAddnew_Operator,DataAddnew_StartTime," _
                             & "Province,BrSafetyOfficer,BrSafetyOfficer_TEL,BrSafetyOfficer_TEL1,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1,TestDate,TestNature,ValidDate,TestResult,TestCost_Account,DangerNotice,FJ_number,LastRecheckDate,WeatherState,SoilState,SoilResistivity,TestCondition,TestBasis,TestEquipment,TestPeroration,Jianyi,Notes,TestPopedom,TestHead,TestPerson,Operator,CurrentStatusTag,CurrentStatus,FlowName,submittime," _
                             & "BrandType,ProductName,CarType,RegistryDate,VehicleCode,FullyMass,GeneralMass,LPZ,JF_MJ,LockTag,The_tester,The_Read_Person,The_Write_Person,The_Draw_Person,The_head_of_unit,The_Test_Car,The_Driver,LicenseNumber)" _
                             & "Values('" & SqlText(Window_FLDQJC_UnitsFile_SiteSelected.the_SiteID) & "','" & SqlText(Window_FLDQJC_UnitsFile_SiteSelected.the_unitid) & "'," _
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
                             & "'" & SqlText(TextBox_TotalFloor.Text) & "','" & SqlText(TextBox_TheFloor.Text) & "','" & SqlText(SYS_DBConnection.DetectionUnit) & "','" & SqlText(SYS_DBConnection.DetectionUnit_Code) & "',1,year(getdate())," _
                             & "'" & SqlText(Label_Serialnumber.Content) & "','" & SqlText(MainModule.ReportType) & "'," _
                             & "'" & SqlText(Window_FLDQJC_UnitsFile_SiteSelected.the_IndustryID) & "'," _
                             & "'" & SqlText(TextBox_Industry_Type.Text) & "'," _
                             & "'" & SqlText(Window_FLDQJC_UnitsFile_SiteSelected.the_BranchtypeID) & "'," _
                             & "'" & SqlText(TextBox_branch_Type.Text) & "'," _
                             & "'" & MainModule.strBarCode & "',@imgDataT,'" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "'," _
                             & "'" & SqlText(MainModule.LoginName) & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "'," _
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
                             & "'" & SqlText(MainModule.LoginName) & "'," _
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
                             & "'" & SqlText(TextBox_JF_Scale.Text) & "','00100001000010000100001000010000100001000010000100001000010000100','" & SqlText(TextBox_TestPopedom1.Text) & "','" & SqlText(TextBox_TestPopedom11.Text) & "','" & SqlText(TextBox_TestPopedom12.Text) & "','" & SqlText(TextBox_TestPopedom13.Text) & "','" & SqlText(TextBox_TestPopedom131.Text) & "','" & SqlText(TextBox10.Text) & "','" & SqlText(TextBox_TestPopedom132.Text) & "','" & SqlText(MainModule.LicenseNumber) & "')"

                ' The INSERT text and the barcode bytes go to the service in one call, and the
                ' returned DataSet replaces dada_t. The code reads txtMsg afterwards to decide
                ' whether the save succeeded.
                Me.dada_t = Me.the_svc.EXE_SQL_CAL("", update_sql, txtMsg, txtAffectRows, True, True, True, ms1, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                '****************************************
                Dim num As String = "123"
                ' A successful insert clears is_add, so the next save of the same report takes the
                ' UPDATE branch instead of inserting again. On failure is_add stays True, and the
                ' next attempt builds a new serial and barcode and inserts once more.
                Window_FLDQJC_UnitsFile_SiteSelected.is_add = (txtMsg <> "执行成功！")
                ' ********************
                ' Insert结束
                ' ********************
            Else
                '**************************************
                '这是修改代码
                Dim update_sql As String = "update FLDQJC_BasicInformation set " _
                        & "Province='" & SqlText(TextBox_Province.Text) & "'," _
                        & "City='" & SqlText(TextBox_City.Text) & "'," _
                        & "District='" & SqlText(TextBox_District.Text) & "'," _
                        & "SiteAddress='" & SqlText(TextBox_SiteAddress.Text) & "'," _
                        & "CarType='" & SqlText(TextBox_CarType.Text) & "'," _
                        & "BrandType='" & SqlText(TextBox_BrandType.Text) & "'," _
                        & "ProductName='" & SqlText(TextBox_ProductName.Text) & "'," _
                        & "RegistryDate=" & strRegistryDate & "," _
                        & "VehicleCode='" & SqlText(TextBox_VehicleCode.Text) & "'," _
                        & "FullyMass='" & SqlText(TextBox_FullyMass.Text) & "'," _
                        & "GeneralMass='" & SqlText(TextBox_GeneralMass.Text) & "'," _
                        & "Environment='" & SqlText(TextBox_Environment.Text) & "'," _
                        & "LightningFrequency='" & SqlText(TextBox_LightningFrequency.Text) & "'," _
                        & "ProtectionGrade='" & SqlText(TextBox_ProtectionGrade.Text) & "'," _
                        & "DetectionCycle='" & SqlText(TextBox_DetectionCycle.Text) & "'," _
                        & "Scale='" & SqlText(TextBox_Scale.Text) & "'," _
                        & "LPZ='" & SqlText(TextBox1.Text) & "'," _
                        & "SiteProduct='" & SqlText(TextBox_TestNature1.Text) & "'," _
                        & "TotalFloor='" & SqlText(TextBox_TotalFloor.Text) & "'," _
                        & "TheFloor='" & SqlText(TextBox_TheFloor.Text) & "'," _
                        & "JF_MJ='" & SqlText(TextBox_JF_Scale.Text) & "'," _
                        & "SiteClass='" & SqlText(TextBox_SiteClass.Text) & "'," _
                        & "SiteGPS_N='" & SqlText(TextBox_SiteGPS_N.Text) & "'," _
                        & "SiteGPS_E='" & SqlText(TextBox_SiteGPS_E.Text) & "'," _
                        & "SiteGPS_H='" & SqlText(TextBox_SiteGPS_H.Text) & "'," _
                        & "BrContactPerson='" & SqlText(TextBox_BrContactPerson.Text) & "'," _
                        & "BrContactPerson_TEL='" & SqlText(TextBox_BrContactPerson_TEL.Text) & "'," _
                        & "BrContactPerson_TEL1='" & SqlText(TextBox_BrContactPerson_TEL1.Text) & "'," _
                        & "BrSafetyOfficer='" & SqlText(TextBox_BrSafetyOfficer.Text) & "'," _
                        & "BrSafetyOfficer_TEL='" & SqlText(TextBox_BrSafetyOfficer_TEL.Text) & "'," _
                        & "BrSafetyOfficer_TEL1='" & SqlText(TextBox_BrSafetyOfficer_TEL1.Text) & "'," _
                        & "TestDate='" & Format(CDate(TextBox_TestDate.Text), "yyyy-MM-dd HH:mm:ss") & "'," _
                        & "ValidDate='" & Format(CDate(TextBox_Validdate.Text), "yyyy年MM月dd日") & "'," _
                        & "TestNature='" & SqlText(TextBox_TestNature.Text) & "'," _
                        & "TestResult='" & SqlText(TextBox_TestResult.Text) & "'," _
                        & "TestCost_Account='" & SqlText(TextBox_Account.Text) & "'," _
                        & "DangerNotice='" & SqlText(TextBox_DangerNotice.Text) & "'," _
                        & "FJ_number='" & SqlText(TextBox_FJ_number.Text) & "'," _
                        & "LastRecheckDate='" & SqlText(TextBox_LastRecheckDate.Text) & "'," _
                        & "WeatherState='" & SqlText(TextBox_WeatherState.Text) & "'," _
                        & "SoilState='" & SqlText(TextBox_SoilState.Text) & "'," _
                        & "SoilResistivity='" & SqlText(TextBox34.Text) & "'," _
                        & "TestCondition='" & SqlText(TextBox_TestCondition.Text) & "'," _
                        & "TestBasis='" & SqlText(TextBox_TestBasis.Text) & "'," _
                        & "TestEquipment='" & SqlText(TextBox_TestEquipment.Text) & "'," _
                        & "TestPeroration='" & SqlText(TextBox_TestPeroration.Text) & "'," _
                        & "Jianyi='" & SqlText(TextBox_Jianyi.Text) & "'," _
                        & "Notes='" & SqlText(TextBox_Notes.Text) & "'," _
                        & "TestPopedom='" & SqlText(TextBox_TestPopedom.Text) & "'," _
                        & "TestHead='" & SqlText(TextBox_TestHead.Text) & "'," _
                        & "TestPerson='" & SqlText(TextBox_TestPerson.Text) & "'" _
                        & ",The_tester='" & SqlText(TextBox_TestPopedom1.Text) & "'," _
                        & "The_Read_Person='" & SqlText(TextBox_TestPopedom11.Text) & "'," _
                        & "The_Write_Person='" & SqlText(TextBox_TestPopedom12.Text) & "'," _
                        & "The_Draw_Person='" & SqlText(TextBox_TestPopedom13.Text) & "'," _
                        & "The_head_of_unit='" & SqlText(TextBox_TestPopedom131.Text) & "'," _
                        & "The_Test_Car='" & SqlText(TextBox10.Text) & "'," _
                        & "The_Driver='" & SqlText(TextBox_TestPopedom132.Text) & "'" _
                        & "  where SerialNumber='" & SqlText(Label_Serialnumber.Content) & "'"


                ' The UPDATE finds the row by the serial in Label_Serialnumber and appends
                ' global_sql after the WHERE clause. It passes Nothing where the INSERT passed
                ' image bytes and never sets unit, branch, site name, serial or barcode. TestDate
                ' is written as yyyy-MM-dd HH:mm:ss and ValidDate as yyyy年MM月dd日. DetectionCycle
                ' and SiteProduct come from page boxes here, while the INSERT took them from the
                ' site-selection window.
                dada_t = Me.the_svc.EXE_SQL_CAL("", update_sql & global_sql, txtMsg, txtAffectRows, True, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
            End If


            '****************返回执行结果信息********************************************************************************
            If txtMsg = "执行成功！" Then
                ' Only after a successful add does the code call SubmitNextFlow(1, 1), write an
                ' operation-log entry marked 添加 and prompt for the test-item data.
                If isaddoredit = 1 Then

                    SubmitNextFlow(1, 1)
                    '***************************************************
                    '用户操作记录函数Start
                    OperationLog(TextBox_SiteYearID.Text.ToString, TextBox_UnitName.Text, TextBox_UnitID.Text.ToString, "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "添加", "添加", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                    '用户操作记录函数End
                    '******************************************************
                    MsgBox("检测基本信息保存成功，请输入检测项目数据信息！", MsgBoxStyle.Information, "提示")
                    ' The Button kept in the page resources under the key "good" is enabled only
                    ' after a successful add.
                    Dim _temp As Button = Me.Resources("good")
                    _temp.IsEnabled = True

                End If
                ' The edit path logs the operation as 修改 and only confirms. It does not call
                ' SubmitNextFlow.
                If isaddoredit = 2 Then
                    '***************************************************
                    '用户操作记录函数Start
                    OperationLog(TextBox_SiteYearID.Text.ToString, TextBox_UnitName.Text, TextBox_UnitID.Text.ToString, "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "修改", "修改", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                    '用户操作记录函数End
                    '******************************************************
                    MsgBox("检测基本信息保存成功！", MsgBoxStyle.Information, "提示")
                End If

                ' ********************
                ' 查询开始
                ' ********************

                '***********************************************************************************
                dada_t = Me.the_svc.EXE_SQL_CAL("", "SELECT * FROM   FLDQJC_BasicInformation WHERE   (year(TestDate)= '" & Format(Now, "yyyy") & "') and ReportTypeName='" & SqlText(MainModule.ReportType) & "' and  TestMark='1' and Operator='" & SqlText(LoginName) & "'and DetectionUnit_Code='" & SqlText(SYS_DBConnection.DetectionUnit_Code) & "' " & global_sql & " order by CreateTime Desc", txtMsg, txtAffectRows, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                ' The reload lists this user's reports of this type and detection unit with
                ' TestMark '1' whose TestDate falls in the current year, newest CreateTime first.
                ' A report saved with a test date in another year is therefore not shown after
                ' saving. The query also overwrites txtMsg, which has already been checked by
                ' then.
                FLJC_BasicInformationDataGrid.ItemsSource = dada_t.Tables(0).DefaultView()

                Button_IsEnable1(True)

                ' After an add, the item-input tab is shown and focused and the edit tab is
                ' collapsed. SyncCharge runs only on this path.
                If isaddoredit = 1 Then
                    TabItem_TestItemInput.Visibility = Windows.Visibility.Visible
                    TabItem_TestItemInput.IsEnabled = True
                    TabItem_TestItemInput.IsHitTestVisible = True
                    TabItem_TestItemEdit.Visibility = Windows.Visibility.Collapsed
                    TabItem_TestItemInput.Focus()

                    Call SyncCharge()  'code add on 20140618

                End If
                ' After an edit the tabs swap the other way: the edit tab is visible and the input
                ' tab is collapsed and disabled. The block below then sets its IsEnabled back to
                ' True while it stays collapsed.
                If isaddoredit = 2 Then
                    TabItem_TestItemInput.Visibility = Windows.Visibility.Collapsed
                    TabItem_TestItemEdit.Visibility = Windows.Visibility.Visible
                    TabItem_TestItemInput.IsEnabled = False
                    TabItem_TestItemInput.IsHitTestVisible = False

                    If TextBox_UploadTag.Text = "1" Then TextBox_UploadTag.Text = "-1"
                End If


                ' After any successful save both basic-information panels are passed to Is_Edit
                ' with False, and the unit lookup button stops taking clicks. The state panels,
                ' the image, CAD, map, record and archive buttons and all listed tabs are then
                ' made visible or enabled.
                MainModule.Is_Edit(Me.WrapPanel_BasicInfo_1, False)
                MainModule.Is_Edit(Me.WrapPanel_BasicInfo_2, False)

                Button_UnitFind.IsHitTestVisible = False

                WrapPanel_State.Visibility = Windows.Visibility.Visible
                WrapPanel_Line1.Visibility = Windows.Visibility.Visible

                Button_image.IsEnabled = True
                Button_cad.IsEnabled = True
                Button_map.IsEnabled = True

                Button_Originalrecords.IsEnabled = True
                Button_ReportArchives.IsEnabled = True

                Grid_BasinInfo_Right.IsHitTestVisible = True
                TabItem_Main.IsEnabled = True
                TabItem_TestItemEdit.IsEnabled = True
                TabItem_TestItemInput.IsEnabled = True
                TabItem_TestItemYHInput.IsEnabled = True
                TabItem_Report.IsEnabled = True


            ElseIf Msg = "2" Then
                ' The parse checks above return right after setting Msg to "2", so here it can
                ' only hold a value left by an earlier call or set elsewhere. In that case a
                ' failed save shows no failure message and the flag is just cleared.
                Msg = ""
            Else
                ' Any other txtMsg, an empty one included, is reported as a failed save, and the
                ' tabs and buttons are left as they were.
                MsgBox("检测基本信息保存失败！", MsgBoxStyle.Information, "提示")
            End If

            '读取上一周期该场所的数据To修改代码

            If isaddoredit = 1 Then
                ' This runs on the add path whether or not the save succeeded. If last year's item
                ' grid holds rows, that grid and the test-date combo are cleared and the template
                ' radio button is checked. Focus then moves through the input tab control and the
                ' template tab to the_template.
                If FLDQJC_TestItemLastYearDataGrid.Items.Count > 0 Then
                    FLDQJC_TestItemLastYearDataGrid.ItemsSource = Nothing
                    ComboBox_TestDate.ItemsSource = Nothing
                    RadioButton_TestItemInput_template.IsChecked = True
                    TabControl_TestItemInput.Focus()

                    '读取结构
                    TabItem_TestItemDataTemplate.Focus()

                    the_template.Focus()

                End If
            End If
            Me.Cursor = System.Windows.Input.Cursors.Arrow '鼠标恢复正常 


        Catch ex As Exception
            ' Exceptions end here, for example CDate on an unreadable date, a short unit code in
            ' Substring, or a failing service call. Boxes already changed above, such as the "--"
            ' fills or the forced FJ_number, keep their new text.
            Me.Cursor = System.Windows.Input.Cursors.Arrow '鼠标恢复正常 
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub
End Class
