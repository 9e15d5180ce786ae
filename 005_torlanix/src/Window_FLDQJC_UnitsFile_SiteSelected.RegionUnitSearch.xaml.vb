Imports System.Windows
Imports System.Windows.Controls
Imports torlanix.MainModule

Partial Public Class Window_FLDQJC_UnitsFile_SiteSelected
    Inherits System.Windows.Window

    ''' <summary>
    ''' Checks the site record's text boxes one at a time in a fixed order and stops at the first
    ''' empty one. It shows a prompt naming that field and asking for it to be completed in the
    ''' basic archive, moves focus there and returns. Only the first gap is reported per call, and
    ''' as a Sub it signals the gap only through the prompt and the focus. A box holding only spaces
    ''' is not "" and so passes.
    ''' </summary>
    Private Sub CheckRequiredSiteFields()
        If TextBox_UnitName.Text = "" Then
            MsgBox("单位名称不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_UnitName.Focus()
            Return
        End If
        If TextBox_Industry_Type.Text = "" Then
            MsgBox("行业类别不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_Industry_Type.Focus()
            Return
        End If
        If TextBox_BrName.Text = "" Then
            MsgBox("下属机构名称不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_BrName.Focus()
            Return
        End If
        If TextBox_Branch_Type.Text = "" Then
            MsgBox("下属机构类别不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_Branch_Type.Focus()
            Return
        End If
        If TextBox_SiteName.Text = "" Then
            MsgBox("场所名称不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_SiteName.Focus()
            Return
        End If
        If TextBox_SiteType.Text = "" Then
            MsgBox("场所类别不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_SiteType.Focus()
            Return
        End If
        If TextBox_Province.Text = "" Then
            MsgBox("省份不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_Province.Focus()
            Return
        End If
        If TextBox_City.Text = "" Then
            MsgBox("所在市不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_City.Focus()
            Return
        End If
        If TextBox_District.Text = "" Then
            MsgBox("所在县区不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_District.Focus()
            Return
        End If
        If TextBox_SiteAddress.Text = "" Then
            MsgBox("所在地址不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_SiteAddress.Focus()
            Return
        End If
        ' The three GPS values are checked separately, N before E before H, so a record missing
        ' all three is reported as missing N first.
        If TextBox_GPS_N.Text = "" Then
            MsgBox("所在地址GPS-N不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_GPS_N.Focus()
            Return
        End If

        If TextBox_GPS_E.Text = "" Then
            MsgBox("所在地址GPS-E不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_GPS_E.Focus()
            Return
        End If

        If TextBox_GPS_H.Text = "" Then
            MsgBox("所在地址GPS-H不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_GPS_H.Focus()
            Return
        End If

        If TextBox_Environment.Text = "" Then
            MsgBox("周围环境不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_Environment.Focus()
            Return
        End If
        If TextBox_LightningFrequency.Text = "" Then
            MsgBox("雷击次数不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_LightningFrequency.Focus()
            Return
        End If
        If TextBox_ProtectionGrade.Text = "" Then
            MsgBox("防雷类别不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_ProtectionGrade.Focus()
            Return
        End If

        ' The contact and safety officer checks each require the phone and mobile fields as well
        ' as the name, so a name alone does not pass.
        If TextBox_BrContactPerson.Text = "" Then
            MsgBox("联系人不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_BrContactPerson.Focus()
            Return
        End If

        If TextBox_BrContactPerson_TEL.Text = "" Then
            MsgBox("联系人电话不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_BrContactPerson_TEL.Focus()
            Return
        End If
        If TextBox_BrContactPerson_TEL1.Text = "" Then
            MsgBox("联系人手机不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_BrContactPerson_TEL1.Focus()
            Return
        End If
        If TextBox_BrSafetyOfficer.Text = "" Then
            MsgBox("安全负责人不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_BrSafetyOfficer.Focus()
            Return
        End If

        If TextBox_BrSafetyOfficer_Tel.Text = "" Then
            MsgBox("安全负责人电话不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_BrSafetyOfficer_Tel.Focus()
            Return
        End If
        If TextBox_BrSafetyOfficer_Tel1.Text = "" Then
            MsgBox("安全负责人手机不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_BrSafetyOfficer_Tel1.Focus()
            Return
        End If

        If TextBox_Scale.Text = "" Then
            MsgBox("规模或长宽高不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_Scale.Focus()
            Return
        End If
        If TextBox_TestNature.Text = "" Then
            MsgBox("存贮介质不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_TestNature.Focus()
            Return
        End If

        If TextBox_TotalFloor.Text = "" Then
            MsgBox("总楼层不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_TotalFloor.Focus()
            Return
        End If
        If TextBox_TheFloor.Text = "" Then
            MsgBox("所在楼层不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_TheFloor.Focus()
            Return
        End If
        If TextBox_JF_Scale.Text = "" Then
            MsgBox("机房面积不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_JF_Scale.Focus()
            Return
        End If

        ' No branch on site type comes before these checks, so the oil depot grade and every
        ' vehicle field are demanded for every record, whatever kind of site it describes.
        If TextBox_SiteClass.Text = "" Then
            MsgBox("油库等级不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_SiteClass.Focus()
            Return
        End If
        If TextBox_CarType.Text = "" Then
            MsgBox("车辆类型不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_CarType.Focus()
            Return
        End If
        If TextBox_BrandType.Text = "" Then
            MsgBox("品牌型号不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_BrandType.Focus()
            Return
        End If
        If TextBox_ProductName.Text = "" Then
            MsgBox("运输品名不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_ProductName.Focus()
            Return
        End If
        If TextBox_RegistryDate.Text = "" Then
            MsgBox("注册日期不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_RegistryDate.Focus()
            Return
        End If
        If TextBox_VehicleCode.Text = "" Then
            MsgBox("车辆识别代码不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_VehicleCode.Focus()
            Return
        End If
        If TextBox_FullyMass.Text = "" Then
            MsgBox("总质量不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_FullyMass.Focus()
            Return
        End If
        ' This is the last check; when every field is filled the Sub ends with no message or other
        ' effect.
        If TextBox_GeneralMass.Text = "" Then
            MsgBox("核定载质量不能为空，请在基础档案中完善信息！", vbInformation, "提示")
            TextBox_GeneralMass.Focus()
            Return
        End If
    End Sub

    ''' <summary>
    ''' Changing the province blanks the city and district text so a city or district from the old
    ''' province is not left showing. Their lists are reloaded only when each dropdown is next
    ''' opened.
    ''' </summary>
    Private Sub ComboBox_Pro_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles ComboBox_Pro.SelectionChanged
        ComboBox_City.Text = ""
        ComboBox_District.Text = ""

    End Sub

    Private Sub ComboBox_City_DropDownOpened(sender As System.Object, e As System.EventArgs) Handles ComboBox_City.DropDownOpened
        ' ThisLevelCode is True in every handler here and fills two of the flag positions of the
        ' service call.
        Dim ThisLevelCode As Boolean
        ThisLevelCode = True

        ' With no province selected the handler returns, and the city list keeps whatever
        ' ItemsSource it already had.
        If ComboBox_Pro.SelectedItem Is Nothing Then
            Return
        End If
        ' The selected province row's ProID is placed into the query, the service returns a
        ' DataSet, and the DefaultView of its first table becomes the city list.
        dada_t = the_svc.SQL_UserRegister("", "SELECT * FROM DD_City Where ProID='" & ComboBox_Pro.SelectedItem("ProID").ToString & "' ", txtMsg, txtAffectRows, ThisLevelCode, False, ThisLevelCode, Nothing)
        ComboBox_City.ItemsSource = dada_t.Tables(0).DefaultView
    End Sub

    Private Sub ComboBox_District_DropDownOpened(sender As System.Object, e As System.EventArgs) Handles ComboBox_District.DropDownOpened
        Dim ThisLevelCode As Boolean
        ThisLevelCode = True

        ' When the city box is empty there is no city to filter on, so the query goes to DD_City
        ' with a fixed CityID instead of DD_District, and whatever that returns becomes the
        ' district list.
        If ComboBox_City.Text = "" Then
            dada_t = the_svc.SQL_UserRegister("", "SELECT * FROM DD_City Where CityID='9999' ", txtMsg, txtAffectRows, ThisLevelCode, False, ThisLevelCode, Nothing)
        Else
            ' Otherwise districts are loaded for the CityID of the selected city row, read from
            ' SelectedItem rather than from the typed text.
            dada_t = the_svc.SQL_UserRegister("", "SELECT * FROM DD_District Where CityID='" & ComboBox_City.SelectedItem("CityID").ToString & "' ", txtMsg, txtAffectRows, ThisLevelCode, False, ThisLevelCode, Nothing)
        End If
        ComboBox_District.ItemsSource = dada_t.Tables(0).DefaultView
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Dim ThisLevelCode As Boolean
        ThisLevelCode = True

        ' The search needs all three region names because they are handed to the service along
        ' with the query below.
        If ComboBox_Pro.Text = "" Or ComboBox_City.Text = "" Or ComboBox_District.Text = "" Then
            MsgBox("请选择所在省、市、县区域", vbInformation, "提示！")

            Return
        End If

        ' Single quotes are doubled so the term can sit inside the SQL string literals below; for
        ' example a'b becomes a''b, which SQL reads back as a'b.
        Dim findText As String = TextBox_Find.Text.Replace("'", "''")

        ' The inner query keeps unit names that contain the term. The outer filter divides the
        ' term's length by the name's length, both scaled by 0.1, and keeps ratios above zero. For
        ' a 3-character term and a 6-character name that is 0.3 / 0.6 = 0.5, so the row stays. An
        ' empty term gives 0 on top, so every row with a non-empty name is dropped.
        strSQL = "select * from ( select * from FLDQJC_UnitsFile where unitname like '%" & findText & "%') as a  " & _
                 " where ((len('" & findText & "')*0.1)/(len(a.unitname)*0.1))>0.00 "

        ' The chosen province, city and district texts go to the service with the query, and the
        ' reply text in txtMsg decides below whether a result is shown.
        DaSet = the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, ThisLevelCode, False, True, Nothing, ComboBox_Pro.Text, ComboBox_City.Text, ComboBox_District.Text, sp1, True)

        ' In VB, a string compared by = with Nothing is also equal to "", so an empty reply counts
        ' as failure just like the no-archive text. In that case the grid keeps its previous
        ' contents.
        If (txtMsg = "无此区域档案库") Or (txtMsg = Nothing) Then
            MsgBox("无此地区档案库，请选择其它区域！", MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Return
        Else
            FLDQJC_UnitsFileDataGrid.ItemsSource = DaSet.Tables(0).DefaultView
        End If


    End Sub

    ''' <summary>
    ''' Each region level is checked on its own so the prompt names the first missing one: province,
    ''' then city, then district.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        If ComboBox_Pro.Text = "" Then
            MsgBox("请选择要导入档案信息场所所在的省！", vbInformation, "提示")
            Return
        End If
        If ComboBox_City.Text = "" Then
            MsgBox("请选择要导入档案信息场所所在的市！", vbInformation, "提示")
            Return
        End If
        If ComboBox_District.Text = "" Then
            MsgBox("请选择要导入档案信息场所所在的县！", vbInformation, "提示")
            Return
        End If

        Dim ThisLevelCode As Boolean
        ' The first two characters of LicenseNumber decide which database's
        ' FLDQJC_BasicInformation supplies the UnitID list. A value starting with TY uses the
        ' fixed _TY database; any other value uses a database whose name ends with the
        ' LicenseNumber itself. LicenseNumber must have at least two characters or Substring
        ' throws.
        If LicenseNumber.Substring(0, 2) = "TY" Then
            ThisLevelCode = True
            ' A unit is returned when its UnitID appears in that table or its LicenseNumber
            ' matches, and only if TestMark is '1', '0' or null.
            DaSet = the_svc.EXE_SQL_UnitsFile("", "Select UnitID, SortID, CreateTime, EntryPersonnel, UnitName, AdministrativeUnit, AdministrativeArea, " & _
            " CertificateNumber, ORGCode, UnitNature, UnitType, IndustryID, Industry_Type, BusinessScope, DangerousSource, Product, RegisteredCapital, " & _
            "Province, City, District, Address, ZIP, GPS_E, GPS_N, GPS_H, Corporation, CorporationPost, Corporation_TEL, Corporation_TEL1, SafetyOfficer, " & _
            "SafetyOfficerPost, SafetyOfficer_TEL, SafetyOfficer_TEL1, ContactPerson, ContactPersonPost, ContactPerson_TEL, ContactPerson_TEL1, Email, " & _
            "OpenBank, BankNumber, BuildDate, EffectiveDate, ISClosing, " & _
            " OpenTime, UnitOverview, Notes, PersonnelNumbers, BuildingHighest, BuildingArea, FloorArea, LpsOverview, LPSafeDuty, LWReceiving, RiskEvaluation, " & _
            "CheckORacceptance, LPSInstall, LPSTest, LDEP, DisasterHistory, SafeEducation, LSWfile, BranchNumber, SiteNumber, Department, TestMark, State, " & _
            "State_Change_Info, DepartmentID, DepartmentName, DetectionUnit, DetectionUnit_Code, UploadTag, UploadTime, UploadState, UploadUser, " & _
            "upload_machine , " & _
            " LicenseNumber from FLDQJC_UnitsFile  where (unitid in(SELECT DISTINCT UnitID FROM      FLGLDB_210000_TY.dbo.FLDQJC_BasicInformation )  or" & _
            "  LicenseNumber='" & LicenseNumber & "') and (testmark='1' or testmark='0'  or testmark is null ) ", _
                                                    txtMsg, txtAffectRows, ThisLevelCode, False, True, Nothing, ComboBox_Pro.Text, ComboBox_City.Text, ComboBox_District.Text, sp1, True)
        Else
            ' This has the same column list and filters as the TY branch and differs only in the
            ' database name, so a column change must be made in both strings.
            ThisLevelCode = True
            DaSet = the_svc.EXE_SQL_UnitsFile("", "Select UnitID, SortID, CreateTime, EntryPersonnel, UnitName, AdministrativeUnit, AdministrativeArea, " & _
            " CertificateNumber, ORGCode, UnitNature, UnitType, IndustryID, Industry_Type, BusinessScope, DangerousSource, Product, RegisteredCapital, " & _
            "Province, City, District, Address, ZIP, GPS_E, GPS_N, GPS_H, Corporation, CorporationPost, Corporation_TEL, Corporation_TEL1, SafetyOfficer, " & _
            "SafetyOfficerPost, SafetyOfficer_TEL, SafetyOfficer_TEL1, ContactPerson, ContactPersonPost, ContactPerson_TEL, ContactPerson_TEL1, Email, " & _
            "OpenBank, BankNumber, BuildDate, EffectiveDate, ISClosing, " & _
            " OpenTime, UnitOverview, Notes, PersonnelNumbers, BuildingHighest, BuildingArea, FloorArea, LpsOverview, LPSafeDuty, LWReceiving, RiskEvaluation, " & _
            "CheckORacceptance, LPSInstall, LPSTest, LDEP, DisasterHistory, SafeEducation, LSWfile, BranchNumber, SiteNumber, Department, TestMark, State, " & _
            "State_Change_Info, DepartmentID, DepartmentName, DetectionUnit, DetectionUnit_Code, UploadTag, UploadTime, UploadState, UploadUser, " & _
            "upload_machine , " & _
            " LicenseNumber from FLDQJC_UnitsFile  where (unitid in(SELECT DISTINCT UnitID FROM      FLGLDB_210000_" & LicenseNumber & ".dbo.FLDQJC_BasicInformation )  or" & _
            "  LicenseNumber='" & LicenseNumber & "') and (testmark='1' or testmark='0'  or testmark is null ) ", _
                                                    txtMsg, txtAffectRows, ThisLevelCode, False, True, Nothing, ComboBox_Pro.Text, ComboBox_City.Text, ComboBox_District.Text, sp1, True)

        End If

        ' This is the same outcome test as the search button: an empty or no-archive reply stops
        ' with an error, otherwise the first table is bound to the shared result grid.
        If (txtMsg = "无此区域档案库") Or (txtMsg = Nothing) Then
            MsgBox("无此地区档案库，请选择其它区域！", MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Return
        Else
            FLDQJC_UnitsFileDataGrid.ItemsSource = DaSet.Tables(0).DefaultView
        End If

    End Sub
End Class
