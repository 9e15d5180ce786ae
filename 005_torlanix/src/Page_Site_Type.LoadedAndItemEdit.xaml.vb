Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports torlanix.SVC
Imports System.Math
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports C1.WPF
Imports C1.WPF.FlexGrid
Imports C1.C1Excel

Partial Public Class Page_Site_Type
    Inherits Window

#Region "--声明变量参数模块域--"

    Dim dot As New About_DataGrid.Refresh

    Dim strSQL_Select As String = ""
    Dim strSQL_Insert As String = ""
    Dim strSQL_Update As String = ""
    Private SiteID As New Guid
    Private ConvertGuid As New Guid
    Private SiteYearID As New Guid
    Private ConvertGuid1 As New Guid

    Private SiteYearID_YH As New Guid
    Private ConvertGuid2 As New Guid

    Dim Inster_StrValue As String = ""
    Dim code39 As New Code39
    Dim ConntionString_SQL As String = ""

    ''' <summary>
    ''' Button_TestItemEdit_M_Click sets this to 1, and FLDQJC_TestItemDataGrid_SelectionChanged
    ''' reads it to decide whether the grid is read-only.
    ''' </summary>
    Dim dataedit As Integer = 0 '1 为修改添加等，0不能进行更改数据
    Dim iidd As Integer = 0
    Dim issave As Integer = 0

    Dim caption_window As New Window_Caption

