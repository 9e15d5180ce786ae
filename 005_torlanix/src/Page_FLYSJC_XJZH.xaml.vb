Imports System.Windows.Controls
Imports System.Data.SqlClient
Imports System.Data.OleDb

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Page_FLYSJC_XJZH
    Inherits Page
    Implements System.Windows.Markup.IComponentConnector

    ''' <summary>
    ''' Shared, so every instance of this page sees one value at once; a second open page writing it
    ''' changes what the first one reads.
    ''' </summary>
    Public Shared _SQL As String


    ''' <summary>
    ''' Dim at class level is Private in Visual Basic, the same as the neighbouring fields.
    ''' </summary>
    Dim connstring As String

    ''' <summary>
    ''' Each of the four numbered sets groups a connection, a command, an adapter and a DataSet.
    ''' Because they are fields, an opened connection stays open between calls until Close or
    ''' Dispose is called on it.
    ''' </summary>
    Private conn1 As SqlConnection
    Private command1 As SqlCommand
    Private ada1 As SqlDataAdapter
    ''' <summary>
    ''' A DataSet filled by an adapter is a disconnected copy; edits made in it reach the database
    ''' only through that adapter's Update.
    ''' </summary>
    Private c_ds As DataSet

    Private conn2 As SqlConnection
    Private command2 As SqlCommand
    Private ada2 As SqlDataAdapter
    Private c_ds1 As DataSet

    Private conn3 As SqlConnection
    Private command3 As SqlCommand
    Private ada3 As SqlDataAdapter
    Private c_ds3 As DataSet

    Private conn4 As SqlConnection
    Private command4 As SqlCommand
    Private ada4 As SqlDataAdapter
    Private c_ds4 As DataSet

    Private ReportTitleName As String '报表名称PAGE TITLE


    Private Loadwindow As System.Windows.Window


    Private isaddoredit As String
    Private SerialNumber As String
    Private SerialNumber_save As Integer

    Private FunctionType As String

    Private dt As DataTable

    Private DaSet As DataSet
    Private DaSet1 As DataSet
    Private DaSet2 As DataSet
    ''' <summary>
    ''' Int16 holds -32768 to 32767. With integer overflow checks on, which is the Visual Basic
    ''' default, assigning a count of 40000 throws OverflowException instead of wrapping.
    ''' </summary>
    Private IS_Exist_count As Int16
    Private Test_Year As String
    Private Test_False As String
    Private Test_SerialNumber As String
    Private Copy_ADD As String
    Private ItemName As String
    Public FileType As String
    ''' <summary>
    ''' Booleans default to False, so any permission flag that is not assigned after the page is
    ''' created reads as not granted.
    ''' </summary>
    Private Limits_Addnew As Boolean
    Private Limits_Edit As Boolean
    Private Limits_Delete As Boolean
    Private Limits_View As Boolean
    Private Limits_Print As Boolean
    Private Limits_Statistics As Boolean
    Private Limits_sh As Boolean
    Private Limits_Pz As Boolean
    Private Limits_QZ As Boolean
    Private Limits_LQ As Boolean
    Private strBarCode As String
    Private BusinessSubType_1 As String
    Private ConvertGuid As System.Guid

    Private Read_The_Net_Type As String

    ''' <summary>
    ''' Until it is assigned this holds DateTime.MinValue, not the current date.
    ''' </summary>
    Private the_date As System.DateTime
    Private the_value As Integer

    Private ysjc_bsic As DataSet
    Private test_hiden As DataSet


    Private test_item As DataSet

    Private builder As OleDbCommandBuilder
    Private col As Integer
    Private row As Integer

    Private Personnel_Basic As DataSet
    Private dada_item_yh As DataSet
    Private builder_yh As OleDbCommandBuilder

    ''' <summary>
    ''' Each control field is Nothing until it is assigned. WithEvents makes Handles clauses follow
    ''' the field: assigning another control moves the handlers to it, and assigning Nothing
    ''' detaches them.
    ''' </summary>
    Friend WithEvents Border1 As Border
    Friend WithEvents Label_ReportTitle As Label
    Friend WithEvents Grid1 As Grid
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabItem_BasicInfo As TabItem
    Friend WithEvents Grid2 As Grid
    Friend WithEvents Border_TestBasicInfoMain As Border
    Friend WithEvents Grid4 As Grid
    Friend WithEvents Border5 As Border
    Friend WithEvents Grid5 As Grid
    Friend WithEvents ScrollViewer1 As ScrollViewer
    Friend WithEvents WrapPanel_BasicInfo_Main As WrapPanel
    Friend WithEvents WrapPanel_State As WrapPanel
    Friend WithEvents WrapPanel_State1 As WrapPanel
    Friend WithEvents Label2 As Label
    Friend WithEvents Label_Serialnumber As Label
    Friend WithEvents Menu_BarCodeRepair As MenuItem
    Friend WithEvents TextBox_ReportState As TextBox
    Friend WithEvents TextBox_ReportStateName As TextBox
    Friend WithEvents TextBox_serinumber As TextBox
    Friend WithEvents TextBox_ItemID As TextBox
    Friend WithEvents TextBox_SubprojectID As TextBox
    Friend WithEvents TextBox_SiteID As TextBox
    Friend WithEvents TextBox_DetectionUnit As TextBox
    Friend WithEvents TextBox_ReportTypeName As TextBox
    Friend WithEvents TextBox_TestMark As TextBox
    Friend WithEvents TextBox_detectionunit_code As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Button_Submit As Button
    Friend WithEvents ContexMenu_SyncFlowState As MenuItem
    Friend WithEvents ContexMenu_ClearFlowState As MenuItem
    Friend WithEvents Button_FlowView As Button
    Friend WithEvents WrapPanel_State2 As WrapPanel
    Friend WithEvents Label72 As Label
    Friend WithEvents Label73 As Label
    Friend WithEvents Label74 As Label
    Friend WithEvents Label75 As Label
    Friend WithEvents Label76 As Label
    Friend WithEvents Label77 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents Label65 As Label
    Friend WithEvents WrapPanel_State3 As WrapPanel
    Friend WithEvents Label71 As Label
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents TextBox14 As TextBox
    Friend WithEvents TextBox16 As TextBox
    Friend WithEvents TextBox17 As TextBox
    Friend WithEvents TextBox18 As TextBox
    Friend WithEvents TextBox19 As TextBox
    Friend WithEvents Border_fx As Border
    Friend WithEvents TextBlock_fx As TextBlock
    Friend WithEvents WrapPanel_Line1 As WrapPanel
    Friend WithEvents WrapPanel_BasicInfo_1 As WrapPanel
    Friend WithEvents WrapPanel01 As WrapPanel
    Friend WithEvents Label8 As Label
    Friend WithEvents TextBox_UnitName As TextBox
    Friend WithEvents Button_UnitFind As Button
    Friend WithEvents TextBox_UploadTag As TextBox
    Friend WithEvents TextBox_addnewoperator As TextBox
    Friend WithEvents TextBox_addStartime As TextBox
    Friend WithEvents TextBox_addstoptime As TextBox
    Friend WithEvents TextBox_addcomputer As TextBox
    Friend WithEvents TextBox_TestYear As TextBox
    Friend WithEvents WrapPanel03 As WrapPanel
    Friend WithEvents Label9 As Label
    Friend WithEvents TextBox_ItemDescribe As TextBox
    Friend WithEvents WrapPanel08 As WrapPanel
    Friend WithEvents Label23 As Label
    Friend WithEvents TextBox_BrContactPerson As TextBox
    Friend WithEvents Label24 As Label
    Friend WithEvents TextBox_BrContactPerson_TEL As TextBox
    Friend WithEvents Label25 As Label
    Friend WithEvents TextBox_BrContactPerson_TEL1 As TextBox
    Friend WithEvents WrapPanel_TD As WrapPanel
    Friend WithEvents Label64 As Label
    Friend WithEvents TextBox_TD_TJ As TextBox
    Friend WithEvents WrapPanel05 As WrapPanel
    Friend WithEvents Label15 As Label
    Friend WithEvents TextBox_Province As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents TextBox_City As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents TextBox_District As TextBox
    Friend WithEvents Label78 As Label
    Friend WithEvents Button_Pro As Button
    Friend WithEvents Label18 As Label
    Friend WithEvents TextBox_SiteAddress As TextBox
    Friend WithEvents WrapPanel07 As WrapPanel
    Friend WithEvents Label20 As Label
    Friend WithEvents TextBox_SiteGPS_N As TextBox
    Friend WithEvents Label47 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents TextBox_SiteGPS_E As TextBox
    Friend WithEvents Label48 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents TextBox_SiteGPS_H As TextBox
    Friend WithEvents Label49 As Label
    Friend WithEvents Button_map As Button
    Friend WithEvents Label10 As Label
    Friend WithEvents TextBox_CUnit As TextBox
    Friend WithEvents WrapPanel09 As WrapPanel
    Friend WithEvents Label226 As Label
    Friend WithEvents TextBox_BrSafetyOfficer As TextBox
    Friend WithEvents Label227 As Label
    Friend WithEvents TextBox_BrSafetyOfficer_TEL As TextBox
    Friend WithEvents Label228 As Label
    Friend WithEvents TextBox_BrSafetyOfficer_TEL1 As TextBox
    Friend WithEvents DatePicker_LastRecheckDate As DatePicker
    Friend WithEvents WrapPanel15 As WrapPanel
    Friend WithEvents Label33 As Label
    Friend WithEvents TextBox_WeatherState As TextBox
    Friend WithEvents ComboBox_WeatherState As ComboBox
    Friend WithEvents Label34 As Label
    Friend WithEvents TextBox_SoilState As TextBox
    Friend WithEvents ComboBox_SoilState As ComboBox
    Friend WithEvents Label35 As Label
    Friend WithEvents TextBox34 As TextBox
    Friend WithEvents Label36 As Label
    Friend WithEvents TextBox40 As TextBox
    Friend WithEvents WrapPanel14 As WrapPanel
    Friend WithEvents Label32 As Label
    Friend WithEvents TextBox_TestCondition As TextBox
    Friend WithEvents Button_image As Button
    Friend WithEvents Button_cad As Button
    Friend WithEvents Button_Originalrecords As Button
    Friend WithEvents Button_ReportArchives As Button
    Friend WithEvents WrapPanel16 As WrapPanel
    Friend WithEvents Label37 As Label
    Friend WithEvents TextBox_TestBasis As TextBox
    Friend WithEvents Button_Standard As Button
    Friend WithEvents WrapPanel17 As WrapPanel
    Friend WithEvents Label38 As Label
    Friend WithEvents TextBox_TestEquipment As TextBox
    Friend WithEvents Button_TestEquipment As Button
    Friend WithEvents WrapPanel18 As WrapPanel
    Friend WithEvents Label39 As Label
    Friend WithEvents TextBox_TestPeroration As TextBox
    Friend WithEvents ComboBox_TestConcluson As ComboBox
    Friend WithEvents WrapPanel19 As WrapPanel
    Friend WithEvents Label40 As Label
    Friend WithEvents TextBox_Jianyi As TextBox
    Friend WithEvents TextBox_gpstag As TextBox
    Friend WithEvents WrapPanel20 As WrapPanel
    Friend WithEvents Label41 As Label
    Friend WithEvents TextBox_Notes As TextBox
    Friend WithEvents WrapPanel21 As WrapPanel
    Friend WithEvents Label42 As Label
    Friend WithEvents Label79 As Label
    Friend WithEvents TextBox_TestPopedom As TextBox
    Friend WithEvents Label43 As Label
    Friend WithEvents TextBox_TestHead As TextBox
    Friend WithEvents Label44 As Label
    Friend WithEvents TextBox_TestPerson As TextBox
    Friend WithEvents Button_TestPerson As Button
    Friend WithEvents Label160 As Label
    Friend WithEvents Labe299 As Label
    Friend WithEvents TextBox_TestPopedom1 As TextBox
    Friend WithEvents Label161 As Label
    Friend WithEvents Labe2991 As Label
    Friend WithEvents TextBox_TestPopedom11 As TextBox
    Friend WithEvents Label162 As Label
    Friend WithEvents Labe2992 As Label
    Friend WithEvents TextBox_TestPopedom12 As TextBox
    Friend WithEvents Label163 As Label
    Friend WithEvents Labe2993 As Label
    Friend WithEvents TextBox_TestPopedom13 As TextBox
    Friend WithEvents Label164 As Label
    Friend WithEvents Labe2994 As Label
    Friend WithEvents TextBox_TestPopedom131 As TextBox
    Friend WithEvents WrapPanel271 As WrapPanel
    Friend WithEvents Label99 As Label
    Friend WithEvents Label100 As Label
    Friend WithEvents textBox2 As TextBox
    Friend WithEvents Label165 As Label
    Friend WithEvents Labe2995 As Label
    Friend WithEvents TextBox_TestPopedom132 As TextBox
    Friend WithEvents WrapPanel_FlowTime As WrapPanel
    Friend WithEvents WrapPanel_Flow As WrapPanel
    Friend WithEvents Label7 As Label
    Friend WithEvents TextBox_SubmitTime As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents TextBox_CurrentStatusTag As TextBox
    Friend WithEvents Label66 As Label
    Friend WithEvents TextBox_CurrentStatus As TextBox
    Friend WithEvents Label67 As Label
    Friend WithEvents TextBox_Operator As TextBox
    Friend WithEvents Label68 As Label
    Friend WithEvents TextBox_FlowName As TextBox
    Friend WithEvents Label69 As Label
    Friend WithEvents TextBox_TimeLimit As TextBox
    Friend WithEvents Label70 As Label
    Friend WithEvents TextBox_RemainingProgress As TextBox
    Friend WithEvents TextBox_SerialNumber_Copy As TextBox
    Friend WithEvents Border3 As Border
    Friend WithEvents Grid_BasinInfo_Right As Grid
    Friend WithEvents Border6 As Border
    Friend WithEvents Grid10 As Grid
    Friend WithEvents Label52 As Label
    Friend WithEvents Border4 As Border
    Friend WithEvents WrapPanel7 As WrapPanel
    Friend WithEvents WrapPanel4 As WrapPanel
    Friend WithEvents Label46 As Label
    Friend WithEvents ComboBox_Filter_1 As ComboBox
    Friend WithEvents WrapPanel5 As WrapPanel
    Friend WithEvents Label50 As Label
    Friend WithEvents ComboBox_Filter_2 As ComboBox
    Friend WithEvents WrapPanel6 As WrapPanel
    Friend WithEvents Label51 As Label
    Friend WithEvents TextBox_Filter As TextBox
    Friend WithEvents Button_Filter As Button
    Friend WithEvents Border9 As Border
    Friend WithEvents Grid8 As Grid
    Friend WithEvents FLYSJC_BasicInformationDataGrid As DataGrid
    Friend WithEvents SiteIDColumn As DataGridTextColumn
    Friend WithEvents ItemNameColumn As DataGridTextColumn
    Friend WithEvents WrapPanel23 As WrapPanel
    Friend WithEvents button_first As Button
    Friend WithEvents Image1 As Image
    Friend WithEvents Button_previous As Button
    Friend WithEvents Image2 As Image
    Friend WithEvents Border_Count As Border
    Friend WithEvents WrapPanel29 As WrapPanel
    Friend WithEvents TextBox_dq As TextBox
    Friend WithEvents TextBlock_zong As TextBlock
    Friend WithEvents button_next As Button
    Friend WithEvents Image3 As Image
    Friend WithEvents button_last As Button
    Friend WithEvents Image4 As Image
    Friend WithEvents button_AddNew As Button
    Friend WithEvents Image5 As Image
    Friend WithEvents button_edit As Button
    Friend WithEvents Image6 As Image
    Friend WithEvents button_save As Button
    Friend WithEvents Image7 As Image
    Friend WithEvents button_cancel As Button
    Friend WithEvents Image8 As Image
    Friend WithEvents button_dele As Button
    Friend WithEvents Image9 As Image
    Friend WithEvents button_Copy As Button
    Friend WithEvents Image10 As Image
    Friend WithEvents button_report_xcjl As Button
    Friend WithEvents Image11 As Image
    Friend WithEvents button_Find As Button
    Friend WithEvents Image12 As Image
    Friend WithEvents Button_exit As Button
    Friend WithEvents Image13 As Image
    Friend WithEvents TabItem_TestItemInput As TabItem
    Friend WithEvents Border10 As Border
    Friend WithEvents Grid_Datainput As Grid
    Friend WithEvents Border_TestItemImputType As Border
    Friend WithEvents WrapPanel25 As WrapPanel
    Friend WithEvents TextBlock2 As TextBlock
    Friend WithEvents RadioButton_TempLate As RadioButton
    Friend WithEvents RadioButton_ItemLast As RadioButton
    Friend WithEvents ComboBox_Date As ComboBox
    Friend WithEvents TextBox_Date_Serialnumber As TextBox
    Friend WithEvents WrapPanel8 As WrapPanel
    Friend WithEvents TextBlock1 As TextBlock
    Friend WithEvents RadioButton_TestItemInput_template As RadioButton
    Friend WithEvents RadioButton_TestItem_WB As RadioButton
    Friend WithEvents RadioButton_TestItem_NB As RadioButton
    Friend WithEvents TabControl_TestItemInput As TabControl
    Friend WithEvents TabItem_TestItemDataTemplate As TabItem
    Friend WithEvents Border_TestItemMain As Border
    Friend WithEvents TempLate_FLYSJC_DataGrid As DataGrid
    Friend WithEvents IDColumn As DataGridTextColumn
    Friend WithEvents ItemCategory2Column As DataGridTextColumn
    Friend WithEvents TestItemColumn As DataGridTextColumn
    Friend WithEvents TestStandardColumn As DataGridTextColumn
    Friend WithEvents MeasureValueColumn As DataGridTextColumn
    Friend WithEvents TestItemUnitColumn As DataGridTextColumn
    Friend WithEvents WrapPanel_templatereport_Input As WrapPanel
    Friend WithEvents WrapPanel1 As WrapPanel
    Friend WithEvents TextBox_ItemId_T As TextBox
    Friend WithEvents TextBox_ItemCategory2_T As TextBox
    Friend WithEvents TextBox_TestItem_T As TextBox
    Friend WithEvents TextBox_TestStandard_T As TextBox
    Friend WithEvents comboBox_TestStandard_T As ComboBox
    Friend WithEvents TextBox_MeasureValue_T As TextBox
    Friend WithEvents comboBox_MeasureValue_T As ComboBox
    Friend WithEvents TextBox_TestItemUnit_T As TextBox
    Friend WithEvents comboBox_TestItemUnit_T As ComboBox
    Friend WithEvents WrapPanel_Notes As WrapPanel
    Friend WithEvents TextBlock13 As TextBlock
    Friend WithEvents WrapPanel22 As WrapPanel
    Friend WithEvents Button_TestItemSave_T As Button
    Friend WithEvents Button_TestItem_dele_T As Button
    Friend WithEvents Button_TestItemADD_T As Button
    Friend WithEvents Button_TestItemCheck_T As Button
    Friend WithEvents TextBox_TemplateTag_T As TextBox
    Friend WithEvents TextBox_TestItemID As TextBox
    Friend WithEvents TabItem_TempItemLastData As TabItem
    Friend WithEvents Grid9 As Grid
    Friend WithEvents Border2 As Border
    Friend WithEvents FLDQJC_TestItemLastYearDataGrid As DataGrid
    Friend WithEvents DataGridTextColumn13 As DataGridTextColumn
    Friend WithEvents DataGridTextColumn14 As DataGridTextColumn
    Friend WithEvents DataGridTextColumn15 As DataGridTextColumn
    Friend WithEvents DataGridTextColumn16 As DataGridTextColumn
    Friend WithEvents DataGridTextColumn17 As DataGridTextColumn
    Friend WithEvents DataGridTextColumn18 As DataGridTextColumn
    Friend WithEvents FLYSJC_XJ_INPUTMenu_L As ContextMenu
    Friend WithEvents FLYSJC_XJ_INPUTMenu_Add1_L As MenuItem
    Friend WithEvents FLYSJC_XJ_INPUTMenu_Add_L As MenuItem
    Friend WithEvents FLYSJC_XJ_INPUTMenu_Dele_L As MenuItem
    Friend WithEvents WrapPanel24 As WrapPanel
    Friend WithEvents WrapPanel26 As WrapPanel
    Friend WithEvents TextBox_ItemId_L As TextBox
    Friend WithEvents TextBox_ItemCategory2_L As TextBox
    Friend WithEvents TextBox_TestItem_L As TextBox
    Friend WithEvents TextBox_TestStandard_L As TextBox
    Friend WithEvents ComboBox_TestStandard_L As ComboBox
    Friend WithEvents TextBox_MeasureValue_L As TextBox
    Friend WithEvents ComboBox_MeasureValue_L As ComboBox
    Friend WithEvents TextBox_TestItemUnit_L As TextBox
    Friend WithEvents ComboBox_TestItemUnit_L As ComboBox
    Friend WithEvents WrapPanel_Notes2 As WrapPanel
    Friend WithEvents TextBlock14 As TextBlock
    Friend WithEvents WrapPanel27 As WrapPanel
    Friend WithEvents Button_TestItemSave_L As Button
    Friend WithEvents Button_TestItem_dele_L As Button
    Friend WithEvents Button_TestItemADD_L As Button
    Friend WithEvents Button_TestItemCheck_L As Button
    Friend WithEvents TextBox_TemplateTag_L As TextBox
    Friend WithEvents TextBox_TestItem_ItemID_L As TextBox
    Friend WithEvents TextBox_TestItemSerialNumber_L As TextBox
    Friend WithEvents TabItem_TestItemEdit As TabItem
    Friend WithEvents Border_TestItemEdit As Border
    Friend WithEvents FLYSJC_TestItemDataGrid As DataGrid
    Friend WithEvents DataGridTextColumn7 As DataGridTextColumn
    Friend WithEvents DataGridTextColumn8 As DataGridTextColumn
    Friend WithEvents DataGridTextColumn9 As DataGridTextColumn
    Friend WithEvents DataGridTextColumn10 As DataGridTextColumn
    Friend WithEvents DataGridTextColumn11 As DataGridTextColumn
    Friend WithEvents DataGridTextColumn12 As DataGridTextColumn
    Friend WithEvents FLYSJC_XJ_EditMenu As ContextMenu
    Friend WithEvents FLYSJC_XJ_EditMenu_Add1 As MenuItem
    Friend WithEvents FLDQJC_TestItem_Add2 As MenuItem
    Friend WithEvents FLYSJC_XJ_EditMenu_Add As MenuItem
    Friend WithEvents FLYSJC_XJ_EditMenu_Dele As MenuItem
    Friend WithEvents WrapPanel2 As WrapPanel
    Friend WithEvents WrapPanel3 As WrapPanel
    Friend WithEvents TextBox_ItemId_M As TextBox
    Friend WithEvents TextBox_ItemCategory2_M As TextBox
    Friend WithEvents TextBox_TestItem_M As TextBox
    Friend WithEvents TextBox_TestStandard_M As TextBox
    Friend WithEvents ComboBox_TestStandard_M As ComboBox
    Friend WithEvents TextBox_MeasureValue_M As TextBox
    Friend WithEvents ComboBox_MeasureValue_M As ComboBox
    Friend WithEvents TextBox_TestItemUnit_M As TextBox
    Friend WithEvents ComboBox_TestItemUnit_M As ComboBox
    Friend WithEvents WrapPanel13 As WrapPanel
    Friend WithEvents Button_TestItemSave_M As Button

    Private _contentLoaded As Boolean

#Region "钩子鼠标事件抛出"
    ''' <summary>
    ''' GetCursorPos writes the cursor position in screen pixels, not WPF device-independent units;
    ''' convert it, for example with PointFromScreen, before comparing it with element positions.
    ''' POINT must be two 32-bit integers, x then y, in sequential layout to match the Win32
    ''' structure. A False return means pt was not filled.
    ''' </summary>
    Declare Auto Function GetCursorPos Lib "user32.dll" (ByRef pt As POINT) As Boolean

#End Region

End Class
