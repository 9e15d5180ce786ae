Imports MapInfo
Imports MapInfo.Data
Imports MapInfo.Engine
Imports MapInfo.Mapping
Imports MapInfo.Styles
Imports MapInfo.Tools
Imports MapInfo.Windows.Controls
Imports System.Data.SqlClient
Imports System.IO
Imports C1.C1Excel
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Threading
Imports System.Xml
Imports System.Drawing.Imaging
Partial Public Class Window_FLDQJC_Map2
    Inherits System.Windows.Window

    ''' <summary>
    ''' Runs one search per click. Each If below needs one exact pattern of CheckBox3 to CheckBox7,
    ''' so at most one block runs. Any other pattern leaves the grid, the counts and the map as they
    ''' were and shows no message. That includes no box checked, CheckBox7 with another box, or
    ''' CheckBox4 and CheckBox5 without CheckBox3. A box in the indeterminate state has IsChecked
    ''' Nothing, which fails both "= True" and "= False", so it matches no block.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        ' tt is local to this click and starts as Nothing. The status searches fill it from
        ' ComboBox2 before they build their filter.
        Dim tt As String
        ' District only: CheckBox3 alone. And, not AndAlso, evaluates all five comparisons. No
        ' block changes a checkbox, so once this block has run the later If tests see the same
        ' pattern and stay false.
        If CheckBox3.IsChecked = True And CheckBox4.IsChecked = False And CheckBox5.IsChecked = False And CheckBox6.IsChecked = False And CheckBox7.IsChecked = False Then
            ' Tables(0) needs at least one table in the service result. A Nothing result or an
            ' empty table collection throws inside this Try. ds1, ds2 and dt are declared outside
            ' this method, so they keep whatever was assigned before the throw.
            Try
                ' Search by district. ds1 carries the notcontain condition and feeds the grid, the
                ' map file and Label3. ds2 runs the same filter without it and is used only for
                ' the Label12 count. notcontain is joined straight after the closing quote with no
                ' separator, so it must be empty or begin with its own space and connective.
                ' Doubling single quotes keeps the typed text inside the SQL literal, e.g. a'b
                ' becomes '%a''b%'. A % or _ typed by the user still acts as a LIKE wildcard. An
                ' empty box gives '%%', which matches every non-NULL District.
                ds1 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" + Replace(TextBox3.Text, "'", "''") + "%'" + notcontain, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' Both calls pass identical arguments after the SQL text, so the two results
                ' differ only by the notcontain clause. If this second call throws, ds1 has
                ' already been replaced while dt, the grid and the labels still show the previous
                ' search.
                ds2 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" + Replace(TextBox3.Text, "'", "''") + "%'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' dt is the table the XML loop reads. It has to point at this search's result
                ' before the loop, or the map file would get the rows of an earlier search.
                dt = ds1.Tables(0)
                ' This block has no branch for zero rows. GPS.xml is then not rewritten, so the
                ' map keeps the points of the previous search while the grid shows nothing.
                If ds1.Tables(0).Rows.Count <> 0 Then


                    ' The inner Try keeps file errors inside the XML step. A missing
                    ' database\GPS_MultiplePoint folder makes the writer's constructor throw here.
                    ' The error text is shown, and the grid and counts below still run.
                    Try
                        ' Opening the writer on a file name creates or truncates GPS.xml, so each
                        ' search replaces the earlier points. A Nothing encoding makes
                        ' XmlTextWriter write UTF-8 and leave the encoding attribute out of the
                        ' declaration. The path follows the process working directory, not the
                        ' executable's folder, so anything that changes the current directory
                        ' changes where the file lands.
                        Using writer As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() & "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        ' WriteStartDocument has to be the writer's first call because it emits
                        ' the XML declaration. Calling it after the root element raises
                        ' InvalidOperationException.
                        writer.WriteStartDocument()
                        ' Indentation applies to everything written after it. Setting it after the
                        ' declaration still indents the whole element tree, by two spaces per
                        ' level by default.
                        writer.Formatting = Formatting.Indented '缩进方式
                        ' NewDataSet is the single root element. Every row element goes inside it,
                        ' and it stays open until the loop ends.
                        writer.WriteStartElement("NewDataSet")
                        ' i runs from 0 to Rows.Count - 1. The Count check above reads the same
                        ' table as dt, so the loop always makes at least one pass here.
                        Dim i As Integer
                        ' One child element per row, with field names equal to the column names.
                        ' Each Item value is turned into a String implicitly, so a NULL in any
                        ' column raises InvalidCastException. The Catch below then shows that
                        ' error and GPS.xml is left incomplete, while the grid and counts further
                        ' down are still updated.
                        For i = 0 To dt.Rows.Count - 1
                            ' Each row becomes one Table1 element with fourteen child elements, in
                            ' the same order as the select list.
                            writer.WriteStartElement("Table1")
                            ' WriteElementString escapes markup characters in the value, so a name
                            ' containing & or < still gives well-formed XML.
                            writer.WriteElementString("UnitName", dt.Rows(i).Item("UnitName"))
                            writer.WriteElementString("BrName", dt.Rows(i).Item("BrName"))
                            writer.WriteElementString("SiteName", dt.Rows(i).Item("SiteName"))
                            writer.WriteElementString("District", dt.Rows(i).Item("District"))
                            ' The coordinates are written as text just as they come back from the
                            ' view. Nothing here parses or range-checks them, so an empty or
                            ' malformed value reaches the map page unchanged.
                            writer.WriteElementString("SiteGPS_E", dt.Rows(i).Item("SiteGPS_E"))
                            writer.WriteElementString("SiteGPS_N", dt.Rows(i).Item("SiteGPS_N"))
                            writer.WriteElementString("IndustryType", dt.Rows(i).Item("IndustryType"))
                            writer.WriteElementString("BrAddress", dt.Rows(i).Item("BrAddress"))
                            writer.WriteElementString("GPSTag", dt.Rows(i).Item("GPSTag"))
                            ' ValidDate is written as whatever text its implicit conversion
                            ' yields. The date searches below match this same column with LIKE
                            ' against ComboBox3.
                            writer.WriteElementString("ValidDate", dt.Rows(i).Item("ValidDate"))
                            ' TestMark is written as stored. It is the same value the status
                            ' searches compare against '1', '0' or '-1'.
                            writer.WriteElementString("TestMark", dt.Rows(i).Item("TestMark"))
                            writer.WriteElementString("BrContactPerson", dt.Rows(i).Item("BrContactPerson"))
                            writer.WriteElementString("BrContactPerson_TEL", dt.Rows(i).Item("BrContactPerson_TEL"))
                            writer.WriteElementString("BrContactPerson_TEL1", dt.Rows(i).Item("BrContactPerson_TEL1"))
                            ' Closes this row's Table1 element. Without it, the next row would be
                            ' nested inside the previous one.
                            writer.WriteEndElement()
                        Next i

                        ' Closes NewDataSet once every row has been written.
                        writer.WriteEndElement()
                        ' WriteEndDocument also closes any element that is still open, which
                        ' leaves the document complete.
                        writer.WriteEndDocument()
                        ' Close flushes the buffered output to GPS.xml and releases the file. The
                        ' End Using disposal that follows finds the writer already closed.
                        writer.Close()
                        End Using
                    Catch exp As Exception
                        ' The cursor is set back to the arrow before the modal error box appears.
                        ' Within this handler the cursor is set only on these error paths.
                        Me.Cursor = Cursors.Arrow
                        ' Shows the exception text with SoftWare_Name as the title and a critical
                        ' icon. After the box is closed, execution goes on to the refresh and the
                        ' grid update.
                        MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)

                    End Try
                    ' Refresh comes after writer.Close, so the page reloads a finished file. It
                    ' also runs when the write failed, and the page then shows whatever GPS.xml
                    ' holds.
                    WebBrowser1.Refresh()

                End If
                ' The grid binds to a view of ds1's table, so it lists the same rows that went
                ' into GPS.xml.
                View_FLDQJC_SiteYearDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                ' Label3 counts the rows that passed every filter, notcontain included. When rows
                ' were found and the write succeeded, it equals the number of Table1 elements in
                ' GPS.xml.
                Label3.Content = ds1.Tables(0).Rows.Count
                ' Label12 counts ds2, the same filter without notcontain, so it can differ from
                ' Label3.
                Label12.Content = ds2.Tables(0).Rows.Count
            Catch ex As Exception
                ' Every failure in this block reaches the user only as this no-match message,
                ' including a service error or a missing table. The inner Catch handles only
                ' errors while writing GPS.xml.
                MsgBox("无符合此查询条件单位")
            End Try
        End If

        ' Industry only: CheckBox4 alone. This is the one pattern whose row check reads the result
        ' table by name instead of by index.
        If CheckBox3.IsChecked = False And CheckBox4.IsChecked = True And CheckBox5.IsChecked = False And CheckBox6.IsChecked = False And CheckBox7.IsChecked = False Then
            ' From here the block follows the district search step by step, except for the lookup
            ' by table name and the command1 call after the write.
            Try
                ' Industry is matched with equality, so ComboBox1's text must equal IndustryType
                ' exactly. An empty selection matches only rows whose IndustryType is an empty
                ' string.
                ds1 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where IndustryType = '" & Replace(ComboBox1.Text, "'", "''") & "'" + notcontain, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' ds2 drops only notcontain. With an exact industry match, both queries return the
                ' same rows whenever notcontain excludes none of them.
                ds2 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where IndustryType = '" & Replace(ComboBox1.Text, "'", "''") & "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' dt points at index 0 while the check below goes by name. When the only returned
                ' table is named Table1, both refer to the same table.
                dt = ds1.Tables(0)
                ' The table is looked up here by the name Table1, while the rest of the block uses
                ' index 0. If the returned table has another name, the lookup gives Nothing and
                ' the outer Catch shows the no-match message.
                If ds1.Tables("Table1").Rows.Count <> 0 Then


                    ' Errors opening or writing GPS.xml stop at this inner Try. command1, the
                    ' refresh, the grid binding and the counts still run after such an error.
                    Try
                        ' Using closes the file handle even when the row loop throws part-way, so
                        ' the next search can open GPS.xml again for writing.
                        Using writer As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() & "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented '缩进方式
                        writer.WriteStartElement("NewDataSet")
                        Dim i As Integer
                        For i = 0 To dt.Rows.Count - 1
                            ' Table1 is the same row name the district search uses.
                            writer.WriteStartElement("Table1")
                            ' The order of the WriteElementString calls fixes the child order in
                            ' the file, with UnitName first in every row.
                            writer.WriteElementString("UnitName", dt.Rows(i).Item("UnitName"))
                            writer.WriteElementString("BrName", dt.Rows(i).Item("BrName"))
                            writer.WriteElementString("SiteName", dt.Rows(i).Item("SiteName"))
                            writer.WriteElementString("District", dt.Rows(i).Item("District"))
                            writer.WriteElementString("SiteGPS_E", dt.Rows(i).Item("SiteGPS_E"))
                            writer.WriteElementString("SiteGPS_N", dt.Rows(i).Item("SiteGPS_N"))
                            writer.WriteElementString("IndustryType", dt.Rows(i).Item("IndustryType"))
                            writer.WriteElementString("BrAddress", dt.Rows(i).Item("BrAddress"))
                            writer.WriteElementString("GPSTag", dt.Rows(i).Item("GPSTag"))
                            writer.WriteElementString("ValidDate", dt.Rows(i).Item("ValidDate"))
                            writer.WriteElementString("TestMark", dt.Rows(i).Item("TestMark"))
                            writer.WriteElementString("BrContactPerson", dt.Rows(i).Item("BrContactPerson"))
                            writer.WriteElementString("BrContactPerson_TEL", dt.Rows(i).Item("BrContactPerson_TEL"))
                            writer.WriteElementString("BrContactPerson_TEL1", dt.Rows(i).Item("BrContactPerson_TEL1"))
                            ' Ends this row's element before moving to the next index.
                            writer.WriteEndElement()
                        Next i

                        writer.WriteEndElement()
                        writer.WriteEndDocument()
                        ' The writer is closed before command1 and the refresh, so the file is
                        ' complete when the page reloads.
                        writer.Close()
                        End Using
                    Catch exp As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)

                    End Try
                    ' command1 runs only when rows were found, and only after the XML write. It
                    ' sits outside the inner Try, so if it throws, the outer Catch shows the
                    ' no-match message. The map refresh, grid binding and counts below are then
                    ' skipped.
                    command1.ExecuteNonQuery()
                    ' Refresh comes after command1, so the page reloads only when command1
                    ' returned without an error.
                    WebBrowser1.Refresh()

                End If
                ' Binding replaces the grid's previous source in one step, so the old DataView is
                ' no longer shown.
                View_FLDQJC_SiteYearDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                Label3.Content = ds1.Tables(0).Rows.Count
                Label12.Content = ds2.Tables(0).Rows.Count
            Catch ex As Exception
                MsgBox("无符合此查询条件单位")
            End Try
        End If

        ' Status only: CheckBox5 alone. The mapping below turns the ComboBox2 label into the
        ' stored TestMark code before it is quoted into the SQL.
        If CheckBox3.IsChecked = False And CheckBox4.IsChecked = False And CheckBox5.IsChecked = True And CheckBox6.IsChecked = False And CheckBox7.IsChecked = False Then
            Try

                ' Maps ComboBox2's labels to TestMark codes: 已检测 to "1", 未检测 to "0", 拒绝检测 to "-1".
                ' tt is a String, so the numbers are stored as text and the query compares quoted
                ' strings, e.g. TestMark = '-1'. Any other text, including an empty selection,
                ' goes into the query unchanged, e.g. TestMark = ''.
                tt = ComboBox2.Text
                ' The labels are compared as exact strings. A label with extra spaces or different
                ' characters falls through and is used unchanged.
                If tt = "已检测" Then
                    tt = 1
                ElseIf tt = "未检测" Then
                    ' The code 0 set here is the same one the date searches further down hard-code
                    ' as TestMark = '0'.
                    tt = 0
                ElseIf tt = "拒绝检测" Then
                    tt = -1
                End If
                ' For the three mapped codes Replace changes nothing, since they contain no quote.
                ' It only matters for unmapped text, where a typed quote still cannot end the
                ' literal early.
                ds1 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where TestMark = '" & Replace(tt, "'", "''") & "'" + notcontain, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' ds2 counts the same status without notcontain, and its count goes to Label12.
                ds2 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where TestMark = '" & Replace(tt, "'", "''") & "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                dt = ds1.Tables(0)
                ' As in the district search, zero rows leave GPS.xml untouched and the map keeps
                ' the previous points.
                If ds1.Tables(0).Rows.Count <> 0 Then


                    ' The write runs only for a non-empty result. With zero rows the block goes
                    ' straight to the grid binding, which then shows an empty table.
                    Try
                        ' The path and encoding are the same as in every other block, so each
                        ' search overwrites the one shared file.
                        Using writer As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() & "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented '缩进方式
                        writer.WriteStartElement("NewDataSet")
                        Dim i As Integer
                        ' The loop bound comes from dt, which was set to ds1.Tables(0) above. The
                        ' loop therefore writes exactly the rows the Count check saw.
                        For i = 0 To dt.Rows.Count - 1
                            ' This block names each row Table2, where the district-only search
                            ' uses Table1. Whatever reads GPS.xml has to accept both names to show
                            ' the points of every search.
                            writer.WriteStartElement("Table2")
                            writer.WriteElementString("UnitName", dt.Rows(i).Item("UnitName"))
                            writer.WriteElementString("BrName", dt.Rows(i).Item("BrName"))
                            writer.WriteElementString("SiteName", dt.Rows(i).Item("SiteName"))
                            writer.WriteElementString("District", dt.Rows(i).Item("District"))
                            writer.WriteElementString("SiteGPS_E", dt.Rows(i).Item("SiteGPS_E"))
                            writer.WriteElementString("SiteGPS_N", dt.Rows(i).Item("SiteGPS_N"))
                            writer.WriteElementString("IndustryType", dt.Rows(i).Item("IndustryType"))
                            writer.WriteElementString("BrAddress", dt.Rows(i).Item("BrAddress"))
                            writer.WriteElementString("GPSTag", dt.Rows(i).Item("GPSTag"))
                            writer.WriteElementString("ValidDate", dt.Rows(i).Item("ValidDate"))
                            writer.WriteElementString("TestMark", dt.Rows(i).Item("TestMark"))
                            writer.WriteElementString("BrContactPerson", dt.Rows(i).Item("BrContactPerson"))
                            writer.WriteElementString("BrContactPerson_TEL", dt.Rows(i).Item("BrContactPerson_TEL"))
                            writer.WriteElementString("BrContactPerson_TEL1", dt.Rows(i).Item("BrContactPerson_TEL1"))
                            ' Closes this row's Table2 element.
                            writer.WriteEndElement()
                        Next i

                        writer.WriteEndElement()
                        writer.WriteEndDocument()
                        writer.Close()
                        End Using
                    Catch exp As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)

                    End Try
                    ' As in the industry search, command1 runs only when rows were found. A
                    ' failure here skips the refresh, the grid and the counts.
                    command1.ExecuteNonQuery()
                    WebBrowser1.Refresh()

                End If
                View_FLDQJC_SiteYearDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                Label3.Content = ds1.Tables(0).Rows.Count
                Label12.Content = ds2.Tables(0).Rows.Count
            Catch ex As Exception
                MsgBox("无符合此查询条件单位")
            End Try
        End If

        ' Validity date only: CheckBox6 alone. Unlike the status-only search, it does not call
        ' command1, and a zero-row result leaves GPS.xml as it was.
        If CheckBox3.IsChecked = False And CheckBox4.IsChecked = False And CheckBox5.IsChecked = False And CheckBox6.IsChecked = True And CheckBox7.IsChecked = False Then
            Try
                ds1 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where TestMark = '" & Replace(tt, "'", "''") & "'" + notcontain, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ds2 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where TestMark = '" & Replace(tt, "'", "''") & "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' dt again follows ds1, so the loop below writes this search's rows.
                dt = ds1.Tables(0)
                ' There is no ElseIf branch here. An empty result keeps the previous map file, and
                ' only the grid and counts change.
                If ds1.Tables(0).Rows.Count <> 0 Then


                    Try
                        ' The row elements below are named Table1, as in the district and industry
                        ' searches.
                        Using writer As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() & "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented '缩进方式
                        writer.WriteStartElement("NewDataSet")
                        Dim i As Integer
                        For i = 0 To dt.Rows.Count - 1
                            ' Table1 rows carry the same fourteen fields as every other block, so
                            ' the file has one field set whatever the element name.
                            writer.WriteStartElement("Table1")
                            writer.WriteElementString("UnitName", dt.Rows(i).Item("UnitName"))
                            writer.WriteElementString("BrName", dt.Rows(i).Item("BrName"))
                            writer.WriteElementString("SiteName", dt.Rows(i).Item("SiteName"))
                            writer.WriteElementString("District", dt.Rows(i).Item("District"))
                            writer.WriteElementString("SiteGPS_E", dt.Rows(i).Item("SiteGPS_E"))
                            writer.WriteElementString("SiteGPS_N", dt.Rows(i).Item("SiteGPS_N"))
                            writer.WriteElementString("IndustryType", dt.Rows(i).Item("IndustryType"))
                            writer.WriteElementString("BrAddress", dt.Rows(i).Item("BrAddress"))
                            writer.WriteElementString("GPSTag", dt.Rows(i).Item("GPSTag"))
                            writer.WriteElementString("ValidDate", dt.Rows(i).Item("ValidDate"))
                            writer.WriteElementString("TestMark", dt.Rows(i).Item("TestMark"))
                            writer.WriteElementString("BrContactPerson", dt.Rows(i).Item("BrContactPerson"))
                            writer.WriteElementString("BrContactPerson_TEL", dt.Rows(i).Item("BrContactPerson_TEL"))
                            writer.WriteElementString("BrContactPerson_TEL1", dt.Rows(i).Item("BrContactPerson_TEL1"))
                            writer.WriteEndElement()
                        Next i

                        writer.WriteEndElement()
                        writer.WriteEndDocument()
                        ' Once Close returns the file is complete. Refresh below is the only step
                        ' between the write and the grid update.
                        writer.Close()
                        End Using
                    Catch exp As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)

                    End Try
                    WebBrowser1.Refresh()

                End If
                ' Label3 and Label12 both come from fresh results here, so neither keeps a count
                ' from an earlier search.
                View_FLDQJC_SiteYearDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                Label3.Content = ds1.Tables(0).Rows.Count
                Label12.Content = ds2.Tables(0).Rows.Count
            Catch ex As Exception
                MsgBox("无符合此查询条件单位")
            End Try
        End If

        ' Address only: CheckBox7 alone. This block and every combined district search below also
        ' handle an empty result by writing a placeholder file.
        If CheckBox3.IsChecked = False And CheckBox4.IsChecked = False And CheckBox5.IsChecked = False And CheckBox6.IsChecked = False And CheckBox7.IsChecked = True Then
            Try
                ' Address search with the same quoting and wildcard rules as the district search.
                ' It is the only single-filter search that also rewrites GPS.xml when nothing
                ' matches.
                ds1 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where BrAddress like '%" + Replace(TextBox6.Text, "'", "''") + "%'" + notcontain, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' ds2 repeats the address filter without notcontain. An empty TextBox6 gives '%%'
                ' here too, which matches every non-NULL BrAddress.
                ds2 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where BrAddress like '%" + Replace(TextBox6.Text, "'", "''") + "%'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' dt is set before the branch, although only the non-empty branch reads it.
                dt = ds1.Tables(0)
                ' Rows are written as Table2 here, like the status search.
                If ds1.Tables(0).Rows.Count <> 0 Then


                    ' Inner Try for the non-empty case. Write errors are shown, and the refresh
                    ' below still runs.
                    Try
                        Using writer As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() & "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented '缩进方式
                        writer.WriteStartElement("NewDataSet")
                        Dim i As Integer
                        For i = 0 To dt.Rows.Count - 1
                            writer.WriteStartElement("Table2")
                            writer.WriteElementString("UnitName", dt.Rows(i).Item("UnitName"))
                            writer.WriteElementString("BrName", dt.Rows(i).Item("BrName"))
                            writer.WriteElementString("SiteName", dt.Rows(i).Item("SiteName"))
                            writer.WriteElementString("District", dt.Rows(i).Item("District"))
                            writer.WriteElementString("SiteGPS_E", dt.Rows(i).Item("SiteGPS_E"))
                            writer.WriteElementString("SiteGPS_N", dt.Rows(i).Item("SiteGPS_N"))
                            writer.WriteElementString("IndustryType", dt.Rows(i).Item("IndustryType"))
                            writer.WriteElementString("BrAddress", dt.Rows(i).Item("BrAddress"))
                            writer.WriteElementString("GPSTag", dt.Rows(i).Item("GPSTag"))
                            writer.WriteElementString("ValidDate", dt.Rows(i).Item("ValidDate"))
                            writer.WriteElementString("TestMark", dt.Rows(i).Item("TestMark"))
                            writer.WriteElementString("BrContactPerson", dt.Rows(i).Item("BrContactPerson"))
                            writer.WriteElementString("BrContactPerson_TEL", dt.Rows(i).Item("BrContactPerson_TEL"))
                            writer.WriteElementString("BrContactPerson_TEL1", dt.Rows(i).Item("BrContactPerson_TEL1"))
                            ' Closes this row's Table2 element so the next row starts as a
                            ' sibling.
                            writer.WriteEndElement()
                        Next i

                        writer.WriteEndElement()
                        writer.WriteEndDocument()
                        writer.Close()
                        End Using
                    Catch exp As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)

                    End Try
                    ' Refresh for the non-empty case. The empty case below has its own.
                    WebBrowser1.Refresh()

                ElseIf ds1.Tables(0).Rows.Count = 0 Then

                    ' With no rows GPS.xml is still rewritten, so the map drops the points of the
                    ' previous search instead of keeping them.
                    Try
                        ' Reached only with zero rows, because the If above already took every
                        ' other count. The writer here is a plain local, not a Using block.
                        Dim writer As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() & "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        ' Uses the same declaration and indentation as the non-empty case, so both
                        ' kinds of file share one layout.
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented '缩进方式
                        ' The root stays NewDataSet, so the reader finds the same root element
                        ' whether or not any rows matched.
                        writer.WriteStartElement("NewDataSet")

                        ' The placeholder row element has no fields at all, so whatever reads
                        ' GPS.xml must cope with a row lacking SiteGPS_E and SiteGPS_N.
                        writer.WriteStartElement("Table0")
                        ' Closing Table0 right after opening it writes it as an empty self-closing
                        ' element, e.g. <Table0 />.
                        writer.WriteEndElement()

                        ' Closes NewDataSet with an explicit end tag. It already holds the
                        ' placeholder child, so the output is the same as with WriteEndElement.
                        writer.WriteFullEndElement()
                        ' WriteEndDocument finds nothing left open and just completes the
                        ' document.
                        writer.WriteEndDocument()
                        ' Close flushes the placeholder document to disk before the refresh.
                        writer.Close()
                    Catch exp As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)

                    End Try
                    ' Only one of the two branches runs, so each address search that gets this far
                    ' reloads the page once.
                    WebBrowser1.Refresh()
                End If
                ' The grid is bound even for zero rows, so it clears the previous result instead
                ' of keeping it.
                View_FLDQJC_SiteYearDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                Label3.Content = ds1.Tables(0).Rows.Count
                Label12.Content = ds2.Tables(0).Rows.Count
            Catch ex As Exception
                MsgBox("无符合此查询条件单位")
            End Try
        End If

        ' District and industry: CheckBox3 and CheckBox4 only. Every pattern is exact, so this
        ' block and the single-filter blocks never run on the same click.
        If CheckBox3.IsChecked = True And CheckBox4.IsChecked = True And CheckBox5.IsChecked = False And CheckBox6.IsChecked = False And CheckBox7.IsChecked = False Then
            Try
                ' District and industry together. District stays a LIKE substring match, while
                ' industry must match exactly.
                ds1 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" & Replace(TextBox3.Text, "'", "''") & "%' and IndustryType = '" & Replace(ComboBox1.Text, "'", "''") & "'" + notcontain, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' Example: TextBox3 'ab' and ComboBox1 'X' give District like '%ab%' and
                ' IndustryType = 'X', joined by and. ds1 then adds notcontain after the closing
                ' quote.
                ds2 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" & Replace(TextBox3.Text, "'", "''") & "%' and IndustryType = '" & Replace(ComboBox1.Text, "'", "''") & "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                dt = ds1.Tables(0)
                ' A non-empty result writes Table1 rows. An empty one falls to the placeholder
                ' branch.
                If ds1.Tables(0).Rows.Count <> 0 Then


                    Try
                        Using writer As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() & "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented '缩进方式
                        writer.WriteStartElement("NewDataSet")
                        Dim i As Integer
                        For i = 0 To dt.Rows.Count - 1
                            ' Table1 here, as in the single district and industry searches.
                            writer.WriteStartElement("Table1")
                            writer.WriteElementString("UnitName", dt.Rows(i).Item("UnitName"))
                            writer.WriteElementString("BrName", dt.Rows(i).Item("BrName"))
                            writer.WriteElementString("SiteName", dt.Rows(i).Item("SiteName"))
                            writer.WriteElementString("District", dt.Rows(i).Item("District"))
                            writer.WriteElementString("SiteGPS_E", dt.Rows(i).Item("SiteGPS_E"))
                            writer.WriteElementString("SiteGPS_N", dt.Rows(i).Item("SiteGPS_N"))
                            writer.WriteElementString("IndustryType", dt.Rows(i).Item("IndustryType"))
                            writer.WriteElementString("BrAddress", dt.Rows(i).Item("BrAddress"))
                            writer.WriteElementString("GPSTag", dt.Rows(i).Item("GPSTag"))
                            writer.WriteElementString("ValidDate", dt.Rows(i).Item("ValidDate"))
                            writer.WriteElementString("TestMark", dt.Rows(i).Item("TestMark"))
                            writer.WriteElementString("BrContactPerson", dt.Rows(i).Item("BrContactPerson"))
                            writer.WriteElementString("BrContactPerson_TEL", dt.Rows(i).Item("BrContactPerson_TEL"))
                            writer.WriteElementString("BrContactPerson_TEL1", dt.Rows(i).Item("BrContactPerson_TEL1"))
                            writer.WriteEndElement()
                        Next i

                        writer.WriteEndElement()
                        writer.WriteEndDocument()
                        writer.Close()
                        End Using
                    Catch exp As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)

                    End Try
                    ' Refresh for the non-empty case. This block makes no command1 call.
                    WebBrowser1.Refresh()

                ElseIf ds1.Tables(0).Rows.Count = 0 Then

                    Try
                        ' Same zero-row placeholder as the address search: one empty Table0 under
                        ' NewDataSet.
                        Dim writer As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() & "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented '缩进方式
                        writer.WriteStartElement("NewDataSet")

                        writer.WriteStartElement("Table0")
                        writer.WriteEndElement()

                        writer.WriteFullEndElement()
                        writer.WriteEndDocument()
                        writer.Close()
                    Catch exp As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)

                    End Try
                    WebBrowser1.Refresh()
                End If
                ' The counts come from ds1 and ds2 even when both are zero, so Label3 and Label12
                ' show 0 instead of keeping earlier numbers.
                View_FLDQJC_SiteYearDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                Label3.Content = ds1.Tables(0).Rows.Count
                Label12.Content = ds2.Tables(0).Rows.Count
            Catch ex As Exception
                MsgBox("无符合此查询条件单位")
            End Try
        End If

        ' District and status: CheckBox3 and CheckBox5 only. The status label is mapped to its
        ' code first, exactly as in the status-only block.
        If CheckBox3.IsChecked = True And CheckBox4.IsChecked = False And CheckBox5.IsChecked = True And CheckBox6.IsChecked = False And CheckBox7.IsChecked = False Then
            Try
                tt = ComboBox2.Text
                If tt = "已检测" Then
                    tt = 1
                ElseIf tt = "未检测" Then
                    tt = 0
                ElseIf tt = "拒绝检测" Then
                    tt = -1
                End If
                ' District plus test status. tt has just been mapped from ComboBox2, so the status
                ' filter compares TestMark codes, not labels.
                ds1 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" & Replace(TextBox3.Text, "'", "''") & "%' and TestMark = '" & Replace(tt, "'", "''") & "'" + notcontain, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' Example: district 'ab' with 未检测 gives District like '%ab%' and TestMark = '0'.
                ' Only ds1 appends notcontain.
                ds2 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" & Replace(TextBox3.Text, "'", "''") & "%' and TestMark = '" & Replace(tt, "'", "''") & "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                dt = ds1.Tables(0)

                ' Rows are written as Table2 here, the same name the status-only search uses.
                If ds1.Tables(0).Rows.Count <> 0 Then


                    Try
                        Using writer As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() & "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented '缩进方式
                        writer.WriteStartElement("NewDataSet")
                        Dim i As Integer
                        For i = 0 To dt.Rows.Count - 1
                            writer.WriteStartElement("Table2")
                            writer.WriteElementString("UnitName", dt.Rows(i).Item("UnitName"))
                            writer.WriteElementString("BrName", dt.Rows(i).Item("BrName"))
                            writer.WriteElementString("SiteName", dt.Rows(i).Item("SiteName"))
                            writer.WriteElementString("District", dt.Rows(i).Item("District"))
                            writer.WriteElementString("SiteGPS_E", dt.Rows(i).Item("SiteGPS_E"))
                            writer.WriteElementString("SiteGPS_N", dt.Rows(i).Item("SiteGPS_N"))
                            writer.WriteElementString("IndustryType", dt.Rows(i).Item("IndustryType"))
                            writer.WriteElementString("BrAddress", dt.Rows(i).Item("BrAddress"))
                            writer.WriteElementString("GPSTag", dt.Rows(i).Item("GPSTag"))
                            writer.WriteElementString("ValidDate", dt.Rows(i).Item("ValidDate"))
                            writer.WriteElementString("TestMark", dt.Rows(i).Item("TestMark"))
                            writer.WriteElementString("BrContactPerson", dt.Rows(i).Item("BrContactPerson"))
                            writer.WriteElementString("BrContactPerson_TEL", dt.Rows(i).Item("BrContactPerson_TEL"))
                            writer.WriteElementString("BrContactPerson_TEL1", dt.Rows(i).Item("BrContactPerson_TEL1"))
                            writer.WriteEndElement()
                        Next i

                        writer.WriteEndElement()
                        writer.WriteEndDocument()
                        writer.Close()
                        End Using
                    Catch exp As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)

                    End Try
                    WebBrowser1.Refresh()


                ElseIf ds1.Tables(0).Rows.Count = 0 Then

                    Try
                        ' Placeholder write for an empty district-and-status result, so the map
                        ' keeps no points from an earlier search.
                        Dim writer As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() & "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented '缩进方式
                        writer.WriteStartElement("NewDataSet")

                        writer.WriteStartElement("Table0")
                        writer.WriteEndElement()

                        writer.WriteFullEndElement()
                        writer.WriteEndDocument()
                        writer.Close()
                    Catch exp As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)

                    End Try
                    WebBrowser1.Refresh()
                End If
                ' Binding after either branch means the grid always reflects this search once the
                ' service calls have succeeded.
                View_FLDQJC_SiteYearDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                Label3.Content = ds1.Tables(0).Rows.Count
                Label12.Content = ds2.Tables(0).Rows.Count
            Catch ex As Exception
                MsgBox("无符合此查询条件单位")
            End Try
        End If

        ' District and validity date: CheckBox3 and CheckBox6 only. This is the one combined
        ' search that calls command1, and only on the non-empty path.
        If CheckBox3.IsChecked = True And CheckBox4.IsChecked = False And CheckBox5.IsChecked = False And CheckBox6.IsChecked = True And CheckBox7.IsChecked = False Then
            Try
                ' District plus validity date. TestMark is fixed at '0' here whatever CheckBox5 or
                ' ComboBox2 say, so only rows with that code are listed. ValidDate is matched with
                ' LIKE, so ComboBox3 works as a substring of the stored text, not as a date
                ' comparison.
                ds1 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" & Replace(TextBox3.Text, "'", "''") & "%' and ValidDate like '%" & Replace(ComboBox3.Text, "'", "''") & "%' and TestMark = '0'" + notcontain, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' Example: TextBox3 'ab' and ComboBox3 'x' give District like '%ab%' and ValidDate
                ' like '%x%' and TestMark = '0'. ds2 leaves out notcontain.
                ds2 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" & Replace(TextBox3.Text, "'", "''") & "%' and ValidDate like '%" & Replace(ComboBox3.Text, "'", "''") & "%' and TestMark = '0'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                dt = ds1.Tables(0)

                ' Rows become Table1 elements here, unlike in the district-and-status search.
                If ds1.Tables(0).Rows.Count <> 0 Then


                    Try
                        Using writer As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() & "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented '缩进方式
                        writer.WriteStartElement("NewDataSet")
                        Dim i As Integer
                        For i = 0 To dt.Rows.Count - 1
                            writer.WriteStartElement("Table1")
                            writer.WriteElementString("UnitName", dt.Rows(i).Item("UnitName"))
                            writer.WriteElementString("BrName", dt.Rows(i).Item("BrName"))
                            writer.WriteElementString("SiteName", dt.Rows(i).Item("SiteName"))
                            writer.WriteElementString("District", dt.Rows(i).Item("District"))
                            writer.WriteElementString("SiteGPS_E", dt.Rows(i).Item("SiteGPS_E"))
                            writer.WriteElementString("SiteGPS_N", dt.Rows(i).Item("SiteGPS_N"))
                            writer.WriteElementString("IndustryType", dt.Rows(i).Item("IndustryType"))
                            writer.WriteElementString("BrAddress", dt.Rows(i).Item("BrAddress"))
                            writer.WriteElementString("GPSTag", dt.Rows(i).Item("GPSTag"))
                            writer.WriteElementString("ValidDate", dt.Rows(i).Item("ValidDate"))
                            writer.WriteElementString("TestMark", dt.Rows(i).Item("TestMark"))
                            writer.WriteElementString("BrContactPerson", dt.Rows(i).Item("BrContactPerson"))
                            writer.WriteElementString("BrContactPerson_TEL", dt.Rows(i).Item("BrContactPerson_TEL"))
                            writer.WriteElementString("BrContactPerson_TEL1", dt.Rows(i).Item("BrContactPerson_TEL1"))
                            writer.WriteEndElement()
                        Next i

                        writer.WriteEndElement()
                        writer.WriteEndDocument()
                        writer.Close()
                        End Using
                    Catch exp As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)

                    End Try
                    ' command1 again runs only when rows were found and sits outside the inner
                    ' Try, so a failure skips the refresh, the grid and the counts.
                    command1.ExecuteNonQuery()
                    ' Refresh follows command1, so the page reloads only if command1 succeeded.
                    WebBrowser1.Refresh()


                ElseIf ds1.Tables(0).Rows.Count = 0 Then

                    ' The empty-result branch makes no command1 call, so command1 never runs when
                    ' this search finds nothing.
                    Try
                        Dim writer As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() & "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented '缩进方式
                        writer.WriteStartElement("NewDataSet")

                        writer.WriteStartElement("Table0")
                        writer.WriteEndElement()

                        writer.WriteFullEndElement()
                        writer.WriteEndDocument()
                        writer.Close()
                    Catch exp As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)

                    End Try
                    WebBrowser1.Refresh()
                End If
                ' After a zero-row result the grid is cleared here, since the placeholder branch
                ' has no command1 call that could throw first.
                View_FLDQJC_SiteYearDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                Label3.Content = ds1.Tables(0).Rows.Count
                Label12.Content = ds2.Tables(0).Rows.Count
            Catch ex As Exception
                MsgBox("无符合此查询条件单位")
            End Try
        End If

        ' District, industry and status: CheckBox3, CheckBox4 and CheckBox5, with the other two
        ' boxes clear.
        If CheckBox3.IsChecked = True And CheckBox4.IsChecked = True And CheckBox5.IsChecked = True And CheckBox6.IsChecked = False And CheckBox7.IsChecked = False Then
            Try
                ' Same label-to-code mapping as the other status searches. It runs before the SQL
                ' is built, so the code is quoted, not the label.
                tt = ComboBox2.Text
                If tt = "已检测" Then
                    tt = 1
                ElseIf tt = "未检测" Then
                    tt = 0
                ElseIf tt = "拒绝检测" Then
                    tt = -1
                End If
                ' District, industry and status together. The three conditions are joined with
                ' "and", so a row must meet all of them to appear in the grid or on the map.
                ds1 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" & Replace(TextBox3.Text, "'", "''") & "%' and IndustryType = '" & Replace(ComboBox1.Text, "'", "''") & "' and TestMark = '" & Replace(tt, "'", "''") & "'" + notcontain, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' Example: 'ab', industry 'X' and 已检测 give District like '%ab%' and IndustryType =
                ' 'X' and TestMark = '1'.
                ds2 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" & Replace(TextBox3.Text, "'", "''") & "%' and IndustryType = '" & Replace(ComboBox1.Text, "'", "''") & "' and TestMark = '" & Replace(tt, "'", "''") & "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                dt = ds1.Tables(0)

                ' Non-empty results are written as Table2. Empty ones get the Table0 placeholder.
                If ds1.Tables(0).Rows.Count <> 0 Then


                    Try
                        Using writer As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() & "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented '缩进方式
                        writer.WriteStartElement("NewDataSet")
                        Dim i As Integer
                        For i = 0 To dt.Rows.Count - 1
                            writer.WriteStartElement("Table2")
                            writer.WriteElementString("UnitName", dt.Rows(i).Item("UnitName"))
                            writer.WriteElementString("BrName", dt.Rows(i).Item("BrName"))
                            writer.WriteElementString("SiteName", dt.Rows(i).Item("SiteName"))
                            writer.WriteElementString("District", dt.Rows(i).Item("District"))
                            writer.WriteElementString("SiteGPS_E", dt.Rows(i).Item("SiteGPS_E"))
                            writer.WriteElementString("SiteGPS_N", dt.Rows(i).Item("SiteGPS_N"))
                            writer.WriteElementString("IndustryType", dt.Rows(i).Item("IndustryType"))
                            writer.WriteElementString("BrAddress", dt.Rows(i).Item("BrAddress"))
                            writer.WriteElementString("GPSTag", dt.Rows(i).Item("GPSTag"))
                            writer.WriteElementString("ValidDate", dt.Rows(i).Item("ValidDate"))
                            writer.WriteElementString("TestMark", dt.Rows(i).Item("TestMark"))
                            writer.WriteElementString("BrContactPerson", dt.Rows(i).Item("BrContactPerson"))
                            writer.WriteElementString("BrContactPerson_TEL", dt.Rows(i).Item("BrContactPerson_TEL"))
                            writer.WriteElementString("BrContactPerson_TEL1", dt.Rows(i).Item("BrContactPerson_TEL1"))
                            writer.WriteEndElement()
                        Next i

                        writer.WriteEndElement()
                        writer.WriteEndDocument()
                        writer.Close()
                        End Using
                    Catch exp As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)

                    End Try
                    WebBrowser1.Refresh()


                ElseIf ds1.Tables(0).Rows.Count = 0 Then

                    Try
                        Dim writer As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() & "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented '缩进方式
                        writer.WriteStartElement("NewDataSet")

                        writer.WriteStartElement("Table0")
                        writer.WriteEndElement()

                        writer.WriteFullEndElement()
                        writer.WriteEndDocument()
                        writer.Close()
                    Catch exp As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)

                    End Try
                    WebBrowser1.Refresh()
                End If
                View_FLDQJC_SiteYearDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                Label3.Content = ds1.Tables(0).Rows.Count
                Label12.Content = ds2.Tables(0).Rows.Count
            Catch ex As Exception
                MsgBox("无符合此查询条件单位")
            End Try
        End If

        ' District, industry and validity date: CheckBox3, CheckBox4 and CheckBox6. This is the
        ' widest filter, with four conditions plus notcontain in ds1.
        If CheckBox3.IsChecked = True And CheckBox4.IsChecked = True And CheckBox5.IsChecked = False And CheckBox6.IsChecked = True And CheckBox7.IsChecked = False Then
            Try
                ' District, industry and validity date. As in the district and date search,
                ' TestMark is fixed at '0' and ValidDate is a substring match.
                ds1 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" & Replace(TextBox3.Text, "'", "''") & "%' and IndustryType = '" & Replace(ComboBox1.Text, "'", "''") & "' and ValidDate like '%" & Replace(ComboBox3.Text, "'", "''") & "%' and TestMark = '0'" + notcontain, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' Example: 'ab', 'X' and 'y' give District like '%ab%' and IndustryType = 'X' and
                ' ValidDate like '%y%' and TestMark = '0'.
                ds2 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" & Replace(TextBox3.Text, "'", "''") & "%' and IndustryType = '" & Replace(ComboBox1.Text, "'", "''") & "' and ValidDate like '%" & Replace(ComboBox3.Text, "'", "''") & "%' and TestMark = '0'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                dt = ds1.Tables(0)
                ' Table1 rows on success, as in the district-and-date search. This block makes no
                ' command1 call.
                If ds1.Tables(0).Rows.Count <> 0 Then


                    Try
                        Using writer As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() & "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented '缩进方式
                        writer.WriteStartElement("NewDataSet")
                        Dim i As Integer
                        For i = 0 To dt.Rows.Count - 1
                            writer.WriteStartElement("Table1")
                            writer.WriteElementString("UnitName", dt.Rows(i).Item("UnitName"))
                            writer.WriteElementString("BrName", dt.Rows(i).Item("BrName"))
                            writer.WriteElementString("SiteName", dt.Rows(i).Item("SiteName"))
                            writer.WriteElementString("District", dt.Rows(i).Item("District"))
                            writer.WriteElementString("SiteGPS_E", dt.Rows(i).Item("SiteGPS_E"))
                            writer.WriteElementString("SiteGPS_N", dt.Rows(i).Item("SiteGPS_N"))
                            writer.WriteElementString("IndustryType", dt.Rows(i).Item("IndustryType"))
                            writer.WriteElementString("BrAddress", dt.Rows(i).Item("BrAddress"))
                            writer.WriteElementString("GPSTag", dt.Rows(i).Item("GPSTag"))
                            writer.WriteElementString("ValidDate", dt.Rows(i).Item("ValidDate"))
                            writer.WriteElementString("TestMark", dt.Rows(i).Item("TestMark"))
                            writer.WriteElementString("BrContactPerson", dt.Rows(i).Item("BrContactPerson"))
                            writer.WriteElementString("BrContactPerson_TEL", dt.Rows(i).Item("BrContactPerson_TEL"))
                            writer.WriteElementString("BrContactPerson_TEL1", dt.Rows(i).Item("BrContactPerson_TEL1"))
                            writer.WriteEndElement()
                        Next i

                        writer.WriteEndElement()
                        writer.WriteEndDocument()
                        writer.Close()
                        End Using
                    Catch exp As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)

                    End Try
                    WebBrowser1.Refresh()


                ElseIf ds1.Tables(0).Rows.Count = 0 Then

                    Try
                        ' Empty result: the placeholder file and then a refresh, exactly as in the
                        ' other combined searches.
                        Dim writer As XmlTextWriter = New XmlTextWriter(Directory.GetCurrentDirectory() & "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented '缩进方式
                        writer.WriteStartElement("NewDataSet")

                        writer.WriteStartElement("Table0")
                        writer.WriteEndElement()

                        writer.WriteFullEndElement()
                        writer.WriteEndDocument()
                        writer.Close()
                    Catch exp As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" & exp.Message, MsgBoxStyle.Critical, SoftWare_Name)

                    End Try
                    WebBrowser1.Refresh()
                End If
                ' In every block the grid and counts are updated last, after the map file and the
                ' refresh.
                View_FLDQJC_SiteYearDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                Label3.Content = ds1.Tables(0).Rows.Count
                Label12.Content = ds2.Tables(0).Rows.Count
            Catch ex As Exception
                MsgBox("无符合此查询条件单位")
            End Try
        End If
    End Sub
End Class
