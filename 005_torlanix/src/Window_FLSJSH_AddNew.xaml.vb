' Asks whether a new sub-project should start blank or be imported from an existing sub-project of
' the current item. On load it queries SJSH_tblSubItem for the current detection unit and
' SJSH_ItemID, binds the rows to the grid, and sizes the window to the choice it can offer. OK
' stores the chosen mode in SJSH_AddNewData and closes with DialogResult True. For an import, OK
' first copies the selected row's columns into the Shared the_ fields. Cancel closes with False,
' and the radio-button handlers only resize the window and, for import, preselect a row.
Imports System.Data
Imports System.Data.SqlClient

Imports C1.WPF
Imports C1.WPF.C1Chart
Imports C1.WPF.DataGrid
Imports C1.WPF.Excel

Imports MapInfo
Imports MapInfo.Engine
Imports MapInfo.Data
Imports MapInfo.Geometry

Imports SYSMapinfo_Reg

Imports System.Math

Imports TXTextControl
Imports System.Windows.Forms
Imports System.Management


Imports TORLANIX.SVC

Public Class Window_FLSJSH_AddNew
    ''' <summary>
    ''' Service client whose EXE_SQL_CAL runs the load query; sp, txtMsg and txtAffectRows below are
    ''' all handed to that same call.
    ''' </summary>
    Dim the_svc As New Service1 '初始化接口

    Dim sp As Boolean = True
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0

    Dim ConvertGuid As New Guid
    Dim code39 As New Code39

    Public Shared FLSJSH_basic As Page_FLSJSH_XJ

    Public Shared is_add As Boolean = False

    ''' <summary>
    ''' These are Shared, so the values copied from the selected row stay readable on the class
    ''' after this window has closed. They are written only when OK is clicked with import checked.
    ''' </summary>
    Public Shared the_ItemID As String
    Public Shared the_SubItemName As String
    Public Shared the_SubItemAddress As String
    Public Shared the_SubItemID As String
    Public Shared the_SubItemNO As String
    Public Shared the_ProjctNature As String
    Public Shared the_SubItemDescribe As String
    Public Shared the_UsingProperties As String
    Public Shared the_DrawingNum As String
    Public Shared the_Sub_UseCategory As String
    Public Shared the_SubLWH As String
    Public Shared the_Structure As String
    Public Shared the_BuiltUpArea As String
    Public Shared the_AreaCovered As String
    Public Shared the_UnitNumber As String
    Public Shared the_FloorUp As String
    Public Shared the_FloorDown As String
    Public Shared the_BuildingNumber As String
    Public Shared the_HouseholdDistribution_No As String
    Public Shared the_PublicDistribution_No As String
    Public Shared the_DistributingSPD_No As String
    Public Shared the_LEB_No As String
    Public Shared the_WEB_No As String
    Public Shared the_SignalSPD_No As String
    Public Shared the_SubItemStartDate As String
    Public Shared the_SubItemEndDate As String
    Public Shared the_Comments As String
    Public Shared the_DesignModifySituation As String
    Public Shared the_RepeatOpinion As String
    Public Shared the_Remarks As String
    Public Shared the_Sub_UseCategoryID As String

    Private Sub Window_FLSJSH_AddNew_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        StyleValue = Me
        ZT_Style(StyleValue) '设定窗体风格

        CreateWindowTitleBar1(Me, Add_News, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "添加新的子项目", Visibility.Collapsed, "0")

        ' Single quotes in the detection unit code and the item ID are doubled so each value stays
        ' inside its SQL string literal. global_sql is appended as further clause text before the
        ' ordering by SubItem_IncreaseNo, and only the first table of the returned DataSet is
        ' bound.
        Dim ds As DataSet = the_svc.EXE_SQL_CAL("", "Select * From SJSH_tblSubItem Where DetectionUnit_Code = " & "'" & Replace(SYS_DBConnection.DetectionUnit_Code, "'", "''") & "'" & " AND ItemID = " & "'" & Replace(SJSH_ItemID.ToString, "'", "''") & "' " & global_sql & " Order by SubItem_IncreaseNo", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
        SJSH_tblSubItemDataGrid.ItemsSource = ds.Tables(0).DefaultView

        ' With no sub-projects there is nothing to import, so the grid and import option collapse
        ' and the 70-pixel height leaves only the title bar and mode row.
        If SJSH_tblSubItemDataGrid.Items.Count = 0 Then
            WrapPanel_DataGridSubItem.Visibility = Visibility.Collapsed
            RadioButton_Import.Visibility = Visibility.Collapsed
            Me.Height = 70
        Else
            ' Both show again, and 300 matches the height set in the XAML.
            RadioButton_Import.Visibility = Visibility.Visible
            WrapPanel_DataGridSubItem.Visibility = Visibility.Visible
            Me.Height = 300
        End If

    End Sub

    Private Sub Button_OK_Click(sender As Object, e As RoutedEventArgs) Handles Button_OK.Click
        ' Import mode writes "2" and new-add mode writes "1". If neither is checked,
        ' SJSH_AddNewData keeps whatever it held before, yet DialogResult is still set True below.
        If RadioButton_Import.IsChecked = True Then

            SJSH_AddNewData = "2"

            ' Each value is read from the selected row by column name and turned into a string, so
            ' a database NULL (DBNull) becomes an empty string. Every name here must be a column
            ' returned by the SELECT * in the load query.
            the_SubItemName = SJSH_tblSubItemDataGrid.SelectedItem("SubItemName").ToString()
            the_ItemID = SJSH_tblSubItemDataGrid.SelectedItem("ItemID").ToString()
            the_SubItemNO = SJSH_tblSubItemDataGrid.SelectedItem("SubItemNO").ToString()
            the_SubItemID = SJSH_tblSubItemDataGrid.SelectedItem("SubItemID").ToString()

            the_ProjctNature = SJSH_tblSubItemDataGrid.SelectedItem("ProjctNature").ToString()
            the_SubItemAddress = SJSH_tblSubItemDataGrid.SelectedItem("SUBItemAddress").ToString()
            the_UsingProperties = SJSH_tblSubItemDataGrid.SelectedItem("UsingProperties").ToString()
            the_DrawingNum = SJSH_tblSubItemDataGrid.SelectedItem("DrawingNum").ToString()
            the_Sub_UseCategory = SJSH_tblSubItemDataGrid.SelectedItem("Sub_UseCategory").ToString()

            the_SubItemDescribe = SJSH_tblSubItemDataGrid.SelectedItem("SubItemDescribe").ToString()
            the_SubLWH = SJSH_tblSubItemDataGrid.SelectedItem("LWH").ToString()

            the_UsingProperties = SJSH_tblSubItemDataGrid.SelectedItem("UsingProperties").ToString()
            the_Structure = SJSH_tblSubItemDataGrid.SelectedItem("Structure").ToString()

            the_BuiltUpArea = SJSH_tblSubItemDataGrid.SelectedItem("BuiltUpArea").ToString()
            the_AreaCovered = SJSH_tblSubItemDataGrid.SelectedItem("AreaCovered").ToString()
            the_UnitNumber = SJSH_tblSubItemDataGrid.SelectedItem("UnitNumber").ToString()
            the_FloorUp = SJSH_tblSubItemDataGrid.SelectedItem("FloorUp").ToString()
            the_FloorDown = SJSH_tblSubItemDataGrid.SelectedItem("FloorDown").ToString()
            the_BuildingNumber = SJSH_tblSubItemDataGrid.SelectedItem("BuildingNumber").ToString()

            the_HouseholdDistribution_No = SJSH_tblSubItemDataGrid.SelectedItem("HouseholdDistribution_No").ToString()
            the_PublicDistribution_No = SJSH_tblSubItemDataGrid.SelectedItem("PublicDistribution_No").ToString()
            the_DistributingSPD_No = SJSH_tblSubItemDataGrid.SelectedItem("DistributingSPD_No").ToString()

            the_LEB_No = SJSH_tblSubItemDataGrid.SelectedItem("LEB_No").ToString()
            the_WEB_No = SJSH_tblSubItemDataGrid.SelectedItem("WEB_No").ToString()
            the_SignalSPD_No = SJSH_tblSubItemDataGrid.SelectedItem("SignalSPD_No").ToString()

            the_SubItemStartDate = SJSH_tblSubItemDataGrid.SelectedItem("SubItemStartDate").ToString()
            the_SubItemEndDate = SJSH_tblSubItemDataGrid.SelectedItem("SubItemEndDate").ToString()

            the_Comments = SJSH_tblSubItemDataGrid.SelectedItem("Comments").ToString()
            the_DesignModifySituation = SJSH_tblSubItemDataGrid.SelectedItem("DesignModifySituation").ToString()
            the_RepeatOpinion = SJSH_tblSubItemDataGrid.SelectedItem("RepeatOpinion").ToString()
            the_Remarks = SJSH_tblSubItemDataGrid.SelectedItem("Remarks").ToString()

            the_Sub_UseCategoryID = SJSH_tblSubItemDataGrid.SelectedItem("Sub_UseCategoryID").ToString()

        End If

        If RadioButton_NewAdd.IsChecked = True Then
            SJSH_AddNewData = "1"
        End If

        ' True lets the code that opened this window with ShowDialog know that a mode was
        ' confirmed.
        Me.DialogResult = True
        Me.Close()
    End Sub

    Private Sub Button_Cancel_Click(sender As Object, e As RoutedEventArgs) Handles Button_Cancel.Click
        Try
            ' False reports that nothing was chosen. Any exception while closing is shown in a
            ' message box with the arrow cursor restored, instead of being thrown on.
            Me.DialogResult = False
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    Private Sub RadioButton_NewAdd_Checked(sender As Object, e As RoutedEventArgs) Handles RadioButton_NewAdd.Checked
        ' New-add needs no grid, so the window shrinks to 65 pixels and the grid area is cut off
        ' below the mode row.
        Me.Height = 65
    End Sub

    Private Sub RadioButton_Import_Checked(sender As Object, e As RoutedEventArgs) Handles RadioButton_Import.Checked

        Try
            ' With no rows there is nothing to select, and the height is left as it was.
            If SJSH_tblSubItemDataGrid.Items.Count = 0 Then

            Else
                ' Preselecting the first row gives Button_OK_Click a SelectedItem to read from,
                ' even when import is confirmed without a click in the grid.
                SJSH_tblSubItemDataGrid.SelectedIndex = 0
                ' 300 matches the height set in the XAML, so the grid shows again after new-add shrank it.
                Me.Height = 300
            End If
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try

    End Sub

End Class
