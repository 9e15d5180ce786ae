Imports C1.WPF.FlexGrid
Imports System.Data
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Windows.Media
Public Class Window_FZBG_GFBZGroup
    ''' <summary>
    ''' Holds the most recent result of the service call and is replaced by each query, so row reads
    ''' must come right after the call that filled it.
    ''' </summary>
    Dim DaSet As DataSet = Nothing
    Dim txtMsg As String = ""
    ''' <summary>
    ''' Read after each service call as the number of rows returned or affected; the load loops, the
    ''' save and the selection handler all depend on it holding the current call's count.
    ''' </summary>
    Dim txtAffectRows As Integer = 0

    ''' <summary>
    ''' Button2_Click overwrites this with a 15-character string before building it, so only that
    ''' length matters to the saved value.
    ''' </summary>
    Dim state As String = "000000000"
    Dim phone As String

    ''' <summary>
    ''' Every query in this window goes through this service instance's EXE_SQL_CAL.
    ''' </summary>
    Dim the_svc As New torlanix.SVC.Service1
    Dim sp As Boolean = True
    Dim sql As String = ""

    ''' <summary>
    ''' Has 16 slots (indexes 0 to 15), but only the first 13 are shown, as the captions of
    ''' CheckBox1 to CheckBox13.
    ''' </summary>
    Dim typename(15) As String

    ''' <summary>
    ''' Fills the list of GF_NO values and the 13 checkbox captions for the current LicenseNumber,
    ''' so a later selection can map flag positions onto labelled checkboxes.
    ''' </summary>
    Private Sub Window_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        Me.Title = "设置"
        Me.Background = Brushes.Black
        Me.WindowStyle = Windows.WindowStyle.ToolWindow
        ListBox1.SelectionMode = Windows.Controls.SelectionMode.Single
        ' Each query is restricted to the current LicenseNumber and has global_sql appended after
        ' that condition.
        sql = "select * from  FL_GFBZ where LicenseNumber='" + LicenseNumber + "'" + global_sql
        DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
        ' One list entry per FL_GFBZ row, in the order the query returns them; the selection and
        ' save handlers look the row up again by this GF_NO text.
        For rowIndex = 0 To txtAffectRows - 1
            ListBox1.Items.Add(DaSet.Tables(0).Rows(rowIndex)("GF_NO").ToString)
        Next

        sql = "select * from FLDQJC_Standard_Group where LicenseNumber='" + LicenseNumber + "'" + global_sql
        DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
        ' Row n's name becomes the caption of CheckBox(n+1). With fewer than 13 rows, the
        ' remaining captions stay Nothing and the checkboxes show blank.
        For rowIndex = 0 To txtAffectRows - 1
            typename(rowIndex) = DaSet.Tables(0).Rows(rowIndex)("name").ToString
        Next

        ' The checkbox order here fixes the meaning of each character in the number string:
        ' CheckBox1 is index 0 and CheckBox13 is index 12.
        CheckBox1.Content = typename(0)
        CheckBox2.Content = typename(1)
        CheckBox3.Content = typename(2)
        CheckBox4.Content = typename(3)
        CheckBox5.Content = typename(4)
        CheckBox6.Content = typename(5)
        CheckBox7.Content = typename(6)
        CheckBox8.Content = typename(7)
        CheckBox9.Content = typename(8)
        CheckBox10.Content = typename(9)
        CheckBox11.Content = typename(10)
        CheckBox12.Content = typename(11)
        CheckBox13.Content = typename(12)

        sql = "select * from SMS_BusinessType where LicenseNumber='" + LicenseNumber + "'" + global_sql
        DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

        For rowIndex = 0 To txtAffectRows - 1
            Dim cycle As String = DaSet.Tables(0).Rows(rowIndex)("cycle").ToString
            Dim time_to_time As String = DaSet.Tables(0).Rows(rowIndex)("time_to_time").ToString
            If DaSet.Tables(0).Rows(rowIndex)("state_bit").ToString = "1" And DaSet.Tables(0).Rows(rowIndex)("cycle").ToString <> "" And DaSet.Tables(0).Rows(rowIndex)("time_to_time").ToString <> "" Then


            End If
            If DaSet.Tables(0).Rows(rowIndex)("state_bit").ToString = "2" And DaSet.Tables(0).Rows(rowIndex)("cycle").ToString <> "" And DaSet.Tables(0).Rows(rowIndex)("time_to_time").ToString <> "" Then


            End If
            If DaSet.Tables(0).Rows(rowIndex)("state_bit").ToString = "3" And DaSet.Tables(0).Rows(rowIndex)("cycle").ToString <> "" And DaSet.Tables(0).Rows(rowIndex)("time_to_time").ToString <> "" Then

            End If
            If DaSet.Tables(0).Rows(rowIndex)("state_bit").ToString = "4" And DaSet.Tables(0).Rows(rowIndex)("cycle").ToString <> "" And DaSet.Tables(0).Rows(rowIndex)("time_to_time").ToString <> "" Then
            End If
            If DaSet.Tables(0).Rows(rowIndex)("state_bit").ToString = "5" And DaSet.Tables(0).Rows(rowIndex)("cycle").ToString <> "" And DaSet.Tables(0).Rows(rowIndex)("time_to_time").ToString <> "" Then

            End If
            If DaSet.Tables(0).Rows(rowIndex)("state_bit").ToString = "6" And DaSet.Tables(0).Rows(rowIndex)("cycle").ToString <> "" And DaSet.Tables(0).Rows(rowIndex)("time_to_time").ToString <> "" Then

            End If
            If DaSet.Tables(0).Rows(rowIndex)("state_bit").ToString = "7" And DaSet.Tables(0).Rows(rowIndex)("cycle").ToString <> "" And DaSet.Tables(0).Rows(rowIndex)("time_to_time").ToString <> "" Then

            End If
            If DaSet.Tables(0).Rows(rowIndex)("state_bit").ToString = "8" And DaSet.Tables(0).Rows(rowIndex)("cycle").ToString <> "" And DaSet.Tables(0).Rows(rowIndex)("time_to_time").ToString <> "" Then

            End If
            If DaSet.Tables(0).Rows(rowIndex)("state_bit").ToString = "9" And DaSet.Tables(0).Rows(rowIndex)("cycle").ToString <> "" And DaSet.Tables(0).Rows(rowIndex)("time_to_time").ToString <> "" Then

            End If

        Next

        sql = "select * from SMS_Vip where LicenseNumber='" + LicenseNumber + "'" + global_sql
        DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

    End Sub

    ''' <summary>
    ''' Maps a checked state to the "1" or "0" flag character used in the number string.
    ''' </summary>
    Private Function ReturnStrNum(ByVal isChecked As Boolean) As String
        If isChecked = True Then
            Return "1"
        Else
            Return "0"
        End If
    End Function


    ''' <summary>
    ''' Encodes the 13 checkboxes as a 15-character flag string and stores it in the number column
    ''' of the selected FL_GFBZ row.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click

        ' With nothing selected, SelectedItem is Nothing, which VB compares equal to "", so the
        ' whole save is skipped.
        If ListBox1.SelectedItem <> "" Then
            ' Starts from all zeros on every save, so an unchecked box always writes "0" and no
            ' earlier value carries over.
            state = "000000000000000"
            ' Each step keeps the length at 15 by replacing one character. For CheckBox3,
            ' Substring(0, 2) + "1" + Substring(3, 12) gives 2 + 1 + 12 characters. With only
            ' CheckBox1 and CheckBox3 checked, the result is "101000000000000".
            If CheckBox1.IsChecked = True Then
                state = "1" + state.Substring(1, 14)
            End If
            If CheckBox2.IsChecked = True Then
                state = state.Substring(0, 1) + "1" + state.Substring(2, 13)
            End If
            If CheckBox3.IsChecked = True Then
                state = state.Substring(0, 2) + "1" + state.Substring(3, 12)
            End If
            If CheckBox4.IsChecked = True Then
                state = state.Substring(0, 3) + "1" + state.Substring(4, 11)
            End If
            If CheckBox5.IsChecked = True Then
                state = state.Substring(0, 4) + "1" + state.Substring(5, 10)
            End If
            If CheckBox6.IsChecked = True Then
                state = state.Substring(0, 5) + "1" + state.Substring(6, 9)
            End If
            If CheckBox7.IsChecked = True Then
                state = state.Substring(0, 6) + "1" + state.Substring(7, 8)
            End If
            If CheckBox8.IsChecked = True Then
                state = state.Substring(0, 7) + "1" + state.Substring(8, 7)
            End If
            If CheckBox9.IsChecked = True Then
                state = state.Substring(0, 8) + "1" + state.Substring(9, 6)
            End If
            If CheckBox10.IsChecked = True Then
                state = state.Substring(0, 9) + "1" + state.Substring(10, 5)
            End If
            If CheckBox11.IsChecked = True Then
                state = state.Substring(0, 10) + "1" + state.Substring(11, 4)
            End If
            If CheckBox12.IsChecked = True Then
                state = state.Substring(0, 11) + "1" + state.Substring(12, 3)
            End If
            If CheckBox13.IsChecked = True Then
                state = state.Substring(0, 12) + "1" + state.Substring(13, 2)
            End If
            ' Indexes 13 and 14 are only ever written as "0" here, so they stay "0" in every saved
            ' string.
            If CheckBox8.IsChecked = True Then
                state = state.Substring(0, 13) + "0" + state.Substring(14, 1)
            End If
            If CheckBox9.IsChecked = True Then
                state = state.Substring(0, 14) + "0"
            End If

            ' Single quotes in the selected GF_NO are doubled so the value stays inside the SQL
            ' string literal.
            sql = "select * from FL_GFBZ where GF_NO='" + ListBox1.SelectedItem.ToString.Replace("'", "''") + "' and LicenseNumber='" + LicenseNumber + "'" + global_sql
            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            ' The update runs only when the row still exists. If it does not, the method ends
            ' without a message.
            If txtAffectRows > 0 Then
                sql = "update FL_GFBZ set number='" + state + "' where GF_NO='" + ListBox1.SelectedItem.ToString.Replace("'", "''") + "' and LicenseNumber='" + LicenseNumber + "'" + global_sql
                the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ' Reports success ("设置成功") only when the update's txtAffectRows is positive,
                ' otherwise failure ("设置失败").
                If txtAffectRows > 0 Then
                    MsgBox("设置成功")
                Else
                    MsgBox("设置失败")
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Reverses Button2_Click: it reads the selected row's number string back into the 13
    ''' checkboxes.
    ''' </summary>
    Private Sub ListBox1_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles ListBox1.SelectionChanged

        ' The same Nothing-or-empty check as the save skips the lookup when the selection is
        ' cleared.
        If ListBox1.SelectedItem <> "" Then

            sql = "select * from FL_GFBZ where GF_NO='" + ListBox1.SelectedItem.ToString.Replace("'", "''") + "' and LicenseNumber='" + LicenseNumber + "'" + global_sql
            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            ' If no row matches, the checkboxes keep whatever the previous selection set.
            If txtAffectRows > 0 Then
                ' Only the first matching row is used, even if several rows share this GF_NO and
                ' LicenseNumber.
                Dim st As String = DaSet.Tables(0).Rows(0)("number").ToString
                ' Requires the full 15 characters written by Button2_Click, so every Substring
                ' below stays in range. A shorter or empty value clears all 13 checkboxes instead.
                If st.Length >= 15 Then
                    ' Only "0" means unchecked; any other character, not just "1", checks the box.
                    ' Indexes 13 and 14 are not read.
                    If st.Substring(0, 1) = "0" Then
                        CheckBox1.IsChecked = False
                    Else
                        CheckBox1.IsChecked = True
                    End If

                    If st.Substring(1, 1) = "0" Then
                        CheckBox2.IsChecked = False
                    Else
                        CheckBox2.IsChecked = True
                    End If

                    If st.Substring(2, 1) = "0" Then
                        CheckBox3.IsChecked = False
                    Else
                        CheckBox3.IsChecked = True
                    End If

                    If st.Substring(3, 1) = "0" Then
                        CheckBox4.IsChecked = False
                    Else
                        CheckBox4.IsChecked = True
                    End If

                    If st.Substring(4, 1) = "0" Then
                        CheckBox5.IsChecked = False
                    Else
                        CheckBox5.IsChecked = True
                    End If

                    If st.Substring(5, 1) = "0" Then
                        CheckBox6.IsChecked = False
                    Else
                        CheckBox6.IsChecked = True
                    End If

                    If st.Substring(6, 1) = "0" Then
                        CheckBox7.IsChecked = False
                    Else
                        CheckBox7.IsChecked = True
                    End If

                    If st.Substring(7, 1) = "0" Then
                        CheckBox8.IsChecked = False
                    Else
                        CheckBox8.IsChecked = True
                    End If

                    If st.Substring(8, 1) = "0" Then
                        CheckBox9.IsChecked = False
                    Else
                        CheckBox9.IsChecked = True
                    End If

                    If st.Substring(9, 1) = "0" Then
                        CheckBox10.IsChecked = False
                    Else
                        CheckBox10.IsChecked = True
                    End If

                    If st.Substring(10, 1) = "0" Then
                        CheckBox11.IsChecked = False
                    Else
                        CheckBox11.IsChecked = True
                    End If

                    If st.Substring(11, 1) = "0" Then
                        CheckBox12.IsChecked = False
                    Else
                        CheckBox12.IsChecked = True
                    End If

                    If st.Substring(12, 1) = "0" Then
                        CheckBox13.IsChecked = False
                    Else
                        CheckBox13.IsChecked = True
                    End If

                Else
                    ' Clearing every box here means a malformed stored value shows as "nothing
                    ' set", and saving it then writes 15 zeros.
                    CheckBox1.IsChecked = False
                    CheckBox2.IsChecked = False
                    CheckBox3.IsChecked = False
                    CheckBox4.IsChecked = False
                    CheckBox5.IsChecked = False
                    CheckBox6.IsChecked = False
                    CheckBox7.IsChecked = False
                    CheckBox8.IsChecked = False
                    CheckBox9.IsChecked = False
                    CheckBox10.IsChecked = False
                    CheckBox11.IsChecked = False
                    CheckBox12.IsChecked = False
                    CheckBox13.IsChecked = False
                End If


            End If


        End If

    End Sub

    ''' <summary>
    ''' Closes the window without saving, so checkbox changes made since the last Button2 click are
    ''' dropped.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button3.Click
        Me.Close()
    End Sub
End Class
