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
End Class
