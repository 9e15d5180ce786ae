Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Animation
Imports Microsoft.Win32
Imports System.Data
Imports System.Drawing.Printing
Imports C1.WPF.FlexGrid.CellType
Imports C1.WPF.FlexGrid
Imports C1.WPF.Excel
Imports MapInfo
Imports MapInfo.Data
Imports System.Windows.Controls.Primitives
Imports torlanix.SVC
Imports System.Windows.Threading
Imports C1.WPF.C1Chart
Imports ftp.FileTransferServie
Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' 一区县局统计省验收检测月份统计
    ''' </summary>
    Function FLYSJC_getdata(ByVal strStartDate As String, ByVal strStopDate As String, ByVal Find_City As String, ByVal ss As String, ByVal unittype As String, ByVal Strsql As String, ByVal save As Boolean, ByVal nowtimes As String) As Boolean
        Try
            ' Reformats the yyyyMMdd start date into yyyy-MM-dd, so "20210315" becomes
            ' "2021-03-15". A value shorter than eight characters throws here, and the outer Catch
            ' returns False.
            Dim strYear As String = strStartDate.Substring(0, 4) & "-" & strStartDate.Substring(4, 2) & "-" & strStartDate.Substring(6, 2)
            Dim strYear1 As String = strStopDate.Substring(0, 4) & "-" & strStopDate.Substring(4, 2) & "-" & strStopDate.Substring(6, 2)
            ' Quotes are doubled so the raw start and stop values stay inside the SQL string
            ' literals. Every per-unit query compares testdate against them inclusively at both
            ' ends.
            Dim strStartValue As String = strStartDate.Replace("'", "''")
            Dim strStopValue As String = strStopDate.Replace("'", "''")
            Dim DbName As String
            ' The authorize mode picks the set of units to report on. A1 uses only this
            ' installation's own unit. C3 uses service-tagged units of MainModule.sj_unit, and B2
            ' uses every service-tagged unit. Both C3 and B2 leave out code 210100 and append the
            ' caller's ss clause. The C3 query is the same whether or not Find_City is given. Any
            ' other mode leaves DaSet as it was.
            Select Case SYS_IsRegister.AuthorizeMode
                Case "A1"
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where DetectionUnit_Code='" & SYS_DBConnection.DetectionUnit_Code & "'  order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
                Case "C3"

                    If (Find_City = Nothing) Then
                        DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210100'  and SJ_Unit='" & MainModule.sj_unit & "' " & ss & " order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
                    Else
                        DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210100'  and SJ_Unit='" & MainModule.sj_unit & "' " & ss & " order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
                    End If
                Case "B2"
                    DaSet = the_svc.EXE_SQL_CAL("", "select * from basicinfo_units where   Services_Tag='1' and DetectionUnit_Code<>'210100'  " & ss & " order by detectionunit_code", txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
            End Select
            ' EXE_SQL_CAL reports success through txtMsg, so any other text aborts the run before
            ' the local table is touched.
            If (txtMsg <> "执行成功！") Then
                Me.Cursor = Cursors.Arrow
                MsgBox("对basicinfo_units操作时出现错误，错误原因：" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                Return False
            End If
            ' With no units there is nothing to count. False is returned before the progress
            ' window opens.
            If txtAffectRows = 0 Then
                MsgBox("没有要查询的数据！" & txtMsg, MsgBoxStyle.Exclamation, "提示")
                Return False
            End If

            ' The per-unit totals are Int16. A count or sum above 32767 overflows in CShort or
            ' Short.Parse, and the inner Catch returns False.
            Dim itemname_n As Int16 = 0 '非重复单位类型项目数
            Dim itemdescribe_n As Int16 = 0 ' 重复单位类型项目数
            Dim hgsl_n As Int16 = 0 '合格数
            Dim yhtz_n As Int16 = 0 '有害物质
            Dim fjcs_n As Int16 = 0 '附件超标
            Dim ds As DataSet = Nothing

            ' The progress window opened here must be closed with Sstop. This happens both on the
            ' success path and in the inner Catch.
            Dim pro As New Class_Progress_list("进度", "进度", 60)

            pro.Start()

            pro.nowtimes = nowtimes
            Dim start As Date = System.DateTime.Now
            Dim i As Integer

            '01	验收检测受检单位数
            list_int2 = txtAffectRows

            ' FLYSJC_Statistics_Province is emptied first, so each run rebuilds it from scratch.
            ' If a unit fails partway through, the table holds only the rows inserted before that
            ' unit.
            Try

                '清空表内容
                Local_cdo.ExecuteSQL("delete from FLYSJC_Statistics_Province", txtMsg, txtAffectRows)
                ' Per unit, the loop runs five queries and inserts one summary row. The page
                ' fields list_int1, list_str1 and list_int3 are updated as it goes, with list_int3
                ' counting 1 to 5 within each unit. Each query's txtAffectRows is reset to 0
                ' first.
                For i = 0 To DaSet.Tables(0).Rows.Count - 1
                    list_int4 = 16
                    list_int1 = i
                    list_str1 = DaSet.Tables(0).Rows(i).Item("DetectionUnit").ToString
                    ' The unit code, with quotes doubled, is the filter that ties every query
                    ' below to this one unit.
                    DbName = DaSet.Tables(0).Rows(i).Item("DetectionUnit_code").ToString.Replace("'", "''")
                    Dim a As Integer = 0
                    Dim b As Integer = 0
                    Dim c As Integer = 0
                    Dim d As Integer = 0
                    Dim e As Integer = 0
                    Dim f As Integer = 0
                    Dim str As String

                    '初始化
                    '------------------------------------------------------------------------------------------------------------------------------------------
                    txtAffectRows = 0
                    '地区非重复单位数
                    '   -------------------------------------------------------


                    ds = the_svc.EXE_SQL_CAL("", "SELECT count (distinct itemname) as expr FROM View_FLYSJC_IndustryGroup where   detectionunit_code = '" & DbName & "' and reporttypename like '%验收%' and testdate >= '" & strStartValue & "' and testdate <='" & strStopValue & "'", txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)

                    If txtMsg <> "执行成功！" Then

                        MsgBox(txtMsg)

                    End If
                    ' The query returns one count row, so summing expr over all rows yields that
                    ' count. This first count is the only one that ignores the caller's Strsql
                    ' filter.
                    itemname_n = CShort(ds.Tables(0).Compute("sum(expr)", True))
                    System.Console.WriteLine("itemname_n:" & itemname_n & DaSet.Tables(0).Rows(i).Item("detectionunit").ToString)
                    ds = Nothing
                    '------------------------------------------------------------------------------------------------------------------------------------------
                    txtAffectRows = 0

                    list_int3 = 1

                    str = "SELECT count (itemdescribe) as expr FROM View_FLYSJC_IndustryGroup where serialnumber in (select serialnumber from flysjc_testitem) and  detectionunit_code = '" & DbName & "' and reporttypename like '%验收%' and testdate >= '" & strStartValue & "' and testdate <='" & strStopValue & "'" & Strsql
                    '地区重复单位数
                    '-------------------------------------------------------


                    ds = the_svc.EXE_SQL_CAL("", "SELECT count (itemdescribe) as expr FROM View_FLYSJC_IndustryGroup where   detectionunit_code = '" & DbName & "' and reporttypename like '%验收%' and testdate >= '" & strStartValue & "' and testdate <='" & strStopValue & "'" & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)

                    If txtMsg <> "执行成功！" Then

                        MsgBox(txtMsg)

                    End If
                    ' Counts every matching itemdescribe, repeats included, with the caller's
                    ' Strsql filter appended.
                    itemdescribe_n = CShort(ds.Tables(0).Compute("sum(expr)", True))
                    System.Console.WriteLine("itemdescribe_n:" & itemdescribe_n & DaSet.Tables(0).Rows(i).Item("detectionunit").ToString)
                    ds = Nothing
                    '计算合格数量
                    '-------------------------------------------------------

                    txtAffectRows = 0

                    list_int3 = list_int3 + 1
                    ' Counts the same rows as the previous query, but only those with testresult
                    ' '合格'.
                    ds = the_svc.EXE_SQL_CAL("", "SELECT count (itemdescribe) as expr FROM View_FLYSJC_IndustryGroup where   detectionunit_code = '" & DbName & "' and reporttypename like '%验收%' and testdate >= '" & strStartValue & "' and testdate <='" & strStopValue & "' and testresult = '合格'" & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)

                    If txtMsg <> "执行成功！" Then

                        MsgBox(txtMsg)

                    End If

                    hgsl_n = CShort(ds.Tables(0).Compute("sum(expr)", True))
                    System.Console.WriteLine("hgsl_n:" & hgsl_n & DaSet.Tables(0).Rows(i).Item("detectionunit").ToString & list_int3.ToString)
                    ds = Nothing


                    '有害物质
                    '-------------------------------------------------------
                    txtAffectRows = 0
                    list_int3 = list_int3 + 1
                    ' Sums dangernotice over the unit's matching rows.
                    ds = the_svc.EXE_SQL_CAL("", "SELECT sum(dangernotice) as expr FROM View_FLYSJC_IndustryGroup where   detectionunit_code = '" & DbName & "' and reporttypename like '%验收%' and testdate >= '" & strStartValue & "' and testdate <='" & strStopValue & "'" & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)

                    If txtMsg <> "执行成功！" Then

                        MsgBox(txtMsg)

                    End If

                    Console.WriteLine(ds.Tables(0).Compute("sum(expr)", True))
                    ' SQL SUM over no rows gives NULL, which Compute returns as DBNull. Its
                    ' ToString is "", so this branch turns "no rows" into 0.
                    If ds.Tables(0).Compute("sum(expr)", True).ToString = "" Then
                        yhtz_n = 0
                    Else
                        ' When rows exist, the sum is parsed as a Short. A fractional sum such as
                        ' "2.5" throws, and the inner Catch ends the run.
                        yhtz_n = Short.Parse(ds.Tables(0).Compute("sum(expr)", True).ToString)
                    End If

                    System.Console.WriteLine("yhtz_n:" & yhtz_n & DaSet.Tables(0).Rows(i).Item("detectionunit").ToString)
                    ds = Nothing
                    '非重复单位类型外出带附件数量
                    '-------------------------------------------------------

                    txtAffectRows = 0

                    list_int3 = list_int3 + 1

                    ' Sums fj_number with the same filters and the same empty-to-zero rule as the
                    ' dangernotice sum.
                    ds = the_svc.EXE_SQL_CAL("", "SELECT sum(fj_number) as expr  FROM View_FLYSJC_IndustryGroup where detectionunit_code = '" & DbName & "' and reporttypename like '%验收%' and testdate >= '" & strStartValue & "' and testdate <='" & strStopValue & "'" & Strsql, txtMsg, txtAffectRows, sp, False, True, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, SP1, True)
                    If txtMsg <> "执行成功！" Then

                        MsgBox(txtMsg)

                    End If
                    If ds.Tables(0).Compute("sum(expr)", True).ToString = "" Then
                        fjcs_n = 0
                    Else
                        fjcs_n = Short.Parse(ds.Tables(0).Compute("sum(expr)", True).ToString)
                    End If
                    System.Console.WriteLine("fjcs_n:" & fjcs_n & DaSet.Tables(0).Rows(i).Item("detectionunit").ToString)
                    ds = Nothing

                    txtAffectRows = 0

                    ' The five values map to columns in order: distinct itemname count to
                    ' ItemName, itemdescribe count to ItemDescribe, qualified count to Qualified,
                    ' dangernotice sum to Hidden, and fj_number sum to Recheck. Each row gets a
                    ' new GUID ID, and the unit's number, city and name come from DaSet.
                    list_int3 = list_int3 + 1
                    '将数据插入FLYSJC_Statistics_Province表
                    '---------------------------------------------------------------------
                    Local_cdo.ExecuteSQL("insert into FLYSJC_Statistics_Province (ID, District_Number, District, DetectionUnit, ItemName, ItemDescribe, Qualified, Hidden, Recheck) values ( '" & Guid.NewGuid().ToString & "','" & DaSet.Tables(0).Rows(i).Item("detectionunit_number").ToString.Replace("'", "''") & "','" & DaSet.Tables(0).Rows(i).Item("CITY").ToString.Replace("'", "''") & "','" & DaSet.Tables(0).Rows(i).Item("DETECTIONUNIT").ToString.Replace("'", "''") & "','" & itemname_n & "','" & itemdescribe_n & "','" & hgsl_n & "','" & yhtz_n & "','" & fjcs_n & "')", txtMsg, txtAffectRows)


                Next

                Dim updateMsg As String = ""
                Dim updateRows As Integer = 0

                ' For the region or unit scopes, date and type are cleared on the rows whose type
                ' is '验收检测'. After that those rows no longer match this filter, so later runs of
                ' either branch leave them unchanged.
                If RadioButton_验收检测统计范围_地区.IsChecked = True Or RadioButton_验收检测统计范围_具体机构.IsChecked = True Then
                    Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL,type=NULL  where type='验收检测'", updateMsg, updateRows)
                Else
                    ' The start and end texts are joined with no separator. For example,
                    ' "2021-01-01" and "2021-03-31" are stored as "2021-01-012021-03-31".
                    Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date='" & TextBox_XJYS_StateDateTime.Text.Replace("'", "''") & TextBox_XJYS_EndDateTime.Text.Replace("'", "''") & "' " & " where type='验收检测' ", updateMsg, updateRows)
                End If

                ' Shows the range as start, then "至", then end.
                textbox_ys_historytime.Text = TextBox_XJYS_StateDateTime.Text & "至" & TextBox_XJYS_EndDateTime.Text

            Catch ex As Exception
                ' Any failure inside the loop or the updates shows the exception type and message.
                ' It then closes the progress window and returns False. Rows already inserted stay
                ' in the local table.
                MsgBox("Commit Exception Type: {0}" & ex.GetType().ToString())
                MsgBox("  Message: {0}" & ex.Message)

                Try

                Catch ex2 As Exception
                    MsgBox("Commit Exception Type: {0}" & ex2.GetType().ToString())
                    MsgBox("  Message: {0}" & ex2.Message)
                End Try
                pro.Sstop()
                Return False
            End Try

            ' Reached only when every unit was processed and the updates ran. The progress window
            ' is closed before True is returned.
            pro.Sstop()

            Return True

        Catch ex As Exception

            ' Failures before the inner Try, such as a bad date string or a failed unit query,
            ' land here. The cursor is reset and False is returned.
            Me.Cursor = Cursors.Arrow

            MsgBox("getdata()中出现错误！" & Microsoft.VisualBasic.ChrW(13) & "错误代码：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)

            Return False

        End Try

    End Function
End Class
