' Maintains two settings tables through the_svc.EXE_SQL_CAL: SMS_Vip, which holds names with a
' nine-character on/off state string, and SMS_BusinessType, which holds nine rows keyed by
' state_bit with a label, a seven-character Cycle string and a one-character time_to_time flag.
' Loading fills the personnel list, the VIP list and every business-type checkbox and text box.
' Selecting a VIP shows its state string on CheckBox1 to CheckBox9, and Button2 writes those boxes
' back. Button1 moves a personnel name into the VIP list or deletes the selected VIP. Button3
' saves all nine business-type rows. Every query shares the sql, DaSet and txtAffectRows fields,
' so each handler reads the results of its own last call before issuing the next.
Imports System.Windows
Imports System.Windows.Controls

Public Class Window_SMS_VIP
    Dim cdo As New Class_DataOpt(ConntionString_SQL)
    ''' <summary>
    ''' Result of the most recent query; each handler overwrites it, so rows must be read before the
    ''' next EXE_SQL_CAL call in the same handler.
    ''' </summary>
    Dim DaSet As DataSet = Nothing
    Dim txtMsg As String = ""
    ''' <summary>
    ''' Read after every EXE_SQL_CAL call as the number of rows returned or changed; the loops use
    ''' it as the row count and the handlers use it to choose between update and insert.
    ''' </summary>
    Dim txtAffectRows As Integer = 0
    ''' <summary>
    ''' Nine '0'/'1' characters; position k is the flag for CheckBox(k+1), so "100000001" means
    ''' CheckBox1 and CheckBox9. Button2 rebuilds it before each save.
    ''' </summary>
    Dim state As String = "000000000"
    ''' <summary>
    ''' Set by Button2 from the personnel table's tel column and used only when a new SMS_Vip row is
    ''' inserted. It is not reset between saves.
    ''' </summary>
    Dim phone As String
    Dim the_svc As New SVC.Service1
    Dim Personnel_Basic As DataSet
    Dim sp As Boolean = True '公用变量，用作调用检测权限
    ''' <summary>
    ''' Shared text of the query being sent; each handler assigns it just before the call that uses
    ''' it.
    ''' </summary>
    Dim sql As String = ""

    '窗体加载事件
    Private Sub Window_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' The three loads run in order inside one Try, so an exception in any step shows one
        ' message box and skips the steps after it. For example, a failing business-type row
        ' leaves ListBox2 empty.
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            Title = "设置"
            Me.Background = System.Windows.Media.Brushes.Black
            WindowStyle = Windows.WindowStyle.ToolWindow
            ' Single selection matters because the handlers act on SelectedItem as one name.
            ListBox1.SelectionMode = SelectionMode.Single
            ListBox2.SelectionMode = SelectionMode.Single

            '人员
            sql = "select * from BasicInfo_Personnel where unit_code='210501'"
            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' Row indexes run from 0 to txtAffectRows - 1, which assumes the returned count equals
            ' the rows in Tables(0). A count of 0 adds nothing.
            For i As Integer = 0 To txtAffectRows - 1 Step 1
                ListBox1.Items.Add(DaSet.Tables(0).Rows(i).Item("name").ToString)
            Next


            ' Ordering by state_bit makes row index i line up with state_bit i+1 when the table
            ' holds exactly state_bit 1 to 9. The Select Case below and Button3's "where
            ' state_bit=n" both rely on that.
            sql = "select * from SMS_BusinessType order by state_bit"

            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            Dim str As String
            Dim str1 As String
            For i As Integer = 0 To txtAffectRows - 1 Step 1
                ' The first seven characters of cycle map to seven checkboxes per business type,
                ' and the first character of time_to_time picks one of a pair. The Substring calls
                ' need cycle to have at least seven characters.
                str = DaSet.Tables(0).Rows(i).Item("cycle").ToString
                str1 = DaSet.Tables(0).Rows(i).Item("time_to_time").ToString
                ' Each state_bit value n owns seven cycle boxes starting at CheckBox(10 + 7*(n-1))
                ' and a pair CheckBox(73 + 2*(n-1)) for "0" and CheckBox(74 + 2*(n-1)) for "1".
                ' Rows with an empty cycle or time_to_time are skipped, so their boxes keep their
                ' default state.
                If DaSet.Tables(0).Rows(i).Item("state_bit").ToString = "1" And DaSet.Tables(0).Rows(i).Item("cycle").ToString <> "" And DaSet.Tables(0).Rows(i).Item("time_to_time").ToString <> "" Then
                    ' Boxes are only ever set to True here, never cleared. That is enough because
                    ' the window loads once with every box in its initial state.
                    If str.Substring(0, 1) = "1" Then
                        CheckBox10.IsChecked = True
                    End If
                    If str.Substring(1, 1) = "1" Then
                        CheckBox11.IsChecked = True
                    End If
                    If str.Substring(2, 1) = "1" Then
                        CheckBox12.IsChecked = True
                    End If
                    If str.Substring(3, 1) = "1" Then
                        CheckBox13.IsChecked = True
                    End If
                    If str.Substring(4, 1) = "1" Then
                        CheckBox14.IsChecked = True
                    End If
                    If str.Substring(5, 1) = "1" Then
                        CheckBox15.IsChecked = True
                    End If
                    If str.Substring(6, 1) = "1" Then
                        CheckBox16.IsChecked = True
                    End If
                    ' A time_to_time starting with "0" checks the first box of the pair, and "1"
                    ' checks the second. Any other character checks neither.
                    If str1.Substring(0, 1) = "0" Then
                        CheckBox73.IsChecked = True
                    End If
                    If str1.Substring(0, 1) = "1" Then
                        CheckBox74.IsChecked = True
                    End If
                End If

                ' Same mapping for state_bit "2": cycle goes to CheckBox17 to CheckBox23, and
                ' time_to_time goes to CheckBox75 or CheckBox76.
                If DaSet.Tables(0).Rows(i).Item("state_bit").ToString = "2" And DaSet.Tables(0).Rows(i).Item("cycle").ToString <> "" And DaSet.Tables(0).Rows(i).Item("time_to_time").ToString <> "" Then
                    If str.Substring(0, 1) = "1" Then
                        CheckBox17.IsChecked = True
                    End If
                    If str.Substring(1, 1) = "1" Then
                        CheckBox18.IsChecked = True
                    End If
                    If str.Substring(2, 1) = "1" Then
                        CheckBox19.IsChecked = True
                    End If
                    If str.Substring(3, 1) = "1" Then
                        CheckBox20.IsChecked = True
                    End If
                    If str.Substring(4, 1) = "1" Then
                        CheckBox21.IsChecked = True
                    End If
                    If str.Substring(5, 1) = "1" Then
                        CheckBox22.IsChecked = True
                    End If
                    If str.Substring(6, 1) = "1" Then
                        CheckBox23.IsChecked = True
                    End If
                    If str1.Substring(0, 1) = "0" Then
                        CheckBox75.IsChecked = True
                    End If
                    If str1.Substring(0, 1) = "1" Then
                        CheckBox76.IsChecked = True
                    End If
                End If

                ' Worked example: state_bit "3" with cycle "1010000" and time_to_time "1" checks
                ' CheckBox24 and CheckBox26 (offsets 0 and 2 from 24) and CheckBox78.
                If DaSet.Tables(0).Rows(i).Item("state_bit").ToString = "3" And DaSet.Tables(0).Rows(i).Item("cycle").ToString <> "" And DaSet.Tables(0).Rows(i).Item("time_to_time").ToString <> "" Then
                    If str.Substring(0, 1) = "1" Then
                        CheckBox24.IsChecked = True
                    End If
                    If str.Substring(1, 1) = "1" Then
                        CheckBox25.IsChecked = True
                    End If
                    If str.Substring(2, 1) = "1" Then
                        CheckBox26.IsChecked = True
                    End If
                    If str.Substring(3, 1) = "1" Then
                        CheckBox27.IsChecked = True
                    End If
                    If str.Substring(4, 1) = "1" Then
                        CheckBox28.IsChecked = True
                    End If
                    If str.Substring(5, 1) = "1" Then
                        CheckBox29.IsChecked = True
                    End If
                    If str.Substring(6, 1) = "1" Then
                        CheckBox30.IsChecked = True
                    End If
                    If str1.Substring(0, 1) = "0" Then
                        CheckBox77.IsChecked = True
                    End If
                    If str1.Substring(0, 1) = "1" Then
                        CheckBox78.IsChecked = True
                    End If
                End If

                ' state_bit "4" uses CheckBox31 to CheckBox37 and the pair CheckBox79/CheckBox80.
                If DaSet.Tables(0).Rows(i).Item("state_bit").ToString = "4" And DaSet.Tables(0).Rows(i).Item("cycle").ToString <> "" And DaSet.Tables(0).Rows(i).Item("time_to_time").ToString <> "" Then
                    If str.Substring(0, 1) = "1" Then
                        CheckBox31.IsChecked = True
                    End If
                    If str.Substring(1, 1) = "1" Then
                        CheckBox32.IsChecked = True
                    End If
                    If str.Substring(2, 1) = "1" Then
                        CheckBox33.IsChecked = True
                    End If
                    If str.Substring(3, 1) = "1" Then
                        CheckBox34.IsChecked = True
                    End If
                    If str.Substring(4, 1) = "1" Then
                        CheckBox35.IsChecked = True
                    End If
                    If str.Substring(5, 1) = "1" Then
                        CheckBox36.IsChecked = True
                    End If
                    If str.Substring(6, 1) = "1" Then
                        CheckBox37.IsChecked = True
                    End If
                    If str1.Substring(0, 1) = "0" Then
                        CheckBox79.IsChecked = True
                    End If
                    If str1.Substring(0, 1) = "1" Then
                        CheckBox80.IsChecked = True
                    End If
                End If

                ' state_bit "5" uses CheckBox38 to CheckBox44 and the pair CheckBox81/CheckBox82.
                If DaSet.Tables(0).Rows(i).Item("state_bit").ToString = "5" And DaSet.Tables(0).Rows(i).Item("cycle").ToString <> "" And DaSet.Tables(0).Rows(i).Item("time_to_time").ToString <> "" Then
                    If str.Substring(0, 1) = "1" Then
                        CheckBox38.IsChecked = True
                    End If
                    If str.Substring(1, 1) = "1" Then
                        CheckBox39.IsChecked = True
                    End If
                    If str.Substring(2, 1) = "1" Then
                        CheckBox40.IsChecked = True
                    End If
                    If str.Substring(3, 1) = "1" Then
                        CheckBox41.IsChecked = True
                    End If
                    If str.Substring(4, 1) = "1" Then
                        CheckBox42.IsChecked = True
                    End If
                    If str.Substring(5, 1) = "1" Then
                        CheckBox43.IsChecked = True
                    End If
                    If str.Substring(6, 1) = "1" Then
                        CheckBox44.IsChecked = True
                    End If
                    If str1.Substring(0, 1) = "0" Then
                        CheckBox81.IsChecked = True
                    End If
                    If str1.Substring(0, 1) = "1" Then
                        CheckBox82.IsChecked = True
                    End If
                End If

                ' state_bit "6" uses CheckBox45 to CheckBox51 and the pair CheckBox83/CheckBox84.
                If DaSet.Tables(0).Rows(i).Item("state_bit").ToString = "6" And DaSet.Tables(0).Rows(i).Item("cycle").ToString <> "" And DaSet.Tables(0).Rows(i).Item("time_to_time").ToString <> "" Then
                    If str.Substring(0, 1) = "1" Then
                        CheckBox45.IsChecked = True
                    End If
                    If str.Substring(1, 1) = "1" Then
                        CheckBox46.IsChecked = True
                    End If
                    If str.Substring(2, 1) = "1" Then
                        CheckBox47.IsChecked = True
                    End If
                    If str.Substring(3, 1) = "1" Then
                        CheckBox48.IsChecked = True
                    End If
                    If str.Substring(4, 1) = "1" Then
                        CheckBox49.IsChecked = True
                    End If
                    If str.Substring(5, 1) = "1" Then
                        CheckBox50.IsChecked = True
                    End If
                    If str.Substring(6, 1) = "1" Then
                        CheckBox51.IsChecked = True
                    End If
                    If str1.Substring(0, 1) = "0" Then
                        CheckBox83.IsChecked = True
                    End If
                    If str1.Substring(0, 1) = "1" Then
                        CheckBox84.IsChecked = True
                    End If
                End If

                ' state_bit "7" uses CheckBox52 to CheckBox58 and the pair CheckBox85/CheckBox86.
                If DaSet.Tables(0).Rows(i).Item("state_bit").ToString = "7" And DaSet.Tables(0).Rows(i).Item("cycle").ToString <> "" And DaSet.Tables(0).Rows(i).Item("time_to_time").ToString <> "" Then
                    If str.Substring(0, 1) = "1" Then
                        CheckBox52.IsChecked = True
                    End If
                    If str.Substring(1, 1) = "1" Then
                        CheckBox53.IsChecked = True
                    End If
                    If str.Substring(2, 1) = "1" Then
                        CheckBox54.IsChecked = True
                    End If
                    If str.Substring(3, 1) = "1" Then
                        CheckBox55.IsChecked = True
                    End If
                    If str.Substring(4, 1) = "1" Then
                        CheckBox56.IsChecked = True
                    End If
                    If str.Substring(5, 1) = "1" Then
                        CheckBox57.IsChecked = True
                    End If
                    If str.Substring(6, 1) = "1" Then
                        CheckBox58.IsChecked = True
                    End If
                    If str1.Substring(0, 1) = "0" Then
                        CheckBox85.IsChecked = True
                    End If
                    If str1.Substring(0, 1) = "1" Then
                        CheckBox86.IsChecked = True
                    End If

                End If

                ' state_bit "8" uses CheckBox59 to CheckBox65 and the pair CheckBox87/CheckBox88.
                If DaSet.Tables(0).Rows(i).Item("state_bit").ToString = "8" And DaSet.Tables(0).Rows(i).Item("cycle").ToString <> "" And DaSet.Tables(0).Rows(i).Item("time_to_time").ToString <> "" Then
                    If str.Substring(0, 1) = "1" Then
                        CheckBox59.IsChecked = True
                    End If
                    If str.Substring(1, 1) = "1" Then
                        CheckBox60.IsChecked = True
                    End If
                    If str.Substring(2, 1) = "1" Then
                        CheckBox61.IsChecked = True
                    End If
                    If str.Substring(3, 1) = "1" Then
                        CheckBox62.IsChecked = True
                    End If
                    If str.Substring(4, 1) = "1" Then
                        CheckBox63.IsChecked = True
                    End If
                    If str.Substring(5, 1) = "1" Then
                        CheckBox64.IsChecked = True
                    End If
                    If str.Substring(6, 1) = "1" Then
                        CheckBox65.IsChecked = True
                    End If
                    If str1.Substring(0, 1) = "0" Then
                        CheckBox87.IsChecked = True
                    End If
                    If str1.Substring(0, 1) = "1" Then
                        CheckBox88.IsChecked = True
                    End If
                End If

                ' state_bit "9" uses CheckBox66 to CheckBox72 and the pair CheckBox89/CheckBox90.
                ' Any other state_bit value matches none of these blocks.
                If DaSet.Tables(0).Rows(i).Item("state_bit").ToString = "9" And DaSet.Tables(0).Rows(i).Item("cycle").ToString <> "" And DaSet.Tables(0).Rows(i).Item("time_to_time").ToString <> "" Then
                    If str.Substring(0, 1) = "1" Then
                        CheckBox66.IsChecked = True
                    End If
                    If str.Substring(1, 1) = "1" Then
                        CheckBox67.IsChecked = True
                    End If
                    If str.Substring(2, 1) = "1" Then
                        CheckBox68.IsChecked = True
                    End If
                    If str.Substring(3, 1) = "1" Then
                        CheckBox69.IsChecked = True
                    End If
                    If str.Substring(4, 1) = "1" Then
                        CheckBox70.IsChecked = True
                    End If
                    If str.Substring(5, 1) = "1" Then
                        CheckBox71.IsChecked = True
                    End If
                    If str.Substring(6, 1) = "1" Then
                        CheckBox72.IsChecked = True
                    End If
                    If str1.Substring(0, 1) = "0" Then
                        CheckBox89.IsChecked = True
                    End If
                    If str1.Substring(0, 1) = "1" Then
                        CheckBox90.IsChecked = True
                    End If
                End If

                ' Labels are chosen by row position, not by state_bit. Row i labels CheckBox(i+1)
                ' with "state_bit name" and copies the name into TextBox(i+1) for editing. Rows
                ' past the ninth get no controls.
                Select Case i
                    Case 0
                        CheckBox1.Content = DaSet.Tables(0).Rows(i).Item("state_bit").ToString() + " " + DaSet.Tables(0).Rows(i).Item("Business_Type").ToString
                        ' TextBox1 to TextBox9 are the values Button3 writes back, so their text
                        ' becomes the stored Business_Type when saved.
                        TextBox1.Text = DaSet.Tables(0).Rows(i).Item("Business_Type").ToString
                    Case 1
                        CheckBox2.Content = DaSet.Tables(0).Rows(i).Item("state_bit").ToString() + " " + DaSet.Tables(0).Rows(i).Item("Business_Type").ToString
                        TextBox2.Text = DaSet.Tables(0).Rows(i).Item("Business_Type").ToString
                    Case 2
                        CheckBox3.Content = DaSet.Tables(0).Rows(i).Item("state_bit").ToString() + " " + DaSet.Tables(0).Rows(i).Item("Business_Type").ToString
                        TextBox3.Text = DaSet.Tables(0).Rows(i).Item("Business_Type").ToString
                    Case 3
                        CheckBox4.Content = DaSet.Tables(0).Rows(i).Item("state_bit").ToString() + " " + DaSet.Tables(0).Rows(i).Item("Business_Type").ToString
                        TextBox4.Text = DaSet.Tables(0).Rows(i).Item("Business_Type").ToString
                    Case 4
                        CheckBox5.Content = DaSet.Tables(0).Rows(i).Item("state_bit").ToString() + " " + DaSet.Tables(0).Rows(i).Item("Business_Type").ToString
                        TextBox5.Text = DaSet.Tables(0).Rows(i).Item("Business_Type").ToString
                    Case 5
                        CheckBox6.Content = DaSet.Tables(0).Rows(i).Item("state_bit").ToString() + " " + DaSet.Tables(0).Rows(i).Item("Business_Type").ToString
                        TextBox6.Text = DaSet.Tables(0).Rows(i).Item("Business_Type").ToString
                    Case 6
                        CheckBox7.Content = DaSet.Tables(0).Rows(i).Item("state_bit").ToString() + " " + DaSet.Tables(0).Rows(i).Item("Business_Type").ToString
                        TextBox7.Text = DaSet.Tables(0).Rows(i).Item("Business_Type").ToString
                    Case 7
                        CheckBox8.Content = DaSet.Tables(0).Rows(i).Item("state_bit").ToString() + " " + DaSet.Tables(0).Rows(i).Item("Business_Type").ToString
                        TextBox8.Text = DaSet.Tables(0).Rows(i).Item("Business_Type").ToString
                    Case 8
                        CheckBox9.Content = DaSet.Tables(0).Rows(i).Item("state_bit").ToString() + " " + DaSet.Tables(0).Rows(i).Item("Business_Type").ToString
                        TextBox9.Text = DaSet.Tables(0).Rows(i).Item("Business_Type").ToString
                End Select

            Next

            ' Every existing VIP name is listed in ListBox2, in the order the table returns them.
            sql = "select * from SMS_Vip"
            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            For i As Integer = 0 To txtAffectRows - 1 Step 1
                ListBox2.Items.Add(DaSet.Tables(0).Rows(i).Item("name").ToString)
            Next
        Catch ex As Exception
            ' Any failure during loading ends up here. The window stays open with whatever was
            ' filled before the error.
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' A click does one of two things depending on which list holds a selection. The
    ''' SelectionChanged handlers clear the other list, so normally only one branch runs. With no
    ''' selection, VB compares Nothing as equal to "", so that branch is skipped.
    ''' </summary>
    Private Sub Button1_Click_2(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        If Not (ListBox1.SelectedItem = "") Then
            ' Adds the name only to ListBox2; no SMS_Vip row exists until Button2 saves a state
            ' for it. A name already in ListBox2 can be added again.
            ListBox2.Items.Add(ListBox1.SelectedItem.ToString())
        End If

        If Not (ListBox2.SelectedItem = "") Then

            ' Every SMS_Vip row with that name is deleted, since name is the only match condition.
            sql = "delete from SMS_Vip where name='" + SqlText(ListBox2.SelectedItem.ToString()) + "'"
            the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' The success message appears only when a row was actually removed. A name added but
            ' never saved is removed from the list silently.
            If txtAffectRows > 0 Then
                MsgBox("删除成功！")
            End If
            ' The list item is removed whether or not the database delete touched a row, so list
            ' and table stay in step for unsaved names too.
            ListBox2.Items.Remove(ListBox2.SelectedItem)

        End If
        ' Clears ListBox1's selection, because -1 matches none of the name strings, so the next
        ' click does not add the same name again.
        ListBox1.SelectedValue = -1

    End Sub

    ''' <summary>
    ''' Shows the stored state of the chosen VIP on CheckBox1 to CheckBox9, the same boxes Button2
    ''' reads when saving.
    ''' </summary>
    Private Sub ListBox2_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles ListBox2.SelectionChanged
        ' Keeps only one list selected, so Button1 acts on this list.
        ListBox1.SelectedValue = -1
        ' When the selection is cleared there is no name to look up, and the boxes keep what they
        ' last showed.
        If ListBox2.SelectedItem <> "" Then
            sql = "select * from SMS_Vip where name='" + SqlText(ListBox2.SelectedItem.ToString()) + "'"
            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            If txtAffectRows > 0 Then
                ' Only the first matching row is read. The nine Substring calls need state to have
                ' at least nine characters.
                Dim s As String = DaSet.Tables(0).Rows(0).Item("state").ToString
                ' Only "0" clears a box; any other character, not just "1", checks it. For
                ' example, "100000001" checks CheckBox1 and CheckBox9 and clears the rest.
                If s.Substring(0, 1) = "0" Then
                    CheckBox1.IsChecked = False
                Else
                    CheckBox1.IsChecked = True
                End If

                If s.Substring(1, 1) = "0" Then
                    CheckBox2.IsChecked = False
                Else
                    CheckBox2.IsChecked = True
                End If

                If s.Substring(2, 1) = "0" Then
                    CheckBox3.IsChecked = False
                Else
                    CheckBox3.IsChecked = True
                End If

                If s.Substring(3, 1) = "0" Then
                    CheckBox4.IsChecked = False
                Else
                    CheckBox4.IsChecked = True
                End If

                If s.Substring(4, 1) = "0" Then
                    CheckBox5.IsChecked = False
                Else
                    CheckBox5.IsChecked = True
                End If

                If s.Substring(5, 1) = "0" Then
                    CheckBox6.IsChecked = False
                Else
                    CheckBox6.IsChecked = True
                End If

                If s.Substring(6, 1) = "0" Then
                    CheckBox7.IsChecked = False
                Else
                    CheckBox7.IsChecked = True
                End If

                If s.Substring(7, 1) = "0" Then
                    CheckBox8.IsChecked = False
                Else
                    CheckBox8.IsChecked = True
                End If

                If s.Substring(8, 1) = "0" Then
                    CheckBox9.IsChecked = False
                Else
                    CheckBox9.IsChecked = True
                End If
            Else
                ' A name with no SMS_Vip row yet, such as one just added through Button1, shows
                ' every box cleared. That matches the all-zero state Button2 would save by
                ' default.
                For Each cb As CheckBox In New CheckBox() {CheckBox1, CheckBox2, CheckBox3, CheckBox4, CheckBox5, CheckBox6, CheckBox7, CheckBox8, CheckBox9}
                    cb.IsChecked = False
                Next
            End If
        End If
    End Sub
    '设置内容

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Saves CheckBox1 to CheckBox9 as the selected VIP's state, inserting the row on first
        ' save and updating it afterwards. With no selection nothing happens.
        If ListBox2.SelectedItem <> "" Then
            ' Resetting to all zeros first means an unchecked box always yields "0", never a
            ' leftover "1" from the previous save.
            state = "000000000"
            If (CheckBox1.IsChecked = True) Then
                ' Each step keeps the characters before and after position k and puts "1" in it,
                ' so the length stays nine. For example, with CheckBox2 and CheckBox5 checked:
                ' "000000000" becomes "010000000" and then "010010000".
                state = "1" + state.Substring(1, 8)
            End If
            If (CheckBox2.IsChecked = True) Then
                state = state.Substring(0, 1) + "1" + state.Substring(2, 7)
            End If
            If (CheckBox3.IsChecked = True) Then
                state = state.Substring(0, 2) + "1" + state.Substring(3, 6)
            End If
            If (CheckBox4.IsChecked = True) Then
                state = state.Substring(0, 3) + "1" + state.Substring(4, 5)
            End If
            If (CheckBox5.IsChecked = True) Then
                state = state.Substring(0, 4) + "1" + state.Substring(5, 4)
            End If
            If (CheckBox6.IsChecked = True) Then
                state = state.Substring(0, 5) + "1" + state.Substring(6, 3)
            End If
            If (CheckBox7.IsChecked = True) Then
                state = state.Substring(0, 6) + "1" + state.Substring(7, 2)
            End If
            If (CheckBox8.IsChecked = True) Then
                state = state.Substring(0, 7) + "1" + state.Substring(8, 1)
            End If
            If (CheckBox9.IsChecked = True) Then
                state = state.Substring(0, 8) + "1"
            End If

            ' Looks up the phone by name in the personnel table. If no personnel row matches,
            ' phone keeps the value from an earlier save in this window.
            sql = "select * from BasicInfo_Personnel where name='" + SqlText(ListBox2.SelectedItem.ToString()) + "'"
            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            If txtAffectRows > 0 Then
                phone = DaSet.Tables(0).Rows(0).Item("tel").ToString
            End If

            ' This select only decides between update and insert through txtAffectRows; its rows
            ' are not read.
            sql = "select * from SMS_Vip where name='" + SqlText(ListBox2.SelectedItem.ToString()) + "'"
            the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            If txtAffectRows > 0 Then
                ' An update rewrites state only. The phone stored at insert time is left as it
                ' was.
                sql = "update SMS_Vip set state='" + state + "' where name='" + SqlText(ListBox2.SelectedItem.ToString()) + "'"
                the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                If txtAffectRows > 0 Then
                    MsgBox("设置成功")
                End If
            Else
                ' The first save for a name creates the row with its personnel phone and the state
                ' built above.
                sql = "insert into  SMS_Vip (name,phone,state) values ('" + SqlText(ListBox2.SelectedItem.ToString()) + "','" + SqlText(phone) + "','" + state + "')"
                the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                If txtAffectRows > 0 Then
                    MsgBox("设置成功")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears ListBox2's selection when a personnel name is picked, so Button1 takes the add branch
    ''' instead of deleting a VIP.
    ''' </summary>
    Private Sub ListBox1_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles ListBox1.SelectionChanged
        ListBox2.SelectedValue = -1
    End Sub

    ''' <summary>
    ''' Writes all nine SMS_BusinessType rows from the screen, one update per state_bit 1 to 9. Each
    ''' update takes the label from TextBox n, a seven-character Cycle from that row's seven boxes,
    ''' and time_to_time from the second box of its pair.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        ' Cycle is built in the same order the loader reads it, so a save and reload round-trip.
        ' For example, CheckBox10 and CheckBox16 checked and CheckBox74 clear give Cycle "1000001"
        ' and time_to_time "0" for state_bit 1.
        sql = "update  SMS_BusinessType  set Business_Type='" + SqlText(TextBox1.Text) + "',Cycle='" + _
            ReturnStrNum(CheckBox10.IsChecked) + ReturnStrNum(CheckBox11.IsChecked) + _
            ReturnStrNum(CheckBox12.IsChecked) + ReturnStrNum(CheckBox13.IsChecked) + _
            ReturnStrNum(CheckBox14.IsChecked) + ReturnStrNum(CheckBox15.IsChecked) + _
            ReturnStrNum(CheckBox16.IsChecked) + "',time_to_time='" + _
            ReturnStrNum(CheckBox74.IsChecked) + "' where state_bit=1"
        the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

        ' state_bit 2 takes its label from TextBox2, Cycle from CheckBox17 to CheckBox23 and
        ' time_to_time from CheckBox76.
        sql = "update  SMS_BusinessType set Business_Type='" + SqlText(TextBox2.Text) + "',Cycle='" + _
          ReturnStrNum(CheckBox17.IsChecked) + ReturnStrNum(CheckBox18.IsChecked) + _
          ReturnStrNum(CheckBox19.IsChecked) + ReturnStrNum(CheckBox20.IsChecked) + _
          ReturnStrNum(CheckBox21.IsChecked) + ReturnStrNum(CheckBox22.IsChecked) + _
          ReturnStrNum(CheckBox23.IsChecked) + "',time_to_time='" + _
          ReturnStrNum(CheckBox76.IsChecked) + "' where state_bit=2"
        the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

        ' state_bit 3 takes its label from TextBox3, Cycle from CheckBox24 to CheckBox30 and
        ' time_to_time from CheckBox78.
        sql = "update  SMS_BusinessType  set Business_Type='" + SqlText(TextBox3.Text) + "',Cycle='" + _
           ReturnStrNum(CheckBox24.IsChecked) + ReturnStrNum(CheckBox25.IsChecked) + _
           ReturnStrNum(CheckBox26.IsChecked) + ReturnStrNum(CheckBox27.IsChecked) + _
           ReturnStrNum(CheckBox28.IsChecked) + ReturnStrNum(CheckBox29.IsChecked) + _
           ReturnStrNum(CheckBox30.IsChecked) + "',time_to_time='" + _
           ReturnStrNum(CheckBox78.IsChecked) + "' where state_bit=3"
        the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

        ' state_bit 4 takes its label from TextBox4, Cycle from CheckBox31 to CheckBox37 and
        ' time_to_time from CheckBox80.
        sql = "update  SMS_BusinessType set Business_Type='" + SqlText(TextBox4.Text) + "',Cycle='" + _
          ReturnStrNum(CheckBox31.IsChecked) + ReturnStrNum(CheckBox32.IsChecked) + _
          ReturnStrNum(CheckBox33.IsChecked) + ReturnStrNum(CheckBox34.IsChecked) + _
          ReturnStrNum(CheckBox35.IsChecked) + ReturnStrNum(CheckBox36.IsChecked) + _
          ReturnStrNum(CheckBox37.IsChecked) + "',time_to_time='" + _
          ReturnStrNum(CheckBox80.IsChecked) + "' where state_bit=4"
        the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

        ' state_bit 5 takes its label from TextBox5, Cycle from CheckBox38 to CheckBox44 and
        ' time_to_time from CheckBox82.
        sql = "update  SMS_BusinessType  set Business_Type='" + SqlText(TextBox5.Text) + "',Cycle='" + _
            ReturnStrNum(CheckBox38.IsChecked) + ReturnStrNum(CheckBox39.IsChecked) + _
            ReturnStrNum(CheckBox40.IsChecked) + ReturnStrNum(CheckBox41.IsChecked) + _
            ReturnStrNum(CheckBox42.IsChecked) + ReturnStrNum(CheckBox43.IsChecked) + _
            ReturnStrNum(CheckBox44.IsChecked) + "',time_to_time='" + _
            ReturnStrNum(CheckBox82.IsChecked) + "' where state_bit=5"
        the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

        ' state_bit 6 takes its label from TextBox6, Cycle from CheckBox45 to CheckBox51 and
        ' time_to_time from CheckBox84.
        sql = "update  SMS_BusinessType set Business_Type='" + SqlText(TextBox6.Text) + "',Cycle='" + _
          ReturnStrNum(CheckBox45.IsChecked) + ReturnStrNum(CheckBox46.IsChecked) + _
          ReturnStrNum(CheckBox47.IsChecked) + ReturnStrNum(CheckBox48.IsChecked) + _
          ReturnStrNum(CheckBox49.IsChecked) + ReturnStrNum(CheckBox50.IsChecked) + _
          ReturnStrNum(CheckBox51.IsChecked) + "',time_to_time='" + _
          ReturnStrNum(CheckBox84.IsChecked) + "' where state_bit=6"
        the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

        ' state_bit 7 takes its label from TextBox7, Cycle from CheckBox52 to CheckBox58 and
        ' time_to_time from CheckBox86.
        sql = "update  SMS_BusinessType  set Business_Type='" + SqlText(TextBox7.Text) + "',Cycle='" + _
           ReturnStrNum(CheckBox52.IsChecked) + ReturnStrNum(CheckBox53.IsChecked) + _
           ReturnStrNum(CheckBox54.IsChecked) + ReturnStrNum(CheckBox55.IsChecked) + _
           ReturnStrNum(CheckBox56.IsChecked) + ReturnStrNum(CheckBox57.IsChecked) + _
           ReturnStrNum(CheckBox58.IsChecked) + "',time_to_time='" + _
           ReturnStrNum(CheckBox86.IsChecked) + "' where state_bit=7"
        the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

        ' state_bit 8 takes its label from TextBox8, Cycle from CheckBox59 to CheckBox65 and
        ' time_to_time from CheckBox88.
        sql = "update  SMS_BusinessType  set Business_Type='" + SqlText(TextBox8.Text) + "',Cycle='" + _
         ReturnStrNum(CheckBox59.IsChecked) + ReturnStrNum(CheckBox60.IsChecked) + _
         ReturnStrNum(CheckBox61.IsChecked) + ReturnStrNum(CheckBox62.IsChecked) + _
         ReturnStrNum(CheckBox63.IsChecked) + ReturnStrNum(CheckBox64.IsChecked) + _
         ReturnStrNum(CheckBox65.IsChecked) + "',time_to_time='" + _
         ReturnStrNum(CheckBox88.IsChecked) + "' where state_bit=8"
        the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

        ' state_bit 9 takes its label from TextBox9, Cycle from CheckBox66 to CheckBox72 and
        ' time_to_time from CheckBox90. A state_bit missing from the table makes its update change
        ' no row.
        sql = "update  SMS_BusinessType set Business_Type='" + SqlText(TextBox9.Text) + "',Cycle='" + _
          ReturnStrNum(CheckBox66.IsChecked) + ReturnStrNum(CheckBox67.IsChecked) + _
          ReturnStrNum(CheckBox68.IsChecked) + ReturnStrNum(CheckBox69.IsChecked) + _
          ReturnStrNum(CheckBox70.IsChecked) + ReturnStrNum(CheckBox71.IsChecked) + _
          ReturnStrNum(CheckBox72.IsChecked) + "',time_to_time='" + _
          ReturnStrNum(CheckBox90.IsChecked) + "' where state_bit=9"
        the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

        ' The message appears after all nine calls regardless of how many rows each one changed.
        MsgBox("保存成功")
    End Sub

    ''' <summary>
    ''' Turns a checkbox state into the '0'/'1' characters the loader tests. A null IsChecked
    ''' converts to False and gives "0".
    ''' </summary>
    Private Function ReturnStrNum(ByVal value As Boolean) As String
        If value Then
            Return "1"
        End If
        Return "0"
    End Function

    ''' <summary>
    ''' Doubles every single quote so a value stays inside its quoted SQL literal. For example, a'b
    ''' becomes a''b and is stored as a'b.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function
End Class
