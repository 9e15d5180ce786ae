Imports System.Data.OleDb
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media

Public Class Window_FLSJSH_FGGF

    ''' <summary>
    ''' Service proxy used for every query in this window and for building the OleDb connection
    ''' string, so all reads and catalog flag updates go through it.
    ''' </summary>
    Dim the_svc As New SVC.Service1
    ''' <summary>
    ''' Passed in several argument positions of every EXE_SQL_CAL call. No shown code changes it
    ''' after initialisation.
    ''' </summary>
    Private sp As Boolean = True
    ''' <summary>
    ''' Shared by every EXE_SQL_CAL call in this window, together with txtAffectRows, rather than
    ''' kept per call.
    ''' </summary>
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    ''' <summary>
    ''' Holds the basis rows of the current item (SJSH_ItemID). Both grids and every add, delete and
    ''' menu handler work on its first table, and Button_Save writes its pending changes back
    ''' through adapter_tblb.
    ''' </summary>
    Dim dada_tblb As DataSet
    ''' <summary>
    ''' Window_Loaded sets its SelectCommand on a direct OleDb connection. Button_Save's Update
    ''' depends on that having succeeded, so saving after a failed load raises an error that is
    ''' caught there.
    ''' </summary>
    Dim adapter_tblb As New OleDbDataAdapter
    ''' <summary>
    ''' Created in Window_Loaded from adapter_tblb. It derives the INSERT, UPDATE and DELETE
    ''' commands from the SELECT on SJSH_tblBasis, so that query must return the table's key columns
    ''' for Update to work.
    ''' </summary>
    Dim builder_tblb As OleDbCommandBuilder
    '法规
    Dim DaSet_FG As DataSet
    '国规
    Dim DaSet_GF As DataSet
    '系统注册表属性
    Dim ZC As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
    Dim Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"
    '电信/联通
    Dim Read_The_Net_Type As String

    ''' <summary>
    ''' Copies the chosen basis type into its text box only when the trimmed text is non-empty. A
    ''' blank choice leaves whatever was typed before.
    ''' </summary>
    Private Sub ComboBox_YJBasisType_DropDownClosed(sender As Object, e As System.EventArgs) Handles ComboBox_YJBasisType.DropDownClosed
        If Len(Trim(ComboBox_YJBasisType.Text)) > 0 Then
            TextBox_YJBasisType.Text = ComboBox_YJBasisType.Text
            TextBox_YJBasisType.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Styles the window, reads the line type, and loads the regulations catalog. It then loads
    ''' this item's saved basis rows, loads the standards catalog, and seeds default rows when the
    ''' item has none yet. Any exception shows a message box and skips the remaining steps.
    ''' </summary>
    Private Sub Window_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            '通讯账号配置信息
            CommunicationLine()
            '隐藏Window_TitleBar
            Me.Border_Main.Opacity = 1
            ' Border styling comes before CreateWindowTitleBar1 builds the custom title bar inside
            ' grid_main.
            Me.Border_Main.CornerRadius = New CornerRadius(3)
            Me.Border_Main.Margin = New Thickness(1)
            Me.Border_Main.BorderThickness = New Thickness(1)
            Dim dse_Site As New System.Windows.Media.Effects.DropShadowEffect
            dse_Site.BlurRadius = "5"
            dse_Site.Color = Color.FromArgb(255, 255, 255, 255)
            dse_Site.Direction = "0"
            dse_Site.ShadowDepth = "0"
            Me.Border_Main.Effect = dse_Site
            CreateWindowTitleBar1(Me, Me.grid_main, Nothing, Nothing, "", Nothing, 2, Nothing, Nothing, 0, 35, "防雷装置设计技术评价依据", Nothing, "0")
            '法规
            Dim sql As String
            ' The 1=1 keeps the WHERE clause valid when global_sql adds no further condition.
            sql = "select * from FL_FLFG where 1=1 " & global_sql
            DaSet_FG = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            Me.FL_FLFGDataGrid.ItemsSource = DaSet_FG.Tables(0).DefaultView
            Me.FL_GFBZDataGrid.SelectedIndex = 0

            ''依据
            Dim connString As String
            Dim conn As OleDbConnection
            ' The connection string depends on Read_The_Net_Type, which CommunicationLine filled
            ' in just before.
            connString = the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True)
            conn = New OleDbConnection(connString)
            conn.Open()
            Try
                ' Selects only this item's rows, ordered by SequenceNo, so the grid shows them in
                ' their saved order.
                sql = "select * from SJSH_tblBasis where ItemID='" & SJSH_ItemID.ToString & "' " & global_sql & " order by SequenceNo"
                ' The service result gives the DataSet that the grids bind to. Its rows are
                ' cleared, and adapter_tblb.Fill then loads the rows into the same DataSet through
                ' the direct connection, so the adapter can later write changes back.
                dada_tblb = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                dada_tblb.Tables(0).Rows.Clear()
                adapter_tblb.SelectCommand = New OleDbCommand(sql, conn)
                ' The builder must be attached to the adapter that owns the SELECT. Button_Save
                ' relies on it to generate the write commands.
                builder_tblb = New OleDbCommandBuilder(adapter_tblb)
                adapter_tblb.Fill(dada_tblb)
            Finally
                ' Closes the connection even if Fill fails. DbDataAdapter.Update later opens and
                ' closes the connection itself.
                conn.Close()
            End Try
            ' The grid and WrapPanel1 share one DataView of the basis table.
            Me.SJSH_tblBasisDataGrid_GF.ItemsSource = dada_tblb.Tables(0).DefaultView
            Me.WrapPanel1.DataContext = dada_tblb.Tables(0).DefaultView

            ''国规
            sql = "select * from FL_GFBZ "
            ' Loads the whole standards catalog with no filter. The text boxes' TextChanged
            ' handlers later replace this list with filtered results.
            DaSet_GF = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            Me.FL_GFBZDataGrid.ItemsSource = DaSet_GF.Tables(0).DefaultView
            ' Seeding happens only for an item with no saved basis rows. Each regulation and then
            ' each standard whose Backup_1 is "1" becomes a new Added row. The rows reach the
            ' database only when Save runs.
            If dada_tblb.Tables(0).Rows.Count = 0 Then


                Dim drb_flfg As DataRow
                ' Walks the grid's Items, meaning the rows as the bound view presents them, and
                ' reads each one as a DataRowView.
                For i As Integer = 0 To Me.FL_FLFGDataGrid.Items.Count - 1
                    Dim vi As DataRowView = Me.FL_FLFGDataGrid.Items(i)
                    If vi("Backup_1").ToString = "1" Then
                        drb_flfg = dada_tblb.Tables(0).NewRow()
                        drb_flfg("BasisID") = System.Guid.NewGuid().ToString()
                        drb_flfg("ItemID") = SJSH_ItemID.ToString
                        drb_flfg("ItemNo") = SJSH_ItemNO
                        ' Items.Count + 1 is read before each Add, and the grid shows this same
                        ' table, so the count grows with each added row. For example, if Items
                        ' starts at 0, two flagged regulations and one flagged standard get 1, 2
                        ' and 3.
                        drb_flfg("SequenceNumber") = Me.SJSH_tblBasisDataGrid_GF.Items.Count + 1
                        drb_flfg("BasisType") = "相关法律法规"
                        drb_flfg("BasisName") = vi("FG_Name").ToString
                        ' A blank date is stored as DBNull instead of trying to convert an empty
                        ' string into the date column.
                        If Len(vi("FG_ShiXingDate").ToString) < 1 Then
                            drb_flfg("ExecutionDate") = System.DBNull.Value
                        Else
                            drb_flfg("ExecutionDate") = vi("FG_ShiXingDate").ToString
                        End If
                        drb_flfg("DetectionUnit_Code") = DetectionUnit_Code
                        drb_flfg("LicenseNumber") = LicenseNumber
                        drb_flfg("SequenceNo") = Me.SJSH_tblBasisDataGrid_GF.Items.Count + 1
                        dada_tblb.Tables(0).Rows.Add(drb_flfg)
                    End If
                Next
                For j As Integer = 0 To Me.FL_GFBZDataGrid.Items.Count - 1
                    Dim vj As DataRowView = Me.FL_GFBZDataGrid.Items(j)
                    Dim drb_gfbz As DataRow
                    ' The row is created before the flag check. A row that is never added stays
                    ' detached and is dropped.
                    drb_gfbz = dada_tblb.Tables(0).NewRow()
                    If vj("Backup_1").ToString = "1" Then
                        drb_gfbz("BasisID") = System.Guid.NewGuid().ToString()
                        drb_gfbz("ItemID") = SJSH_ItemID.ToString
                        drb_gfbz("ItemNo") = SJSH_ItemNO
                        drb_gfbz("SequenceNumber") = Me.SJSH_tblBasisDataGrid_GF.Items.Count + 1
                        drb_gfbz("BasisType") = "相关技术规范"
                        ' BasisName is the standard number, two spaces, then the name. The
                        ' double-click handler and the menu handler use the same format.
                        drb_gfbz("BasisName") = vj("GF_NO").ToString & "  " & vj("GF_Name").ToString
                        If Len(vj("GF_ShiXingDate").ToString) < 1 Then
                            drb_gfbz("ExecutionDate") = System.DBNull.Value
                        Else
                            drb_gfbz("ExecutionDate") = vj("GF_ShiXingDate").ToString
                        End If
                        drb_gfbz("DetectionUnit_Code") = DetectionUnit_Code
                        drb_gfbz("LicenseNumber") = LicenseNumber
                        drb_gfbz("SequenceNo") = Me.SJSH_tblBasisDataGrid_GF.Items.Count + 1
                        dada_tblb.Tables(0).Rows.Add(drb_gfbz)
                    End If
                Next
            End If

            ' The helper text boxes stay in the layout but are hidden, and the basis grid is made
            ' editable.
            Me.WrapPanel_GF.Visibility = Windows.Visibility.Collapsed
            Me.WrapPanel_FG.Visibility = Windows.Visibility.Collapsed
            Me.TextBox_DetectionUnit_Code.Visibility = Windows.Visibility.Collapsed
            Me.TextBox_YJItemID.Visibility = Windows.Visibility.Collapsed
            Me.TextBox_BasisID.Visibility = Windows.Visibility.Collapsed
            Me.TextBox_YJItemNo.Visibility = Windows.Visibility.Collapsed
            Me.TextBox_ExecutionDate.Visibility = Windows.Visibility.Collapsed
            Me.SJSH_tblBasisDataGrid_GF.IsReadOnly = False
        Catch ex As Exception
            ' Any failure during load lands here. Fields such as dada_tblb or builder_tblb may
            ' remain unset, so later handlers fail into their own Catch blocks.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, "辽宁省防雷业务综合管理平台")
        End Try
    End Sub
    '通讯账号配置
    Private Sub CommunicationLine()
        Dim xmlDoc As System.Xml.XmlDocument
        xmlDoc = New System.Xml.XmlDocument
        ' Reads the application's .config file from the base directory. A missing file or missing
        ' node throws, which Window_Loaded's Try catches.
        xmlDoc.Load(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config"))
        Dim root As Object = xmlDoc.SelectSingleNode("configuration")
        Dim node, node2
        Dim nodes As System.Xml.XmlNodeList
        Dim element As System.Xml.XmlElement
        node = root.SelectSingleNode("applicationSettings")
        ' Only the first setting under the settings section is inspected.
        node2 = node.SelectSingleNode("torlanix.MySettings")
        nodes = node2.SelectSingleNode("setting").ChildNodes
        For Each element In nodes
            '循环所有的节点有innertext的节点   
            If element.Name = "value" Then
                If element.InnerText.Substring(7, 3) = "www" Then
                    Read_The_Net_Type = "联通线路"
                Else
                    Read_The_Net_Type = "电信线路"
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Appends the double-clicked regulation as a new basis row. SequenceNumber and SequenceNo take
    ''' the current Items.Count without the +1 used at load, so with 3 rows shown the new row gets
    ''' 3. ExecutionDate is not copied here. With no selected item the lookup throws, and the Catch
    ''' reports it.
    ''' </summary>
    Private Sub FL_FLFGDataGrid_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles FL_FLFGDataGrid.MouseDoubleClick
        Try
            '输入赋值
            Dim drb_flfg As DataRow
            drb_flfg = dada_tblb.Tables(0).NewRow()
            drb_flfg("BasisID") = System.Guid.NewGuid().ToString()
            drb_flfg("SequenceNumber") = Me.SJSH_tblBasisDataGrid_GF.Items.Count
            drb_flfg("BasisName") = FL_FLFGDataGrid.SelectedItem("FG_Name").ToString
            drb_flfg("SequenceNo") = Me.SJSH_tblBasisDataGrid_GF.Items.Count
            drb_flfg("BasisType") = "相关法律法规"

            drb_flfg("LicenseNumber") = LicenseNumber
            drb_flfg("DetectionUnit_Code") = DetectionUnit_Code
            drb_flfg("ItemNo") = SJSH_ItemNO
            drb_flfg("ItemID") = SJSH_ItemID.ToString
            dada_tblb.Tables(0).Rows.Add(drb_flfg)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, "辽宁省防雷业务综合管理平台")
        End Try

    End Sub
    ''' <summary>
    ''' Appends the double-clicked standard with the same "number, two spaces, name" text as at
    ''' load. The new GUID is also shown in the hidden TextBox_BasisID.
    ''' </summary>
    Private Sub FL_GFBZDataGrid_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles FL_GFBZDataGrid.MouseDoubleClick
        Try
            '输入赋值
            Dim drb_flfg As DataRow
            drb_flfg = dada_tblb.Tables(0).NewRow()
            TextBox_BasisID.Text = System.Guid.NewGuid().ToString()
            drb_flfg("BasisID") = TextBox_BasisID.Text
            drb_flfg("SequenceNumber") = Me.SJSH_tblBasisDataGrid_GF.Items.Count
            drb_flfg("BasisName") = FL_GFBZDataGrid.SelectedItem("GF_NO").ToString & "  " & FL_GFBZDataGrid.SelectedItem("GF_Name").ToString
            drb_flfg("SequenceNo") = Me.SJSH_tblBasisDataGrid_GF.Items.Count
            drb_flfg("BasisType") = "相关技术规范"

            drb_flfg("DetectionUnit_Code") = DetectionUnit_Code
            drb_flfg("ItemNo") = SJSH_ItemNO
            drb_flfg("LicenseNumber") = LicenseNumber
            drb_flfg("ItemID") = SJSH_ItemID.ToString
            dada_tblb.Tables(0).Rows.Add(drb_flfg)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, "辽宁省防雷业务综合管理平台")
        End Try

    End Sub
    ''' <summary>
    ''' After confirmation, checks every grid row in order for a non-empty SequenceNo, BasisType and
    ''' BasisName. The first gap stops the save with nothing written.
    ''' </summary>
    Private Sub Button_Save_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Save.Click
        If MsgBox("请确定设计评价依据数据输入完整，确认吗？", vbQuestion + vbYesNo, "辽宁省防雷业务综合管理平台") = MsgBoxResult.Yes Then
            Try
                Dim rowView As DataRowView
                Dim i As Integer = 0
                For j As Integer = 0 To Me.SJSH_tblBasisDataGrid_GF.Items.Count - 1
                    i = j
                    rowView = Me.SJSH_tblBasisDataGrid_GF.Items(i)
                    If rowView("SequenceNo").ToString = "" Then
                        MsgBox("序号为： <" & rowView("SequenceNo").ToString & "> 的依据序号为空，请检查完整性！", vbInformation + vbOKOnly, "提示")
                        Exit Sub
                    End If
                    If rowView("BasisType").ToString = "" Then
                        MsgBox("序号为： <" & rowView("SequenceNo").ToString & "> 的依据类别为空，请检查完整性！", vbInformation + vbOKOnly, "提示")
                        Exit Sub
                    End If
                    If rowView("BasisName").ToString = "" Then
                        MsgBox("序号为： <" & rowView("SequenceNo").ToString & "> 的依据名称为空，请检查完整性！", vbInformation + vbOKOnly, "提示")
                        Exit Sub
                    End If
                    TextBox_BasisID.Text = System.Guid.NewGuid().ToString()
                Next j
                ' Makes the builder generate its commands from the SELECT schema. Update then
                ' sends Added, Modified and Deleted rows as INSERT, UPDATE and DELETE, and accepts
                ' the changes, so a second save does not resend them.
                builder_tblb.GetUpdateCommand()
                adapter_tblb.Update(dada_tblb)
                MsgBox("设计评价依据数据保存成功！", vbInformation + vbOKOnly, "提示")
            Catch ex As Exception
                Me.Cursor = Cursors.Arrow
                MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, "辽宁省防雷业务综合管理平台")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Locks the identity and sequence boxes and leaves only the type and name boxes editable. No
    ''' handler shown here calls it.
    ''' </summary>
    Private Sub YJInputTextbox_Isedit()
        Me.TextBox_YJSequenceNumber.IsReadOnly = True
        Me.TextBox_YJItemID.IsReadOnly = True
        Me.TextBox_BasisID.IsReadOnly = True
        Me.TextBox_YJItemNo.IsReadOnly = True
        Me.TextBox_DetectionUnit_Code.IsReadOnly = True

        Me.TextBox_YJBasisType.IsReadOnly = False
        Me.TextBox_YJBasisName.IsReadOnly = False
    End Sub

    ''' <summary>
    ''' Adds a row carrying only BasisID, ItemID, LicenseNumber and SequenceNo (count + 1). The user
    ''' must fill in type and name, which Save requires. Both branches add the same row.
    ''' </summary>
    Private Sub Button_AddNew_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_AddNew.Click
        Try
            Dim drb As DataRow
            TextBox_BasisID.Text = System.Guid.NewGuid().ToString()
            If Me.SJSH_tblBasisDataGrid_GF.Items.Count = 0 Then
                ' Only when the grid is empty are the hidden helper boxes prefilled, with the
                ' sequence text showing 0.
                TextBox_YJSequenceNumber.Text = Me.SJSH_tblBasisDataGrid_GF.Items.Count
                TextBox_DetectionUnit_Code.Text = DetectionUnit_Code
                TextBox_YJItemNo.Text = SJSH_ItemNO
                TextBox_YJItemID.Text = SJSH_ItemID.ToString

                drb = dada_tblb.Tables(0).NewRow()
                drb("BasisID") = TextBox_BasisID.Text
                drb("ItemID") = SJSH_ItemID.ToString
                drb("LicenseNumber") = LicenseNumber
                drb("SequenceNo") = Me.SJSH_tblBasisDataGrid_GF.Items.Count + 1
                dada_tblb.Tables(0).Rows.Add(drb)
            Else
                drb = dada_tblb.Tables(0).NewRow()
                drb("BasisID") = TextBox_BasisID.Text
                drb("ItemID") = SJSH_ItemID.ToString
                drb("LicenseNumber") = LicenseNumber
                drb("SequenceNo") = Me.SJSH_tblBasisDataGrid_GF.Items.Count + 1
                dada_tblb.Tables(0).Rows.Add(drb)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, "辽宁省防雷业务综合管理平台")
        End Try
    End Sub

    Private Sub Button_Delete_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Delete.Click
        Try
            Dim drv As DataRowView = Nothing
            If MsgBox("真的要删除当前评价依据项目吗？", vbQuestion + vbYesNo, "辽宁省防雷业务综合管理平台") = MsgBoxResult.Yes Then
                ' DataRowView.Delete removes an Added row outright and marks a loaded row as
                ' Deleted. The database row goes away only when Save runs Update. With no
                ' selection, drv is Nothing and the error is caught.
                drv = Me.SJSH_tblBasisDataGrid_GF.SelectedItem
                drv.Delete()
                MsgBox("当前项目删除成功！", vbInformation + vbOKOnly, "提示")

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, "辽宁省防雷业务综合管理平台")
        End Try
    End Sub

    Private Sub ComboBox_StandardGF_DropDownClosed(sender As Object, e As System.EventArgs) Handles ComboBox_StandardGF.DropDownClosed
        Try
            ' Copying the choice into the search box raises TextChanged, which reruns the
            ' standards query.
            Me.TextBox_StandardGF.Text = ComboBox_StandardGF.Text
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, "辽宁省防雷业务综合管理平台")
        End Try
    End Sub
    ''' <summary>
    ''' Reruns the standards query on every text change, matching GF_NO containing the typed text
    ''' within this LicenseNumber, with single quotes doubled. Empty text gives LIKE '%%'. Replacing
    ''' DaSet_GF changes what the double-click and menu handlers read.
    ''' </summary>
    Private Sub TextBox_StandardGF_TextChanged(ByVal Sender As Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox_StandardGF.TextChanged
        Try
            Dim sql As String
            sql = "Select * from FL_GFBZ Where GF_NO like '%" & Me.TextBox_StandardGF.Text.Replace("'", "''") & "%' and LicenseNumber='" & LicenseNumber & "'" & global_sql
            Me.DaSet_GF = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            Me.FL_GFBZDataGrid.ItemsSource = Me.DaSet_GF.Tables(0).DefaultView
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, "辽宁省防雷业务综合管理平台")
        End Try
    End Sub
    ''' <summary>
    ''' The same search as for standards, but on FL_FLFG by FG_NO, replacing DaSet_FG.
    ''' </summary>
    Private Sub TextBox_StandardFG_TextChanged(ByVal Sender As Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox_StandardFG.TextChanged
        Try
            Dim sql As String
            sql = "Select * from FL_FLFG Where FG_NO like '%" & Me.TextBox_StandardFG.Text.Replace("'", "''") & "%' and LicenseNumber='" & LicenseNumber & "'" & global_sql
            Me.DaSet_FG = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            Me.FL_FLFGDataGrid.ItemsSource = Me.DaSet_FG.Tables(0).DefaultView
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, "辽宁省防雷业务综合管理平台")
        End Try
    End Sub
    ''' <summary>
    ''' Marks the selected standard as a default by setting Backup_1='1' for every catalog row with
    ''' that name and license, immediately through the service. The next load of an item without
    ''' basis rows will seed it. It is also added to the current basis table at once.
    ''' </summary>
    Private Sub GF_AddMenu(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        If FL_GFBZDataGrid.SelectedItem Is Nothing Then Exit Sub
        If MsgBox("确定把当前<" & FL_GFBZDataGrid.SelectedItem("GF_NO").ToString & "  " & FL_GFBZDataGrid.SelectedItem.Item("GF_Name").ToString & ">设置为默认加载项吗？", vbYesNo + vbQuestion, "辽宁省防雷业务综合管理平台") = MsgBoxResult.Yes Then
            TextBox_GFTag.Text = "1"

            Dim sql As String
            ' Matches by GF_Name rather than by number, so every catalog row sharing the name is
            ' flagged.
            sql = "Update FL_GFBZ Set Backup_1='1' Where GF_Name ='" & FL_GFBZDataGrid.SelectedItem("GF_Name").ToString.Replace("'", "''") & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql
            the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            Dim drb_gfbz As DataRow
            drb_gfbz = dada_tblb.Tables(0).NewRow()
            drb_gfbz("BasisID") = System.Guid.NewGuid().ToString()
            drb_gfbz("ItemID") = SJSH_ItemID.ToString
            drb_gfbz("ItemNo") = SJSH_ItemNO
            drb_gfbz("SequenceNumber") = Me.SJSH_tblBasisDataGrid_GF.Items.Count + 1
            drb_gfbz("BasisType") = "相关技术规范"
            drb_gfbz("BasisName") = FL_GFBZDataGrid.SelectedItem("GF_NO").ToString & "  " & FL_GFBZDataGrid.SelectedItem.Item("GF_Name").ToString
            drb_gfbz("DetectionUnit_Code") = DetectionUnit_Code
            drb_gfbz("LicenseNumber") = LicenseNumber
            ' A NULL date stays NULL. Otherwise the value passes through CDate and is formatted as
            ' text before being stored.
            If IsDBNull(FL_GFBZDataGrid.SelectedItem("GF_ShiXingDate")) Then
                drb_gfbz("ExecutionDate") = System.DBNull.Value
            Else
                drb_gfbz("ExecutionDate") = Format(CDate(FL_GFBZDataGrid.SelectedItem("GF_ShiXingDate")), "yyy-MM-dd HH:mm:ss")
            End If

            dada_tblb.Tables(0).Rows.Add(drb_gfbz)
            MsgBox("设置成功！", vbInformation + vbOKOnly, "提示")
        End If
    End Sub
    ''' <summary>
    ''' Removes the default flag from the selected standard. When Backup_1 is empty it only reports
    ''' that the item is not a default.
    ''' </summary>
    Private Sub GF_CancelMenu(ByVal SENDER As System.Object, ByVal E As System.Windows.RoutedEventArgs)
        If FL_GFBZDataGrid.SelectedItem Is Nothing Then Exit Sub
        If FL_GFBZDataGrid.SelectedItem("Backup_1").ToString = "" Or FL_GFBZDataGrid.SelectedItem("Backup_1").ToString < Nothing Then
            MsgBox("当前<" & FL_GFBZDataGrid.SelectedItem("GF_NO").ToString & "  " & FL_GFBZDataGrid.SelectedItem.Item("GF_Name").ToString & ">已经不是默认加载项请重新确认加载项", vbInformation + vbOKOnly, "提示")
            Exit Sub
        End If
        If MsgBox("确定把当前<" & FL_GFBZDataGrid.SelectedItem("GF_NO").ToString & "  " & FL_GFBZDataGrid.SelectedItem.Item("GF_Name").ToString & ">取消为默认加载项吗？", vbYesNo + vbQuestion, "辽宁省防雷业务综合管理平台") = MsgBoxResult.Yes Then
            TextBox_GFTag.Text = Nothing

            Dim sql As String
            ' Writes the text 'null', which the load check for "1" treats as not flagged. Rows
            ' already in the current basis table are left alone, and the grid keeps the old
            ' Backup_1 until reloaded.
            sql = "Update FL_GFBZ Set Backup_1='null' Where GF_Name ='" & FL_GFBZDataGrid.SelectedItem("GF_Name").ToString.Replace("'", "''") & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql
            the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            MsgBox("取消成功,请先退出重新进入该页面！", vbInformation + vbOKOnly, "提示")
        End If
    End Sub
    ''' <summary>
    ''' The regulation counterpart of GF_AddMenu. Here SequenceNo comes from the catalog's
    ''' FG_SequenceNumber instead of the grid count.
    ''' </summary>
    Private Sub FG_AddMenu(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        If FL_FLFGDataGrid.SelectedItem Is Nothing Then Exit Sub
        If MsgBox("确定把当前<" & FL_FLFGDataGrid.SelectedItem("FG_Name").ToString & ">设置为默认加载项吗？", vbYesNo + vbQuestion, "辽宁省防雷业务综合管理平台") = MsgBoxResult.Yes Then
            TextBox_FGTag.Text = "1"

            Dim sql As String
            sql = "Update FL_FLFG Set Backup_1='1' Where FG_Name ='" & FL_FLFGDataGrid.SelectedItem("FG_Name").ToString.Replace("'", "''") & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql
            the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            Dim drb_gfbz As DataRow
            drb_gfbz = dada_tblb.Tables(0).NewRow()
            drb_gfbz("BasisID") = System.Guid.NewGuid().ToString()
            drb_gfbz("ItemID") = SJSH_ItemID.ToString
            drb_gfbz("ItemNo") = SJSH_ItemNO
            drb_gfbz("SequenceNumber") = Me.SJSH_tblBasisDataGrid_GF.Items.Count + 1
            drb_gfbz("BasisType") = "相关法律法规"
            drb_gfbz("BasisName") = FL_FLFGDataGrid.SelectedItem("FG_Name").ToString
            drb_gfbz("DetectionUnit_Code") = DetectionUnit_Code
            drb_gfbz("SequenceNo") = FL_FLFGDataGrid.SelectedItem("FG_SequenceNumber").ToString
            ' As at load, a blank date text becomes DBNull.
            If Len(FL_FLFGDataGrid.SelectedItem("FG_ShiXingDate").ToString) < 1 Then
                drb_gfbz("ExecutionDate") = System.DBNull.Value
            Else
                drb_gfbz("ExecutionDate") = FL_FLFGDataGrid.SelectedItem("FG_ShiXingDate").ToString
            End If
            drb_gfbz("LicenseNumber") = LicenseNumber
            dada_tblb.Tables(0).Rows.Add(drb_gfbz)
            MsgBox("设置成功！", vbInformation + vbOKOnly, "提示")
        End If
    End Sub
    ''' <summary>
    ''' Clears the regulation default flag the same way as GF_CancelMenu. The guard's message shows
    ''' FG_NO and FG_Name.
    ''' </summary>
    Private Sub FG_CancelMenu(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        If FL_FLFGDataGrid.SelectedItem Is Nothing Then Exit Sub
        If FL_FLFGDataGrid.SelectedItem("Backup_1").ToString = "" Or FL_FLFGDataGrid.SelectedItem("Backup_1").ToString < Nothing Then
            MsgBox("当前<" & FL_FLFGDataGrid.SelectedItem("FG_NO").ToString & "  " & FL_FLFGDataGrid.SelectedItem.Item("FG_Name").ToString & ">已经不是默认加载项请重新确认加载项", vbInformation + vbOKOnly, "提示")
            Exit Sub
        End If
        If MsgBox("确定把当前<" & FL_FLFGDataGrid.SelectedItem("FG_Name").ToString & ">取消为默认加载项吗？", vbYesNo + vbQuestion, "辽宁省防雷业务综合管理平台") = MsgBoxResult.Yes Then
            TextBox_FGTag.Text = Nothing

            Dim sql As String
            sql = "Update FL_FLFG Set Backup_1='null' Where FG_Name ='" & FL_FLFGDataGrid.SelectedItem("FG_Name").ToString.Replace("'", "''") & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql
            ' The returned DataSet is kept in tDaSet but not read afterwards.
            Dim tDaSet As DataSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            MsgBox("取消成功！", vbInformation + vbOKOnly, "提示")
        End If
    End Sub

End Class
