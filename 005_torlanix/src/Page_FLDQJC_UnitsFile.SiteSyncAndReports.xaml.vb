' Handles site actions on the units-file page: copying unit, branch and site-type fields into site
' rows, keeping the site state text, tag and closing checkbox in step, showing or hiding site
' input panels by site type ID, and opening a window that lists a site's detection reports. The
' sync and report handlers build SQL strings, send them through the_svc, and read the outcome from
' the shared txtMsg, txtAffectRows and daSet values that those calls fill. Report rows are copied
' into a six-column string table, which is handed to a new Page_FLDQJC_UnitsFile_Report before two
' of that window's handlers are called directly. Each handler catches its own exceptions and
' reports the message in a box.
Imports C1.WPF.Excel
Imports Microsoft.Win32
Imports System.Drawing.Imaging
Imports System.Printing
Imports C1.WPF.Documents

Imports mshtml


Imports System.Linq

Imports System.Management
Imports System.Web.Services

Imports C1.WPF.C1Chart
Imports C1.WPF.DataGrid
Imports C1.WPF 

Imports DataConnector.DataChartPlusConnector


Imports System
Imports System.Reflection.Assembly
Imports System.Type
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient

Imports System.Data.SqlServerCe

Imports System.Xml.Serialization

Imports System.Threading.Thread

Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page
    ''' <summary>
    ''' Guid field at page level; the two report handlers declare a local String with the same name,
    ''' which hides this field inside them.
    ''' </summary>
    Private siteid As Guid



