Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Imports System.Windows.Navigation

Partial Public Class Window_Main
    Inherits System.Windows.Window

#Region "导航栏点击事件"
    ''' <summary>
    ''' Loads the home page. If Border_Clicked is already Border_Home, the reset is immediately
    ''' overwritten by the clicked style, so Home stays highlighted.
    ''' </summary>
    Private Sub Border_Home_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_Home.MouseLeftButtonDown
        Frame1.Source = New System.Uri("page_home.xaml", UriKind.RelativeOrAbsolute)
        Border_Clicked.Style = Me.FindResource("shortcutItemStyleDYN")
        Border_Home.Style = Me.FindResource("BordClickedStyle")
        Border_Clicked = Border_Home
    End Sub
#End Region


    Private Sub Grid_桌面_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Grid_桌面.MouseLeftButtonDown
        ' A click on a child element bubbles up here with that child as OriginalSource, so only
        ' clicks on the bare grid background return to the home page.
        If e.OriginalSource IsNot Grid_桌面 Then Exit Sub
        Frame1.Source = New System.Uri("page_home.xaml", UriKind.RelativeOrAbsolute)
        Border_Clicked.Style = Me.FindResource("shortcutItemStyleDYN")
        Border_Home.Style = Me.FindResource("BordClickedStyle")
        Border_Clicked = Border_Home
    End Sub

#Region "重新连接数据库"
    ''' <summary>
    ''' Shows the selection dialog modally. On confirmation, it copies the chosen unit name and code
    ''' from the dialog's text boxes into the shared DetectionUnit fields and rewrites the banner.
    ''' It then calls Sub_ShowServiceModule with "1" and returns home with Home highlighted. Any
    ''' exception is shown in a message box rather than propagated.
    ''' </summary>
    Private Sub Border_XXSJ_MouseLeftButtonDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_XXSJ.MouseLeftButtonDown
        Try
            Dim W As New Window_System_DetectionSelect
            W.ShowDialog()
            If W.DialogResult = True Then
                StackPanel_unit.Visibility = Windows.Visibility.Visible
                DetectionUnit = W.TextBox_DetectionUnit.Text
                DetectionUnit_Code = W.TextBox_DetectionUnitCode.Text
                TextBlock_Unit.Text = "您已进入【" & W.TextBox_DetectionUnit.Text & "】防雷业务综合管理平台！"

                Sub_ShowServiceModule("1")
                Frame1.Source = New System.Uri("page_home.xaml", UriKind.RelativeOrAbsolute)
                Border_Clicked.Style = Me.FindResource("shortcutItemStyleDYN")
                Border_Home.Style = Me.FindResource("BordClickedStyle")
                Border_Clicked = Border_Home
            Else
                ' On cancel, the unit bar is hidden only while the unit still holds its
                ' placeholder name or the code is still "000000". A previously chosen unit stays
                ' visible.
                If DetectionUnit = "待选择" Or DetectionUnit_Code = "000000" Then
                    StackPanel_unit.Visibility = Windows.Visibility.Collapsed
                End If
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message.ToString)  '打印错误信息
        End Try
    End Sub

    Private Sub Border_Exit_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button10.MouseLeftButtonDown
        Me.Close()
    End Sub
