Imports System
Imports System.Windows.Forms.DataVisualization.Charting

Imports System.Data.SqlClient   '用于SQLSERVER数据库
Imports System.Data.OleDb
Imports System.Data

Imports C1.WPF.DataGrid
Imports System.Windows.Interop

Imports System.Drawing.Printing

Imports C1.WPF

Imports System.Diagnostics   '操作外部EXE文件
Imports System.Windows.Controls.Primitives


Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports torlanix.SVC '引用WebService


<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Page_FLDQJC_UnitsFile_Charge
    Inherits System.Windows.Controls.Page
    Implements System.Windows.Markup.IComponentConnector

    ''' <summary>
    ''' This field is named Window, so inside the class the bare word Window means the field, not
    ''' the type. The type must be written out as System.Windows.Window.
    ''' </summary>
    Dim Window As System.Windows.Window
    ''' <summary>
    ''' Fully qualified because System.Windows.Forms is also imported and defines its own TextBox,
    ''' so the short name would be ambiguous. The same clash is why every control type below is
    ''' written as Global.System.Windows.Controls.
    ''' </summary>
    Private txt As System.Windows.Controls.TextBox

#Region " 定义变量 "
    ''' <summary>
    ''' Class-level Dim fields are private to this class. This string is Nothing until assigned, and
    ''' opening a connection built from it before then fails.
    ''' </summary>
    Dim connstring As String                                     'SQLSERVER数据库连接字符串
    ''' <summary>
    ''' Connection, command and adapter are fields, so they keep their state between calls. Whatever
    ''' one method leaves in them is what the next method finds.
    ''' </summary>
    Dim conn1 As SqlConnection
    Dim command1 As SqlCommand
    Dim ada1 As SqlDataAdapter

    Dim Filter_Conditions As String
    Dim Filter_Conditions1 As String
    ''' <summary>
    ''' The four aggregate query strings keep the last text written to them until something replaces
    ''' it.
    ''' </summary>
    Dim ScalarQuery_SN As String                                           '定义聚合查询对象
    Dim ScalarQuery_YS As String
    Dim ScalarQuery_SS As String
    Dim ScalarQuery_HS As String

    Dim cdo As Class_DataOpt                                    '定义数据操作类

    ''' <summary>
    ''' DataSet fields start as Nothing. Reading Tables from one before it is filled raises
    ''' NullReferenceException.
    ''' </summary>
    Dim DataSet_BranchName As DataSet
    Dim DataSet_SiteName As DataSet
    Dim DataSet_AdjustCost As DataSet

    ''' <summary>
    ''' A String field that is Nothing until assigned. VB's = operator treats Nothing as equal to
    ''' "", so an unset value and an empty value compare alike; the same holds for isaddoredit
    ''' below.
    ''' </summary>
    Dim AddState As String

    Dim The_News_Table As DataTable
    ''' <summary>
    ''' A Boolean field, so it reads False until something sets it.
    ''' </summary>
    Dim Limits_Print As Boolean

    Dim UFChange_Basic As DataSet                               '查询取得的结果
    Dim UnitsFile_Basic As DataSet
    Dim Basic_Department As DataSet


    Dim the_Number As String
    Dim isaddoredit As String
#End Region

    ''' <summary>
    ''' These controls are assigned by the XAML connector through IComponentConnector.Connect, not
    ''' by code in this class, so each one is Nothing until component loading has run. WithEvents
    ''' makes any Handles clause in the class follow the field: reassigning it moves the handlers to
    ''' the new object, and setting it to Nothing detaches them.
    ''' </summary>
    Friend WithEvents Page1 As Page_FLDQJC_UnitsFile_Charge
    Friend WithEvents Border_Title1 As Global.System.Windows.Controls.Border
    Friend WithEvents Label_Title1 As Global.System.Windows.Controls.Label
    Friend WithEvents Grid_Main1 As Global.System.Windows.Controls.Grid
    Friend WithEvents TabControl1 As Global.System.Windows.Controls.TabControl
    Friend WithEvents TabItem1 As Global.System.Windows.Controls.TabItem
    Friend WithEvents GridChange As Global.System.Windows.Controls.Grid
    Friend WithEvents Border_Right1 As Global.System.Windows.Controls.Border
    Friend WithEvents Grid51 As Global.System.Windows.Controls.Grid
    Friend WithEvents Border3 As Global.System.Windows.Controls.Border
    Friend WithEvents WrapPanel14 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel16 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label11 As Global.System.Windows.Controls.Label
    Friend WithEvents ComboBox_Filter_1 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents WraPanel116 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label18 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_Year As Global.System.Windows.Controls.TextBox
    Friend WithEvents ComboBox_Year As Global.System.Windows.Controls.ComboBox
    Friend WithEvents WrapPanel15 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label10 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_UnitsFile_Filter As Global.System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel17 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label12 As Global.System.Windows.Controls.Label
    Friend WithEvents ComboBox_Filter_2 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents WrapPanel18 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label13 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_Filter As Global.System.Windows.Controls.TextBox
    Friend WithEvents Button_Find As Global.System.Windows.Controls.Button
    Friend WithEvents TextBox_ChargeUnitID As Global.System.Windows.Controls.TextBox
    Friend WithEvents TextBox_UnitName_Find As Global.System.Windows.Controls.TextBox
    Friend WithEvents Border_Units As Global.System.Windows.Controls.Border
    Friend WithEvents ScrollViewer_UnitsFile As Global.System.Windows.Controls.ScrollViewer
    Friend WithEvents WrapPanel_UnitsFile_Cost As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel_UnitsFile01 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label34 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_Unitname As Global.System.Windows.Controls.TextBox
    Friend WithEvents TextBox_detectionunit As Global.System.Windows.Controls.TextBox
    Friend WithEvents TextBox_detectionunitcode As Global.System.Windows.Controls.TextBox
    Friend WithEvents TextBox_Test_Year As Global.System.Windows.Controls.TextBox
    Friend WithEvents TextBox_DataAddnew_Operator As Global.System.Windows.Controls.TextBox
    Friend WithEvents TextBox_DataAddnew_Time As Global.System.Windows.Controls.TextBox
    Friend WithEvents TextBox_UnitID As Global.System.Windows.Controls.TextBox
    Friend WithEvents Button4 As Global.System.Windows.Controls.Button
    Friend WithEvents WrapPanel_UnitsFile02 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label36 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_Unitname2 As Global.System.Windows.Controls.TextBox
    Friend WithEvents WrapPane20 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Labe19 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_testdate As Global.System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel_UnitsFile07 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label54 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_PreviousYearCost As Global.System.Windows.Controls.TextBox
    Friend WithEvents WrapPane21 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Labe20 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_reportstate As Global.System.Windows.Controls.TextBox
    Friend WithEvents WrapPane23 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Labe22 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_reportnumber As Global.System.Windows.Controls.TextBox
    Friend WithEvents WrapPane22 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Labe21 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_industrytype As Global.System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel_UnitsFile08 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label35 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_AdjustCost As Global.System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel_UnitsFile09 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label1 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_AdjustPerson As Global.System.Windows.Controls.TextBox
    Friend WithEvents Button1 As Global.System.Windows.Controls.Button
    Friend WithEvents WrapPanel_UnitsFile10 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label55 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_ReceivableCost As Global.System.Windows.Controls.TextBox
    Friend WithEvents Button6 As Global.System.Windows.Controls.Button
    Friend WithEvents WrapPanel3 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label29 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_ReceiptsCost As Global.System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel2 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label20 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_BargainPerson As Global.System.Windows.Controls.TextBox
    Friend WithEvents WrapPane29 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label30 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_the_archive As Global.System.Windows.Controls.TextBox
    Friend WithEvents Button_archive As Global.System.Windows.Controls.Button
    Friend WithEvents WrapPanel4 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label37 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_ChargesDate As Global.System.Windows.Controls.TextBox
    Friend WithEvents DatePicker_ChargesDate As Global.System.Windows.Controls.DatePicker
    Friend WithEvents WrapPane19 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label17 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_number As Global.System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel5 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label3 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_InvoiceValue As Global.System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel6 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label38 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_InvoiceDate As Global.System.Windows.Controls.TextBox
    Friend WithEvents DatePicker_InvoiceDate As Global.System.Windows.Controls.DatePicker
    Friend WithEvents WrapPanel7 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label5 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_InvoicePerson As Global.System.Windows.Controls.TextBox
    Friend WithEvents Button2 As Global.System.Windows.Controls.Button
    Friend WithEvents Label15 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_TestPopedom As Global.System.Windows.Controls.TextBox
    Friend WithEvents Button3 As Global.System.Windows.Controls.Button
    Friend WithEvents WrapPanel8 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label2 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_ResponsiblePerson As Global.System.Windows.Controls.TextBox
    Friend WithEvents Button23 As Global.System.Windows.Controls.Button
    Friend WithEvents WrapPanel9 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label22 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_Remark As Global.System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ChargeID As Global.System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel_UnitsFile22 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Button22 As Global.System.Windows.Controls.Button
    Friend WithEvents Button8 As Global.System.Windows.Controls.Button
    Friend WithEvents Button9 As Global.System.Windows.Controls.Button
    Friend WithEvents ToolBar1 As Global.System.Windows.Controls.ToolBar
    Friend WithEvents button_first As Global.System.Windows.Controls.Button
    Friend WithEvents imagen1 As Global.System.Windows.Controls.Image
    Friend WithEvents Button_previous As Global.System.Windows.Controls.Button
    Friend WithEvents imagen2 As Global.System.Windows.Controls.Image
    Friend WithEvents Border_Count As Global.System.Windows.Controls.Border
    Friend WithEvents wrapPanel30 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents TextBox_dq As Global.System.Windows.Controls.TextBox
    Friend WithEvents TextBlock_zong1 As Global.System.Windows.Controls.TextBlock
    Friend WithEvents TextBlock_zong As Global.System.Windows.Controls.TextBlock
    Friend WithEvents button_next As Global.System.Windows.Controls.Button
    Friend WithEvents imagen3 As Global.System.Windows.Controls.Image
    Friend WithEvents button_last As Global.System.Windows.Controls.Button
    Friend WithEvents imagen4 As Global.System.Windows.Controls.Image
    Friend WithEvents button_AddNew As Global.System.Windows.Controls.Button
    Friend WithEvents imagen5 As Global.System.Windows.Controls.Image
    Friend WithEvents button_edit As Global.System.Windows.Controls.Button
    Friend WithEvents imagen6 As Global.System.Windows.Controls.Image
    Friend WithEvents button_save As Global.System.Windows.Controls.Button
    Friend WithEvents imagen7 As Global.System.Windows.Controls.Image
    Friend WithEvents button_cancel As Global.System.Windows.Controls.Button
    Friend WithEvents imagen8 As Global.System.Windows.Controls.Image
    Friend WithEvents button_dele As Global.System.Windows.Controls.Button
    Friend WithEvents imagen9 As Global.System.Windows.Controls.Image
    Friend WithEvents Button_sync As Global.System.Windows.Controls.Button
    Friend WithEvents FLDQJC_UnitsFile_ChargeDataGrid As Global.System.Windows.Controls.DataGrid
    Friend WithEvents UnitIDColumn1 As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitNameColumn3 As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitNameColumn4 As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitNameColumn5 As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BranchNameColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteNameColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ReceivableCostColumn1 As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ReceiptsCostColumn1 As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TestPopedomColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents The_archive As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents FLDQJC_UnitsFileDataGrid As Global.System.Windows.Controls.DataGrid
    Friend WithEvents UnitIDColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitNameColumn2 As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents button_AddNew_MainMenu As Global.System.Windows.Controls.ContextMenu
    Friend WithEvents button_AddNew_AddMenu As Global.System.Windows.Controls.MenuItem
    Friend WithEvents Grid1 As Global.System.Windows.Controls.Grid
    Friend WithEvents Grid3 As Global.System.Windows.Controls.Grid
    Friend WithEvents Border1 As Global.System.Windows.Controls.Border
    Friend WithEvents WrapPanel10 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents CheckBox3 As Global.System.Windows.Controls.CheckBox
    Friend WithEvents CheckBox4 As Global.System.Windows.Controls.CheckBox
    Friend WithEvents WrapPanel11 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label4 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_Find1 As Global.System.Windows.Controls.TextBox
    Friend WithEvents DatePicker_Find1 As Global.System.Windows.Controls.DatePicker
    Friend WithEvents Label6 As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_Find2 As Global.System.Windows.Controls.TextBox
    Friend WithEvents DatePicker_Find2 As Global.System.Windows.Controls.DatePicker
    Friend WithEvents WrapPanel12 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label7 As Global.System.Windows.Controls.Label
    Friend WithEvents ComboBox_Filter_3 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents WrapPanel19 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label14 As Global.System.Windows.Controls.Label
    Friend WithEvents ComboBox_Filter_4 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents WrapPanel13 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Label8 As Global.System.Windows.Controls.Label
    Friend WithEvents ComboBox3 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents Button7 As Global.System.Windows.Controls.Button
    Friend WithEvents Button_Find1 As Global.System.Windows.Controls.Button
    Friend WithEvents C1FlexGrid1 As Global.C1.WPF.FlexGrid.C1FlexGrid
    Friend WithEvents chart As Global.torlanix.ChartSamples.StyledChart
    Friend WithEvents Border_left As Global.System.Windows.Controls.Border
    Friend WithEvents WrapPanel1 As Global.System.Windows.Controls.WrapPanel
    ''' <summary>
    ''' Identifiers with Chinese characters are valid VB names. Handles clauses bind by field name,
    ''' so renaming one means renaming every reference to it as well.
    ''' </summary>
    Friend WithEvents Expander_统计范围 As Global.System.Windows.Controls.Expander
    Friend WithEvents WrapPanel20 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents RadioButton_统计范围_全省 As Global.System.Windows.Controls.RadioButton
    Friend WithEvents RadioButton_统计范围_地区 As Global.System.Windows.Controls.RadioButton
    Friend WithEvents Label9 As Global.System.Windows.Controls.Label
    Friend WithEvents ComboBox1 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents Mon1 As Global.System.Windows.Controls.CheckBox
    Friend WithEvents Mon2 As Global.System.Windows.Controls.CheckBox
    Friend WithEvents Mon3 As Global.System.Windows.Controls.CheckBox
    Friend WithEvents Mon4 As Global.System.Windows.Controls.CheckBox
    Friend WithEvents Mon5 As Global.System.Windows.Controls.CheckBox
    Friend WithEvents Mon6 As Global.System.Windows.Controls.CheckBox
    Friend WithEvents Mon7 As Global.System.Windows.Controls.CheckBox
    Friend WithEvents Mon8 As Global.System.Windows.Controls.CheckBox
    Friend WithEvents Mon9 As Global.System.Windows.Controls.CheckBox
    Friend WithEvents Mon10 As Global.System.Windows.Controls.CheckBox
    Friend WithEvents Mon11 As Global.System.Windows.Controls.CheckBox
    Friend WithEvents Mon12 As Global.System.Windows.Controls.CheckBox
    Friend WithEvents Label19 As Global.System.Windows.Controls.Label
    Friend WithEvents ComboBox2 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents Label21 As Global.System.Windows.Controls.Label
    Friend WithEvents CheckBox1 As Global.System.Windows.Controls.CheckBox
    Friend WithEvents CheckBox2 As Global.System.Windows.Controls.CheckBox
    Friend WithEvents Expander_检测统计 As Global.System.Windows.Controls.Expander
    Friend WithEvents WrapPanel32 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel21 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents RadioButton_Table As Global.System.Windows.Controls.RadioButton
    Friend WithEvents RadioButton_Histogram As Global.System.Windows.Controls.RadioButton
    Friend WithEvents WrapPanel40 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Button_6 As Global.System.Windows.Controls.Button
    Friend WithEvents Button5 As Global.System.Windows.Controls.Button
    Friend WithEvents Button_检测统计 As Global.System.Windows.Controls.Button

    ''' <summary>
    ''' Starts False. It is private, so only code inside this class can change it.
    ''' </summary>
    Private _contentLoaded As Boolean

End Class
