' Drives a three-level drill-down across the unit, branch and site grids. A left click on the unit
' grid queries the service for that unit's branches and binds them to the branch grid. A mouse-up
' on the branch grid queries that branch's sites the same way and binds them to the site grid. A
' click on the site grid copies fields from the selected rows of all three grids into the detail
' text boxes. The handlers share UnitId, BranchId and DaSet, and each SelectionChanged handler
' writes the row position and count into a column header.
Imports torlanix.SVC
Imports C1.WPF.Excel
Imports C1.C1Excel
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports C1.WPF
Imports C1.WPF.FlexGrid
Imports C1.WPF.DataGrid
Imports System.ServiceModel
Imports System.Data
Imports System.Windows.Threading
Imports C1.WPF.C1Chart
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class Window_FLDQJC_UnitsFile_SiteSelected
    Inherits System.Windows.Window

    '公共模块部分

    Private Sub FLDQJC_UnitsFileDataGrid_MouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs) Handles FLDQJC_UnitsFileDataGrid.MouseLeftButtonUp '鼠标左键单击事件
        ' Set to True and passed in two argument positions of the service call.
        Dim cloud_mis_sjcj As Boolean
        Try

            ' Stops here when nothing is selected, so UnitId keeps its previous value and the
            ' branch grid is not reloaded.
            If FLDQJC_UnitsFileDataGrid.SelectedItems.Count = 0 Then
                MsgBox("请选择单位", vbInformation, "提示")
                Exit Sub
            End If

            ' Uses the TypeConverter for the type of ConvertGuid to turn the row's UnitID text
            ' into the shared UnitId, which the branch query below then uses.
            UnitId = System.ComponentModel.TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(FLDQJC_UnitsFileDataGrid.SelectedItem("UnitID").ToString)
            cloud_mis_sjcj = True
            ' AND binds tighter than OR, so this returns the unit's branches whose TestMark is '1'
            ' or NULL; a branch with TestMark '0' is left out.
            strSQL = "SELECT * FROM FLDQJC_UnitsFile_Branch Where UnitID='" & UnitId.ToString & "' And TestMark='1' Or UnitID='" + UnitId.ToString + "' And TestMark IS NULL "
            ' The region combo box texts are passed with the query, and only the first table of
            ' the returned DataSet is used.
            DaSet = the_svc.EXE_SQL_UnitsFile("", strSQL, txtMsg, txtAffectRows, cloud_mis_sjcj, False, cloud_mis_sjcj, Nothing, ComboBox_Pro.Text.ToString, ComboBox_City.Text.ToString, ComboBox_District.Text.ToString, sp1, True)
            ' Binding to the DefaultView replaces any branch list from an earlier unit, but the
            ' site grid still shows the sites of the earlier branch until a branch is clicked.
            FLDQJC_UnitsFile_BranchDataGrid.ItemsSource = DaSet.Tables(0).DefaultView
        Catch ex As Exception
            ' Puts the cursor back to the arrow before the error box, so a failed query does not
            ' leave a busy cursor.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
    Private Sub FLDQJC_UnitsFileDataGrid_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles FLDQJC_UnitsFileDataGrid.SelectionChanged
        Try
            If FLDQJC_UnitsFileDataGrid.Items.Count > 0 Then
                ' Shows the 1-based position, e.g. the third of 12 rows gives "（3/12）"; with no
                ' row selected SelectedIndex is -1, so the header reads "（0/12）".
                FLDQJC_UnitsFileDataGrid.Columns(1).Header = "独立法人单位（" & (FLDQJC_UnitsFileDataGrid.SelectedIndex + 1) & "/" & FLDQJC_UnitsFileDataGrid.Items.Count & "）"
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误:FLDQJC_UnitsFileDataGrid_SelectionChanged " & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
    Private Sub FLDQJC_UnitsFile_BranchDataGrid_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles FLDQJC_UnitsFile_BranchDataGrid.SelectionChanged
        Try
            If FLDQJC_UnitsFile_BranchDataGrid.Items.Count > 0 Then
                ' Same position label as the unit grid, but written into the third column header.
                FLDQJC_UnitsFile_BranchDataGrid.Columns(2).Header = "下属机构或部门（" & (FLDQJC_UnitsFile_BranchDataGrid.SelectedIndex + 1) & "/" & FLDQJC_UnitsFile_BranchDataGrid.Items.Count & "）"
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误:FLDQJC_UnitsFile_BranchDataGrid_SelectionChanged " & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
    Private Sub FLDQJC_UnitsFile_BranchDataGrid_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles FLDQJC_UnitsFile_BranchDataGrid.MouseUp
        Dim cloud_mis_sjcj As Boolean
        Try
            If FLDQJC_UnitsFile_BranchDataGrid.SelectedItems.Count = 0 Then
                MsgBox("没有选择下属机构或部门！", vbInformation, SoftWare_Name)
                Exit Sub
            End If

            If FLDQJC_UnitsFile_BranchDataGrid.SelectedItems.Count = 0 Then
                BranchId = Guid.NewGuid()
            Else
                ' Parses the row's branchid text with the same converter and stores it in the
                ' shared BranchId for the site query.
                BranchId = System.ComponentModel.TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(FLDQJC_UnitsFile_BranchDataGrid.SelectedItem("branchid").ToString)
            End If

            cloud_mis_sjcj = True
            ' Returns the branch's sites with TestMark '1', '0' or NULL, newest SortID first,
            ' through the same service call as the branch query.
            DaSet = the_svc.EXE_SQL_UnitsFile("", "Select * From FLDQJC_UnitsFile_Site where BranchId='" & BranchId.ToString & "' And TestMark='1' Or BranchId='" + BranchId.ToString + "' And TestMark='0' Or BranchId='" + BranchId.ToString + "' And TestMark IS NULL  Order by SortID Desc ", txtMsg, txtAffectRows, cloud_mis_sjcj, False, cloud_mis_sjcj, Nothing, ComboBox_Pro.Text.ToString, ComboBox_City.Text.ToString, ComboBox_District.Text.ToString, sp1, True)
            FLDQJC_UnitsFile_SiteDataGrid.ItemsSource = DaSet.Tables(0).DefaultView

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try

    End Sub
    ''' <summary>
    ''' Needs a selected row in all three grids; if any grid has none, SelectedItem is Nothing, the
    ''' column lookup throws, and the Catch shows the message, leaving the boxes filled before that
    ''' point as they were.
    ''' </summary>
    Private Sub FLDQJC_UnitsFile_SiteDataGrid_MouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs) Handles FLDQJC_UnitsFile_SiteDataGrid.MouseLeftButtonUp '鼠标左键单击事件
        Try

            TextBox_UnitName.Text = FLDQJC_UnitsFileDataGrid.SelectedItem("UnitName").ToString
            TextBox_Industry_Type.Text = FLDQJC_UnitsFileDataGrid.SelectedItem("Industry_Type").ToString

            TextBox_BrName.Text = FLDQJC_UnitsFile_BranchDataGrid.SelectedItem("BrName").ToString
            TextBox_Branch_Type.Text = FLDQJC_UnitsFile_BranchDataGrid.SelectedItem("Branch_Type").ToString

            TextBox_SiteName.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteName").ToString
            TextBox_SiteType.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteType").ToString

            ' Province comes from the unit row, while city and district come from the site row.
            TextBox_Province.Text = FLDQJC_UnitsFileDataGrid.SelectedItem("province").ToString
            TextBox_City.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("City").ToString
            TextBox_District.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("District").ToString
            TextBox_SiteAddress.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteAddress").ToString
            TextBox_GPS_N.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteGPS_N").ToString
            TextBox_GPS_E.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteGPS_E").ToString
            TextBox_GPS_H.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteGPS_H").ToString
            TextBox_Environment.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("Environment").ToString
            TextBox_LightningFrequency.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("LightningFrequency").ToString

            TextBox_ProtectionGrade.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("ProtectionGrade").ToString
            ' The branch contact boxes are filled from the site's own contact and safety officer
            ' columns.
            TextBox_BrContactPerson.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteContactPerson").ToString
            TextBox_BrContactPerson_TEL.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteContactPerson_tel").ToString
            TextBox_BrContactPerson_TEL1.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteContactperson_tel1").ToString
            TextBox_BrSafetyOfficer.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteSafetyofficer").ToString
            TextBox_BrSafetyOfficer_Tel.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteSafetyofficer_tel").ToString
            TextBox_BrSafetyOfficer_Tel1.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteSafetyofficer_tel1").ToString

            '生产场地
            TextBox_Scale.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("Scale").ToString
            ' The test nature box shows the SiteProduct column.
            TextBox_TestNature.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteProduct").ToString
            TextBox_TotalFloor.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("TotalFloor").ToString
            TextBox_TheFloor.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("TheFloor").ToString
            ' The same Scale column fills both TextBox_Scale and TextBox_JF_Scale.
            TextBox_JF_Scale.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("Scale").ToString
            ' Site class is not read from the row; it is always shown as "--".
            TextBox_SiteClass.Text = "--"

            '机动车
            TextBox_CarType.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("CarType").ToString
            TextBox_BrandType.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("BrandType").ToString
            TextBox_ProductName.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("ProductName").ToString
            TextBox_RegistryDate.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("RegistryDate").ToString
            TextBox_VehicleCode.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("VehicleCode").ToString
            TextBox_FullyMass.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("FullyMass").ToString
            TextBox_GeneralMass.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("GeneralMass").ToString

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    Private Sub FLDQJC_UnitsFile_SiteDataGrid_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles FLDQJC_UnitsFile_SiteDataGrid.SelectionChanged
        Try
            If FLDQJC_UnitsFile_SiteDataGrid.Items.Count > 0 Then
                ' The site grid's label goes in the first column header, with the same
                ' position/count format as the other two grids.
                FLDQJC_UnitsFile_SiteDataGrid.Columns(0).Header = "场  所（" & (FLDQJC_UnitsFile_SiteDataGrid.SelectedIndex + 1) & "/" & FLDQJC_UnitsFile_SiteDataGrid.Items.Count & "）"
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误:FLDQJC_UnitsFile_BranchDataGrid_SelectionChanged " & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
End Class