#Region "UnitsFile"

    ''' <summary>
    ''' Asks Yes/No/Cancel: Yes updates only the site whose ID is in TextBox_SiteID, No updates
    ''' every site, and Cancel changes nothing. Each branch runs two UPDATE…FROM statements that
    ''' copy unit name and industry, branch name and type, detection cycle and protection grade. The
    ''' first matches the site type table on the SiteType text and fills SiteTypeID; the second
    ''' matches on SiteTypeID and fills SiteType. So a site row with either of the two fields set
    ''' gets both, along with the other copied values.
    ''' </summary>
    Private Sub button_SYNC_SiteType_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_SYNC_SiteType.Click
        Dim Msg As String
        Try
            Cursor = Cursors.Wait
            Select Case MsgBox("点击<是>：对当前场所或部位进行单位名称、机构名称及场所类别信息的同步！" & vbCr & "点击<否>：对所有场所或部位进行单位名称、机构名称及场所类别信息的同步！" & vbCr & "点击<取消>：退出当前操作！" & vbCr & "请选择！", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "提示")
                Case vbYes
                    ' The four tables are joined with plain comma joins and equality conditions,
                    ' so a site with no matching unit, branch or site-type row is not updated at
                    ' all. Single quotes in the ID are doubled so that the value stays inside the
                    ' SQL string literal.
                    the_svc.EXE_SQL_UnitsFile("", "Update DQJC_Site Set DQJC_Site.UnitName=DQJC_UnitsFile.UnitName,DQJC_Site.IndustryID=DQJC_UnitsFile.IndustryID,DQJC_Site.IndustryType=DQJC_UnitsFile.Industry_Type, DQJC_Site.BranchName=DQJC_Branch.BrName,DQJC_Site.BranchTypeID=DQJC_Branch.BranchTypeID,DQJC_Site.BranchType=DQJC_Branch.Branch_Type, DQJC_Site.SiteTypeID=DQJC_IndustryType.SiteTypeID,DQJC_Site.DetectionCycle=DQJC_IndustryType.DetectionCycle,DQJC_Site.ProtectionGrade=DQJC_IndustryType.LPClass From FLDQJC_UnitsFile_Site DQJC_Site,FLDQJC_UnitsFile DQJC_UnitsFile,FLDQJC_UnitsFile_Branch DQJC_Branch,DD_FLDQJC_SiteType DQJC_IndustryType Where DQJC_Site.UnitID=DQJC_UnitsFile.UnitID And DQJC_Site.BranchID=DQJC_Branch.BranchID And DQJC_Site.SiteType=DQJC_IndustryType.SiteType And DQJC_Site.SiteID='" & Replace(TextBox_SiteID.Text.ToString, "'", "''") & "'", txtMsg, txtAffectRows, False, False, True, Nothing, province_name, city_name, district_name, sp1, True)
                    Msg = txtMsg
                    ' Msg keeps the first statement's error if it failed; otherwise it takes this
                    ' second statement's result.
                    the_svc.EXE_SQL_UnitsFile("", "Update DQJC_Site Set DQJC_Site.UnitName=DQJC_UnitsFile.UnitName,DQJC_Site.IndustryID=DQJC_UnitsFile.IndustryID,DQJC_Site.IndustryType=DQJC_UnitsFile.Industry_Type, DQJC_Site.BranchName=DQJC_Branch.BrName,DQJC_Site.BranchTypeID=DQJC_Branch.BranchTypeID,DQJC_Site.BranchType=DQJC_Branch.Branch_Type, DQJC_Site.SiteType=DQJC_IndustryType.SiteType,DQJC_Site.DetectionCycle=DQJC_IndustryType.DetectionCycle,DQJC_Site.ProtectionGrade=DQJC_IndustryType.LPClass From FLDQJC_UnitsFile_Site DQJC_Site,FLDQJC_UnitsFile DQJC_UnitsFile,FLDQJC_UnitsFile_Branch DQJC_Branch,DD_FLDQJC_SiteType DQJC_IndustryType Where DQJC_Site.UnitID=DQJC_UnitsFile.UnitID And DQJC_Site.BranchID=DQJC_Branch.BranchID And DQJC_Site.SiteTypeID=DQJC_IndustryType.SiteTypeID And DQJC_Site.SiteID='" & Replace(TextBox_SiteID.Text.ToString, "'", "''") & "'", txtMsg, txtAffectRows, False, False, True, Nothing, province_name, city_name, district_name, sp1, True)
                    If Msg = "执行成功！" Then Msg = txtMsg Else txtMsg = Msg
                    ' Example: the first call fails with error E and the second succeeds. Msg
                    ' stays E, txtMsg is set back to E, and the error box shows E, even though the
                    ' second update ran.
                    If Msg = "执行成功！" Then
                        MsgBox("对场所名称为：<" & TextBox_SiteName.Text & "> 同步单位、机构及场所类别信息成功！", MsgBoxStyle.Information, "提示")
                    Else
                        MsgBox("错误：" & txtMsg, MsgBoxStyle.Exclamation, "错误")
                    End If
                    ' Clears the shared message so that a later read of txtMsg does not pick up
                    ' this result.
                    txtMsg = ""
                    Msg = ""

                Case vbNo
                    ' Runs the same two statements as the Yes branch, but without the SiteID
                    ' condition, so every site row that joins to all three lookup tables is
                    ' rewritten.
                    the_svc.EXE_SQL_UnitsFile("", "Update DQJC_Site Set DQJC_Site.UnitName=DQJC_UnitsFile.UnitName,DQJC_Site.IndustryID=DQJC_UnitsFile.IndustryID,DQJC_Site.IndustryType=DQJC_UnitsFile.Industry_Type, DQJC_Site.BranchName=DQJC_Branch.BrName,DQJC_Site.BranchTypeID=DQJC_Branch.BranchTypeID,DQJC_Site.BranchType=DQJC_Branch.Branch_Type, DQJC_Site.SiteTypeID=DQJC_IndustryType.SiteTypeID,DQJC_Site.DetectionCycle=DQJC_IndustryType.DetectionCycle,DQJC_Site.ProtectionGrade=DQJC_IndustryType.LPClass From FLDQJC_UnitsFile_Site DQJC_Site,FLDQJC_UnitsFile DQJC_UnitsFile,FLDQJC_UnitsFile_Branch DQJC_Branch,DD_FLDQJC_SiteType DQJC_IndustryType Where DQJC_Site.UnitID=DQJC_UnitsFile.UnitID And DQJC_Site.BranchID=DQJC_Branch.BranchID And DQJC_Site.SiteType=DQJC_IndustryType.SiteType", txtMsg, txtAffectRows, False, False, True, Nothing, province_name, city_name, district_name, sp1, True)
                    Msg = txtMsg
                    the_svc.EXE_SQL_UnitsFile("", "Update DQJC_Site Set DQJC_Site.UnitName=DQJC_UnitsFile.UnitName,DQJC_Site.IndustryID=DQJC_UnitsFile.IndustryID,DQJC_Site.IndustryType=DQJC_UnitsFile.Industry_Type, DQJC_Site.BranchName=DQJC_Branch.BrName,DQJC_Site.BranchTypeID=DQJC_Branch.BranchTypeID,DQJC_Site.BranchType=DQJC_Branch.Branch_Type, DQJC_Site.SiteType=DQJC_IndustryType.SiteType,DQJC_Site.DetectionCycle=DQJC_IndustryType.DetectionCycle,DQJC_Site.ProtectionGrade=DQJC_IndustryType.LPClass From FLDQJC_UnitsFile_Site DQJC_Site,FLDQJC_UnitsFile DQJC_UnitsFile,FLDQJC_UnitsFile_Branch DQJC_Branch,DD_FLDQJC_SiteType DQJC_IndustryType Where DQJC_Site.UnitID=DQJC_UnitsFile.UnitID And DQJC_Site.BranchID=DQJC_Branch.BranchID And DQJC_Site.SiteTypeID=DQJC_IndustryType.SiteTypeID", txtMsg, txtAffectRows, False, False, True, Nothing, province_name, city_name, district_name, sp1, True)
                    ' Uses the same rule as the single-site branch: the first error wins, and a
                    ' success message is shown only if both calls returned the service's success
                    ' text.
                    If Msg = "执行成功！" Then Msg = txtMsg Else txtMsg = Msg
                    If Msg = "执行成功！" Then
                        MsgBox("同步所有场所或部门单位、机构及场所类别信息成功 ！", MsgBoxStyle.Information, "提示")
                    Else
                        MsgBox("错误：" & txtMsg, MsgBoxStyle.Exclamation, "错误")
                    End If
                    txtMsg = ""
                Case vbCancel
                    Me.Cursor = Cursors.Arrow
            End Select
            ' Reached after any of the three choices, so the wait cursor set above is always
            ' cleared on the normal path.
            Cursor = Cursors.Arrow
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "提 示")

        End Try

    End Sub
