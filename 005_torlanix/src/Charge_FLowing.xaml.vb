' Loads charge-flow records whose confirmer field contains the logged-in name, and binds them to a
' WrapPanel and a grid. Two buttons open a personnel picker and copy its result from the shared
' Equipment array into a text box. Double-clicking a selected grid row opens a confirmation
' window. Every handler resets the cursor and shows the message in a box on error.
Imports System.Windows
Imports System.Windows.Input
Imports torlanix.SVC

Public Class Charge_FLowing
    Public Shared unit_id As String
    Public Shared unit_name As String
    Public Shared branch_name As String
    Public Shared site_name As String

    Dim Charge_Basic As DataSet
   

    Private the_svc As New Service1
    Private sp As Boolean = True
    Private txtMsg As String = ""
    Private txtAffectRows As Integer = 0


    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            ' Single quotes in the login name are doubled so the name stays inside the LIKE
            ' literal, so O'Neil becomes O''Neil; global_sql is appended straight after the
            ' closing quote.
            Charge_Basic = the_svc.EXE_SQL_CAL("", "SELECT * FROM FLDQJC_Charge_Flow WHERE Confire_People LIKE '%" & Replace(LoginName, "'", "''") & "%'" &
             global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            WrapPanel1.DataContext = Charge_Basic.Tables(0).DefaultView
            FLJC_UnitsFile_BranchDataGrid.ItemsSource = Charge_Basic.Tables(0).DefaultView
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Try
            ' The flag is set before the picker opens, and Equipment(8) is read back only when the
            ' dialog returns True, so a cancel leaves the text box unchanged.
            Equipment(7) = 1
            Dim myWindow = New Window_Charge_Personnel()
            myWindow.ShowDialog()
            If (myWindow.DialogResult = True) Then
                TextBox_AddPerson.Text = Equipment(8)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Try
            Equipment(7) = 1
            Dim myWindow = New Window_Charge_Personnel()
            myWindow.ShowDialog()
            If (myWindow.DialogResult = True) Then
                TextBox_Confire_People.Text = Equipment(8)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    Private Sub FLJC_UnitsFile_BranchDataGrid_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles FLJC_UnitsFile_BranchDataGrid.MouseDoubleClick
        Try
            ' A SelectedIndex of -1 means no row is selected, so no window opens.
            If (FLJC_UnitsFile_BranchDataGrid.SelectedIndex <> -1) Then
                Dim myWindow = New Charge_FLowing_Confire()
                myWindow.ShowDialog()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
          
        
    End Sub

End Class
