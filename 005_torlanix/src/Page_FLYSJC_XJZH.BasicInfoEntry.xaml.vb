Partial Public Class Page_FLYSJC_XJZH
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' A blank or all-space combo text leaves the text box alone. Any other text replaces the box's
    ''' contents and moves focus there. The next five DropDownClosed handlers follow the same
    ''' pattern, each with its own pair of controls.
    ''' </summary>
    Private Sub ComboBox_ProtectionGrade_DropDownClosed(sender As System.Object, e As System.EventArgs) Handles ComboBox_ProtectionGrade.DropDownClosed
        Try
            If Len(Trim(ComboBox_ProtectionGrade.Text)) > 0 Then
                TextBox_ProtectionGrade.Text = ComboBox_ProtectionGrade.Text
                TextBox_ProtectionGrade.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_DangerNotice_DropDownClosed(sender As System.Object, e As System.EventArgs) Handles ComboBox_DangerNotice.DropDownClosed
        Try

            If Len(Trim(ComboBox_DangerNotice.Text)) > 0 Then
                TextBox_DangerNotice.Text = ComboBox_DangerNotice.Text
                TextBox_DangerNotice.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_FJ_number_DropDownClosed(sender As System.Object, e As System.EventArgs) Handles ComboBox_FJ_number.DropDownClosed
        Try
            If Len(Trim(ComboBox_FJ_number.Text)) > 0 Then
                TextBox_FJ_number.Text = ComboBox_FJ_number.Text
                TextBox_FJ_number.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_TestResult_DropDownClosed(sender As System.Object, e As System.EventArgs) Handles ComboBox_TestResult.DropDownClosed
        Try
            If Len(Trim(ComboBox_TestResult.Text)) > 0 Then
                TextBox_TestResult.Text = ComboBox_TestResult.Text
                TextBox_TestResult.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_TestNature_DropDownClosed(sender As System.Object, e As System.EventArgs) Handles ComboBox_TestNature.DropDownClosed
        Try
            If Len(Trim(ComboBox_TestNature.Text)) > 0 Then
                TextBox_TestNature.Text = ComboBox_TestNature.Text
                TextBox_TestNature.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_WeatherState_DropDownClosed(sender As System.Object, e As System.EventArgs) Handles ComboBox_WeatherState.DropDownClosed
        Try
            If Len(Trim(ComboBox_WeatherState.Text)) > 0 Then
                TextBox_WeatherState.Text = ComboBox_WeatherState.Text
                TextBox_WeatherState.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_SoilState_DropDownClosed(sender As System.Object, e As System.EventArgs) Handles ComboBox_SoilState.DropDownClosed
        Try
            If Len(Trim(ComboBox_SoilState.Text)) > 0 Then
                TextBox_SoilState.Text = ComboBox_SoilState.Text
                TextBox_SoilState.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Equipment is a shared array. This handler writes 2 to index 2 before opening the modal
    ''' Window_Equipment, and reads index 3 once ShowDialog returns. The other two buttons pair 1
    ''' with index 1, and 3 with indexes 4 to 6.
    ''' </summary>
    Private Sub Button_Standard_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_Standard.Click
        Try
            Equipment(2) = 2
            Loadwindow = New Window_Equipment
            Loadwindow.ShowDialog()
            ' The value is joined to the existing text with "、". For example, "A" in the box and
            ' "B" in Equipment(3) give "A、B". This runs however the dialog was closed, so the box
            ' takes whatever index 3 holds at that moment.
            TextBox_TestBasis.Text = TextBox_TestBasis.Text & "、" & Equipment(3)
            TextBox_TestBasis.Focus()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_TestEquipment_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_TestEquipment.Click
        Try
            ' This works like the standard button, but the result is read from index 1 and
            ' appended to the equipment box.
            Equipment(2) = 1
            Loadwindow = New Window_Equipment
            Loadwindow.ShowDialog()
            TextBox_TestEquipment.Text = TextBox_TestEquipment.Text & "、" & Equipment(1)
            TextBox_TestEquipment.Focus()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_TestPerson_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_TestPerson.Click
        Try
            ' Indexes 4, 5 and 6 replace the department, head and tester boxes outright. These are
            ' the three fields that Button_Submit_Click requires to be non-empty.
            Equipment(2) = 3
            Loadwindow = New Window_Equipment
            Loadwindow.ShowDialog()
            TextBox_TestPopedom.Text = Equipment(4)
            TextBox_TestHead.Text = Equipment(5)
            TextBox_TestPerson.Text = Equipment(6)
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_TestConcluson_DropDownClosed(sender As System.Object, e As System.EventArgs) Handles ComboBox_TestConcluson.DropDownClosed
        Try
            If Len(Trim(ComboBox_TestConcluson.Text)) > 0 Then
                ' Unlike the other combo handlers, this one appends the chosen text to the
                ' conclusion with no separator. Choosing twice joins both texts end to end.
                TextBox_TestPeroration.Text = TextBox_TestPeroration.Text & ComboBox_TestConcluson.Text
                TextBox_TestPeroration.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    Private Sub FLYSJC_BasicInformationDataGrid_MouseLeftButtonUp(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles FLYSJC_BasicInformationDataGrid.MouseLeftButtonUp
        Try
            ' ButtonEdit_Limits runs here as well as at the end of the selection handler. Clicking
            ' a row that is already selected raises no SelectionChanged, but it still reaches this
            ' call.
            ButtonEdit_Limits()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Binds the detail panels to the selected row and reloads that row's test items and hidden
    ''' dangers. It then updates the "n/total" counter and the four navigation buttons.
    ''' </summary>
    Private Sub FLYSJC_BasicInformationDataGrid_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles FLYSJC_BasicInformationDataGrid.SelectionChanged
        Try
            ' An empty grid shows "0" and "/0". In the button logic below, "0" fails the first
            ' test but equals the count text "0". That leaves first and previous enabled, and last
            ' and next disabled.
            If FLYSJC_BasicInformationDataGrid.Items.Count = 0 Then
                TextBox_dq.Text = 0
                TextBlock_zong.Text = "/0"
            Else
                ' Because of this inner Try, a failed bind or query is reported, but the counter
                ' and button updates below still run.
                Try
                    ' Every panel gets the same row as its DataContext, so their bindings all show
                    ' the selected record.
                    WrapPanel_State1.DataContext = FLYSJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel_State.DataContext = FLYSJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel_BasicInfo_1.DataContext = FLYSJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel_BasicInfo_2.DataContext = FLYSJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel_Flow.DataContext = FLYSJC_BasicInformationDataGrid.SelectedItem

                    the_times_item = 0
                    the_times_hiden = 0
                    ' Quotes in the serial are doubled for the SQL literal. Rows come back ordered
                    ' by SequenceNumber, so grid order matches the numbering that the test item
                    ' delete and check buttons rely on.
                    test_item = the_svc.EXE_SQL_CAL("", "SELECT  *  FROM  FLYSJC_TestItem WHERE   (SerialNumber = '" & Replace(TextBox_serinumber.Text, "'", "''") & "') " & global_sql _
                                                    & " ORDER BY SequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    ' Hidden-danger rows for the same serial are loaded the same way, ordered by
                    ' YHSequenceNumber.
                    test_hiden = the_svc.EXE_SQL_CAL("", "SELECT * FROM  FLYSJC_TestHiddenDanger WHERE   (SerialNumber = '" & Replace(TextBox_serinumber.Text, "'", "''") & "') " & global_sql _
                                                     & " ORDER BY YHSequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)


                Catch ex As Exception
                    Me.Cursor = System.Windows.Input.Cursors.Arrow
                    MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
                End Try
                ' SelectedIndex is 0-based, so the counter shows a 1-based position. For example,
                ' the third of 10 rows shows "3" and "/10". With no selection, SelectedIndex is -1
                ' and the counter shows 0.
                TextBox_dq.Text = FLYSJC_BasicInformationDataGrid.SelectedIndex + 1
                TextBlock_zong.Text = "/" & FLYSJC_BasicInformationDataGrid.Items.Count.ToString
                If FLYSJC_BasicInformationDataGrid.SelectedValue IsNot Nothing Then
                    FLYSJC_BasicInformationDataGrid.ScrollIntoView(FLYSJC_BasicInformationDataGrid.SelectedValue)
                End If

            End If
            ' The text is compared with 1 as a number. On the first row, first and previous are
            ' disabled. The ElseIf compares the counter with the count as text, so the last row
            ' disables last and next.
            If TextBox_dq.Text = 1 Then
                button_last.IsEnabled = True : button_first.IsEnabled = False : Button_previous.IsEnabled = False : button_next.IsEnabled = True
            ElseIf TextBox_dq.Text = FLYSJC_BasicInformationDataGrid.Items.Count.ToString Then
                button_last.IsEnabled = False : button_first.IsEnabled = True : Button_previous.IsEnabled = True : button_next.IsEnabled = False
            Else
                button_last.IsEnabled = True : button_first.IsEnabled = True : Button_previous.IsEnabled = True : button_next.IsEnabled = True
            End If
            ' A single-row grid matches the first branch above. This check then disables all four
            ' buttons, since there is nowhere to move.
            If TextBox_dq.Text = 1 And FLYSJC_BasicInformationDataGrid.Items.Count = 1 Then
                button_last.IsEnabled = False : button_first.IsEnabled = False : Button_previous.IsEnabled = False : button_next.IsEnabled = False
            End If
            ' ButtonEdit_Limits runs after the navigation buttons are set. Anything it changes
            ' overrides the states set above.
            ButtonEdit_Limits()
            ' ItemName follows the unit name of the selected row. The edit tab's add button also
            ' sets it before switching to the input tab.
            ItemName = TextBox_UnitName.Text
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_TestItemAdd_T_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_TestItemADD_T.Click
        Try
            ' TemplateTag 0 marks a user item, so its fields stay editable.
            TextBox_TemplateTag_T.Text = 0
            ' The new item's number is the current template count, not count plus one. For
            ' example, four rows give 4. The edit tab numbers TextBox_ItemId_M the same way.
            TextBox_ItemId_T.Text = TempLate_FLYSJC_DataGrid.Items.Count
            TextBox_ItemCategory2_T.Text = "其它部位"
            InputTextbox_Isedit()
            TextBox_TestItem_T.Focus()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
End Class
