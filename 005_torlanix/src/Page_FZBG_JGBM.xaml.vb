' Manages two record sets: organisation rows from BasicInfo_Units and department rows from
' BasicInfo_Department. Each set is shown in a data grid and in form panels that bind to the same
' DefaultView. Data_Information is the one routine that checks input, builds SQL text for each
' table and operation, and runs it through the_svc.EXE_SQL_CAL. Result tables go into
' BasicInfo_Basic or Department_Basic, and status text goes into BasicInfo_Str or Department_Str.
' IsAddOrEdit carries the mode from BZ_Add_Click to BZ_Save_Click, so it must be set before a save
' can run any statement.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Ink
Imports System.Drawing.Imaging
Imports System.Management
Imports Microsoft.Win32
Imports Microsoft.Office.Interop

Imports C1.WPF.Excel
Imports System.Data.OleDb
Imports C1.WPF
Imports C1.WPF.FlexGrid
Imports System.Windows.Controls.Primitives
Imports C1.WPF.Pdf
Imports System.Windows.Controls.DataVisualization.Charting
Imports System.Windows.Threading
Partial Public Class Page_FZBG_JGBM
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Loads both tables, binds them, then locks both edit panels and turns off the save, cancel
    ''' and province buttons until the user starts an edit.
    ''' </summary>
    Private Sub Window_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try


            StyleValue = Me
            ZT_Style(StyleValue)

            '主体风格
            If Page_SystemSet_Main.Page_Close IsNot Nothing Then
                ' This runs only when Page_SystemSet_Main.Page_Close holds a window. The page then
                ' hides Border1, darkens Border_Main and moves TabControl1 down 35 units, the same
                ' height passed to CreateWindowTitleBar1 for the bar it builds on grid_main.
                Me.Border1.Visibility = Windows.Visibility.Hidden
                Me.Border_Main.Opacity = 0.85
                Me.Border_Main.Background = Brushes.Black
                Me.TabControl1.Margin = New Thickness(0, 35, 0, 0)
                CreateWindowTitleBar1(Page_SystemSet_Main.Page_Close, grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "机构及部门管理", Nothing, "0")
                Me.Border1.Visibility = Windows.Visibility.Hidden
            End If

            ' imagen1–10 and imagen11–20 receive identical icons in identical order, so a change
            ' to one group's icon list should be made to the other as well.
            Me.imagen1.Source = bitmap_test.returnbitmap("Images/首记录.dat")
            Me.imagen2.Source = bitmap_test.returnbitmap("Images/上一条.dat")
            Me.imagen3.Source = bitmap_test.returnbitmap("Images/下一条.dat")
            Me.imagen4.Source = bitmap_test.returnbitmap("Images/末记录.dat")
            Me.Imagen5.Source = bitmap_test.returnbitmap("Images/添加.dat")
            Me.imagen6.Source = bitmap_test.returnbitmap("Images/修改2.dat")
            Me.imagen7.Source = bitmap_test.returnbitmap("Images/保存.dat")
            Me.imagen8.Source = bitmap_test.returnbitmap("Images/取消.dat")
            Me.imagen9.Source = bitmap_test.returnbitmap("Images/删除.dat")
            Me.imagen10.Source = bitmap_test.returnbitmap("ico/退出3.dat")

            Me.imagen11.Source = bitmap_test.returnbitmap("Images/首记录.dat")
            Me.imagen12.Source = bitmap_test.returnbitmap("Images/上一条.dat")
            Me.imagen13.Source = bitmap_test.returnbitmap("Images/下一条.dat")
            Me.imagen14.Source = bitmap_test.returnbitmap("Images/末记录.dat")
            Me.Imagen15.Source = bitmap_test.returnbitmap("Images/添加.dat")
            Me.imagen16.Source = bitmap_test.returnbitmap("Images/修改2.dat")
            Me.imagen17.Source = bitmap_test.returnbitmap("Images/保存.dat")
            Me.imagen18.Source = bitmap_test.returnbitmap("Images/取消.dat")
            Me.imagen19.Source = bitmap_test.returnbitmap("Images/删除.dat")
            Me.imagen20.Source = bitmap_test.returnbitmap("ico/退出3.dat")

            ' Data_Information must run first because it replaces BasicInfo_Basic. The panel and
            ' the grid are then both given the same DefaultView object, so they read the same
            ' rows. Selecting index 0 gives Update and Delete a row whose "UnitID" they can read.
            Data_Information("Select1", "BasicInfo_Basic")
            Me.grid_main.DataContext = BasicInfo_Basic.Tables(0).DefaultView
            Me.BasicInfo_UnitsDataGrid.ItemsSource = BasicInfo_Basic.Tables(0).DefaultView
            Me.BasicInfo_UnitsDataGrid.SelectedIndex = 0


            ' Department rows are bound the same way, to three targets that share one DefaultView.
            ' Insert, Update and Delete for departments read key columns from the selected row of
            ' BasicInfo_DepartmentDataGrid.
            Data_Information("Select1", "Department_Basic")

            Me.Grid1.DataContext = Department_Basic.Tables(0).DefaultView
            Me.BasicInfo_DepartmentDataGrid.ItemsSource = Department_Basic.Tables(0).DefaultView
            Me.WrapPanel_Department.DataContext = Department_Basic.Tables(0).DefaultView
            Me.BasicInfo_DepartmentDataGrid.SelectedIndex = 0
            ' Both panels start read-only. The department save and cancel buttons are switched off
            ' twice below, and the second pair of assignments changes nothing.
            Is_Edit(WrapPanel1, False)
            Is_Edit(WrapPanel8, False)
            Button_IsEnable1(True)
            Button_IsEnable2(True)
            Me.Button_Dep_cancel.IsEnabled = False
            Me.Button_Dep_Save.IsEnabled = False
            Me.Button_Pro.IsEnabled = False
            Me.BZ_Save.IsEnabled = False
            Me.BZ_Cancel.IsEnabled = False

            Me.Button_Dep_Save.IsEnabled = False
            Me.Button_Dep_cancel.IsEnabled = False

        Catch ex As Exception
            ' Every exception from the steps above, including image loading and binding, is
            ' reported with the same database-connection message, and the page stays partly set
            ' up.
            MsgBox("系统发生异常，数据库连接错误！", MsgBoxStyle.Critical, "提示")
        End Try
    End Sub

