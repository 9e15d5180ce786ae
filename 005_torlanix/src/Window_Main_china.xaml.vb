' Declares the state and element references of the main WPF desktop window and starts it hidden.
' The fields hold tiles, menu items, status bar items, to-do badges, a date panel and a scrolling
' message area. Four System.Threading.Timer objects drive the clock, to-do, login and scrolling
' text. Each timer fires on a thread-pool thread, and its callback posts the matching handler onto
' the window's Dispatcher, so UI elements are only touched on the UI thread. Shared fields let
' other classes read or set state without holding a window instance.
Imports System.Windows.Forms
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Imports System.Windows.Navigation
Imports System.Drawing
Imports System.Data.SqlClient
Imports Microsoft.Reporting.WinForms
Imports System.Data.OleDb
Imports System.Data
Imports System.Windows.Controls
Imports C1.WPF
Imports System.Threading
Imports System.Threading.Thread
Imports C1.WPF.C1Chart
Imports System.Windows.Threading
Imports C1.WPF.FlexGrid

Partial Public Class Window_Main_china
    Inherits System.Windows.Window

    '定义类的公用变量
    Dim Border_FXPG As Object
    ''' <summary>
    ''' Shared, so one value is seen by every window instance and by other classes; it starts False
    ''' for the whole process, not per window.
    ''' </summary>
    Public Shared strtype As Boolean = False
    ''' <summary>
    ''' Shared across instances like strtype and starts as Nothing, so readers must allow for no
    ''' business type having been set yet.
    ''' </summary>
    Public Shared strtype_BusinessType As String = Nothing
    ''' <summary>
    ''' Built with only a callback, so by the library's rules the timer has an infinite due time and
    ''' period and never fires until Change is called on it. The same holds for the other three
    ''' timers.
    ''' </summary>
    Private WithEvents DateTime_Timer As System.Threading.Timer = New System.Threading.Timer(New System.Threading.TimerCallback(AddressOf My_DateTime_Timer_Delegate))     ' 系统时间定时器
    ''' <summary>
    ''' Its callback runs on a thread-pool thread, not the UI thread; see the delegate subs below
    ''' for how the work reaches the window.
    ''' </summary>
    Private WithEvents ToDo_Timer As System.Threading.Timer = New System.Threading.Timer(New System.Threading.TimerCallback(AddressOf My_ToDo_Timer_Delegate))             ' 待办任务定时器
    ''' <summary>
    ''' Stopped on creation like the other timers, so no login check happens until it is started
    ''' with Change.
    ''' </summary>
    Private WithEvents Login_Timer As System.Threading.Timer = New System.Threading.Timer(New System.Threading.TimerCallback(AddressOf My_Login_Timer_Delegate))           ' 定时登录定时器
    ''' <summary>
    ''' The to-do counts are stored as strings starting empty, not as numbers, so an empty value is
    ''' distinct from a count of zero.
    ''' </summary>
    Private FLDQJC_todonumber As String = ""                                    ' 雷电预警待办任务条数存储
    Private FLYSJC_todonumber As String = ""                                    ' 雷电预警验收检测待办任务条数存储
    Private FLSJSH_todonumber As String = ""                                    ' 设计评价待办任务条数存储
    ''' <summary>
    ''' Holds message text per window instance; it starts empty, so readers see "" until something
    ''' assigns it.
    ''' </summary>
    Dim txtMsg As String = ""                                                   ' 获取宏代码内文本
    ''' <summary>
    ''' Paired with txtMsg and starts at 0, so a zero count cannot be told apart from "never set".
    ''' </summary>
    Dim txtAffectRows As Integer = 0                                            ' 获取宏代码内文本所影响的行数
    ''' <summary>
    ''' Starts as Nothing, so code using it must check for Nothing before reading rows.
    ''' </summary>
    Private dt As DataTable = Nothing                                               ' 数据存储DataTable
    Private DaSet As DataSet                                                    ' 数据集DataSet
    ''' <summary>
    ''' Three query strings declared together, one per business area, matching the three to-do count
    ''' fields above; all start empty.
    ''' </summary>
    Dim StrSQL_SJSH As String = "", strSQL_DQJC As String = "", strSQL_YSJC As String = ""
    ''' <summary>
    ''' Holds a reference to one Border at a time, so assigning a new one replaces the previous
    ''' reference.
    ''' </summary>
    Private Border_Clicked As System.Windows.Controls.Border                    ' 定义点击的Border
    ''' <summary>
    ''' A new service client object is created with each window instance when the field initializers
    ''' run.
    ''' </summary>
    Private the_svc As New SVC.Service1                                  ' 为webservce 定义引用
    ''' <summary>
    ''' Starts True, so the to-do refresh flag is set from the moment the window is constructed.
    ''' </summary>
    Dim sp As Boolean = True                                                    ' 定义刷新待办的标识
    Dim Sql As String = ""
    Public Shared IsAuthorization As String         '是否授权标识解释：0————已授权和永久授权，1————未授权或已到期，NULl————未达到授权时间；


    '需要引用的变量
    Dim user_name As String = LoginName                     ' 提取本人帐号
    ''' <summary>
    ''' Held as text containing both the comparison operator and the bound, so the comparison
    ''' itself, not just the limit, lives in this one value.
    ''' </summary>
    Dim flow As String = "< 13 "                            ' 定时循环
    Dim AC_User As Integer = 0                              ' 管理员标识
    ''' <summary>
    ''' One Class_ToDo object is created per window when the field initializers run, before the
    ''' constructor body executes.
    ''' </summary>
    Dim todo_thread As Class_ToDo = New Class_ToDo          ' 实例化待办任务类
    Private StrCoordinate_xy As Media.ScaleTransform         ' 声明全局变量
    Private themsg As String = ""                           ' 用于存储数据库读出的消息内容
    Private current_msg_type As Integer = 0                 ' 标识，表明该消息是什么消息
    ''' <summary>
    ''' Also created stopped; the scrolling display only moves once this timer is started with
    ''' Change.
    ''' </summary>
    Private WithEvents Movetext_Timer As System.Threading.Timer = New System.Threading.Timer(New System.Threading.TimerCallback(AddressOf My_Movetext_Timer_Delegate)) '滚动大屏定时器
    ''' <summary>
    ''' Starts at zero, so a stored StackPanel length of zero also means no length has been
    ''' recorded.
    ''' </summary>
    Private all_long As Integer = 0                         '存储stackpanel的长度(初始化为零)
    ''' <summary>
    ''' Defaults to False; together with _navArgs it is per-instance navigation state that starts
    ''' cleared.
    ''' </summary>
    Private _allowDirectNavigation As Boolean = False
    Private _navArgs As NavigatingCancelEventArgs = Nothing
    ''' <summary>
    ''' Shared, so one NavigationWindow reference is visible to all instances and other classes; it
    ''' is Nothing until something assigns it.
    ''' </summary>
    Public Shared Page_Close As NavigationWindow

    ''' <summary>
    ''' The Friend WithEvents fields from here on reference the window's named elements, and
    ''' handlers can attach to them with Handles clauses. Each is Nothing until assigned, so reading
    ''' one before InitializeComponent in New has run gives Nothing.
    ''' </summary>
    Friend WithEvents WindowsMain As Window_Main_china
    Friend WithEvents Border_Main As System.Windows.Controls.Border
    Friend WithEvents Grid_主窗口 As System.Windows.Controls.Grid
    Friend WithEvents Grid_桌面 As System.Windows.Controls.Grid
    Friend WithEvents WrapPanel_桌面图标 As System.Windows.Controls.WrapPanel
    ''' <summary>
    ''' From here the desktop tiles are declared in fours, Border, StackPanel, Image and TextBlock,
    ''' in the same order for each tile; keep a new tile in that pattern.
    ''' </summary>
    Friend WithEvents Border_Home As System.Windows.Controls.Border
    Friend WithEvents StackPanel3 As System.Windows.Controls.StackPanel
    Friend WithEvents Image_桌面_平台首面 As System.Windows.Controls.Image
    Friend WithEvents TextBlock2 As System.Windows.Controls.TextBlock
    Friend WithEvents WrapPanel_ServiceModule As System.Windows.Controls.WrapPanel
    Friend WithEvents Border_SJSH As System.Windows.Controls.Border
    Friend WithEvents StackPanel47 As System.Windows.Controls.StackPanel
    Friend WithEvents Image_桌面_设计评价 As System.Windows.Controls.Image
    Friend WithEvents TextBlock59 As System.Windows.Controls.TextBlock
    Friend WithEvents Border_JGYS As System.Windows.Controls.Border
    Friend WithEvents StackPanel48 As System.Windows.Controls.StackPanel
    Friend WithEvents Image_桌面_验收检测 As System.Windows.Controls.Image
    Friend WithEvents TextBlock60 As System.Windows.Controls.TextBlock
    Friend WithEvents Border_NDJC As System.Windows.Controls.Border
    Friend WithEvents StackPanel49 As System.Windows.Controls.StackPanel
    Friend WithEvents Image_桌面_定期检测 As System.Windows.Controls.Image
    Friend WithEvents TextBlock61 As System.Windows.Controls.TextBlock
    Friend WithEvents Border_LZDC As System.Windows.Controls.Border
    Friend WithEvents StackPanel51 As System.Windows.Controls.StackPanel
    Friend WithEvents Image_桌面_雷灾调查 As System.Windows.Controls.Image
    Friend WithEvents TextBlock63 As System.Windows.Controls.TextBlock
    Friend WithEvents Border_CYVEVAN As System.Windows.Controls.Border
    Friend WithEvents StackPanel4 As System.Windows.Controls.StackPanel
    Friend WithEvents Image_桌面_闪电定位 As System.Windows.Controls.Image
    Friend WithEvents TextBlock3 As System.Windows.Controls.TextBlock
    Friend WithEvents Border_FZBG As System.Windows.Controls.Border
    Friend WithEvents StackPanel58 As System.Windows.Controls.StackPanel
    Friend WithEvents Image_桌面_辅助办公 As System.Windows.Controls.Image
    Friend WithEvents TextBlock70 As System.Windows.Controls.TextBlock
    Friend WithEvents Border_TJ As System.Windows.Controls.Border
    Friend WithEvents StackPanel7 As System.Windows.Controls.StackPanel
    Friend WithEvents Image_桌面_综合统计 As System.Windows.Controls.Image
    Friend WithEvents TextBlock6 As System.Windows.Controls.TextBlock
    Friend WithEvents Border_JCYJ As System.Windows.Controls.Border
    Friend WithEvents StackPanel52 As System.Windows.Controls.StackPanel
    Friend WithEvents Image_桌面_雷电预警 As System.Windows.Controls.Image
    Friend WithEvents TextBlock64 As System.Windows.Controls.TextBlock
    Friend WithEvents Border_Statistic As System.Windows.Controls.Border
    Friend WithEvents StackPanel6 As System.Windows.Controls.StackPanel
    Friend WithEvents Image_桌面_全省统计 As System.Windows.Controls.Image
    Friend WithEvents TextBlock_tj_type As System.Windows.Controls.TextBlock
    Friend WithEvents Border_SystemSet As System.Windows.Controls.Border
    Friend WithEvents StackPanel1 As System.Windows.Controls.StackPanel
    Friend WithEvents Image_桌面_系统管理 As System.Windows.Controls.Image
    Friend WithEvents TextBlock1 As System.Windows.Controls.TextBlock
    Friend WithEvents Border_Exit As System.Windows.Controls.Border
    Friend WithEvents StackPanel5 As System.Windows.Controls.StackPanel
    Friend WithEvents Image_桌面_退出 As System.Windows.Controls.Image
    Friend WithEvents TextBlock4 As System.Windows.Controls.TextBlock
    Friend WithEvents Frame1 As System.Windows.Controls.Frame
    Friend WithEvents Border_标题 As System.Windows.Controls.Border
    Friend WithEvents Label_Title As System.Windows.Controls.Label
    Friend WithEvents StatusBar1 As System.Windows.Controls.Primitives.StatusBar
    ''' <summary>
    ''' The menu items are declared in pairs, each MenuItem followed by its Image, starting with the
    ''' top-level system item.
    ''' </summary>
    Friend WithEvents Menu1 As System.Windows.Controls.Menu
    Friend WithEvents MenuItem_system As System.Windows.Controls.MenuItem
    Friend WithEvents Image_Menu_主菜单 As System.Windows.Controls.Image
    Friend WithEvents Menu_PassWordSet As System.Windows.Controls.MenuItem
    Friend WithEvents Image_Menu_修改密码 As System.Windows.Controls.Image
    Friend WithEvents Menu_Register As System.Windows.Controls.MenuItem
    Friend WithEvents Image_Menu_注册 As System.Windows.Controls.Image
    Friend WithEvents Menu_repair As System.Windows.Controls.MenuItem
    Friend WithEvents Image_Menu_修复 As System.Windows.Controls.Image
    Friend WithEvents Menu_FENBERIO_WEB As System.Windows.Controls.MenuItem
    Friend WithEvents Image_Menu_减灾网 As System.Windows.Controls.Image
    Friend WithEvents Menu_Change As System.Windows.Controls.MenuItem
    Friend WithEvents Image_Menu_切换模式 As System.Windows.Controls.Image
    Friend WithEvents Menu_SystemLock As System.Windows.Controls.MenuItem
    Friend WithEvents Image_Menu_平台锁定 As System.Windows.Controls.Image
    Friend WithEvents Menu_UserStates As System.Windows.Controls.MenuItem
    Friend WithEvents Image_Menu_登录状态 As System.Windows.Controls.Image
    Friend WithEvents Menu_ToDoTasks As System.Windows.Controls.MenuItem
    Friend WithEvents Image_Menu_待办任务 As System.Windows.Controls.Image
    Friend WithEvents Menu_UserChange As System.Windows.Controls.MenuItem
    Friend WithEvents Image_Menu_切换用户 As System.Windows.Controls.Image
    Friend WithEvents Menu_Help As System.Windows.Controls.MenuItem
    Friend WithEvents Image_Menu_帮助 As System.Windows.Controls.Image
    Friend WithEvents Menu_Support As System.Windows.Controls.MenuItem
    Friend WithEvents Image_Menu_技术支持 As System.Windows.Controls.Image
    Friend WithEvents Menu_About As System.Windows.Controls.MenuItem
    Friend WithEvents Image_Menu_关于 As System.Windows.Controls.Image
    Friend WithEvents Menu_SystemClose As System.Windows.Controls.MenuItem
    Friend WithEvents Image_Menu_退出平台 As System.Windows.Controls.Image
    ''' <summary>
    ''' The status bar items come in caption/value pairs for unit, user and department, with the
    ''' post item declared alone.
    ''' </summary>
    Friend WithEvents satusbaritem_unit As System.Windows.Controls.Primitives.StatusBarItem
    Friend WithEvents Statusbaritem_unitname As System.Windows.Controls.Primitives.StatusBarItem
    Friend WithEvents statusbaritem_user As System.Windows.Controls.Primitives.StatusBarItem
    Friend WithEvents statusbaritem_userName As System.Windows.Controls.Primitives.StatusBarItem
    Friend WithEvents statusbaritem_department As System.Windows.Controls.Primitives.StatusBarItem
    Friend WithEvents statusbaritem_departmentname As System.Windows.Controls.Primitives.StatusBarItem
    Friend WithEvents statusbaritem_Post As System.Windows.Controls.Primitives.StatusBarItem
    Friend WithEvents Border_Server1State As System.Windows.Controls.Border
    Friend WithEvents Border_Server2State As System.Windows.Controls.Border
    Friend WithEvents Button_web As System.Windows.Controls.Button
    Friend WithEvents Button_ProblemFeedback As System.Windows.Controls.Button
    ''' <summary>
    ''' The to-do area pairs each Border with a Label, one pair per business area plus the home
    ''' entry.
    ''' </summary>
    Friend WithEvents WrapPanel_待办 As System.Windows.Controls.WrapPanel
    Friend WithEvents Border_Todo_Home As System.Windows.Controls.Border
    Friend WithEvents Label_Todo_Home As System.Windows.Controls.Label
    Friend WithEvents Border_SJPJ_DB As System.Windows.Controls.Border
    Friend WithEvents Label_SJPJ_DB As System.Windows.Controls.Label
    Friend WithEvents Border_YSJC_DB As System.Windows.Controls.Border
    Friend WithEvents Label_YSJC_DB As System.Windows.Controls.Label
    Friend WithEvents Border_DQJC_DB As System.Windows.Controls.Border
    Friend WithEvents Label_dqjc_db As System.Windows.Controls.Label
    Friend WithEvents Border_FXPG_DB As System.Windows.Controls.Border
    Friend WithEvents Label_FXPG_DB As System.Windows.Controls.Label
    Friend WithEvents Border_LZDC_DB As System.Windows.Controls.Border
    Friend WithEvents Label_LZDC_DB As System.Windows.Controls.Label
    Friend WithEvents Border_ZFJC_DB As System.Windows.Controls.Border
    Friend WithEvents Label_ZFJC_DB As System.Windows.Controls.Label
    Friend WithEvents Border_FZBG_DB As System.Windows.Controls.Border
    Friend WithEvents Label_FZBG_DB As System.Windows.Controls.Label
    Friend WithEvents Border_FLDQJC_Return As System.Windows.Controls.Border
    Friend WithEvents StackPanel2 As System.Windows.Controls.StackPanel
    Friend WithEvents Image_主页返回 As System.Windows.Controls.Image
    Friend WithEvents TextBlock_Return As System.Windows.Controls.TextBlock
    Friend WithEvents StackPanel_unit As System.Windows.Controls.StackPanel
    Friend WithEvents TextBlock_Unit As System.Windows.Controls.TextBlock
    Friend WithEvents Button_UnitExit As System.Windows.Controls.Button
    Friend WithEvents Button2 As System.Windows.Controls.Button
    Friend WithEvents TextBlock10 As System.Windows.Controls.TextBlock
    Friend WithEvents RichTextBox_News As System.Windows.Controls.RichTextBox
    ''' <summary>
    ''' The date button is followed by separate TextBlocks for year, day, week, calendar date and
    ''' time, which the clock timer's handler can update on the UI thread.
    ''' </summary>
    Friend WithEvents Button_Date As System.Windows.Controls.Button
    Friend WithEvents TextBlock_year As System.Windows.Controls.TextBlock
    Friend WithEvents TextBlock_day As System.Windows.Controls.TextBlock
    Friend WithEvents TextBlock_week As System.Windows.Controls.TextBlock
    Friend WithEvents TextBlock_CNDate As System.Windows.Controls.TextBlock
    Friend WithEvents TextBlock_time As System.Windows.Controls.TextBlock
    Friend WithEvents Canvas_msg As System.Windows.Controls.Canvas
    Friend WithEvents Grid_Title As System.Windows.Controls.Grid
    Friend WithEvents Image_TitleIco As System.Windows.Controls.Image
    Friend WithEvents Label_TitleName As System.Windows.Controls.Label
    Friend WithEvents WrapPanel_TitleButton As System.Windows.Controls.WrapPanel
    Friend WithEvents Button_Style As System.Windows.Controls.Button
    Friend WithEvents Image_Style As System.Windows.Controls.Image
    Friend WithEvents Button_M_About As System.Windows.Controls.Button
    Friend WithEvents Button_M_Help As System.Windows.Controls.Button
    Friend WithEvents Button_Minimized As System.Windows.Controls.Button
    Friend WithEvents Button_Maximized As System.Windows.Controls.Button
    Friend WithEvents Button_MClose As System.Windows.Controls.Button
    Friend WithEvents Label1 As System.Windows.Controls.Label
    ''' <summary>
    ''' The scrolling message area; the StackPanel declared next is the content whose length
    ''' all_long records.
    ''' </summary>
    Friend WithEvents Border_ScrollingMarquee As System.Windows.Controls.Border
    Friend WithEvents StackPanel111 As System.Windows.Controls.StackPanel
    Friend WithEvents lbTest As System.Windows.Controls.Label


    ''' <summary>
    ''' Hide is called before InitializeComponent, so the window's Visibility is already Hidden when
    ''' its content is built, and it does not appear until shown again.
    ''' </summary>
    Public Sub New()
        Hide()
        InitializeComponent()
    End Sub

    ' 定时器子程序---待办任务，需要建立multithreading
    Private Sub My_ToDo_Timer_Delegate(ByVal state As Object)
        '需要注册的委托
        Me.Dispatcher.BeginInvoke(New UpdateTimer(AddressOf ToDo_Timer_Tick))
    End Sub
    ''' <summary>
    ''' Each timer delegate runs on a thread-pool thread, where WPF elements cannot be touched.
    ''' BeginInvoke queues the handler on the window's Dispatcher and returns at once without
    ''' waiting. If the UI thread is busy, several ticks can queue up and run one after another.
    ''' </summary>
    Private Sub My_DateTime_Timer_Delegate(ByVal state As Object)
        '需要注册的委托
        Me.Dispatcher.BeginInvoke(New UpdateTimer(AddressOf DateTime_Timer_1))
    End Sub
    ''' <summary>
    ''' The login timer uses the same pattern, so the login handler runs on the UI thread after the
    ''' timer thread has already returned.
    ''' </summary>
    Private Sub My_Login_Timer_Delegate(ByVal state As Object)
        '需要注册的委托
        Me.Dispatcher.BeginInvoke(New UpdateTimer(AddressOf DateTime_Timer_Login))
    End Sub
    ''' <summary>
    ''' The scrolling text handler is queued the same way, so each move runs on the UI thread and
    ''' never at the same time as another queued handler.
    ''' </summary>
    Private Sub My_Movetext_Timer_Delegate(ByVal state As Object)
        '需要注册的委托
        Me.Dispatcher.BeginInvoke(New UpdateTimer(AddressOf Movetext_Timer_1))
    End Sub

End Class
