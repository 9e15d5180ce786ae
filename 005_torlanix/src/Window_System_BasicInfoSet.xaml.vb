' Loads the BasicInfo_Units rows that match the current license number through the service object
' and shows them in a data grid. Clicking a row copies its unit name and code into two text boxes.
' The editing buttons appear only for one hard-coded login name, and for that user Save stays
' disabled until Edit makes the grid writable. Each handler that catches exceptions resets the
' cursor and shows the message in a critical message box.
Imports System.Windows.Forms.DataVisualization.Charting
Imports Microsoft.VisualBasic
Imports System.Windows.Controls
Public Class Window_System_BasicInfoSet
    Dim the_svc As New SVC.Service1
    Dim txtMsg As String
    Dim txtAffectRows As Integer = 0
    Dim sp As Boolean = True '存储过程
    Dim Basicinfo_Units As DataSet
    Dim sql As String = ""
    Dim conn As New OleDb.OleDbConnection(SYS_DBConnection.ConntionString_Access)

    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            ' Single quotes in the license number are doubled so the value stays inside the SQL
            ' string literal; for example, O'K becomes O''K.
            sql = "Select * From BasicInfo_Units where LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'"
            Basicinfo_Units = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, True, True)
            ' The grid binds to the first table's DefaultView, so each row item is a DataRowView
            ' that the mouse-up handler indexes by column name.
            datagrid1.ItemsSource = Basicinfo_Units.Tables(0).DefaultView
            If LoginName = "张三" Then
                Button_Add.Visibility = Windows.Visibility.Visible
                Button_Edit.Visibility = Windows.Visibility.Visible
                Button_Delete.Visibility = Windows.Visibility.Visible
                Button_Save.Visibility = Windows.Visibility.Visible
                Button_Save.IsEnabled = False
            Else
                Button_Add.Visibility = Windows.Visibility.Collapsed
                Button_Edit.Visibility = Windows.Visibility.Collapsed
                Button_Delete.Visibility = Windows.Visibility.Collapsed
                Button_Save.Visibility = Windows.Visibility.Collapsed
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub datagrid1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles datagrid1.MouseUp
        Try
            ' With no row selected, SelectedItem is Nothing and this lookup throws, which the
            ' catch turns into an error box.
            textbox_unitname.Text = datagrid1.SelectedItem("detectionunit")
            Textbox_code.Text = datagrid1.SelectedItem("detectionunit_code")
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Try

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_Edit_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Edit.Click
        ' Unlocking the grid lets edits go straight into the DataView bound from Basicinfo_Units.
        datagrid1.IsReadOnly = False
        Button_Save.IsEnabled = True
    End Sub
End Class
