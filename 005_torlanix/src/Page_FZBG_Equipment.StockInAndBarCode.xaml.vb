Imports System.Data.SqlClient
Imports C1.WPF.Excel
Imports Microsoft.Office.Interop
Imports C1.WPF.FlexGrid
Imports System.Windows.Input
Partial Public Class Page_FZBG_Equipment
    Inherits System.Windows.Controls.Page


    ''' <summary>
    ''' Books the selected row of Equipment_ManagementDataGrid1 back into stock, choosing between a
    ''' fixed "good" condition and a condition taken from a dialog. It then reloads the grid and
    ''' WrapPanel16 from the database. The person in TextBox_InPerson is copied into
    ''' TextBox_InPerson1 first, so an empty picker stops the method before any row is touched.
    ''' </summary>
    Private Sub Button_InSave_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_InSave.Click
        Try
            '弹出窗口入库


            TextBox_InPerson1.Text = TextBox_InPerson.Text

            If TextBox_InPerson1.Text = "" Then
                MsgBox("没有选择入库人！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                Exit Sub
            End If

            ' Only SelectedItem is written below, so when several rows are selected only that one
            ' row is updated.
            If Equipment_ManagementDataGrid1.SelectedItems.Count = 0 Then
                MsgBox("没有要提交的记录！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, SoftWare_Name)
                Exit Sub
            End If

            ' Yes takes the fixed path: InState 1, with "良好" for both StateDescribe and
            ' CleanDegree. No opens the state dialog and stores InState 0.
            If MsgBox("仪器状态是否良好?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示") = MsgBoxResult.Yes Then

                ' This checks the row's own InPerson column, separately from the text box check
                ' above; an empty value stops the method before any field changes.
                If Equipment_ManagementDataGrid1.SelectedItem("InPerson").ToString = "" Then
                    MsgBox("入库人不能为空！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, SoftWare_Name)
                    Exit Sub
                End If

                ' The grid gets a Chinese-formatted time string, while the UPDATE uses the
                ' sortable yyyy-MM-dd HH:mm:ss form; both read Now() on their own, so they can
                ' differ by a second.
                TextBox_InPersonTime.Text = Format(Now(), "yyyy年MM月dd日 HH:mm:ss")
                TextBox_InAdministrator.Text = LoginName

                ' These edits go to the row view before the confirmation; if the user answers No,
                ' nothing is written to the database and the reload below discards the local
                ' edits.
                Equipment_ManagementDataGrid1.SelectedItem("InPersonTime") = TextBox_InPersonTime.Text
                Equipment_ManagementDataGrid1.SelectedItem("State") = 0
                Equipment_ManagementDataGrid1.SelectedItem("InState") = 1
                Equipment_ManagementDataGrid1.SelectedItem("StateDescribe") = "良好"
                Equipment_ManagementDataGrid1.SelectedItem("CleanDegree") = "良好"

                If MsgBox("确定仪器入库人无误吗?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示") = MsgBoxResult.Yes Then


                    TextBlock_State.Text = Equipment_ManagementDataGrid1.SelectedItem("Group_no") & "<" & Equipment_ManagementDataGrid1.SelectedItem("Equipmentname") & ">入库成功！"
                    ' Apostrophes in the operator name are doubled so the quoted literal stays
                    ' intact; global_sql is appended after the EM_ID condition.
                    the_svc.EXE_SQL_CAL("", "update Equipment_Management set InPersonTime='" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "',InOperator='" & Replace(TextBox_InAdministrator.Text, "'", "''") & "',State='0',InState='1',StateDescribe='良好',CleanDegree='良好'   where EM_ID='" & Equipment_ManagementDataGrid1.SelectedItem("EM_ID").ToString & "' " & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                    ' The equipment name is added to smsg, which the person-change and Unloaded
                    ' handlers later send as a message and clear.
                    smsg = smsg & Equipment_ManagementDataGrid1.SelectedItem("Equipmentname").ToString

                    MsgBox("入库成功！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, SoftWare_Name)
                End If


                ' The reload keeps only State = '1' rows whose Group_NO contains the department
                ' text, so a row just set to State 0 drops out of the list.
                Dim strgb As String = "SELECT   * FROM      Equipment_Management WHERE   (DetectionUnit_Code = '" & DetectionUnit_Code & "') AND (State = '1') AND (Group_NO LIKE '%" & Replace(TextBox_OutIn_DepartMent.Text, "'", "''") & "%') " & global_sql & " ORDER BY Group_NO, EquipmentName"

                Dim equipment_ds As DataSet = the_svc.EXE_SQL_CAL("", strgb, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                Equipment_ManagementDataGrid1.ItemsSource = equipment_ds.Tables(0).DefaultView
                WrapPanel16.DataContext = equipment_ds.Tables(0).DefaultView

            Else

                Dim mywin As New Window_FZBG_EquipmentState
                mywin.ShowDialog()

                ' Only an OK result continues. After the dialog closes, EquipmentState and
                ' Equipment_CleanDegree supply the condition instead of fixed text.
                If mywin.DialogResult = True Then

                    If Equipment_ManagementDataGrid1.SelectedItem("InPerson").ToString = "" Then
                        MsgBox("入库人不能为空！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, SoftWare_Name)
                        Exit Sub
                    End If

                    TextBox_InPersonTime.Text = Format(Now(), "yyyy年MM月dd日 HH:mm:ss")
                    TextBox_InAdministrator.Text = LoginName

                    Equipment_ManagementDataGrid1.SelectedItem("InPersonTime") = TextBox_InPersonTime.Text
                    Equipment_ManagementDataGrid1.SelectedItem("State") = 0
                    Equipment_ManagementDataGrid1.SelectedItem("InState") = 0
                    Equipment_ManagementDataGrid1.SelectedItem("StateDescribe") = EquipmentState
                    Equipment_ManagementDataGrid1.SelectedItem("CleanDegree") = Equipment_CleanDegree

                    If MsgBox("确定仪器入库人无误吗?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示") = MsgBoxResult.Yes Then


                        TextBlock_State.Text = Equipment_ManagementDataGrid1.SelectedItem("Group_no") & "<" & Equipment_ManagementDataGrid1.SelectedItem("Equipmentname") & ">出库成功！"
                        ' Both condition values are apostrophe-escaped like the operator name.
                        ' Unlike the fixed path, this branch does not add the name to smsg.
                        the_svc.EXE_SQL_CAL("", "update Equipment_Management set InPersonTime='" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "',InOperator='" & Replace(TextBox_InAdministrator.Text, "'", "''") & "',State='0',InState='0',StateDescribe='" & Replace(EquipmentState, "'", "''") & "',CleanDegree='" & Replace(Equipment_CleanDegree, "'", "''") & "'   where EM_ID='" & Equipment_ManagementDataGrid1.SelectedItem("EM_ID").ToString & "'  " & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                        MsgBox("入库成功！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, SoftWare_Name)


                    End If

                    Dim strgb As String = "SELECT   * FROM      Equipment_Management WHERE   (DetectionUnit_Code = '" & DetectionUnit_Code & "') AND (State = '1') AND (Group_NO LIKE '%" & Replace(TextBox_OutIn_DepartMent.Text, "'", "''") & "%') " & global_sql & " ORDER BY Group_NO, EquipmentName"

                    Dim equipment_ds As DataSet = the_svc.EXE_SQL_CAL("", strgb, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    Equipment_ManagementDataGrid1.ItemsSource = equipment_ds.Tables(0).DefaultView
                    WrapPanel16.DataContext = equipment_ds.Tables(0).DefaultView
                End If

            End If

        Catch ex As Exception
            ' Any exception resets the cursor and shows the message; database writes that already
            ' ran stay in place.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try

    End Sub


    ''' <summary>
    ''' Runs a query on every keystroke. It matches Equipment rows whose unit contains DetectionUnit
    ''' and whose name contains the typed text, ordered by id then Type, and rebinds grid_ad. Empty
    ''' text matches every name in the unit.
    ''' </summary>
    Private Sub TextBox6_TextChanged(sender As System.Object, e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox6.TextChanged
        Try

            Dim str_equipment_type As String = "SELECT   * FROM Equipment WHERE  unit LIKE '%" & DetectionUnit & "%' AND name like '%" & Replace(TextBox6.Text, "'", "''") & "%' " & global_sql & " ORDER BY id, Type"
            Dim equipmenttype_ds As DataSet = the_svc.EXE_SQL_CAL("", str_equipment_type, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            grid_ad.DataContext = equipmenttype_ds.Tables(0).DefaultView


        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Takes the same Submit(1) path as an outgoing barcode scan.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Call Submit(1)
    End Sub

    Private Sub TextBox_OutBarCode_TextChanged(sender As System.Object, e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox_OutBarCode.TextChanged
        ' Submits once the text is longer than 13 characters: a 13-character code does nothing,
        ' the 14th character triggers Submit(1), and every later character triggers it again.
        If Len(TextBox_OutBarCode.Text) > 13 Then
            Call Submit(1)
        End If
    End Sub

    ''' <summary>
    ''' Same length rule as the outgoing box, but it passes 2 to Submit.
    ''' </summary>
    Private Sub TextBox_IntBarCode_TextChanged(sender As System.Object, e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox_IntBarCode.TextChanged
        If Len(TextBox_IntBarCode.Text) > 13 Then
            Call Submit(2)
        End If
    End Sub


    Private Sub TextBox_OutPerson_TextChanged(sender As System.Object, e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox_OutPerson.TextChanged
        ' When the name differs from crname and smsg holds text, the pending list is sent as an
        ' outgoing message. For example, crname "A", new text "B" and smsg "X" send a message and
        ' clear smsg.
        If crname <> TextBox_OutPerson.Text And smsg <> "" Then
            Dim mSend As New Msg_Send
            ' Only outgoing messages get a timestamp with the weekday in front.
            smsg = Format(Now(), "yyyy年MM月dd日 dddd HH:mm:ss") & " " & "出库了仪器装备：" & smsg
            mSend.Msg_IntoDB(TextBox_DepartMent.Text, TextBox1.Text, smsg, "仪器装备出库")

            smsg = ""
        End If
        ' crname follows every keystroke, so each intermediate edit counts as a change of person.
        crname = TextBox_OutPerson.Text
    End Sub

    Private Sub TextBox_InPerson_TextChanged(sender As System.Object, e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox_InPerson.TextChanged
        ' Same flush as the outgoing handler, sent under the incoming category and without a
        ' timestamp prefix.
        If crname <> TextBox_InPerson.Text And smsg <> "" Then
            Dim mSend As New Msg_Send
            mSend.Msg_IntoDB(TextBox_DepartMent.Text, TextBox1.Text, smsg, "仪器装备入库")

            smsg = ""
        End If
        crname = TextBox_InPerson.Text
    End Sub

    Private Sub Page_FZBG_Equipment_Unloaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        ' Sends whatever smsg is still pending when the page unloads, under the category of the
        ' checked radio button. The first branch clears smsg, so at most one message is sent.
        If RadioButton_In.IsChecked = True AndAlso smsg <> "" Then
            Dim mSend1 As New Msg_Send
            mSend1.Msg_IntoDB(TextBox_DepartMent.Text, TextBox1.Text, smsg, "仪器装备入库")
            smsg = ""

        End If
        If RadioButton_Out.IsChecked = True AndAlso smsg <> "" Then
            Dim mSend1 As New Msg_Send
            mSend1.Msg_IntoDB(TextBox_DepartMent.Text, TextBox1.Text, smsg, "仪器装备出库")
            smsg = ""

        End If
    End Sub

    Private Sub TextBox_UnitNameOrSiteName_TextChanged(sender As System.Object, e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox_UnitNameOrSiteName.TextChanged
        ' Copies the typed site name into the selected row only when a row is selected, then reads
        ' the stored value back into the box.
        If Equipment_ManagementDataGrid.SelectedIndex >= 0 Then
            Equipment_ManagementDataGrid.SelectedItem("UnitNameOrSiteName") = TextBox_UnitNameOrSiteName.Text
            TextBox_UnitNameOrSiteName.Text = Equipment_ManagementDataGrid.SelectedItem("UnitNameOrSiteName").ToString
        End If
    End Sub

    Private Sub Equipment_ManagementDataGrid_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles Equipment_ManagementDataGrid.SelectionChanged
        ' These two guards keep an empty grid or a cleared selection from reading a column of a
        ' missing row.
        If Equipment_ManagementDataGrid.Items.Count = 0 Then Exit Sub
        If Equipment_ManagementDataGrid.SelectedIndex = -1 Then Exit Sub

        TextBox_UnitNameOrSiteName.Text = Equipment_ManagementDataGrid.SelectedItem("UnitNameOrSiteName").ToString

    End Sub


End Class
