' Checks the site picked in the site grid for an existing test record, then prepares a new report
' for it. The OK handler queries FLDQJC_BasicInformation up to three times through
' the_svc.EXE_SQL_CAL to reject duplicate half-year or annual records and to make sure the
' requested report type matches the site's latest record. When the checks pass, it builds the
' report serial number and barcode, resolves the site Guid, and copies the selected unit, branch
' and site rows into this window's text boxes and into the matching controls on trans_basic.
' QuoteSqlLiteral escapes user-derived values before they are placed in the SQL text.
Imports System.Windows
Imports System.Windows.Controls
Imports System.ComponentModel
Partial Public Class Window_FLDQJC_UnitsFile_SiteSelected
    Inherits System.Windows.Window


    ''' <summary>
    ''' Any check that fails leaves through Exit Try, so DialogResult stays unset and the window
    ''' stays open. Exceptions, including those from a missing grid column or a short
    ''' DetectionUnit_Code, are reported by the Catch block.
    ''' </summary>
    Private Sub Button_OK_Click(sender As Object, e As RoutedEventArgs) Handles Button_OK.Click
        Dim Init_Guid As New Guid()
        Dim specified As Boolean
        Try
            ' Test_Year is compared as a quoted literal in the next two queries, so only records
            ' for the current calendar year count as duplicates.
            Test_Year = Year(Now())
            Test_False = False
            '判断是否已添加基本信息及报告编号是否存在
            is_add = True '默认添加报告号

            ' specified is passed to EXE_SQL_CAL in two argument positions on every query in this
            ' handler.
            specified = True
            ' Counts this year's half-year records (spring, autumn or a half-year cycle) for the
            ' site and licence. Only rows with TestMark '1' are counted, and global_sql is
            ' appended as an extra filter.
            DaSet = the_svc.EXE_SQL_CAL("", "Select * From FLDQJC_BasicInformation Where SiteID ='" + QuoteSqlLiteral(FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteID").ToString) + "' AND Test_Year = '" + Test_Year + "' AND TestMark='1' AND (TestNature like '%春季%' or TestNature like '%秋季%' or detectioncycle='半年') and LicenseNumber='" + QuoteSqlLiteral(LicenseNumber) + "' " + global_sql, txtMsg, txtAffectRows, specified, False, specified, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            ' The limit is more than one row, not at least one: a single half-year record still
            ' lets the second half's record be added.
            If DaSet.Tables(0).Rows.Count > 1 Then
                MsgBox("该场所检测信息已添加，不能重复添加！", MsgBoxStyle.Information, "提示")
                DaSet = Nothing
                Exit Try
            End If

            DaSet = Nothing

            DaSet = Nothing

            ' Second check: any annual record (TestNature '年度检测' or a one-year cycle) for the site
            ' this year blocks adding another one, so the limit here is one row or more.
            DaSet = the_svc.EXE_SQL_CAL("", "Select * From FLDQJC_BasicInformation Where SiteID ='" + QuoteSqlLiteral(FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteID").ToString) + "' AND Test_Year = '" + Test_Year + "' AND TestMark='1' AND (TestNature = '年度检测' or detectioncycle='一年') and LicenseNumber='" + QuoteSqlLiteral(LicenseNumber) + "'" + global_sql, txtMsg, txtAffectRows, specified, False, specified, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            '有真实检测记录

            If DaSet.Tables(0).Rows.Count >= 1 Then
                ' Both duplicate checks show the same message, so the user is not told whether the
                ' half-year or the annual rule matched.
                MsgBox("该场所检测信息已添加，不能重复添加！", MsgBoxStyle.Information, "提示")
                DaSet = Nothing
                Exit Try
            End If


            DaSet = Nothing

            ' Fetches only the newest TestMark '1' record for the site, ordered by TestDate, in
            ' any year. The later branch uses it to compare report types.
            DaSet = the_svc.EXE_SQL_CAL("", "Select Top(1)* From FLDQJC_BasicInformation Where SiteID = '" + QuoteSqlLiteral(FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteID").ToString) + "' AND TestMark='1' " + global_sql + " Order by TestDate Desc", txtMsg, txtAffectRows, specified, False, specified, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' A successful call with zero rows means the site has no prior record. In that case
            ' TestNature is derived from the site's DetectionCycle instead of comparing report
            ' types.
            If txtMsg = "执行成功！" And txtAffectRows = 0 Then
                Dim CheckType As String
                CheckType = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("DetectionCycle").ToString
                ' A half-year cycle is split by calendar month: January to June gives the spring
                ' label, July to December gives the autumn label. For example, month 6 gives
                ' spring and month 7 gives autumn. A one-year cycle or any other value gives the
                ' plain annual label.
                Select Case CheckType
                    Case "半年"
                        If Month(Now()) <= 6 Then
                            TestNature = "年度检测—春季"
                        Else
                            TestNature = "年度检测—秋季"
                        End If
                    Case "一年"
                        TestNature = "年度检测"
                    Case Else
                        TestNature = "年度检测"
                End Select

            Else
                ' If a prior record exists, the new report must use the same ReportTypeName as
                ' that latest record. Otherwise the user sees its date and type and the handler
                ' stops.
                If ReportType <> DaSet.Tables(0).Rows(0)("ReportTypeName").ToString Then
                    MsgBox("您最近一次添加报告是时间是：" + DaSet.Tables(0).Rows(0)("TestDate").ToString + "报告类型是:" + DaSet.Tables(0).Rows(0)("ReportTypeName").ToString + "请选择对应的报告类型", MsgBoxStyle.Information, "提示")
                    Exit Try
                End If
            End If

            ' Falls back to a fresh Guid only when no site row is selected. Otherwise the selected
            ' SiteID text is parsed with the type converter obtained from ConvertGuid.
            If FLDQJC_UnitsFile_SiteDataGrid.SelectedItems.Count = 0 Then
                siteid = Guid.NewGuid
            Else
                siteid = TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteID").ToString)
            End If

            ' Every listed report type builds the same serial text and differs only in the
            ' two-digit strReporttype code, numbered 01 to 13 and then 16 for '通用类'. A ReportType
            ' not listed leaves both TextBox_SerialNumber and strReporttype as they were before
            ' the click.
            Select Case ReportType
                Case "建（构）筑物"
                    ' Serial format is DetectionUnit_Code + GroupTag + "-(" + ReportType_Tag +
                    ' district_Tag + ")-" + four-digit year + SerialNumber.
                    TextBox_SerialNumber.Text = DetectionUnit_Code + GroupTag + "-" + "(" + ReportType_Tag + district_Tag + ")" + "-" & Year(Now()) & SerialNumber
                    strReporttype = "01"
                Case "电子信息系统"
                    TextBox_SerialNumber.Text = DetectionUnit_Code + GroupTag + "-" + "(" + ReportType_Tag + district_Tag + ")" + "-" & Year(Now()) & SerialNumber
                    strReporttype = "02"
                Case "银行营业网点"
                    TextBox_SerialNumber.Text = DetectionUnit_Code + GroupTag + "-" + "(" + ReportType_Tag + district_Tag + ")" + "-" & Year(Now()) & SerialNumber
                    strReporttype = "03"
                Case "汽车加油站"
                    TextBox_SerialNumber.Text = DetectionUnit_Code + GroupTag + "-" + "(" + ReportType_Tag + district_Tag + ")" + "-" & Year(Now()) & SerialNumber
                    strReporttype = "04"
                Case "汽车加气站"
                    TextBox_SerialNumber.Text = DetectionUnit_Code + GroupTag + "-" + "(" + ReportType_Tag + district_Tag + ")" + "-" & Year(Now()) & SerialNumber
                    strReporttype = "05"
                Case "贮气站"
                    TextBox_SerialNumber.Text = DetectionUnit_Code + GroupTag + "-" + "(" + ReportType_Tag + district_Tag + ")" + "-" & Year(Now()) & SerialNumber
                    strReporttype = "06"
                Case "石油库罐区"
                    TextBox_SerialNumber.Text = DetectionUnit_Code + GroupTag + "-" + "(" + ReportType_Tag + district_Tag + ")" + "-" & Year(Now()) & SerialNumber
                    strReporttype = "07"
                Case "石油库装卸区"
                    TextBox_SerialNumber.Text = DetectionUnit_Code + GroupTag + "-" + "(" + ReportType_Tag + district_Tag + ")" + "-" & Year(Now()) & SerialNumber
                    strReporttype = "08"
                Case "危险化学品运输车"
                    TextBox_SerialNumber.Text = DetectionUnit_Code + GroupTag + "-" + "(" + ReportType_Tag + district_Tag + ")" + "-" & Year(Now()) & SerialNumber
                    strReporttype = "09"
                Case "风力发电站"
                    TextBox_SerialNumber.Text = DetectionUnit_Code + GroupTag + "-" + "(" + ReportType_Tag + district_Tag + ")" + "-" & Year(Now()) & SerialNumber
                    strReporttype = "10"
                Case "通信基站"
                    TextBox_SerialNumber.Text = DetectionUnit_Code + GroupTag + "-" + "(" + ReportType_Tag + district_Tag + ")" + "-" & Year(Now()) & SerialNumber
                    strReporttype = "11"
                Case "其它场所"
                    TextBox_SerialNumber.Text = DetectionUnit_Code + GroupTag + "-" + "(" + ReportType_Tag + district_Tag + ")" + "-" & Year(Now()) & SerialNumber
                    strReporttype = "12"
                Case "汽车油气合建站"
                    TextBox_SerialNumber.Text = DetectionUnit_Code + GroupTag + "-" + "(" + ReportType_Tag + district_Tag + ")" + "-" & Year(Now()) & SerialNumber
                    strReporttype = "13"
                Case "通用类"
                    TextBox_SerialNumber.Text = DetectionUnit_Code + GroupTag + "-" + "(" + ReportType_Tag + district_Tag + ")" + "-" & Year(Now()) & SerialNumber
                    strReporttype = "16"
            End Select
            '生成条码
            strBarCode = "D" + DetectionUnit_Code.Substring(2, 4) + strReporttype + Year(Now).ToString().Substring(2, 2) + SerialNumber
            ' The barcode built just above is "D", then characters 3 to 6 of DetectionUnit_Code
            ' (Substring(2, 4)), then the two-digit type code, the last two digits of the year and
            ' SerialNumber. For example, with code "ABCDEFG", type "02" and year digits "xx", the
            ' result is "DCDEF02xx" followed by SerialNumber. A DetectionUnit_Code shorter than
            ' six characters throws here. An empty Department is stored as '未知' (unknown).
            If Department = "" Then Department = "未知"
            TextBox_ReportTypeName.Text = ReportType
            TextBox_DetectionUnit.Text = DetectionUnit
            TextBox_TestMark.Text = "1"

            ' Copies the selected site row's identifiers and attributes into the shared the_*
            ' variables so they remain available after this window closes. Each value is converted
            ' with ToString.
            the_unitid = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("UnitID").ToString
            the_BranchID = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("BranchID").ToString
            the_SiteID = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteID").ToString
            the_SiteTypeID = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteTypeID").ToString
            the_DetectionCycle = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("DetectionCycle").ToString
            the_AdministrativeArea = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("AdministrativeArea").ToString
            the_SiteOverview = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteOverview").ToString
            the_SiteNotes = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteNotes").ToString
            the_SiteIsClosing = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteIsClosing").ToString
            the_SiteClosingTime = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteClosingTime").ToString
            the_SiteProduct = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteProduct").ToString
            the_SiteDangerousSource = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteDangerousSource").ToString
            the_IndustryID = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("IndustryID").ToString
            the_BranchtypeID = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("BranchtypeID").ToString
            the_SiteBuildDate = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteBuildDate").ToString

            ' Seeds trans_basic with status 'data being organised', the login name and department,
            ' and '--' placeholders for workflow fields that have no value yet.
            trans_basic.Label5.Content = "数据整理中"
            trans_basic.Label79.Content = LoginName
            trans_basic.Label75.Content = Department
            trans_basic.Label77.Content = LoginName
            trans_basic.Label73.Content = "一般"
            trans_basic.TextBox_TestPopedom.Text = "--"
            trans_basic.TextBox_TestHead.Text = "--"
            trans_basic.TextBox_TestPerson.Text = "--"
            trans_basic.TextBox10.Text = "--"
            trans_basic.TextBox_SubmitTime.Text = "--"
            trans_basic.TextBox_CurrentStatusTag.Text = "--"
            trans_basic.TextBox_CurrentStatus.Text = "--"
            trans_basic.TextBox_Operator.Text = "--"
            trans_basic.TextBox_FlowName.Text = "--"
            trans_basic.TextBox_TimeLimit.Text = "--"
            trans_basic.TextBox_RemainingProgress.Text = "--"


            trans_basic.TextBox_UnitID.Text = the_unitid

            ' Slot 1 of FLDQJC_UnitFileSite_String receives the serial number, and trans_basic
            ' shows the same text in its serial label.
            FLDQJC_UnitFileSite_String(1) = TextBox_SerialNumber.Text
            trans_basic.Label_Serialnumber.Content = TextBox_SerialNumber.Text
            ' Unit name, industry type and province come from the unit grid's selected row, so
            ' that grid must also have a selection.
            TextBox_UnitName.Text = FLDQJC_UnitsFileDataGrid.SelectedItem("UnitName").ToString
            trans_basic.TextBox_UnitName.Text = FLDQJC_UnitsFileDataGrid.SelectedItem("UnitName").ToString
            TextBox_Industry_Type.Text = FLDQJC_UnitsFileDataGrid.SelectedItem("Industry_Type").ToString
            trans_basic.TextBox_Industry_Type.Text = FLDQJC_UnitsFileDataGrid.SelectedItem("Industry_Type").ToString
            TextBox_Province.Text = FLDQJC_UnitsFileDataGrid.SelectedItem("province").ToString
            trans_basic.TextBox_Province.Text = FLDQJC_UnitsFileDataGrid.SelectedItem("province").ToString

            ' Branch name and type come from the branch grid's selected row. Each field below is
            ' written to this window and to trans_basic from the same source column.
            TextBox_BrName.Text = FLDQJC_UnitsFile_BranchDataGrid.SelectedItem("BrName").ToString
            trans_basic.TextBox_BranchName.Text = FLDQJC_UnitsFile_BranchDataGrid.SelectedItem("BrName").ToString
            TextBox_Branch_Type.Text = FLDQJC_UnitsFile_BranchDataGrid.SelectedItem("Branch_Type").ToString
            trans_basic.TextBox_branch_Type.Text = FLDQJC_UnitsFile_BranchDataGrid.SelectedItem("Branch_Type").ToString

            ' Contact and safety-officer fields come from the site row, whose columns start with
            ' 'Site' even though the target controls start with 'Br'.
            TextBox_BrContactPerson.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteContactPerson").ToString
            trans_basic.TextBox_BrContactPerson.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteContactPerson").ToString
            TextBox_BrContactPerson_TEL.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteContactPerson_tel").ToString
            trans_basic.TextBox_BrContactPerson_TEL.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteContactPerson_tel").ToString
            TextBox_BrContactPerson_TEL1.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteContactPerson_tel1").ToString
            ' Column lookup here uses a different letter case from the line above; it relies on
            ' the row accepting 'SiteContactperson_tel1' as the same column.
            trans_basic.TextBox_BrContactPerson_TEL1.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteContactperson_tel1").ToString

            TextBox_BrSafetyOfficer.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteSafetyOfficer").ToString
            trans_basic.TextBox_BrSafetyOfficer.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteSafetyOfficer").ToString
            TextBox_BrSafetyOfficer_Tel.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteSafetyOfficer_tel").ToString
            trans_basic.TextBox_BrSafetyOfficer_TEL.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteSafetyOfficer_tel").ToString
            TextBox_BrSafetyOfficer_Tel1.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteSafetyOfficer_tel1").ToString
            trans_basic.TextBox_BrSafetyOfficer_TEL1.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteSafetyOfficer_tel1").ToString

            TextBox_SiteName.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteName").ToString
            trans_basic.TextBox_SiteName.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteName").ToString
            TextBox_SiteType.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteType").ToString
            trans_basic.TextBox_SiteType.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteType").ToString

            TextBox_City.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("City").ToString
            trans_basic.TextBox_City.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("City").ToString
            TextBox_District.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("District").ToString
            trans_basic.TextBox_District.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("District").ToString
            TextBox_SiteAddress.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteAddress").ToString
            trans_basic.TextBox_SiteAddress.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteAddress").ToString
            TextBox_GPS_N.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteGPS_N").ToString
            trans_basic.TextBox_SiteGPS_N.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteGPS_N").ToString
            TextBox_GPS_E.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteGPS_E").ToString
            trans_basic.TextBox_SiteGPS_E.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteGPS_E").ToString
            TextBox_GPS_H.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteGPS_H").ToString
            trans_basic.TextBox_SiteGPS_H.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteGPS_H").ToString

            TextBox_Environment.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("Environment").ToString
            trans_basic.TextBox_Environment.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("Environment").ToString
            TextBox_LightningFrequency.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("LightningFrequency").ToString
            trans_basic.TextBox_LightningFrequency.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("LightningFrequency").ToString
            TextBox_ProtectionGrade.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("ProtectionGrade").ToString
            trans_basic.TextBox_ProtectionGrade.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("ProtectionGrade").ToString
            TextBox_Scale.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("Scale").ToString
            ' On trans_basic, Scale goes into TextBox_JF_Scale only for '电子信息系统' (electronic
            ' information system). Every other report type, including those not listed, uses
            ' TextBox_Scale.
            Select Case ReportType
                Case "建（构）筑物"
                    trans_basic.TextBox_Scale.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("Scale").ToString
                Case "电子信息系统"
                    trans_basic.TextBox_JF_Scale.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("Scale").ToString
                Case Else
                    trans_basic.TextBox_Scale.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("Scale").ToString
            End Select
            TextBox_TotalFloor.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("TotalFloor").ToString
            trans_basic.TextBox_TotalFloor.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("TotalFloor").ToString
            TextBox_TheFloor.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("TheFloor").ToString
            trans_basic.TextBox_TheFloor.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("TheFloor").ToString
            ' This window fills both of its scale boxes from the same Scale column, whatever the
            ' report type.
            TextBox_JF_Scale.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("Scale").ToString
            TextBox_SiteClass.Text = "--"

            TextBox_CarType.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("CarType").ToString
            trans_basic.TextBox_CarType.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("CarType").ToString
            trans_basic.TextBox_BrandType.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("BrandType").ToString
            '产品名称
            TextBox_ProductName.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("ProductName").ToString
            trans_basic.TextBox_ProductName.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("ProductName").ToString

            TextBox_RegistryDate.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("RegistryDate").ToString
            trans_basic.TextBox_RegistryDate.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("RegistryDate").ToString

            TextBox_VehicleCode.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("VehicleCode").ToString
            trans_basic.TextBox_VehicleCode.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("VehicleCode").ToString
            TextBox_FullyMass.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("FullyMass").ToString
            trans_basic.TextBox_FullyMass.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("FullyMass").ToString
            TextBox_GeneralMass.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("GeneralMass").ToString
            trans_basic.TextBox_GeneralMass.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("GeneralMass").ToString
            ' Creation time and test date are both the current local time, converted to text by
            ' implicit conversion.
            TextBox_CreatTime.Text = Now()
            TextBox_TestDate.Text = Now()
            '检测周期
            Select Case FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("DetectionCycle").ToString
                ' Uses the same month rule as the TestNature selection earlier: a half-year cycle
                ' becomes spring up to June and autumn from July. This result is written to
                ' trans_basic's TestNature box.
                Case "半年"
                    If Month(Now()) <= 6 Then
                        trans_basic.TextBox_TestNature.Text = "年度检测—春季"
                    Else
                        trans_basic.TextBox_TestNature.Text = "年度检测—秋季"
                    End If
                Case "一年"
                    trans_basic.TextBox_TestNature.Text = "年度检测"
                Case Else
                    trans_basic.TextBox_TestNature.Text = "年度检测"
            End Select
            ' Setting DialogResult to True tells the caller that the report data is ready; the
            ' Close calls that follow do not stop the rest of this method from running.
            DialogResult = True

            Me.Close()
            ' Rebuilt from the same inputs, so the barcode matches the value computed earlier in
            ' the handler.
            strBarCode = "D" + DetectionUnit_Code.Substring(2, 4) + strReporttype + Year(Now).ToString().Substring(2, 2) + SerialNumber
            DaSet = Nothing
            Me.Close()
        Catch ex As Exception
            ' Restores the normal arrow cursor before showing the error, using SoftWare_Name as
            ' the message title.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Makes a value safe to place inside a single-quoted SQL literal by doubling each single
    ''' quote. For example, "a'b" becomes "a''b".
    ''' </summary>
    Private Shared Function QuoteSqlLiteral(value As String) As String
        ' A Nothing value becomes an empty literal instead of throwing on Replace.
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function


End Class
