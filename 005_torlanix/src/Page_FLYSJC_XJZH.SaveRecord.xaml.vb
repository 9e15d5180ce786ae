' Saves an inspection report's basic information from this page's form into
' FLYSJC_BasicInformation, either as a new row or as an update of the row with the same serial
' number. The single click handler first puts fixed values into some fields for the 建筑塔吊 report
' type. It then checks the required fields one at a time and stops at the first empty or malformed
' one, showing a message and focusing that box. Next it turns the form text into SQL literals and
' builds an INSERT (with a generated serial number, Code 39 barcode text and a JPEG barcode image)
' or an UPDATE, and passes it to the_svc.EXE_SQL_CAL. The page-level isaddoredit value picks the
' path, and the text found in txtMsg afterwards decides whether the page moves on to the test-item
' tabs or shows the failed statement.
Imports System.Data.SqlClient
Imports System.IO
Imports C1.WPF.FlexGrid
Imports C1.Excel
Imports System.Data.Sql
Imports Microsoft.Reporting.WinForms

Imports C1.WPF.C1Chart
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class Page_FLYSJC_XJZH
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Every early Exit Sub comes before the wait cursor is set and before any SQL runs, so a
    ''' failed check needs no cleanup; fields filled in near the top of the method stay filled even
    ''' when the save stops.
    ''' </summary>
    Private Sub button_save_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_save.Click
        ' These four hold SQL fragments ready to splice in, not raw dates: each is either the bare
        ' word NULL or a value already wrapped in single quotes. That is why the statements below
        ' insert them without adding quotes of their own.
        Dim start As String = ""
        Dim over As String = ""
        Dim testdate As String = ""
        Dim lastrecheckdate As String = ""
        ' Doubles every single quote so text can sit inside a '...' literal; for example a'b
        ' becomes a''b and the literal reads 'a''b'. Nothing passes through unchanged, and
        ' concatenating Nothing in VB yields an empty string, so an unset value becomes ''.
        Dim sqlText As Func(Of String, String) = Function(value As String) If(value Is Nothing, value, value.Replace("'", "''"))
        ' ReportType is copied once for the tower-crane check here; the Select Case blocks further
        ' down read ReportType directly.
        Dim currentReportType As String = ReportType
        ' For tower-crane reports the location, design-unit and protection-grade boxes are
        ' overwritten before validation. The required-field checks for those boxes therefore
        ' always pass, and these placeholders are what get saved, replacing anything the user
        ' typed there.
        If currentReportType = "建筑塔吊" Then
            Me.TextBox_Province.Text = "--"
            Me.TextBox_City.Text = "--"
            Me.TextBox_District.Text = "--"
            Me.TextBox_SiteAddress.Text = "--"
            Me.TextBox_ProtectionGrade.Text = "第三类"
            Me.TextBox_DUnit.Text = "--"
        End If


        Try
            ' New-record mode fills these header fields before any validation runs, so they are
            ' set even if a later check stops the save. Each attempt gets a fresh SiteID GUID, and
            ' the stop time stamped here is what later makes the over fragment non-NULL for new
            ' records.
            If isaddoredit = "1" Then
                Me.TextBox_SiteID.Text = System.Guid.NewGuid().ToString()

                Me.TextBox_ReportTypeName.Text = ReportType
                Me.TextBox_DetectionUnit.Text = DetectionUnit
                Me.TextBox_detectionunit_code.Text = DetectionUnit_Code
                Me.TextBox_addstoptime.Text = Format$(Now(), "yyyy-MM-dd HH:mm:ss")
                Me.TextBox_TestMark.Text = "1"
                Me.TextBox_ReportState.Text = "1"
                Me.TextBox_ReportStateName.Text = "待提交"
                ' ItemName is taken from the unit-name box before that box is checked for being
                ' empty.
                ItemName = Me.TextBox_UnitName.Text
            End If
            ' The required-field checks run in screen order. Only the first empty box is reported
            ' and focused, so a new required field's check belongs at the position the user should
            ' be sent to first.
            If (Me.TextBox_UnitName.Text = "") Then
                MsgBox("项目名称不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_UnitName.Focus()
                Exit Sub
            End If

            If (Me.TextBox_ItemDescribe.Text = "") Then
                MsgBox("子项目名称不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_ItemDescribe.Focus()
                Exit Sub
            End If

            If (Me.TextBox_CUnit.Text = "") Then
                MsgBox("建设单位名称不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_CUnit.Focus()
                Exit Sub
            End If

            If (Me.TextBox_BUnit.Text = "") Then
                MsgBox("施工单位名称不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_BUnit.Focus()
                Exit Sub
            End If

            If (Me.TextBox_DUnit.Text = "") Then
                MsgBox("设计单位名称不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_DUnit.Focus()
                Exit Sub
            End If

            If (Me.TextBox_ProtectionGrade.Text = "") Then
                MsgBox("防雷类别不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_ProtectionGrade.Focus()
                Exit Sub
            End If
            If (Me.TextBox_Province.Text = "") Then
                MsgBox("所在省不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_Province.Focus()
                Exit Sub
            End If

            If (Me.TextBox_City.Text = "") Then
                MsgBox("所在市不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_City.Focus()
                Exit Sub
            End If

            If (Me.TextBox_District.Text = "") Then
                MsgBox("所在县区不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_District.Focus()
                Exit Sub
            End If

            If (Me.TextBox_SiteAddress.Text = "") Then
                MsgBox("所在地址不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_SiteAddress.Focus()
                Exit Sub
            End If

            If (Me.TextBox_SiteGPS_E.Text = "") Then
                MsgBox("经纬度E不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_SiteGPS_E.Focus()
                Exit Sub
            End If

            If (Me.TextBox_SiteGPS_N.Text = "") Then
                MsgBox("经纬度N不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_SiteGPS_N.Focus()
                Exit Sub
            End If

            If (Me.TextBox_SiteGPS_H.Text = "") Then
                MsgBox("海拔高度H不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_SiteGPS_H.Focus()
                Exit Sub
            End If

            If (Me.TextBox_BrContactPerson.Text = "") Then
                MsgBox("联系人不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_BrContactPerson.Focus()
                Exit Sub
            End If

            If (Me.TextBox_BrContactPerson_TEL.Text = "") Then
                MsgBox("联系人电话不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_BrContactPerson_TEL.Focus()
                Exit Sub
            End If

            If (Me.TextBox_BrContactPerson_TEL1.Text = "") Then
                MsgBox("联系人手机不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_BrContactPerson_TEL1.Focus()
                Exit Sub
            End If

            If (Me.TextBox_TestDate.Text = "") Then
                MsgBox("检测日期不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_TestDate.Focus()
                Exit Sub
            End If

            If (Me.TextBox_TestResult.Text = "") Then
                MsgBox("检测结果不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_TestResult.Focus()
                Exit Sub
            End If

            If (Me.TextBox_TestBasis.Text = "") Then
                MsgBox("检测依据不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_TestBasis.Focus()
                Exit Sub
            End If

            If (Me.TextBox_TestEquipment.Text = "") Then
                MsgBox("检测仪器不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_TestEquipment.Focus()
                Exit Sub
            End If

            If (Me.TextBox_TestPeroration.Text = "") Then
                MsgBox("检测结论不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_TestPeroration.Focus()
                Exit Sub
            End If

            If (Me.TextBox_TestPopedom.Text = "") Then
                MsgBox("检测部门(所)不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_TestPopedom.Focus()
                Exit Sub
            End If

            If (Me.TextBox_TestHead.Text = "") Then
                MsgBox("检测所长不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_TestHead.Focus()
                Exit Sub
            End If

            If (Me.TextBox_TestPerson.Text = "") Then
                MsgBox("检测员不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_TestPerson.Focus()
                Exit Sub
            End If

            If (Me.textBox2.Text = "") Then
                MsgBox("检测车辆不能为空！", MsgBoxStyle.Information, "提示")
                Me.textBox2.Focus()
                Exit Sub
            End If

            If (Me.TextBox_TestPopedom1.Text = "") Then
                MsgBox("测试人员不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_TestPopedom1.Focus()
                Exit Sub
            End If

            If (Me.TextBox_TestPopedom11.Text = "") Then
                MsgBox("读表人员不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_TestPopedom11.Focus()
                Exit Sub
            End If

            If (Me.TextBox_TestPopedom12.Text = "") Then
                MsgBox("填表人员不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_TestPopedom12.Focus()
                Exit Sub
            End If

            If (Me.TextBox_TestPopedom13.Text = "") Then
                MsgBox("制图人员不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_TestPopedom13.Focus()
                Exit Sub
            End If

            If (Me.TextBox_TestPopedom131.Text = "") Then
                MsgBox("受检单位现场负责人不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_TestPopedom131.Focus()
                Exit Sub
            End If

            If (Me.TextBox_TestPopedom132.Text = "") Then
                MsgBox("驾车人不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_TestPopedom132.Focus()
                Exit Sub
            End If
            start = ""
            over = ""
            testdate = ""
            lastrecheckdate = ""
            ' DangerNotice and FJ_number must be non-empty whole numbers. Integer.TryParse serves
            ' only as a format test: its result in the_value is not used here, and the original
            ' text is what gets stored, so input such as " 3" or "+3" passes and is saved exactly
            ' as typed.
            If (Me.TextBox_DangerNotice.Text = "") Then
                MsgBox("隐患通知不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_DangerNotice.Focus()
                Exit Sub
            End If
            If Integer.TryParse(Me.TextBox_DangerNotice.Text, the_value) Then
            Else
                MsgBox("隐患通知次数格式不正确请重新输入！", MsgBoxStyle.Information, "提示")
                Me.TextBox_DangerNotice.Focus()
                Exit Sub
            End If
            If (Me.TextBox_FJ_number.Text = "") Then
                MsgBox("复检次数不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_FJ_number.Focus()
                Exit Sub
            End If
            If Integer.TryParse(Me.TextBox_FJ_number.Text, the_value) Then
            Else
                MsgBox("复检次数格式不正确请重新输入！", MsgBoxStyle.Information, "提示")
                Me.TextBox_FJ_number.Focus()
                Exit Sub
            End If

            ' An empty start time becomes the unquoted keyword NULL. Otherwise the text goes
            ' through CDate and is rewritten as a quoted 'yyyy-MM-dd HH:mm:ss'. CDate has no guard
            ' here, so text that cannot be parsed throws and is reported by the Catch at the
            ' bottom rather than by a field message.
            If (Me.TextBox_addStartime.Text = "" Or Me.TextBox_addStartime.Text Is Nothing) Then
                Me.TextBox_addStartime.Text = Nothing
                start = "NULL"
            Else
                start = "'" & Format$(CDate(Me.TextBox_addStartime.Text), "yyyy-MM-dd HH:mm:ss") & "'"
            End If
            ' The stop time gets the same conversion; on the new-record path it was just stamped
            ' with Now, so it is not NULL there.
            If (Me.TextBox_addstoptime.Text = "" Or Me.TextBox_addstoptime.Text Is Nothing) Then
                Me.TextBox_addstoptime.Text = Nothing
                over = "NULL"
            Else
                over = "'" & Format$(CDate(Me.TextBox_addstoptime.Text), "yyyy-MM-dd HH:mm:ss") & "'"
            End If

            ' The empty check above has already stopped the save on an empty box, so the date
            ' reaches the Else branch. DateTime.TryParse screens it first, so a bad date gets a
            ' message and focus instead of an exception, and only the yyyy-MM-dd part is kept even
            ' if a time was typed.
            If (Me.TextBox_TestDate.Text = "" Or Me.TextBox_TestDate.Text Is Nothing) Then
                Me.TextBox_TestDate.Text = Nothing
                testdate = "NULL"
            Else
                If DateTime.TryParse(Me.TextBox_TestDate.Text, the_date) Then
                    testdate = "'" & Format$(CDate(Me.TextBox_TestDate.Text), "yyyy-MM-dd") & "'"
                Else
                    MsgBox("请重新输入检测日期", MsgBoxStyle.Information, "提示")
                    Me.TextBox_TestDate.Focus()
                    Exit Sub
                End If

            End If

            ' Unlike the other dates, the last recheck date is neither parsed nor reformatted. Its
            ' text is only quote-escaped and wrapped, so the database receives it exactly as typed
            ' and must accept that format itself.
            If (Me.TextBox_LastRecheckDate.Text = "" Or Me.TextBox_LastRecheckDate.Text Is Nothing) Then
                Me.TextBox_LastRecheckDate.Text = Nothing
                lastrecheckdate = "NULL"
            Else
                lastrecheckdate = "'" & sqlText(Me.TextBox_LastRecheckDate.Text) & "'"
            End If

            ' This wait cursor is reset to Arrow both after the save outcome is handled and in the
            ' Catch, so an exception after this point still restores it.
            Me.Cursor = System.Windows.Input.Cursors.Wait

            ' These buttons are switched on before the save result is known, so they stay enabled
            ' even when the statement fails.
            Button_image.IsEnabled = True
            Button_cad.IsEnabled = True
            Button_map.IsEnabled = True
            Button_Originalrecords.IsEnabled = True

            ' Runs on the state panel and both basic-information panels before any SQL text is
            ' built from their boxes.
            ExplicitUpdate(WrapPanel_State)
            ExplicitUpdate(WrapPanel_BasicInfo_1)
            ExplicitUpdate(WrapPanel_BasicInfo_2)

            Button_Pro.IsEnabled = False
            ' Only three report types get a serial number and barcode. For any other ReportType no
            ' Case matches, so TextBox_serinumber keeps its current text and strBarCode keeps
            ' whatever it already held.
            If isaddoredit = 1 Then
                Select Case ReportType
                    Case "新建工程综合验收"
                        ' SerialNumber_Create is called with "1" before SerialNumber is read, and
                        ' with "2" only after a successful insert further down. The serial is
                        ' DetectionUnit_Code + GroupTag + "-(XJZHYS" + district_Tag + ")-" + the
                        ' four-digit year + SerialNumber.
                        SerialNumber_Create("1", "新建工程综合验收")
                        Me.TextBox_serinumber.Text = DetectionUnit_Code + GroupTag + "-(XJZHYS" + district_Tag + ")-" + CStr(Year(Now())) + SerialNumber
                        strReporttype = "01"
                        ' The barcode text is "Y", then characters 3 to 6 of DetectionUnit_Code,
                        ' the two-digit report type, the last two digits of the year, then
                        ' SerialNumber. For example, code ABCDEFGH, type 01 and serial S give
                        ' YCDEF01 + yy + S. A code shorter than six characters makes Substring
                        ' throw, which the Catch reports.
                        Me.strBarCode = "Y" + DetectionUnit_Code.Substring(2, 4) + strReporttype + Year(Format$(Now(), "yyyy-MM-dd HH:mm:ss")).ToString.Substring(2, 2) + SerialNumber
                    Case "专项防雷工程验收"
                        SerialNumber_Create("1", "专项防雷工程验收")
                        ' Same layout as above, with ZXGCYS in the serial and report type 02 in
                        ' the barcode.
                        Me.TextBox_serinumber.Text = DetectionUnit_Code + GroupTag + "-(ZXGCYS" + district_Tag + ")-" + CStr(Year(Now())) + SerialNumber
                        strReporttype = "02"
                        Me.strBarCode = "Y" + DetectionUnit_Code.Substring(2, 4) + strReporttype + Year(Format$(Now(), "yyyy-MM-dd HH:mm:ss")).ToString.Substring(2, 2) + SerialNumber
                    Case "建筑塔吊"
                        SerialNumber_Create("1", "建筑塔吊")
                        ' Same layout again, with JZTDJC and report type 03; this is the type
                        ' whose location fields were filled with placeholders at the top.
                        Me.TextBox_serinumber.Text = DetectionUnit_Code + GroupTag + "-(JZTDJC" + district_Tag + ")-" + CStr(Year(Now())) + SerialNumber
                        strReporttype = "03"
                        Me.strBarCode = "Y" + DetectionUnit_Code.Substring(2, 4) + strReporttype + Year(Format$(Now(), "yyyy-MM-dd HH:mm:ss")).ToString.Substring(2, 2) + SerialNumber
                End Select
                ' The UPDATE path matches rows by the text in this serial box, so the value shown
                ' here is the key for later edits of this record.
                Me.Label_Serialnumber.Content = Me.TextBox_serinumber.Text
                ' Renders the barcode text to a bitmap and encodes it as JPEG into memory, so the
                ' stored image always matches the strBarCode written in the same row.
                Dim bm As System.Drawing.Bitmap = code39.CreateBarCode(strBarCode, strBarCode, strBarCode, 0, 0)
                Dim stream As MemoryStream = New MemoryStream
                bm.Save(stream, System.Drawing.Imaging.ImageFormat.Jpeg)
                ' The stream is rewound before reading; without this, Read would start at the end
                ' of the freshly written data and copy nothing.
                stream.Position = 0
                ' VB array bounds are inclusive, so an upper bound of Length - 1 gives exactly
                ' Length bytes, enough to hold the whole JPEG.
                Dim imgDataT(stream.Length - 1) As Byte
                stream.Read(imgDataT, 0, Convert.ToInt32(stream.Length))
                stream.Flush()
                stream.Dispose()
                bm.Dispose()

                '添加流程
                SubmitNextFlow(1, 1)

                ' Values must follow exactly the column order listed, so a new column needs its
                ' value at the same position. Many columns get a fixed '', and ReportState and
                ' TestMark get '1'. testdate, lastrecheckdate, start and over are spliced in
                ' without quotes because they already carry them or are NULL. BarCodeImage is
                ' written as @imgDataT, and its bytes go as the imgDataT argument of the call
                ' below, not inside the text. The flow-related boxes (SubmitTime, CurrentStatus,
                ' FlowName, TimeLimit and the like) are read after SubmitNextFlow(1, 1) has run.
                sql = "INSERT INTO FLYSJC_BasicInformation (ItemID,SubprojectID,SerialNumber,BarCode,BarCodeImage,Number_No,ApprovalState,ReportState," _
             & "ReportType,ReportTypeName,TestMark,DetectionUnit,DetectionUnit_Code,Detection_unit,SiteID,ItemName,ItemDescribe,ConstructionUnit," _
             & "ConstructionUnitPerson,ConstructionUnitPerson_TEL,ConstructionUnitPerson_TEL1,DesignUnit,DesignUnitPerson,DesignUnitPerson_TEL," _
             & "DesignUnitPerson_TEL1,ConstructUnit, ConstructUnitPerson,ConstructUnitPerson_TEL,ConstructUnitPerson_TEL1,UnitName,Industry_Type," _
             & "BranchName,Branch_Type,SiteName,SiteNature,SiteType,Province,City,District,SiteAddress,SiteGPS_E,SiteGPS_N,SiteGPS_H,Environment,Scale," _
             & "LWH,SiteOverview,LightningFrequency,ProtectionGrade,TotalFloor,TheFloor,TestDate,LastRecheckDate,ValidDate,UnitCPName,UnitCPPhone," _
             & "BrSafetyOfficer,BrSafetyOfficer_TEL,BrSafetyOfficer_TEL1,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1,Test_Year,WeatherState,TestType," _
             & "TestNature,TestResult,TestPopedom,TestHead,TestPerson,TestPeroration,LPZ,SoilState,SoilResistivity,SeasonalFactors,TestCondition," _
             & "DangerNotice,FJ_number,TestBasis,TestEquipment,TD_TJ,Jianyi,Notes,TestCost_HS,number,DataAddnew_Operator," _
             & "DataAddnew_StartTime,DataAddnew_StopTime,DataAddnew_Computer,GPSTag,ReportStateName,Choice,GetPerson,ResponSiblePerson,GetNotes," _
             & "SubmitTime,CurrentStatusTag,CurrentStatus,Operator,FlowName,TimeLimit,The_Test_Car,The_tester,The_Read_Person,The_Write_Person," _
             & "The_Draw_Person,The_head_of_unit,The_Driver,RemainingProgress,LicenseNumber) values ( '" _
             & sqlText(Me.TextBox_ItemID.Text) & "','" & sqlText(Me.TextBox_SubprojectID.Text) & "'," & "'" & sqlText(Me.TextBox_serinumber.Text) & "'," & "'" & sqlText(strBarCode) & "'," & "" & "@imgDataT" & "," _
             & "'" & "" & "'," & "'" & "" & "'," & "'" & "1" & "'," & "'" & "" & "'," & "'" & sqlText(ReportType) & "'," _
             & "'" & "1" & "'," & "'" & sqlText(DetectionUnit) & "'," & "'" & sqlText(DetectionUnit_Code) & "'," & "'" & "" & "'," & "'" & sqlText(Me.TextBox_SiteID.Text) & "'," & "'" & sqlText(Me.TextBox_UnitName.Text) & "'," & "'" & sqlText(Me.TextBox_ItemDescribe.Text) & "'," _
             & "'" & sqlText(Me.TextBox_CUnit.Text) & "'," & "'" & sqlText(Me.TextBox5.Text) & "'," & "'" & sqlText(Me.TextBox6.Text) & "'," & "'" & sqlText(Me.TextBox7.Text) & "'," & "'" & sqlText(Me.TextBox_DUnit.Text) & "'," _
             & "'" & sqlText(Me.TextBox8.Text) & "'," & "'" & sqlText(Me.TextBox9.Text) & "', " & "'" & sqlText(Me.TextBox10.Text) & "'," & "'" & sqlText(Me.TextBox_BUnit.Text) & "'," & "'" & sqlText(Me.TextBox11.Text) & "','" & sqlText(Me.TextBox12.Text) & "','" & sqlText(Me.TextBox13.Text) & "','" & "" & "','" & "" & "','" & "" & "','" & "" & "','" & "" & "'," _
             & "'" & "" & "'," & "'" & "" & "'," & "'" & sqlText(Me.TextBox_Province.Text) & "'," & "'" & sqlText(Me.TextBox_City.Text) & "'," & "'" & sqlText(Me.TextBox_District.Text) & "','" & sqlText(Me.TextBox_SiteAddress.Text) & "'," & "'" & sqlText(Me.TextBox_SiteGPS_E.Text) & "','" & sqlText(Me.TextBox_SiteGPS_N.Text) & "'," & "'" & sqlText(Me.TextBox_SiteGPS_H.Text) & "', " _
             & "'" & sqlText(Me.TextBox_Environment.Text) & "'," & "'" & sqlText(Me.TextBox_Scale.Text) & "'," & "'" & "" & "'," & "'" & "" & "'," & "'" & sqlText(Me.TextBox_LightningFrequency.Text) & "'," & "'" & sqlText(Me.TextBox_ProtectionGrade.Text) & "','" & sqlText(Me.TextBox_TotalFloor.Text) & "','" & sqlText(Me.TextBox_TheFloor.Text) & "'," & "" & testdate & "," & "" & lastrecheckdate & "," & "'" & "" & "'," & "'" & "" & "'," _
             & "'" & "" & "'," & "'" & sqlText(Me.TextBox_BrSafetyOfficer.Text) & "'," & "'" & sqlText(Me.TextBox_BrSafetyOfficer_TEL.Text) & "'," & "'" & sqlText(Me.TextBox_BrSafetyOfficer_TEL1.Text) & "', " _
             & "'" & sqlText(Me.TextBox_BrContactPerson.Text) & "', " _
             & "'" & sqlText(Me.TextBox_BrContactPerson_TEL.Text) & "', " _
             & "'" & sqlText(Me.TextBox_BrContactPerson_TEL1.Text) & "', " _
             & "'" & sqlText(Me.TextBox_TestYear.Text) & "', " _
             & "'" & sqlText(Me.TextBox_WeatherState.Text) & "', " _
             & "'" & "" & "', " _
             & "'" & sqlText(Me.TextBox_TestNature.Text) & "', " _
             & "'" & sqlText(Me.TextBox_TestResult.Text) & "', " _
             & "'" & sqlText(Me.TextBox_TestPopedom.Text) & "', " _
             & "'" & sqlText(Me.TextBox_TestHead.Text) & "', " _
             & "'" & sqlText(Me.TextBox_TestPerson.Text) & "', " _
             & "'" & sqlText(Me.TextBox_TestPeroration.Text) & "', " _
             & "'" & sqlText(Me.TextBox_LPZ.Text) & "', " _
             & "'" & sqlText(Me.TextBox_SoilState.Text) & "', " _
             & "'" & sqlText(Me.TextBox34.Text) & "', " _
             & "'" & "" & "', " _
             & "'" & sqlText(Me.TextBox_TestCondition.Text) & "', " _
             & "'" & sqlText(Me.TextBox_DangerNotice.Text) & "', " _
             & "'" & sqlText(Me.TextBox_FJ_number.Text) & "', " _
             & "'" & sqlText(Me.TextBox_TestBasis.Text) & "', " _
             & "'" & sqlText(Me.TextBox_TestEquipment.Text) & "', " _
             & "'" & sqlText(Me.TextBox_TD_TJ.Text) & "', " _
             & "'" & sqlText(Me.TextBox_Jianyi.Text) & "', " _
             & "'" & sqlText(Me.TextBox_Notes.Text) & "', " _
             & "'" & sqlText(Me.TextBox40.Text) & "', " _
             & "'" & "" & "', " _
             & "'" & sqlText(CStr(Me.Label73.Content)) & "', " _
             & "" & start & ", " _
             & "" & over & ", " _
             & "'" & sqlText(Me.TextBox_addcomputer.Text) & "', " _
             & "'" & sqlText(Me.TextBox_gpstag.Text) & "', " _
             & "'" & sqlText(Me.TextBox_ReportStateName.Text) & "', " _
             & "'" & sqlText(Me.TextBox19.Text) & "', " _
             & "'" & "" & "', " _
             & "'" & "" & "', " _
             & "'" & "" & "', " _
             & "'" & sqlText(Me.TextBox_SubmitTime.Text) & "', " _
             & "'" & sqlText(Me.TextBox_CurrentStatusTag.Text) & "', " _
             & "'" & sqlText(Me.TextBox_CurrentStatus.Text) & "', " _
             & "'" & sqlText(Me.TextBox_Operator.Text) & "', " _
             & "'" & sqlText(Me.TextBox_FlowName.Text) & "', " _
             & "'" & sqlText(Me.TextBox_TimeLimit.Text) & "', " _
             & "'" & sqlText(Me.textBox2.Text) & "', " _
             & "'" & sqlText(Me.TextBox_TestPopedom1.Text) & "', " _
             & "'" & sqlText(Me.TextBox_TestPopedom11.Text) & "', " _
             & "'" & sqlText(Me.TextBox_TestPopedom12.Text) & "', " _
             & "'" & sqlText(Me.TextBox_TestPopedom13.Text) & "', " _
             & "'" & sqlText(Me.TextBox_TestPopedom131.Text) & "', " _
             & "'" & sqlText(Me.TextBox_TestPopedom132.Text) & "', " _
             & "'" & sqlText(Me.TextBox_RemainingProgress.Text) & "','" & sqlText(LicenseNumber) & "')"
                ' The insert passes True and the image bytes as the sixth and eighth arguments,
                ' where the update below passes False and Nothing. Both branches are then judged
                ' by txtMsg after the If blocks.
                the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, True, True, imgDataT, Province, DetectionUnit, LicenseNumber, sp1, True)

            End If
            ' Edit mode rewrites the descriptive columns of the row whose SerialNumber equals the
            ' serial box. SerialNumber, BarCode, BarCodeImage, ReportState, SiteID, the
            ' DataAddnew_ timestamps, SubmitTime, Operator, FlowName and TimeLimit are not
            ' touched, and no new serial or barcode is made. If no row has that serial, the UPDATE
            ' changes nothing.
            If isaddoredit = 2 Then
                Me.sql = "update FLYSJC_BasicInformation set ItemName='" & sqlText(Me.TextBox_UnitName.Text) _
                & "',ItemDescribe='" & sqlText(Me.TextBox_ItemDescribe.Text) _
                & "',ConstructionUnit='" & sqlText(Me.TextBox_CUnit.Text) _
                & "',ConstructionUnitPerson='" & sqlText(Me.TextBox5.Text) _
                & "',ConstructionUnitPerson_TEL='" & sqlText(Me.TextBox6.Text) _
                & "',ConstructionUnitPerson_TEL1='" & sqlText(Me.TextBox7.Text) _
                & "',DesignUnit='" & sqlText(Me.TextBox_DUnit.Text) _
                & "',DesignUnitPerson='" & sqlText(Me.TextBox8.Text) _
                & "',DesignUnitPerson_TEL='" & sqlText(Me.TextBox9.Text) _
                & "',DesignUnitPerson_TEL1='" & sqlText(Me.TextBox10.Text) _
                & "',ConstructUnit='" & sqlText(Me.TextBox_BUnit.Text) _
                & "', ConstructUnitPerson='" & sqlText(Me.TextBox11.Text) _
                & "',ConstructUnitPerson_TEL='" & sqlText(Me.TextBox12.Text) _
                & "',ConstructUnitPerson_TEL1='" & sqlText(Me.TextBox13.Text) _
                & "',Province='" & sqlText(Me.TextBox_Province.Text) _
                & "',City='" & sqlText(Me.TextBox_City.Text) _
                & "',District='" & sqlText(Me.TextBox_District.Text) _
                & "',SiteAddress='" & sqlText(Me.TextBox_SiteAddress.Text) _
                & "',SiteGPS_E='" & sqlText(Me.TextBox_SiteGPS_E.Text) _
                & "',SiteGPS_N='" & sqlText(Me.TextBox_SiteGPS_N.Text) _
                & "',SiteGPS_H='" & sqlText(Me.TextBox_SiteGPS_H.Text) _
                & "',Environment='" & sqlText(Me.TextBox_Environment.Text) _
                & "',Scale='" & sqlText(Me.TextBox_Scale.Text) _
                & "',LightningFrequency='" & sqlText(Me.TextBox_LightningFrequency.Text) _
                & "',ProtectionGrade='" & sqlText(Me.TextBox_ProtectionGrade.Text) _
                & "',TotalFloor='" & sqlText(Me.TextBox_TotalFloor.Text) _
                & "',TheFloor='" & sqlText(Me.TextBox_TheFloor.Text) _
                & "',TestDate=" & testdate _
                & ",LastRecheckDate=" & lastrecheckdate _
                & ",BrSafetyOfficer='" & sqlText(Me.TextBox_BrSafetyOfficer.Text) _
                & "',BrSafetyOfficer_TEL='" & sqlText(Me.TextBox_BrSafetyOfficer_TEL.Text) _
                & "',BrSafetyOfficer_TEL1='" & sqlText(Me.TextBox_BrSafetyOfficer_TEL1.Text) _
                & "',BrContactPerson='" & sqlText(Me.TextBox_BrContactPerson.Text) _
                & "',BrContactPerson_TEL='" & sqlText(Me.TextBox_BrContactPerson_TEL.Text) _
                & "',BrContactPerson_TEL1='" & sqlText(Me.TextBox_BrContactPerson_TEL1.Text) _
                & "',Test_Year='" & sqlText(Me.TextBox_TestYear.Text) _
                & "',WeatherState='" & sqlText(Me.TextBox_WeatherState.Text) _
                & "',TestNature='" & sqlText(Me.TextBox_TestNature.Text) _
                & "',TestResult='" & sqlText(Me.TextBox_TestResult.Text) _
                & "',TestPopedom='" & sqlText(Me.TextBox_TestPopedom.Text) _
                & "',TestHead='" & sqlText(Me.TextBox_TestHead.Text) _
                & "',TestPerson='" & sqlText(Me.TextBox_TestPerson.Text) _
                & "',TestPeroration='" & sqlText(Me.TextBox_TestPeroration.Text) _
                & "',LPZ='" & sqlText(Me.TextBox_LPZ.Text) _
                & "',SoilState='" & sqlText(Me.TextBox_SoilState.Text) _
                & "',SoilResistivity='" & sqlText(Me.TextBox34.Text) _
                & "',TestCondition='" & sqlText(Me.TextBox_TestCondition.Text) _
                & "',DangerNotice='" & sqlText(Me.TextBox_DangerNotice.Text) _
                & "',FJ_number='" & sqlText(Me.TextBox_FJ_number.Text) _
                & "',TestBasis='" & sqlText(Me.TextBox_TestBasis.Text) _
                & "',TestEquipment='" & sqlText(Me.TextBox_TestEquipment.Text) _
                & "',TD_TJ='" & sqlText(Me.TextBox_TD_TJ.Text) _
                & "',Jianyi='" & sqlText(Me.TextBox_Jianyi.Text) _
                & "',Notes='" & sqlText(Me.TextBox_Notes.Text) _
                & "',TestCost_HS='" & sqlText(Me.TextBox40.Text) _
                & "',GPSTag='" & sqlText(Me.TextBox_gpstag.Text) _
                & "',ReportStateName='" & sqlText(Me.TextBox_ReportStateName.Text) _
                & "',Choice='" & sqlText(Me.TextBox19.Text) _
                & "',CurrentStatusTag='" & sqlText(Me.TextBox_CurrentStatusTag.Text) _
                & "',The_Test_Car='" & sqlText(Me.textBox2.Text) _
                & "',The_tester='" & sqlText(Me.TextBox_TestPopedom1.Text) _
                & "',The_Read_Person='" & sqlText(Me.TextBox_TestPopedom11.Text) _
                & "',The_Write_Person='" & sqlText(Me.TextBox_TestPopedom12.Text) _
                & "',The_Draw_Person='" & sqlText(Me.TextBox_TestPopedom13.Text) _
                & "',The_head_of_unit='" & sqlText(Me.TextBox_TestPopedom131.Text) _
                & "',The_Driver='" & sqlText(Me.TextBox_TestPopedom132.Text) _
                & "',CurrentStatus='" & sqlText(Me.TextBox_CurrentStatus.Text) _
                & "' where SerialNumber='" & sqlText(Me.TextBox_serinumber.Text) & "'"
                ' Runs the UPDATE with no image bytes; the same Province, DetectionUnit and
                ' LicenseNumber values go along as for the insert.
                the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            End If

            ' Success is recognised only by the exact text 执行成功！ in txtMsg; any other text,
            ' including an empty one, takes the failure branch.
            If txtMsg = "执行成功！" Then
                Button_IsEnable1(True)
                ' After a successful insert, SerialNumber_Create runs again with "2" for the same
                ' report type. The item-input tab is then opened and the item-edit tab hidden, so
                ' the user continues by entering test-item data.
                If isaddoredit = 1 Then
                    Select Case ReportType
                        Case "新建工程综合验收"
                            SerialNumber_Create("2", "新建工程综合验收")
                        Case "专项防雷工程验收"
                            SerialNumber_Create("2", "专项防雷工程验收")
                        Case "建筑塔吊"
                            SerialNumber_Create("2", "建筑塔吊")
                    End Select
                    MsgBox("检测基本信息保存成功，请输入检测项目数据信息！", MsgBoxStyle.Information, "提示")
                    FUN_OperationLog.OperationLog(Me.TextBox_ItemID.Text.ToString, Me.TextBox_UnitName.Text, Me.TextBox_SubprojectID.Text.ToString, "FLYSJC_BasicInformation", "FLYSJC_BasicInformation", "验收检测", "报告管理", ReportType, "添加", "添加", LoginName, MainModule.StartTime, Format$(Now(), "yyyy-MM-dd HH:mm:ss"), Department)
                    ' This button comes from the page's resource dictionary under the key good,
                    ' not from a named element in the visual tree.
                    Dim goodButton As System.Windows.Controls.Button = Me.Resources("good")

                    goodButton.IsEnabled = True
                    TabItem_TestItemInput.Visibility = Windows.Visibility.Visible
                    TabItem_TestItemInput.IsEnabled = True
                    TabItem_TestItemInput.IsHitTestVisible = True
                    TabItem_TestItemEdit.Visibility = Windows.Visibility.Collapsed

                    TabItem_TestItemInput.Focus()
                End If
                ' Edit mode shows the item-edit tab instead. An UploadTag of "1" is changed to
                ' "-1" after a saved edit; any other tag value is left alone.
                If isaddoredit = 2 Then

                    MsgBox("检测基本信息保存成功！", MsgBoxStyle.Information, "提示")
                    FUN_OperationLog.OperationLog(Me.TextBox_ItemID.Text.ToString, Me.TextBox_UnitName.Text, Me.TextBox_SubprojectID.Text.ToString, "FLYSJC_BasicInformation", "FLYSJC_BasicInformation", "验收检测", "报告管理", ReportType, "修改", "修改", LoginName, MainModule.StartTime, Format$(Now(), "yyyy-MM-dd HH:mm:ss"), Department)
                    TabItem_TestItemInput.Visibility = Windows.Visibility.Collapsed
                    TabItem_TestItemInput.IsEnabled = False
                    TabItem_TestItemInput.IsHitTestVisible = False
                    TabItem_TestItemEdit.Visibility = Windows.Visibility.Visible
                    TabItem_TestItemEdit.Focus()
                    If TextBox_UploadTag.Text = "1" Then
                        TextBox_UploadTag.Text = "-1"
                    End If
                End If
                ' Both modes end in the same page state: Is_Edit(False) on both basic-info panels,
                ' the unit lookup no longer hit-testable, the main tab disabled, and the
                ' item-edit, item-input, hazard-input and report tabs enabled.
                Is_Edit(WrapPanel_BasicInfo_1, False)
                Is_Edit(WrapPanel_BasicInfo_2, False)

                Button_UnitFind.IsHitTestVisible = False
                WrapPanel_State.Visibility = Windows.Visibility.Visible
                WrapPanel_Line1.Visibility = Windows.Visibility.Visible
                Button_IsEnable1(True)

                Grid_BasinInfo_Right.IsHitTestVisible = True
                TabItem_Main.IsEnabled = False
                TabItem_TestItemEdit.IsEnabled = True
                TabItem_TestItemInput.IsEnabled = True
                TabItem_TestItemYHInput.IsEnabled = True
                TabItem_Report.IsEnabled = True
            Else
                ' The statement text is stored in _SQL before Window_ErrorMessage opens as a modal
                ' dialog; the plain failure message appears only after that dialog closes.
                _SQL = sql
                Loadwindow = New Window_ErrorMessage
                Loadwindow.ShowDialog()
                MsgBox("检测基本信息保存失败！", MsgBoxStyle.Information, "提示")
            End If
            Me.Cursor = System.Windows.Input.Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

End Class
