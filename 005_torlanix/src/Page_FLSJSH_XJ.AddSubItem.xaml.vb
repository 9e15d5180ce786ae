' Adds a sub-item under the item shown on the page and checks a sub-item's fields before it is
' submitted. Button_SubAddNew_Click shows a borderless modal dialog, then reads
' MainModule.SJSH_AddNewData. A value of "1" fills a new row from the parent item's text boxes,
' and "2" copies a dialog-chosen sub-item together with its SJSH_tblContent rows. Both paths then
' stamp the same operator, unit and time fields. SubItem_Judge reports the first invalid field by
' focusing it and setting the shared Msg to "2".
Imports System.Windows
Imports System.Windows.Forms 'for test'
Imports torlanix.Class1
Imports System
Imports System.Data
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Data.SqlClient
Imports System.Windows.Media.Animation

Imports C1.WPF.FlexGrid
Imports System.Drawing
Imports System.Printing
Imports C1.WPF.C1Chart


Imports System.Windows.Documents.Serialization
Imports System.Windows.Threading
Imports System.Management
Imports System.Security.Cryptography
Imports System.Data.SqlServerCe
Imports C1.C1Excel
Imports C1.WPF.Excel
Imports Microsoft.Reporting.WinForms
Imports C1.C1Pdf

Partial Public Class Page_FLSJSH_XJ : Inherits Page


