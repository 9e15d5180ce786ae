Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Threading

''' <summary>
''' Update-check window: a one-second timer polls the shared state string and the progress value,
''' animates three arrow images, and either hands off to the login window, launches the downloaded
''' update script, or offers retry, direct login or exit.
''' </summary>
Public Class Window_Main_Update
    Dim WithEvents timer As DispatcherTimer
    Dim arrow As Integer = 0
    ''' <summary>
    ''' Recreated on every retry; the window reads only its shared members, not this instance.
    ''' </summary>
    Dim updateTask As Class_Progress_Update
    ''' <summary>
    ''' Built when the window is constructed, so the same login window instance is shown from both
    ''' the no-update path and the direct-login button.
    ''' </summary>
    Private Load_WindowLogin As Window_Login = New torlanix.Window_Login()
    ''' <summary>
    ''' Shared so code outside this window can set it; each timer tick matches it against fixed
    ''' status strings, and any unmatched value leaves the text unchanged.
    ''' </summary>
    Public Shared state As String
    ''' <summary>
    ''' These buttons are created in code and added to grid1 during loading, not declared in XAML.
    ''' </summary>
    Private WithEvents Button_Login As New Button
    Private WithEvents Button_Exit As New Button
    Private WithEvents Button_Retry As New Button

#Region "" '软件更新

    '窗体加载事件
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            Image_S.Source = bitmap_test.returnbitmap("images/更新服务端.dat")
            Image_C.Source = bitmap_test.returnbitmap("images/更新客户端.dat")
            Image1.Source = bitmap_test.returnbitmap("images/更新箭头.dat")
            Image2.Source = bitmap_test.returnbitmap("images/更新箭头.dat")
            Image3.Source = bitmap_test.returnbitmap("images/更新箭头.dat")

            Me.TextBox_UpdateInfo.Text = "正在获取平台新版本信息..."

            Me.Button_Login.SetResourceReference(StyleProperty, "buttonstyle")
            Me.Button_Login.Width = 70
            Me.Button_Login.Height = 26
            Me.Button_Login.Content = "直接登录"
            ' The top margin uses the text box height measured at load time, so later text growth
            ' does not move the buttons.
            Me.Button_Login.Margin = New Thickness(230, TextBox_UpdateInfo.ActualHeight + 130, 0, 0)
            Me.Button_Login.Cursor = Cursors.Hand
            Me.grid1.Children.Add(Me.Button_Login)
            ' Login and Retry start hidden and become visible only in the failure branches of the
            ' tick handler.
            Me.Button_Login.Visibility = Visibility.Hidden

            Me.Button_Retry.SetResourceReference(StyleProperty, "buttonstyle")
            Me.Button_Retry.Width = 70
            Me.Button_Retry.Height = 26
            Me.Button_Retry.Content = "重试更新"
            Me.Button_Retry.Margin = New Thickness(70, TextBox_UpdateInfo.ActualHeight + 130, 0, 0)
            Me.Button_Retry.Cursor = Cursors.Hand
            Me.grid1.Children.Add(Me.Button_Retry)
            Me.Button_Retry.Visibility = Visibility.Hidden

            Me.Button_Exit.SetResourceReference(StyleProperty, "buttonstyle")
            Me.Button_Exit.Width = 70
            Me.Button_Exit.Height = 26
            Me.Button_Exit.Content = "退 出"
            Me.Button_Exit.Margin = New Thickness(390, TextBox_UpdateInfo.ActualHeight + 130, 0, 0)
            Me.Button_Exit.Cursor = Cursors.Hand
            Me.grid1.Children.Add(Me.Button_Exit)

            Me.WindowStartupLocation = WindowStartupLocation.CenterScreen
            ' The timer must start before the update task so the first status change is picked up
            ' within about a second.
            timer = New DispatcherTimer
            timer.Interval = TimeSpan.FromSeconds(1)
            timer.Start()
            Me.ProgressBar1.Minimum = 0
            Me.ProgressBar1.Maximum = 100
            updateTask = New Class_Progress_Update
            updateTask.Start()


        Catch exc As Exception
            ' Any load failure shows the reason, closes the window and ends the process outright
            ' via End.
            Me.Cursor = Cursors.Arrow
            MsgBox("检查更新时失败！" & vbCr & "原因：" & exc.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Me.Close()
            End
        End Try
    End Sub
    Private Sub timer_tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        Try
            ' The progress value is copied from the shared field on each tick, so the bar lags the
            ' download by up to one interval.
            Me.ProgressBar1.Value = Class_Progress_Update.pp
            ' Retry is hidden on every tick; it stays visible only after a failure branch stops
            ' the timer.
            Me.Button_Retry.Visibility = Visibility.Hidden
            '实现箭头的不同闪烁效果
            Select Case arrow
                ' Arrow frames cycle 0→1→2→3→0, one per tick: arrow 1, arrow 2, arrow 3, then all
                ' blank, so a full cycle takes four seconds.
                Case 0
                    Image1.Source = bitmap_test.returnbitmap("images/更新箭头.dat")
                    Image2.Source = Nothing
                    Image3.Source = Nothing
                    arrow += 1
                Case 1
                    Image1.Source = Nothing
                    Image2.Source = bitmap_test.returnbitmap("images/更新箭头.dat")
                    Image3.Source = Nothing
                    arrow += 1
                Case 2
                    Image1.Source = Nothing
                    Image2.Source = Nothing
                    Image3.Source = bitmap_test.returnbitmap("images/更新箭头.dat")
                    arrow += 1
                Case 3
                    Image1.Source = Nothing
                    Image2.Source = Nothing
                    Image3.Source = Nothing
                    arrow = 0
            End Select
            '获取FTP相关信息
            Select Case state
                ' The three failure branches clear the arrows set by the animation above, show the
                ' disconnected image, offer retry or login, and stop polling.
                Case "无网络连接"
                    Image1.Source = Nothing
                    Image2.Source = Nothing
                    Image3.Source = Nothing
                    Me.TextBox_UpdateInfo.Text = "与更新服务器连接失败，请检查网络连接，以确保您的平台是最新版本！"
                    Image2.Source = bitmap_test.returnbitmap("images/更新未连接.dat")
                    Me.Button_Login.Visibility = Visibility.Visible
                    Me.Button_Retry.Visibility = Visibility.Visible
                    timer.Stop()
                    Exit Sub
                Case "异常"
                    Image1.Source = Nothing
                    Image2.Source = Nothing
                    Image3.Source = Nothing
                    Me.TextBox_UpdateInfo.Text = "远程更新服务器的FTP服务可能停止工作，无法下载更新文件！"
                    Image2.Source = bitmap_test.returnbitmap("images/更新未连接.dat")
                    Me.Button_Login.Visibility = Visibility.Visible
                    Me.Button_Retry.Visibility = Visibility.Visible
                    timer.Stop()
                    Exit Sub
                Case "权限不足"
                    Image1.Source = Nothing
                    Image2.Source = Nothing
                    Image3.Source = Nothing
                    Me.TextBox_UpdateInfo.Text = "<ProgramFiles\FLGL_DBMS2014>文件夹权限不足，无法下载更新文件！"
                    Image2.Source = bitmap_test.returnbitmap("images/更新未连接.dat")
                    Me.Button_Login.Visibility = Visibility.Visible
                    Me.Button_Retry.Visibility = Visibility.Visible
                    timer.Stop()
                    Exit Sub
                Case "连接成功"
                    ' A source version of 0 is treated as not yet known, so only the waiting
                    ' message is shown; e.g. src_ver 3 and dst_ver 5 produce the "current 3,
                    ' latest 5" text plus the update content.
                    If Class_Progress_Update.src_ver = 0 Then
                        Me.TextBox_UpdateInfo.Text = "与更新服务器连接成功，正在检查软件的最新版本，请稍后..."
                    Else
                        Me.TextBox_UpdateInfo.Text = "平台当前版本为：" + Class_Progress_Update.src_ver.ToString + "，最新版本为：" + Class_Progress_Update.dst_ver.ToString + "，正在下载..."
                        Me.TextBox_UpdateInfo.Text += vbCr + "更新内容：" + vbCr + Class_Progress_Update.StrUpdateContent
                    End If
                Case "下载完成"
                    ' These assignments override whatever arrow frame the animation just set,
                    ' leaving a fixed success picture.
                    Image1.Source = bitmap_test.returnbitmap("images/更新箭头.dat")
                    Image2.Source = bitmap_test.returnbitmap("images/更新连接成功.dat")
                    Image3.Source = bitmap_test.returnbitmap("images/更新箭头.dat")
                    Me.TextBox_UpdateInfo.Text += vbCr + "更新文件下载完成，您的平台正在进行更新中..."
                    ' cmd /c start runs the batch file in a separate window and returns at once;
                    ' the relative path resolves against the current working directory.
                    Dim process As New Process
                    process.StartInfo.FileName = "cmd"
                    process.StartInfo.Arguments = " /c start UpdateDownLoaded\\Update.bat"
                    process.Start()
                    ' Stopping the timer here keeps the script from being launched again on the
                    ' next tick.
                    timer.Stop()
                    Exit Sub
                Case "无需更新"
                    Image1.Source = Nothing
                    Image2.Source = bitmap_test.returnbitmap("images/更新连接成功.dat")
                    Image3.Source = Nothing
                    Me.TextBox_UpdateInfo.Text = "您的平台已是最新版本，无需更新！"
                    ' The window is collapsed before the login window is shown, so it does not
                    ' flash over it while closing.
                    Me.Visibility = Visibility.Collapsed
                    timer.Stop()
                    Load_WindowLogin.Show()
                    Me.Close()
                    Exit Sub
            End Select
        Catch ex As Exception
            MsgBox("更新时在timer_tick中出现错误！" & vbCr & "原因：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Me.Close()
            End
        End Try
    End Sub
    ''' <summary>
    ''' The state field is not reset here, so the first tick after restarting shows whatever value
    ''' it holds at that moment.
    ''' </summary>
    Private Sub Button_Retry_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Button_Retry.Click
        timer.Start()
        Me.ProgressBar1.Minimum = 0
        Me.ProgressBar1.Maximum = 100
        updateTask = New Class_Progress_Update
        updateTask.Start()
    End Sub
    ''' <summary>
    ''' The timer is stopped before closing so no tick runs against a closed window.
    ''' </summary>
    Private Sub Button_Login_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Button_Login.Click
        Me.Hide()
        Me.Visibility = Visibility.Hidden
        timer.Stop()
        Load_WindowLogin.Show()
        Me.Close()
    End Sub
    ''' <summary>
    ''' End terminates the whole application, not just this window.
    ''' </summary>
    Private Sub Button_Exit_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Button_Exit.Click
        timer.Stop()
        Me.Close()
        End
    End Sub

#End Region


End Class
