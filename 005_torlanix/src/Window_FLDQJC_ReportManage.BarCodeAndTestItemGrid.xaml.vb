' Repairs a report's barcode image and manages the test-item and hidden-danger grids of the report
' window. The barcode menu handler builds a Code39 string from the serial-number label and
' ReportType, renders it as JPEG bytes and sends them through the_svc to update BarCodeImage. The
' two tab handlers load their grids lazily through the OleDb adapter fields, and each clears the
' other's load flag, so switching tabs reloads the other grid. View_PP inserts a copy of the
' selected test-item row and renumbers the rows below it. The click handlers switch the grid's
' IsReadOnly per clicked column, based on the row's TemplateTag.
Imports Microsoft.Win32
Imports System.Data
Imports System.Data.OleDb
Imports C1.C1Excel
Imports TX.Framework.WindowUI.Utils
Imports TX.Framework.WindowUI.Utils.Tools
Imports TX.Framework.WindowUI
Imports System.ServiceModel
Imports C1.WPF.DataGrid
Imports System.Drawing.Imaging
Imports System.IO
Imports C1.WPF
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports C1.WPF.FlexGrid
Imports Microsoft.Office.Interop
Imports System.Data.SqlClient
Imports System.Windows
Imports C1.Silverlight.FlexGrid
Imports System.Data.OleDb.OleDbDataAdapter
Imports System.Threading.Thread

