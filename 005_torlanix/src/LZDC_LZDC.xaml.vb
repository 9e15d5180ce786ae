' Runs a record-editing page with three sections. Each section pairs a data grid and a form panel
' with its own add, edit, save, cancel, delete and first/previous/next/last buttons. All three
' sections read and write the same LZDC_Basic.Tables(0) and share the isaddoredit flag: "1" means
' a new row is pending, "2" means the current row is being edited, and "" means idle. An add or
' edit button sets the flag and disables the other sections' kcjl, dcfx or lzls controls; save or
' cancel clears the flag and enables all three again. Data moves through
' Data_Information("FL_LZDC", operation) with operation names such as Insert_kcjl or Select_lzls,
' and the map buttons copy coordinates into shared GPS fields before calling Load_GPSInfo.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class Page_LZDC_LZDC
    Inherits Page

    ''''''''''''''''''''''''''''''''''''''检查记录''''''''''''''''''''''''''''''''''''''''
    Private Sub button_edit_Click(sender As Object, e As RoutedEventArgs) Handles button_edit.Click

        ' Edit mode for the first section: the flag stays "2" until save or cancel, and only kcjl
        ' stays enabled, so the other sections, which read the same flag, cannot be used during
        ' the edit.
        isaddoredit = "2"
        kcjl.IsEnabled = True
        dcfx.IsEnabled = False
        lzls.IsEnabled = False
        ' Save and cancel undo this pair with Is_Edit(..., False) and Button_IsEnable(True).
        Is_Edit(WrapPanel34, True)
        Button_IsEnable(False)

    End Sub
    ''保存
    Private Sub button_save_Click(sender As Object, e As RoutedEventArgs) Handles button_save.Click


        Me.Cursor = Cursors.Wait

        If isaddoredit = 1 Then

        End If

        If isaddoredit = 2 Then

        End If


        ' The detection unit code and name from SYS_DBConnection overwrite the form before the
        ' bindings are pushed, so every saved row carries the current unit whatever was typed.
        TextBox_DetectionCode.Text = SYS_DBConnection.DetectionUnit_Code
        TextBox_Detection.Text = SYS_DBConnection.DetectionUnit
        ' The four coordinate combo boxes have their Text bindings pushed one by one, before the
        ' panel-wide update below.
        ComboBox_gps_e.GetBindingExpression(ComboBox.TextProperty).UpdateSource()
        ComboBox_gps_n.GetBindingExpression(ComboBox.TextProperty).UpdateSource()
        ComboBox_gpse.GetBindingExpression(ComboBox.TextProperty).UpdateSource()
        ComboBox_gpsn.GetBindingExpression(ComboBox.TextProperty).UpdateSource()


        ' The panel's bindings are pushed after the unit fields are filled and before
        ' Data_Information runs, so the row holds the form's values when it is inserted or
        ' updated.
        Call ExplicitUpdate(WrapPanel34)

        ' Mode 1 inserts the pending row and mode 2 updates the current one; the form is then
        ' locked and the success message shown in either case.
        If isaddoredit = 1 Then
            Data_Information("FL_LZDC", "Insert_kcjl")
        End If

        If isaddoredit = 2 Then
            Data_Information("FL_LZDC", "Updatet_kcjl")
        End If

        ' Clearing the flag and locking the form returns the page to idle, and enabling all three
        ' section controls lets any section start its own add or edit.
        isaddoredit = ""
        Is_Edit(WrapPanel34, False)
        is_edit1(False)
        Button_IsEnable(True)
        kcjl.IsEnabled = True
        dcfx.IsEnabled = True
        lzls.IsEnabled = True


        MsgBox("保存成功！", MsgBoxStyle.Information, "提示")


        Me.Cursor = Cursors.Arrow

    End Sub
    ''取消
    Private Sub button_cancel_Click(sender As Object, e As RoutedEventArgs) Handles button_cancel.Click


        ''新增
        If isaddoredit = "1" Then
            ' Cancelling an add deletes the last row of Tables(0), so it relies on the pending row
            ' being the last one added; with 5 rows it deletes Rows(4).
            LZDC_Basic.Tables(0).Rows(LZDC_Basic.Tables(0).Rows.Count - 1).Delete()
        End If

        ''修改
        If isaddoredit = "2" Then
            ' Setting DataContext to Nothing and then back to the selected item makes every
            ' binding in the panel reread the row, so values typed during the edit but not pushed
            ' to the row vanish from the form.
            WrapPanel34.DataContext = Nothing
            WrapPanel34.DataContext = FL_LZDCDataGrid.SelectedItem
        End If

        isaddoredit = ""


        ''按钮状态
        Button_IsEnable(True)

        Is_Edit(WrapPanel34, False)
        is_edit1(False)
        kcjl.IsEnabled = True
        dcfx.IsEnabled = True
        lzls.IsEnabled = True


    End Sub
    ''删除
    Private Sub button_dele_Click(sender As Object, e As RoutedEventArgs) Handles button_dele.Click


        ' Nothing is deleted unless the user confirms and the grid has a current item; Select_kcjl
        ' runs right after Delete_kcjl.
        If MsgBox("真的要删除这条记录吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then

            If FL_LZDCDataGrid.Items.CurrentPosition > -1 Then

                Data_Information("FL_LZDC", "Delete_kcjl")
                Data_Information("FL_LZDC", "Select_kcjl")

            End If

        End If

        ' The form is locked again whether or not anything was deleted.
        Is_Edit(WrapPanel34, False)


    End Sub
    ''第一条
    Private Sub button_first_Click(sender As Object, e As RoutedEventArgs) Handles button_first.Click
        Try
            ' Both the grid and the table must have rows; And evaluates both sides, and any
            ' exception is shown in a message box titled with SYS_IsRegister.SoftWare_Name.
            If FL_LZDCDataGrid.Items.Count <> 0 And LZDC_Basic.Tables(0).Rows.Count <> 0 Then
                FL_LZDCDataGrid.SelectedIndex = 0
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''上一条
    Private Sub Button_previous_Click(sender As Object, e As RoutedEventArgs) Handles Button_previous.Click
        Try
            If FL_LZDCDataGrid.Items.Count <> 0 And LZDC_Basic.Tables(0).Rows.Count <> 0 Then
                ' On the first row this sets SelectedIndex to -1, which in WPF clears the
                ' selection rather than wrapping to the end.
                FL_LZDCDataGrid.SelectedIndex = FL_LZDCDataGrid.SelectedIndex - 1
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''下一条
    Private Sub button_next_Click(sender As Object, e As RoutedEventArgs) Handles button_next.Click
        Try
            If FL_LZDCDataGrid.Items.Count <> 0 And LZDC_Basic.Tables(0).Rows.Count <> 0 Then
                ' With no selection (index -1) this moves to the first row, since -1 + 1 = 0.
                FL_LZDCDataGrid.SelectedIndex = FL_LZDCDataGrid.SelectedIndex + 1
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''最后一条
    Private Sub button_last_Click(sender As Object, e As RoutedEventArgs) Handles button_last.Click
        Try
            If FL_LZDCDataGrid.Items.Count <> 0 And LZDC_Basic.Tables(0).Rows.Count <> 0 Then
                ' Items.Count - 1 is the last index, e.g. 8 for 9 rows.
                FL_LZDCDataGrid.SelectedIndex = FL_LZDCDataGrid.Items.Count - 1
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''''''''''''''''''''''''''''''''''''''检查发现''''''''''''''''''''''''''''''''''''''''
    ''新增
    Private Sub button_AddNew1_Click(sender As Object, e As RoutedEventArgs) Handles button_AddNew1.Click

        Me.Cursor = Cursors.Wait

        isaddoredit = "1"

        kcjl.IsEnabled = False
        dcfx.IsEnabled = True
        lzls.IsEnabled = False

        Is_Edit(WrapPanel2, True)

        Dim dr As DataRow = LZDC_Basic.Tables(0).NewRow()

        ' SerialNumber is the table's row count plus one, e.g. 7 when 6 rows exist; the unit code
        ' comes from SYS_DBConnection.
        dr.Item("SerialNumber") = LZDC_Basic.Tables(0).Rows.Count + 1
        dr.Item("DetectionUnit_Code") = SYS_DBConnection.DetectionUnit_Code

        LZDC_Basic.Tables(0).Rows.Add(dr)
        ' Selecting the last grid item after Rows.Add targets the new row; cancel later deletes
        ' the table's last row, so both steps depend on the new row being at the end.
        FL_LZDCDataGrid1.SelectedIndex = FL_LZDCDataGrid1.Items.Count - 1

        ' is_edit2(True) and Button_IsEnable1(False) put the second section into edit state; save
        ' and cancel call them back with False and True.
        is_edit2(True)
        Button_IsEnable1(False)
        Me.Cursor = Cursors.Arrow

    End Sub
    ''修改
    Private Sub button_edit1_Click(sender As Object, e As RoutedEventArgs) Handles button_edit1.Click

        ' Edit mode for the second section leaves only dcfx enabled until save or cancel.
        isaddoredit = "2"
        kcjl.IsEnabled = False
        dcfx.IsEnabled = True
        lzls.IsEnabled = False
        Is_Edit(WrapPanel2, True)
        Button_IsEnable1(False)

    End Sub
    ''保存
    Private Sub button_save1_Click(sender As Object, e As RoutedEventArgs) Handles button_save1.Click

        Me.Cursor = Cursors.Wait
        ' This save re-enables the three section controls at its start, where the first section's
        ' save does it at the end.
        kcjl.IsEnabled = True
        dcfx.IsEnabled = True
        lzls.IsEnabled = True

        ' The unit code and name overwrite the form first, and only the gpse/gpsn combo boxes are
        ' pushed individually before ExplicitUpdate(WrapPanel2).
        TextBox_DetectionCode1.Text = SYS_DBConnection.DetectionUnit_Code
        TextBox_Detection1.Text = SYS_DBConnection.DetectionUnit
        ComboBox_gpse.GetBindingExpression(ComboBox.TextProperty).UpdateSource()
        ComboBox_gpsn.GetBindingExpression(ComboBox.TextProperty).UpdateSource()

        ExplicitUpdate(WrapPanel2)

        ' Insert_dcfx runs for a pending new row and Update_dcfx for an edited one; the flag is
        ' cleared afterwards in both cases.
        If isaddoredit = 1 Then
            Data_Information("FL_LZDC", "Insert_dcfx")
        End If

        If isaddoredit = 2 Then
            Data_Information("FL_LZDC", "Update_dcfx")
        End If

        isaddoredit = ""
        Is_Edit(WrapPanel2, False)
        is_edit2(False)
        Button_IsEnable1(True)

        MsgBox("保存成功！", MsgBoxStyle.Information, "提示")

        Me.Cursor = Cursors.Arrow

    End Sub
    ''取消
    Private Sub button_cancel1_Click(sender As Object, e As RoutedEventArgs) Handles button_cancel1.Click


        ''新增
        If isaddoredit = "1" Then
            ' The pending row added by button_AddNew1 is the last row of Tables(0), so that row is
            ' deleted.
            LZDC_Basic.Tables(0).Rows(LZDC_Basic.Tables(0).Rows.Count - 1).Delete()
        End If

        ''修改
        If isaddoredit = "2" Then
            ' Rebinding the panel to the selected item rereads the row and drops edits not yet
            ' pushed to it.
            WrapPanel2.DataContext = Nothing
            WrapPanel2.DataContext = FL_LZDCDataGrid1.SelectedItem
        End If

        isaddoredit = ""


        ''按钮状态
        kcjl.IsEnabled = True
        dcfx.IsEnabled = True
        lzls.IsEnabled = True

        Is_Edit(WrapPanel2, False)
        is_edit2(False)
        Button_IsEnable1(True)

    End Sub
    ''删除
    Private Sub button_dele1_Click(sender As Object, e As RoutedEventArgs) Handles button_dele1.Click

        ' After Delete_dcfx and Select_dcfx, the panel and the grid are both pointed at
        ' Tables(0).DefaultView again, so they show the table as it now stands.
        If MsgBox("真的要删除这条记录吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then

            If FL_LZDCDataGrid1.Items.CurrentPosition > -1 Then

                Data_Information("FL_LZDC", "Delete_dcfx")
                Data_Information("FL_LZDC", "Select_dcfx")
                WrapPanel2.DataContext = LZDC_Basic.Tables(0).DefaultView
                FL_LZDCDataGrid1.ItemsSource = LZDC_Basic.Tables(0).DefaultView

            End If

        End If

        ' The form is locked whether or not a row was deleted.
        Is_Edit(WrapPanel2, False)

    End Sub
    ''第一条
    Private Sub button_first1_Click(sender As Object, e As RoutedEventArgs) Handles button_first1.Click
        Try
            If FL_LZDCDataGrid1.Items.Count <> 0 And LZDC_Basic.Tables(0).Rows.Count <> 0 Then
                FL_LZDCDataGrid1.SelectedIndex = 0
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''上一条
    Private Sub Button_previous1_Click(sender As Object, e As RoutedEventArgs) Handles Button_previous1.Click
        Try
            If FL_LZDCDataGrid1.Items.Count <> 0 And LZDC_Basic.Tables(0).Rows.Count <> 0 Then
                ' The SelectionChanged handler disables this button on the first row, so the
                ' enabled button does not normally reach index -1.
                FL_LZDCDataGrid1.SelectedIndex = FL_LZDCDataGrid1.SelectedIndex - 1
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''下一条
    Private Sub button_next1_Click(sender As Object, e As RoutedEventArgs) Handles button_next1.Click
        Try
            If FL_LZDCDataGrid1.Items.Count <> 0 And LZDC_Basic.Tables(0).Rows.Count <> 0 Then
                ' On the last row the SelectionChanged handler disables this button.
                FL_LZDCDataGrid1.SelectedIndex = FL_LZDCDataGrid1.SelectedIndex + 1
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''最后一条
    Private Sub button_last1_Click(sender As Object, e As RoutedEventArgs) Handles button_last1.Click
        Try
            If FL_LZDCDataGrid1.Items.Count <> 0 And LZDC_Basic.Tables(0).Rows.Count <> 0 Then
                FL_LZDCDataGrid1.SelectedIndex = FL_LZDCDataGrid1.Items.Count - 1
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''切换事件
    Private Sub FL_LZDCDataGrid1_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles FL_LZDCDataGrid1.SelectionChanged
        Try
            ' Shows the 1-based position and the total; index 2 of 7 rows gives "3" and "/7".
            ' Scrolling is skipped when the current item is past the end.
            If FL_LZDCDataGrid1.Items.CurrentPosition > -1 Then
                TextBox4.Text = FL_LZDCDataGrid1.SelectedIndex + 1
                TextBlock9.Text = "/" & FL_LZDCDataGrid1.Items.Count.ToString
                If Not FL_LZDCDataGrid1.Items.IsCurrentAfterLast Then
                    FL_LZDCDataGrid1.ScrollIntoView(FL_LZDCDataGrid1.SelectedValue)

                End If


            End If

            ' The button states follow the displayed position: "1" turns first and previous off, a
            ' value equal to Items.Count turns last and next off, and any other value turns all
            ' four on.
            If TextBox4.Text = "1" Then
                button_last1.IsEnabled = True
                button_first1.IsEnabled = False
                Button_previous1.IsEnabled = False
                button_next1.IsEnabled = True

            Else
                ' Because this reads TextBox4, a selection change with no current item keeps the
                ' earlier position text and the states worked out from it.
                If TextBox4.Text = FL_LZDCDataGrid1.Items.Count.ToString Then
                    button_last1.IsEnabled = False
                    button_first1.IsEnabled = True
                    Button_previous1.IsEnabled = True
                    button_next1.IsEnabled = False
                Else
                    button_last1.IsEnabled = True
                    button_first1.IsEnabled = True
                    Button_previous1.IsEnabled = True
                    button_next1.IsEnabled = True
                End If

            End If

            ' A single row matches the "1" case above, which leaves last and next on, so this last
            ' check turns all four off; with 1 row, position 1 equals Items.Count 1.
            If TextBox4.Text = 1 And FL_LZDCDataGrid1.Items.Count = 1 Then
                button_last1.IsEnabled = False
                button_first1.IsEnabled = False
                Button_previous1.IsEnabled = False
                button_next1.IsEnabled = False
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''''''''''''''''''''''''''''''''''''篱笆考核''''''''''''''''''''''''''''''''''''''
    ''新增
    Private Sub button_AddNew2_Click(sender As Object, e As RoutedEventArgs) Handles button_AddNew2.Click


        Me.Cursor = Cursors.Wait
        ' Add for the third section uses the same row setup as the second, but sets the flag and
        ' unlocks the form before the row is created, and only lzls stays enabled.
        isaddoredit = "1"
        Is_Edit(WrapPanel1, True)

        Dim dr As DataRow = LZDC_Basic.Tables(0).NewRow()

        dr.Item("SerialNumber") = LZDC_Basic.Tables(0).Rows.Count + 1
        dr.Item("DetectionUnit_Code") = SYS_DBConnection.DetectionUnit_Code

        LZDC_Basic.Tables(0).Rows.Add(dr)
        ' As in the other sections, cancel deletes the table's last row, which is this newly added
        ' one.
        FL_LZDCDataGrid2.SelectedIndex = FL_LZDCDataGrid2.Items.Count - 1

        kcjl.IsEnabled = False
        dcfx.IsEnabled = False
        lzls.IsEnabled = True
        is_edit3(True)
        Button_IsEnable2(False)
        Me.Cursor = Cursors.Arrow

    End Sub
    ''修改
    Private Sub button_edit2_Click(sender As Object, e As RoutedEventArgs) Handles button_edit2.Click


        ' Edit mode for the third section leaves only lzls enabled until save or cancel.
        isaddoredit = "2"

        Is_Edit(WrapPanel1, True)
        kcjl.IsEnabled = False
        dcfx.IsEnabled = False
        lzls.IsEnabled = True
        Button_IsEnable2(False)

    End Sub
    ''保存
    Private Sub button_save2_Click(sender As Object, e As RoutedEventArgs) Handles button_save2.Click


        Me.Cursor = Cursors.Wait

        If isaddoredit = 1 Then
        End If

        If isaddoredit = 2 Then
        End If

        ' Unlike the other two saves, no combo box binding is pushed individually; only the unit
        ' fields are filled before ExplicitUpdate(WrapPanel1).
        TextBox_DetectionCode2.Text = SYS_DBConnection.DetectionUnit_Code
        TextBox_Detection2.Text = SYS_DBConnection.DetectionUnit
        ExplicitUpdate(WrapPanel1)

        ' Insert_lzls for a pending new row, Update_lzls for an edited one.
        If isaddoredit = 1 Then

            Data_Information("FL_LZDC", "Insert_lzls")

        End If

        If isaddoredit = 2 Then

            Data_Information("FL_LZDC", "Update_lzls")


        End If

        isaddoredit = ""
        kcjl.IsEnabled = True
        dcfx.IsEnabled = True
        lzls.IsEnabled = True
        Is_Edit(WrapPanel1, False)
        is_edit3(False)
        Button_IsEnable2(True)
        ' Only this section runs a Select call after saving, once the flag is cleared and the form
        ' is locked.
        Data_Information("FL_LZDC", "Select_lzls")
        MsgBox("保存成功！", MsgBoxStyle.Information, "提示")

        Me.Cursor = Cursors.Arrow


    End Sub
    ''取消
    Private Sub button_cancel2_Click(sender As Object, e As RoutedEventArgs) Handles button_cancel2.Click
        ' An added row is removed; otherwise only the mode and the button states are reset here,
        ' and the form is left bound to the current row.
        If isaddoredit = "1" Then
            LZDC_Basic.Tables(0).Rows(LZDC_Basic.Tables(0).Rows.Count - 1).Delete()
        End If
        isaddoredit = ""
        kcjl.IsEnabled = True
        dcfx.IsEnabled = True
        lzls.IsEnabled = True
        Button_IsEnable2(True)
        Is_Edit(WrapPanel1, False)
        is_edit3(False)
    End Sub
    ''删除
    Private Sub button_dele2_Click(sender As Object, e As RoutedEventArgs) Handles button_dele2.Click
        ' Deletion follows the second section: confirm, check the current item, delete, run
        ' Select_lzls, then point the panel and grid at the table's DefaultView again.
        If MsgBox("真的要删除这条记录吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then

            If FL_LZDCDataGrid2.Items.CurrentPosition > -1 Then

                Data_Information("FL_LZDC", "Delete_lzls")
                Data_Information("FL_LZDC", "Select_lzls")
                WrapPanel1.DataContext = LZDC_Basic.Tables(0).DefaultView
                FL_LZDCDataGrid2.ItemsSource = LZDC_Basic.Tables(0).DefaultView

            End If


        End If

        ' The form is locked whether or not a row was deleted.
        Is_Edit(WrapPanel1, False)

    End Sub
    ''第一条
    Private Sub button_first2_Click(sender As Object, e As RoutedEventArgs) Handles button_first2.Click
        Try
            If FL_LZDCDataGrid2.Items.Count <> 0 And LZDC_Basic.Tables(0).Rows.Count <> 0 Then
                FL_LZDCDataGrid2.SelectedIndex = 0
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''上一条
    Private Sub Button_previous2_Click(sender As Object, e As RoutedEventArgs) Handles Button_previous2.Click
        Try
            If FL_LZDCDataGrid2.Items.Count <> 0 And LZDC_Basic.Tables(0).Rows.Count <> 0 Then
                ' On the first row this gives -1, but the SelectionChanged handler below disables
                ' the button there.
                FL_LZDCDataGrid2.SelectedIndex = FL_LZDCDataGrid2.SelectedIndex - 1
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''下一条
    Private Sub button_next2_Click(sender As Object, e As RoutedEventArgs) Handles button_next2.Click
        Try
            If FL_LZDCDataGrid2.Items.Count <> 0 And LZDC_Basic.Tables(0).Rows.Count <> 0 Then
                FL_LZDCDataGrid2.SelectedIndex = FL_LZDCDataGrid2.SelectedIndex + 1
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''最后一条
    Private Sub button_last2_Click(sender As Object, e As RoutedEventArgs) Handles button_last2.Click
        Try
            If FL_LZDCDataGrid2.Items.Count <> 0 And LZDC_Basic.Tables(0).Rows.Count <> 0 Then
                FL_LZDCDataGrid2.SelectedIndex = FL_LZDCDataGrid2.Items.Count - 1
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''切换事件
    Private Sub FL_LZDCDataGrid2_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles FL_LZDCDataGrid2.SelectionChanged
        ' Uses the same position and button-state logic as FL_LZDCDataGrid1_SelectionChanged, but
        ' without a Try block, so exceptions are not handled in this method.
        If FL_LZDCDataGrid2.Items.CurrentPosition > -1 Then
            TextBox74.Text = FL_LZDCDataGrid2.SelectedIndex + 1
            TextBlock91.Text = "/" & FL_LZDCDataGrid2.Items.Count.ToString
            If Not FL_LZDCDataGrid2.Items.IsCurrentAfterLast Then
                FL_LZDCDataGrid2.ScrollIntoView(FL_LZDCDataGrid2.SelectedValue)

            End If

        End If

        If TextBox74.Text = "1" Then
            button_last2.IsEnabled = True
            button_first2.IsEnabled = False
            Button_previous2.IsEnabled = False
            button_next2.IsEnabled = True

        Else
            If TextBox74.Text = FL_LZDCDataGrid2.Items.Count.ToString Then
                button_last2.IsEnabled = False
                button_first2.IsEnabled = True
                Button_previous2.IsEnabled = True
                button_next2.IsEnabled = False
            Else
                button_last2.IsEnabled = True
                button_first2.IsEnabled = True
                Button_previous2.IsEnabled = True
                button_next2.IsEnabled = True
            End If

        End If

        ' With exactly one row, all four navigation buttons are turned off.
        If TextBox74.Text = 1 And FL_LZDCDataGrid2.Items.Count = 1 Then
            button_last2.IsEnabled = False
            button_first2.IsEnabled = False
            Button_previous2.IsEnabled = False
            button_next2.IsEnabled = False
        End If



    End Sub


    ''' <summary>
    ''' Opens the map for the first section's coordinates.
    ''' </summary>
    Private Sub Button_Maps_Click(sender As Object, e As RoutedEventArgs) Handles Button_Maps.Click
        ' GPS_N, GPS_E and GPS_Unitname are shared fields set just before Load_GPSInfo, so they
        ' carry the coordinates and the unit name into that call.
        GPS_N = ComboBox_gps_n.Text
        GPS_E = ComboBox_gps_e.Text
        GPS_Unitname = TextBox99.Text
        ' Or evaluates every test; empty text or non-numeric text such as "abc" blocks the map,
        ' while a value such as "30.5" passes IsNumeric.
        If GPS_N = "" Or GPS_E = "" Or Not IsNumeric(GPS_N) Or Not IsNumeric(GPS_E) Then
            MsgBox("该单位没有地理信息或地理信息不正确，不能调用电子地图！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        Load_GPSInfo()
    End Sub

    ''' <summary>
    ''' Runs the same check on the second section's gpsn/gpse boxes and TextBox5, inside a Try so
    ''' that errors from Load_GPSInfo appear in a message box.
    ''' </summary>
    Private Sub Button_Maps1_Click(sender As Object, e As RoutedEventArgs) Handles Button_Maps1.Click
        Try
            GPS_N = ComboBox_gpsn.Text
            GPS_E = ComboBox_gpse.Text
            GPS_Unitname = TextBox5.Text
            If GPS_N = "" Or GPS_E = "" Or Not IsNumeric(GPS_N) Or Not IsNumeric(GPS_E) Then
                MsgBox("该单位没有地理信息或地理信息不正确，不能调用电子地图！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            Load_GPSInfo()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub
End Class
