' Loads the page's XAML markup from the application's component resource the first time
' InitializeComponent runs, with a flag turning later calls into no-ops, and builds delegates
' bound to this page from handler method names.
Imports System.Data.SqlClient
Imports C1.WPF.Excel
Imports C1.WPF
Imports C1.C1Excel
Imports C1.WPF.FlexGrid
Imports Microsoft.Win32
Imports C1.WPF.DataGrid
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Controls.DataVisualization.Charting

Partial Public Class Page_FLDQJC_TestState
    Inherits System.Windows.Controls.Page
    Implements System.Windows.Markup.IComponentConnector

    '''<summary>
    '''InitializeComponent
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Public Sub InitializeComponent() Implements System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = true
        Dim resourceLocater As System.Uri = New System.Uri("/FLGL_DBMS2014;component/windows/page_fldqjc_teststate.xaml", System.UriKind.Relative)
        Global.System.Windows.Application.LoadComponent(Me, resourceLocater)
    End Sub

    ''' <summary>
    ''' Resolves a handler method by its string name on this page instance.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Friend Function _CreateDelegate(ByVal delegateType As System.Type, ByVal handler As String) As System.Delegate
        ' Throws ArgumentException if no method with that name fits the delegate's signature.
        Return System.Delegate.CreateDelegate(delegateType, Me, handler)
    End Function
End Class
