' Manages a test-item report page: a context-menu handler copies a block of template test items
' into the item grid, a dialog-driven handler finds and overwrites values across grid columns, and
' a selection handler enables or disables manual account entry. The insert and find/replace
' handlers both edit rows through FLDQJC_TestItemDataGrid.Items as DataRowView objects, while new
' rows are added to the first table of dada_item, so the code treats grid positions as matching
' that table's rows. The constructor hosts a WinForms ReportViewer inside the WPF Border_Report.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Animation
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports C1.WPF
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports System.Windows.Controls.Primitives
Imports Excel = Microsoft.Office.Interop.Excel
Imports C1.WPF.DataGrid
Imports Microsoft.Reporting.WinForms
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Xps.Packaging
Imports System.Printing
Imports System.Windows.Xps
Imports System.IO.File
Imports System.Data.OleDb.OleDbDataAdapter
Imports System.Management


Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page
#Region "全局变量"



#Region "菜单事件"
    ''' <summary>
    ''' Uses the clicked menu item's header as a category, loads every template item of that
    ''' category in SequenceNumber order, and inserts them right after the selected grid row. For
    ''' example, with the selected row at SequenceNumber 5 and 3 template rows, the new rows get
    ''' numbers 6, 7 and 8 at table indices 5, 6 and 7, and every later row is then shifted up by 3.
    ''' </summary>
    Private Sub Button_TestItemAdd_insert_block(sender As Object, e As RoutedEventArgs)
        Dim mmi As MenuItem = e.OriginalSource
        Try
            If mmi.Header.ToString.Length >= 1 Then
                Dim currentrow As DataRow
                Dim dada_tt As DataSet
                ' The service call reports the returned row count here, and the loop below uses it
                ' as the number of template rows to copy, so it is cleared first.
                txtAffectRows = 0
                dada_tt = the_svc.EXE_SQL_CAL("", "SELECT * FROM   DD_ReportType_TestItem_public WHERE    ItemCategory2='" & mmi.Header.ToString.Replace("'", "''") & "' " & global_sql & " order by SequenceNumber ", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                If txtAffectRows > 0 Then
                    Dim currentrowview As DataRowView = Nothing
                    For j As Integer = 0 To txtAffectRows - 1
                        FLDQJC_TestItemDataGrid.SelectedIndex = FLDQJC_TestItemDataGrid.SelectedIndex
                        ' With no selection the block is appended after the last row; on an empty
                        ' grid the index stays -1, reading SelectedItem then fails, and the
                        ' handler below reports the exception.
                        If FLDQJC_TestItemDataGrid.SelectedIndex = -1 Then
                            FLDQJC_TestItemDataGrid.SelectedIndex = FLDQJC_TestItemDataGrid.Items.Count - 1
                        Else
                            FLDQJC_TestItemDataGrid.SelectedIndex = FLDQJC_TestItemDataGrid.SelectedIndex
                        End If
                        ' The new row is built from the target table's schema, so every column set
                        ' below must exist in dada_item's first table.
                        currentrow = dada_item.Tables(0).NewRow
                        ' Sequence numbers count on from the selected row's number plus the row's
                        ' offset j inside the block.
                        currentrow("SequenceNumber") = (Integer.Parse(FLDQJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString) + 1 + j).ToString
                        currentrow("ItemCategory2") = mmi.Header.ToString
                        currentrow("TestItem") = dada_tt.Tables(0).Rows(j)("TestItem").ToString
                        currentrow("TestStandard") = dada_tt.Tables(0).Rows(j)("TestStandard").ToString
                        currentrow("MeasureValue") = dada_tt.Tables(0).Rows(j)("MeasureValue").ToString
                        currentrow("TestItemUnit") = dada_tt.Tables(0).Rows(j)("TestItemUnit").ToString
                        ' Optional template flags and charge fields that are DB null are stored as
                        ' the text "0" instead of null.
                        If Not IsDBNull(dada_tt.Tables(0).Rows(j)("ChargeTag")) Then
                            currentrow("ChargeTag") = dada_tt.Tables(0).Rows(j)("ChargeTag").ToString
                        Else
                            currentrow("ChargeTag") = "0"
                        End If
                        currentrow("ChargeItem") = dada_tt.Tables(0).Rows(j)("ChargeItem").ToString
                        currentrow("ChargeUnit") = dada_tt.Tables(0).Rows(j)("ChargeUnit").ToString
                        If Not IsDBNull(dada_tt.Tables(0).Rows(j)("IsCalculatedHeight")) Then
                            currentrow("IsCalculatedHeight") = dada_tt.Tables(0).Rows(j)("IsCalculatedHeight").ToString
                        Else
                            currentrow("IsCalculatedHeight") = "0"
                        End If
                        currentrow("TestItemHeight") = dada_tt.Tables(0).Rows(j)("TestItemHeight").ToString
                        If Not IsDBNull(dada_tt.Tables(0).Rows(j)("IsCalculatedEnvironment")) Then
                            currentrow("IsCalculatedEnvironment") = dada_tt.Tables(0).Rows(j)("IsCalculatedEnvironment").ToString
                        Else
                            currentrow("IsCalculatedEnvironment") = "0"
                        End If
                        If Not IsDBNull(dada_tt.Tables(0).Rows(j)("ItemEnvironment")) Then
                            ' Passed through Int32.Parse so the stored text is an integer;
                            ' non-numeric content throws here, leaving rows already inserted in
                            ' this loop in place and skipping the renumbering below.
                            currentrow("ItemEnvironment") = Int32.Parse(dada_tt.Tables(0).Rows(j)("ItemEnvironment")).ToString
                        Else
                            currentrow("ItemEnvironment") = "0"
                        End If
                        If Not IsDBNull(dada_tt.Tables(0).Rows(j)("ChargeStandard")) Then
                            currentrow("ChargeStandard") = dada_tt.Tables(0).Rows(j)("ChargeStandard").ToString
                        Else
                            currentrow("ChargeStandard") = "0"
                        End If
                        If Not IsDBNull(dada_tt.Tables(0).Rows(j)("ChargeStandardID")) Then
                            currentrow("ChargeStandardID") = dada_tt.Tables(0).Rows(j)("ChargeStandardID").ToString
                        Else
                            currentrow("ChargeStandardID") = "0"
                        End If
                        If Not IsDBNull(dada_tt.Tables(0).Rows(j)("ChargeUnitPrice")) Then
                            currentrow("ChargeUnitPrice") = dada_tt.Tables(0).Rows(j)("ChargeUnitPrice").ToString
                        Else
                            currentrow("ChargeUnitPrice") = "0"
                        End If
                        ' Each copied item gets a fresh identifier, so inserting the same category
                        ' twice gives distinct rows.
                        currentrow("TestItemID") = Guid.NewGuid.ToString
                        currentrow("Serialnumber") = Label_Serialnumber.Content
                        currentrow("TemplateTag") = "0"
                        ' Site-year and serial number come from the current page context rather
                        ' than from the template, so the new rows belong to the report being
                        ' edited.
                        currentrow("SiteYearID") = FLDQJC_TestItemDataGrid.SelectedItem("SiteYearID").ToString
                        currentrow("GreatTime") = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                        currentrow("LicenseNumber") = LicenseNumber
                        ' The insertion index is the selected row's SequenceNumber plus j, which
                        ' places the block correctly only while sequence numbers run 1, 2, 3 in
                        ' grid order.
                        dada_item.Tables(0).Rows.InsertAt(currentrow, Int32.Parse(FLDQJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString) + j)
                    Next
                    ' Starts at the first row after the inserted block and adds the block size to
                    ' each later row's number, keeping the sequence continuous.
                    For i As Integer = (Integer.Parse(FLDQJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString) + txtAffectRows) To dada_item.Tables(0).Rows.Count - 1
                        currentrowview = FLDQJC_TestItemDataGrid.Items.Item(i)
                        currentrowview.BeginEdit()
                        currentrowview("SequenceNumber") = (Integer.Parse(currentrowview("SequenceNumber").ToString) + txtAffectRows).ToString
                        currentrowview.EndEdit()
                    Next
                End If
            End If
        Catch ex As Exception
            ' Restores the normal cursor before showing the error so the page does not stay in a
            ' busy state.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the find/replace dialog and, if it was confirmed, scans every grid row for a search
    ''' text in one column and overwrites a possibly different column with the new value. The
    ''' dialog's results are read from shared members of Find_Replace, not from the instance that
    ''' was shown.
    ''' </summary>
    Private Sub Button_Findvalue_Click(sender As Object, e As RoutedEventArgs) Handles Button_Findvalue.Click


        Dim currentrowview As DataRowView = Nothing
        Dim Find_Replace1 = New Find_Replace
        Dim type_s As String = ""
        Dim type_d As String = ""

        Dim the_changenumber As Integer = 0
        Find_Replace1.ShowDialog()
        ' confirmed gates the replace. It is cleared at the end so the next dialog does not
        ' reuse a stale request.
        If Find_Replace.confirmed Then
            ' Maps the dialog's display label for the searched column to its data column name; the
            ' same mapping is repeated below for the target column.
            If Find_Replace.the_value_type_s = "检测项目类别" Then
                type_s = "ItemCategory2"
            ElseIf Find_Replace.the_value_type_s = "检测项目" Then
                type_s = "TestItem"
            ElseIf Find_Replace.the_value_type_s = "标准要求" Then
                type_s = "TestStandard"
            ElseIf Find_Replace.the_value_type_s = "实测值" Then
                type_s = "MeasureValue"
            ElseIf Find_Replace.the_value_type_s = "计量单位" Then
                type_s = "TestItemUnit"
            End If
            If Find_Replace.the_value_type_d = "检测项目类别" Then
                type_d = "ItemCategory2"
            ElseIf Find_Replace.the_value_type_d = "检测项目" Then
                type_d = "TestItem"
            ElseIf Find_Replace.the_value_type_d = "标准要求" Then
                type_d = "TestStandard"
            ElseIf Find_Replace.the_value_type_d = "实测值" Then
                type_d = "MeasureValue"
            ElseIf Find_Replace.the_value_type_d = "计量单位" Then
                type_d = "TestItemUnit"
            End If


            For i As Integer = 0 To FLDQJC_TestItemDataGrid.Items.Count - 1
                currentrowview = FLDQJC_TestItemDataGrid.Items.Item(i)
                currentrowview.BeginEdit()

                ' Contains is a case-sensitive substring test, and on a match the entire target
                ' cell is replaced rather than only the matched text; for example, searching units
                ' for "mg" and targeting MeasureValue sets MeasureValue on every row whose unit
                ' contains "mg".
                If currentrowview.Item(type_s).ToString.Contains(Find_Replace.the_value_testitem) Then
                    currentrowview.Item(type_d) = Find_Replace.the_value
                    the_changenumber = the_changenumber + 1
                End If
                currentrowview.EndEdit()
            Next
            ' Reports how many rows matched, counting rows rather than individual replacements.
            MsgBox("已成功修改替换 " + the_changenumber.ToString + " 行！", MsgBoxStyle.Information, "提示")
            Find_Replace.confirmed = False
        End If
    End Sub


    Private Sub ComboBox_account_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles ComboBox_account.SelectionChanged
        ' Manual account entry is enabled for every choice except automatic settlement.
        ' Text is updated after this event, so the check runs once the selection has settled.
        Dispatcher.BeginInvoke(New Action(Sub()
                                              If ComboBox_account.Text = "自动结算" Then
                                                  TextBox_Account.IsEnabled = False
                                              Else
                                                  TextBox_Account.IsEnabled = True
                                              End If
                                          End Sub))
    End Sub


    Dim dot As New About_DataGrid.Refresh
    Public FileType As String = Nothing
    Dim FLDQJC_TestItem_edit As New MenuItem '打开单个模板检测项目右键菜单-修改编辑
    Dim FLDQJC_TestItem_moven As New MenuItem '打开单个模板检测项目右键菜单-下移
    Dim FLDQJC_TestItem_moveu As New MenuItem '打开单个模板检测项目右键菜单-上移
    Dim FLDQJC_TestItem_moved As New MenuItem '打开单个模板检测项目右键菜单-置底
    Dim FLDQJC_TestItem_insert As New MenuItem  '插入项目

#End Region
#End Region
#Region "局部全局变量"
    ''' <summary>
    ''' Shared context menu instance for the page.
    ''' </summary>
    Dim the_finalmenu As New ContextMenu
#End Region

#Region "窗体加载事件"

    Dim dt As DataTable = Nothing
    Dim strSQL_Select As String = ""
    Dim strSQL_Insert As String = ""
    Dim strSQL_Update As String = ""

    Dim SiteID As New Guid
    Dim ConvertGuid As New Guid
    Dim SiteYearID As New Guid
    Dim ConvertGuid1 As New Guid
    Dim SiteYearID_YH As New Guid
    Dim ConvertGuid2 As New Guid
    Dim Inster_StrValue As String = ""
    Dim code39 As New Code39
    Dim ConntionString_SQL As String = ""             'SQL2005连接串

    ''' <summary>
    ''' The edit mode is kept as an integer code; the inline comment lists the meaning of each
    ''' value.
    ''' </summary>
    Dim dataedit As Integer = 0                          '0为查看、1为编辑、2为插入
    Dim iidd As Integer = 0                               ' 记录行索引 
    Dim issave As Integer = 0                           '0保存不成功1为保存成功

    Dim caption_window As New Window_Caption  '窗口抬头
    Dim the_times_item As Integer = 0 '双击行次
    Dim the_times_hiden As Integer = 0 '双击行次
    Dim the_times_hiden_hide As Integer = 0 '双击行次

    Dim sp As Boolean = True
    ''' <summary>
    ''' Service client used to run the template query in the insert handler.
    ''' </summary>
    Dim the_svc As New SVC.Service1
    Dim FLJC_BasinInformation_Str As New DataSet
    Dim txtMsg As String = ""
    ''' <summary>
    ''' Receives the affected-row count from service calls; the insert handler clears it before each
    ''' query and reads it back afterwards.
    ''' </summary>
    Dim txtAffectRows As Integer = 0
    Dim Lock_Tag As String = ""
    Dim ZC As RegistryKey = Registry.CurrentUser
    Dim Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"

    Dim Originalrecords_have As Boolean = False
    Dim dada_t As New DataSet
    Dim dada_t1 As New DataSet
    Dim adapter As New OleDbDataAdapter
    Dim adapter_yh As New OleDbDataAdapter

    Dim windowsFormsHost1 As System.Windows.Forms.Integration.WindowsFormsHost
    Dim ReportViewer As Microsoft.Reporting.WinForms.ReportViewer

    ''' <summary>
    ''' InitializeComponent must run first, because the report host is placed into Border_Report,
    ''' which it creates.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        windowsFormsHost1 = New System.Windows.Forms.Integration.WindowsFormsHost
        ReportViewer = New Microsoft.Reporting.WinForms.ReportViewer
        ' The host gets a fixed width and left alignment instead of stretching with the page.
        windowsFormsHost1.Width = 1001
        windowsFormsHost1.HorizontalAlignment = Windows.HorizontalAlignment.Left

        ReportViewer.BackColor = System.Drawing.Color.Black
        ReportViewer.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.Percent
        ' The viewer starts at a 25 percent zoom, set through percent zoom mode.
        ReportViewer.ZoomPercent = 25
        ' The WinForms viewer can only appear in WPF through WindowsFormsHost, so it becomes the
        ' host's child and the host becomes the border's content.
        windowsFormsHost1.Child = ReportViewer
        Border_Report.Child = windowsFormsHost1

    End Sub
#End Region

































End Class
