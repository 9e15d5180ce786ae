' Extends the ribbon window's partial class with two shared declarations: a private enumeration
' for choosing how fields are displayed, and a parameterless public delegate type.
Imports torlanix.GlobalVariable
Imports System.Data.SqlClient
Imports TorlaLia.SyncNavigator.BL
Imports C1.C1Excel
Imports System.Windows.Threading
Imports System.Drawing.Printing
Imports Microsoft.Win32
Imports System.Printing

Partial Public Class MainWindow
    Inherits System.Windows.Controls.Ribbon.RibbonWindow

    ''' <summary>
    ''' Members are pinned to 0 and 1, so they convert directly to those integers.
    ''' </summary>
    Private Enum FieldDisplayMode As Integer
        ShowFieldText = 0
        ShowFieldCodes = 1
    End Enum

    Public Delegate Sub InvokeDelegate()
End Class
