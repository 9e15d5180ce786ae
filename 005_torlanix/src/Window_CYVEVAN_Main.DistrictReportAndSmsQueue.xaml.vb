' Builds a same-day lightning report for a city and its six districts, then queues that report as
' SMS messages. The first handler queries today's strike rows from a table named by year and
' month, and plots each strike. It counts strikes and finds the peak current for five districts
' through further queries, derives the sixth by subtraction, shows a summary dialog and writes the
' SMS text into TextBox1. The second handler reads TextBox1 and inserts one queue row per
' recipient, taken from fixed numbers, a personnel table and a sheet on a second connection. The
' shared DaSet and txtAffectRows are overwritten by every query, so each result is read before the
' next query runs.
Imports System.Windows

Partial Public Class Window_CYVEVAN_Main
    Inherits System.Windows.Window

    ''' <summary>
    ''' Any exception from a query, a parse or a short time string lands in the catch, so the dialog
    ''' is not opened and Button2 keeps its state.
    ''' </summary>
    Private Sub Button4_Click(sender As System.Object, e As RoutedEventArgs) Handles Button4.Click
        Dim iQu, i_mingshanAAA_Count, i_pingshanBBB_Count, i_xihuCCC_Count, i_nanfenDDD_Count, i_huanrenEEE_Count, i_benxiFFF_Count As Integer
        Dim d_mingshanAAA_Max, d_pingshanBBB_Max, d_xihuCCC_Max, d_nanfenDDD_Max, d_huanrenEEE_Max, d_benxiFFF_Max As Double
        Dim s_benxi, s_mignshanAAA, s_pingshanBBB, s_xihuCCC, s_nanfenDDD, s_huanrenEEE, s_benxiFFF As String
        Try
            ' Invariant culture keeps digits and separators fixed. The first seven characters give
            ' the yyyy-MM part used as the table name, and the whole string is matched against the
            ' date column.
            Dim str_Data As String = Now.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
            Dim d_benxi_max As Double = 0
            d_mingshanAAA_Max = 0.0 : d_pingshanBBB_Max = 0.0 : d_xihuCCC_Max = 0.0 : d_nanfenDDD_Max = 0.0 : d_huanrenEEE_Max = 0.0 : d_benxiFFF_Max = 0.0
            s_benxi = "" : s_mignshanAAA = "" : s_pingshanBBB = "" : s_xihuCCC = "" : s_nanfenDDD = "" : s_huanrenEEE = "" : s_benxiFFF = ""
            '======================================市中心
            DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" & str_Data.Substring(0, 7) & "]" & vbTab & "WHERE city='本溪市' AND date='" & str_Data & "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
            ' txtAffectRows holds the row count of the query just run. Seeding from row 0 starts
            ' the signed maximum from a real strength, and an empty result leaves it at 0.
            If txtAffectRows > 0 Then d_benxi_max = Double.Parse(DaSet.Tables(0).Rows(0).Item("Strength").ToString())
            ' Each city row is both fed into the time bucketing chosen by the radio buttons and
            ' plotted on the map.
            For ix As Integer = 0 To txtAffectRows - 1
                Dim str_LON As Object = DaSet.Tables(0).Rows(ix).Item("longitude")
                Dim str_LAT As Object = DaSet.Tables(0).Rows(ix).Item("latitude")
                Dim str_Strength As Object = DaSet.Tables(0).Rows(ix).Item("Strength")

                If RadioButton_H.IsChecked = True Then
                    ' The time column is sliced by position, so it must be laid out as yyyy-MM-dd
                    ' HH. Substring(11,2) is the hour, (8,2) the day, (5,2) the month and (0,4)
                    ' the year, and a shorter value throws and ends the whole report.
                    Get24H(DaSet.Tables(0).Rows(ix).Item("time").ToString().Substring(11, 2), Data24)
                End If
                If RadioButton_D.IsChecked = True Then
                    Get_Day(DaSet.Tables(0).Rows(ix).Item("time").ToString().Substring(8, 2), Data24)
                End If
                If RadioButton_M.IsChecked = True Then
                    Get_Month(DaSet.Tables(0).Rows(ix).Item("time").ToString().Substring(5, 2), Data24)
                End If
                If RadioButton_Y.IsChecked = True Then
                    ' The year mode also passes the first four characters of Start_Time, so that
                    ' text box must hold at least four characters.
                    Get_Year(DaSet.Tables(0).Rows(ix).Item("time").ToString().Substring(0, 4), Data24, Start_Time.Text.Substring(0, 4))
                End If
                ' Unlike the district peaks below, this comparison is signed, so -40 does not
                ' replace 10.
                If Double.Parse(DaSet.Tables(0).Rows(ix).Item("Strength").ToString()) > d_benxi_max Then d_benxi_max = Double.Parse(DaSet.Tables(0).Rows(ix).Item("Strength").ToString())

                ' Coordinates and strength pass through CDbl and CStr, so a DBNull in any of them
                ' throws.
                showbmp(CDbl(str_LON), CDbl(str_LAT), CStr(str_Strength), "")
            Next

            ' The city total is used both in the report and as the base from which Nanfen's count
            ' is derived.
            iQu = txtAffectRows '''城市总数
            ' The city rows are kept, and each district query below records its rows, so Nanfen's
            ' peak can be taken from the city strikes that no district returned.
            Dim ds_city As DataSet = DaSet
            ' A key is a row's column values joined with "|". A city row counts as claimed when
            ' some district query returned a row with identical values in every column.
            Dim hs_Boxed As New HashSet(Of String)
            '==================================================溪湖区
            DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" & str_Data.Substring(0, 7) & "]" & vbTab & "WHERE county='本溪市市辖区' and longitude>'123.5955755332' and longitude<'123.7880103206' and latitude>'41.29663265534' and latitude<'41.545810668'  AND date='" & str_Data & "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
            ' The loop compares absolute values but stores the signed strength. For strengths 20
            ' and -35 the peak becomes -35, which is reported later as 35 KA.
            If txtAffectRows > 0 Then d_xihuCCC_Max = Double.Parse(DaSet.Tables(0).Rows(0).Item("Strength").ToString())
            For ix As Integer = 0 To txtAffectRows - 1
                If Math.Abs(Double.Parse(DaSet.Tables(0).Rows(ix).Item("Strength").ToString())) > Math.Abs(d_xihuCCC_Max) Then d_xihuCCC_Max = Double.Parse(DaSet.Tables(0).Rows(ix).Item("Strength").ToString())
                ' Every district loop adds its rows here before the Nanfen pass reads the set.
                hs_Boxed.Add(String.Join("|", DaSet.Tables(0).Rows(ix).ItemArray))
            Next
            ' The count is saved right after the loop because the next query overwrites
            ' txtAffectRows.
            i_xihuCCC_Count = txtAffectRows
            '=================================================明山区
            DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" & str_Data.Substring(0, 7) & "]" & vbTab & "WHERE county='本溪市市辖区' and longitude>'123.7661737490' and longitude<'124.0350365370' and latitude>'41.21049704602' and latitude<'41.50069201550'   AND date='" & str_Data & "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
            If txtAffectRows > 0 Then d_mingshanAAA_Max = Double.Parse(DaSet.Tables(0).Rows(0).Item("Strength").ToString())
            For ix As Integer = 0 To txtAffectRows - 1
                If Math.Abs(Double.Parse(DaSet.Tables(0).Rows(ix).Item("Strength").ToString())) > Math.Abs(d_mingshanAAA_Max) Then d_mingshanAAA_Max = Double.Parse(DaSet.Tables(0).Rows(ix).Item("Strength").ToString())
                hs_Boxed.Add(String.Join("|", DaSet.Tables(0).Rows(ix).ItemArray))
            Next
            i_mingshanAAA_Count = txtAffectRows
            '================================================平山区
            DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" & str_Data.Substring(0, 7) & "]" & vbTab & "WHERE county='本溪市市辖区' and longitude>'123.5832924617' and longitude<'123.7770920348' and latitude>'41.14384449120' and latitude<'41.26586993773'   AND date='" & str_Data & "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
            If txtAffectRows > 0 Then d_pingshanBBB_Max = Double.Parse(DaSet.Tables(0).Rows(0).Item("Strength").ToString())
            For ix As Integer = 0 To txtAffectRows - 1
                If Math.Abs(Double.Parse(DaSet.Tables(0).Rows(ix).Item("Strength").ToString())) > Math.Abs(d_pingshanBBB_Max) Then d_pingshanBBB_Max = Double.Parse(DaSet.Tables(0).Rows(ix).Item("Strength").ToString())
                hs_Boxed.Add(String.Join("|", DaSet.Tables(0).Rows(ix).ItemArray))
            Next
            i_pingshanBBB_Count = txtAffectRows
            '================================================桓仁
            DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" & str_Data.Substring(0, 7) & "]" & vbTab & "WHERE county='桓仁满族自治县' AND date='" & str_Data & "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
            If txtAffectRows > 0 Then d_huanrenEEE_Max = Double.Parse(DaSet.Tables(0).Rows(0).Item("Strength").ToString())
            For ix As Integer = 0 To txtAffectRows - 1
                If Math.Abs(Double.Parse(DaSet.Tables(0).Rows(ix).Item("Strength").ToString())) > Math.Abs(d_huanrenEEE_Max) Then d_huanrenEEE_Max = Double.Parse(DaSet.Tables(0).Rows(ix).Item("Strength").ToString())
                hs_Boxed.Add(String.Join("|", DaSet.Tables(0).Rows(ix).ItemArray))
            Next
            i_huanrenEEE_Count = txtAffectRows
            '================================================本溪
            DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" & str_Data.Substring(0, 7) & "]" & vbTab & "WHERE county='本溪满族自治县' AND date='" & str_Data & "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
            If txtAffectRows > 0 Then d_benxiFFF_Max = Double.Parse(DaSet.Tables(0).Rows(0).Item("Strength").ToString())
            For ix As Integer = 0 To txtAffectRows - 1
                If Math.Abs(Double.Parse(DaSet.Tables(0).Rows(ix).Item("Strength").ToString())) > Math.Abs(d_benxiFFF_Max) Then d_benxiFFF_Max = Double.Parse(DaSet.Tables(0).Rows(ix).Item("Strength").ToString())
                hs_Boxed.Add(String.Join("|", DaSet.Tables(0).Rows(ix).ItemArray))
            Next
            i_benxiFFF_Count = txtAffectRows
            '================================================南芬
            i_nanfenDDD_Count = iQu - i_xihuCCC_Count - i_mingshanAAA_Count - i_pingshanBBB_Count - i_huanrenEEE_Count - i_benxiFFF_Count
            ' The peak comes from the city rows in ds_city that no district query returned. It
            ' starts at 0, so it stays 0 when there are no such rows.
            For ix As Integer = 0 To iQu - 1
                If Not hs_Boxed.Contains(String.Join("|", ds_city.Tables(0).Rows(ix).ItemArray)) Then
                    If Math.Abs(Double.Parse(ds_city.Tables(0).Rows(ix).Item("Strength").ToString())) > Math.Abs(d_nanfenDDD_Max) Then d_nanfenDDD_Max = Double.Parse(ds_city.Tables(0).Rows(ix).Item("Strength").ToString())
                End If
            Next
            '================================================

            Dim bp As New MainWindow("", False, "    据辽宁省闪电定位监测显示，从" & Now.Day.ToString() & " 日 0 时 至 " & Now.Day.ToString() & "日 " & Now.Hour.ToString() & " 时，全市共发生闪电" & iQu.ToString() & "次，其中明山区" & i_mingshanAAA_Count.ToString() & "次，平山区" & i_pingshanBBB_Count.ToString() & "次，溪湖区" & i_xihuCCC_Count.ToString() & "次，南芬区" & i_nanfenDDD_Count.ToString() & "次，桓仁满族自治县" & i_huanrenEEE_Count.ToString() & "次，本溪满族自治县" & i_benxiFFF_Count.ToString() & "次。(闪电分布图如下图所示)")
            ' Each district fragment stays empty when that district has no strikes, so it drops
            ' out of the joined message.
            s_benxi = "本溪地区共发生闪电" & iQu.ToString() & "次,闪电次数与雷电流强度如下："

            ' Both branches build the same text, because the magnitude is taken with Math.Abs
            ' whatever the sign. Math.Round uses the default to-even rule, so 12.5 KA prints as 12
            ' and 13.5 as 14.
            If i_mingshanAAA_Count > 0 Then
                If d_mingshanAAA_Max > 0 Then
                    s_mignshanAAA = "其中明山区" & i_mingshanAAA_Count.ToString() & "次,最大强度" & Math.Round(Math.Abs(d_mingshanAAA_Max)).ToString() & "KA"
                Else
                    s_mignshanAAA = "其中明山区" & i_mingshanAAA_Count.ToString() & "次,最大强度" & Math.Round(Math.Abs(d_mingshanAAA_Max)).ToString() & "KA"
                End If
            End If
            If i_pingshanBBB_Count > 0 Then
                If d_pingshanBBB_Max > 0 Then
                    s_pingshanBBB = ",平山区" & i_pingshanBBB_Count.ToString() & "次,最大强度" & Math.Round(Math.Abs(d_pingshanBBB_Max)).ToString() & "KA"
                Else
                    s_pingshanBBB = ",平山区" & i_pingshanBBB_Count.ToString() & "次,最大强度" & Math.Round(Math.Abs(d_pingshanBBB_Max)).ToString() & "KA"
                End If
            End If
            If i_xihuCCC_Count > 0 Then
                If d_xihuCCC_Max > 0 Then
                    s_xihuCCC = ",溪湖区" & i_xihuCCC_Count.ToString() & "次,最大强度" & Math.Round(Math.Abs(d_xihuCCC_Max)).ToString() & "KA"
                Else
                    s_xihuCCC = ",溪湖区" & i_xihuCCC_Count.ToString() & "次,最大强度" & Math.Round(Math.Abs(d_xihuCCC_Max)).ToString() & "KA"
                End If
            End If
            If i_nanfenDDD_Count > 0 Then
                If d_nanfenDDD_Max > 0 Then
                    s_nanfenDDD = ",南芬区" & i_nanfenDDD_Count.ToString() & "次,最大强度" & Math.Round(Math.Abs(d_nanfenDDD_Max)).ToString() & "KA"
                Else
                    s_nanfenDDD = ",南芬区" & i_nanfenDDD_Count.ToString() & "次,最大强度" & Math.Round(Math.Abs(d_nanfenDDD_Max)).ToString() & "KA"
                End If
            End If
            If i_huanrenEEE_Count > 0 Then
                If d_huanrenEEE_Max > 0 Then
                    s_huanrenEEE = ",桓仁县" & i_huanrenEEE_Count.ToString() & "次,最大强度" & Math.Round(Math.Abs(d_huanrenEEE_Max)).ToString() & "KA"
                Else
                    s_huanrenEEE = ",桓仁县" & i_huanrenEEE_Count.ToString() & "次,最大强度" & Math.Round(Math.Abs(d_huanrenEEE_Max)).ToString() & "KA"
                End If
            End If
            If i_benxiFFF_Count > 0 Then
                If d_benxiFFF_Max > 0 Then
                    s_benxiFFF = ",本溪县" & i_benxiFFF_Count.ToString() & "次,最大强度" & Math.Round(Math.Abs(d_benxiFFF_Max)).ToString() & "KA"
                Else
                    s_benxiFFF = ",本溪县" & i_benxiFFF_Count.ToString() & "次,最大强度" & Math.Round(Math.Abs(d_benxiFFF_Max)).ToString() & "KA"
                End If
            End If

            ' The message is the date and hour span, then the city total, then the non-empty
            ' fragments in a fixed order: Mingshan, Pingshan, Xihu, Nanfen, Huanren, Benxi county.
            Dim str_TXT As String = "根据全国雷电监测数据显示，从" & Now.Month.ToString() & " 月 " & Now.Day.ToString() & " 日 0 时 至 " & Now.Day.ToString() & "日 " & Now.Hour.ToString() & " 时" + s_benxi + "" + s_mignshanAAA + "" + s_pingshanBBB + "" + s_xihuCCC + "" + s_nanfenDDD + "" + s_huanrenEEE + "" + s_benxiFFF + "。在此期间内如果有发生雷击事故的单位或个人，请及时与我中心联系，电话：55501234。【示例中心】"
            ' TextBox1 is the hand-off to Button2_Click_1, which queues whatever the box holds
            ' when that button is clicked.
            TextBox1.Text = str_TXT
            ' The parent reference is set before ShowDialog so the dialog has it while it runs.
            bp._ParentWindow = Me
            bp.ShowDialog()
            ' ShowDialog blocks until the dialog closes, so queuing is enabled only after the user
            ' has seen the report.
            Button2.IsEnabled = True
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try


    End Sub

    ''' <summary>
    ''' Queues the current TextBox1 text once per recipient in SMS_Sent_queue and sends nothing
    ''' directly. Each insert is its own statement, so an exception partway leaves the rows already
    ''' queued and skips the rest.
    ''' </summary>
    Private Sub Button2_Click_1(sender As System.Object, e As RoutedEventArgs) Handles Button2.Click

        Dim i As Integer
        Dim ii As Integer
        Try

            ' Single quotes in the message are doubled so the text stays inside its SQL string
            ' literal.
            cdo_normal.ExecuteSQL("insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','13800000001','" & TextBox1.Text.Replace("'", "''") & "')", txtMsg, txtAffectRows)


            ' The filter compares name with the text 'NULL', not with SQL NULL. Rows whose name is
            ' a real NULL also drop out, because a comparison with NULL is never true.
            DaSet = cdo_normal.ExecuteSQL("select *   from BasicInfo_Personnel WHERE   (name <> 'NULL')", txtMsg, txtAffectRows)
            ' VB evaluates the For bound once on entry, so the inserts that overwrite
            ' txtAffectRows inside the loop do not change how many personnel rows are visited.
            ' DaSet is not reassigned inside the loop either.
            For i = 0 To txtAffectRows - 1
                cdo_normal.ExecuteSQL("insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','" & DaSet.Tables(0).Rows(i).Item("tel").ToString().Replace("'", "''") & "','" & TextBox1.Text.Replace("'", "''") & "')", txtMsg, txtAffectRows)
            Next

            ' These fixed numbers are queued whether or not the personnel query returned any rows.
            cdo_normal.ExecuteSQL("insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','13800000002','" & TextBox1.Text.Replace("'", "''") & "')", txtMsg, txtAffectRows)
            cdo_normal.ExecuteSQL("insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','13800000003','" & TextBox1.Text.Replace("'", "''") & "')", txtMsg, txtAffectRows)
            cdo_normal.ExecuteSQL("insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','13800000004','" & TextBox1.Text.Replace("'", "''") & "')", txtMsg, txtAffectRows)
            cdo_normal.ExecuteSQL("insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','13800000005','" & TextBox1.Text.Replace("'", "''") & "')", txtMsg, txtAffectRows)
            cdo_normal.ExecuteSQL("insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','13800000006','" & TextBox1.Text.Replace("'", "''") & "')", txtMsg, txtAffectRows)
            cdo_normal.ExecuteSQL("insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','13800000007','" & TextBox1.Text.Replace("'", "''") & "')", txtMsg, txtAffectRows)
            cdo_normal.ExecuteSQL("insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','13800000008','" & TextBox1.Text.Replace("'", "''") & "')", txtMsg, txtAffectRows)
            cdo_normal.ExecuteSQL("insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','13800000009','" & TextBox1.Text.Replace("'", "''") & "')", txtMsg, txtAffectRows)
            cdo_normal.ExecuteSQL("insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','13800000010','" & TextBox1.Text.Replace("'", "''") & "')", txtMsg, txtAffectRows)
            cdo_normal.ExecuteSQL("insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','13800000011','" & TextBox1.Text.Replace("'", "''") & "')", txtMsg, txtAffectRows)


            ' The sheet is read through the second connection, cdo_benji, while every insert still
            ' goes through cdo_normal. Column f6 is used as the phone.
            DaSet = cdo_benji.ExecuteSQL("select *   from Sheet1 ", txtMsg, txtAffectRows)
            For ii = 0 To txtAffectRows - 1
                ' The same bound rule as the personnel loop applies: the row count is fixed when
                ' the loop starts.
                cdo_normal.ExecuteSQL("insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','" & DaSet.Tables(0).Rows(ii).Item("f6").ToString().Replace("'", "''") & "','" & TextBox1.Text.Replace("'", "''") & "')", txtMsg, txtAffectRows)
            Next

            ' Fixed recipients are inserted before and after the two table-driven groups, so queue
            ' rows appear in the order listed here.
            cdo_normal.ExecuteSQL("insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','13800000012','" & TextBox1.Text.Replace("'", "''") & "')", txtMsg, txtAffectRows)
            cdo_normal.ExecuteSQL("insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','13800000013','" & TextBox1.Text.Replace("'", "''") & "')", txtMsg, txtAffectRows)
            cdo_normal.ExecuteSQL("insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','13800000014','" & TextBox1.Text.Replace("'", "''") & "')", txtMsg, txtAffectRows)
            cdo_normal.ExecuteSQL("insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','13800000015','" & TextBox1.Text.Replace("'", "''") & "')", txtMsg, txtAffectRows)
            cdo_normal.ExecuteSQL("insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','13800000016','" & TextBox1.Text.Replace("'", "''") & "')", txtMsg, txtAffectRows)
            cdo_normal.ExecuteSQL("insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','13800000017','" & TextBox1.Text.Replace("'", "''") & "')", txtMsg, txtAffectRows)
            cdo_normal.ExecuteSQL("insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','13800000018','" & TextBox1.Text.Replace("'", "''") & "')", txtMsg, txtAffectRows)


        Catch ex As Exception
            ' Errors are handled the same way as in the report: the message is shown with the
            ' software name as its caption, and the handler ends.
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try

    End Sub

End Class
