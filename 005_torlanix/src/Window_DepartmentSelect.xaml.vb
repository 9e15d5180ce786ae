Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Data
Imports torlanix.SVC
''' <summary>
''' Lets the user pick a department from a grid filled at load time with BasicInfo_Department rows
''' from the service. On OK, it copies the selected row's DepartmentID and DepartmentName into the
''' shared DepartmentID_String and DepartmentName_String and closes with DialogResult True. Cancel
''' closes with False and leaves those values unchanged.
''' </summary>
Public Class Window_DepartmentSelect
    Dim isaddoredit As String
    Dim sp As Boolean = True
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Dim the_svc As New SVC.Service1
    Private Department_Basic As DataSet
    Dim Msg As String
    Dim dt As DataTable = Nothing
    Private Sub Window_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)

            ' SQL evaluates AND before OR, so a row matches if its UnitName contains
            ' DetectionUnit, or if both its unit code and license number match; global_sql is
            ' appended after that condition.
            Department_Basic = the_svc.EXE_SQL_CAL("", "SELECT  * FROM BasicInfo_Department WHERE UnitName LIKE '%" & DetectionUnit & "%' OR DetectionUnit_Code = '" & DetectionUnit_Code & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' The container and the DataGrid bind to the same DefaultView of the first result
            ' table.
            Me.Grid_Main.DataContext = Department_Basic.Tables(0).DefaultView
            Me.BasicInfo_DepartmentDataGrid.ItemsSource = Department_Basic.Tables(0).DefaultView

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)

        End Try

    End Sub

    Private Sub Button_Cancel_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Cancel.Click
        Me.DialogResult = False
        Me.Close()
    End Sub

    Private Sub Button_OK_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_OK.Click
        Try
            ' With no row selected, OK does nothing and the window stays open.
            If BasicInfo_DepartmentDataGrid.SelectedIndex >= 0 Then
                DepartmentID_String = BasicInfo_DepartmentDataGrid.SelectedItem("DepartmentID").ToString()
                DepartmentName_String = BasicInfo_DepartmentDataGrid.SelectedItem("DepartmentName")
                Me.DialogResult = True
                Me.Close()
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

End Class