#End Region


    Private Sub Border_FLDQJC_Return_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_FLDQJC_Return.MouseLeftButtonDown
        ' Stores Frame1 in the shared Fram_UP field before loading the main page for this module.
        Fram_UP = Frame1
        Frame1.Source = New System.Uri("page_fldqjc_main.xaml", UriKind.RelativeOrAbsolute)
    End Sub

    Private Sub Menu_Change_Click(sender As Object, e As RoutedEventArgs) Handles Menu_Change.Click
        ' Flips between maximized and normal, and sets the menu header to describe the mode the
        ' next click would switch to.
        If WindowState = System.Windows.WindowState.Maximized Then
            Menu_Change.Header = "切换到全屏模式切"
            Me.WindowState = System.Windows.WindowState.Normal
        Else
            Menu_Change.Header = "换到常规模式"
            Me.WindowState = System.Windows.WindowState.Maximized
        End If
    End Sub

    Private Sub Menu_PassWordSet_Click(sender As Object, e As RoutedEventArgs) Handles Menu_PassWordSet.Click
        Try
            ' The wait cursor stays on this window while the modal dialog is open. It is reset on
            ' both the normal and the exception path, so a failure cannot leave it stuck.
            Cursor = System.Windows.Input.Cursors.Wait
            Dim w As New Window_System_PasswordSet
            w.Style = Me.FindResource("NoResize_Window")
            w.ShowDialog()
            Cursor = System.Windows.Input.Cursors.Arrow
        Catch ex As Exception
            Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)   '打印错误信息
        End Try
    End Sub

    Private Sub Menu_repair_Click(sender As Object, e As RoutedEventArgs) Handles Menu_repair.Click
        ' The StreamWriter constructor overwrites ver.txt in the application base directory.
        ' Because "2.0" is used as a format string with no placeholders, the False argument is
        ' ignored and only that text is written.
        Dim SW_DbConnectionString1 As New System.IO.StreamWriter(System.AppDomain.CurrentDomain.BaseDirectory & "/ver.txt")
        SW_DbConnectionString1.Write("2.0", False)
        SW_DbConnectionString1.Close()
        MsgBox("下次启动平台时将进行最新版本的升级！", MsgBoxStyle.Information, "提示")

    End Sub

    Private Sub Menu_Register_Click(sender As Object, e As RoutedEventArgs) Handles Menu_Register.Click

        Dim W As New Window_Register
        W.ShowDialog()
    End Sub

    Private Sub Menu_FENBERIO_WEB_Click(sender As Object, e As RoutedEventArgs) Handles Menu_FENBERIO_WEB.Click
        Try
            ' Opens the site with the system's default handler, and reports any failure instead of
            ' crashing the window.
            System.Diagnostics.Process.Start("http://www.lightning-center.example/")
        Catch ex As Exception
            MsgBox("网站无法加载，错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)   '打印错误信息
        End Try
    End Sub

    Private Sub Menu_SystemClose_Click(sender As Object, e As RoutedEventArgs) Handles Menu_SystemClose.Click
        Me.Close()
    End Sub

    Private Sub Menu_SystemLock_Click(sender As Object, e As RoutedEventArgs) Handles Menu_SystemLock.Click
        ' Owner is set so the lock dialog stays above this window and blocks it until dismissed.
        Dim Window_Lock As New Window_System_Lock

        Window_Lock.Owner = Me
        Window_Lock.ShowDialog()

    End Sub

    Private Sub Menu_Help_Click(sender As Object, e As RoutedEventArgs) Handles Menu_Help.Click
        Try
            ' The path is built from the current working directory, not the base directory used by
            ' Menu_repair. Any exception, not only a missing file, produces the same message.
            System.Diagnostics.Process.Start(System.IO.Directory.GetCurrentDirectory & "\Help\操作手册.doc")
        Catch ex As Exception
            MsgBox("帮助文件不存在，该文件可能被删除！", MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    Private Sub Menu_Support_Click(sender As Object, e As RoutedEventArgs) Handles Menu_Support.Click
        Dim Window_Support As New Window_System_Support

        Window_Support.Owner = Me
        Window_Support.ShowDialog()
    End Sub

    Private Sub Menu_About_Click(sender As Object, e As RoutedEventArgs) Handles Menu_About.Click
        Dim Window_About As New Window_System_About

        Window_About.Owner = Me
        Window_About.ShowDialog()
    End Sub

    Private Sub Menu_UserChange_Click(sender As Object, e As RoutedEventArgs) Handles Menu_UserChange.Click
        ' Sets AC_User to 1 and then closes the window. Menu_SystemClose closes without touching
        ' AC_User.
        AC_User = 1
        Me.Close()


    End Sub

    Private Sub Menu_ToDoTasks_Click(sender As Object, e As RoutedEventArgs) Handles Menu_ToDoTasks.Click
        ' When Window_Load1 is Nothing this handler does nothing; otherwise it only reports that
        ' the window is already loaded.
        If Window_Load1 Is Nothing Then
        Else
            MsgBox("已经加载并在屏幕顶部停靠！", MsgBoxStyle.Information, "提示")
            Exit Sub '加载一次就够了
        End If
    End Sub

    Private Sub MenuItem_system_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles MenuItem_system.MouseDoubleClick
        Me.Close()
    End Sub

    Private Sub Button_Switch_Click(sender As Object, e As RoutedEventArgs)

        ' Duplicates Menu_Change_Click, so both controls keep the same menu header text.
        If WindowState = System.Windows.WindowState.Maximized Then
            Menu_Change.Header = "切换到全屏模式切"
            Me.WindowState = System.Windows.WindowState.Normal
        Else
            Menu_Change.Header = "换到常规模式"
            Me.WindowState = System.Windows.WindowState.Maximized
        End If
    End Sub

    ''' <summary>
    ''' On each call, a non-zero count shows its badge with the number. A zero count hides the badge
    ''' with Hidden, which keeps its layout space. The first three checks use &lt;&gt; 0, so a
    ''' negative count would still show, while the feedback check uses &gt; 0.
    ''' </summary>
    Sub ToDo_Timer_Tick()
        If todo_DQJC1 <> 0 Then


            Border_DQJC_DB.Visibility = System.Windows.Visibility.Visible

            Label_dqjc_db.Content = todo_DQJC1.ToString
        Else
            Border_DQJC_DB.Visibility = System.Windows.Visibility.Hidden
        End If

        If todo_YSJC1 <> 0 Then


            Border_YSJC_DB.Visibility = System.Windows.Visibility.Visible

            Label_YSJC_DB.Content = todo_YSJC1.ToString
        Else
            Border_YSJC_DB.Visibility = System.Windows.Visibility.Hidden

        End If


        If todo_SJPJ1 <> 0 Then


            Border_SJPJ_DB.Visibility = System.Windows.Visibility.Visible

            Label_SJPJ_DB.Content = todo_SJPJ1.ToString
        Else
            Border_SJPJ_DB.Visibility = System.Windows.Visibility.Hidden
        End If

        If todo_feedback > 0 Then

            Button_ProblemFeedback.Content = "问题反馈(" & todo_feedback.ToString & ")"
            Dim sb As Storyboard = Me.FindResource("Storyboard1")
            ' Begin is called on every tick while the count stays positive, which restarts the
            ' animation from its start each time.
            sb.Begin()

        Else

            Button_ProblemFeedback.Content = "问题反馈"
            Dim sb As Storyboard = Me.FindResource("Storyboard1")
            sb.Stop()

        End If

    End Sub

    ''' <summary>
    ''' Clicking a badge forwards its own sender and event arguments to the matching tile handler,
    ''' so it behaves like clicking that tile; any exception is shown in a message box.
    ''' </summary>
    Private Sub Border_DQJC_DB_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_DQJC_DB.MouseDown

        Try
            Border_NDJC_MouseLeftButtonDown(sender, e)
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    ''' <summary>
    ''' Same forwarding pattern, routed to the Border_JGYS handler.
    ''' </summary>
    Private Sub Border_YSJC_DB_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_YSJC_DB.MouseDown

        Try
            Border_JGYS_MouseLeftButtonDown(sender, e)
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    ''' <summary>
    ''' Same forwarding pattern, routed to the Border_SJSH handler.
    ''' </summary>
    Private Sub Border_SJPJ_DB_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_SJPJ_DB.MouseDown

        Try
            Border_SJSH_MouseLeftButtonDown(sender, e)
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

End Class
