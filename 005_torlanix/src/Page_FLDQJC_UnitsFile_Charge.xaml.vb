' Holds the shared state of a WPF page partial class: SQL Server connection objects, query
' strings, datasets for query results, and string or boolean mode flags, kept as fields so the
' page's methods can share them between calls.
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


Partial Public Class Page_FLDQJC_UnitsFile_Charge
    Inherits System.Windows.Controls.Page
    Implements System.Windows.Markup.IComponentConnector

    ''' <summary>
    ''' The personnel picker that the charge inputs open.
    ''' </summary>
    Dim personnelWindow As System.Windows.Window
    Private txt As System.Windows.Controls.TextBox

#Region " 定义变量 "
    Dim connstring As String                                     'SQLSERVER数据库连接字符串
    Dim conn1 As SqlConnection
    Dim command1 As SqlCommand
    Dim ada1 As SqlDataAdapter

    Dim ScalarQuery_SN As String                                           '定义聚合查询对象
    Dim ScalarQuery_YS As String
    Dim ScalarQuery_SS As String
    Dim ScalarQuery_HS As String

    Dim cdo As Class_DataOpt                                    '定义数据操作类

    Dim DataSet_BranchName As DataSet
    Dim DataSet_SiteName As DataSet
    Dim DataSet_AdjustCost As DataSet

    ''' <summary>
    ''' Holds the mode as text rather than as a Boolean, so any test of it is a string comparison.
    ''' </summary>
    Dim AddState As String

    Dim The_News_Table As DataTable
    Dim Limits_Print As Boolean

    Dim UFChange_Basic As DataSet                               '查询取得的结果
    Dim UnitsFile_Basic As DataSet
    Dim Basic_Department As DataSet


    Dim the_Number As String
    Dim isaddoredit As String
#End Region

    ''' <summary>
    ''' WithEvents lets methods with a Handles Page1 clause receive events from whatever instance is
    ''' assigned here; they detach when the field is replaced or set to Nothing.
    ''' </summary>
    Friend WithEvents Page1 As Page_FLDQJC_UnitsFile_Charge


End Class
