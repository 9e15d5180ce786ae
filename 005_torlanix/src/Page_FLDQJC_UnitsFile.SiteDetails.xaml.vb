' Drives the site tab of a unit-file page: a grid lists sites, and a detail panel shows and edits
' the selected one. Picking a row rebinds the detail panels and the record counter, sets the
' first/previous/next/last buttons, and shows or hides field groups by site type. is_edit3
' switches the page between browsing and editing, and button_IsEnable3 sets the toolbar buttons
' for either mode against the permission flags. Several helper dialogs hand back their results
' through shared variables: the site type array, the department strings and the GPS fields. The
' handlers copy or clear those shared values around each dialog.
Imports System.IO.IsolatedStorage
Imports System.IO.Ports
Imports System.Management
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Markup
Imports System.Windows.Media
Imports System.Windows.Input
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Interop
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports TXTextControl
Imports TXTextControl.WPF
Imports System.Drawing.Printing
Imports RIBBONPRINTPREVIEW

Imports DBIP
Imports C1.WPF
Imports C1.WPF.C1Chart
Imports C1.WPF.C1Chart.Extended
Imports C1.C1Excel
Imports C1.WPF.Excel
Imports System.ComponentModel.DataAnnotations

Imports C1.WPF.FlexGrid

Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Foreground brushes for the site tab: the _T brush when the tab can be clicked and the _F
    ''' brush when it is blocked.
    ''' </summary>
    Dim BackColor_set_T As SolidColorBrush
    Dim BackColor_set_F As SolidColorBrush

    ''' <summary>
    ''' Permission flags that button_IsEnable3 ANDs with browse mode, so a button without permission
    ''' stays off even while browsing.
    ''' </summary>
    Dim Limits_Addnew As Boolean
    Dim Limits_Edit As Boolean
    Dim Limits_Delete As Boolean
    Dim Limits_View As Boolean



    ''' <summary>
    ''' A click on the grid opens the site detail tab for the clicked row. With no selection it
    ''' shows a notice and leaves the panel's binding unchanged.
    ''' </summary>
    Private Sub FLJC_UnitsFile_SiteDataGrid_MouseLeftButtonUP(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles FLJC_UnitsFile_SiteDataGrid.MouseLeftButtonUp
        Try
            If Me.FLJC_UnitsFile_SiteDataGrid.SelectedItems.Count = 0 Then
                MsgBox("没有场所！", MsgBoxStyle.Information, SoftWare_Name)
                Exit Sub
            End If

            ' Binding the panel to the selected row makes the detail fields show that row's
            ' columns before the tab takes focus.
            WrapPanel_UnitsFileSite.DataContext = FLJC_UnitsFile_SiteDataGrid.SelectedItem
            TabItem_UnitsFileSite.Focus()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the detail view in step with the grid: it sets the state text, the counter, the tab
    ''' access, the bindings, the navigation buttons and the field visibility, in that order.
    ''' </summary>
    Private Sub FLJC_UnitsFile_SiteDataGrid_SelectionChanged(ByVal sender As Object, ByVal e As SelectionChangedEventArgs) Handles FLJC_UnitsFile_SiteDataGrid.SelectionChanged
        Try
            Dim str As String
            If FLJC_UnitsFile_SiteDataGrid.Items.Count > 0 Then
                If FLJC_UnitsFile_SiteDataGrid.SelectedIndex <> -1 Then
                    ' SelectedItem is indexed by the "State" column name, so the selected row must
                    ' expose that column or the catch reports the error.
                    str = FLJC_UnitsFile_SiteDataGrid.SelectedItem("State").ToString
                    If str = "1" Then
                        '1=受检;2=拒检;3=建档中;4=停业;5=注销;6=作废
                        CheckBox_SiteIsclosing.IsChecked = False
                        TextBox_SiteState.Text = "受检"
                    ElseIf str = "2" Then
                        CheckBox_SiteIsclosing.IsChecked = False
                        TextBox_SiteState.Text = "拒检"
                    ElseIf str = "3" Then
                        ' States 3 to 6 tick the closing box. States 1 and 2, and any unlisted
                        ' value, clear it.
                        CheckBox_SiteIsclosing.IsChecked = True
                        TextBox_SiteState.Text = "建档中"
                    ElseIf str = "4" Then
                        CheckBox_SiteIsclosing.IsChecked = True
                        TextBox_SiteState.Text = "停业"
                    ElseIf str = "5" Then
                        CheckBox_SiteIsclosing.IsChecked = True
                        TextBox_SiteState.Text = "注销"
                    ElseIf str = "6" Then
                        CheckBox_SiteIsclosing.IsChecked = True
                        TextBox_SiteState.Text = "作废"
                    Else
                        ' An unknown state gives a blank state text instead of keeping the last
                        ' site's text.
                        CheckBox_SiteIsclosing.IsChecked = False
                        TextBox_SiteState.Text = ""
                    End If
                End If
            End If
            If FLJC_UnitsFile_SiteDataGrid.SelectedIndex <> -1 Then
                If FLJC_UnitsFile_SiteDataGrid.Items.Count = 0 Then
                    Site_TextBox_dq.Text = 0
                    Site_TextBlock_zong.Text = "/0"
                    TabItem_UnitsFileSite.IsHitTestVisible = False
                    TabItem_UnitsFileSite.Foreground = BackColor_set_F
                Else
                    If FLJC_UnitsFile_SiteDataGrid.SelectedItems.Count = 0 Then
                        TabItem_UnitsFileSite.IsHitTestVisible = False
                        TabItem_UnitsFileSite.Foreground = BackColor_set_F
                    Else
                        TabItem_UnitsFileSite.IsHitTestVisible = True
                        TabItem_UnitsFileSite.Foreground = BackColor_set_T
                    End If
                    ' The counter is 1-based: SelectedIndex 4 in a grid of 10 rows shows "5" and
                    ' "/10".
                    Site_TextBox_dq.Text = FLJC_UnitsFile_SiteDataGrid.SelectedIndex + 1
                    Site_TextBlock_zong.Text = "/" + FLJC_UnitsFile_SiteDataGrid.Items.Count.ToString

                    FLJC_UnitsFile_SiteDataGrid.ScrollIntoView(FLJC_UnitsFile_SiteDataGrid.SelectedValue)
                    ' With no SelectedValue the handler returns here, so the button states and the
                    ' type-based visibility below keep their earlier values for this change.
                    If FLJC_UnitsFile_SiteDataGrid.SelectedValue Is Nothing = True Then
                        Exit Sub
                    Else
                        FLJC_UnitsFile_SiteDataGrid.ScrollIntoView(FLJC_UnitsFile_SiteDataGrid.SelectedValue)
                        WrapPanel_UnitsFileSite.DataContext = FLJC_UnitsFile_SiteDataGrid.SelectedItem
                        ' The two site header panels follow the rows currently selected in the
                        ' unit grid and the branch grid, so they show the parent unit and branch
                        ' of this site.
                        WrapPanel_Site01.DataContext = Me.FLJC_UnitsFileDataGrid.SelectedItem
                        WrapPanel_Site02.DataContext = Me.FLJC_UnitsFile_BranchDataGrid.SelectedItem
                        '点击场所查询重点时用到的语句，需要在设置时就定义查询出重点
                        FLJC_UnitsFile_SiteDataGrid.DataContext = FLJC_UnitsFile_SiteDataGrid.SelectedItem
                    End If
                    WrapPanel_UnitsFileSite.DataContext = FLJC_UnitsFile_SiteDataGrid.SelectedItem
                    Label_Branch.DataContext = Me.FLJC_UnitsFile_BranchDataGrid.SelectedItem
                End If
            Else
                ' With no selection the counter shows 0 and the tab is blocked, so detail editing
                ' cannot start without a row.
                Site_TextBox_dq.Text = 0
                Site_TextBlock_zong.Text = "/" + FLJC_UnitsFile_SiteDataGrid.Items.Count.ToString
                TabItem_UnitsFileSite.IsHitTestVisible = False
                TabItem_UnitsFileSite.Foreground = BackColor_set_F
            End If

            ' The text is compared with numbers through late-bound conversion. With "1" the
            ' first/previous buttons are disabled. With text equal to the row count, e.g. "10" of
            ' 10, next/last are disabled.
            If Me.Site_TextBox_dq.Text = 1 Then
                Site_button_last.IsEnabled = True
                Site_button_first.IsEnabled = False
                Site_Button_previous.IsEnabled = False
                Site_button_next.IsEnabled = True
            ElseIf Me.Site_TextBox_dq.Text = Me.FLJC_UnitsFile_SiteDataGrid.Items.Count.ToString Then
                Site_button_last.IsEnabled = False
                Site_button_first.IsEnabled = True
                Site_Button_previous.IsEnabled = True
                Site_button_next.IsEnabled = False
            Else
                Site_button_last.IsEnabled = True
                Site_button_first.IsEnabled = True
                Site_Button_previous.IsEnabled = True
                Site_button_next.IsEnabled = True
            End If
            ' A single-row grid overrides the branch above: "1" of 1 disables all four navigation
            ' buttons.
            If Me.Site_TextBox_dq.Text = 1 And FLJC_UnitsFile_SiteDataGrid.Items.Count = 1 Then
                Site_button_last.IsEnabled = False
                Site_button_first.IsEnabled = False
                Site_Button_previous.IsEnabled = False
                Site_button_next.IsEnabled = False
            End If
            ' The type ID box is also filled by Button_SiteType_Click. This switch runs only on
            ' selection change, so choosing a new type in the dialog does not regroup the fields
            ' until the selection changes.
            Select Case Me.TextBox_SiteTypeID.Text
                ' Type 37 shows groups 10 to 12 and hides groups 6 to 9, 14 and 17. The size label
                ' keeps the length-width-height caption.
                Case "37"
                    WrapPanel_Site04.Visibility = Visibility.Visible
                    WrapPanel_Site05.Visibility = Visibility.Visible
                    WrapPanel_Site06.Visibility = Visibility.Collapsed
                    WrapPanel_Site07.Visibility = Visibility.Collapsed
                    WrapPanel_Site08.Visibility = Visibility.Collapsed
                    WrapPanel_Site09.Visibility = Visibility.Collapsed
                    WrapPanel_Site10.Visibility = Visibility.Visible
                    WrapPanel_Site11.Visibility = Visibility.Visible
                    WrapPanel_Site12.Visibility = Visibility.Visible
                    WrapPanel_Site13.Visibility = Visibility.Visible
                    WrapPanel_Site14.Visibility = Visibility.Collapsed
                    WrapPanel_Site15.Visibility = Visibility.Visible
                    WrapPanel_Site16.Visibility = Visibility.Visible
                    WrapPanel_Site17.Visibility = Visibility.Collapsed
                    Label121.Content = "规模（长宽高）"
                ' Type 38 hides groups 6 and 10 to 12, shows the rest, and relabels field 121 as
                ' machine-room area.
                Case "38"
                    WrapPanel_Site04.Visibility = Visibility.Visible
                    WrapPanel_Site05.Visibility = Visibility.Visible
                    WrapPanel_Site06.Visibility = Visibility.Collapsed
                    WrapPanel_Site07.Visibility = Visibility.Visible
                    WrapPanel_Site08.Visibility = Visibility.Visible
                    WrapPanel_Site09.Visibility = Visibility.Visible
                    WrapPanel_Site10.Visibility = Visibility.Collapsed
                    WrapPanel_Site11.Visibility = Visibility.Collapsed
                    WrapPanel_Site12.Visibility = Visibility.Collapsed
                    WrapPanel_Site13.Visibility = Visibility.Visible
                    WrapPanel_Site14.Visibility = Visibility.Visible
                    WrapPanel_Site15.Visibility = Visibility.Visible
                    WrapPanel_Site16.Visibility = Visibility.Visible
                    WrapPanel_Site17.Visibility = Visibility.Visible
                    Label121.Content = "机房面积"
                ' Any other ID, including an empty box, uses the general layout: group 6 shown,
                ' groups 10 to 12 hidden.
                Case Else '常规
                    WrapPanel_Site04.Visibility = Visibility.Visible
                    WrapPanel_Site05.Visibility = Visibility.Visible
                    WrapPanel_Site06.Visibility = Visibility.Visible
                    WrapPanel_Site07.Visibility = Visibility.Visible
                    WrapPanel_Site08.Visibility = Visibility.Visible
                    WrapPanel_Site09.Visibility = Visibility.Visible
                    WrapPanel_Site10.Visibility = Visibility.Collapsed
                    WrapPanel_Site11.Visibility = Visibility.Collapsed
                    WrapPanel_Site12.Visibility = Visibility.Collapsed
                    WrapPanel_Site13.Visibility = Visibility.Visible
                    WrapPanel_Site14.Visibility = Visibility.Visible
                    WrapPanel_Site15.Visibility = Visibility.Visible
                    WrapPanel_Site16.Visibility = Visibility.Visible
                    WrapPanel_Site17.Visibility = Visibility.Visible
                    Label121.Content = "规模（长宽高）"
            End Select


        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' True enters edit mode: the site panel becomes editable through Is_Edit and its pickers are
    ''' enabled. All three grids stop taking hits, the other tabs and the filter are locked, and the
    ''' map button is turned off. This keeps the selection, and so the panel's bound row, from
    ''' moving during an edit. False reverses each setting.
    ''' </summary>
    Private Sub is_edit3(ByVal isedit3 As Boolean)
        Try
            Is_Edit(Me.WrapPanel_UnitsFileSite, isedit3)
            Me.Button_siteDepartment.IsEnabled = isedit3 '所属部门
            Me.Button_SiteMap.IsEnabled = Not isedit3
            Me.FLJC_UnitsFileDataGrid.IsHitTestVisible = Not isedit3
            Me.FLJC_UnitsFile_BranchDataGrid.IsHitTestVisible = Not isedit3
            Me.FLJC_UnitsFile_SiteDataGrid.IsHitTestVisible = Not isedit3
            Me.TextBox_UnitsFile_Filter.IsReadOnly = isedit3
            Me.Button_Find1.IsEnabled = Not isedit3

            Me.TabItem_UnitsFile.IsEnabled = Not isedit3
            Me.TabItem_UnitsFileBranch.IsEnabled = Not isedit3
            Me.Site_Button_Pro.IsEnabled = isedit3
            Me.Button_SiteType.IsEnabled = isedit3
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' True means browse mode: add, edit, delete and find need both browse mode and their
    ''' permission flag, and the log, sync and navigation buttons follow the mode alone. Save and
    ''' cancel are on only in edit mode. Permissions do not gate them.
    ''' </summary>
    Private Sub button_IsEnable3(ByRef Other_isenable As Boolean)
        Me.Site_button_AddNew.IsEnabled = Other_isenable And Limits_Addnew
        Me.Site_button_edit.IsEnabled = Other_isenable And Limits_Edit
        Me.Site_button_save.IsEnabled = Not Other_isenable
        Me.Site_button_cancel.IsEnabled = Not Other_isenable
        Me.Site_button_dele.IsEnabled = Other_isenable And Limits_Delete
        Me.Site_button_Find.IsEnabled = Other_isenable And Limits_View
        Me.button_SiteLog.IsEnabled = Other_isenable
        Me.button_SYNC_SiteType.IsEnabled = Other_isenable
        Me.Site_button_first.IsEnabled = Other_isenable
        Me.Site_Button_previous.IsEnabled = Other_isenable
        Me.Site_button_next.IsEnabled = Other_isenable
        Me.Site_button_last.IsEnabled = Other_isenable
        ' These lines do not depend on the flag: the counter box and the city box stay read-only,
        ' and the find button stays collapsed in both modes.
        Me.TextBox_dq.IsReadOnly = True
        Me.Site_button_Find.Visibility = Visibility.Collapsed
        Me.TabItem_TJ.IsEnabled = Other_isenable
        ' On the first record, first/previous stay disabled even when browsing. Unlike the
        ' selection handler, this check does not cover the last record.
        If Me.Site_TextBox_dq.Text = "1" Then
            Me.Site_button_first.IsEnabled = False
            Me.Site_Button_previous.IsEnabled = False
        End If
        Me.TextBox_SiteCity.IsReadOnly = True
    End Sub

    ''' <summary>
    ''' Opens the type picker as a borderless modal dialog. When it returns True, slots 0 to 3 of
    ''' the shared array fill the type ID, type name, protection grade and detection cycle boxes.
    ''' </summary>
    Private Sub Button_SiteType_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SiteType.Click
        Try
            Dim Page_FLDQJC_IndustryType1 As New Page_FLDQJC_IndustryType("SiteType") With {.WindowStyle = WindowStyle.None}

            Page_FLDQJC_IndustryType1.ShowDialog()

            If Page_FLDQJC_IndustryType1.DialogResult Then
                Me.TextBox_SiteTypeID.Text = FLDQJC_Return_SitType(0)
                Me.TextBox_SiteType.Text = FLDQJC_Return_SitType(1)
                Me.TextBox_ProtectionGrade.Text = FLDQJC_Return_SitType(2)
                Me.TextBox_DetectionCycle.Text = FLDQJC_Return_SitType(3)
            Else
                FLDQJC_Return_SitType(0) = ""
                FLDQJC_Return_SitType(1) = ""
                FLDQJC_Return_SitType(2) = ""
                FLDQJC_Return_SitType(3) = ""
            End If
            ' Every path leaves the four shared slots empty, so the next dialog does not start
            ' from this selection.
            FLDQJC_Return_SitType(0) = ""
            FLDQJC_Return_SitType(1) = ""
            FLDQJC_Return_SitType(2) = ""
            FLDQJC_Return_SitType(3) = ""

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the picked date into the text box as yyyy-MM-dd. CDate parses the picker text with
    ''' the current culture. If that fails, the catch asks for manual entry and focuses the box.
    ''' </summary>
    Private Sub DatePicker_SiteClosingTime_CalendarClosed(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_SiteClosingTime.CalendarClosed
        Try
            ' Closing the calendar without a date leaves the existing text unchanged.
            If Len(Trim(Me.DatePicker_SiteClosingTime.Text)) > 0 Then
                Me.TextBox_SiteClosingTime.Text = Format(CDate(Me.DatePicker_SiteClosingTime.Text), "yyyy-MM-dd")
                Me.TextBox_SiteClosingTime.Focus()

            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            Me.TextBox_SiteClosingTime.Focus()
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the closing-time picker, writing to the build-date box.
    ''' </summary>
    Private Sub DatePicker_SiteBuildDate_CalendarClosed(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_SiteBuildDate.CalendarClosed
        Try
            If Len(Trim(Me.DatePicker_SiteBuildDate.Text)) > 0 Then
                Me.TextBox_SiteBuildDate.Text = Format(CDate(Me.DatePicker_SiteBuildDate.Text), "yyyy-MM-dd")
                Me.TextBox_SiteBuildDate.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            Me.TextBox_SiteBuildDate.Focus()
        End Try
    End Sub
    ''' <summary>
    ''' The combo text is copied only when it is not blank, so closing the list without a choice
    ''' keeps the typed value.
    ''' </summary>
    Private Sub ComboBox_Environment_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_Environment.DropDownClosed
        Try
            If Len(Trim(Me.ComboBox_Environment.Text)) > 0 Then
                Me.TextBox_Environment.Text = Me.ComboBox_Environment.Text
                Me.TextBox_Environment.Focus()

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Same rule as the environment list: a blank choice leaves the protection grade unchanged, so
    ''' a value set by the type dialog survives.
    ''' </summary>
    Private Sub ComboBox_ProtectionGrade_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_ProtectionGrade.DropDownClosed
        Try
            If Len(Trim(Me.ComboBox_ProtectionGrade.Text)) > 0 Then
                Me.TextBox_ProtectionGrade.Text = Me.ComboBox_ProtectionGrade.Text
                Me.TextBox_ProtectionGrade.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' On OK the city and district boxes take the dialog's combo texts. A cancel leaves both boxes
    ''' as they were.
    ''' </summary>
    Private Sub Site_Button_Pro_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Site_Button_Pro.Click
        Try
            '返回政区名、拼音、代码
            Dim Window_DD_Pro_ As New Window_DD_Pro
            Window_DD_Pro_.ShowDialog()
            If Window_DD_Pro_.DialogResult Then
                Me.TextBox_SiteCity.Text = Window_DD_Pro_.ComboBox_City.Text
                Me.TextBox_SiteDis.Text = Window_DD_Pro_.ComboBox_District.Text '记住拼音
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' The page values are written to the shared GPS variables first, so they change even when the
    ''' check below rejects the coordinates.
    ''' </summary>
    Private Sub Button_SiteMap_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SiteMap.Click
        Try

            GPS_N = Me.TextBox_sitegpsn.Text
            GPS_E = Me.TextBox_sitegpse.Text
            GPS_Unitname = Me.TextBox_Unitname.Text
            GPS_BRName = Me.TextBox_BRName.Text
            GPS_SiteName = Me.TextBox_SiteName.Text
            ' Both coordinates must be present and numeric. For example, "abc" in either box shows
            ' the notice and no map opens.
            If GPS_N = "" Or GPS_E = "" Or (Not IsNumeric(GPS_N)) Or (Not IsNumeric(GPS_E)) Then
                MsgBox("该单位没有地理信息或地理信息不正确，不能调用电子地图！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            ' The map window receives the unit and branch labels, the site name, then east before
            ' north, followed by the address box and the contact fields.
            Dim Win_Maps_SinglePoint_ As New Window_Maps_SinglePoint(Label105.Content, Label_Branch.Content, Me.TextBox_SiteName.Text, Me.TextBox_sitegpse.Text, Me.TextBox_sitegpsn.Text, Me.TextBox49.Text, Me.TextBox_SiteContactPerson.Text, Me.TextBox_SiteContactPerson_TEL1.Text)
            Win_Maps_SinglePoint_.ShowDialog()

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Only enabled in edit mode. On OK the shared department ID and name fill the two boxes.
    ''' </summary>
    Private Sub Button_SiteDepartment_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_siteDepartment.Click
        Try
            Dim Window_DepartmentSelect_ As New Window_DepartmentSelect
            Window_DepartmentSelect_.ShowDialog()
            If Window_DepartmentSelect_.DialogResult Then
                Me.TextBox_siteDepartmentID.Text = DepartmentID_String
                Me.TextBox_SiteDepartmentName.Text = DepartmentName_String
            End If
            ' Both shared strings are cleared on every path, so a cancelled dialog cannot pass on
            ' an earlier choice.
            DepartmentID_String = ""
            DepartmentName_String = ""
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    Private Sub IsNum_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles TextBox_gpsn.KeyDown, TextBox_gpse.KeyDown, TextBox_gpsh.KeyDown, TextBox_registeredcapital.KeyDown, TextBox_buildingarea.KeyDown, TextBox_buildinghighest.KeyDown, TextBox_floorarea.KeyDown, TextBox_personnelnumber.KeyDown, TextBox_BranchNumber.KeyDown, TextBox_SiteNumber.KeyDown, TextBox_BrGpsn.KeyDown, TextBox_BrGpse.KeyDown, TextBox_BrGpsh.KeyDown, TextBox_ljcs.KeyDown, TextBox_sitegpsn.KeyDown, TextBox_sitegpse.KeyDown, TextBox_sitegpsh.KeyDown, TextBox_TotalFloor.KeyDown, TextBox_thefloor.KeyDown

    End Sub
End Class
