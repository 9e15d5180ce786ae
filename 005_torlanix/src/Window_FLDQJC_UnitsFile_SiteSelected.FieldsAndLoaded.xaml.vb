' A dialog window that fills in a report's unit, branch and site details by copying the selected
' rows of three data grids into read-only text boxes. On load it styles the window, binds the
' province list from the service, and shows or collapses groups of input panels according to the
' shared report category, closing with a false dialog result when the category is not recognised.
' The OK button is enabled only while the unit name box holds text, and Cancel closes with a false
' result. A helper reads the next report serial number for a business type and, on a second call,
' writes it back to the numbering table.
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Microsoft.Win32
Imports C1.WPF.FlexGrid
Imports C1.WPF

Partial Public Class Window_FLDQJC_UnitsFile_SiteSelected
    Inherits System.Windows.Window

    Dim code39 As New Code39
    ''' <summary>
    ''' Holds the province rows returned by the service in Window_Loaded; the combo box is bound to
    ''' its first table's view, so replacing this DataSet would not rebind the combo.
    ''' </summary>
    Dim dada_t As New DataSet
    Dim ConvertGuid As New Guid
    Dim UnitId As New Guid
    Dim BranchId As New Guid
    Dim siteid As New Guid
    Public Shared is_add As Boolean = False

    ''' <summary>
    ''' Receives the status text from each service call; success is recognised only by an exact
    ''' match with "执行成功！", so it must be cleared before a call whose result will be tested.
    ''' </summary>
    Dim txtMsg As String = ""
    ''' <summary>
    ''' Receives the affected-row count from the service calls; nothing in this window reads it
    ''' back.
    ''' </summary>
    Dim txtAffectRows As Integer = 0
    Dim strSQL As String = "" '存储某一个SQL语句
    Dim strReporttype As String = ""

    '声明一个SVC服务
    Dim the_svc As New torlanix.SVC.Service1

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Sets up the window in order: styling and title bar first, then the province list, then the
    ''' panel layout for the report category, and last the search box. Any exception shows its
    ''' message and leaves the window open.
    ''' </summary>
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "从基础档案信息创建检测报告", Nothing, "0")

            '---将窗体模版加上阴影效果
            Me.Border_Main.Opacity = 1
            ' A rounded border with a one-pixel margin leaves room for the drop shadow to render
            ' outside the content.
            Me.Border_Main.CornerRadius = New CornerRadius(3)
            Me.Border_Main.Margin = New Thickness(1)
            Me.Border_Main.BorderThickness = New Thickness(1)
            Dim shadow As New System.Windows.Media.Effects.DropShadowEffect
            shadow.BlurRadius = "5"
            ' Opaque white with zero depth and direction means the blur is not offset, so it shows
            ' as an even pale halo on every side rather than a cast shadow.
            shadow.Color = System.Windows.Media.Color.FromArgb(255, 255, 255, 255)
            shadow.Direction = "0"
            shadow.ShadowDepth = "0"
            Me.Border_Main.Effect = shadow

            '实例化一个具体的
            cdo = New Class_DataOpt(ConntionString_SQL)
            ' Loads every province row through the service; the rows feed the province combo box
            ' on the next line.
            dada_t = the_svc.SQL_UserRegister("", "SELECT * FROM DD_Province ", txtMsg, txtAffectRows, True, False, True, Nothing)
            ComboBox_Pro.ItemsSource = dada_t.Tables(0).DefaultView()

            ' Each case shows only the panel groups its category needs and collapses the rest.
            ' Categories that share a layout are listed together in one case, so a new category
            ' must be added to a case, or it falls through to the error branch.
            Select Case ReportType '报告大类
                Case "建（构）筑物", "其它场所", "通用类"
                    WrapPanel_JZW.Visibility = Windows.Visibility.Visible
                    WrapPanel_CQZ.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_XXXT1.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_XXXT2.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YKGQ.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC1.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC2.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC3.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC4.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC5.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC6.Visibility = Windows.Visibility.Collapsed
                Case "管道设施", "金属塔体"
                    WrapPanel_JZW.Visibility = Windows.Visibility.Visible
                    WrapPanel_CQZ.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_XXXT1.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_XXXT2.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YKGQ.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC1.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC2.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC3.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC4.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC5.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC6.Visibility = Windows.Visibility.Collapsed
                ' Besides the first two information-system panels, this case also collapses
                ' WrapPanel10 and WrapPanel11, which most other cases leave as declared in the
                ' markup.
                Case "电子信息系统", "银行营业网点"
                    WrapPanel_JZW.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_CQZ.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_XXXT1.Visibility = Windows.Visibility.Visible
                    WrapPanel_XXXT2.Visibility = Windows.Visibility.Visible
                    WrapPanel_YKGQ.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC1.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC2.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC3.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC4.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC5.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC6.Visibility = Windows.Visibility.Collapsed
                    WrapPanel10.Visibility = Windows.Visibility.Collapsed
                    WrapPanel11.Visibility = Windows.Visibility.Collapsed
                Case "汽车加油站", "汽车加气站", "汽车油气合建站"
                    WrapPanel_JZW.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_CQZ.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_XXXT1.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_XXXT2.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YKGQ.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC1.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC2.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC3.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC4.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC5.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC6.Visibility = Windows.Visibility.Collapsed
                Case "贮气站"
                    WrapPanel_JZW.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_CQZ.Visibility = Windows.Visibility.Visible
                    WrapPanel_XXXT1.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_XXXT2.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YKGQ.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC1.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC2.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC3.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC4.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC5.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC6.Visibility = Windows.Visibility.Collapsed
                Case "石油库罐区"
                    WrapPanel_JZW.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_CQZ.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_XXXT1.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_XXXT2.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YKGQ.Visibility = Windows.Visibility.Visible
                    WrapPanel_YGC1.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC2.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC3.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC4.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC5.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC6.Visibility = Windows.Visibility.Collapsed
                Case "石油库装卸区"
                    WrapPanel_JZW.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_CQZ.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_XXXT1.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_XXXT2.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YKGQ.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC1.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC2.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC3.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC4.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC5.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC6.Visibility = Windows.Visibility.Collapsed
                ' The only case that shows all six WrapPanel_YGC groups; it also collapses
                ' WrapPanel08 to WrapPanel11.
                Case "危险化学品运输车"
                    WrapPanel_JZW.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_CQZ.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_XXXT1.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_XXXT2.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YKGQ.Visibility = Windows.Visibility.Collapsed
                    WrapPanel08.Visibility = Windows.Visibility.Collapsed
                    WrapPanel09.Visibility = Windows.Visibility.Collapsed
                    WrapPanel10.Visibility = Windows.Visibility.Collapsed
                    WrapPanel11.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC1.Visibility = Windows.Visibility.Visible
                    WrapPanel_YGC2.Visibility = Windows.Visibility.Visible
                    WrapPanel_YGC3.Visibility = Windows.Visibility.Visible
                    WrapPanel_YGC4.Visibility = Windows.Visibility.Visible
                    WrapPanel_YGC5.Visibility = Windows.Visibility.Visible
                    WrapPanel_YGC6.Visibility = Windows.Visibility.Visible
                Case "风力发电站"
                    WrapPanel_JZW.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_CQZ.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_XXXT1.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_XXXT2.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YKGQ.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC1.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC2.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC3.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC4.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC5.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC6.Visibility = Windows.Visibility.Collapsed
                Case "通信基站"
                    WrapPanel_JZW.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_CQZ.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_XXXT1.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_XXXT2.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YKGQ.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC1.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC2.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC3.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC4.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC5.Visibility = Windows.Visibility.Collapsed
                    WrapPanel_YGC6.Visibility = Windows.Visibility.Collapsed
                    WrapPanel10.Visibility = Windows.Visibility.Collapsed
                    WrapPanel11.Visibility = Windows.Visibility.Collapsed
                ' An unrecognised category ends the dialog with a false result before any of the
                ' later setup runs.
                Case Else
                    MsgBox("报告类别传递错误，无法添加检测单位！", MsgBoxStyle.Critical, "提示")
                    Me.DialogResult = False
                    Me.Close()
                    Exit Sub
            End Select

            ' The test year is set to the current calendar year but kept hidden, so the user
            ' cannot change it in this window.
            Label_Year.Visibility = Visibility.Collapsed
            ComboBox_testyear.Text = Year(Now)
            ComboBox_testyear.Visibility = Visibility.Collapsed

            TextBox_Find.Focus()

            Is_Edit(WrapPanel_Main, False)
            ' The find label and box are collapsed and then made visible again, so after these
            ' lines both are visible.
            Label_find.Visibility = Windows.Visibility.Collapsed
            TextBox_Find.Visibility = Windows.Visibility.Collapsed

            Label_find.Visibility = Windows.Visibility.Visible
            TextBox_Find.Visibility = Windows.Visibility.Visible

            ' Setting a non-empty value and then clearing it makes sure TextChanged fires at least
            ' once, even when the box was already empty, because assigning the same text raises no
            ' event.
            Me.TextBox_Find.Text = "ABD"
            Me.TextBox_Find.Text = ""
            Me.TextBox_Find.Focus()

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    Private Sub TextBox_Find_Changed(sender As Object, e As TextChangedEventArgs) Handles TextBox_Find.TextChanged
        Try

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the unit, branch and site fields from the current selections of three other grids.
    ''' SelectedItem is read by column name, so each grid must have a selected row; with no
    ''' selection the lookup throws, the message box appears, and any fields already copied stay
    ''' filled.
    ''' </summary>
    Private Sub FLDQJC_BasicInformationDataGrid_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles FLDQJC_BasicInformationDataGrid.MouseUp
        Try
            ' Filling the unit name raises TextChanged on that box, which is what enables the OK
            ' button.
            TextBox_UnitName.Text = FLDQJC_UnitsFileDataGrid.SelectedItem("unitname").ToString
            TextBox_Province.Text = FLDQJC_UnitsFileDataGrid.SelectedItem("province").ToString
            TextBox_Industry_Type.Text = FLDQJC_UnitsFileDataGrid.SelectedItem("Industry_Type").ToString

            TextBox_BrName.Text = FLDQJC_UnitsFile_BranchDataGrid.SelectedItem("BrName").ToString
            TextBox_Branch_Type.Text = FLDQJC_UnitsFile_BranchDataGrid.SelectedItem("Branch_Type").ToString
            ' The contact and safety officer fields come from the site grid, not the branch grid,
            ' although they are shown in branch-labelled boxes.
            TextBox_BrContactPerson.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteContactperson").ToString
            TextBox_BrContactPerson_TEL.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteContactperson_tel").ToString
            TextBox_BrContactPerson_TEL1.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteContactperson_tel1").ToString
            TextBox_BrSafetyOfficer.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteSafetyofficer").ToString
            TextBox_BrSafetyOfficer_Tel.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteSfetyofficer_tel").ToString
            TextBox_BrSafetyOfficer_Tel1.Text = FLDQJC_UnitsFile_SiteDataGrid.SelectedItem("SiteSafetyofficer_tel1").ToString
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub
    ''' <summary>
    ''' Keeps OK disabled while the unit name is empty, so the dialog cannot be accepted before a
    ''' unit has been picked.
    ''' </summary>
    Private Sub TextBox_Unitname_TextChanged(sender As Object, e As TextChangedEventArgs) Handles TextBox_UnitName.TextChanged
        Try
            If TextBox_UnitName.Text = "" Then
                Button_OK.IsEnabled = False
            Else
                Button_OK.IsEnabled = True
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the position of the current row in the first column header. For example, the third of
    ''' 12 rows gives "场  所（3/12）"; with no current item CurrentPosition is -1, so the header reads
    ''' "0/12".
    ''' </summary>
    Private Sub FLDQJC_BasicInformationDataGrid_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles FLDQJC_BasicInformationDataGrid.SelectionChanged
        Try

            ' The check skips an empty grid, where Columns(0) could still exist but a count of
            ' zero would be meaningless.
            If FLDQJC_BasicInformationDataGrid.Items.Count > 0 Then '显示列表个数
                Dim C1 As DataGridColumn = FLDQJC_BasicInformationDataGrid.Columns(0)
                C1.Header = "场  所（" & (CStr(FLDQJC_BasicInformationDataGrid.Items.CurrentPosition + 1) & "/" & FLDQJC_BasicInformationDataGrid.Items.Count) & "）"
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误:FLDQJC_UnitsFile_BranchDataGrid_SelectionChanged " & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' A false dialog result tells the caller that nothing was chosen.
    ''' </summary>
    Private Sub Button_Cancel_Click(sender As Object, e As RoutedEventArgs) Handles Button_Cancel.Click
        Try
            Me.DialogResult = False
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)

        End Try
    End Sub

    ''' <summary>
    ''' OptType "1" reads and increments the serial number for BusinessType; OptType "2" writes the
    ''' stored value back. Call "1" first, because "2" saves whatever SerialNumber_save holds at
    ''' that point. Any other OptType does nothing.
    ''' </summary>
    Private Sub SerialNumber_Create(OptType As String, BusinessType As String)
        Try
            ' Reads the numbering row with caching turned on, while the update in the "2" branch
            ' turns caching off.
            Dim is_cache As Boolean = True
            If OptType = "1" Then
                '获取最新的报告编号
                strSQL = "select * from Public_SerialNumber where BusinessType='" & Replace(BusinessType, "'", "''") & "' " & global_sql & " order by id"
                txtMsg = "" '必须先清空，否则可能会继承上一步的操作结果
                ' Passes the shared txtMsg and txtAffectRows so the service can report its status
                ' through them; the province, unit, licence and sp1 values are forwarded
                ' unchanged.
                DaSet = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, is_cache, False, is_cache, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' Anything other than the exact success text counts as a failure: a message is
                ' shown and the serial number stays as it was.
                If txtMsg = "执行成功！" Then
                    dt = DaSet.Tables(0)
                    ' Only the first row in id order is used. If no row matches, Rows(0) throws
                    ' and the general error box is shown instead of the numbering message.
                    SerialNumber = dt.Rows(0)("CurrentNumber")
                    ' SerialNumber_save keeps the plain incremented value for the later update,
                    ' while SerialNumber is padded for display.
                    SerialNumber_save = SerialNumber + 1
                    SerialNumber = SerialNumber + 1
                    ' Pads to four digits. For example, a stored 41 becomes 42, saved as 42 and
                    ' shown as "0042"; 9 becomes "0010"; 999 becomes "1000". From 10000 up the
                    ' number is left unpadded.
                    If SerialNumber < 10 Then
                        SerialNumber = "000" & SerialNumber.ToString
                    ElseIf Val(SerialNumber) < 100 Then
                        SerialNumber = "00" & SerialNumber.ToString
                    ElseIf Val(SerialNumber) < 1000 Then
                        SerialNumber = "0" & SerialNumber.ToString
                    End If
                    ' Clearing here means a following "2" call starts with an empty status, so its
                    ' success check reflects only the update.
                    txtMsg = "" '必须先清空，否则可能会继承上一步的操作结果
                    DaSet = Nothing
                Else
                    MsgBox("提取当前报告编号出现错误，该错误可能会导致报告内容混乱，请与系统管理员联系，对报告流水号进行重新配置！", MsgBoxStyle.Critical, "提示")
                    Exit Sub
                End If
            End If
            If OptType = "2" Then
                ' The update is limited to the current licence number as well as the business
                ' type, and single quotes are doubled so the values stay inside their SQL string
                ' literals.
                strSQL = "update Public_SerialNumber set CurrentNumber=" & SerialNumber_save.ToString & " where BusinessType='" & Replace(BusinessType, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
                ' The call is made only for its status; the returned DataSet is not kept.
                the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, False, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' A failed update shows a message but does not undo or reset SerialNumber_save, so
                ' a later "2" call would try the same value again.
                If txtMsg <> "执行成功！" Then
                    MsgBox("更新报告编号时出现错误，请与系统管理员联系，对报告流水号进行重新配置！", MsgBoxStyle.Critical, "提示")
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

End Class
