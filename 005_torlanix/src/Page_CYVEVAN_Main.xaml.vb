' Gates a separately installed module on the configured detection unit. A single left click on
' either of two borders opens a new borderless window when SYS_DBConnection.DetectionUnit equals
' one of two fixed unit names; otherwise a message says the module needs separate installation.
' Both click handlers run identical steps. On load, four images come from
' bitmap_test.returnbitmap.
Imports System.Windows
Imports System.Windows.Input

Public Class Page_CYVEVAN_Main


    Private Sub Border_CYVEVAN_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Border_CYVEVAN.MouseDown
        Try
            ' Only a left press with ClickCount 1 acts, so the second press of a double click
            ' opens no extra window.
            If e.ChangedButton = System.Windows.Input.MouseButton.Left And e.ClickCount = 1 Then
                If SYS_DBConnection.DetectionUnit = "本溪市防雷中心" Or SYS_DBConnection.DetectionUnit = "辽宁省气象局" Then
                    Dim cyvevanWindow As New Window_CYVEVAN_Main
                    cyvevanWindow.WindowStyle = Windows.WindowStyle.None
                    ' Caps height at the desktop work area so the borderless window fits the
                    ' usable screen.
                    cyvevanWindow.MaxHeight = System.Windows.SystemParameters.WorkArea.Height
                    cyvevanWindow.Show()

                Else
                    MsgBox("该功能模块的运行文件大小约为5G，需要单独配置安装，如需使用请联系技术支持！", MsgBoxStyle.Information, SYS_IsRegister.SoftWare_Name)
                End If
            End If
        Catch ex As Exception
            ' Exceptions from the check or window creation are reported here instead of
            ' propagating.
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    ''' <summary>
    ''' Same gate and window as the handler above, bound to a second border.
    ''' </summary>
    Private Sub Border_jcyj_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Border_JCYJ.MouseDown
        Try
            If e.ChangedButton = System.Windows.Input.MouseButton.Left And e.ClickCount = 1 Then
                If SYS_DBConnection.DetectionUnit = "本溪市防雷中心" Or SYS_DBConnection.DetectionUnit = "辽宁省气象局" Then
                    Dim cyvevanWindow As New Window_CYVEVAN_Main
                    cyvevanWindow.WindowStyle = Windows.WindowStyle.None
                    cyvevanWindow.MaxHeight = System.Windows.SystemParameters.WorkArea.Height
                    cyvevanWindow.Show()

                Else
                    MsgBox("该功能模块的运行文件大小约为5G，需要单独配置安装，如需使用请联系技术支持！", MsgBoxStyle.Information, SYS_IsRegister.SoftWare_Name)
                End If
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    ''' <summary>
    ''' Runs on this page's Loaded event, whatever the method name suggests.
    ''' </summary>
    Private Sub Page_LZDC_Main_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Image14.Source = bitmap_test.returnbitmap("Ico/雷电预警1.dat")
        Image15.Source = bitmap_test.returnbitmap("Ico/雷电预警.dat")
        Image16.Source = bitmap_test.returnbitmap("Ico/数据上传.dat")
        Image28.Source = bitmap_test.returnbitmap("Ico/统计汇总.dat")
    End Sub
End Class
