' Loads this page's compiled XAML markup into the current instance, at most once per instance, by
' resolving a relative component URI and calling Application.LoadComponent.
Option Strict Off
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.OleDb
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.Runtime
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup
Partial Public Class Page_FZBG_Equipment
    Inherits System.Windows.Controls.Page
    Implements System.Windows.Markup.IComponentConnector

    ''' <summary>
    ''' Guard set before loading, so later InitializeComponent calls return early, even if the first
    ''' load threw.
    ''' </summary>
    Private _contentLoaded As Boolean

    ''' <summary>
    ''' InitializeComponent
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")> _
    Public Sub InitializeComponent() Implements System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = True
        Dim resourceLocater As System.Uri = New System.Uri("/FLGL_DBMS2014;component/windows/page_fzbg_equipment.xaml", System.UriKind.Relative)

        System.Windows.Application.LoadComponent(Me, resourceLocater)

    End Sub

End Class
