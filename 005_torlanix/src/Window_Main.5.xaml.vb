Imports System.Data
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Imports System.Windows.Navigation

''' <summary>
''' The members Window_Main calls and the handlers of its XAML elements, as Window_Main_china has
''' them for the same desktop (its Border tiles are Window_Main's Menu_Button tiles).
''' </summary>
Partial Public Class Window_Main
    Inherits System.Windows.Window

#Region "权限、待办、工作计划、消息"
    ''' <summary>
    ''' 权限分配：A1 reads the rights of the user from View_Limits, C3 and B2 use fixed settings.
    ''' </summary>
    Private Sub Limits_Load()
        Dim Sql As String = ""
        Dim sp As Boolean = True
        Try
            Dim dss As DataSet = Nothing
            Dim dt1 As DataTable = Nothing
            Select Case SYS_IsRegister.AuthorizeMode
                Case "A1"
                    '设计评价
                    Sql = "SELECT DISTINCT ActionName, UserName, UserID FROM View_Limits where userID='" + Replace(UserID, "'", "''") + "' and ActionName like '设计评价%'"
                    dss = the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    dt1 = dss.Tables(0)
                    Menu_Button_SJSH.IsEnabled = dt1.Rows.Count > 0
                    '定期检测
                    Sql = "SELECT DISTINCT ActionName, UserName, UserID FROM View_Limits where userID='" + Replace(UserID, "'", "''") + "' and ActionName like '定期检测%'"
                    dss = the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    dt1 = dss.Tables(0)
                    Menu_Button_DQJC.IsEnabled = dt1.Rows.Count > 0
                    '验收检测
                    Sql = "SELECT DISTINCT ActionName, UserName, UserID FROM View_Limits where userID='" + Replace(UserID, "'", "''") + "' and ActionName like '验收检测%'"
                    dss = the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    dt1 = dss.Tables(0)
                    Menu_Button_YSJC.IsEnabled = dt1.Rows.Count > 0
                    '风险评估（暂缓）
                    Sql = "SELECT DISTINCT ActionName, UserName, UserID FROM View_Limits where userID='" + Replace(UserID, "'", "''") + "' and ActionName like '风险评估%'"
                    dss = the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    dt1 = dss.Tables(0)
                    '雷灾调查
                    Sql = "SELECT DISTINCT ActionName, UserName, UserID FROM View_Limits where userID='" + Replace(UserID, "'", "''") + "' and ActionName like '雷灾调查%'"
                    dss = the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    dt1 = dss.Tables(0)
                    Menu_Button_LZDC.IsEnabled = dt1.Rows.Count > 0
                    '闪电定位
                    Sql = "SELECT DISTINCT ActionName, UserName, UserID FROM View_Limits where userID='" + Replace(UserID, "'", "''") + "' and ActionName like '闪电定位%'"
                    dss = the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    dt1 = dss.Tables(0)
                    Menu_Button_CYVEVAN.IsEnabled = dt1.Rows.Count > 0
                    '辅助办公
                    Sql = "SELECT DISTINCT ActionName, UserName, UserID FROM View_Limits where userID='" + Replace(UserID, "'", "''") + "' and ActionName like '辅助办公%'"
                    dss = the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    dt1 = dss.Tables(0)
                    Menu_Button_FZBG.IsEnabled = dt1.Rows.Count > 0
                    '系统管理
                    Sql = "SELECT DISTINCT ActionName, UserName, UserID FROM View_Limits where userID='" + Replace(UserID, "'", "''") + "' and ActionName like '系统配置%'"
                    dss = the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    dt1 = dss.Tables(0)
                    Menu_Button_SET.IsEnabled = dt1.Rows.Count > 0
                Case "C3", "B2"
                    Menu_Button_SJSH.IsEnabled = True
                    Menu_Button_DQJC.IsEnabled = True
                    Menu_Button_YSJC.IsEnabled = True
                    Menu_Button_LZDC.IsEnabled = False
                    Menu_Button_CYVEVAN.IsEnabled = False
                    Menu_Button_FZBG.IsEnabled = False
                    Menu_Button_TJ.IsEnabled = False
                    Menu_Button_SET.IsEnabled = True
                    If SYS_DBConnection.DetectionUnit = "待选择" Or SYS_DBConnection.DetectionUnit_Code = "000000" Then
                        StackPanel_unit.Visibility = Windows.Visibility.Collapsed
                    End If
            End Select
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("权限加载时出现错误！" + Chr(13) + "错误原因：" + ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SYS_IsRegister.SoftWare_Name)
            Menu_Button_SJSH.IsEnabled = False
            Menu_Button_DQJC.IsEnabled = False
            Menu_Button_YSJC.IsEnabled = False
            Menu_Button_LZDC.IsEnabled = False
            Menu_Button_CYVEVAN.IsEnabled = False
            Menu_Button_FZBG.IsEnabled = False
            Menu_Button_TJ.IsEnabled = False
            Menu_Button_SET.IsEnabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the to-do badges from the counters Class_ToDo keeps.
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
            sb.Begin()
        Else
            Button_ProblemFeedback.Content = "问题反馈"
            Dim sb As Storyboard = Me.FindResource("Storyboard1")
            sb.Stop()
        End If
    End Sub

    ''' <summary>
    ''' 任务提醒时间：the ReminderTime of set.xml (minutes, set in Window_FZBG_WorkPlan and read at
    ''' the next login) becomes the period of the WorkPlan timer. 0 reminds once, at login.
    ''' </summary>
    Private Sub WorkPan_Time()
        Dim minutes As Integer = 0
        Try
            Dim doc As New Xml.XmlDocument()
            doc.Load("set.xml")
            For Each xn As Xml.XmlNode In doc.SelectSingleNode("MemoryRecord").ChildNodes
                If xn.Name = "ReminderTime" Then
                    Integer.TryParse(xn.InnerText, minutes)
                End If
            Next
        Catch ex As Exception
            minutes = 0
        End Try
        If minutes > 0 Then
            WorkPlan_T = minutes * 60000
        Else
            WorkPlan_T = System.Threading.Timeout.Infinite
        End If
    End Sub

    ''' <summary>
    ''' 工作计划提醒：counts the unfinished tasks (DwTask, CompletionStatus other than 4) given to the
    ''' user and reminds him of them.
    ''' </summary>
    Private Sub WorkPlan_Process()
        Try
            Dim errstr As String = ""
            Dim rows As Integer = 0
            Dim Para1 As Boolean = True
            Dim ds As DataSet = the_svc.EXE_SQL_CAL("", "Select UserName From DwTask Where TestMark='1' And CompletionStatus<>'4'" & global_sql, errstr, rows, Para1, False, Para1, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            If ds Is Nothing OrElse ds.Tables.Count = 0 Then Exit Sub
            Dim number As Integer = 0
            For Each row As DataRow In ds.Tables(0).Rows
                If row("UserName").ToString = LoginName Then number += 1
            Next
            If number > 0 Then
                MsgBox("您有 " & number & " 项工作计划尚未完成，请在【辅助办公】-【工作计划】中及时处理！", MsgBoxStyle.Information, "工作计划提醒")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' 滚动消息：replaces the news box with the message.
    ''' </summary>
    Public Sub Show_News(ByVal msg As String)
        Me.RichTextBox_News.FontSize = 14
        Dim fd As System.Windows.Documents.FlowDocument = New FlowDocument()
        fd.Blocks.Add(New Paragraph(New Run(msg)))
        Me.RichTextBox_News.Document = fd
    End Sub
