Imports System.Management
Imports System.Printing
Imports System.Drawing
Imports System.Drawing.Printing
Imports Microsoft.Reporting.WinForms
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media
Imports System.Data.SqlClient

Imports System.RuntimeMethodHandle

Imports C1.WPF
Imports C1.WPF.C1Ribbon
Imports System.Math

Imports Microsoft.Win32
Imports System.Xml
Imports System.Security
Imports C1.WPF.Excel
Imports C1.C1Excel
Imports TXTextControl.Web



Partial Public Class Page_FLSJSH_YSJC_ProjectArchives
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Connection string chosen in the Loaded handler and then reused by Limits_Load and the
    ''' data-option object. It stays empty until the page has loaded, so Limits_Load must not run
    ''' before it is assigned.
    ''' </summary>
    Private ConntionString_SQL As String = ""
    ''' <summary>
    ''' Service proxy through which every query on this page is sent, by EXE_SQL_CAL.
    ''' </summary>
    Dim the_svc As New SVC.Service1
    Dim txtMsg As String = ""
    Dim txtAffectRows As Int32 = 0
    ''' <summary>
    ''' Passed as several of the flag arguments of each EXE_SQL_CAL call made in the Loaded handler.
    ''' </summary>
    Dim sp As Boolean = True
    Dim strSQL As String = ""
    ''' <summary>
    ''' Key of the currently selected project, used to filter the tracking-record query. It starts
    ''' as an empty Guid and is replaced in the Loaded handler.
    ''' </summary>
    Dim _ItemID As Guid = New Guid
    Dim ItemID As New Guid
    Dim BackColor_set_T, BackColor_set_F As New SolidColorBrush
    Dim ItemIDFF As New Guid


    ''' <summary>
    ''' Order matters here: styling and progress first, then icons, connection string, permission
    ''' flags, project list, selected-item binding, _ItemID, tracking records, and finally the
    ''' browse-mode button state, the remembered query type and the tracking-grid columns. Any
    ''' exception jumps straight to the catch, which skips every later step.
    ''' </summary>
    Private Sub Page_FLSJSH_YSJC_ProjectArchives_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        StyleValue = Me
        ZT_Style(Me)

        '加载进度
        Dim Progress As New Class_Progress("加载进度", "正在加载数据，请稍后...", 30)

        ' Hides the title strip and removes margins so the tab control fills the page.
        Border_Title.Visibility = Windows.Visibility.Collapsed
        Grid_Main.Margin = New Thickness(0)
        TabControl1.Margin = New Thickness(0)

        Try
            Progress.Start()

            '加载背景图片
            With image1
                .BeginInit()
                .Source = returnbitmap("Images/首记录.dat")
                .EndInit()
            End With

            image2.Source = returnbitmap("Images/上一条.dat")
            image3.Source = returnbitmap("Images/下一条.dat")
            image4.Source = returnbitmap("Images/末记录.dat")
            image5.Source = returnbitmap("Images/添加.dat")
            image6.Source = returnbitmap("Images/修改2.dat")
            image7.Source = returnbitmap("Images/保存.dat")
            image8.Source = returnbitmap("Images/取消.dat")
            image9.Source = returnbitmap("Images/删除.dat")

            image10.Source = returnbitmap("Ico/建立档案2.dat")
            image11.Source = returnbitmap("Ico/现场勘察.dat")
            image12.Source = returnbitmap("Images/查询1.dat")
            image13.Source = returnbitmap("Ico/现场勘察.dat")
            image14.Source = returnbitmap("Ico/退出3.dat")

            Me.Cursor = Cursors.Wait
            ' In A1 mode the shared system connection is used. Otherwise a detection code starting
            ' with "21" connects to ServerName, database FLGLDB_<code>; any other code connects to
            ' the central server, database FLGLDB_<code>_<DetectionUnit>. A code shorter than two
            ' characters makes Substring throw, which ends in the catch.
            If AuthorizeMode_Save = "A1" Then
                ConntionString_SQL = SYS_DBConnection.ConntionString_SQL
            Else

                If current_detectioncode.Substring(0, 2) = "21" Then
                    ConntionString_SQL = "Data source=" & ServerName & ";database=FLGLDB_" & current_detectioncode & ";user id=" & User & ";password=" & DBPassword & ";connect timeout=1000"
                Else

                    ConntionString_SQL = "Data source=" & CenterServer_ServerName & ";database=FLGLDB_" & current_detectioncode & "_" & DetectionUnit & ";user id=" & CenterServer_User & ";password=" & CenterServer_DBPassword & ";connect timeout=1000"
                End If
            End If

            ' cdo is assigned here from the connection chosen above and is not declared in this
            ' class.
            cdo = New Class_DataOpt(ConntionString_SQL)

            ' Must run before Button_IsEnable1 below, because that method ANDs the Add and Edit
            ' buttons with the Limits_Addnew and Limits_Edit flags set here.
            Limits_Load()

            ' The title depends on AuthorizeMode, while the connection above was chosen by
            ' AuthorizeMode_Save.
            If AuthorizeMode = "A1" Then
                Label_SJSHReportTitle.Content = "新、改、扩建项目档案管理"
            Else

                Label_SJSHReportTitle.Content = DetectionUnit & "——新、改、扩建项目档案管理"
            End If

            ' Projects of the current unit, with global_sql appended before ORDER BY, newest
            ' CreatTime first.
            sql = "SELECT   * FROM      SJSH_YSJC_ProjectArchives where detectionunit_code='" & DetectionUnit_Code & "' " & global_sql & " order by CreatTime desc"
            basic = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ItemDataGrid.ItemsSource = basic.Tables(0).DefaultView
            ' The first row is selected and bound to the detail panel before TextBox_ItemID is
            ' read below.
            ItemDataGrid.SelectedIndex = 0
            WrapPanel_tblItem.DataContext = ItemDataGrid.SelectedItem
            ' With no rows or a blank ID, a freshly generated Guid is used. No stored record is
            ' expected to carry it, so the tracking grid starts empty.
            If ItemDataGrid.Items.Count = 0 Or TextBox_ItemID.Text = "" Then
                _ItemID = Guid.NewGuid()
            Else
                ' Parses the text with the type converter of ConvertGuid. Text that is not a valid
                ' Guid throws and lands in the catch.
                _ItemID = System.ComponentModel.TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(TextBox_ItemID.Text)
            End If
            '台帐
            sql = "SELECT   SJSH_YSJC_ProjectArchives_TrackRecord.*  FROM      SJSH_YSJC_ProjectArchives_TrackRecord where detectionunit_code='" & DetectionUnit_Code & "' and  itemid='" & _ItemID.ToString & "' " & global_sql & " order by creattime desc"

            ' Tracking records for the selected project, newest first. The result is kept in the
            ' shared DaSet.
            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            C1DataGrid1.ItemsSource = DaSet.Tables(0).DefaultView

            ' An empty value marks browse mode, with neither add nor edit in progress.
            isaddoredit_1 = ""

            ' Browse state. Navigation is enabled, Add and Edit are enabled only with permission,
            ' and the detail fields and grid are unlocked from edit mode.
            Button_IsEnable1(True)
            is_edit1(False)
            is_edit2(False)
            ' The tab is re-enabled explicitly after the is_edit calls.
            TabItem_tblItem.IsEnabled = True
            TabItem_tblItem.Focus()
            Label_SJSH.Visibility = Windows.Visibility.Collapsed
            ItemDataGrid.IsReadOnly = True

            ' The query range defaults to January 1 of the current year through today, both
            ' written as yyyy-MM-dd.
            TextBox_State_DateTime.Text = Year(Now) & "-01-01"
            TextBox_End_DateTime.Text = Format(Now, "yyyy-MM-dd")
            TextBox_Department.Visibility = Windows.Visibility.Collapsed
            TextBox_ItemID.Visibility = Windows.Visibility.Collapsed
            TextBox_UseType.Visibility = Windows.Visibility.Collapsed
            TextBox_CreatTime.Visibility = Windows.Visibility.Collapsed
            WrapPanel_ItemDataAddnew.Visibility = Windows.Visibility.Collapsed
            WrapPanel_FlowTime.Visibility = Windows.Visibility.Collapsed
            WrapPanel42.Visibility = Windows.Visibility.Collapsed
            ' Outside A1 mode, Add, Edit and Delete are disabled whatever the permission flags
            ' say, overriding Button_IsEnable1.
            Select Case AuthorizeMode
                Case "A1"

                Case Else

                    Button_AddNew.IsEnabled = False
                    Button_Edit.IsEnabled = False
                    Button_Dele.IsEnabled = False
            End Select
            Me.Cursor = Cursors.Arrow

            ' The progress indicator is closed and cleared before set.xml is read. The catch
            ' checks for Nothing, so it will not stop it twice.
            Progress.Sstop()
            Progress = Nothing

            '记忆部分
            Dim xmlDoc As New XmlDocument()
            ' set.xml is resolved against the working directory. A missing MemoryRecord node makes
            ' SelectSingleNode return Nothing; the ChildNodes access then throws, and the column
            ' setup below is skipped.
            xmlDoc.Load("set.xml")
            Dim xmlnote As XmlNodeList = xmlDoc.SelectSingleNode("MemoryRecord").ChildNodes

            For Each xmln As XmlNode In xmlnote
                If xmln.Name = "FLSJSH_Find" Then
                    ' If several FLSJSH_Find nodes exist, the last one wins. A non-integer value
                    ' throws.
                    ComboBox_QueryType.SelectedIndex = Integer.Parse(xmln.InnerText)
                End If
            Next

            ' Columns follow the order of SELECT * on the tracking table. Columns 0–9 and 22–27
            ' are hidden, and 10–21 get headers, so the table must return at least 28 columns or
            ' the indexing throws.
            C1DataGrid1.Columns(0).Visibility = Windows.Visibility.Collapsed
            C1DataGrid1.Columns(1).Visibility = Windows.Visibility.Collapsed
            C1DataGrid1.Columns(2).Visibility = Windows.Visibility.Collapsed
            C1DataGrid1.Columns(3).Visibility = Windows.Visibility.Collapsed
            C1DataGrid1.Columns(4).Visibility = Windows.Visibility.Collapsed
            C1DataGrid1.Columns(5).Visibility = Windows.Visibility.Collapsed
            C1DataGrid1.Columns(6).Visibility = Windows.Visibility.Collapsed
            C1DataGrid1.Columns(7).Visibility = Windows.Visibility.Collapsed
            C1DataGrid1.Columns(8).Visibility = Windows.Visibility.Collapsed
            C1DataGrid1.Columns(9).Visibility = Windows.Visibility.Collapsed

            C1DataGrid1.Columns(10).Header = "时间"
            C1DataGrid1.Columns(11).Header = "类别"
            C1DataGrid1.Columns(12).Header = "情况描述"
            C1DataGrid1.Columns(13).Header = "经办人"


            C1DataGrid1.Columns(14).Header = "跟踪对象"
            C1DataGrid1.Columns(15).Header = "负责人"
            C1DataGrid1.Columns(16).Header = "职务"
            C1DataGrid1.Columns(17).Header = "电话"

            C1DataGrid1.Columns(18).Header = "手机"
            C1DataGrid1.Columns(19).Header = "跟踪方式"

            C1DataGrid1.Columns(20).Header = "对方答复"
            C1DataGrid1.Columns(21).Header = "其它说明"

            C1DataGrid1.Columns(22).Visibility = Windows.Visibility.Collapsed
            C1DataGrid1.Columns(23).Visibility = Windows.Visibility.Collapsed
            C1DataGrid1.Columns(24).Visibility = Windows.Visibility.Collapsed
            C1DataGrid1.Columns(25).Visibility = Windows.Visibility.Collapsed


            C1DataGrid1.Columns(26).Visibility = Windows.Visibility.Collapsed
            C1DataGrid1.Columns(27).Visibility = Windows.Visibility.Collapsed

        Catch ex As Exception
            ' Progress may already be Nothing if the failure happened after it was closed.
            If Progress IsNot Nothing Then Progress.Sstop()
            Progress = Nothing
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Runs three permission queries against View_Limits for the current UserID and LicenseNumber:
    ''' add, edit and delete. Each query matches action names under either of two module paths. Any
    ''' returned row sets the matching module-level flag to True, and Button_IsEnable1 consumes
    ''' those flags.
    ''' </summary>
    Private Sub Limits_Load()
        Try
            dim dt1 as new Class_DataOpt(ConntionString_SQL)
            Dim txt As String = "", Str_count As Int32 = 0, lngerroid As String = ""
            Dim da1, dat As DataTable
            Dim DsB As DataSet
            da1 = Nothing
            dat = Nothing
            DsB = New DataSet
            ' The LIKE patterns contain a literal backslash between the module and action names;
            ' global_sql is appended after the licence filter.
            sql = "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & UserID & "' and (actionName like '%新改扩建项目\添加%' or actionName like '%专项防雷工程\添加%') and LicenseNumber='" & LicenseNumber & "'" & global_sql
            DsB = the_svc.EXE_SQL_CAL("", sql, txt, Str_count, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            
            da1 = DsB.Tables(0)
            ' DISTINCT rows are only counted; a single matching action is enough to grant the
            ' permission.
            If da1.Rows.Count > 0 Then
                Limits_Addnew = True
            Else
                Limits_Addnew = False
            End If
            DsB = Nothing
            da1 = Nothing

            sql = "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & UserID & "' and (actionName like '%新改扩建项目\修改%' or actionName like '%专项防雷工程\修改%') and LicenseNumber='" & LicenseNumber & "'" & global_sql
            DsB = the_svc.EXE_SQL_CAL("", sql, txt, Str_count, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            
            da1 = DsB.Tables(0)
            If da1.Rows.Count > 0 Then
                Limits_Edit = True
            Else
                Limits_Edit = False
            End If
            DsB = Nothing
            da1 = Nothing

            sql = "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & UserID & "' and (actionName like '%新改扩建项目\删除%' or actionName like '%专项防雷工程\删除%') and LicenseNumber='" & LicenseNumber & "'" & global_sql
            DsB = the_svc.EXE_SQL_CAL("", sql, txt, Str_count, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            
            da1 = DsB.Tables(0)
            If da1.Rows.Count > 0 Then
                Limits_Delete = True
            Else
                Limits_Delete = False
            End If
            DsB = Nothing
            da1 = Nothing
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("权限加载时出现错误！" & vbCr & "错误原因：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Return
        End Try

    End Sub
    ''' <summary>
    ''' Enables Delete and Edit in both branches, whatever TextBox_CurrentStatusTag contains.
    ''' </summary>
    Private Sub ButtonEdit_Limits()

        Try
            If Len(Trim(TextBox_CurrentStatusTag.Text)) = 0 Then
                Button_Dele.IsEnabled = True
                Button_Edit.IsEnabled = True
            Else
                Button_Dele.IsEnabled = True
                Button_Edit.IsEnabled = True
            End If
            

        Catch ex As Exception

            MsgBox("错误： " & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub
   
    ''' <summary>
    ''' Clears the shared report-type values when the page is unloaded.
    ''' </summary>
    Private Sub Page_FLSJSH_XJ_Unload(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded
        ReportType = Nothing
        ReportTypeName = Nothing

    End Sub
    '按钮状态
    Private Sub Button_IsEnable1(ByRef Other_isenable As Boolean)
        ' True means browse mode and False means edit mode. Save, Cancel and the category and
        ' province pickers take the opposite state. Add and Edit also need their permission flags,
        ' so with Limits_Edit = False, passing True still leaves Edit disabled. Delete is not
        ' gated here.
        Button_AddNew.IsEnabled = Other_isenable And Limits_Addnew
        Button_Edit.IsEnabled = Other_isenable And Limits_Edit
        Button_Save.IsEnabled = Not Other_isenable
        Button_Cancel.IsEnabled = Not Other_isenable
        Button_Dele.IsEnabled = Other_isenable
        Button_Exit.IsEnabled = Other_isenable
        Button_First.IsEnabled = Other_isenable
        Button_Previous.IsEnabled = Other_isenable
        Button_Next.IsEnabled = Other_isenable
        Button_Last.IsEnabled = Other_isenable
        Button_UseCategory.IsEnabled = Not Other_isenable
        Button_Pro.IsEnabled = Not Other_isenable

        Button_map.IsEnabled = Other_isenable
        Button_Filter.IsEnabled = Other_isenable

        ' The position box is always read-only, in both modes.
        TextBox_dq.IsReadOnly = True

        ' On the first record ("1"), First and Previous stay disabled even in browse mode.
        If TextBox_dq.Text = "1" Then
            Button_First.IsEnabled = False
            Button_Previous.IsEnabled = False
        End If

    End Sub
    '控件启用状态
    Private Sub is_edit1(ByVal isedit1 As Boolean)
        ' Is_Edit toggles the detail panel. While editing, the grid and tab are locked so the
        ' selection cannot change. The two date boxes stay read-only, so dates are entered through
        ' the date pickers below.
        Try
            Is_Edit(WrapPanel_tblItem, isedit1)
            ItemDataGrid.IsHitTestVisible = Not (isedit1)
            TabItem_tblItem.IsEnabled = Not (isedit1)

            TextBox_ItemStartDate.IsReadOnly = True
            TextBox_ItemEndDate.IsReadOnly = True
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub is_edit2(ByVal isedit2 As Boolean)

        ' Same grid and tab locking as is_edit1, without touching the detail panel.
        ItemDataGrid.IsHitTestVisible = Not (isedit2)

        TabItem_tblItem.IsEnabled = Not (isedit2)

    End Sub
    
    Private Sub ComboBox_UseFunction_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_UseFunction.DropDownClosed
        ' Closing the drop-down with nothing chosen keeps the existing text.
        If Len(Trim(ComboBox_UseFunction.Text)) > 0 Then
            TextBox_UseFunction.Text = ComboBox_UseFunction.Text
            TextBox_UseFunction.Focus()

        End If

    End Sub

   
    Private Sub Button_Pro_Click(sender As Object, e As RoutedEventArgs) Handles Button_Pro.Click
        Try


            Dim Window_Pro As New Window_DD_Pro
            Window_Pro.ShowDialog()
            ' DialogResult is a nullable Boolean; comparing Nothing with True is not True, so
            ' cancelling leaves the fields unchanged.
            If Window_Pro.DialogResult = True Then
                TextBox_Province.Text = Window_Pro.ComboBox_Pro.Text
                TextBox_City.Text = Window_Pro.ComboBox_City.Text
                TextBox_District.Text = Window_Pro.ComboBox_District.Text
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

	 Private Sub DatePicker_ItemStartDate_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_ItemStartDate.CalendarClosed
       Try
            If Len(Trim(DatePicker_ItemStartDate.Text)) > 0 Then
                ' CDate parses with the current culture, and the result is rewritten as
                ' yyyy-MM-dd. A picker text the culture cannot parse lands in the catch.
                TextBox_ItemStartDate.Text = Format(CDate(DatePicker_ItemStartDate.Text), "yyyy-MM-dd")
                TextBox_ItemStartDate.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_ItemStartDate.Focus()
        End Try
    End Sub

    Private Sub DatePicker_ItemEndDate_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_ItemEndDate.CalendarClosed
        Try
            If Len(Trim(DatePicker_ItemEndDate.Text)) > 0 Then
                ' Same conversion as the start date, applied to the end date.
                TextBox_ItemEndDate.Text = Format(CDate(DatePicker_ItemEndDate.Text), "yyyy-MM-dd")
                TextBox_ItemEndDate.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox_ItemEndDate.Focus()
        End Try
    End Sub

    
    Private Sub TextBox_AllArea_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox_AllArea.KeyDown
        Try
            ' Accepts numpad digits and the numpad decimal key, and top-row digits and period when
            ' Shift is not held; a second dot is blocked. For "12.5", another "." is swallowed
            ' while "3" passes. Every other key, Backspace and arrows included, falls into the
            ' final Else and is swallowed.
            If (e.Key >= Key.NumPad0 And e.Key <= Key.NumPad9) Or (e.Key = Key.Decimal) Then
                If TextBox_AllArea.Text.Contains(".") And e.Key = Key.Decimal Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            ElseIf ((e.Key >= Key.D0 And e.Key <= Key.D9) Or (e.Key = Key.OemPeriod)) And (e.KeyboardDevice.Modifiers <> ModifierKeys.Shift) Then
                If TextBox_AllArea.Text.Contains(".") And e.Key = Key.OemPeriod Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            Else
                e.Handled = True
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub TextBox_AllBuiltArea_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox_AllBuiltArea.KeyDown
        Try
            ' Same key filter as TextBox_AllArea, applied to the total built area.
            If (e.Key >= Key.NumPad0 And e.Key <= Key.NumPad9) Or (e.Key = Key.Decimal) Then
                If TextBox_AllBuiltArea.Text.Contains(".") And e.Key = Key.Decimal Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            ElseIf ((e.Key >= Key.D0 And e.Key <= Key.D9) Or (e.Key = Key.OemPeriod)) And (e.KeyboardDevice.Modifiers <> ModifierKeys.Shift) Then
                If TextBox_AllBuiltArea.Text.Contains(".") And e.Key = Key.OemPeriod Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            Else
                e.Handled = True
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub TextBox_BuildNum_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox_BuildNum.KeyDown
        Try
            ' Same key filter, so a decimal point is also accepted in the building count.
            If (e.Key >= Key.NumPad0 And e.Key <= Key.NumPad9) Or (e.Key = Key.Decimal) Then
                If TextBox_BuildNum.Text.Contains(".") And e.Key = Key.Decimal Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            ElseIf ((e.Key >= Key.D0 And e.Key <= Key.D9) Or (e.Key = Key.OemPeriod)) And (e.KeyboardDevice.Modifiers <> ModifierKeys.Shift) Then
                If TextBox_BuildNum.Text.Contains(".") And e.Key = Key.OemPeriod Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            Else
                e.Handled = True
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_UseCategory_Click(sender As Object, e As RoutedEventArgs) Handles Button_UseCategory.Click
        Try
            ' The dialog returns its choice through slots 2 and 3 of the shared DataType array.
            Dim Region As New Page_FLSJSH_DataType("IndustryType")
            Region.ShowDialog()
            If Region.DialogResult = True Then

                TextBox_UseCategoryID.Text = DataType(2)
                TextBox_UseCategory.Text = DataType(3)

            End If
            ' The slots are cleared even after a cancel, so a later dialog cannot pick up stale
            ' values.
            DataType(2) = ""
            DataType(3) = ""
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_First_Click(sender As Object, e As RoutedEventArgs) Handles Button_First.Click
        Try
            ' With an empty grid the selection is left untouched rather than set to 0.
            If ItemDataGrid.Items.Count > 0 Then
                ItemDataGrid.SelectedIndex = 0
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
End Class
