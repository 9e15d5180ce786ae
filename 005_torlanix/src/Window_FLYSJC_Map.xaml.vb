Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml
Imports System.IO

''' <summary>
''' Window that lists records from View_FLYSJC_BasicInformation in a data grid and writes the
''' complete ones to GPS.xml under the current directory, then shows or refreshes a page in
''' WebBrowser1. Window_Loaded fills everything from Maps_Filter. Button1_Click repeats the search
''' for the ticked check boxes. A double-click on the grid repeats the same search and sets GPSTag
''' to False on the rows at the clicked coordinates. The fields ds1, ds2 and dt are shared, and each
''' handler that reaches its queries overwrites them.
''' </summary>
Class Window_FLYSJC_Map
    Private connstring As String
    Private conn1 As SqlConnection
    Private command1 As SqlCommand
    Private command2 As SqlCommand
    Private da1 As SqlDataAdapter
    Private da2 As SqlDataAdapter
    ''' <summary>
    ''' Result of the current search with the notcontain clause appended. Its first table feeds
    ''' GPS.xml, the grid and Label3.
    ''' </summary>
    Private ds1 As DataSet
    ''' <summary>
    ''' Result of the same search without notcontain, read only for the count in Label12. Label12
    ''' minus Label3 gives the matching rows held back for a missing or placeholder field. Example:
    ''' 12 matches, of which 2 have SiteAddress '--', give Label12 = 12 and Label3 = 10.
    ''' </summary>
    Private ds2 As DataSet
    Private myds As DataSet
    ''' <summary>
    ''' Points at ds1.Tables(0) after each search. The XML loops read rows through it, and the
    ''' double-click handler changes GPSTag through it before writing.
    ''' </summary>
    Private dt As DataTable = Nothing
    Private mydt As DataTable = Nothing
    Private drAdd As DataRow = Nothing
    ''' <summary>
    ''' SQL fragment assigned in Window_Loaded and appended by every later search. It starts with "
    ''' and ", so it can only follow a complete WHERE condition.
    ''' </summary>
    Private notcontain As String
    ''' <summary>
    ''' Rows with testmark '1' for the current LicenseNumber. They are loaded once at start-up as
    ''' the first grid source.
    ''' </summary>
    Private YSJC_Map As DataSet
    ''' <summary>
    ''' Passed into every EXE_SQL_CAL call in this class, together with txtAffectRows.
    ''' </summary>
    Private txtMsg As String
    Private txtAffectRows As Integer = 0
    ''' <summary>
    ''' Service object that every query in this class goes through. It is created with the window,
    ''' and all handlers share this one instance.
    ''' </summary>
    Private the_svc As New SVC.Service1
    ''' <summary>
    ''' Passed as the fifth argument of every EXE_SQL_CAL call. Nothing in this class changes it
    ''' from True.
    ''' </summary>
    Private sp As Boolean = True

    ''' <summary>
    ''' Runs once when the window loads, and keeps the window hidden while it works. It builds the
    ''' completeness clause and fills the grid. When Maps_Filter holds a condition, it also writes
    ''' GPS.xml and navigates WebBrowser1 to GPS_FLYSJC.html in the same folder. Me.Show is called
    ''' on both the normal and the error path, so the window always comes back.
    ''' </summary>
    Private Sub Window_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' Hidden first so the grid and browser are not seen half-filled. The Show calls at the end
        ' of the Try and in the outer Catch bring the window back.
        Me.Hide()  '隐藏
        '连接sql数据库
        Dim i As Integer
        Try
            ' Wait cursor while the queries run. The inner Catch blocks, the normal end and the
            ' outer Catch all set it back to Arrow.
            Me.Cursor = System.Windows.Input.Cursors.Wait
            ' Each listed column must be non-null and must differ from both '--' and ''. FJ_number
            ' is only checked for null, and ConstructionUnitPerson_TEL is not compared with '--'.
            ' GPSTag and ConstructionUnitPerson_TEL1, which the queries also select, are not
            ' checked at all.
            notcontain = " and ItemName is not null and ItemName != '--' and ItemName != '' " &
            "and ItemDescribe is not null and ItemDescribe != '--' and ItemDescribe != '' " &
            "and ConstructionUnit is not null and ConstructionUnit != '--' and ConstructionUnit != '' " &
            "and ConstructUnit is not null and ConstructUnit != '--' and ConstructUnit != '' " &
            "and District is not null and District != '--' and District != '' " &
            "and SiteGPS_E is not null and SiteGPS_E != '--' and SiteGPS_E != '' " &
            "and SiteGPS_N is not null and SiteGPS_N != '--' and SiteGPS_N != '' " &
            "and SiteAddress is not null and SiteAddress != '--' and SiteAddress != '' " &
            "and TestResult is not null and TestResult != '--' and TestResult != '' " &
            "and FJ_number is not null " &
            "and LastRecheckDate is not null and LastRecheckDate != '--' and LastRecheckDate != '' " &
            "and ConstructionUnitPerson is not null and ConstructionUnitPerson != '--' and ConstructionUnitPerson != '' " &
            "and ConstructionUnitPerson_TEL is not null and ConstructionUnitPerson_TEL != ''"
            ' First grid source: rows flagged testmark '1' for this LicenseNumber. global_sql is
            ' appended right after the license condition, so it has to be text that can follow a
            ' WHERE condition.
            YSJC_Map = the_svc.EXE_SQL_CAL("", "SELECT * FROM View_FLYSJC_BasicInformation where testmark= '1' and LicenseNumber='" & LicenseNumber & "'" + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            ' An empty result leaves the grid without any source rather than binding an empty
            ' view.
            If YSJC_Map.Tables(0).Rows.Count > 0 Then
                ' When Maps_Filter is set, the grid is rebound to ds1 further down, so this
                ' binding is only what remains visible in the no-filter case.
                View_FLYSJC_BasicInformationDataGrid.ItemsSource = YSJC_Map.Tables(0).DefaultView
                View_FLYSJC_BasicInformationDataGrid.SelectedIndex = 0 '默认选中第一行
            End If

            ' Len returns 0 for Nothing as well as for a zero-length string, so an unset
            ' Maps_Filter also takes the Else branch. That branch never navigates WebBrowser1.
            If Len(Maps_Filter) > 0 Then
                ' Maps_Filter sits straight after the view name, so it must bring its own WHERE;
                ' notcontain then adds its " and ..." checks after it. Only rows passing both
                ' reach ds1, and those are the rows written to the file.
                ds1 = the_svc.EXE_SQL_CAL("", "select ItemName,ItemDescribe,ConstructionUnit,ConstructUnit,District,SiteGPS_E,SiteGPS_N,SiteAddress,TestResult,GPSTag,FJ_number,LastRecheckDate,ConstructionUnitPerson,ConstructionUnitPerson_TEL,ConstructionUnitPerson_TEL1 from View_FLYSJC_BasicInformation " & Maps_Filter & notcontain + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ' Same select list and Maps_Filter, but without notcontain. Its only use is the
                ' total count shown in Label12.
                ds2 = the_svc.EXE_SQL_CAL("", "select ItemName,ItemDescribe,ConstructionUnit,ConstructUnit,District,SiteGPS_E,SiteGPS_N,SiteAddress,TestResult,GPSTag,FJ_number,LastRecheckDate,ConstructionUnitPerson,ConstructionUnitPerson_TEL,ConstructionUnitPerson_TEL1 from View_FLYSJC_BasicInformation " & Maps_Filter + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ' dt keeps the filtered table so the XML loop below can read it.
                dt = ds1.Tables(0)
                ' The XML writing and the navigation have their own Try. A failure here is
                ' reported, and the grid and labels below are still filled.
                Try
                    '如果不这样写，解析XML时程序会报错－“没有数据被转换为XML ”
                    Using w As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                    ' The path comes from the process current directory, not the executable's
                    ' folder. The writer creates or overwrites GPS.xml there. A missing
                    ' database\GPS_MultiplePoint folder makes the constructor throw, and the Catch
                    ' below reports it.
                    w.WriteStartDocument()
                    ' Formatting set after the XML declaration still applies to every element
                    ' written from here on.
                    w.Formatting = System.Xml.Formatting.Indented
                    w.WriteStartElement("NewDataSet") '写入XML关键字
                    ' When dt has no rows the loop body never runs, and the file holds just an
                    ' empty NewDataSet element. Example: three filtered rows give three Table1
                    ' children.
                    For i = 0 To dt.Rows.Count - 1
                        ' One Table1 element per row. It holds the fifteen selected columns as
                        ' child elements, in the order of the select list.
                        w.WriteStartElement("Table1")
                        ' Each cell is an Object that Visual Basic converts to String for
                        ' WriteElementString. A DBNull cannot be converted and throws, which ends
                        ' the loop at that row and jumps to the Catch. notcontain keeps nulls out
                        ' of most columns, but not GPSTag or ConstructionUnitPerson_TEL1.
                        w.WriteElementString("ItemName", dt.Rows(i)("ItemName")) '写入表的元素名
                        w.WriteElementString("ItemDescribe", dt.Rows(i)("ItemDescribe")) '写入表的元素名
                        w.WriteElementString("ConstructionUnit", dt.Rows(i)("ConstructionUnit")) '写入表的元素名
                        w.WriteElementString("ConstructUnit", dt.Rows(i)("ConstructUnit")) '写入表的元素名
                        w.WriteElementString("District", dt.Rows(i)("District")) '写入表的元素名
                        w.WriteElementString("SiteGPS_E", dt.Rows(i)("SiteGPS_E")) '写入表的元素名
                        w.WriteElementString("SiteGPS_N", dt.Rows(i)("SiteGPS_N")) '写入表的元素名
                        w.WriteElementString("SiteAddress", dt.Rows(i)("SiteAddress")) '写入表的元素名
                        w.WriteElementString("TestResult", dt.Rows(i)("TestResult")) '写入表的元素名
                        ' GPSTag is written as text. It is the only column that the double-click
                        ' handler changes before writing.
                        w.WriteElementString("GPSTag", dt.Rows(i)("GPSTag")) '写入表的元素名
                        w.WriteElementString("FJ_number", dt.Rows(i)("FJ_number")) '写入表的元素名
                        w.WriteElementString("LastRecheckDate", dt.Rows(i)("LastRecheckDate")) '写入表的元素名
                        w.WriteElementString("ConstructionUnitPerson", dt.Rows(i)("ConstructionUnitPerson")) '写入表的元素名
                        w.WriteElementString("ConstructionUnitPerson_TEL", dt.Rows(i)("ConstructionUnitPerson_TEL")) '写入表的元素名
                        w.WriteElementString("ConstructionUnitPerson_TEL1", dt.Rows(i)("ConstructionUnitPerson_TEL1")) '写入表的元素名
                        w.WriteEndElement()
                    Next
                    ' Closes NewDataSet. WriteEndDocument would also close any element still left
                    ' open.
                    w.WriteEndElement()
                    w.WriteEndDocument()
                    w.Close()
                    End Using
                    ' Navigate runs only after the Using block has closed GPS.xml, so the file is
                    ' complete when the page from the same folder loads. If any write above threw,
                    ' this line is skipped and the browser is not navigated at all.
                    WebBrowser1.Navigate(Directory.GetCurrentDirectory() + "\database\GPS_MultiplePoint\GPS_FLYSJC.html") '导航至此网址
                Catch ex As Exception
                    ' Only reached when writing or navigating failed. Execution then continues to
                    ' the grid and label updates below.
                    Me.Cursor = System.Windows.Input.Cursors.Arrow
                    '弹出异常
                    MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
                End Try
                ' Replaces the testmark-based grid source with the filtered rows, so the grid
                ' lists the same rows that went into GPS.xml.
                View_FLYSJC_BasicInformationDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                ' Label3 counts the rows that passed notcontain, while Label12 counts every row
                ' matching Maps_Filter.
                Label3.Content = ds1.Tables(0).Rows.Count '记录条数
                Label12.Content = ds2.Tables(0).Rows.Count '记录条数
            Else

                ' Without a filter the file is still rewritten, with a single empty Table0
                ' element. This means no rows from an earlier run stay in it.
                Try
                    '如果不这样写，解析XML时程序会报错－“没有数据被转换为XML ”
                    Dim w As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                    ' This writer is not in a Using block, so the Close at the end is what flushes
                    ' it and releases the file.
                    w.WriteStartDocument()
                    w.Formatting = System.Xml.Formatting.Indented
                    w.WriteStartElement("NewDataSet") '写入XML关键字
                    ' Placeholder child so that NewDataSet is not empty.
                    w.WriteStartElement("Table0")
                    ' Table0 has no content, so it is closed as a self-closing tag.
                    w.WriteEndElement()
                    ' Closes NewDataSet with an explicit end tag. The whole document is a
                    ' NewDataSet element holding one empty Table0.
                    w.WriteFullEndElement()
                    w.WriteEndDocument()
                    ' Flushes the document to disk and frees GPS.xml so the next handler can open
                    ' the same path for writing.
                    w.Close()
                Catch ex As Exception
                    Me.Cursor = System.Windows.Input.Cursors.Arrow
                    '弹出异常
                    MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
                End Try
            End If
            ' Reached on both branches, because the inner Catch blocks above report errors without
            ' leaving the method.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            '只有在窗口加载之后,窗口才具有Self.Left以及Self.Top属性,而且此属性值是相对于屏幕的,
            '但是不知道为什么，窗口还未加载，窗口的个屏幕位置都是0  解决办法如下
            Me.Show() '显示
        Catch ex As Exception
            ' Catches failures outside the XML blocks, such as an exception thrown by EXE_SQL_CAL
            ' or by reading Tables(0) of its result.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            '弹出异常
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            ' The window was hidden at the start, so it is shown here on the error path too.
            Me.Show()
        End Try
    End Sub


    ''' <summary>
    ''' Runs the search chosen by the ticked boxes. CheckBox3 filters District by TextBox3,
    ''' CheckBox4 filters ItemName by TextBox1, and CheckBox5 filters TestResult by ComboBox2. Only
    ''' the five combinations tested below do anything. Ticking none, all three, or CheckBox3 with
    ''' CheckBox4 leaves the grid, labels and GPS.xml unchanged. The tests exclude each other, so at
    ''' most one block runs per click.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Dim i As Integer
        '根据区域查询
        If CheckBox3.IsChecked = True And CheckBox4.IsChecked = False And CheckBox5.IsChecked = False Then
            ' District only. An IsChecked of Nothing makes the comparison Nothing, which If treats
            ' as False, so an indeterminate box matches no block.
            Try
                ' Replace doubles each single quote so the typed text stays inside the quoted LIKE
                ' pattern; for example, a'b becomes '%a''b%'. The % on both sides matches the text
                ' anywhere in District, and an empty box matches every non-null District. The
                ' license condition and notcontain then narrow the rows further.
                ds1 = the_svc.EXE_SQL_CAL("", "select ItemName,ItemDescribe,ConstructionUnit,ConstructUnit,District,SiteGPS_E,SiteGPS_N,SiteAddress,TestResult,GPSTag,FJ_number,LastRecheckDate,ConstructionUnitPerson,ConstructionUnitPerson_TEL,ConstructionUnitPerson_TEL1 from View_FLYSJC_BasicInformation where District like '%" & Replace(TextBox3.Text, "'", "''") & "%' and LicenseNumber='" & LicenseNumber & "'" & notcontain + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ds2 = the_svc.EXE_SQL_CAL("", "select ItemName,ItemDescribe,ConstructionUnit,ConstructUnit,District,SiteGPS_E,SiteGPS_N,SiteAddress,TestResult,GPSTag,FJ_number,LastRecheckDate,ConstructionUnitPerson,ConstructionUnitPerson_TEL,ConstructionUnitPerson_TEL1 from View_FLYSJC_BasicInformation and LicenseNumber='" & LicenseNumber & "'" & Maps_Filter + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ' dt again points at the filtered table that the writer below reads.
                dt = ds1.Tables(0)
                ' With no matching rows, GPS.xml and the browser are left as they were. The page
                ' then keeps the previous search's data while the grid below shows the empty
                ' result.
                If ds1.Tables(0).Rows.Count <> 0 Then
                    ' Same writer sequence as in Window_Loaded. A failure is reported in a message
                    ' box, and the grid is still rebound afterwards.
                    Try
                        '如果不这样写，解析XML时程序会报错－“没有数据被转换为XML ”
                        Using w As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        w.WriteStartDocument()
                        w.Formatting = System.Xml.Formatting.Indented
                        w.WriteStartElement("NewDataSet") '写入XML关键字
                        For i = 0 To dt.Rows.Count - 1
                            ' Rows from the District search are written as Table1, the same
                            ' element name used at load time.
                            w.WriteStartElement("Table1")
                            w.WriteElementString("ItemName", dt.Rows(i)("ItemName")) '写入表的元素名
                            w.WriteElementString("ItemDescribe", dt.Rows(i)("ItemDescribe")) '写入表的元素名
                            w.WriteElementString("ConstructionUnit", dt.Rows(i)("ConstructionUnit")) '写入表的元素名
                            w.WriteElementString("ConstructUnit", dt.Rows(i)("ConstructUnit")) '写入表的元素名
                            w.WriteElementString("District", dt.Rows(i)("District")) '写入表的元素名
                            w.WriteElementString("SiteGPS_E", dt.Rows(i)("SiteGPS_E")) '写入表的元素名
                            w.WriteElementString("SiteGPS_N", dt.Rows(i)("SiteGPS_N")) '写入表的元素名
                            w.WriteElementString("SiteAddress", dt.Rows(i)("SiteAddress")) '写入表的元素名
                            w.WriteElementString("TestResult", dt.Rows(i)("TestResult")) '写入表的元素名
                            w.WriteElementString("GPSTag", dt.Rows(i)("GPSTag")) '写入表的元素名
                            w.WriteElementString("FJ_number", dt.Rows(i)("FJ_number")) '写入表的元素名
                            w.WriteElementString("LastRecheckDate", dt.Rows(i)("LastRecheckDate")) '写入表的元素名
                            w.WriteElementString("ConstructionUnitPerson", dt.Rows(i)("ConstructionUnitPerson")) '写入表的元素名
                            w.WriteElementString("ConstructionUnitPerson_TEL", dt.Rows(i)("ConstructionUnitPerson_TEL")) '写入表的元素名
                            w.WriteElementString("ConstructionUnitPerson_TEL1", dt.Rows(i)("ConstructionUnitPerson_TEL1")) '写入表的元素名
                            w.WriteEndElement()
                        Next
                        w.WriteEndElement()
                        w.WriteEndDocument()
                        w.Close()
                        End Using
                    Catch ex As Exception
                        Me.Cursor = System.Windows.Input.Cursors.Arrow
                        '弹出异常
                        MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
                    End Try

                    ' Reloads the page that Window_Loaded navigated to. This happens only after
                    ' the Using block has closed the new GPS.xml.
                    WebBrowser1.Refresh() '刷新
                End If
                View_FLYSJC_BasicInformationDataGrid.ItemsSource = ds1.Tables("Table1").DefaultView
                Label3.Content = ds1.Tables("Table1").Rows.Count '记录条数 
                ' Label12 comes from ds2, the query without notcontain.
                Label12.Content = ds2.Tables(0).Rows.Count '记录条数 


            Catch ex As Exception
                ' Any exception in this block reaches this catch-all, whether it comes from the
                ' service, a table lookup or the grid binding. It is reported with this one fixed
                ' message, not the exception text.
                MsgBox("无符合此查询条件单位")
            End Try
        End If
        '根据项目名称查询
        If CheckBox3.IsChecked = False And CheckBox4.IsChecked = True And CheckBox5.IsChecked = False Then
            ' ItemName only. The pattern is built from TextBox1 the same way the District pattern
            ' is built from TextBox3.
            Try
                ' Single quotes in TextBox1 are doubled before the text goes between the % signs.
                ' The license condition, notcontain and global_sql then follow in the same order
                ' as in every other search.
                ds1 = the_svc.EXE_SQL_CAL("", "select ItemName,ItemDescribe,ConstructionUnit,ConstructUnit,District,SiteGPS_E,SiteGPS_N,SiteAddress,TestResult,GPSTag,FJ_number,LastRecheckDate,ConstructionUnitPerson,ConstructionUnitPerson_TEL,ConstructionUnitPerson_TEL1 from View_FLYSJC_BasicInformation where ItemName like '%" & Replace(TextBox1.Text, "'", "''") & "%' and LicenseNumber='" & LicenseNumber & "'" & notcontain + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ' Same conditions as the ds1 query minus notcontain. It feeds only Label12.
                ds2 = the_svc.EXE_SQL_CAL("", "select ItemName,ItemDescribe,ConstructionUnit,ConstructUnit,District,SiteGPS_E,SiteGPS_N,SiteAddress,TestResult,GPSTag,FJ_number,LastRecheckDate,ConstructionUnitPerson,ConstructionUnitPerson_TEL,ConstructionUnitPerson_TEL1 from View_FLYSJC_BasicInformation where ItemName like '%" & Replace(TextBox1.Text, "'", "''") & "%' and LicenseNumber='" & LicenseNumber & "'" + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                dt = ds1.Tables(0)
                ' As in the District search, an empty result leaves GPS.xml and the browser
                ' untouched.
                If ds1.Tables(0).Rows.Count <> 0 Then
                    Try
                        '如果不这样写，解析XML时程序会报错－“没有数据被转换为XML ”
                        Using w As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        w.WriteStartDocument()
                        w.Formatting = System.Xml.Formatting.Indented
                        w.WriteStartElement("NewDataSet") '写入XML关键字
                        For i = 0 To dt.Rows.Count - 1
                            ' Table1 again, matching the District search and the load-time file.
                            w.WriteStartElement("Table1")
                            w.WriteElementString("ItemName", dt.Rows(i)("ItemName")) '写入表的元素名
                            w.WriteElementString("ItemDescribe", dt.Rows(i)("ItemDescribe")) '写入表的元素名
                            w.WriteElementString("ConstructionUnit", dt.Rows(i)("ConstructionUnit")) '写入表的元素名
                            w.WriteElementString("ConstructUnit", dt.Rows(i)("ConstructUnit")) '写入表的元素名
                            w.WriteElementString("District", dt.Rows(i)("District")) '写入表的元素名
                            w.WriteElementString("SiteGPS_E", dt.Rows(i)("SiteGPS_E")) '写入表的元素名
                            w.WriteElementString("SiteGPS_N", dt.Rows(i)("SiteGPS_N")) '写入表的元素名
                            w.WriteElementString("SiteAddress", dt.Rows(i)("SiteAddress")) '写入表的元素名
                            w.WriteElementString("TestResult", dt.Rows(i)("TestResult")) '写入表的元素名
                            w.WriteElementString("GPSTag", dt.Rows(i)("GPSTag")) '写入表的元素名
                            w.WriteElementString("FJ_number", dt.Rows(i)("FJ_number")) '写入表的元素名
                            w.WriteElementString("LastRecheckDate", dt.Rows(i)("LastRecheckDate")) '写入表的元素名
                            w.WriteElementString("ConstructionUnitPerson", dt.Rows(i)("ConstructionUnitPerson")) '写入表的元素名
                            w.WriteElementString("ConstructionUnitPerson_TEL", dt.Rows(i)("ConstructionUnitPerson_TEL")) '写入表的元素名
                            w.WriteElementString("ConstructionUnitPerson_TEL1", dt.Rows(i)("ConstructionUnitPerson_TEL1")) '写入表的元素名
                            w.WriteEndElement()
                        Next
                        w.WriteEndElement()
                        w.WriteEndDocument()
                        w.Close()
                        End Using
                    Catch ex As Exception
                        Me.Cursor = System.Windows.Input.Cursors.Arrow
                        '弹出异常
                        MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
                    End Try

                    ' The refresh comes after the file is closed, so the reload reads the finished
                    ' file.
                    WebBrowser1.Refresh() '刷新
                End If
                View_FLYSJC_BasicInformationDataGrid.ItemsSource = ds1.Tables("Table1").DefaultView
                ' Label3 reads ds1.Tables(0), the same table the XML was written from.
                Label3.Content = ds1.Tables(0).Rows.Count '记录条数
                Label12.Content = ds2.Tables(0).Rows.Count '记录条数 


            Catch ex As Exception
                ' Same fixed message as the other search blocks, whatever the exception was.
                MsgBox("无符合此查询条件单位")
            End Try
        End If
        '根据检测结果查询
        If CheckBox3.IsChecked = False And CheckBox4.IsChecked = False And CheckBox5.IsChecked = True Then
            ' TestResult only. It is matched against whatever text ComboBox2 currently shows,
            ' whether typed or picked from the list.
            Try
                ' The combo text is wrapped in %, so a shorter text matches every TestResult that
                ' contains it. Single quotes are doubled first, as in the text box searches.
                ds1 = the_svc.EXE_SQL_CAL("", "select ItemName,ItemDescribe,ConstructionUnit,ConstructUnit,District,SiteGPS_E,SiteGPS_N,SiteAddress,TestResult,GPSTag,FJ_number,LastRecheckDate,ConstructionUnitPerson,ConstructionUnitPerson_TEL,ConstructionUnitPerson_TEL1 from View_FLYSJC_BasicInformation where TestResult like '%" & Replace(ComboBox2.Text, "'", "''") & "%' and LicenseNumber='" & LicenseNumber & "'" & notcontain + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ds2 = the_svc.EXE_SQL_CAL("", "select ItemName,ItemDescribe,ConstructionUnit,ConstructUnit,District,SiteGPS_E,SiteGPS_N,SiteAddress,TestResult,GPSTag,FJ_number,LastRecheckDate,ConstructionUnitPerson,ConstructionUnitPerson_TEL,ConstructionUnitPerson_TEL1 from View_FLYSJC_BasicInformation where TestResult like '%" & Replace(ComboBox2.Text, "'", "''") & "%' and LicenseNumber='" & LicenseNumber & "'" + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                dt = ds1.Tables(0)
                ' An empty result leaves the previous GPS.xml and the page as they were.
                If ds1.Tables(0).Rows.Count <> 0 Then
                    Try
                        '如果不这样写，解析XML时程序会报错－“没有数据被转换为XML ”
                        Using w As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        w.WriteStartDocument()
                        w.Formatting = System.Xml.Formatting.Indented
                        w.WriteStartElement("NewDataSet") '写入XML关键字
                        For i = 0 To dt.Rows.Count - 1
                            ' Rows from searches that include TestResult are written as Table2
                            ' elements instead of Table1.
                            w.WriteStartElement("Table2")
                            w.WriteElementString("ItemName", dt.Rows(i)("ItemName")) '写入表的元素名
                            w.WriteElementString("ItemDescribe", dt.Rows(i)("ItemDescribe")) '写入表的元素名
                            w.WriteElementString("ConstructionUnit", dt.Rows(i)("ConstructionUnit")) '写入表的元素名
                            w.WriteElementString("ConstructUnit", dt.Rows(i)("ConstructUnit")) '写入表的元素名
                            w.WriteElementString("District", dt.Rows(i)("District")) '写入表的元素名
                            w.WriteElementString("SiteGPS_E", dt.Rows(i)("SiteGPS_E")) '写入表的元素名
                            w.WriteElementString("SiteGPS_N", dt.Rows(i)("SiteGPS_N")) '写入表的元素名
                            w.WriteElementString("SiteAddress", dt.Rows(i)("SiteAddress")) '写入表的元素名
                            w.WriteElementString("TestResult", dt.Rows(i)("TestResult")) '写入表的元素名
                            w.WriteElementString("GPSTag", dt.Rows(i)("GPSTag")) '写入表的元素名
                            w.WriteElementString("FJ_number", dt.Rows(i)("FJ_number")) '写入表的元素名
                            w.WriteElementString("LastRecheckDate", dt.Rows(i)("LastRecheckDate")) '写入表的元素名
                            w.WriteElementString("ConstructionUnitPerson", dt.Rows(i)("ConstructionUnitPerson")) '写入表的元素名
                            w.WriteElementString("ConstructionUnitPerson_TEL", dt.Rows(i)("ConstructionUnitPerson_TEL")) '写入表的元素名
                            w.WriteElementString("ConstructionUnitPerson_TEL1", dt.Rows(i)("ConstructionUnitPerson_TEL1")) '写入表的元素名
                            w.WriteEndElement()
                        Next
                        w.WriteEndElement()
                        w.WriteEndDocument()
                        w.Close()
                        End Using
                    Catch ex As Exception
                        Me.Cursor = System.Windows.Input.Cursors.Arrow
                        '弹出异常
                        MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
                    End Try

                    ' Reloads the page after the Table2 file has been closed.
                    WebBrowser1.Refresh() '刷新
                End If
                ' The grid and both labels are updated even if writing the file failed, because
                ' the inner Catch does not leave the block.
                View_FLYSJC_BasicInformationDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                Label3.Content = ds1.Tables(0).Rows.Count '记录条数
                Label12.Content = ds2.Tables(0).Rows.Count '记录条数 
            Catch ex As Exception
                ' Service or lookup failures in the TestResult search end here with the fixed
                ' message.
                MsgBox("无符合此查询条件单位")
            End Try
        End If
        '根据区域和检测结果一起查询
        If CheckBox3.IsChecked = True And CheckBox4.IsChecked = False And CheckBox5.IsChecked = True Then
            ' District together with TestResult. Both LIKE patterns are joined with AND, so a row
            ' must match both texts.
            Try
                ' Example: TextBox3 "X" and ComboBox2 "Y" give District like '%X%' and TestResult
                ' like '%Y%', followed by the license condition, notcontain and global_sql.
                ds1 = the_svc.EXE_SQL_CAL("", "select ItemName,ItemDescribe,ConstructionUnit,ConstructUnit,District,SiteGPS_E,SiteGPS_N,SiteAddress,TestResult,GPSTag,FJ_number,LastRecheckDate,ConstructionUnitPerson,ConstructionUnitPerson_TEL,ConstructionUnitPerson_TEL1 from View_FLYSJC_BasicInformation where District like '%" & Replace(TextBox3.Text, "'", "''") & "%' and TestResult like '%" & Replace(ComboBox2.Text, "'", "''") & "%' and LicenseNumber='" & LicenseNumber & "'" & notcontain + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ds2 = the_svc.EXE_SQL_CAL("", "select ItemName,ItemDescribe,ConstructionUnit,ConstructUnit,District,SiteGPS_E,SiteGPS_N,SiteAddress,TestResult,GPSTag,FJ_number,LastRecheckDate,ConstructionUnitPerson,ConstructionUnitPerson_TEL,ConstructionUnitPerson_TEL1 from View_FLYSJC_BasicInformation where District like '%" & Replace(TextBox3.Text, "'", "''") & "%' and TestResult like '%" & Replace(ComboBox2.Text, "'", "''") & "%' and LicenseNumber='" & LicenseNumber & "'" + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                dt = ds1.Tables(0)
                ' Unlike the single-field searches, this combination handles an empty result
                ' explicitly, in the ElseIf branch below.
                If ds1.Tables(0).Rows.Count <> 0 Then
                    Try
                        '如果不这样写，解析XML时程序会报错－“没有数据被转换为XML ”
                        Using w As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        w.WriteStartDocument()
                        w.Formatting = System.Xml.Formatting.Indented
                        w.WriteStartElement("NewDataSet") '写入XML关键字
                        For i = 0 To dt.Rows.Count - 1
                            ' Table2, as in the TestResult-only search.
                            w.WriteStartElement("Table2")
                            w.WriteElementString("ItemName", dt.Rows(i)("ItemName")) '写入表的元素名
                            w.WriteElementString("ItemDescribe", dt.Rows(i)("ItemDescribe")) '写入表的元素名
                            w.WriteElementString("ConstructionUnit", dt.Rows(i)("ConstructionUnit")) '写入表的元素名
                            w.WriteElementString("ConstructUnit", dt.Rows(i)("ConstructUnit")) '写入表的元素名
                            w.WriteElementString("District", dt.Rows(i)("District")) '写入表的元素名
                            w.WriteElementString("SiteGPS_E", dt.Rows(i)("SiteGPS_E")) '写入表的元素名
                            w.WriteElementString("SiteGPS_N", dt.Rows(i)("SiteGPS_N")) '写入表的元素名
                            w.WriteElementString("SiteAddress", dt.Rows(i)("SiteAddress")) '写入表的元素名
                            w.WriteElementString("TestResult", dt.Rows(i)("TestResult")) '写入表的元素名
                            w.WriteElementString("GPSTag", dt.Rows(i)("GPSTag")) '写入表的元素名
                            w.WriteElementString("FJ_number", dt.Rows(i)("FJ_number")) '写入表的元素名
                            w.WriteElementString("LastRecheckDate", dt.Rows(i)("LastRecheckDate")) '写入表的元素名
                            w.WriteElementString("ConstructionUnitPerson", dt.Rows(i)("ConstructionUnitPerson")) '写入表的元素名
                            w.WriteElementString("ConstructionUnitPerson_TEL", dt.Rows(i)("ConstructionUnitPerson_TEL")) '写入表的元素名
                            w.WriteElementString("ConstructionUnitPerson_TEL1", dt.Rows(i)("ConstructionUnitPerson_TEL1")) '写入表的元素名
                            w.WriteEndElement()
                        Next
                        w.WriteEndElement()
                        w.WriteEndDocument()
                        w.Close()
                        End Using
                    Catch ex As Exception
                        Me.Cursor = System.Windows.Input.Cursors.Arrow
                        '弹出异常
                        MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
                    End Try

                    WebBrowser1.Refresh() '刷新
                ElseIf ds1.Tables(0).Rows.Count = 0 Then
                    ' Empty result: the file is replaced by the placeholder document. This way it
                    ' no longer holds the previous search's rows when the page is refreshed.
                    Try
                        '如果不这样写，解析XML时程序会报错－“没有数据被转换为XML ”
                        Dim w As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        w.WriteStartDocument()
                        w.Formatting = System.Xml.Formatting.Indented
                        w.WriteStartElement("NewDataSet") '写入XML关键字
                        ' Same empty Table0 placeholder that Window_Loaded writes in its no-filter
                        ' branch.
                        w.WriteStartElement("Table0")
                        w.WriteEndElement()
                        w.WriteFullEndElement()
                        w.WriteEndDocument()
                        ' This writer is not in a Using block, so this Close is the only place the
                        ' file is released.
                        w.Close()
                    Catch ex As Exception
                        Me.Cursor = System.Windows.Input.Cursors.Arrow
                        '弹出异常
                        MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
                    End Try
                    ' The refresh runs even with no rows, so the page is reloaded against the
                    ' placeholder file.
                    WebBrowser1.Refresh() '刷新
                End If
                ' Binding the view even when it is empty clears the grid on no match.
                View_FLYSJC_BasicInformationDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                Label3.Content = ds1.Tables(0).Rows.Count '记录条数
                Label12.Content = ds2.Tables(0).Rows.Count '记录条数 
            Catch ex As Exception
                MsgBox("无符合此查询条件单位")
            End Try
        End If
        '根据项目名称和检测结果一起查询
        If CheckBox3.IsChecked = False And CheckBox4.IsChecked = True And CheckBox5.IsChecked = True Then
            ' ItemName together with TestResult, with both patterns joined by AND.
            Try
                ' Both TextBox1 and ComboBox2 go through Replace before being placed into their
                ' LIKE patterns.
                ds1 = the_svc.EXE_SQL_CAL("", "select ItemName,ItemDescribe,ConstructionUnit,ConstructUnit,District,SiteGPS_E,SiteGPS_N,SiteAddress,TestResult,GPSTag,FJ_number,LastRecheckDate,ConstructionUnitPerson,ConstructionUnitPerson_TEL,ConstructionUnitPerson_TEL1 from View_FLYSJC_BasicInformation where ItemName like '%" & Replace(TextBox1.Text, "'", "''") & "%' and TestResult like '%" & Replace(ComboBox2.Text, "'", "''") & "%' and LicenseNumber='" & LicenseNumber & "'" & notcontain + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ds2 = the_svc.EXE_SQL_CAL("", "select ItemName,ItemDescribe,ConstructionUnit,ConstructUnit,District,SiteGPS_E,SiteGPS_N,SiteAddress,TestResult,GPSTag,FJ_number,LastRecheckDate,ConstructionUnitPerson,ConstructionUnitPerson_TEL,ConstructionUnitPerson_TEL1 from View_FLYSJC_BasicInformation where ItemName like '%" & Replace(TextBox1.Text, "'", "''") & "%' and TestResult like '%" & Replace(ComboBox2.Text, "'", "''") & "%' and LicenseNumber='" & LicenseNumber & "'" + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                dt = ds1.Tables(0)
                ' Matching rows are written as Table2. An empty result gets the placeholder file
                ' in the ElseIf branch instead.
                If ds1.Tables(0).Rows.Count <> 0 Then
                    Try
                        '如果不这样写，解析XML时程序会报错－“没有数据被转换为XML ”
                        Using w As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        w.WriteStartDocument()
                        w.Formatting = System.Xml.Formatting.Indented
                        w.WriteStartElement("NewDataSet") '写入XML关键字
                        For i = 0 To dt.Rows.Count - 1
                            ' Table2, shared by every Button1_Click search that includes
                            ' TestResult.
                            w.WriteStartElement("Table2")
                            w.WriteElementString("ItemName", dt.Rows(i)("ItemName")) '写入表的元素名
                            w.WriteElementString("ItemDescribe", dt.Rows(i)("ItemDescribe")) '写入表的元素名
                            w.WriteElementString("ConstructionUnit", dt.Rows(i)("ConstructionUnit")) '写入表的元素名
                            w.WriteElementString("ConstructUnit", dt.Rows(i)("ConstructUnit")) '写入表的元素名
                            w.WriteElementString("District", dt.Rows(i)("District")) '写入表的元素名
                            w.WriteElementString("SiteGPS_E", dt.Rows(i)("SiteGPS_E")) '写入表的元素名
                            w.WriteElementString("SiteGPS_N", dt.Rows(i)("SiteGPS_N")) '写入表的元素名
                            w.WriteElementString("SiteAddress", dt.Rows(i)("SiteAddress")) '写入表的元素名
                            w.WriteElementString("TestResult", dt.Rows(i)("TestResult")) '写入表的元素名
                            w.WriteElementString("GPSTag", dt.Rows(i)("GPSTag")) '写入表的元素名
                            w.WriteElementString("FJ_number", dt.Rows(i)("FJ_number")) '写入表的元素名
                            w.WriteElementString("LastRecheckDate", dt.Rows(i)("LastRecheckDate")) '写入表的元素名
                            w.WriteElementString("ConstructionUnitPerson", dt.Rows(i)("ConstructionUnitPerson")) '写入表的元素名
                            w.WriteElementString("ConstructionUnitPerson_TEL", dt.Rows(i)("ConstructionUnitPerson_TEL")) '写入表的元素名
                            w.WriteElementString("ConstructionUnitPerson_TEL1", dt.Rows(i)("ConstructionUnitPerson_TEL1")) '写入表的元素名
                            w.WriteEndElement()
                        Next
                        w.WriteEndElement()
                        w.WriteEndDocument()
                        w.Close()
                        End Using
                    Catch ex As Exception
                        Me.Cursor = System.Windows.Input.Cursors.Arrow
                        '弹出异常
                        MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
                    End Try

                    WebBrowser1.Refresh() '刷新
                ElseIf ds1.Tables(0).Rows.Count = 0 Then
                    ' Same placeholder path as the District-with-TestResult search.
                    Try
                        '如果不这样写，解析XML时程序会报错－“没有数据被转换为XML ”
                        Dim w As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        w.WriteStartDocument()
                        w.Formatting = System.Xml.Formatting.Indented
                        w.WriteStartElement("NewDataSet") '写入XML关键字
                        w.WriteStartElement("Table0")
                        w.WriteEndElement()
                        w.WriteFullEndElement()
                        w.WriteEndDocument()
                        w.Close()
                    Catch ex As Exception
                        Me.Cursor = System.Windows.Input.Cursors.Arrow
                        '弹出异常
                        MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
                    End Try
                    ' Reloads the page against the placeholder file.
                    WebBrowser1.Refresh() '刷新
                End If
                ' Binding the possibly empty view clears the grid when nothing matches.
                View_FLYSJC_BasicInformationDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                Label3.Content = ds1.Tables(0).Rows.Count '记录条数 
                Label12.Content = ds2.Tables(0).Rows.Count '记录条数 
            Catch ex As Exception
                ' Failures in this combination also end with the fixed no-match message.
                MsgBox("无符合此查询条件单位")
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Repeats the search for the ticked combination, then sets GPSTag to False in ds1 on every row
    ''' whose SiteGPS_E and SiteGPS_N equal those of the double-clicked row. It writes all rows to
    ''' GPS.xml as Table3 elements and then refreshes the page. The changed GPSTag exists only in
    ''' ds1 and in the file; nothing in this handler passes ds1 back to the service. It handles the
    ''' same five combinations as Button1_Click, and other tick patterns do nothing.
    ''' </summary>
    Private Sub View_FLYSJC_BasicInformationDataGrid_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles View_FLYSJC_BasicInformationDataGrid.MouseDoubleClick
        Dim i As Integer
        ' District only. The queries run again here instead of reusing the earlier ds1, so GPSTag
        ' starts from the service's values on every double-click. Only the most recently clicked
        ' position ends up marked.
        If CheckBox3.IsChecked = True And CheckBox4.IsChecked = False And CheckBox5.IsChecked = False Then
            Try
                ds1 = the_svc.EXE_SQL_CAL("", "select ItemName,ItemDescribe,ConstructionUnit,ConstructUnit,District,SiteGPS_E,SiteGPS_N,SiteAddress,TestResult,GPSTag,FJ_number,LastRecheckDate,ConstructionUnitPerson,ConstructionUnitPerson_TEL,ConstructionUnitPerson_TEL1 from View_FLYSJC_BasicInformation where District like '%" & Replace(TextBox3.Text, "'", "''") & "%' and LicenseNumber='" & LicenseNumber & "'" & notcontain + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ' Count-only query without notcontain, as in Button1_Click.
                ds2 = the_svc.EXE_SQL_CAL("", "select ItemName,ItemDescribe,ConstructionUnit,ConstructUnit,District,SiteGPS_E,SiteGPS_N,SiteAddress,TestResult,GPSTag,FJ_number,LastRecheckDate,ConstructionUnitPerson,ConstructionUnitPerson_TEL,ConstructionUnitPerson_TEL1 from View_FLYSJC_BasicInformation where District like '%" & Replace(TextBox3.Text, "'", "''") & "%' and LicenseNumber='" & LicenseNumber & "'" & global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                dt = ds1.Tables(0)
                ' Matching is by coordinates, not by row identity. SelectedItem still belongs to
                ' the previous grid binding, and every new ds1 row with the same SiteGPS_E and
                ' SiteGPS_N is marked. Example: if two projects share one site position,
                ' double-clicking either one marks both.
                For i = 0 To dt.Rows.Count - 1
                    ' With nothing selected, SelectedItem is Nothing, the lookup throws, and the
                    ' outer Catch shows the no-match message. The grid values are turned into
                    ' strings with ToString before they are compared with the ds1 cells.
                    If dt.Rows(i)("SiteGPS_E") = View_FLYSJC_BasicInformationDataGrid.SelectedItem("SiteGPS_E").ToString And dt.Rows(i)("SiteGPS_N") = View_FLYSJC_BasicInformationDataGrid.SelectedItem("SiteGPS_N").ToString Then
                        '现在到点
                        dt.Rows(i)("GPSTag") = False '将这个点的GPSTag改为False
                    End If
                Next
                ' Unlike Button1_Click's single-field searches, the file is written here even when
                ' dt is empty. That case gives an empty NewDataSet.
                Try
                    '如果不这样写，解析XML时程序会报错－“没有数据被转换为XML ”
                    Using w As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                    w.WriteStartDocument()
                    w.Formatting = System.Xml.Formatting.Indented
                    w.WriteStartElement("NewDataSet") '写入XML关键字
                    For i = 0 To dt.Rows.Count - 1
                        ' Table3 is the element name used by the double-click handler, whose rows
                        ' carry the GPSTag change.
                        w.WriteStartElement("Table3")
                        w.WriteElementString("ItemName", dt.Rows(i)("ItemName")) '写入表的元素名
                        w.WriteElementString("ItemDescribe", dt.Rows(i)("ItemDescribe")) '写入表的元素名
                        w.WriteElementString("ConstructionUnit", dt.Rows(i)("ConstructionUnit")) '写入表的元素名
                        w.WriteElementString("ConstructUnit", dt.Rows(i)("ConstructUnit")) '写入表的元素名
                        w.WriteElementString("District", dt.Rows(i)("District")) '写入表的元素名
                        w.WriteElementString("SiteGPS_E", dt.Rows(i)("SiteGPS_E")) '写入表的元素名
                        w.WriteElementString("SiteGPS_N", dt.Rows(i)("SiteGPS_N")) '写入表的元素名
                        w.WriteElementString("SiteAddress", dt.Rows(i)("SiteAddress")) '写入表的元素名
                        w.WriteElementString("TestResult", dt.Rows(i)("TestResult")) '写入表的元素名
                        ' For the marked rows this writes the False set above. All other rows keep
                        ' the value the service returned.
                        w.WriteElementString("GPSTag", dt.Rows(i)("GPSTag")) '写入表的元素名
                        w.WriteElementString("FJ_number", dt.Rows(i)("FJ_number")) '写入表的元素名
                        w.WriteElementString("LastRecheckDate", dt.Rows(i)("LastRecheckDate")) '写入表的元素名
                        w.WriteElementString("ConstructionUnitPerson", dt.Rows(i)("ConstructionUnitPerson")) '写入表的元素名
                        w.WriteElementString("ConstructionUnitPerson_TEL", dt.Rows(i)("ConstructionUnitPerson_TEL")) '写入表的元素名
                        w.WriteElementString("ConstructionUnitPerson_TEL1", dt.Rows(i)("ConstructionUnitPerson_TEL1")) '写入表的元素名
                        w.WriteEndElement()
                    Next
                    w.WriteEndElement()
                    w.WriteEndDocument()
                    w.Close()
                    End Using
                Catch ex As Exception
                    Me.Cursor = System.Windows.Input.Cursors.Arrow
                    '弹出异常
                    MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
                End Try

                ' The refresh runs whether or not the write above succeeded.
                WebBrowser1.Refresh() '刷新
                ' Rebinding gives the grid a new view over ds1, which now holds the marked GPSTag
                ' values.
                View_FLYSJC_BasicInformationDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                Label3.Content = ds1.Tables(0).Rows.Count '记录条数 
                Label12.Content = ds2.Tables(0).Rows.Count '记录条数
            Catch ex As Exception
                ' A failed coordinate lookup, such as a double-click with no row selected, also
                ' ends with this fixed message.
                MsgBox("无符合此查询条件单位")
            End Try
        End If
        ' ItemName only, with the same requery, mark and write steps as the District block.
        If CheckBox3.IsChecked = False And CheckBox4.IsChecked = True And CheckBox5.IsChecked = False Then
            Try
                ' Same LIKE pattern on TextBox1 as Button1_Click's ItemName search. That keeps the
                ' re-run on the rows the grid showed, provided the text box has not been edited
                ' since.
                ds1 = the_svc.EXE_SQL_CAL("", "select ItemName,ItemDescribe,ConstructionUnit,ConstructUnit,District,SiteGPS_E,SiteGPS_N,SiteAddress,TestResult,GPSTag,FJ_number,LastRecheckDate,ConstructionUnitPerson,ConstructionUnitPerson_TEL,ConstructionUnitPerson_TEL1 from View_FLYSJC_BasicInformation where ItemName like '%" & Replace(TextBox1.Text, "'", "''") & "%' and LicenseNumber='" & LicenseNumber & "'" & notcontain + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ds2 = the_svc.EXE_SQL_CAL("", "select ItemName,ItemDescribe,ConstructionUnit,ConstructUnit,District,SiteGPS_E,SiteGPS_N,SiteAddress,TestResult,GPSTag,FJ_number,LastRecheckDate,ConstructionUnitPerson,ConstructionUnitPerson_TEL,ConstructionUnitPerson_TEL1 from View_FLYSJC_BasicInformation where ItemName like '%" & Replace(TextBox1.Text, "'", "''") & "%' and LicenseNumber='" & LicenseNumber & "'" + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                dt = ds1.Tables(0)
                ' Every row is checked, since several rows can share the clicked coordinates.
                For i = 0 To dt.Rows.Count - 1
                    If dt.Rows(i)("SiteGPS_E") = View_FLYSJC_BasicInformationDataGrid.SelectedItem("SiteGPS_E").ToString And dt.Rows(i)("SiteGPS_N") = View_FLYSJC_BasicInformationDataGrid.SelectedItem("SiteGPS_N").ToString Then
                        '现在到点
                        dt.Rows(i)("GPSTag") = False '将这个点的GPSTag改为False
                    End If
                Next
                ' Written even when the search returns no rows.
                Try
                    '如果不这样写，解析XML时程序会报错－“没有数据被转换为XML ”
                    Using w As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                    w.WriteStartDocument()
                    w.Formatting = System.Xml.Formatting.Indented
                    w.WriteStartElement("NewDataSet") '写入XML关键字
                    For i = 0 To dt.Rows.Count - 1
                        ' Table3, as in the other double-click blocks.
                        w.WriteStartElement("Table3")
                        w.WriteElementString("ItemName", dt.Rows(i)("ItemName")) '写入表的元素名
                        w.WriteElementString("ItemDescribe", dt.Rows(i)("ItemDescribe")) '写入表的元素名
                        w.WriteElementString("ConstructionUnit", dt.Rows(i)("ConstructionUnit")) '写入表的元素名
                        w.WriteElementString("ConstructUnit", dt.Rows(i)("ConstructUnit")) '写入表的元素名
                        w.WriteElementString("District", dt.Rows(i)("District")) '写入表的元素名
                        w.WriteElementString("SiteGPS_E", dt.Rows(i)("SiteGPS_E")) '写入表的元素名
                        w.WriteElementString("SiteGPS_N", dt.Rows(i)("SiteGPS_N")) '写入表的元素名
                        w.WriteElementString("SiteAddress", dt.Rows(i)("SiteAddress")) '写入表的元素名
                        w.WriteElementString("TestResult", dt.Rows(i)("TestResult")) '写入表的元素名
                        w.WriteElementString("GPSTag", dt.Rows(i)("GPSTag")) '写入表的元素名
                        w.WriteElementString("FJ_number", dt.Rows(i)("FJ_number")) '写入表的元素名
                        w.WriteElementString("LastRecheckDate", dt.Rows(i)("LastRecheckDate")) '写入表的元素名
                        w.WriteElementString("ConstructionUnitPerson", dt.Rows(i)("ConstructionUnitPerson")) '写入表的元素名
                        w.WriteElementString("ConstructionUnitPerson_TEL", dt.Rows(i)("ConstructionUnitPerson_TEL")) '写入表的元素名
                        w.WriteElementString("ConstructionUnitPerson_TEL1", dt.Rows(i)("ConstructionUnitPerson_TEL1")) '写入表的元素名
                        w.WriteEndElement()
                    Next
                    w.WriteEndElement()
                    w.WriteEndDocument()
                    w.Close()
                    End Using
                Catch ex As Exception
                    Me.Cursor = System.Windows.Input.Cursors.Arrow
                    '弹出异常
                    MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
                End Try

                ' Reloads the page once the Table3 file is closed.
                WebBrowser1.Refresh() '刷新
                View_FLYSJC_BasicInformationDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                Label3.Content = ds1.Tables(0).Rows.Count '记录条数
                Label12.Content = ds2.Tables(0).Rows.Count '记录条数
            Catch ex As Exception
                MsgBox("无符合此查询条件单位")
            End Try
        End If
        ' TestResult only, using the same requery, mark and write sequence.
        If CheckBox3.IsChecked = False And CheckBox4.IsChecked = False And CheckBox5.IsChecked = True Then
            Try
                ds1 = the_svc.EXE_SQL_CAL("", "select ItemName,ItemDescribe,ConstructionUnit,ConstructUnit,District,SiteGPS_E,SiteGPS_N,SiteAddress,TestResult,GPSTag,FJ_number,LastRecheckDate,ConstructionUnitPerson,ConstructionUnitPerson_TEL,ConstructionUnitPerson_TEL1 from View_FLYSJC_BasicInformation where TestResult like '%" & Replace(ComboBox2.Text, "'", "''") & "%' and LicenseNumber='" & LicenseNumber & "'" & notcontain + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ds2 = the_svc.EXE_SQL_CAL("", "select ItemName,ItemDescribe,ConstructionUnit,ConstructUnit,District,SiteGPS_E,SiteGPS_N,SiteAddress,TestResult,GPSTag,FJ_number,LastRecheckDate,ConstructionUnitPerson,ConstructionUnitPerson_TEL,ConstructionUnitPerson_TEL1 from View_FLYSJC_BasicInformation where TestResult like '%" & Replace(ComboBox2.Text, "'", "''") & "%' and LicenseNumber='" & LicenseNumber & "'" + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                dt = ds1.Tables(0)
                ' Coordinates are compared against the grid's selected row, exactly as in the
                ' District block.
                For i = 0 To dt.Rows.Count - 1
                    If dt.Rows(i)("SiteGPS_E") = View_FLYSJC_BasicInformationDataGrid.SelectedItem("SiteGPS_E").ToString And dt.Rows(i)("SiteGPS_N") = View_FLYSJC_BasicInformationDataGrid.SelectedItem("SiteGPS_N").ToString Then
                        '现在到点
                        dt.Rows(i)("GPSTag") = False '将这个点的GPSTag改为False
                    End If
                Next
                ' The file is rewritten regardless of the row count.
                Try
                    '如果不这样写，解析XML时程序会报错－“没有数据被转换为XML ”
                    Using w As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                    w.WriteStartDocument()
                    w.Formatting = System.Xml.Formatting.Indented
                    w.WriteStartElement("NewDataSet") '写入XML关键字
                    For i = 0 To dt.Rows.Count - 1
                        ' Table3 again.
                        w.WriteStartElement("Table3")
                        w.WriteElementString("ItemName", dt.Rows(i)("ItemName")) '写入表的元素名
                        w.WriteElementString("ItemDescribe", dt.Rows(i)("ItemDescribe")) '写入表的元素名
                        w.WriteElementString("ConstructionUnit", dt.Rows(i)("ConstructionUnit")) '写入表的元素名
                        w.WriteElementString("ConstructUnit", dt.Rows(i)("ConstructUnit")) '写入表的元素名
                        w.WriteElementString("District", dt.Rows(i)("District")) '写入表的元素名
                        w.WriteElementString("SiteGPS_E", dt.Rows(i)("SiteGPS_E")) '写入表的元素名
                        w.WriteElementString("SiteGPS_N", dt.Rows(i)("SiteGPS_N")) '写入表的元素名
                        w.WriteElementString("SiteAddress", dt.Rows(i)("SiteAddress")) '写入表的元素名
                        w.WriteElementString("TestResult", dt.Rows(i)("TestResult")) '写入表的元素名
                        w.WriteElementString("GPSTag", dt.Rows(i)("GPSTag")) '写入表的元素名
                        w.WriteElementString("FJ_number", dt.Rows(i)("FJ_number")) '写入表的元素名
                        w.WriteElementString("LastRecheckDate", dt.Rows(i)("LastRecheckDate")) '写入表的元素名
                        w.WriteElementString("ConstructionUnitPerson", dt.Rows(i)("ConstructionUnitPerson")) '写入表的元素名
                        w.WriteElementString("ConstructionUnitPerson_TEL", dt.Rows(i)("ConstructionUnitPerson_TEL")) '写入表的元素名
                        w.WriteElementString("ConstructionUnitPerson_TEL1", dt.Rows(i)("ConstructionUnitPerson_TEL1")) '写入表的元素名
                        w.WriteEndElement()
                    Next
                    w.WriteEndElement()
                    w.WriteEndDocument()
                    w.Close()
                    End Using
                Catch ex As Exception
                    Me.Cursor = System.Windows.Input.Cursors.Arrow
                    '弹出异常
                    MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
                End Try

                ' Reloads the page after the write, or after a reported write failure.
                WebBrowser1.Refresh() '刷新
                View_FLYSJC_BasicInformationDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                Label3.Content = ds1.Tables(0).Rows.Count '记录条数
                Label12.Content = ds2.Tables(0).Rows.Count '记录条数 
            Catch ex As Exception
                MsgBox("无符合此查询条件单位")
            End Try
        End If
        ' District with TestResult. Unlike the three single-field blocks above, this one checks
        ' for an empty result first.
        If CheckBox3.IsChecked = True And CheckBox4.IsChecked = False And CheckBox5.IsChecked = True Then
            Try
                ds1 = the_svc.EXE_SQL_CAL("", "select ItemName,ItemDescribe,ConstructionUnit,ConstructUnit,District,SiteGPS_E,SiteGPS_N,SiteAddress,TestResult,GPSTag,FJ_number,LastRecheckDate,ConstructionUnitPerson,ConstructionUnitPerson_TEL,ConstructionUnitPerson_TEL1 from View_FLYSJC_BasicInformation where District like '%" & Replace(TextBox3.Text, "'", "''") & "%' and TestResult like '%" & Replace(ComboBox2.Text, "'", "''") & "%' and LicenseNumber='" & LicenseNumber & "'" & notcontain + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ds2 = the_svc.EXE_SQL_CAL("", "select ItemName,ItemDescribe,ConstructionUnit,ConstructUnit,District,SiteGPS_E,SiteGPS_N,SiteAddress,TestResult,GPSTag,FJ_number,LastRecheckDate,ConstructionUnitPerson,ConstructionUnitPerson_TEL,ConstructionUnitPerson_TEL1 from View_FLYSJC_BasicInformation where District like '%" & Replace(TextBox3.Text, "'", "''") & "%' and TestResult like '%" & Replace(ComboBox2.Text, "'", "''") & "%' and LicenseNumber='" & LicenseNumber & "'" + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                dt = ds1.Tables(0)
                ' Marking and writing happen only when rows matched. Otherwise the ElseIf branch
                ' writes the Table0 placeholder.
                If ds1.Tables(0).Rows.Count <> 0 Then
                    ' Walks all rows, since more than one row can share the clicked coordinates.
                    For i = 0 To dt.Rows.Count - 1
                        If dt.Rows(i)("SiteGPS_E") = View_FLYSJC_BasicInformationDataGrid.SelectedItem("SiteGPS_E").ToString And dt.Rows(i)("SiteGPS_N") = View_FLYSJC_BasicInformationDataGrid.SelectedItem("SiteGPS_N").ToString Then
                            '现在到点
                            dt.Rows(i)("GPSTag") = False '将这个点的GPSTag改为False
                        End If
                    Next
                    ' Same using-block writer as in the other double-click branches.
                    Try
                        '如果不这样写，解析XML时程序会报错－“没有数据被转换为XML ”
                        Using w As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        w.WriteStartDocument()
                        w.Formatting = System.Xml.Formatting.Indented
                        w.WriteStartElement("NewDataSet") '写入XML关键字
                        For i = 0 To dt.Rows.Count - 1
                            ' Table3 for the marked result set.
                            w.WriteStartElement("Table3")
                            w.WriteElementString("ItemName", dt.Rows(i)("ItemName")) '写入表的元素名
                            w.WriteElementString("ItemDescribe", dt.Rows(i)("ItemDescribe")) '写入表的元素名
                            w.WriteElementString("ConstructionUnit", dt.Rows(i)("ConstructionUnit")) '写入表的元素名
                            w.WriteElementString("ConstructUnit", dt.Rows(i)("ConstructUnit")) '写入表的元素名
                            w.WriteElementString("District", dt.Rows(i)("District")) '写入表的元素名
                            w.WriteElementString("SiteGPS_E", dt.Rows(i)("SiteGPS_E")) '写入表的元素名
                            w.WriteElementString("SiteGPS_N", dt.Rows(i)("SiteGPS_N")) '写入表的元素名
                            w.WriteElementString("SiteAddress", dt.Rows(i)("SiteAddress")) '写入表的元素名
                            w.WriteElementString("TestResult", dt.Rows(i)("TestResult")) '写入表的元素名
                            w.WriteElementString("GPSTag", dt.Rows(i)("GPSTag")) '写入表的元素名
                            w.WriteElementString("FJ_number", dt.Rows(i)("FJ_number")) '写入表的元素名
                            w.WriteElementString("LastRecheckDate", dt.Rows(i)("LastRecheckDate")) '写入表的元素名
                            w.WriteElementString("ConstructionUnitPerson", dt.Rows(i)("ConstructionUnitPerson")) '写入表的元素名
                            w.WriteElementString("ConstructionUnitPerson_TEL", dt.Rows(i)("ConstructionUnitPerson_TEL")) '写入表的元素名
                            w.WriteElementString("ConstructionUnitPerson_TEL1", dt.Rows(i)("ConstructionUnitPerson_TEL1")) '写入表的元素名
                            w.WriteEndElement()
                        Next
                        w.WriteEndElement()
                        w.WriteEndDocument()
                        w.Close()
                        End Using
                    Catch ex As Exception
                        Me.Cursor = System.Windows.Input.Cursors.Arrow
                        '弹出异常
                        MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
                    End Try

                    ' Reload after the marked rows are written.
                    WebBrowser1.Refresh() '刷新
                ElseIf ds1.Tables(0).Rows.Count = 0 Then
                    ' No matches: the Table0 placeholder replaces the file, as in Button1_Click.
                    Try
                        '如果不这样写，解析XML时程序会报错－“没有数据被转换为XML ”
                        Dim w As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        w.WriteStartDocument()
                        w.Formatting = System.Xml.Formatting.Indented
                        w.WriteStartElement("NewDataSet") '写入XML关键字
                        ' Empty placeholder row inside NewDataSet.
                        w.WriteStartElement("Table0")
                        w.WriteEndElement()
                        w.WriteFullEndElement()
                        w.WriteEndDocument()
                        w.Close()
                    Catch ex As Exception
                        Me.Cursor = System.Windows.Input.Cursors.Arrow
                        '弹出异常
                        MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
                    End Try
                    ' Refresh against the placeholder file.
                    WebBrowser1.Refresh() '刷新
                End If

                ' The grid shows ds1, including the GPSTag changes made above.
                View_FLYSJC_BasicInformationDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                ' Label3 counts the filtered rows, the same rows written to the file when any
                ' matched.
                Label3.Content = ds1.Tables(0).Rows.Count
                Label12.Content = ds2.Tables(0).Rows.Count '记录条数
            Catch ex As Exception
                ' Any failure in this combination, including a missing selection, shows the fixed
                ' message.
                MsgBox("无符合此查询条件单位")
            End Try
        End If
        ' ItemName with TestResult, with the same structure as the previous block.
        If CheckBox3.IsChecked = False And CheckBox4.IsChecked = True And CheckBox5.IsChecked = True Then
            Try
                ' Both patterns are escaped and joined with AND before the license condition and
                ' notcontain.
                ds1 = the_svc.EXE_SQL_CAL("", "select ItemName,ItemDescribe,ConstructionUnit,ConstructUnit,District,SiteGPS_E,SiteGPS_N,SiteAddress,TestResult,GPSTag,FJ_number,LastRecheckDate,ConstructionUnitPerson,ConstructionUnitPerson_TEL,ConstructionUnitPerson_TEL1 from View_FLYSJC_BasicInformation where ItemName like '%" & Replace(TextBox1.Text, "'", "''") & "%' and TestResult like '%" & Replace(ComboBox2.Text, "'", "''") & "%' and LicenseNumber='" & LicenseNumber & "'" & notcontain + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ds2 = the_svc.EXE_SQL_CAL("", "select ItemName,ItemDescribe,ConstructionUnit,ConstructUnit,District,SiteGPS_E,SiteGPS_N,SiteAddress,TestResult,GPSTag,FJ_number,LastRecheckDate,ConstructionUnitPerson,ConstructionUnitPerson_TEL,ConstructionUnitPerson_TEL1 from View_FLYSJC_BasicInformation where ItemName like '%" & Replace(TextBox1.Text, "'", "''") & "%' and TestResult like '%" & Replace(ComboBox2.Text, "'", "''") & "%' and LicenseNumber='" & LicenseNumber & "'" + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                dt = ds1.Tables(0)
                ' The marking loop and the writer run only when the search returned rows.
                If ds1.Tables(0).Rows.Count <> 0 Then
                    For i = 0 To dt.Rows.Count - 1
                        ' Rows are marked by matching coordinates with the selected grid row,
                        ' compared after ToString.
                        If dt.Rows(i)("SiteGPS_E") = View_FLYSJC_BasicInformationDataGrid.SelectedItem("SiteGPS_E").ToString And dt.Rows(i)("SiteGPS_N") = View_FLYSJC_BasicInformationDataGrid.SelectedItem("SiteGPS_N").ToString Then
                            '现在到点
                            dt.Rows(i)("GPSTag") = False '将这个点的GPSTag改为False
                        End If
                    Next
                    Try
                        '如果不这样写，解析XML时程序会报错－“没有数据被转换为XML ”
                        Using w As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        w.WriteStartDocument()
                        w.Formatting = System.Xml.Formatting.Indented
                        w.WriteStartElement("NewDataSet") '写入XML关键字
                        For i = 0 To dt.Rows.Count - 1
                            ' Table3 element per row.
                            w.WriteStartElement("Table3")
                            w.WriteElementString("ItemName", dt.Rows(i)("ItemName")) '写入表的元素名
                            w.WriteElementString("ItemDescribe", dt.Rows(i)("ItemDescribe")) '写入表的元素名
                            w.WriteElementString("ConstructionUnit", dt.Rows(i)("ConstructionUnit")) '写入表的元素名
                            w.WriteElementString("ConstructUnit", dt.Rows(i)("ConstructUnit")) '写入表的元素名
                            w.WriteElementString("District", dt.Rows(i)("District")) '写入表的元素名
                            w.WriteElementString("SiteGPS_E", dt.Rows(i)("SiteGPS_E")) '写入表的元素名
                            w.WriteElementString("SiteGPS_N", dt.Rows(i)("SiteGPS_N")) '写入表的元素名
                            w.WriteElementString("SiteAddress", dt.Rows(i)("SiteAddress")) '写入表的元素名
                            w.WriteElementString("TestResult", dt.Rows(i)("TestResult")) '写入表的元素名
                            w.WriteElementString("GPSTag", dt.Rows(i)("GPSTag")) '写入表的元素名
                            w.WriteElementString("FJ_number", dt.Rows(i)("FJ_number")) '写入表的元素名
                            w.WriteElementString("LastRecheckDate", dt.Rows(i)("LastRecheckDate")) '写入表的元素名
                            w.WriteElementString("ConstructionUnitPerson", dt.Rows(i)("ConstructionUnitPerson")) '写入表的元素名
                            w.WriteElementString("ConstructionUnitPerson_TEL", dt.Rows(i)("ConstructionUnitPerson_TEL")) '写入表的元素名
                            w.WriteElementString("ConstructionUnitPerson_TEL1", dt.Rows(i)("ConstructionUnitPerson_TEL1")) '写入表的元素名
                            w.WriteEndElement()
                        Next
                        w.WriteEndElement()
                        w.WriteEndDocument()
                        w.Close()
                        End Using
                    Catch ex As Exception
                        Me.Cursor = System.Windows.Input.Cursors.Arrow
                        '弹出异常
                        MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
                    End Try

                    ' Reload after the marked rows are written.
                    WebBrowser1.Refresh() '刷新
                ElseIf ds1.Tables(0).Rows.Count = 0 Then
                    ' Empty result: placeholder file instead of marked rows.
                    Try
                        '如果不这样写，解析XML时程序会报错－“没有数据被转换为XML ”
                        Dim w As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        w.WriteStartDocument()
                        w.Formatting = System.Xml.Formatting.Indented
                        w.WriteStartElement("NewDataSet") '写入XML关键字
                        ' Same empty Table0 used by every placeholder write.
                        w.WriteStartElement("Table0")
                        w.WriteEndElement()
                        w.WriteFullEndElement()
                        w.WriteEndDocument()
                        w.Close()
                    Catch ex As Exception
                        Me.Cursor = System.Windows.Input.Cursors.Arrow
                        '弹出异常
                        MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
                    End Try
                    ' The refresh runs even on an empty result.
                    WebBrowser1.Refresh() '刷新
                End If

                ' Rebinding clears the grid when nothing matched and shows the marks otherwise.
                View_FLYSJC_BasicInformationDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                Label3.Content = ds1.Tables(0).Rows.Count '记录条数
                Label12.Content = ds2.Tables(0).Rows.Count '记录条数 
            Catch ex As Exception
                ' Exceptions here end with the same fixed message as every other block.
                MsgBox("无符合此查询条件单位")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Lets TextBox3 take mouse input only while CheckBox3 is ticked, and clears the box when it is
    ''' unticked. IsHitTestVisible governs mouse hit testing only, not keyboard focus.
    ''' </summary>
    Private Sub CheckBox3_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles CheckBox3.Click
        ' IsChecked is a nullable Boolean. A Nothing state matches neither branch and leaves the
        ' text box as it was.
        If CheckBox3.IsChecked = True Then
            TextBox3.IsHitTestVisible = True
        ElseIf CheckBox3.IsChecked = False Then
            TextBox3.IsHitTestVisible = False
            ' Clearing means that re-ticking the box starts with an empty District pattern, which
            ' matches every non-null District.
            TextBox3.Text = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for TextBox1, which feeds the ItemName searches.
    ''' </summary>
    Private Sub CheckBox4_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles CheckBox4.Click
        If CheckBox4.IsChecked = True Then
            TextBox1.IsHitTestVisible = True
        ElseIf CheckBox4.IsChecked = False Then
            TextBox1.IsHitTestVisible = False
            ' Cleared so a later ItemName search does not reuse stale text.
            TextBox1.Text = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for ComboBox2, which feeds the TestResult searches.
    ''' </summary>
    Private Sub CheckBox5_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles CheckBox5.Click
        If CheckBox5.IsChecked = True Then
            ComboBox2.IsHitTestVisible = True
        ElseIf CheckBox5.IsChecked = False Then
            ComboBox2.IsHitTestVisible = False
            ' The queries read ComboBox2.Text, so clearing it here means a re-ticked box starts
            ' with an empty TestResult pattern.
            ComboBox2.Text = Nothing
        End If
    End Sub

End Class
