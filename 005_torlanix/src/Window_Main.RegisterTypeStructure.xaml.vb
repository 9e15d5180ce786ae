' Declares, inside the partial main window class, a parameterless delegate type and a four-field
' String structure that pairs a control name with visibility, enablement and message values.
Imports System
Imports System.IO.Ports
Imports System.Net.Sockets
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Windows.Threading
Imports Microsoft.Win32
Imports System.Windows.Forms

Imports System.Printing
'------------窗口部件使用----------------------
Imports System.Windows
Imports System.Windows.Forms.DataVisualization.Charting


Imports C1.WPF.C1Chart

Imports System.Xaml
Imports System.Windows.Markup
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media.Animation


Imports C1.WPF.DataGrid

Imports System.Threading.Thread
Imports System.Net.Mail


Imports System.Reflection.Assembly
Imports System.Reflection.Emit

'---系统硬件----------------
Imports System.Management

Imports System.Drawing

Imports System.Windows.Interop
Imports API_Hook

Partial Public Class Window_Main
    Inherits System.Windows.Window

#Region "自定义结构和公共控件"
    ''' <summary>
    ''' Matches any Sub that takes no arguments and returns nothing, so such a Sub can be wrapped
    ''' for invocation through it.
    ''' </summary>
    Public Delegate Sub UpdateTimer()


    '-------------------------------
    '记录特殊用户特殊权限编号的结构
    '-------------------------------
    Public Structure style_of_registertype
        Public Controls_Name As String             '控件名称
        ''' <summary>
        ''' This and the next field are Strings rather than Booleans, so they can hold any text, and
        ''' the code that uses the structure decides how it is read.
        ''' </summary>
        Public Isvisible As String                 '是否可见
        Public Isenable As String                  '是否可用
        Public The_Info As String                  '提示信息
    End Structure
#End Region


End Class
