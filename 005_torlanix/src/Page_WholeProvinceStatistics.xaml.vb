#Region "命名空间"
Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Imports System.Windows.Markup
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Threading
Imports System.Windows.Threading
Imports System.Data.SqlClient
Imports System.Data.SqlClient.SqlException
Imports System.Data.SqlServerCe
Imports TorlaLia.SyncNavigator.ThirdPartyLib
Imports Microsoft.Win32
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports System.Web.Configuration
#End Region
'------------------------------------------------------统计页面------------------------------------------------------------
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Page_WholeProvinceStatistics
    Inherits Page
    Implements System.Windows.Markup.IComponentConnector

    '------------------------------------------------------------定期检测模块------------------------------------------------------------------

    Dim connstring As String
    ''' <summary>
    ''' SqlCeConnection opens a local SQL Server Compact database file. It holds resources until
    ''' Close or Dispose, and as a field it lives as long as the page, so every path that opens it
    ''' has to close it again, including the paths that throw.
    ''' </summary>
    Dim conn1 As SqlCeConnection
    Dim command1 As SqlCommand
    ''' <summary>
    ''' When Fill runs with a closed connection, it opens the connection itself and closes it
    ''' afterwards. An already open connection is left open. Opening conn1 by hand before Fill
    ''' therefore moves the duty of closing it to the caller.
    ''' </summary>
    Dim ada1 As SqlCeDataAdapter
    Dim c_ds As DataSet

    '定期检测
    Dim conn2 As SqlClient.SqlConnection
    ''' <summary>
    ''' conn2 and command2 reach a SQL Server database rather than the Compact file. A SqlCommand
    ''' gives up after its CommandTimeout, 30 seconds unless changed, and throws SqlException. A
    ''' province-wide statistics query can run into that limit.
    ''' </summary>
    Dim command2 As SqlClient.SqlCommand
    ''' <summary>
    ''' ada2 follows the same Fill rule as ada1: a closed connection is opened and closed again by
    ''' Fill, and an open one stays open.
    ''' </summary>
    Dim ada2 As SqlClient.SqlDataAdapter

    '----------------------------------- 建档统计模块 ------------------------------------
    Dim conn3 As SqlClient.SqlConnection   'SQL + 日期
    ''' <summary>
    ''' command3 has the same 30-second default timeout as command2, so a long date range can end in
    ''' a SqlException here as well.
    ''' </summary>
    Dim command3 As SqlClient.SqlCommand
    Dim ada3 As SqlClient.SqlDataAdapter

    Dim dt As System.Data.DataTable
    '----------------------------------- 定期检测 接口----------------------------------

    Dim DaSet1 As System.Data.DataSet   '地区 单位 数据设定
    Dim DaSet2 As System.Data.DataSet  '县市 数据
    '定期检测统计数据
    Dim DQJC_IndustryGroup As System.Data.DataSet      '提取行业群体名称
    Dim BasicInfo_Units As System.Data.DataSet       '提取检测单位

    Dim BasicInfo_Department As System.Data.DataSet
    Dim FLYSJC_StatPro As System.Data.DataSet        '提取该税局的省、市、县地区名称
    Dim FLYSJC_StatCity As System.Data.DataSet
    Dim FLYSJC_StatCounty As System.Data.DataSet
    '上面是定期模块三个提取地区名称的数据集
    '===============建档统计=====================
    Dim SJSH_IndustryType As System.Data.DataSet      '提取行业类别名称



    Dim SJSH_StatPro As System.Data.DataSet        '提取该税局的省、市、县地区名称
    Dim SJSH_StatCity As System.Data.DataSet
    Dim SJSH_StatCounty As System.Data.DataSet


    '变量定义初始化
    Dim sql As String
    Dim Province_Str As String

    Dim Read_The_Net_Type As String

    ''' <summary>
    ''' These date bounds are held as text. Comparing two of them compares characters, not dates, so
    ''' the result only matches calendar order when both strings use the same zero-padded year,
    ''' month, day layout.
    ''' </summary>
    Dim State_DateTime As String
    Dim End_DateTime As String
    Dim AllDate_State_DateTime As String
    Dim AllDate_End_DateTime As String
    Dim DetectionUnit_SJTJ As String
    Dim UseFunction As String
    Dim Statistics_DetectionUnit As String
    Dim Find_Cityz As String

    Dim strDetectionUnit_code As String

    '----------------------------------------------用于加载本地数据集----------------------------------------------------
    Dim Local_Dataset As DataSet

    '----------------------------定期检测 各单位的起止时间-----------------------------------
