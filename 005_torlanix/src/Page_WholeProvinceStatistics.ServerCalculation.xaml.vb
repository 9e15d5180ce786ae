' Coordinates a server-side, province-wide statistics calculation through one shared table,
' FLDQJC_Statistics_CityDetailed_State, and copies the finished results into the local database.
' Button2_Click writes a request into that table (Cal_State '1', date range, expected
' Total_Number, caller name and time), but only when no request is pending or the existing one is
' stale or already fetched. The timers mirror TheServer_LeftTime into a progress bar and stamp a
' Server_Isalive heartbeat. update_sql_current_number advances Current_Number. Button3_Click
' replaces the local copies of the result tables with what the_svc returns. The remaining handlers
' change which controls are visible and prefill city fields, depending on
' SYS_IsRegister.AuthorizeMode.
Imports C1.WPF.FlexGrid
Imports C1.WPF
Imports C1.WPF.C1Chart
Imports System.Drawing
Imports C1.WPF.Excel
Imports Microsoft.Win32
Imports System.Windows.Resources
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports torlanix.SVC
Imports System.Windows.Forms.DataVisualization.Charting
Imports c1chart = C1.WPF.C1Chart
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Windows.Forms.DataVisualization

Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page



    ''' <summary>
    ''' Button1_Click assigns a new instance here on every run; because the field is WithEvents, any
    ''' Handles timer.Tick handler in the class attaches to whichever instance the field holds.
    ''' </summary>
    Private WithEvents timer As System.Windows.Threading.DispatcherTimer

    ''' <summary>
    ''' Drives the heartbeat in timer_sever_Tick; its Handles clause takes effect once an instance
    ''' is assigned to this field.
    ''' </summary>
    Private WithEvents timer_sever As System.Windows.Threading.DispatcherTimer
    ''' <summary>
    ''' Drives timer_show_Tick, which mirrors TheServer_LeftTime onto ProgressBar1 and TextBlock2.
    ''' </summary>
    Private WithEvents timer_show As System.Windows.Threading.DispatcherTimer

#Region "防止服务器停止计算机制"

    ''' <summary>
    ''' Treats TheServer_LeftTime as a 0 to 100 percentage: it goes straight into ProgressBar1, and
    ''' the label shows 37 as "37%", while exactly 100 shows the completed text instead of "100%".
    ''' </summary>
    Private Sub timer_show_Tick(sender As Object, e As EventArgs) Handles timer_show.Tick
        ProgressBar1.Value = TheServer_LeftTime

        If TheServer_LeftTime = 100 Then
            TextBlock2.Text = "已完成"
        Else
            TextBlock2.Text = TheServer_LeftTime.ToString + "%"
        End If

    End Sub
    ''' <summary>
    ''' Sets jiankongduan and starts a fresh 2-second DispatcherTimer. The button is then disabled,
    ''' so a second click cannot create another timer alongside the first. Button1 is only made
    ''' visible by the C3-mode handlers further down.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        jiankongduan = True

        timer = New System.Windows.Threading.DispatcherTimer
        timer.Interval = TimeSpan.FromSeconds(2)
        timer.Start()
        Button1.IsEnabled = False
    End Sub
    ''' <summary>
    ''' Heartbeat: writes the current time as yyyy-MM-dd HH:mm:ss into Server_Isalive through
    ''' the_svc, not through the local connection. The UPDATE has no WHERE clause, so every row of
    ''' the state table holds the time of the latest tick.
    ''' </summary>
    Private Sub timer_sever_Tick(sender As Object, e As EventArgs) Handles timer_sever.Tick

        Dim now_ As String = Nothing


        now_ = Format(Now, "yyyy-MM-dd HH:mm:ss").ToString
        the_svc.EXE_SQL_CAL("", "UPDATE FLDQJC_Statistics_CityDetailed_State SET Server_Isalive='" + now_ + "'", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, True)
        Dim q4 As String = "UPDATE FLDQJC_Statistics_CityDetailed_State SET Server_Isalive='" + now_ + "'"

    End Sub

