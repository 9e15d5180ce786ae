Imports System.Data
Imports System.Printing
Imports System.Data.OleDb
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Windows.Resources
Imports C1.WPF.FlexGrid
Imports C1.WPF.Pdf
Imports TXTextControl
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Management
Imports System.Windows.Threading
Imports C1.C1Excel
Imports System.Drawing.Printing
Imports System.Printing.PrintQueue
Imports System.Drawing
Imports System.Windows.Forms.Keys
Imports System.Windows.Forms.MouseButtons
Imports System.Windows.Forms
Imports System.Web.Services.Protocols
Partial Public Class Page_FZBG_Equipment
    Inherits System.Windows.Controls.Page
    ''' <summary>
    ''' With Declare Auto, the runtime picks the ANSI or Unicode entry point and marshals
    ''' lpszSoundName to match, so callers pass an ordinary String. A nonzero return means the sound
    ''' played and zero means it did not.
    ''' </summary>
    Private Declare Auto Function PlaySound Lib "winmm.dll" _
Alias "PlaySound" (ByVal lpszSoundName As String, _
ByVal hModule As Int32, ByVal dwFlags As Int32) As Int32
    ''' <summary>
    ''' With this flag, lpszSoundName is a path to a wave file, and a relative path resolves against
    ''' the process's current directory.
    ''' </summary>
    Const SND_FILENAME As Int32 = &H20000 ' name is a file name 
    ''' <summary>
    ''' Use SND_FILENAME or SND_ALIAS, not both, since each flag says how lpszSoundName is read: as
    ''' a file path or as the name of a registered system sound.
    ''' </summary>
    Const SND_ALIAS As Int32 = &H10000 ' name is an alias name 
    ''' <summary>
    ''' SND_SYNC is zero, so Or-ing it in changes nothing: SND_FILENAME Or SND_SYNC is still
    ''' &amp;H20000. With no asynchronous flag, the call blocks its thread until the sound ends, and
    ''' that is the UI thread when it is called from an event handler.
    ''' </summary>
    Const SND_SYNC As Int32 = &H0 ' play synchronously (default) 


    Dim basic As DataSet
    ''' <summary>
    ''' An unassigned DateTime holds DateTime.MinValue, not Nothing, so a check for "not yet set"
    ''' has to compare against that value.
    ''' </summary>
    Dim abc As DateTime
    ''' <summary>
    ''' After the adapter's SelectCommand changes, call RefreshSchema on this builder so the
    ''' commands it generates match the new query.
    ''' </summary>
    Dim builder As OleDbCommandBuilder

    Dim EquipmentName As String

    '--------------权限管理
    Dim Limits_Addnew As Boolean            '新增权限
    ''' <summary>
    ''' Boolean fields start as False, so this flag and the add flag above deny their right until
    ''' something sets them from the user's permissions.
    ''' </summary>
    Dim Limits_Edit As Boolean              '编辑权限
    Dim Limits_Delete As Boolean            '删除权限
    Dim Limits_View As Boolean              '查看权限
    Dim Limits_Print As Boolean             '打印权限
    Dim Limits_Statistics As Boolean        '统计权限

    Dim cdo As Class_DataOpt
    Dim dtMenu As DataTable
    Dim dtOperate As DataTable
    Dim daSet As DataSet
    Dim Read_The_Net_Type As String      '用于打开不同的报表


    '-----遥控相关


    Dim daset_sl As DataSet
    Dim builder_yq As OleDbCommandBuilder

    ''' <summary>
    ''' Every control field spells out System.Windows.Controls because the System.Windows.Forms and
    ''' System.Drawing imports bring in types with the same short names, such as TextBox, Label,
    ''' Button, ComboBox, CheckBox, RadioButton, DataGrid, ToolBar, TabControl and Image. A short
    ''' name here would be ambiguous and would not compile.
    ''' </summary>
    Friend WithEvents grid_ad As System.Windows.Controls.Grid
    
    Friend WithEvents Border1 As System.Windows.Controls.Border
    
    Friend WithEvents Label1 As System.Windows.Controls.Label
    
    Friend WithEvents TabControl1 As System.Windows.Controls.TabControl
    
    Friend WithEvents TabItem1 As System.Windows.Controls.TabItem
    
    Friend WithEvents EquipmentDataGrid As System.Windows.Controls.DataGrid
    
    Friend WithEvents IdColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents NameColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents ModelColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents NumberColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents PurposeColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents ParameterColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents Buy_dateColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents Dumping_dateColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents VenderColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents LinkmanColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents TelColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents PriceColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DeployColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents AccessoryColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents AgentColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents Repair_recordColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn11 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn12 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn13 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn14 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn15 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn16 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn17 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn18 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridCheckBoxColumn1 As System.Windows.Controls.DataGridCheckBoxColumn
    
    Friend WithEvents DataGridTextColumn19 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn20 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn21 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn22 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn23 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn24 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents Border4 As System.Windows.Controls.Border
    
    Friend WithEvents Equipment_ManagementDataGrid As System.Windows.Controls.DataGrid
    
    Friend WithEvents EquipmentNameColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents EquipmentNumberColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents EM_IDColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents Group_NOColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents StateGetPersonColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents OutPersonColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents InPersonColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents TestingPersonnelColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents EquipmentAdministratorColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents RemarksColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DetectionUnit_CodeColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DetectionUnitColumn As System.Windows.Controls.DataGridTextColumn
    
    ''' <summary>
    ''' Like the in-use column, this state column is a check box, so its source must be Boolean. The
    ''' in-state column next to it is plain text and takes any value.
    ''' </summary>
    Friend WithEvents StateColumn As System.Windows.Controls.DataGridCheckBoxColumn
    
    Friend WithEvents InStateColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents StateDescribeColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents Border7 As System.Windows.Controls.Border
    
    Friend WithEvents WrapPanel14 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents WrapPanel1 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label29 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_DepartMent As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_DepartMent As System.Windows.Controls.ComboBox
    
    Friend WithEvents Label37 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox1 As System.Windows.Controls.TextBox
    
    Friend WithEvents Label38 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_OutPerson_ As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_OutPerson_ As System.Windows.Controls.ComboBox
    
    Friend WithEvents WrapPanel6 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label39 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_UnitNameOrSiteName As System.Windows.Controls.TextBox
    
    Friend WithEvents Button_GetSave As System.Windows.Controls.Button
    
    Friend WithEvents imagen11 As System.Windows.Controls.Image
    
    Friend WithEvents TextBox_GetID As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_GetEquipmentID As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_GetGroup As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_GetPerson As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_GetTime As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_GetEquipmentName As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_GetEquipmentNumber As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_GetDetectionUnit As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_GetDetectionUnit_Code As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_GetState As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_PanDuanID As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_GetOutPerson As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_Barcode As System.Windows.Controls.TextBox
    
    Friend WithEvents TabItem3 As System.Windows.Controls.TabItem
    
    Friend WithEvents Grid2 As System.Windows.Controls.Grid
    
    Friend WithEvents Border6 As System.Windows.Controls.Border
    
    Friend WithEvents Equipment_ManagementDataGrid1 As System.Windows.Controls.DataGrid
    
    Friend WithEvents DataGridTextColumn49 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn50 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn51 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn52 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn53 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn54 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn55 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn60 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn61 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn62 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn63 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn64 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridCheckBoxColumn3 As System.Windows.Controls.DataGridCheckBoxColumn
    
    Friend WithEvents DataGridTextColumn65 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn66 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents Border5 As System.Windows.Controls.Border
    
    Friend WithEvents ScrollViewer2 As System.Windows.Controls.ScrollViewer
    
    Friend WithEvents WrapPanel16 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents WrapPanel17 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents RadioButton_Out As System.Windows.Controls.RadioButton
    
    Friend WithEvents RadioButton_In As System.Windows.Controls.RadioButton
    
    Friend WithEvents Label30 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_OutIn_DepartMent As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_OutIn_DepartMent As System.Windows.Controls.ComboBox
    
    Friend WithEvents CheckBox_All As System.Windows.Controls.CheckBox
    
    Friend WithEvents TextBlock1 As System.Windows.Controls.TextBlock
    
    Friend WithEvents TextBlock_State As System.Windows.Controls.TextBlock
    
    Friend WithEvents WrapPanel_Out As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label31 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_OutPerson As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_OutPerson As System.Windows.Controls.ComboBox
    
    Friend WithEvents Label32 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_OutPersonTime As System.Windows.Controls.TextBox
    
    Friend WithEvents Label33 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_OutAdministrator As System.Windows.Controls.TextBox
    
    Friend WithEvents Button_Out_Seave As System.Windows.Controls.Button
    
    Friend WithEvents imagen12 As System.Windows.Controls.Image
    
    Friend WithEvents Label40 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_OutBarCode As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel_In As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label34 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_InPerson As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_InPerson As System.Windows.Controls.ComboBox
    
    Friend WithEvents Label35 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_InPersonTime As System.Windows.Controls.TextBox
    
    Friend WithEvents Label36 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_InAdministrator As System.Windows.Controls.TextBox
    
    Friend WithEvents Button_InSave As System.Windows.Controls.Button
    
    Friend WithEvents imagen13 As System.Windows.Controls.Image
    
    Friend WithEvents Label42 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_IntBarCode As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_InPerson1 As System.Windows.Controls.TextBox
    
    Friend WithEvents TabItem4 As System.Windows.Controls.TabItem
    
    Friend WithEvents grid3 As System.Windows.Controls.Grid

End Class
