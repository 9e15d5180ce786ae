' Event handlers and helpers for the report management page. They act on one report, identified by
' the serial number shown in Label_Serialnumber or selected in the basic-information grid.
' Database work goes through the_svc.EXE_SQL_CAL, whose txtMsg and txtAffectRows values are read
' afterwards to judge the result, or through OleDb adapters with command builders that fill the
' DataSets bound to the test-item and hidden-danger grids. The two grid tabs load lazily and share
' the the_times_item and the_times_hiden flags: opening one tab clears the other's flag so it
' reloads on its next visit, and the basic-information tab clears both. Other handlers open modal
' windows and pass values back through shared members such as Fast_window_SJSH.confire and
' Window_FLDQJC_UnitsFile_SiteSelected.SerialNumber_save.
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Management
Imports System.Drawing.Printing
Imports System.Windows.Controls.Primitives
Imports System.Windows.Threading
Imports System.Linq
Imports torlanix.Enumerate_CAL_AttributeFormat_Type

Partial Public Class Page_FLDQJC_ReportManage
    Inherits Page



    ''' <summary>
    ''' Advances the counter character in the current stage's segment of LockTag for the report
    ''' shown in Label_Serialnumber. LockTag is read as consecutive 5-character segments, and
    ''' CurrentStatusTag (1-based) picks which segment changes; the other segments are written back
    ''' unchanged.
    ''' </summary>
    Private Sub Add_Flow_times()
        Try
            Dim W_Flow_Fasttime As Boolean = True
            Dim The_dataset_flow_times As DataSet = Nothing
            Dim flow_times As String = Nothing
            Dim LockTag As String = Nothing
            Dim new_tag As String = ""
            Dim new_Flow_Fasttag As String = Nothing

            The_dataset_flow_times = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_BasicInformation where SerialNumber='" + Replace(CStr(Label_Serialnumber.Content), "'", "''") + "' " + global_sql, txtMsg, txtAffectRows, W_Flow_Fasttime, False, W_Flow_Fasttime, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' CurrentStatusTag must parse as an integer; an empty result set makes Rows(0) throw,
            ' which the Catch reports.
            flow_times = The_dataset_flow_times.Tables(0).Rows(0).Item("CurrentStatusTag").ToString
            LockTag = The_dataset_flow_times.Tables(0).Rows(0).Item("LockTag").ToString
            ' Segment n starts at (n - 1) * 5, so CurrentStatusTag "3" takes characters 10 to 14.
            new_Flow_Fasttag = LockTag.Substring((Integer.Parse(flow_times) - 1) * 5, 5)
            ' The third character counts 0–9 and then A–O: "9" becomes "A" and each letter from A
            ' to N steps to the next. Any other character goes through Integer.Parse, so a digit
            ' from 0 to 8 gains one, while "O" or another letter throws and is reported by the
            ' Catch.
            Select Case new_Flow_Fasttag.Substring(2, 1)
                Case "9"
                    new_tag = "A"
                Case "A"
                    new_tag = "B"
                Case "B"
                    new_tag = "C"
                Case "C"
                    new_tag = "D"
                Case "D"
                    new_tag = "E"
                Case "E"
                    new_tag = "F"
                Case "F"
                    new_tag = "G"
                Case "G"
                    new_tag = "H"
                Case "H"
                    new_tag = "I"
                Case "I"
                    new_tag = "J"
                Case "J"
                    new_tag = "K"
                Case "K"
                    new_tag = "L"
                Case "L"
                    new_tag = "M"
                Case "M"
                    new_tag = "N"
                Case "N"
                    new_tag = "O"
                Case Else
                    Dim tag As Integer = Integer.Parse(new_Flow_Fasttag.Substring(2, 1)) + 1
                    new_tag = tag.ToString
            End Select
            ' The rebuilt segment sets its first character to "0", keeps characters 2, 4 and 5,
            ' and puts the new counter third; for example "12945" becomes "02A45".
            new_Flow_Fasttag = "0" + new_Flow_Fasttag.Substring(1, 1) + new_tag + new_Flow_Fasttag.Substring(3, 2)
            ' The segment is spliced back into LockTag. The update keys on the SerialNumber of the
            ' grid's selected row rather than on Label_Serialnumber, so a row must be selected.
            If flow_times = "1" Then
                ' Stage 1 has no prefix, so the new segment is followed by everything from index
                ' 5.
                the_svc.EXE_SQL_CAL("", "update FLDQJC_BasicInformation set LockTag='" + Replace(new_Flow_Fasttag + LockTag.Substring(5), "'", "''") + "' where SerialNumber='" + Replace(Me.FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") + "' " + global_sql, txtMsg, txtAffectRows, W_Flow_Fasttime, False, W_Flow_Fasttime, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ElseIf flow_times = "13" Then
                ' Stage 13 keeps the first twelve segments (60 characters) and ends the string
                ' with the new segment, so nothing past index 65 is carried over.
                the_svc.EXE_SQL_CAL("", "update FLDQJC_BasicInformation set LockTag='" + Replace(LockTag.Substring(0, 12 * 5) + new_Flow_Fasttag, "'", "''") + "' where SerialNumber='" + Replace(Me.FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") + "' " + global_sql, txtMsg, txtAffectRows, W_Flow_Fasttime, False, W_Flow_Fasttime, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            Else
                ' General case: prefix up to (n - 1) * 5, then the new segment, then the suffix
                ' from n * 5. For n = 3 that is characters 0–9, the segment, and then everything
                ' from index 15.
                the_svc.EXE_SQL_CAL("", "update FLDQJC_BasicInformation set LockTag='" + Replace(LockTag.Substring(0, (Integer.Parse(flow_times) - 1) * 5) + new_Flow_Fasttag + LockTag.Substring(Integer.Parse(flow_times) * 5), "'", "''") + "' where SerialNumber='" + Replace(Me.FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") + "' " + global_sql, txtMsg, txtAffectRows, W_Flow_Fasttime, False, W_Flow_Fasttime, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub TextBlock1_MouseEnter(sender As Object, e As MouseEventArgs) Handles TextBlock1.MouseEnter
        Try
            Me.Cursor = Cursors.Hand
            ' The pointer position is converted from page to screen coordinates, so the caption
            ' is offset 150 left and 100 up from the pointer on screen.
            caption_window.Left = Me.PointToScreen(Mouse.GetPosition(Me)).X - 150
            caption_window.Top = Me.PointToScreen(Mouse.GetPosition(Me)).Y - 100
            caption_window.Show()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub TextBlock1_MouseLeave(sender As Object, e As MouseEventArgs) Handles TextBlock1.MouseLeave
        Me.Cursor = Cursors.Arrow
        caption_window.Hide()
    End Sub
    ''' <summary>
    ''' Opens Window_PDF_Show with an empty argument as a modal dialog, so the page waits until it
    ''' closes.
    ''' </summary>
    Private Sub TextBlock1_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles TextBlock1.MouseDown
        Try
            Dim window_scan As New Window_PDF_Show("")
            window_scan.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub TextBlock2_MouseEnter(sender As Object, e As MouseEventArgs) Handles TextBlock2.MouseEnter
        Try
            Me.Cursor = Cursors.Hand
            ' Offsetting by the caption window's ActualWidth and ActualHeight puts its
            ' bottom-right corner at the pointer. WPF reports both as 0 until the window has been
            ' laid out, so on first showing its top-left corner sits at the pointer.
            caption_window.Left = Me.PointToScreen(Mouse.GetPosition(Me)).X - caption_window.ActualWidth
            caption_window.Top = Me.PointToScreen(Mouse.GetPosition(Me)).Y - caption_window.ActualHeight
            caption_window.Show()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub TextBlock2_MouseLeave(sender As Object, e As MouseEventArgs) Handles TextBlock2.MouseLeave
        Try
            Me.Cursor = Cursors.Arrow
            caption_window.Hide()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub TextBlock2_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles TextBlock2.MouseDown
        Try
            Dim window_scan As New Window_PDF_Show("")
            window_scan.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
#Region "工具栏"
    Private Sub Button_ReportArchives_Click(sender As Object, e As RoutedEventArgs) Handles Button_ReportArchives.Click
        Try
            ' AbortRetryIgnore (2) plus OkCancel (1) gives 3, the YesNoCancel value, so the dialog
            ' offers Yes, No and Cancel. The Abort, Retry and Ignore cases below can never be
            ' returned and, like Cancel, do nothing.
            Dim iReturn As Integer = MsgBox("是否启动扫描仪？", MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "提示")
            Select Case iReturn
                Case MsgBoxResult.Yes
                    ' Yes runs the Escaner dialog first and then opens the file store with the
                    ' shared Window_Public_FileStore.is_scan flag set.
                    Dim escan As New Escaner()
                    escan.ShowDialog()
                    ' FileType is set on the page before the store window opens, and the window
                    ' gets this page through FLDQJC_ReportManage_Page.
                    FileType = "检测报告电子档案"
                    Window_Public_FileStore.is_scan = True
                    Dim s As New Window_Public_FileStore()
                    s.FLDQJC_ReportManage_Page = Me
                    s.ShowDialog()
                ' No opens the same store without touching is_scan, which keeps whatever value it
                ' last had.
                Case MsgBoxResult.No
                    FileType = "检测报告电子档案"
                    Dim s As New Window_Public_FileStore()
                    s.FLDQJC_ReportManage_Page = Me
                    s.ShowDialog()
                Case MsgBoxResult.Cancel
                Case MsgBoxResult.Abort
                Case MsgBoxResult.Retry
                Case MsgBoxResult.Ignore
            End Select
        Catch ex As Exception
            MsgBox("错误：" + ex.Message.ToString, MsgBoxStyle.Critical, "提示")
        End Try

    End Sub


#End Region

#Region "Grid"

#Region "检测项目"




#End Region

#Region "隐患"


#End Region

#End Region

#Region "窗口"

    ''' <summary>
    ''' Starting an edit in the column at display position 3 opens a Fast_window_SJSH picker at the
    ''' screen cursor, and a confirmed value is written to RecheckDate. The test uses DisplayIndex,
    ''' so reordering grid columns changes which column triggers it.
    ''' </summary>
    Private Sub FLDQJC_TestHiddenDangerDataGrid_BeginningEdit(sender As Object, e As DataGridBeginningEditEventArgs) Handles FLDQJC_TestHiddenDangerDataGrid.BeginningEdit
        Try
            Dim the_activeRow As Integer = FLDQJC_TestHiddenDangerDataGrid.SelectedIndex
            Dim StartRowIndex As Integer = 0
            Dim ColumnIndex As Integer = e.Column.DisplayIndex
            Dim RowRex As Integer = e.Row.GetIndex
            Dim ColumnName As String = "RecheckDate"
            If ColumnIndex = 3 Then
                Dim pt As POINT = New POINT()
                ' GetCursorPos fills pt with the cursor's screen position from the Win32 call,
                ' which becomes the picker's Left and Top.
                GetCursorPos(pt)
                Dim name As New Fast_window_SJSH(2)
                name.Title = e.Column.Header
                name.Left = pt.X
                name.Top = pt.Y
                name.ShowDialog()
                ' confire and the_value are shared members read after the modal dialog closes.
                ' confire = 1 means a value was confirmed, and it is reset to 0 so a later
                ' cancelled edit does not pick up this value again.
                If Fast_window_SJSH.confire = 1 Then

                    e.Row.Item(ColumnName) = Fast_window_SJSH.the_value
                    Fast_window_SJSH.confire = 0
                End If
            End If
        Catch ex As Exception
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub


    ''' <summary>
    ''' Loads the test-item grid only while the_times_item is 0 and then sets it to 1, so later
    ''' clicks on the tab keep the loaded rows and any edits made in them.
    ''' </summary>
    Private Sub TabItem_TestItemEdit_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles TabItem_TestItemEdit.MouseUp
        Try
            If the_times_item = 0 Then
                ' Clearing the tables first makes Fill start from an empty DataSet instead of
                ' merging into the previous rows.
                dada_item.Tables.Clear()
                Dim connect_dada_link As New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
                connect_dada_link.Open()
                adapter.SelectCommand = New OleDbCommand("SELECT   *  FROM      FLDQJC_TestItem WHERE   SerialNumber= '" + Replace(CStr(Me.Label_Serialnumber.Content), "'", "''") + "' " + global_sql + " order by SequenceNumber", connect_dada_link)
                ' The OleDbCommandBuilder derives insert, update and delete commands from this
                ' SELECT, so adapter can write grid edits back to FLDQJC_TestItem; this needs a
                ' primary key or unique column in the result.
                builder = New OleDbCommandBuilder(adapter)
                adapter.Fill(dada_item)
                connect_dada_link.Close()
                ' Binding the DefaultView lets the grid edit the DataTable rows directly.
                Me.FLDQJC_TestItemDataGrid.ItemsSource = dada_item.Tables(0).DefaultView
                the_times_item = 1
            End If
            ' Clearing the_times_hiden makes the hidden-danger tab refetch on its next visit,
            ' which replaces whatever its DataSet held.
            the_times_hiden = 0

        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub


    ''' <summary>
    ''' On first visit this tab loads two grids: test items through EXE_SQL_CAL for display only,
    ''' and hidden-danger rows through adapter_yh with a command builder so that grid can be written
    ''' back.
    ''' </summary>
    Private Sub TabItem_TestItemYHInput_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles TabItem_TestItemYHInput.MouseUp
        Try
            If the_times_hiden = 0 Then
                Dim W_Flow_Fasttime As Boolean = True
                Dim DaSet As DataSet = the_svc.EXE_SQL_CAL("", "SELECT   *  FROM      FLDQJC_TestItem WHERE   SerialNumber= '" + Replace(CStr(Me.Label_Serialnumber.Content), "'", "''") + "' " + global_sql + " order by SequenceNumber", txtMsg, txtAffectRows, W_Flow_Fasttime, False, W_Flow_Fasttime, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                Me.FLDQJC_TestItemDataGrid_YH.ItemsSource = DaSet.Tables(0).DefaultView

                ' A fresh DataSet on each reload drops the rows dada_item_yh held before instead
                ' of merging into them.
                dada_item_yh = New DataSet
                Dim connect_dada_link As New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
                connect_dada_link.Open()
                adapter_yh.SelectCommand = New OleDbCommand("SELECT   *  FROM  FLDQJC_TestHiddenDanger WHERE   SerialNumber= '" + Replace(CStr(Me.Label_Serialnumber.Content), "'", "''") + "' " + global_sql + " order by YHSequenceNumber", connect_dada_link)
                builder_yh = New OleDbCommandBuilder(adapter_yh)
                adapter_yh.Fill(dada_item_yh)
                connect_dada_link.Close()
                Me.FLDQJC_TestHiddenDangerDataGrid.ItemsSource = dada_item_yh.Tables(0).DefaultView
                the_times_hiden = 1
            End If
            ' Clearing the_times_item makes the test-item edit tab refetch the next time it is
            ' opened.
            the_times_item = 0
        Catch ex As Exception
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' Reads or saves the running report number for BusinessType. OptType "1" reads CurrentNumber,
    ''' adds one and pads it; "2" writes the pending value back. Both steps share
    ''' Window_FLDQJC_UnitsFile_SiteSelected.SerialNumber_save, so "2" stores whatever the last "1"
    ''' left there; any other OptType does nothing.
    ''' </summary>
    Private Sub SerialNumber_Create(OptType As String, BusinessType As String)
        Try
            '计算流水号 '1-提取 2-保存 
            If OptType = "1" Then '1-提取 
                ' Rows are ordered by id and only the first is used; an empty result makes Rows(0)
                ' throw into the Catch.
                Dim SQL As String = "select * from Public_SerialNumber where BusinessType='" + Replace(BusinessType, "'", "''") + "' " + global_sql + " order by id"
                Dim W_Flow_Fasttime As Boolean = True
                DaSet = the_svc.EXE_SQL_CAL("", SQL, txtMsg, txtAffectRows, W_Flow_Fasttime, False, W_Flow_Fasttime, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' Success is judged by the text EXE_SQL_CAL leaves in txtMsg. Any other text shows
                ' the error and returns with SerialNumber unchanged.
                If txtMsg = "执行成功！" Then
                    dt = DaSet.Tables(0)
                    SerialNumber = dt.Rows(0).Item("CurrentNumber")
                    ' The unpadded next number is kept here for the later save step.
                    Window_FLDQJC_UnitsFile_SiteSelected.SerialNumber_save = SerialNumber + 1
                    SerialNumber = SerialNumber + 1
                    ' Pads to four digits: 7 becomes "0007", 42 becomes "0042" and 512 becomes
                    ' "0512"; values from 1000 up stay as they are.
                    If SerialNumber < 10 Then
                        SerialNumber = "000" & SerialNumber.ToString
                    ElseIf Val(SerialNumber) < 100 Then
                        SerialNumber = "00" & SerialNumber.ToString
                    ElseIf Val(SerialNumber) < 1000 Then
                        SerialNumber = "0" & SerialNumber.ToString
                    End If
                    DaSet = Nothing
                Else
                    MsgBox("提取当前报告编号出现错误，该错误可能会导致报告内容混乱，请与系统管理员联系，对报告流水号进行重新配置！", MsgBoxStyle.Critical, "提示")
                    Exit Sub
                End If
            End If

            If OptType = "2" Then '2-保存

                ' The number is placed in the SQL without quotes, so SerialNumber_save must hold a
                ' numeric value.
                Dim SQL As String = "update Public_SerialNumber set CurrentNumber=" + Window_FLDQJC_UnitsFile_SiteSelected.SerialNumber_save.ToString + " where BusinessType='" + Replace(BusinessType, "'", "''") + "'" + global_sql
                Dim W_Flow_Fasttime As Boolean = True
                the_svc.EXE_SQL_CAL("", SQL, txtMsg, txtAffectRows, W_Flow_Fasttime, False, W_Flow_Fasttime, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' Clearing both flags makes each grid tab reload from the database when it is next opened.
    ''' </summary>
    Private Sub TabItem_BasicInfo_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles TabItem_BasicInfo.MouseUp
        the_times_item = 0
        the_times_hiden = 0
    End Sub

    Private Sub TextBlock2_MouseMove(sender As Object, e As MouseEventArgs) Handles TextBlock2.MouseMove
    End Sub

    Private Sub TempLate_FLDQJC_DataGrid_MouseRightButtonDown(sender As Object, e As MouseButtonEventArgs) Handles TempLate_FLDQJC_DataGrid.MouseRightButtonDown
    End Sub

#End Region

#Region "检测项目数据从新同步"
    ''' <summary>
    ''' Refreshes TestStandard on template-based test-item rows from DD_ReportType_TestItem_private,
    ''' matching on TestItem and the page's ReportType.
    ''' </summary>
    Private Sub Button_TestItem_Sync_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItem_Sync.Click
        Try
            Dim re As MsgBoxResult = MsgBox("该功能用于将当前检测项目与检测项目模板同步，以保证检测项目、标准要求等内容最新,确认同步吗？", MsgBoxStyle.YesNo, "提示")
            If re = MsgBoxResult.No Then Exit Sub
            Dim i, j As Integer
            i = 0
            j = FLDQJC_TestItemDataGrid.Items.Count - 1
            Dim dataset_template As DataSet = Nothing
            For i = 0 To j
                Dim itemdata As System.Data.DataRowView = Nothing
                itemdata = FLDQJC_TestItemDataGrid.Items(i)
                ' Only rows with TempLateTag "1" are considered. Three independent rules each run
                ' the same template query, so one row can cost up to three queries, and a later
                ' rule overwrites an earlier one. The standard is replaced when the current text
                ' contains "↓", when the template text contains "宜", or for every such row when
                ' ReportType is "风力发电站".
                If itemdata("TempLateTag").ToString = "1" And itemdata("TestStandard").ToString.Contains("↓") Then
                    dataset_template = the_svc.EXE_SQL_CAL("", "select * from DD_ReportType_TestItem_private where TestItem='" + Replace(itemdata("TestItem").ToString, "'", "''") + "' and ReportTypeName='" + Replace(ReportType, "'", "''") + "'" + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    ' txtAffectRows > 0 keeps Rows(0) from being read when no template matches;
                    ' unmatched rows keep their current text.
                    If txtAffectRows > 0 Then
                        ' The new text goes only into the bound DataRowView; nothing in this
                        ' method writes it to the database.
                        itemdata("TestStandard") = dataset_template.Tables(0).Rows(0).Item("TestStandard").ToString
                    End If
                End If
                If itemdata("TempLateTag").ToString = "1" Then
                    dataset_template = the_svc.EXE_SQL_CAL("", "select * from DD_ReportType_TestItem_private where TestItem='" + Replace(itemdata("TestItem").ToString, "'", "''") + "' and ReportTypeName='" + Replace(ReportType, "'", "''") + "'" + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If txtAffectRows > 0 Then
                        If dataset_template.Tables(0).Rows(0).Item("TestStandard").ToString.Contains("宜") Then itemdata("TestStandard") = dataset_template.Tables(0).Rows(0).Item("TestStandard").ToString
                    End If
                End If
                If itemdata("TempLateTag").ToString = "1" And ReportType = "风力发电站" Then
                    dataset_template = the_svc.EXE_SQL_CAL("", "select * from DD_ReportType_TestItem_private where TestItem='" + Replace(itemdata("TestItem").ToString, "'", "''") + "' and ReportTypeName='" + Replace(ReportType, "'", "''") + "'" + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    If txtAffectRows > 0 Then
                        itemdata("TestStandard") = dataset_template.Tables(0).Rows(0).Item("TestStandard").ToString
                    End If
                End If
            Next
            ' Shown after the loop whether or not any row changed.
            MsgBox("同步完成！", MsgBoxStyle.Information, "提示")
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
#End Region

#Region "计算工具"

    Private Sub Button_Calculate_P_Click(sender As Object, e As RoutedEventArgs) Handles Button_Calculate_P.Click
        ' Both buttons open the same tool window; sender and e are not used there.
        Button_Calculate_P1_Click(Nothing, Nothing)
    End Sub

    Private Sub Button_Calculate_P1_Click(sender As Object, e As RoutedEventArgs) Handles Button_Calculate_P1.Click
        Dim The_New_window As New Window_FZBG_Tool()
        The_New_window.ShowDialog()
    End Sub

#End Region

#Region "TextBox_TestPeroration"


    Private Sub TextBox_TestPeroration_GotFocus(sender As Object, e As RoutedEventArgs) Handles TextBox_TestPeroration.GotFocus
        ' Hidden, unlike Collapsed, keeps the panel's layout space, so surrounding content does
        ' not shift as focus comes and goes.
        WrapPanel_tooltip.Visibility = Visibility.Visible
    End Sub

    Private Sub TextBox_TestPeroration_LostFocus(sender As Object, e As RoutedEventArgs) Handles TextBox_TestPeroration.LostFocus
        WrapPanel_tooltip.Visibility = Visibility.Hidden
    End Sub
#End Region

#Region "报告审核"


    Private Sub Button_Quality_inspection_Click(sender As Object, e As RoutedEventArgs) Handles Button_Quality_inspection.Click
        ' Opens the quality-inspection window modally with the serial number, Label5's content and
        ' Limits_Pz.
        Dim window As New Window_Quality_inspection(Me.Label_Serialnumber.Content, Me.Label5.Content, Limits_Pz)
        window.ShowDialog()
    End Sub

#End Region
End Class
