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

End Class
