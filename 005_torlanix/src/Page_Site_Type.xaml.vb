' Holds the state of a WPF window class declared as partial: a shared image byte buffer, four
' numbered sets of SQL Server connection, command and adapter fields, report descriptor strings,
' several DataSets, Boolean permission flags and a pair of OleDb command builders. Shared members
' exist once and are seen by every instance of the window, while all other fields belong to each
' instance. A Win32 declaration for reading the mouse cursor position is also kept here.
Option Explicit On
Imports MapInfo.Data
Imports MapInfo.Mapping
Imports MapInfo.Mapping.Thematics
Imports MapInfo.Geometry
Imports MapInfo.Styles
Imports MapInfo.Tools
Imports FLGL_DBMS2014.Classes
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Animation
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Windows.Markup
Imports System.IO.IsolatedStorage
Imports System.Security.Cryptography
Imports System.Data.SqlTypes

Imports TorlaLia.SyncNavigator.ThirdPartyLib
Imports torlanix.My

Imports C1.WPF.FlexGrid
Imports C1.WPF.PdfViewer
Imports C1.WPF.Pdf
Imports System.Printing
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports TXTextControl
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports C1.WPF
Imports C1.WPF.DataGrid
Imports ToolBarUtility
Imports System.Runtime.InteropServices.Marshal


Partial Public Class Page_Site_Type
    Inherits System.Windows.Window

    ''' <summary>
    ''' 图片赋值，此处声明，是为了公共调用
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared imgDataT() As Byte
    Private LoadWindow As Window
    Private isaddoredit As String
    '-------------连接字符串------------
    Private connstring As String
    ''' <summary>
    ''' Each numbered connection has its own command and adapter field, and all of them start as
    ''' Nothing until assigned.
    ''' </summary>
    Private conn1 As SqlConnection
    Private command1 As SqlCommand
    Private ada1 As SqlDataAdapter

    Private conn2 As SqlConnection
    Private command2 As SqlCommand
    Private ada2 As SqlDataAdapter
    Private conn3 As SqlConnection
    Private command3 As SqlCommand
    Private ada3 As SqlDataAdapter

    Private conn4 As SqlConnection
    Private command4 As SqlCommand
    Private ada4 As SqlDataAdapter
    Private ReportTitleName As String

    Public FileType As String

    Private conn As SqlConnection


    ''' <summary>
    ''' These public strings can be written from outside the class and start as Nothing, so code
    ''' that reads them must allow for an unset value.
    ''' </summary>
    Public SerialNumber_Str As String
    Public TestDate_Str As String
    Public UnitName_Str As String
    Public BranchName_Str As String
    Public SiteName_Str As String
    Public ReportType_Str As String

    Private cdo As Class_DataOpt
    Private dt As System.Data.DataTable
    Private DaSet As System.Data.DataSet
    Private DaSet1 As System.Data.DataSet
    Private DaSet2 As System.Data.DataSet
    Private DaSet3 As System.Data.DataSet


    ''' <summary>
    ''' Being Boolean fields with no initializer, all of these flags start as False until a value is
    ''' assigned.
    ''' </summary>
    Private Limits_Addnew As Boolean
    Private Limits_Edit As Boolean
    Private Limits_Delete As Boolean
    Private Limits_View As Boolean
    Private Limits_Print As Boolean
    Private Limits_Statistics As Boolean
    Private Limits_sh As Boolean      '审核权限   三种状态  1 初始化状态（可编辑）2锁定状态（不可编辑，可审核）3审核完成（不可编辑，不可审核）
    Private Limits_Pz As Boolean     '批准权限   三种状态  1 初始化状态（可编辑）2锁定状态（不可编辑，可批准）3审核完成（不可编辑，不可批准）
    Private Limits_QZ As Boolean         '签字
    Private Limits_LQ As Boolean         '领取

    Private current_temp_type As String   '当前模板类型 1监测方案  2采样记录表 3现场采样记录表 4现场测量交接单 tab页面筛选调用 结果已判断

    Private Read_The_Net_Type As String '判断网络类型
    Private DaSet_ReTestItem As System.Data.DataSet
    Private DaSet_ReTestHiddenDanger As System.Data.DataSet
    Private dada_tt As System.Data.DataSet
    Public the_reporttype_id As String

    Private daset_private As System.Data.DataSet
    Private daset_public As System.Data.DataSet
    ''' <summary>
    ''' An OleDbCommandBuilder derives insert, update and delete commands from the select command of
    ''' the OleDbDataAdapter it is attached to, so it works with OleDb adapters and not with the
    ''' SqlDataAdapter fields above.
    ''' </summary>
    Private builder_private As OleDbCommandBuilder
    Private builder_public As OleDbCommandBuilder

    ''' <summary>
    ''' Declare Auto picks the ANSI or Unicode entry point at run time; the call writes the cursor's
    ''' screen coordinates into pt through ByRef and returns False if it fails.
    ''' </summary>
    Public Declare Auto Function GetCursorPos Lib "user32.dll" Alias "GetCursorPos" (ByRef pt As POINT) As Boolean
    Private col As Integer
    Private row As Integer

    ''' <summary>
    ''' Shared and set to 0, so a single value is seen by every instance of the window and outlives
    ''' any one window.
    ''' </summary>
    Private Shared isis As Integer = 0

    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
End Class
