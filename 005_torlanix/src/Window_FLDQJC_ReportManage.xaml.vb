' Declares the shared state of a partial WPF window class that inherits System.Windows.Window. The
' state includes four separate SQL connection, command and adapter sets, another private
' SqlConnection, public string fields, Boolean flags, GUIDs, counters and DataSets. These are
' class-level fields, so every method of the partial class reads and writes the same values, and
' each field holds its type's default until some code assigns it.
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

Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window

    Dim LoadWindow As Window
    Dim isaddoredit As String
    Dim connstring As String
    ''' <summary>
    ''' Each numbered set of connection, command and adapter has its own fields. Code can therefore
    ''' keep up to four queries open or filled at once without one set overwriting another's
    ''' objects.
    ''' </summary>
    Dim conn1 As SqlConnection
    Dim command1 As SqlCommand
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
    ''' <summary>
    ''' Public, like the string fields below it, so code holding the window instance can assign
    ''' FileType directly, either before or after the window is shown.
    ''' </summary>
    Public FileType As String
    ''' <summary>
    ''' This connection is separate from conn1 to conn4. Dim at class level is also private in
    ''' VB.NET, so Private here gives the same scope as the other fields.
    ''' </summary>
    Private conn As System.Data.SqlClient.SqlConnection
    Public SerialNumber_Str As String     '报备编号序列号


    Public TestDate_Str As String    '检测日期
    Public UnitName_Str As String   ' 点源名称
    Public BranchName_Str As String   '企业名称
    Public SiteName_Str As String   '场所名称
    Public ReportType_Str As String   '报告类型

    Dim cdo As Class_DataOpt

    Dim DaSet1 As DataSet
    Dim DaSet2 As DataSet

    Dim SiteID As System.Guid
    Dim ConvertGuid As System.Guid
    Dim SiteYearID As System.Guid
    Dim ConvertGuid1 As System.Guid
    Dim SiteYearID_YH As System.Guid
    Dim ConvertGuid2 As System.Guid

    ''' <summary>
    ''' Each of these flags starts as False until assigned, so any test of a flag before assignment
    ''' takes the False branch.
    ''' </summary>
    Dim Limits_Addnew As Boolean
    Dim Limits_Delete As Boolean
    Dim Limits_View As Boolean
    Dim Limits_Print As Boolean
    Dim Limits_Statistics As Boolean
    Dim Limits_sh As Boolean

    ''' <summary>
    ''' In VB.NET a single As clause covers every name in the list, so Limits_QZ and Limits_LQ are
    ''' both Boolean.
    ''' </summary>
    Dim Limits_QZ, Limits_LQ As Boolean


    Dim current_temp_type As String

    ''' <summary>
    ''' Integer fields start at 0 until code assigns them.
    ''' </summary>
    Dim the_times_item As Integer

    Dim the_times_hiden As Integer


    Dim DaSet_ReTestItem As DataSet
    Dim DaSet_ReTestHiddenDanger As DataSet

    Dim dada_tt As DataSet
    Dim Msg As String
    ''' <summary>
    ''' Until assigned, the_date holds DateTime.MinValue and the_value holds 0.
    ''' </summary>
    Dim the_date As DateTime
    Dim the_value As Integer

    Dim dada_item_yh As DataSet
    ''' <summary>
    ''' This is an OLE DB builder, unlike the SqlClient objects above. It generates insert, update
    ''' and delete commands only for an OleDbDataAdapter it is attached to.
    ''' </summary>
    Private builder_yh As System.Data.OleDb.OleDbCommandBuilder

    ''' <summary>
    ''' The shared As clause makes col and row both Integer, and both start at 0.
    ''' </summary>
    Dim col, row As Integer

    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    

End Class
