Imports System.Data
Imports System.Data.SqlClient
Imports C1.WPF
Imports C1.WPF.FlexGrid
Imports C1.WPF.DataGrid
Imports System.Windows.Threading
Imports System.Windows.Input

Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Holds the list of detection units returned by the authorize-mode query; the loop below reads
    ''' each of its rows in turn.
    ''' </summary>
    Private DaSet As DataSet

    '用来记录是否属于市级用户

    '用来记录是市级还是省级用户

    '用来记录数据类型（是设计审核还是竣工审核）
    Private [Type] As String

    '保存申请的信息

    Public Function SJSH_getdata(ByVal strStartDate As String, ByVal strStopDate As String, ByVal Find_City As String, ByVal unitFilter As String, ByVal unittype As String, ByVal Strsql As String, ByVal save As Boolean, nowtimes As String) As Boolean
        ' The outer handler catches failures outside the per-unit work, such as a start or stop
        ' string shorter than 8 characters making Substring throw, and reports them with the
        ' software name as the caption.
        Try
            ' Expects the dates as eight-digit YYYYMMDD text, which is sliced into YYYY-MM-DD; for
            ' example, characters 0–3, 4–5 and 6–7 become the year, month and day parts.
            Dim strStartDate1 As String = strStartDate.Substring(0, 4) & "-" & strStartDate.Substring(4, 2) & "-" & strStartDate.Substring(6, 2)
            Dim strStopDate1 As String = strStopDate.Substring(0, 4) & "-" & strStopDate.Substring(4, 2) & "-" & strStopDate.Substring(6, 2)

            ' The unit list depends on the authorize mode; for a mode other than A1, C3 or B2,
            ' DaSet is not reassigned and keeps whatever an earlier call stored.
            Select Case SYS_IsRegister.AuthorizeMode
                Case "A1"
                    ' In mode A1 only the logged-in unit's own row is fetched, so the loop runs
                    ' once for it.
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where DetectionUnit_Code='" & SYS_DBConnection.DetectionUnit_Code & "' " & " order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
                Case "C3"
                    ' Both branches send identical SQL, so Find_City does not change the result;
                    ' units must have Services_Tag '1', share the current SJ_Unit, and are not
                    ' code 210100, with unitFilter appended as raw SQL text.
                    If Find_City = Nothing Then
                        DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210100' " & " and SJ_Unit='" & MainModule.sj_unit & "' " & unitFilter & " order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
                    Else
                        DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210100' " & " and SJ_Unit='" & MainModule.sj_unit & "' " & unitFilter & " order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
                    End If

                Case "B2"

                    ' Mode B2 drops the SJ_Unit condition, so every service unit except 210100
                    ' that passes unitFilter is listed.
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where " & " Services_Tag='1' and DetectionUnit_Code<>'210100' " & unitFilter & " order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
            End Select
            '首先判断返回的结果是否为查询语句执行成功

            If txtMsg <> "执行成功！" Then
                ' The cursor is restored before the message box so the user is not left with a
                ' busy cursor after the early return.
                Me.Cursor = Cursors.Arrow
                MsgBox("对basicinfo_units操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                Return False
            ElseIf txtAffectRows = 0 Then
                ' Returning here, before the DELETE below, leaves the previous statistics table
                ' untouched when no units match.
                MsgBox("没有要查询的数据！" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                Return False
            End If
            ' The eight Short counters map in order to the NewItem, NewItemQualified, NewSubItem,
            ' NewSubItemQualified, MajorItem, MajorItemQualified, MajorSubItem and
            ' MajorSubItemQualified columns of the insert, so each count must fit within 32767.
            Dim ITEMNAME_n As Short
            Dim ItemDescribe_n As Short
            Dim HGSL_n As Short
            Dim yhtz_n As Short
            Dim s_shlyh As Short
            Dim s_tgsl As Short
            Dim s_hstj_zs As Short
            Dim s_hstj_hg As Short

            '初始化统计数量
            ITEMNAME_n = 0
            ItemDescribe_n = 0
            HGSL_n = 0
            yhtz_n = 0
            s_shlyh = 0
            s_tgsl = 0
            s_hstj_zs = 0
            s_hstj_hg = 0

            Dim name As String

            Dim local_DaSet As DataSet = Nothing

            ' The progress window is started here and stopped on both the success path and the
            ' inner failure path.
            Dim progressList As New Class_Progress_list("进度", "进度", 60)

            progressList.Start()
            progressList.nowtimes = nowtimes

            Dim now As Date = Date.Now
            ' list_int2 receives the number of units that the loop will walk.
            list_int2 = txtAffectRows
            Try
                '删除旧的数据
                Dim s As String = ""
                Dim temp_v As Integer = 0
                ' The local table is emptied before refilling, so a failure partway through the
                ' loop leaves only the units inserted so far.
                Local_cdo.ExecuteSQL("DELETE FROM SJSH_Statistics_Province", s, temp_v)

                ' num is the display number written for each unit, and name remembers the previous
                ' unit's Detectionunit_Number; "0" ensures that the first comparison differs.
                Dim num As String = "1"
                name = "0"
                ' Each unit costs eight count queries, one per counter, followed by one local
                ' insert.
                For i As Integer = 0 To DaSet.Tables(0).Rows.Count - 1
                    ' Counters are reset per unit so that a failed query cannot carry the previous
                    ' unit's values forward.
                    ITEMNAME_n = 0
                    ItemDescribe_n = 0
                    HGSL_n = 0
                    yhtz_n = 0
                    s_shlyh = 0
                    s_tgsl = 0
                    s_hstj_zs = 0
                    s_hstj_hg = 0

                    ' list_int4 is set to 16 for each unit and list_int1 to the unit's index.
                    list_int4 = 16
                    list_int1 = i

                    list_str1 = DaSet.Tables(0).Rows(i)("DetectionUnit").ToString
                    Dim Detection_unit As String = list_str1
                    Dim unitNumber As String = DaSet.Tables(0).Rows(i)("Detectionunit_Number").ToString

                    ' In modes A1 and B2, num stays "1". Otherwise, a unit number of "1" restarts
                    ' numbering, and any change from the previous unit number adds one. For
                    ' example, unit numbers 1,1,2,2,1 give num 1,1,2,2,1.
                    If SYS_IsRegister.AuthorizeMode = "B2" Or SYS_IsRegister.AuthorizeMode = "A1" Then
                    ElseIf unitNumber = "1" Then
                        num = "1"
                    ElseIf name <> unitNumber Then
                        num = CStr(Integer.Parse(num) + 1)
                    End If

                    ' Single quotes are doubled because the code is spliced into SQL literals.
                    Dim Detectionunit_code As String = DaSet.Tables(0).Rows(i)("DetectionUnit_code").ToString.Replace("'", "''")
                    Dim City As String = DaSet.Tables(0).Rows(i)("city").ToString

                    Dim s_qjmj As Integer = 0
                    Dim s_jzmj As Integer = 0
                    Dim Temp As Integer = 0
                    Dim s_tgsl1 As Integer = 0
                    Dim HSTJ_Temp As Integer = 0
                    Dim HSTJ_x As Integer = 0

                    ' txtAffectRows is written by every service call, so it is zeroed before each
                    ' query.
                    txtAffectRows = 0

                    '新、改、扩建项目的项目数
                    local_DaSet = the_svc.EXE_SQL_CAL("", "SELECT count (distinct itemname) as expr FROM View_SJSH_StatisticsGroup where  detectionunit_code = '" & Detectionunit_code & "' " & " and fillindate >= '" & strStartDate & "' and fillindate <='" & strStopDate & "' and ProjctNature ='新、改、扩建项目' " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)

                    ' A failed query only shows its message; the code continues and still reads
                    ' local_DaSet.
                    If txtMsg <> "执行成功！" Then
                        MsgBox(txtMsg)
                    End If

                    ' The count query returns one row, and Compute with the filter True sums the
                    ' expr column over all rows, which yields that count. It is converted
                    ' implicitly to Short.
                    ITEMNAME_n = local_DaSet.Tables(0).Compute("sum(expr)", True)

                    System.Console.WriteLine("itemname_n:" & ITEMNAME_n & DaSet.Tables(0).Rows(i)("detectionunit").ToString)

                    local_DaSet = Nothing
                    txtAffectRows = 0
                    '新、改、扩建项目的合格数
                    list_int3 = 1
                    ' This uses LIKE with wildcards rather than equality, so any ProjctNature
                    ' containing the phrase is counted; only rows with subitem_evaluationresult
                    ' '合格' are included.
                    local_DaSet = the_svc.EXE_SQL_CAL("", "SELECT count (itemdescribe) as expr " & _
                                                                    "FROM View_SJSH_StatisticsGroup " & _
                                                                    "where subitem_evaluationresult = '合格' and  detectionunit_code = '" & Detectionunit_code & "' and ProjctNature like '%新、改、扩建项目%' and fillindate >= '" & strStartDate & "' and fillindate <='" & strStopDate & "'" & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)

                    If txtMsg <> "执行成功！" Then
                        MsgBox(txtMsg)
                    End If

                    ItemDescribe_n = local_DaSet.Tables(0).Compute("sum(expr)", True)

                    System.Console.WriteLine("itemdescribe_n:" & ItemDescribe_n & DaSet.Tables(0).Rows(i)("detectionunit").ToString)
                    local_DaSet = Nothing
                    txtAffectRows = 0
                    ' list_int3 starts at 1 before the second query and is increased after each
                    ' later one, ending at 8 for every unit.
                    list_int3 = list_int3 + 1
                    '新、改、扩建项目的子项数
                    local_DaSet = the_svc.EXE_SQL_CAL("", "SELECT count (SubItemName) as expr FROM View_SJSH_StatisticsGroup where ProjctNature='新、改、扩建项目' and  detectionunit_code = '" & Detectionunit_code & "' " & " and fillindate >= '" & strStartDate & "' and fillindate <='" & strStopDate & "' " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)

                    If txtMsg <> "执行成功！" Then
                        MsgBox(txtMsg)
                    End If
                    HGSL_n = local_DaSet.Tables(0).Compute("sum(expr)", True)
                    System.Console.WriteLine("hgsl_n:" & HGSL_n & DaSet.Tables(0).Rows(i)("detectionunit").ToString & list_int3.ToString)
                    local_DaSet = Nothing
                    txtAffectRows = 0

                    list_int3 = list_int3 + 1
                    '新、改、扩建项目的子项合格数
                    local_DaSet = the_svc.EXE_SQL_CAL("", "SELECT count (SubItemName) as expr FROM View_SJSH_StatisticsGroup where subitem_evaluationresult = '合格' and  detectionunit_code = '" & Detectionunit_code & "' and ProjctNature like '%新、改、扩建项目%' and fillindate >= '" & strStartDate & "' and fillindate <='" & strStopDate & "'" & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)

                    ' As with the earlier queries, an error message does not stop the unit from
                    ' being processed.
                    If txtMsg <> "执行成功！" Then
                        MsgBox(txtMsg)
                    End If

                    ' The raw sum is written to the console before it is converted to Short.
                    Console.WriteLine(local_DaSet.Tables(0).Compute("sum(expr)", True))
                    yhtz_n = local_DaSet.Tables(0).Compute("sum(expr)", True)
                    System.Console.WriteLine("yhtz_n:" & yhtz_n & DaSet.Tables(0).Rows(i)("detectionunit").ToString)
                    local_DaSet = Nothing
                    txtAffectRows = 0

                    list_int3 = list_int3 + 1

                    '专项防雷工程的项目数
                    local_DaSet = the_svc.EXE_SQL_CAL("", "SELECT count (ITEMNAME) as expr  FROM View_SJSH_StatisticsGroup where    detectionunit_code = '" & Detectionunit_code & "' and ProjctNature like '%专项防雷工程%' and fillindate >= '" & strStartDate & "' and fillindate <='" & strStopDate & "'" & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)

                    ' From here on, the special-project counts are guarded against an empty sum
                    ' instead of being converted directly.
                    If txtMsg <> "执行成功！" Then
                        MsgBox(txtMsg)
                    End If


                    ' A DBNull sum converts to an empty string, which is stored as zero; any other
                    ' text is parsed with Short.Parse, which throws above 32767.
                    If local_DaSet.Tables(0).Compute("sum(expr)", True).ToString = "" Then
                        s_shlyh = 0
                    Else
                        s_shlyh = Short.Parse(local_DaSet.Tables(0).Compute("sum(expr)", True).ToString)
                    End If
                    System.Console.WriteLine("fjcs_n:" & s_shlyh & DaSet.Tables(0).Rows(i)("detectionunit").ToString)
                    local_DaSet = Nothing
                    txtAffectRows = 0

                    list_int3 = list_int3 + 1

                    '专项防雷工程的合格数
                    local_DaSet = the_svc.EXE_SQL_CAL("", "SELECT count (ITEMNAME) as expr  FROM View_SJSH_StatisticsGroup where    detectionunit_code = '" & Detectionunit_code & "' and ProjctNature like '%专项防雷工程%' and fillindate >= '" & strStartDate & "' and fillindate <='" & strStopDate & "' and subitem_evaluationresult = '合格' " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)

                    ' This is the same project count as the previous query, restricted to rows
                    ' whose subitem result is '合格'.
                    If txtMsg <> "执行成功！" Then
                        MsgBox(txtMsg)
                    End If


                    ' This uses the same empty-sum guard as above, storing zero for an empty
                    ' result.
                    If local_DaSet.Tables(0).Compute("sum(expr)", True).ToString = "" Then
                        s_tgsl = 0
                    Else
                        s_tgsl = Short.Parse(local_DaSet.Tables(0).Compute("sum(expr)", True).ToString)
                    End If
                    System.Console.WriteLine("fjcs_n:" & s_tgsl & DaSet.Tables(0).Rows(i)("detectionunit").ToString)
                    local_DaSet = Nothing
                    txtAffectRows = 0

                    list_int3 = list_int3 + 1

                    '专项防雷工程的子项数
                    local_DaSet = the_svc.EXE_SQL_CAL("", "SELECT count (SubItemName) as expr  FROM View_SJSH_StatisticsGroup where    detectionunit_code = '" & Detectionunit_code & "' and ProjctNature like '%专项防雷工程%' and fillindate >= '" & strStartDate & "' and fillindate <='" & strStopDate & "'  " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)

                    ' This counts SubItemName rather than ITEMNAME over the same special-project
                    ' filter.
                    If txtMsg <> "执行成功！" Then
                        MsgBox(txtMsg)
                    End If


                    ' An empty sum becomes zero; otherwise the text is parsed into s_hstj_zs.
                    If local_DaSet.Tables(0).Compute("sum(expr)", True).ToString = "" Then
                        s_hstj_zs = 0
                    Else
                        s_hstj_zs = Short.Parse(local_DaSet.Tables(0).Compute("sum(expr)", True).ToString)
                    End If
                    System.Console.WriteLine("fjcs_n:" & s_hstj_zs & DaSet.Tables(0).Rows(i)("detectionunit").ToString)
                    local_DaSet = Nothing
                    txtAffectRows = 0
                    list_int3 = list_int3 + 1

                    '专项防雷工程的子项合格数
                    local_DaSet = the_svc.EXE_SQL_CAL("", "SELECT count (SubItemName) as expr  FROM View_SJSH_StatisticsGroup where    detectionunit_code = '" & Detectionunit_code & "' and ProjctNature like '%专项防雷工程%' and fillindate >= '" & strStartDate & "' and fillindate <='" & strStopDate & "'  and subitem_evaluationresult = '合格'  " & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)

                    ' This is the qualified subset of the special-project subitem count.
                    If txtMsg <> "执行成功！" Then
                        MsgBox(txtMsg)
                    End If


                    ' This is the last guard for the unit; its value fills MajorSubItemQualified.
                    If local_DaSet.Tables(0).Compute("sum(expr)", True).ToString = "" Then
                        s_hstj_hg = 0
                    Else
                        s_hstj_hg = Short.Parse(local_DaSet.Tables(0).Compute("sum(expr)", True).ToString)
                    End If
                    System.Console.WriteLine("fjcs_n:" & s_hstj_hg & DaSet.Tables(0).Rows(i)("detectionunit").ToString)
                    local_DaSet = Nothing
                    txtAffectRows = 0
                    list_int3 = list_int3 + 1

                    ' name is updated before the insert so that the next unit's numbering compares
                    ' against this unit's number.
                    name = unitNumber
                    ' A fresh GUID serves as the ID. The source Detectionunit_number goes into
                    ' District_Number, the city goes into District, and the computed num goes into
                    ' Detectionunit_Number. The counters are written as quoted text.
                    Local_cdo.ExecuteSQL("insert into SJSH_Statistics_Province (ID, District_Number, District, NewItem, NewItemQualified, NewSubItem, NewSubItemQualified, MajorItem, MajorItemQualified,MajorSubItem,MajorSubItemQualified,Detectionunit_Number,Detection_unit) values ( '" & Guid.NewGuid.ToString & "','" & DaSet.Tables(0).Rows(i)("detectionunit_number").ToString.Replace("'", "''") & "','" & DaSet.Tables(0).Rows(i)("CITY").ToString.Replace("'", "''") & "','" & ITEMNAME_n & "','" & ItemDescribe_n & "','" & HGSL_n & "','" & yhtz_n & "','" & s_shlyh & "','" & s_tgsl & "','" & s_hstj_zs & "','" & s_hstj_hg & "','" & num & "','" & Detection_unit.Replace("'", "''") & "')", s, temp_v)

                Next

                ' These hold the outputs of the update below and are not checked.
                Dim s1 As String = ""
                Dim temp_v1 As Integer = 0

                ' For region or specific-institution scope, the stored date and type are cleared
                ' on '设计审核' rows. For any other scope, the start and end texts are stored joined
                ' with no separator.
                If RadioButton_设计评价统计范围_地区.IsChecked = True Or RadioButton_设计评价统计范围_具体机构.IsChecked = True Then
                    Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL,type=NULL  where type='设计审核'", s1, temp_v1)

                Else
                    Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date='" & TextBox_SJSH_StateDateTime.Text.Replace("'", "''") & TextBox_SJSH_EndDateTime.Text.Replace("'", "''") & "'  where type='设计审核' ", s1, temp_v1)

                End If

                ' The displayed history range joins the two date boxes with "至" (to).
                textbox_sj_historytime.Text = TextBox_SJSH_StateDateTime.Text & "至" & TextBox_SJSH_EndDateTime.Text


            Catch ex As System.Exception
                ' An exception during the delete, the queries or the inserts shows its type and
                ' message, stops the progress window and returns False. Rows inserted before the
                ' failure remain in the table.
                MsgBox(String.Concat("Commit Exception Type: {0}", ex.GetType().ToString()))
                MsgBox(String.Concat("  Message: {0}", ex.Message))
                Try
                Catch ex2 As Exception
                    MsgBox(String.Concat("Commit Exception Type: {0}", ex2.GetType().ToString()))
                    MsgBox(String.Concat("  Message: {0}", ex2.Message))
                End Try
                ' The progress window must be stopped here because the success path's Sstop is
                ' skipped by the early return.
                progressList.Sstop()
                Return False
            End Try

            ' Reaching this point means every unit was inserted and the range text was updated.
            progressList.Sstop()
            Return True

        Catch ex As Exception
            ' The cursor is reset because the failure may have occurred before the early-return
            ' branches above did so.
            Me.Cursor = Cursors.Arrow
            ' The message names getdata() and appends only the exception message, not its type.
            MsgBox("getdata()中出现错误！" & vbCr & "错误代码：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Return False
        End Try


    End Function
End Class
