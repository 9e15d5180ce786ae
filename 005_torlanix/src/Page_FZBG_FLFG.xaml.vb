' Shows and edits the legal regulation records for the current license on a WPF page: a grid of
' rows, a detail form bound to the selected row, and a web browser preview of the file attached to
' that row. Data_Information is the only path to the remote service; it either reloads the FL_FLFG
' table into FLFG_Basic or builds insert, update and delete SQL from the form fields. Add and
' Modify set isaddoredit and unlock the form, Save or Cancel end that mode, and isedit and
' Button_IsEnable keep read-only state and buttons in step. The selected grid row drives the form,
' the record counter and the preview, and the preview path is kept inside the File_flfg folder by
' FileInBase.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Printing
Imports System.IO
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Data.Odbc
Imports System.Xml.XPath
Imports System.Xml.Xsl

Public Class Page_FZBG_FLFG
    Dim dlg As New Microsoft.Win32.OpenFileDialog
    ''' <summary>
    ''' Holds "1" while a new row is being added and "2" while the selected row is being edited;
    ''' Save and Cancel branch on it, and nothing clears it afterwards.
    ''' </summary>
    Dim isaddoredit As String
    Dim sp As Boolean = True ''是否开启水印
    ''' <summary>
    ''' Result text from the service; Save treats anything other than the success text as a failed
    ''' write.
    ''' </summary>
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Dim the_svc As New SVC.Service1
    Dim FLFG_Basic As System.Data.DataSet
    ''' <summary>
    ''' Set to "2" only when Data_Information refuses the date, so Save can stop without reporting a
    ''' failed write.
    ''' </summary>
    Dim Msg As String
    ''' <summary>
    ''' Holds the full table during a search so the filtered copy can be built from it.
    ''' </summary>
    Dim dt As DataTable = Nothing
    Private Sub Window_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            Grid_main1.Margin = New Thickness(0)
            imagen1.Source = bitmap_test.returnbitmap("Images/首记录.dat")
            imagen2.Source = bitmap_test.returnbitmap("Images/上一条.dat")
            imagen3.Source = bitmap_test.returnbitmap("Images/下一条.dat")
            imagen4.Source = bitmap_test.returnbitmap("Images/末记录.dat")
            imagen5.Source = bitmap_test.returnbitmap("Images/添加.dat")
            imagen6.Source = bitmap_test.returnbitmap("Images/修改2.dat")
            imagen7.Source = bitmap_test.returnbitmap("Images/保存.dat")
            imagen8.Source = bitmap_test.returnbitmap("Images/取消.dat")
            imagen9.Source = bitmap_test.returnbitmap("images/删除.dat")
            imagen10.Source = bitmap_test.returnbitmap("Images/查询1.dat")
            imagen11.Source = bitmap_test.returnbitmap("ico/退出3.dat")

            ' Loads the rows first so the form and counter have a selection before the buttons are
            ' set.
            Data_Information("FL_FLFG", "Select")
            isedit(True)
            Button_IsEnable(True)
            ' Button_IsEnable changes nothing for an authorize mode other than A1, B2 or C3, so
            ' these three lines keep save, cancel and file pick off in that case too.
            Me.flfg_save.IsEnabled = False
            Me.flfg_cancel.IsEnabled = False
            Me.Button3.IsEnabled = False
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
#Region "获取子窗体FLFG_Basic表的数据"
    Private Sub Data_Information(ByVal DataType As String, ByVal Data As String)
        Dim global_value As String
        Dim sql As String = ""
        Dim d1 As DateTime
        Dim var As String
        var = ""
        ' And binds tighter than Or, so this reads as FL_FLFG with Insert, or FL_FLFG with Update;
        ' the date is only checked for writes.
        If DataType = "FL_FLFG" And Data = "Insert" Or DataType = "FL_FLFG" And Data = "Update" Then
            ' An empty date becomes the unquoted SQL NULL, so the column is cleared instead of
            ' getting an empty string.
            If ShiXingDate.Text = "" Or ShiXingDate.Text = Nothing Then
                var = "NULL"
                ShiXingDate.Text = Nothing

            Else
                var = "'" & Me.ShiXingDate.Text & "'"
                If DateTime.TryParse(ShiXingDate.Text, d1) Then

                    ' A parseable date is rewritten as yyyy-MM-dd inside quotes, so the SQL gets
                    ' one fixed format whatever form the user typed.
                    var = "'" & Format(CDate(Me.ShiXingDate.Text), "yyyy-MM-dd") & "'"   ''日期输入查询格式

                Else
                    MsgBox("法规执行日期录入格式不正确，请重新录入", MsgBoxStyle.Information, "提示")
                    ShiXingDate.Focus()
                    ' Exits before any SQL is built; Save reads this flag to stay in edit mode.
                    Msg = "2"
                    Exit Sub
                End If
            End If
        End If
        Select Case DataType
            Case "FL_FLFG"
                Select Case Data
                    Case "Select"
                        ' Only rows for the current license are loaded, and the Update and Delete
                        ' statements filter on the same license.
                        FLFG_Basic = the_svc.EXE_SQL_CAL("", "SELECT * FROM FL_FLFG where  LicenseNumber='" & MainModule.LicenseNumber & "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        ' With no rows the old bindings are left in place; Delete rebinds itself
                        ' to cover this.
                        If FLFG_Basic.Tables(0).Rows.Count <> 0 Then
                            Me.Grid_main.DataContext = FLFG_Basic.Tables(0).DefaultView

                            Me.FL_FLFGDataGrid.ItemsSource = FLFG_Basic.Tables(0).DefaultView
                            Me.FL_FLFGDataGrid.SelectedIndex = 0
                        End If

                    Case "Insert"
                        ' The id comes from the selected row, which is the one Add appended, so
                        ' that row must stay selected until Save; the grid is not clickable while
                        ' editing, which keeps it selected.
                        sql = "insert into FL_FLFG (id,FG_NO,FG_Name,FG_ShiXingDate,FG_Range,FG_Type,FG_FileSite,LicenseNumber) values ('" & FL_FLFGDataGrid.SelectedItem("id").ToString & "','" & Me.TextBox2.Text.Replace("'", "''") & "','" & Me.TextBox1.Text.Replace("'", "''") & "'," & var & ",'" & Me.TextBox6.Text.Replace("'", "''") & "','" & Me.TextBox4.Text.Replace("'", "''") & "','" & Me.TextBox5.Text.Replace("'", "''") & "','" & MainModule.LicenseNumber & "')"
                        the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        global_value = txtMsg
                    Case "Update"
                        ' Text values have single quotes doubled; MainModule.global_sql is
                        ' appended to the where clause as is.
                        sql = "update FL_FLFG set FG_NO='" & TextBox2.Text.Replace("'", "''") & "',FG_Name='" & Me.TextBox1.Text.Replace("'", "''") & "',FG_ShiXingDate=" & var & ",FG_Range='" & Me.TextBox6.Text.Replace("'", "''") & "',FG_Type='" & Me.TextBox4.Text.Replace("'", "''") & "',FG_FileSite='" & Me.TextBox5.Text.Replace("'", "''") & "' Where id='" & FL_FLFGDataGrid.SelectedItem("id").ToString & "' and LicenseNumber='" & MainModule.LicenseNumber & "'" + MainModule.global_sql
                        the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        global_value = txtMsg
                    Case "Delete"
                        sql = "Delete from FL_FLFG Where id='" & FL_FLFGDataGrid.SelectedItem("id").ToString & "' and LicenseNumber='" & MainModule.LicenseNumber & "'" + MainModule.global_sql
                        the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        global_value = txtMsg
                End Select
        End Select
    End Sub
    Private Sub flfg_add_Click(sender As Object, e As RoutedEventArgs) Handles flfg_add.Click
        Try
            isaddoredit = "1"
            Dim dr As System.Data.DataRow
            dr = FLFG_Basic.Tables(0).NewRow
            dr("ID") = System.Guid.NewGuid.ToString
            dr("DetectionUnit_Code") = SYS_DBConnection.DetectionUnit_Code
            FLFG_Basic.Tables(0).Rows.Add(dr)
            Me.FL_FLFGDataGrid.ItemsSource = FLFG_Basic.Tables(0).DefaultView
            Me.FL_FLFGDataGrid.SelectedIndex = FL_FLFGDataGrid.Items.Count - 1
            isedit(False)
            Button_IsEnable(False)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub flfg_save_Click(sender As Object, e As RoutedEventArgs) Handles flfg_save.Click
        Try
            ' Number, name and file are required, checked in that order; the first empty one gets
            ' the message and focus.
            If Me.TextBox2.Text = "" Then
                MsgBox("请输入法规编号！", MsgBoxStyle.Information, "提示")
                Me.TextBox2.Focus()
                Exit Sub
            ElseIf Me.TextBox1.Text = "" Then
                MsgBox("请输入法规名称！", MsgBoxStyle.Information, "提示")
                Me.TextBox1.Focus()
                Exit Sub
            ElseIf Me.TextBox5.Text = "" Then
                MsgBox("请选择文件路径！", MsgBoxStyle.Information, "提示")
                Me.Button3.Focus()
                Exit Sub
            Else

                ' Cleared first so the success check below can only pass if this write sets it
                ' again.
                txtMsg = ""
                If isaddoredit = 1 Then
                    Data_Information("FL_FLFG", "Insert")

                End If
                If isaddoredit = 2 Then
                    Data_Information("FL_FLFG", "Update")
                End If
                ' A refused date or a failed write keeps the page in edit mode with the edits.
                If Msg = "2" Then
                    Msg = ""
                    Exit Sub
                End If
                If txtMsg <> "执行成功！" Then
                    MsgBox("保存失败！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                ' Leaves edit mode before the reload, and the reload replaces the locally added
                ' row with the stored data.
                isedit(True)
                Button_IsEnable(True)
                Data_Information("FL_FLFG", "Select")
                MsgBox("保存成功！", MsgBoxStyle.Information, "提示")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub flfg_del_click(sender As Object, e As RoutedEventArgs) Handles flfg_del.Click
        Try
            ' CurrentPosition is -1 when no row is current, so nothing is deleted then.
            If FL_FLFGDataGrid.Items.CurrentPosition > -1 Then
                Data_Information("FL_FLFG", "Delete")
                Data_Information("FL_FLFG", "Select")
                ' Rebinds even when the reload found no rows, which Select skips, so deleting the
                ' last record leaves an empty grid rather than the old rows.
                Me.Grid_main.DataContext = FLFG_Basic.Tables(0).DefaultView
                Me.FL_FLFGDataGrid.ItemsSource = FLFG_Basic.Tables(0).DefaultView
                flfg_save.IsEnabled = False
                flfg_cancel.IsEnabled = False
                flfg_add.IsEnabled = True
                flfg_Modify.IsEnabled = True
                flfg_del.IsEnabled = True
                Me.Button3.IsEnabled = False
                ' The form goes back to read-only, as after Save.
                isedit(True)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        Try
            ' The dialog object is a field, so it is reused on every click.
            dlg.InitialDirectory = AppDomain.CurrentDomain.BaseDirectory + "File_flfg\" ''初试目录
            dlg.Filter = "单网页文件(*.Mht)|*.mht|网页文件(*.Htm)|*.htm|Word 97-2003文件(*.doc)|*.doc|Word 2007文件(*.docx)|*.docx|Excel97-2003 文件(*.xls)|*.xls|Excel 2007 文件(*.xlsx)|*.xlsx|所有文件(*.*)|*.*"
            Dim result As Boolean = CBool(dlg.ShowDialog)
            If result = True And dlg.FileName.Length > 0 Then
                Me.TextBox5.Text = dlg.FileName
                Me.TextBox5.Text = dlg.FileName
                Dim slashIndex As Integer
                Dim file As String
                ' Keeps only the part after the last backslash: for "dir\sub\a.doc" InStrRev
                ' returns 8 and Right takes the last 13 - 8 = 5 chars, "a.doc"; with no backslash
                ' it returns 0 and the whole text stays.
                slashIndex = InStrRev(Me.TextBox5.Text, "\") ' 获取标记位置
                file = Microsoft.VisualBasic.Right(Me.TextBox5.Text, Len(Me.TextBox5.Text) - (slashIndex))
                ' Only the bare file name is stored, and the preview later looks it up inside the
                ' File_flfg folder.
                Me.TextBox5.Text = file
            Else
                Exit Sub
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub TextBox5_TextChanged(sender As Object, e As TextChangedEventArgs) Handles TextBox5.TextChanged
        ' Pushes the text into the bound row at once, because a WPF TextBox by default only writes
        ' back on lost focus and this box is also set from code.
        Me.TextBox5.GetBindingExpression(TextBox.TextProperty).UpdateSource()
    End Sub
    Private Sub FL_FLFGDataGrid_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles FL_FLFGDataGrid.SelectionChanged
        Dim pth, fileplth As String
        Dim uri As Uri
        ' Only runs when a row is current; the button block below runs in every case.
        If FL_FLFGDataGrid.Items.CurrentPosition > -1 Then     ''When the current is modified
            Grid_main.DataContext = FL_FLFGDataGrid.SelectedItem
            pth = AppDomain.CurrentDomain.BaseDirectory + "File_flfg\"
            fileplth = FileInBase(pth, FL_FLFGDataGrid.SelectedItem("FG_FileSite").ToString + "")
            If fileplth IsNot Nothing Then
                uri = New Uri(fileplth, UriKind.Absolute)
                WebBrowser1.Navigate(uri)
            End If
            ' The counter is 1-based: the third row shows 3 next to "/" and the row count.
            Me.TextBox_dq.Text = FL_FLFGDataGrid.SelectedIndex + 1
            Me.TextBlock_zong.Text = "/" + FL_FLFGDataGrid.Items.Count.ToString
        End If
        ' With exactly one row this first branch wins, so next and last stay enabled.
        If Me.TextBox_dq.Text = 1 Then
            button_last.IsEnabled = True
            button_first.IsEnabled = False
            Button_previous.IsEnabled = False
            button_next.IsEnabled = True
        ElseIf Me.TextBox_dq.Text = FL_FLFGDataGrid.Items.Count.ToString Then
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
    Private Function FileInBase(ByVal baseDir As String, ByVal name As String) As String
        Try
            ' Resolves any ".." parts, so the prefix check below sees the real target folder.
            Dim root As String = Path.GetFullPath(baseDir)
            ' The trailing separator stops a sibling folder whose name starts with the same text
            ' from passing the prefix check.
            If Not root.EndsWith(Path.DirectorySeparatorChar.ToString) Then root += Path.DirectorySeparatorChar
            Dim full As String = Path.GetFullPath(Path.Combine(root, name))
            ' A name such as "..\x.doc" resolves outside root and falls through to Nothing; a path
            ' error is swallowed the same way, so callers just skip the preview.
            If full.StartsWith(root, StringComparison.OrdinalIgnoreCase) Then Return full
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
#End Region
#Region "子窗体控件显示实时信息"
    ''' <summary>
    ''' True makes the five detail boxes read-only; the parameter name matches the method name.
    ''' </summary>
    Private Sub isedit(ByVal isedit As Boolean)
        Me.TextBox1.IsReadOnly = isedit
        Me.TextBox2.IsReadOnly = isedit
        Me.TextBox4.IsReadOnly = isedit
        Me.TextBox5.IsReadOnly = isedit
        Me.TextBox6.IsReadOnly = isedit
    End Sub
    Private Sub flfg_cancel_Click(sender As Object, e As RoutedEventArgs) Handles flfg_cancel.Click
        If isaddoredit = "1" Then
            ' Add appends the new row at the end, so the last row is that one; deleting a row
            ' still in Added state removes it from the table.
            FLFG_Basic.Tables(0).Rows(FLFG_Basic.Tables(0).Rows.Count - 1).Delete()
        End If
        If isaddoredit = "2" Then
            Dim drv As System.Data.DataRowView = TryCast(Me.FL_FLFGDataGrid.SelectedItem, System.Data.DataRowView)
            ' RejectChanges puts back the values the row had when it was loaded.
            If drv IsNot Nothing Then drv.Row.RejectChanges()
            ' Setting the context to Nothing and back makes the form re-read the restored values.
            Me.Grid_main.DataContext = Nothing
            Me.Grid_main.DataContext = Me.FL_FLFGDataGrid.SelectedItem
        End If
        Button_IsEnable(True)
        isedit(True)
    End Sub
    Private Sub flfg_Modify_Click(sender As Object, e As RoutedEventArgs) Handles flfg_Modify.Click
        isaddoredit = "2"
        Button_IsEnable(False)
        isedit(False)
    End Sub
    ''' <summary>
    ''' A1 allows editing: true unlocks add, modify, delete, search and navigation and locks save,
    ''' cancel and file pick, and false does the reverse. B2 and C3 never unlock the editing
    ''' buttons; only search, grid and navigation follow the parameter.
    ''' </summary>
    Private Sub Button_IsEnable(ByRef Other_isenable As Boolean)
        Select Case SYS_IsRegister.AuthorizeMode
            Case "A1"
                flfg_add.IsEnabled = Other_isenable
                flfg_Modify.IsEnabled = Other_isenable
                flfg_save.IsEnabled = Not Other_isenable
                flfg_cancel.IsEnabled = Not Other_isenable
                Button3.IsEnabled = Not Other_isenable
                flfg_del.IsEnabled = Other_isenable
                button_Find.IsEnabled = Other_isenable
                FL_FLFGDataGrid.IsHitTestVisible = Other_isenable
                button_first.IsEnabled = Other_isenable
                Button_previous.IsEnabled = Other_isenable
                button_next.IsEnabled = Other_isenable
                button_last.IsEnabled = Other_isenable
                Button_exit.IsEnabled = Other_isenable
                TextBox_dq.IsReadOnly = True
                ' On the first record first and previous stay off even when navigation is
                ' unlocked.
                If TextBox_dq.Text = "1" Then
                    button_first.IsEnabled = False
                    Button_previous.IsEnabled = False
                End If
            Case "B2", "C3"
                flfg_add.IsEnabled = False
                flfg_Modify.IsEnabled = False
                flfg_save.IsEnabled = False
                flfg_cancel.IsEnabled = False
                Button3.IsEnabled = False
                flfg_del.IsEnabled = False
                button_Find.IsEnabled = Other_isenable
                FL_FLFGDataGrid.IsHitTestVisible = Other_isenable
                button_first.IsEnabled = Other_isenable
                Button_previous.IsEnabled = Other_isenable
                button_next.IsEnabled = Other_isenable
                button_last.IsEnabled = Other_isenable
                Button_exit.IsEnabled = Other_isenable
                TextBox_dq.IsReadOnly = True
                If TextBox_dq.Text = "1" Then
                    button_first.IsEnabled = False
                    Button_previous.IsEnabled = False
                End If
        End Select
    End Sub
#End Region
    Private Sub button_first_Click(sender As Object, e As RoutedEventArgs) Handles button_first.Click
        Try
            ' Both the grid and the table must have rows, so an empty list does nothing.
            If Not (FL_FLFGDataGrid.Items.Count = 0) And Not (FLFG_Basic.Tables(0).Rows.Count = 0) Then
                FL_FLFGDataGrid.SelectedIndex = 0
            Else
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_previous_Click(sender As Object, e As RoutedEventArgs) Handles Button_previous.Click
        Try
            If Not (FL_FLFGDataGrid.Items.Count = 0) And Not (FLFG_Basic.Tables(0).Rows.Count = 0) Then
                ' The buttons are set so this is not used on the first row; SelectionChanged then
                ' updates the counter and the form.
                FL_FLFGDataGrid.SelectedIndex = FL_FLFGDataGrid.SelectedIndex - 1
            Else
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub button_next_Click(sender As Object, e As RoutedEventArgs) Handles button_next.Click
        Try
            If Not (FL_FLFGDataGrid.Items.Count = 0) And Not (FLFG_Basic.Tables(0).Rows.Count = 0) Then
                FL_FLFGDataGrid.SelectedIndex = FL_FLFGDataGrid.SelectedIndex + 1
            Else
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub button_last_Click(sender As Object, e As RoutedEventArgs) Handles button_last.Click
        Try
            If Not (FL_FLFGDataGrid.Items.Count = 0) And Not (FLFG_Basic.Tables(0).Rows.Count = 0) Then
                FL_FLFGDataGrid.SelectedIndex = FL_FLFGDataGrid.Items.Count - 1
            Else
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub button_Find_Click(sender As Object, e As RoutedEventArgs) Handles button_Find.Click
        ' The "all" keyword counts as an empty search, and LIKE '%%' matches every row.
        If Me.TextBox_cx.Text = "全部" Then
            Me.TextBox_cx.Text = ""
        End If
        dt = FLFG_Basic.Tables(0)
        If dt Is Nothing Then

        Else
            Dim dsresult = New DataSet()
            Dim dt1 = New DataTable("t2")
            Dim drbets As DataRow()

            dt1 = dt.Clone ''复制表结构
            ' Brackets around [, ], * and % make DataTable.Select treat them as plain text, so
            ' "5%" becomes "5[%]"; single quotes are doubled for the filter string.
            drbets = dt.Select("FG_Name like '%" & System.Text.RegularExpressions.Regex.Replace(Me.TextBox_cx.Text, "[\[\]*%]", "[$0]").Replace("'", "''") & "%'")
            For i = 0 To drbets.GetUpperBound(0)
                dt1.ImportRow(drbets(i))
            Next
            ' The matches are copied into a clone, so FLFG_Basic keeps all rows for Add, Cancel
            ' and the next reload.
            Me.FL_FLFGDataGrid.ItemsSource = dt1.DefaultView
        End If
        ' Previews the file named in the form, with the same folder check as the selection
        ' preview.
        Dim findFile As String = FileInBase(AppDomain.CurrentDomain.BaseDirectory + "File_FLFG\", TextBox5.Text)
        If findFile IsNot Nothing Then
            WebBrowser1.Navigate(findFile)
        End If
    End Sub
    Private Sub DatePicker2_SelectedDateChanged(sender As Object, e As SelectionChangedEventArgs) Handles DatePicker2.SelectedDateChanged
        If Me.DatePicker2.Text = "" Then
            Exit Sub
        Else
            ' The picked date is written as year, month and day with CJK markers; saving parses
            ' this text again and rewrites it as yyyy-MM-dd.
            Me.ShiXingDate.Text = Format(CDate(Me.DatePicker2.Text), "yyyy年MM月dd日")
            ShiXingDate.Focus()
        End If
    End Sub
    Private Sub Button_exit_Click(sender As Object, e As RoutedEventArgs) Handles Button_exit.Click
        Page_FZBG_Main.Page_Close.Close()
    End Sub
End Class
