' Holds the main window's timer state and a lookup of disabled controls. Four
' System.Threading.Timer fields fire on pool threads, and each callback only queues its tick
' method on the window's Dispatcher, so the tick work runs on the UI thread. Shared fields let
' other code reach the window instance and its flags. The lookup scans the registered control
' styles for a control marked disabled.
Imports System.Windows.Threading.DispatcherTimer
Imports TORLANIX.ESCAPI
Imports System.Data.SqlClient
Imports MapInfo
Imports System.Math
Imports System.Threading
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Navigation


Partial Public Class Window_Main
    Inherits System.Windows.Window
    Implements System.Windows.Markup.IComponentConnector

#Region "定时运行项"
    Public Shared strtype As Boolean = False
    Public Shared strtype_BusinessType As String = Nothing
    ''' <summary>
    ''' A timer made with only a callback does not fire until Change gives it a due time and period.
    ''' </summary>
    Private WithEvents DateTime_Timer As New System.Threading.Timer(AddressOf My_DateTime_Timer_Delegate)
    Private WithEvents ToDo_Timer As New System.Threading.Timer(AddressOf My_ToDo_Timer_Delegate)
    Private WithEvents Login_Timer As New System.Threading.Timer(AddressOf My_Login_Timer_Delegate)
    Private WithEvents WorkPlan As New System.Threading.Timer(AddressOf Help_WorkPlan)
    Private FLDQJC_todonumber As String = ""
    Private FLYSJC_todonumber As String = ""
    Private FLSJSH_todonumber As String = ""
    Public Shared WINMAIN As Window_Main
    Private txtMsg As String = ""
    Private txtAffectRows As Integer = 0
    Private dt As DataTable = Nothing
    Private DaSet As DataSet
    Private StrSQL_SJSH As String = ""
    Private strSQL_DQJC As String = ""
    Private strSQL_YSJC As String = ""
    Private Border_Clicked As Border
    Public Shared IsAuthorization As String
#End Region
    Private _allowDirectNavigation As Boolean = False
    Private _navArgs As System.Windows.Navigation.NavigatingCancelEventArgs = Nothing
    Public Shared Page_Close As NavigationWindow
    ''' <summary>
    ''' Field initializers run before the constructor body, so this reads LoginName when the window
    ''' is created.
    ''' </summary>
    Dim user_name As String = LoginName
    Dim flow As String = "< 13 "
    Dim AC_User As Integer = 0
#Region "桌面信息定时运行"
    ''' <summary>
    ''' 程序主页定时运行项目
    ''' </summary>
    ''' <remarks></remarks>
    Dim todo_thread As New Class_ToDo

    ''' <summary>
    ''' The window is hidden before InitializeComponent builds its contents.
    ''' </summary>
    Public Sub New()

        ' 初始调用生成器需要此调用。
        Hide()
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化代码。
    End Sub
    Private Sub My_ToDo_Timer_Delegate(ByVal state As Object)
        ' BeginInvoke does not wait, so the timer callback returns at once. If a tick runs longer
        ' than the period, later ticks queue up behind it.
        Dispatcher.BeginInvoke(New UpdateTimer(AddressOf ToDo_Timer_Tick))
    End Sub
    Private Sub My_DateTime_Timer_Delegate(ByVal state As Object)
        Dispatcher.BeginInvoke(New UpdateTimer(AddressOf DateTime_Timer_1))
    End Sub
    
#End Region

#Region "系统消息初始化"
    Dim StrCoordinate_xy As ScaleTransform
    Dim themsg As String = "", current_msg_type As Integer = 0 '消息类型（0，系统消息）
#End Region


    Private Sub My_Login_Timer_Delegate(ByVal state As Object)
        Dispatcher.BeginInvoke(New UpdateTimer(AddressOf DateTime_Timer_Login))
    End Sub
    Private Sub Help_WorkPlan(ByVal state As Object)
        Dispatcher.BeginInvoke(New UpdateTimer(AddressOf WorkPlan_Process))
    End Sub
    Dim the_svc As New torlanix.SVC.Service1()
    Private WorkPlan_T As Integer
    ''' <summary>
    ''' An upper bound of 9 gives ten entries, indexed 0 to 9.
    ''' </summary>
    Dim the_style_of_registertype(9) As style_of_registertype
    Dim the_style_of_daset As DataSet = Nothing


    
    ''' <summary>
    ''' Returns The_Info of the first entry whose name matches and whose Isenable is "FALSE".
    ''' </summary>
    Public Function the_fuc_of_registertype_is_on(ByVal control_name As String) As String
        For Each style_item In the_style_of_registertype
            If control_name = style_item.Controls_Name And style_item.Isenable = "FALSE" Then
                Return style_item.The_Info
            End If
        Next
        ' An empty string means no matching disabled entry, for example an unlisted control.
        Return ""
    End Function
End Class