#End Region

    Dim the_times_item As Integer = 0
    Dim the_times_hiden As Integer = 0
    Dim sp As Boolean = True
    ''' <summary>
    ''' One service instance serves this page for both connection strings and SQL execution, so
    ''' every query here goes through it.
    ''' </summary>
    Private the_svc As New Service1


    ''' <summary>
    ''' The constructor stores the_y in the_type, and Window_Loaded reads it later to decide which
    ''' grid to load. InitializeComponent runs first so the named controls exist before the page is
    ''' used.
    ''' </summary>
    Public Sub New(ByVal the_y As String)
        InitializeComponent()

        Me.the_type = the_y

    End Sub 'New

#Region "--页面加载模块域--"

    ''' <summary>
    ''' The Loaded handler styles the window and disables the edit buttons. It then detects the
    ''' network line and loads only the grid that matches the_type. Any failure after the Try,
    ''' including a failed connection, ends the load with a message box and leaves that grid
    ''' unbound.
    ''' </summary>
    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        StyleValue = Me
        ZT_Style(StyleValue)


        Border1.Visibility = Visibility.Hidden
        Grid1.Margin = New Thickness(0)

        Try
            '用于Entry状态下数据的修改
            Button_TestItemAdd_M2.IsEnabled = False
            Button_TestItemCancel_M2.IsEnabled = False
            Button_TestItemSave_M2.IsEnabled = False
            Button_TestItemAdd_M22.IsEnabled = False
            Button_TestItemCancel_M22.IsEnabled = False
            Button_TestItemSave_M22.IsEnabled = False


            ' The shared "good" button stays disabled until edit mode is entered.
            Dim bt As Button = Me.Resources("good")

            bt.IsEnabled = False


            FLDQJC_TestItemDataGrid.SelectedIndex = -1

            ' Sorting is off so the on-screen order stays the table order that renumbering and
            ' copying depend on.
            FLDQJC_TestItemDataGrid.CanUserSortColumns = False

            ' This must run before either grid loads, because it sets Read_The_Net_Type, which is
            ' passed to GetConnectionStrings below.
            Call CommunicationLine()

            ' "1" loads the private item list and "2" the shared one; any other value loads
            ' neither grid.
            If the_type = "1" Then
                TabItem_TestItemEdit.Visibility = Visibility.Hidden
                TabItem_TestItemEdit2.Visibility = Visibility.Visible
                ' Calling Focus on a TabItem selects that tab, so the visible editor opens in
                ' front.
                TabItem_TestItemEdit2.Focus()
                TabItem_TestItemEdit22.Visibility = Visibility.Hidden
                ' Filling a new DataSet gives a table that holds only this query's rows. The copy
                ' handlers then work on Tables(0) of this set.
                daset_private = New DataSet
                ' The connection is opened here and stays open. Fill leaves an already-open
                ' connection open, and the Unloaded handler disposes it.
                Dim conn As New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True))
                conn.Open()

                ' OleDb matches "?" placeholders by position, not by name. A null report type is
                ' sent as "" so the parameter always has a value.
                adapter_private.SelectCommand = New OleDb.OleDbCommand("Select * From DD_ReportType_TestItem_private Where ReportTypeID = ? " & global_sql & "   order by SequenceNumber", conn)
                adapter_private.SelectCommand.Parameters.AddWithValue("ReportTypeID", If(Page_TypeSet.the_reporttype_id, ""))
                ' The command builder derives insert, update and delete commands from this select,
                ' so the select must return the table's key column for saving to work.
                builder_private = New OleDbCommandBuilder(adapter_private)
                ' Fill creates the first table from the result set. That is why the copy and
                ' insert handlers can address it as Tables(0).
                adapter_private.Fill(daset_private)
                ' Binding to DefaultView makes each grid item a DataRowView, which is what the
                ' copy handlers test for. With no Sort set, rows inserted with InsertAt appear at
                ' that same position in the grid.
                DataGrid_private.ItemsSource = daset_private.Tables(0).DefaultView

            End If
            ' This is a separate If rather than ElseIf, but "1" and "2" cannot both match, so at
            ' most one grid loads.
            If the_type = "2" Then
                TabItem_TestItemEdit.Visibility = Visibility.Hidden
                TabItem_TestItemEdit2.Visibility = Visibility.Hidden
                TabItem_TestItemEdit22.Visibility = Visibility.Visible
                TabItem_TestItemEdit22.Focus()
                daset_public = New DataSet
                Dim conn As New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True))
                conn.Open()

                ' "1=1" lets global_sql be appended whether or not it begins with a condition.
                adapter_public.SelectCommand = New OleDb.OleDbCommand("Select * From DD_ReportType_TestItem_public where 1=1" & global_sql & "  order by SequenceNumber", conn)
                builder_public = New OleDbCommandBuilder(adapter_public)
                adapter_public.Fill(daset_public)
                DataGrid_public.ItemsSource = daset_public.Tables(0).DefaultView

            End If

        Catch ex As Exception
            ' The cursor is reset so the user is not left with a wait cursor once the load is
            ' abandoned.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

    Private Sub CommunicationLine()

        Dim configDoc As New System.Xml.XmlDocument
        ' Load throws if the file is missing. SelectSingleNode returns Nothing for an absent node,
        ' so the chained call on the next line then throws. Window_Loaded calls this inside its
        ' Try, so either error ends up in its message box.
        configDoc.Load(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config"))
        Dim the_value As String = ""
        ' Only the first setting element under torlanix.MySettings is examined, and only its child
        ' nodes are walked.
        Dim list1 = configDoc.SelectSingleNode("configuration").SelectSingleNode("applicationSettings").SelectSingleNode("torlanix.MySettings").SelectSingleNode("setting").ChildNodes
        ' Each child node is cast to XmlElement, so the setting node must contain element children
        ' only. A comment or text node there makes the loop throw.
        For Each SN1 As System.Xml.XmlElement In list1
            If SN1.Name = "value" Then
                ' Substring throws if the value is shorter than 10 characters. Any value whose
                ' characters 7 to 9 are not "www" gets the second label.
                If SN1.InnerText.Substring(7, 3) = "www" Then
                    Read_The_Net_Type = "联通线路"

                Else
                    Read_The_Net_Type = "电信线路"
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Looks up the report type by name and licence number through the service. It copies
    ''' ReportTitleName and ReportType_Tag from the first matching row.
    ''' </summary>
    Private Sub LoadReport_Title()

        Dim dtb As DataSet
        Dim sCmd As New SqlCommand
        conn = New SqlConnection(ConntionString_SQL)
        Try
            ' Single quotes are doubled so names containing an apostrophe still form a valid SQL
            ' literal.
            dtb = the_svc.EXE_SQL_CAL("", "SELECT * FROM dd_reporttype where reporttypename='" & Replace(ReportType, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            ' If no row matches, Rows(0) throws IndexOutOfRangeException. The Catch below takes
            ' only SqlException, so that error goes to the caller.
            Me.ReportTitleName = dtb.Tables(0).Rows(0)("ReportTitleName")
            ReportType_Tag = dtb.Tables(0).Rows(0)("ReportType_Tag")
        Catch ex As SqlException
            MsgBox("过程LoadReport_Title()中出现错误，错误原因：" & ex.Message)
        End Try
    End Sub

#End Region

#Region "--导航条  跳转  关闭模块域--"

    ''' <summary>
    ''' Disposes the connections that Window_Loaded opened. The Nothing checks matter because only
    ''' one adapter, or none, gets a SelectCommand, depending on the_type.
    ''' </summary>
    Private Sub Page_FLDQJC_ReportManage_Unloaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        If adapter_private.SelectCommand IsNot Nothing AndAlso adapter_private.SelectCommand.Connection IsNot Nothing Then
            adapter_private.SelectCommand.Connection.Dispose()
        End If
        If adapter_public.SelectCommand IsNot Nothing AndAlso adapter_public.SelectCommand.Connection IsNot Nothing Then
            adapter_public.SelectCommand.Connection.Dispose()
        End If
    End Sub

#End Region

    Private Sub Button_TestItemAdd_M_Click(ByVal sender As System.Object, ByVal e As RoutedEventArgs)

    End Sub

    Private Sub Button_TestItemCancel_M_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)


        ExplicitUpdate_Cancel(WrapPanel_M)
        Is_Edit(WrapPanel_M, False)

    End Sub

    Private Sub Button_TestItemEdit_M_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        ' The flag is set to True just before the check, so the And condition below is False and
        ' the method always goes on to enable editing.
        Originalrecords_have = True

        If SYS_DBConnection.DetectionUnit_Name = "示例县气象站" And Originalrecords_have = False Then
            MsgBox("没有原始记录不允许修改添加项目！", MsgBoxStyle.Information, "提示")
            Return
        End If
        ' The grid does not become writable here. The next SelectionChanged sees dataedit = 1 and
        ' clears IsReadOnly.
        dataedit = 1

        Dim bt As Button = Me.Resources("good")

        bt.IsEnabled = True
        Button_TestItemEdit_M2.IsEnabled = False
        Button_TestItemAdd_M2.IsEnabled = True
        Button_TestItemCancel_M2.IsEnabled = True
        Button_TestItemSave_M2.IsEnabled = True


    End Sub

    Private Sub Button_TestItemSave_M_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItemSave_M.Click

    End Sub

    ''' <summary>
    ''' After a Yes answer, this walks FLDQJC_TestItemDataGrid in display order and fills blank
    ''' fields with defaults. It stops at the first row missing a category or item; if every row
    ''' passes, all rows are renumbered 1..N.
    ''' </summary>
    Private Sub Button_TestItemCheck_M_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        If MsgBox("数据完整性检查是针对检测实测值、单位、标准等不完整的项目用: - -补全，请确定没有输入的项目是否需要补全？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, SYS_IsRegister.SoftWare_Name) = MsgBoxResult.Yes Then

            Dim the_view_checkitem As DataRowView
            Dim i As Integer
            Dim strr_caozuo As String = ""

            For i = 0 To FLDQJC_TestItemDataGrid.Items.Count - 1
                Dim iteminfo As DataRowView = Nothing
                iteminfo = FLDQJC_TestItemDataGrid.Items(i)


                ' Empty SiteYearID is filled down from the nearest row above that has one; if the
                ' first rows are empty they receive "" because nothing has been seen yet.
                If iteminfo("SiteYearID").ToString = "" Then
                    iteminfo("SiteYearID") = strr_caozuo
                Else
                    strr_caozuo = iteminfo("SiteYearID").ToString
                End If

                ' The integer 1 converts to True, so this block always runs.
                If 1 Then
                    ' Empty text fields are filled with "--", numeric flags with "0", and
                    ' ItemEnvironment and TestItemHeight with "1".
                    If iteminfo("MeasureValue").ToString = "" Then
                        iteminfo("MeasureValue") = "--"
                    End If
                End If


                ' DBNull.ToString returns an empty string, so each of these checks treats a null
                ' field and an empty one alike.
                If iteminfo("TestItemUnit").ToString = "" Then
                    iteminfo("TestItemUnit") = "--"
                End If

                If iteminfo("TestStandard").ToString = "" Then
                    iteminfo("TestStandard") = "--"
                End If

                If iteminfo("ChargeTag").ToString = "" Then
                    iteminfo("ChargeTag") = "0"
                End If

                If iteminfo("ChargeItem").ToString = "" Then
                    iteminfo("ChargeItem") = "--"
                End If

                If iteminfo("ChargeStandardID").ToString = "" Then
                    iteminfo("ChargeStandardID") = "0"
                End If

                If iteminfo("ChargeStandard").ToString = "" Then
                    iteminfo("ChargeStandard") = "0"
                End If

                If iteminfo("ChargeUnit").ToString = "" Then
                    iteminfo("ChargeUnit") = "--"
                End If

                If iteminfo("TestItemNumber").ToString = "" Then
                    iteminfo("TestItemNumber") = "0"
                End If

                If iteminfo("IsCalculatedEnvironment").ToString = "" Then
                    iteminfo("IsCalculatedEnvironment") = "0"
                End If

                If iteminfo("ItemEnvironment").ToString = "" Then
                    iteminfo("ItemEnvironment") = "1"
                End If

                If iteminfo("IsCalculatedHeight").ToString = "" Then
                    iteminfo("IsCalculatedHeight") = "0"
                End If

                If iteminfo("TestItemHeight").ToString = "" Then
                    iteminfo("TestItemHeight") = "1"
                End If


                If iteminfo("ChargeUnitPrice").ToString = "" Then
                    iteminfo("ChargeUnitPrice") = "0"
                End If

                ' Stops at the first row with no category; rows before it are already filled,
                ' later rows are untouched, and the renumbering below is skipped.
                If iteminfo("ItemCategory2").ToString = "" Then
                    MsgBox("序号为： <" & iteminfo("SequenceNumber").ToString & "> 的检测项目类别为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                    Return
                End If

                ' Category is checked before item, so a row missing both reports only the category
                ' message.
                If iteminfo("TestItem").ToString = "" Then

                    MsgBox("序号为： <" & iteminfo("SequenceNumber").ToString & "> 的检测项目为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                    Return
                End If

            Next

            ' As above, If 1 is always true, so renumbering runs whenever the loop finishes
            ' without an early Return.
            If 1 Then
                Dim renumber_row As DataRowView = Nothing
                ' tStr goes from "0" to "1" as soon as any row's stored number differs from its
                ' new position.
                Dim tStr As String = "0"

                For j = 0 To FLDQJC_TestItemDataGrid.Items.Count - 1
                    renumber_row = FLDQJC_TestItemDataGrid.Items(j)
                    ' BeginEdit/EndEdit commit each new sequence number as one edit of the row.
                    renumber_row.BeginEdit()
                    ' j.ToString + 1 is evaluated as a number, so row j = 0 gets 1, j = 4 gets 5;
                    ' every row is renumbered 1..N in the grid's current order.
                    If renumber_row("SequenceNumber") <> j.ToString + 1 Then
                        ' The stored value is compared to a number through late binding. Text such
                        ' as "3" compares equal to 3, and non-numeric text throws
                        ' InvalidCastException.
                        tStr = "1"
                    End If
                    ' The numeric value is converted to the column's own type when stored, so a
                    ' text column receives "1", "2" and so on.
                    renumber_row("SequenceNumber") = j.ToString + 1
                    renumber_row.EndEdit()
                Next
            End If


        End If


    End Sub

    ''' <summary>
    ''' On each selection change, this handler enables Add when nothing is selected and refreshes
    ''' the detail boxes' read-only state. It then applies the edit-mode lock to the whole grid and
    ''' the template-row lock to individual columns.
    ''' </summary>
    Private Sub FLDQJC_TestItemDataGrid_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles FLDQJC_TestItemDataGrid.SelectionChanged
        Try

            ' Add is only ever enabled here, never disabled, so once the selection empties it
            ' stays enabled.
            If FLDQJC_TestItemDataGrid.SelectedItems.Count < 1 Then
                Button_TestItemAdd_M2.IsEnabled = True
            End If

            ' This runs before the focus moves, so the measured-value box already has its
            ' read-only state when it receives the keyboard.
            Call EditTextbox_Isedit()
            TextBox_MeasureValue_M.Focus()

            ' The grid is only writable after the edit button sets dataedit to 1; every selection
            ' change re-applies this.
            If dataedit = 0 Then
                Dim bt As Button = Me.Resources("good")

                bt.IsEnabled = False
                FLDQJC_TestItemDataGrid.IsReadOnly = True


            Else

                FLDQJC_TestItemDataGrid.IsReadOnly = False

            End If


            ' TemplateTag "1" rows lock columns 7, 8, 9 and 122 but keep 102 and 112 editable;
            ' other rows unlock all but column 7, which stays read-only either way. A DBNull tag
            ' leaves whatever the previous selection set.
            If FLDQJC_TestItemDataGrid.SelectedIndex <> -1 Then
                If Not IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag")) Then
                    If FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString = "1" Then
                        DataGridTextColumn7.IsReadOnly = True
                        DataGridTextColumn8.IsReadOnly = True
                        DataGridTextColumn9.IsReadOnly = True
                        DataGridTextColumn102.IsReadOnly = False
                        DataGridTextColumn112.IsReadOnly = False
                        DataGridTextColumn122.IsReadOnly = True
                    Else
                        DataGridTextColumn7.IsReadOnly = True
                        DataGridTextColumn8.IsReadOnly = False
                        DataGridTextColumn9.IsReadOnly = False
                        DataGridTextColumn102.IsReadOnly = False
                        DataGridTextColumn112.IsReadOnly = False
                        DataGridTextColumn122.IsReadOnly = False
                    End If
                End If
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub


    Private Sub yow_GotFocus(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
    End Sub

    Private Sub yoww2_GotFocus(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim c As ComboBox
        c = CType(sender, ComboBox)
    End Sub


    ''' <summary>
    ''' The detail boxes are locked only when TextBox_TemplateTag_M holds exactly "1". ID, measured
    ''' value and standard are writable in both branches.
    ''' </summary>
    Private Sub EditTextbox_Isedit()


        ' Same template rule for the detail boxes: template rows keep category, item and unit
        ' fixed, while ID, measured value and standard stay editable.
        If TextBox_TemplateTag_M.Text = "1" Then
            TextBox_ItemId_M.IsReadOnly = False
            TextBox_ItemCategory2_M.IsReadOnly = True
            TextBox_TestItem_M.IsReadOnly = True
            TextBox_MeasureValue_M.IsReadOnly = False
            TextBox_TestStandard_M.IsReadOnly = False
            TextBox_TestItemUnit_M.IsReadOnly = True


        Else
            TextBox_ItemId_M.IsReadOnly = False
            TextBox_ItemCategory2_M.IsReadOnly = False
            TextBox_TestItem_M.IsReadOnly = False
            TextBox_MeasureValue_M.IsReadOnly = False
            TextBox_TestStandard_M.IsReadOnly = False
            TextBox_TestItemUnit_M.IsReadOnly = False
        End If

    End Sub


    Private Sub Button_TestItem_dele_M_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItem_dele_M.Click

    End Sub

    ''' <summary>
    ''' Copies the selected row, or the last row when none is selected, into a new row appended at
    ''' the end of the private table. Unlike View_PP, it does not place the copy under its source,
    ''' and no other row's SequenceNumber changes.
    ''' </summary>
    Private Sub Menu_FLDQJC_INPUTMenu_Add1(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        DataGrid_private.SelectedIndex = DataGrid_private.SelectedIndex
        ' With nothing selected, the last row is used as the copy source. An empty grid leaves no
        ' source row, and nothing is copied.
        If DataGrid_private.SelectedIndex = -1 Then
            DataGrid_private.SelectedIndex = DataGrid_private.Items.Count - 1
        Else
            DataGrid_private.SelectedIndex = DataGrid_private.SelectedIndex
        End If

        If Not TypeOf DataGrid_private.SelectedItem Is DataRowView Then
            Return
        End If

        ' NewRow only builds a detached row with the table's columns. It joins the table, and so
        ' the grid, at the InsertAt below.
        Dim mydr As DataRow = daset_private.Tables(0).NewRow
        Dim mv_info As DataRowView = Nothing
        mydr("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
        ' The new row is numbered one past the current count, e.g. 5 rows give "6", which matches
        ' its position once appended.
        mydr("SequenceNumber") = (DataGrid_private.Items.Count + 1).ToString()

        ' Fields without a DBNull fallback are copied through ToString, so a null source value
        ' arrives in the copy as an empty string.
        mydr("ItemCategory2") = DataGrid_private.SelectedItem("ItemCategory2").ToString()
        mydr("TestItem") = DataGrid_private.SelectedItem("TestItem").ToString()

        mydr("TestStandard") = DataGrid_private.SelectedItem("TestStandard").ToString()

        mydr("MeasureValue") = DataGrid_private.SelectedItem("MeasureValue").ToString()
        mydr("TestItemUnit") = DataGrid_private.SelectedItem("TestItemUnit").ToString()

        If Not IsDBNull(DataGrid_private.SelectedItem("ChargeTag")) Then
            mydr("ChargeTag") = DataGrid_private.SelectedItem("ChargeTag").ToString()
        Else
            mydr("ChargeTag") = "0"
        End If


        mydr("ChargeItem") = DataGrid_private.SelectedItem("ChargeItem").ToString()
        mydr("ChargeUnit") = DataGrid_private.SelectedItem("ChargeUnit").ToString()
        If Not IsDBNull(DataGrid_private.SelectedItem("IsCalculatedHeight")) Then
            mydr("IsCalculatedHeight") = DataGrid_private.SelectedItem("IsCalculatedHeight").ToString()
        Else
            mydr("IsCalculatedHeight") = "0"
        End If
        mydr("TestItemHeight") = DataGrid_private.SelectedItem("TestItemHeight").ToString()
        If Not IsDBNull(DataGrid_private.SelectedItem("IsCalculatedEnvironment")) Then
            mydr("IsCalculatedEnvironment") = DataGrid_private.SelectedItem("IsCalculatedEnvironment").ToString()
        Else
            mydr("IsCalculatedEnvironment") = "0"
        End If
        If Not IsDBNull(DataGrid_private.SelectedItem("ItemEnvironment")) Then
            ' Parsing normalises the stored value to an integer string; a non-numeric value throws
            ' here.
            Dim theItemEnvironment = Integer.Parse(DataGrid_private.SelectedItem("ItemEnvironment"))

            mydr("ItemEnvironment") = theItemEnvironment.ToString()
        Else
            mydr("ItemEnvironment") = "0"
        End If
        If Not IsDBNull(DataGrid_private.SelectedItem("ChargeStandard")) Then
            mydr("ChargeStandard") = DataGrid_private.SelectedItem("ChargeStandard").ToString()
        Else
            mydr("ChargeStandard") = "0"
        End If
        If Not IsDBNull(DataGrid_private.SelectedItem("ChargeStandardID")) Then
            mydr("ChargeStandardID") = DataGrid_private.SelectedItem("ChargeStandardID").ToString()
        Else
            mydr("ChargeStandardID") = "0"
        End If

        If Not IsDBNull(DataGrid_private.SelectedItem("ChargeUnitPrice")) Then
            mydr("ChargeUnitPrice") = DataGrid_private.SelectedItem("ChargeUnitPrice").ToString()
        Else
            mydr("ChargeUnitPrice") = "0"
        End If


        ' Fresh TestItemID and GroupID keep the copy from sharing keys with its source row.
        mydr("TestItemID") = Guid.NewGuid.ToString()
        ' The copy is never a template row, so all its columns unlock when it is selected.
        mydr("TemplateTag") = "0"

        mydr("GroupID") = Guid.NewGuid.ToString()
        mydr("ReportTypeID") = Page_TypeSet.the_reporttype_id
        mydr("ReportTypeName") = Page_TypeSet.the_reporttype_name
        ' The licence comes from the module-level LicenseNumber, the same value View_PP reads as
        ' MainModule.LicenseNumber.
        mydr("LicenseNumber") = LicenseNumber

        ' Inserting at the item count places the copy at the end of the table, after the source
        ' rows.
        daset_private.Tables(0).Rows.InsertAt(mydr, DataGrid_private.Items.Count)

    End Sub 'Menu_FLDQJC_INPUTMenu_Add1
#Region "--全局变量参数模块域--"

    Dim FLJC_BasinInformation_Str As New DataSet

    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Dim Lock_Tag As String = ""

    Dim ZC As RegistryKey = Registry.CurrentUser
    Dim Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"
    Dim tab1_isup As Boolean = False  '用于判断tab选项卡在exe_isup时候， 是否要查询子表信息
    Dim tab2_isup As Boolean = False
    Dim tab3_isup As Boolean = False

    ''' <summary>
    ''' This starts False and is set to True by Button_TestItemEdit_M_Click, before that method's
    ''' guard is evaluated.
    ''' </summary>
    Dim Originalrecords_have As Boolean = False

    Dim dada_t As New DataSet
    Dim dada_t1 As New DataSet


    ''' <summary>
    ''' Each adapter is created along with its field. That lets the Unloaded handler test
    ''' SelectCommand safely even when Window_Loaded never loaded that grid.
    ''' </summary>
    Dim adapter_private As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter

    Dim adapter_public As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter

    ''' <summary>
    ''' The constructor sets this field, and Window_Loaded compares it only to "1" and "2"; any
    ''' other value leaves both grids empty.
    ''' </summary>
    Private the_type As String = ""

#End Region

End Class
