Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.IO
Imports System.Web
Imports C1.C1Excel
''' <summary>
''' Page_SystemSet_Main.xaml 的交互逻辑
''' </summary>
Partial Public Class Page_SystemSet_Main
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Passed as the fifth argument of every EXE_SQL_CAL call in Limits_Load; nothing in this class
    ''' changes it after initialisation.
    ''' </summary>
    Dim sp As Boolean = True
    ''' <summary>
    ''' Service proxy used both for the register-type query when the page loads and for every
    ''' permission query in Limits_Load; each page instance builds its own.
    ''' </summary>
    Dim the_svc As New torlanix.SVC.Service1
    ''' <summary>
    ''' Holds the most recent permission query text; Limits_Load overwrites it before each call, so
    ''' between calls it only reflects the last feature checked.
    ''' </summary>
    Dim sql As String = ""
    ''' <summary>
    ''' One row of per-feature switches read from The_Style_Of_RegisterType. All flags are kept as
    ''' the raw strings from the database and compared with the literal "FALSE", so any other value,
    ''' including an empty field, counts as on.
    ''' </summary>
    Structure style_of_registertype
        Dim Controls_Name As String
        ''' <summary>
        ''' Compared with "FALSE" in the Loaded handler to decide whether the matching menu button
        ''' is collapsed.
        ''' </summary>
        Dim Isvisible As String
        ''' <summary>
        ''' Compared with "FALSE" by the_fuc_of_registertype_is_on to decide whether the matching
        ''' click handler is blocked.
        ''' </summary>
        Dim Isenable As String
        ''' <summary>
        ''' Message shown to the user when the feature is blocked; it is also the value the lookup
        ''' returns, so this text itself is what signals a block to the handlers.
        ''' </summary>
        Dim The_Info As String
    End Structure
    ''' <summary>
    ''' Starts with fifteen slots (indexes 0 to 14); the Loaded handler grows it when the query
    ''' returns more than fifteen rows. Slots it does not fill keep Nothing in every field, and such
    ''' a slot never equals the non-empty control names the handlers pass in.
    ''' </summary>
    Dim the_style_of_registertype(14) As style_of_registertype
    ''' <summary>
    ''' Result of the register-type query, kept for the life of the page once loaded; only its first
    ''' table is read.
    ''' </summary>
    Dim the_style_of_daset As DataSet = Nothing

    ''' <summary>
    ''' Gate used by every menu click handler. It returns the The_Info text of the first entry whose
    ''' Controls_Name equals the given name and whose Isenable is "FALSE", and an empty string when
    ''' there is no such entry. Callers treat an empty result as permission to continue, so a
    ''' disabled entry with an empty The_Info also lets the feature open. Example: with one entry
    ''' ("SYS_SET_Border_DBSet", Isenable "FALSE", The_Info "x"), asking for "SYS_SET_Border_DBSet"
    ''' returns "x" and the handler stops after showing it.
    ''' </summary>
    Function the_fuc_of_registertype_is_on(control_name As String) As String
        Dim a As New style_of_registertype
        ' Scans the whole array, including unfilled slots. Because And evaluates both sides, a
        ' slot with Nothing fields is simply a non-match rather than an error.
        For Each a In the_style_of_registertype
            If control_name = a.Controls_Name And a.Isenable = "FALSE" Then
                Return a.The_Info
            End If
        Next
        Return ""
    End Function

    Private Sub Page_SystemSet_Main_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Dim the_the_style_of_daset_count As Integer = 0
        Dim error_info As String = ""
        ' Loads this register type's second-level system-management entries; single quotes in
        ' RegisterType are doubled before being placed in the SQL literal. The row count comes
        ' back through the_the_style_of_daset_count, and error text through error_info, which this
        ' handler never inspects.
        the_style_of_daset = the_svc.SQL_UserRegister("", "select * from The_Style_Of_RegisterType where RegisterType= '" & Replace(RegisterType, "'", "''") & "' and Menu_Level='2' and Discribe_About like '%系统管理二级菜单%'", error_info, the_the_style_of_daset_count, True, False, True, Nothing)
        ' Zero rows is treated as a failed permission read; the else branch ends the process
        ' rather than showing a menu without any gate entries.
        If the_the_style_of_daset_count > 0 Then
            ' Grows the array only when needed. With 20 rows the upper bound becomes Max(14, 19) =
            ' 19, giving 20 slots; with 5 rows it stays at 14, and slots 5 to 14 keep whatever
            ' they already held. Preserve keeps existing contents whenever the size changes.
            ReDim Preserve the_style_of_registertype(Math.Max(14, the_the_style_of_daset_count - 1))
            ' Copies row s into slot s, so slot order follows the row order returned by the query,
            ' and the lookup's "first match" is the earliest such row.
            For s = 0 To the_the_style_of_daset_count - 1
                ' ToString turns a DBNull column into an empty string, so a null flag reads as
                ' "on" in the later "FALSE" tests.
                the_style_of_registertype(s).Controls_Name = the_style_of_daset.Tables(0).Rows(s).Item("Controls_Name").ToString
                the_style_of_registertype(s).Isvisible = the_style_of_daset.Tables(0).Rows(s).Item("Isvisible").ToString
                the_style_of_registertype(s).Isenable = the_style_of_daset.Tables(0).Rows(s).Item("Isenable").ToString
                the_style_of_registertype(s).The_Info = the_style_of_daset.Tables(0).Rows(s).Item("The_Info").ToString
                ' Each block below maps one Controls_Name to exactly one menu button and only ever
                ' collapses it. Nothing here makes a button visible, so a button keeps its
                ' existing visibility unless its row says "FALSE".
                If the_style_of_registertype(s).Controls_Name = "SYS_SET_Border_ReportNO" And the_style_of_registertype(s).Isvisible = "FALSE" Then
                    Me.Menu_Button5.Visibility = Windows.Visibility.Collapsed
                End If
                If the_style_of_registertype(s).Controls_Name = "SYS_SET_Border_SystemInfo" And the_style_of_registertype(s).Isvisible = "FALSE" Then
                    Me.Menu_Button11.Visibility = Windows.Visibility.Collapsed
                End If
                If the_style_of_registertype(s).Controls_Name = "SYS_SET_Border_Site_Type" And the_style_of_registertype(s).Isvisible = "FALSE" Then
                    Me.Menu_Button13.Visibility = Windows.Visibility.Collapsed
                End If

                If the_style_of_registertype(s).Controls_Name = "SYS_SET_Border_LoginRecord" And the_style_of_registertype(s).Isvisible = "FALSE" Then
                    Me.Menu_Button12.Visibility = Windows.Visibility.Collapsed
                End If

                ' The electronic seal and electronic signature entries use the same name strings
                ' that their click handlers pass to the gate, so a rename must change both places.
                If the_style_of_registertype(s).Controls_Name = "SYS_SET_Border_电子公章" And the_style_of_registertype(s).Isvisible = "FALSE" Then
                    Me.Menu_Button14.Visibility = Windows.Visibility.Collapsed
                End If

                If the_style_of_registertype(s).Controls_Name = "SYS_SET_Border_电子签名" And the_style_of_registertype(s).Isvisible = "FALSE" Then
                    Me.Menu_Button9.Visibility = Windows.Visibility.Collapsed
                End If
                If the_style_of_registertype(s).Controls_Name = "SYS_SET_Border_PasswordSet" And the_style_of_registertype(s).Isvisible = "FALSE" Then
                    Me.Menu_Button10.Visibility = Windows.Visibility.Collapsed
                End If
                If the_style_of_registertype(s).Controls_Name = "SYS_SET_Border_Config" And the_style_of_registertype(s).Isvisible = "FALSE" Then
                    Me.Menu_Button1.Visibility = Windows.Visibility.Collapsed
                End If

                If the_style_of_registertype(s).Controls_Name = "SYS_SET_Border_TimeLimit" And the_style_of_registertype(s).Isvisible = "FALSE" Then
                    Me.Menu_Button7.Visibility = Windows.Visibility.Collapsed
                End If

                If the_style_of_registertype(s).Controls_Name = "SYS_SET_Border_SFBZ" And the_style_of_registertype(s).Isvisible = "FALSE" Then
                    Me.Menu_Button8.Visibility = Windows.Visibility.Collapsed
                End If

                If the_style_of_registertype(s).Controls_Name = "SYS_SET_Border_Backup" And the_style_of_registertype(s).Isvisible = "FALSE" Then
                    Me.Menu_Button3.Visibility = Windows.Visibility.Collapsed
                End If

                If the_style_of_registertype(s).Controls_Name = "SYS_SET_Border_DBSet" And the_style_of_registertype(s).Isvisible = "FALSE" Then
                    Me.Menu_Button2.Visibility = Windows.Visibility.Collapsed
                End If

                If the_style_of_registertype(s).Controls_Name = "SYS_SET_Border_IndustryType" And the_style_of_registertype(s).Isvisible = "FALSE" Then
                    Me.Menu_Button6.Visibility = Windows.Visibility.Collapsed
                End If

                If the_style_of_registertype(s).Controls_Name = "SYS_SET_Border_User" And the_style_of_registertype(s).Isvisible = "FALSE" Then
                    Me.Menu_Button4.Visibility = Windows.Visibility.Collapsed
                End If


            Next
        Else
            ' Without rows there are no gate entries, so the page shows a notice and then kills
            ' the current process.
            MsgBox("获取平台权限异常，请重新进入平台！", MsgBoxStyle.Information, "提示")
            Dim p As Process = Process.GetCurrentProcess()
            p.Kill()


        End If

        ' Icons and captions are assigned after the gate data has been read. The .dat icons go
        ' through returnbitmap, while Menu_Button3 and Menu_Button10 load .ico files directly from
        ' the application base directory.
        Me.Image1.Source = returnbitmap("Ico/客户资料管理(2).dat")
        Me.Menu_Button1.the_Image.Source = returnbitmap("Ico/环境配置.dat")
        Me.Menu_Button1.the_name.Text = "机构部门管理"

        Me.Menu_Button2.the_Image.Source = returnbitmap("Ico/数据库配置.dat")
        Me.Menu_Button2.the_name.Text = "数据库连接设置"

        Me.Menu_Button9.the_Image.Source = returnbitmap("Ico/电子签名.dat")
        Me.Menu_Button9.the_name.Text = "电子签名设置"

        ' The absolute URI is built by appending a path that starts with a slash to BaseDirectory.
        Me.Menu_Button3.the_Image.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory & "/Ico/Download.ico", UriKind.Absolute))
        Me.Menu_Button3.the_name.Text = "数据库备份恢复"

        Me.Menu_Button4.the_Image.Source = returnbitmap("Ico/权限管理.dat")
        Me.Menu_Button4.the_name.Text = "帐户权限管理"

        Me.Menu_Button5.the_Image.Source = returnbitmap("Ico/现场记录打印.dat")
        Me.Menu_Button5.the_name.Text = "报告流水号管理"

        Me.Menu_Button6.the_Image.Source = returnbitmap("Ico/历史资料.dat")
        Me.Menu_Button6.the_name.Text = "行业类别管理"

        Me.Image61.Source = returnbitmap("Ico/评估报告.dat")
        Me.Menu_Button7.the_Image.Source = returnbitmap("Ico/时限设置(2).dat")
        Me.Menu_Button7.the_name.Text = "流程时限管理"

        Me.Menu_Button8.the_Image.Source = returnbitmap("Ico/财务管理.dat")
        Me.Menu_Button8.the_name.Text = "收费标准管理"

        Me.Menu_Button10.the_Image.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri(AppDomain.CurrentDomain.BaseDirectory & "/Ico/密码设置.ico", UriKind.Absolute))
        Me.Menu_Button10.the_name.Text = "更改密码"

        Me.Menu_Button11.the_Image.Source = returnbitmap("Ico/查看系统信息.dat")
        Me.Menu_Button11.the_name.Text = "查看系统信息"

        Me.Menu_Button12.the_Image.Source = returnbitmap("Ico/现场勘察1.dat")
        Me.Menu_Button12.the_name.Text = "登录日志管理"

        Me.Menu_Button13.the_Image.Source = returnbitmap("Ico/场所类别.dat")
        Me.Menu_Button13.the_name.Text = "场所类别编辑"

        ' Menu_Button14 gets a caption only; no image is assigned to it here.
        Me.Menu_Button14.the_name.Text = "电子公章"

        ' Runs last. Any collapse it applies for the current AuthorizeMode is added on top of the
        ' collapses made from the register-type rows above, and the IsEnabled values it sets are
        ' independent of those rows.
        Call Limits_Load()
    End Sub


    ''' <summary>
    ''' Unlike the other menu entries, this one has no register-type gate; its availability comes
    ''' only from Limits_Load.
    ''' </summary>
    Private Sub Border_unitset_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_unitset.MouseDown
        Try
            ' Only a single left click opens the window. The second MouseDown of a double click
            ' has ClickCount 2 and is ignored, so one double click does not open two dialogs.
            If e.ChangedButton = Windows.Input.MouseButton.Left And e.ClickCount = 1 Then
                ' The wait cursor covers construction of the window. ShowDialog blocks until the
                ' dialog closes, after which the arrow is restored; the catch restores it as well,
                ' so an exception does not leave the wait cursor in place.
                Me.Cursor = Cursors.Wait
                Dim basicInfoWindow As New Window_System_BasicInfoSet
                basicInfoWindow.Style = FindResource("NoResize_Window")
                basicInfoWindow.ShowDialog()
                Me.Cursor = Cursors.Arrow
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SoftWare_Name)

        End Try
    End Sub

    Private Sub Border_Config_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button1.MouseDown
        Try
            If e.ChangedButton = Windows.Input.MouseButton.Left And e.ClickCount = 1 Then
                ' An empty result means there is no disabled entry for this name. Any other text
                ' is shown, and the handler leaves before the cursor is changed.
                Dim the_pass As String = the_fuc_of_registertype_is_on("SYS_SET_Border_Config")
                If the_pass = "" Then
                Else
                    MsgBox(the_pass, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If

                Me.Cursor = Cursors.Wait
                ' Hosts a XAML page in a navigation window instead of a dedicated window class;
                ' navigation chrome is hidden and the size is fixed at 1030 by 700.
                Dim organisationWindow As New Navigation.NavigationWindow
                organisationWindow.Style = FindResource("NoResize_Window")
                organisationWindow.Name = "abc"
                organisationWindow.Source = New Uri("windows\Page_fzbg_JGBM.xaml", UriKind.Relative)
                organisationWindow.Title = "机构、部门管理"
                organisationWindow.ShowsNavigationUI = False
                organisationWindow.Width = 1030
                organisationWindow.Height = 700
                ' Published through the shared Page_Close before ShowDialog, so other code can
                ' reach this window while it is open; the field still refers to it after it
                ' closes.
                Page_Close = organisationWindow
                organisationWindow.WindowStartupLocation = WindowStartupLocation.CenterScreen
                organisationWindow.ShowDialog()
                ' Set only after the dialog has closed; the Unloaded handler clears it again.
                is_me = True
                Me.Cursor = Cursors.Arrow
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SoftWare_Name)

        End Try

    End Sub
    Private Sub Border_DBSet_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button2.MouseDown
        Try
            If e.ChangedButton = Windows.Input.MouseButton.Left And e.ClickCount = 1 Then
                ' Same gate pattern as the other handlers; the name must exactly match a
                ' Controls_Name string from the register-type table.
                Dim the_pass As String = the_fuc_of_registertype_is_on("SYS_SET_Border_DBSet")
                If the_pass = "" Then
                Else
                    MsgBox(the_pass, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If

                Me.Cursor = Cursors.Wait
                Dim dbSetWindow As New Window_System_DBSet
                dbSetWindow.Style = FindResource("NoResize_Window")
                dbSetWindow.ShowDialog()

                Me.Cursor = Cursors.Arrow
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SoftWare_Name)

        End Try
    End Sub
    '帐户权限管理
    Private Sub Border_User_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button4.MouseDown
        Try
            If e.ChangedButton = Windows.Input.MouseButton.Left And e.ClickCount = 1 Then
                ' The account permission window is opened only when the gate passes; whether the
                ' button can be clicked at all is decided separately by Limits_Load.
                Dim the_pass As String = the_fuc_of_registertype_is_on("SYS_SET_Border_User")
                If the_pass = "" Then
                Else
                    MsgBox(the_pass, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If

                Me.Cursor = Cursors.Wait
                Dim limitsWindow As New Window_System_Limits
                limitsWindow.Style = FindResource("NoResize_Window")
                limitsWindow.ShowDialog()

                Me.Cursor = Cursors.Arrow
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SoftWare_Name)

        End Try
    End Sub

    Private Sub Border_ReportNO_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button5.MouseDown
        Try
            If e.ChangedButton = Windows.Input.MouseButton.Left And e.ClickCount = 1 Then
                ' The gate name here is the one the Loaded handler also uses to collapse
                ' Menu_Button5.
                Dim the_pass As String = the_fuc_of_registertype_is_on("SYS_SET_Border_ReportNO")
                If the_pass = "" Then
                Else
                    MsgBox(the_pass, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If

                Me.Cursor = Cursors.Wait
                Dim reportCounterWindow As New Window_System_ReportCounter
                reportCounterWindow.Style = FindResource("NoResize_Window")
                reportCounterWindow.ShowDialog()

                Me.Cursor = Cursors.Arrow
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SoftWare_Name)

        End Try
    End Sub

    Private Sub Border_IndustryType_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button6.MouseDown
        Try
            ' Here the wait cursor is set before the button check, so both the blocked branch and
            ' the normal path reset it. The catch shows a fixed message without the exception
            ' text.
            Me.Cursor = Cursors.Wait
            If e.ChangedButton = Windows.Input.MouseButton.Left And e.ClickCount = 1 Then
                Dim the_pass As String = the_fuc_of_registertype_is_on("SYS_SET_Border_IndustryType")
                If the_pass = "" Then
                Else
                    MsgBox(the_pass, MsgBoxStyle.Information, "提示")
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
                End If
                Dim parameterSetWindow As New Page_FLDQJC_ParameterSet
                parameterSetWindow.Style = FindResource("NoResize_Window")
                parameterSetWindow.ShowDialog()
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub Border_BGMB_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Border_BGMB.MouseDown
        Try
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    Private Sub Border_TimeLimit_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button7.MouseDown
        Try
            Me.Cursor = Cursors.Wait
            If e.ChangedButton = Windows.Input.MouseButton.Left And e.ClickCount = 1 Then
                Dim the_pass As String = the_fuc_of_registertype_is_on("SYS_SET_Border_TimeLimit")
                If the_pass = "" Then
                Else
                    MsgBox(the_pass, MsgBoxStyle.Information, "提示")
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
                End If
                ' Global value assigned before the time-limit window is created and shown; it
                ' stays set after the dialog closes.
                Flow_BusinessType = "定期检测"
                Dim timeLimitWindow As New Window_FlowTimeLimit
                timeLimitWindow.Style = FindResource("NoResize_Window")
                timeLimitWindow.ShowDialog()
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            MsgBox("出现错误！", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "错误")
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' The gate runs for any mouse button and any click count, and there is no Try block, so an
    ''' exception raised while building or showing the window propagates out of this handler.
    ''' </summary>
    Private Sub Border_SFBZ_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button8.MouseDown
        Dim the_pass As String = the_fuc_of_registertype_is_on("SYS_SET_Border_SFBZ")
        If the_pass = "" Then
        Else
            MsgBox(the_pass, MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        ' Same navigation-window pattern as the department window, but this one is not published
        ' through Page_Close and does not set is_me.
        Dim chargeStandardWindow As New Navigation.NavigationWindow
        chargeStandardWindow.Style = FindResource("NoResize_Window")
        chargeStandardWindow.Source = New Uri("windows\Page_FZBG_SFBZ.xaml", UriKind.Relative)
        chargeStandardWindow.Title = "收费标准管理"
        chargeStandardWindow.ShowsNavigationUI = False
        chargeStandardWindow.Width = 1030
        chargeStandardWindow.Height = 700
        chargeStandardWindow.WindowStartupLocation = WindowStartupLocation.CenterScreen
        chargeStandardWindow.ShowDialog()
    End Sub

    Private Sub Border_电子签名_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button9.MouseDown
        Try
            If e.ChangedButton = Windows.Input.MouseButton.Left And e.ClickCount = 1 Then
                Dim the_pass As String = the_fuc_of_registertype_is_on("SYS_SET_Border_电子签名")
                If the_pass = "" Then
                Else
                    MsgBox(the_pass, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If

                Me.Cursor = Cursors.Wait
                ' No NoResize_Window style is applied to this window, nor to the seal window
                ' below, unlike the other dialogs opened from this page.
                Dim signatureWindow As New Window_System_ElectronicSignature
                signatureWindow.ShowDialog()
                Me.Cursor = Cursors.Arrow
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SoftWare_Name)

        End Try
    End Sub

    Private Sub Border_PasswordSet_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button10.MouseDown
        Try
            If e.ChangedButton = Windows.Input.MouseButton.Left And e.ClickCount = 1 Then
                ' The wait cursor is set before the gate here, so the blocked branch restores it
                ' before leaving.
                Me.Cursor = Cursors.Wait

                Dim the_pass As String = the_fuc_of_registertype_is_on("SYS_SET_Border_PasswordSet")
                If the_pass = "" Then
                Else
                    MsgBox(the_pass, MsgBoxStyle.Information, "提示")
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
                End If
                Dim passwordWindow As New Window_System_PasswordSet
                passwordWindow.Style = FindResource("NoResize_Window")
                passwordWindow.ShowDialog()

                Me.Cursor = Cursors.Arrow
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SoftWare_Name)

        End Try
    End Sub

    Private Sub Border_LoginRecord_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button12.MouseDown
        Try
            If e.ChangedButton = Windows.Input.MouseButton.Left And e.ClickCount = 1 Then

                ' Besides this gate, Limits_Load ties Menu_Button12's enabled state to an extra
                ' login-name condition.
                Dim the_pass As String = the_fuc_of_registertype_is_on("SYS_SET_Border_LoginRecord")
                If the_pass = "" Then
                Else
                    MsgBox(the_pass, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If

                Me.Cursor = Cursors.Wait
                Dim loginRecordWindow As New Window_System_LoginRecord
                loginRecordWindow.Style = FindResource("NoResize_Window")
                loginRecordWindow.ShowDialog()

                Me.Cursor = Cursors.Arrow
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SoftWare_Name)

        End Try
    End Sub

    Private Sub Border_SystemInfo_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button11.MouseDown
        Try
            If e.ChangedButton = Windows.Input.MouseButton.Left And e.ClickCount = 1 Then

                Dim the_pass As String = the_fuc_of_registertype_is_on("SYS_SET_Border_SystemInfo")
                If the_pass = "" Then
                Else
                    MsgBox(the_pass, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                ' The notice appears on every launch, and the program only starts after the user
                ' dismisses it.
                MsgBox("该功能可能与操作系统存在兼容性问题而无法启动！", MsgBoxStyle.Information, "提示")
                ' Starts the executable from the tool folder under the application base directory
                ' without waiting for it to exit; if the file is missing, Process.Start throws and
                ' the catch reports the message.
                System.Diagnostics.Process.Start(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tool\msinfo32.exe"))
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SoftWare_Name)

        End Try
    End Sub


    ''' <summary>
    ''' Applies per-user feature permissions according to the global AuthorizeMode. Mode "A1" runs
    ''' thirteen queries against View_Limits, one per control, and sets IsEnabled from them. "B2",
    ''' "C3" and "D4" apply a fixed layout without any query. Any other value leaves every control
    ''' as the Loaded handler left it.
    ''' </summary>
    Private Sub Limits_Load()
        Try
            ' Mode values are matched exactly; C3 and D4 share one branch.
            Select Case AuthorizeMode
                Case "A1"
                    Dim sqlhelper As New Class_DataOpt(ConntionString_SQL)
                    Dim error_info As String = ""
                    Dim error_num As Integer = 0
                    Dim Flow_NO As String = ""
                    Dim dt As DataTable = Nothing
                    Dim dt_report As DataTable = Nothing
                    Dim dset As New DataSet
                    ' Looks for at least one View_Limits row for this user and license whose
                    ' actionName contains the feature path. UserID and LicenseNumber have single
                    ' quotes doubled, while global_sql is appended as it stands. The same query
                    ' shape repeats below with a different path for each control.
                    sql = "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & Replace(UserID, "'", "''") & "' and actionName like '%" & "系统配置\行政区划设置" & "%' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
                    ' error_info and error_num are passed in but never examined here; a failure is
                    ' only noticed if it surfaces as an exception.
                    dset = the_svc.EXE_SQL_CAL("", sql, error_info, error_num, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    ' Reads the first table directly; if the call yields no DataSet or no table,
                    ' the exception lands in the catch, which disables most menu entries.
                    dt = dset.Tables(0)
                    ' Any matching row enables the control and zero rows disables it, so each
                    ' feature path is all-or-nothing for the user.
                    If dt.Rows.Count > 0 Then
                        Border_unitset.IsEnabled = True
                    Else
                        Border_unitset.IsEnabled = False
                    End If

                    ' Cleared before the next query, although each query assigns dset again
                    ' anyway.
                    dset = Nothing
                    dt = Nothing

                    sql = "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & Replace(UserID, "'", "''") & "' and actionName like '%" & "系统配置\机构部门管理" & "%' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
                    dset = the_svc.EXE_SQL_CAL("", sql, error_info, error_num, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    dt = dset.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Menu_Button1.IsEnabled = True
                    Else
                        Me.Menu_Button1.IsEnabled = False
                    End If

                    dset = Nothing
                    dt = Nothing

                    sql = "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & Replace(UserID, "'", "''") & "' and actionName like '%系统配置\数据库连接设置%' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
                    dset = the_svc.EXE_SQL_CAL("", sql, error_info, error_num, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    dt = dset.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Menu_Button2.IsEnabled = True
                    Else
                        Me.Menu_Button2.IsEnabled = False
                    End If

                    dset = Nothing
                    dt = Nothing

                    sql = "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & Replace(UserID, "'", "''") & "' and actionName like '%系统配置\数据库备份恢复%' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
                    dset = the_svc.EXE_SQL_CAL("", sql, error_info, error_num, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    dt = dset.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Menu_Button3.IsEnabled = True
                    Else
                        Me.Menu_Button3.IsEnabled = False
                    End If

                    dset = Nothing
                    dt = Nothing

                    sql = "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & Replace(UserID, "'", "''") & "' and actionName like '%系统配置\帐户权限管理%' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
                    dset = the_svc.EXE_SQL_CAL("", sql, error_info, error_num, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    dt = dset.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Menu_Button4.IsEnabled = True
                    Else
                        Me.Menu_Button4.IsEnabled = False
                    End If

                    dset = Nothing
                    dt = Nothing

                    ' The path checked here is the report-number setting entry, which governs
                    ' Menu_Button5.
                    sql = "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & Replace(UserID, "'", "''") & "' and actionName like '%系统配置\报告流水号设置%' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
                    dset = the_svc.EXE_SQL_CAL("", sql, error_info, error_num, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    dt = dset.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Menu_Button5.IsEnabled = True
                    Else
                        Me.Menu_Button5.IsEnabled = False
                    End If

                    dset = Nothing
                    dt = Nothing

                    sql = "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & Replace(UserID, "'", "''") & "' and actionName like '%系统配置\行业类别管理%' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
                    dset = the_svc.EXE_SQL_CAL("", sql, error_info, error_num, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    dt = dset.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Menu_Button6.IsEnabled = True
                    Else
                        Me.Menu_Button6.IsEnabled = False
                    End If
                    dset = Nothing
                    dt = Nothing

                    ' This result governs Border_BGMB.
                    sql = "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & Replace(UserID, "'", "''") & "' and actionName like '%系统配置\模板表管理%' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
                    dset = the_svc.EXE_SQL_CAL("", sql, error_info, error_num, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    dt = dset.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Border_BGMB.IsEnabled = True
                    Else
                        Me.Border_BGMB.IsEnabled = False
                    End If
                    dset = Nothing
                    dt = Nothing


                    sql = "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & Replace(UserID, "'", "''") & "' and actionName like '%系统配置\流程时限管理%' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql

                    dset = the_svc.EXE_SQL_CAL("", sql, error_info, error_num, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    dt = dset.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Menu_Button7.IsEnabled = True
                    Else
                        Me.Menu_Button7.IsEnabled = False
                    End If
                    dset = Nothing
                    dt = Nothing

                    sql = "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & Replace(UserID, "'", "''") & "' and actionName like '%系统配置\收费标准管理%' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
                    dset = the_svc.EXE_SQL_CAL("", sql, error_info, error_num, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    dt = dset.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Menu_Button8.IsEnabled = True
                    Else
                        Me.Menu_Button8.IsEnabled = False
                    End If
                    dset = Nothing
                    dt = Nothing

                    sql = "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & Replace(UserID, "'", "''") & "' and actionName like '%系统配置\更改密码%' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
                    dset = the_svc.EXE_SQL_CAL("", sql, error_info, error_num, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    dt = dset.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Menu_Button10.IsEnabled = True
                    Else
                        Me.Menu_Button10.IsEnabled = True
                    End If
                    dset = Nothing
                    dt = Nothing


                    ' Enabling here requires two things: at least one matching row, and LoginName
                    ' equal to one fixed value. If either fails, Menu_Button12 is disabled.
                    sql = "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & Replace(UserID, "'", "''") & "' and actionName like '%系统配置\登录日志管理%' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
                    dset = the_svc.EXE_SQL_CAL("", sql, error_info, error_num, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    dt = dset.Tables(0)
                    If dt.Rows.Count > 0 And LoginName = "王小明" Then
                        Me.Menu_Button12.IsEnabled = True
                    Else
                        Me.Menu_Button12.IsEnabled = False
                    End If
                    dset = Nothing
                    dt = Nothing


                    ' Last check in the A1 branch; Menu_Button11 follows the query result alone.
                    sql = "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & Replace(UserID, "'", "''") & "' and actionName like '%系统配置\查看系统信息%' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
                    dset = the_svc.EXE_SQL_CAL("", sql, error_info, error_num, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    dt = dset.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Menu_Button11.IsEnabled = True
                    Else
                        Me.Menu_Button11.IsEnabled = False
                    End If

                ' Fixed layout with no database access. Most entries are collapsed, while
                ' Menu_Button2, Menu_Button4 and Menu_Button10 are enabled.
                Case "C3", "D4"
                    Border_unitset.Visibility = Windows.Visibility.Collapsed
                    Me.Menu_Button1.Visibility = Windows.Visibility.Collapsed

                    Me.Menu_Button2.IsEnabled = True
                    Me.Menu_Button3.Visibility = Windows.Visibility.Collapsed

                    Me.Menu_Button4.IsEnabled = True
                    Me.Menu_Button5.Visibility = Windows.Visibility.Collapsed

                    Me.Menu_Button6.Visibility = Windows.Visibility.Collapsed
                    Me.Border_BGMB.Visibility = Windows.Visibility.Collapsed

                    Me.Menu_Button7.Visibility = Windows.Visibility.Collapsed
                    Me.Menu_Button8.Visibility = Windows.Visibility.Collapsed

                    Me.Menu_Button10.IsEnabled = True
                    Me.Menu_Button12.Visibility = Windows.Visibility.Collapsed

                    Me.Menu_Button11.Visibility = Windows.Visibility.Collapsed

                ' Same layout as the C3/D4 branch, except that Menu_Button4 is disabled rather
                ' than enabled.
                Case "B2"
                    Border_unitset.Visibility = Windows.Visibility.Collapsed
                    Me.Menu_Button1.Visibility = Windows.Visibility.Collapsed

                    Me.Menu_Button2.IsEnabled = True
                    Me.Menu_Button3.Visibility = Windows.Visibility.Collapsed

                    Me.Menu_Button4.IsEnabled = False
                    Me.Menu_Button5.Visibility = Windows.Visibility.Collapsed

                    Me.Menu_Button6.Visibility = Windows.Visibility.Collapsed
                    Me.Border_BGMB.Visibility = Windows.Visibility.Collapsed

                    Me.Menu_Button7.Visibility = Windows.Visibility.Collapsed
                    Me.Menu_Button8.Visibility = Windows.Visibility.Collapsed

                    Me.Menu_Button10.IsEnabled = True
                    Me.Menu_Button12.Visibility = Windows.Visibility.Collapsed

                    Me.Menu_Button11.Visibility = Windows.Visibility.Collapsed

            End Select
        Catch ex As Exception
            ' On any exception, this disables every entry the A1 branch governs except
            ' Menu_Button10, including entries that queries run before the failure had already
            ' enabled. Menu_Button9, Menu_Button13 and Menu_Button14 are not touched here or in
            ' any branch above.
            Me.Cursor = Cursors.Arrow
            MsgBox("权限加载时出现错误！" & vbCr & "错误原因：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SoftWare_Name)
            Border_unitset.IsEnabled = False
            Me.Menu_Button1.IsEnabled = False
            Me.Menu_Button2.IsEnabled = False
            Me.Menu_Button3.IsEnabled = False
            Me.Menu_Button4.IsEnabled = False
            Me.Menu_Button5.IsEnabled = False
            Me.Menu_Button6.IsEnabled = False
            Me.Border_BGMB.IsEnabled = False
            Me.Menu_Button7.IsEnabled = False
            Me.Menu_Button8.IsEnabled = False
            Me.Menu_Button12.IsEnabled = False
            Me.Menu_Button11.IsEnabled = False

        End Try
    End Sub

    ''' <summary>
    ''' Gate name shared with the Loaded handler, which may also collapse Menu_Button3. In the B2,
    ''' C3 and D4 modes, Limits_Load collapses this button regardless.
    ''' </summary>
    Private Sub Border_Backup_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button3.MouseDown
        Try
            If e.ChangedButton = Windows.Input.MouseButton.Left And e.ClickCount = 1 Then

                Dim the_pass As String = the_fuc_of_registertype_is_on("SYS_SET_Border_Backup")
                If the_pass = "" Then
                Else
                    MsgBox(the_pass, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If

                Me.Cursor = Cursors.Wait
                Dim backupWindow As New Window_System_DBBackup
                backupWindow.Style = FindResource("NoResize_Window")
                backupWindow.ShowDialog()

                Me.Cursor = Cursors.Arrow
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SoftWare_Name)

        End Try
    End Sub


    ''' <summary>
    ''' Shared across all instances of this page. It holds the most recent department-management
    ''' window opened from here and keeps that reference until another such window replaces it.
    ''' </summary>
    Public Shared Page_Close As Navigation.NavigationWindow
    ''' <summary>
    ''' True once a department-management dialog opened from this page has closed; reset to False
    ''' when the page unloads.
    ''' </summary>
    Public Shared is_me As Boolean


    ''' <summary>
    ''' Only clears is_me; Page_Close keeps its reference.
    ''' </summary>
    Private Sub Page_SystemSet_Main_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) _
        Handles Me.Unloaded
        is_me = False

    End Sub

    Private Sub Border_Site_Type_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button13.MouseDown
        Try
            If e.ChangedButton = Windows.Input.MouseButton.Left And e.ClickCount = 1 Then
                Dim the_pass As String = the_fuc_of_registertype_is_on("SYS_SET_Border_Site_Type")
                If the_pass = "" Then
                Else
                    MsgBox(the_pass, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Me.Cursor = Cursors.Wait
                ' Page_TypeSet is given the dialog window style and shown modally, the same way as
                ' the other dialogs.
                Dim typeSetWindow As New Page_TypeSet
                typeSetWindow.Style = FindResource("NoResize_Window")
                typeSetWindow.ShowDialog()
                Me.Cursor = Cursors.Arrow
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Border_电子公章_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button14.MouseDown
        Try
            If e.ChangedButton = Windows.Input.MouseButton.Left And e.ClickCount = 1 Then
                ' The gate name here is the one the Loaded handler also uses to collapse
                ' Menu_Button14.
                Dim the_pass As String = the_fuc_of_registertype_is_on("SYS_SET_Border_电子公章")
                If the_pass = "" Then
                Else
                    MsgBox(the_pass, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If

                Me.Cursor = Cursors.Wait
                Dim sealWindow As New Window_System_Electronicofficial_seal
                sealWindow.ShowDialog()
                Me.Cursor = Cursors.Arrow
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
End Class
