' Holds the state for a WPF page that is connected to its XAML through IComponentConnector: a
' shared SQL string, four parallel groups of SQL Server connection, command, adapter and dataset,
' OleDb command builders, and Boolean permission flags. It also declares a Win32 call that reads
' the mouse cursor position.
Imports System.Windows.Controls
Imports System.Data.SqlClient
Imports System.Data.OleDb

Partial Public Class Page_FLYSJC_XJZH
    Inherits Page
    Implements System.Windows.Markup.IComponentConnector

    ''' <summary>
    ''' Shared, so every instance of this page reads and writes the same SQL text.
    ''' </summary>
    Public Shared _SQL As String


    Dim connstring As String

    ''' <summary>
    ''' Each numbered group below keeps its own connection, command, adapter and dataset, so queries
    ''' in one group do not overwrite objects in another.
    ''' </summary>
    Private conn1 As SqlConnection
    Private command1 As SqlCommand
    Private ada1 As SqlDataAdapter
    Private c_ds As DataSet

    Private conn2 As SqlConnection
    Private command2 As SqlCommand
    Private ada2 As SqlDataAdapter
    Private c_ds1 As DataSet

    Private conn3 As SqlConnection
    Private command3 As SqlCommand
    Private ada3 As SqlDataAdapter
    Private c_ds3 As DataSet

    Private conn4 As SqlConnection
    Private command4 As SqlCommand
    Private ada4 As SqlDataAdapter
    Private c_ds4 As DataSet

    Private ReportTitleName As String '报表名称PAGE TITLE


    Private Loadwindow As System.Windows.Window


    Private isaddoredit As String
    Private SerialNumber As String
    Private SerialNumber_save As Integer

    Private FunctionType As String

    Private dt As DataTable

    Private DaSet As DataSet
    Private DaSet1 As DataSet
    Private DaSet2 As DataSet
    Private IS_Exist_count As Int16
    Private Test_Year As String
    Private Test_False As String
    Private Test_SerialNumber As String
    Private Copy_ADD As String
    Private ItemName As String
    Public FileType As String
    ''' <summary>
    ''' These Boolean flags start as False, so every permission stays off until code sets it.
    ''' </summary>
    Private Limits_Addnew As Boolean
    Private Limits_Edit As Boolean
    Private Limits_Delete As Boolean
    Private Limits_View As Boolean
    Private Limits_Print As Boolean
    Private Limits_Statistics As Boolean
    Private Limits_sh As Boolean
    Private Limits_Pz As Boolean
    Private Limits_QZ As Boolean
    Private Limits_LQ As Boolean
    Private strBarCode As String
    Private BusinessSubType_1 As String
    Private ConvertGuid As System.Guid

    Private Read_The_Net_Type As String

    Private the_date As System.DateTime
    Private the_value As Integer

    Private ysjc_bsic As DataSet
    Private test_hiden As DataSet


    Private test_item As DataSet

    ''' <summary>
    ''' An OleDbCommandBuilder derives insert, update and delete commands from its adapter's select
    ''' command.
    ''' </summary>
    Private builder As OleDbCommandBuilder
    Private col As Integer
    Private row As Integer

    Private Personnel_Basic As DataSet
    Private dada_item_yh As DataSet
    Private builder_yh As OleDbCommandBuilder



#Region "钩子鼠标事件抛出"
    ''' <summary>
    ''' The pointer is passed ByRef, so the call writes the cursor's screen coordinates into it and
    ''' returns whether it succeeded.
    ''' </summary>
    Declare Auto Function GetCursorPos Lib "user32.dll" (ByRef pt As System.Drawing.Point) As Boolean

#End Region

End Class