#Region "AddNew-SubItem"
    ''' <summary>
    ''' Add mode is flagged first. The parent item's ID text is then converted to a Guid and stored
    ''' in MainModule.SJSH_ItemID before the dialog opens. Text that is not a valid Guid makes
    ''' ConvertFrom throw, and the catch shows the error and returns.
    ''' </summary>
    Private Sub Button_SubAddNew_Click(sender As Object, e As RoutedEventArgs) Handles Button_SubAddNew.Click
        Try
            isaddoredit_1 = 1
            Dim itemGuid As Guid = System.ComponentModel.TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(TextBox_ItemID.Text)
            MainModule.SJSH_ItemID = itemGuid
            LoadWindow = New Window_FLSJSH_AddNew
            ' The page is stored in a shared field on the dialog type before ShowDialog, so the
            ' dialog has a reference to this page while it is modal.
            Window_FLSJSH_AddNew.FLSJSH_basic = Me
            LoadWindow.WindowStyle = System.Windows.WindowStyle.None
            ' ShowDialog returns a nullable Boolean. Only an explicit False takes the cancel path,
            ' so a null result falls through to the Select.
            Dim dialogResult = LoadWindow.ShowDialog
            If dialogResult = False Then
                ' On cancel the sub-item form is reset through the cancel handler. The item tab is
                ' then re-enabled and focused, and the sub-item tab is locked.
                Button_SubCancel_Click(Nothing, Nothing)
                TabItem_tblItem.IsEnabled = True
                TabItem_tblSubItem.IsEnabled = False
                TabItem_tblItem.Focus()
                Exit Sub
            End If
            ' Any value other than "1" or "2" exits here with isaddoredit_1 already set and no
            ' audit fields stamped.
            Select Case MainModule.SJSH_AddNewData
                Case "1"
                    Me.Cursor = System.Windows.Input.Cursors.Wait
                    Label_tblSubItem.Content = "正在添加子项目基本信息..."
                    Label_tblSubItem.Visibility = Windows.Visibility.Visible
                    Dim new_row As DataRow
                    new_row = sjsh_subbsic.Tables(0).NewRow
                    ' Rows.Add appends at the end, so selecting index Items.Count - 1 picks the
                    ' last grid item. The count guard skips selection when the grid is empty.
                    sjsh_subbsic.Tables(0).Rows.Add(new_row)
                    If DataGrid_tblSubItem.Items.Count >= 1 Then
                        DataGrid_tblSubItem.SelectedIndex = DataGrid_tblSubItem.Items.Count - 1
                    End If
                    TextBox_SubItem_ItemID.Text = TextBox_ItemID.Text
                    TextBox_SubItemName.Text = TextBox_ItemName.Text
                    TextBox_SubProjctNature.Text = TextBox_ProjctNature.Text
                    TextBox_SubItemAddress.Text = TextBox_ItemAddress.Text
                    ' A fresh Guid string becomes the new sub-item's ID, and strSubGid keeps a
                    ' copy for later use on the page.
                    TextBox_SubItemID.Text = Guid.NewGuid.ToString
                    TextBox_SubItemNO.Text = TextBox_ItemNO.Text
                    strSubGid = TextBox_SubItemID.Text
                    Button_IsEnable2(False)
                    is_edit2(True)
                    Me.Cursor = System.Windows.Input.Cursors.Arrow
                Case "2"
                    Dim new_row As DataRow
                    new_row = sjsh_subbsic.Tables(0).NewRow
                    sjsh_subbsic.Tables(0).Rows.Add(new_row)
                    If DataGrid_tblSubItem.Items.Count >= 1 Then
                        DataGrid_tblSubItem.SelectedIndex = DataGrid_tblSubItem.Items.Count - 1
                    End If
                    TextBox_SubItemID.Text = Guid.NewGuid.ToString
                    strSubGid = TextBox_SubItemID.Text
                    ' In copy mode every field, including the parent item ID, comes from the
                    ' dialog's shared members rather than from this page's item text boxes.
                    TextBox_SubItem_ItemID.Text = Window_FLSJSH_AddNew.the_ItemID ' relationship between subitemID and itemID
                    TextBox_SubItemName.Text = Window_FLSJSH_AddNew.the_SubItemName
                    TextBox_SubProjctNature.Text = Window_FLSJSH_AddNew.the_ProjctNature
                    TextBox_SubItemAddress.Text = Window_FLSJSH_AddNew.the_SubItemAddress
                    TextBox_SubItemNO.Text = Window_FLSJSH_AddNew.the_SubItemNO
                    TextBox_UsingProperties.Text = Window_FLSJSH_AddNew.the_UsingProperties

                    TextBox_DrawingNum.Text = Window_FLSJSH_AddNew.the_DrawingNum
                    TextBox_Sub_UseCategory.Text = Window_FLSJSH_AddNew.the_Sub_UseCategory
                    TextBox_SubItemDescribe.Text = Window_FLSJSH_AddNew.the_SubItemDescribe
                    TextBox_UsingProperties.Text = Window_FLSJSH_AddNew.the_UsingProperties
                    TextBox_Structrue.Text = Window_FLSJSH_AddNew.the_Structure
                    TextBox_BuiltUpArea.Text = Window_FLSJSH_AddNew.the_BuiltUpArea
                    TextBox_AreaCovered.Text = Window_FLSJSH_AddNew.the_AreaCovered
                    TextBox_UnitNumber.Text = Window_FLSJSH_AddNew.the_UnitNumber
                    TextBox_FlorrUp.Text = Window_FLSJSH_AddNew.the_FloorUp
                    TextBox_FloorDown.Text = Window_FLSJSH_AddNew.the_FloorDown
                    TextBox_BuildingNumber.Text = Window_FLSJSH_AddNew.the_BuildingNumber
                    TextBox_HouseholdDistribution_No.Text = Window_FLSJSH_AddNew.the_HouseholdDistribution_No
                    TextBox_PublicDistribution_No.Text = Window_FLSJSH_AddNew.the_PublicDistribution_No
                    TextBox_DistributingSPD_No.Text = Window_FLSJSH_AddNew.the_DistributingSPD_No
                    TextBox_LEB_No.Text = Window_FLSJSH_AddNew.the_LEB_No
                    TextBox_WEB_No.Text = Window_FLSJSH_AddNew.the_WEB_No
                    TextBox_SignalSPD_No.Text = Window_FLSJSH_AddNew.the_SignalSPD_No
                    TextBox_SubItemStartDate.Text = Window_FLSJSH_AddNew.the_SubItemStartDate
                    TextBox_SubItemEndDate.Text = Window_FLSJSH_AddNew.the_SubItemEndDate
                    TextBox_Comments.Text = Window_FLSJSH_AddNew.the_Comments
                    TextBox_DesgnModifySituaion.Text = Window_FLSJSH_AddNew.the_DesignModifySituation
                    TextBox_RepeatOpinion.Text = Window_FLSJSH_AddNew.the_RepeatOpinion
                    TextBox_SubRemarks.Text = Window_FLSJSH_AddNew.the_Remarks
                    TextBox_LWH.Text = Window_FLSJSH_AddNew.the_SubLWH
                    TextBox_Sub_UseCategoryID.Text = Window_FLSJSH_AddNew.the_Sub_UseCategoryID
                    ' AddCopy_T keeps the ID of the sub-item being copied. It is used only to look
                    ' up that sub-item's content rows.
                    AddCopy_T = Window_FLSJSH_AddNew.the_SubItemID
                    Button_IsEnable2(False)
                    is_edit2(True)

                    ' Single quotes in the ID are doubled before it is placed in the SQL text.
                    ' MainModule.global_sql is appended as an extra clause, and rows come back
                    ' ordered by TempLateID so the grid shows template order.
                    test_item = the_svc.EXE_SQL_CAL("", "Select * from  SJSH_tblContent Where SubItemID='" + Replace(AddCopy_T, "'", "''") + "' " + MainModule.global_sql + " order by TempLateID Asc", txtMsg, txtAffectRows, True, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                    ' The first table of the result is bound through its DefaultView, so the grid
                    ' shows the copied content rows.
                    SJSH_tblContentDataGrid.ItemsSource = test_item.Tables(0).DefaultView
                    SJSH_tblContentDataGrid.Items.Refresh()
                    SJSH_tblContentDataGrid.Items.Refresh()

                    SJSH_tblContentDataGrid.Height = "400"
                    EditTextbox_Isedit()

                    ' The shared copy ID is cleared once its content has been loaded.
                    MainModule.SJSH_AddNewData_SubItemID = Nothing
                Case Else
                    Exit Sub
            End Select

            ' Both add paths reach this point and record the login name, approval status,
            ' detection unit and department. The creation and start time fields use "yyyy-MM-dd
            ' HH:mm:ss", so 2:05:09 pm becomes "14:05:09" after the date part.
            TextBox_SubOperator.Text = MainModule.LoginName
            TextBox_SubApprovalstatus.Text = Approvalstatus
            TextBox_SubDetectionUnit.Text = SYS_DBConnection.DetectionUnit
            TextBox_SubDetectionUnit_Code.Text = SYS_DBConnection.DetectionUnit_Code
            TextBox_SubDataAddnew_StartTime.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")
            TextBox_SubDataAddnew_Operator.Text = MainModule.LoginName
            TextBox_SubDataAddnew_Computer.Text = System.Environment.MachineName
            TextBox_Sub_CreatTime.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")
            TextBox_Sub_Department.Text = MainModule.Department
            ' The same timestamp format is kept in MainModule.Flow_StartTime for use outside this
            ' page.
            MainModule.Flow_StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")

            Button_SH_Edit.IsEnabled = False 'adding mode, cannot use EDIT

            TabItem_tblSubItem.Focus()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try

    End Sub

#End Region
#Region "Judgment of the page before Submit"
    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, which focuses that field and sets
    ''' Msg to "2". Msg is written only on failure, so a run that passes leaves it unchanged.
    ''' </summary>
    Private Sub SubItem_Judge()

        Try

            Dim i As Integer
            Dim s As Single
            ' Integer.TryParse requires a whole number: "3" passes, while "3.5" or an empty box
            ' fails.
            If Integer.TryParse(TextBox_SubItemStatus.Text, i) = True Then
            Else
                MsgBox("子项目状态", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                TextBox_SubItemStatus.Focus()
                Msg = "2"
                Exit Sub
            End If
            ' The remaining fields use Single.TryParse, which accepts decimals such as "12.5".
            ' Empty text fails.
            If Single.TryParse(TextBox_UnitNumber.Text, s) = True Then
            Else
                MsgBox("请重新输入单元数", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                TextBox_UnitNumber.Focus()
                Msg = "2"
                Exit Sub
            End If
            If Single.TryParse(TextBox_BuildingNumber.Text, s) = True Then
            Else
                MsgBox("请重新输入户数", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                TextBox_BuildingNumber.Focus()
                Msg = "2"
                Exit Sub
            End If
            If Single.TryParse(TextBox_BuiltUpArea.Text, s) = True Then
            Else
                MsgBox("请重新输入建筑面积", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                TextBox_BuiltUpArea.Focus()
                Msg = "2"
                Exit Sub
            End If
            If Single.TryParse(TextBox_AreaCovered.Text, s) = True Then
            Else
                MsgBox("请重新输入占地面积", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                TextBox_AreaCovered.Focus()
                Msg = "2"
                Exit Sub
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

#End Region


End Class
