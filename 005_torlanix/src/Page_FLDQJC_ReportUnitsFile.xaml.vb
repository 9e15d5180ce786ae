' Declares a partial WPF page class that holds only fields: SQL Server connection, command and
' adapter objects, GUID identifiers, data tables, Boolean flags, and an OLE DB adapter paired with
' a command builder.
Imports torlanix.SVC

Imports C1.WPF.Excel

Imports MapInfo.Engine
Imports MapInfo.Tools
Imports MapInfo.Data
Imports MapInfo.Geometry
Imports MapInfo.Mapping
Imports MapInfo.Styles
Imports MapInfo.Windows
Imports MapInfo.Windows.Dialogs
Imports MapInfo.WPF
Imports C1.WPF.FlexGrid


Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page

    '界面设置 
    Private isaddoredit_2 As String
    Private isaddoredit_3 As String
    '数据库连接
    Private connstring As String
    ''' <summary>
    ''' These SQL Server objects are page-level fields, so they outlive any single method call until
    ''' reassigned.
    ''' </summary>
    Private conn1 As SqlClient.SqlConnection
    Private command1 As SqlClient.SqlCommand
    Private ada1 As SqlClient.SqlDataAdapter
    Private ConvertGuid As Guid
    Private UnitId As Guid
    Private BranchId As Guid

    Private cdo As Class_DataOpt
    Private strSQL As String
    Private dtMenu As DataTable
    Private dtOperate As DataTable

    Private dateTable As DataTable
    Private ExeclTable_Title As String

    ''' <summary>
    ''' Boolean fields start as False until code sets them.
    ''' </summary>
    Private Limits_Print As Boolean
    Private Limits_Statistics As Boolean
    Private Unit_isclose As Boolean
    Private Site_isclose As Boolean
    Dim dada_Unit As DataSet

    Private ConntionString_SQL As String '存放连的库  localhost

    '上传档案管理
    Public Shared the_reportstatistics As Page_FLDQJC_ReportStatistics
    ''' <summary>
    ''' An OleDbCommandBuilder generates insert, update and delete commands for its adapter from the
    ''' adapter's select command.
    ''' </summary>
    Private adapter As System.Data.OleDb.OleDbDataAdapter  ' 获取数据
    Private builder As System.Data.OleDb.OleDbCommandBuilder
    Private dt1 As DataTable

End Class
