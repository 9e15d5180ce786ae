' Handles the grid, menu, tab and mouse events of the page that edits a report's test items and
' lists open basic-information records. The tab MouseUp handler loads the test items for the
' serial number in TextBox_serinumber into the shared test_item DataSet once, and
' FLYSJC_TestItemDataGrid shows that table. View_PP inserts rows into this table. The two
' right-click handlers store rightClickRowIndex, which the add-menu handler then uses as its copy
' source. BeginningEdit opens a Fast_window picker for some cells, refresh_todo reloads the
' basic-information grid through the_svc, and the TextBlock22 handlers show a caption window or a
' PDF.
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Xps.Packaging
Imports System.Windows.Xps
Imports System.Windows.Markup
Imports System.Data.OleDb
Imports System.Data.SqlServerCe
Partial Public Class Page_FLYSJC_XJZH
    Inherits Page

    ''' <summary>
    ''' Inserts a copy of the selected test-item row directly after it. The copy takes six columns
    ''' from the source row, a new GUID as TestItemID, the serial number from TextBox_serinumber,
    ''' TemplateTag "0" and LicenseNumber, and the rows that follow are then renumbered.
    ''' </summary>
    Private Sub View_PP(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim the_rows As DataRow
            FLYSJC_TestItemDataGrid.SelectedIndex = FLYSJC_TestItemDataGrid.SelectedIndex
            ' SelectedIndex is -1 when no row is selected, so the last row becomes the source and
            ' the copy goes after it. With an empty grid SelectedItem stays Nothing and the Catch
            ' reports the error.
            If FLYSJC_TestItemDataGrid.SelectedIndex = -1 Then
                FLYSJC_TestItemDataGrid.SelectedIndex = FLYSJC_TestItemDataGrid.Items.Count - 1
            Else
                FLYSJC_TestItemDataGrid.SelectedIndex = FLYSJC_TestItemDataGrid.SelectedIndex
            End If
            the_rows = test_item.Tables(0).NewRow
            Dim rowView As DataRowView = Nothing

            ' SequenceNumber is stored as text, so it is parsed, incremented and written back as a
            ' string. A non-numeric value makes Int32.Parse throw into the Catch.
            the_rows("SequenceNumber") = (Int32.Parse(FLYSJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString) + 1).ToString
            the_rows("ItemCategory2") = FLYSJC_TestItemDataGrid.SelectedItem("ItemCategory2").ToString
            the_rows("TestItem") = FLYSJC_TestItemDataGrid.SelectedItem("TestItem").ToString
            the_rows("TestStandard") = FLYSJC_TestItemDataGrid.SelectedItem("TestStandard").ToString
            the_rows("MeasureValue") = FLYSJC_TestItemDataGrid.SelectedItem("MeasureValue").ToString
            the_rows("TestItemUnit") = FLYSJC_TestItemDataGrid.SelectedItem("TestItemUnit").ToString
            the_rows("TestItemID") = System.Guid.NewGuid.ToString()
            the_rows("Serialnumber") = TextBox_serinumber.Text
            the_rows("TemplateTag") = "0"
            the_rows("LicenseNumber") = LicenseNumber
            ' The table position is the source's SequenceNumber, not its grid index. For example,
            ' a source numbered 3 gives a copy numbered "4" inserted at table position 3. A number
            ' larger than the row count makes InsertAt append the row at the end.
            test_item.Tables(0).Rows.InsertAt(the_rows, Int32.Parse(FLYSJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString))
            ' Renumbering goes by grid position from SequenceNumber+1 to the last item and adds 1
            ' to each item's own number. In the example above, the items at positions 4, 5 and
            ' onward each go up by one, and EndEdit commits every change.
            For jj As Integer = Int32.Parse(FLYSJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString) + 1 To FLYSJC_TestItemDataGrid.Items.Count - 1
                rowView = CType(Me.FLYSJC_TestItemDataGrid.Items(jj), DataRowView)
                rowView.BeginEdit()
                rowView("SequenceNumber") = (Int32.Parse(rowView("SequenceNumber").ToString) + 1).ToString
                rowView.EndEdit()
            Next
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the edit text boxes with the test-item fields of the row recorded by the last
    ''' right-click, so a new item can be entered as a variation of it. The five edit boxes must
    ''' already be non-empty.
    ''' </summary>
    Private Sub Menu_FLDQJC_INPUTMenu_Add1(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            ' rightClickRowIndex holds the row index recorded by the right-click handlers. It restores that row
            ' as the copy source.
            FLYSJC_TestItemDataGrid.SelectedIndex = rightClickRowIndex
            Dim temp_ItemCategory2 As String = Nothing
            Dim temp_TestItem As String = Nothing
            Dim temp_TestStandard As String = Nothing
            Dim temp_MeasureValue As String = Nothing
            Dim temp_TestItemUnit As String = Nothing
            Dim temp_ChargeTag As String = Nothing
            Dim temp_ChargeItem As String = Nothing
            Dim temp_ChargeUnit As String = Nothing
            Dim temp_IsCalculatedHeight As String = Nothing
            Dim temp_TestItemHeight As String = Nothing
            Dim temp_IsCalculatedEnvironment As String = Nothing
            Dim temp_ItemEnvironment As String = Nothing
            Dim temp_ChargeStandard As String = Nothing
            Dim temp_ChargeStandardID As String = Nothing
            Dim temp_ChargeUnitPrice As String = Nothing
            ' With no rows there is nothing to copy, so the input tab replaces the edit tab and
            ' the handler stops.
            If FLYSJC_TestItemDataGrid.Items.Count < 1 Then
                TabItem_TestItemInput.Visibility = Windows.Visibility.Visible
                TabItem_TestItemEdit.Visibility = Windows.Visibility.Collapsed
                TabItem_TestItemInput.Focus()
                Exit Sub
            End If
            ' The checks run in order and stop at the first empty box, which gets focus so the
            ' message and the focus point at the same field.
            If TextBox_ItemCategory2_M.Text = "" Then
                MsgBox("请输入检测项目类别！", MsgBoxStyle.Information, "提示")
                TextBox_ItemCategory2_M.Focus()
                Exit Sub
            End If

            If TextBox_TestItem_M.Text = "" Then
                MsgBox("请输入检测项目名称！", MsgBoxStyle.Information, "提示")
                TextBox_TestItem_M.Focus()
                Exit Sub
            End If
            If TextBox_TestStandard_M.Text = "" Then
                MsgBox("请输入检测标准或要求！", MsgBoxStyle.Information, "提示")
                TextBox_TestStandard_M.Focus()
                Exit Sub
            End If
            If TextBox_MeasureValue_M.Text = "" Then
                MsgBox("请输入当前检测项目实测值！", MsgBoxStyle.Information, "提示")
                TextBox_MeasureValue_M.Focus()
                Exit Sub
            End If

            If TextBox_TestItemUnit_M.Text = "" Then
                MsgBox("请输入检测项目计量单位，如果无单位，用--代替！", MsgBoxStyle.Information, "提示")
                TextBox_TestItemUnit_M.Focus()
                Exit Sub
            End If
            ' The source values are read into locals before EditTextbox_Isedit runs, and five of
            ' them are written back after it. The boxes therefore end up with the source row's
            ' values whatever that call changes in between.
            temp_ItemCategory2 = FLYSJC_TestItemDataGrid.SelectedItem("ItemCategory2").ToString
            temp_TestItem = FLYSJC_TestItemDataGrid.SelectedItem("TestItem").ToString
            temp_TestStandard = FLYSJC_TestItemDataGrid.SelectedItem("TestStandard").ToString
            temp_MeasureValue = FLYSJC_TestItemDataGrid.SelectedItem("MeasureValue").ToString
            temp_TestItemUnit = FLYSJC_TestItemDataGrid.SelectedItem("TestItemUnit").ToString
            temp_ChargeTag = FLYSJC_TestItemDataGrid.SelectedItem("ChargeTag").ToString
            temp_ChargeItem = FLYSJC_TestItemDataGrid.SelectedItem("ChargeItem").ToString
            temp_ChargeUnit = FLYSJC_TestItemDataGrid.SelectedItem("ChargeUnit").ToString
            temp_IsCalculatedHeight = FLYSJC_TestItemDataGrid.SelectedItem("IsCalculatedHeight").ToString
            temp_TestItemHeight = FLYSJC_TestItemDataGrid.SelectedItem("TestItemHeight").ToString
            temp_IsCalculatedEnvironment = FLYSJC_TestItemDataGrid.SelectedItem("IsCalculatedEnvironment").ToString
            temp_ItemEnvironment = FLYSJC_TestItemDataGrid.SelectedItem("ItemEnvironment").ToString
            temp_ChargeStandard = FLYSJC_TestItemDataGrid.SelectedItem("ChargeStandard").ToString
            temp_ChargeStandardID = FLYSJC_TestItemDataGrid.SelectedItem("ChargeStandardID").ToString
            temp_ChargeUnitPrice = FLYSJC_TestItemDataGrid.SelectedItem("ChargeUnitPrice").ToString
            TextBox_TemplateTag_M.Text = 0

            ' The item id shown is the current row count, so 7 rows give "7".
            TextBox_ItemId_M.Text = FLYSJC_TestItemDataGrid.Items.Count

            TextBox_ItemCategory2_M.Text = "其它部位"
            TextBox_TestItem_M.Focus()
            EditTextbox_Isedit()
            TextBox_ItemCategory2_M.Text = temp_ItemCategory2
            TextBox_TestItem_M.Text = temp_TestItem
            TextBox_TestStandard_M.Text = temp_TestStandard
            TextBox_MeasureValue_M.Text = temp_MeasureValue
            TextBox_TestItemUnit_M.Text = temp_TestItemUnit
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Page_FLDQJC_ReportManage_MouseRightButtonDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseRightButtonDown
    End Sub

    ''' <summary>
    ''' Puts the page into edit mode. dataedit becomes 1, the "good" button from the page resources
    ''' and the add, cancel and save buttons are enabled, and the edit button is disabled so it
    ''' can't be pressed again.
    ''' </summary>
    Private Sub Button_TestItemEdit_M_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItemEdit_M.Click
        Try
            dataedit = 1
            Dim goodButton As Button = CType(Resources("good"), Button)
            goodButton.IsEnabled = True
            Button_TestItemEdit_M.IsEnabled = False
            Button_TestItemAdd_M.IsEnabled = True
            Button_TestItemCancel_M.IsEnabled = True
            Button_TestItemSave_M.IsEnabled = True
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the basic-information grid with records whose CurrentStatusTag is below '13' and
    ''' whose TestMark is '1'. A record's operator must contain LoginName, be shorter than two
    ''' characters, or be null. Apostrophes in the inserted values are doubled to keep the SQL
    ''' string literals intact, and global_sql is appended as it is.
    ''' </summary>
    Private Sub refresh_todo()
        Try
            ' On platform "A1" the unit code and report type are fixed literals; on any other
            ' platform they come from DetectionUnit_Code and ReportType.
            If PlatformType = "A1" Then
                ysjc_bsic = the_svc.EXE_SQL_CAL("", "Select * From FLYSJC_BasicInformation WHERE (DetectionUnit_Code LIKE '%210501%') AND (ReportTypeName LIKE '%新建工程综合验收%') AND      (CurrentStatusTag < '13') AND (TestMark = '1') AND (Operator LIKE '%" + Replace(LoginName, "'", "''") + "%' OR LEN(Operator) < 2 OR Operator IS NULL) " + global_sql + " Order BY TestDate DESC", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' ItemsSource is cleared before the new view is assigned, so the grid rebinds to
                ' the newly returned table.
                FLYSJC_BasicInformationDataGrid.ItemsSource = Nothing
                FLYSJC_BasicInformationDataGrid.ItemsSource = ysjc_bsic.Tables(0).DefaultView
                WrapPanel_State.DataContext = FLYSJC_BasicInformationDataGrid.SelectedItem
                WrapPanel_BasicInfo_1.DataContext = FLYSJC_BasicInformationDataGrid.SelectedItem
                WrapPanel_BasicInfo_2.DataContext = FLYSJC_BasicInformationDataGrid.SelectedItem
            Else
                    ysjc_bsic = the_svc.EXE_SQL_CAL("", "SELECT  * FROM FLYSJC_BasicInformation WHERE   DetectionUnit_Code LIKE '%" + Replace(DetectionUnit_Code, "'", "''") + "%' AND ReportTypeName LIKE '%" + Replace(ReportType, "'", "''") + "%'  AND  CurrentStatusTag < '13' and (TestMark = '1') AND (Operator LIKE '%" + Replace(LoginName, "'", "''") + "%' or len(operator)<2 or operator is null) " + global_sql + " ORDER BY TestDate DESC", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    FLYSJC_BasicInformationDataGrid.ItemsSource = Nothing
                    FLYSJC_BasicInformationDataGrid.ItemsSource = ysjc_bsic.Tables(0).DefaultView
                    WrapPanel_State.DataContext = FLYSJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel_BasicInfo_1.DataContext = FLYSJC_BasicInformationDataGrid.SelectedItem
                    WrapPanel_BasicInfo_2.DataContext = FLYSJC_BasicInformationDataGrid.SelectedItem
            End If
            ' Row 0 is selected only when the result is not empty; the panels' DataContext was
            ' assigned above, before this selection.
            If FLYSJC_BasicInformationDataGrid.Items.Count <> 0 Then
                FLYSJC_BasicInformationDataGrid.SelectedIndex = 0
            End If
        Catch ex As Exception
            MsgBox("在refresh_todo()过程中出现错误：" + ex.Message, MsgBoxStyle.Critical, "提示")
            Exit Sub
        End Try
    End Sub

    Private Sub Page_FLYSJC_XJZH_ManipulationBoundaryFeedback(ByVal sender As Object, ByVal e As System.Windows.Input.ManipulationBoundaryFeedbackEventArgs) Handles Me.ManipulationBoundaryFeedback

    End Sub

    ''' <summary>
    ''' Records the right-clicked row for the add menu. If both grids have a selection, the template
    ''' grid's index wins because it is assigned last.
    ''' </summary>
    Private Sub TempLate_FLYSJC_DataGrid_MouseRightButtonDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles TempLate_FLYSJC_DataGrid.MouseRightButtonDown
        Try
            If FLYSJC_TestItemDataGrid.SelectedIndex <> -1 Then
                rightClickRowIndex = FLYSJC_TestItemDataGrid.SelectedIndex
            End If
            If TempLate_FLYSJC_DataGrid.SelectedIndex <> -1 Then
                rightClickRowIndex = TempLate_FLYSJC_DataGrid.SelectedIndex
            End If
            About_DataGrid.Refresh.fresh(13)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Does the same recording as the template grid's handler, so rightClickRowIndex is set
    ''' whichever grid is right-clicked.
    ''' </summary>
    Private Sub FLYSJC_TestItemDataGrid_MouseRightButtonDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles FLYSJC_TestItemDataGrid.MouseRightButtonDown
        Try
            If FLYSJC_TestItemDataGrid.SelectedIndex <> -1 Then
                rightClickRowIndex = FLYSJC_TestItemDataGrid.SelectedIndex
            End If
            If TempLate_FLYSJC_DataGrid.SelectedIndex <> -1 Then
                rightClickRowIndex = TempLate_FLYSJC_DataGrid.SelectedIndex
            End If
            About_DataGrid.Refresh.fresh(13)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Opens a Fast_window picker at the pointer for certain columns and writes the confirmed value
    ''' into the row. The fields col and row keep the edited cell's display column and row index.
    ''' e.Cancel is never set, so the grid's own edit still begins after the dialog closes.
    ''' </summary>
    Private Sub FLYSJC_TestItemDataGrid_BeginningEdit(ByVal sender As Object, ByVal e As System.Windows.Controls.DataGridBeginningEditEventArgs) Handles FLYSJC_TestItemDataGrid.BeginningEdit
        Dim col1 As Integer
        Try
            col1 = FLYSJC_TestItemDataGrid.SelectedIndex
            Dim ss As Integer = 0
            col = e.Column.DisplayIndex
            row = e.Row.GetIndex
            Dim columnName As String = ""
            ' Only these two headers map to a column name. For any other header columnName stays empty,
            ' and writing the popup result fails into the Catch.
            Select Case e.Column.Header
                Case "标准要求"
                    columnName = "TestStandard"
                Case "计量单位"
                    columnName = "TestItemUnit"
            End Select
            ' ss is 0 to 3 for the four named categories, and 4 for anything else. It is passed to
            ' Fast_window.
            Select Case FLYSJC_TestItemDataGrid.SelectedItem("ItemCategory2").ToString
                Case "接闪器"
                    ss = 0
                Case "引下线"
                    ss = 1
                Case "接地装置"
                    ss = 2
                Case "等电位连接及接地"
                    ss = 3

                Case Else
                    ss = 4

            End Select
            ' Template rows (TemplateTag "1") get the picker only for display column 3, and other
            ' rows get it for columns 3 and 5. For example, editing column 5 of a template row
            ' opens nothing.
            If FLYSJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString = "1" Then
                If col = 3 Then


                    Dim cursorPos As New System.Drawing.Point()
                    ' GetCursorPos returns the pointer's screen position, which becomes the
                    ' dialog's top-left corner.
                    GetCursorPos(cursorPos)
                    Dim win1 As New Fast_window(ss)
                    win1.Title = e.Column.Header
                    win1.Left = cursorPos.X
                    win1.Top = cursorPos.Y
                    ' ShowDialog blocks until the dialog closes, and only then are confire and
                    ' the_value read.
                    win1.ShowDialog()
                    If Fast_window.confire = 1 Then
                        e.Row.Item(columnName) = Fast_window.the_value
                        ' confire is shared by all Fast_window dialogs. It is reset so a later popup
                        ' closed without confirming isn't read as confirmed.
                        Fast_window.confire = 0
                    End If
                    Exit Sub
                End If
            Else
                If col = 3 Or col = 5 Then
                    Dim cursorPos As New System.Drawing.Point()
                    GetCursorPos(cursorPos)
                    Dim win1 As New Fast_window(ss)
                    win1.Title = e.Column.Header
                    win1.Left = cursorPos.X
                    win1.Top = cursorPos.Y
                    win1.ShowDialog()
                    If Fast_window.confire = 1 Then
                        e.Row.Item(columnName) = Fast_window.the_value
                        Fast_window.confire = 0
                    End If

                End If
            End If
        Catch ex As Exception
            MsgBox("在FLYSJC_TestItemDataGrid_BeginningEdit过程中出现错误：" + ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub

    Private Sub TextBlock22_MouseEnter(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles TextBlock22.MouseEnter
        Try

            Me.Cursor = Cursors.Hand
            ' The caption window sits 150 to the left of and 100 above the pointer position
            ' on the screen. If caption_window was never created, the Catch reports it.
            caption_window.Left = Me.PointToScreen(Mouse.GetPosition(Me)).X - 150
            caption_window.Top = Me.PointToScreen(Mouse.GetPosition(Me)).Y - 100
            caption_window.Show()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the caption window and restores the arrow cursor set on MouseEnter.
    ''' </summary>
    Private Sub TextBlock22_MouseLeave(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles TextBlock22.MouseLeave
        Try
            Me.Cursor = Cursors.Arrow
            caption_window.Hide()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub TextBlock22_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles TextBlock22.MouseMove

    End Sub

    Private Sub TextBlock22_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles TextBlock22.MouseDown
        Try
            ' Shows the PDF in a modal viewer. The path is app_path joined directly to the
            ' relative path, with no separator added.
            Dim pdfWindow As New Window_PDF_Show(app_path + "file/FLYS_TEMPLATE/接地电阻.pdf")
            pdfWindow.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Despite its name, this handles TabItem_TestItemEdit.MouseUp. The first time, it loads the
    ''' test items of the current serial number into test_item. Setting the_times_item to 1 keeps
    ''' later clicks from reloading and throwing away unsaved grid edits.
    ''' </summary>
    Private Sub TabItem_TestItemInput_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles TabItem_TestItemEdit.MouseUp
        Try

            If the_times_item = 0 Then

                test_item = New DataSet
                Dim the_con As OleDbConnection = New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))  '创建连接数据库的连接对象  
                the_con.Open()
                Try
                ' OleDb binds by the order of the ? placeholders, so the parameter name has no
                ' effect. The ORDER BY makes the grid start in SequenceNumber order.
                adapter.SelectCommand = New OleDbCommand(" SELECT   *  FROM      FLYSJC_TestItem WHERE   (SerialNumber = ?) " + global_sql + " ORDER BY SequenceNumber", the_con)
                adapter.SelectCommand.Parameters.AddWithValue("@SerialNumber", TextBox_serinumber.Text)
                ' The command builder attaches to the adapter so a later adapter.Update can
                ' generate insert, update and delete commands from this select.
                builder = New OleDbCommandBuilder(adapter)
                adapter.Fill(test_item)
                Finally
                    the_con.Close()
                End Try
                FLYSJC_TestItemDataGrid.ItemsSource = test_item.Tables(0).DefaultView
                the_times_item = 1
            End If
            ' the_times_hiden is reset on every click, whether or not data was loaded.
            the_times_hiden = 0
        Catch ex As Exception
            MsgBox("在TabItem_TestItemInput_MouseUp过程中出现错误：" + ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub
    Private Sub Default_Save()

    End Sub


End Class