#Region "函数"

    ''' <summary>
    ''' Makes a value fit inside a single-quoted SQL literal by doubling each quote, so O'Neil
    ''' becomes O''Neil. Nothing gives an empty string.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As Object) As String
        If value Is Nothing Then Return ""
        Return value.ToString.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Data names the operation ("Select1", "Insert", "Update", "Delete") and DataType names the
    ''' table. Any other pairing matches no Case and runs nothing. A failed input check exits before
    ''' any SQL runs, which leaves BasicInfo_Str or Department_Str unchanged for the caller to read.
    ''' </summary>
    Private Sub Data_Information(ByVal Data As String, ByVal DataType As String)
        Dim sql As String = ""


        Dim sql_Government_Account As String
        sql_Government_Account = ""
        Dim Dt_SetTime As Date
        ' The founding date is checked only for unit inserts and updates. Empty text becomes the
        ' unquoted literal NULL. Text that Date.TryParse accepts is rewritten as a quoted
        ' yyyy-MM-dd HH:mm:ss string, so the stored format does not depend on how the user typed
        ' it.
        If (DataType = "BasicInfo_Basic" And Data = "Insert") Or (DataType = "BasicInfo_Basic" And Data = "Update") Then
            If TextBox10.Text = "" Or TextBox10.Text Is Nothing Then
                sql_Government_Account = "NULL"
            Else
                If (Date.TryParse(TextBox10.Text, Dt_SetTime)) Then
                    sql_Government_Account = "'" & Format(CDate(TextBox10.Text), "yyyy-MM-dd HH:mm:ss") & "'"
                Else
                    MsgBox("请重新录入成立日期", MsgBoxStyle.Information, "提示")
                    TextBox10.Focus()
                    Exit Sub
                End If
            End If
        End If


        ' sql_departmentpeoples is assigned only for department inserts and updates, which are the
        ' only statements that use it. Int32.TryParse accepts surrounding spaces and a sign, so "
        ' 12" passes and is stored quoted as ' 12'. Both "12a" and "3.5" are rejected.
        Dim sql_departmentpeoples As String
        Dim Int_departmentpeoples As Integer

        If (DataType = "Department_Basic" And Data = "Insert") Or (DataType = "Department_Basic" And Data = "Update") Then
            If TextBox_departmentpeoples.Text = "" Or TextBox_departmentpeoples.Text Is Nothing Then
                sql_departmentpeoples = "NULL"
            Else
                If (Int32.TryParse(TextBox_departmentpeoples.Text, Int_departmentpeoples)) Then
                    sql_departmentpeoples = "'" & Me.TextBox_departmentpeoples.Text & "'"
                Else
                    MsgBox("机构部门人员数录入格式不正确，请重新录入", MsgBoxStyle.Information, "提示")
                    TextBox_departmentpeoples.Focus()
                    Exit Sub
                End If
            End If
        End If


        Select Case DataType
            Case "BasicInfo_Basic"
                Select Case Data
                    Case "Select1"
                        ' Matches the configured unit name or code by substring, adds the
                        ' LicenseNumber condition, and appends global_sql to the end of the
                        ' statement.
                        sql = "SELECT * FROM BasicInfo_Units WHERE DetectionUnit LIKE '%" & SqlText(SYS_DBConnection.DetectionUnit) & "%' OR DetectionUnit_Code LIKE '%" & SqlText(SYS_DBConnection.DetectionUnit_Code) & "%'" & " and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql

                        ' The returned table set replaces BasicInfo_Basic. Controls bound at load
                        ' still hold the DefaultView of the earlier table set.
                        BasicInfo_Basic = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                        ' txtMsg and txtAffectRows are shared fields that carry each call's
                        ' output. They are cleared here only after a successful unit select, and
                        ' the department select does not clear them.
                        If (txtMsg = "执行成功！") Then
                            sql = ""
                            txtMsg = ""
                            txtAffectRows = "0"
                        End If

                    Case "Insert"
                        ' Values are matched to columns by position, so a column added to the list
                        ' needs its value at the same place. UnitID is a fresh GUID, BuildDate
                        ' takes the NULL or quoted date built above, and LicenseNumber comes from
                        ' the shared value, not from a text box.
                        sql = "Insert Into BasicInfo_Units (UnitID,DetectionUnit,DetectionUnit_Code,Province,City,District,CertificateNumber,ORGCode,RegisteredCapital,UnitNature,BusinessScope,BuildDate, QualificationGrade,QualificationNo,PersonnelNumbers,SJ_Unit,ZG_Unit,Tel,UnitAddress,Fax,ZIP,QQ,E_mail,MSN,GPS_N,GPS_E,GPS_H,Director1,Director1_tel,SectionChief1,SectionChief1_tel,Tester,Tester_tel,BankAccount,BankofDeposit,LicenseNumber) values ('" & Guid.NewGuid.ToString & "', '" & SqlText(Me.TextBox_unitname.Text) & "','" & SqlText(Me.TextBox_code.Text) & "','" & SqlText(Me.TextBox_pro.Text) & "','" & SqlText(Me.TextBox_city.Text) & "','" & SqlText(Me.TextBox_dis.Text) & "','" & SqlText(Me.TextBox4.Text) & "','" & SqlText(Me.TextBox6.Text) & "', '" & SqlText(Me.TextBox7.Text) & "','" & SqlText(Me.TextBox_unitnature.Text) & "','" & SqlText(Me.TextBox9.Text) & "'," & sql_Government_Account & ",'" & SqlText(Me.TextBox11.Text) & "','" & SqlText(Me.TextBox12.Text) & "','" & SqlText(Me.TextBox13.Text) & "','" & SqlText(Me.TextBox15.Text) & "', '" & SqlText(Me.TextBox16.Text) & "','" & SqlText(Me.TextBox18.Text) & "','" & SqlText(Me.TextBox30.Text) & "','" & SqlText(Me.TextBox20.Text) & "','" & SqlText(Me.TextBox21.Text) & "','" & SqlText(Me.TextBox22.Text) & "','" & SqlText(Me.TextBox23.Text) & "','" & SqlText(Me.TextBox24.Text) & "', '" & SqlText(Me.TextBox_gpsn.Text) & "','" & SqlText(Me.TextBox_gpse.Text) & "','" & SqlText(Me.TextBox_gpsh.Text) & "','" & SqlText(Me.TextBox26.Text) & "','" & SqlText(Me.TextBox27.Text) & "','" & SqlText(Me.TextBox28.Text) & "','" & SqlText(Me.TextBox31.Text) & "','" & SqlText(Me.TextBox32.Text) & "', '" & SqlText(Me.TextBox33.Text) & "','" & SqlText(Me.TextBox2.Text) & "','" & SqlText(Me.TextBox1.Text) & "','" & SqlText(LicenseNumber) & "')"

                        the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        ' BZ_Save_Click compares this copied status text with the success text to
                        ' decide whether the save worked.
                        BasicInfo_Str = txtMsg

                    Case "Update"
                        ' Finds the row by the UnitID of the selected grid row, with global_sql
                        ' appended. LicenseNumber is not changed. If no row is selected, the
                        ' SelectedItem lookup throws, and the exception goes to the caller's
                        ' Catch.
                        sql = "update BasicInfo_Units set DetectionUnit='" & SqlText(Me.TextBox_unitname.Text) & "',DetectionUnit_Code='" & SqlText(Me.TextBox_code.Text) & "',Province='" & SqlText(Me.TextBox_pro.Text) & "',City='" & SqlText(Me.TextBox_city.Text) & "',District='" & SqlText(Me.TextBox_dis.Text) & "',CertificateNumber='" & SqlText(Me.TextBox4.Text) & "',ORGCode='" & SqlText(Me.TextBox6.Text) & "',RegisteredCapital='" & SqlText(Me.TextBox7.Text) & "',UnitNature='" & SqlText(Me.TextBox_unitnature.Text) & "',BusinessScope='" & SqlText(Me.TextBox9.Text) & "',BuildDate=" & sql_Government_Account & ", QualificationGrade='" & SqlText(Me.TextBox11.Text) & "',QualificationNo='" & SqlText(Me.TextBox12.Text) & "',PersonnelNumbers='" & SqlText(Me.TextBox13.Text) & "',SJ_Unit='" & SqlText(Me.TextBox15.Text) & "',ZG_Unit='" & SqlText(Me.TextBox16.Text) & "',Tel='" & SqlText(Me.TextBox18.Text) & "',UnitAddress='" & SqlText(Me.TextBox30.Text) & "',Fax='" & SqlText(Me.TextBox20.Text) & "',ZIP='" & SqlText(Me.TextBox21.Text) & "',QQ='" & SqlText(Me.TextBox22.Text) & "',E_mail='" & SqlText(Me.TextBox23.Text) & "',MSN='" & SqlText(Me.TextBox24.Text) & "',GPS_N='" & SqlText(Me.TextBox_gpsn.Text) & "',GPS_E='" & SqlText(Me.TextBox_gpse.Text) & "',GPS_H='" & SqlText(Me.TextBox_gpsh.Text) & "',Director1='" & SqlText(Me.TextBox26.Text) & "',Director1_tel='" & SqlText(Me.TextBox27.Text) & "',SectionChief1='" & SqlText(Me.TextBox28.Text) & "',SectionChief1_tel='" & SqlText(Me.TextBox31.Text) & "',Tester='" & SqlText(Me.TextBox32.Text) & "',Tester_tel='" & SqlText(Me.TextBox33.Text) & "',BankAccount='" & SqlText(Me.TextBox2.Text) & "',BankofDeposit='" & SqlText(Me.TextBox1.Text) & "' Where UnitID='" & SqlText(Me.BasicInfo_UnitsDataGrid.SelectedItem("UnitID").ToString) & "'" & global_sql
                        the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        BasicInfo_Str = txtMsg

                    Case "Delete"
                        ' The delete must match both the selected UnitID and the current
                        ' LicenseNumber.
                        sql = "Delete From BasicInfo_Units Where UnitID='" & SqlText(Me.BasicInfo_UnitsDataGrid.SelectedItem("UnitID").ToString) & "' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql
                        the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        BasicInfo_Str = txtMsg


                End Select


            Case "Department_Basic"
                Select Case Data
                    Case "Select1"
                        ' The brackets group the two LIKE tests, so the LicenseNumber condition
                        ' applies to both. Here the unit name is matched against the UnitName
                        ' column.
                        sql = "SELECT * FROM BasicInfo_Department WHERE ( UnitName  LIKE '%" & SqlText(SYS_DBConnection.DetectionUnit) & "%' OR DetectionUnit_Code LIKE '%" & SqlText(SYS_DBConnection.DetectionUnit_Code) & "%') and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql
                        Department_Basic = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                    Case "Insert"
                        ' DepartmentID, UnitID, DetectionUnit_Code and the unit name are copied
                        ' from the selected grid row, so a row must be selected. UnitName and
                        ' DetectionUnit both receive that row's DetectionUnit. Joining
                        ' CheckBox_True.IsChecked as text stores 'True' or 'False'.
                        sql = "insert into BasicInfo_Department (DepartmentID,DepartmentGroup,GroupIdentification,UnitID,UnitName,DepartmentName,DepartmentType,DepartmentLead,DepartmentPeoples,DepartmentNotes,DetectionUnit_Code,DetectionUnit,LicenseNumber) values ( '" & SqlText(Me.BasicInfo_DepartmentDataGrid.SelectedItem("DepartmentID").ToString) & "', '" & CheckBox_True.IsChecked & "', '" & SqlText(Me.TextBox_GroupIdentification.Text) & "', '" & SqlText(Me.BasicInfo_DepartmentDataGrid.SelectedItem("UnitID").ToString) & "', '" & SqlText(Me.BasicInfo_DepartmentDataGrid.SelectedItem("DetectionUnit").ToString) & "', '" & SqlText(Me.TextBox_departmentname.Text) & "', '" & SqlText(Me.TextBox_departmenttype.Text) & "', '" & SqlText(Me.TextBox_departmentlead.Text) & "', " & sql_departmentpeoples & ", '" & SqlText(Me.TextBox_Notes.Text) & "', '" & SqlText(Me.BasicInfo_DepartmentDataGrid.SelectedItem("DetectionUnit_Code").ToString) & "', '" & SqlText(Me.BasicInfo_DepartmentDataGrid.SelectedItem("DetectionUnit").ToString) & "','" & SqlText(LicenseNumber) & "')"

                        the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        Department_Str = txtMsg

                    Case "Update"
                        ' Unlike the insert, UnitName comes from TextBox_DepartmentUnitname and
                        ' DetectionUnit from SYS_DBConnection. The row is found by the selected
                        ' DepartmentID, with global_sql appended.
                        sql = "update BasicInfo_Department set DepartmentGroup =  '" & CheckBox_True.IsChecked & "',GroupIdentification =  '" & SqlText(Me.TextBox_GroupIdentification.Text) & "',UnitID =  '" & SqlText(Me.BasicInfo_DepartmentDataGrid.SelectedItem("UnitID").ToString) & "',UnitName =  '" & SqlText(Me.TextBox_DepartmentUnitname.Text) & "',DepartmentName =  '" & SqlText(Me.TextBox_departmentname.Text) & "',DepartmentType =  '" & SqlText(Me.TextBox_departmenttype.Text) & "',DepartmentLead =  '" & SqlText(Me.TextBox_departmentlead.Text) & "',DepartmentPeoples =  " & sql_departmentpeoples & ",DepartmentNotes =  '" & SqlText(Me.TextBox_Notes.Text) & "',DetectionUnit_Code =  '" & SqlText(Me.BasicInfo_DepartmentDataGrid.SelectedItem("DetectionUnit_Code").ToString) & "',DetectionUnit =  '" & SqlText(SYS_DBConnection.DetectionUnit) & "' Where DepartmentID='" & SqlText(Me.BasicInfo_DepartmentDataGrid.SelectedItem("DepartmentID").ToString) & "'" & global_sql
                        the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        Department_Str = txtMsg

                    Case "Delete"
                        ' The delete must match both the selected DepartmentID and the current
                        ' LicenseNumber.
                        sql = "Delete From BasicInfo_Department Where DepartmentID='" & SqlText(Me.BasicInfo_DepartmentDataGrid.SelectedItem("DepartmentID").ToString) & "' and LicenseNumber='" & SqlText(LicenseNumber) & "'" & global_sql
                        the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        Department_Str = txtMsg

                End Select

        End Select

    End Sub

