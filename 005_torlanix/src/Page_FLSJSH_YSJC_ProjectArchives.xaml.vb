' Holds the shared state of a WPF page as class-level fields: data tables and datasets, seven
' numbered sets of SQL Server connection, command and adapter objects, SQL text buffers, Guid
' keys, permission flags and report labelling values. Because the class is Partial, every other
' part of the same class can read and change these fields.
Imports System.Windows.Media
Imports System.Data.SqlClient
Imports torlanix.SVC

Imports Microsoft.Reporting.WinForms
Imports MapInfo.Mapping
Imports MapInfo.Data

Partial Public Class Page_FLSJSH_YSJC_ProjectArchives
    Inherits System.Windows.Controls.Page
#Region "1：通用属性"
#Region "1-1：声明通用属性"
    '声明web服务
    ''' <summary>
    ''' Nothing until assigned. Reading its Rows or Columns before a fill throws
    ''' NullReferenceException.
    ''' </summary>
    Dim dt As System.Data.DataTable
    Dim DaSet As System.Data.DataSet
    Dim basic As System.Data.DataSet
    Dim isaddoredit_1 As String '判断是新增还是修改
    '配置通用连接对象
    Dim Conn1 As System.Data.SqlClient.SqlConnection
    ''' <summary>
    ''' The connection, command and adapter fields come in numbered triples, such as Conn1, Command1
    ''' and ada1. Keeping the numbers matched avoids running one set's command on another set's
    ''' connection.
    ''' </summary>
    Dim Command1 As System.Data.SqlClient.SqlCommand
    Dim ada1 As System.Data.SqlClient.SqlDataAdapter
    Dim Conn2 As System.Data.SqlClient.SqlConnection
    Dim Command2 As System.Data.SqlClient.SqlCommand
    Dim ada2 As System.Data.SqlClient.SqlDataAdapter
    Dim Conn3 As System.Data.SqlClient.SqlConnection
    Dim Command3 As System.Data.SqlClient.SqlCommand
    Dim ada3 As System.Data.SqlClient.SqlDataAdapter
    Dim Conn4 As System.Data.SqlClient.SqlConnection
    Dim Command4 As System.Data.SqlClient.SqlCommand
    Dim ada4 As System.Data.SqlClient.SqlDataAdapter
    Dim Conn5 As System.Data.SqlClient.SqlConnection
    Dim Command5 As System.Data.SqlClient.SqlCommand
    Dim ada5 As System.Data.SqlClient.SqlDataAdapter
    Dim Conn6 As System.Data.SqlClient.SqlConnection
    Dim Command6 As System.Data.SqlClient.SqlCommand
    Dim ada6 As System.Data.SqlClient.SqlDataAdapter
    Dim Conn7 As System.Data.SqlClient.SqlConnection
    Dim Command7 As System.Data.SqlClient.SqlCommand
    Dim ada7 As System.Data.SqlClient.SqlDataAdapter
    Dim c_ds7 As System.Data.DataSet
    Dim ReportTitleName As String '报表标题名称
    ''' <summary>
    ''' FileType is the only Public field. All the others are declared with Dim, so they are Private
    ''' to this class.
    ''' </summary>
    Public FileType As String
    ''' <summary>
    ''' Int16 holds only -32768 to 32767. Assigning a larger value raises an OverflowException.
    ''' </summary>
    Dim SJSHNumber As Int16
    Dim SJSHSubNumber As Int16
    ''' <summary>
    ''' Declared with no As clause, so it is typed Object and takes any value.
    ''' </summary>
    Dim Approvalstatus
    Dim cdo As Class_DataOpt
    Dim DaSet1 As System.Data.DataSet
    Dim DaSet2 As System.Data.DataSet
    '声明变量
    Dim strSQL_Select As String
    Dim strSQL_Insert As String
    Dim strSQL_Update As String
    Dim SiteID As System.Guid '声明主键
    Dim ConvertGuid As System.Guid
    Dim SiteYearID As System.Guid '声明主键
    Dim ConvertGuid1 As System.Guid
    Dim SiteYearID_YH As System.Guid
    Dim ConvertGuid2 As System.Guid
    Dim Inster_StrValue As String
    ''' <summary>
    ''' Each Boolean permission flag is False until it is assigned.
    ''' </summary>
    Dim Limits_Addnew As Boolean
    Dim Limits_Edit As Boolean
    Dim Limits_Delete As Boolean
    Dim Limits_View As Boolean
    Dim Limits_Print As Boolean
    Dim Limits_Statistics As Boolean
    Dim Limits_sh As Boolean
    Dim Limits_Pz As Boolean
    Dim Limits_QZ As Boolean
    Dim Limits_LQ As Boolean '定义有利取证菜单 2013.02.27
    Dim Limits_ReportType As String

    Dim code39 As Code39
    Dim StrReporttype As String '定义报表类型
    Dim StrBarCode As String '定义报表条码
    Dim ReportTypeName As String '定义报表名称
    ''' <summary>
    ''' Also Int16, so this count has the same -32768 to 32767 limit.
    ''' </summary>
    Dim IS_Exist_count As Int16
    Dim strExist As String
    Dim strStateTag As String
    Dim strStateName As String
    Dim sql As String
#End Region
#End Region


End Class