#End Region



    ''' <summary>
    ''' Requests a server calculation for the DQJC date range. Both date boxes must hold at least 10
    ''' characters in yyyy-MM-dd layout, and the state table must have at least one row, or the
    ''' handler throws.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click

        Dim cdo As New Class_DataOpt(ConntionString_SQL)

        Dim sTime, eTime As String


        ' Reduces YYYY-MM-DD text to YYYYMMDD by fixed positions; text shorter than 10 characters
        ' makes Substring throw. Single quotes are doubled so the value can sit inside a SQL
        ' string literal.
        sTime = (TextBox_DQJC_StartDateTime.Text.Substring(0, 4) + TextBox_DQJC_StartDateTime.Text.Substring(5, 2) + TextBox_DQJC_StartDateTime.Text.Substring(8, 2)).Replace("'", "''")
        eTime = (TextBox_DQJC_EndDateTime.Text.Substring(0, 4) + TextBox_DQJC_EndDateTime.Text.Substring(5, 2) + TextBox_DQJC_EndDateTime.Text.Substring(8, 2)).Replace("'", "''")


        ' Only the affected-row count is used: zero rows with Cal_State='0' is taken to mean a
        ' request is already pending or running, so the branch below only replaces a stale one.
        Dim selectsql As String = "select *  from FLDQJC_Statistics_CityDetailed_State where  Cal_State='0' "
        cdo.ExecuteSQL(selectsql, txtMsg, txtAffectRows)
        If txtAffectRows <= 0 Then


            DaSet = cdo.ExecuteSQL("select *  from FLDQJC_Statistics_CityDetailed_State  ", txtMsg, txtAffectRows)



            ' Only row 0 of the state table is consulted, and an empty table throws here.
            ' Call_Time is cut by position from the yyyy-MM-dd HH:mm:ss layout this class writes,
            ' and seconds are dropped: "YYYY-MM-DD 14:30:12" becomes 14:30:00. The substrings are
            ' converted implicitly to the Integer arguments of the DateTime constructor.
            Dim callTimeText As String = DaSet.Tables(0).Rows(0).Item("Call_Time").ToString
            Dim Set_DateTime As New DateTime(callTimeText.Substring(0, 4), callTimeText.Substring(5, 2), callTimeText.Substring(8, 2), callTimeText.Substring(11, 2), callTimeText.Substring(14, 2), 0)
            Dim tss As TimeSpan = Now.Subtract(Set_DateTime)

            ' A request whose Call_Time is more than 2 hours old is treated as abandoned and
            ' overwritten with a new one; an age of 2.5 hours passes, 1 hour 59 minutes does not.
            If tss.TotalHours > 2 Then

                Dim now_ As String = Nothing
                now_ = Format(Now, "yyyy-MM-dd HH:mm:ss").ToString
                ' This query runs only for its row count: txtAffectRows becomes the number of
                ' units with Services_Tag='1', excluding code 210103. It must run right before the
                ' UPDATE, whose string reads that count before the call overwrites it.
                ' Total_Number is the count times the end date's month, so 30 units and end month
                ' 10 give 300.
                cdo.ExecuteSQL("select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103'  order by detectionunit_code", txtMsg, txtAffectRows)
                cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_State SET Cal_State='1' ,Start_Time='" + sTime + "' ,End_Time='" + eTime + "' ,Current_Number='0',Total_Number='" + (txtAffectRows * Integer.Parse(TextBox_DQJC_EndDateTime.Text.Substring(5, 2))).ToString + "' , Call_Name ='" + System.Environment.MachineName + "' , Get_Already='0' , Call_Time='" + now_ + "' , The_All_Date='0'", txtMsg, txtAffectRows)

            End If


            ' The message appears whether or not the stale request was replaced, and the handler
            ' returns without reaching the other branch.
            MsgBox("请求已经发送，或有人正在服务器计算，请稍后在试！")


            Exit Sub
        Else

            ' Becomes True once either check below has rewritten the request; if neither does, the
            ' user is told earlier results are still unfetched.
            Dim flag_not_donot_excute_sql As Boolean = False

            DaSet = cdo.ExecuteSQL("select *  from FLDQJC_Statistics_CityDetailed_State  ", txtMsg, txtAffectRows)
            Dim callTimeText As String = DaSet.Tables(0).Rows(0).Item("Call_Time").ToString
            Dim Set_DateTime As New DateTime(callTimeText.Substring(0, 4), callTimeText.Substring(5, 2), callTimeText.Substring(8, 2), callTimeText.Substring(11, 2), callTimeText.Substring(14, 2), 0)
            Dim tss As TimeSpan = Now.Subtract(Set_DateTime)
            ' Get_Already='0' with a recent Call_Time means another client's results are still
            ' waiting, so only a request older than 2 hours may be overwritten here.
            If tss.TotalHours > 2 And DaSet.Tables(0).Rows(0).Item("Get_Already").ToString = "0" Then

                Dim now_ As String = Nothing
                now_ = Format(Now, "yyyy-MM-dd HH:mm:ss").ToString
                cdo.ExecuteSQL("select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103'  order by detectionunit_code", txtMsg, txtAffectRows)
                cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_State SET Cal_State='1' ,Start_Time='" + sTime + "' ,End_Time='" + eTime + "' ,Current_Number='0',Total_Number='" + (txtAffectRows * Integer.Parse(TextBox_DQJC_EndDateTime.Text.Substring(5, 2))).ToString + "' , Call_Name ='" + System.Environment.MachineName + "' , Get_Already='0' , Call_Time='" + now_ + "' , The_All_Date='0'", txtMsg, txtAffectRows)
                flag_not_donot_excute_sql = True
            End If

            ' Reads the same DaSet as the check above, which is not refreshed after that UPDATE.
            ' This test needs Get_Already='1' and the one above needs '0', so at most one rewrite
            ' runs per click. Once results have been fetched, a new request is written regardless
            ' of its age.
            If DaSet.Tables(0).Rows(0).Item("Get_Already").ToString = "1" Then
                Dim now_ As String = Nothing
                now_ = Format(Now, "yyyy-MM-dd HH:mm:ss").ToString
                cdo.ExecuteSQL("select * from basicinfo_units where Services_Tag='1' and DetectionUnit_Code<>'210103'  order by detectionunit_code", txtMsg, txtAffectRows)
                cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_State SET Cal_State='1' ,Start_Time='" + sTime + "' ,End_Time='" + eTime + "' ,Current_Number='0',Total_Number='" + (txtAffectRows * Integer.Parse(TextBox_DQJC_EndDateTime.Text.Substring(5, 2))).ToString + "' , Call_Name ='" + System.Environment.MachineName + "' , Get_Already='0' , Call_Time='" + now_ + "' , The_All_Date='0'", txtMsg, txtAffectRows)
                flag_not_donot_excute_sql = True
            End If
            If flag_not_donot_excute_sql = False Then
                MsgBox("上次有客服端统计结果未提取，请稍后再试！")

            End If

        End If


    End Sub

    ''' <summary>
    ''' Adds one to the shared server_current_number and writes it as Current_Number for every state
    ''' row; nothing in this method resets the counter.
    ''' </summary>
    Private Sub update_sql_current_number()
        ' These locals shadow the same-named members, so this call's outputs leave the values
        ' other handlers read untouched.
        Dim txtMsg = ""
        Dim txtAffectRows = 0
        server_current_number += 1
        the_svc.EXE_SQL_CAL("", "UPDATE FLDQJC_Statistics_CityDetailed_State SET Current_Number='" + server_current_number.ToString + "'", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, False)

    End Sub


    ''' <summary>
    ''' Copies the server's result tables into the local database. WholeMonth and CityDetailed are
    ''' each emptied locally and refilled row by row from the_svc's result, so each ends up holding
    ''' the returned rows, or none when none came back. For RE, only the date marker is carried
    ''' over.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click

        Dim localMsg As String
        Dim localRows As Integer
        Dim da As DataSet






        ' The row count reported by this call becomes the loop bound below; rows arrive in
        ' descending number order.
        da = the_svc.EXE_SQL_CAL("", "select *  from FLDQJC_Statistics_CityDetailed_WholeMonth ORDER BY number DESC", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, False)
        localMsg = 0
        localRows = 0
        Local_cdo.ExecuteSQL("delete  from  FLDQJC_Statistics_CityDetailed_WholeMonth", localMsg, localRows)

        ' VB evaluates the For upper bound once on entry, so the inserts overwriting txtAffectRows
        ' do not change how many rows are copied.
        For i As Integer = 0 To txtAffectRows - 1

            ' Every value has its quotes doubled for the SQL literal. finddate is written as a
            ' fixed string instead of the source row's value, and ID gets a new GUID instead of
            ' the server's ID.
            Local_cdo.ExecuteSQL("insert into FLDQJC_Statistics_CityDetailed_WholeMonth (date,number,detectionunit_code,city_code,county_code,city,detectionunit,industrytype,industry_type,finddate,n1,n2,n3,n4,n5,n6,n7,n8,n9,n10,n11,n12,n13,n14,n15,n16,Z2,Z3,Z1,Z4,ID) values ( '" + da.Tables(0).Rows(i).Item("date").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("number").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("detectionunit_code").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("city_code").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("county_code").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("city").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("detectionunit").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("industrytype").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("industry_type").ToString().Replace("'", "''") + "','" + "2013年1-10" + "','" + da.Tables(0).Rows(i).Item("n1").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("n2").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("n3").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("n4").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("n5").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("n6").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("n7").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("n8").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("n9").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("n10").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("n11").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("n12").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("n13").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("n14").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("n15").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("n16").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("z2").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("z3").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("z1").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("z4").ToString().Replace("'", "''") + "','" + System.Guid.NewGuid.ToString + "')", txtMsg, txtAffectRows)
        Next

        ' Reset so that a call which leaves the count unchanged is read as returning no rows.
        txtAffectRows = 0

        da = the_svc.EXE_SQL_CAL("", "select *  from FLDQJC_Statistics_CityDetailed_RE where date<>''", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, False)

        ' Only the first returned row is used: every local RE date is cleared to NULL, then the
        ' date is set on local rows whose type matches that row. At most one type keeps a date.
        If txtAffectRows > 0 Then

            Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date=NULL ", localMsg, localRows)
            Local_cdo.ExecuteSQL("UPDATE FLDQJC_Statistics_CityDetailed_RE SET date='" + da.Tables(0).Rows(0).Item("date").ToString.Replace("'", "''") + "' where type='" + da.Tables(0).Rows(0).Item("type").ToString.Replace("'", "''") + "'", localMsg, localRows)

        End If

        txtAffectRows = 0
        da = the_svc.EXE_SQL_CAL("", "select *  from FLDQJC_Statistics_CityDetailed", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, SP1, False)
        ' Unlike the WholeMonth copy, this one keeps the server's ID values and copies every
        ' column, FindDate included, as returned.
        Local_cdo.ExecuteSQL("delete  from  FLDQJC_Statistics_CityDetailed", localMsg, localRows)
        For i As Integer = 0 To txtAffectRows - 1

            Local_cdo.ExecuteSQL("insert into FLDQJC_Statistics_CityDetailed (ID,CreateTime,Number,DetectionUnit_Code,City_Code,County_Code,City,DetectionUnit,IndustryType,Industry_Type,FindDate,ShouldDetection,CloseDown,Detection,Qualified,Hidden,Recheck,TwiceShouldDetection,TwiceCloseDown,TwiceDetection,TwiceQualified,TwiceHidden,TwiceRecheck,YearShouldDetection,YearCloseDown,YearDetection,YearQualified,YearHidden,YearRecheck,SecondShouldDetection,SecondClose,FirstDetection,FirstQualified,FirstHidden,FirstRecheck,SecondDetection,SecondQualified,SecondHidden,SecondRecheck,Z1,Z2,Z3,Z4) values ( '" + da.Tables(0).Rows(i).Item("ID").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("CreateTime").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("Number").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("DetectionUnit_Code").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("City_Code").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("County_Code").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("City").ToString.Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("DetectionUnit").ToString.Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("IndustryType").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("Industry_Type").ToString.Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("FindDate").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("ShouldDetection").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("CloseDown").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("Detection").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("Qualified").ToString.Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("Hidden").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("Recheck").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("TwiceShouldDetection").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("TwiceCloseDown").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("TwiceDetection").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("TwiceQualified").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("TwiceHidden").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("TwiceRecheck").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("YearShouldDetection").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("YearCloseDown").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("YearDetection").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("YearQualified").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("YearHidden").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("YearRecheck").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("SecondShouldDetection").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("SecondClose").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("FirstDetection").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("FirstQualified").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("FirstHidden").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("FirstRecheck").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("SecondDetection").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("SecondQualified").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("SecondHidden").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("SecondRecheck").ToString().Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("Z1").ToString.Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("Z2").ToString.Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("Z3").ToString.Replace("'", "''") + "','" + da.Tables(0).Rows(i).Item("Z4").ToString.Replace("'", "''") + "')", txtMsg, txtAffectRows)
        Next




    End Sub

    Private Sub WindowsFormsHost2_ChildChanged(sender As Object, e As Forms.Integration.ChildChangedEventArgs) Handles WindowsFormsHost2.ChildChanged

    End Sub

    ''' <summary>
    ''' Button_Preferences is shown when this option is checked; nothing in this handler hides it
    ''' again.
    ''' </summary>
    Private Sub RadioButton_具体行业类别_Checked(sender As Object, e As RoutedEventArgs) Handles RadioButton_具体行业类别.Checked


        Button_Preferences.Visibility = Windows.Visibility.Visible


    End Sub

    ''' <summary>
    ''' Button1, which starts the 2-second timer, is revealed only in AuthorizeMode "C3". The same
    ''' check is also reached by a left double-click on WrapPanel1, a right double-click on the
    ''' title, and Server_JC.
    ''' </summary>
    Private Sub Label_Title_MouseDoubleClick(sender As Object, e As Input.MouseButtonEventArgs) Handles Label_Title.MouseDoubleClick

        If SYS_IsRegister.AuthorizeMode = "C3" Then
            Button1.Visibility = Windows.Visibility.Visible
        End If

    End Sub


    ''' <summary>
    ''' In AuthorizeMode "B2" the city box is prefilled with City; in any other mode checking the
    ''' option leaves the box unchanged.
    ''' </summary>
    Private Sub RadioButton_统计范围_地区_Checked(sender As Object, e As RoutedEventArgs) Handles RadioButton_统计范围_地区.Checked
        If SYS_IsRegister.AuthorizeMode = "B2" Then


            TextBox_City.Text = City


        End If
    End Sub

    ''' <summary>
    ''' Same "B2" prefill rule, applied to the YSJC city box.
    ''' </summary>
    Private Sub RadioButton_验收检测统计范围_地区_Checked(sender As Object, e As RoutedEventArgs) Handles RadioButton_验收检测统计范围_地区.Checked
        If SYS_IsRegister.AuthorizeMode = "B2" Then

            TextBox_YSJC_City.Text = City

        End If
    End Sub

    ''' <summary>
    ''' Same "B2" prefill rule, applied to the SJPJ city box.
    ''' </summary>
    Private Sub RadioButton_设计评价统计范围_地区_Checked(sender As Object, e As RoutedEventArgs) Handles RadioButton_设计评价统计范围_地区.Checked
        If SYS_IsRegister.AuthorizeMode = "B2" Then

            TextBox_SJPJ_City.Text = City

        End If
    End Sub

    ''' <summary>
    ''' Same "B2" prefill rule, applied to the 建档 area box.
    ''' </summary>
    Private Sub RadioButton_建档_地区_Checked(sender As Object, e As RoutedEventArgs) Handles RadioButton_建档_地区.Checked
        If SYS_IsRegister.AuthorizeMode = "B2" Then
            TextBox_建档_地区.Text = City
        End If
    End Sub

    ''' <summary>
    ''' Copies the picked date into the text box as yyyy-MM-dd; empty picker text leaves the box
    ''' unchanged. CType parses the picker text with the current culture.
    ''' </summary>
    Private Sub DatePicker_建档_起始时间2_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_建档_起始时间2.CalendarClosed
        If DatePicker_建档_起始时间2.Text <> "" Then TextBox_建档_起始时间2.Text = CType(DatePicker_建档_起始时间2.Text, Date).ToString("yyyy-MM-dd")
    End Sub

    ''' <summary>
    ''' End-date counterpart of the handler above, with the same empty-text rule.
    ''' </summary>
    Private Sub DatePicker_建档_截止时间2_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_建档_截止时间2.CalendarClosed
        If DatePicker_建档_截止时间2.Text <> "" Then TextBox_建档_截止日期2.Text = CType(DatePicker_建档_截止时间2.Text, Date).ToString("yyyy-MM-dd")
    End Sub

    ''' <summary>
    ''' SelectedIndex is compared with the string "2" after implicit conversion, so the test is true
    ''' exactly for the third tab. That tab shows c1FlexGrid1, every other tab shows
    ''' windowsFormsHost1, and only one of the two is visible at a time.
    ''' </summary>
    Private Sub TabControl_定期检测统计类别_MouseLeftButtonUp(sender As Object, e As Input.MouseButtonEventArgs) Handles TabControl_定期检测统计类别.MouseLeftButtonUp
        Dim index As Integer = TabControl_定期检测统计类别.SelectedIndex
        If Not index <> "2" Then

            windowsFormsHost1.Visibility = Windows.Visibility.Collapsed

            c1FlexGrid1.Visibility = Windows.Visibility.Visible
        Else

            windowsFormsHost1.Visibility = Windows.Visibility.Visible


            c1FlexGrid1.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    ''' <summary>
    ''' ClickCount = 2 turns this left-button press into a double-click test.
    ''' </summary>
    Private Sub WrapPanel1_MouseLeftButtonDown(sender As Object, e As Input.MouseButtonEventArgs) Handles WrapPanel1.MouseLeftButtonDown
        If e.ClickCount = 2 Then
            If SYS_IsRegister.AuthorizeMode = "C3" Then
                Button1.Visibility = Windows.Visibility.Visible
            End If
        End If


    End Sub

    ''' <summary>
    ''' Right-button counterpart: a right double-click on the title reveals Button1 in "C3" mode.
    ''' </summary>
    Private Sub Label_Title_MouseRightButtonDown(sender As Object, e As Input.MouseButtonEventArgs) Handles Label_Title.MouseRightButtonDown
        If e.ClickCount = 2 Then
            If SYS_IsRegister.AuthorizeMode = "C3" Then
                Button1.Visibility = Windows.Visibility.Visible
            End If
        End If

    End Sub
    ''' <summary>
    ''' A single click is enough here, with the same "C3" condition.
    ''' </summary>
    Private Sub Server_JC_Click(sender As Object, e As RoutedEventArgs) Handles Server_JC.Click
        If SYS_IsRegister.AuthorizeMode = "C3" Then
            Button1.Visibility = Windows.Visibility.Visible
        End If
    End Sub

End Class
