Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Threading
Imports C1.WPF.C1Chart
Imports C1.WPF
Imports System.Data
Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices
Imports System.Xml

''' <summary>
''' Handles pickup and closing of periodic-inspection reports. The user finds a legal-entity unit, a
''' branch, a testing site or a report number, sees the matching FLDQJC_BasicInformation rows in a
''' grid, and then either ticks rows and submits them or scans a barcode to close one report. Rows
''' are read either through the_svc, whose calls return DataSets, or through the shared
''' OleDbDataAdapter. adapter.Update uses the commands the builder derives from the adapter's last
''' SelectCommand, so it depends on one of the OleDb loads having run first. Closing a report moves
''' CurrentStatusTag from "11" to "13" and CurrentStatus to 已办结, inserts a Public_FlowRecord row and
''' marks the tag-"11" flow records for that report number as processed. After each load,
''' Border_Background recolors the grid rows by tag.
''' </summary>
Public Class Page_FLDQJC_ReportState
    ''' <summary>
    ''' Win32 PlaySound from winmm.dll; Auto lets the runtime pick the ANSI or Unicode entry point.
    ''' The calls below pass a wav file path, hModule 0 and dwFlags 1, which is SND_ASYNC in the
    ''' Win32 API, so the sound plays without blocking the scan workflow.
    ''' </summary>
    Private Declare Auto Function PlaySound Lib "winmm.dll" (ByVal lpszSoundName As String, ByVal hModule As Int32, ByVal dwFlags As Int32) As Int32
    Const SND_FILENAME = &H20000
    Const SND_ALIAS = &H10000
    Const SND_SYNC = &H0

    Dim UnitName As String
    Dim Unit_ID As Guid = New Guid
    Dim Branch_ID As Guid = New Guid
    Dim cdo As Class_DataOpt
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Dim dt As DataTable = Nothing
    Dim DaSet As DataSet
    Dim DaSet1 As DataSet
    Dim DaSet2 As DataSet
    Dim IntNo As Integer = 0
    Dim BasicInformationName As String
    Dim strSQL_Select As String = "" '--------字符串变量------------
    Dim strSQL_Insert As String = "" '--------字符串变量------------
    Dim strSQL_Update As String = "" '--------字符串变量------------
    Dim SiteID As Guid = New Guid
    Dim ConvertGuid As System.Guid
    Dim SiteYearID As Guid = New Guid
    Dim ConvertGuid1 As System.Guid
    Dim SiteYearID_YH As Guid = New Guid
    Dim ConvertGuid2 As System.Guid
    ''' <summary>
    ''' Item, unit and report-number values of the report being closed, copied from a grid row
    ''' before each Public_FlowRecord insert; after a loop they keep the values of the last matching
    ''' row, and the follow-up isprocess update reads them.
    ''' </summary>
    Dim Flow_ItemID_State As String = Nothing
    Dim Flow_UnitID_State As String = Nothing
    Dim Flow_ReportNumber_State As String = Nothing
    ''' <summary>
    ''' Set to "1" right after loading and to "2" once the report grid's selection changes; the
    ''' report grid's mouse-up handler does nothing while it is "1".
    ''' </summary>
    Dim State As String
    Dim the_svc As New SVC.Service1
    Dim sp As Boolean = True

    ''' <summary>
    ''' Report rows behind FLDQJC_BasicInformationDataGrid. Every search or click that reloads
    ''' reports replaces the whole DataSet, and adapter.Update writes this DataSet back.
    ''' </summary>
    Dim FLDQJC_Basic As DataSet

    Dim UnitsFile_Basic As DataSet
    Dim Branch_Basic As DataSet
    Dim UnitsFile_Charge As DataSet

    ''' <summary>
    ''' Shared adapter for the OleDb report queries. builder is recreated from it after each new
    ''' SelectCommand so the generated UPDATE follows the current query, and it stays Nothing until
    ''' one of those loads has run.
    ''' </summary>
    Dim adapter As New OleDbDataAdapter
    Dim builder As OleDbCommandBuilder
    Dim ZC As RegistryKey = Registry.CurrentUser
    Dim Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"
    ''' <summary>
    ''' Set by CommunicationLine from the application config and passed to GetConnectionStrings
    ''' whenever the OleDb connection is built.
    ''' </summary>
    Dim Read_The_Net_Type As String

    '跟随省市
    Dim dada_t As New DataSet '联动地址省市县

    ''' <summary>
    ''' Sets up the page: applies the shared style, hides the title border, fills the province list,
    ''' loads the charge records for DetectionUnit_Code and reads the line type. It then defaults
    ''' the search mode and puts focus in TextBox_ReportCode so scanner input lands there. The
    ''' progress window is stopped on both the success path and the exception path, and exceptions
    ''' raised here are not shown to the user.
    ''' </summary>
    Private Sub Page_FLDQJC_ReportState_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        Dim Progress_Load As New Class_Progress("加载进度", "正在加载数据，请稍后...", 30)
        Try

            StyleValue = Me
            ZT_Style(StyleValue)


            Border_Title.Visibility = Windows.Visibility.Collapsed
            Grid_Main.Margin = New Thickness(0)

            '进度条开始
            Progress_Load.Start()

            ' Defaults the year filter to the current year; every report query on this page
            ' filters Test_Year on this text.
            ComboBox_Year.Text = Year(Now)

            ' Province list for the address cascade; the city and district lists are filled by the
            ' DropDownClosed handlers at the end of the class.
            dada_t = the_svc.SQL_UserRegister("", "SELECT * FROM DD_Province where 1=1", txtMsg, txtAffectRows, True, False, True, Nothing)
            ComboBox_Pro.ItemsSource = dada_t.Tables(0).DefaultView

            UnitsFile_Charge = the_svc.EXE_SQL_CAL("", "SELECT * FROM FLDQJC_UnitsFile_Charge WHERE DetectionUnit_Code = '" + DetectionUnit_Code + "'  " + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            ' Must run before any OleDb search, because Read_The_Net_Type feeds the connection
            ' string.
            CommunicationLine()

            ' Default search mode; Button_Find_Click branches on this exact text.
            ComboBox_UnitName.Text = "法人单位"
            TextBox_ReportCode.Focus()
            ' Keeps the report grid's mouse-up check from running until a selection change sets
            ' State to "2".
            State = "1"
            Border_Background()
            '进度条关闭
            Progress_Load.Sstop()
            Progress_Load = Nothing

        Catch ex As Exception
            Progress_Load.Sstop()
            Progress_Load = Nothing
        End Try
    End Sub
    Private Sub CommunicationLine()
        Try
            Dim xmlDoc As XmlDocument = New XmlDocument()
            xmlDoc.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config")) '加载XML文件
            Dim Read_Setting As String = ""
            Dim xmlObj As Object = xmlDoc.SelectSingleNode("configuration")
            Dim xmlNode_1 As Object = xmlObj.SelectSingleNode("applicationSettings")
            Dim xmlNode_2 As Object = xmlNode_1.SelectSingleNode("torlanix.MySettings") '任意取一个节点
            Dim xmlNodeList As XmlNodeList = xmlNode_2.SelectSingleNode("setting").ChildNodes '取setting节点下的所有子节点
            Dim el As XmlElement
            ' Each "value" child overwrites the result, so if there are several, the last one
            ' decides.
            For Each el In xmlNodeList
                If el.Name = "value" Then
                    If (el.InnerText.Substring(7, 3) = "www") Then
                        Read_The_Net_Type = "联通线路"
                    Else
                        Read_The_Net_Type = "电信线路"
                    End If
                End If
            Next el
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Closes every ticked report at once. It stamps the pickup date, pickup person, handler and
    ''' notes into the ticked rows, writes them back through adapter, inserts one Public_FlowRecord
    ''' per ticked row, and reloads the branch's reports. builder must already exist from a 检测场所
    ''' search or a branch click; otherwise GetUpdateCommand throws and the catch shows the error.
    ''' </summary>
    Private Sub Button_TJ_Click(sender As Object, e As RoutedEventArgs) Handles Button_TJ.Click
        Try
            If TextBox_Person.Text = Nothing Then
                MsgBox("请录入领取人！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                TextBox_Person.Focus()
                Exit Sub
            End If

            ' Empty notes are stored as "--", so the row gets that marker instead of an empty
            ' value.
            If TextBox_GetNotes.Text = Nothing Then
                TextBox_GetNotes.Text = "--"
            End If

            TextBox_LQ.Text = Format(Now, "yyyy年MM月dd日")
            TextBox_JB.Text = LoginName
            If MsgBox("领取日期：" & TextBox_LQ.Text & ",领取人：" & TextBox_Person.Text & ",经办人：" & TextBox_JB.Text & ",确认提交报告吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示") = MsgBoxResult.Yes Then
                Dim a As Integer = 0
                ' Upper index of the grid's items; an empty grid gives -1, and both loops are then
                ' skipped.
                Dim DataRow_Sum As Integer = FLDQJC_BasicInformationDataGrid.Items.Count - 1
                Dim drv As DataRowView = Nothing

                For a = 0 To DataRow_Sum
                    drv = Nothing
                    drv = FLDQJC_BasicInformationDataGrid.Items(a)
                    ' Checks the grid's currently selected row, not drv. If that row is unticked,
                    ' the submit stops on the first pass, before any row has been changed.
                    If FLDQJC_BasicInformationDataGrid.SelectedItem("Choice") = False Then
                        MsgBox("请选择需要提交的记录！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                        Me.Cursor = Cursors.Arrow
                        Exit Sub
                    End If
                    If drv("Choice") = True Then

                        drv("GetDate") = TextBox_LQ.Text
                        drv("GetPerson") = TextBox_Person.Text
                        drv("ResponSiblePerson") = TextBox_JB.Text
                        drv("GetNotes") = TextBox_GetNotes.Text
                        drv("CurrentStatus") = "已办结"
                        ' "13" goes together with 已办结; Border_Background turns such rows green.
                        drv("CurrentStatusTag") = "13"
                        drv("Operator") = LoginName
                        ' An empty UploadTag is left alone, a value of 1 becomes -1, and any other
                        ' value is kept.
                        If drv("UploadTag").ToString = "" Then
                        ElseIf (drv("UploadTag").ToString = 1) Then
                            drv("UploadTag") = -1
                        End If
                    End If
                Next
                ' Builds the UPDATE from the adapter's SelectCommand, then writes all changed rows
                ' of FLDQJC_Basic back in one call.
                builder.GetUpdateCommand()
                adapter.Update(FLDQJC_Basic)
                ' The second pass runs only after the row update succeeded; an exception in Update
                ' skips every flow-record insert.
                For a = 0 To DataRow_Sum
                    drv = Nothing
                    drv = FLDQJC_BasicInformationDataGrid.Items(a)
                    If drv("Choice") = True Then

                        Flow_ItemID_State = drv("SiteYearID").ToString
                        Flow_UnitID_State = drv("UnitID").ToString
                        Flow_ReportNumber_State = drv("SerialNumber").ToString


                        ' Each ticked row gets new GUIDs for ApprovalID and FlowID, fixed
                        ' 办结/13/已办结 values, and the current time in yyyy-MM-dd HH:mm:ss form for
                        ' the start, stop and submit times.
                        strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, FlowID," & _
                        "ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType,BusinessSubType1," & _
                        "ItemStages , FlowName, CurrentStatusTag, CurrentStatus," & _
                        "NextStatus,FlowSource,OperationContent," & _
                        "TimeLimit,DelayLimit,RemainingTime,RemainingProgress," & _
                        "Operator,handler,submitter,StartTime,StopTime,Submittime,IsProcess," & _
                        "Approvalopinion,Notes,Manager,Computer," & _
                        "DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber)" & _
                        " VALUES ('" & Guid.NewGuid.ToString & "','" & Guid.NewGuid.ToString & _
                            "','" & Flow_ItemID_State & "','" & Flow_UnitID_State & _
                            "','" & Flow_ReportNumber_State & _
                            "','定期检测','报告管理','报告管理','办结','办结','13','已办结','办结','审核','提交流程','1','1','1','1','" & _
                            LoginName & "','" & LoginName & "','未知','" & _
                            Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & _
                            Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & _
                            Format(Now, "yyyy-MM-dd HH:mm:ss") & "','1','审批通过','无','" & _
                       LoginName & "','" & Environment.MachineName & "','" & DetectionUnit_Code & "','" & DetectionUnit & "','0',null,null,null,null,'" & LicenseNumber & "')"

                        the_svc.EXE_SQL_CAL("", strSQL_Insert, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    End If
                Next
                ' Runs once after the loop, with the report number taken from the last ticked row
                ' the loop handled.
                the_svc.EXE_SQL_CAL("", "update Public_FlowRecord set isprocess = 1 where currentstatustag = '11' and reportnumber = '" & Flow_ReportNumber_State & "' " & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                MsgBox("提交成功！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                TextBox_Person.Text = Nothing
                TextBox_GetNotes.Text = Nothing


                '重新刷新数据
                FLDQJC_Basic = the_svc.EXE_SQL_CAL("", "SELECT * FROM FLDQJC_BasicInformation WHERE  DetectionUnit_Code = '" + DetectionUnit_Code + "' AND BranchID = '" + Branch_ID.ToString + "' AND CurrentStatus <>'' AND Test_Year ='" + ComboBox_Year.Text.Replace("'", "''") + "' " + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' The reload above goes through the_svc by Branch_ID and year, so the grid now
                ' shows reports of the branch in every status, not only tag "11".
                FLDQJC_BasicInformationDataGrid.ItemsSource = FLDQJC_Basic.Tables(0).DefaultView
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Ticks every row and writes each change back through adapter as it goes, so the same builder
    ''' precondition as Button_TJ_Click applies. If an Update fails partway, the rows already ticked
    ''' stay ticked in the DataSet.
    ''' </summary>
    Private Sub Button_QX_Click(sender As Object, e As RoutedEventArgs) Handles Button_QX.Click
        Try
            Dim a As Integer = 0
            Dim DataRow_Sum As Integer = FLDQJC_BasicInformationDataGrid.Items.Count - 1
            Dim drv As DataRowView = Nothing

            For a = 0 To DataRow_Sum
                drv = Nothing
                drv = FLDQJC_BasicInformationDataGrid.Items(a)
                drv("Choice") = True
                builder.GetUpdateCommand()
                adapter.Update(FLDQJC_Basic)
            Next
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of Button_QX_Click: unticks every row and writes each change back through adapter.
    ''' </summary>
    Private Sub Button_QBX_Click(sender As Object, e As RoutedEventArgs) Handles Button_QBX.Click
        Try
            Dim a As Integer = 0
            Dim DataRow_Sum As Integer = FLDQJC_BasicInformationDataGrid.Items.Count - 1
            Dim drv As DataRowView = Nothing


            For a = 0 To DataRow_Sum
                drv = Nothing
                drv = FLDQJC_BasicInformationDataGrid.Items(a)
                drv("Choice") = False
                builder.GetUpdateCommand()
                adapter.Update(FLDQJC_Basic)
            Next
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Enables the three action buttons only when the clicked report has CurrentStatusTag "11", the
    ''' stage the message below calls ready for pickup. It exits while State is "1", so a click
    ''' before any selection change does nothing, and all exceptions here are dropped silently.
    ''' </summary>
    Private Sub FLDQJC_BasicInformationDataGrid_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles FLDQJC_BasicInformationDataGrid.MouseUp
        Try
            If State = "1" Then
                Exit Sub
            End If
            UnitName = FLDQJC_BasicInformationDataGrid.SelectedItem("UnitName").ToString
            Dim DaSet As DataSet
            Dim dataTable_2 As DataTable
            Dim dr2 As DataRow()
            Dim Row_2 As Integer
            If (FLDQJC_Basic.Tables(0) IsNot Nothing) Then
                DaSet = New DataSet()
                dataTable_2 = New DataTable("t2")
                dataTable_2 = FLDQJC_Basic.Tables(0).Clone()
                ' Picks the loaded rows whose UnitName contains the selected name. Doubling single
                ' quotes keeps the name inside the filter's string literal; for example, A'B
                ' becomes A''B.
                dr2 = FLDQJC_Basic.Tables(0).[Select]("UnitName Like '%" + UnitName.Replace("'", "''") + "%'")
                Dim i As Integer = 0
                While (i <= dr2.GetUpperBound(0))
                    dataTable_2.ImportRow(dr2(i))

                    i = i + 1
                End While

            End If
            If FLDQJC_BasicInformationDataGrid.SelectedItem("currentstatustag") <> "11" Then
                MsgBox("该报告流程未进行到领取状态，请核实！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                Button_TJ.IsEnabled = False
                Button_QX.IsEnabled = False
                Button_QBX.IsEnabled = False
            Else
                Button_TJ.IsEnabled = True
                Button_QX.IsEnabled = True
                Button_QBX.IsEnabled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs the search chosen in ComboBox_UnitName. 法人单位 and 下属机构 require a province and city and
    ''' fill the unit or branch grid. 检测场所 loads tag-"11" reports through the OleDb adapter so they
    ''' can later be written back. 报告编号 loads all tag-"11" reports of the year through the service
    ''' and filters them in memory by report number. Any other text matches no case, and nothing
    ''' happens.
    ''' </summary>
    Private Sub Button_Find_Click(sender As Object, e As RoutedEventArgs) Handles Button_Find.Click
        Try
            Dim factoidsConnection As OleDbConnection
            Select Case ComboBox_UnitName.Text
                Case "法人单位"
                    ' Both province and city are required because their texts are passed to the
                    ' service call along with the name filter.
                    If ComboBox_Pro.Text = "" Or ComboBox_City.Text = "" Then
                        MsgBox("请选择所在省、市", MsgBoxStyle.Information, "提示！")
                        Exit Sub
                    End If
                    UnitsFile_Basic = the_svc.EXE_SQL_UnitsFile("", "Select * from FLDQJC_UnitsFile  WHERE DetectionUnit_Code ='" + DetectionUnit_Code + "' AND UnitName LIKE '%" + TextBox_UnitFile_Name.Text.Replace("'", "''") + "%' " + global_sql + " ORDER BY SortID DESC", txtMsg, txtAffectRows, sp, False, True, Nothing, ComboBox_Pro.Text, ComboBox_City.Text, ComboBox_District.Text, sp1, True)
                    FLDQJC_UnitsFileDataGrid.ItemsSource = UnitsFile_Basic.Tables(0).DefaultView
                    ' Selecting index 0 makes SelectionChanged update the header count right away.
                    FLDQJC_UnitsFileDataGrid.SelectedIndex = 0
                Case "下属机构"
                    If ComboBox_Pro.Text = "" Or ComboBox_City.Text = "" Then
                        MsgBox("请选择所在省、市", MsgBoxStyle.Information, "提示！")
                        Exit Sub
                    End If
                    Branch_Basic = the_svc.EXE_SQL_UnitsFile("", "Select * from FLDQJC_UnitsFile_Branch  WHERE DetectionUnit_Code ='" + DetectionUnit_Code + "' AND BrName LIKE '%" + TextBox_UnitFile_Name.Text.Replace("'", "''") + "%' " + global_sql + " ORDER BY SortID DESC", txtMsg, txtAffectRows, sp, False, True, Nothing, ComboBox_Pro.Text, ComboBox_City.Text, ComboBox_District.Text, sp1, True)
                    FLDQJC_UnitsFile_BranchDataGrid.ItemsSource = Branch_Basic.Tables(0).DefaultView
                    FLDQJC_UnitsFile_BranchDataGrid.SelectedIndex = 0
                Case "检测场所"
                    FLDQJC_Basic = New DataSet()
                    ' Opens a connection built from Read_The_Net_Type; because the connection is
                    ' already open when Fill runs, Fill leaves it open afterwards.
                    factoidsConnection = New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
                    factoidsConnection.Open()
                    ' OleDb uses positional ? placeholders, so the two AddWithValue calls below
                    ' must stay in the order Test_Year, UnitName; the parameter names are not
                    ' matched.
                    adapter.SelectCommand = New OleDbCommand("SELECT * FROM FLDQJC_BasicInformation WHERE SiteIsClosing<>'True' and DetectionUnit_Code = '" + DetectionUnit_Code + "' AND CurrentStatus <>'' AND CurrentStatusTag = '11' AND Test_Year = ? AND UnitName LIKE ? And TestMark='1' " + global_sql + " ORDER BY CurrentStatus", factoidsConnection)
                    adapter.SelectCommand.Parameters.AddWithValue("@Test_Year", ComboBox_Year.Text)
                    ' Wraps the typed text in % so LIKE matches it anywhere in UnitName; an empty
                    ' box matches every name.
                    adapter.SelectCommand.Parameters.AddWithValue("@UnitName", "%" + TextBox_UnitFile_Name.Text + "%")
                    ' Recreated after the new SelectCommand so that later GetUpdateCommand calls
                    ' derive from this query.
                    builder = New OleDbCommandBuilder(adapter)
                    adapter.Fill(FLDQJC_Basic)
                    FLDQJC_BasicInformationDataGrid.ItemsSource = FLDQJC_Basic.Tables(0).DefaultView
                    Border_Background()
                Case "报告编号"
                    FLDQJC_Basic = the_svc.EXE_SQL_CAL("", "SELECT * FROM FLDQJC_BasicInformation WHERE SiteIsClosing<>'True' and DetectionUnit_Code = '" + DetectionUnit_Code + "' AND CurrentStatus <>'' AND CurrentStatusTag = '11' AND Test_Year ='" + ComboBox_Year.Text.Replace("'", "''") + "' AND UnitName LIKE '%%' And TestMark='1' " + global_sql + " ORDER BY CurrentStatus", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    FLDQJC_BasicInformationDataGrid.ItemsSource = FLDQJC_Basic.Tables(0).DefaultView
                    '模糊查找
                    If (FLDQJC_Basic.Tables(0) IsNot Nothing) Then
                        Dim DaSet As DataSet
                        Dim dataTable_2 As DataTable
                        Dim dr2 As DataRow()
                        Dim Row_2 As Integer
                        DaSet = New DataSet()
                        dataTable_2 = New DataTable("t2")
                        dataTable_2 = FLDQJC_Basic.Tables(0).Clone()
                        ' Brackets wrap [, ], * and % so DataTable.Select treats them literally in
                        ' LIKE, and then quotes are doubled. For example, typed 12%3 becomes the
                        ' filter SerialNumber Like '%12[%]3%'.
                        dr2 = FLDQJC_Basic.Tables(0).[Select]("SerialNumber Like '%" + System.Text.RegularExpressions.Regex.Replace(TextBox_UnitFile_Name.Text, "[\[\]*%]", "[$0]").Replace("'", "''") + "%'")

                        Dim i As Integer = 0
                        While (i <= dr2.GetUpperBound(0))
                            dataTable_2.ImportRow(dr2(i))
                            i = i + 1
                        End While
                        ' The grid now shows the filtered copy, while FLDQJC_Basic still holds
                        ' every row of the year.
                        FLDQJC_BasicInformationDataGrid.ItemsSource = dataTable_2.DefaultView

                    End If
                    ' Border_Background reads the grid's Items, so it colors the rows of whichever
                    ' view is bound at this point.
                    Border_Background()
            End Select

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Selecting a legal-entity unit loads its branches and all its reports for the year through
    ''' the service. Unit_ID set here is also what BarCode uses to reload after a scan. Exceptions
    ''' are dropped silently.
    ''' </summary>
    Private Sub FLDQJC_UnitsFileDataGrid_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles FLDQJC_UnitsFileDataGrid.MouseUp
        Try
            Unit_ID = FLDQJC_UnitsFileDataGrid.SelectedItem("UnitID")
            TextBox_GetUnitName.Text = FLDQJC_UnitsFileDataGrid.SelectedItem("UnitName")

            Branch_Basic = the_svc.EXE_SQL_UnitsFile("", "SELECT *  FROM FLDQJC_UnitsFile_Branch WHERE UnitID = '" + Unit_ID.ToString + "' " + global_sql + " ORDER BY SortID DESC", txtMsg, txtAffectRows, sp, False, True, Nothing, ComboBox_Pro.Text, ComboBox_City.Text, ComboBox_District.Text, sp1, True)
            FLDQJC_UnitsFile_BranchDataGrid.ItemsSource = Branch_Basic.Tables(0).DefaultView
            FLDQJC_UnitsFile_BranchDataGrid.SelectedIndex = 0

            '报告查询
            FLDQJC_Basic = the_svc.EXE_SQL_CAL("", "SELECT * FROM FLDQJC_BasicInformation WHERE DetectionUnit_Code = '" + DetectionUnit_Code + "' AND UnitID ='" + Unit_ID.ToString + "' AND CurrentStatus <>'' AND Test_Year ='" + ComboBox_Year.Text.Replace("'", "''") + "' AND TestMark='1' " + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            FLDQJC_BasicInformationDataGrid.ItemsSource = FLDQJC_Basic.Tables(0).DefaultView
            FLDQJC_BasicInformationDataGrid.SelectedIndex = 0
            Border_Background()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Selecting a branch sets Branch_ID and Unit_ID, reloads the parent unit, and loads the
    ''' branch's reports through the OleDb adapter. This sets up builder for the later writes made
    ''' by the submit and tick buttons.
    ''' </summary>
    Private Sub FLDQJC_UnitsFile_BranchDataGrid_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles FLDQJC_UnitsFile_BranchDataGrid.MouseUp
        Try
            If FLDQJC_UnitsFile_BranchDataGrid.Items.Count > 0 Then
                Branch_ID = If(FLDQJC_UnitsFile_BranchDataGrid.SelectedItem("BranchID") = Nothing, Nothing, FLDQJC_UnitsFile_BranchDataGrid.SelectedItem("BranchID"))
                Unit_ID = If(FLDQJC_UnitsFile_BranchDataGrid.SelectedItem("UnitID") = Nothing, Nothing, FLDQJC_UnitsFile_BranchDataGrid.SelectedItem("UnitID"))

                UnitsFile_Basic = the_svc.EXE_SQL_UnitsFile("", "Select * From  FLDQJC_UnitsFile WHERE DetectionUnit_Code ='" + DetectionUnit_Code + "' AND UnitID ='" + Unit_ID.ToString + "' " + global_sql + " ORDER BY SortID DESC", txtMsg, txtAffectRows, sp, False, True, Nothing, ComboBox_Pro.Text, ComboBox_City.Text, ComboBox_District.Text, sp1, True)
                FLDQJC_UnitsFileDataGrid.ItemsSource = UnitsFile_Basic.Tables(0).DefaultView
                FLDQJC_BasicInformationDataGrid.SelectedIndex = 0
                FLDQJC_Basic = New DataSet()
                ' The connection is left closed here; Fill opens it for the query and closes it
                ' again.
                Dim factoidsConnection As OleDbConnection = New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
                ' Unlike the 检测场所 search, this query has no CurrentStatusTag filter, so the grid
                ' can show reports in any status, and Border_Background then colors them.
                adapter.SelectCommand = New OleDbCommand("SELECT * FROM FLDQJC_BasicInformation WHERE  DetectionUnit_Code = '" + DetectionUnit_Code + "' AND BranchID = '" + Branch_ID.ToString + "' AND CurrentStatus <>'' AND Test_Year = ? " + global_sql, factoidsConnection)
                adapter.SelectCommand.Parameters.AddWithValue("@Test_Year", ComboBox_Year.Text)
                builder = New OleDbCommandBuilder(adapter)
                adapter.Fill(FLDQJC_Basic)
                FLDQJC_BasicInformationDataGrid.ItemsSource = FLDQJC_Basic.Tables(0).DefaultView
                FLDQJC_BasicInformationDataGrid.SelectedIndex = 0
                Border_Background()
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Choosing 检测场所 immediately loads every tag-"11" site report of the year, since LIKE '%%'
    ''' matches any name. It then asks for the unit name so Button_Find can narrow the list.
    ''' </summary>
    Private Sub ComboBox_UnitName_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_UnitName.DropDownClosed
        Try
            If ComboBox_UnitName.Text = "检测场所" Then
                FLDQJC_Basic = the_svc.EXE_SQL_CAL("", "SELECT * FROM FLDQJC_BasicInformation WHERE SiteIsClosing <> 'True' AND DetectionUnit_Code ='" + DetectionUnit_Code + "' AND CurrentStatus <> '' AND CurrentStatusTag = '11' AND Test_Year ='" + ComboBox_Year.Text.Replace("'", "''") + "' AND UnitName LIKE '%%' " + global_sql + " ORDER BY CurrentStatus", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                FLDQJC_BasicInformationDataGrid.ItemsSource = FLDQJC_Basic.Tables(0).DefaultView
                FLDQJC_BasicInformationDataGrid.SelectedIndex = 0
                Border_Background()
                MsgBox("请输入该场所的单位名称！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the selected unit in view and writes its position into the second column's header.
    ''' CurrentPosition is zero-based, hence the +1; the third of 10 rows gives 独立法人单位（3/10）.
    ''' </summary>
    Private Sub FLDQJC_UnitsFileDataGrid_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles FLDQJC_UnitsFileDataGrid.SelectionChanged
        Try
            If FLDQJC_UnitsFileDataGrid.SelectedIndex >= 0 Then
                FLDQJC_UnitsFileDataGrid.ScrollIntoView(FLDQJC_UnitsFileDataGrid.SelectedValue)
                FLDQJC_UnitsFileDataGrid.Columns(1).Header = "独立法人单位（" & FLDQJC_UnitsFileDataGrid.Items.CurrentPosition + 1 & "/" & FLDQJC_UnitsFileDataGrid.Items.Count & "）"
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Same header count as for the unit grid, written into the third column of the branch grid.
    ''' </summary>
    Private Sub FLDQJC_UnitsFile_BranchDataGrid_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles FLDQJC_UnitsFile_BranchDataGrid.SelectionChanged
        Try
            If FLDQJC_UnitsFile_BranchDataGrid.SelectedIndex >= 0 Then
                FLDQJC_UnitsFile_BranchDataGrid.ScrollIntoView(FLDQJC_UnitsFile_BranchDataGrid.SelectedValue)
                FLDQJC_UnitsFile_BranchDataGrid.Columns(2).Header = "下属机构（" & FLDQJC_UnitsFile_BranchDataGrid.Items.CurrentPosition + 1 & "/" & FLDQJC_UnitsFile_BranchDataGrid.Items.Count & "）"
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Any selection change, including one caused by a reload, sets State to "2" and so enables the
    ''' mouse-up check. The count uses SelectedIndex, so the fourth of 12 rows shows 受检单位（4/12）.
    ''' </summary>
    Private Sub FLDQJC_BasicInformationDataGrid_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles FLDQJC_BasicInformationDataGrid.SelectionChanged
        Try
            State = "2"
            If FLDQJC_BasicInformationDataGrid.SelectedIndex >= 0 Then
                FLDQJC_BasicInformationDataGrid.ScrollIntoView(FLDQJC_BasicInformationDataGrid.SelectedValue)
                FLDQJC_BasicInformationDataGrid.Columns(2).Header = "受检单位（" & FLDQJC_BasicInformationDataGrid.SelectedIndex + 1 & "/" & FLDQJC_BasicInformationDataGrid.Items.Count & "）"
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Writes a color name into each shown row's reportstatename: yellow for tag "11", green for
    ''' "13" and red for any other tag. Only rows in the grid's current Items are touched, and an
    ''' exception such as a missing column ends the loop quietly.
    ''' </summary>
    Private Sub Border_Background()
        Try
            Dim icheck As Integer = 0
            Dim DataRow_Sum As Integer = FLDQJC_BasicInformationDataGrid.Items.Count - 1
            Dim drv As DataRowView = Nothing

            For icheck = 0 To DataRow_Sum
                drv = FLDQJC_BasicInformationDataGrid.Items(icheck)
                If drv("currentstatustag") <> "11" Then
                    If drv("currentstatustag") = "13" Then
                        drv("reportstatename") = "green"
                    Else
                        drv("reportstatename") = "red"
                    End If
                Else
                    drv("reportstatename") = "yellow"
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Closes a single report from a scanned barcode. Three guards, each with its own sound,
    ''' require a selected grid row, a pickup person and a unit name. A matching tag-"11" report of
    ''' that unit is moved to tag 13 through the service, a Public_FlowRecord is inserted for each
    ''' grid row with that barcode, and the unit's reports are reloaded. The text box is then
    ''' cleared and refocused for the next scan.
    ''' </summary>
    Private Sub BarCode()
        Try
            Dim BarCode_inf, S_SQL_ck As String
            Dim BarCodeValue, SLen As String
            Dim SLen1 As String
            Dim i, Row_Sum As Integer
            Dim drv As DataRowView

            If FLDQJC_BasicInformationDataGrid.SelectedItems.Count = 0 Then
                PlaySound(Directory.GetCurrentDirectory() & "\Sound\NO_Report.wav", 0, 1)
                TextBox_ReportCode.Text = ""
                TextBox_ReportCode.Focus()
                Exit Sub
            End If

            If TextBox_Person.Text = "" Then
                PlaySound(Directory.GetCurrentDirectory() & "\Sound\Report_NoPerson.wav", 0, 1)
                TextBox_ReportCode.Text = ""
                TextBox_ReportCode.Focus()
                Exit Sub
            End If
            ' Unlike the two checks above, this one keeps the scanned text in the box.
            If TextBox_GetUnitName.Text = "" Then
                PlaySound(Directory.GetCurrentDirectory() & "\Sound\Report_NoUnitName.wav", 0, 1)
                Exit Sub
            End If
            ' Only the first 13 characters count as the barcode, so a trailing CR from the scanner
            ' is dropped; "1234567890123" followed by CR gives SLen "1234567890123".
            SLen = TextBox_ReportCode.Text.Substring(0, 13)


            If TextBox_GetNotes.Text = Nothing Then
                TextBox_GetNotes.Text = "--"
            End If
            BarCode_inf = "select * from FLDQJC_BasicInformation where barcode = '" & SLen.Replace("'", "''") & "' and currentstatustag = 11 and unitname = '" & TextBox_GetUnitName.Text.Replace("'", "''") & "'"

            ' IntNo is passed where the other calls pass txtAffectRows, and the check below reads
            ' it as the number of matching rows.
            DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_BasicInformation where barcode = '" & SLen.Replace("'", "''") & "' and currentstatustag = 11 and unitname = '" & TextBox_GetUnitName.Text.Replace("'", "''") & "' " + global_sql, txtMsg, IntNo, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' No tag-"11" report of this unit has the barcode, so the method plays the matching
            ' sound, clears the box and waits for the next scan.
            If IntNo = 0 Then
                PlaySound(Directory.GetCurrentDirectory() & "\Sound\Report_NoReport.wav", 0, 1)
                TextBox_ReportCode.Text = ""
                TextBox_ReportCode.Focus()
                Exit Sub
            End If

            Dim strSQL_IF As String
            strSQL_IF = "update FLDQJC_BasicInformation set getdate = '" & Now & "',getperson = '" & TextBox_Person.Text.Replace("'", "''") & "',responsibleperson='" & LoginName & "',getnotes = '" & TextBox_GetNotes.Text.Replace("'", "''") & "', currentstatus = '已办结', operator = '" & LoginName & "', flowname = '办结', CurrentStatusTag = 13 where barcode='" & SLen.Replace("'", "''") & "' and currentstatustag = 11"
            ' The WHERE clause also requires currentstatustag 11, so a report that is already
            ' closed is left out of this update.
            the_svc.EXE_SQL_CAL("", "update FLDQJC_BasicInformation set getdate = '" & Now & "',getperson = '" & TextBox_Person.Text.Replace("'", "''") & "',responsibleperson='" & LoginName & "',getnotes = '" & TextBox_GetNotes.Text.Replace("'", "''") & "', currentstatus = '已办结', operator = '" & LoginName & "', flowname = '办结', CurrentStatusTag = 13 where barcode='" & SLen.Replace("'", "''") & "' and currentstatustag = 11 " & global_sql, txtMsg, IntNo, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' The selected grid row is updated in place only when the service reports 執行成功！; the
            ' reload further down replaces the rows either way.
            Select Case txtMsg
                Case "执行成功！"
                    FLDQJC_BasicInformationDataGrid.SelectedItem("reportstatename") = "green"
                    FLDQJC_BasicInformationDataGrid.SelectedItem("currentstatustag") = "13"
                    FLDQJC_BasicInformationDataGrid.SelectedItem("CurrentStatus") = "已办结"
                    FLDQJC_BasicInformationDataGrid.SelectedIndex = 0
            End Select
            i = 0
            Row_Sum = FLDQJC_BasicInformationDataGrid.Items.Count - 1
            ' Searches only the rows currently bound to the grid for the scanned barcode, so rows
            ' filtered out of the view are not found here.
            For i = 0 To Row_Sum
                drv = Nothing
                drv = FLDQJC_BasicInformationDataGrid.Items(i)
                If drv("barcode").ToString = SLen Then

                    Flow_ItemID_State = drv("SiteYearID").ToString
                    Flow_UnitID_State = drv("UnitID").ToString
                    Flow_ReportNumber_State = drv("SerialNumber").ToString


                    strSQL_Insert = "insert into Public_FlowRecord(ApprovalID, FlowID," & _
                    "ItemID, UnitID, ReportNumber, BusinessType, BusinessSubType,BusinessSubType1," & _
                    "ItemStages , FlowName, CurrentStatusTag, CurrentStatus," & _
                    "NextStatus,FlowSource,OperationContent," & _
                    "TimeLimit,DelayLimit,RemainingTime,RemainingProgress," & _
                    "Operator,handler,submitter,StartTime,StopTime,Submittime,IsProcess," & _
                    "Approvalopinion,Notes,Manager,Computer," & _
                    "DetectionUnit_Code,DetectionUnit,UploadTag,UploadTime,UploadState, UploadUser, upload_machine,LicenseNumber)" & _
                    " VALUES ('" & Guid.NewGuid.ToString & "','" & Guid.NewGuid.ToString & _
                        "','" & Flow_ItemID_State & "','" & Flow_UnitID_State & _
                        "','" & Flow_ReportNumber_State & _
                        "','定期检测','报告管理','报告管理','办结','办结','13','已办结','办结','审核','提交流程','1','1','1','1','" & _
                        LoginName & "','" & LoginName & "','未知','" & _
                        Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & _
                        Format(Now, "yyyy-MM-dd HH:mm:ss") & "','" & _
                        Format(Now, "yyyy-MM-dd HH:mm:ss") & "','1','审批通过','无','" & _
                   LoginName & "','" & Environment.MachineName & "','" & DetectionUnit_Code & "','" & DetectionUnit & "','0',null,null,null,null,'" & LicenseNumber & "')"


                    the_svc.EXE_SQL_CAL("", strSQL_Insert, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    BarCodeValue = txtMsg
                End If
            Next
            ' Same follow-up as in Button_TJ_Click, using the report number of the last matching
            ' row.
            the_svc.EXE_SQL_CAL("", "update Public_FlowRecord set isprocess = 1 where currentstatustag = '11' and reportnumber = '" & Flow_ReportNumber_State & "' " & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            BarCodeValue = txtMsg

            ' Reloads by Unit_ID, so the grid shows the unit last picked in the unit grid or set
            ' by a branch click.
            FLDQJC_Basic = the_svc.EXE_SQL_CAL("", "SELECT *  FROM FLDQJC_BasicInformation WHERE TestMark='1' and  DetectionUnit_Code = '" + DetectionUnit_Code + "' AND UnitID = '" + Unit_ID.ToString + "' AND CurrentStatus <> '' AND  Test_Year = '" + ComboBox_Year.Text.Replace("'", "''") + "' " + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            FLDQJC_BasicInformationDataGrid.ItemsSource = FLDQJC_Basic.Tables(0).DefaultView
            If FLDQJC_BasicInformationDataGrid.Items.Count <> 0 Then
                FLDQJC_BasicInformationDataGrid.SelectedIndex = 0
            End If
            Border_Background()

            TextBox_ReportCode.Text = ""
            TextBox_ReportCode.Focus()
            ' Success sound; it plays even if the loop above found no row with the barcode.
            PlaySound(Directory.GetCurrentDirectory() & "\Sound\Report_OKGet.wav", 0, 1)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Fires on every character; once the text without line feeds is longer than 13 characters,
    ''' BarCode runs. A 13-digit code followed by CR is 14 characters and triggers it, while the 13
    ''' digits alone do not. When BarCode clears the box, this event fires again with empty text,
    ''' which stays below the threshold.
    ''' </summary>
    Private Sub TextBox_ReportCode_TextChanged(sender As Object, e As TextChangedEventArgs) Handles TextBox_ReportCode.TextChanged
        Try
            If Len(TextBox_ReportCode.Text.Replace(Chr(10), "")) > 13 Then
                BarCode()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try

    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click

    End Sub

    ''' <summary>
    ''' Loads the cities of the chosen province, by its ProID, into ComboBox_City; dada_t is reused
    ''' at each level of the cascade.
    ''' </summary>
    Private Sub ComboBox_Pro_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_Pro.DropDownClosed
        Dim sp1 As Boolean = True

        dada_t = the_svc.SQL_UserRegister("", "SELECT * FROM DD_City Where ProID='" + ComboBox_Pro.SelectedItem("ProID").ToString + "' ", txtMsg, txtAffectRows, sp1, False, sp1, Nothing)
        ComboBox_City.ItemsSource = dada_t.Tables(0).DefaultView
    End Sub

    ''' <summary>
    ''' Loads the districts of the chosen city; with no city text it queries DD_City with a fixed
    ''' CityID instead, so the district list is rebound in both cases.
    ''' </summary>
    Private Sub ComboBox_City_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_City.DropDownClosed
        Dim sp1 As Boolean = True
        If ComboBox_City.Text = "" Then
            dada_t = the_svc.SQL_UserRegister("", "SELECT * FROM DD_City Where CityID='9999' ", txtMsg, txtAffectRows, sp1, False, sp1, Nothing)
        Else
            dada_t = the_svc.SQL_UserRegister("", "SELECT * FROM DD_District Where CityID='" + ComboBox_City.SelectedItem("CityID").ToString + "' ", txtMsg, txtAffectRows, sp1, False, sp1, Nothing)
        End If
        ComboBox_District.ItemsSource = dada_t.Tables(0).DefaultView
    End Sub
End Class
