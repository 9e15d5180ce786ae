' Holds the state of a WPF page: permission flags, a service client, two header datasets, the
' add-or-edit mode and SQL text fields, with a constructor that only builds the page from its
' markup.
Imports System.Windows.Resources
Imports Microsoft.VisualBasic
Imports System
Imports System.Resources
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Ink
Imports System.Windows.Media.Animation
Imports C1.WPF.Excel
Imports C1.C1Excel
Imports System.Data.OleDb

Partial Public Class Page_FZBG_JGBM

    Inherits Page
    ''权限
    Dim Limits_Addnew, Limits_Edit, Limits_Delete As Boolean
    Dim Limits_View, Limits_Print As Boolean
    Dim Limits_Statistics As Boolean

    Dim sp As Boolean = True   '判断客户端回复事件标志

    Private txtMsg As String = "" ''错误处理
    Private txtAffectRows As Integer = 0 ''错误处理

    ''' <summary>
    ''' Created with the page, so every page instance gets its own client.
    ''' </summary>
    Dim the_svc As New SVC.Service1

    Dim BasicInfo_Basic As DataSet '定义表头数据集 ：单位基础信息数据集
    Dim Department_Basic As DataSet '定义表头数据集 ：单位内设机构基础信息数据集

    Dim IsAddOrEdit As String = "" '用于区分新增还是编辑 “add” or “edit”
    Dim BasicInfo_Str As String  '用于本页面操作的SQL语句
    Dim Department_Str As String  '用于本页面操作的SQL语句


    ''' <summary>
    ''' InitializeComponent must run first, because named controls from the markup are unset until
    ''' it returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
