' Declares the shared and per-instance state of a WPF page, plus its constructor. Shared fields
' hold one value for the whole application, while a Service1 client, a local cache data object and
' a DataSet are created for each page. The constructor only loads the page's XAML controls, after
' the field initializers have run.
Imports torlanix.SVC
Imports System.Data.SqlClient
Imports C1.WPF.Excel


Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Being Shared, these values outlive any single page, so later instances see what earlier ones
    ''' set.
    ''' </summary>
    Public Shared list_str1 As String = ""
    Public Shared list_str2 As String = ""
    Public Shared list_int1 As Integer = 0
    Public Shared list_int2 As Integer = 0
    Public Shared list_int3 As Integer = 0
    Public Shared list_int4 As Integer = 0
    Public Shared jiankongduan As Boolean = False
    Public Shared TheServer_LeftTime As Integer = 100
    Private txtMsg As String = ""
    Private txtAffectRows As Integer = 0

    Private txtMsg1 As String = ""
    Private txtAffectRows1 As Integer = 0

    Private txtMsg2 As String = ""
    Private txtAffectRows2 As Integer = 0
    Private the_svc As New Service1
    Private sp As Boolean = True
    Private SP1 As Boolean = True
    Private ZC As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
    ''' <summary>
    ''' This full path begins with the root name, the form Registry.GetValue and SetValue expect.
    ''' </summary>
    Private Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"
    Dim onetimes As Integer = 0
    ''' <summary>
    ''' Reads the connection string when each page is constructed, so it must be set before then.
    ''' </summary>
    Dim Local_cdo As New Local_Class_DataOpt(SYS_DBConnection.ConntionString_LocalCacheDB)

    Public n1 As String = "0"
    Public n2 As String = "0"
    Public n3 As String = "0"
    Public n4 As String = "0"
    Public n5 As String = "0"
    Public n6 As String = "0"
    Public n7 As String = "0"
    Public n8 As String = "0"
    Public n9 As String = "0"
    Public n10 As String = "0"
    Public n11 As String = "0"
    Public n12 As String = "0"
    Public n13 As String = "0"
    Public n14 As String = "0"
    Public n15 As String = "0"
    Public n16 As String = "0"
    Public n17 As String = "0"
    Public n18 As String = "0"
    Public n19 As String = "0"
    Public n20 As String = "0"

    Dim server_current_number As Integer = 0

    Dim daSet_for As New DataSet

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
