' Keeps a list of units in the Pre_send_People_about_flash table, each with name, ID, safety
' officer, phone, GPS coordinates and an IsChecked flag. All reads and writes go as SQL text
' through the SVC service, and Search_send is the local copy bound to the grid. Loading fills the
' grid from the table. Adding inserts a row entered in a dialog, deleting removes rows by UnitID
' and reloads, and VPP saves a checkbox state. Button3 rereads the table and passes each checked
' unit to the shared lightningWindow, which must already be set when it runs.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup
Imports torlanix.SVC

Public Class Window_CYVEVAN_Send
    Dim cdo As New Class_DataOpt(My.Settings.LNFLGL_DB_210501ConnectionString)
    ''' <summary>
    ''' Grid-bound copy of the table; its seven columns are created once in Window_Loaded, and the
    ''' add and delete handlers depend on them.
    ''' </summary>
    Dim Search_send As New DataTable("t1")
    Dim daSet As New DataSet
    Dim the_svc As New SVC.Service1()
    Dim sql As String = ""
    Dim sp As Boolean = True
    ''' <summary>
    ''' Shared and never assigned here, so another window must set it before Button3 is clicked.
    ''' </summary>
    Public Shared lightningWindow As Window_CYVEVAN_Main

    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        StyleValue = Me
        ZT_Style(StyleValue)
        ' The array holds indexes 0 to 7, but only slots 1 to 7 are filled and added.
        Dim cols(7) As DataColumn

        Dim matchCount As Integer = 0
        Dim ErrM As String = ""
        cols(1) = New DataColumn("UnitName", System.Type.GetType("System.String"))
        cols(2) = New DataColumn("UnitID", System.Type.GetType("System.String"))
        cols(3) = New DataColumn("SafetyOfficer", System.Type.GetType("System.String"))
        cols(4) = New DataColumn("TEL", System.Type.GetType("System.String"))
        cols(5) = New DataColumn("GPS_E", System.Type.GetType("System.String"))
        cols(6) = New DataColumn("GPS_N", System.Type.GetType("System.String"))
        cols(7) = New DataColumn("IsChecked", System.Type.GetType("System.String"))
        For i1 As Integer = 1 To 7
            Search_send.Columns.Add(cols(i1))
        Next
        sql = "select * from Pre_send_People_about_flash"

        ' The service fills matchCount, and the loop below uses it as the number of rows to copy
        ' from the first result table.
        daSet = the_svc.EXE_SQL_CAL("", sql, ErrM, matchCount, sp1, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

        Dim NewRow As DataRow
        For i1 As Integer = 0 To matchCount - 1
            NewRow = Search_send.NewRow()
            NewRow("UnitName") = daSet.Tables(0).Rows(i1)("UnitName").ToString()
            NewRow("UnitID") = daSet.Tables(0).Rows(i1)("UnitID").ToString()
            NewRow("SafetyOfficer") = daSet.Tables(0).Rows(i1)("SafetyOfficer").ToString()
            NewRow("TEL") = daSet.Tables(0).Rows(i1)("TEL").ToString()
            NewRow("GPS_E") = daSet.Tables(0).Rows(i1)("GPS_E").ToString()
            NewRow("GPS_N") = daSet.Tables(0).Rows(i1)("GPS_N").ToString()
            NewRow("IsChecked") = daSet.Tables(0).Rows(i1)("IsChecked").ToString()
            Search_send.Rows.Add(NewRow)
        Next
        Datagrid_Prepare_Send.ItemsSource = Search_send.DefaultView

    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Dim recordCount As Integer = 0
        Dim ErrM As String = ""
        Dim insertWindow As New Window_CYVEVAN_Units()
        insertWindow.ShowDialog()
        ' Window_CYVEVAN_Units sets this shared flag to 1 to confirm the entry. It is reset below
        ' so that a later cancelled dialog does not insert again.
        If Window_CYVEVAN_Units.is_insert = 1 Then
            ' Single quotes are doubled so each value stays inside its SQL string literal. New
            ' units always start with IsChecked 'False'.
            sql = "insert into  Pre_send_People_about_flash (UnitName,UnitID, TEL,GPS_E,GPS_N,IsChecked,SafetyOfficer)  VALUES ('" + _
            Replace(Window_CYVEVAN_Units.UnitName, "'", "''") + "','" + Replace(Window_CYVEVAN_Units.UnitID, "'", "''") + "','" + _
             Replace(Window_CYVEVAN_Units.ContactPerson_TEL, "'", "''") + "','" + Replace(Window_CYVEVAN_Units.GPS_E, "'", "''") + "','" + Replace(Window_CYVEVAN_Units.GPS_N, "'", "''") + "','False','" + _
             Replace(Window_CYVEVAN_Units.ContactPerson, "'", "''") + "')"
            the_svc.EXE_SQL_CAL("", sql, ErrM, recordCount, sp1, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            ' The new row is added to the local table directly instead of reloading, so the grid
            ' shows the same values that were inserted.
            Dim NewRow As DataRow
            NewRow = Search_send.NewRow()
            NewRow("UnitName") = Window_CYVEVAN_Units.UnitName
            NewRow("UnitID") = Window_CYVEVAN_Units.UnitID
            NewRow("SafetyOfficer") = Window_CYVEVAN_Units.ContactPerson
            NewRow("TEL") = Window_CYVEVAN_Units.ContactPerson_TEL
            NewRow("GPS_E") = Window_CYVEVAN_Units.GPS_E
            NewRow("GPS_N") = Window_CYVEVAN_Units.GPS_N
            NewRow("IsChecked") = "False"
            Search_send.Rows.Add(NewRow)
            Datagrid_Prepare_Send.ItemsSource = Search_send.DefaultView
            Window_CYVEVAN_Units.is_insert = 0
        End If
    End Sub
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Dim recordCount As Integer = 0
        Dim ErrM As String = ""
        If Datagrid_Prepare_Send.SelectedIndex <> -1 Then
            ' Deletes every row with the selected UnitID, so all entries that share an ID are
            ' removed together.
            sql = "DELETE FROM Pre_send_People_about_flash WHERE UnitID ='" + Replace(Datagrid_Prepare_Send.SelectedItem("UnitID").ToString(), "'", "''") + "'"
            the_svc.EXE_SQL_CAL("", sql, ErrM, recordCount, sp1, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            ' The local copy is cleared and reloaded so the grid matches the table after the
            ' delete, duplicates included.
            Search_send.Clear()
            sql = "select * from Pre_send_People_about_flash"
            daSet = the_svc.EXE_SQL_CAL("", sql, ErrM, recordCount, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            Dim NewRow As DataRow
            For i1 As Integer = 0 To recordCount - 1
                NewRow = Search_send.NewRow()

                NewRow("UnitName") = daSet.Tables(0).Rows(i1)("UnitName").ToString()
                NewRow("UnitID") = daSet.Tables(0).Rows(i1)("UnitID").ToString()
                NewRow("SafetyOfficer") = daSet.Tables(0).Rows(i1)("SafetyOfficer").ToString()
                NewRow("TEL") = daSet.Tables(0).Rows(i1)("TEL").ToString()
                NewRow("GPS_E") = daSet.Tables(0).Rows(i1)("GPS_E").ToString()
                NewRow("GPS_N") = daSet.Tables(0).Rows(i1)("GPS_N").ToString()
                NewRow("IsChecked") = daSet.Tables(0).Rows(i1)("IsChecked").ToString()
                Search_send.Rows.Add(NewRow)
            Next

        Else
            MsgBox("请选择要删除的行！！")
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        Dim recordCount As Integer = 0
        Dim ErrM As String = ""
        sql = "select * from Pre_send_People_about_flash"
        daSet = the_svc.EXE_SQL_CAL("", sql, ErrM, recordCount, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
        For i = 0 To recordCount - 1
            ' The text comparison works because VPP stores Boolean.ToString, which is "True" or
            ' "False".
            If daSet.Tables(0).Rows(i).Item("IsChecked") = "True" Then
                ' CDbl raises an error if a stored coordinate is not numeric, and the remaining
                ' units are then skipped.
                lightningWindow.Search_area_prepare_send( _
                                           CDbl(daSet.Tables(0).Rows(i)("GPS_E").ToString()), CDbl(daSet.Tables(0).Rows(i)("GPS_N").ToString()), daSet.Tables(0).Rows(i)("UnitName").ToString(), daSet.Tables(0).Rows(i)("TEL").ToString())
            End If
        Next
    End Sub
    ''' <summary>
    ''' Saves a grid checkbox's state for the row's UnitID, taken from the checkbox's DataContext.
    ''' Search_send is not updated here, but Button3 rereads the table, so the saved value is the
    ''' one it uses.
    ''' </summary>
    Private Sub VPP(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim recordCount As Integer = 0
        Dim ErrM As String = ""
        Dim c As CheckBox = e.Source
        sql = "UPDATE   Pre_send_People_about_flash set IsChecked='" + c.IsChecked.ToString() + "' where UnitID ='" + Replace(c.DataContext("UnitID").ToString(), "'", "''") + "'"

        the_svc.EXE_SQL_CAL("", sql, ErrM, recordCount, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
    End Sub
End Class
