' Declares the private state of a partial WPF page class: connections, commands and adapters for a
' local SQL Server Compact store and for SQL Server, plus data sets, a data table, string
' parameters and result arrays; every field starts as Nothing, so each must be assigned before it
' is used.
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
Partial Public Class Page_WholeProvinceStatistics
    Inherits Page

    '------------------------------------------------------------定期检测模块------------------------------------------------------------------

    Dim connstring As String
    ''' <summary>
    ''' The SqlServerCe types open a local SQL Server Compact database file, which is a separate
    ''' store from the SqlClient connections declared below that reach a SQL Server instance.
    ''' </summary>
    Dim conn1 As SqlCeConnection
    Dim command1 As SqlCommand
    Dim ada1 As SqlCeDataAdapter
    Dim c_ds As DataSet

    '定期检测
    Dim conn2 As SqlClient.SqlConnection
    ''' <summary>
    ''' Connection, command and adapter are grouped per data source, because an adapter fills a
    ''' DataSet by running its select command over its own connection.
    ''' </summary>
    Dim command2 As SqlClient.SqlCommand
    Dim ada2 As SqlClient.SqlDataAdapter

    '----------------------------------- 建档统计模块 ------------------------------------
    Dim conn3 As SqlClient.SqlConnection   'SQL + 日期
    Dim command3 As SqlClient.SqlCommand
    Dim ada3 As SqlClient.SqlDataAdapter

    ''' <summary>
    ''' This is a single field, so whatever table is last assigned to it is visible to every member
    ''' of the page class.
    ''' </summary>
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
    ''' The date bounds are kept as String rather than DateTime, so nothing parses or range-checks
    ''' them when they are assigned.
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
    ''' These arrays are declared without a size, so each stays Nothing until ReDim or an assignment
    ''' gives it elements.
    ''' </summary>
    Dim Clear_fdate() As cityfinaldata          '用于清空

    Dim ConntionString_SQL As String  'SQL

    Dim xjys_sjshdaset As DataSet

    Dim The_News_Table As DataTable                                                   '公告表格








































































































































































































































End Class
