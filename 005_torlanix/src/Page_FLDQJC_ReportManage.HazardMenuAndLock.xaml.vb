Imports System.Math
Imports Microsoft.Win32
Imports System.Windows
Imports System.Windows.Threading
Imports System.Windows.Controls
Imports System.Windows.Input
Imports DataTable = System.Data.DataTable
Imports DataRow = System.Data.DataRow
Imports System.Data.SqlClient
Imports C1.WPF.C1Chart
Imports C1.WPF.FlexGrid

Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page

    '提示信息
    '表示受影响行数

#Region "基本记录信息 -- 基本记录信息：菜单隐藏"

    ''' <summary>
    ''' Fills the selected hazard-grid row from a context-menu choice, and locks or unlocks the
    ''' selected report. Locking and unlocking both read the report's LockTag and CurrentStatusTag
    ''' and rewrite the five-character LockTag segment for the current status. They then record who
    ''' acted and when in the open Public_FlowRecord row and update the page's buttons and labels.
    ''' get_big_asc and get_big_number convert in both directions between a single character (0–9 or
    ''' A–O) and the numbers 0–24 that the lock handler uses to count inside a segment. Every
    ''' handler catches any exception, resets the cursor and shows the message in a critical message
    ''' box.
    ''' </summary>
    Private Sub FLDQJC_TestItem_hide_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' The sender is used as a MenuItem; its Name selects which standard text is written,
            ' and its Header becomes the hazard item text.
            Dim OneItem As System.Windows.Controls.MenuItem = sender

            ' Each case writes the same three columns of the selected grid row, and only the
            ' standard text differs. A Name that matches no case leaves the row unchanged.
            Select Case OneItem.Name
                Case "FLDQJC_TestItem_hide1"
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("HiddenDangerItem") = OneItem.Header.ToString
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("TestStandard1") = "安装"
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("RecheckResult") = "不合格"

                Case "FLDQJC_TestItem_hide2"
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("HiddenDangerItem") = OneItem.Header.ToString
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("TestStandard1") = "无"
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("RecheckResult") = "不合格"

                Case "FLDQJC_TestItem_hide3"
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("HiddenDangerItem") = OneItem.Header.ToString
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("TestStandard1") = "LPZ0B"
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("RecheckResult") = "不合格"

                Case "FLDQJC_TestItem_hide4"
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("HiddenDangerItem") = OneItem.Header.ToString
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("TestStandard1") = "护栏或警告牌"
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("RecheckResult") = "不合格"

                Case "FLDQJC_TestItem_hide5"
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("HiddenDangerItem") = OneItem.Header.ToString
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("TestStandard1") = "安装"
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("RecheckResult") = "不合格"

                Case "FLDQJC_TestItem_hide6"
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("HiddenDangerItem") = OneItem.Header.ToString
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("TestStandard1") = "安装"
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("RecheckResult") = "不合格"

                Case "FLDQJC_TestItem_hide7"
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("HiddenDangerItem") = OneItem.Header.ToString
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("TestStandard1") = "安装"
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("RecheckResult") = "不合格"

                ' This is the only choice that also copies item, standard and result into the
                ' three YH text boxes. The box gets the standard as "≤4", without the unit that
                ' the grid row gets.
                Case "FLDQJC_TestItem_hide8"
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("HiddenDangerItem") = OneItem.Header.ToString
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("TestStandard1") = "≤4Ω"
                    FLDQJC_TestHiddenDangerDataGrid.SelectedItem("RecheckResult") = "不合格"

                    TextBox_YHItem.Text = OneItem.Header.ToString
                    TextBox_YHStandard.Text = "≤4"
                    TextBox_YHResult.Text = "不合格"

            End Select

        Catch ex As Exception
            ' Errors anywhere in the handler end here, so a failed assignment leaves whatever
            ' columns were already written in place.
            Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

#End Region

#Region "报告操作"

    ''' <summary>
    ''' Passes the same sender and arguments to the flow-view handler. Errors from it are reported
    ''' like those of the other handlers.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Try
            Button_FlowView_Click(sender, e)
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    '报告锁定
    Private Sub Button_lock_Click(sender As Object, e As RoutedEventArgs) Handles Button_lock.Click

        ' Locking works on one segment of LockTag: five characters per status, where segment n
        ' starts at (n-1)*5. The status tag must parse as an integer, and LockTag must be long
        ' enough for the Substring calls, or the exception is shown and nothing is written.
        Try
            '获取序列号
            Dim flag As Boolean = True
            Dim dt As System.Data.DataSet = Nothing
            Dim CurrentStatusTag As String = Nothing
            Dim modify_state As String
            Dim LockTag_OLD As String
            LockTag_OLD = Nothing

            ' The serial number comes from the selected basic-information row, with single quotes
            ' doubled so it can sit inside a SQL string literal. global_sql is appended after the
            ' WHERE condition as it stands. Only the first returned row is read.
            dt = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_BasicInformation where SerialNumber='" + Replace(FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") + "' " + global_sql, txtMsg, txtAffectRows, flag, False, flag, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            CurrentStatusTag = dt.Tables(0).Rows(0)("CurrentStatusTag").ToString
            LockTag_OLD = dt.Tables(0).Rows(0)("LockTag").ToString

            ' Takes the current status's segment; for example, CurrentStatusTag "3" gives
            ' characters 10–14.
            modify_state = LockTag_OLD.Substring((Integer.Parse(CurrentStatusTag) - 1) * 5, 5)
            ' The first character of the segment becomes "2", and the other four are kept.
            modify_state = "2".ToString + modify_state.Substring(1, 4)
            ' Increments the third character in the 0–9, A–O scale and sets the last character to
            ' "0". For example, "21000" becomes "21100", and a third character of "9" becomes "A"
            ' through get_big_number(9)+1=10 and get_big_asc(10).
            modify_state = modify_state.Substring(0, 2) + get_big_asc(get_big_number(modify_state.Substring(2, 1)) + 1) + modify_state.Substring(3, 1) + "0"

            '改变该状态
            Select Case CurrentStatusTag
                ' For status 1 the new segment replaces the first five characters, and the
                ' remainder from index 5 is kept.
                Case "1"
                    the_svc.EXE_SQL_CAL("", "update FLDQJC_BasicInformation set LockTag='" + modify_state + LockTag_OLD.Substring(5) + "' where SerialNumber='" + Replace(FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") + "' " + global_sql, txtMsg, txtAffectRows, flag, False, flag, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ' For status 13 the first 60 characters (segments 1–12) are kept and the new
                ' segment is appended. Anything after index 65 in the old tag is dropped.
                Case "13"
                    the_svc.EXE_SQL_CAL("", "update FLDQJC_BasicInformation set LockTag='" + LockTag_OLD.Substring(0, 60) + modify_state + "' where SerialNumber='" + Replace(FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") + "' " + global_sql, txtMsg, txtAffectRows, flag, False, flag, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                ' Any other status splices the new segment between the prefix before (n-1)*5 and
                ' the suffix from n*5, so the total length is preserved.
                Case Else
                    the_svc.EXE_SQL_CAL("", "update FLDQJC_BasicInformation set LockTag='" + LockTag_OLD.Substring(0, (Integer.Parse(CurrentStatusTag) - 1) * 5) + modify_state + LockTag_OLD.Substring(Integer.Parse(CurrentStatusTag) * 5) + "' where SerialNumber='" + Replace(FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") + "' " + global_sql, txtMsg, txtAffectRows, flag, False, flag, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            End Select

            ' Marks the matching unprocessed flow record (IsProcess='0') for this report number
            ' and site-year item as manually locked. It stores the login name and the current
            ' time, separated by a full-width colon.
            the_svc.EXE_SQL_CAL("", "update Public_FlowRecord set  AlternateField1='手动锁定',AlternateField2='" + Replace(LoginName, "'", "''") + "：" + Now.ToString + "' where ReportNumber='" + Replace(FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") + "' and ItemID='" + Replace(TextBox_SiteYearID.Text, "'", "''") + "' and IsProcess='0' " + global_sql, txtMsg, txtAffectRows, flag, False, flag, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            '更新状态
            Label_state.Content = "锁定"
            Label_whylock.Content = "本报告被手动锁定！"

            ' Submitting and editing are disabled for the locked report until the unlock handler
            ' re-enables them.
            Button_Submit.IsEnabled = False

            button_edit.IsEnabled = False

        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误代码：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    '报告解锁
    Private Sub Button_unlock_Click(sender As Object, e As RoutedEventArgs) Handles Button_unlock.Click
        ' Unlocking reads the same status segment as locking and writes it back through the same
        ' three-way splice. The same length and parse rules apply.
        Try
            '获取序列号
            Dim flag As Boolean = True
            Dim dt As System.Data.DataSet = Nothing
            Dim CurrentStatusTag As String = Nothing
            Dim modify_state As String
            Dim LockTag_OLD As String
            Dim modifyState As String = ""
            LockTag_OLD = Nothing

            ' Same quoted-serial lookup as in locking; only the first returned row is used.
            dt = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_BasicInformation where SerialNumber='" + Replace(FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") + "' " + global_sql, txtMsg, txtAffectRows, flag, False, flag, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            CurrentStatusTag = dt.Tables(0).Rows(0)("CurrentStatusTag").ToString
            LockTag_OLD = dt.Tables(0).Rows(0)("LockTag").ToString

            ' For example, a segment locked to "21100" is the starting point for the trace below.
            modify_state = LockTag_OLD.Substring((Integer.Parse(CurrentStatusTag) - 1) * 5, 5)
            ' The fourth character is advanced one step in the 0–9, A–O scale: 9 becomes A, N
            ' becomes O, and other digits go up by one.
            Select Case modify_state.Substring(3, 1)
                Case "9"
                    modifyState = "A"
                Case "A"
                    modifyState = "B"
                Case "B"
                    modifyState = "C"
                Case "C"
                    modifyState = "D"
                Case "D"
                    modifyState = "E"
                Case "E"
                    modifyState = "F"
                Case "F"
                    modifyState = "G"
                Case "G"
                    modifyState = "H"
                Case "H"
                    modifyState = "I"
                Case "I"
                    modifyState = "J"
                Case "J"
                    modifyState = "K"
                Case "K"
                    modifyState = "L"
                Case "L"
                    modifyState = "M"
                Case "M"
                    modifyState = "N"
                Case "N"
                    modifyState = "O"
                ' Non-letter characters are parsed as integers, so a digit d becomes d+1, for
                ' example "0" gives "1".
                Case Else
                    modifyState = (Integer.Parse(modify_state.Substring(3, 1)) + 1).ToString
            End Select
            ' The new segment is "0", then the third character twice, then the advanced fourth
            ' character, then the last character unchanged. For example, "21100" becomes
            ' "0"+"1"+"1"+"1"+"0" = "01110".
            modify_state = "0" + modify_state.Substring(2, 1) + modify_state.Substring(2, 1) + modifyState + modify_state.Substring(4, 1)

            '改变该状态
            Select Case CurrentStatusTag
                ' The same splice as in locking: segment 1 replaces the head, segment 13 is
                ' appended after 60 characters, and any other status is inserted between prefix
                ' and suffix.
                Case "1"
                    the_svc.EXE_SQL_CAL("", "update FLDQJC_BasicInformation set LockTag='" + modify_state + LockTag_OLD.Substring(5) + "' where SerialNumber='" + Replace(FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") + "' " + global_sql, txtMsg, txtAffectRows, flag, False, flag, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                Case "13"
                    the_svc.EXE_SQL_CAL("", "update FLDQJC_BasicInformation set LockTag='" + LockTag_OLD.Substring(0, 60) + modify_state + "' where SerialNumber='" + Replace(FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") + "' " + global_sql, txtMsg, txtAffectRows, flag, False, flag, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                Case Else
                    the_svc.EXE_SQL_CAL("", "update FLDQJC_BasicInformation set LockTag='" + LockTag_OLD.Substring(0, (Integer.Parse(CurrentStatusTag) - 1) * 5) + modify_state + LockTag_OLD.Substring(Integer.Parse(CurrentStatusTag) * 5) + "' where SerialNumber='" + Replace(FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") + "' " + global_sql, txtMsg, txtAffectRows, flag, False, flag, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            End Select

            ' Records the unlocking user and time in AlternateField3 of the same unprocessed flow
            ' record that locking updates.
            the_svc.EXE_SQL_CAL("", "update Public_FlowRecord set  AlternateField3='" + Replace(LoginName, "'", "''") + "：" + Now.ToString + "' where ReportNumber='" + Replace(FLJC_BasicInformationDataGrid.SelectedItem("SerialNumber").ToString, "'", "''") + "' and ItemID='" + Replace(TextBox_SiteYearID.Text, "'", "''") + "' and IsProcess='0' " + global_sql, txtMsg, txtAffectRows, flag, False, flag, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            '将按钮设置为可编辑
            Button_IsEnable1(True)
            ' Re-enables submission together with the buttons that Button_IsEnable1(True) turns
            ' on.
            Button_Submit.IsEnabled = True

            ' Writes the unlock to the operation log with the site-year ID, unit name and unit ID,
            ' the report type and the login. The end time is formatted as yyyy-MM-dd HH:mm:ss.
            Call FUN_OperationLog.OperationLog(TextBox_SiteYearID.Text.ToString, TextBox_UnitName.Text, TextBox_UnitID.Text.ToString, "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "报告解锁", "报告解锁", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误代码：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    '获取转化后的大编号
    Public Function get_big_asc(ByVal number As Integer) As String
        ' Maps 10–24 to the letters A–O so that a counter above 9 still fits in one character. Any
        ' other number is returned as its decimal text, for example 7 gives "7" and 25 gives "25".
        Select Case number
            Case 10
                Return "A"
            Case 11
                Return "B"
            Case 12
                Return "C"
            Case 13
                Return "D"
            Case 14
                Return "E"
            Case 15
                Return "F"
            Case 16
                Return "G"
            Case 17
                Return "H"
            Case 18
                Return "I"
            Case 19
                Return "J"
            Case 20
                Return "K"
            Case 21
                Return "L"
            Case 22
                Return "M"
            Case 23
                Return "N"
            Case 24
                Return "O"
            Case Else
                Return number.ToString
        End Select
    End Function
    '获取大编号对应的数字
    Public Function get_big_number(ByVal asc As String) As Integer
        ' The inverse of get_big_asc: A–O give 10–24, and any other text goes through
        ' Integer.Parse, so "3" gives 3. Text that is neither a listed letter nor an integer
        ' raises a FormatException.
        Select Case asc
            Case "A"
                Return 10
            Case "B"
                Return 11
            Case "C"
                Return 12
            Case "D"
                Return 13
            Case "E"
                Return 14
            Case "F"
                Return 15
            Case "G"
                Return 16
            Case "H"
                Return 17
            Case "I"
                Return 18
            Case "J"
                Return 19
            Case "K"
                Return 20
            Case "L"
                Return 21
            Case "M"
                Return 22
            Case "N"
                Return 23
            Case "O"
                Return 24
            Case Else
                Return Integer.Parse(asc)
        End Select
    End Function

#End Region

End Class
