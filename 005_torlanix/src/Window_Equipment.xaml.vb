Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Effects


''' <summary>
''' Modal picker dialog that loads equipment, standards, departments and personnel for the current
''' detection unit into grids, lets the user build selections by double-clicking rows, and writes
''' the chosen text back into slots of the shared Equipment array before closing with DialogResult
''' True.
''' </summary>
Public Class Window_Equipment
    ''' <summary>
    ''' Service proxy used for all four loads in Window_Loaded; the fields below are passed to every
    ''' EXE_SQL_CAL call, so each call shares them.
    ''' </summary>
    Dim the_svc As New SVC.Service1
    Dim sp As Boolean = True
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    ''' <summary>
    ''' Each DataSet is filled once when the window loads; the equipment and standard sets are also
    ''' the source for the search boxes, which always filter the full loaded table rather than the
    ''' currently shown rows.
    ''' </summary>
    Dim Equipment_Basic As DataSet = Nothing
    Dim GFBZ_Basic As DataSet = Nothing
    Dim Department_Basic As DataSet = Nothing
    Dim Personnel_Basic As DataSet = Nothing

    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            ' StyleValue is assigned this window before ZT_Style receives it.
            StyleValue = Me
            ZT_Style(StyleValue)
            CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "检测设备、标准、人员选择", Nothing, "0")
            Border_Main.CornerRadius = (New CornerRadius(3))
            Border_Main.Margin = (New Thickness(1))
            Border_Main.BorderThickness = (New Thickness(1))
            Border_Main.Effect = (New DropShadowEffect With {
                .BlurRadius = ("5"),
                .Color = (Color.FromArgb(255, 255, 255, 255)),
                .Direction = ("0"),
                .ShadowDepth = ("1")
            })
            '判断是从那个选项打开的
            If Equipment(2) = 1 Then
                ' Equipment(2) picks the single tab that stays enabled: 1 gives equipment, 2
                ' standards, 3 people; any other value leaves the tabs as the XAML declares them.
                TabItem_Equipment.IsEnabled = True
                TabItem_Equipment.Focus()
                TabItem_Standard.IsEnabled = False
                TabItem_Person.IsEnabled = False
            End If
            If Equipment(2) = 2 Then
                TabItem_Equipment.IsEnabled = False
                TabItem_Standard.IsEnabled = True
                TabItem_Standard.Focus()
                TabItem_Person.IsEnabled = False
            End If
            If Equipment(2) = 3 Then
                TabItem_Equipment.IsEnabled = False
                TabItem_Standard.IsEnabled = False
                TabItem_Person.IsEnabled = True
                TabItem_Person.Focus()
            End If

            '最上面检测设备
            Equipment_Basic = the_svc.EXE_SQL_CAL("", "SELECT * FROM Equipment WHERE (unit LIKE '%" & Replace(DetectionUnit, "'", "''") & "%') AND (Type LIKE '%%') " & global_sql & " ORDER BY id, Type", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            ' The unit value has its single quotes doubled before being spliced into the LIKE
            ' pattern; when no rows come back, the grid keeps no ItemsSource and no selection is
            ' made.
            If Equipment_Basic.Tables(0).Rows.Count <> 0 Then
                ' Bindings under grid_main resolve against the equipment view, not the other
                ' tables.
                grid_main.DataContext = Equipment_Basic.Tables(0).DefaultView
                EquipmentDataGrid.ItemsSource = Equipment_Basic.Tables(0).DefaultView
                EquipmentDataGrid.SelectedIndex = 0
            End If


            '规范标准
            GFBZ_Basic = the_svc.EXE_SQL_CAL("", "SELECT * FROM FL_GFBZ where LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            ' Standards are matched on an exact LicenseNumber; an empty result leaves
            ' FL_GFBZDataGrid unbound.
            If GFBZ_Basic.Tables(0).Rows.Count <> 0 Then
                FL_GFBZDataGrid.ItemsSource = GFBZ_Basic.Tables(0).DefaultView
                FL_GFBZDataGrid.SelectedIndex = 0
            End If
            '部门人员
            Department_Basic = the_svc.EXE_SQL_CAL("", "SELECT * FROM BasicInfo_Department WHERE UnitName LIKE '%" & Replace(DetectionUnit, "'", "''") & "%' OR DetectionUnit_Code = '" & Replace(DetectionUnit_Code, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            ' Any exception in one of these four loads jumps to the Catch, so the loads after it
            ' never run and their grids stay empty.
            If Department_Basic.Tables(0).Rows.Count <> 0 Then
                BasicInfo_DepartmentDataGrid.ItemsSource = Department_Basic.Tables(0).DefaultView
                BasicInfo_DepartmentDataGrid.SelectedIndex = 0
            End If
            ' Personnel are matched either by a unit name containing DetectionUnit or by an exact
            ' unit code, then sorted by name.
            Personnel_Basic = the_svc.EXE_SQL_CAL("", "SELECT * FROM BasicInfo_Personnel WHERE unit LIKE '%" & Replace(DetectionUnit, "'", "''") & "%' OR unit_code ='" & Replace(DetectionUnit_Code, "'", "''") & "' " & global_sql & " ORDER BY name", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            If Personnel_Basic.Tables(0).Rows.Count <> 0 Then
                BasicInfo_PersonnelDataGrid.ItemsSource = Personnel_Basic.Tables(0).DefaultView
                BasicInfo_PersonnelDataGrid.SelectedIndex = 0
                ' Both personnel grids are bound to the same DataView, so the responsible-person
                ' pick and the inspector pick read the same rows.
                BasicInfo_PersonnelDataGrid1.ItemsSource = Personnel_Basic.Tables(0).DefaultView
                BasicInfo_PersonnelDataGrid1.SelectedIndex = 0
            End If

        Catch ex As Exception
            ' The cursor is reset before the message box so the window is not left showing a busy
            ' cursor.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    Private Sub Button_OK_Click(sender As Object, e As RoutedEventArgs) Handles Button_OK.Click
        Try
            ' In VB an empty string compares equal to Nothing, so a blank text box counts as no
            ' selection and the dialog stays open.
            If TextBox_TestEquipment.Text = Nothing Then
                MsgBox("请选择检测设备！", MsgBoxStyle.Information, "提示")
                Exit Sub
            Else
                Equipment(1) = TextBox_TestEquipment.Text
            End If
            ' Setting DialogResult on a window shown with ShowDialog closes it and makes
            ' ShowDialog return True; if the window was not shown modally WPF throws, and the
            ' Catch reports it.
            Me.DialogResult = True
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Each double-click appends the selected row's name, so the text box accumulates a list joined
    ''' by the 、 separator.
    ''' </summary>
    Private Sub EquipmentDataGrid_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles EquipmentDataGrid.MouseDoubleClick
        Try
            If TextBox_TestEquipment.Text = Nothing Then
                ' SelectedItem is a DataRowView indexed late-bound by column name; with no row
                ' selected it is Nothing and the resulting exception goes to the Catch.
                TextBox_TestEquipment.Text = EquipmentDataGrid.SelectedItem("name")
            Else
                ' Example: text "A" plus a double-click on row "B" gives "A、B"; the same row
                ' clicked twice is added twice.
                TextBox_TestEquipment.Text = TextBox_TestEquipment.Text & "、" & EquipmentDataGrid.SelectedItem("name")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Copying the chosen combo text into the find box raises TextChanged, which reruns the
    ''' equipment filter.
    ''' </summary>
    Private Sub ComboBox_Find_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_Find.DropDownClosed
        Try
            TextBox_Find.Text = ComboBox_Find.Text
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub TextBox_Find_TextChanged(sender As Object, e As TextChangedEventArgs) Handles TextBox_Find.TextChanged
        Try
            Dim newds As DataSet
            Dim newdt As DataTable
            Dim rows As DataRow()
            ' If the load failed and Equipment_Basic is still Nothing, this access throws and the
            ' Catch shows the error.
            If Equipment_Basic.Tables(0) IsNot Nothing Then
                newds = New DataSet
                newdt = New DataTable("t2")
                ' Clone copies only the schema, so newdt ends up holding just the rows imported
                ' below.
                newdt = Equipment_Basic.Tables(0).Clone
                ' The regex wraps each [, ], * and % in brackets so they match literally in the
                ' DataTable LIKE expression, then single quotes are doubled; e.g. input 50%
                ' becomes the pattern '%50[%]%'.
                rows = Equipment_Basic.Tables(0).Select("name like '%" & Replace(System.Text.RegularExpressions.Regex.Replace(TextBox_Find.Text, "[\[\]*%]", "[$0]"), "'", "''") & "%'")
                Dim i As Integer
                ' When no row matches, GetUpperBound returns -1, the loop does not run and the
                ' grid shows an empty view.
                For i = 0 To rows.GetUpperBound(0)
                    newdt.ImportRow(rows(i))
                Next
                EquipmentDataGrid.ItemsSource = newdt.DefaultView
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Closing with False writes nothing to Equipment, so the caller's existing values stay as they
    ''' were.
    ''' </summary>
    Private Sub Button_Close_Click(sender As Object, e As RoutedEventArgs) Handles Button_Close.Click
        Try
            Me.DialogResult = False
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Same check as the equipment OK button, but the result goes to Equipment(3).
    ''' </summary>
    Private Sub Button_Standard_OK_Click(sender As Object, e As RoutedEventArgs) Handles Button_Standard_OK.Click
        Try
            If TextBox_Standard.Text = Nothing Then
                MsgBox("请选择规范标准！", MsgBoxStyle.Information, "提示")
                Exit Sub
            Else
                Equipment(3) = TextBox_Standard.Text
            End If
            Me.DialogResult = True
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' Standards accumulate by GF_NO with the same 、 separator as the equipment picks.
    ''' </summary>
    Private Sub FL_GFBZDataGrid_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles FL_GFBZDataGrid.MouseDoubleClick
        Try
            If TextBox_Standard.Text = Nothing Then
                TextBox_Standard.Text = FL_GFBZDataGrid.SelectedItem("GF_NO")
            Else
                TextBox_Standard.Text = TextBox_Standard.Text & "、" & FL_GFBZDataGrid.SelectedItem("GF_NO")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_Standard_Find_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_Standard_Find.DropDownClosed
        Try
            TextBox_Standard_Find.Text = ComboBox_Standard_Find.Text
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the equipment search but filters the standards table on the GF_NO column using the
    ''' same escaping.
    ''' </summary>
    Private Sub TextBox_Standard_Find_TextChanged(sender As Object, e As TextChangedEventArgs) Handles TextBox_Standard_Find.TextChanged
        Try
            Dim newds As DataSet
            Dim newdt As DataTable
            Dim rows As DataRow()
            If GFBZ_Basic.Tables(0) IsNot Nothing Then
                newds = New DataSet
                newdt = New DataTable("t2")
                newdt = GFBZ_Basic.Tables(0).Clone
                ' Example: typing GB[1] becomes the pattern '%GB[[]1[]]%', so the brackets are
                ' matched as text.
                rows = GFBZ_Basic.Tables(0).Select("GF_NO like '%" & Replace(System.Text.RegularExpressions.Regex.Replace(TextBox_Standard_Find.Text, "[\[\]*%]", "[$0]"), "'", "''") & "%'")
                Dim i As Integer
                For i = 0 To rows.GetUpperBound(0)
                    newdt.ImportRow(rows(i))
                Next
                FL_GFBZDataGrid.ItemsSource = newdt.DefaultView
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_Standard_Close_Click(sender As Object, e As RoutedEventArgs) Handles Button_Standard_Close.Click
        Try
            Me.DialogResult = False
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' The three fields are checked in order and only the first missing one is reported;
    ''' Equipment(4) to (6) are written together only when all three are filled.
    ''' </summary>
    Private Sub Button_Department_OK_Click(sender As Object, e As RoutedEventArgs) Handles Button_Department_OK.Click
        Try
            If TextBox_Department.Text = Nothing Then
                MsgBox("请选择检测部门！", MsgBoxStyle.Information, "提示")
                Exit Sub
            ElseIf TextBox_Personnel.Text = Nothing Then
                MsgBox("请选择检测负责人！", MsgBoxStyle.Information, "提示")
                Exit Sub
            ElseIf TextBox_Person.Text = Nothing Then
                MsgBox("请选择检测员！", MsgBoxStyle.Information, "提示")
                Exit Sub
            Else
                Equipment(4) = TextBox_Department.Text    '部门
                Equipment(5) = TextBox_Personnel.Text    '负责人
                Equipment(6) = TextBox_Person.Text    '检测员
            End If
            Me.DialogResult = True
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Only the first double-click fills the department; later double-clicks leave the first choice
    ''' in place because the text is no longer empty.
    ''' </summary>
    Private Sub BasicInfo_DepartmentDataGrid_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles BasicInfo_DepartmentDataGrid.MouseDoubleClick
        Try
            If TextBox_Department.Text = Nothing Then
                TextBox_Department.Text = BasicInfo_DepartmentDataGrid.SelectedItem("DepartmentName")

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' The responsible person is a single value: each double-click overwrites the text rather than
    ''' appending.
    ''' </summary>
    Private Sub BasicInfo_PersonnelDataGrid_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles BasicInfo_PersonnelDataGrid.MouseDoubleClick
        Try
            TextBox_Personnel.Text = BasicInfo_PersonnelDataGrid.SelectedItem("name")
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Inspectors accumulate, so several names can be chosen, joined by 、.
    ''' </summary>
    Private Sub BasicInfo_PersonnelDataGrid1_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles BasicInfo_PersonnelDataGrid1.MouseDoubleClick
        Try
            If TextBox_Person.Text = Nothing Then

                TextBox_Person.Text = BasicInfo_PersonnelDataGrid1.SelectedItem("name")
            Else

                TextBox_Person.Text = TextBox_Person.Text & "、" & BasicInfo_PersonnelDataGrid1.SelectedItem("name")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' Same cancel behaviour as the other tabs' close buttons: Equipment is not modified.
    ''' </summary>
    Private Sub Button_Department_Close_Click(sender As Object, e As RoutedEventArgs) Handles Button_Department_Close.Click
        Try
            Me.DialogResult = False
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub BasicInfo_PersonnelDataGrid_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles BasicInfo_PersonnelDataGrid.SelectionChanged

    End Sub
End Class
