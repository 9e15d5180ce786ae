' Declares private state for a partial WPF window class: two Guid values, a temporary string,
' three DataSet fields and a SQL text field, none assigned here.
Imports Microsoft.Win32
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Resources
Imports System.Windows.Media

Partial Public Class Window_System_Limits
    Inherits System.Windows.Window

#Region "全局声明 "
    Private ConvertGuid As System.Guid
    Private Guid_User As System.Guid

    Dim Str_UserName_Temp As String

    ''' <summary>
    ''' These DataSet fields start as Nothing, so code elsewhere in the class must assign them
    ''' before reading tables from them.
    ''' </summary>
    Private Limits_User_Data As System.Data.DataSet
    Private Basic_Department_Data As System.Data.DataSet
    Private Basic_Personnel_Data As System.Data.DataSet

    Dim SQL_Str As String
#End Region


End Class