#Region "---------------定期检测 各单位的起止时间-----------------------------"


    '--------------------定期检测-按日期统计-----------------------------------------------


#End Region


    '---------------------连接SQL2014上的数据库----------------------
    Dim fdate() As cityfinaldata                  '保存统计的数据
    ''' <summary>
    ''' Arrays are reference types. Assigning Clear_fdate to fdate makes both names share one array
    ''' rather than copying its elements, so later writes through fdate also show up through
    ''' Clear_fdate.
    ''' </summary>
    Dim Clear_fdate() As cityfinaldata          '用于清空

    Dim ConntionString_SQL As String  'SQL

    Dim xjys_sjshdaset As DataSet

    Dim The_News_Table As DataTable                                                   '公告表格

    ''' <summary>
    ''' For a WithEvents field, assigning a new object detaches the Handles-clause handlers from the
    ''' old object and attaches them to the new one. While the field is Nothing those handlers never
    ''' run.
    ''' </summary>
    Friend WithEvents Border_Main As System.Windows.Controls.Border

    Friend WithEvents grid_main As System.Windows.Controls.Grid

    Friend WithEvents Border_Title As System.Windows.Controls.Border

    Friend WithEvents Label_Title As System.Windows.Controls.Label

    Friend WithEvents TabControl_业务类别 As System.Windows.Controls.TabControl

    Friend WithEvents TabItem_DQJC As System.Windows.Controls.TabItem

    Friend WithEvents Grid1 As System.Windows.Controls.Grid

    Friend WithEvents ScrollViewer1 As System.Windows.Controls.ScrollViewer

    Friend WithEvents Border2 As System.Windows.Controls.Border

    Friend WithEvents TabControl_定期检测报表显示 As System.Windows.Controls.TabControl

    Friend WithEvents TabItem4 As System.Windows.Controls.TabItem

    Friend WithEvents Grid2 As System.Windows.Controls.Grid

    ''' <summary>
    ''' A WindowsFormsHost lets a Windows Forms control sit inside this WPF page. The ReportViewer
    ''' fields are Windows Forms controls and cannot be placed in the WPF tree without such a host.
    ''' </summary>
    Friend WithEvents windowsFormsHost1 As System.Windows.Forms.Integration.WindowsFormsHost

    ''' <summary>
    ''' This field has the same name as its type, so inside the class the plain name means the
    ''' field. The type has to be written with its namespace, as in this declaration.
    ''' </summary>
    Friend WithEvents ReportViewer As Microsoft.Reporting.WinForms.ReportViewer

    Friend WithEvents c1FlexGrid1 As C1.WPF.FlexGrid.C1FlexGrid

    Friend WithEvents TabItem5 As System.Windows.Controls.TabItem

    Friend WithEvents Grid6 As System.Windows.Controls.Grid

    Friend WithEvents WindowsFormsHost4 As System.Windows.Forms.Integration.WindowsFormsHost

    Friend WithEvents ReportViewer3 As Microsoft.Reporting.WinForms.ReportViewer

    Friend WithEvents TabItem6 As System.Windows.Controls.TabItem

    Friend WithEvents Grid7 As System.Windows.Controls.Grid

    Friend WithEvents WindowsFormsHost5 As System.Windows.Forms.Integration.WindowsFormsHost

    Friend WithEvents ReportViewer4 As Microsoft.Reporting.WinForms.ReportViewer

    Friend WithEvents TabControl_定期检测统计类别 As System.Windows.Controls.TabControl

    Friend WithEvents TabItem8 As System.Windows.Controls.TabItem

    Friend WithEvents WrapPanel1 As System.Windows.Controls.WrapPanel

    Friend WithEvents Expander_统计时段 As System.Windows.Controls.Expander

    Friend WithEvents WrapPanel10 As System.Windows.Controls.WrapPanel

    Friend WithEvents WrapPanel27 As System.Windows.Controls.WrapPanel

    Friend WithEvents RadioButton_DateTime_ZY As System.Windows.Controls.RadioButton

    Friend WithEvents RadioButton_DateTime_RQ As System.Windows.Controls.RadioButton

    Friend WithEvents WrapPanel3 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label1 As System.Windows.Controls.Label

    Friend WithEvents TextBox_DQJC_StartDateTime As System.Windows.Controls.TextBox

    Friend WithEvents DatePicker_DQJC_StartDateTime As System.Windows.Controls.DatePicker

    Friend WithEvents WrapPanel4 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label2 As System.Windows.Controls.Label

    Friend WithEvents TextBox_DQJC_EndDateTime As System.Windows.Controls.TextBox

    Friend WithEvents DatePicker_DQJC_EndDateTime As System.Windows.Controls.DatePicker

    Friend WithEvents WrapPanel33 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label16 As System.Windows.Controls.Label

    Friend WithEvents TextBox_上次统计时段 As System.Windows.Controls.TextBox

    Friend WithEvents Expander_场所类别 As System.Windows.Controls.Expander

    Friend WithEvents WrapPanel28 As System.Windows.Controls.WrapPanel

    Friend WithEvents RadioButton_爆炸火灾场所 As System.Windows.Controls.RadioButton

    Friend WithEvents RadioButton_所有行业和场所 As System.Windows.Controls.RadioButton

    Friend WithEvents RadioButton_具体行业类别 As System.Windows.Controls.RadioButton

    Friend WithEvents Expander_建档统计范围 As System.Windows.Controls.Expander

    Friend WithEvents WrapPanel45 As System.Windows.Controls.WrapPanel

    Friend WithEvents RadioButton_建档_全省 As System.Windows.Controls.RadioButton

    Friend WithEvents RadioButton_建档_地区 As System.Windows.Controls.RadioButton

    Friend WithEvents TextBox_建档_地区 As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox2 As System.Windows.Controls.ComboBox

    Friend WithEvents RadioButton_建档_机构 As System.Windows.Controls.RadioButton

    Friend WithEvents TextBox_建档_机构 As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_建档_机构 As System.Windows.Controls.ComboBox

    Friend WithEvents Expander_建档统计类别 As System.Windows.Controls.Expander

    Friend WithEvents WrapPanel35 As System.Windows.Controls.WrapPanel

    Friend WithEvents WrapPanel36 As System.Windows.Controls.WrapPanel

    Friend WithEvents RadioButton_建档统计_建档名录 As System.Windows.Controls.RadioButton

    Friend WithEvents RadioButton_建档统计_应检场所变更明细 As System.Windows.Controls.RadioButton

    Friend WithEvents RadioButton_建档统计_应检场所变更统计 As System.Windows.Controls.RadioButton

    Friend WithEvents WrapPanel48 As System.Windows.Controls.WrapPanel

    Friend WithEvents Button_建档统计 As System.Windows.Controls.Button

    Friend WithEvents TabItem10 As System.Windows.Controls.TabItem

    Friend WithEvents Grid13 As System.Windows.Controls.Grid

    Friend WithEvents WrapPanel117 As System.Windows.Controls.WrapPanel

    Friend WithEvents Expander_建档统计时段3 As System.Windows.Controls.Expander

    Friend WithEvents WrapPanel46 As System.Windows.Controls.WrapPanel

    Friend WithEvents WrapPane555 As System.Windows.Controls.WrapPanel

    Friend WithEvents RadioButton_建档按整月统计2 As System.Windows.Controls.RadioButton

    Friend WithEvents RadioButton_建档按日期统计2 As System.Windows.Controls.RadioButton

    Friend WithEvents WrapPanel55 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label32 As System.Windows.Controls.Label

    Friend WithEvents TextBox_建档_起始时间2 As System.Windows.Controls.TextBox

    Friend WithEvents DatePicker_建档_起始时间2 As System.Windows.Controls.DatePicker

    Friend WithEvents WrapPanel412 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label172 As System.Windows.Controls.Label

    Friend WithEvents TextBox_建档_截止日期2 As System.Windows.Controls.TextBox

    Friend WithEvents DatePicker_建档_截止时间2 As System.Windows.Controls.DatePicker

    Friend WithEvents WrapPanel422 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label182 As System.Windows.Controls.Label

    Friend WithEvents TextBox32 As System.Windows.Controls.TextBox

    Friend WithEvents Expander_建档场所类别2 As System.Windows.Controls.Expander

    Friend WithEvents WrapPanel432 As System.Windows.Controls.WrapPanel

    Friend WithEvents WrapPanel122 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label152 As System.Windows.Controls.Label

    Friend WithEvents ComboBox_Filter_3 As System.Windows.Controls.ComboBox

    Friend WithEvents Label322 As System.Windows.Controls.Label

    Friend WithEvents WrapPanel442 As System.Windows.Controls.WrapPanel

    Friend WithEvents ComboBox4 As System.Windows.Controls.ComboBox

    Friend WithEvents WrapPanel482 As System.Windows.Controls.WrapPanel

    Friend WithEvents Button_建档统计3 As System.Windows.Controls.Button

    Friend WithEvents Button_建档统计2 As System.Windows.Controls.Button

    Friend WithEvents TabItem9 As System.Windows.Controls.TabItem

    Friend WithEvents WrapPanel111 As System.Windows.Controls.WrapPanel

    Friend WithEvents Expander_统计时段1 As System.Windows.Controls.Expander

    Friend WithEvents WrapPanel101 As System.Windows.Controls.WrapPanel

    Friend WithEvents WrapPanel271 As System.Windows.Controls.WrapPanel

    Friend WithEvents RadioButton_DateTime_ZY1 As System.Windows.Controls.RadioButton

    Friend WithEvents RadioButton_DateTime_RQ1 As System.Windows.Controls.RadioButton

    Friend WithEvents WrapPanel312 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label111 As System.Windows.Controls.Label

    Friend WithEvents TextBox_DQJC_StartDateTime1 As System.Windows.Controls.TextBox

    Friend WithEvents DatePicker_DQJC_StartDateTime1 As System.Windows.Controls.DatePicker

    Friend WithEvents WrapPanel411 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label21 As System.Windows.Controls.Label

    Friend WithEvents TextBox_DQJC_EndDateTime1 As System.Windows.Controls.TextBox

    Friend WithEvents DatePicker_DQJC_EndDateTime1 As System.Windows.Controls.DatePicker

    Friend WithEvents RadioButton_统计范围_全省11 As System.Windows.Controls.RadioButton

    Friend WithEvents RadioButton_统计范围_地区11 As System.Windows.Controls.RadioButton

    Friend WithEvents TextBox_City11 As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_City11 As System.Windows.Controls.ComboBox

    Friend WithEvents RadioButton_统计范围_机构11 As System.Windows.Controls.RadioButton

    Friend WithEvents TextBox_Unit11 As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_Unit11 As System.Windows.Controls.ComboBox

    Friend WithEvents Expander_检测统计11 As System.Windows.Controls.Expander

    Friend WithEvents WrapPanel3211 As System.Windows.Controls.WrapPanel

    Friend WithEvents WrapPanel811 As System.Windows.Controls.WrapPanel

    Friend WithEvents RadioButton_Table11 As System.Windows.Controls.RadioButton

    Friend WithEvents RadioButton_Histogram11 As System.Windows.Controls.RadioButton

    Friend WithEvents WrapPanel4011 As System.Windows.Controls.WrapPanel

    Friend WithEvents CheckBox_DQJC_JC_Clear11 As System.Windows.Controls.CheckBox

    Friend WithEvents Button_检测统计11 As System.Windows.Controls.Button

    Friend WithEvents Server_JC11 As System.Windows.Controls.MenuItem

    Friend WithEvents WrapPanel3711 As System.Windows.Controls.WrapPanel

    Friend WithEvents Button211 As System.Windows.Controls.Button

    Friend WithEvents ProgressBar111 As System.Windows.Controls.ProgressBar

    Friend WithEvents TextBlock111 As System.Windows.Controls.TextBlock

    Friend WithEvents TextBlock121 As System.Windows.Controls.TextBlock

    Friend WithEvents Button311 As System.Windows.Controls.Button

    Friend WithEvents TabItem_YSJC As System.Windows.Controls.TabItem

    Friend WithEvents Grid3 As System.Windows.Controls.Grid

    Friend WithEvents ScrollViewer2 As System.Windows.Controls.ScrollViewer

    Friend WithEvents TabControl_验收检测统计类别 As System.Windows.Controls.TabControl

    Friend WithEvents TabItem81 As System.Windows.Controls.TabItem

    Friend WithEvents WrapPanel13 As System.Windows.Controls.WrapPanel

    Friend WithEvents Expander4 As System.Windows.Controls.Expander

    Friend WithEvents WrapPanel14 As System.Windows.Controls.WrapPanel

    Friend WithEvents WrapPanel16 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label7 As System.Windows.Controls.Label

    Friend WithEvents TextBox_XJYS_StateDateTime As System.Windows.Controls.TextBox

    Friend WithEvents DatePicker_XJYS_StateDateTime As System.Windows.Controls.DatePicker

    Friend WithEvents WrapPanel17 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label9 As System.Windows.Controls.Label

    Friend WithEvents TextBox_XJYS_EndDateTime As System.Windows.Controls.TextBox

    Friend WithEvents DatePicker_XJYS_EndDateTime As System.Windows.Controls.DatePicker

    Friend WithEvents WrapPanelys33 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label4 As System.Windows.Controls.Label

    Friend WithEvents textbox_ys_historytime As System.Windows.Controls.TextBox

    Friend WithEvents Expander_YSJC_FW As System.Windows.Controls.Expander

    Friend WithEvents WrapPanel5 As System.Windows.Controls.WrapPanel

    Friend WithEvents RadioButton_验收检测统计范围_全省 As System.Windows.Controls.RadioButton

    Friend WithEvents RadioButton_验收检测统计范围_地区 As System.Windows.Controls.RadioButton

    Friend WithEvents TextBox_YSJC_City As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_YSJC_City As System.Windows.Controls.ComboBox

    Friend WithEvents RadioButton_验收检测统计范围_具体机构 As System.Windows.Controls.RadioButton

    Friend WithEvents TextBox_YSJC_Unit As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_YSJC_Unit As System.Windows.Controls.ComboBox

    Friend WithEvents Expander_验收检测统计范围 As System.Windows.Controls.Expander

    Friend WithEvents WrapPanel18 As System.Windows.Controls.WrapPanel

    Friend WithEvents RadioButton_XJYS_QSDQ As System.Windows.Controls.RadioButton

    Friend WithEvents RadioButton_XJYS_QSDW As System.Windows.Controls.RadioButton

    Friend WithEvents RadioButton_XJYS_QSXJ As System.Windows.Controls.RadioButton

    Friend WithEvents RadioButton_XJYS_QSFL As System.Windows.Controls.RadioButton

    Friend WithEvents WrapPanel22 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label12 As System.Windows.Controls.Label

    Friend WithEvents TextBox_XJYS_ReportTypeName As System.Windows.Controls.TextBox

    Friend WithEvents RadioButton_SJSH_QSDW As System.Windows.Controls.RadioButton

    Friend WithEvents RadioButton_SJSH_QSXJ As System.Windows.Controls.RadioButton

    Friend WithEvents RadioButton_SJSH_QSFL As System.Windows.Controls.RadioButton

    Friend WithEvents WrapPanel_SJSH_LB As System.Windows.Controls.WrapPanel

    Friend WithEvents Label13 As System.Windows.Controls.Label

    Friend WithEvents TextBox_SJSH_ReportTypeName As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_SJSH_ReportTypeName As System.Windows.Controls.ComboBox

    Friend WithEvents RadioButton_SJSH_XZ As System.Windows.Controls.RadioButton

    Friend WithEvents WrapPanel_SJSH_XZ As System.Windows.Controls.WrapPanel

    Friend WithEvents Label15 As System.Windows.Controls.Label

    Friend WithEvents TextBox_SJSH_XZ As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_SJSH_XZ As System.Windows.Controls.ComboBox

    Friend WithEvents RadioButton_SJSH_QSDW_UnitName As System.Windows.Controls.RadioButton

    Friend WithEvents WrapPanel_SJSH_DetectionUnit As System.Windows.Controls.WrapPanel

    Friend WithEvents Label14 As System.Windows.Controls.Label

    Friend WithEvents TextBox_SJSH_DetectionUnit As System.Windows.Controls.TextBox

    Friend WithEvents Button_SJSH_DetectionUnit As System.Windows.Controls.Button

    Friend WithEvents Expander9 As System.Windows.Controls.Expander

    Friend WithEvents WrapPanel29 As System.Windows.Controls.WrapPanel

    Friend WithEvents WrapPanel30 As System.Windows.Controls.WrapPanel

    Friend WithEvents RadioButton_SJSH_Table As System.Windows.Controls.RadioButton

    Friend WithEvents RadioButton_SJSH_Histogram As System.Windows.Controls.RadioButton

    Friend WithEvents RadioButton23 As System.Windows.Controls.RadioButton

    Friend WithEvents WrapPanel31 As System.Windows.Controls.WrapPanel

    Friend WithEvents CheckBox_sj As System.Windows.Controls.CheckBox

    Friend WithEvents Button_SJSH_Find As System.Windows.Controls.Button

    Friend WithEvents Border4 As System.Windows.Controls.Border

    Friend WithEvents TabControl4 As System.Windows.Controls.TabControl

    Friend WithEvents TabItem1 As System.Windows.Controls.TabItem

    Friend WithEvents Grid10 As System.Windows.Controls.Grid

    Friend WithEvents WindowsFormsHost6 As System.Windows.Forms.Integration.WindowsFormsHost

    Friend WithEvents ReportViewer5 As Microsoft.Reporting.WinForms.ReportViewer

    Friend WithEvents TabItem7 As System.Windows.Controls.TabItem

    Friend WithEvents Grid11 As System.Windows.Controls.Grid

    Friend WithEvents WindowsFormsHost7 As System.Windows.Forms.Integration.WindowsFormsHost

    Friend WithEvents ReportViewer6 As Microsoft.Reporting.WinForms.ReportViewer

    Friend WithEvents TabItem1ss As System.Windows.Controls.TabItem

    Friend WithEvents Grid10s As System.Windows.Controls.Grid

    Friend WithEvents WindowsFormsHost6ss As System.Windows.Forms.Integration.WindowsFormsHost

    Friend WithEvents ReportViewer5ss As Microsoft.Reporting.WinForms.ReportViewer

    Friend WithEvents TabItem_FXPG As System.Windows.Controls.TabItem

    Friend WithEvents TabItem_LZDC As System.Windows.Controls.TabItem

    Friend WithEvents TabItem_临时控件隐藏 As System.Windows.Controls.TabItem

    Friend WithEvents Grid8 As System.Windows.Controls.Grid

    Friend WithEvents FLYSJC_Statistics_ProvinceDataGrid As System.Windows.Controls.DataGrid

    Friend WithEvents IDColumn3 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents District_NumberColumn1 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DistrictColumn1 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents ItemNameColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents ItemDescribeColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents QualifiedColumn3 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents HiddenColumn3 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents RecheckColumn3 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents FLYSJC_Statistics_CountyDataGrid As System.Windows.Controls.DataGrid

    Friend WithEvents IDColumn5 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents County_NumberColumn1 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents CountyColumn1 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents ItemNameColumn2 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents ItemDescribeColumn2 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents QualifiedColumn5 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents HiddenColumn5 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents RecheckColumn5 As System.Windows.Controls.DataGridTextColumn

    Private _contentLoaded As Boolean

End Class
