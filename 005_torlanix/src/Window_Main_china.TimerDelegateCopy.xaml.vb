Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports Microsoft.Win32
Imports System.Windows.Media.Animation

Partial Public Class Window_Main_china
    Inherits System.Windows.Window

    ''' <summary>
    ''' Starts as False by default, and as a Private field it is visible to every part of this
    ''' partial class.
    ''' </summary>
    Private _contentLoaded As Boolean

    '定义一个更新主界面Timer.
    Public Delegate Sub UpdateTimer()
End Class