#End Region

#Region "Site"
    ''' <summary>
    ''' Passes the menu click on to the site delete button handler with the same sender and
    ''' arguments, so both entry points behave the same way.
    ''' </summary>
    Private Sub Menu_Site_button_dele_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Menu_Site_button_dele.Click
        Site_button_dele_Click(sender, e)
    End Sub
    ''' <summary>
    ''' Triggered by a change to the site type text, but the switch reads TextBox_SiteTypeID, so the
    ''' ID box must already hold the matching value when the type text changes. Each case sets
    ''' panels 04 to 17 to visible or collapsed and sets the label text to the same scale caption.
    ''' </summary>
    Private Sub TextBox_SiteType_TextChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox_SiteType.TextChanged
        Try
            Select Case TextBox_SiteTypeID.Text
                Case "37"
                    WrapPanel_Site04.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site05.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site06.Visibility = System.Windows.Visibility.Collapsed
                    WrapPanel_Site07.Visibility = System.Windows.Visibility.Collapsed
                    WrapPanel_Site08.Visibility = System.Windows.Visibility.Collapsed
                    WrapPanel_Site09.Visibility = System.Windows.Visibility.Collapsed
                    WrapPanel_Site10.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site11.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site12.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site13.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site14.Visibility = System.Windows.Visibility.Collapsed
                    WrapPanel_Site15.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site16.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site17.Visibility = System.Windows.Visibility.Collapsed
                    ' For ID "37", fields that do not apply get "--" and the protection grade is
                    ' filled with a fixed class.
                    Label121.Content = "规模（长宽高）"
                    TextBox_Environment.Text = "--"
                    TextBox_ProtectionGrade.Text = "第三类"
                    TextBox_sitegpsh.Text = "--"
                    TextBox_sitegpse.Text = "--"
                    TextBox_sitegpsn.Text = "--"
                    TextBox49.Text = "--"
                ' For ID "38", the same placeholders are set as for "37", except TextBox49, which
                ' keeps whatever value it held before.
                Case "38"
                    WrapPanel_Site04.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site05.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site06.Visibility = System.Windows.Visibility.Collapsed
                    WrapPanel_Site07.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site08.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site09.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site10.Visibility = System.Windows.Visibility.Collapsed
                    WrapPanel_Site11.Visibility = System.Windows.Visibility.Collapsed
                    WrapPanel_Site12.Visibility = System.Windows.Visibility.Collapsed
                    WrapPanel_Site13.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site14.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site15.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site16.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site17.Visibility = System.Windows.Visibility.Visible
                    Label121.Content = "机房面积"
                    Label121.Content = "规模（长宽高）"

                    TextBox_Environment.Text = "--"
                    TextBox_ProtectionGrade.Text = "第三类"
                    TextBox_sitegpsh.Text = "--"
                    TextBox_sitegpse.Text = "--"
                    TextBox_sitegpsn.Text = "--"

                ' Blanks the environment, GPS and TextBox49 fields. TextBox_ProtectionGrade is not
                ' touched here, so a class written by an earlier "37" or "38" case stays in place
                ' after switching to another type.
                Case Else
                    WrapPanel_Site04.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site05.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site06.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site07.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site08.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site09.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site10.Visibility = System.Windows.Visibility.Collapsed
                    WrapPanel_Site11.Visibility = System.Windows.Visibility.Collapsed
                    WrapPanel_Site12.Visibility = System.Windows.Visibility.Collapsed
                    WrapPanel_Site13.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site14.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site15.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site16.Visibility = System.Windows.Visibility.Visible
                    WrapPanel_Site17.Visibility = System.Windows.Visibility.Visible
                    Label121.Content = "规模（长宽高）"
                    TextBox_Environment.Text = ""
                    TextBox_sitegpsh.Text = ""
                    TextBox_sitegpse.Text = ""
                    TextBox_sitegpsn.Text = ""
                    TextBox49.Text = ""
            End Select
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the detection reports (testmark of at least 1) for the site selected in the site grid,
    ''' with the newest test date first, in a new report window. If the site has no such rows, a
    ''' message box is shown and no window opens.
    ''' </summary>
    Private Sub View_PP_name3_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles View_PP_name3.Click
        Dim siteid As String
        Try
            ' Only checks that the grid has rows. The selected row is read next, so if nothing is
            ' selected that read throws and the catch below shows the message.
            If FLJC_UnitsFile_SiteDataGrid.Items.Count = 0 Then
                MsgBox("该场所没有检测报告！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If

            siteid = FLJC_UnitsFile_SiteDataGrid.SelectedItem("SiteID").ToString
            ' The result goes into the shared daSet, and the row count comes back in
            ' txtAffectRows, which the check below and the copy loop both rely on.
            daSet = the_svc.EXE_SQL_CAL("", "select * From FLDQJC_basicinformation Where testmark>=1 and siteid= '" & Replace(siteid, "'", "''") & "' order by testdate desc", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, sp1, True)

            If txtAffectRows = 0 Then
                MsgBox("该场所没有检测报告！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            ' The window is shown before its data is filled; the table is passed in afterwards
            ' through Show_DataGrid_Item.
            Dim window_Report = New Page_FLDQJC_UnitsFile_Report
            window_Report.Show()
            Dim dt2 As New DataTable("t1")
            ' Columns are stored at indexes 1 to 6 and added in that order, which fixes the column
            ' order of the table handed to the report window.
            Dim datacol(6) As DataColumn
            datacol(1) = New DataColumn("SerialNumber", Type.GetType("System.String"))
            datacol(2) = New DataColumn("TestDate", Type.GetType("System.String"))
            datacol(3) = New DataColumn("UnitName", Type.GetType("System.String"))
            datacol(4) = New DataColumn("BranchName", Type.GetType("System.String"))
            datacol(5) = New DataColumn("SiteName", Type.GetType("System.String"))
            datacol(6) = New DataColumn("ReportTypeName", Type.GetType("System.String"))

            For i = 1 To 6
                dt2.Columns.Add(datacol(i))
            Next

            ' Iterates by txtAffectRows rather than by Rows.Count, so the two must agree; a larger
            ' count would make Rows(i) throw into the catch. Each report field is copied by name
            ' into the matching string column.
            For i = 0 To txtAffectRows - 1
                Dim dr As DataRow
                dr = dt2.NewRow()
                dr("SerialNumber") = daSet.Tables(0).Rows(i).Item("serialnumber")
                dr("TestDate") = daSet.Tables(0).Rows(i).Item("testdate")
                dr("UnitName") = daSet.Tables(0).Rows(i).Item("unitname")
                dr("BranchName") = daSet.Tables(0).Rows(i).Item("branchname")
                dr("SiteName") = daSet.Tables(0).Rows(i).Item("sitename")
                dr("ReportTypeName") = daSet.Tables(0).Rows(i).Item("ReportTypeName")
                dt2.Rows.Add(dr)
            Next
            ' After the table is loaded, the window's dropdown and selection handlers are called
            ' directly with Nothing for sender and arguments, so those methods must work without
            ' them.
            window_Report.Show_DataGrid_Item(dt2)
            window_Report.ComboBox1_DropDownOpened(Nothing, Nothing)

            window_Report.FLJC_UnitsFile_BranchDataGrid_SelectionChanged(Nothing, Nothing)

        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub
    ''' <summary>
    ''' Does the same as View_PP_name3_Click, but takes the site from the row selected in
    ''' DataGrid_Search and has no empty-grid check. With no selection, the SiteID lookup throws and
    ''' the catch shows the error.
    ''' </summary>
    Private Sub View_PP_name4_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles View_PP_name4.Click
        Dim siteid As String
        Try
            siteid = DataGrid_Search.SelectedItem("SiteID").ToString
            daSet = the_svc.EXE_SQL_CAL("", "select * From FLDQJC_basicinformation Where testmark>=1 and siteid= '" & Replace(siteid, "'", "''") & "' order by testdate desc", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, sp1, True)

            If txtAffectRows = 0 Then
                MsgBox("该场所没有检测报告！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            Dim window_Report = New Page_FLDQJC_UnitsFile_Report
            window_Report.Show()
            Dim dt2 As New DataTable("t1")
            Dim datacol(6) As DataColumn
            datacol(1) = New DataColumn("SerialNumber", Type.GetType("System.String"))
            datacol(2) = New DataColumn("TestDate", Type.GetType("System.String"))
            datacol(3) = New DataColumn("UnitName", Type.GetType("System.String"))
            datacol(4) = New DataColumn("BranchName", Type.GetType("System.String"))
            datacol(5) = New DataColumn("SiteName", Type.GetType("System.String"))
            datacol(6) = New DataColumn("ReportTypeName", Type.GetType("System.String"))

            For i = 1 To 6
                dt2.Columns.Add(datacol(i))
            Next

            ' Copies one row per reported record into the six string columns, in the same order as
            ' the site-grid version.
            For i = 0 To txtAffectRows - 1
                Dim dr As DataRow
                dr = dt2.NewRow()
                dr("SerialNumber") = daSet.Tables(0).Rows(i).Item("serialnumber")
                dr("TestDate") = daSet.Tables(0).Rows(i).Item("testdate")
                dr("UnitName") = daSet.Tables(0).Rows(i).Item("unitname")
                dr("BranchName") = daSet.Tables(0).Rows(i).Item("branchname")
                dr("SiteName") = daSet.Tables(0).Rows(i).Item("sitename")
                dr("ReportTypeName") = daSet.Tables(0).Rows(i).Item("ReportTypeName")
                dt2.Rows.Add(dr)
            Next
            ' Loads the table and then calls the report window's dropdown and selection handlers
            ' directly, as the site-grid version does.
            window_Report.Show_DataGrid_Item(dt2)
            window_Report.ComboBox1_DropDownOpened(Nothing, Nothing)

            window_Report.FLJC_UnitsFile_BranchDataGrid_SelectionChanged(Nothing, Nothing)

        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub
    ''' <summary>
    ''' Maps the chosen state to tag "1" to "6" in list order. The first two states clear the
    ''' closing checkbox and the other four set it. Text that matches none of the six leaves all
    ''' three fields unchanged. Setting the tag also fires TextBox_SiteStateTag_TextChanged, which
    ''' writes the same state text, so the explicit assignment after it repeats that value.
    ''' </summary>
    Private Sub Combobox_SiteState_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combobox_SiteState.DropDownClosed

        Try
            Select Case Combobox_SiteState.Text
                Case "受检"
                    CheckBox_SiteIsclosing.IsChecked = False
                    TextBox_SiteStateTag.Text = "1"
                    TextBox_SiteState.Text = "受检"
                Case "拒检"
                    CheckBox_SiteIsclosing.IsChecked = False
                    TextBox_SiteStateTag.Text = "2"
                    TextBox_SiteState.Text = "拒检"
                Case "建档中"
                    CheckBox_SiteIsclosing.IsChecked = True
                    TextBox_SiteStateTag.Text = "3"
                    TextBox_SiteState.Text = "建档中"
                Case "停业"
                    CheckBox_SiteIsclosing.IsChecked = True
                    TextBox_SiteStateTag.Text = "4"
                    TextBox_SiteState.Text = "停业"
                Case "注销"
                    CheckBox_SiteIsclosing.IsChecked = True
                    TextBox_SiteStateTag.Text = "5"
                    TextBox_SiteState.Text = "注销"
                Case "作废"
                    CheckBox_SiteIsclosing.IsChecked = True
                    TextBox_SiteStateTag.Text = "6"
                    TextBox_SiteState.Text = "作废"
            End Select
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Reverse of the dropdown mapping, so that a tag loaded from data shows its state text. Any
    ''' tag outside "1" to "6", including an empty one, shows the same text as "1". For example, tag
    ''' "7" displays the first state.
    ''' </summary>
    Private Sub TextBox_SiteStateTag_TextChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox_SiteStateTag.TextChanged

        Try
            Select Case TextBox_SiteStateTag.Text
                Case "1"
                    TextBox_SiteState.Text = "受检"
                Case "2"
                    TextBox_SiteState.Text = "拒检"
                Case "3"
                    TextBox_SiteState.Text = "建档中"
                Case "4"
                    TextBox_SiteState.Text = "停业"
                Case "5"
                    TextBox_SiteState.Text = "注销"
                Case "6"
                    TextBox_SiteState.Text = "作废"
                Case Else
                    TextBox_SiteState.Text = "受检"
            End Select
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Copies the picked date into the text box as yyyy-MM-dd. CDate parses the picker text using
    ''' the current culture; if that fails, the catch asks the user to type the date in that format.
    ''' Empty or whitespace-only text is skipped, and focus moves to the text box in both outcomes.
    ''' </summary>
    Private Sub Datepicker_RegistryDate_CalendarClosed(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_RegistryDate.CalendarClosed
        Try
            If Len(Trim(DatePicker_RegistryDate.Text)) > 0 Then
                TextBox_RegistryDate.Text = Format(CDate(DatePicker_RegistryDate.Text), "yyyy-MM-dd")
                TextBox_RegistryDate.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_RegistryDate.Focus()
        End Try
    End Sub

#End Region


End Class
