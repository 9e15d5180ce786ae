Imports System.Windows
Imports System.Windows.Input
Partial Public Class Page_FZBG_CLGL
    Inherits System.Windows.Controls.Page
    ''' <summary>
    ''' Shared reference that CheckBox1_Click reads for Frame1.ActualWidth. It starts as Nothing, so
    ''' it has to point at a loaded Page_FZBG_Main1 before that box is clicked, because that handler
    ''' has no Try block.
    ''' </summary>
    Public Shared LoadWindow As Page_FZBG_Main1 = Nothing
    ''' <summary>
    ''' Edit-mode flag shared by the add, edit, save and cancel handlers: "" means browsing, 1 means
    ''' a new local row is being filled in, and 2 means the selected row is being edited. Numbers
    ''' are assigned into this String field, so "1" and "2" are what it actually holds.
    ''' </summary>
    Private isaddoredit As String
    Dim sp As Boolean = True
    ''' <summary>
    ''' button_save_Click clears this field and then compares it with the service's success text
    ''' after Data_Information runs, so saving depends on EXE_SQL_CAL writing its result message
    ''' back here.
    ''' </summary>
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    ''' <summary>
    ''' One service proxy per page, used for every query and every insert, update and delete below.
    ''' </summary>
    Dim the_svc As New SVC.Service1 'Web服务调用
    ''' <summary>
    ''' Result of the last Select. Table 0 backs both the grid and Grid_Main. Add and cancel change
    ''' its rows locally, and they are only replaced when Select runs again.
    ''' </summary>
    Private CLGL_Basic As DataSet
    ''' <summary>
    ''' Set to "2" whenever Data_Information rejects a typed date.
    ''' </summary>
    Private Msg As String
    Private CLGL_Str As String

    ''' <summary>
    ''' Order matters here: styling first, then the data load, then icons and button state.
    ''' Everything sits in one Try, so a failure in the service call skips the icon loading and
    ''' leaves the buttons in their XAML state.
    ''' </summary>
    Private Sub Window_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            '数据显示
            Border1.Visibility = Windows.Visibility.Collapsed
            TabControl1.Margin = New Thickness(0.0)
            ' Loads the unit's vehicle rows and selects the first one, which fills the form
            ' through the grid's SelectionChanged handler.
            Data_Information("VehicleinFormation", "Select")
            imagen1.Source = bitmap_test.returnbitmap("Images/首记录.dat")
            imagen2.Source = bitmap_test.returnbitmap("Images/上一条.dat")
            imagen3.Source = bitmap_test.returnbitmap("Images/下一条.dat")
            imagen4.Source = bitmap_test.returnbitmap("Images/末记录.dat")
            imagen5.Source = bitmap_test.returnbitmap("Images/添加.dat")
            imagen6.Source = bitmap_test.returnbitmap("Images/修改2.dat")
            imagen7.Source = bitmap_test.returnbitmap("Images/保存.dat")
            imagen8.Source = bitmap_test.returnbitmap("Images/取消.dat")
            imagen9.Source = bitmap_test.returnbitmap("Images/删除.dat")
            imagen10.Source = bitmap_test.returnbitmap("ico/退出3.dat")
            ' Puts the page into browse mode: fields locked, navigation and add/edit/delete
            ' enabled according to the authorization mode, and isaddoredit cleared.
            Is_Edit(WrapPanel1, False)
            Button_IsEnable(True)
            isaddoredit = ""

            ' The embedded browser is pointed at the same GPS page that RadioButton_Web_N_Click
            ' reloads.
            WebBrowser1.Navigate("http://gps.vehicle-platform.example:8080/")
        Catch ex As Exception
            MsgBox("数据库连接失败" & vbCr & "错误原因：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try

    End Sub

    ''' <summary>
    ''' Doubles every single quote so user text can sit inside a '...' SQL literal. For example, A'B
    ''' becomes A''B, which the database reads back as A'B.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Single entry point for every database action on this page. DataType picks the table and Data
    ''' picks Select, Insert, Update or Delete. For Insert and Update it first turns the three date
    ''' boxes into SQL literals. On a bad date it shows a message and returns before any SQL runs,
    ''' so txtMsg stays empty and the caller reports a failed save.
    ''' </summary>
    Private Sub Data_Information(ByVal DataType As String, ByVal Data As String)
        Dim Sql As String = ""
        Dim Dateofpurchase As String
        Dim old As Date
        Dim Dateofregistration As String
        Dim Issuingdate As String
        Dateofpurchase = ""
        Dateofregistration = ""
        Issuingdate = ""

        ' And binds tighter than Or in VB, so this reads as (vehicle and Insert) or (vehicle and
        ' Update). Select and Delete skip the date checks entirely.
        If DataType = "VehicleinFormation" And Data = "Insert" Or DataType = "VehicleinFormation" And Data = "Update" Then
            ' An empty box becomes the bare keyword NULL, not an empty quoted string, so the
            ' column is stored as a database null.
            If TextBox7.Text = "" Or TextBox7.Text = Nothing Then
                Dateofpurchase = "NULL"

                TextBox7.Text = Nothing
            Else
                ' This quoted raw text is only a placeholder. Below, it is either replaced by the
                ' normalized form or the method exits. For example, 2020-3-5 parses and becomes
                ' '2020-03-05', including the quotes that the SQL builders below rely on.
                Dateofpurchase = "'" & TextBox7.Text & "'"
                If (Date.TryParse(TextBox7.Text, old)) Then
                    Dateofpurchase = "'" & Format(CDate(TextBox7.Text), "yyyy-MM-dd") & "'"
                Else
                    ' Leaving here means no SQL is sent. button_save_Click then sees no success
                    ' text and keeps the page in edit mode so the date can be corrected.
                    MsgBox("车辆购车日期录入格式不正确，请重新录入", MsgBoxStyle.Information, "提示")
                    TextBox7.Focus()
                    Msg = "2"
                    Exit Sub
                End If
            End If
            ' Same NULL-or-normalized rule as the purchase date, applied to the registration date
            ' box.
            If text_Dateofregistration.Text = "" Or text_Dateofregistration.Text = Nothing Then
                Dateofregistration = "NULL"
                text_Dateofregistration.Text = Nothing
            Else
                Dateofregistration = "'" & text_Dateofregistration.Text & "'"
                If (Date.TryParse(text_Dateofregistration.Text, old)) Then
                    Dateofregistration = "'" & Format(CDate(text_Dateofregistration.Text), "yyyy-MM-dd") & "'"
                Else
                    MsgBox("车辆注册日期录入格式不正确，请重新录入", MsgBoxStyle.Information, "提示")
                    text_Dateofregistration.Focus()
                    Msg = "2"
                    Exit Sub
                End If
            End If
            ' Same rule again for the issuing date box. All three must pass before any statement
            ' is built.
            If text_Issuingdate.Text = "" Or text_Issuingdate.Text = Nothing Then
                Issuingdate = "NULL"
                text_Issuingdate.Text = Nothing
            Else
                Issuingdate = "'" & text_Issuingdate.Text & "'"
                If (Date.TryParse(text_Issuingdate.Text, old)) Then
                    Issuingdate = "'" & Format(CDate(text_Issuingdate.Text), "yyyy-MM-dd") & "'"
                Else
                    MsgBox("车辆发证日期录入格式不正确，请重新录入", MsgBoxStyle.Information, "提示")
                    text_Issuingdate.Focus()
                    Msg = "2"
                    Exit Sub
                End If
            End If
        End If


        Select Case DataType
            Case "VehicleinFormation"
                Select Case Data
                    Case "Select"
                        ' global_sql is appended straight after the last condition, so it has to
                        ' be empty or text that can legally follow a WHERE clause. The same suffix
                        ' is used by the update and delete statements.
                        CLGL_Basic = the_svc.EXE_SQL_CAL("", "SELECT * FROM Vehicleinformation WHERE  DetectionUnit_Code ='" & DetectionUnit_Code & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                        ' An empty result is still bound, so the grid and form clear out.
                        ' SelectedIndex is left alone because there is no row 0 to select.
                        If CLGL_Basic.Tables(0).Rows.Count = 0 Then
                            Grid_Main.DataContext = CLGL_Basic.Tables(0).DefaultView
                            VehicleinformationDataGrid.ItemsSource = CLGL_Basic.Tables(0).DefaultView
                            Exit Sub
                        End If
                        Grid_Main.DataContext = CLGL_Basic.Tables(0).DefaultView
                        VehicleinformationDataGrid.ItemsSource = CLGL_Basic.Tables(0).DefaultView
                        ' Selecting row 0 raises SelectionChanged, which binds Grid_Main to that
                        ' row and sets the record counter and the navigation buttons.
                        VehicleinformationDataGrid.SelectedIndex = 0
                    Case "Insert"

                        ' The column list and the values list must stay in the same order, one to
                        ' one. The date variables are inserted without extra quotes because they
                        ' already carry them or are NULL. ID is not in the list, so the
                        ' placeholder ID set by button_AddNew_Click is never sent; the reload
                        ' after saving brings back the stored value.
                        Sql = "insert into  Vehicleinformation " & _
                                "(Licenseplatenumber,Vehicletype,Dateofregistration,Issuingdate,Address,Brandmodel,Enginetype,Vehiclidentificationnumber,Totalquality,Kerbmass,Nuclearpassenger,Attn,Purchasingamount,DateOfPurchaseCar,CarParameter,SubordinateUnits,OutlineDimensions,DetectionUnit_Code,DetectionUnit,Organization_code,LicenseNumber) " & _
                                "values ('" & SqlText(Licenseplatenumber.Text) & "','" & SqlText(Vehicletype.Text) & "'," & Dateofregistration & "," & Issuingdate & ",'" & SqlText(Address.Text) & "','" & SqlText(Brandmodel.Text) & "','" & _
                                SqlText(Enginetype.Text) & "','" & SqlText(Vehiclidentificationnumber.Text) & "','" & _
                                SqlText(Totalquality.Text) & "','" & SqlText(Kerbmass.Text) & "','" & SqlText(Nuclearpassenger.Text) & "','" & SqlText(TextBox8.Text) & "','" & SqlText(TextBox9.Text) & "'," & Dateofpurchase & ",'" & _
                                SqlText(TextBox5.Text) & "','" & SqlText(TextBox1.Text) & "','" & SqlText(TextBox3.Text) & "', '" & SqlText(TextBox_DetectionUnit_Code.Text) & "','" & _
                                SqlText(TextBox_DetectionUnit.Text) & "','" & Organization & "','" & LicenseNumber & "')"

                        ' The return value is ignored. The outcome is judged only from txtMsg.
                        the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    Case "Update"
                        ' Rows are matched by the selected grid row's ID plus LicenseNumber and
                        ' global_sql, so a row must be selected. Organization_code and
                        ' LicenseNumber are not in the SET list and keep their stored values.
                        Sql = "update Vehicleinformation set Licenseplatenumber ='" & SqlText(Licenseplatenumber.Text) & "',Vehicletype ='" & SqlText(Vehicletype.Text) & "',Dateofregistration =" & Dateofregistration & ",Issuingdate =" & Issuingdate & ",Address ='" & SqlText(Address.Text) & "',Brandmodel ='" & SqlText(Brandmodel.Text) & "',Enginetype ='" & SqlText(Enginetype.Text) & "',Vehiclidentificationnumber ='" & SqlText(Vehiclidentificationnumber.Text) & "',Totalquality ='" & SqlText(Totalquality.Text) & "',Kerbmass ='" & SqlText(Kerbmass.Text) & "',Nuclearpassenger ='" & SqlText(Nuclearpassenger.Text) & "',Attn ='" & SqlText(TextBox8.Text) & "',Purchasingamount ='" & SqlText(TextBox9.Text) & "',DateOfPurchaseCar =" & Dateofpurchase & ",CarParameter ='" & SqlText(TextBox5.Text) & "',SubordinateUnits ='" & SqlText(TextBox1.Text) & "',OutlineDimensions ='" & SqlText(TextBox3.Text) & "',DetectionUnit_Code ='" & SqlText(TextBox_DetectionUnit_Code.Text) & "',DetectionUnit='" & SqlText(TextBox_DetectionUnit.Text) & "' Where ID = '" & VehicleinformationDataGrid.SelectedItem("ID").ToString & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql

                        the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    Case "Delete"
                        ' Uses the same key as the update, taken from the currently selected grid
                        ' row.
                        Sql = "Delete From  Vehicleinformation WHERE ID = '" & VehicleinformationDataGrid.SelectedItem("ID").ToString & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql
                        the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                End Select

        End Select


    End Sub

    ''' <summary>
    ''' Copies the picked date into the issuing-date box as yyyy-MM-dd, the form Data_Information
    ''' parses. CDate reads the picker text with the current culture; if that fails, the catch asks
    ''' for manual entry instead.
    ''' </summary>
    Private Sub DatePicker1_CalendarClosed(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles DatePicker1.CalendarClosed
        Try
            If Len(Trim(DatePicker1.Text)) > 0 Then

                text_Issuingdate.Text = Format(CDate(DatePicker1.Text), "yyyy-MM-dd")
                text_Issuingdate.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            text_Issuingdate.Focus()
        End Try

    End Sub

    ''' <summary>
    ''' Same copy for the registration-date box.
    ''' </summary>
    Private Sub DatePicker2_CalendarClosed(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles DatePicker2.CalendarClosed
        Try
            If Len(Trim(DatePicker2.Text)) > 0 Then

                text_Dateofregistration.Text = Format(CDate(DatePicker2.Text), "yyyy-MM-dd")
                text_Dateofregistration.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            text_Dateofregistration.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Same copy for the purchase-date box, TextBox7.
    ''' </summary>
    Private Sub DatePicker3_CalendarClosed(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles DatePicker3.CalendarClosed
        Try
            If Len(Trim(DatePicker3.Text)) > 0 Then

                TextBox7.Text = Format(CDate(DatePicker3.Text), "yyyy-MM-dd")
                TextBox7.Focus()
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
            TextBox7.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the form, the counter and the navigation buttons in step with the grid selection.
    ''' Every navigation button and every reload goes through here, because they only change
    ''' SelectedIndex. Exceptions are swallowed, so a failed conversion leaves the buttons as they
    ''' were.
    ''' </summary>
    Private Sub VehicleinformationDataGrid_SelectionChanged_1(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles VehicleinformationDataGrid.SelectionChanged
        Try

            If VehicleinformationDataGrid.Items.CurrentPosition > -1 Then
                ' Binding Grid_Main to the selected row view is what makes the edit fields show
                ' that record.
                Grid_Main.DataContext = VehicleinformationDataGrid.SelectedItem
                ' The counter is 1-based: index 0 shows 1, and the total is shown after a slash.
                TextBox_dq.Text = VehicleinformationDataGrid.SelectedIndex + 1
                TextBlock_zong.Text = "/" & VehicleinformationDataGrid.Items.Count.ToString

                If VehicleinformationDataGrid.Items.IsCurrentAfterLast = False Then
                    VehicleinformationDataGrid.ScrollIntoView(VehicleinformationDataGrid.SelectedValue)
                End If

            End If

            ' Example: with 5 rows, index 0 shows 1, so first and previous are off; index 4 shows
            ' 5, which matches the count, so last and next are off; anything in between enables
            ' all four.
            If CDbl(TextBox_dq.Text) = 1 Then
                button_last.IsEnabled = True
                button_first.IsEnabled = False
                Button_previous.IsEnabled = False
                button_next.IsEnabled = True
            ElseIf TextBox_dq.Text = VehicleinformationDataGrid.Items.Count.ToString Then
                button_last.IsEnabled = False
                button_first.IsEnabled = True
                Button_previous.IsEnabled = True
                button_next.IsEnabled = False
            Else
                button_last.IsEnabled = True
                button_first.IsEnabled = True
                Button_previous.IsEnabled = True
                button_next.IsEnabled = True
            End If

            ' With exactly one row, the counter is both first and last, so this overrides the
            ' branch above and disables all four buttons.
            If CDbl(TextBox_dq.Text) = 1 And VehicleinformationDataGrid.Items.Count = 1 Then
                button_last.IsEnabled = False
                button_first.IsEnabled = False
                Button_previous.IsEnabled = False
                button_next.IsEnabled = False
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' None of the four navigation handlers checks bounds itself. They rely on SelectionChanged
    ''' disabling the buttons at either end. An unloaded CLGL_Basic throws here and ends up in the
    ''' message box.
    ''' </summary>
    Private Sub button_first_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_first.Click
        Try
            If VehicleinformationDataGrid.Items.Count <> 0 And CLGL_Basic.Tables(0).Rows.Count <> 0 Then
                VehicleinformationDataGrid.SelectedIndex = 0
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Steps back one row; SelectionChanged then refreshes the form and counter.
    ''' </summary>
    Private Sub Button_previous_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_previous.Click
        Try
            If VehicleinformationDataGrid.Items.Count <> 0 And CLGL_Basic.Tables(0).Rows.Count <> 0 Then
                VehicleinformationDataGrid.SelectedIndex = VehicleinformationDataGrid.SelectedIndex - 1
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Steps forward one row, with the same SelectionChanged refresh.
    ''' </summary>
    Private Sub button_next_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_next.Click
        Try
            If VehicleinformationDataGrid.Items.Count <> 0 And CLGL_Basic.Tables(0).Rows.Count <> 0 Then
                VehicleinformationDataGrid.SelectedIndex = VehicleinformationDataGrid.SelectedIndex + 1
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Jumps to the last grid item, which after an add is the new local row.
    ''' </summary>
    Private Sub button_last_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_last.Click
        Try
            If VehicleinformationDataGrid.Items.Count <> 0 And CLGL_Basic.Tables(0).Rows.Count <> 0 Then
                VehicleinformationDataGrid.SelectedIndex = VehicleinformationDataGrid.Items.Count - 1
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Starts an add by appending a blank row to the local table and selecting it. Nothing reaches
    ''' the database until Save runs. Cancel removes the row again by deleting the table's last row,
    ''' so the new row must stay last.
    ''' </summary>
    Private Sub button_AddNew_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_AddNew.Click
        Me.Cursor = Cursors.Arrow
        Me.Cursor = Cursors.Wait
        ' Needs CLGL_Basic to already hold the table loaded by the Select in Window_Loaded.
        Dim newrow = CLGL_Basic.Tables(0).NewRow
        ' Placeholder ID only. For example, with 3 rows the new row gets ID 4 and index 3. The
        ' insert statement does not send ID.
        newrow.Item("ID") = VehicleinformationDataGrid.Items.Count + 1
        newrow.Item("DetectionUnit") = DetectionUnit
        newrow.Item("DetectionUnit_Code") = DetectionUnit_Code
        CLGL_Basic.Tables(0).Rows.Add(newrow)
        ' Selecting the appended row raises SelectionChanged, which binds the edit fields to it.
        VehicleinformationDataGrid.SelectedIndex = VehicleinformationDataGrid.Items.Count - 1
        isaddoredit = 1
        Is_Edit(WrapPanel1, True)
        ' The unit boxes are also set directly, because the insert reads them from these text
        ' boxes rather than from the row.
        TextBox_DetectionUnit_Code.Text = DetectionUnit_Code
        TextBox_DetectionUnit.Text = DetectionUnit
        Button_IsEnable(False)
        Me.Cursor = Cursors.Arrow

    End Sub

    ''' <summary>
    ''' Only toggles whether the grid accepts clicks. It is used after a delete to make the grid
    ''' clickable again.
    ''' </summary>
    Private Sub is_edit1(ByVal isedit1 As Boolean)
        Me.Cursor = Cursors.Wait
        VehicleinformationDataGrid.IsHitTestVisible = Not isedit1
        Me.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' True gives browse mode and False gives edit mode. A1 gets the full set, with save and cancel
    ''' as the inverse of the others. B2 and C3 always keep add, edit, save, cancel and delete off,
    ''' and only exit, navigation and grid clicks follow the flag. Any other mode value changes no
    ''' button.
    ''' </summary>
    Private Sub Button_IsEnable(ByRef Other_isenable As Boolean)

        Select Case SYS_IsRegister.AuthorizeMode
            Case "A1"
                button_AddNew.IsEnabled = Other_isenable
                button_edit.IsEnabled = Other_isenable
                button_save.IsEnabled = Not Other_isenable
                button_cancel.IsEnabled = Not Other_isenable
                Button_exit.IsEnabled = Other_isenable
                button_dele.IsEnabled = Other_isenable
                VehicleinformationDataGrid.IsHitTestVisible = Other_isenable

                button_first.IsEnabled = Other_isenable
                Button_previous.IsEnabled = Other_isenable
                button_next.IsEnabled = Other_isenable
                button_last.IsEnabled = Other_isenable

                ' At record 1, first and previous are forced off here. The last-record case is
                ' handled only by SelectionChanged.
                TextBox_dq.IsReadOnly = True
                If TextBox_dq.Text = "1" Then
                    button_first.IsEnabled = False
                    Button_previous.IsEnabled = False
                End If

            Case "B2", "C3"
                button_AddNew.IsEnabled = False
                button_edit.IsEnabled = False
                button_save.IsEnabled = False
                button_cancel.IsEnabled = False
                Button_exit.IsEnabled = Other_isenable
                button_dele.IsEnabled = False
                VehicleinformationDataGrid.IsHitTestVisible = Other_isenable

                button_first.IsEnabled = Other_isenable
                Button_previous.IsEnabled = Other_isenable
                button_next.IsEnabled = Other_isenable
                button_last.IsEnabled = Other_isenable

                TextBox_dq.IsReadOnly = True
                If TextBox_dq.Text = "1" Then
                    button_first.IsEnabled = False
                    Button_previous.IsEnabled = False
                End If
        End Select


    End Sub

    ''' <summary>
    ''' Checks the required fields in order and stops at the first empty one. It then runs Insert or
    ''' Update depending on isaddoredit. Only an exact success text in txtMsg takes the page back to
    ''' browse mode. On failure the page stays in edit mode so the user can correct the input.
    ''' Finally restores the cursor on every exit path.
    ''' </summary>
    Private Sub button_save_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_save.Click
        Try
            Me.Cursor = Cursors.Wait
            If Licenseplatenumber.Text = "" Then
                MsgBox("车牌号不能为空！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            If Enginetype.Text = "" Then
                MsgBox("发动机型号不能为空！", MsgBoxStyle.Information, "提示")
                Enginetype.Focus()
                Exit Sub
            End If
            If Vehiclidentificationnumber.Text = "" Then
                MsgBox("车辆识别代号！", MsgBoxStyle.Information, "提示")
                Vehiclidentificationnumber.Focus()
                Exit Sub
            End If
            If Vehicletype.Text = "" Then
                MsgBox("车辆类型不能为空！", MsgBoxStyle.Information, "提示")
                Vehicletype.Focus()
                Exit Sub
            End If

            ' Clearing txtMsg first stops a success text left over from an earlier call from
            ' counting for this save.
            txtMsg = ""
            ' isaddoredit holds "1" or "2" here, and VB converts it for the numeric comparison.
            ' Save is only enabled after add or edit has set it.
            If isaddoredit = 1 Then Data_Information("VehicleinFormation", "Insert")
            If isaddoredit = 2 Then Data_Information("VehicleinFormation", "Update")
            ExplicitUpdate(WrapPanel1)

            If txtMsg = "执行成功！" Then
                isaddoredit = ""
                Is_Edit(WrapPanel1, False)
                Button_IsEnable(True)
                ' Reloading replaces the local placeholder row with the stored rows and selects
                ' row 0.
                Data_Information("VehicleinFormation", "Select")
                MsgBox("保存成功！", MsgBoxStyle.Information, "提示")
                Me.Cursor = Cursors.Arrow
            Else
                MsgBox("保存失败！", MsgBoxStyle.Information, "提示")
            End If

        Catch ex As Exception
            MsgBox("保存失败！", MsgBoxStyle.Critical, "提示")
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' In add mode, deletes the table's last row, which is the one button_AddNew_Click appended. A
    ''' row that was only added is removed from the table outright. In edit mode, clearing and
    ''' resetting DataContext forces the fields to re-read the selected row.
    ''' </summary>
    Private Sub button_cancel_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_cancel.Click
        If isaddoredit = "1" Then
            CLGL_Basic.Tables(0).Rows(CLGL_Basic.Tables(0).Rows.Count - 1).Delete()
        End If
        If isaddoredit = "2" Then
            Grid_Main.DataContext = Nothing
            Grid_Main.DataContext = VehicleinformationDataGrid.SelectedItem
        End If
        isaddoredit = ""
        Button_IsEnable(True)
        Is_Edit(WrapPanel1, False)

    End Sub

    ''' <summary>
    ''' Runs only after a Yes answer and only when the grid has a current item, because the delete
    ''' statement reads the selected row's ID. It then reloads. is_edit1(False) runs whatever the
    ''' answer, leaving the grid clickable.
    ''' </summary>
    Private Sub button_dele_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_dele.Click
        If MsgBox("真的要删除这条记录吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示") = MsgBoxResult.Yes Then '如果点击确认
            If VehicleinformationDataGrid.Items.CurrentPosition > -1 Then
                Grid_Main.DataContext = CLGL_Basic.Tables(0).DefaultView
                VehicleinformationDataGrid.ItemsSource = CLGL_Basic.Tables(0).DefaultView
                Data_Information("VehicleinFormation", "Delete")
                Data_Information("VehicleinFormation", "Select")
            End If

        End If
        is_edit1(False)
    End Sub

    ''' <summary>
    ''' Only changes mode and buttons. The update statement is built later, when Save is clicked.
    ''' </summary>
    Private Sub button_edit_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_edit.Click
        isaddoredit = 2
        Is_Edit(WrapPanel1, True)
        Button_IsEnable(False)
    End Sub


    ''' <summary>
    ''' Closes through the shared Page_Close of Page_FZBG_Main rather than through this page itself.
    ''' </summary>
    Private Sub Button_exit_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_exit.Click
        Page_FZBG_Main.Page_Close.Close()
    End Sub

    ''' <summary>
    ''' The three radio buttons offer three views of the same GPS service: the embedded browser
    ''' here, the system browser, or a local client program.
    ''' </summary>
    Private Sub RadioButton_Web_N_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_Web_N.Click

        Try
            If RadioButton_Web_N.IsChecked Then
                Me.Cursor = Cursors.Wait
                WebBrowser1.Navigate("http://gps.vehicle-platform.example:8080/")
                Me.Cursor = Cursors.Arrow
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("网页加载时出现异常错误！" & vbCr & "错误原因：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try


    End Sub
    Private Sub RadioButton_Web_M_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_Web_M.Click
        Try
            If RadioButton_Web_M.IsChecked Then
                Me.Cursor = Cursors.Wait
                ' Passing a web address to Process.Start lets the shell open it in the default
                ' browser instead of the embedded one.
                Process.Start("http://gps.vehicle-platform.example:8080/")
                Me.Cursor = Cursors.Arrow
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("网站无法加载，错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

    Private Sub RadioButton_Form_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_Form.Click
        Try
            If RadioButton_Form.IsChecked Then
                Me.Cursor = Cursors.Wait
                ' The client path is built from the application's base directory, so it does not
                ' depend on the current working directory. A missing file raises an exception,
                ' which shows the message below.
                Process.Start(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tool\CarGPS_Client\GPS_Client.exe"))
                Me.Cursor = Cursors.Arrow
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("文件不存在，该文件可能被删除！" & vbCr & "错误原因：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Checked makes the page as wide as the main window's frame currently is. Unchecked returns it
    ''' to the fixed width of 1012.
    ''' </summary>
    Private Sub CheckBox1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles CheckBox1.Click

        If CheckBox1.IsChecked Then
            Me.Width = LoadWindow.Frame1.ActualWidth
        Else
            Me.Width = 1012.0
        End If
    End Sub
End Class
