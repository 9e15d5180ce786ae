' Wires the first, previous, next and last branch navigation buttons to one shared display
' routine. Each of the four handlers ignores its sender and event arguments and calls
' ShowBranchType_1 with no argument, so no record position is passed or changed in this file.
Imports System.Windows.Controls.Primitives
Imports C1.WPF.C1Chart
Imports C1.WPF
Imports System.Windows.Media.Animation
Imports System.Windows.Resources
Imports Microsoft.Win32
Imports C1.WPF.DataGrid
Imports DC = FLGL_DBMS2014.DataControl
Imports FLGL_DBMS2014.DataControl.IODataTable
Imports FLGL_DBMS2014.DataControl.SysDataGridViewDo
Imports FLGL_DBMS2014.MainWindow
Imports FLGL_DBMS2014.StringTable
Imports System.Windows
Imports System.Windows.Controls
Imports C1.WPF.FlexGrid
Imports C1.C1Excel

Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page

#Region "基础信息控件事件"
#Region "站点信息"


#End Region

#Region "工点信息"

#End Region
#End Region

    ''' <summary>
    ''' Jumping to the first branch still just calls ShowBranchType_1.
    ''' </summary>
    Private Sub BR_button_first_Click(sender As Object, e As RoutedEventArgs) Handles BR_button_first.Click
        ShowBranchType_1()
    End Sub

    ''' <summary>
    ''' Stepping back still just calls ShowBranchType_1, with no index decremented here.
    ''' </summary>
    Private Sub BR_Button_previous_Click(sender As Object, e As RoutedEventArgs) Handles BR_Button_previous.Click
        ShowBranchType_1()
    End Sub

    ''' <summary>
    ''' Stepping forward still just calls ShowBranchType_1, with no index incremented here.
    ''' </summary>
    Private Sub BR_button_next_Click(sender As Object, e As RoutedEventArgs) Handles BR_button_next.Click
        ShowBranchType_1()
    End Sub

    ''' <summary>
    ''' Jumping to the last branch still just calls ShowBranchType_1.
    ''' </summary>
    Private Sub BR_button_last_Click(sender As Object, e As RoutedEventArgs) Handles BR_button_last.Click
        ShowBranchType_1()
    End Sub

End Class
