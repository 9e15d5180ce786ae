Imports Microsoft.Win32
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Resources
Imports System.Windows.Media

Partial Public Class Window_System_Limits
    Inherits System.Windows.Window

    ''' <summary>
    ''' Bound through P/Invoke with no Alias, so the DLL must export an entry point named ReturnID
    ''' (or ReturnIDA, since Declare defaults to Ansi). The library is loaded only on the first
    ''' call, so a missing or mismatched DLL shows up there as DllNotFoundException or
    ''' EntryPointNotFoundException, not when the window opens. The result is unsigned 32-bit; CInt
    ''' on any value above 2147483647 throws OverflowException, so keep it in UInt32, Long or a
    ''' string.
    ''' </summary>
    Declare Function ReturnID Lib "ReadMachineCode.dll" () As UInt32
#Region "全局声明 "
    Private ConvertGuid As System.Guid
    Private Guid_User As System.Guid

    ''' <summary>
    ''' Class-level Dim fields are Private, the same as the Private declarations above.
    ''' </summary>
    Dim Str_UserName_Temp As String

    Private Limits_User_Data As System.Data.DataSet
    Private Basic_Department_Data As System.Data.DataSet
    Private Basic_Personnel_Data As System.Data.DataSet

    Dim SQL_Str As String
#End Region

    ''' <summary>
    ''' Because these are WithEvents, any Handles clause on one of them attaches when the field is
    ''' assigned, follows the new object if the field is reassigned, and detaches when it is set to
    ''' Nothing.
    ''' </summary>
    Friend WithEvents Border_Main As System.Windows.Controls.Border
    Friend WithEvents grid_main As System.Windows.Controls.Grid
    Friend WithEvents Border_Title As System.Windows.Controls.Border
    Friend WithEvents Label_Title As System.Windows.Controls.Label
    Friend WithEvents TabControl1 As System.Windows.Controls.TabControl
    Friend WithEvents Limits_User_Grid As System.Windows.Controls.Grid
    Friend WithEvents Border1 As System.Windows.Controls.Border
    Friend WithEvents WrapPanel1 As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel01 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_loginname As System.Windows.Controls.Label
    Friend WithEvents TextBox_LoginName As System.Windows.Controls.TextBox
    Friend WithEvents ComboBox_LoginName As System.Windows.Controls.ComboBox
    Friend WithEvents Label_password As System.Windows.Controls.Label
    Friend WithEvents PasswordBox1 As System.Windows.Controls.PasswordBox
    Friend WithEvents Label_password2 As System.Windows.Controls.Label
    Friend WithEvents PasswordBox2 As System.Windows.Controls.PasswordBox
    Friend WithEvents Label6 As System.Windows.Controls.Label
    Friend WithEvents TextBox_PersonalID As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel2 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_unit As System.Windows.Controls.Label
    Friend WithEvents TextBox_Unit As System.Windows.Controls.TextBox
    Friend WithEvents TextBox2 As System.Windows.Controls.TextBox
    Friend WithEvents TextBox3 As System.Windows.Controls.TextBox
    Friend WithEvents Label_partment As System.Windows.Controls.Label
    Friend WithEvents CreateTimeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Button_AddGroup As System.Windows.Controls.Button
    Friend WithEvents Button_DeleGroup As System.Windows.Controls.Button
    Friend WithEvents Button_MGroup As System.Windows.Controls.Button
    Friend WithEvents IDColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SortIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UserIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents GroupIDColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents GreatorIDColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents GreatorNameColumn2 As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' Same as the other template column: sorting on it needs SortMemberPath, since the cell
    ''' content comes from the template.
    ''' </summary>
    Friend WithEvents CreateTimeColumn1 As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents TextBlock1 As System.Windows.Controls.TextBlock
    Friend WithEvents Button_MGroup_exit As System.Windows.Controls.Button
    Friend WithEvents Limits_GroupGrid_1 As System.Windows.Controls.Grid
    Friend WithEvents DataGridTextColumn3 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn4 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn5 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn6 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn7 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Button_AddNewLimits As System.Windows.Controls.Button
    Friend WithEvents Button_DelectLimits As System.Windows.Controls.Button
    Friend WithEvents Button_UserLimits As System.Windows.Controls.Button
    Friend WithEvents DataGridTextColumn8 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn9 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn10 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn11 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn12 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn13 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TextBox_ActionGroupRelation_ID As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ActionGroupRelation_ActionID As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ActionGroupRelation_ActionName As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ActionGroupRelation_ActionDescription As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ActionGroupRelation_GroupID As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ActionGroupRelation_GroupName As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ActionGroupRelation_GroupDescription As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ActionGroupRelation_GreatorName As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ActionGroupRelation_CreatTime As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ActionGroupRelation_CreatrID As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ActionGroupRelation_ActionTag As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ActionID As System.Windows.Controls.TextBox
    Friend WithEvents TextBlock2 As System.Windows.Controls.TextBlock
    Friend WithEvents TabItem_LimitsGroupManger As System.Windows.Controls.TabItem
    Friend WithEvents Grid1 As System.Windows.Controls.Grid
    Friend WithEvents Limits_GroupDataGrid1 As System.Windows.Controls.DataGrid
    Friend WithEvents GroupIDColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SortIDColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents GroupNmaeColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents GroupDescriptionColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents GreatorIDColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents GreatorNameColumn3 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CreateTimeColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents WrapPanel5 As System.Windows.Controls.WrapPanel
    Friend WithEvents Button_AddNewGroup As System.Windows.Controls.Button
    Friend WithEvents Image7 As System.Windows.Controls.Image
    Friend WithEvents Button_EditGroup As System.Windows.Controls.Button
    Friend WithEvents image8 As System.Windows.Controls.Image
    Friend WithEvents Button_SaveGroup As System.Windows.Controls.Button
    Friend WithEvents image9 As System.Windows.Controls.Image
    Friend WithEvents Button_CancelGroup As System.Windows.Controls.Button
    Friend WithEvents image10 As System.Windows.Controls.Image
    Friend WithEvents Button_DelectGroup As System.Windows.Controls.Button
    Friend WithEvents image11 As System.Windows.Controls.Image
    Friend WithEvents Border2 As System.Windows.Controls.Border
    Friend WithEvents WrapPanel6 As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel7 As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel11 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label1 As System.Windows.Controls.Label
    Friend WithEvents TextBox_Group_Name As System.Windows.Controls.TextBox
    Friend WithEvents Label2 As System.Windows.Controls.Label
    Friend WithEvents TextBox_Group_Description As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel12 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBox_Group_GreatorName As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_Group_CreateTime As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_Group_ID As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_Group_CreatorID As System.Windows.Controls.TextBox
    Friend WithEvents TabItem_LimitsManger As System.Windows.Controls.TabItem
    Friend WithEvents Limits_ActionDataGrid1 As System.Windows.Controls.DataGrid
    Friend WithEvents ActionNameColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ActionIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SortIDColumn3 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ActionDescriptionColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ActionColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ViewModeColumn As System.Windows.Controls.DataGridCheckBoxColumn
    Friend WithEvents ActionColumnIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Select_TempColumn As System.Windows.Controls.DataGridCheckBoxColumn
    Friend WithEvents WrapPanel8 As System.Windows.Controls.WrapPanel
    Friend WithEvents Button_Limits_AddNew As System.Windows.Controls.Button
    Friend WithEvents Image12 As System.Windows.Controls.Image
    Friend WithEvents Button_Limits_Edit As System.Windows.Controls.Button
    Friend WithEvents image13 As System.Windows.Controls.Image
    Friend WithEvents Button_Limits_Save As System.Windows.Controls.Button
    Friend WithEvents image14 As System.Windows.Controls.Image
    Friend WithEvents Button_Limits_Cancel As System.Windows.Controls.Button
    Friend WithEvents image15 As System.Windows.Controls.Image
    Friend WithEvents Button_Limits_Delect As System.Windows.Controls.Button
    Friend WithEvents image16 As System.Windows.Controls.Image
    Friend WithEvents Border3 As System.Windows.Controls.Border
    Friend WithEvents WrapPanel9 As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel10 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label3 As System.Windows.Controls.Label
    Friend WithEvents TextBox_Limits_Name As System.Windows.Controls.TextBox
    Friend WithEvents Label4 As System.Windows.Controls.Label
    Friend WithEvents TextBox_Limits_Description As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel14 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label5 As System.Windows.Controls.Label
    Friend WithEvents TextBox_Limits_Action As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel_Action As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBox_Limits_ActionID As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_Limits_ActionViewMode As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ActionCreatorID1 As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ActionCreatorName1 As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ActionCreateTime As System.Windows.Controls.TextBox

End Class
