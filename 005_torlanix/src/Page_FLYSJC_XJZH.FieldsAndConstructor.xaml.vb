' Declares the state that the other parts of Page_FLYSJC_XJZH share, including SQL text buffers,
' edit-mode and counter fields, two OleDb adapters, a service client, helper windows and a
' registry location, plus a constructor that only loads the XAML layout.
Imports torlanix.SVC
Imports System.Windows
Imports System.Windows.Controls
Imports Microsoft.Win32
Imports System.Data.OleDb

Partial Public Class Page_FLYSJC_XJZH
    Inherits Page

    ''' <summary>
    ''' Created once for each page instance, along with the other object fields, before the
    ''' constructor body runs.
    ''' </summary>
    Dim abc As New Window_Public_Progress
    Private txtMsg As String = ""            '用于Insert,update,delate时提示影响的语句
    Private txtAffectRows As Integer = 0
    Private strSQL As String = "" '用于查询是传递SQL语句
    Private strSQL_Select As String = ""   '用于查询符合用户指定条件的全部记录
    Private strSQL_Insert As String = ""  '用于新增或插入用户数据.
    Private strSQL_Update As String = ""  '用于修改用户数据.
    Private code39 As New Code39        '此类的功能是对数字进行编码用于条形码
    Private strReporttype As String = ""  '此类用途：右键增加添加报告，保存添加的类型，
    Private dataedit As Integer = 0       '用数字指示用户正在编辑何种表
    Private rightClickRowIndex As Integer = 0             '用户在节点区单击时，记录节点的datatag值，然后编码，保证唯一
    Private issave As Integer = 0        '0 代表传主键，1 代表传入时间
    '用户为原始记录和最后报告添加计量数据时要取得下面一个数据时同一个流水序列号后添加的
    Dim the_times_item As Integer = 0
    '用户为原始记录和最后报告添加计量单位小数位数据时要取得下面一个数据时同一个流水序列号后添加的
    Dim the_times_hiden As Integer = 0
    Private Sql As String = ""
    '注册表Register
    Dim ZC As RegistryKey = Registry.CurrentUser
    ''' <summary>
    ''' Holds the full key path including the hive name, separately from the ZC root key object.
    ''' </summary>
    Dim Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"
    '获取数据库信息
    Dim ConntionString_SQL As String = ""
    Dim the_svc As Service1 = New Service1
    Dim sp As Boolean = True
    Private adapter As OleDbDataAdapter = New OleDbDataAdapter
    Private caption_window As Window_Caption = New Window_Caption
    Private adapter_yh As OleDbDataAdapter = New OleDbDataAdapter
    ''' <summary>
    ''' Shared, so one value is seen by every instance of this page.
    ''' </summary>
    Private Shared isis As Integer = 0

    ''' <summary>
    ''' Field initializers run before InitializeComponent, so the service client and helper windows
    ''' already exist when the XAML loads.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