#End Region

    ''' <summary>
    ''' Closes the window held in Page_FZBG_Main.Page_Close. If that reference is Nothing, the
    ''' resulting exception is shown in the error box.
    ''' </summary>
    Private Sub BZ_close_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles BZ_close.Click
        Try
            Page_FZBG_Main.Page_Close.Close()
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' Starts a new unit record. The close button stays off until a save succeeds, and the code box
    ''' is prefilled from the configured unit code.
    ''' </summary>
    Private Sub BZ_Add_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles BZ_Add.Click
        Try
            ' BZ_Save_Click treats "1" as an insert and "2" as an update. Any other value makes a
            ' save run no statement.
            IsAddOrEdit = "1"
            Is_Edit(WrapPanel1, True)
            Button_IsEnable1(False)
            Me.Button_Pro.IsEnabled = True
            Me.Button_map.IsEnabled = False
            Me.BZ_close.IsEnabled = False
            Me.TextBox_code.Text = SYS_DBConnection.DetectionUnit_Code
        Catch ex As Exception
            ' The cursor is reset before the error box so that a wait cursor does not remain if
            ' one was set.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' ExplicitUpdate(WrapPanel1) runs before the confirmation prompt, so it takes effect even when
    ''' the user answers No.
    ''' </summary>
    Private Sub BZ_Save_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles BZ_Save.Click
        Try

            ExplicitUpdate(WrapPanel1)

            If MsgBox("请确保所有项目都填写齐全再进行保存，不能有空白项目，否则将无法正常启系统！真的要保存吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then

                ' If IsAddOrEdit is neither "1" nor "2", neither statement runs, and the check
                ' below reads whatever BasicInfo_Str already holds.
                If IsAddOrEdit = "1" Then
                    Data_Information("Insert", "BasicInfo_Basic")
                End If

                If IsAddOrEdit = "2" Then
                    Data_Information("Update", "BasicInfo_Basic")
                End If

                ' On success the unit table is reloaded, the buttons and read-only state return to
                ' their load-time settings, and BasicInfo_Str is cleared so a later save cannot
                ' pick up this success.
                If BasicInfo_Str = "执行成功！" Then
                    MsgBox("保存成功！", MsgBoxStyle.Information, "提示")

                    Data_Information("Select1", "BasicInfo_Basic")

                    Me.Button_Pro.IsEnabled = False
                    Me.Button_map.IsEnabled = True
                    Me.BZ_close.IsEnabled = True
                    Button_IsEnable1(True)
                    Is_Edit(WrapPanel1, False)
                    BasicInfo_Str = ""
                Else
                    ' On failure the panel stays editable, but IsAddOrEdit is still cleared
                    ' further down.
                    MsgBox("保存失败！", MsgBoxStyle.Information, "提示")
                End If
            Else
                ' Answering No leaves the edit mode and the panel as they were, so the user can
                ' press save again.
                Exit Sub
            End If

            ' Reached after both the success and the failure messages. A second save attempt after
            ' a failure therefore has no mode to act on.
            IsAddOrEdit = ""

        Catch ex As Exception
            ' Any exception, such as a missing grid selection during an update, is reported as a
            ' plain save failure.
            MsgBox("保存失败！", MsgBoxStyle.Information, "提示")
        End Try
    End Sub

End Class
