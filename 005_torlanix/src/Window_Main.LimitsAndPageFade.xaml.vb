Imports Microsoft.Windows.Controls
Imports System.Data
Imports System.Printing
Imports System.Windows.Xps
Imports System.Windows.Xps.Packaging
Imports System.Windows.Media.Animation
Imports torlanix.SQLOperateClass

Partial Public Class Window_Main
    Inherits Window

#Region "处理功能按钮集合"

    ''' <summary>
    ''' 权限分配与状态显示,待办任务
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Limits_Load()
        Try
            Dim TheDataOpt As New Class_DataOpt(SYS_DBConnection.ConntionString_SQL)
            Dim txtMsg As String = ""
            Dim txtAffectRows As Int32 = 0
            Dim txtsp As String = ""
            Dim dt1 As DataTable = Nothing
            Dim dt2 As DataTable = Nothing
            Dim dss As New DataSet
            ' Only the modes A1, C3 and B2 are handled; any other AuthorizeMode leaves every
            ' button in its current state.
            Select Case SYS_IsRegister.AuthorizeMode
                ' Each block below queries View_Limits for the current user and one module prefix,
                ' and enables that module's button when at least one row comes back. Single quotes
                ' in UserID are doubled so the value stays inside the SQL literal, e.g. O'Neil is
                ' sent as O''Neil. Menu_Button_TJ is not touched in this mode.
                Case "A1"
                    '广东版权限发放
                    '设计评价
                    Sql = "SELECT DISTINCT ActionName, UserName, UserID FROM View_Limits where userID='" + Replace(UserID, "'", "''") + "' and ActionName like '设计评价%'"
                    dss = the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    ' If the call returns Nothing or a DataSet with no tables, this line throws,
                    ' and the Catch disables every button.
                    dt1 = dss.Tables(0)
                    If dt1.Rows.Count > 0 Then
                        Menu_Button_SJSH.IsEnabled = True
                    Else
                        Menu_Button_SJSH.IsEnabled = False
                    End If
                    dss = Nothing
                    dt1 = Nothing
                    '定期检测
                    Sql = "SELECT DISTINCT ActionName, UserName, UserID FROM View_Limits where userID='" + Replace(UserID, "'", "''") + "' and ActionName like '定期检测%'"
                    dss = the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    dt1 = dss.Tables(0)
                    If dt1.Rows.Count > 0 Then
                        Menu_Button_DQJC.IsEnabled = True
                    Else
                        Menu_Button_DQJC.IsEnabled = False
                    End If
                    dss = Nothing
                    dt1 = Nothing
                    '验收检测
                    Sql = "SELECT DISTINCT ActionName, UserName, UserID FROM View_Limits where userID='" + Replace(UserID, "'", "''") + "' and ActionName like '验收检测%'"
                    dss = the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    dt1 = dss.Tables(0)
                    If dt1.Rows.Count > 0 Then
                        Menu_Button_YSJC.IsEnabled = True
                    Else
                        Menu_Button_YSJC.IsEnabled = False
                    End If
                    dss = Nothing
                    dt1 = Nothing
                    '风险评估（暂缓）
                    Sql = "SELECT DISTINCT ActionName, UserName, UserID FROM View_Limits where userID='" + Replace(UserID, "'", "''") + "' and ActionName like '风险评估%'"
                    dss = the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    dt1 = dss.Tables(0)
                    dss = Nothing
                    dt1 = Nothing
                    '雷灾调查
                    Sql = "SELECT DISTINCT ActionName, UserName, UserID FROM View_Limits where userID='" + Replace(UserID, "'", "''") + "' and ActionName like '雷灾调查%'"
                    dss = the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    dt1 = dss.Tables(0)
                    If dt1.Rows.Count > 0 Then
                        Menu_Button_LZDC.IsEnabled = True
                    Else
                        Menu_Button_LZDC.IsEnabled = False
                    End If
                    dss = Nothing
                    dt1 = Nothing
                    '闪电定位
                    Sql = "SELECT DISTINCT ActionName, UserName, UserID FROM View_Limits where userID='" + Replace(UserID, "'", "''") + "' and ActionName like '闪电定位%'"
                    ' The lightning-location permission drives Menu_Button_CYVEVAN.
                    dss = the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    dt1 = dss.Tables(0)
                    If dt1.Rows.Count > 0 Then
                        Menu_Button_CYVEVAN.IsEnabled = True
                    Else
                        Menu_Button_CYVEVAN.IsEnabled = False
                    End If
                    dss = Nothing
                    dt1 = Nothing
                    '辅助办公
                    Sql = "SELECT DISTINCT ActionName, UserName, UserID FROM View_Limits where userID='" + Replace(UserID, "'", "''") + "' and ActionName like '辅助办公%'"
                    dss = the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    dt1 = dss.Tables(0)
                    If dt1.Rows.Count > 0 Then
                        Menu_Button_FZBG.IsEnabled = True
                    Else
                        Menu_Button_FZBG.IsEnabled = False
                    End If
                    dss = Nothing
                    dt1 = Nothing
                    '系统管理
                    Sql = "SELECT DISTINCT ActionName, UserName, UserID FROM View_Limits where userID='" + Replace(UserID, "'", "''") + "' and ActionName like '系统配置%'"
                    dss = the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    dt1 = dss.Tables(0)
                    If dt1.Rows.Count > 0 Then
                        Menu_Button_SET.IsEnabled = True
                    Else
                        Menu_Button_SET.IsEnabled = False
                    End If
                ' C3 grants a fixed set without querying the database: the three inspection
                ' modules are on and the other modules are off.
                Case "C3"
                    '企业版发放权限
                    Menu_Button_SJSH.IsEnabled = True
                    Menu_Button_DQJC.IsEnabled = True
                    Menu_Button_YSJC.IsEnabled = True
                    Menu_Button_LZDC.IsEnabled = False
                    Menu_Button_CYVEVAN.IsEnabled = False
                    Menu_Button_FZBG.IsEnabled = False
                    Menu_Button_TJ.IsEnabled = False
                    If SYS_DBConnection.DetectionUnit_OrganizationCode = "110000" Then
                        Menu_Button_SET.IsEnabled = True
                    Else
                        Menu_Button_SET.IsEnabled = True
                    End If
                    ' "待选择" and "000000" are the placeholder values that Button_UnitExit_Click
                    ' writes, so when no unit is chosen the unit panel stays hidden.
                    If SYS_DBConnection.DetectionUnit = "待选择" Or SYS_DBConnection.DetectionUnit_Code = "000000" Then
                        StackPanel_unit.Visibility = Windows.Visibility.Collapsed
                    End If

                ' B2 uses the same fixed set as C3, with settings always enabled.
                Case "B2"
                    '专家版发放权限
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
            ' A failure at any step turns off all eight buttons, including any that were enabled
            ' before the failure, so the user never keeps a partial set of rights.
            Me.Cursor = Cursors.Arrow
            MsgBox("权限加载时出现错误！" + vbCr + "错误原因：" + ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SYS_IsRegister.SoftWare_Name)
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

    Private Sub Limits_Load123()


    End Sub

    ''' <summary>
    ''' 待办任务
    ''' </summary>
    ''' <remarks>界面右上角提示的待办任务</remarks>
    Private Sub todo()
        ' Runs the three stored statements StrSQL_SJSH, strSQL_DQJC and strSQL_YSJC. It keeps only
        ' their row counts, as strings, in the FL..._todonumber fields.
        Try
            Dim ptdo As New Class_DataOpt(SYS_DBConnection.ConntionString_SQL)

            DaSet = New DataSet
            ' The DataSet returned by ExecuteSQL replaces the one created on the line above.
            DaSet = ptdo.ExecuteSQL(StrSQL_SJSH, txtMsg, txtAffectRows)
            dt = DaSet.Tables(0)
            FLSJSH_todonumber = dt.Rows.Count.ToString
            DaSet.Clear()

            DaSet = New DataSet
            DaSet = ptdo.ExecuteSQL(strSQL_DQJC, txtMsg, txtAffectRows)
            dt = DaSet.Tables(0)
            FLDQJC_todonumber = dt.Rows.Count.ToString
            DaSet.Clear()

            DaSet = New DataSet
            DaSet = ptdo.ExecuteSQL(strSQL_YSJC, txtMsg, txtAffectRows)
            dt = DaSet.Tables(0)
            FLYSJC_todonumber = dt.Rows.Count.ToString
            DaSet.Clear()

            ' The string count is compared to 0 through VB's implicit numeric conversion, e.g. "3"
            ' > 0 is True. The badge is shown only when there are rows and the user may open that
            ' module, so a disabled module never shows pending work.
            If FLSJSH_todonumber > 0 And Menu_Button_SJSH.IsEnabled = True Then
                Label_SJPJ_DB.Content = "待办"
                Border_SJPJ_DB.Visibility = Windows.Visibility.Visible
            Else
                Border_SJPJ_DB.Visibility = Windows.Visibility.Hidden
            End If


            If FLYSJC_todonumber > 0 And Menu_Button_YSJC.IsEnabled = True Then
                Label_YSJC_DB.Content = "待办"
                Border_YSJC_DB.Visibility = Windows.Visibility.Visible
            Else
                Border_YSJC_DB.Visibility = Windows.Visibility.Hidden
            End If

            If FLDQJC_todonumber > 0 And Menu_Button_DQJC.IsEnabled = True Then
                Label_dqjc_db.Content = "待办"
                Border_DQJC_DB.Visibility = Windows.Visibility.Visible
            Else
                Border_DQJC_DB.Visibility = Windows.Visibility.Hidden
            End If
            If Label_FXPG_DB.Content > 0 Then
                Border_FXPG_DB.Visibility = Windows.Visibility.Visible
            Else
                Border_FXPG_DB.Visibility = Windows.Visibility.Hidden
            End If
            If Label_LZDC_DB.Content > 0 Then
                Border_LZDC_DB.Visibility = Windows.Visibility.Visible
            Else
                Border_LZDC_DB.Visibility = Windows.Visibility.Hidden
            End If
            If Label_FZBG_DB.Content > 0 Then
                Border_FZBG_DB.Visibility = Windows.Visibility.Visible
            Else
                Border_FZBG_DB.Visibility = Windows.Visibility.Hidden
            End If

        Catch ex As Exception
            ' Any exception ends up here, including one from a badge check. Badges that were not
            ' reached keep their previous visibility.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：在刷新待办任务时与服务器连接出现超时或中断，您的网络环境可能不太稳定，请及时查找原因，为了保证数据安全请及时保存修改后的数据！" + vbCr + "错误原因或代码：" + ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' 渐隐消失效果（Fader）
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub FadeOutCompleted(ByVal sender As Object, ByVal e As EventArgs)
        ' WPF raises Completed with the AnimationClock as the sender, so the cast gets the clock
        ' of the fade-out started in Frame1_Navigating.
        Dim clock As System.Windows.Media.Animation.AnimationClock = CType(sender, System.Windows.Media.Animation.AnimationClock)

        RemoveHandler clock.Completed, New EventHandler(AddressOf FadeOutCompleted)

        ' Restores the input that Frame1_Navigating blocked at the start of the transition.
        Me.Frame1.IsHitTestVisible = True
        ' Setting the flag before the replayed Navigate lets Frame1_Navigating pass that one
        ' request through instead of cancelling it again. The handler clears the flag afterwards.
        _allowDirectNavigation = True
        ' Replays the saved request by its mode. A New request goes to its Uri when one exists,
        ' and otherwise to the content object it carried.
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
        ' Animates from the faded value 0.3 back to full opacity over 400 ms. BeginAnimation on
        ' the same property replaces the finished fade-out.
        Dim fadeIn As New DoubleAnimation(1, New Duration(TimeSpan.FromMilliseconds(400)))


        Frame1.BeginAnimation(UIElement.OpacityProperty, fadeIn)

    End Sub


    ''' <summary>
    ''' 滚动消息
    ''' </summary>
    ''' <param name="msg"></param>
    ''' <remarks></remarks>
    Public Sub Show_News(ByVal msg As String)

        ' Each call replaces the whole document with one paragraph, so only the latest message is
        ' shown, at font size 14.
        Me.RichTextBox_News.FontSize = 14

        Dim fd As System.Windows.Documents.FlowDocument = New FlowDocument()

        fd.Blocks.Add(New Paragraph(New Run(msg)))

        Me.RichTextBox_News.Document = fd

    End Sub


    Private Sub Frame1_Navigating(ByVal sender As Object, ByVal e As System.Windows.Navigation.NavigatingCancelEventArgs) Handles Frame1.Navigating

        ' The request is held back only when the window has content and no replay is under way.
        ' Both conditions are evaluated because And does not short-circuit.
        If Not IsNothing(Me.Content) And Not _allowDirectNavigation Then
            ' stop the current navigation and save the NavigatingCancelEventArgs object
            e.Cancel = True
            ' The saved arguments carry the Uri or Content and the NavigationMode that
            ' FadeOutCompleted needs to repeat the request.
            _navArgs = e
            ' make sure the Frame can't process any input during transition
            Me.Frame1.IsHitTestVisible = False
            ' start fade-out animation
            Dim fadeOut As New DoubleAnimation(0.3, New Duration(TimeSpan.FromMilliseconds(300)))

            ' After the 300 ms fade to 0.3, FadeOutCompleted navigates. For example, a click is
            ' cancelled here, the frame fades, the replay passes through with the flag set, and
            ' the frame then fades back in over 400 ms.
            AddHandler fadeOut.Completed, New EventHandler(AddressOf FadeOutCompleted)
            Frame1.BeginAnimation(UIElement.OpacityProperty, fadeOut)

        End If
        ' The flag is cleared after every Navigating event, so each time it is set exactly one
        ' navigation gets through without the fade.
        _allowDirectNavigation = False

    End Sub

    ''' <summary>
    ''' 切换单位
    ''' </summary>
    ''' <remarks>更换登录单位</remarks>
    Private Sub Button_UnitExit_Click(sender As Object, e As RoutedEventArgs) Handles Button_UnitExit.Click
        ' Assigning Source starts a navigation, so the home page also appears through the fade
        ' transition.
        Me.Frame1.Source = New System.Uri("page_home.xaml", UriKind.RelativeOrAbsolute)
        ' Moves the highlight: the previously clicked tile gets the normal style, Home gets the
        ' clicked style, and Home becomes the new Border_Clicked.
        Border_Clicked.Style = CType(Me.FindResource("shortcutItemStyle"), Style)
        Border_Home.Style = CType(Me.FindResource("BordClickedStyle"), Style)
        Border_Clicked = Border_Home

        Sub_ShowServiceModule("2")
        StackPanel_unit.Visibility = Windows.Visibility.Collapsed
        ' These placeholders are the values that Limits_Load checks to keep the unit panel hidden.
        SYS_DBConnection.DetectionUnit = "待选择"
        SYS_DBConnection.DetectionUnit_Code = "000000"
    End Sub

    Private Sub Button_web_Click(sender As Object, e As RoutedEventArgs) Handles Button_web.Click
        ' Process.Start hands the address to the system's default handler.
        System.Diagnostics.Process.Start("http://www.lightning-office.example/")
    End Sub

    Private Sub Button_ProblemFeedback_Click(sender As Object, e As RoutedEventArgs) Handles Button_ProblemFeedback.Click
        Dim wd As New Window_System_Feedback
        ' ShowDialog blocks the main window until the feedback window closes.
        wd.ShowDialog()
    End Sub


#End Region

#Region "桌面初始界面鼠标效果样式"

    Private Sub Image_桌面_平台首面_MouseEnter(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles Image_桌面_平台首面.MouseEnter
        ' Enlarges the Home tile by 15% around the image's centre, taken from its declared Width
        ' and Height rather than its rendered size. For example, a 100-wide image gives CenterX 50
        ' and grows 7.5 on each side.
        StrCoordinate_xy = New ScaleTransform With {.ScaleX = 1.15, .ScaleY = 1.15}
        StrCoordinate_xy.CenterX = Image_桌面_平台首面.Width / 2
        StrCoordinate_xy.CenterY = Image_桌面_平台首面.Height / 2
        Border_Home.RenderTransform = StrCoordinate_xy
    End Sub

    Private Sub Image_桌面_平台首面_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles Image_桌面_平台首面.MouseLeave
        ' A new transform at scale 1 with the same centre puts the tile back. StrCoordinate_xy is
        ' shared by every hover handler and only holds the most recent transform.
        StrCoordinate_xy = New ScaleTransform With {.ScaleX = 1, .ScaleY = 1}
        StrCoordinate_xy.CenterX = Image_桌面_平台首面.Width / 2
        StrCoordinate_xy.CenterY = Image_桌面_平台首面.Height / 2
        Border_Home.RenderTransform = StrCoordinate_xy
    End Sub

    Private Sub Border_Statistic_MouseEnter(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles Border_Statistic.MouseEnter

        ' The centre comes from the statistics image's size, but the scaling is applied to the
        ' whole Border_Statistic.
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

    ''' <summary>
    ''' Having no Handles clause, this runs only if markup or AddHandler attaches it. ScaleX 0.001
    ''' about Button2's right edge collapses it almost to nothing, e.g. an 80-wide button shrinks to
    ''' 0.08, and then the province news is shown.
    ''' </summary>
    Private Sub Button_QSGSe_MouseEnter(sender As Object, e As System.Windows.Input.MouseEventArgs)

        StrCoordinate_xy = New ScaleTransform With {.ScaleX = 0.001, .ScaleY = 1}
        StrCoordinate_xy.CenterX = Me.Button2.ActualWidth
        StrCoordinate_xy.CenterY = Me.Button2.ActualHeight / 2
        Button2.RenderTransform = StrCoordinate_xy
        Show_News(Class_ToDo.the_province_news)

    End Sub

    Private Sub Button_QSGS_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs)

        ' Leaving restores Button2 to full width.
        StrCoordinate_xy = New ScaleTransform With {.ScaleX = 1, .ScaleY = 1}
        ' Uses the same right-edge centre as the enter handler, so the button grows back from that
        ' edge.
        StrCoordinate_xy.CenterX = Me.Button2.ActualWidth
        StrCoordinate_xy.CenterY = Me.Button2.ActualHeight / 2

        Button2.RenderTransform = StrCoordinate_xy

    End Sub

    Private Sub Button_QSGS_Click(sender As Object, e As System.Windows.RoutedEventArgs)

    End Sub

#End Region

End Class
