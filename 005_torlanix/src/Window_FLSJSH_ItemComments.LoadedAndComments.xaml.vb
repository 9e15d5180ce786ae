Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Management
Imports Microsoft.Win32
Imports System.Windows.Controls
Imports Microsoft.Reporting.WinForms
Imports System.Xml
Imports C1.WPF.Excel
Imports System.Windows.Input
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Documents.DocumentStructures
Imports System.Windows.Markup

Partial Public Class Window_FLSJSH_ItemComments
    Inherits System.Windows.Window

    ''' <summary>
    ''' Service proxy used for connection strings and for the read-only queries through EXE_SQL_CAL;
    ''' editable tables are loaded over a direct OleDb connection instead.
    ''' </summary>
    Private the_svc As New SVC.Service1
    ''' <summary>
    ''' sp is True and fills two flag positions of every EXE_SQL_CAL call in this window.
    ''' </summary>
    Private sp As Boolean = True
    ''' <summary>
    ''' txtMsg and txtAffectRows are passed to every service call in this window.
    ''' </summary>
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    ' 注册表相关参数
    Dim ZC As RegistryKey = Registry.CurrentUser
    Dim Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"

    ''' <summary>
    ''' One adapter serves both editable modes. Whichever case of Window_Loaded runs sets its
    ''' SelectCommand, and the command builder and the Update in Button_Save then work against that
    ''' table.
    ''' </summary>
    Dim adapter As New System.Data.OleDb.OleDbDataAdapter

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Loads the window in one of three modes chosen by ownerPage.CommentsType. Any error in
    ''' styling, config reading or querying is caught at the end, which restores the cursor and
    ''' shows the message, leaving the window open as far as loading got.
    ''' </summary>
    Private Sub Window_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            ' CommunicationLine must run before the queries because it sets Read_The_Net_Type,
            ' which every GetConnectionStrings call below receives.
            CommunicationLine()

            Me.Border_Main.Opacity = 1
            ' Both DataSets are replaced with empty ones. Only the mode that fills one gives it a
            ' Tables(0), and the add and double-click handlers need that table to exist.
            pjyj = New DataSet
            dada2 = New DataSet
            Me.Border_Main.CornerRadius = New CornerRadius(3)
            Me.Border_Main.Margin = New Thickness() With {.Top = 1, .Bottom = 1, .Left = 1, .Right = 1}
            Me.Border_Main.BorderThickness = New Thickness() With {.Top = 1, .Bottom = 1, .Left = 1, .Right = 1}

            ' A white shadow with zero depth and blur 5 draws an even glow around the border
            ' rather than a cast shadow.
            Me.Border_Main.Effect = New System.Windows.Media.Effects.DropShadowEffect() With {.BlurRadius = "5", .Color = Color.FromArgb(255, 255, 255, 255), .Direction = "0", .ShadowDepth = "0"}
            CreateWindowTitleBar1(Me, Me.grid_main, Nothing, Nothing, "", Nothing, 2, Nothing, Nothing, 0, 35, "评价意见记录", Nothing, "0")
            ' The wait cursor is put back to Arrow after the Select, or in the Catch if loading
            ' fails.
            Me.Cursor = Cursors.Wait
            ' Any CommentsType other than the three cases skips straight to the common steps
            ' below, with no data loaded.
            Select Case ownerPage.CommentsType
                Case "ItemComments"
                    Title = "评价意见记录"
                    ' global_sql is inserted between the ItemID condition and ORDER BY, so
                    ' whatever it holds becomes part of the WHERE clause.
                    Dim sql_GridName As String = "SELECT  *  FROM SJSH_tblComments WHERE   ItemID = '" + SJSH_ItemID.ToString + "' " + global_sql + " ORDER BY SequenceNumber"
                    ' A direct OleDb connection is opened here because the adapter needs its own
                    ' SelectCommand and connection for the command builder and the later
                    ' adapter.Update.
                    Dim conn As New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True))
                    conn.Open()
                    adapter.SelectCommand = New OleDbCommand(sql_GridName, conn)
                    ' The command builder derives INSERT, UPDATE and DELETE from the
                    ' SelectCommand. For updates and deletes the selected table must expose a
                    ' primary key or a unique column.
                    builder = New OleDb.OleDbCommandBuilder(adapter)

                    ' Fill leaves an already open connection open, hence the explicit Close.
                    ' adapter.Update later opens and closes the closed connection itself.
                    adapter.Fill(pjyj)
                    conn.Close()
                    Me.SJSH_tblCommentsDataGrid.ItemsSource = pjyj.Tables(0).DefaultView

                    ' With no saved comments yet, the window widens to 1250 and loads the item's
                    ' template content and its sub items concluded as not meeting requirements,
                    ' which can be double-clicked into comments. With existing comments it stays
                    ' at 940 and Border2 is collapsed.
                    If SJSH_tblCommentsDataGrid.Items.Count = 0 Then
                        Me.Width = "1250"
                        Me.Height = "650"
                        Me.Border1.Width = "921"
                        Dim ds As DataSet
                        Dim sql_GridName1 As String = "SELECT  * FROM SJSH_tblContent WHERE ItemID = '" + SJSH_ItemID.ToString + "' " + global_sql + " ORDER BY TempLateID"
                        Dim sql As String = ""
                        ' Read-only data goes through the service with an empty first argument and
                        ' is bound directly; it is never written back.
                        ds = the_svc.EXE_SQL_CAL(sql, sql_GridName1, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        Me.Grid3.DataContext = ds.Tables(0).DefaultView

                        Dim sql_GridNames As String = "SELECT  * FROM  View_SubItemContent WHERE ItemID ='" + SJSH_ItemID.ToString + "' AND Conclusion = '不符合要求' " + global_sql + " ORDER BY SubItemContent"
                        Dim ds3 As DataSet
                        ds3 = the_svc.EXE_SQL_CAL(sql, sql_GridNames, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                        View_SubItemContentDataGrid.ItemsSource = ds3.Tables(0).DefaultView
                    Else
                        Me.Width = "940"
                        Me.Height = "650"
                        Me.Border1.Width = "921"
                        Me.Border2.Visibility = Visibility.Collapsed
                    End If
                    ' Only the tab for the current mode stays visible and takes focus.
                    Me.TabItem_ViewComments.Visibility = Visibility.Collapsed
                    Me.TabItem_AdditionalMaterial.Visibility = Visibility.Collapsed
                    Me.TabItem_ItemComments.Visibility = Visibility.Visible
                    Me.TabItem_ItemComments.Focus()
                Case "AdditionalMaterial"
                    Me.Width = "957"
                    Me.Height = "650"
                    Title = "补充资料"


                    ' Material rows are loaded through the same shared adapter, so in this mode
                    ' the builder and the adapter target SJSH_tblAdditionalMaterial.
                    Dim sql_GridName As String = "SELECT * FROM SJSH_tblAdditionalMaterial WHERE ItemID = '" + SJSH_ItemID.ToString + "' " + global_sql + " ORDER BY SequenceNumber"
                    Dim conn As New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True))
                    conn.Open()
                    adapter.SelectCommand = New OleDbCommand(sql_GridName, conn)
                    builder = New OleDb.OleDbCommandBuilder(adapter)

                    adapter.Fill(dada2)
                    conn.Close()
                    ' WrapPanel4 and the grid are bound to the same DefaultView, so edits made in
                    ' either land in dada2's table.
                    Me.WrapPanel4.DataContext = dada2.Tables(0).DefaultView
                    Me.SJSH_tblAdditionalMaterialDataGrid.ItemsSource = dada2.Tables(0).DefaultView

                    Me.TabItem_ItemComments.Visibility = Visibility.Collapsed
                    Me.TabItem_ViewComments.Visibility = Visibility.Collapsed
                    Me.TabItem_AdditionalMaterial.Visibility = Visibility.Visible
                    Me.TabItem_AdditionalMaterial.Focus()

                Case "Comments_View"
                    Me.Width = "957"
                    Me.Height = "650"
                    Title = "查看评价意见"

                    Dim ds As DataSet
                    Dim sql_GridName As String = "SELECT   * FROM SJSH_tblComments WHERE  ItemID = '" + SJSH_ItemID.ToString + "' " + global_sql + " ORDER BY SequenceNumber"
                    Dim sql As String = ""
                    ' The view mode reads comments through the service only; no adapter is set up,
                    ' so nothing here can be saved.
                    ds = the_svc.EXE_SQL_CAL(sql, sql_GridName, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    Me.DataGrid_tblComments.ItemsSource = ds.Tables(0).DefaultView

                    Me.TabItem_ItemComments.Visibility = Visibility.Collapsed
                    Me.TabItem_AdditionalMaterial.Visibility = Visibility.Collapsed
                    Me.TabItem_ViewComments.Visibility = Visibility.Visible
                    Me.TabItem_ViewComments.Focus()

            End Select
            ' The ID text boxes are hidden in every mode; IDs are generated as GUIDs when rows are
            ' added.
            Me.TextBox_CommentsID.Visibility = Visibility.Collapsed
            Me.TextBox_AddID.Visibility = Visibility.Collapsed
            Me.Cursor = Cursors.Arrow

            ' The grids are switched to editable after loading, in every mode including the view
            ' mode.
            Me.SJSH_tblCommentsDataGrid.IsReadOnly = False
            Me.SJSH_tblAdditionalMaterialDataGrid.IsReadOnly = False
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        Finally
        End Try
    End Sub
    ''通讯线路判断
    Private Sub CommunicationLine()
        ' Sets Read_The_Net_Type from the application's config file in the program's base
        ' directory. A missing file or path throws, which Window_Loaded catches.
        Dim doc As XmlDocument = New XmlDocument()
        ' Clearing XmlResolver stops the document from fetching external resources such as DTDs
        ' while loading.
        doc.XmlResolver = Nothing
        doc.Load(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config"))
        Dim value As String = ""
        Dim nodes As XmlNodeList
        Dim node As XmlElement
        ' SelectSingleNode takes only the first setting element under torlanix.MySettings, and its
        ' children are then scanned.
        nodes = doc.SelectSingleNode("configuration").SelectSingleNode("applicationSettings").SelectSingleNode("torlanix.MySettings").SelectSingleNode("setting").ChildNodes

        For Each node In nodes
            If node.Name = "value" Then
                If node.InnerText.Substring(7, 3) = "www" Then
                    Read_The_Net_Type = "联通线路"
                Else
                    Read_The_Net_Type = "电信线路"
                End If
            End If
        Next
    End Sub
    '** 单击检查按钮
    Private Sub Button_Check_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Check.Click
        ' On Yes, blanks in each comment row are filled with -- and a missing date with today's
        ' date. After a prompt, the loop stops at the first row with no SubItemContent. Rows above
        ' it are already filled, while that row and all later ones are left as they are; for
        ' example, with row 3 empty, rows 1 and 2 are filled and rows 3 onward are untouched.
        If MsgBox("数据完整性检查是针对审核子项目内容、图纸编号、评价意见、修改意见及评价结论等不完整的项目用：--补全，请确定没有输入的项目是否需要补全？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "辽宁防雷业务综合管理平台") = MsgBoxResult.Yes Then
            Dim rows As DataRowView = Nothing

            For Row As Integer = 0 To Me.SJSH_tblCommentsDataGrid.Items.Count - 1
                rows = Nothing
                rows = CType(Me.SJSH_tblCommentsDataGrid.Items(Row), DataRowView)
                ' DBNull.ToString gives "", so null and empty cells are treated alike here and in
                ' the other checks.
                If rows("SubItemContent").ToString = "" Then
                    MsgBox("序号为：<" + rows("SequenceNumber").ToString + ">子项目内容为空，请检查完整性！", vbInformation, "提示")
                    Exit For
                Else
                    If rows("CDrawingNumber").ToString = "" Then
                        rows("CDrawingNumber") = "--"
                    End If

                    If rows("Comments").ToString = "" Then
                        rows("Comments") = "--"
                    End If
                    If rows("MComments").ToString = "" Then
                        rows("MComments") = "--"
                    End If
                End If
                If rows("Result").ToString = "" Then
                    rows("Result") = "--"
                End If
                If rows("CommentsDate").ToString = "" Then
                    ' Edits through DataRowView change pjyj's table directly; they reach the
                    ' database only when Button_Save runs.
                    rows("CommentsDate") = Format(Now, "yyyy-MM-dd")
                End If
            Next
        End If
    End Sub
    '** 单击添加按钮
    Private Sub Button_Add_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Add.Click
        ' Adds a comments row with a new GUID and the next sequence number, so 4 rows gives 5; the
        ' other context fields are filled at save. This needs pjyj.Tables(0), which exists only
        ' after the ItemComments mode has loaded.
        Dim row As DataRow = Nothing
        row = pjyj.Tables(0).NewRow
        row("CommentsID") = Guid.NewGuid.ToString()
        row("SequenceNumber") = Me.SJSH_tblCommentsDataGrid.Items.Count + 1
        row("LicenseNumber") = LicenseNumber
        pjyj.Tables(0).Rows.Add(row)
    End Sub
    '** 单击保存按钮
    Private Sub Button_Save_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Save.Click
        ' Saves only after confirmation and after every row passes the required-field checks in
        ' order. The first empty field stops the whole save with a prompt naming the row's
        ' sequence number.
        Try
            Dim readerSJSH As SqlDataReader = Nothing
            If MsgBox("请确定审核项目、数据输入完整，确认码？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, SoftWare_Name) = vbYes Then
                Try
                    Dim rows As DataRowView = Nothing
                    For Row As Integer = 0 To Me.SJSH_tblCommentsDataGrid.Items.Count - 1
                        rows = CType(Me.SJSH_tblCommentsDataGrid.Items(Row), DataRowView)
                        If rows("SubItemContent").ToString = "" Then
                            MsgBox("序号为： <" + rows("SequenceNumber").ToString + "> 的子项目内容为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                            Exit Sub
                        End If
                        If rows("CDrawingNumber").ToString = "" Then
                            MsgBox("序号为： <" + rows("SequenceNumber").ToString + "> 的图纸编号为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                            Exit Sub
                        End If
                        If rows("Comments").ToString = "" Then
                            MsgBox("序号为： <" + rows("SequenceNumber").ToString + "> 的评价意见为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                            Exit Sub
                        End If
                        If rows("MComments").ToString = "" Then
                            MsgBox("序号为： <" + rows("SequenceNumber").ToString + "> 的评价意见为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                            Exit Sub
                        End If
                        If rows("CommentsDate").ToString = "" Then
                            MsgBox("序号为： <" + rows("SequenceNumber").ToString + "> 的评价日期，请检查完整性！", MsgBoxStyle.Information, "提示")
                            Exit Sub
                        End If
                        If rows("Result").ToString = "" Then
                            MsgBox("序号为： <" + rows("SequenceNumber").ToString + "> 的评价结论为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                            Exit Sub
                        End If
                        ' Context columns are filled only when blank, so values already present
                        ' are kept. Because this happens in the same loop as the checks, an
                        ' earlier row can be filled in memory before a later row fails and aborts
                        ' the save. For example, row 1 gains its ItemID, and then row 2, lacking
                        ' Comments, exits without anything being written.
                        If rows("ItemID").ToString = "" Then
                            rows("ItemID") = SJSH_ItemID
                        End If
                        If rows("ItemName").ToString = "" Then
                            rows("ItemName") = SJSH_ItemName
                        End If
                        If rows("DetectionUnit_Code").ToString = "" Then
                            rows("DetectionUnit_Code") = SYS_DBConnection.DetectionUnit_Code
                        End If
                        If rows("ItemDescribe").ToString = "" Then
                            rows("ItemDescribe") = SJSH_ItemDescribe
                        End If
                        If rows("ItemNo").ToString = "" Then
                            rows("ItemNo") = SJSH_ItemNO
                        End If
                        If rows("Operator").ToString = "" Then
                            rows("Operator") = LoginName
                        End If
                        If rows("DetectionUnit").ToString = "" Then
                            rows("DetectionUnit") = SYS_DBConnection.DetectionUnit
                        End If
                        If rows("GreatTime").ToString = "" Then
                            rows("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
                        End If
                        If rows("upload_machine").ToString = "" Then
                            rows("upload_machine") = Environment.MachineName
                        End If
                    Next
                    ' GetUpdateCommand makes the builder generate its commands now. Update then
                    ' writes each added, changed or deleted row of pjyj's default table, using the
                    ' SelectCommand set at load.
                    builder.GetUpdateCommand()
                    adapter.Update(pjyj)
                    MsgBox("评价记录保存成功！", MsgBoxStyle.Information, "提示")
                Catch ex As Exception
                    Me.Cursor = Cursors.Arrow
                    MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
                    Exit Sub
                End Try
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        Finally

        End Try
    End Sub


    ''' <summary>
    ''' Copies the picked date into the text box; with the yyy format a four-digit year still prints
    ''' in full. If CDate cannot parse the text, the Catch asks for the date to be typed in
    ''' yyyy-MM-dd form and focuses the box.
    ''' </summary>
    Private Sub DatePicker_CommentsDate_CalendarClosed(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_CommentsDate.CalendarClosed
        Try
            If Len(Trim(Me.DatePicker_CommentsDate.Text)) > 0 Then
                Me.TextBox_CommentsDate.Text = Format(CDate(Me.DatePicker_CommentsDate.Text), "yyy-MM-dd")
                Me.TextBox_CommentsDate.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message & "请手动填写日期，日期格式为：yyyy-MM-dd！", MsgBoxStyle.Critical, SoftWare_Name)
            Me.TextBox_CommentsDate.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Same as the comments date handler, for the modify date.
    ''' </summary>
    Private Sub DatePicker_ModifyDate_CalendarClosed(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles DatePicker_ModifyDate.CalendarClosed
        Try
            If Len(Trim(Me.DatePicker_ModifyDate.Text)) > 0 Then
                Me.TextBox_ModifyDate.Text = Format(CDate(Me.DatePicker_ModifyDate.Text), "yyy-MM-dd")
                Me.TextBox_ModifyDate.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message & "请手动填写日期，日期格式为：yyyy-MM-dd！", MsgBoxStyle.Critical, SoftWare_Name)
            Me.TextBox_ModifyDate.Focus()
        End Try
    End Sub
    '**在双击后，把子项目内容加到第一个表里并把子项目的相关内容带入到到第一个表的子项目内容、评价意见、评价结论等相关的表格中。
    Private Sub View_SubItemContentDataGrid_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles View_SubItemContentDataGrid.MouseDoubleClick
        Try
            Dim row As DataRow = Nothing
            row = pjyj.Tables(0).NewRow
            row("CommentsID") = Guid.NewGuid.ToString()
            row("ItemID") = SJSH_ItemID.ToString()
            row("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
            row("ItemNo") = SJSH_ItemNO
            row("SubItemContent") = Me.View_SubItemContentDataGrid.SelectedItem("SubItemContent").ToString()
            row("Comments") = Me.View_SubItemContentDataGrid.SelectedItem("ItemCategory2").ToString() + Me.View_SubItemContentDataGrid.SelectedItem("ApprovalItem").ToString() + Me.View_SubItemContentDataGrid.SelectedItem("DesignS").ToString()
            row("Result") = Me.View_SubItemContentDataGrid.SelectedItem("Conclusion").ToString()
            row("Operator") = LoginName
            row("LicenseNumber") = LicenseNumber
            row("SequenceNumber") = Me.SJSH_tblCommentsDataGrid.Items.Count + 1
            pjyj.Tables(0).Rows.Add(row)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        Finally
        End Try
    End Sub


    ''' <summary>
    ''' Unlike comments rows, material rows get all their context fields when they are added rather
    ''' than at save. This needs dada2.Tables(0), which is filled only in the AdditionalMaterial
    ''' mode.
    ''' </summary>
    Private Sub Button_AdditionalMaterialAdd_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_AdditionalMaterialAdd.Click
        Dim row As DataRow = Nothing
        row = dada2.Tables(0).NewRow
        row("AddID") = Guid.NewGuid.ToString()
        row("SequenceNumber") = Me.SJSH_tblAdditionalMaterialDataGrid.Items.Count + 1
        row("ItemID") = SJSH_ItemID.ToString
        row("ItemNo") = SJSH_ItemNO
        row("ItemName") = SJSH_ItemName
        row("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
        row("Operator") = LoginName
        row("LicenseNumber") = LicenseNumber
        dada2.Tables(0).Rows.Add(row)
    End Sub


    ''' <summary>
    ''' Unlike Button_Check, this sets the first row with no MaterialName to -- before the loop
    ''' stops. That row's AdditionalDate is not filled and later rows are untouched. Rows before it
    ''' get today's date for a blank AdditionalDate.
    ''' </summary>
    Private Sub Button_AddCheck_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_AddCheck.Click
        If MsgBox("数据完整性检查是针对补充资料、图纸编号、评价意见、修改意见及评价结论等不完整的项目用：--补全，请确定没有输入的项目是否需要补全？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "辽宁防雷业务综合管理平台") = MsgBoxResult.Yes Then
            Dim rows As DataRowView = Nothing
            For Row As Integer = 0 To Me.SJSH_tblAdditionalMaterialDataGrid.Items.Count - 1
                rows = Nothing
                rows = CType(Me.SJSH_tblAdditionalMaterialDataGrid.Items(Row), DataRowView)
                If rows("MaterialName").ToString = "" Then
                    MsgBox("序号为：<" + rows("SequenceNumber").ToString + ">补充资料为空，请检查完整性！", vbInformation, "提示")
                    rows("MaterialName") = "--"
                    Exit For
                End If
                If rows("AdditionalDate").ToString = "" Then
                    rows("AdditionalDate") = Format(Now, "yyyy-MM-dd")
                End If
            Next
        End If
    End Sub

End Class
