' Declares a nested delegate type in the window's partial class for calling a parameterless Sub.
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Windows.Controls

Imports TXTextControl
Imports TXTextControl.DocumentServer.PDF
Imports C1.WPF.FlexGrid
Imports C1.WPF.C1Chart

Partial Public Class Window_FZBG_WorkPlan
    Inherits System.Windows.Window

    ''' <summary>
    ''' Any Sub without parameters matches this signature.
    ''' </summary>
    Public Delegate Sub UpdateTimer()


























































End Class
