Imports MapInfo
Imports MapInfo.Data
Imports MapInfo.Styles
Imports MapInfo.Geometry
Imports System.io
Imports System
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Annotations
Imports System.Windows.Annotations.Storage
Imports TorlaLia.SyncNavigator.ThirdPartyLib
Imports TorlaLia.SyncNavigator.ThirdPartyLib.CodeProject
Imports System.Windows.Controls
Imports Microsoft.VisualBasic
Imports System.Windows.Markup
Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page
    Implements System.Windows.Markup.IComponentConnector

    ''' <summary>
    ''' These fields stay Nothing until the page's markup is connected, so code that runs before
    ''' InitializeComponent must not read them. Each field gets its control from the markup element
    ''' of the same name, so renaming a field here without renaming the element in the markup leaves
    ''' it unassigned. Because the fields are WithEvents, any Handles clause on one is attached when
    ''' a control is assigned to it and detached from the control it held before; assigning a new
    ''' control at run time moves those handlers with it.
    ''' </summary>
    Friend WithEvents Label175 As System.Windows.Controls.Label
    Friend WithEvents Label111 As System.Windows.Controls.Label
    Friend WithEvents Label112 As System.Windows.Controls.Label
    Friend WithEvents Label113 As System.Windows.Controls.Label
    Friend WithEvents Label114 As System.Windows.Controls.Label
    Friend WithEvents Label157 As System.Windows.Controls.Label
    Friend WithEvents Label115 As System.Windows.Controls.Label
    Friend WithEvents Label154 As System.Windows.Controls.Label
    Friend WithEvents Label116 As System.Windows.Controls.Label
    Friend WithEvents Label117 As System.Windows.Controls.Label
    Friend WithEvents Label155 As System.Windows.Controls.Label
    Friend WithEvents Label118 As System.Windows.Controls.Label
    Friend WithEvents Label119 As System.Windows.Controls.Label
    Friend WithEvents Label156 As System.Windows.Controls.Label
    Friend WithEvents Label120 As System.Windows.Controls.Label
    Friend WithEvents Label172 As System.Windows.Controls.Label
    Friend WithEvents TextBox53 As System.Windows.Controls.TextBox
    Friend WithEvents Label122 As System.Windows.Controls.Label
    Friend WithEvents TextBox_TotalFloor As System.Windows.Controls.TextBox
    Friend WithEvents Label123 As System.Windows.Controls.Label
    Friend WithEvents TextBox_thefloor As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel7 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label179 As System.Windows.Controls.Label
    Friend WithEvents Label180 As System.Windows.Controls.Label
    Friend WithEvents Label181 As System.Windows.Controls.Label
    Friend WithEvents Label182 As System.Windows.Controls.Label
    Friend WithEvents Label183 As System.Windows.Controls.Label
    Friend WithEvents Label184 As System.Windows.Controls.Label
    Friend WithEvents Label185 As System.Windows.Controls.Label
    Friend WithEvents Label186 As System.Windows.Controls.Label
    Friend WithEvents WrapPanel9 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label187 As System.Windows.Controls.Label
    Friend WithEvents Label188 As System.Windows.Controls.Label
    Friend WithEvents Label189 As System.Windows.Controls.Label
    Friend WithEvents Label190 As System.Windows.Controls.Label
    Friend WithEvents Label191 As System.Windows.Controls.Label
    Friend WithEvents Label192 As System.Windows.Controls.Label
    Friend WithEvents Label193 As System.Windows.Controls.Label
    Friend WithEvents Label194 As System.Windows.Controls.Label
    Friend WithEvents Label107 As System.Windows.Controls.Label
    Friend WithEvents TextBox_CarType As System.Windows.Controls.TextBox
    Friend WithEvents Label109 As System.Windows.Controls.Label
    Friend WithEvents TextBox_BrandType As System.Windows.Controls.TextBox
    Friend WithEvents Label134 As System.Windows.Controls.Label
    Friend WithEvents TextBox_ProductName As System.Windows.Controls.TextBox
    Friend WithEvents Label135 As System.Windows.Controls.Label
End Class
