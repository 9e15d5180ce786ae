' Builds a daily lightning bulletin for Tianjin from the current month's strike table and queues
' it as text messages. The first handler queries today's strikes for the whole city. For each
' strike it passes a part of the strike time into Data24 through the helper chosen by the radio
' buttons, and it plots the strike on the map. It then repeats the query inside ten longitude and
' latitude boxes to count strikes and find each district's strongest current, and it assigns every
' city strike outside all boxes to a remainder district. Finally it writes the assembled text into
' TextBox1, opens a map window modally, and only afterwards enables the send button, whose handler
' copies TextBox1 into the outgoing message queue for three fixed recipients.
#Region "引入"
Imports MapInfo.Mapping
Imports MapInfo.Windows.Controls
Imports MapInfo.Geometry
Imports MapInfo.Engine
Imports MapInfo
Imports System.Windows.Forms.DataVisualization.Charting
Imports torlanix.cls_Abstract_Regexp
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows
Imports System.Windows.Input

#End Region

Partial Public Class Window_CYVEVAN_Main
    Inherits System.Windows.Window

#Region "实例化"

#End Region


    ''' <summary>
    ''' Issues each query in turn and reuses the shared DaSet and txtAffectRows fields. Each block
    ''' must therefore read its own result before the next query overwrites them.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As RoutedEventArgs) Handles Button5.Click
     
        Try
            ' Strike counts: num covers the whole city, one variable covers each district box, and
            ' hhm covers the remainder, which is worked out after every box has been counted.
            Dim num As Integer
            Dim tlnm As Integer
            Dim ttjm As Integer
            Dim hym As Integer
            Dim gwm As Integer
            Dim cyjm As Integer
            Dim dcwm As Integer
            Dim dlm As Integer
            Dim sczm As Integer
            Dim jns As Integer
            Dim jhm As Integer
            Dim hhm As Integer
            Dim bctjm As Integer
            Dim byfm As Integer
            Dim bztjm As Integer
            Dim jnjm As Integer
            Dim bhm As Integer

            Dim hj As Integer
            ' Per-district peaks. Each holds the signed strength with the largest magnitude, and
            ' stays 0 when its box returns no rows.
            Dim tlnmaxfd As Double = 0
            Dim ttjmaxfd As Double = 0
            Dim hymaxfd As Double = 0
            Dim gwmaxfd As Double = 0
            Dim cyjmaxfd As Double = 0
            Dim dcwmaxfd As Double = 0
            Dim dlmaxfd As Double = 0
            Dim sczmaxfd As Double = 0
            Dim jnsmaxfd As Double = 0
            Dim jhmaxfd As Double = 0
            Dim hhmaxfd As Double = 0
            Dim bctjmaxfd As Double = 0
            Dim byfmaxfd As Double = 0
            Dim bztjmaxfd As Double = 0
            Dim jnjmaxfd As Double = 0
            Dim bhmaxfd As Double = 0
            ' Bulletin pieces. A district's piece stays empty unless that district's count is
            ' above zero, so districts with no strikes drop out of the text.
            Dim txt As String = ""
            Dim txtnum As String = ""
            Dim txttlnm As String = ""
            Dim txtttjm As String = ""
            Dim txthyxm As String = ""
            Dim txtgwm As String = ""
            Dim txtcyjm As String = ""
            Dim txtdcwm As String = ""
            Dim txtdlm As String = ""
            Dim txtsczm As String = ""
            Dim txtjnsm As String = ""
            Dim txtjhm As String = ""
            Dim txthhm As String = ""
            Dim txtbctjm As String = ""
            Dim txtbyfm As String = ""
            Dim txtbztjm As String = ""
            Dim txtjnjm As String = ""
            Dim txtbhm As String = ""
            Dim maxfd As Double = 0
            ' Holds today's full date despite its name. The first seven characters (yyyy-MM) name
            ' the monthly table, and the whole string filters the date column.
            Dim month As String = Now.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)

#Region "天津"

            ' The table name is bracketed because it contains a hyphen, and the tab only separates
            ' it from WHERE. Every later query uses the same table and date, so all counts cover
            ' the same day.
            Me.DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" + month.Substring(0, 7) + "]" + vbTab + "WHERE province ='天津市' AND date='" + month + "' ", txtMsg, txtAffectRows, sp, False, True, Nothing)
            ' Seeding from the first row rather than from 0 lets a day with only negative
            ' strengths keep a negative city peak.
            If txtAffectRows > 0 Then
                maxfd = Double.Parse(Me.DaSet.Tables(0).Rows(0).Item("Strength").ToString)
            End If

            ' txtAffectRows serves as the row count of the returned table. When no strikes were
            ' found, the loop runs zero times and num ends at 0.
            For iRow = 0 To txtAffectRows - 1
                Dim lineStrings As Object
                lineStrings = Me.DaSet.Tables(0).Rows(iRow).Item("longitude")

                Dim StationNames As Object
                StationNames = Me.DaSet.Tables(0).Rows(iRow).Item("latitude")

                Dim StationCodes As Object
                StationCodes = Me.DaSet.Tables(0).Rows(iRow).Item("Strength")


                ' The checked radio button decides how each strike is bucketed into Data24.
                ' Assuming a yyyy-MM-dd HH layout, characters 11-12 of the time string are the
                ' hour, 8-9 the day, 5-6 the month and 0-3 the year.
                If RadioButton_H.IsChecked = True Then
                    Call Get24H(Me.DaSet.Tables(0).Rows(iRow).Item("time").ToString.Substring(11, 2), Data24)
                End If

                If RadioButton_D.IsChecked = True Then
                    Call Get_Day(Me.DaSet.Tables(0).Rows(iRow).Item("time").ToString.Substring(8, 2), Data24)
                End If

                If RadioButton_M.IsChecked = True Then
                    Call Get_Month(Me.DaSet.Tables(0).Rows(iRow).Item("time").ToString.Substring(5, 2), Data24)
                End If

                If RadioButton_Y.IsChecked = True Then
                    ' The year view also receives the first four characters of Start_Time. That
                    ' box must hold at least four characters, or Substring throws and the catch
                    ' block reports the error.
                    Call Get_Year(Me.DaSet.Tables(0).Rows(iRow).Item("time").ToString.Substring(0, 4), Data24, Start_Time.Text.Substring(0, 4))
                End If
                ' The comparison is signed. Strengths of -45 and 12 give a peak of 12. The
                ' bulletin never prints this city peak, only each district's.
                If (Double.Parse(Me.DaSet.Tables(0).Rows(iRow).Item("Strength").ToString) > maxfd) Then
                    maxfd = Double.Parse(Me.DaSet.Tables(0).Rows(iRow).Item("Strength").ToString)
                End If
                ' Every city strike is plotted, including those that no district box covers.
                showbmp(lineStrings, StationNames, StationCodes, "")
            Next

            ' Saved before the next query reassigns txtAffectRows. Both hhm and the remainder scan
            ' depend on this total.
            num = txtAffectRows
            ' The city rows are kept, and each box query below records its rows, so the last
            ' district's peak can be taken from the city strikes that no box returned.
            Dim citySet As DataSet = Me.DaSet
            ' Each key is a row's column values joined with a bar. Two rows with identical values
            ' therefore share one key, and once a box returns one of them, all copies count as
            ' boxed.
            Dim boxed As New HashSet(Of String)
#End Region

#Region "蓟县"
            ' Each district block follows one pattern: a box filter on longitude and latitude
            ' written as quoted literals, a first-row seed, then a scan that keeps the largest
            ' absolute strength with its sign. For strengths -45 and 12, the seed is -45 and 12
            ' does not beat 45, so the peak stays -45 and later prints as 45KA.
            Me.DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" + month.Substring(0, 7) + "]" + vbTab + "WHERE province ='天津市' and longitude>'117.116588532121' and longitude<'117.83935727437' and latitude>'39.8802603580898' and latitude<'40.2704110471858'  AND date='" + month + "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
            If txtAffectRows > 0 Then
                tlnmaxfd = Double.Parse(Me.DaSet.Tables(0).Rows(0).Item("Strength").ToString)
            End If

            For iRow = 0 To txtAffectRows - 1


                If (Math.Abs(Double.Parse(Me.DaSet.Tables(0).Rows(iRow).Item("Strength").ToString)) > Math.Abs(tlnmaxfd)) Then
                    tlnmaxfd = Double.Parse(Me.DaSet.Tables(0).Rows(iRow).Item("Strength").ToString)
                End If
                ' Records the row as covered by a district, so the remainder scan skips it.
                boxed.Add(String.Join("|", Me.DaSet.Tables(0).Rows(iRow).ItemArray))
            Next

            ' Captured at once, because the next query overwrites txtAffectRows.
            tlnm = txtAffectRows
#End Region

#Region "宝坻区"
            ' Same pattern as above with this district's box. Its peak variable is seeded only
            ' when the box returns rows.
            Me.DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" + month.Substring(0, 7) + "]" + vbTab + "WHERE  province ='天津市'  and longitude>'117.187184549519' and longitude<'117.651101230083' and latitude>'39.4907685351738' and latitude<'39.7489283073632'   AND date='" + month + "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
            If txtAffectRows > 0 Then
                ttjmaxfd = Double.Parse(Me.DaSet.Tables(0).Rows(0).Item("Strength").ToString)
            End If

            For iRow = 0 To txtAffectRows - 1


                If (Math.Abs(Double.Parse(Me.DaSet.Tables(0).Rows(iRow).Item("Strength").ToString)) > Math.Abs(ttjmaxfd)) Then
                    ttjmaxfd = Double.Parse(Me.DaSet.Tables(0).Rows(iRow).Item("Strength").ToString)
                End If
                boxed.Add(String.Join("|", Me.DaSet.Tables(0).Rows(iRow).ItemArray))
            Next

            ttjm = txtAffectRows
#End Region

#Region "武清"
            Me.DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" + month.Substring(0, 7) + "]" + vbTab + "WHERE  province ='天津市'  and longitude>'116.815154747713' and longitude<'117.227525130437' and latitude>'39.291124978014' and latitude<'39.5785428577182'   AND date='" + month + "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
            If txtAffectRows > 0 Then
                hymaxfd = Double.Parse(Me.DaSet.Tables(0).Rows(0).Item("Strength").ToString)
            End If

            For iRow = 0 To txtAffectRows - 1


                If (Math.Abs(Double.Parse(Me.DaSet.Tables(0).Rows(iRow).Item("Strength").ToString)) > Math.Abs(hymaxfd)) Then
                    hymaxfd = Double.Parse(Me.DaSet.Tables(0).Rows(iRow).Item("Strength").ToString)
                End If
                boxed.Add(String.Join("|", Me.DaSet.Tables(0).Rows(iRow).ItemArray))
            Next

            hym = txtAffectRows

#End Region

#Region "宁河"
            Me.DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" + month.Substring(0, 7) + "]" + vbTab + "WHERE  province ='天津市'  and longitude>'117.400093171034' and longitude<'117.886421285442' and latitude>'39.2515404796116' and latitude<'39.4873264048779'   AND date='" + month + "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
            If txtAffectRows > 0 Then
                gwmaxfd = Double.Parse(Me.DaSet.Tables(0).Rows(0).Item("Strength").ToString)
            End If

            For iRow = 0 To txtAffectRows - 1


                If (Math.Abs(Double.Parse(Me.DaSet.Tables(0).Rows(iRow).Item("Strength").ToString)) > Math.Abs(gwmaxfd)) Then
                    gwmaxfd = Double.Parse(Me.DaSet.Tables(0).Rows(iRow).Item("Strength").ToString)
                End If
                boxed.Add(String.Join("|", Me.DaSet.Tables(0).Rows(iRow).ItemArray))
            Next

            gwm = txtAffectRows

#End Region

#Region "北辰区"

            Me.DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" + month.Substring(0, 7) + "]" + vbTab + "WHERE  province ='天津市'  and longitude>'116.95186449416' and longitude<'117.292518288584' and latitude>'39.1999085251737' and latitude<'39.3066145643453'   AND date='" + month + "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
            If txtAffectRows > 0 Then
                cyjmaxfd = Double.Parse(Me.DaSet.Tables(0).Rows(0).Item("Strength").ToString)
            End If

            For iRow = 0 To txtAffectRows - 1


                If (Math.Abs(Double.Parse(Me.DaSet.Tables(0).Rows(iRow).Item("Strength").ToString)) > Math.Abs(cyjmaxfd)) Then
                    cyjmaxfd = Double.Parse(Me.DaSet.Tables(0).Rows(iRow).Item("Strength").ToString)
                End If
                boxed.Add(String.Join("|", Me.DaSet.Tables(0).Rows(iRow).ItemArray))
            Next

            cyjm = txtAffectRows
#End Region

#Region "东丽"
            ' The boxes are only compared with the city rows through the key set, so a box
            ' reaching past the city edge adds nothing here, since the province filter already
            ' limits it.
            Me.DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" + month.Substring(0, 7) + "]" + vbTab + "WHERE  province ='天津市'  and longitude>'117.27753765041' and longitude<'117.51466462263' and latitude>'39.0758515409543' and latitude<'39.184051166216'   AND date='" + month + "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
            If txtAffectRows > 0 Then
                dcwmaxfd = Double.Parse(Me.DaSet.Tables(0).Rows(0).Item("Strength").ToString)
            End If

            For iRow = 0 To txtAffectRows - 1


                If (Math.Abs(Double.Parse(Me.DaSet.Tables(0).Rows(iRow).Item("Strength").ToString)) > Math.Abs(dcwmaxfd)) Then
                    dcwmaxfd = Double.Parse(Me.DaSet.Tables(0).Rows(iRow).Item("Strength").ToString)
                End If
                boxed.Add(String.Join("|", Me.DaSet.Tables(0).Rows(iRow).ItemArray))
            Next

            dcwm = txtAffectRows

#End Region

#Region "市辖区"
            Me.DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" + month.Substring(0, 7) + "]" + vbTab + "WHERE  province ='天津市'  and longitude>'117.135715298603' and longitude<'117.254846074121' and latitude>'39.0828889149551' and latitude<'39.1796528074656'   AND date='" + month + "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
            If txtAffectRows > 0 Then
                dlmaxfd = Double.Parse(Me.DaSet.Tables(0).Rows(0).Item("Strength").ToString)
            End If

            For iRow = 0 To txtAffectRows - 1


                If (Math.Abs(Double.Parse(Me.DaSet.Tables(0).Rows(iRow).Item("Strength").ToString)) > Math.Abs(dlmaxfd)) Then
                    dlmaxfd = Double.Parse(Me.DaSet.Tables(0).Rows(iRow).Item("Strength").ToString)
                End If
                boxed.Add(String.Join("|", Me.DaSet.Tables(0).Rows(iRow).ItemArray))
            Next

            dlm = txtAffectRows

#End Region

#Region "西青区"
            Me.DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" + month.Substring(0, 7) + "]" + vbTab + "WHERE  province ='天津市'  and longitude>'116.913315167809' and longitude<'117.122440731771' and latitude>'39.0566913481274' and latitude<'39.1593462857998'   AND date='" + month + "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
            If txtAffectRows > 0 Then
                sczmaxfd = Double.Parse(Me.DaSet.Tables(0).Rows(0).Item("Strength").ToString)
            End If

            For iRow = 0 To txtAffectRows - 1


                If (Math.Abs(Double.Parse(Me.DaSet.Tables(0).Rows(iRow).Item("Strength").ToString)) > Math.Abs(sczmaxfd)) Then
                    sczmaxfd = Double.Parse(Me.DaSet.Tables(0).Rows(iRow).Item("Strength").ToString)
                End If
                boxed.Add(String.Join("|", Me.DaSet.Tables(0).Rows(iRow).ItemArray))
            Next

            sczm = txtAffectRows

#End Region

#Region "津南区"
            Me.DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" + month.Substring(0, 7) + "]" + vbTab + "WHERE  province ='天津市'  and longitude>'117.259597693363' and longitude<'117.51103850824' and latitude>'38.9042556130038' and latitude<'39.010555370466'   AND date='" + month + "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
            If txtAffectRows > 0 Then
                jnsmaxfd = Double.Parse(Me.DaSet.Tables(0).Rows(0).Item("Strength").ToString)
            End If

            For iRow = 0 To txtAffectRows - 1


                If (Math.Abs(Double.Parse(Me.DaSet.Tables(0).Rows(iRow).Item("Strength").ToString)) > Math.Abs(jnsmaxfd)) Then
                    jnsmaxfd = Double.Parse(Me.DaSet.Tables(0).Rows(iRow).Item("Strength").ToString)
                End If
                boxed.Add(String.Join("|", Me.DaSet.Tables(0).Rows(iRow).ItemArray))
            Next

            jns = txtAffectRows
#End Region

#Region "静海"
            ' This is the last box. Any city strike outside all ten boxes is left for the
            ' remainder district computed next.
            Me.DaSet = the_svc.EXE_SQL_MAP("", "SELECT * FROM [" + month.Substring(0, 7) + "]" + vbTab + "WHERE  province ='天津市'  and longitude>'116.744511632653' and longitude<'117.14328793936' and latitude>'38.7500638161438' and latitude<'38.9804942562755'   AND date='" + month + "'", txtMsg, txtAffectRows, sp, False, True, Nothing)
            If txtAffectRows > 0 Then
                jhmaxfd = Double.Parse(Me.DaSet.Tables(0).Rows(0).Item("Strength").ToString)
            End If

            For iRow = 0 To txtAffectRows - 1


                If (Math.Abs(Double.Parse(Me.DaSet.Tables(0).Rows(iRow).Item("Strength").ToString)) > Math.Abs(jhmaxfd)) Then
                    jhmaxfd = Double.Parse(Me.DaSet.Tables(0).Rows(iRow).Item("Strength").ToString)
                End If
                boxed.Add(String.Join("|", Me.DaSet.Tables(0).Rows(iRow).ItemArray))
            Next

            jhm = txtAffectRows

#End Region
            ' The remainder is found by subtraction, which assumes each strike falls in at most
            ' one box. With 30 city strikes and box counts summing to 26, hhm is 4.
            hhm = num - tlnm - ttjm - hym - gwm - cyjm - dcwm - dlm - sczm - jns - jhm
            ' The remainder peak comes only from city rows whose key never entered the boxed set.
            ' Because hhmaxfd starts at 0, the first unboxed row with a nonzero strength replaces
            ' it.
            For iRow = 0 To num - 1
                If Not boxed.Contains(String.Join("|", citySet.Tables(0).Rows(iRow).ItemArray)) Then
                    If (Math.Abs(Double.Parse(citySet.Tables(0).Rows(iRow).Item("Strength").ToString)) > Math.Abs(hhmaxfd)) Then
                        hhmaxfd = Double.Parse(citySet.Tables(0).Rows(iRow).Item("Strength").ToString)
                    End If
                End If
            Next
            ' The map window is built here but only shown after the bulletin text is set. Its text
            ' uses Now, the date queried.
            Dim mywindow As New MainWindow("", False, "    据全国闪电定位监测显示，从" + Now.Day.ToString + " 日 0 时 至 " + Now.Day.ToString + "日 " + Now.Hour.ToString + " 时，全市共发生闪电" + num.ToString + "次，其中明山区" + ttjm.ToString + "次，平山区" + hym.ToString + "次，溪湖区" + tlnm.ToString + "次，南芬区" + gwm.ToString + "次，桓仁满族自治县" + cyjm.ToString + "次，本溪满族自治县" + dcwm.ToString + "次。(闪电分布图如下图所示)")

            ' The opening sentence carries the city total, and district pieces are appended after
            ' it in a fixed order.
            txt = "天津地区共发生闪电" + num.ToString + "次,闪电次数与雷电流强度如下："

            ' Both branches build the same text, and the peak shows as its rounded absolute value,
            ' so the sign is dropped. Math.Round rounds halves to even: -44.5 prints as 44, 45.5
            ' as 46, and 12.7 as 13.
            If tlnm > 0 Then
                If (tlnmaxfd > 0) Then
                    ' Only this first piece has its own lead word, and later pieces begin with a
                    ' comma so they chain onto it. When this district has no strikes, the next
                    ' piece follows the colon with a bare comma.
                    txttlnm = "其中蓟县" + tlnm.ToString + "次,最大强度" + Math.Round(Math.Abs(tlnmaxfd)).ToString + "KA"
                Else
                    txttlnm = "其中蓟县" + tlnm.ToString + "次,最大强度" + Math.Round(Math.Abs(tlnmaxfd)).ToString + "KA"
                End If
            End If
            If ttjm > 0 Then
                If (ttjmaxfd > 0) Then
                    txtttjm = ",宝坻区" + ttjm.ToString + "次,最大强度" + Math.Round(Math.Abs(ttjmaxfd)).ToString + "KA"
                Else
                    txtttjm = ",宝坻区" + ttjm.ToString + "次,最大强度" + Math.Round(Math.Abs(ttjmaxfd)).ToString + "KA"
                End If
            End If
            If hym > 0 Then
                If (hymaxfd > 0) Then
                    txthyxm = ",武清区" + hym.ToString + "次,最大强度" + Math.Round(Math.Abs(hymaxfd)).ToString + "KA"
                Else
                    txthyxm = ",武清区" + hym.ToString + "次,最大强度" + Math.Round(Math.Abs(hymaxfd)).ToString + "KA"
                End If
            End If
            If gwm > 0 Then
                If (gwmaxfd > 0) Then
                    txtgwm = ",宁河县" + gwm.ToString + "次,最大强度" + Math.Round(Math.Abs(gwmaxfd)).ToString + "KA"
                Else
                    txtgwm = ",宁河县" + gwm.ToString + "次,最大强度" + Math.Round(Math.Abs(gwmaxfd)).ToString + "KA"
                End If
            End If
            If cyjm > 0 Then
                If (cyjmaxfd > 0) Then
                    txtcyjm = ",北辰区" + cyjm.ToString + "次,最大强度" + Math.Round(Math.Abs(cyjmaxfd)).ToString + "KA"
                Else
                    txtcyjm = ",北辰区" + cyjm.ToString + "次,最大强度" + Math.Round(Math.Abs(cyjmaxfd)).ToString + "KA"
                End If
            End If
            If dcwm > 0 Then
                If (dcwmaxfd > 0) Then
                    txtdcwm = ",东丽区" + dcwm.ToString + "次,最大强度" + Math.Round(Math.Abs(dcwmaxfd)).ToString + "KA"
                Else
                    txtdcwm = ",东丽区" + dcwm.ToString + "次,最大强度" + Math.Round(Math.Abs(dcwmaxfd)).ToString + "KA"
                End If
            End If
            If dlm > 0 Then
                If (dlmaxfd > 0) Then
                    txtdlm = ",市辖区" + dlm.ToString + "次,最大强度" + Math.Round(Math.Abs(dlmaxfd)).ToString + "KA"
                Else
                    txtdlm = ",市辖区" + dlm.ToString + "次,最大强度" + Math.Round(Math.Abs(dlmaxfd)).ToString + "KA"
                End If
            End If
            If sczm > 0 Then
                If (sczmaxfd > 0) Then
                    txtsczm = ",西青区" + sczm.ToString + "次,最大强度" + Math.Round(Math.Abs(sczmaxfd)).ToString + "KA"
                Else
                    txtsczm = ",西青区" + sczm.ToString + "次,最大强度" + Math.Round(Math.Abs(sczmaxfd)).ToString + "KA"
                End If
            End If
            If jns > 0 Then
                If (jnsmaxfd > 0) Then
                    txtjnsm = ",津南区" + jns.ToString + "次,最大强度" + Math.Round(Math.Abs(jnsmaxfd)).ToString + "KA"
                Else
                    txtjnsm = ",津南区" + jns.ToString + "次,最大强度" + Math.Round(Math.Abs(jnsmaxfd)).ToString + "KA"
                End If
            End If
            If jhm > 0 Then
                If (jhmaxfd > 0) Then
                    txtjhm = ",静海县" + jhm.ToString + "次,最大强度" + Math.Round(Math.Abs(jhmaxfd)).ToString + "KA"
                Else
                    txtjhm = ",静海县" + jhm.ToString + "次,最大强度" + Math.Round(Math.Abs(jhmaxfd)).ToString + "KA"
                End If
            End If
            ' The remainder district comes last, using hhm from the subtraction and hhmaxfd from
            ' the unboxed scan. If boxes overlapped and hhm dropped to zero or below, this piece
            ' stays empty.
            If hhm > 0 Then
                If (hhmaxfd > 0) Then
                    txthhm = ",滨海新区" + hhm.ToString + "次,最大强度" + Math.Round(Math.Abs(hhmaxfd)).ToString + "KA"
                Else
                    txthhm = ",滨海新区" + hhm.ToString + "次,最大强度" + Math.Round(Math.Abs(hhmaxfd)).ToString + "KA"
                End If
            End If
            ' The header states a span from 0 o'clock today to the current hour, built from Now
            ' like the query date. The whole text is one string with the closing tag appended.
            txtnum = "根据全国雷电监测数据显示，从" + Now.Month.ToString + " 月 " + Now.Day.ToString + " 日 0 时 至 " + Now.Day.ToString + "日 " + Now.Hour.ToString + " 时" + txt + txttlnm + txtttjm + txthyxm + txtgwm + txtcyjm + txtdcwm + txtdlm + txtsczm + txtjnsm + txtjhm + txthhm + txtjnjm + txtbhm + "。【示例气象】"

            ' TextBox1 is both the preview and the source the send button reads, so any edit a
            ' user makes there is what gets queued.
            TextBox1.Text = txtnum
            mywindow._ParentWindow = Me
            ' ShowDialog blocks until the map window closes. The send button is therefore enabled
            ' only after the window closes, and only when nothing above threw.
            mywindow.ShowDialog()
            Me.Button3.IsEnabled = True
        Catch ex As Exception
            ' Any failure lands here, such as a Strength value that cannot be parsed or a time
            ' string too short for Substring. Button3 then keeps its previous state.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Queues the current TextBox1 text as three separate rows, one per fixed phone number, under
    ''' the same business type. Running it twice queues the text twice.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        Try

            ' Single quotes are doubled so the bulletin text stays inside the SQL string literal.
            cdo_normal.ExecuteSQL("insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','13800000001','" + TextBox1.Text.Replace("'", "''") + "')", txtMsg, txtAffectRows)
            cdo_normal.ExecuteSQL("insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','13800000002','" + TextBox1.Text.Replace("'", "''") + "')", txtMsg, txtAffectRows)
            cdo_normal.ExecuteSQL("insert into  SMS_Sent_queue (Business_Type_Name,Phone,Msg) values('闪电实况','13800000003','" + TextBox1.Text.Replace("'", "''") + "')", txtMsg, txtAffectRows)
            ' txtMsg is shown once after all three inserts, so it reflects whatever the calls left
            ' in it last.
            MsgBox(txtMsg)
        Catch ex As Exception
            ' If an insert throws, the later inserts are skipped, so some recipients may already
            ' be queued when the error appears.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
End Class