Imports System.Data.DataRowView
Imports TX.TXTextControl
Imports System.Net.Mail
Imports TX.SDK.Controls.Wpf
Imports C1.WPF.C1Chart
Imports TX.TXTextControl.DocumentServer
Imports Microsoft.Office.Core
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Net.Mime
Imports System.Windows.Input
Imports System.Windows.Media.Animation.Storyboard
Imports System.Windows.Xps
Imports System.Windows.Xps.Packaging
Imports System.Windows.Xps.Serialization
Imports TX.TXTextControl.DocumentServer.Layout
Imports C1.WPF.Tools.Controls
Imports C1.WPF.Pdf
Imports System.Windows.Xps.Packaging.XpsPackage
Imports System.Data.SqlServerCe

Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window

    '右击修复条码
    Private Sub MenuItem_RBarCode_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MenuItem_RBarCode.Click
        ' Left as Nothing when ReportType matches no Case below; VB's & then treats it as empty
        ' text, so the barcode comes out two characters shorter.
        Dim strBarCodeType As String = Nothing
        Dim barCode As Bitmap
        Dim barByte() As Byte
        Try
            Cursor = System.Windows.Input.Cursors.Wait
            Select Case ReportType
                Case "建（构）筑物"
                    strBarCodeType = "01"
                Case "电子信息系统"
                    strBarCodeType = "02"
                Case "银行营业网点"
                    strBarCodeType = "03"
                Case "汽车加油站"
                    strBarCodeType = "04"
                Case "汽车加气站"
                    strBarCodeType = "05"
                Case "贮气站"
                    strBarCodeType = "06"
                Case "石油库罐区"
                    strBarCodeType = "07"
                Case "石油库装卸区"
                    strBarCodeType = "08"
                Case "危险化学品运输车"
                    strBarCodeType = "09"
                Case "风力发电站"
                    strBarCodeType = "10"
                Case "通信基站"
                    strBarCodeType = "11"
                Case "其它场所"
                    strBarCodeType = "12"
                Case "汽车加油加所合建站"
                    strBarCodeType = "13"
            End Select
            ' Barcode text is "D", then four characters starting at index 2, then the two-digit
            ' type code, then the last six characters. For example, serial "XY12345678901234" with
            ' type "03" gives "D123403901234". A serial shorter than six characters makes
            ' Substring throw, which the Catch reports.
            strBarCode = "D" & Label_Serialnumber.Content.Substring(2, 4) & strBarCodeType & Label_Serialnumber.Content.Substring(Len(Label_Serialnumber.Content) - 6, 6)
            ' Code39 is a class-level helper. The bitmap it returns is saved to memory as JPEG and
            ' disposed right after, so only the encoded bytes go on.
            barCode = code39.CreateBarCode(strBarCode, strBarCode, strBarCode, 0, 0)
            Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
            barCode.Save(stream, ImageFormat.Jpeg)
            barCode.Dispose()
            ' The stream must be rewound after Save, or Read would start at the end and copy
            ' nothing.
            stream.Position = 0
            ' ReDim takes the upper bound, so Length - 1 sizes the array to exactly the stream's
            ' byte count.
            ReDim barByte(stream.Length - 1)
            stream.Read(barByte, 0, Convert.ToInt32(stream.Length))
            stream.Flush()
            stream.Dispose()
            '修改 插入到服务器的数据库

            the_svc.EXE_SQL_CAL("", "update fldqjc_basicinformation set BarCodeImage=@imgDatat where serialnumber ='" & Replace(Label_Serialnumber.Content.ToString(), "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, True, True, barByte, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            ' Success of the update above is judged only by comparing txtMsg with this exact
            ' success text. Any other message is shown as an error and the method returns.
            If txtMsg = "执行成功！" Then
            Else
                ' The cursor is reset here because Exit Sub skips the reset after the success
                ' message.
                Cursor = System.Windows.Input.Cursors.Arrow
                MsgBox("执行不成功！原因：" & txtMsg, MsgBoxStyle.Critical, "错误提示")
                Exit Sub
            End If
            MsgBox("条码修复成功！", MsgBoxStyle.Information, "提示")
            Cursor = System.Windows.Input.Cursors.Arrow

        Catch ex As Exception
            ' Any failure in building, encoding or sending the barcode ends up here, and the wait
            ' cursor is always put back.
            Cursor = System.Windows.Input.Cursors.Arrow

            MsgBox("错误代码：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub DatePicker_RegisterDate_SelectedDateChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles DatePicker_RegisterDate.SelectedDateChanged
    End Sub
    ''' <summary>
    ''' newReportType is the report type that picks the barcode type code. newSerialNumber is the serial number.
    ''' </summary>
    Public Sub New(ByVal newReportType As String, ByVal newSerialNumber As String)

        ' 此调用是设计器所必需的。
        InitializeComponent()
        ' ReportType later selects the two-digit code in the barcode repair handler.
        ReportType = newReportType
        ' Stored only. The handlers in this file read the serial from Label_Serialnumber.Content
        ' rather than from this field.
        SerialNumber = newSerialNumber
        '初始化报表类型
        ' 在 InitializeComponent() 调用之后添加任何初始化。
    End Sub
    '声明一个FileType变量
    '声明一个返回信息变量
    Dim txtMsg As String = ""
    '声明一个保存受影响行变量
    '新建一个DataSet
    '声明主表SQL
    Dim strSQL_Select As String = ""
    ''' <summary>
    ''' The SQL text fields are declared here but are not used by the handlers in this file.
    ''' </summary>
    Dim strSQL_Insert As String = ""
    Dim strSQL_Update As String = ""
    '设置写入数据库的值
    Dim Inster_StrValue As String = ""
    '生成条码
    Dim code39 As New Code39
    Dim SerialNumber As String = ""
    Dim Originalrecords As Boolean = False
    '从数据库中获取连接字符串
    Dim ConntionString_SQL As String = ""
    ''' <summary>
    ''' dataedit and issave are plain counters with no readers among the handlers shown here.
    ''' </summary>
    Dim dataedit As Integer = 0
    ''' <summary>
    ''' Row index kept across right-clicks, so a click that leaves no selection restores the last
    ''' remembered row.
    ''' </summary>
    Dim rightClickRowIndex As Integer = 0
    Dim issave As Integer = 0
    Dim caption_window As New Window_Caption
    ''' <summary>
    ''' Passed to EXE_SQL_CAL in the barcode repair. The hidden-danger tab handler declares its own
    ''' local sp that shadows it.
    ''' </summary>
    Dim sp As Boolean = True
    ''' <summary>
    ''' Service client used both to run SQL and to supply the OleDb connection strings for the grid
    ''' adapters.
    ''' </summary>
    Dim the_svc As New SVC.Service1
    ''' <summary>
    ''' Class-level DataSets, unlike the locals in the tab handlers, keep their contents between
    ''' events.
    ''' </summary>
    Private FLJC_BasinInformation_Str As New DataSet
    Dim Lock_Tag As String = ""
    Dim ZC As RegistryKey = Registry.CurrentUser
    Private Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"
    Dim dada_t As New DataSet
    Dim dada_t1 As New DataSet
    Dim sql As String = ""
    ''' <summary>
    ''' Kept as fields so that the adapters and their OleDbCommandBuilder instances (builder,
    ''' builder_yh) outlive the load handlers. The builders derive insert, update and delete
    ''' commands from each adapter's select command.
    ''' </summary>
    Dim adapter As New OleDbDataAdapter
    Dim adapter_yh As New OleDbDataAdapter

#Region "科研画面控件"
    ''' <summary>
    ''' Loads the test items only while the_times_item is unset, then sets it to 1, so repeated
    ''' clicks on the tab don't refetch. It clears the_times_hiden, so the hidden-danger tab reloads
    ''' on its next visit.
    ''' </summary>
    Private Sub TabItem_TestItemEdit_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles TabItem_TestItemEdit.MouseUp
        Try
            If the_times_item = Nothing Then
                ' Without clearing, Fill would append rows into the existing table. With it, Fill
                ' builds a fresh Tables(0), which the grid binds to below.
                dada_item.Tables.Clear()
                ' The connection is opened explicitly and closed right after Fill. The adapter
                ' keeps only its command, not an open connection.
                Dim DBConnection_ As New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True))
                DBConnection_.Open()
                ' OleDb matches ? placeholders by position, so the name given to AddWithValue only
                ' labels the single value. global_sql is appended as extra filter text after the
                ' serial condition.
                adapter.SelectCommand = New OleDbCommand("SELECT   *  FROM      FLDQJC_TestItem WHERE   SerialNumber= ? " + global_sql + " order by SequenceNumber", DBConnection_)
                adapter.SelectCommand.Parameters.AddWithValue("@SerialNumber", Convert.ToString(Label_Serialnumber.Content))
                builder = New OleDbCommandBuilder(adapter)
                adapter.Fill(dada_item)
                DBConnection_.Close()

                ' The grid is bound to the DataView, so edits made in the grid land in
                ' dada_item.Tables(0), the table the adapter and builder work on.
                FLDQJC_TestItemDataGrid.ItemsSource = dada_item.Tables(0).DefaultView
                the_times_item = 1
            End If

            the_times_hiden = Nothing

        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' Runs only while the_times_hiden is unset. It fills two grids: the test-item list, read-only
    ''' here, from a service query, and the hidden-danger rows through adapter_yh so they can be
    ''' written back later.
    ''' </summary>
    Private Sub TabItem_TestItemYHInput_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles TabItem_TestItemYHInput.MouseUp
        Try
            If the_times_hiden = Nothing Then
                Dim sp As Boolean = True
                Dim dada_temp As DataSet
                ' The serial is embedded as text with single quotes doubled, unlike the
                ' parameterized adapter queries. The returned DataSet is not tied to any adapter.
                dada_temp = the_svc.EXE_SQL_CAL("", "SELECT   *  FROM      FLDQJC_TestItem WHERE   SerialNumber= '" + Replace(CStr(Label_Serialnumber.Content), "'", "''") + "' " + global_sql + " order by SequenceNumber", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                FLDQJC_TestItemDataGrid_YH.ItemsSource = dada_temp.Tables(0).DefaultView

                ' A new DataSet on each load makes Fill create a fresh Tables(0) instead of
                ' appending to the previous result.
                dada_item_yh = New DataSet
                Dim DBConnection_ As New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True))
                DBConnection_.Open()
                adapter_yh.SelectCommand = New OleDbCommand("SELECT   *  FROM  FLDQJC_TestHiddenDanger WHERE   SerialNumber= ? " + global_sql + " order by YHSequenceNumber", DBConnection_)
                adapter_yh.SelectCommand.Parameters.AddWithValue("@SerialNumber", Convert.ToString(Label_Serialnumber.Content))
                builder_yh = New OleDbCommandBuilder(adapter_yh)
                adapter_yh.Fill(dada_item_yh)
                DBConnection_.Close()
                FLDQJC_TestHiddenDangerDataGrid.ItemsSource = dada_item_yh.Tables(0).DefaultView

                the_times_hiden = 1

            End If
            ' Clearing the edit tab's flag makes the next click on that tab reload the test items,
            ' picking up any change made while on this tab.
            the_times_item = Nothing
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub

#End Region

#Region "删除行的时候顺序号加1"
    ''' <summary>
    ''' Inserts a copy of the selected test-item row directly after it and shifts the SequenceNumber
    ''' of the rows below by one. It assumes each row's position in the grid equals its
    ''' SequenceNumber minus 1, as the ORDER BY load gives.
    ''' </summary>
    Private Sub View_PP(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        ' Without this guard, an unloaded DataSet or an empty grid would fail on Tables(0) or
        ' SelectedItem below.
        If dada_item.Tables.Count = 0 OrElse FLDQJC_TestItemDataGrid.Items.Count = 0 Then Exit Sub
        FLDQJC_TestItemDataGrid.SelectedIndex = FLDQJC_TestItemDataGrid.SelectedIndex
        ' With no selection, the copy is taken from the last row. An empty or unloaded grid
        ' returns above without copying.
        If FLDQJC_TestItemDataGrid.SelectedIndex = -1 Then '实现判断的语句
            FLDQJC_TestItemDataGrid.SelectedIndex = FLDQJC_TestItemDataGrid.Items.Count - 1
        Else
            FLDQJC_TestItemDataGrid.SelectedIndex = FLDQJC_TestItemDataGrid.SelectedIndex
        End If
        ' NewRow takes the table's column schema. The row joins the table only at InsertAt, after
        ' all its fields are set.
        Dim dada_add As DataRow = (dada_item.Tables(0).NewRow)
        Dim AddNew_row As DataRowView = Nothing


        '序号加1
        dada_add("SequenceNumber") = (Integer.Parse(FLDQJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString()) + 1).ToString

        '项目类型
        dada_add("ItemCategory2") = FLDQJC_TestItemDataGrid.SelectedItem("ItemCategory2").ToString()
        '检测项目
        dada_add("TestItem") = FLDQJC_TestItemDataGrid.SelectedItem("TestItem").ToString()
        '检测标准
        dada_add("TestStandard") = FLDQJC_TestItemDataGrid.SelectedItem("TestStandard").ToString()
        '检测值
        dada_add("MeasureValue") = FLDQJC_TestItemDataGrid.SelectedItem("MeasureValue").ToString()
        '单位
        dada_add("TestItemUnit") = FLDQJC_TestItemDataGrid.SelectedItem("TestItemUnit").ToString()
        '添加收费项目标记
        If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("ChargeTag")) = False Then
            dada_add("ChargeTag") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeTag").ToString()
        Else
            '默认否
            dada_add("ChargeTag") = "0"
        End If

        '添加收费项目
        dada_add("ChargeItem") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeItem").ToString()
        '添加收费项目单位
        dada_add("ChargeUnit") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeUnit").ToString()
        '添加数据接口（是否公式计算）
        If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedHeight")) = False Then
            ' Flag and price columns fall back to "0" when the source is DBNull. Text columns such
            ' as ChargeItem, ChargeUnit and TestItemHeight are copied via ToString, so a DBNull
            ' there becomes an empty string.
            dada_add("IsCalculatedHeight") = FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedHeight").ToString()
        Else
            dada_add("IsCalculatedHeight") = "0"
        End If

        '添加单项计算公式
        dada_add("TestItemHeight") = FLDQJC_TestItemDataGrid.SelectedItem("TestItemHeight").ToString()

        '添加综合结果公式
        If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedEnvironment")) = False Then
            dada_add("IsCalculatedEnvironment") = FLDQJC_TestItemDataGrid.SelectedItem("IsCalculatedEnvironment").ToString()
        Else
            dada_add("IsCalculatedEnvironment") = "0"
        End If

        '添加是否有改变的环境状态值  1为修改过，2为手工判定后保存.保存0
        If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("ItemEnvironment")) = False Then
            ' Parsing and re-formatting keeps only integer text. A non-integer value throws, and
            ' View_PP has no handler of its own.
            dada_add("ItemEnvironment") = Integer.Parse(FLDQJC_TestItemDataGrid.SelectedItem("ItemEnvironment")).ToString()
        Else
            dada_add("ItemEnvironment") = "0"
        End If

        If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandard")) = False Then
            '添加收费标准
            dada_add("ChargeStandard") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandard").ToString()
        Else
            dada_add("ChargeStandard") = "0"
        End If
        If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandardID")) = False Then
            dada_add("ChargeStandardID") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeStandardID").ToString()
            '添加收费id
        Else
            dada_add("ChargeStandardID") = "0"
        End If

        If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("ChargeUnitPrice")) = False Then
            dada_add("ChargeUnitPrice") = FLDQJC_TestItemDataGrid.SelectedItem("ChargeUnitPrice").ToString()
            '添加项目单价
        Else
            dada_add("ChargeUnitPrice") = "0"
        End If

        '填加ID键
        dada_add("TestItemID") = System.Guid.NewGuid.ToString
        '序列号不能为空
        dada_add("Serialnumber") = Label_Serialnumber.Content
        ' TemplateTag "0" marks the copy as a non-template row, so the click handlers let the user
        ' edit every column except the first.
        dada_add("TemplateTag") = "0"
        dada_add("SiteYearID") = FLDQJC_TestItemDataGrid.SelectedItem("SiteYearID").ToString()
        ' GreatTime is stamped with the local creation time as text, in the format shown.
        dada_add("GreatTime") = Format(Now(), "yyyy-MM-dd HH:mm:ss")

        ' The insert index equals the selected row's SequenceNumber. With rows numbered from 1,
        ' the copy lands right after the selected row: selecting SequenceNumber 3 (index 2)
        ' inserts at index 3.
        dada_item.Tables(0).Rows.InsertAt(dada_add, Integer.Parse(FLDQJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString()))

        ' Continuing the example, five rows become six. Indices 4 and 5 hold the old rows 4 and 5
        ' and become 5 and 6, while the copy at index 3 keeps 4. The bound is read from
        ' SelectedItem, so it relies on the selection still pointing at the copied row.
        For Ii As Integer = Integer.Parse(FLDQJC_TestItemDataGrid.SelectedItem("SequenceNumber").ToString()) + 1 To FLDQJC_TestItemDataGrid.Items.Count - 1

            AddNew_row = DirectCast(FLDQJC_TestItemDataGrid.Items(Ii), DataRowView)
            ' The change goes through the row view's edit and is committed by EndEdit, so the grid
            ' shows the new number.
            AddNew_row.BeginEdit()

            AddNew_row("SequenceNumber") = (Integer.Parse(AddNew_row("SequenceNumber").ToString()) + 1).ToString
            AddNew_row.EndEdit()
        Next

    End Sub

    ''' <summary>
    ''' Double-click numbers columns from 1 (clicked + 1), while the left-click handler numbers them
    ''' from 0. Both map the same physical column to the same read-only state. If the click is not
    ''' on a column, col keeps its last value.
    ''' </summary>
    Private Sub FLDQJC_TestItemDataGrid_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles FLDQJC_TestItemDataGrid.MouseDoubleClick
        If FLDQJC_TestItemDataGrid.SelectedIndex = -1 Then '选择的时候是-1
        Else
            Dim clicked As Integer = Page_FLDQJC_ReportManage.ClickedColumnIndex(e.OriginalSource)
            If clicked <> -1 Then col = clicked + 1

            ' When TemplateTag is DBNull, the grid's IsReadOnly stays as it was.
            If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag")) = False Then
                If FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString = "1" Then

                    ' For template rows, only the fourth and fifth columns are editable. Columns
                    ' past the sixth leave IsReadOnly unchanged.
                    If col = 1 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = True
                    End If
                    If col = 2 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = True
                    End If

                    If col = 3 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = True
                    End If

                    If col = 4 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If
                    If col = 5 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If
                    If col = 6 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = True
                    End If
                Else

                    ' For non-template rows, every column but the first is editable.
                    If col = 1 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = True
                    End If
                    If col = 2 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If

                    If col = 3 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If
                    If col = 4 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If
                    If col = 5 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If
                    If col = 6 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If
                End If
            End If


        End If
    End Sub
    '右击
    Private Sub FLDQJC_TestItemDataGrid_MouseRightButtonUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles FLDQJC_TestItemDataGrid.MouseRightButtonUp
        About_DataGrid.Refresh.fresh(13)

        ' Toggling to True then False leaves the grid editable, whatever the click handlers last
        ' set.
        FLDQJC_TestItemDataGrid.IsReadOnly = True
        FLDQJC_TestItemDataGrid.IsReadOnly = False
        If FLDQJC_TestItemDataGrid.SelectedIndex <> -1 Then
            rightClickRowIndex = FLDQJC_TestItemDataGrid.SelectedIndex
        End If
        ' A selection in the template grid overrides the item grid's selection. If neither grid
        ' has a selection, rightClickRowIndex keeps its previous value.
        If TempLate_FLDQJC_DataGrid.SelectedIndex <> -1 Then
            rightClickRowIndex = TempLate_FLDQJC_DataGrid.SelectedIndex
        End If

        ' Re-selects the remembered row, which may have come from the template grid's index.
        FLDQJC_TestItemDataGrid.SelectedIndex = rightClickRowIndex   '右击后DataGrid自动到选中行
    End Sub
    ''' <summary>
    ''' Same column rules as the double-click handler, but with 0-based column numbers.
    ''' </summary>
    Private Sub FLDQJC_TestItemDataGrid_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles FLDQJC_TestItemDataGrid.MouseLeftButtonDown
        Try
            Dim clicked As Integer = Page_FLDQJC_ReportManage.ClickedColumnIndex(e.OriginalSource)
            If clicked <> -1 Then col = clicked
            ' With no row selected, indexing SelectedItem throws, and the Catch reports that there
            ' are no test items.
            If IsDBNull(FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag")) = False Then
                If FLDQJC_TestItemDataGrid.SelectedItem("TemplateTag").ToString = "1" Then

                    If col = 0 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = True
                    End If
                    If col = 1 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = True
                    End If

                    If col = 2 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = True
                    End If

                    If col = 3 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If
                    If col = 4 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If
                    If col = 5 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = True
                    End If
                Else

                    If col = 0 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = True
                    End If
                    If col = 1 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If

                    If col = 2 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If
                    If col = 3 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If
                    If col = 4 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If
                    If col = 5 Then
                        FLDQJC_TestItemDataGrid.IsReadOnly = False
                    End If
                End If
            End If
        Catch ex As Exception
            ' Covers a missing selection and any other failure while reading the clicked row.
            MsgBox("当前没有检测项目，错误：" & ex.Message.ToString, MsgBoxStyle.Exclamation, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

#End Region
End Class
