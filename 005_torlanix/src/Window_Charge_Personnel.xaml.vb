' Lets the user pick a testing department and one or more testers for the current detection unit,
' then passes the choices back through the shared Equipment array. On load, the mode in
' Equipment(7) decides which tab is usable, and two service queries fill the department and
' personnel grids. Clicking grid rows copies values into text boxes. Each OK button stores its
' text box in Equipment(9) or Equipment(8) and closes with a true dialog result. Each Close button
' returns false without storing anything.
Imports System.Windows.Controls
Imports System.Windows.Forms
Imports System.Data.SqlClient


Partial Public Class Window_Charge_Personnel

    Dim Personnel_Basic As DataSet
    Dim Department_Basic As DataSet
    ''' <summary>
    ''' The message and affected-row count are passed to both service queries.
    ''' </summary>
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Dim the_svc As New SVC.Service1
    Dim sp As Boolean = True
   
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)       '主题分色
            ' Mode 1 disables the personnel tab. Mode 2 disables the department tab. Mode 3 hides
            ' the department tab entirely.
            If Equipment(7) = 1 Then       '检测部门
                TabItem_Person.IsEnabled = False
                TabItem1.Focus()
            End If
            If Equipment(7) = 2 Then       '检测员
                TabItem1.IsEnabled = False
                TabItem_Person.Focus()
            End If
            If Equipment(7) = 3 Then       '检测员时候
                TabItem1.Visibility = Windows.Visibility.Collapsed
                TabItem_Person.Focus()
            End If
            ' Each filter value has its single quotes doubled so a value like A'B stays inside its
            ' SQL literal as A''B. global_sql is appended after these conditions.
            Department_Basic = the_svc.EXE_SQL_CAL("", "SELECT * FROM BasicInfo_Department WHERE UnitName LIKE '%" & Replace(DetectionUnit, "'", "''") & "%' OR DetectionUnit_Code ='" & Replace(DetectionUnit_Code, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            BasicInfo_DepartmentDataGrid.ItemsSource = Department_Basic.Tables(0).DefaultView '绑定数据源
            ' Preselects the first row so the grid opens with a selection.
            BasicInfo_DepartmentDataGrid.SelectedIndex = 0
            ' Personnel match the unit by partial name or exact code and are sorted by name for
            ' the picker.
            Personnel_Basic = the_svc.EXE_SQL_CAL("", "Select  * From  BasicInfo_Personnel Where unit LIKE '%" & Replace(DetectionUnit, "'", "''") & "%'  OR  unit_code = '" & Replace(DetectionUnit_Code, "'", "''") & "' " & global_sql & " ORDER BY name", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            BasicInfo_PersonnelDataGrid1.ItemsSource = Personnel_Basic.Tables(0).DefaultView '绑定数据源
            BasicInfo_PersonnelDataGrid1.SelectedIndex = 0
        Catch ex As Exception
            ' Every handler in this window resets the cursor to the arrow before showing the error
            ' message.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    Private Sub BasicInfo_DepartmentDataGrid_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles BasicInfo_DepartmentDataGrid.MouseUp
        Try
            ' Replaces any earlier choice with the DepartmentName column of the clicked row. If
            ' reading it fails, the catch below reports the error.
            TextBox_Department.Text = BasicInfo_DepartmentDataGrid.SelectedItem("DepartmentName")
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_Department_OK_Click(sender As Object, e As RoutedEventArgs) Handles Button_Department_OK.Click
        Try
            If Equipment(7) = 2 Or 3 Then
                ' An empty department box keeps the window open. Otherwise the department name is
                ' stored in Equipment(9) for the caller.
                If TextBox_Department.Text = Nothing Then
                    MsgBox("请选择检测部门！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                    Exit Sub
                Else
                    Equipment(9) = TextBox_Department.Text
                End If
            End If
            ' The string "true" is converted to Boolean True, which the caller sees as
            ' confirmation.
            DialogResult = "true"
            Me.Close()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_Department_Close_Click(sender As Object, e As RoutedEventArgs) Handles Button_Department_Close.Click
        Try
            DialogResult = "false"
            Me.Close()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '测试人员名称
    Private Sub BasicInfo_PersonnelDataGrid1_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles BasicInfo_PersonnelDataGrid1.MouseUp
        Try
            ' The first click sets the name, and later clicks append with the separator 、. For
            ' example, clicking A and then B gives "A、B". Clicking the same row twice repeats the
            ' name.
            If TextBox_Person.Text = Nothing Then
                TextBox_Person.Text = BasicInfo_PersonnelDataGrid1.SelectedItem("name")
            Else
                TextBox_Person.Text = TextBox_Person.Text + "、" & BasicInfo_PersonnelDataGrid1.SelectedItem("name")
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As RoutedEventArgs) Handles Button_OK.Click
        Try
            If Equipment(7) = 1 Then
                ' A tester is required only in mode 1. The joined name list is then stored in
                ' Equipment(8).
                If TextBox_Person.Text = Nothing Then
                    MsgBox("请选择检测员！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                    Exit Sub
                Else
                    Equipment(8) = TextBox_Person.Text
                End If
            End If
            DialogResult = "true"
            Me.Close()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_Close_Click(sender As Object, e As RoutedEventArgs) Handles Button_Close.Click
        Try
            ' Cancelling leaves Equipment untouched and reports False to the caller.
            DialogResult = "false"
            Me.Close()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

End Class
