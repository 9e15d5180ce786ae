' Holds the state of a WPF page that works with SQL Server: four numbered sets of connection,
' command and adapter fields, plus one more connection, several DataSets, report-identifying
' strings and boolean permission flags. A Win32 import reads the mouse cursor position in screen
' coordinates.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Windows.Controls

Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Because this byte array is Shared, every instance of the page sees one copy, so a write from
    ''' any instance replaces it for all.
    ''' </summary>
    Public Shared imgDataT As Byte()
    Private LoadWindow As Window
    Private isaddoredit As String
    Private connstring As String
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
    Private conn As SqlConnection
    Public SerialNumber_Str As String
    Public TestDate_Str As String
    Public UnitName_Str As String
    Public BranchName_Str As String
    Public SiteName_Str As String
    Public ReportType_Str As String
    Private cdo As Class_DataOpt
    Private DaSet As DataSet
    Private DaSet1 As DataSet
    Private DaSet2 As DataSet
    Private DaSet3 As DataSet
    ''' <summary>
    ''' Boolean fields start as False, so each permission stays denied until code sets it.
    ''' </summary>
    Private Limits_Addnew As Boolean
    Private Limits_Edit As Boolean
    Private Limits_Delete As Boolean
    Private Limits_View As Boolean
    Private Limits_Print As Boolean
    Private Limits_Statistics As Boolean
    Private Limits_sh As Boolean
    ''' <summary>
    ''' Unlike the other flags, Limits_Pz is Public, so code outside the class can read or change
    ''' it.
    ''' </summary>
    Public Limits_Pz As Boolean
    Private Limits_QZ As Boolean
    Private Limits_LQ As Boolean
    Private DaSet_ReTestItem As DataSet
    Private DaSet_TheTestHiddenDanger As DataSet
    Private DaSet_ReTestHiddenDanger As DataSet
    Private dada_tt As DataSet
    Private Msg As String
    Private the_date As DateTime
    Private the_value As Integer
    Private Personnel_Basic As DataSet
    Private col As Integer
    Private row As Integer
    Private dada_item As DataSet
    Private builder_yh As OleDbCommandBuilder


    ''' <summary>
    ''' The native GetCursorPos writes the cursor position into pt and returns True on success, so
    ''' pt must be passed ByRef.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="GetCursorPos", CharSet:=CharSet.Auto)>
    Public Shared Function GetCursorPos(ByRef pt As POINT) As Boolean
    End Function

End Class
