' Handles the test-item and template grids on this page. It loads the current user's records for
' this year into the detail panels, decides on each click which test-item columns are editable,
' and opens a value-picker dialog when certain columns start editing. It also moves a test item to
' a new sequence position. The handlers share the page fields col, row and iidd, so a column index
' stored by one handler is later read by another. BeginningEdit and left-click store a zero-based
' display index, while double-click stores that index plus one, and the picker dialogs return
' their results through shared fields that each caller resets after reading.
Imports System.Data
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports C1.WPF.Excel
Imports C1.WPF
Imports C1.C1Excel
Imports System.Data.SqlClient

Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Loads this operator's records for the current year with testmark '1', newest created first,
    ''' and binds the result's default view to every detail panel; if the query or binding throws,
    ''' the cursor is reset and the message is shown instead.
    ''' </summary>
    Private Sub refresh_todo()
        Dim specified As Boolean
        Try
            specified = True
            ' Single quotes in LoginName are doubled so the name stays inside its SQL literal;
            ' whatever global_sql holds is spliced in after the Operator condition and before
            ' ORDER BY. The year is compared as quoted text against year(TestDate).
            dada_t = the_svc.EXE_SQL_CAL("", "SELECT * FROM  FLDQJC_BasicInformation WHERE   (year(TestDate)= '" + Year(Now).ToString + "') and testmark='1' and Operator='" + Replace(LoginName, "'", "''") + "' " & global_sql & " order by createtime desc", txtMsg, txtAffectRows, specified, False, specified, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' When either the result or FLJC_BasicInformationDataGrid is empty, WrapPanel_State's
            ' context is cleared first; the next line assigns it again in both cases.
            If Not dada_t.Tables(0).Rows.Count = 0 And Not FLJC_BasicInformationDataGrid.Items.Count = 0 Then
            Else
                WrapPanel_State.DataContext = Nothing
            End If
            ' Each panel receives the same DataView, so WPF gives them one shared collection view
            ' and they all show the same current record; with zero rows there is no current record
            ' for the bound fields to show.
            WrapPanel_State.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel_BasicInfo_1.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel02.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel01.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel03.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel04.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel05.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel06.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel07.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel08.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel09.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel_BasicInfo_2.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel11.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel9.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel15.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel14.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel16.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel17.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel18.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel19.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel20.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel21.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel_Flow.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel25.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel10.DataContext = dada_t.Tables(0).DefaultView
            Grid_BasinInfo_Right.DataContext = dada_t.Tables(0).DefaultView
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow

            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)

        End Try
    End Sub

    ''' <summary>
    ''' Right-click re-syncs the selection: the read-only pair below leaves the grid editable
    ''' whatever the click handlers last set, and the grid is then reselected at iidd.
    ''' </summary>
    Private Sub FLDQJC_TestItemDataGrid_MouseRightButtonDown(sender As Object, e As MouseButtonEventArgs) Handles FLDQJC_TestItemDataGrid.MouseRightButtonDown
        Try
            About_DataGrid.Refresh.fresh(13)
            Me.FLDQJC_TestItemDataGrid.IsReadOnly = True
            Me.FLDQJC_TestItemDataGrid.IsReadOnly = False

            ' iidd is a page field, so when neither grid has a selection it keeps the index from
            ' an earlier call. A template-grid selection wins over this grid's: with this grid at
            ' 2 and the template grid at 5, this grid ends up selecting row 5.
            If Me.FLDQJC_TestItemDataGrid.SelectedIndex <> -1 Then
                iidd = Me.FLDQJC_TestItemDataGrid.SelectedIndex
            End If
            If Me.TempLate_FLDQJC_DataGrid.SelectedIndex <> -1 Then
                iidd = Me.TempLate_FLDQJC_DataGrid.SelectedIndex
            End If
            Me.FLDQJC_TestItemDataGrid.SelectedIndex = iidd
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow

            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)

        End Try
    End Sub

    ''' <summary>
    ''' Before a test-item cell enters edit mode, opens the Fast_window picker at the mouse position
    ''' for certain columns and writes the confirmed value into the row; the edit itself still goes
    ''' ahead.
    ''' </summary>
    Private Sub FLDQJC_TestItemDataGrid_BeginningEdit(sender As Object, e As DataGridBeginningEditEventArgs) Handles FLDQJC_TestItemDataGrid.BeginningEdit
        Try
            Dim kind As Integer = 0
            Dim index As Integer = FLDQJC_TestItemDataGrid.SelectedIndex
            ' col and row are the shared page fields; col here is the zero-based display index, so
            ' 4 below means the fifth column.
            col = e.Column.DisplayIndex
            row = e.Row.GetIndex
            ' kk names the row column that receives the picked value; a header other than these
            ' two leaves it empty.
            Dim kk As String = ""
            Select Case e.Column.Header
                Case "标准要求"
                    kk = "TestStandard"
                Case "计量单位"
                    kk = "TestItemUnit"
            End Select
            ' kind selects the picker's content by item category; these three exact texts get 0 to
            ' 2, 等电位连接 gets 3 and anything else 4. The template grid's handler maps 等电位连接及接地 to 3
            ' instead.
            Select Case FLDQJC_TestItemDataGrid.SelectedItem("ItemCategory2").ToString
                Case "接闪器"
                    kind = 0
                Case "引下线"
                    kind = 1
                Case "接地装置"
                    kind = 2
                Case "等电位连接"
                    kind = 3
                Case Else
                    kind = 4
            End Select
            ' Template rows open the picker only on display index 4, other rows on 4 and 6; any
            ' other column edits normally with no dialog.
            If FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString = "1" Then
                If col = 4 Then
                    Dim p As POINT
                    ' The dialog's top-left corner is placed at the current mouse position.
                    GetCursorPos(p)
                    ' This local the_value is the dialog and hides the Integer field of the same
                    ' name; the picked value is read from the shared Fast_window.the_value.
                    Dim the_value As New Fast_window(kind)
                    the_value.Title = e.Column.Header
                    the_value.Left = p.X
                    the_value.Top = p.Y
                    the_value.ShowDialog()
                    ' confire is shared on Fast_window and set back to 0 after each read, so one
                    ' confirmation is consumed only once.
                    If Fast_window.confire = 1 Then
                        e.Row.Item(kk) = Fast_window.the_value
                        Fast_window.confire = 0
                    End If
                End If
            ElseIf col = 4 Or col = 6 Then
                ' Same picker steps as the template branch; the_value again names the dialog, and
                ' the result comes from the shared field.
                Dim p As POINT
                GetCursorPos(p)
                Dim the_value As New Fast_window(kind)
                the_value.Title = e.Column.Header
                the_value.Left = p.X
                the_value.Top = p.Y
                the_value.ShowDialog()
                If Fast_window.confire = 1 Then
                    e.Row.Item(kk) = Fast_window.the_value
                    Fast_window.confire = 0
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow

            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)

        End Try
    End Sub

    Private Sub FLDQJC_TestItemDataGrid_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles FLDQJC_TestItemDataGrid.MouseDoubleClick
        Try
            If FLDQJC_TestItemDataGrid.SelectedIndex <> -1 Then
                ' When the click is not inside a cell, col keeps what the last handler stored,
                ' which may be a zero-based display index from BeginningEdit or a left-click
                ' rather than this one-based number. Example: a double-click on display index 3
                ' gives col 4, which makes template rows editable.
                Dim clicked As Integer = ClickedColumnIndex(e.OriginalSource)
                If clicked <> -1 Then col = clicked + 1
                ' A DBNull TemplateTag leaves editability untouched.
                If Not IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag")) Then
                    ' IsReadOnly covers the whole grid, so each branch sets editability for every
                    ' cell until the next change, and col is taken from the cell just clicked when
                    ' there is one. Counting from 1, template rows allow 4 and 5,
                    ' other rows 2 to 6; a col of 0 or above 6 leaves the state as it was.
                    If FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString = "1" Then
                        If col = 1 Then
                            Me.FLDQJC_TestItemDataGrid.IsReadOnly = True
                        End If
                        If col = 2 Then
                            Me.FLDQJC_TestItemDataGrid.IsReadOnly = True
                        End If
                        If col = 3 Then
                            Me.FLDQJC_TestItemDataGrid.IsReadOnly = True
                        End If
                        If col = 4 Then
                            Me.FLDQJC_TestItemDataGrid.IsReadOnly = False
                        End If
                        If col = 5 Then
                            Me.FLDQJC_TestItemDataGrid.IsReadOnly = False
                        End If
                        If col = 6 Then
                            Me.FLDQJC_TestItemDataGrid.IsReadOnly = True
                        End If
                    Else
                        If col = 1 Then
                            Me.FLDQJC_TestItemDataGrid.IsReadOnly = True
                        End If
                        If col = 2 Then
                            Me.FLDQJC_TestItemDataGrid.IsReadOnly = False
                        End If
                        If col = 3 Then
                            Me.FLDQJC_TestItemDataGrid.IsReadOnly = False
                        End If
                        If col = 4 Then
                            Me.FLDQJC_TestItemDataGrid.IsReadOnly = False
                        End If
                        If col = 5 Then
                            Me.FLDQJC_TestItemDataGrid.IsReadOnly = False
                        End If
                        If col = 6 Then
                            Me.FLDQJC_TestItemDataGrid.IsReadOnly = False
                        End If
                    End If
                End If

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow

            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)

        End Try
    End Sub

    ''' <summary>
    ''' Same picker flow as the test-item grid, but for the template grid: here template rows open
    ''' the picker on display index 3, other rows on 3 and 5.
    ''' </summary>
    Private Sub TempLate_FLDQJC_DataGrid_BeginningEdit(sender As Object, e As DataGridBeginningEditEventArgs) Handles TempLate_FLDQJC_DataGrid.BeginningEdit
        Try
            Dim index As Integer = TempLate_FLDQJC_DataGrid.SelectedIndex
            Dim kind As Integer = 0
            col = e.Column.DisplayIndex
            row = e.Row.GetIndex
            Dim kk As String = ""
            Select Case e.Column.Header
                Case "标准要求"
                    kk = "TestStandard"
                Case "计量单位"
                    kk = "TestItemUnit"
            End Select
            ' Here 等电位连接及接地 maps to 3, while plain 等电位连接 falls to 4, unlike in the test-item
            ' grid's handler.
            Select Case TempLate_FLDQJC_DataGrid.SelectedItem("ItemCategory2").ToString
                Case "接闪器"
                    kind = 0
                Case "引下线"
                    kind = 1

                Case "接地装置"
                    kind = 2
                Case "等电位连接及接地"
                    kind = 3
                Case Else
                    kind = 4
            End Select

            If TempLate_FLDQJC_DataGrid.SelectedItem("TemplateTag").ToString = "1" Then
                If col = 3 Then '标准要求
                    Dim p As POINT
                    GetCursorPos(p)
                    Dim the_value As New Fast_window(kind)
                    the_value.Title = e.Column.Header
                    the_value.Left = p.X
                    the_value.Top = p.Y
                    the_value.ShowDialog()
                    ' The shared confirmation flag is consumed and cleared as in the test-item
                    ' handler.
                    If Fast_window.confire = 1 Then
                        e.Row.Item(kk) = Fast_window.the_value
                        Fast_window.confire = 0
                    End If
                End If
            ElseIf col = 3 Or col = 5 Then
                Dim p As POINT
                GetCursorPos(p)
                Dim the_value As New Fast_window(kind)
                the_value.Title = e.Column.Header
                the_value.Left = p.X
                the_value.Top = p.Y
                the_value.ShowDialog()
                If Fast_window.confire = 1 Then
                    e.Row.Item(kk) = Fast_window.the_value
                    Fast_window.confire = 0
                End If
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow

            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)

        End Try
    End Sub

    ''' <summary>
    ''' Left-click sets editability from the zero-based column of the cell under the mouse: template
    ''' rows allow display indices 3 and 4, others 1 to 5, matching the double-click handler's
    ''' one-based 4 to 5 and 2 to 6.
    ''' </summary>
    Private Sub FLDQJC_TestItemDataGrid_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles FLDQJC_TestItemDataGrid.MouseLeftButtonDown
        Try
            Dim clicked As Integer = ClickedColumnIndex(e.OriginalSource)
            ' A click outside any cell keeps the previous col.
            If clicked <> -1 Then col = clicked
            ' With no selected row, SelectedItem is Nothing and this late-bound lookup throws,
            ' which reaches the catch and its message saying there is no current test item.
            If Not IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag")) Then
                If FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString = "1" Then

                    If col = 0 Then '标准要求
                        Me.FLDQJC_TestItemDataGrid.IsReadOnly = True
                    End If
                    If col = 1 Then '标准要求
                        Me.FLDQJC_TestItemDataGrid.IsReadOnly = True
                    End If
                    If col = 2 Then '标准要求
                        Me.FLDQJC_TestItemDataGrid.IsReadOnly = True
                    End If
                    If col = 3 Then
                        Me.FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If
                    If col = 4 Then
                        Me.FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If
                    If col = 5 Then
                        Me.FLDQJC_TestItemDataGrid.IsReadOnly = True
                    End If
                Else
                    If col = 0 Then '标准要求
                        Me.FLDQJC_TestItemDataGrid.IsReadOnly = True
                    End If
                    If col = 1 Then '标准要求
                        Me.FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If
                    If col = 2 Then '标准要求
                        Me.FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If
                    If col = 3 Then
                        Me.FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If
                    If col = 4 Then
                        Me.FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If
                    If col = 5 Then
                        Me.FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If
                End If
            End If

        Catch ex As Exception
            ' Unlike the other handlers, this catch leaves the cursor as it is and shows a warning
            ' rather than a critical box.
            MsgBox("当前没有检测项目，错误：" & ex.Message.ToString, MsgBoxStyle.Exclamation, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected non-template test item to a position the user types in. Its values are
    ''' copied, the delete handler runs, and a fresh row with a new TestItemID is inserted at the
    ''' chosen index, after which later rows are renumbered.
    ''' </summary>
    Private Sub moven()
        Try
            Dim kinds As String = ""
            Dim item As String = ""
            Dim standard As String = ""
            Dim values As String = ""
            Dim unit As String = ""
            Dim chargetag As String = ""
            Dim chargeitem As String = ""
            Dim chargestandard As String = ""
            Dim chargestandard_id As String = ""
            Dim chargeunit As String = ""
            Dim chargeunitprice As String = ""
            Dim envi_tag As String = ""
            Dim envi As String = ""
            Dim hight_tag As String = ""
            Dim hight As String = ""
            Dim Templatetag As String = ""
            Dim UploadTag As String = ""
            If FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString = "1" Then
                MsgBox("不能移动模板行！！")
                Exit Sub
            End If
            Dim row1 As DataRowView = Nothing
            Dim kk As Integer = 0

            ' SequenceNumber is taken as the one-based grid position, so Items(kk - 1) must be the
            ' selected row; a non-numeric value makes Parse throw and the move stops in the catch.
            kk = Integer.Parse(FLDQJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString)

            row1 = FLDQJC_TestItemDataGrid.Items(kk - 1) '得到即将上移的那一行的内容
            row1.BeginEdit()
            ' Columns read with CStr and no DBNull check throw on DBNull and abort the move before
            ' anything changes; the guarded ones fall back to an empty string.
            kinds = CStr(row1("ItemCategory2"))
            item = CStr(row1("TestItem"))
            standard = CStr(row1("TestStandard"))
            values = CStr(row1("MeasureValue"))
            unit = CStr(row1("TestItemUnit"))
            chargetag = CStr(row1("ChargeTag"))
            If Not IsDBNull(row1("ChargeItem")) Then chargeitem = CStr(row1("ChargeItem"))
            If Not IsDBNull(row1("ChargeStandard")) Then chargestandard = CStr(row1("ChargeStandard"))
            chargestandard_id = CStr(row1("ChargeStandardID"))
            If Not IsDBNull(row1("ChargeUnitPrice")) Then chargeunitprice = CStr(row1("ChargeUnitPrice"))
            If Not IsDBNull(row1("ChargeUnit")) Then chargeunit = CStr(row1("ChargeUnit"))
            If Not IsDBNull(row1("IsCalculatedEnvironment")) Then envi_tag = CStr(row1("IsCalculatedEnvironment"))
            If Not IsDBNull(row1("ItemEnvironment")) Then envi = CStr(row1("ItemEnvironment"))
            If Not IsDBNull(row1("IsCalculatedHeight")) Then hight_tag = CStr(row1("IsCalculatedHeight"))
            If Not IsDBNull(row1("TestItemHeight")) Then hight = CStr(row1("TestItemHeight"))
            Templatetag = CStr(row1("TemplateTag"))
            If Not IsDBNull(row1("UploadTag")) Then UploadTag = CStr(row1("UploadTag"))
            row1.EndEdit()

            ' Fast_Window2 supplies the target position as a one-based number.
            Dim numberWindow As New Fast_Window2
            numberWindow.ShowDialog()
            Dim moveto As Integer = 0
            ' have_number and the_number are shared on Fast_Window2, so the flag is cleared after
            ' use; on cancel the method leaves before anything is deleted.
            If Fast_Window2.have_number Then

                moveto = Fast_Window2.the_number - 1
                Fast_Window2.have_number = False
            Else
                Exit Sub
            End If

            ' The values were copied into locals first so the new row can be built from them after
            ' Button_TestItem_dele_M_Click runs.
            Me.Button_TestItem_dele_M_Click(Nothing, Nothing)

            If kk - 1 < FLDQJC_TestItemDataGrid.Items.Count Then row1 = FLDQJC_TestItemDataGrid.Items(kk - 1) '得到即将上移的那一行的内容

            ' All the string locals start as empty strings, so each IsNot Nothing test below
            ' passes and DBNull sources are stored as empty strings; UploadTag alone maps empty to
            ' "0".
            Dim row As DataRow = dada_item.Tables("FLDQJC_TestItem").NewRow()
            Dim row_t As DataRowView = Nothing
            row("SequenceNumber") = (moveto + 1).ToString
            row("ItemCategory2") = kinds
            row("TestItem") = item
            row("TestStandard") = standard
            row("MeasureValue") = values
            row("TestItemUnit") = unit
            If chargetag IsNot Nothing Then
                row("ChargeTag") = chargetag
            Else
                row("ChargeTag") = "0"
            End If
            row("ChargeItem") = chargeitem
            row("ChargeUnit") = chargeunit
            If hight_tag IsNot Nothing Then
                row("IsCalculatedHeight") = hight_tag
            Else
                row("IsCalculatedHeight") = "0"
            End If
            row("TestItemHeight") = hight
            If envi_tag IsNot Nothing Then
                row("IsCalculatedEnvironment") = envi_tag
            Else
                row("IsCalculatedEnvironment") = "0"
            End If
            If envi IsNot Nothing Then
                row("ItemEnvironment") = envi
            Else
                row("ItemEnvironment") = "0"
            End If
            If chargestandard IsNot Nothing Then
                row("ChargeStandard") = chargestandard
            Else
                row("ChargeStandard") = "0"
            End If
            If chargestandard_id IsNot Nothing Then
                row("ChargeStandardID") = chargestandard_id
            Else
                row("ChargeStandardID") = "0"
            End If
            If chargeunitprice IsNot Nothing Then
                row("ChargeUnitPrice") = chargeunitprice
            Else
                row("ChargeUnitPrice") = "0"
            End If

            ' A new GUID gives the moved row a new identity; Serialnumber comes from the label,
            ' and TemplateTag is set to 0 since template rows were refused at the start.
            row("TestItemID") = Guid.NewGuid.ToString
            row("Serialnumber") = Label_Serialnumber.Content
            row("TemplateTag") = "0"
            If UploadTag = "" Then row("UploadTag") = "0" Else row("UploadTag") = UploadTag
            row("LicenseNumber") = LicenseNumber

            ' InsertAt puts the row at index moveto in the table, appending it when moveto is past
            ' the last row. Example: entering 3 gives moveto 2 and SequenceNumber "3".
            dada_item.Tables("FLDQJC_TestItem").Rows.InsertAt(row, moveto)
            ' Renumbering reads grid Items by index, so it relies on the grid showing table order.
            ' Rows after the new one get their index plus one, so grid index 3 becomes "4", while
            ' rows before it keep their numbers.
            For i As Integer = moveto + 1 To FLDQJC_TestItemDataGrid.Items.Count - 1
                row_t = FLDQJC_TestItemDataGrid.Items(i)
                row_t.BeginEdit()
                row_t("SequenceNumber") = (i + 1).ToString
                row_t.EndEdit()
            Next

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow

            MsgBox("出现错误！" & vbCr & "错误代码：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)

        End Try

    End Sub

    ''' <summary>
    ''' Walks up from the event's original source to the enclosing DataGridCell and returns its
    ''' column's display index, or -1 when no cell or column is found.
    ''' </summary>
    Friend Shared Function ClickedColumnIndex(source As Object) As Integer
        Dim d As DependencyObject = TryCast(source, DependencyObject)
        While d IsNot Nothing AndAlso Not TypeOf d Is DataGridCell
            ' Content elements such as a Run are not Visuals, so their parent comes from the
            ' logical tree; visual elements use the visual tree.
            If TypeOf d Is Visual Then d = VisualTreeHelper.GetParent(d) Else d = LogicalTreeHelper.GetParent(d)
        End While
        If d Is Nothing OrElse CType(d, DataGridCell).Column Is Nothing Then Return -1
        Return CType(d, DataGridCell).Column.DisplayIndex
    End Function

End Class
