Imports System.Windows.Input
Imports System.Xml

Partial Public Class Window_FLDQJC_Map2
    Inherits System.Windows.Window

    ''' <summary>
    ''' Re-runs the search for the checked filter combination, marks the double-clicked site and
    ''' redraws the map. Each If below matches one exact combination of CheckBox3 to CheckBox7. The
    ''' conditions exclude each other, so at most one block runs. A combination not listed here, for
    ''' example CheckBox4 with CheckBox5, runs no query and leaves the grid, labels and map as they
    ''' were. IsChecked is a nullable Boolean, and an indeterminate box compares neither = True nor
    ''' = False. Every block tests all five boxes, so no block runs while any of them is
    ''' indeterminate.
    ''' </summary>
    Private Sub View_FLDQJC_SiteYearDataGrid_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles View_FLDQJC_SiteYearDataGrid.MouseDoubleClick
        ' CheckBox3 alone: filter by district text.
        If CheckBox3.IsChecked = True And CheckBox4.IsChecked = False And CheckBox5.IsChecked = False And CheckBox6.IsChecked = False And CheckBox7.IsChecked = False Then
            ' i indexes the marking loop, and each filter block declares its own. ds1, ds2 and dt
            ' are not declared in this handler, so their values outlive the call and are visible
            ' to any other code that uses them.
            Dim i As Integer
            ' Everything from the two queries to the label updates sits inside this Try, so a
            ' failure at any step skips the rest of the block. For example, if ds1 comes back
            ' without tables, the grid and both labels keep the previous search's values.
            Try

                ' Filter text is pasted into the SQL with each single quote doubled, so a'b is
                ' sent as 'a''b' and stays inside the literal. LIKE '%…%' finds the text anywhere
                ' in District, and an empty box matches every row whose District is not null.
                ' notcontain is appended directly after the closing quote, so it must bring its
                ' own leading space and connective.
                ds1 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" + TextBox3.Text.Replace("'", "''") + "%'" + notcontain, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                ' Same filter without notcontain. ds2 is used only for the Label12 count.
                ds2 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" + TextBox3.Text.Replace("'", "''") + "%'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                ' dt is ds1's first table. If the service returns a DataSet with no tables, this
                ' line throws and the outer Catch reports it as no matches.
                dt = ds1.Tables(0)
                ' The bounds run from 0 to Count - 1, so three rows give i = 0, 1, 2. Zero rows
                ' give 0 To -1, which runs no iteration. In that case the clicked row is never
                ' read, and an empty selection cannot throw.
                For i = 0 To dt.Rows.Count - 1 Step 1
                    ' Every row whose two coordinates equal those of the clicked row gets GPSTag
                    ' False, so all sites that share one coordinate pair are marked together. The
                    ' clicked row has to be read here, before ItemsSource is replaced further
                    ' down; after rebinding, SelectedItem no longer refers to the row that was
                    ' double-clicked. dt is the same table the grid is rebound to, so the mark
                    ' also appears in the grid. When dt has rows and nothing is selected, the
                    ' SelectedItem lookup throws and the outer Catch shows the no-match message.
                    If dt.Rows(i)("SiteGPS_E") = View_FLDQJC_SiteYearDataGrid.SelectedItem("SiteGPS_E").ToString And dt.Rows(i)("SiteGPS_N") = View_FLDQJC_SiteYearDataGrid.SelectedItem("SiteGPS_N").ToString Then dt.Rows(i)("GPSTag") = False
                Next


                ' writer is declared outside the Try and starts as Nothing so the Finally below
                ' can tell whether the constructor succeeded. If the constructor threw, writer
                ' stays Nothing and nothing is closed.
                Dim writer As XmlTextWriter = Nothing
                Try
                    ' With Nothing as the encoding the writer uses UTF-8. It creates or overwrites
                    ' GPS.xml under the process's current directory, which is not necessarily the
                    ' folder of the executable. If database\GPS_MultiplePoint does not exist
                    ' there, the constructor throws and the inner Catch reports it.
                    writer = New XmlTextWriter(System.IO.Directory.GetCurrentDirectory + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                    ' k walks the same rows of dt as i did, after the marking loop has finished,
                    ' so the GPSTag values written below already include the marks.
                    Dim k As Integer
                    ' The declaration has to come before any element. The writer rejects
                    ' WriteStartDocument once other content has been written.
                    writer.WriteStartDocument()
                    ' Formatting affects only output written after it is set. Set here, after the
                    ' declaration and before the root, it indents every element below by the
                    ' writer's default of two spaces per level.
                    writer.Formatting = Formatting.Indented
                    ' NewDataSet is the single root and stays open while the loop adds its
                    ' children. Every Table3 must be written between this call and the
                    ' WriteEndElement after the loop.
                    writer.WriteStartElement("NewDataSet")
                    ' With zero rows this loop writes nothing, and the file becomes an empty
                    ' NewDataSet root. A search with no results therefore still replaces the
                    ' previous file.
                    For k = 0 To dt.Rows.Count - 1 Step 1
                        ' One Table3 element per result row. Its fourteen child elements follow
                        ' the order of the select list and use the column names as element names.
                        writer.WriteStartElement("Table3")
                        ' Each cell goes through VB's implicit Object-to-String conversion. A
                        ' DBNull in any of the fourteen columns throws here and is reported by the
                        ' inner Catch. Item looks columns up by name, so a column dropped from the
                        ' select above throws here as well.
                        writer.WriteElementString("UnitName", dt.Rows(k).Item("UnitName"))
                        writer.WriteElementString("BrName", dt.Rows(k).Item("BrName"))
                        writer.WriteElementString("SiteName", dt.Rows(k).Item("SiteName"))
                        writer.WriteElementString("District", dt.Rows(k).Item("District"))
                        ' These two values are the ones the marking loop compared with the clicked
                        ' row, so each Table3 written with GPSTag False holds the clicked row's
                        ' coordinate pair.
                        writer.WriteElementString("SiteGPS_E", dt.Rows(k).Item("SiteGPS_E"))
                        writer.WriteElementString("SiteGPS_N", dt.Rows(k).Item("SiteGPS_N"))
                        writer.WriteElementString("IndustryType", dt.Rows(k).Item("IndustryType"))
                        writer.WriteElementString("BrAddress", dt.Rows(k).Item("BrAddress"))
                        ' A marked row holds False, and the implicit conversion writes the text
                        ' False. Unmarked rows write whatever GPSTag the query returned. If three
                        ' result rows share the clicked coordinate pair, three Table3 elements
                        ' carry False.
                        writer.WriteElementString("GPSTag", dt.Rows(k).Item("GPSTag"))
                        writer.WriteElementString("ValidDate", dt.Rows(k).Item("ValidDate"))
                        writer.WriteElementString("TestMark", dt.Rows(k).Item("TestMark"))
                        writer.WriteElementString("BrContactPerson", dt.Rows(k).Item("BrContactPerson"))
                        writer.WriteElementString("BrContactPerson_TEL", dt.Rows(k).Item("BrContactPerson_TEL"))
                        writer.WriteElementString("BrContactPerson_TEL1", dt.Rows(k).Item("BrContactPerson_TEL1"))
                        ' Closes the Table3 opened at the top of this iteration. Fourteen
                        ' WriteElementString calls sit between the two. To add a column to the
                        ' file, add it both to the select list and to this sequence, because Item
                        ' reads only columns the query returned.
                        writer.WriteEndElement()
                    Next
                    ' Closes NewDataSet. With zero rows the root has no children and is written as
                    ' a self-closing element.
                    writer.WriteEndElement()
                    ' WriteEndDocument closes anything still open and returns the writer to its
                    ' start state. Nothing more is written to GPS.xml after this.
                    writer.WriteEndDocument()
                    ' Close flushes the file and releases it. It has to run before
                    ' WebBrowser1.Refresh so the reload sees the finished document.
                    writer.Close()
                Catch ex As Exception
                    ' After a write failure the cursor is reset and the error is shown. The
                    ' handler then still refreshes the map and rebinds the grid.
                    Me.Cursor = Cursors.Arrow
                    ' The message puts an error caption before the exception text and uses
                    ' SoftWare_Name as the dialog title. MsgBox is modal, so the map refresh below
                    ' waits until the user closes it.
                    MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
                Finally
                    ' Finally runs after both the Try and the Catch. When a write inside the loop
                    ' failed, this is the only Close, and it releases GPS.xml before the map is
                    ' refreshed.
                    If writer IsNot Nothing Then writer.Close()
                End Try

                ' This runs whether or not the write above succeeded.
                WebBrowser1.Refresh()


                ' The grid now lists only the filtered sites, with the clicked site's GPSTag
                ' already False. The next double-click therefore selects from this list.
                View_FLDQJC_SiteYearDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                ' Label3 counts the rows found with notcontain and Label12 the rows found without
                ' it. For example, 12 and 15 mean 12 rows with the clause and 15 without.
                Label3.Content = ds1.Tables(0).Rows.Count
                ' Label12 is set last. If ds2 has no tables, the exception comes after the grid
                ' and Label3 already show the new result. The outer Catch then still shows the
                ' no-match message.
                Label12.Content = ds2.Tables(0).Rows.Count
            Catch ex As Exception
                ' Any exception from the queries, the marking loop or the rebinding ends here with
                ' the same no-match message. Errors while writing the file are handled by the
                ' inner Catch and never reach this one.
                MsgBox("无符合此查询条件单位")
            End Try
        End If

        ' CheckBox4 alone: filter by exact industry type.
        If CheckBox3.IsChecked = False And CheckBox4.IsChecked = True And CheckBox5.IsChecked = False And CheckBox6.IsChecked = False And CheckBox7.IsChecked = False Then
            ' This block differs from the district block only in its WHERE clause and in writing
            ' the file through a Using block instead of Finally.
            Dim i As Integer
            Try


                ' IndustryType is compared with =, not LIKE, so ComboBox1.Text must equal the
                ' stored value exactly. An empty combo matches only rows whose IndustryType is an
                ' empty string.
                ds1 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where IndustryType = '" + ComboBox1.Text.Replace("'", "''") + "'" + notcontain, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                ' The count query repeats ds1's filter but drops notcontain. It is a separate
                ' EXE_SQL_CAL call, so each double-click here makes two calls to the service.
                ds2 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where IndustryType = '" + ComboBox1.Text.Replace("'", "''") + "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                ' dt now holds this block's result and replaces whatever the previous search left
                ' in it.
                dt = ds1.Tables(0)
                ' Only ds1's rows are examined. Rows that notcontain excludes are counted in ds2
                ' but are never marked, shown or written.
                For i = 0 To dt.Rows.Count - 1 Step 1
                    ' And, unlike AndAlso, evaluates both comparisons for every row. SelectedItem
                    ' is therefore read twice per row, even when the first coordinate already
                    ' differs.
                    If dt.Rows(i)("SiteGPS_E") = View_FLDQJC_SiteYearDataGrid.SelectedItem("SiteGPS_E").ToString And dt.Rows(i)("SiteGPS_N") = View_FLDQJC_SiteYearDataGrid.SelectedItem("SiteGPS_N").ToString Then dt.Rows(i)("GPSTag") = False
                Next


                ' If the constructor throws, for example because the folder is missing, the Using
                ' body never starts and control goes straight to this Catch.
                Try
                    ' Using disposes the writer when the block ends, including when a write
                    ' throws, so GPS.xml is released before the Catch shows its message. It
                    ' replaces the Nothing check and Finally used in the district block.
                    Using writer As XmlTextWriter = New XmlTextWriter(System.IO.Directory.GetCurrentDirectory + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                    Dim k As Integer
                    writer.WriteStartDocument()
                    writer.Formatting = Formatting.Indented
                    writer.WriteStartElement("NewDataSet")
                    ' One Table3 is written per row of dt, in the order the service returned. The
                    ' query has no ORDER BY, so that order is not fixed by this code.
                    For k = 0 To dt.Rows.Count - 1 Step 1
                        writer.WriteStartElement("Table3")
                        writer.WriteElementString("UnitName", dt.Rows(k).Item("UnitName"))
                        writer.WriteElementString("BrName", dt.Rows(k).Item("BrName"))
                        writer.WriteElementString("SiteName", dt.Rows(k).Item("SiteName"))
                        writer.WriteElementString("District", dt.Rows(k).Item("District"))
                        writer.WriteElementString("SiteGPS_E", dt.Rows(k).Item("SiteGPS_E"))
                        writer.WriteElementString("SiteGPS_N", dt.Rows(k).Item("SiteGPS_N"))
                        ' IndustryType is the column this block filters with =. Every Table3
                        ' written here has an IndustryType equal, by the database's comparison, to
                        ' ComboBox1's text.
                        writer.WriteElementString("IndustryType", dt.Rows(k).Item("IndustryType"))
                        writer.WriteElementString("BrAddress", dt.Rows(k).Item("BrAddress"))
                        writer.WriteElementString("GPSTag", dt.Rows(k).Item("GPSTag"))
                        writer.WriteElementString("ValidDate", dt.Rows(k).Item("ValidDate"))
                        writer.WriteElementString("TestMark", dt.Rows(k).Item("TestMark"))
                        writer.WriteElementString("BrContactPerson", dt.Rows(k).Item("BrContactPerson"))
                        writer.WriteElementString("BrContactPerson_TEL", dt.Rows(k).Item("BrContactPerson_TEL"))
                        writer.WriteElementString("BrContactPerson_TEL1", dt.Rows(k).Item("BrContactPerson_TEL1"))
                        writer.WriteEndElement()
                    Next
                    writer.WriteEndElement()
                    writer.WriteEndDocument()
                    ' Close inside the Using flushes and releases the file before the Refresh. End
                    ' Using then disposes the already closed writer.
                    writer.Close()
                    End Using
                Catch ex As Exception
                    ' The cursor is reset before the modal message, so the arrow shows while the
                    ' dialog is open.
                    Me.Cursor = Cursors.Arrow
                    MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
                End Try

                ' Unlike the two-branch blocks further down, this block has a single Refresh after
                ' the file step, for both empty and non-empty results.
                WebBrowser1.Refresh()


                ' ds1.Tables(0) is the same table as dt, so the grid shows the rows just marked. A
                ' zero-row result leaves the grid empty.
                View_FLDQJC_SiteYearDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                Label3.Content = ds1.Tables(0).Rows.Count
                Label12.Content = ds2.Tables(0).Rows.Count
            Catch ex As Exception
                ' Every failure in this block, a failed query included, shows this same caption.
                ' The exception text is not shown.
                MsgBox("无符合此查询条件单位")
            End Try
        End If


        ' CheckBox5 alone: filter by test status taken from ComboBox2.
        If CheckBox3.IsChecked = False And CheckBox4.IsChecked = False And CheckBox5.IsChecked = True And CheckBox6.IsChecked = False And CheckBox7.IsChecked = False Then
            Dim i As Integer
            Try
                Dim jcstatus As String
                ' The three ComboBox2 captions become the codes 1, 0 and -1. Assigning the Integer
                ' to the String variable converts it back to text, so the SQL receives "1", "0" or
                ' "-1". Any other text is sent unchanged after quote doubling.
                jcstatus = ComboBox2.Text
                ' Each caption is compared as a whole string. Text with extra spaces or anything
                ' else fails all three tests and is sent to the database as typed.
                If jcstatus = "已检测" Then
                    jcstatus = 1
                ElseIf jcstatus = "未检测" Then
                    ' This caption becomes 0, the same TestMark value that the expiry-date blocks
                    ' write directly into their SQL.
                    jcstatus = 0
                ElseIf jcstatus = "拒绝检测" Then
                    jcstatus = -1
                End If

                ' TestMark is compared as a quoted string, for example TestMark = '-1', and needs
                ' an exact match.
                ds1 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where TestMark = '" + jcstatus.Replace("'", "''") + "'" + notcontain, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                ' Same status filter as ds1 without notcontain. Its row count feeds only Label12.
                ds2 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where TestMark = '" + jcstatus.Replace("'", "''") + "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                dt = ds1.Tables(0)
                For i = 0 To dt.Rows.Count - 1 Step 1
                    ' If the clicked row's coordinates appear in none of the status results, no
                    ' row matches. The file is then written with no GPSTag set to False by this
                    ' loop.
                    If dt.Rows(i)("SiteGPS_E") = View_FLDQJC_SiteYearDataGrid.SelectedItem("SiteGPS_E").ToString And dt.Rows(i)("SiteGPS_N") = View_FLDQJC_SiteYearDataGrid.SelectedItem("SiteGPS_N").ToString Then dt.Rows(i)("GPSTag") = False
                Next


                Try
                    ' The write is the same Using-based write as in the industry block. The file
                    ' layout does not depend on which filter produced dt.
                    Using writer As XmlTextWriter = New XmlTextWriter(System.IO.Directory.GetCurrentDirectory + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                    ' k is declared inside the Using, so it exists only while the writer is open.
                    Dim k As Integer
                    writer.WriteStartDocument()
                    writer.Formatting = Formatting.Indented
                    writer.WriteStartElement("NewDataSet")
                    For k = 0 To dt.Rows.Count - 1 Step 1
                        writer.WriteStartElement("Table3")
                        writer.WriteElementString("UnitName", dt.Rows(k).Item("UnitName"))
                        writer.WriteElementString("BrName", dt.Rows(k).Item("BrName"))
                        writer.WriteElementString("SiteName", dt.Rows(k).Item("SiteName"))
                        writer.WriteElementString("District", dt.Rows(k).Item("District"))
                        writer.WriteElementString("SiteGPS_E", dt.Rows(k).Item("SiteGPS_E"))
                        writer.WriteElementString("SiteGPS_N", dt.Rows(k).Item("SiteGPS_N"))
                        writer.WriteElementString("IndustryType", dt.Rows(k).Item("IndustryType"))
                        writer.WriteElementString("BrAddress", dt.Rows(k).Item("BrAddress"))
                        writer.WriteElementString("GPSTag", dt.Rows(k).Item("GPSTag"))
                        writer.WriteElementString("ValidDate", dt.Rows(k).Item("ValidDate"))
                        ' TestMark is written from the returned row. Every Table3 from this block
                        ' carries the code that was filtered on, for example -1 when the third
                        ' caption was chosen.
                        writer.WriteElementString("TestMark", dt.Rows(k).Item("TestMark"))
                        writer.WriteElementString("BrContactPerson", dt.Rows(k).Item("BrContactPerson"))
                        writer.WriteElementString("BrContactPerson_TEL", dt.Rows(k).Item("BrContactPerson_TEL"))
                        writer.WriteElementString("BrContactPerson_TEL1", dt.Rows(k).Item("BrContactPerson_TEL1"))
                        writer.WriteEndElement()
                    Next
                    writer.WriteEndElement()
                    writer.WriteEndDocument()
                    writer.Close()
                    End Using
                Catch ex As Exception
                    Me.Cursor = Cursors.Arrow
                    MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
                End Try

                WebBrowser1.Refresh()


                View_FLDQJC_SiteYearDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                Label3.Content = ds1.Tables(0).Rows.Count
                Label12.Content = ds2.Tables(0).Rows.Count
            Catch ex As Exception
                MsgBox("无符合此查询条件单位")
            End Try
        End If

        '10.查询企业安全管理人到期时间
        If CheckBox3.IsChecked = False And CheckBox4.IsChecked = False And CheckBox5.IsChecked = False And CheckBox6.IsChecked = True And CheckBox7.IsChecked = False Then
            ' CheckBox6 alone: filter by expiry date text, limited to TestMark '0'.
            Dim i As Integer
            ' The filter pastes ComboBox3's text into the LIKE pattern as shown, without parsing
            ' it as a date. An empty ComboBox3 gives '%%', which matches every non-null ValidDate
            ' whose TestMark is '0'.
            Try

                ' The date text from ComboBox3 is matched anywhere inside ValidDate. Only rows
                ' with TestMark '0' are returned, whatever ComboBox2 shows, because this block
                ' never reads ComboBox2.
                ds1 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where ValidDate like '%" + ComboBox3.Text.Replace("'", "''") + "%' and TestMark='0'" + notcontain, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                ' The count query uses the same date and TestMark '0' conditions without
                ' notcontain.
                ds2 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where ValidDate like '%" + ComboBox3.Text.Replace("'", "''") + "%' and TestMark='0'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                dt = ds1.Tables(0)
                For i = 0 To dt.Rows.Count - 1 Step 1
                    If dt.Rows(i)("SiteGPS_E") = View_FLDQJC_SiteYearDataGrid.SelectedItem("SiteGPS_E").ToString And dt.Rows(i)("SiteGPS_N") = View_FLDQJC_SiteYearDataGrid.SelectedItem("SiteGPS_N").ToString Then dt.Rows(i)("GPSTag") = False
                Next


                Try
                    Using writer As XmlTextWriter = New XmlTextWriter(System.IO.Directory.GetCurrentDirectory + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                    Dim k As Integer
                    writer.WriteStartDocument()
                    writer.Formatting = Formatting.Indented
                    writer.WriteStartElement("NewDataSet")
                    For k = 0 To dt.Rows.Count - 1 Step 1
                        writer.WriteStartElement("Table3")
                        writer.WriteElementString("UnitName", dt.Rows(k).Item("UnitName"))
                        writer.WriteElementString("BrName", dt.Rows(k).Item("BrName"))
                        writer.WriteElementString("SiteName", dt.Rows(k).Item("SiteName"))
                        writer.WriteElementString("District", dt.Rows(k).Item("District"))
                        writer.WriteElementString("SiteGPS_E", dt.Rows(k).Item("SiteGPS_E"))
                        writer.WriteElementString("SiteGPS_N", dt.Rows(k).Item("SiteGPS_N"))
                        writer.WriteElementString("IndustryType", dt.Rows(k).Item("IndustryType"))
                        writer.WriteElementString("BrAddress", dt.Rows(k).Item("BrAddress"))
                        writer.WriteElementString("GPSTag", dt.Rows(k).Item("GPSTag"))
                        ' ValidDate is the filtered column. Each element written here contains
                        ' ComboBox3's text somewhere in its ValidDate, as the database's LIKE
                        ' compared it.
                        writer.WriteElementString("ValidDate", dt.Rows(k).Item("ValidDate"))
                        ' The query fixes TestMark to '0', so each Table3 from this block carries
                        ' that code.
                        writer.WriteElementString("TestMark", dt.Rows(k).Item("TestMark"))
                        writer.WriteElementString("BrContactPerson", dt.Rows(k).Item("BrContactPerson"))
                        writer.WriteElementString("BrContactPerson_TEL", dt.Rows(k).Item("BrContactPerson_TEL"))
                        writer.WriteElementString("BrContactPerson_TEL1", dt.Rows(k).Item("BrContactPerson_TEL1"))
                        writer.WriteEndElement()
                    Next
                    writer.WriteEndElement()
                    writer.WriteEndDocument()
                    writer.Close()
                    End Using
                Catch ex As Exception
                    Me.Cursor = Cursors.Arrow
                    MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
                End Try

                WebBrowser1.Refresh()


                View_FLDQJC_SiteYearDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                ' Label3 counts only rows that have TestMark '0' and the date text and that remain
                ' after notcontain is applied.
                Label3.Content = ds1.Tables(0).Rows.Count
                Label12.Content = ds2.Tables(0).Rows.Count
            Catch ex As Exception
                MsgBox("无符合此查询条件单位")
            End Try
        End If


        ' CheckBox7 alone: filter by address text.
        If CheckBox3.IsChecked = False And CheckBox4.IsChecked = False And CheckBox5.IsChecked = False And CheckBox6.IsChecked = False And CheckBox7.IsChecked = True Then
            Dim i As Integer
            Try

                ' BrAddress is matched anywhere in the address. An empty TextBox6 matches every
                ' row whose BrAddress is not null.
                ds1 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where BrAddress like '%" + TextBox6.Text.Replace("'", "''") + "%'" + notcontain, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                ' Same address filter as ds1 without notcontain. Only its count is used.
                ds2 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where BrAddress like '%" + TextBox6.Text.Replace("'", "''") + "%'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                ' dt is assigned before the branch, so both branches and the rebinding below see
                ' this block's result even when it is empty.
                dt = ds1.Tables(0)
                ' Unlike the single-filter blocks above, an empty result takes its own branch and
                ' writes a file with an empty Table0 element.
                If ds1.Tables(0).Rows.Count <> 0 Then
                    ' Inside this branch dt has at least one row. The loop therefore always reads
                    ' SelectedItem, and a row must be selected.
                    For i = 0 To dt.Rows.Count - 1 Step 1
                        ' Reached only when ds1 has rows. The marking and the SelectedItem lookup
                        ' work as in the district-only block.
                        If dt.Rows(i)("SiteGPS_E") = View_FLDQJC_SiteYearDataGrid.SelectedItem("SiteGPS_E").ToString And dt.Rows(i)("SiteGPS_N") = View_FLDQJC_SiteYearDataGrid.SelectedItem("SiteGPS_N").ToString Then dt.Rows(i)("GPSTag") = False
                    Next


                    Try
                        Using writer As XmlTextWriter = New XmlTextWriter(System.IO.Directory.GetCurrentDirectory + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        Dim k As Integer
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented
                        writer.WriteStartElement("NewDataSet")
                        For k = 0 To dt.Rows.Count - 1 Step 1
                            writer.WriteStartElement("Table3")
                            writer.WriteElementString("UnitName", dt.Rows(k).Item("UnitName"))
                            writer.WriteElementString("BrName", dt.Rows(k).Item("BrName"))
                            writer.WriteElementString("SiteName", dt.Rows(k).Item("SiteName"))
                            writer.WriteElementString("District", dt.Rows(k).Item("District"))
                            writer.WriteElementString("SiteGPS_E", dt.Rows(k).Item("SiteGPS_E"))
                            writer.WriteElementString("SiteGPS_N", dt.Rows(k).Item("SiteGPS_N"))
                            writer.WriteElementString("IndustryType", dt.Rows(k).Item("IndustryType"))
                            ' BrAddress is the filtered column. Each element written here contains
                            ' TextBox6's text in its address, as the database's LIKE matched it.
                            writer.WriteElementString("BrAddress", dt.Rows(k).Item("BrAddress"))
                            writer.WriteElementString("GPSTag", dt.Rows(k).Item("GPSTag"))
                            writer.WriteElementString("ValidDate", dt.Rows(k).Item("ValidDate"))
                            writer.WriteElementString("TestMark", dt.Rows(k).Item("TestMark"))
                            writer.WriteElementString("BrContactPerson", dt.Rows(k).Item("BrContactPerson"))
                            writer.WriteElementString("BrContactPerson_TEL", dt.Rows(k).Item("BrContactPerson_TEL"))
                            writer.WriteElementString("BrContactPerson_TEL1", dt.Rows(k).Item("BrContactPerson_TEL1"))
                            writer.WriteEndElement()
                        Next
                        writer.WriteEndElement()
                        writer.WriteEndDocument()
                        writer.Close()
                        End Using
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
                    End Try
                    ' Each branch ends with its own Refresh, so exactly one reload happens per
                    ' search, whichever branch ran.
                    WebBrowser1.Refresh()

                ElseIf ds1.Tables(0).Rows.Count = 0 Then
                    ' This branch is reached only when ds1's first table exists and is empty. A
                    ' missing table throws at the assignment of dt above, before either branch.
                    Try
                        ' Empty result: the file is written as NewDataSet holding one empty Table0
                        ' element and no Table3 elements, so it lists no sites but still replaces
                        ' the previous file. WriteEndElement closes the childless Table0 as
                        ' <Table0 />. WriteFullEndElement closes the root with an explicit
                        ' </NewDataSet> tag.
                        Dim writer As XmlTextWriter = New XmlTextWriter(System.IO.Directory.GetCurrentDirectory + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        ' The empty file starts like the non-empty one, with the declaration,
                        ' indented formatting and the NewDataSet root.
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented
                        writer.WriteStartElement("NewDataSet")
                        ' Table0 appears only in this empty case. The non-empty branch uses Table3
                        ' for each row, so a search for Table3 elements finds none here.
                        writer.WriteStartElement("Table0")
                        writer.WriteEndElement()
                        writer.WriteFullEndElement()
                        writer.WriteEndDocument()
                        ' Close flushes this short document to disk before this branch's Refresh.
                        writer.Close()
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
                    End Try

                    WebBrowser1.Refresh()
                End If


                ' Even with zero rows the grid is rebound, to an empty view. The previous search's
                ' rows then disappear from the grid as well as from the file.
                View_FLDQJC_SiteYearDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                Label3.Content = ds1.Tables(0).Rows.Count
                Label12.Content = ds2.Tables(0).Rows.Count
            Catch ex As Exception
                ' When no row is selected, the lookup fails on the first row, before any mark is
                ' set. The grid is then not rebound.
                MsgBox("无符合此查询条件单位")
            End Try
        End If

        ' CheckBox3 with CheckBox4: district text and exact industry type together.
        If CheckBox3.IsChecked = True And CheckBox4.IsChecked = True And CheckBox5.IsChecked = False And CheckBox6.IsChecked = False And CheckBox7.IsChecked = False Then
            ' With CheckBox3 and CheckBox4 both checked, this block runs instead of either
            ' single-filter block, because each of those requires the other box to be False.
            Dim i As Integer
            Try


                ' Both conditions must hold. The district is a substring match and the industry an
                ' exact match.
                ds1 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" + TextBox3.Text.Replace("'", "''") + "%' and IndustryType = '" + ComboBox1.Text.Replace("'", "''") + "'" + notcontain, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                ' Count query with both filters and without notcontain.
                ds2 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" + TextBox3.Text.Replace("'", "''") + "%' and IndustryType = '" + ComboBox1.Text.Replace("'", "''") + "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                dt = ds1.Tables(0)
                ' An empty result skips the marking loop and writes the file with the empty Table0
                ' element instead.
                If ds1.Tables(0).Rows.Count <> 0 Then
                    For i = 0 To dt.Rows.Count - 1 Step 1
                        ' A site is marked only if it passes both the district and the industry
                        ' filter, because only ds1's rows are examined.
                        If dt.Rows(i)("SiteGPS_E") = View_FLDQJC_SiteYearDataGrid.SelectedItem("SiteGPS_E").ToString And dt.Rows(i)("SiteGPS_N") = View_FLDQJC_SiteYearDataGrid.SelectedItem("SiteGPS_N").ToString Then dt.Rows(i)("GPSTag") = False
                    Next


                    Try
                        Using writer As XmlTextWriter = New XmlTextWriter(System.IO.Directory.GetCurrentDirectory + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        Dim k As Integer
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented
                        writer.WriteStartElement("NewDataSet")
                        For k = 0 To dt.Rows.Count - 1 Step 1
                            writer.WriteStartElement("Table3")
                            writer.WriteElementString("UnitName", dt.Rows(k).Item("UnitName"))
                            writer.WriteElementString("BrName", dt.Rows(k).Item("BrName"))
                            writer.WriteElementString("SiteName", dt.Rows(k).Item("SiteName"))
                            ' District and IndustryType come back as stored, so each Table3 from
                            ' this block meets both filters.
                            writer.WriteElementString("District", dt.Rows(k).Item("District"))
                            writer.WriteElementString("SiteGPS_E", dt.Rows(k).Item("SiteGPS_E"))
                            writer.WriteElementString("SiteGPS_N", dt.Rows(k).Item("SiteGPS_N"))
                            writer.WriteElementString("IndustryType", dt.Rows(k).Item("IndustryType"))
                            writer.WriteElementString("BrAddress", dt.Rows(k).Item("BrAddress"))
                            writer.WriteElementString("GPSTag", dt.Rows(k).Item("GPSTag"))
                            writer.WriteElementString("ValidDate", dt.Rows(k).Item("ValidDate"))
                            writer.WriteElementString("TestMark", dt.Rows(k).Item("TestMark"))
                            writer.WriteElementString("BrContactPerson", dt.Rows(k).Item("BrContactPerson"))
                            writer.WriteElementString("BrContactPerson_TEL", dt.Rows(k).Item("BrContactPerson_TEL"))
                            writer.WriteElementString("BrContactPerson_TEL1", dt.Rows(k).Item("BrContactPerson_TEL1"))
                            writer.WriteEndElement()
                        Next
                        writer.WriteEndElement()
                        writer.WriteEndDocument()
                        writer.Close()
                        End Using
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
                    End Try
                    WebBrowser1.Refresh()

                ElseIf ds1.Tables(0).Rows.Count = 0 Then
                    ' The empty-file branch matches the address block's. It writes no site even
                    ' when the clicked site exists but fails one of the two filters.
                    Try
                        ' This writer is a plain local, not a Using variable. The explicit Close
                        ' at the end of the Try closes it.
                        Dim writer As XmlTextWriter = New XmlTextWriter(System.IO.Directory.GetCurrentDirectory + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented
                        writer.WriteStartElement("NewDataSet")
                        writer.WriteStartElement("Table0")
                        writer.WriteEndElement()
                        writer.WriteFullEndElement()
                        writer.WriteEndDocument()
                        writer.Close()
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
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

        ' CheckBox3 with CheckBox5: district text and test status together.
        If CheckBox3.IsChecked = True And CheckBox4.IsChecked = False And CheckBox5.IsChecked = True And CheckBox6.IsChecked = False And CheckBox7.IsChecked = False Then
            Dim i As Integer
            Try
                Dim jcstatus As String
                ' Same caption-to-code mapping as the status-only block. Unrecognised text passes
                ' through unchanged.
                jcstatus = ComboBox2.Text
                ' Same mapping as the status-only block. jcstatus stays a String, so the later
                ' Replace works on a mapped code such as -1 as well as on an unmapped caption.
                If jcstatus = "已检测" Then
                    jcstatus = 1
                ElseIf jcstatus = "未检测" Then
                    jcstatus = 0
                ElseIf jcstatus = "拒绝检测" Then
                    jcstatus = -1
                End If

                ' TestMark is matched exactly as a quoted code, and District as a substring.
                ds1 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" + TextBox3.Text.Replace("'", "''") + "%' and TestMark = '" + jcstatus.Replace("'", "''") + "'" + notcontain, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                ' Count query with the district and status filters, without notcontain.
                ds2 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" + TextBox3.Text.Replace("'", "''") + "%' and TestMark = '" + jcstatus.Replace("'", "''") + "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                dt = ds1.Tables(0)
                ' The two branches follow the address block: rows lead to marking and Table3
                ' elements, and no rows lead to the Table0 file.
                If ds1.Tables(0).Rows.Count <> 0 Then
                    For i = 0 To dt.Rows.Count - 1 Step 1
                        If dt.Rows(i)("SiteGPS_E") = View_FLDQJC_SiteYearDataGrid.SelectedItem("SiteGPS_E").ToString And dt.Rows(i)("SiteGPS_N") = View_FLDQJC_SiteYearDataGrid.SelectedItem("SiteGPS_N").ToString Then dt.Rows(i)("GPSTag") = False
                    Next


                    Try
                        Using writer As XmlTextWriter = New XmlTextWriter(System.IO.Directory.GetCurrentDirectory + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        Dim k As Integer
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented
                        writer.WriteStartElement("NewDataSet")
                        For k = 0 To dt.Rows.Count - 1 Step 1
                            writer.WriteStartElement("Table3")
                            writer.WriteElementString("UnitName", dt.Rows(k).Item("UnitName"))
                            writer.WriteElementString("BrName", dt.Rows(k).Item("BrName"))
                            writer.WriteElementString("SiteName", dt.Rows(k).Item("SiteName"))
                            writer.WriteElementString("District", dt.Rows(k).Item("District"))
                            writer.WriteElementString("SiteGPS_E", dt.Rows(k).Item("SiteGPS_E"))
                            writer.WriteElementString("SiteGPS_N", dt.Rows(k).Item("SiteGPS_N"))
                            writer.WriteElementString("IndustryType", dt.Rows(k).Item("IndustryType"))
                            writer.WriteElementString("BrAddress", dt.Rows(k).Item("BrAddress"))
                            writer.WriteElementString("GPSTag", dt.Rows(k).Item("GPSTag"))
                            writer.WriteElementString("ValidDate", dt.Rows(k).Item("ValidDate"))
                            ' TestMark holds the mapped code, so each element written here shows
                            ' 1, 0 or -1 when one of the three captions was chosen.
                            writer.WriteElementString("TestMark", dt.Rows(k).Item("TestMark"))
                            writer.WriteElementString("BrContactPerson", dt.Rows(k).Item("BrContactPerson"))
                            writer.WriteElementString("BrContactPerson_TEL", dt.Rows(k).Item("BrContactPerson_TEL"))
                            writer.WriteElementString("BrContactPerson_TEL1", dt.Rows(k).Item("BrContactPerson_TEL1"))
                            writer.WriteEndElement()
                        Next
                        writer.WriteEndElement()
                        writer.WriteEndDocument()
                        writer.Close()
                        End Using
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
                    End Try
                    WebBrowser1.Refresh()
                ElseIf ds1.Tables(0).Rows.Count = 0 Then
                    ' Whether this branch runs depends on both filters. For example, a matching
                    ' district that has no rows of the chosen status still writes the Table0 file.
                    Try
                        Dim writer As XmlTextWriter = New XmlTextWriter(System.IO.Directory.GetCurrentDirectory + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented
                        writer.WriteStartElement("NewDataSet")
                        writer.WriteStartElement("Table0")
                        writer.WriteEndElement()
                        writer.WriteFullEndElement()
                        writer.WriteEndDocument()
                        writer.Close()
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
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

        ' CheckBox3 with CheckBox6: district text and expiry date text, limited to TestMark '0'.
        If CheckBox3.IsChecked = True And CheckBox4.IsChecked = False And CheckBox5.IsChecked = False And CheckBox6.IsChecked = True And CheckBox7.IsChecked = False Then
            ' CheckBox6 with CheckBox3 comes here. CheckBox6 with CheckBox4 but without CheckBox3
            ' matches no block, and that double-click does nothing.
            Dim i As Integer
            ' The statements below are indented at the same level as this Try but are inside it.
            ' The Catch near the end of the block covers the queries, marking, file writes and
            ' rebinding.
            Try
            ' Both LIKE filters match substrings. TestMark '0' is fixed in the SQL and does not
            ' depend on ComboBox2.
            ds1 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" + TextBox3.Text.Replace("'", "''") + "%' and ValidDate like '%" + ComboBox3.Text.Replace("'", "''") + "%' and TestMark='0'" + notcontain, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            ' Count query with the district, date and TestMark '0' conditions, without notcontain.
            ds2 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" + TextBox3.Text.Replace("'", "''") + "%' and ValidDate like '%" + ComboBox3.Text.Replace("'", "''") + "%' and TestMark='0'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            dt = ds1.Tables(0)
            ' Rows present: mark the clicked site and write one Table3 element per row. No rows:
            ' write the empty Table0 file.
            If ds1.Tables(0).Rows.Count <> 0 Then
                For i = 0 To dt.Rows.Count - 1 Step 1
                    If dt.Rows(i)("SiteGPS_E") = View_FLDQJC_SiteYearDataGrid.SelectedItem("SiteGPS_E").ToString And dt.Rows(i)("SiteGPS_N") = View_FLDQJC_SiteYearDataGrid.SelectedItem("SiteGPS_N").ToString Then dt.Rows(i)("GPSTag") = False
                Next


                Try
                    Using writer As XmlTextWriter = New XmlTextWriter(System.IO.Directory.GetCurrentDirectory + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                    Dim k As Integer
                    writer.WriteStartDocument()
                    writer.Formatting = Formatting.Indented
                    writer.WriteStartElement("NewDataSet")
                    For k = 0 To dt.Rows.Count - 1 Step 1
                        writer.WriteStartElement("Table3")
                        writer.WriteElementString("UnitName", dt.Rows(k).Item("UnitName"))
                        writer.WriteElementString("BrName", dt.Rows(k).Item("BrName"))
                        writer.WriteElementString("SiteName", dt.Rows(k).Item("SiteName"))
                        writer.WriteElementString("District", dt.Rows(k).Item("District"))
                        writer.WriteElementString("SiteGPS_E", dt.Rows(k).Item("SiteGPS_E"))
                        writer.WriteElementString("SiteGPS_N", dt.Rows(k).Item("SiteGPS_N"))
                        writer.WriteElementString("IndustryType", dt.Rows(k).Item("IndustryType"))
                        writer.WriteElementString("BrAddress", dt.Rows(k).Item("BrAddress"))
                        writer.WriteElementString("GPSTag", dt.Rows(k).Item("GPSTag"))
                        ' Each element from this block has TestMark 0, a ValidDate containing
                        ' ComboBox3's text and a District containing TextBox3's text.
                        writer.WriteElementString("ValidDate", dt.Rows(k).Item("ValidDate"))
                        writer.WriteElementString("TestMark", dt.Rows(k).Item("TestMark"))
                        writer.WriteElementString("BrContactPerson", dt.Rows(k).Item("BrContactPerson"))
                        writer.WriteElementString("BrContactPerson_TEL", dt.Rows(k).Item("BrContactPerson_TEL"))
                        writer.WriteElementString("BrContactPerson_TEL1", dt.Rows(k).Item("BrContactPerson_TEL1"))
                        writer.WriteEndElement()
                    Next
                    writer.WriteEndElement()
                    writer.WriteEndDocument()
                    writer.Close()
                    End Using
                Catch ex As Exception
                    Me.Cursor = Cursors.Arrow
                    MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
                End Try
                WebBrowser1.Refresh()


            ElseIf ds1.Tables(0).Rows.Count = 0 Then
                Try
                    Dim writer As XmlTextWriter = New XmlTextWriter(System.IO.Directory.GetCurrentDirectory + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                    writer.WriteStartDocument()
                    writer.Formatting = Formatting.Indented
                    writer.WriteStartElement("NewDataSet")
                    writer.WriteStartElement("Table0")
                    writer.WriteEndElement()
                    writer.WriteFullEndElement()
                    writer.WriteEndDocument()
                    writer.Close()
                Catch ex As Exception
                    Me.Cursor = Cursors.Arrow
                    MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
                End Try
                WebBrowser1.Refresh()
            End If


            ' This rebinding runs after either branch, so the grid lists the same rows the file
            ' was written from.
            View_FLDQJC_SiteYearDataGrid.ItemsSource = ds1.Tables(0).DefaultView
            Label3.Content = ds1.Tables(0).Rows.Count
            Label12.Content = ds2.Tables(0).Rows.Count
            Catch ex As Exception
                MsgBox("无符合此查询条件单位")
            End Try
        End If

        ' CheckBox3, CheckBox4 and CheckBox5: district, industry and test status together.
        If CheckBox3.IsChecked = True And CheckBox4.IsChecked = True And CheckBox5.IsChecked = True And CheckBox6.IsChecked = False And CheckBox7.IsChecked = False Then
            ' All three of these boxes must be checked and CheckBox6 clear. With CheckBox6 also
            ' checked, no block applies.
            Dim i As Integer

            Try

                ' jcstatus is declared inside this Try, so each status block maps ComboBox2 anew
                ' and keeps nothing from another block.
                Dim jcstatus As String
                ' Same caption-to-code mapping as the other status blocks.
                jcstatus = ComboBox2.Text
                If jcstatus = "已检测" Then
                    jcstatus = 1
                ElseIf jcstatus = "未检测" Then
                    jcstatus = 0
                ElseIf jcstatus = "拒绝检测" Then
                    jcstatus = -1
                End If
                ' All three conditions must hold. Only District uses LIKE; IndustryType and
                ' TestMark must match exactly.
                ds1 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" + TextBox3.Text.Replace("'", "''") + "%' and IndustryType = '" + ComboBox1.Text.Replace("'", "''") + "' and TestMark = '" + jcstatus.Replace("'", "''") + "'" + notcontain, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                ' Count query with all three filters and without notcontain.
                ds2 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" + TextBox3.Text.Replace("'", "''") + "%' and IndustryType = '" + ComboBox1.Text.Replace("'", "''") + "' and TestMark = '" + jcstatus.Replace("'", "''") + "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                dt = ds1.Tables(0)
                If ds1.Tables(0).Rows.Count <> 0 Then
                    For i = 0 To dt.Rows.Count - 1 Step 1
                        ' The marking still compares only coordinates, so the clicked site is
                        ' marked only if it passes all three filters.
                        If dt.Rows(i)("SiteGPS_E") = View_FLDQJC_SiteYearDataGrid.SelectedItem("SiteGPS_E").ToString And dt.Rows(i)("SiteGPS_N") = View_FLDQJC_SiteYearDataGrid.SelectedItem("SiteGPS_N").ToString Then dt.Rows(i)("GPSTag") = False
                    Next


                    Try
                        Using writer As XmlTextWriter = New XmlTextWriter(System.IO.Directory.GetCurrentDirectory + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        Dim k As Integer
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented
                        writer.WriteStartElement("NewDataSet")
                        For k = 0 To dt.Rows.Count - 1 Step 1
                            writer.WriteStartElement("Table3")
                            writer.WriteElementString("UnitName", dt.Rows(k).Item("UnitName"))
                            writer.WriteElementString("BrName", dt.Rows(k).Item("BrName"))
                            writer.WriteElementString("SiteName", dt.Rows(k).Item("SiteName"))
                            writer.WriteElementString("District", dt.Rows(k).Item("District"))
                            writer.WriteElementString("SiteGPS_E", dt.Rows(k).Item("SiteGPS_E"))
                            writer.WriteElementString("SiteGPS_N", dt.Rows(k).Item("SiteGPS_N"))
                            writer.WriteElementString("IndustryType", dt.Rows(k).Item("IndustryType"))
                            writer.WriteElementString("BrAddress", dt.Rows(k).Item("BrAddress"))
                            writer.WriteElementString("GPSTag", dt.Rows(k).Item("GPSTag"))
                            writer.WriteElementString("ValidDate", dt.Rows(k).Item("ValidDate"))
                            writer.WriteElementString("TestMark", dt.Rows(k).Item("TestMark"))
                            writer.WriteElementString("BrContactPerson", dt.Rows(k).Item("BrContactPerson"))
                            writer.WriteElementString("BrContactPerson_TEL", dt.Rows(k).Item("BrContactPerson_TEL"))
                            writer.WriteElementString("BrContactPerson_TEL1", dt.Rows(k).Item("BrContactPerson_TEL1"))
                            writer.WriteEndElement()
                        Next
                        writer.WriteEndElement()
                        writer.WriteEndDocument()
                        writer.Close()
                        End Using
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
                    End Try
                    WebBrowser1.Refresh()
                ElseIf ds1.Tables(0).Rows.Count = 0 Then
                    Try
                        Dim writer As XmlTextWriter = New XmlTextWriter(System.IO.Directory.GetCurrentDirectory + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented
                        writer.WriteStartElement("NewDataSet")
                        writer.WriteStartElement("Table0")
                        writer.WriteEndElement()
                        writer.WriteFullEndElement()
                        writer.WriteEndDocument()
                        writer.Close()
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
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

        ' CheckBox3, CheckBox4 and CheckBox6: district, industry and expiry date, limited to
        ' TestMark '0'.
        If CheckBox3.IsChecked = True And CheckBox4.IsChecked = True And CheckBox5.IsChecked = False And CheckBox6.IsChecked = True And CheckBox7.IsChecked = False Then
            ' This is the last combination handled. Checking CheckBox3, CheckBox4, CheckBox5 and
            ' CheckBox6 together matches no block, so that double-click runs no query.
            Dim i As Integer

            Try

                ' ComboBox2 is not read here. The test status is always '0' together with the
                ' three text filters.
                ds1 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" + TextBox3.Text.Replace("'", "''") + "%' and IndustryType = '" + ComboBox1.Text.Replace("'", "''") + "' and ValidDate like '%" + ComboBox3.Text.Replace("'", "''") + "%' and TestMark = '0'" + notcontain, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

                ' Count query with the same four conditions and without notcontain.
                ds2 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear where District like '%" + TextBox3.Text.Replace("'", "''") + "%' and IndustryType = '" + ComboBox1.Text.Replace("'", "''") + "' and ValidDate like '%" + ComboBox3.Text.Replace("'", "''") + "%' and TestMark = '0'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)


                dt = ds1.Tables(0)
                ' An empty result writes the empty Table0 file, so the map no longer shows the
                ' previous search's sites.
                If ds1.Tables(0).Rows.Count <> 0 Then
                    For i = 0 To dt.Rows.Count - 1 Step 1
                        If dt.Rows(i)("SiteGPS_E") = View_FLDQJC_SiteYearDataGrid.SelectedItem("SiteGPS_E").ToString And dt.Rows(i)("SiteGPS_N") = View_FLDQJC_SiteYearDataGrid.SelectedItem("SiteGPS_N").ToString Then dt.Rows(i)("GPSTag") = False
                    Next


                    Try
                        Using writer As XmlTextWriter = New XmlTextWriter(System.IO.Directory.GetCurrentDirectory + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        Dim k As Integer
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented
                        writer.WriteStartElement("NewDataSet")
                        For k = 0 To dt.Rows.Count - 1 Step 1
                            writer.WriteStartElement("Table3")
                            writer.WriteElementString("UnitName", dt.Rows(k).Item("UnitName"))
                            writer.WriteElementString("BrName", dt.Rows(k).Item("BrName"))
                            writer.WriteElementString("SiteName", dt.Rows(k).Item("SiteName"))
                            writer.WriteElementString("District", dt.Rows(k).Item("District"))
                            writer.WriteElementString("SiteGPS_E", dt.Rows(k).Item("SiteGPS_E"))
                            writer.WriteElementString("SiteGPS_N", dt.Rows(k).Item("SiteGPS_N"))
                            writer.WriteElementString("IndustryType", dt.Rows(k).Item("IndustryType"))
                            writer.WriteElementString("BrAddress", dt.Rows(k).Item("BrAddress"))
                            writer.WriteElementString("GPSTag", dt.Rows(k).Item("GPSTag"))
                            ' ValidDate, District and IndustryType each reflect their filter here,
                            ' and TestMark is 0 for every element.
                            writer.WriteElementString("ValidDate", dt.Rows(k).Item("ValidDate"))
                            writer.WriteElementString("TestMark", dt.Rows(k).Item("TestMark"))
                            writer.WriteElementString("BrContactPerson", dt.Rows(k).Item("BrContactPerson"))
                            writer.WriteElementString("BrContactPerson_TEL", dt.Rows(k).Item("BrContactPerson_TEL"))
                            writer.WriteElementString("BrContactPerson_TEL1", dt.Rows(k).Item("BrContactPerson_TEL1"))
                            writer.WriteEndElement()
                        Next
                        writer.WriteEndElement()
                        writer.WriteEndDocument()
                        writer.Close()
                        End Using
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
                    End Try
                    WebBrowser1.Refresh()
                ElseIf ds1.Tables(0).Rows.Count = 0 Then
                    Try
                        Dim writer As XmlTextWriter = New XmlTextWriter(System.IO.Directory.GetCurrentDirectory + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                        writer.WriteStartDocument()
                        writer.Formatting = Formatting.Indented
                        writer.WriteStartElement("NewDataSet")
                        writer.WriteStartElement("Table0")
                        writer.WriteEndElement()
                        writer.WriteFullEndElement()
                        writer.WriteEndDocument()
                        writer.Close()
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
                    End Try
                    WebBrowser1.Refresh()
                End If


                ' As in every block, the view of ds1's first table becomes the grid's source. The
                ' next double-click marks from this list, using whatever box combination is
                ' checked at that time.
                View_FLDQJC_SiteYearDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                Label3.Content = ds1.Tables(0).Rows.Count
                Label12.Content = ds2.Tables(0).Rows.Count
            Catch ex As Exception
                MsgBox("无符合此查询条件单位")
            End Try
        End If
    End Sub
End Class
