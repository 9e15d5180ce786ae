' Declares the window's state as fields only: shared strings, a byte array and a page reference
' that code can read or set without an instance, plus per-instance views, data and SQL text.
' Shared fields belong to the type, so every window instance sees the same values and the last
' assignment wins.
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Management
Imports System.Windows.Forms
Imports System.Windows
Imports System.Windows.Controls



Partial Public Class Window_FLDQJC_UnitsFile_SiteSelected
    Inherits System.Windows.Window
    Implements System.Windows.Markup.IComponentConnector


#Region "声明变量"

    Public Shared trans_basic As Page_FLDQJC_ReportManage

    Public Shared the_unitid As String

    Public Shared the_BranchID As String

    Public Shared the_SiteID As String

    Public Shared the_SiteNature As String

    Public Shared the_SiteTypeID As String

    Public Shared the_DetectionCycle As String

    Public Shared the_AdministrativeArea As String

    Public Shared the_SiteOverview As String

    Public Shared the_SiteNotes As String

    Public Shared the_SiteIsClosing As String

    Public Shared the_SiteClosingTime As String

    Public Shared the_SiteProduct As String

    Public Shared the_SiteDangerousSource As String

    Public Shared the_IndustryID As String

    Public Shared the_BranchtypeID As String

    Public Shared the_SiteBuildDate As String

    Public Shared the_TestNature As String

    ''' <summary>
    ''' Stays Nothing until assigned, so any reader must check it first.
    ''' </summary>
    Public Shared imgDataT As Byte()

    '声明视图
    Dim FLDQJC_UnitsFile_DataView As DataView


    Dim FLDQJC_UnitsFile_Branch_DataView As DataView

    Dim FLDQJC_BasicInformation As DataView

    Private SerialNumber As String

    ''' <summary>
    ''' Unlike the private per-instance String SerialNumber, this is a shared Integer, so moving a
    ''' value between them needs an explicit conversion.
    ''' </summary>
    Public Shared SerialNumber_save As Integer
    ' 声明guid的全局变量


    '表主键


    Dim dt As DataTable
    Dim DaSet As DataSet
    Dim cdo As Class_DataOpt
    Dim Sql_Insert As String
    Dim Test_Year As String
    Dim Test_False As String
    Dim strBarCode As String
    Dim TestNature As String
    '定义Server 和Client的变量

#End Region



End Class