#End Region

#Region "桌面图标"
    Private Sub Border_Home_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_Home.MouseLeftButtonDown
        Frame1.Source = New System.Uri("page_home.xaml", UriKind.RelativeOrAbsolute)
        Border_Clicked.Style = Me.FindResource("shortcutItemStyleDYN")
        Border_Home.Style = Me.FindResource("BordClickedStyle")
        Border_Clicked = Border_Home
    End Sub

    ''' <summary>
    ''' A click on the bare desktop returns home. Clicks on the tiles and in Frame1 bubble up to this
    ''' grid too: they are left to their own handlers.
    ''' </summary>
    Private Sub Grid_桌面_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Grid_桌面.MouseLeftButtonDown
        If e.OriginalSource IsNot Grid_桌面 Then Exit Sub
        Frame1.Source = New System.Uri("page_home.xaml", UriKind.RelativeOrAbsolute)
        Border_Clicked.Style = Me.FindResource("shortcutItemStyleDYN")
        Border_Home.Style = Me.FindResource("BordClickedStyle")
        Border_Clicked = Border_Home
    End Sub

    ''' <summary>
    ''' 市县数据: choose the testing unit whose data is shown.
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
                If DetectionUnit = "待选择" Or DetectionUnit_Code = "000000" Then
                    StackPanel_unit.Visibility = Windows.Visibility.Collapsed
                End If
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message.ToString)
        End Try
    End Sub

    Private Sub Menu_Button10_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button10.MouseLeftButtonDown
        Me.Close()
    End Sub

    Private Sub Border_FLDQJC_Return_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_FLDQJC_Return.MouseLeftButtonDown
        Fram_UP = Frame1
        Frame1.Source = New System.Uri("page_fldqjc_main.xaml", UriKind.RelativeOrAbsolute)
    End Sub

    Private Sub Image_桌面_平台首面_MouseEnter(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles Image_桌面_平台首面.MouseEnter
        StrCoordinate_xy = New ScaleTransform With {.ScaleX = 1.15, .ScaleY = 1.15}
        StrCoordinate_xy.CenterX = Image_桌面_平台首面.Width / 2
        StrCoordinate_xy.CenterY = Image_桌面_平台首面.Height / 2
        Border_Home.RenderTransform = StrCoordinate_xy
    End Sub

    Private Sub Image_桌面_平台首面_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles Image_桌面_平台首面.MouseLeave
        StrCoordinate_xy = New ScaleTransform With {.ScaleX = 1, .ScaleY = 1}
        StrCoordinate_xy.CenterX = Image_桌面_平台首面.Width / 2
        StrCoordinate_xy.CenterY = Image_桌面_平台首面.Height / 2
        Border_Home.RenderTransform = StrCoordinate_xy
    End Sub

    Private Sub Border_Statistic_MouseEnter(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles Border_Statistic.MouseEnter
        StrCoordinate_xy = New ScaleTransform With {.ScaleX = 1.15, .ScaleY = 1.15}
        StrCoordinate_xy.CenterX = Image_桌面_全省统计.Width / 2
        StrCoordinate_xy.CenterY = Image_桌面_全省统计.Height / 2
        Border_Statistic.RenderTransform = StrCoordinate_xy
    End Sub

    Private Sub Border_Statistic_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles Border_Statistic.MouseLeave
        StrCoordinate_xy = New ScaleTransform With {.ScaleX = 1, .ScaleY = 1}
        StrCoordinate_xy.CenterX = Image_桌面_全省统计.Width / 2
        StrCoordinate_xy.CenterY = Image_桌面_全省统计.Height / 2
        Border_Statistic.RenderTransform = StrCoordinate_xy
    End Sub

    Private Sub Border_XXSJ_MouseEnter(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles Border_XXSJ.MouseEnter
        StrCoordinate_xy = New ScaleTransform With {.ScaleX = 1.15, .ScaleY = 1.15}
        StrCoordinate_xy.CenterX = Image_桌面_市县数据.Width / 2
        StrCoordinate_xy.CenterY = Image_桌面_市县数据.Height / 2
        Border_XXSJ.RenderTransform = StrCoordinate_xy
    End Sub

    Private Sub Border_XXSJ_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles Border_XXSJ.MouseLeave
        StrCoordinate_xy = New ScaleTransform With {.ScaleX = 1, .ScaleY = 1}
        StrCoordinate_xy.CenterX = Image_桌面_市县数据.Width / 2
        StrCoordinate_xy.CenterY = Image_桌面_市县数据.Height / 2
        Border_XXSJ.RenderTransform = StrCoordinate_xy
    End Sub

    Private Sub Border_Web_MouseEnter(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles Border_Web.MouseEnter
        StrCoordinate_xy = New ScaleTransform With {.ScaleX = 1.15, .ScaleY = 1.15}
        StrCoordinate_xy.CenterX = Image_桌面_减灾网.Width / 2
        StrCoordinate_xy.CenterY = Image_桌面_减灾网.Height / 2
        Border_Web.RenderTransform = StrCoordinate_xy
    End Sub

    Private Sub Border_Web_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles Border_Web.MouseLeave
        StrCoordinate_xy = New ScaleTransform With {.ScaleX = 1, .ScaleY = 1}
        StrCoordinate_xy.CenterX = Image_桌面_减灾网.Width / 2
        StrCoordinate_xy.CenterY = Image_桌面_减灾网.Height / 2
        Border_Web.RenderTransform = StrCoordinate_xy
    End Sub
#End Region

#Region "主菜单"
    Private Sub Menu_Change_Click(sender As Object, e As RoutedEventArgs) Handles Menu_Change.Click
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
            Cursor = System.Windows.Input.Cursors.Wait
            Dim w As New Window_System_PasswordSet
            w.Style = Me.FindResource("NoResize_Window")
            w.ShowDialog()
            Cursor = System.Windows.Input.Cursors.Arrow
        Catch ex As Exception
            Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Menu_repair_Click(sender As Object, e As RoutedEventArgs) Handles Menu_repair.Click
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
            System.Diagnostics.Process.Start("http://www.lightning-center.example/")
        Catch ex As Exception
            MsgBox("网站无法加载，错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Menu_SystemClose_Click(sender As Object, e As RoutedEventArgs) Handles Menu_SystemClose.Click
        Me.Close()
    End Sub

    Private Sub Menu_SystemLock_Click(sender As Object, e As RoutedEventArgs) Handles Menu_SystemLock.Click
        Dim Window_Lock As New Window_System_Lock
        Window_Lock.Owner = Me
        Window_Lock.ShowDialog()
    End Sub

    Private Sub Menu_Help_Click(sender As Object, e As RoutedEventArgs) Handles Menu_Help.Click
        Try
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

    ''' <summary>
    ''' 切换用户: AC_User = 1 makes Window_Main2_Closing restart through BrameTix.
    ''' </summary>
    Private Sub Menu_UserChange_Click(sender As Object, e As RoutedEventArgs) Handles Menu_UserChange.Click
        AC_User = 1
        Me.Close()
    End Sub

    Private Sub Menu_ToDoTasks_Click(sender As Object, e As RoutedEventArgs) Handles Menu_ToDoTasks.Click
        If Window_Load1 Is Nothing Then
        Else
            MsgBox("已经加载并在屏幕顶部停靠！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
    End Sub

    Private Sub MenuItem_system_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles MenuItem_system.MouseDoubleClick
        Me.Close()
    End Sub
#End Region

#Region "状态栏、标题栏、页面切换"
    Private Sub Button_UnitExit_Click(sender As Object, e As RoutedEventArgs) Handles Button_UnitExit.Click
        Me.Frame1.Source = New System.Uri("page_home.xaml", UriKind.RelativeOrAbsolute)
        Border_Clicked.Style = CType(Me.FindResource("shortcutItemStyle"), Style)
        Border_Home.Style = CType(Me.FindResource("BordClickedStyle"), Style)
        Border_Clicked = Border_Home
        Sub_ShowServiceModule("2")
        StackPanel_unit.Visibility = Windows.Visibility.Collapsed
        SYS_DBConnection.DetectionUnit = "待选择"
        SYS_DBConnection.DetectionUnit_Code = "000000"
    End Sub

    Private Sub Button_web_Click(sender As Object, e As RoutedEventArgs) Handles Button_web.Click
        System.Diagnostics.Process.Start("http://www.lightning-office.example/")
    End Sub

    Private Sub Button_ProblemFeedback_Click(sender As Object, e As RoutedEventArgs) Handles Button_ProblemFeedback.Click
        Dim wd As New Window_Feedback
        wd.ShowDialog()
    End Sub

    Private Sub WindowsMain_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Me.MouseDown
        Try
            ' DragMove throws when the left button is not down.
            Me.DragMove()
        Catch ex As Exception
        End Try
    End Sub

    '还原窗口大小
    Private Sub Grid_Title_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles Grid_Title.MouseLeftButtonDown
        If e.ClickCount = 2 Then
            If Me.WindowState = WindowState.Maximized Then
                Me.WindowState = WindowState.Normal
                Me.WindowStartupLocation = WindowStartupLocation.CenterScreen
                Me.MaxHeight = SystemParameters.WorkArea.Height
            Else
                Me.WindowState = WindowState.Maximized
                Me.MaxHeight = SystemParameters.WorkArea.Height
            End If
        End If
    End Sub

    ''' <summary>
    ''' 渐隐消失效果（Fader）: replays the navigation Frame1_Navigating held back.
    ''' </summary>
    Public Sub FadeOutCompleted(ByVal sender As Object, ByVal e As EventArgs)
        Dim clock As System.Windows.Media.Animation.AnimationClock = CType(sender, System.Windows.Media.Animation.AnimationClock)
        RemoveHandler clock.Completed, New EventHandler(AddressOf FadeOutCompleted)
        Me.Frame1.IsHitTestVisible = True
        _allowDirectNavigation = True
        Select Case _navArgs.NavigationMode
            Case NavigationMode.[New]
                If _navArgs.Uri Is Nothing Then
                    Frame1.Navigate(_navArgs.Content)
                Else
                    Frame1.Navigate(_navArgs.Uri)
                End If
                Exit Select
            Case NavigationMode.Back
                Frame1.GoBack()
                Exit Select
            Case NavigationMode.Forward
                Frame1.GoForward()
                Exit Select
            Case NavigationMode.Refresh
                Frame1.Refresh()
                Exit Select
        End Select
        Dim fadeIn As New DoubleAnimation(1, New Duration(TimeSpan.FromMilliseconds(400)))
        Frame1.BeginAnimation(UIElement.OpacityProperty, fadeIn)
    End Sub

    Private Sub Frame1_Navigating(ByVal sender As Object, ByVal e As System.Windows.Navigation.NavigatingCancelEventArgs) Handles Frame1.Navigating
        If Not IsNothing(Me.Content) And Not _allowDirectNavigation Then
            e.Cancel = True
            _navArgs = e
            Me.Frame1.IsHitTestVisible = False
            Dim fadeOut As New DoubleAnimation(0.3, New Duration(TimeSpan.FromMilliseconds(300)))
            AddHandler fadeOut.Completed, New EventHandler(AddressOf FadeOutCompleted)
            Frame1.BeginAnimation(UIElement.OpacityProperty, fadeOut)
        End If
        _allowDirectNavigation = False
    End Sub
#End Region

End Class
