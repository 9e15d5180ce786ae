Imports C1.WPF.FlexGrid
Imports C1.WPF
Imports System.Data
Imports System.Data.SqlClient
Imports System.Guid
Imports Microsoft.Win32
Imports Microsoft.Office.Interop
Imports System.Printing
Imports System.Windows.Xps
Imports System.Windows.Xps.Packaging
Imports System.Windows
Imports System.Windows.Forms
Imports Microsoft.Reporting.WinForms
Imports System.Security.Cryptography
Imports Microsoft.Win32.Registry
Imports System.Data.OleDb
Imports System.Management
Imports System.ServiceProcess
Imports System.Windows.Ink

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window

    ''' <summary>
    ''' Window resolves to the WPF type, since System.Windows.Forms has no Window class. Names such
    ''' as MessageBox, Application and Clipboard exist in both imported namespaces and must be
    ''' qualified.
    ''' </summary>
    Dim LoadWindow As Window
    Dim isaddoredit As String
    Dim connstring As String
    ''' <summary>
    ''' There are four connection, command and adapter triples. A SqlConnection without multiple
    ''' active result sets allows only one open data reader at a time, so a reader left open on one
    ''' connection does not stop commands on another.
    ''' </summary>
    Dim conn1 As SqlConnection
    Dim command1 As SqlCommand
    ''' <summary>
    ''' SqlDataAdapter.Fill opens a closed connection and closes it again afterwards, but it leaves
    ''' an already open connection open.
    ''' </summary>
    Dim ada1 As SqlDataAdapter
    Dim conn2 As SqlConnection
    Dim command2 As SqlCommand
    Dim ada2 As SqlDataAdapter

    Dim conn3 As SqlConnection
    Dim command3 As SqlCommand
    Dim ada3 As SqlDataAdapter


    Dim conn4 As SqlConnection
    Dim command4 As SqlCommand
    Dim ada4 As SqlDataAdapter
    Dim ReportTitleName As String
    Public FileType As String
    ''' <summary>
    ''' This field has the same SqlConnection type as conn1 to conn4, but it is separate from them,
    ''' so opening or closing it does not affect those connections.
    ''' </summary>
    Private conn As System.Data.SqlClient.SqlConnection
    Public SerialNumber_Str As String     '报备编号序列号


    ''' <summary>
    ''' The public fields here are plain strings, so the test date is held as text, not as a
    ''' DateTime. Any caller that holds the window can set them.
    ''' </summary>
    Public TestDate_Str As String    '检测日期
    Public UnitName_Str As String   ' 点源名称
    Public BranchName_Str As String   '企业名称
    Public SiteName_Str As String   '场所名称
    Public ReportType_Str As String   '报告类型

    Dim cdo As Class_DataOpt

    Dim DaSet1 As DataSet
    Dim DaSet2 As DataSet

    ''' <summary>
    ''' Guid is a structure, so these fields can never hold Nothing. Because System.Guid is
    ''' imported, its shared members such as NewGuid can be called in this class without the type
    ''' name.
    ''' </summary>
    Dim SiteID As System.Guid
    Dim ConvertGuid As System.Guid
    Dim SiteYearID As System.Guid
    Dim ConvertGuid1 As System.Guid
    Dim SiteYearID_YH As System.Guid
    Dim ConvertGuid2 As System.Guid

    ''' <summary>
    ''' In Visual Basic one As clause covers every name before it, so all six flags are Boolean.
    ''' Like the two below, they start as False until code assigns them.
    ''' </summary>
    Dim Limits_Addnew As Boolean
    Dim Limits_Delete As Boolean
    Dim Limits_View As Boolean
    Dim Limits_Print As Boolean
    Dim Limits_Statistics As Boolean
    Dim Limits_sh As Boolean

    ''' <summary>
    ''' Both names are Boolean through the shared As clause and start as False.
    ''' </summary>
    Dim Limits_QZ, Limits_LQ As Boolean


    Dim current_temp_type As String

    Dim the_times_item As Integer

    Dim the_times_hiden As Integer


    Dim DaSet_ReTestItem As DataSet
    Dim DaSet_ReTestHiddenDanger As DataSet

    Dim dada_tt As DataSet
    Dim Msg As String
    ''' <summary>
    ''' DateTime is a structure, so this field starts at DateTime.MinValue rather than Nothing, and
    ''' comparing it with Nothing using = tests for that same value.
    ''' </summary>
    Dim the_date As DateTime
    Dim the_value As Integer

    Dim dada_item_yh As DataSet
    Private builder_yh As System.Data.OleDb.OleDbCommandBuilder

    ''' <summary>
    ''' Both are Integer through the shared As clause and start at zero.
    ''' </summary>
    Dim col, row As Integer

    ''' <summary>
    ''' Controls are declared with full namespaces because System.Windows.Forms is also imported, so
    ''' an unqualified TextBox, Label, Button or ComboBox would mean the Windows Forms type.
    ''' WithEvents lets handlers attach through Handles clauses, and assigning a new control to such
    ''' a field moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents Border_main As System.Windows.Controls.Border
    
    Friend WithEvents Grid_main As System.Windows.Controls.Grid
    
    Friend WithEvents Border1 As System.Windows.Controls.Border
    
    Friend WithEvents Label_ReportTitle As System.Windows.Controls.Label
    
    Friend WithEvents Grid1 As System.Windows.Controls.Grid
    
    Friend WithEvents TabControl1 As System.Windows.Controls.TabControl
    
    Friend WithEvents TabItem_BasicInfo As System.Windows.Controls.TabItem
    
    Friend WithEvents Grid2 As System.Windows.Controls.Grid
    
    Friend WithEvents Border_TestBasicInfoMain As System.Windows.Controls.Border
    
    Friend WithEvents Grid4 As System.Windows.Controls.Grid
    
    Friend WithEvents Border5 As System.Windows.Controls.Border
    
    Friend WithEvents Grid5 As System.Windows.Controls.Grid
    
    Friend WithEvents ScrollViewer1 As System.Windows.Controls.ScrollViewer
    
    Friend WithEvents WrapPanel_BasicInfo_Main As System.Windows.Controls.WrapPanel
    
    Friend WithEvents WrapPanel_State As System.Windows.Controls.WrapPanel
    
    Friend WithEvents WrapPanel_State1 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label2 As System.Windows.Controls.Label
    
    Friend WithEvents MenuItem_RBarCode As System.Windows.Controls.MenuItem
    
    Friend WithEvents TextBox_ReportState As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_ApprovalState As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_testmark As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_UploadTag As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_Choice As System.Windows.Controls.TextBox
    
    Friend WithEvents Label4 As System.Windows.Controls.Label
    
    Friend WithEvents Button_Submit As System.Windows.Controls.Button
    
    Friend WithEvents ContexMenu_SyncFlowState As System.Windows.Controls.MenuItem
    
    Friend WithEvents ContexMenu_ClearFlowState As System.Windows.Controls.MenuItem
    
    Friend WithEvents Button_FlowView As System.Windows.Controls.Button
    
    Friend WithEvents WrapPanel_State2 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label78 As System.Windows.Controls.Label
    
    Friend WithEvents Label79 As System.Windows.Controls.Label
    
    Friend WithEvents Label74 As System.Windows.Controls.Label
    
    Friend WithEvents Label75 As System.Windows.Controls.Label
    
    Friend WithEvents Label76 As System.Windows.Controls.Label
    
    Friend WithEvents Label72 As System.Windows.Controls.Label
    
    Friend WithEvents Label73 As System.Windows.Controls.Label
    
    Friend WithEvents WrapPanel_State3 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label71 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox3 As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox4 As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox5 As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox6 As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox7 As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox8 As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox9 As System.Windows.Controls.TextBox
    
    Friend WithEvents Border_fx As System.Windows.Controls.Border
    
    Friend WithEvents TextBlock_fx As System.Windows.Controls.TextBlock
    
    Friend WithEvents WrapPanel_Line1 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents WrapPanel_BasicInfo_1 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents WrapPanel01 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label8 As System.Windows.Controls.Label
    
    Friend WithEvents Button_UnitFind As System.Windows.Controls.Button
    
    Friend WithEvents Label9 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_Industry_Type As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel02 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label10 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_BranchName As System.Windows.Controls.TextBox
    
    Friend WithEvents Label11 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_branch_Type As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel03 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label12 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_SiteName As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_SiteID As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel04 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label45 As System.Windows.Controls.Label
    
    Friend WithEvents WrapPanel08 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label23 As System.Windows.Controls.Label
    
    Friend WithEvents Label83 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_BrContactPerson As System.Windows.Controls.TextBox
    
    Friend WithEvents Label24 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_BrContactPerson_TEL As System.Windows.Controls.TextBox
    
    Friend WithEvents Label25 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_BrContactPerson_TEL1 As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel09 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label226 As System.Windows.Controls.Label
    
    Friend WithEvents Label84 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_BrSafetyOfficer As System.Windows.Controls.TextBox
    
    Friend WithEvents Label227 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_BrSafetyOfficer_TEL As System.Windows.Controls.TextBox
    
    Friend WithEvents Label228 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_BrSafetyOfficer_TEL1 As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel_Line2 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents WrapPanel_BasicInfo_2 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents WrapPanel11 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label26 As System.Windows.Controls.Label
    
    Friend WithEvents Label82 As System.Windows.Controls.Label
    
    Friend WithEvents DatePicker_TestDate As System.Windows.Controls.DatePicker
    
    Friend WithEvents Label6 As System.Windows.Controls.Label
    
    Friend WithEvents Label96 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_Validdate As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_addnewoperator As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_Validdate As System.Windows.Controls.ComboBox
    
    Friend WithEvents DatePicker_Validdate As System.Windows.Controls.DatePicker
    
    Friend WithEvents TextBox_addStartime As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_addstoptime As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_addcomputer As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel9 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label31 As System.Windows.Controls.Label
    
    Friend WithEvents Label86 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_TestNature As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_TestNature As System.Windows.Controls.ComboBox
    
    Friend WithEvents Label30 As System.Windows.Controls.Label
    
    Friend WithEvents Label95 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_TestResult As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_TestResult As System.Windows.Controls.ComboBox
    
    Friend WithEvents Label36 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_Account As System.Windows.Controls.TextBox
    
    Friend WithEvents Button_Account As System.Windows.Controls.Button
    
    Friend WithEvents WrapPanel12 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label28 As System.Windows.Controls.Label
    
    Friend WithEvents Label87 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_DangerNotice As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_DangerNotice As System.Windows.Controls.ComboBox
    
    Friend WithEvents Label29 As System.Windows.Controls.Label
    
    Friend WithEvents Label94 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_FJ_number As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_FJ_number As System.Windows.Controls.ComboBox
    
    Friend WithEvents Label3 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_LastRecheckDate As System.Windows.Controls.TextBox
    
    Friend WithEvents DatePicker_LastRecheckDate As System.Windows.Controls.DatePicker
    
    Friend WithEvents WrapPanel15 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label33 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_WeatherState As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_WeatherState As System.Windows.Controls.ComboBox
    
    Friend WithEvents Label34 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_SoilState As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_SoilState As System.Windows.Controls.ComboBox
    
    Friend WithEvents Label35 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox34 As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel14 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label32 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_TestCondition As System.Windows.Controls.TextBox
    
    Friend WithEvents Button_image As System.Windows.Controls.Button
    
    Friend WithEvents Button_cad As System.Windows.Controls.Button
    
    Friend WithEvents Button_Originalrecords As System.Windows.Controls.Button
    
    Friend WithEvents WrapPanel16 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label37 As System.Windows.Controls.Label
    
    Friend WithEvents Label88 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_TestBasis As System.Windows.Controls.TextBox
    
    Friend WithEvents Button_Standard As System.Windows.Controls.Button
    
    Friend WithEvents WrapPanel17 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label38 As System.Windows.Controls.Label
    
    Friend WithEvents Label89 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_TestEquipment As System.Windows.Controls.TextBox
    
    Friend WithEvents Button_TestEquipment As System.Windows.Controls.Button
    
    Friend WithEvents WrapPanel18 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label39 As System.Windows.Controls.Label
    
    Friend WithEvents Label90 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_TestPeroration As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_TestConcluson As System.Windows.Controls.ComboBox
    
    Friend WithEvents WrapPanel19 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label40 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_Jianyi As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel20 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label41 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_Notes As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel21 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label42 As System.Windows.Controls.Label
    
    Friend WithEvents Label91 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_TestPopedom As System.Windows.Controls.TextBox
    
    Friend WithEvents Label43 As System.Windows.Controls.Label
    
    Friend WithEvents Label92 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_TestHead As System.Windows.Controls.TextBox
    
    Friend WithEvents Label44 As System.Windows.Controls.Label
    
    Friend WithEvents Label93 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_TestPerson As System.Windows.Controls.TextBox
    
    Friend WithEvents Button_TestPerson As System.Windows.Controls.Button
    
    Friend WithEvents WrapPanel_FlowTime As System.Windows.Controls.WrapPanel
    
    Friend WithEvents WrapPanel_Flow As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label7 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_SubmitTime As System.Windows.Controls.TextBox
    
    Friend WithEvents Label13 As System.Windows.Controls.Label
    
    Friend WithEvents Label66 As System.Windows.Controls.Label
    
    Friend WithEvents Label67 As System.Windows.Controls.Label
    
    Friend WithEvents Label68 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_FlowName As System.Windows.Controls.TextBox
    
    Friend WithEvents Label69 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_TimeLimit As System.Windows.Controls.TextBox
    
    Friend WithEvents Label70 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_RemainingProgress As System.Windows.Controls.TextBox
    
    Friend WithEvents Label80 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_ApprovalStateName As System.Windows.Controls.TextBox
    
    Friend WithEvents Border3 As System.Windows.Controls.Border
    
    Friend WithEvents Grid_BasinInfo_Right As System.Windows.Controls.Grid
    
    Friend WithEvents Border6 As System.Windows.Controls.Border
    
    Friend WithEvents Grid10 As System.Windows.Controls.Grid
    
    Friend WithEvents Label52 As System.Windows.Controls.Label
    
    Friend WithEvents Border4 As System.Windows.Controls.Border
    
    Friend WithEvents WrapPanel7 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents WrapPanel4 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label46 As System.Windows.Controls.Label
    
    Friend WithEvents ComboBox_Filter_1 As System.Windows.Controls.ComboBox
    
    Friend WithEvents WrapPanel5 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label50 As System.Windows.Controls.Label
    
    Friend WithEvents ComboBox_Filter_2 As System.Windows.Controls.ComboBox
    
    Friend WithEvents WrapPanel6 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label51 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_Filter As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel2 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents CheckBox1 As System.Windows.Controls.CheckBox
    
    Friend WithEvents Button_Filter As System.Windows.Controls.Button
    
    Friend WithEvents Border7 As System.Windows.Controls.Border
    
    Friend WithEvents Grid13 As System.Windows.Controls.Grid
    
    Friend WithEvents FLJC_BasicInformationDataGrid As System.Windows.Controls.DataGrid
    
    Friend WithEvents UnitNameColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents wrapPanel29 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents button_first As System.Windows.Controls.Button
    
    Friend WithEvents imagen1 As System.Windows.Controls.Image
    
    Friend WithEvents Button_previous As System.Windows.Controls.Button
    
    Friend WithEvents imagen2 As System.Windows.Controls.Image
    
    Friend WithEvents Border_Count As System.Windows.Controls.Border
    
    Friend WithEvents wrapPanel30 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents TextBox_dq As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBlock_zong1 As System.Windows.Controls.TextBlock
    
    Friend WithEvents TextBlock_zong As System.Windows.Controls.TextBlock
    
    Friend WithEvents button_next As System.Windows.Controls.Button
    
    Friend WithEvents imagen3 As System.Windows.Controls.Image
    
    Friend WithEvents button_last As System.Windows.Controls.Button
    
    Friend WithEvents imagen4 As System.Windows.Controls.Image
    
    Friend WithEvents button_AddNew As System.Windows.Controls.Button
    
    Friend WithEvents imagen5 As System.Windows.Controls.Image
    
    Friend WithEvents button_edit As System.Windows.Controls.Button
    
    Friend WithEvents imagen6 As System.Windows.Controls.Image
    
    Friend WithEvents button_save As System.Windows.Controls.Button
    
    Friend WithEvents imagen7 As System.Windows.Controls.Image
    
    Friend WithEvents button_cancel As System.Windows.Controls.Button
    
    Friend WithEvents imagen8 As System.Windows.Controls.Image
    
    Friend WithEvents button_dele As System.Windows.Controls.Button
    
    Friend WithEvents imagen9 As System.Windows.Controls.Image
    
    Friend WithEvents button_Copy As System.Windows.Controls.Button
    
    Friend WithEvents button_report_xcjl As System.Windows.Controls.Button
    
    Friend WithEvents imagen10 As System.Windows.Controls.Image
    
    Friend WithEvents button_BasicInfoLog As System.Windows.Controls.Button
    
    Friend WithEvents imagen11 As System.Windows.Controls.Image
    
    Friend WithEvents button_Find As System.Windows.Controls.Button
    
    Friend WithEvents button_SYNC_Files As System.Windows.Controls.Button
    
    Friend WithEvents imagen12 As System.Windows.Controls.Image
    
    Friend WithEvents Button_exit As System.Windows.Controls.Button
    
    Friend WithEvents imagen13 As System.Windows.Controls.Image
    
    Friend WithEvents TabItem_TestItemInput As System.Windows.Controls.TabItem
    
    Friend WithEvents border9 As System.Windows.Controls.Border
    
    Friend WithEvents Grid_Datainput As System.Windows.Controls.Grid
    
    Friend WithEvents Border_TestItemImputType As System.Windows.Controls.Border
    
    Friend WithEvents WrapPanel25 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents RadioButton_TestItemInput_template As System.Windows.Controls.RadioButton
    
    Friend WithEvents RadioButton_TestItemInput_LastYearData As System.Windows.Controls.RadioButton
    
    Friend WithEvents ComboBox_TestDate As System.Windows.Controls.ComboBox
    
    Friend WithEvents TextBox_SiteYear As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_LastSerialnumber As System.Windows.Controls.TextBox
    
    Friend WithEvents TabControl_TestItemInput As System.Windows.Controls.TabControl
    
    Friend WithEvents TabItem_TestItemDataTemplate As System.Windows.Controls.TabItem
    
    Friend WithEvents the_template As System.Windows.Controls.Grid
    
    Friend WithEvents Border_TestItemMain As System.Windows.Controls.Border
    
    Friend WithEvents TempLate_FLDQJC_DataGrid As System.Windows.Controls.DataGrid
    
    Friend WithEvents WrapPanel_templatereport_Input As System.Windows.Controls.WrapPanel
    
    Friend WithEvents WrapPanel1 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents TextBox_ItemId_T As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_ItemCategory2_T As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_TestItem_T As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_TestStandard_T As System.Windows.Controls.TextBox
    
    Friend WithEvents comboBox_TestStandard_T As System.Windows.Controls.ComboBox
    
    Friend WithEvents TextBox_MeasureValue_T As System.Windows.Controls.TextBox
    
    Friend WithEvents comboBox_MeasureValue_T As System.Windows.Controls.ComboBox
    
    Friend WithEvents TextBox_TestItemUnit_T As System.Windows.Controls.TextBox
    
    Friend WithEvents comboBox_TestItemUnit_T As System.Windows.Controls.ComboBox
    
    Friend WithEvents Button_TestItemDetail_T As System.Windows.Controls.Button
    
    Friend WithEvents WrapPanel_Notes1 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents TextBlock11 As System.Windows.Controls.TextBlock
    
    Friend WithEvents WrapPanel22 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Button_TestItemSave_T As System.Windows.Controls.Button
    
    Friend WithEvents Button_TestItem_dele_T As System.Windows.Controls.Button
    
    Friend WithEvents Button_TestItemADD_T As System.Windows.Controls.Button
    
    Friend WithEvents Button_TestItemCheck_T As System.Windows.Controls.Button
    
    Friend WithEvents TextBox_TemplateTag_T As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_TestItemID As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_TestItemHight_T As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_IsCalculatedHeight_T As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_ItemEnvironment_T As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_IsCalculatedEnvironment_T As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_ChargeUnitPrice_T As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_ChargeUnit_T As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_ChargeStandard_T As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_ChargeStandardID_T As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_ChargeItem_T As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_ChargeTag_T As System.Windows.Controls.TextBox
    
    Friend WithEvents TabItem_TempItemLastData As System.Windows.Controls.TabItem
    
    Friend WithEvents Grid9 As System.Windows.Controls.Grid
    
    Friend WithEvents Border2 As System.Windows.Controls.Border
    
    Friend WithEvents FLDQJC_TestItemLastYearDataGrid As System.Windows.Controls.DataGrid
    
    Friend WithEvents DataGridTextColumn13 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn14 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn15 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn16 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn17 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn18 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents WrapPanel24 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents WrapPanel_Notes2 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents TextBlock12 As System.Windows.Controls.TextBlock
    
    Friend WithEvents WrapPanel27 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Button_TestItemSave_L As System.Windows.Controls.Button
    
    Friend WithEvents TextBox_TemplateTag_L As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_TestItemID_L As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_ItemID As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_Serialnumber_Last As System.Windows.Controls.TextBox
    
    Friend WithEvents TabItem_TestItemEdit As System.Windows.Controls.TabItem
    
    Friend WithEvents Border_TestItemEdit As System.Windows.Controls.Border
    
    Friend WithEvents FLDQJC_TestItme1 As System.Windows.Controls.ContextMenu
    
    Friend WithEvents FLDQJC_TestItem_Add1 As System.Windows.Controls.MenuItem
    
    Friend WithEvents FLDQJC_TestItem_Add2 As System.Windows.Controls.MenuItem
    
    Friend WithEvents FLDQJC_TestItem_Copy_Add1 As System.Windows.Controls.MenuItem
    
    Friend WithEvents FLDQJC_TestItem_Dele1 As System.Windows.Controls.MenuItem
    
    Friend WithEvents WrapPanel3 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents ComboBox_TestStandard_M As System.Windows.Controls.ComboBox
    
    Friend WithEvents ComboBox_MeasureValue_M As System.Windows.Controls.ComboBox
    
    Friend WithEvents ComboBox_TestItemUnit_M As System.Windows.Controls.ComboBox
    
    Friend WithEvents TextBox_TestItemID_ADD As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_Serialnumber_add As System.Windows.Controls.TextBox
    
    Friend WithEvents Button_TestItemEdit_Charge As System.Windows.Controls.Button
    
    Friend WithEvents WrapPanel_Notes As System.Windows.Controls.WrapPanel
    
    Friend WithEvents TextBlock1 As System.Windows.Controls.TextBlock
    
    Friend WithEvents WrapPanel13 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Button_TestItem_dele_M As System.Windows.Controls.Button
    
    Friend WithEvents Button_TestItemCheck_M As System.Windows.Controls.Button
    
    Friend WithEvents Button_TestItem_SyncCharge As System.Windows.Controls.Button
    
    Friend WithEvents TextBox_TestItemHight As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_IsCalculatedHeight As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_ItemEnvironment As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_IsCalculatedEnvironment As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_ChargeUnitPrice As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_ChargeUnit As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_ChargeStandard As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_ChargeStandardID As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_ChargeItem As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_ChargeTag As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_SiteYear_M As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_EntyPersonnel_M As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_CreatTime_M As System.Windows.Controls.TextBox
    
    Friend WithEvents TabItem_TestItemYHInput As System.Windows.Controls.TabItem
    
    Friend WithEvents Grid_YH As System.Windows.Controls.Grid
    
    Friend WithEvents Border_YH_Right As System.Windows.Controls.Border
    
    Friend WithEvents Grid3 As System.Windows.Controls.Grid
    
    Friend WithEvents WrapPanel10 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents RadioButton1 As System.Windows.Controls.RadioButton
    
    Friend WithEvents RadioButton_TestHiddenDanger_Item As System.Windows.Controls.RadioButton
    
    Friend WithEvents ComboBox_Date As System.Windows.Controls.ComboBox
    
    Friend WithEvents TextBox_TestHiddenDanger_Serialnumber As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox1 As System.Windows.Controls.ComboBox
    
    Friend WithEvents TextBox2 As System.Windows.Controls.TextBox
    
    ''' <summary>
    ''' This is the Windows Forms viewer type, not a WPF control, so it can appear in the window
    ''' only through the host above.
    ''' </summary>
    Friend WithEvents ReportViewer As Microsoft.Reporting.WinForms.ReportViewer
    
    Friend WithEvents Border8 As System.Windows.Controls.Border
    
    Friend WithEvents Grid11 As System.Windows.Controls.Grid
    
    Friend WithEvents DataGrid1 As System.Windows.Controls.DataGrid
    
    Friend WithEvents DataGridTextColumn19 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents Border10 As System.Windows.Controls.Border
    
    Friend WithEvents Grid12 As System.Windows.Controls.Grid
    
    Friend WithEvents Button4 As System.Windows.Controls.Button
    
    Friend WithEvents Button1 As System.Windows.Controls.Button
    
    Friend WithEvents TabItem_XCJL As System.Windows.Controls.TabItem
    
    Friend WithEvents TabItem_Main As System.Windows.Controls.TabItem
    
    Friend WithEvents Grid6 As System.Windows.Controls.Grid
    
    Friend WithEvents Image_reportimage As System.Windows.Controls.Image
    
    Friend WithEvents Grid8 As System.Windows.Controls.Grid
    
    Friend WithEvents Public_OperationRecordDataGrid As System.Windows.Controls.DataGrid
    
    Friend WithEvents IDColumn1 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents SortIDColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents ReportIDColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents SerialNumberColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents BusinessTypeColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents BusinessType1Column As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents OperationTypeColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents OperationContentColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents _OperatorColumn As System.Windows.Controls.DataGridTextColumn
    
    ''' <summary>
    ''' A template column has no Binding of its own. Sorting on it needs SortMemberPath, and copying
    ''' needs ClipboardContentBinding, unlike the text columns around it.
    ''' </summary>
    Friend WithEvents StartTimeColumn As System.Windows.Controls.DataGridTemplateColumn
    
    ''' <summary>
    ''' The same rule applies here as for the start-time column.
    ''' </summary>
    Friend WithEvents StopTimeColumn As System.Windows.Controls.DataGridTemplateColumn
    
    Friend WithEvents ComputerColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents NotesColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents BeforeStateColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents AfterStateColumn As System.Windows.Controls.DataGridTextColumn

End Class
