' Holds class-level state for the equipment page, a partial WPF Page class: a PlaySound import
' from winmm.dll with its flag constants, data sets with OleDb command builders, permission flags
' and data tables. Being fields rather than locals, they are shared by every method of the class.
Imports System.Data
Imports System.Printing
Imports System.Data.OleDb
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Windows.Resources
Imports C1.WPF.FlexGrid
Imports C1.WPF.Pdf
Imports TXTextControl
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Management
Imports System.Windows.Threading
Imports C1.C1Excel
Imports System.Drawing.Printing
Imports System.Printing.PrintQueue
Imports System.Drawing
Imports System.Windows.Forms.Keys
Imports System.Windows.Forms.MouseButtons
Imports System.Windows.Forms
Imports System.Web.Services.Protocols
Partial Public Class Page_FZBG_Equipment
    Inherits System.Windows.Controls.Page
    ''' <summary>
    ''' Declare Auto lets the runtime pick the ANSI or Unicode entry point; hModule is 0 unless the
    ''' sound comes from a module resource, and the result is nonzero on success.
    ''' </summary>
    Private Declare Auto Function PlaySound Lib "winmm.dll" _
Alias "PlaySound" (ByVal lpszSoundName As String, _
ByVal hModule As Int32, ByVal dwFlags As Int32) As Int32
    ''' <summary>
    ''' Flags are combined with Or, for example SND_FILENAME Or SND_SYNC gives &amp;H20000.
    ''' </summary>
    Const SND_FILENAME As Int32 = &H20000 ' name is a file name 
    Const SND_ALIAS As Int32 = &H10000 ' name is an alias name 
    ''' <summary>
    ''' Being zero, this flag changes nothing when Or-ed in; the call blocks until the sound ends.
    ''' </summary>
    Const SND_SYNC As Int32 = &H0 ' play synchronously (default) 


    Dim basic As DataSet
    Dim claimDeadline As DateTime
    ''' <summary>
    ''' A command builder derives insert, update and delete commands from one adapter's select, so
    ''' DataSet edits can be written back.
    ''' </summary>
    Dim builder As OleDbCommandBuilder

    Dim EquipmentName As String

    '--------------权限管理
    Dim Limits_Addnew As Boolean            '新增权限
    Dim Limits_Edit As Boolean              '编辑权限
    Dim Limits_Delete As Boolean            '删除权限
    Dim Limits_View As Boolean              '查看权限
    Dim Limits_Print As Boolean             '打印权限
    Dim Limits_Statistics As Boolean        '统计权限

    Dim cdo As Class_DataOpt
    Dim dtMenu As DataTable
    Dim dtOperate As DataTable
    Dim daSet As DataSet
    Dim Read_The_Net_Type As String      '用于打开不同的报表


    '-----遥控相关


    Dim daset_sl As DataSet
    ''' <summary>
    ''' Kept apart from builder because each OleDbCommandBuilder serves a single adapter.
    ''' </summary>
    Dim builder_yq As OleDbCommandBuilder

    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    

End Class
