Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup
Imports System.Windows.Controls.DataVisualization
Imports System.Windows.Controls.DataVisualization.Charting
Imports System.Data
Imports System.Data.SqlClient
Imports C1.WPF.FlexGrid
Imports C1.WPF.Excel
Imports C1.WPF.C1Chart
Imports System.Windows.Input.StylusPointPropertyIds
Imports torlanix.ChartSamples
Imports Microsoft.Reporting.WinForms
Imports C1.WPF.C1Chart.Extended
Imports torlanix.Template_C1Chart_statistics


Partial Public Class Page_FLDQJC_ReportStatistics
    Inherits Page

    ''保存过滤字段
    Private Filter_Project As String = Nothing
    Private Filter_Conditions As String = Nothing

    ''' <summary>
    ''' These start as Nothing. VB's = operator treats Nothing as equal to "", but calling a String
    ''' method on one before it is assigned throws NullReferenceException.
    ''' </summary>
    Private ReportStateName1 As String = Nothing
    Private ReportStateName2 As String = Nothing
    Private ReportStateName3 As String = Nothing
    Private ReportStateName4 As String = Nothing
    Private ReportStateName5 As String = Nothing
    Private ReportStateName6 As String = Nothing
    Private ReportStateName7 As String = Nothing
    Private abc As String = "abcd"
    Private connstring As String '数据库连接语句，每一个模块声明一个
    Private conn1 As SqlConnection '数据库连接对象，设置为每一个模块特有，解决局部窗口中的连接冲突 
    Private command1 As SqlCommand '数据库操作，设置为每一个模块特有，解决局部窗口中的处理冲突
    Private ada1 As SqlDataAdapter
    Private ScalarQuery_ReportTypeName1 As String
    Private ScalarQuery_ReportTypeName2 As String
    Private ScalarQuery_ReportTypeName3 As String
    Private ScalarQuery_ReportTypeName4 As String
    Private ScalarQuery_ReportTypeName5 As String
    Private ScalarQuery_ReportTypeName6 As String
    Private ScalarQuery_ReportTypeName7 As String
    ''' <summary>
    ''' The dates are held as text. Comparing StartDate and StopDate as strings follows date order
    ''' only when both use the same fixed-width, year-first format.
    ''' </summary>
    Private StartDate As String
    Private StopDate As String
    Private Expander_Find_String As String
    Private Report_CurrentStatus_High As String
    Private Report_CurrentStatus_Low As String
    Private Button_Report_CurrentStatus_High As String
    Private Button_Report_CurrentStatus_Low As String

    ''' <summary>
    ''' Shared, so one value serves every instance of this page. A second instance of the page sees
    ''' the date set by the first and can overwrite it.
    ''' </summary>
    Public Shared strTestDate As String
    Private ReportTypeName_Find As String

    ''' <summary>
    ''' These start as "" rather than Nothing, so String methods and concatenation on them work
    ''' before the first assignment.
    ''' </summary>
    Private strSiteName As String = ""
    Private strBranchName As String = ""
    Private strTestResult As String = ""
    Private strDetectionCycle As String = ""
    Private strTestdate1 As String = ""
    Private secondfindclick As Boolean = False

    Private ConntionString_SQL As String = ""
    ''' <summary>
    ''' Dim at class level is Private, the same access as the fields above. This DataSet is created
    ''' once and kept for the life of the page.
    ''' </summary>
    Dim dada_t As New DataSet
    ''' <summary>
    ''' Built as a field initializer, so a service client is created with every page instance. An
    ''' exception from its constructor stops the page itself from being created.
    ''' </summary>
    Dim the_svc As New torlanix.SVC.Service1
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    ''' <summary>
    ''' Declared without New, so dada_Dep stays Nothing until something assigns it, unlike dada_t
    ''' above.
    ''' </summary>
    Dim dada_Dep As DataSet

    ''' <summary>
    ''' VB array bounds are inclusive, so (16) gives 17 elements, indices 0 through 16. Every
    ''' element is Nothing until assigned.
    ''' </summary>
    Private the_LCJK_Button(16) As LCJK_Button
    Private the_style_of_registertype(16) As style_of_registertype

    Private the_style_of_daset As DataSet = Nothing

    Private The_News_Table As DataTable
    ''' <summary>
    ''' This DataSet lives as long as the page, so tables filled by one query remain until removed
    ''' or cleared. Adding a table under a name already present in it throws DuplicateNameException.
    ''' </summary>
    Dim daSet As New DataSet ''定义一个数据集,用于存储图形和表格中经常出现的数据
    Dim daSet_for As New DataSet ''定义一个数据集,用于存储图形和表格中经常出现的健康类型

    ''' <summary>
    ''' WithEvents is what lets Handles clauses in this class bind to these controls. Assigning a
    ''' different object to one of these fields moves its handlers to that object.
    ''' </summary>
    Friend WithEvents Border_Title As System.Windows.Controls.Border
    Friend WithEvents Label_Title As System.Windows.Controls.Label
    Friend WithEvents Grid2 As System.Windows.Controls.Grid
    Friend WithEvents WrapPanel_Main As System.Windows.Controls.WrapPanel
    Friend WithEvents Expander_Find As System.Windows.Controls.Expander
    Friend WithEvents WrapPanel6 As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel10 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label3 As System.Windows.Controls.Label
    Friend WithEvents TextBox_StartDate As System.Windows.Controls.TextBox
    Friend WithEvents DatePicker_StartDate As System.Windows.Controls.DatePicker
    Friend WithEvents Label1 As System.Windows.Controls.Label
    Friend WithEvents TextBox_StopDate As System.Windows.Controls.TextBox
    Friend WithEvents DatePicker_StopDate As System.Windows.Controls.DatePicker
    Friend WithEvents Label6 As System.Windows.Controls.Label
    Friend WithEvents ComboBox_Filter1 As System.Windows.Controls.ComboBox
    Friend WithEvents Label14 As System.Windows.Controls.Label
    Friend WithEvents ComboBox_Filter2 As System.Windows.Controls.ComboBox
    Friend WithEvents Label5 As System.Windows.Controls.Label
    Friend WithEvents TextBox_DetectionUnit As System.Windows.Controls.TextBox
    Friend WithEvents ComboBox_reporttype As System.Windows.Controls.ComboBox
    Friend WithEvents ComboBox_cyc As System.Windows.Controls.ComboBox
    Friend WithEvents ComboBox_city As System.Windows.Controls.ComboBox
    Friend WithEvents Label4 As System.Windows.Controls.Label
    Friend WithEvents TextBox_State As System.Windows.Controls.TextBox
    Friend WithEvents Button_State As System.Windows.Controls.Button
    Friend WithEvents Button_Filter As System.Windows.Controls.Button
    Friend WithEvents WrapPanel_States1 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label2 As System.Windows.Controls.Label
    Friend WithEvents RadioButton_SJZLZ As System.Windows.Controls.RadioButton
    Friend WithEvents RadioButton_SHWTG As System.Windows.Controls.RadioButton
    Friend WithEvents RadioButton_DDSH As System.Windows.Controls.RadioButton
    Friend WithEvents RadioButton_PZWTG As System.Windows.Controls.RadioButton
    Friend WithEvents RadioButton_DDPZ As System.Windows.Controls.RadioButton
    Friend WithEvents RadioButton_PZYW As System.Windows.Controls.RadioButton
    Friend WithEvents RadioButton_DDDY As System.Windows.Controls.RadioButton
    Friend WithEvents RadioButton_DYYW As System.Windows.Controls.RadioButton
    Friend WithEvents RadioButton_DDQZGZ As System.Windows.Controls.RadioButton
    Friend WithEvents RadioButton_DDYHLQBG As System.Windows.Controls.RadioButton
    Friend WithEvents RadioButton_YBJ As System.Windows.Controls.RadioButton
    Friend WithEvents RadioButton_QB As System.Windows.Controls.RadioButton
    Friend WithEvents Expander1 As System.Windows.Controls.Expander
    Friend WithEvents WrapPanel2 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_查询结果汇总 As System.Windows.Controls.Label
    Friend WithEvents WrapPanel3 As System.Windows.Controls.WrapPanel
    Friend WithEvents Button_SJZLZ As System.Windows.Controls.Button
    Friend WithEvents TextBlock_SJZLZ As System.Windows.Controls.TextBlock
    Friend WithEvents Button_SHWTG As System.Windows.Controls.Button
    Friend WithEvents TextBlock_SHWTG As System.Windows.Controls.TextBlock
    Friend WithEvents Button_DDSH As System.Windows.Controls.Button
    Friend WithEvents TextBlock_DDSH As System.Windows.Controls.TextBlock
    Friend WithEvents Button_PZWTG As System.Windows.Controls.Button
    Friend WithEvents TextBlock_PZWTG As System.Windows.Controls.TextBlock
    Friend WithEvents Button_DDPZ As System.Windows.Controls.Button
    Friend WithEvents TextBlock_DDPZ As System.Windows.Controls.TextBlock
    Friend WithEvents Button_PZYW As System.Windows.Controls.Button
    Friend WithEvents TextBlock_PZYW As System.Windows.Controls.TextBlock
    Friend WithEvents Button_DDDY As System.Windows.Controls.Button
    Friend WithEvents TextBlock_DDDY As System.Windows.Controls.TextBlock
    Friend WithEvents Button_DYYW As System.Windows.Controls.Button
    Friend WithEvents TextBlock_DYYW As System.Windows.Controls.TextBlock
    Friend WithEvents Button_DDQZGZ As System.Windows.Controls.Button
    Friend WithEvents TextBlock_DDQZGZ As System.Windows.Controls.TextBlock
    Friend WithEvents Button_DDYHLQ As System.Windows.Controls.Button
    Friend WithEvents TextBlock_DDYHLQ As System.Windows.Controls.TextBlock
    Friend WithEvents Button_YBJ As System.Windows.Controls.Button
    Friend WithEvents TextBlock_YBJ As System.Windows.Controls.TextBlock
    Friend WithEvents Label8 As System.Windows.Controls.Label
    Friend WithEvents ScrollViewer1 As System.Windows.Controls.ScrollViewer
    Friend WithEvents WrapPanel8 As System.Windows.Controls.WrapPanel
    Friend WithEvents TabControl_UnitName As System.Windows.Controls.TabControl
    Friend WithEvents TabItem1 As System.Windows.Controls.TabItem
    Friend WithEvents FLDQJC_BasicInformationDataGrid As System.Windows.Controls.DataGrid
    Friend WithEvents ContextMenu_Flow As System.Windows.Controls.MenuItem
    Friend WithEvents ContextMenu_Export As System.Windows.Controls.MenuItem
    Friend WithEvents View_PP_state1 As System.Windows.Controls.MenuItem
    Friend WithEvents UnitNameColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BranchNameColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteNameColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ProvinceColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CityColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DistrictColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BranchIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CurrentStatusColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents RemainingProgressColumn As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents TestPopedomColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TestHeadColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TestPersonColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents _OperatorColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ReportTypeNameColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ValidDateColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CurrentStatusTagColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TimeLimitColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SerialNumberColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Industry_TypeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Grid1 As System.Windows.Controls.Grid
    Friend WithEvents chart As torlanix.ChartSamples.StyledChart
    Friend WithEvents WrapPanel1 As System.Windows.Controls.WrapPanel
    Friend WithEvents Expander_统计范围 As System.Windows.Controls.Expander
    Friend WithEvents wrapPanel9 As System.Windows.Controls.WrapPanel
    Friend WithEvents RadioButton_统计范围_全省 As System.Windows.Controls.RadioButton
    Friend WithEvents RadioButton_统计范围_地区 As System.Windows.Controls.RadioButton
    Friend WithEvents Label7 As System.Windows.Controls.Label
    Friend WithEvents ComboBox1 As System.Windows.Controls.ComboBox
    Friend WithEvents SJZL As System.Windows.Controls.CheckBox

    ''' <summary>
    ''' Field initializers such as dada_t, the_svc, daSet and daSet_for run before this body, so
    ''' those objects exist before InitializeComponent. The named controls declared above are only
    ''' usable once InitializeComponent has returned, so any code added here that touches them must
    ''' come after that call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
