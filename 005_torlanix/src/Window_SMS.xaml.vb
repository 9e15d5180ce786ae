' Runs an SMS sender window. Once a modem is connected through the native sms.dll functions, it
' polls the SMS_Sent table every ten seconds, sends each due message and logs successful sends to
' SMS_Log. Button1 and Button2 connect and disconnect the device and keep deviceok, Label2 and the
' button states in step; msgtimer_tick does nothing unless deviceok is 1. Every database read and
' write goes through the_svc.EXE_SQL_CAL, which fills the shared txtMsg and txtAffectRows fields
' on each call. Closing only hides the window, so the timers and the device connection stay alive.
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Input
Imports System.Windows.Documents
Imports System.Windows.Threading
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Public Class Window_SMS

#Region "函数声明"

    ''' <summary>
    ''' VBByRefStr passes the string by reference, so the native side may write back into the
    ''' caller's variable; a nonzero result from Sms_Connection is treated as success by
    ''' Button1_Click.
    ''' </summary>
    <DllImport("sms.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
   Public Shared Function Sms_Connection(<System.Runtime.InteropServices.MarshalAs(UnmanagedType.VBByRefStr)> ByRef CopyRight As String, ByVal Com_Port As Short, ByVal Com_BaudRate As Short, <System.Runtime.InteropServices.MarshalAs(UnmanagedType.AnsiBStr)> ByRef Mobile_Type As String, <System.Runtime.InteropServices.MarshalAs(UnmanagedType.AnsiBStr)> ByRef CopyRightToCOM As String) As Integer
    End Function

    ''' <summary>
    ''' Sms_Send is called with the phone number and text. msgtimer_tick counts only a return of 1
    ''' as a successful send.
    ''' </summary>
    <DllImport("sms.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Public Shared Function Sms_Send(<System.Runtime.InteropServices.MarshalAs(UnmanagedType.VBByRefStr)> ByRef Sms_TelNum As String, <System.Runtime.InteropServices.MarshalAs(UnmanagedType.VBByRefStr)> ByRef Sms_Text As String) As Integer
    End Function

    <DllImport("sms.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
     Public Shared Function Sms_Receive(<System.Runtime.InteropServices.MarshalAs(UnmanagedType.VBByRefStr)> ByRef Sms_Type As String, <System.Runtime.InteropServices.MarshalAs(UnmanagedType.AnsiBStr)> ByRef Sms_Text As String) As Integer
    End Function

    <DllImport("sms.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
     Public Shared Function Sms_Delete(<System.Runtime.InteropServices.MarshalAs(UnmanagedType.VBByRefStr)> ByRef Sms_Index As String) As Integer
    End Function

    <DllImport("sms.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Public Shared Function Sms_AutoFlag() As Integer
    End Function

    <DllImport("sms.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Public Shared Function Sms_NewFlag() As Integer
    End Function

    <DllImport("sms.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Public Shared Function Sms_Disconnection() As Integer
    End Function

#End Region

    ''' <summary>
    ''' Connection flag, 0 or 1. It is set by Button1_Click and Button2_Click, cleared on unload,
    ''' and checked by msgtimer_tick before any sending.
    ''' </summary>
    Dim deviceok As Integer
    ''' <summary>
    ''' One-second clock that refreshes the date and time labels.
    ''' </summary>
    WithEvents timer As New DispatcherTimer
    ''' <summary>
    ''' Ten-second poll that looks for due messages in SMS_Sent.
    ''' </summary>
    WithEvents msgtimer As New DispatcherTimer

    Dim dt As New DataTable
    Dim dtvip As New DataTable '短信敏感用户黑名单列表

    Dim DaSet As New DataSet
    Dim DaSetvip As New DataSet
    ''' <summary>
    ''' Output parameters of EXE_SQL_CAL: the status text and the affected or returned row count of
    ''' the last call.
    ''' </summary>
    Dim txtMsg As String = "", txtAffectRows As Integer = 0
    ''' <summary>
    ''' Separate outputs for the SMS_Vip query, so that query does not overwrite the txtMsg and
    ''' txtAffectRows values that msgtimer_tick tests right after it.
    ''' </summary>
    Dim txtMsgvip As String = "", txtAffectRowsvip As Integer = 0

    ''' <summary>
    ''' Running text of every logged or sent message shown in RichTextBox1. It only ever grows while
    ''' the window exists.
    ''' </summary>
    Dim allinfo As String
    Private the_svc As New SVC.Service1
    Dim sp As Boolean
    Dim sql As String
    ''' <summary>
    ''' Cancelling the close and hiding instead keeps this instance, deviceok and the open device
    ''' connection alive, so msgtimer keeps sending in the background.
    ''' </summary>
    Private Sub Window_SMS_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            e.Cancel = True
            MyBase.Hide()
            Exit Sub


        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub

        End Try


    End Sub

    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Try


            StyleValue = Me
            ZT_Style(StyleValue)
            Border_Main.CornerRadius = New CornerRadius(3)
            Border_Main.Margin = New Thickness(1)
            Border_Main.BorderThickness = New Thickness(1)
            Border_Main.Effect = New System.Windows.Media.Effects.DropShadowEffect() With {.BlurRadius = "5", .Color = Color.FromArgb(255, 255, 255, 255), .Direction = "0", .ShadowDepth = "1"}
            CreateWindowTitleBar(Me, grid_main, Nothing, Nothing, "", 0, 2, 35, "短信平台", Nothing)

            ' Both timers start here regardless of the device state. msgtimer ticks do nothing
            ' until a connection sets deviceok to 1.
            deviceok = 0
            Me.Title = "短信提醒系统"
            timer.Interval = TimeSpan.FromSeconds(1)
            timer.Start()
            msgtimer.Interval = TimeSpan.FromSeconds(10)
            msgtimer.Start()

            Label2.Background = Brushes.Red
            Label2.Foreground = Brushes.Black
            Label2.Content = "设备未连接！！"
            Button2.IsEnabled = False
            ' The yyyy-MM-dd date matches the format msgtimer_tick writes into SMS_Log, so this
            ' loads only the messages logged today.
            sql = "select * from SMS_Log where date='" & Format(Now, "yyyy-MM-dd") & "'" & global_sql
            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            If txtAffectRows > 0 Then
                ' txtAffectRows is used as the row count of Tables(0). Each row appends its name,
                ' two spaces and its message, ending with a carriage return.
                For i = 0 To txtAffectRows - 1

                    allinfo = allinfo & DaSet.Tables(0).Rows(i)("name").ToString & "  " & DaSet.Tables(0).Rows(i)("msg").ToString & vbCr
                Next
                richtext(allinfo)
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Dim Sms_TelNum, Sms_Text As String
        Try

            Sms_Text = 1
            Sms_TelNum = 1
            Dim CopyRight As String
            CopyRight = "//上海迅赛信息技术有限公司,网址www.xunsai.com//"
            ' TextBox1 supplies the COM port number; non-numeric text makes CShort throw, and the
            ' Catch reports it. The baud rate is fixed at 9600.
            If Sms_Connection(CopyRight, CShort(TextBox1.Text), 9600, Sms_Text, Sms_TelNum) <> 0 Then
                Label2.Background = Brushes.Green
                Label2.Foreground = Brushes.Black
                Label2.Content = "设备已成功连接！！"
                Button1.IsEnabled = False
                Button2.IsEnabled = True
                deviceok = 1

            Else
                MsgBox("设备读取失败", MsgBoxStyle.OkOnly, "提示")

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Window_SMS_Unloaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        Try

            deviceok = 0
            ' The label text acts as the connection marker here, because deviceok has just been
            ' cleared on the line above.
            If Label2.Content = "设备已成功连接！！" Then
                Sms_Disconnection()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Try

            ' A nonzero result means the device was released, so the UI returns to the
            ' disconnected state. Otherwise the connected display is restored and deviceok stays
            ' 1.
            If Sms_Disconnection() <> 0 Then
                deviceok = 0
                Label2.Background = Brushes.Red
                Label2.Foreground = Brushes.Black
                Label2.Content = "设备未连接！！"
                Button1.IsEnabled = True
                Button2.IsEnabled = False

            Else
                Label2.Background = Brushes.Green
                Label2.Foreground = Brushes.Black
                Label2.Content = "设备已成功连接！！"
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub timer_tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer.Tick
        Try


            Label3.Content = System.DateTime.Now.ToString("  yyyy/MM/dd")
            ' "tt hh" gives a 12-hour clock with the AM/PM designator.
            Label4.Content = System.DateTime.Now.ToString("tt hh:mm:ss")
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Builds a compact date string: the year, then the month and day each padded to two digits.
    ''' For example, month 3 and day 5 give the year followed by 0305.
    ''' </summary>
    Private Function ReturnToday() As String
        Try



            Dim year As String = System.DateTime.Now.Year
            Dim mon As String = AddZero(System.DateTime.Now.Month)
            Dim day As String = AddZero(System.DateTime.Now.Day)
            ReturnToday = year + mon + day
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Pads only single-character input. For example, "7" becomes "07" and "12" is returned
    ''' unchanged.
    ''' </summary>
    Private Function AddZero(ByVal str As String) As String

        Try


            If str.Length = 1 Then
                AddZero = "0" + str
            Else
                AddZero = str
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Function
        End Try
    End Function

    Private Sub msgtimer_tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msgtimer.Tick

        Try


            Dim mymsg, myphone As String
            Dim i As Integer

            Dim MyAry As Object = Nothing

            If deviceok = 1 Then '设备已经成功连接
                mymsg = ""
                myphone = ""

                ' Hours 9 through 16 select every row due today. At any other hour, for example
                ' 8:59 or 17:00, only rows with time_to_time='1' qualify.
                If System.DateTime.Now.Hour > 8 And System.DateTime.Now.Hour < 17 Then

                    ' The weekday is mapped to Monday=1 through Sunday=7. It selects the matching
                    ' character of cycle, where SQL substring is 1-based. A row is picked only
                    ' while its state compares below stoptime.
                    sql = "select * from SMS_Sent where  substring(cycle," & ((Convert.ToInt32(System.DateTime.Now.DayOfWeek) + 6) Mod 7 + 1).ToString & ",1)='1' and state<stoptime" & global_sql
                    DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                Else
                    ' Day mapping example: Sunday has DayOfWeek 0, so (0+6) Mod 7 + 1 gives 7;
                    ' Monday has DayOfWeek 1, so (1+6) Mod 7 + 1 gives 1.
                    sql = "select * from SMS_Sent where time_to_time='1' and substring(cycle," & ((Convert.ToInt32(System.DateTime.Now.DayOfWeek) + 6) Mod 7 + 1).ToString & ",1)='1' and state<stoptime" & global_sql
                    DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                End If
                sql = "select * from SMS_Vip"
                DaSetvip = the_svc.EXE_SQL_CAL("", sql, txtMsgvip, txtAffectRowsvip, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                dtvip = DaSetvip.Tables(0)
                ' The SMS_Sent result is still held in txtMsg and txtAffectRows here, because the
                ' VIP query wrote to its own variables.
                If txtMsg = "执行成功！" And txtAffectRows > 0 Then
                    dt = DaSet.Tables(0)

                    ' The loop bound is dt.Rows.Count, not txtAffectRows, because the update calls
                    ' inside the loop overwrite txtAffectRows.
                    For i = 1 To dt.Rows.Count
                        ' state is set to today's date before the send is tried, so it changes
                        ' even when the send fails. The outcome is recorded only in the error
                        ' column.
                        sql = "update SMS_Sent set state='" & Format(Now, "yyyy-MM-dd") & "' where id=" & dt.Rows(i - 1)("id").ToString
                        the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        mymsg = dt.Rows(i - 1)("msg") + vbCr
                        ' Sms_Send takes mymsg by reference, so MyAry keeps the text as it was
                        ' before the call for the log entry and the display.
                        MyAry = mymsg
                        If Sms_Send(CStr(dt.Rows(i - 1)("phone")), mymsg) = 1 Then


                            ' Single quotes are doubled so names and texts containing apostrophes
                            ' stay valid inside the SQL literals. The date uses the format
                            ' Window_Loaded reads back.
                            sql = "INSERT INTO SMS_log (name, msg,date) VALUES ('" & Replace(dt.Rows(i - 1)("name").ToString, "'", "''") & "','" + Replace(MyAry, "'", "''") + "','" + Format(Now, "yyyy-MM-dd") + "')"
                            the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                            sql = "update SMS_Sent set error= 0 where id=" & dt.Rows(i - 1)("id").ToString
                            the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)


                            ' The sent text already ends with vbCr, so each message lands on its
                            ' own line in the redrawn view.
                            allinfo += MyAry
                            richtext(allinfo)
                        Else
                            sql = "update SMS_Sent set error= 1 where id=" & dt.Rows(i - 1)("id").ToString
                            the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        End If
                    Next

                End If
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub

        End Try

    End Sub

    ''' <summary>
    ''' Replaces the whole FlowDocument on each call rather than appending, so callers pass the full
    ''' accumulated allinfo text.
    ''' </summary>
    Public Sub richtext(ByVal msg As String)
        Try


            RichTextBox1.FontSize = 15
            Dim fp As New FlowDocument

            fp.Blocks.Add(New Paragraph(New Run(msg)))

            RichTextBox1.Document = fp
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub Button_Vip_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Vip.Click
        Try

            Dim newform As New Window_SMS_VIP
            ' ShowDialog is modal, so this window's handlers wait until the VIP window closes. The
            ' DispatcherTimer ticks still run, because the dispatcher keeps pumping.
            newform.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub
  
End Class
