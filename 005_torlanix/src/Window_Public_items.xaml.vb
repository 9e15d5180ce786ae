Imports System.Windows
Imports torlanix.SVC
Public Class Window_Public_items
    ''' <summary>
    ''' Holds the group ID used to filter test items; the "0" default is replaced by the groupid
    ''' passed to the only constructor shown.
    ''' </summary>
    Dim itemGroupID As String = "0"
    Private the_svc As New Service1
    Private txtMsg As String = ""
    Private txtAffectRows As Integer = 0
    Dim sp As Boolean = True
    Sub New(ByVal groupid As String)
        InitializeComponent()
        itemGroupID = groupid

        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub

    Private Sub Window1_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        StyleValue = Me
        ZT_Style(StyleValue)
        CreateWindowTitleBar1(Me, Grid_Main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "导入检测CAD示意图历史档案", , "0")
        ' Removes the system-drawn window frame and title bar.
        WindowStyle = Windows.WindowStyle.None ' Remove Default WindowStyle

        Border_Main.Opacity = 1
        Border_Main.CornerRadius = New CornerRadius(3)
        Border_Main.Margin = New Thickness(1)
        Border_Main.BorderThickness = New Thickness(1)


        ' A white shadow with blur radius 5, direction 0 and depth 1 is attached to Border_Main;
        ' its numbers are written as strings and converted with CDbl.
        Dim myDropShadowEffect As New System.Windows.Media.Effects.DropShadowEffect

        myDropShadowEffect.BlurRadius = CDbl("5")
        myDropShadowEffect.Color = System.Windows.Media.Color.FromArgb(255, 255, 255, 255)
        myDropShadowEffect.Direction = CDbl("0")
        myDropShadowEffect.ShadowDepth = CDbl("1")
        Border_Main.Effect = myDropShadowEffect
        Dim ds As DataSet
        ' Single quotes in itemGroupID are doubled to keep the SQL literal intact, global_sql is
        ' appended as written, and the items are ordered by SequenceNumber.
        ds = the_svc.EXE_SQL_CAL("", "Select * From DD_ReportType_TestItem_public where groupid='" & Replace(itemGroupID, "'", "''") & "' " & global_sql & "   order by SequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
        ' The grid is bound only when the reported row count is above zero, so an empty result
        ' leaves ItemsSource unassigned by this handler.
        If txtAffectRows > 0 Then
            FLJC_UnitsFile_BranchDataGrid.ItemsSource = ds.Tables(0).DefaultView
        End If
    End Sub

    Private Sub Show_pages_Unloaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Unloaded

    End Sub
End Class
