' Lets the user pick a history record from a grid and hands its serial number back to whoever
' opened the window. Both selection handlers store the selected row's SerialNumber in the shared
' field, set DialogResult to True, and close the window, so the caller can read the field after
' the dialog returns.
Imports System.Windows
Imports System.Windows.Controls

Public Class Window_Public_CAD_Import
    ''' <summary>
    ''' Being Shared, the value outlives the window. It stays "0" until a row is chosen and keeps
    ''' the last choice across later openings.
    ''' </summary>
    Public Shared selectedSerialNumber As String = "0"

    Private Sub Window1_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Me.Loaded
        ' StyleValue is set to this window before ZT_Style receives it.
        StyleValue = Me
        CreateWindowTitleBar1(Me, Grid_Main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "导入检测CAD示意图历史档案", Nothing, "0")

        ZT_Style(StyleValue)

        ' The native frame is removed so the title bar built above acts as the window's chrome.
        WindowStyle = Windows.WindowStyle.None

        Border_Main.Opacity = 1

        Border_Main.CornerRadius = New CornerRadius(3)
        Border_Main.Margin = New Thickness(1)
        Border_Main.BorderThickness = New Thickness(1)

        Border_Main.Effect = New System.Windows.Media.Effects.DropShadowEffect With {.BlurRadius = "5", .Color = Windows.Media.Color.FromArgb(255, 255, 255, 255), .Direction = "0", .ShadowDepth = "1"}

    End Sub

    Private Sub View_PP(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        ' Reads the selected row's SerialNumber column as text.
        selectedSerialNumber = FLJC_UnitsFile_BranchDataGrid.SelectedItem("SerialNumber").ToString()
        Me.DialogResult = True '这样会隐藏Window
        Me.Close()
    End Sub

    Private Sub Show_pages_Unloaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded

    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        ' Repeats View_PP's steps, so both paths return the same result to the caller.
        selectedSerialNumber = FLJC_UnitsFile_BranchDataGrid.SelectedItem("SerialNumber").ToString()
        Me.DialogResult = True '这样会隐藏Window
        Me.Close()
    End Sub
End Class
