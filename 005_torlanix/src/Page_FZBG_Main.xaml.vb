Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Data
Imports System.Drawing.Imaging
Imports System.Management
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports System.Windows.Navigation
Imports System.Security.Cryptography

''' <summary>
''' Shows the office-assistance submenu of twelve tiles plus an upload tile, which open external
''' tools, modal section windows, an upload window, an SMS window and a work-plan dialog. On load it
''' fetches registration-style rows for the current RegisterType, collapses tiles that a row marks
''' invisible, and sets each tile's icon and caption. It then calls Limits_Load, which enables or
''' disables tiles from the user's permission rows. Most click handlers first ask
''' the_fuc_of_registertype_is_on whether their control name is blocked; a non-empty answer is shown
''' and stops the click. Section tiles write the shared load_type and Page_Close fields, then open a
''' maximized Page_FZBG_Main1 with the matching page in its Frame1.
''' </summary>
Class Page_FZBG_Main
    ''' <summary>
    ''' Holds the section window opened most recently; each section handler writes it before calling
    ''' ShowDialog.
    ''' </summary>
    Public Shared Page_Close As Window
    ''' <summary>
    ''' Section name from the most recent section click, written before that section's window opens.
    ''' </summary>
    Public Shared load_type As String
    ''' <summary>
    ''' Service proxy used for both the style query in the Loaded handler and the permission query
    ''' in Limits_Load.
    ''' </summary>
    Dim the_svc As New SVC.Service1

    ''' <summary>
    ''' Passed unchanged to EXE_SQL_CAL; nothing in this class assigns it again.
    ''' </summary>
    Private sp As Boolean = True

    ''' <summary>
    ''' One registration-style row held as text; Isvisible and Isenable are only ever compared
    ''' against the literal "FALSE", so any other value counts as visible or usable.
    ''' </summary>
    Structure style_of_registertype
        Public Controls_Name As String  '控件名称
        Public Isvisible As String      '是否可见
        Public Isenable As String       '是否可用
        Public The_Info As String       '要提示的信息

    End Structure
    ''' <summary>
    ''' Starts with 13 empty slots (0 to 12); the Loaded handler fills it and
    ''' the_fuc_of_registertype_is_on reads it.
    ''' </summary>
    Dim the_style_of_registertype(12) As style_of_registertype
    ''' <summary>
    ''' Keeps the style query result; only its first table is read.
    ''' </summary>
    Dim the_style_of_daset As DataSet = Nothing
    ''' <summary>
    ''' Scans the style array in order for the first entry whose Controls_Name equals control_name
    ''' and whose Isenable is "FALSE", and returns that entry's The_Info, else "". Callers treat ""
    ''' as permission to proceed, so a name absent from the array is always allowed, and so is an
    ''' entry marked "FALSE" whose info text is empty. Unfilled slots left by the ReDim carry
    ''' Nothing names and never match a non-empty control name.
    ''' </summary>
    Public Function the_fuc_of_registertype_is_on(ByVal control_name As String) As String

        For Each the_peper As style_of_registertype In the_style_of_registertype
            If control_name = the_peper.Controls_Name And the_peper.Isenable = "FALSE" Then
                Return the_peper.The_Info
            End If
        Next
        Return ""

    End Function
    ''' <summary>
    ''' Starts the notepad tool from the tool folder under the application base directory. Only a
    ''' single left click acts; double clicks and other buttons are ignored. Any exception, not only
    ''' a missing file, ends in the same message saying the tool is missing.
    ''' </summary>
    Private Sub Border_nots_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button10.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                Dim the_info As String = ""
                the_info = the_fuc_of_registertype_is_on("FZBG_Border_nots")

                If the_info = "" Then

                Else
                    MsgBox(the_info, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If

                System.Diagnostics.Process.Start(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tool\notepad.exe"))

            End If
        Catch ex As Exception

            MsgBox("记事工具不存在，该文件可能被删除！", MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the notepad tile, starting tool\calc.exe from the base directory.
    ''' </summary>
    Private Sub Border_computer_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button9.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                Dim the_info As String = ""
                the_info = the_fuc_of_registertype_is_on("FZBG_Border_computer")

                If the_info = "" Then

                Else
                    MsgBox(the_info, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If

                System.Diagnostics.Process.Start(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tool\calc.exe"))
            End If
        Catch ex As Exception
            MsgBox("计算器工具不存在，该文件可能被删除！", MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    ''' <summary>
    ''' Opens Window_FZBG_Tool modally on a single left click after the style check. The wait cursor
    ''' is set before the window is built and is restored only after ShowDialog returns, so this
    ''' page keeps the wait cursor while the tool window is open.
    ''' </summary>
    Private Sub Border_flcomputer_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button8.MouseDown
        If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
            Dim the_info As String = ""
            Dim the_secend_win As Window_FZBG_Tool
            the_info = the_fuc_of_registertype_is_on("FZBG_Border_flcomputer")

            If the_info = "" Then

            Else
                MsgBox(the_info, MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            Me.Cursor = Cursors.Wait

            the_secend_win = New Window_FZBG_Tool
            the_secend_win.ShowDialog()
            Me.Cursor = Cursors.Arrow
        End If
    End Sub
    ''' <summary>
    ''' Opens the personnel-records section. Unlike the tool tiles there is no button or click-count
    ''' test, so a press of any mouse button opens it. The other section handlers repeat this
    ''' sequence and change only load_type and the page URI.
    ''' </summary>
    Private Sub Border_rsda_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button2.MouseDown
        Try
            Dim the_info As String = ""
            the_info = the_fuc_of_registertype_is_on("FZBG_Border_rsda")


            If the_info = "" Then

            Else
                MsgBox(the_info, MsgBoxStyle.Information, "提示")
                Exit Sub
            End If

            Dim the_secend_win As New Page_FZBG_Main1
            the_secend_win.Title = "办公管理"
            ' load_type and Page_Close are shared, so they hold the section and window of the
            ' latest click; nothing here clears them after the dialog returns.
            load_type = "人事档案管理"
            Page_Close = the_secend_win
            the_secend_win.WindowState = WindowState.Maximized

            ' Caps the height at the desktop work area, which excludes the taskbar, so the
            ' maximized window does not cover it.
            the_secend_win.MaxHeight = SystemParameters.WorkArea.Height

            ' The relative URI is resolved against the application's pages, and the page loads
            ' inside Frame1 of the new window.
            the_secend_win.Frame1.Source = New Uri("page_fzbg_rsda.xaml", UriKind.Relative)


            ' Modal, so this handler and the page stay blocked until the section window closes.
            the_secend_win.ShowDialog()

        Catch ex As Exception
            ' Catches failures in building the window, loading the page or showing the dialog, and
            ' shows only ex.Message.
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    ''' <summary>
    ''' Charging-standard section; same sequence as the personnel handler, with page_fzbg_sfbz.xaml.
    ''' </summary>
    Private Sub Border_sfbz_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button7.MouseDown
        Try
            Dim the_info As String = ""
            the_info = the_fuc_of_registertype_is_on("FZBG_Border_sfbz")


            If the_info = "" Then

            Else
                MsgBox(the_info, MsgBoxStyle.Information, "提示")
                Exit Sub
            End If

            Dim the_secend_win As New Page_FZBG_Main1
            the_secend_win.Title = "办公管理"
            load_type = "防雷技术服务收费标准"
            Page_Close = the_secend_win
            the_secend_win.WindowState = WindowState.Maximized

            the_secend_win.MaxHeight = SystemParameters.WorkArea.Height

            the_secend_win.Frame1.Source = New Uri("page_fzbg_sfbz.xaml", UriKind.Relative)


            the_secend_win.ShowDialog()

        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    ''' <summary>
    ''' Equipment section; same sequence as the personnel handler, with page_fzbg_equipment.xaml.
    ''' </summary>
    Private Sub Border_zbgl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button3.MouseDown
        Try
            Dim the_info As String = ""
            the_info = the_fuc_of_registertype_is_on("FZBG_Border_zbgl")


            If the_info = "" Then

            Else
                MsgBox(the_info, MsgBoxStyle.Information, "提示")
                Exit Sub
            End If

            Dim the_secend_win As New Page_FZBG_Main1
            the_secend_win.Title = "办公管理"
            load_type = "仪器、装备管理"
            Page_Close = the_secend_win
            the_secend_win.WindowState = WindowState.Maximized

            the_secend_win.MaxHeight = SystemParameters.WorkArea.Height

            the_secend_win.Frame1.Source = New Uri("page_fzbg_equipment.xaml", UriKind.Relative)


            the_secend_win.ShowDialog()

        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    ''' <summary>
    ''' Standards-query section; same sequence as the personnel handler, with page_fzbg_gfbz.xaml.
    ''' </summary>
    Private Sub Border_flgf_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button6.MouseDown
        Try
            Dim the_info As String = ""
            the_info = the_fuc_of_registertype_is_on("FZBG_Border_flgf")


            If the_info = "" Then

            Else
                MsgBox(the_info, MsgBoxStyle.Information, "提示")
                Exit Sub
            End If

            Dim the_secend_win As New Page_FZBG_Main1
            the_secend_win.Title = "办公管理"
            load_type = "防雷相关技术、规范标准查询"
            Page_Close = the_secend_win
            the_secend_win.WindowState = WindowState.Maximized

            the_secend_win.MaxHeight = SystemParameters.WorkArea.Height

            the_secend_win.Frame1.Source = New Uri("page_fzbg_gfbz.xaml", UriKind.Relative)


            the_secend_win.ShowDialog()

        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    ''' <summary>
    ''' Laws-query section; same sequence as the personnel handler, with page_fzbg_flfg.xaml.
    ''' </summary>
    Private Sub Border_flfg_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button5.MouseDown
        Try
            Dim the_info As String = ""
            the_info = the_fuc_of_registertype_is_on("FZBG_Border_flfg")


            If the_info = "" Then

            Else
                MsgBox(the_info, MsgBoxStyle.Information, "提示")
                Exit Sub
            End If

            Dim the_secend_win As New Page_FZBG_Main1
            the_secend_win.Title = "办公管理"
            load_type = "防雷相关法律、法规查询"
            Page_Close = the_secend_win
            the_secend_win.WindowState = WindowState.Maximized

            the_secend_win.MaxHeight = SystemParameters.WorkArea.Height

            the_secend_win.Frame1.Source = New Uri("page_fzbg_flfg.xaml", UriKind.Relative)


            the_secend_win.ShowDialog()

        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    ''' <summary>
    ''' Vehicle section; same sequence as the personnel handler, with Page_FZBG_CLGL.xaml.
    ''' </summary>
    Private Sub Border_Car_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button4.MouseDown
        Try
            Dim the_info As String = ""
            the_info = the_fuc_of_registertype_is_on("FZBG_Border_Car")


            If the_info = "" Then

            Else
                MsgBox(the_info, MsgBoxStyle.Information, "提示")
                Exit Sub
            End If

            Dim the_secend_win As New Page_FZBG_Main1
            the_secend_win.Title = "办公管理"
            load_type = "车辆管理"
            Page_Close = the_secend_win
            the_secend_win.WindowState = WindowState.Maximized

            the_secend_win.MaxHeight = SystemParameters.WorkArea.Height

            the_secend_win.Frame1.Source = New Uri("Page_FZBG_CLGL.xaml", UriKind.Relative)


            the_secend_win.ShowDialog()

        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

    ''' <summary>
    ''' Applies the user's permissions by setting IsEnabled on tiles 1 to 8; tiles 9 to 12 and all
    ''' visibility stay as the Loaded handler left them. Admins get tiles 1 to 8 enabled without a
    ''' query. For other users the rows are read by position, so the MenuNo order decides which row
    ''' drives which tile.
    ''' </summary>
    Private Sub Limits_Load()
        Dim dal As Class_DataOpt
        Dim the_dt As DataTable
        Dim the_result As String
        Dim the_error_info As String
        Dim recordNumber As Integer

        Dim the_dataset As DataSet
        Try

            dal = New Class_DataOpt(SYS_DBConnection.ConntionString_SQL)
            the_error_info = ""
            recordNumber = 0
            the_result = ""
            the_dt = Nothing

            ' Single quotes in UserID are doubled so the value stays inside its literal, and
            ' global_sql is appended as given. ORDER BY MenuNo fixes the row positions that are
            ' indexed below.
            the_result = "select * from limits_function where userID='" & Replace(UserID, "'", "''") & "' and menuLevel=2 and menup='辅助办公' " & global_sql &
                           "  order by MenuNo"
            If IsAdmin = True Then
                Menu_Button2.IsEnabled = True
                Menu_Button3.IsEnabled = True
                Menu_Button4.IsEnabled = True
                Menu_Button5.IsEnabled = True
                Menu_Button6.IsEnabled = True
                Menu_Button7.IsEnabled = True
                Menu_Button8.IsEnabled = True
                Menu_Button1.IsEnabled = True


            Else

                Try
                    the_dataset = New DataSet
                    ' On any exception the full text is shown and an empty table is used instead,
                    ' which then falls into the no-permission branch below.
                    the_dataset = the_svc.EXE_SQL_CAL("", the_result, the_error_info, recordNumber, sp, False, True, Nothing,
                                                      Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                    the_dt = the_dataset.Tables(0)
                Catch ex As Exception
                    MsgBox(ex.ToString)
                    the_dt = New DataTable
                End Try

                ' Zero rows, including after a failed query, disable tiles 1 to 8 and show a
                ' warning; the page itself stays open.
                If the_dt.Rows.Count <= 0 Then
                    MsgBox("用户没有任何权限，请咨询管理员。", MsgBoxStyle.Exclamation, "警告！")
                    Menu_Button2.IsEnabled = False
                    Menu_Button3.IsEnabled = False
                    Menu_Button4.IsEnabled = False
                    Menu_Button5.IsEnabled = False
                    Menu_Button6.IsEnabled = False
                    Menu_Button7.IsEnabled = False
                    Menu_Button8.IsEnabled = False
                    Menu_Button1.IsEnabled = False

                Else
                    ' Row 0 governs two tiles, 2 and 1, and each later row i governs tile i+2.
                    ' Example: three rows with menuisenabled True, False, True give tiles 1 and 2
                    ' enabled, tile 3 disabled, tile 4 enabled, and tiles 5 to 8 disabled because
                    ' rows 3 to 6 are absent.
                    If the_dt.Rows(0)("menuisenabled") = False Then
                        Menu_Button2.IsEnabled = False
                        Menu_Button1.IsEnabled = False
                    Else
                        Menu_Button2.IsEnabled = True
                        Menu_Button1.IsEnabled = True
                    End If
                    ' OrElse short-circuits on a missing row before Rows(i) is indexed, and a
                    ' missing row means the tile is disabled.
                    If the_dt.Rows.Count <= 1 OrElse the_dt.Rows(1)("menuisenabled") = False Then
                        Menu_Button3.IsEnabled = False
                    Else
                        Menu_Button3.IsEnabled = True
                    End If

                    If the_dt.Rows.Count <= 2 OrElse the_dt.Rows(2)("menuisenabled") = False Then
                        Menu_Button4.IsEnabled = False
                    Else
                        Menu_Button4.IsEnabled = True
                    End If

                    If the_dt.Rows.Count <= 3 OrElse the_dt.Rows(3)("menuisenabled") = False Then
                        Menu_Button5.IsEnabled = False
                    Else
                        Menu_Button5.IsEnabled = True
                    End If

                    If the_dt.Rows.Count <= 4 OrElse the_dt.Rows(4)("menuisenabled") = False Then
                        Menu_Button6.IsEnabled = False
                    Else
                        Menu_Button6.IsEnabled = True
                    End If

                    If the_dt.Rows.Count <= 5 OrElse the_dt.Rows(5)("menuisenabled") = False Then
                        Menu_Button7.IsEnabled = False
                    Else
                        Menu_Button7.IsEnabled = True
                    End If

                    If the_dt.Rows.Count <= 6 OrElse the_dt.Rows(6)("menuisenabled") = False Then
                        Menu_Button8.IsEnabled = False
                    Else
                        Menu_Button8.IsEnabled = True
                    End If

                End If

            End If

        Catch ex As Exception
            ' Any other failure, such as a missing menuisenabled column, resets the cursor and
            ' reports with the software name as the caption; tiles set before the failure keep
            ' their state.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Runs in this order: style rows and visibility, then icons and captions, then the SMS unit
    ''' check, then Limits_Load, so permission-based enabling comes after visibility is settled.
    ''' </summary>
    Private Sub Page_FZBG_Main_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Dim the_size_of_the_styleset As Integer = 0
        Dim the_error_info As String = ""
        ' Single quotes in RegisterType are doubled; the row count comes back through
        ' the_size_of_the_styleset, and that count picks the branch below.
        the_style_of_daset = the_svc.SQL_UserRegister("", "select * from The_Style_Of_RegisterType where RegisterType= '" & Replace(RegisterType, "'", "''") & "' and Menu_Level='2' and Discribe_About like '%辅助办公二级菜单%'", the_error_info, the_size_of_the_styleset, True, False, True, Nothing)
        Dim i As Integer
        If the_size_of_the_styleset > 0 Then
            ' Grows the array to hold every row but keeps at least 13 slots. With 5 rows the upper
            ' bound is Max(12, 4) = 12, so slots 5 to 12 stay empty; with 20 rows it is 19.
            ' Preserve keeps any entries already present.
            ReDim Preserve the_style_of_registertype(Math.Max(12, the_size_of_the_styleset - 1))
            For i = 0 To the_size_of_the_styleset - 1
                the_style_of_registertype(i).Controls_Name = the_style_of_daset.Tables(0).Rows(i).Item("Controls_Name").ToString
                the_style_of_registertype(i).Isvisible = the_style_of_daset.Tables(0).Rows(i).Item("Isvisible").ToString
                the_style_of_registertype(i).Isenable = the_style_of_daset.Tables(0).Rows(i).Item("Isenable").ToString '控件是否可用
                the_style_of_registertype(i).The_Info = the_style_of_daset.Tables(0).Rows(i).Item("The_Info").ToString
                ' An entry whose Isvisible is "FALSE" collapses its mapped tile, which also
                ' removes the tile from layout. Names with no mapping here are kept only for the
                ' click checks.
                If the_style_of_registertype(i).Controls_Name = "FZBG_Border_Car" And the_style_of_registertype(i).Isvisible = "FALSE" Then
                    Menu_Button4.Visibility = Windows.Visibility.Collapsed
                End If
                If the_style_of_registertype(i).Controls_Name = "FZBG_Border_SMS" And the_style_of_registertype(i).Isvisible = "FALSE" Then
                    Menu_Button11.Visibility = Windows.Visibility.Collapsed
                End If
                If the_style_of_registertype(i).Controls_Name = "FZBG_Border_flcomputer" And the_style_of_registertype(i).Isvisible = "FALSE" Then
                    Menu_Button8.Visibility = Windows.Visibility.Collapsed
                End If
                If the_style_of_registertype(i).Controls_Name = "FZBG_Border_flfg" And the_style_of_registertype(i).Isvisible = "FALSE" Then
                    Menu_Button5.Visibility = Windows.Visibility.Collapsed
                End If
                If the_style_of_registertype(i).Controls_Name = "FZBG_Border_flgf" And the_style_of_registertype(i).Isvisible = "FALSE" Then
                    Menu_Button6.Visibility = Windows.Visibility.Collapsed
                End If
                If the_style_of_registertype(i).Controls_Name = "FZBG_Border_GZRW" And the_style_of_registertype(i).Isvisible = "FALSE" Then
                    Menu_Button12.Visibility = Windows.Visibility.Collapsed
                End If
                If the_style_of_registertype(i).Controls_Name = "FZBG_Border_Unit" And the_style_of_registertype(i).Isvisible = "FALSE" Then
                    Menu_Button1.Visibility = Windows.Visibility.Collapsed
                End If
                If the_style_of_registertype(i).Controls_Name = "FZBG_Border_computer" And the_style_of_registertype(i).Isvisible = "FALSE" Then
                    Menu_Button9.Visibility = Windows.Visibility.Collapsed
                End If
                If the_style_of_registertype(i).Controls_Name = "FZBG_Border_nots" And the_style_of_registertype(i).Isvisible = "FALSE" Then
                    Menu_Button10.Visibility = Windows.Visibility.Collapsed
                End If
                If the_style_of_registertype(i).Controls_Name = "FZBG_Border_rsda" And the_style_of_registertype(i).Isvisible = "FALSE" Then
                    Menu_Button2.Visibility = Windows.Visibility.Collapsed
                End If
                If the_style_of_registertype(i).Controls_Name = "FZBG_Border_sfbz" And the_style_of_registertype(i).Isvisible = "FALSE" Then
                    Menu_Button7.Visibility = Windows.Visibility.Collapsed
                End If
                If the_style_of_registertype(i).Controls_Name = "FZBG_Border_zbgl" And the_style_of_registertype(i).Isvisible = "FALSE" Then
                    Menu_Button3.Visibility = Windows.Visibility.Collapsed
                End If
            Next
        Else
            ' No style rows ends the whole process at once, so no code after this line runs and no
            ' cleanup takes place.
            MsgBox("获取平台权限异常，请重新进入平台！", MsgBoxStyle.Information, "提示")
            Dim loc_cess As Process = Process.GetCurrentProcess
            loc_cess.Kill()
        End If
        ' Icons and captions are set for every tile, including the ones collapsed above.
        Menu_Button1.the_Image.Source = bitmap_test.returnbitmap("Ico/环境配置.dat")
        Menu_Button1.the_name.Text = "机构部门管理"
        Menu_Button2.the_Image.Source = bitmap_test.returnbitmap("Ico/人事档案管理.dat")
        Menu_Button2.the_name.Text = "人事档案管理"
        Menu_Button3.the_Image.Source = bitmap_test.returnbitmap("Ico/装备管理.dat")
        Menu_Button3.the_name.Text = "仪器装备管理"
        Menu_Button4.the_Image.Source = bitmap_test.returnbitmap("Ico/汽车.dat")
        Menu_Button4.the_name.Text = "车辆管理"
        Menu_Button5.the_Image.Source = bitmap_test.returnbitmap("Ico/防雷相关法规.dat")
        Menu_Button5.the_name.Text = "防雷相关法规"
        Menu_Button6.the_Image.Source = bitmap_test.returnbitmap("Ico/防雷相关规范.dat")
        Menu_Button6.the_name.Text = "防雷相关规范"
        Menu_Button7.the_Image.Source = bitmap_test.returnbitmap("Ico/收费标准.dat")
        Menu_Button7.the_name.Text = "收费标准"
        Menu_Button8.the_Image.Source = bitmap_test.returnbitmap("Ico/防雷公式计算.dat")
        Menu_Button8.the_name.Text = "防雷公式计算"
        Menu_Button9.the_Image.Source = bitmap_test.returnbitmap("Ico/计算器.dat")
        Menu_Button9.the_name.Text = "计 算 器"
        Menu_Button10.the_Image.Source = bitmap_test.returnbitmap("Ico/记事本.dat")
        Menu_Button10.the_name.Text = "记 事 本"
        Image28.Source = bitmap_test.returnbitmap("images/browser.dat")
        Image32.Source = bitmap_test.returnbitmap("images/browser.dat")
        Image64.Source = bitmap_test.returnbitmap("Ico/数据上传.dat")
        Menu_Button11.the_Image.Source = bitmap_test.returnbitmap("Ico/短信.dat")
        Menu_Button11.the_name.Text = "短信平台"
        Menu_Button12.the_Image.Source = bitmap_test.returnbitmap("Ico/新建工程设计审批1.dat")
        Menu_Button12.the_name.Text = "工作任务"
        ' The SMS tile is enabled only when the detection unit code equals this fixed value;
        ' Limits_Load never changes this tile.
        If SYS_DBConnection.DetectionUnit_Code = "210501" Then
            Menu_Button11.IsEnabled = True
        Else
            Menu_Button11.IsEnabled = False
        End If
        ' Called last; it sets only IsEnabled on tiles 1 to 8, so the visibility and SMS state set
        ' above remain.
        Limits_Load()
    End Sub
    ''' <summary>
    ''' Opens the data-upload page in a fixed 1020×720 NavigationWindow, centered, with its
    ''' navigation bar hidden. Show is non-modal, so each single left click opens another window,
    ''' and this tile skips the style check.
    ''' </summary>
    Private Sub Border_SJSC_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Border_SJSC.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                Dim sec_win As New Navigation.NavigationWindow
                sec_win.Name = "abc"
                sec_win.Source = New System.Uri("windows\Page_FZBG_Upload.xaml", UriKind.Relative)
                sec_win.WindowStartupLocation = Windows.WindowStartupLocation.CenterScreen
                sec_win.Height = 720
                sec_win.Width = 1020
                sec_win.ResizeMode = Windows.ResizeMode.NoResize
                sec_win.WindowStartupLocation = Windows.WindowStartupLocation.CenterScreen
                sec_win.Title = "单位、人员及装备数据上传管理"
                sec_win.ShowsNavigationUI = False
                sec_win.Show()
            End If
        Catch ex As Exception
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    ''' <summary>
    ''' Organization and department section; same sequence as the personnel handler. Row 0 of the
    ''' permission query governs this tile together with tile 2.
    ''' </summary>
    Private Sub Border_Unit_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button1.MouseDown
        Try
            Dim the_info As String = ""
            the_info = the_fuc_of_registertype_is_on("FZBG_Border_Unit")


            If the_info = "" Then

            Else
                MsgBox(the_info, MsgBoxStyle.Information, "提示")
                Exit Sub
            End If

            Dim the_secend_win As New Page_FZBG_Main1
            the_secend_win.Title = "办公管理"
            load_type = "机构及部门管理"
            Page_Close = the_secend_win
            the_secend_win.WindowState = WindowState.Maximized

            the_secend_win.MaxHeight = SystemParameters.WorkArea.Height

            the_secend_win.Frame1.Source = New Uri("page_fzbg_JGBM.xaml", UriKind.Relative)


            the_secend_win.ShowDialog()

        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    ''' <summary>
    ''' The SMS window is created once and kept in Msg_Send.abc, and isLoadsms goes from 0 to 1
    ''' after that first creation. Later clicks show the same instance again instead of building a
    ''' new one.
    ''' </summary>
    Private Sub Border_SMS_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button11.MouseDown
        Try
            If e.ChangedButton = Input.MouseButton.Left And e.ClickCount = 1 Then
                Dim the_info As String = ""
                the_info = the_fuc_of_registertype_is_on("FZBG_Border_SMS")


                If the_info = "" Then

                Else
                    MsgBox(the_info, MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If

                If Msg_Send.isLoadsms = 0 Then
                    Msg_Send.abc = New Window_SMS
                    Msg_Send.abc.Show()
                    Msg_Send.isLoadsms = 1
                Else
                    Msg_Send.abc.Show()
                End If
            End If
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    ''' <summary>
    ''' Opens the work-plan dialog modally after the style check; like the section tiles, a press of
    ''' any mouse button triggers it.
    ''' </summary>
    Private Sub Border_GZRW_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Menu_Button12.MouseDown
        Try

            Dim the_info As String = ""
            the_info = the_fuc_of_registertype_is_on("FZBG_Border_GZRW")


            If the_info = "" Then

            Else
                MsgBox(the_info, MsgBoxStyle.Information, "提示")
                Exit Sub
            End If

            Dim workPlanWindow As New Window_FZBG_WorkPlan
            workPlanWindow.ShowDialog()
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub

End Class
