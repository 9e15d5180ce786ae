' Holds the state of a WPF page: filter, status and date strings, SQL Server connection, command
' and adapter objects, a service client, and several DataSets. The constructor does nothing but
' load the page's markup through InitializeComponent.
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
Imports torlanix.ChartSamples
Imports Microsoft.Reporting.WinForms
Imports C1.WPF.C1Chart.Extended
Imports torlanix.Template_C1Chart_statistics


Partial Public Class Page_FLDQJC_ReportStatistics
    Inherits Page

    ''保存过滤字段
    Private Filter_Project As String = Nothing
    Private Filter_Conditions As String = Nothing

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
    Private StartDate As String
    Private StopDate As String
    Private Expander_Find_String As String
    Private Report_CurrentStatus_High As String
    Private Report_CurrentStatus_Low As String
    Private Button_Report_CurrentStatus_High As String
    Private Button_Report_CurrentStatus_Low As String

    ''' <summary>
    ''' Shared, so unlike the other fields one value is seen by every instance of this page.
    ''' </summary>
    Public Shared strTestDate As String
    Private ReportTypeName_Find As String

    ''' <summary>
    ''' These five start as empty strings rather than Nothing, so string operations on them work
    ''' before any assignment.
    ''' </summary>
    Private strSiteName As String = ""
    Private strBranchName As String = ""
    Private strTestResult As String = ""
    Private strDetectionCycle As String = ""
    Private strTestdate1 As String = ""
    Private secondfindclick As Boolean = False

    Private ConntionString_SQL As String = ""
    ''' <summary>
    ''' Created with each page instance, so it is never Nothing, unlike dada_Dep below, which stays
    ''' Nothing until assigned.
    ''' </summary>
    Dim dada_t As New DataSet
    ''' <summary>
    ''' A new service client is built for every page instance, before the constructor body runs.
    ''' </summary>
    Dim the_svc As New torlanix.SVC.Service1
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Dim dada_Dep As DataSet

    ''' <summary>
    ''' VB array bounds are upper indexes, so (16) gives 17 slots, 0 through 16.
    ''' </summary>
    Private the_LCJK_Button(16) As LCJK_Button
    Private the_style_of_registertype(16) As style_of_registertype

    Private the_style_of_daset As DataSet = Nothing

    Private The_News_Table As DataTable
    Dim daSet As New DataSet ''定义一个数据集,用于存储图形和表格中经常出现的数据
    Dim daSet_for As New DataSet ''定义一个数据集,用于存储图形和表格中经常出现的健康类型


    ''' <summary>
    ''' Field initializers above have already run when InitializeComponent builds the XAML controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
