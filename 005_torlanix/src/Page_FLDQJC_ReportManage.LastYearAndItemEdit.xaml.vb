' Handles the test-item part of a report page: importing last year's test items into the current
' report, adding a single item by hand through a detail dialog, and switching the manual-entry
' panel into and out of edit mode. The import validates each row of
' FLDQJC_TestItemLastYearDataGrid and fills blank charge and coefficient fields with defaults. It
' then copies the rows into a fresh DataTable, stamped with new IDs, the report serial number and
' the license number, and hands it to the_svc for insertion. After the import attempt, the items
' for the current serial number are read back through the shared adapter into dada_item, which
' backs FLDQJC_TestItemDataGrid_YH and supplies the site-year and serial values that the manual
' add copies into new rows. The manual add passes defaults and results through
' MainModule.TestItem_* fields around a modal Window_FLDQJC_TestItemDetail and clears them
' afterwards.
Imports System.Data.OleDb
Imports System.Net.NetworkInformation
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Windows.Resources


Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Animation
Imports C1.WPF.DataGrid
Imports C1.WPF.Excel
Imports C1.WPF.RichText
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports System.IO.Path
Imports System.Net.Mail
Imports System.Data

Imports Microsoft.Office.Interop


Imports Microsoft.Reporting
Imports Microsoft.Reporting.WinForms
Imports System.Drawing.Printing
Imports torlanix.Windows_Print
Imports System.Drawing.Text
Imports System.Windows.Xps.Packaging
Imports System.Windows.Xps.Serialization

Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page

    '--声明报告模版数据库操作的WebService
    '---是否读取内网数据库存储类型
    '---项目测试内容选择的判定计算变量
    '----->>检测项目录入后，是否有原始记录
    ''----声明数据适配器对象
    ''----声明数据库连接动态生成对象

    Private Sub Button_TestItemSave_L_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItemSave_L.Click
        ' Outer handler: any error the inner block does not catch, including a failed reload from
        ' the database, resets the cursor and shows the message.
        Try

            Dim the_sqlcomme As SqlDataReader = Nothing

            ' An empty last-year grid ends the handler before the confirmation and before the
            ' reload, so nothing is inserted or queried.
            If FLDQJC_TestItemLastYearDataGrid.Items.Count < 1 Then
                MsgBox("没有要导入的数据！", vbInformation, "提示")
                Exit Sub
            Else
                ' Answering No skips the insert but not the reload further down, so the item grid
                ' is still refreshed from the database.
                If (MsgBox("请确定要导入当前数据吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, SYS_IsRegister.SoftWare_Name) = MsgBoxResult.Yes) Then
                    Try

                        Dim dt1 As New DataTable("t1")

                        dt1.Clear()

                        ' Slot 0 of myCols is never filled; columns 1 to 21 are added in index
                        ' order, so dt1 has 21 string columns. ChargeStandardID and TestItemNumber
                        ' are not among them, so the defaults set for those two fields below stay
                        ' on the grid rows only.
                        Dim myCols(21) As DataColumn
                        '创建数据类型
                        myCols(1) = New DataColumn("SequenceNumber", System.Type.GetType("System.String"))
                        myCols(2) = New DataColumn("ItemCategory2", System.Type.GetType("System.String"))
                        myCols(3) = New DataColumn("TestItem", System.Type.GetType("System.String"))
                        myCols(4) = New DataColumn("TestStandard", System.Type.GetType("System.String"))
                        myCols(5) = New DataColumn("MeasureValue", System.Type.GetType("System.String"))
                        myCols(6) = New DataColumn("TestItemUnit", System.Type.GetType("System.String"))
                        myCols(7) = New DataColumn("TemplateTag", System.Type.GetType("System.String"))
                        myCols(8) = New DataColumn("ChargeTag", System.Type.GetType("System.String"))
                        myCols(9) = New DataColumn("ChargeItem", System.Type.GetType("System.String"))
                        myCols(10) = New DataColumn("ChargeStandard", System.Type.GetType("System.String"))
                        myCols(11) = New DataColumn("ChargeUnitPrice", System.Type.GetType("System.String"))
                        myCols(12) = New DataColumn("ChargeUnit", System.Type.GetType("System.String"))
                        myCols(13) = New DataColumn("IsCalculatedEnvironment", System.Type.GetType("System.String"))
                        myCols(14) = New DataColumn("ItemEnvironment", System.Type.GetType("System.String"))
                        myCols(15) = New DataColumn("IsCalculatedHeight", System.Type.GetType("System.String"))
                        myCols(16) = New DataColumn("TestItemHeight", System.Type.GetType("System.String"))
                        myCols(17) = New DataColumn("SerialNumber", System.Type.GetType("System.String"))
                        myCols(18) = New DataColumn("TestItemID", System.Type.GetType("System.String"))
                        myCols(19) = New DataColumn("SiteyearID", System.Type.GetType("System.String"))
                        myCols(20) = New DataColumn("GreatTime", System.Type.GetType("System.String"))
                        myCols(21) = New DataColumn("LicenseNumber", System.Type.GetType("System.String"))
                        For i As Integer = 1 To 21

                            dt1.Columns.Add(myCols(i))

                        Next
                        Dim rowi As DataRowView
                        Dim dr1 As DataRow

                        For i = 0 To Me.FLDQJC_TestItemLastYearDataGrid.Items.Count - 1

                            dr1 = dt1.NewRow()
                            ' Each grid item is treated as a DataRowView, so the grid must be
                            ' bound to a DataView; any other item type fails here and the outer
                            ' catch reports it.
                            rowi = Me.FLDQJC_TestItemLastYearDataGrid.Items(i)
                            '----提示测试项目内容是否有空值
                            If rowi("ItemCategory2").ToString = "" Then
                                ' The first empty required field stops the whole import: rows
                                ' already copied into dt1 are dropped, nothing is sent and the
                                ' reload is skipped, though defaults already written into earlier
                                ' grid rows remain.
                                MsgBox("序号为： <" & rowi("SequenceNumber").ToString & "> 的检测项目类别为空，请检查完整性！", vbInformation, "提示")
                                Exit Sub
                            End If
                            If rowi("TestItem").ToString = "" Then
                                MsgBox("序号为： <" & rowi("SequenceNumber").ToString & "> 的检测项目为空，请检查完整性！", vbInformation, "提示")
                                Exit Sub
                            End If
                            If rowi("TestStandard").ToString = "" Then
                                MsgBox("序号为： <" & rowi("SequenceNumber").ToString & "> 的检测标准为空，请检查完整性！", vbInformation, "提示")
                                Exit Sub
                            End If
                            If rowi("MeasureValue").ToString = "" Then
                                MsgBox("序号为： <" & rowi("SequenceNumber").ToString & "> 的实测值为空，请检查完整性！", vbInformation, "提示")
                                Exit Sub
                            End If
                            If rowi("TestItemUnit").ToString = "" Then
                                MsgBox("序号为： <" & rowi("SequenceNumber").ToString & "> 的计量单位为空，请检查完整性！", vbInformation, "提示")
                                Exit Sub
                            End If

                            '----用于记录复选框状态的数据字段
                            If rowi("uploadtag").ToString = "1" Then
                                ' A checked box stored as "1" is rewritten to -1 on the grid row
                                ' itself; uploadtag is not copied into dt1.
                                rowi("uploadtag") = -1
                            End If
                            '---检测项目的收费标记
                            If rowi("ChargeTag").ToString = "" Then
                                ' Blanks are replaced in the grid row before copying, with the
                                ' same fallbacks the manual add uses: "0" for tags, standard type
                                ' and price, "--" for charge item and unit, "1" for the
                                ' environment and height coefficients.
                                rowi("ChargeTag") = "0"
                            End If
                            '----检测项目的收费项目名称
                            If rowi("ChargeItem").ToString = "" Then
                                rowi("ChargeItem") = "--"
                            End If
                            '-----检测项目的收费项目ID
                            If rowi("ChargeStandardID").ToString = "" Then
                                rowi("ChargeStandardID") = "0"
                            End If
                            '----检测项目的收费标准类型
                            If rowi("ChargeStandard").ToString = "" Then
                                rowi("ChargeStandard") = "0"
                            End If
                            '——----检测项目的收费单位
                            If rowi("ChargeUnit").ToString = "" Then
                                rowi("ChargeUnit") = "--"
                            End If

                            If rowi("TestItemNumber").ToString = "" Then
                                rowi("TestItemNumber") = "0"
                            End If

                            '———是否选择环境因素计算系数
                            If rowi("IsCalculatedEnvironment").ToString = "" Then
                                rowi("IsCalculatedEnvironment") = "0"
                            End If
                            '———检测项目的环境因素系数
                            If rowi("ItemEnvironment").ToString = "" Then
                                rowi("ItemEnvironment") = "1"
                            End If
                            '———是否选择高度因素计算系数
                            If rowi("IsCalculatedHeight").ToString = "" Then
                                rowi("IsCalculatedHeight") = "0"
                            End If
                            '—————检测项目的高度因素系数
                            If rowi("TestItemHeight").ToString = "" Then
                                rowi("TestItemHeight") = "1"
                            End If
                            ''――――――――检测项目的收费单价
                            If rowi("ChargeUnitPrice").ToString = "" Then
                                rowi("ChargeUnitPrice") = "0"
                            End If


                            ' Each row gets a fresh GUID routed through TextBox_TestItemID_L, so
                            ' after the loop that box holds the ID of the last row.
                            Me.TextBox_TestItemID_L.Text = Guid.NewGuid.ToString()
                            '---测试项目的ＩＤ
                            dr1("TestItemID") = TextBox_TestItemID_L.Text
                            '---检测年报ID
                            dr1("SerialNumber") = Label_Serialnumber.Content
                            '---检测项目序号
                            dr1("SequenceNumber") = rowi("sequencenumber").ToString
                            '---检测项目所属类别
                            dr1("ItemCategory2") = rowi("itemcategory2").ToString
                            '----具体的检测项目
                            dr1("TestItem") = rowi("testitem").ToString
                            '---检测项目的检测依据
                            dr1("TestStandard") = rowi("teststandard").ToString
                            '---检测项目的实测值
                            dr1("MeasureValue") = rowi("measurevalue").ToString
                            '---检测项目的测试单位
                            dr1("TestItemUnit") = rowi("Testitemunit").ToString
                            '----检测项目的制式标记 ，用于区分是“QX-1A or QX-1B or QX-1C or QX-1D or QX-1E”
                            dr1("TemplateTag") = rowi("templatetag").ToString
                            ' Every row shares the SerialNumber from Label_Serialnumber and the
                            ' SiteyearID from TextBox_SiteYearID; the reload below filters on that
                            ' same label value.
                            dr1("SiteyearID") = Me.TextBox_SiteYearID.Text.ToString()


                            ' The timestamp is stored as text because every dt1 column is a
                            ' string; the HH pattern gives a 24-hour clock, e.g. 14:05:09 rather
                            ' than 2:05:09 PM.
                            dr1("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")

                            '———检测项目的收费标记
                            dr1("ChargeTag") = rowi("ChargeTag").ToString
                            '---检测项目的收费项目名称
                            dr1("ChargeItem") = rowi("ChargeItem").ToString
                            '------检测项目的收费标准类型
                            dr1("ChargeStandard") = rowi("ChargeStandard").ToString
                            '----检测项目的收费单价
                            dr1("ChargeUnitPrice") = rowi("ChargeUnitPrice").ToString
                            '---检测项目的收费单位
                            dr1("ChargeUnit") = rowi("ChargeUnit").ToString
                            '---是否选择环境因素计算系数
                            dr1("IsCalculatedEnvironment") = rowi("IsCalculatedEnvironment").ToString
                            '---检测项目的环境因素系数
                            dr1("ItemEnvironment") = rowi("ItemEnvironment").ToString
                            '---是否选择高度因素计算系数
                            dr1("IsCalculatedHeight") = rowi("IsCalculatedHeight").ToString
                            '---检测项目的高度因素系数
                            dr1("TestItemHeight") = rowi("TestItemHeight").ToString
                            '－－－－长传文件用于区分是哪个站点名称上传的
                            dr1("LicenseNumber") = MainModule.LicenseNumber
                            dt1.Rows.Add(dr1)
                        Next

                        Dim IsEncryption As Boolean = True

                        Dim ds1 As New DataSet
                        ds1.Tables.Add(dt1)
                        ' dt1 goes to the service wrapped in a DataSet, with txtMsg and
                        ' txtAffectRows alongside it, IsEncryption as True, and the province,
                        ' detection unit, license number and MainModule.sp1 from module settings.
                        the_svc.EXESQL_insert_items(ds1, "", "", txtMsg, txtAffectRows, IsEncryption, 1, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)

                        ' The hazardous-chemicals transport vehicle report type gets a shorter
                        ' message because that path skips the hidden-danger entry step.
                        If MainModule.ReportType = "危险化学品运输车" Then
                            MsgBox("检测项目数据保存成功！", MsgBoxStyle.Information, "提示")
                        Else
                            MsgBox("检测项目数据保存成功，请根据需要添加隐患内容！", MsgBoxStyle.Information, "提示")
                        End If
                        ' After the insert call returns, the input tab is hidden and the edit tab
                        ' is shown, enabled and focused.
                        Me.TabItem_TestItemInput.Visibility = Windows.Visibility.Collapsed
                        Me.TabItem_TestItemEdit.Visibility = Windows.Visibility.Visible
                        Me.TabItem_TestItemEdit.IsEnabled = True
                        Me.TabItem_TestItemEdit.Focus()

                        If MainModule.ReportType = "危险化学品运输车" Then
                            ' For that report type the hidden-danger tab is hidden, disabled and
                            ' not hit-testable, and focus moves to the report tab.
                            Me.TabItem_TestItemYHInput.Visibility = Windows.Visibility.Collapsed
                            Me.TabItem_TestItemYHInput.IsEnabled = False '---危险化学品只要检查的话就不用添加隐患条目    2015.02.10
                            Me.TabItem_TestItemYHInput.IsHitTestVisible = False
                            Me.TabItem_Report.Focus()
                            ' Load_Report runs only when TabControl1's selected index equals 4 at
                            ' this point; the Case compares against the string "4", which VB
                            ' converts for the comparison with the integer index.
                            Select Case Me.TabControl1.SelectedIndex
                                Case Is = "4"
                                    Load_Report()
                            End Select
                        Else
                            ' Every other report type gets the hidden-danger tab shown, enabled
                            ' and focused, so defects can be entered next.
                            Me.TabItem_TestItemYHInput.Visibility = Windows.Visibility.Visible
                            Me.TabItem_TestItemYHInput.IsEnabled = True
                            Me.TabItem_TestItemYHInput.IsHitTestVisible = True
                            Me.TabItem_TestItemYHInput.Focus()
                        End If


                        ' The template is reloaded after the tab changes; isaddoredit then sets
                        ' the layout: 1 shows WrapPanel10 and gives TabControl2 a top margin of
                        ' 22, 2 hides it and pulls the top margin to -5, and any other value
                        ' leaves the layout unchanged.
                        LoadReportTemplate()
                        If isaddoredit = 1 Then
                            Me.WrapPanel10.Visibility = Windows.Visibility.Visible
                            Me.TabControl2.Margin = New Thickness(0, 22, 0, 2)
                        End If
                        If isaddoredit = 2 Then
                            Me.WrapPanel10.Visibility = Windows.Visibility.Collapsed

                            Me.TabControl2.Margin = New Thickness(0, -5, 0, 2)
                        End If


                    Catch ex As Exception
                        ' Insert errors are shown as two message boxes and swallowed here, so
                        ' control still falls through to the reload below.
                        MsgBox(String.Format("Commit Exception Type: {0}", ex.GetType().ToString()))
                        MsgBox(String.Format("  Message: {0}", ex.Message))

                        Try

                        Catch ex2 As Exception
                            MsgBox(String.Format("Commit Exception Type: {0}", ex2.GetType().ToString()))
                            MsgBox(String.Format("  Message: {0}", ex2.Message))
                        End Try
                    End Try
                End If


            End If
            ' The reload runs after a successful insert, after a No answer and after a reported
            ' insert error; the connection string comes from the service, selected by
            ' Read_The_Net_Type.
            Dim ChargeuniType As New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True))

            Try
            ChargeuniType.Open()
            Dim ChargeuniTypeString As String

            ' MainModule.global_sql is pasted into the SQL text between the serial-number
            ' condition and ORDER BY, so it must be empty or a fragment that continues the WHERE
            ' clause, such as one starting with AND.
            ChargeuniTypeString = "SELECT   *  FROM      FLDQJC_TestItem WHERE   SerialNumber= ? " & MainModule.global_sql & " order by SequenceNumber"

            adapter.SelectCommand = New OleDbCommand(ChargeuniTypeString, ChargeuniType)
            ' OleDb binds ? placeholders by position, not by name, so this single parameter fills
            ' the only ?; the "@SerialNumber" name plays no part in matching.
            adapter.SelectCommand.Parameters.AddWithValue("@SerialNumber", Convert.ToString(Label_Serialnumber.Content))
            ' The command builder attached to the shared adapter derives insert, update and delete
            ' commands from this SELECT for later Update calls on dada_item.
            builder = New OleDbCommandBuilder(adapter)
            ' dada_item is emptied first, so the reload does not append copies. adapter and
            ' dada_item must already exist here.
            Me.dada_item.Clear()
            Me.adapter.Fill(Me.dada_item)
            Finally
                ' The connection is closed whether or not Fill succeeded; on failure the outer
                ' catch takes over and the grid binding below is skipped.
                ChargeuniType.Close()
            End Try
            ' Tables(0) is the table that Fill created or refilled, and the hidden-danger grid
            ' shows its default view.
            Me.FLDQJC_TestItemDataGrid_YH.ItemsSource = Me.dada_item.Tables(0).DefaultView
        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub






    Private Sub FLDQJC_TestItemLastYearDataGrid_SelectionChanged_1(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles FLDQJC_TestItemLastYearDataGrid.SelectionChanged
        Try


        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''---手动添加默认数据
    Private Sub Button_TestItemAdd_M_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItemAdd_M.Click
        Try

            ' With no items yet, the handler switches to the import input tab and calls SyncCharge
            ' instead of opening the dialog, since the manual add below copies values from an
            ' existing row.
            If Me.FLDQJC_TestItemDataGrid.Items.Count < 1 Then
                Me.TabItem_TestItemInput.Visibility = Windows.Visibility.Visible
                Me.TabItem_TestItemEdit.Visibility = Windows.Visibility.Collapsed
                Me.TabItem_TestItemInput.Focus()
                SyncCharge()
                Exit Sub

            Else

                ' Defaults for the detail dialog are staged in MainModule fields; the next
                ' sequence number is the current row count plus one, e.g. a grid with 5 rows gives
                ' 6.
                MainModule.TestItem_TemplateTag = 0
                MainModule.TestItem_SequenceNumber = (Me.FLDQJC_TestItemDataGrid.Items.Count + 1)
                ' Each text box value is used when it has non-blank text after trimming; otherwise
                ' a fixed fallback applies, here "第三类" for the protection grade.
                If Len(Trim(TextBox_ProtectionGrade.Text)) > 0 Then
                    MainModule.TestItem_ProtectionGrade = TextBox_ProtectionGrade.Text
                Else
                    MainModule.TestItem_ProtectionGrade = "第三类"
                End If
                MainModule.TestItem_ItemCategory2 = "等电位连接及接地"
                If Len(Trim(Me.TextBox_TestItemUnit_M.Text)) > 0 Then
                    MainModule.TestItem_TestItemUnit = TextBox_TestItemUnit_M.Text
                Else
                    MainModule.TestItem_TestItemUnit = ""
                End If
                If Len(Trim(Me.TextBox_ChargeTag.Text)) > 0 Then
                    MainModule.TestItem_ChargeTag = TextBox_ChargeTag.Text
                Else
                    MainModule.TestItem_ChargeTag = 0
                End If
                If (Len(Trim(Me.TextBox_ChargeItem.Text)) > 0) Then
                    MainModule.TestItem_ChargeItem = TextBox_ChargeItem.Text
                Else
                    MainModule.TestItem_ChargeItem = "--"
                End If

                If (Len(Trim(Me.TextBox_ChargeStandard.Text)) > 0) Then
                    MainModule.TestItem_ChargeStandard = TextBox_ChargeStandard.Text
                Else
                    MainModule.TestItem_ChargeStandard = 0
                End If
                If (Len(Trim(Me.TextBox_ChargeStandardID.Text)) > 0) Then
                    MainModule.TestItem_ChargeStandardID = TextBox_ChargeStandardID.Text
                Else
                    MainModule.TestItem_ChargeStandardID = 0
                End If
                If (Len(Trim(Me.TextBox_ChargeUnit.Text)) > 0) Then
                    MainModule.TestItem_ChargeUnit = TextBox_ChargeUnit.Text
                Else
                    MainModule.TestItem_ChargeUnit = "--"
                End If

                If (Len(Trim(Me.TextBox_IsCalculatedEnvironment.Text)) > 0) Then
                    MainModule.TestItem_IsCalculatedEnvironment = TextBox_IsCalculatedEnvironment.Text
                Else
                    MainModule.TestItem_IsCalculatedEnvironment = 0
                End If
                If (Len(Trim(Me.TextBox_ItemEnvironment.Text)) > 0) Then
                    MainModule.TestItem_ItemEnvironment = TextBox_ItemEnvironment.Text
                Else
                    MainModule.TestItem_ItemEnvironment = 1
                End If

                If (Len(Trim(Me.TextBox_IsCalculatedHeight.Text)) > 0) Then
                    MainModule.TestItem_IsCalculatedHeight = TextBox_IsCalculatedHeight.Text
                Else
                    MainModule.TestItem_IsCalculatedHeight = 0
                End If
                If (Len(Trim(Me.TextBox_TestItemHight.Text)) > 0) Then
                    ' The height coefficient box feeds TestItem_ChargeHight, which is later
                    ' written into the TestItemHeight column of the new row.
                    MainModule.TestItem_ChargeHight = TextBox_TestItemHight.Text
                Else
                    MainModule.TestItem_ChargeHight = 1
                End If

                If (Len(Trim(Me.TextBox_ChargeUnitPrice.Text)) > 0) Then
                    MainModule.TestItem_ChargeUnitPrice = TextBox_ChargeUnitPrice.Text
                Else
                    MainModule.TestItem_ChargeUnitPrice = 0
                End If


                ' The dialog is modal; only a True DialogResult adds a row, and a cancelled dialog
                ' still reaches the clean-up of the staged fields.
                Dim myData = New Window_FLDQJC_TestItemDetail
                myData.ShowDialog()
                If myData.DialogResult = True Then
                    Dim newrow As DataRow
                    ' SiteYearID and SerialNumber are copied from the first row of dada_item, so
                    ' that table must hold at least one row; if it is empty, Rows(0) throws and
                    ' the catch shows the error.
                    newrow = dada_item.Tables(0).NewRow


                    '----检测项目的ID
                    newrow("TestItemID") = Guid.NewGuid.ToString()
                    newrow("SiteYearID") = dada_item.Tables(0).Rows(0).Item("SiteYearID").ToString
                    ' TestItem, TestStandard and MeasureValue are not staged by this method, so
                    ' the values written come from whatever last set those MainModule fields.
                    newrow("SerialNumber") = dada_item.Tables(0).Rows(0).Item("SerialNumber").ToString
                    '----检测项目的序号
                    newrow("SequenceNumber") = MainModule.TestItem_SequenceNumber
                    '----检测项目的类别
                    newrow("ItemCategory2") = MainModule.TestItem_ItemCategory2
                    '-----检测项目名称
                    newrow("TestItem") = (MainModule.TestItem_TestItem)
                    '-----检测内容的依据
                    newrow("TestStandard") = MainModule.TestItem_TestStandard
                    '-----检测数值
                    newrow("MeasureValue") = MainModule.TestItem_MeasureValue
                    ''''''--------------检测项目的测试单位
                    newrow("TestItemUnit") = MainModule.TestItem_TestItemUnit
                    ''''''''''-------检测项目的收费标记
                    newrow("ChargeTag") = (MainModule.TestItem_ChargeTag)
                    ''''''-------------检测项目的收费项目名称
                    newrow("ChargeItem") = MainModule.TestItem_ChargeItem
                    ''------检测项目的收费单位
                    newrow("ChargeUnit") = MainModule.TestItem_ChargeUnit
                    ''------是否需要使用高度参数的标记(主要用于岩土中布置的接地体系数的使用问题)
                    newrow("IsCalculatedHeight") = MainModule.TestItem_IsCalculatedHeight
                    ''--检测项目的高度因素（高度因素系数用的问题）
                    newrow("TestItemHeight") = (MainModule.TestItem_ChargeHight)
                    ''--检测项目的环境因素（是否需要计算环境因素系数）
                    newrow("IsCalculatedEnvironment") = MainModule.TestItem_IsCalculatedEnvironment
                    ''--检测项目的环境因素系数
                    newrow("ItemEnvironment") = MainModule.TestItem_ItemEnvironment
                    '''-------检测项目的收费标准，收费标准ID
                    newrow("ChargeStandard") = MainModule.TestItem_ChargeStandard
                    newrow("ChargeStandardID") = MainModule.TestItem_ChargeStandardID
                    newrow("ChargeUnitPrice") = MainModule.TestItem_ChargeUnitPrice
                    '---将新建的记录行加入到数据集中 
                    ''----用于添加数据的时间
                    newrow("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
                    ''''----用于区分是第几次添加的数据行
                    newrow("TempLateTag") = "0"
                    '---用于文件的添加时区分此记录是哪个分站添加的数据
                    newrow("LicenseNumber") = MainModule.LicenseNumber
                    ' The row is added only to the in-memory dada_item table, with TempLateTag set
                    ' to "0", the same value staged in TestItem_TemplateTag for the dialog.
                    dada_item.Tables(0).Rows.Add(newrow)

                End If
                ' All staged MainModule fields are reset whether or not the dialog was confirmed,
                ' so no value carries over into the next manual add.
                MainModule.TestItem_TemplateTag = Nothing
                MainModule.TestItem_ProtectionGrade = Nothing
                MainModule.TestItem_SequenceNumber = Nothing
                MainModule.TestItem_ItemCategory2 = Nothing
                MainModule.TestItem_TestItem = Nothing
                MainModule.TestItem_TestStandard = Nothing
                MainModule.TestItem_MeasureValue = Nothing
                MainModule.TestItem_TestItemUnit = Nothing
                MainModule.TestItem_ChargeTag = Nothing
                MainModule.TestItem_ChargeItem = Nothing
                MainModule.TestItem_ChargeUnit = Nothing
                MainModule.TestItem_IsCalculatedHeight = Nothing
                MainModule.TestItem_ChargeHight = Nothing
                MainModule.TestItem_IsCalculatedEnvironment = Nothing
                MainModule.TestItem_ItemEnvironment = Nothing
                MainModule.TestItem_ChargeStandard = Nothing
                MainModule.TestItem_ChargeStandardID = Nothing
                MainModule.TestItem_ChargeUnitPrice = Nothing
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    ''----取消手动添加的数据
    Private Sub Button_TestItemCancel_M_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItemCancel_M.Click
        Try
            ' Both calls act on WrapPanel_M: ExplicitUpdate_Cancel runs first, then Is_Edit with
            ' False takes the panel out of edit mode.
            MainModule.ExplicitUpdate_Cancel(Me.WrapPanel_M)
            MainModule.Is_Edit(Me.WrapPanel_M, False)


        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    ''''''-----设置成可编辑状态
    Private Sub Button_TestItemEdit_M_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_TestItemEdit_M.Click
        Try
            Originalrecords_have = True
            If SYS_DBConnection.DetectionUnit_Name = "本溪市防雷中心" And Originalrecords_have = False Then
                MsgBox("没有原始记录不允许修改添加项目！", vbInformation, "提示")
                Exit Sub
            End If
            ' dataedit = 1 records that the manual panel is in edit mode; the "good" button is
            ' taken from page resources and must be a Button there, or the catch reports the
            ' error.
            dataedit = 1
            Dim goodButton As Button = Me.Resources("good")
            goodButton.IsEnabled = True
            ' Edit is disabled while add, cancel and save become available, so the button states
            ' match the edit mode just set.
            Me.Button_TestItemEdit_M.IsEnabled = False
            Me.Button_TestItemAdd_M.IsEnabled = True
            Me.Button_TestItemCancel_M.IsEnabled = True
            Me.Button_TestItemSave_M.IsEnabled = True
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
            Exit Sub

        End Try
    End Sub

End Class
