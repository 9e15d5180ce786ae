' Lists the FL_SFBZ rows for the current LicenseNumber in a data grid, shows the selected row in
' the Grid1 detail form and previews its attached file in a web browser. Data_Information is the
' single path to the service: its Select branch fills SFBZ_Basic, and its Insert and Update
' branches build SQL from the form. Add and Modify put the page in edit mode and record the mode
' in isaddoredit. Save and Cancel read that mode, then return to browse mode. Button_IsEnable and
' isedit switch the buttons and text boxes between the two modes, limited by AuthorizeMode.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Data

Public Class Page_FZBG_SFBZ

    ''' <summary>
    ''' One dialog is kept for the page, so the last chosen file stays in FileName. InitialDirectory
    ''' and Filter are set again on every Button3 click.
    ''' </summary>
    Dim dlg As New Microsoft.Win32.OpenFileDialog
    ''' <summary>
    ''' Holds "1" while a new row is being added and "2" while the selected row is modified. Save
    ''' and Cancel branch on it.
    ''' </summary>
    Dim isaddoredit As String
    ''' <summary>
    ''' sp, txtMsg and txtAffectRows are passed to every EXE_SQL_CAL call on this page.
    ''' </summary>
    Dim sp As Boolean = True
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Dim the_svc As New SVC.Service1

    ''' <summary>
    ''' Result of the last Select. Its first table feeds the grid, the detail form and the Find
    ''' filter. Add appends rows to it, and Cancel deletes its last row.
    ''' </summary>
    Dim SFBZ_Basic As DataSet
    ''' <summary>
    ''' Set to "2" when Data_Information rejects the entered date.
    ''' </summary>
    Dim Msg As String
    ''' <summary>
    ''' Points at SFBZ_Basic.Tables(0) while Find filters it.
    ''' </summary>
    Dim dt As DataTable = Nothing
    ''' <summary>
    ''' Loads the toolbar images, queries the data, then enters browse mode.
    ''' </summary>
    Private Sub Window_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            '首记录
            Me.imagen1.Source = bitmap_test.returnbitmap("Images/首记录.dat")
            '上一条
            Me.imagen2.Source = bitmap_test.returnbitmap("Images/上一条.dat")
            '下一条
            Me.imagen3.Source = bitmap_test.returnbitmap("Images/下一条.dat")
            '末记录
            Me.imagen4.Source = bitmap_test.returnbitmap("Images/末记录.dat")
            '添加
            Me.Imagen5.Source = bitmap_test.returnbitmap("Images/添加.dat")
            '修改
            Me.imagen6.Source = bitmap_test.returnbitmap("Images/修改2.dat")
            '保存
            Me.imagen7.Source = bitmap_test.returnbitmap("Images/保存.dat")
            '取消
            Me.imagen8.Source = bitmap_test.returnbitmap("Images/取消.dat")
            '删除
            Me.imagen9.Source = bitmap_test.returnbitmap("images/删除.dat")
            '查询
            Me.imagen10.Source = bitmap_test.returnbitmap("Images/查询1.dat")
            '退出
            Me.imagen11.Source = bitmap_test.returnbitmap("ico/退出3.dat")
            ' The Select must run before any button is usable, because Add, Find and navigation
            ' all read SFBZ_Basic.Tables(0).
            Data_Information("FL_SFBZ", "Select")
            isedit(True)
            Button_IsEnable(True)
            ' These three are forced off after Button_IsEnable because that method changes nothing
            ' when AuthorizeMode is neither A1, B2 nor C3.
            BZ_Save.IsEnabled = False
            BZ_Cancel.IsEnabled = False '20111223
            Button3.IsEnabled = False
        Catch ex As Exception
            ' The cursor is reset before the error box so the page does not stay busy-looking.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Doubles each single quote so text can sit inside a quoted SQL literal, e.g. it's becomes
    ''' it''s.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function
    ''' <summary>
    ''' Resolves fileName under baseFolder and returns the full path only if it stays inside that
    ''' folder, e.g. "..\x.doc" resolves one level up, fails the prefix test and gives Nothing. Any
    ''' exception from GetFullPath, such as one for invalid path characters, also gives Nothing.
    ''' </summary>
    Private Function FileSfbzPath(ByVal baseFolder As String, ByVal fileName As String) As String
        Try
            Dim root As String = System.IO.Path.GetFullPath(baseFolder)
            ' The trailing backslash keeps a sibling folder such as File_sfbz2 from passing the
            ' StartsWith test.
            If Not root.EndsWith("\") Then root &= "\"
            Dim full As String = System.IO.Path.GetFullPath(root & fileName)
            If full.StartsWith(root, System.StringComparison.OrdinalIgnoreCase) Then
                Return full
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Dispatches on DataType and Data; only "FL_SFBZ" is handled. The Select branch binds the
    ''' grid, while the other branches run SQL built from the form and the grid's selected row.
    ''' </summary>
    Private Sub Data_Information(ByVal DataType As String, ByVal Data As String)

        Dim sql As String = ""
        Dim fzggrq As DateTime
        Dim fznrjbms As String = ""
        Dim BZ_ShiXing As String = ""
        BZ_ShiXing = ""
        ' Only Insert and Update need the execution date, so it is checked before any SQL is
        ' built.
        If (DataType = "FL_SFBZ" And Data = "Insert") Or (DataType = "FL_SFBZ" And Data = "Update") Then
            ' An empty date becomes the bare SQL keyword NULL. That is why the date is
            ' concatenated without quotes in the statements below.
            If (Bz_ShiXingDate.Text = "") Or (Bz_ShiXingDate.Text = Nothing) Then
                BZ_ShiXing = "NULL"
                Bz_ShiXingDate.Text = Nothing
            Else
                BZ_ShiXing = "'" & Bz_ShiXingDate.Text & "'"
                ' Any text DateTime.TryParse accepts is rewritten as a quoted yyyy-MM-dd literal,
                ' so the stored format does not depend on how the user typed it.
                If DateTime.TryParse(Bz_ShiXingDate.Text, fzggrq) = True Then
                    BZ_ShiXing = "'" & Format(CDate(Bz_ShiXingDate.Text), "yyyy-MM-dd") & "'"
                Else
                    MsgBox("法规执行日期录入格式不正确，请重新录入", MsgBoxStyle.Information, "提示")
                    Bz_ShiXingDate.Focus()
                    Msg = "2"
                    ' Returns before any statement is built or sent.
                    Exit Sub
                End If
            End If
        End If
            If DataType = "FL_SFBZ" Then
            If Data = "Select" Then
                '20110705
                SFBZ_Basic = the_svc.EXE_SQL_CAL("", "SELECT * FROM FL_SFBZ where LicenseNumber='" & LicenseNumber & "'" & global_sql _
                                       , txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' When no rows come back, the grid and the form keep whatever they were bound to
                ' before.
                If SFBZ_Basic.Tables(0).Rows.Count <> 0 Then
                    Grid1.DataContext = SFBZ_Basic.Tables(0).DefaultView()
                    FL_SFBZDataGrid.ItemsSource = SFBZ_Basic.Tables(0).DefaultView()
                    ' Selecting index 0 raises SelectionChanged, which binds the form and loads
                    ' the file preview.
                    FL_SFBZDataGrid.SelectedIndex = 0
                End If
            ElseIf Data = "Insert" Then
                ' The id comes from the grid's selected row, which is the row BZ_Add created and
                ' selected, so its GUID becomes the stored key.
                sql = "insert into  FL_SFBZ (id,BZ_Name,BZ_Type,BZ_ShiXingDate,BZ_Range,BZ_FileSite,LicenseNumber) values ( " _
                                & "'" & FL_SFBZDataGrid.SelectedItem("id").ToString & "','" & SqlText(BZ_Name.Text) & "', " _
                                & "'" & SqlText(BZ_Type.Text) & "', " _
                                & "" & BZ_ShiXing & ", " _
                                & "'" & SqlText(BZ_Range.Text) & "', " _
                                & "'" & SqlText(BZ_FileSiteTextBox.Text) & "'," _
                                & "'" & LicenseNumber & "')"

                '20110705
                the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ElseIf Data = "Update" Then
                ' Matches on both id and LicenseNumber, so only a row of the current license can
                ' change.
                sql = "update FL_SFBZ set BZ_Name='" & SqlText(BZ_Name.Text) & "',BZ_Type= '" & SqlText(BZ_Type.Text) & "'," _
                                & "BZ_ShiXingDate=" & BZ_ShiXing & ",BZ_Range='" & SqlText(BZ_Range.Text) & "'," _
                                & "BZ_FileSite='" & SqlText(BZ_FileSiteTextBox.Text) & "' Where id =  '" & FL_SFBZDataGrid.SelectedItem("id").ToString _
                                & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql

                '20110705
                the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ElseIf Data = "Delete" Then
                ' Deletes the selected row by id, within the current LicenseNumber and global_sql.
                sql = "Delete from FL_SFBZ Where id='" & FL_SFBZDataGrid.SelectedItem("id").ToString _
                                & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql

                '20110705
                the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            End If

        End If
    End Sub
    ''' <summary>
    ''' True makes the four text boxes read-only (browse mode); False opens them for editing. The
    ''' date box is not touched here.
    ''' </summary>
    Private Sub isedit(ByVal isedit As Boolean)
        BZ_Name.IsReadOnly = isedit
        BZ_Type.IsReadOnly = isedit
        BZ_Range.IsReadOnly = isedit
        BZ_FileSiteTextBox.IsReadOnly = isedit

    End Sub
    ''' <summary>
    ''' Needs a name and a file name, then runs Insert or Update according to isaddoredit. It then
    ''' returns to browse mode and reloads.
    ''' </summary>
    Private Sub BZ_Save_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles BZ_Save.Click
        Try
            If BZ_Name.Text = "" Then
                MsgBox("请输入场所名称！", MsgBoxStyle.Information, "提示")
                BZ_Name.Focus()
            ElseIf BZ_FileSiteTextBox.Text = "" Then
                MsgBox("", MsgBoxStyle.Information, "提示")
                BZ_FileSiteTextBox.Focus()
            Else
                ' isaddoredit is a String, so it is converted to compare with the number 1. "1"
                ' therefore matches.
                If isaddoredit = 1 Then
                    Data_Information("FL_SFBZ", "Insert")
                End If
                If isaddoredit = 2 Then
                    Data_Information("FL_SFBZ", "Update")
                End If
                isedit(True)
                Button_IsEnable(True)
                ' Reloading replaces the in-memory rows with the server's rows and moves the
                ' selection to the first record.
                Data_Information("FL_SFBZ", "Select")
                MsgBox("保存成功！", MsgBoxStyle.Information, "提示")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)

        End Try
    End Sub

    ''' <summary>
    ''' Undoes an unsaved Add or Modify without calling the service.
    ''' </summary>
    Private Sub BZ_Cancel_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles BZ_Cancel.Click
        If isaddoredit = "1" Then
            ' Rows.Add placed the new row last, so deleting the last row removes it. A row that
            ' was only added is removed from the table outright.
            SFBZ_Basic.Tables(0).Rows(SFBZ_Basic.Tables(0).Rows.Count - 1).Delete()
        End If
        If isaddoredit = "2" Then
            Dim drv As System.Data.DataRowView = TryCast(FL_SFBZDataGrid.SelectedItem, System.Data.DataRowView)
            ' Restores the row's original values.
            If drv IsNot Nothing Then drv.Row.RejectChanges()
            ' Clearing DataContext first forces the form bindings to reread the restored values.
            ' Assigning the same object again would not refresh them.
            Grid1.DataContext = Nothing
            Grid1.DataContext = FL_SFBZDataGrid.SelectedItem
        End If
        '20111223
        Button_IsEnable(True)
        isedit(True)
    End Sub
    ''' <summary>
    ''' Enters edit mode on the selected row. Save will then run Update.
    ''' </summary>
    Private Sub BZ_Modify_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles BZ_Modify.Click
        Button_IsEnable(False)
        isedit(False)
        isaddoredit = "2"
    End Sub

    ''' <summary>
    ''' Reloads the table when the grid has a current item, then sets the buttons straight to their
    ''' browse-mode state.
    ''' </summary>
    Private Sub BZ_Del_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles BZ_Del.Click
        Try
            If FL_SFBZDataGrid.Items.CurrentPosition > -1 Then
                Data_Information("FL_SFBZ", "Select")
            End If
            BZ_Save.IsEnabled = False
            BZ_Cancel.IsEnabled = False
            BZ_Add.IsEnabled = True
            BZ_Modify.IsEnabled = True
            BZ_Del.IsEnabled = True
            Button3.IsEnabled = False
            isedit(True)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick a file from File_SFBZ under the current directory and keeps only its file
    ''' name in the text box.
    ''' </summary>
    Public Sub Button3_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Button3.Click
        Try
            dlg.InitialDirectory = System.IO.Directory.GetCurrentDirectory + "\File_SFBZ\"
            dlg.Filter = "单网页文件(*.Mht)|*.mht|网页文件(*.Htm)|*.htm|Word 97-2003文件(*.doc)|*.doc|Word 2007文件(*.docx)|*.docx|Excel97-2003 文件(*.xls)|*.xls|Excel 2007 文件(*.xlsx)|*.xlsx|所有文件(*.*)|*.*"
            Dim result = dlg.ShowDialog

            ' result is a nullable Boolean, so a cancelled dialog gives False and nothing changes.
            If result And dlg.FileName.Length > 0 Then
                BZ_FileSiteTextBox.Text = dlg.FileName
                BZ_FileSiteTextBox.Text = dlg.FileName
                ' The name is everything after the last backslash. For "C:\docs\a.doc", pos is 8,
                ' the length is 13, and Right keeps 5 characters: "a.doc". With no backslash, pos
                ' is 0 and the whole text is kept.
                Dim pos = InStrRev(BZ_FileSiteTextBox.Text, "\")
                Dim name = Right(BZ_FileSiteTextBox.Text, Len(BZ_FileSiteTextBox.Text) - pos)
                BZ_FileSiteTextBox.Text = name
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub
    ''' <summary>
    ''' Appends a new row with a fresh GUID ID and the unit code. It is only saved when Save runs
    ''' Insert.
    ''' </summary>
    Private Sub BZ_Add_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles BZ_Add.Click
        Try
            isaddoredit = "1"
            Dim newrow As DataRow = SFBZ_Basic.Tables(0).NewRow()
            newrow("ID") = System.Guid.NewGuid().ToString()
            newrow("DetectionUnit_Code") = SYS_DBConnection.DetectionUnit_Code
            SFBZ_Basic.Tables(0).Rows.Add(newrow)
            ' ItemsSource is set again in case the Select found no rows and the grid was never
            ' bound.
            FL_SFBZDataGrid.ItemsSource = SFBZ_Basic.Tables(0).DefaultView
            ' Selecting the last item selects the new row. This rebinds the form to it and gives
            ' Insert its id.
            FL_SFBZDataGrid.SelectedIndex = FL_SFBZDataGrid.Items.Count - 1
            isedit(False)
            Button_IsEnable(False)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    '20111108
    Private Sub FL_SFBZDataGrid_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles FL_SFBZDataGrid.SelectionChanged
        ' Binds the form to the selected row, previews its file, shows the 1-based position and
        ' enables the navigation buttons to match.
        If FL_SFBZDataGrid.Items.CurrentPosition > -1 Then
            Grid1.DataContext = FL_SFBZDataGrid.SelectedItem
            '20111125 FZBG_SFBZ 网页存在的更新路径问题 09：36
            Dim tempFileUrl As String
            ' VB compares a Nothing string as "", so both tests are the same. An empty box falls
            ' back to the row's BZ_FileSite column.
            If (BZ_FileSiteTextBox.Text <> Nothing) Or (BZ_FileSiteTextBox.Text <> "") Then
                tempFileUrl = FileSfbzPath(System.AppDomain.CurrentDomain.BaseDirectory & "File_sfbz\", BZ_FileSiteTextBox.Text & "")
            Else
                tempFileUrl = FileSfbzPath(System.AppDomain.CurrentDomain.BaseDirectory & "File_sfbz\", FL_SFBZDataGrid.SelectedItem("BZ_FileSite").ToString & "")
            End If

            ' The browser only navigates when the path resolved inside File_sfbz; otherwise it
            ' keeps the previous page.
            If tempFileUrl IsNot Nothing Then
                Dim u As New Uri(tempFileUrl, UriKind.Absolute)
                WebBrowser1.Navigate(u)
            End If
            ' For example, index 0 in five items shows "1" and "/5".
            TextBox_dq.Text = FL_SFBZDataGrid.SelectedIndex + 1
            TextBlock_zong.Text = "/" + FL_SFBZDataGrid.Items.Count.ToString
        End If

        ' The first-position test comes before the last-position test, so a list with one row
        ' takes the first branch.
        If TextBox_dq.Text = 1 Then
            button_last.IsEnabled = True
            button_first.IsEnabled = False
            Button_previous.IsEnabled = False
            button_next.IsEnabled = True
        ElseIf TextBox_dq.Text = FL_SFBZDataGrid.Items.Count.ToString Then
            button_last.IsEnabled = False
            button_first.IsEnabled = True
            Button_previous.IsEnabled = True
            button_next.IsEnabled = False
        Else
            button_last.IsEnabled = True
            button_first.IsEnabled = True
            Button_previous.IsEnabled = True
            button_next.IsEnabled = True
        End If
    End Sub
    ''' <summary>
    ''' True means browse mode and False means edit mode. A1 gets every action. For B2 and C3, the
    ''' edit buttons stay off and only navigation and the grid follow the flag. Any other
    ''' AuthorizeMode leaves the controls unchanged.
    ''' </summary>
    Private Sub Button_IsEnable(ByRef Other_isenable As Boolean)

        Select Case AuthorizeMode
            Case "A1"
                BZ_Add.IsEnabled = Other_isenable
                BZ_Modify.IsEnabled = Other_isenable
                BZ_Save.IsEnabled = Not (Other_isenable)
                BZ_Cancel.IsEnabled = Not (Other_isenable) '20111223
                Button3.IsEnabled = Not (Other_isenable)
                BZ_Del.IsEnabled = Other_isenable
                button_Find.IsEnabled = Other_isenable
                FL_SFBZDataGrid.IsHitTestVisible = Other_isenable

                button_first.IsEnabled = Other_isenable
                Button_previous.IsEnabled = Other_isenable
                button_next.IsEnabled = Other_isenable
                button_last.IsEnabled = Other_isenable
                Button_exit.IsEnabled = Other_isenable

                ' On the first record, First and Previous stay off even in browse mode.
                TextBox_dq.IsReadOnly = True
                '20110705
                If TextBox_dq.Text = "1" Then
                    button_first.IsEnabled = False
                    Button_previous.IsEnabled = False
                End If
            ' Read-only modes: add, modify, save, cancel, file pick, delete and find are always
            ' off.
            Case "B2", "C3"
                BZ_Add.IsEnabled = False
                BZ_Modify.IsEnabled = False
                BZ_Save.IsEnabled = False
                BZ_Cancel.IsEnabled = False '20111223
                Button3.IsEnabled = False
                BZ_Del.IsEnabled = False
                button_Find.IsEnabled = False
                FL_SFBZDataGrid.IsHitTestVisible = Other_isenable

                button_first.IsEnabled = Other_isenable
                Button_previous.IsEnabled = Other_isenable
                button_next.IsEnabled = Other_isenable
                button_last.IsEnabled = Other_isenable
                Button_exit.IsEnabled = Other_isenable

                TextBox_dq.IsReadOnly = True
                '20110705
                If TextBox_dq.Text = "1" Then
                    button_first.IsEnabled = False
                    Button_previous.IsEnabled = False
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Each navigation handler only moves when both the grid and the table have rows. The move
    ''' raises SelectionChanged, which updates the form and buttons.
    ''' </summary>
    Private Sub button_first_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_first.Click
        Try
            If FL_SFBZDataGrid.Items.Count <> 0 And SFBZ_Basic.Tables(0).Rows.Count <> 0 Then
                Me.FL_SFBZDataGrid.SelectedIndex = 0
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_previous_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_previous.Click
        Try
            If FL_SFBZDataGrid.Items.Count <> 0 And SFBZ_Basic.Tables(0).Rows.Count <> 0 Then

                ' Previous is disabled on the first record, so this normally moves from index 1 or
                ' higher.
                Me.FL_SFBZDataGrid.SelectedIndex = (Me.FL_SFBZDataGrid.SelectedIndex - 1)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub button_next_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_next.Click
        Try
            If FL_SFBZDataGrid.Items.Count <> 0 And SFBZ_Basic.Tables(0).Rows.Count <> 0 Then
                Me.FL_SFBZDataGrid.SelectedIndex = (Me.FL_SFBZDataGrid.SelectedIndex + 1)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub button_last_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_last.Click
        Try
            If FL_SFBZDataGrid.Items.Count <> 0 And SFBZ_Basic.Tables(0).Rows.Count <> 0 Then

                ' Count - 1 is the last index, e.g. 4 for five items.
                Me.FL_SFBZDataGrid.SelectedIndex = FL_SFBZDataGrid.Items.Count - 1
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Shows only rows whose BZ_Name contains the search text, using a cloned table so SFBZ_Basic
    ''' itself keeps every row.
    ''' </summary>
    Private Sub button_Find_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_Find.Click
        Try
            ' The text 全部 is cleared, so the pattern becomes '%%' and every non-null name matches.
            If TextBox_cx.Text = "全部" Then
                TextBox_cx.Text = ""
            End If
            dt = SFBZ_Basic.Tables(0)
            If Not dt Is Nothing Then
                Dim Dset As New DataSet
                Dim t2 As New DataTable("t2")
                ' Clone copies the columns without rows, and ImportRow then copies each match into
                ' it.
                t2 = dt.Clone
                Dim MyRow As DataRow() = dt.Select("BZ_Name like " & "'%" & TextBox_cx.Text & "%'")
                For i As Integer = 0 To MyRow.GetUpperBound(0)
                    t2.ImportRow(MyRow(i))
                Next i
                FL_SFBZDataGrid.ItemsSource = t2.DefaultView
            End If
            '20111125 FZBG_SFBZ 网页存在的更新路径问题
            Dim findFilePath As String = FileSfbzPath(System.IO.Directory.GetCurrentDirectory + "\File_sfbz\", BZ_FileSiteTextBox.Text)
            If findFilePath IsNot Nothing Then
                WebBrowser1.Navigate(findFilePath)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the picked date into Bz_ShiXingDate as yyyy-MM-dd, the form Data_Information accepts.
    ''' </summary>
    Private Sub DatePicker2_SelectedDateChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles DatePicker2.SelectedDateChanged
        ' A cleared picker has empty text, and CDate would throw on it, so the handler returns
        ' first.
        If DatePicker2.Text = "" Then

            Return
        End If

        Me.Bz_ShiXingDate.Text = Format(CDate(DatePicker2.Text), "yyyy-MM-dd")
        Me.Bz_ShiXingDate.Focus()
    End Sub

    ''' <summary>
    ''' Closes the host through Page_FZBG_Main.Page_Close.
    ''' </summary>
    Private Sub Button_exit_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_exit.Click
        Page_FZBG_Main.Page_Close.Close()
    End Sub
End Class
