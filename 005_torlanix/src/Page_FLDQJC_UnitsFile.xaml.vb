Imports System
Imports System.Data
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.ComponentModel
Imports Microsoft.Reporting.WinForms
Imports C1.WPF.C1Chart


Partial Public Class Page_FLDQJC_UnitsFile
    Inherits Page

    ''' <summary>
    ''' Central data routine for the page. It first checks the date and count boxes that belong to
    ''' the record being written and turns them into SQL fragments. It then picks a statement by
    ''' DataTable and DataType and runs it through the_svc.EXE_SQL_UnitsFile. For the read cases it
    ''' stores the DataSet in dada_Unit, dada_Branch, dada_Site or daSet and binds grids to it. A
    ''' pair of keys that matches no Case runs no statement, and any exception is caught at the end
    ''' and shown in a message box.
    ''' </summary>
    Private Sub DataInformation(ByVal DataTable As String, ByVal DataType As String)

        Try
            ' Each of these holds a finished SQL value fragment, either the bare word NULL or a
            ' value already wrapped in single quotes, because the statements below splice them in
            ' with no quotes of their own. The same variable stands for different columns per
            ' table: hh2 is the unit closing time or the site build date, and aqjy1 is the branch
            ' build date or the site closing time. The validation blocks exclude each other on
            ' DataTable, so only one meaning is live in any call.
            Dim hh1, hh2, zhyjya1, aqjy1, zzjg1, ccdw, zcrq1 As String

            ' zcrq1 is not set here. Every branch of the registry-date Select Case below either
            ' assigns it or leaves the method, so it is set before the Site statements read it.
            hh1 = "" : hh2 = "" : zhyjya1 = "" : aqjy1 = "" : zzjg1 = "" : ccdw = ""


            ' isValid only receives the TryParse result. The text is parsed a second time with
            ' CDate when it is formatted, and both parses use the current culture, so a text that
            ' passes TryParse also converts with CDate.
            Dim isValid As DateTime

            ' And binds tighter than Or, so this reads as (unit table And Insert) Or (unit table
            ' And Update). For DataTable "FLDQJC_UnitsFile" with DataType "Select", both halves
            ' are False and all the unit checks are skipped.
            If DataTable = "FLDQJC_UnitsFile" And DataType = "Insert" Or DataTable = "FLDQJC_UnitsFile" And DataType = "Update" Then
                '建立时效验证
                If TextBox_BuildDate.Text = "" Or TextBox_BuildDate.Text Is Nothing Then
                    ' An empty box yields the unquoted word NULL, so the finished statement
                    ' carries BuildDate=NULL rather than a quoted empty string.
                    hh1 = "NULL" : TextBox_BuildDate.Text = Nothing
                Else
                    If Date.TryParse(TextBox_BuildDate.Text, isValid) Then
                        ' A parsable entry is written back in yyyy-MM-dd form inside quotes, so
                        ' whatever layout the user typed, the database receives one fixed layout.
                        ' Any time of day in the entry is dropped.
                        hh1 = "'" + Format(CDate(TextBox_BuildDate.Text), "yyyy-MM-dd") + "'"
                    Else
                        ' On a bad entry the method shows a notice, moves focus to the offending
                        ' box, leaves Msg as "2" and exits. No statement runs and later boxes are
                        ' not checked, so only the first failing box is reported.
                        MsgBox("成立日期录入格式不正确，请重新录入", MsgBoxStyle.Information, "提示")
                        TextBox_BuildDate.Focus() : Msg = "2" : Exit Sub
                    End If
                End If
                ' The closing time follows the same rule and fills hh2, which both the unit Insert
                ' and the unit Update write to ClosingTime.
                If TextBox_Closingtime.Text = "" Or TextBox_Closingtime.Text Is Nothing Then
                    hh2 = "NULL" : TextBox_Closingtime.Text = Nothing
                Else
                    If Date.TryParse(TextBox_Closingtime.Text, isValid) Then
                        hh2 = "'" + Format(CDate(TextBox_Closingtime.Text), "yyyy-MM-dd") + "'"
                    Else
                        MsgBox("状态变更时间录入格式不正确，请重新录入", MsgBoxStyle.Information, "提示")
                        TextBox_Closingtime.Focus() : Msg = "2" : Exit Sub
                    End If
                End If
                '从业人数验证
                Dim znum As Integer
                ' Counts are checked with Integer.TryParse. Leading or trailing spaces and a sign
                ' are accepted, but decimals and values beyond the Integer range are rejected. For
                ' input 12 the fragment becomes '12'.
                If TextBox_personnelnumber.Text = "" Or TextBox_personnelnumber.Text Is Nothing Then
                    zhyjya1 = "NULL" : TextBox_personnelnumber.Text = Nothing
                Else
                    If Integer.TryParse(TextBox_personnelnumber.Text, znum) Then
                        ' The fragment copies the original text, not znum, so any spaces that
                        ' TryParse accepted stay inside the quotes. zhyjya1 feeds only the unit
                        ' Update; the unit Insert writes the box text directly.
                        zhyjya1 = "'" + TextBox_personnelnumber.Text + "'"
                    Else
                        MsgBox("从业人员数录入格式不正确，请重新录入", MsgBoxStyle.Information, "提示")
                        TextBox_personnelnumber.Focus() : Msg = "2" : Exit Sub
                    End If
                End If
                '分支机构数验证
                If TextBox_BranchNumber.Text = "" Or TextBox_BranchNumber.Text Is Nothing Then
                    ' zzjg1 is written unquoted as BranchNumber in both the unit Insert and the
                    ' unit Update, so an empty box stores NULL in that column.
                    zzjg1 = "NULL" : TextBox_BranchNumber.Text = Nothing
                Else
                    If Integer.TryParse(TextBox_BranchNumber.Text, znum) Then
                        zzjg1 = "'" + TextBox_BranchNumber.Text + "'"
                    Else
                        MsgBox("分支机构数数录入格式不正确，请重新录入", MsgBoxStyle.Information, "提示")
                        TextBox_BranchNumber.Focus() : Msg = "2" : Exit Sub
                    End If
                End If
            End If

            ' The same And-before-Or grouping applies: this block runs only for Insert or Update
            ' on the branch table.
            If DataTable = "FLDQJC_UnitsFile_Branch" And DataType = "Insert" Or DataTable = "FLDQJC_UnitsFile_Branch" And DataType = "Update" Then
                '建立时效验证
                If TextBox_BRBuildDate.Text = "" Or TextBox_BRBuildDate.Text Is Nothing Then
                    aqjy1 = "NULL" : TextBox_BRBuildDate.Text = Nothing
                Else
                    If Date.TryParse(TextBox_BRBuildDate.Text, isValid) Then
                        ' Unlike the other dates here, the branch build date is quoted exactly as
                        ' typed, with no reformatting, so its layout depends on what the user
                        ' entered.
                        aqjy1 = "'" + TextBox_BRBuildDate.Text + "'"
                    Else
                        MsgBox("下属机构成立日期录入格式不正确，请重新录入", MsgBoxStyle.Information, "提示")
                        TextBox_BRBuildDate.Focus() : Msg = "2" : Exit Sub
                    End If
                End If
                '下属机构状态变更时间验证
                If TextBox_BRClosingTime.Text = "" Or TextBox_BRClosingTime.Text Is Nothing Then
                    ccdw = "NULL" : TextBox_BRClosingTime.Text = Nothing
                Else
                    If Date.TryParse(TextBox_BRClosingTime.Text, isValid) Then
                        ' The branch closing time keeps the time of day as well, in yyyy-MM-dd
                        ' HH:mm:ss form, while the other dates in this method keep only the date.
                        ccdw = "'" + Format(CDate(TextBox_BRClosingTime.Text), "yyyy-MM-dd HH:mm:ss") + "'"
                    Else
                        MsgBox("下属机构状态变更时间录入格式不正确，请重新录入", MsgBoxStyle.Information, "提示")
                        TextBox_BRClosingTime.Focus() : Msg = "2" : Exit Sub
                    End If
                End If
            End If

            '场所数据验证
            If DataTable = "FLDQJC_UnitsFile_Site" And DataType = "Insert" Or DataTable = "FLDQJC_UnitsFile_Site" And DataType = "Update" Then
                '场所建立时间
                If TextBox_SiteBuildDate.Text = "" Or TextBox_SiteBuildDate.Text Is Nothing Then
                    ' The site build date goes into hh2, which the site Insert and the site Update
                    ' write to SiteBuildDate.
                    TextBox_SiteBuildDate.Text = Nothing : hh2 = "NULL"
                Else
                    If Date.TryParse(TextBox_SiteBuildDate.Text, isValid) Then
                        hh2 = "'" + Format(CDate(TextBox_SiteBuildDate.Text), "yyyy-MM-dd") + "'"
                    Else
                        MsgBox("场所创建日期录入格式不正确，请重新录入", MsgBoxStyle.Information, "提示")
                        TextBox_SiteBuildDate.Focus() : Msg = "2" : Exit Sub
                    End If
                End If
                '状态变更时间
                If TextBox_SiteClosingTime.Text = "" Or TextBox_SiteClosingTime.Text Is Nothing Then
                    ' The site closing time goes into aqjy1, which the site statements write to
                    ' SiteClosingTime.
                    TextBox_SiteClosingTime.Text = Nothing : aqjy1 = "NULL"
                Else
                    If Date.TryParse(TextBox_SiteClosingTime.Text, isValid) Then
                        aqjy1 = "'" + Format(CDate(TextBox_SiteClosingTime.Text), "yyyy-MM-dd") + "'"
                    Else
                        MsgBox("状态变更时间录入格式不正确，请重新录入", MsgBoxStyle.Information, "提示")
                        TextBox_SiteClosingTime.Focus() : Msg = "2" : Exit Sub
                    End If
                End If
                '下属机构验证
                If TextBox_SiteBranchID.Text = "" Or TextBox_SiteBranchID.Text Is Nothing Then
                End If
            End If


            ' This block runs on every call, whatever DataTable and DataType are, so an unparsable
            ' text in TextBox_RegistryDate stops even a Select. The cases "37", "38" and Case Else
            ' all do the same thing. An empty box gives NULL, a date gives a quoted yyyy-MM-dd
            ' value, and anything else shows a notice and exits with Msg set to "2".
            Select Case TextBox_SiteTypeID.Text
                '车辆注册日期(注册制)
                Case "37"
                    If TextBox_RegistryDate.Text = "" Or TextBox_RegistryDate.Text Is Nothing Then
                        TextBox_RegistryDate.Text = Nothing : zcrq1 = "NULL"
                    Else
                        If Date.TryParse(TextBox_RegistryDate.Text, isValid) Then
                            zcrq1 = "'" + Format(CDate(TextBox_RegistryDate.Text), "yyyy-MM-dd") + "'"
                        Else
                            MsgBox("车辆注册日期录入格式不正确，请重新录入", MsgBoxStyle.Information, "提示")
                            TextBox_RegistryDate.Focus() : Msg = "2" : Exit Sub
                        End If
                    End If
                    '车辆注册日期(备案制)
                Case "38"
                    If TextBox_RegistryDate.Text = "" Or TextBox_RegistryDate.Text Is Nothing Then
                        TextBox_RegistryDate.Text = Nothing : zcrq1 = "NULL"
                    Else
                        If Date.TryParse(TextBox_RegistryDate.Text, isValid) Then
                            zcrq1 = "'" + Format(CDate(TextBox_RegistryDate.Text), "yyyy-MM-dd") + "'"
                        Else
                            MsgBox("车辆注册日期录入格式不正确，请重新录入", MsgBoxStyle.Information, "提示")
                            TextBox_RegistryDate.Focus() : Msg = "2" : Exit Sub
                        End If
                    End If

                Case Else
                    If TextBox_RegistryDate.Text = "" Or TextBox_RegistryDate.Text Is Nothing Then
                        TextBox_RegistryDate.Text = Nothing : zcrq1 = "NULL"
                    Else
                        If Date.TryParse(TextBox_RegistryDate.Text, isValid) Then
                            zcrq1 = "'" + Format(CDate(TextBox_RegistryDate.Text), "yyyy-MM-dd") + "'"
                        Else
                            MsgBox("车辆注册日期录入格式不正确，请重新录入", MsgBoxStyle.Information, "提示")
                            TextBox_RegistryDate.Focus() : Msg = "2" : Exit Sub
                        End If
                    End If


            End Select


            ' Dispatch happens on the table name first, then on the operation. The strings are
            ' compared exactly, so "Select1" and "Select_1" reach different cases under the Site
            ' table.
            Select Case DataTable
                Case "FLDQJC_UnitsFile"
                    Select Case DataType
                        Case "Select"


                            ' Lists units of the current DetectionUnit_Code whose TestMark is '1'
                            ' or NULL, so rows soft-deleted with '-1' are hidden. The highest
                            ' SortID comes first.
                            strSQL = "SELECT * FROM FLDQJC_UnitsFile WHERE DetectionUnit_Code='" & SqlText(DetectionUnit_Code) & "' And (TestMark='1' Or TestMark is NULL)   ORDER BY SortID DESC"
                            dada_Unit = the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, sp, False, True, Nothing, province_name, city_name, district_name, sp1, True)

                            ' The grid area and the detail panel both receive the same DefaultView
                            ' through their data contexts. The unit grid's item count is read
                            ' after this binding, and the first row is selected only when at least
                            ' one row exists.
                            Grid5.DataContext = dada_Unit.Tables(0).DefaultView
                            WrapPanel_UnitsFile.DataContext = dada_Unit.Tables(0).DefaultView


                            If FLJC_UnitsFileDataGrid.Items.Count > 0 Then
                                FLJC_UnitsFileDataGrid.SelectedIndex = 0
                            End If

                        Case "Select_Search"
                            ' The search matches any UnitName that contains the filter text. The
                            ' outer ratio is len(filter)*0.1 divided by len(name)*0.1. For a
                            ' 2-character filter and a 10-character name it is 0.2/1.0 = 0.2,
                            ' which passes, so any non-empty filter keeps every LIKE match. An
                            ' empty filter gives 0 and keeps none. This case filters on neither
                            ' TestMark nor DetectionUnit_Code.
                            strSQL = "select * from ( select * from FLDQJC_UnitsFile where unitname like '%" + SqlText(TextBox_UnitsFile_Filter.Text) + "%') as a   where ((len('" + SqlText(TextBox_UnitsFile_Filter.Text) + "')*0.1)/(len(a.unitname)*0.1))>0.00 "
                            dada_Unit = the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, province_name, city_name, district_name, sp1, True)
                            FLJC_UnitsFileDataGrid.ItemsSource = dada_Unit.Tables(0).DefaultView

                        Case "Select_1"

                            ' Without parentheses, the condition groups as (name match And code
                            ' match And TestMark='1') Or (name match And code match And TestMark
                            ' IS NULL). UnitName is read from the row selected in DataGrid_Search,
                            ' so a call with nothing selected there throws and ends in the Catch.
                            strSQL = "Select * From FLDQJC_UnitsFile Where UnitName Like '%" & SqlText(DataGrid_Search.SelectedItem("UnitName").ToString) & "%' and DetectionUnit_Code='" & SqlText(DetectionUnit_Code) & "' And TestMark='1' Or UnitName Like '%" & SqlText(DataGrid_Search.SelectedItem("UnitName").ToString) & "%' and DetectionUnit_Code='" & SqlText(DetectionUnit_Code) & "' And TestMark IS NULL "
                            dada_Unit = the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, province_name, city_name, district_name, sp1, True)

                            FLJC_UnitsFileDataGrid.ItemsSource = dada_Unit.Tables(0).DefaultView
                            FLJC_UnitsFileDataGrid.SelectedIndex = 0

                        Case "Insert"
                            ' The insert stamps CreateTime with the local clock and sets TestMark
                            ' to '1', so the new row appears in the unit Select. hh1, hh2 and
                            ' zzjg1 are spliced in bare because they already carry their quotes or
                            ' NULL. ISClosing receives the nullable IsChecked as text: True,
                            ' False, or an empty string when the box is indeterminate.
                            strSQL = "INSERT INTO FLDQJC_UnitsFile (UnitID,CreateTime,EntryPersonnel,UnitName,AdministrativeUnit,CertificateNumber,ORGCode,UnitNature,IndustryID,Industry_Type,BusinessScope,DangerousSource,Product,RegisteredCapital,Province,City,District,Address,ZIP,GPS_E,GPS_N,GPS_H,Corporation,CorporationPost, Corporation_TEL,Corporation_TEL1,SafetyOfficer,SafetyOfficerPost,SafetyOfficer_TEL,SafetyOfficer_TEL1,ContactPerson,ContactPersonPost,ContactPerson_TEL,ContactPerson_TEL1,Email,BuildDate,ISClosing,ClosingTime,UnitOverview,PersonnelNumbers,BuildingHighest,BuildingArea,FloorArea,LPSafeDuty,LWReceiving,RiskEvaluation,CheckORacceptance,LPSInstall,LDEP,DisasterHistory,SafeEducation,LSWfile,BranchNumber,SiteNumber,State_Change_Info,DepartmentID,DepartmentName,DetectionUnit,DetectionUnit_Code,TestMark,State,LicenseNumber) values ( '" & SqlText(TextBox_UnitID.Text) & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & SqlText(TextBox_EntryPersonnel.Text) & "','" & SqlText(TextBox_Unitname.Text) & "','" & SqlText(TextBox15.Text) & "','" & SqlText(TextBox90.Text) & "','" & SqlText(TextBox91.Text) & "','" & SqlText(TextBox_UnitNature.Text) & "','" & SqlText(TextBox_IndustryID.Text) & "' ,'" & SqlText(TextBox_industrytype.Text) & "','" & SqlText(TextBox94.Text) & "','" & SqlText(TextBox2.Text) & "','" & SqlText(TextBox1.Text) & "','" & SqlText(TextBox_registeredcapital.Text) & "','" & SqlText(TextBox_pro.Text) & "','" & SqlText(TextBox_city.Text) & "','" & SqlText(TextBox_dis.Text) & "','" & SqlText(TextBox_Address.Text) & "','" & SqlText(TextBox73.Text) & "','" & SqlText(TextBox_gpse.Text) & "','" & SqlText(TextBox_gpsn.Text) & "','" & SqlText(TextBox_gpsh.Text) & "','" & SqlText(TextBox36.Text) & "','" & SqlText(TextBox70.Text) & "', '" & SqlText(TextBox79.Text) & "','" & SqlText(TextBox80.Text) & "','" & SqlText(TextBox12.Text) & "','" & SqlText(TextBox26.Text) & "','" & SqlText(TextBox74.Text) & "','" & SqlText(TextBox84.Text) & "','" & SqlText(TextBox_contPerson.Text) & "','" & SqlText(TextBox13.Text) & "','" & SqlText(TextBox_contPerson_tel.Text) & "','" & SqlText(TextBox_contPerson_tel1.Text) & "','" & SqlText(TextBox7.Text) & "'," & hh1 & ",'" & CheckBox_UnitsFileIsclosing.IsChecked.ToString & "'," & hh2 & ",'" & SqlText(TextBox6.Text) & "','" & SqlText(TextBox_personnelnumber.Text) & "','" & SqlText(TextBox_buildinghighest.Text) & "','" & SqlText(TextBox_buildingarea.Text) & "','" & SqlText(TextBox_floorarea.Text) & "', '" & SqlText(TextBox_aqzrz.Text) & "','" & SqlText(TextBox_ldyjjs.Text) & "','" & SqlText(TextBox_fxpg.Text) & "','" & SqlText(TextBox_shys.Text) & "','" & SqlText(TextBox17.Text) & "','" & SqlText(TextBox_zhyjya.Text) & "','" & SqlText(TextBox_lzls.Text) & "','" & SqlText(TextBox_aqjy.Text) & "','" & SqlText(TextBox_flaqda.Text) & "'," & zzjg1 & ",'" & SqlText(TextBox_SiteNumber.Text) & "','" & SqlText(TextBox_Unitsfile_StateNotes.Text) & "','" & SqlText(TextBox_UnitDepartmentID.Text) & "','" & SqlText(TextBox_UnitDepartmentName.Text) & "','" & SqlText(TextBox_UnitsfileDetection.Text) & "','" & SqlText(TextBox_UnitsfileDetectionCode.Text) & "','1','" & SqlText(TextBox_Unitsfile_stateTag.Text) & "','" & SqlText(LicenseNumber) & "')"
                            the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, sp, False, True, Nothing, province_name, city_name, district_name, sp1, True)

                        Case "Update"
                            ' The row is found by the UnitID in the text box, the same box that
                            ' supplies the new UnitID, so this statement never changes the key
                            ' itself. CreateTime, TestMark and LicenseNumber keep their stored
                            ' values, while AdministrativeArea and UnitType are set to empty
                            ' strings.
                            strSQL = "update FLDQJC_UnitsFile Set UnitID='" & SqlText(TextBox_UnitID.Text) & "',EntryPersonnel='" & SqlText(TextBox_EntryPersonnel.Text) & "',UnitName='" & SqlText(TextBox_Unitname.Text) & "',AdministrativeUnit='" & SqlText(TextBox15.Text) & "',AdministrativeArea='',CertificateNumber='" & SqlText(TextBox90.Text) & "',ORGCode='" & SqlText(TextBox91.Text) & "',UnitNature='" & SqlText(TextBox_UnitNature.Text) & "',UnitType='',IndustryID='" & SqlText(TextBox_IndustryID.Text) & "',Industry_Type='" & SqlText(TextBox_industrytype.Text) & "',BusinessScope='" & SqlText(TextBox94.Text) & "',DangerousSource='" & SqlText(TextBox2.Text) & "',Product='" & SqlText(TextBox1.Text) & "',RegisteredCapital='" & SqlText(TextBox_registeredcapital.Text) & "',Province='" & SqlText(TextBox_pro.Text) & "',City='" & SqlText(TextBox_city.Text) & "',District='" & SqlText(TextBox_dis.Text) & "',Address='" & SqlText(TextBox_Address.Text) & "',ZIP='" & SqlText(TextBox73.Text) & "',GPS_E='" & SqlText(TextBox_gpse.Text) & "',GPS_N='" & SqlText(TextBox_gpsn.Text) & "',GPS_H='" & SqlText(TextBox_gpsh.Text) & "',Corporation='" & SqlText(TextBox36.Text) & "',CorporationPost='" & SqlText(TextBox70.Text) & "', Corporation_TEL='" & SqlText(TextBox79.Text) & "',Corporation_TEL1='" & SqlText(TextBox80.Text) & "',SafetyOfficer='" & SqlText(TextBox12.Text) & "',SafetyOfficerPost='" & SqlText(TextBox26.Text) & "',SafetyOfficer_TEL='" & SqlText(TextBox74.Text) & "',SafetyOfficer_TEL1='" & SqlText(TextBox84.Text) & "',ContactPerson='" & SqlText(TextBox_contPerson.Text) & "',ContactPersonPost='" & SqlText(TextBox13.Text) & "',ContactPerson_TEL='" & SqlText(TextBox_contPerson_tel.Text) & "',ContactPerson_TEL1='" & SqlText(TextBox_contPerson_tel1.Text) & "',Email='" & SqlText(TextBox7.Text) & "',BuildDate=" & hh1 & ",ISClosing='" & CheckBox_UnitsFileIsclosing.IsChecked.ToString & "',ClosingTime=" & hh2 & ",UnitOverview='" & SqlText(TextBox6.Text) & "',PersonnelNumbers=" & zhyjya1 & ",BuildingHighest='" & SqlText(TextBox_buildinghighest.Text) & "',BuildingArea='" & SqlText(TextBox_buildingarea.Text) & "',FloorArea='" & SqlText(TextBox_floorarea.Text) & "',LPSafeDuty='" & SqlText(TextBox_aqzrz.Text) & "',LWReceiving='" & SqlText(TextBox_ldyjjs.Text) & "',RiskEvaluation='" & SqlText(TextBox_fxpg.Text) & "',CheckORacceptance='" & SqlText(TextBox_shys.Text) & "',LPSInstall='" & SqlText(TextBox17.Text) & "',LDEP='" & SqlText(TextBox_zhyjya.Text) & "',DisasterHistory='" & SqlText(TextBox_lzls.Text) & "',SafeEducation='" & SqlText(TextBox_aqjy.Text) & "',LSWfile='" & SqlText(TextBox_flaqda.Text) & "',BranchNumber=" & zzjg1 & ",SiteNumber='" & SqlText(TextBox_SiteNumber.Text) & "',State_Change_Info='" & SqlText(TextBox_Unitsfile_StateNotes.Text) & "',DepartmentID='" & SqlText(TextBox_UnitDepartmentID.Text) & "',DepartmentName='" & SqlText(TextBox_UnitDepartmentName.Text) & "',DetectionUnit='" & SqlText(TextBox_UnitsfileDetection.Text) & "',DetectionUnit_Code='" & SqlText(TextBox_UnitsfileDetectionCode.Text) & "',State='" & SqlText(TextBox_Unitsfile_stateTag.Text) & "' Where UnitID='" & SqlText(TextBox_UnitID.Text) & "'"
                            the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, sp, False, True, Nothing, province_name, city_name, district_name, sp1, True)

                        Case "Delete" '标记删除
                            ' This is a soft delete. TestMark becomes '-1', which the unit Select
                            ' and Select_1 filter out, and the row stays in the table.
                            strSQL = "Update FLDQJC_UnitsFile Set TestMark='-1' Where UnitID='" & SqlText(TextBox_UnitID.Text) & "'"
                            the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, sp, False, True, Nothing, province_name, city_name, district_name, sp1, True)

                            ' The branches are read without a TestMark filter, so branches already
                            ' marked '-1' are visited too, and their sites are marked again.
                            Dim dsBranch As DataSet = the_svc.EXE_SQL_UnitsFile("", "SELECT * FROM FLDQJC_UnitsFile_Branch Where UnitID='" & SqlText(TextBox_UnitID.Text) & "'", txtMsg, txtAffectRows, sp, False, sp, Nothing, province_name, city_name, district_name, sp1, True)
                            Dim jj1, jj2, jj3 As Integer
                            ' jj2 is the last row index. For a unit with no branches, the loop
                            ' runs from 0 to -1 and does nothing.
                            jj1 = 0 : jj2 = dsBranch.Tables(0).Rows.Count - 1
                            For jj3 = jj1 To jj2
                                '分支机构
                                Dim strBranchId As String = dsBranch.Tables(0).Rows(jj3).Item("BranchID").ToString
                                ' This statement matches on UnitID rather than on the current
                                ' branch. The first pass therefore marks every branch of the unit,
                                ' and each later pass repeats the same update.
                                the_svc.EXE_SQL_UnitsFile("", "Update FLDQJC_UnitsFile_Branch Set TestMark='-1' Where UnitID='" & SqlText(TextBox_UnitID.Text) & "'", txtMsg, txtAffectRows, sp, False, sp, Nothing, province_name, city_name, district_name, sp1, True)

                                ' Sites are marked per branch, using the BranchID from the current
                                ' row. Sites whose BranchID is not among this unit's branches are
                                ' left as they are.
                                the_svc.EXE_SQL_UnitsFile("", "Update FLDQJC_UnitsFile_Site Set TestMark='-1' Where BranchID='" & SqlText(strBranchId.ToString) & "'", txtMsg, txtAffectRows, sp, False, sp, Nothing, province_name, city_name, district_name, sp1, True)

                            Next
                    End Select

                Case "FLDQJC_UnitsFile_Branch"
                    Select Case DataType

                        Case "Select"
                            ' UnitId is inserted through its ToString without SqlText. The And/Or
                            ' grouping yields branches of that unit with TestMark '1' or NULL.
                            strSQL = "SELECT * FROM FLDQJC_UnitsFile_Branch Where UnitID='" & UnitId.ToString & "' And TestMark='1' Or UnitID='" & UnitId.ToString & "' And TestMark IS NULL"
                            dada_Branch = the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, province_name, city_name, district_name, sp1, True)
                            ' ItemsSource is cleared before the new view is assigned, so the grid
                            ' drops the earlier query's rows before showing the new ones.
                            FLJC_UnitsFile_BranchDataGrid.ItemsSource = Nothing
                            FLJC_UnitsFile_BranchDataGrid.ItemsSource = dada_Branch.Tables(0).DefaultView
                            If FLJC_UnitsFile_BranchDataGrid.Items.Count > 0 Then
                                FLJC_UnitsFile_BranchDataGrid.SelectedIndex = 0
                            End If

                        Case "Select_Search"
                            strSQL = "select * from ( select * from FLDQJC_UnitsFile_Branch where BrName like '%" + SqlText(TextBox_UnitsFile_Filter.Text) + "%') as a   where ((len('" + SqlText(TextBox_UnitsFile_Filter.Text) + "')*0.1)/(len(a.BrName)*0.1))>0.00"
                            dada_Branch = the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, province_name, city_name, district_name, sp1, True)
                            FLJC_UnitsFile_BranchDataGrid.ItemsSource = dada_Branch.Tables(0).DefaultView
                            If FLJC_UnitsFile_BranchDataGrid.Items.Count > 0 Then
                                ' After a search the last row is selected, while the other branch
                                ' reads select the first.
                                FLJC_UnitsFile_BranchDataGrid.SelectedIndex = FLJC_UnitsFile_BranchDataGrid.Items.Count - 1
                            End If

                        Case "Select_1"
                            ' Loads the branch picked in DataGrid_Search by its BranchID, limited
                            ' to TestMark '1' or NULL. As in the unit case, a row must be selected
                            ' there.
                            dada_Branch = the_svc.EXE_SQL_UnitsFile("", "Select * From  FLDQJC_UnitsFile_Branch Where BranchID='" & SqlText(DataGrid_Search.SelectedItem("BranchID").ToString) & "' and  TestMark='1' Or  BranchID='" & SqlText(DataGrid_Search.SelectedItem("BranchID").ToString) & "' And  TestMark IS NULL", txtMsg, txtAffectRows, sp, False, sp, Nothing, province_name, city_name, district_name, sp1, True)

                            FLJC_UnitsFile_BranchDataGrid.ItemsSource = dada_Branch.Tables(0).DefaultView
                            If FLJC_UnitsFile_BranchDataGrid.Items.Count > 0 Then
                                FLJC_UnitsFile_BranchDataGrid.SelectedIndex = 0
                            End If

                        Case "Insert"
                            ' CreateTime is stamped from the local clock and TestMark is set to
                            ' '1'. aqjy1 and ccdw fill BrBuildDate and BrClosingTime bare.
                            ' TextBox_DepartmentName feeds both DepartmentName and BRDepartment.
                            strSQL = "INSERT INTO FLDQJC_UnitsFile_Branch (BranchID,BrName,CreateTime,EntryPersonnel,BranchTag,UnitID,City,District,BrAddress,BrDangerousSource,BranchTypeID,Branch_Type,BrZIP,BrEmail,BrGPS_E,BrGPS_N,BrGPS_H,BrSafetyOfficer,BrSafetyOfficerPost,BrSafetyOfficer_TEL,BrSafetyOfficer_TEL1,BrContactPerson,BrContactPersonPost,BrContactPerson_TEL,BrContactPerson_TEL1,BrProduct, BrOverview,BrBuildDate,BrISClosing,BrClosingTime,BrLPSInstall,DepartmentID,DepartmentName,SiteNumber,BRDepartment,State,State_Change_Info,DetectionUnit,DetectionUnit_Code,TestMark,LicenseNumber) values ( '" & SqlText(TextBox_BranchID.Text) & "','" & SqlText(TextBox_BRName.Text) & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & SqlText(TextBox_BranchEntryPersonnel.Text) & "','" & SqlText(TextBox_BranchTag.Text) & "','" & SqlText(TextBox_BRUnitID.Text) & "','" & SqlText(TextBox_BranchCity.Text) & "','" & SqlText(TextBox_BranchDis.Text) & "','" & SqlText(TextBox_BRAddress.Text) & "' ,'" & SqlText(TextBox31.Text) & "','" & SqlText(TextBox_BranchTypeID.Text) & "','" & SqlText(TextBox_BranchType.Text) & "','" & SqlText(TextBox21.Text) & "','" & SqlText(TextBox25.Text) & "','" & SqlText(TextBox_BrGpse.Text) & "','" & SqlText(TextBox_BrGpsn.Text) & "','" & SqlText(TextBox_BrGpsh.Text) & "','" & SqlText(TextBox_BrSafetyOfficer.Text) & "','" & SqlText(TextBox_BrSafetyOfficer_part.Text) & "','" & SqlText(TextBox_BrSafetyOfficer_tel.Text) & "','" & SqlText(TextBox_BrSafetyOfficer_tel1.Text) & "','" & SqlText(TextBox_contPersoncontPerson.Text) & "','" & SqlText(TextBox_BRcontPerson_part.Text) & "','" & SqlText(TextBox_BRcontPerson_tel.Text) & "', '" & SqlText(TextBox_BRcontPerson_tel1.Text) & "','" & SqlText(TextBox30.Text) & "','" & SqlText(TextBox29.Text) & "'," & aqjy1 & ",'" & CheckBox_BranchIsclosing.IsChecked.ToString & "'," & ccdw & ",'" & SqlText(TextBox39.Text) & "','" & SqlText(TextBox_DepartmentID.Text) & "','" & SqlText(TextBox_DepartmentName.Text) & "','" & SqlText(TextBox_SiteNumbers.Text) & "','" & SqlText(TextBox_DepartmentName.Text) & "','" & SqlText(TextBox_BRStateTag.Text) & "','" & SqlText(TextBox_BR_StateNotes.Text) & "','" & SqlText(TextBox_BranchDetection.Text) & "','" & SqlText(TextBox_BranchDetectionCode.Text) & "','1','" & SqlText(LicenseNumber) & "')"
                            the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, sp, False, True, Nothing, province_name, city_name, district_name, sp1, True)

                        Case "Update"
                            ' The row is matched by the BranchID from the same box that supplies
                            ' the new value, so the key stays the same. TestMark, CreateTime and
                            ' LicenseNumber are not touched.
                            strSQL = "update FLDQJC_UnitsFile_Branch set BranchID='" & SqlText(TextBox_BranchID.Text) & "',BrName='" & SqlText(TextBox_BRName.Text) & "',EntryPersonnel='" & SqlText(TextBox_BranchEntryPersonnel.Text) & "',BranchTag='" & SqlText(TextBox_BranchTag.Text) & "',UnitID='" & SqlText(TextBox_BRUnitID.Text) & "',City='" & SqlText(TextBox_BranchCity.Text) & "',District='" & SqlText(TextBox_BranchDis.Text) & "',BrAddress='" & SqlText(TextBox_BRAddress.Text) & "',BrDangerousSource='" & SqlText(TextBox31.Text) & "',BranchTypeID='" & SqlText(TextBox_BranchTypeID.Text) & "',Branch_Type='" & SqlText(TextBox_BranchType.Text) & "',BrZIP='" & SqlText(TextBox21.Text) & "',BrEmail='" & SqlText(TextBox25.Text) & "',BrGPS_E='" & SqlText(TextBox_BrGpse.Text) & "',BrGPS_N='" & SqlText(TextBox_BrGpsn.Text) & "',BrGPS_H='" & SqlText(TextBox_BrGpsh.Text) & "',BrSafetyOfficer='" & SqlText(TextBox_BrSafetyOfficer.Text) & "',BrSafetyOfficerPost='" & SqlText(TextBox_BrSafetyOfficer_part.Text) & "',BrSafetyOfficer_TEL='" & SqlText(TextBox_BrSafetyOfficer_tel.Text) & "',BrSafetyOfficer_TEL1='" & SqlText(TextBox_BrSafetyOfficer_tel1.Text) & "',BrContactPerson='" & SqlText(TextBox_contPersoncontPerson.Text) & "',BrContactPersonPost='" & SqlText(TextBox_BRcontPerson_part.Text) & "',BrContactPerson_TEL='" & SqlText(TextBox_BRcontPerson_tel.Text) & "',BrContactPerson_TEL1='" & SqlText(TextBox_BRcontPerson_tel1.Text) & "',BrProduct='" & SqlText(TextBox30.Text) & "', BrOverview='" & SqlText(TextBox29.Text) & "',BrBuildDate=" & aqjy1 & ",BrISClosing='" & CheckBox_BranchIsclosing.IsChecked.ToString & "',BrClosingTime=" & ccdw & ",BrLPSInstall='" & SqlText(TextBox39.Text) & "',DepartmentID='" & SqlText(TextBox_DepartmentID.Text) & "',DepartmentName='" & SqlText(TextBox_DepartmentName.Text) & "',SiteNumber='" & SqlText(TextBox_SiteNumbers.Text) & "',BRDepartment='" & SqlText(TextBox_DepartmentName.Text) & "',State='" & SqlText(TextBox_BRStateTag.Text) & "',State_Change_Info='" & SqlText(TextBox_BR_StateNotes.Text) & "',DetectionUnit='" & SqlText(TextBox_BranchDetection.Text) & "', DetectionUnit_Code='" & SqlText(TextBox_BranchDetectionCode.Text) & "'  where BranchID='" & SqlText(TextBox_BranchID.Text) & "'"
                            the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, sp, False, True, Nothing, province_name, city_name, district_name, sp1, True)

                        Case "Delete"
                            ' The branch is marked first, then all its sites by the same BranchID.
                            ' Both are soft deletes that set TestMark to '-1'.
                            strSQL = "Update FLDQJC_UnitsFile_Branch Set TestMark='-1' Where BranchID='" & SqlText(TextBox_BranchID.Text.ToString) & "'"
                            the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, sp, False, True, Nothing, province_name, city_name, district_name, sp1, True)
                            strSQL = "Update FLDQJC_UnitsFile_Site Set TestMark='-1' Where BranchID='" & SqlText(TextBox_BranchID.Text) & "'"
                            the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, sp, False, True, Nothing, province_name, city_name, district_name, sp1, True)

                    End Select

                Case "FLDQJC_UnitsFile_Site"
                    Select Case DataType
                        Case "Select"

                            ' Unlike the other reads, this lists sites of every branch and also
                            ' includes TestMark '0'. Label_Branch is bound to dada_Branch, so a
                            ' branch read must have filled that DataSet earlier; if it is still
                            ' Nothing, the access throws and the Catch reports it.
                            strSQL = "SELECT * FROM FLDQJC_UnitsFile_Site Where TestMark='1' Or TestMark='0' Or TestMark IS NULL"
                            dada_Site = the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, province_name, city_name, district_name, sp1, True)

                            Label_Branch.DataContext = dada_Branch.Tables(0).DefaultView
                            FLJC_UnitsFile_SiteDataGrid.ItemsSource = dada_Site.Tables(0).DefaultView

                        Case "Select_Search"
                            strSQL = "select * from ( select * from FLDQJC_UnitsFile_Site where SiteName like '%" + SqlText(TextBox_UnitsFile_Filter.Text) + "%') as a   where ((len('" + SqlText(TextBox_UnitsFile_Filter.Text) + "')*0.1)/(len(a.SiteName)*0.1))>0.00"
                            dada_Site = the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, province_name, city_name, district_name, sp1, True)
                            FLJC_UnitsFile_SiteDataGrid.ItemsSource = dada_Site.Tables(0).DefaultView
                            If FLJC_UnitsFile_SiteDataGrid.Items.Count > 0 Then
                                FLJC_UnitsFile_SiteDataGrid.SelectedIndex = FLJC_UnitsFile_SiteDataGrid.Items.Count - 1
                            End If


                        Case "Select1"
                            ' This is the per-branch form: sites of the branch in TextBox_BranchID
                            ' with TestMark '1', '0' or NULL, each alternative grouped with its
                            ' own BranchID test by And before Or.
                            strSQL = "SELECT * FROM FLDQJC_UnitsFile_Site Where BranchID='" & SqlText(TextBox_BranchID.Text) & "' And TestMark='1' Or BranchID='" & SqlText(TextBox_BranchID.Text) & "' And TestMark='0' Or BranchID='" & SqlText(TextBox_BranchID.Text) & "' And TestMark IS NULL"
                            dada_Site = the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, province_name, city_name, district_name, sp1, True)

                            Label_Branch.DataContext = dada_Branch.Tables(0).DefaultView
                            FLJC_UnitsFile_SiteDataGrid.ItemsSource = dada_Site.Tables(0).DefaultView
                            If FLJC_UnitsFile_SiteDataGrid.Items.Count > 0 Then
                                FLJC_UnitsFile_SiteDataGrid.SelectedIndex = 0
                            End If

                        Case "Select_DataGrid"
                            ' With no branches in the grid, a freshly made Guid is used, which in
                            ' practice matches no stored BranchID, so dada_Site comes back empty
                            ' instead of the query failing. Otherwise the selected row's branchid
                            ' text is converted to BranchId by the TypeDescriptor converter for
                            ' ConvertGuid's type.
                            If FLJC_UnitsFile_BranchDataGrid.Items.Count = 0 Then
                                BranchId = Guid.NewGuid
                            Else
                                BranchId = TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(FLJC_UnitsFile_BranchDataGrid.SelectedItem("branchid").ToString)
                            End If

                            strSQL = "SELECT * FROM FLDQJC_UnitsFile_Site Where BranchID='" & BranchId.ToString & "' And TestMark='1' Or BranchID='" & BranchId.ToString & "' And TestMark='0' Or BranchID='" & BranchId.ToString & "' And TestMark IS NULL"
                            ' This case only fills dada_Site; no grid or label is bound here.
                            dada_Site = the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, province_name, city_name, district_name, sp1, True)

                        Case "Select_1"
                            ' Loads the single site picked in DataGrid_Search by SiteID, with
                            ' TestMark '1', '0' or NULL. It needs a selected row there.
                            dada_Site = the_svc.EXE_SQL_UnitsFile("", "Select * From  FLDQJC_UnitsFile_Site Where SiteID='" & SqlText(DataGrid_Search.SelectedItem("SiteID").ToString) & "' and TestMark='1' Or SiteID='" & SqlText(DataGrid_Search.SelectedItem("SiteID").ToString) & "' and TestMark='0' Or SiteID='" & SqlText(DataGrid_Search.SelectedItem("SiteID").ToString) & "' and TestMark IS NULL", txtMsg, txtAffectRows, sp, False, sp, Nothing, province_name, city_name, district_name, sp1, True)

                            FLJC_UnitsFile_SiteDataGrid.ItemsSource = dada_Site.Tables(0).DefaultView
                            If FLJC_UnitsFile_SiteDataGrid.Items.Count > 0 Then
                                FLJC_UnitsFile_SiteDataGrid.SelectedIndex = 0
                            End If

                        Case "Insert"
                            ' SiteBuildDate comes from hh2, SiteClosingTime from aqjy1 and
                            ' RegistryDate from zcrq1, all spliced in bare. UnitID comes from the
                            ' unit's TextBox_UnitID, and UnitName comes from a Label's Content,
                            ' which is why SqlText accepts Object. TestMark is taken from
                            ' TextBox_siteTestmark rather than fixed at '1'.
                            strSQL = "INSERT INTO FLDQJC_UnitsFile_Site (SiteID,SiteName,CreateTime,EntryPersonnel,UnitID,UnitName,IndustryID,IndustryType,BranchTypeID,BranchType,BranchID,BranchName,SiteTypeID,SiteType,DetectionCycle,City,District,SiteAddress,SiteGPS_E,SiteGPS_N,SiteGPS_H,Environment,Scale,SiteOverview, SiteBuildDate,SiteIsClosing,SiteClosingTime,SiteProduct,SiteDangerousSource,LPSInstall,LightningFrequency,ProtectionGrade,TotalFloor,TheFloor,BrandType,ProductName,CarType,RegistryDate,VehicleCode,FullyMass,GeneralMass,DepartmentID,DepartmentName,DetectionUnit,DetectionUnit_Code,TestMark,State,State_Change_Info,LicenseNumber,SiteSafetyOfficer, SiteSafetyOfficerPost,SiteSafetyOfficer_TEL,SiteSafetyOfficer_TEL1,SiteContactPerson,SiteContactPersonPost,SiteContactPerson_TEL,SiteContactPerson_TEL1) values ('" & SqlText(TextBox_SiteID.Text) & "','" & SqlText(TextBox_SiteName.Text) & "','" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & SqlText(TextBox_SiteEntryPersonnel.Text) & "','" & SqlText(TextBox_UnitID.Text) & "','" & SqlText(Label_BRUnitname.Content) & "','" & SqlText(TextBox_IndustryID.Text) & "','" & SqlText(TextBox_industrytype.Text) & "','" & SqlText(TextBox_BranchTypeID.Text) & "' ,'" & SqlText(TextBox_BranchType.Text) & "','" & SqlText(TextBox_SiteBranchID.Text) & "','" & SqlText(TextBox_SiteBranchName.Text) & "','" & SqlText(TextBox_SiteTypeID.Text) & "','" & SqlText(TextBox_SiteType.Text) & "','" & SqlText(TextBox_DetectionCycle.Text) & "','" & SqlText(TextBox_SiteCity.Text) & "','" & SqlText(TextBox_SiteDis.Text) & "','" & SqlText(TextBox49.Text) & "','" & SqlText(TextBox_sitegpse.Text) & "','" & SqlText(TextBox_sitegpsn.Text) & "','" & SqlText(TextBox_sitegpsh.Text) & "','" & SqlText(TextBox_Environment.Text) & "','" & SqlText(TextBox53.Text) & "','" & SqlText(TextBox63.Text) & "', " & hh2 & ",'" & CheckBox_SiteIsclosing.IsChecked.ToString & "'," & aqjy1 & ",'" & SqlText(TextBox64.Text) & "','" & SqlText(TextBox65.Text) & "','" & SqlText(TextBox66.Text) & "','" & SqlText(TextBox_ljcs.Text) & "','" & SqlText(TextBox_ProtectionGrade.Text) & "','" & SqlText(TextBox_TotalFloor.Text) & "','" & SqlText(TextBox_thefloor.Text) & "','" & SqlText(TextBox_BrandType.Text) & "','" & SqlText(TextBox_ProductName.Text) & "','" & SqlText(TextBox_CarType.Text) & "'," & zcrq1 & ",'" & SqlText(TextBox_VehicleCode.Text) & "','" & SqlText(TextBox10.Text) & "','" & SqlText(TextBox11.Text) & "','" & SqlText(TextBox_siteDepartmentID.Text) & "','" & SqlText(TextBox_SiteDepartmentName.Text) & "', '" & SqlText(TextBox_SiteDetectionUnit.Text) & "','" & SqlText(TextBox_SiteDetectionCode.Text) & "','" & SqlText(TextBox_siteTestmark.Text) & "','" & SqlText(TextBox_SiteStateTag.Text) & "','" & SqlText(TextBox_Site_StateNotes.Text) & "','" & SqlText(LicenseNumber) & "','" & SqlText(TextBox_SiteSafetyOfficer.Text) & "','" & SqlText(TextBox_SiteSafetyOfficerPost.Text) & "', '" & SqlText(TextBox_SiteSafetyOfficer_TEL.Text) & "','" & SqlText(TextBox_SiteSafetyOfficer_TEL1.Text) & "','" & SqlText(TextBox_SiteContactPerson.Text) & "', '" & SqlText(TextBox_SiteContactPersonPost.Text) & "','" & SqlText(TextBox_SiteContactPerson_TEL.Text) & "','" & SqlText(TextBox_SiteContactPerson_TEL1.Text) & "')"
                            the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, sp, False, True, Nothing, province_name, city_name, district_name, sp1, True)


                        Case "Update"

                            ' The row is keyed by SiteID from the box that also supplies the new
                            ' SiteID. This update also rewrites TestMark from its box, so a value
                            ' other than '1', '0' or empty hides the site from the site reads
                            ' above.
                            strSQL = "update FLDQJC_UnitsFile_Site set SiteID='" & SqlText(TextBox_SiteID.Text) & "',SiteName='" & SqlText(TextBox_SiteName.Text) & "',EntryPersonnel='" & SqlText(TextBox_SiteEntryPersonnel.Text) & "',UnitID='" & SqlText(TextBox_UnitID.Text) & "',UnitName='" & SqlText(Label_BRUnitname.Content) & "',IndustryID='" & SqlText(TextBox_IndustryID.Text) & "',IndustryType='" & SqlText(TextBox_industrytype.Text) & "',BranchTypeID='" & SqlText(TextBox_BranchTypeID.Text) & "',BranchType='" & SqlText(TextBox_BranchType.Text) & "',BranchID='" & SqlText(TextBox_SiteBranchID.Text) & "',BranchName='" & SqlText(TextBox_SiteBranchName.Text) & "',SiteTypeID='" & SqlText(TextBox_SiteTypeID.Text) & "',SiteType='" & SqlText(TextBox_SiteType.Text) & "',DetectionCycle='" & SqlText(TextBox_DetectionCycle.Text) & "',City='" & SqlText(TextBox_SiteCity.Text) & "',District='" & SqlText(TextBox_SiteDis.Text) & "',SiteAddress='" & SqlText(TextBox49.Text) & "',SiteGPS_E='" & SqlText(TextBox_sitegpse.Text) & "',SiteGPS_N='" & SqlText(TextBox_sitegpsn.Text) & "',SiteGPS_H='" & SqlText(TextBox_sitegpsh.Text) & "',Environment='" & SqlText(TextBox_Environment.Text) & "',Scale='" & SqlText(TextBox53.Text) & "',SiteOverview='" & SqlText(TextBox63.Text) & "', SiteBuildDate=" & hh2 & ",SiteIsClosing='" & CheckBox_SiteIsclosing.IsChecked.ToString & "',SiteClosingTime=" & aqjy1 & ",SiteProduct='" & SqlText(TextBox64.Text) & "',SiteDangerousSource='" & SqlText(TextBox65.Text) & "',LPSInstall='" & SqlText(TextBox66.Text) & "',LightningFrequency='" & SqlText(TextBox_ljcs.Text) & "',ProtectionGrade='" & SqlText(TextBox_ProtectionGrade.Text) & "',TotalFloor='" & SqlText(TextBox_TotalFloor.Text) & "',TheFloor='" & SqlText(TextBox_thefloor.Text) & "',BrandType='" & SqlText(TextBox_BrandType.Text) & "',ProductName='" & SqlText(TextBox_ProductName.Text) & "',CarType='" & SqlText(TextBox_CarType.Text) & "',RegistryDate=" & zcrq1 & ",VehicleCode='" & SqlText(TextBox_VehicleCode.Text) & "',FullyMass='" & SqlText(TextBox10.Text) & "',GeneralMass='" & SqlText(TextBox11.Text) & "',DepartmentID='" & SqlText(TextBox_siteDepartmentID.Text) & "',DepartmentName='" & SqlText(TextBox_SiteDepartmentName.Text) & "',DetectionUnit='" & SqlText(TextBox_SiteDetectionUnit.Text) & "',DetectionUnit_Code='" & SqlText(TextBox_SiteDetectionCode.Text) & "',TestMark='" & SqlText(TextBox_siteTestmark.Text) & "',State='" & SqlText(TextBox_SiteStateTag.Text) & "',State_Change_Info='" & SqlText(TextBox_Site_StateNotes.Text) & "', SiteSafetyOfficer='" & SqlText(TextBox_SiteSafetyOfficer.Text) & "',SiteSafetyOfficerPost='" & SqlText(TextBox_SiteSafetyOfficerPost.Text) & "',SiteSafetyOfficer_TEL='" & SqlText(TextBox_SiteSafetyOfficer_TEL.Text) & "',SiteSafetyOfficer_TEL1='" & SqlText(TextBox_SiteSafetyOfficer_TEL1.Text) & "',SiteContactPerson='" & SqlText(TextBox_SiteContactPerson.Text) & "', SiteContactPersonPost='" & SqlText(TextBox_SiteContactPersonPost.Text) & "',SiteContactPerson_TEL='" & SqlText(TextBox_SiteContactPerson_TEL.Text) & "',SiteContactPerson_TEL1='" & SqlText(TextBox_SiteContactPerson_TEL1.Text) & "' " & " where SiteID='" & SqlText(TextBox_SiteID.Text) & "'"


                            ' This call passes False in the fifth position, where every other call
                            ' in this method passes sp.
                            the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, False, False, True, Nothing, province_name, city_name, district_name, sp1, True)

                        Case "Delete"
                            ' Soft-deletes only this site; its branch and unit keep their
                            ' TestMark.
                            strSQL = "Update FLDQJC_UnitsFile_Site Set TestMark='-1' Where SiteID='" & SqlText(TextBox_SiteID.Text) & "'"
                            the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, sp, False, True, Nothing, province_name, city_name, district_name, sp1, True)

                    End Select
                Case "FLDQJC_BasicInformation"

                    Select Case DataType
                        Case "Select_View_PP"

                            ' Reads basic-information rows linked to the unit selected in
                            ' FLJC_UnitsFileDataGrid. TestMark>=1 compares against a number,
                            ' unlike the quoted comparisons above. The result goes into daSet
                            ' without binding any control.
                            strSQL = "Select * From FLDQJC_BasicInformation Where TestMark>=1 and UnitID= '" & SqlText(FLJC_UnitsFileDataGrid.SelectedItem("UnitID").ToString) & "'"
                            daSet = the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, province_name, city_name, district_name, sp1, True)

                    End Select
            End Select

        Catch ex As Exception
            ' Any failure lands here, such as a missing grid selection, a Nothing DataSet or a
            ' database error. The cursor is reset to the arrow, and Msg is left unchanged, unlike
            ' the validation exits.
            Me.Cursor = Cursors.Arrow
            ' The message text is prefixed and uses SoftWare_Name as the dialog title, so the user
            ' sees the raw exception message.
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a '...' SQL literal.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As Object) As String
        ' Doubling each quote keeps the value inside its literal: it's becomes it''s, which the
        ' database reads back as it's. Convert.ToString turns Nothing into an empty string, so a
        ' null Content or field yields ''.
        Return Replace(Convert.ToString(value), "'", "''")
    End Function

End Class
