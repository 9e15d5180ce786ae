Imports Microsoft.Reporting.WinForms
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Windows.Input

Partial Public Class Page_FZBG_Equipment
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Reloads the grid when the "all" box is ticked, dropping any department filter so every
    ''' matching row for the unit is listed. Unticking does nothing here, so the grid keeps its
    ''' current contents.
    ''' </summary>
    Private Sub CheckBox_All_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles CheckBox_All.Click
        Dim Sql As String
        Try
            If CheckBox_All.IsChecked = True Then
                TextBox_OutIn_DepartMent.Text = ""
                If RadioButton_Out.IsChecked = True Then
                    ' Stock-out mode lists rows with State '2', the rows a stock-out can act on.
                    ' Doubling each single quote keeps the unit code inside its SQL literal. LIKE
                    ' '%%' matches any non-null Group_NO. global_sql is appended unchanged between
                    ' this filter and ORDER BY.
                    Sql = "SELECT   * FROM      Equipment_Management WHERE   (DetectionUnit_Code = '" & Replace(DetectionUnit_Code, "'", "''") & "') AND (State = '2') AND (Group_NO LIKE '%%') " & global_sql & " ORDER BY Group_NO, EquipmentName"
                    Dim ds01 As DataSet = the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    ' The same DefaultView feeds both the grid and WrapPanel16, so the panel's
                    ' bindings follow the grid's current row.
                    Equipment_ManagementDataGrid1.ItemsSource = ds01.Tables(0).DefaultView
                    WrapPanel16.DataContext = ds01.Tables(0).DefaultView

                ElseIf RadioButton_In.IsChecked = True Then

                    ' Stock-in mode lists rows with State '1', which is the value a saved
                    ' stock-out writes. So these rows are the ones currently checked out.
                    Sql = "SELECT   * FROM      Equipment_Management WHERE   (DetectionUnit_Code = '" & Replace(DetectionUnit_Code, "'", "''") & "') AND (State = '1') AND (Group_NO LIKE '%%') " & global_sql & " ORDER BY Group_NO, EquipmentName"
                    Dim ds01 As DataSet = the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    Equipment_ManagementDataGrid1.ItemsSource = ds01.Tables(0).DefaultView
                    WrapPanel16.DataContext = ds01.Tables(0).DefaultView


                    Dim I, J As Integer
                    Dim drv As DataRowView = Nothing
                    I = 0
                    For J = 0 To Equipment_ManagementDataGrid1.Items.Count - 1
                        drv = Nothing
                        drv = Equipment_ManagementDataGrid1.Items(I)
                        drv.Item("InPerson") = drv.Item("OutPerson")
                        I = I + 1
                    Next

                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub

        End Try
    End Sub

    ''' <summary>
    ''' Switches the page to stock-out mode: it shows the out panel, hides the in panel, clears the
    ''' department filter and reloads the State '2' rows.
    ''' </summary>
    Private Sub RadioButton_Out_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_Out.Click
        Dim Sql As String

        Try
            RadioButton_Out.IsChecked = True

            TextBlock_State.Text = "出库前请先选择出库人！"
            WrapPanel_Out.Visibility = Windows.Visibility.Visible
            WrapPanel_In.Visibility = Windows.Visibility.Hidden
            TextBox_OutIn_DepartMent.Text = ""

            TextBox_OutBarCode.Focus()

            ' Setting IsChecked in code does not raise the box's Click event, so
            ' CheckBox_All_Click does not run. The query below repeats its stock-out branch.
            CheckBox_All.IsChecked = True
            TextBox_OutBarCode.Focus()
            Sql = "SELECT   * FROM      Equipment_Management WHERE   (DetectionUnit_Code = '" & Replace(DetectionUnit_Code, "'", "''") & "') AND (State = '2') AND (Group_NO LIKE '%%') " & global_sql & " ORDER BY Group_NO, EquipmentName"
            Dim ds01 As DataSet = the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            Equipment_ManagementDataGrid1.ItemsSource = ds01.Tables(0).DefaultView
            WrapPanel16.DataContext = ds01.Tables(0).DefaultView

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub

        End Try
    End Sub

    ''' <summary>
    ''' Mirror of the stock-out switch for stock-in. It shows the in panel and loads the State '1'
    ''' rows.
    ''' </summary>
    Private Sub RadioButton_In_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton_In.Click
        Dim Sql As String


        Try
            RadioButton_In.IsChecked = True

            TextBlock_State.Text = "入库前请先选择入库人！"
            WrapPanel_Out.Visibility = Windows.Visibility.Hidden
            WrapPanel_In.Visibility = Windows.Visibility.Visible
            TextBox_OutIn_DepartMent.Text = ""

            TextBox_IntBarCode.Focus()

            CheckBox_All.IsChecked = True

            TextBox_IntBarCode.Focus()

            Sql = "SELECT   * FROM      Equipment_Management WHERE   (DetectionUnit_Code = '" & Replace(DetectionUnit_Code, "'", "''") & "') AND (State = '1') AND (Group_NO LIKE '%%') " & global_sql & " ORDER BY Group_NO, EquipmentName"
            Dim ds01 As DataSet = the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            Equipment_ManagementDataGrid1.ItemsSource = ds01.Tables(0).DefaultView
            WrapPanel16.DataContext = ds01.Tables(0).DefaultView

            ' Same InPerson prefill as in CheckBox_All_Click, needed again because the reload
            ' above replaced the rows.
            Dim I, J As Integer
            Dim drv As DataRowView = Nothing
            I = 0
            For J = 0 To Equipment_ManagementDataGrid1.Items.Count - 1
                drv = Nothing
                drv = Equipment_ManagementDataGrid1.Items(I)
                drv.Item("InPerson") = drv.Item("OutPerson")
                I = I + 1
            Next

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub

        End Try
    End Sub

    ''' <summary>
    ''' Copies the chosen name into the out-person box. If the list closes with no text, the box
    ''' keeps its previous value.
    ''' </summary>
    Private Sub ComboBox_OutPerson_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_OutPerson.DropDownClosed

        Try
            If ComboBox_OutPerson.Text = "" Then
                Exit Sub
            Else
                TextBox_OutPerson.Text = ComboBox_OutPerson.Text
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub

        End Try
    End Sub

    ''' <summary>
    ''' Stocks out the grid's current SelectedItem. Even with several rows selected, only that one
    ''' row is written. It then reloads the stock-out list.
    ''' </summary>
    Private Sub Button_Out_Seave_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Out_Seave.Click
        Dim Sql As String
        Try
            If Me.Equipment_ManagementDataGrid1.SelectedItems.Count = 0 Then
                MsgBox("没有要出库的仪器、设备！", MsgBoxStyle.Information, SoftWare_Name)

                Exit Sub
            End If
            ' The on-screen time uses a Chinese date format, while the UPDATE writes "yyyy-MM-dd
            ' HH:mm:ss". For example, 2:05:09 PM is stored as "... 14:05:09".
            TextBox_OutPersonTime.Text = Format(Now, "yyyy年MM月dd日 HH:mm:ss")
            TextBox_OutAdministrator.Text = LoginName
            ' These edits touch the bound row before the user confirms. If the user answers No,
            ' the reload at the end discards them, because the database row is unchanged.
            Equipment_ManagementDataGrid1.SelectedItem("OutPersonTime") = TextBox_OutPersonTime.Text  '出库时间
            Equipment_ManagementDataGrid1.SelectedItem("State") = 1
            If MsgBox("确定仪器出库人和仪器、设备无误吗?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                TextBlock_State.Text = Equipment_ManagementDataGrid1.SelectedItem("Group_no") & "<" & Equipment_ManagementDataGrid1.SelectedItem("Equipmentname") & ">出库成功！"

                ' Only this UPDATE persists the stock-out: it stamps the time and the logged-in
                ' operator and sets State '1'. The row is matched by EM_ID with quotes doubled,
                ' and global_sql is appended after the WHERE condition.
                the_svc.EXE_SQL_CAL("", "update Equipment_Management set OutPersonTime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',OutOperator='" & Replace(TextBox_OutAdministrator.Text, "'", "''") & "',State='1' where EM_ID='" & Replace(Equipment_ManagementDataGrid1.SelectedItem("EM_ID").ToString, "'", "''") & "' " & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' smsg keeps growing with each stocked-out name and is never cleared here.
                smsg = smsg & Equipment_ManagementDataGrid1.SelectedItem("Equipmentname").ToString
                MsgBox("出库成功！", MsgBoxStyle.Information, SoftWare_Name)
            End If

            ' The reload always runs, confirmed or not, and filters Group_NO by the department
            ' text as a substring. A text of "A" matches both "A1" and "BA". The stocked-out row
            ' now has State '1', so it drops out of this list.
            Sql = "SELECT   * FROM      Equipment_Management WHERE   (DetectionUnit_Code = '" & Replace(DetectionUnit_Code, "'", "''") & "') AND (State = '2') AND (Group_NO LIKE '%" & Replace(TextBox_OutIn_DepartMent.Text, "'", "''") & "%') " & global_sql & " ORDER BY Group_NO, EquipmentName"
            Dim ds01 As DataSet = the_svc.EXE_SQL_CAL("", Sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            Equipment_ManagementDataGrid1.ItemsSource = ds01.Tables(0).DefaultView
            WrapPanel16.DataContext = ds01.Tables(0).DefaultView

        Catch ex As Exception
            ' Each handler's catch resets the cursor and shows the exception message. The action
            ' is then abandoned, and any rows already rebound stay as they are.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub

        End Try
    End Sub

    ''' <summary>
    ''' Stock-in counterpart of the out-person copy. An empty selection leaves TextBox_InPerson
    ''' unchanged.
    ''' </summary>
    Private Sub ComboBox_InPerson_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_InPerson.DropDownClosed

        Try
            If ComboBox_InPerson.Text = "" Then
                Exit Sub
            Else
                TextBox_InPerson.Text = ComboBox_InPerson.Text
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub

        End Try
    End Sub

End Class
