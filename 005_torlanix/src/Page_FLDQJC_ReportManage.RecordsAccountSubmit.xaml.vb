Imports System.Data
Imports System.Net.Mail
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.FrameworkElement
Imports System.ServiceModel
Imports System.Windows.Input
Imports System.Security
Imports TxDocumentServer
Imports TxDocumentServer.TxDocUtil
Imports TxDocumentServer.TagInfo
Imports System.Math
Imports TxDocumentServer.FileFormat
Imports System.Data.SqlTypes
Imports ES
Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page


#Region "原始记录"
    ''' <summary>
    ''' The file-store window gets this page through FLDQJC_ReportManage_Page, and FileType is set
    ''' to "原始记录" before the window is created, so the window is already open with that value in
    ''' place.
    ''' </summary>
    Private Sub Button_Originalrecords_Click(sender As Object, e As RoutedEventArgs) Handles Button_Originalrecords.Click
        Try
            FileType = "原始记录"

            Dim Window_ProjectCooperationFileUpload As New Window_Public_FileStore
            Window_ProjectCooperationFileUpload.FLDQJC_ReportManage_Page = Me
            ' Show is modeless, so this handler returns at once and the page stays usable while
            ' the file store is open.
            Window_ProjectCooperationFileUpload.Show()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow

            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
#End Region
#Region "结算"

    Private Sub Button_Account_Click(sender As Object, e As RoutedEventArgs) Handles Button_Account.Click
        ' The page passes itself as owner, so Open_Account writes the report keys into this page's
        ' own *_Str fields before the fee sheet opens.
        Open_Account(Me, TextBox_TestDate.Text, Label_Serialnumber.Content, TextBox_UnitName.Text, TextBox_BranchName.Text, TextBox_SiteName.Text, ComboBox_account.Text)
    End Sub

    ''' <summary>
    ''' Opens the fee sheet for the report on owner, this page or its window twin Window_FLDQJC_ReportManage,
    ''' whose public *_Str fields hand the sheet the report's keys.
    ''' </summary>
    Friend Shared Sub Open_Account(owner As Object, TestDate As String, SerialNumber As String, UnitName As String, BranchName As String, SiteName As String, account As String)
        Try

            ' owner is typed Object, so these assignments are late-bound. An owner without these
            ' members fails at run time, and the catch below handles it.
            owner.TestDate_Str = TestDate
            owner.SerialNumber_Str = SerialNumber
            owner.UnitName_Str = UnitName
            owner.BranchName_Str = BranchName
            owner.SiteName_Str = SiteName
            ' ReportType is not a parameter. This shared method reads the ReportType visible to
            ' it, not a value taken from owner.
            owner.ReportType_Str = ReportType

            Dim Window_Account As New Window_FLDQJC_Account
            Window_Account.FLDQJC_ReportManage_Page = owner
            ' Only the exact text "自动结算" gives mode 1. Any other text, including an empty combo
            ' box, gives mode 2.
            If account = "自动结算" Then
                Window_Account.the_report_type = 1
            Else
                Window_Account.the_report_type = 2
            End If

            Window_Account.Show()
        Catch ex As Exception
            ' owner.Cursor is also late-bound. If it throws inside this catch, the message box is
            ' skipped and the exception leaves the method.
            owner.Cursor = Cursors.Arrow

            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

#End Region

#Region "工具页"
    Private Sub Button_Tool_Click(sender As Object, e As RoutedEventArgs) Handles Button_Tool.Click
        Try
            Dim tool As New Window_FZBG_Tool
            tool.WindowStartupLocation = Windows.WindowStartupLocation.CenterScreen
            ' ShowDialog blocks this handler until the tool window closes.
            tool.ShowDialog()

        Catch ex As Exception

            Me.Cursor = Cursors.Arrow

            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)


        End Try
    End Sub
#End Region

#Region "数据格式验证"
    ''' <summary>
    ''' Each check parses one value into the_date or the_value and, on failure, only shows the name
    ''' of the failing field. Nothing stops or returns early, so several boxes can appear one after
    ''' another. For example, an the_IndustryID of "abc" shows a box reading the_IndustryID, and the
    ''' checks go on.
    ''' </summary>
    Private Sub filter_ToDO()
        Try
            ' The empty success branches leave the parsed value in the_date or the_value, and each
            ' later check overwrites it.
            If DateTime.TryParse(Window_FLDQJC_UnitsFile_SiteSelected.the_SiteClosingTime, the_date) Then
            Else
                MsgBox("the_SiteClosingTime", MsgBoxStyle.Information, "提示")
            End If
            If DateTime.TryParse(Window_FLDQJC_UnitsFile_SiteSelected.the_SiteBuildDate, the_date) Then
            Else
                MsgBox("the_SiteBuildDate", MsgBoxStyle.Information, "提示")
                ' Only a failed build date also sets Msg to "2". The other failures just show
                ' their box.
                Msg = "2"
            End If
            If Integer.TryParse(Window_FLDQJC_UnitsFile_SiteSelected.the_IndustryID, the_value) Then
            Else
                MsgBox("the_IndustryID", MsgBoxStyle.Information, "提示")
            End If
            If Integer.TryParse(Window_FLDQJC_UnitsFile_SiteSelected.the_BranchtypeID, the_value) Then
            Else
                MsgBox("the_BranchtypeID", MsgBoxStyle.Information, "提示")
            End If
            If Integer.TryParse(Window_FLDQJC_UnitsFile_SiteSelected.the_SiteTypeID, the_value) Then
            Else
                MsgBox("the_SiteTypeID", MsgBoxStyle.Information, "提示")
            End If

            If Integer.TryParse(TextBox_testmark.Text, the_value) Then
            Else
                MsgBox("TextBox_testmark.Text", MsgBoxStyle.Information, "提示")
            End If
            If Integer.TryParse(TextBox_ApprovalState.Text, the_value) Then
            Else
                MsgBox("紧急程度", MsgBoxStyle.Information, "提示")
            End If
            If Integer.TryParse(TextBox_ReportState.Text, the_value) Then
            Else
                MsgBox("TextBox_ReportState", MsgBoxStyle.Information, "提示")

            End If
            If Integer.TryParse(TextBox_CurrentStatusTag.Text, the_value) Then
            Else
                MsgBox("TextBox_CurrentStatusTag", MsgBoxStyle.Information, "提示")
            End If

            If Integer.TryParse(TextBox_TimeLimit.Text, the_value) Then
            Else
                MsgBox("TextBox_TimeLimit", MsgBoxStyle.Information, "提示")
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow

            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)


        End Try
    End Sub
#End Region


#Region "提交流程状态"
    Private Sub Button_Submit_Click(sender As Object, e As RoutedEventArgs) Handles Button_Submit.Click
        Try
            ' The progress display is created here but started only inside the two approval
            ' branches.
            Dim myprogress As New Class_Progress("请稍后", "正在提交业务流程...", 15)
            Me.Cursor = Cursors.Wait

            ' StartTime is taken before any prompt or dialog, so the logged span includes the time
            ' spent answering them.
            StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
            ' An empty or "0" tag means the task never entered the workflow. On Yes it is moved to
            ' the first step with SubmitNextFlow("1", 1), logged and counted. On either answer the
            ' handler cleans up and leaves without reloading the grid.
            If TextBox_CurrentStatusTag.Text = "" Or (TextBox_CurrentStatusTag.Text = "0") Then
                If MsgBox("因兼容性问题该任务没有进入业务审批流程，提交后将进入审批流程的<数据整理>环节，确认吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                    '=======================插入审批日志=========================
                    Flow_StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
                    SubmitNextFlow("1", 1)
                    OperationLog(TextBox_SiteYearID.Text.ToString, TextBox_UnitName.Text, TextBox_UnitID.Text.ToString, "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "进入流程", "数据整理中", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department) '1 进入流程
                    Add_Flow_times() '加一次审批次数
                End If
                Me.Cursor = Cursors.Arrow
                ClearVariable()
                Exit Sub
            End If

            ' The tag text is compared with 13 as a number, so text that cannot be converted
            ' throws, and the outer catch handles it. If the user picks Cancel in the
            ' finished-task prompt, the submit block below is also skipped for this state, so the
            ' handler goes straight to the reload. Example: tag 13, "已办结", Limits_Pz False,
            ' Cancel.
            If (TextBox_CurrentStatusTag.Text >= 13) And (Label5.Content = "已办结") And (Limits_Pz = False) Then
                If MsgBox("该任务已经办结，单击确定查看该任务审批流程历史记录！", MsgBoxStyle.Information + MsgBoxStyle.OkCancel, "提示") = MsgBoxResult.Ok Then
                    Flow_ItemID = TextBox_SiteYearID.Text
                    Flow_UnitID = TextBox_UnitID.Text
                    Flow_ReportNumber = Label_Serialnumber.Content.ToString
                    Flow_CurrentStatusTag = TextBox_CurrentStatusTag.Text
                    Flow_LoadType = "查看审批过程"
                    Dim Window_Flow As New Window_ApprovalFlow
                    Window_Flow._ParentWindow = Me
                    ' The history viewer reads the Flow_* values set just above, so they must be
                    ' assigned before ShowDialog.
                    Window_Flow.ShowDialog()
                    Me.Cursor = Cursors.Arrow
                    ClearVariable()
                    Exit Sub
                End If

            End If


            ' The submit dialog opens for any tag below 13, for tag 13 when Limits_Pz is set, and
            ' for tag 13 or above when Label5 is not "已办结". Example: tag 14 with "已办结" and
            ' Limits_Pz set matches none of the three and goes straight to the reload.
            If (TextBox_CurrentStatusTag.Text < 13) Or ((TextBox_CurrentStatusTag.Text <= 13) And Limits_Pz) Or ((TextBox_CurrentStatusTag.Text >= 13) And (Label5.Content <> "已办结")) Then

                Flow_LoadType = "提交任务"
                Flow_ItemID = TextBox_SiteYearID.Text
                Flow_UnitID = TextBox_UnitID.Text
                Flow_ReportNumber = Label_Serialnumber.Content.ToString
                Flow_CurrentStatusTag = TextBox_CurrentStatusTag.Text
                Flow_StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
                Dim Window_Flow As New Window_ApprovalFlow
                Window_Flow._ParentWindow = Me
                ' The dialog is modal. The user's decision is read from Flow_OperateType only
                ' after it closes.
                Window_Flow.ShowDialog()

                Me.Cursor = Cursors.Wait
                Select Case Flow_OperateType
                    Case "审批通过"
                        '=======================插入审批日志=========================
                        myprogress.Start()
                        Try
                            ' Approval advances from the current tag. The rejection branch below
                            ' uses Flow_CurrentStatusTag instead, which holds the same tag text
                            ' copied just above.
                            SubmitNextFlow("2", TextBox_CurrentStatusTag.Text)
                            OperationLog(TextBox_SiteYearID.Text.ToString, TextBox_UnitName.Text, TextBox_UnitID.Text.ToString, "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "提交流程", Flow_CurrentStatus, LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                            Add_Flow_times() '加一次审批次数
                            refresh_todo()
                        Finally
                            ' Finally stops the progress display even when the submit, log or
                            ' refresh throws. The exception then reaches the outer catch.
                            myprogress.Sstop()
                        End Try
                    Case "审批未通过"
                        '=======================插入审批日志=========================
                        myprogress.Start()
                        Try
                            SubmitBeforeFlow(Flow_CurrentStatusTag)
                            OperationLog(TextBox_SiteYearID.Text.ToString, TextBox_UnitName.Text, TextBox_UnitID.Text.ToString, "FLDQJC_BasicInformation", "FLDQJC_BasicInformation", "定期检测", "报告管理", ReportType, "提交流程", Flow_CurrentStatus, LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
                            Add_Flow_times() '加一次审批次数
                            refresh_todo()
                        Finally
                            myprogress.Sstop()
                        End Try
                    ' Leaving the dialog without a decision restores the cursor and exits before
                    ' ClearVariable and before the grid reload.
                    Case "未审批"
                        Me.Cursor = Cursors.Arrow
                        Exit Sub
                End Select

                ' Flow_OperateType is reset so the next submit starts from "未审批".
                Flow_OperateType = "未审批"
                ClearVariable()
            End If

            ' The grid is reloaded with this year's records that match the report type, have
            ' TestMark '1', and belong to this operator and detection unit, plus global_sql,
            ' newest first. Quotes in each value are doubled, so O'Neil is sent as 'O''Neil'.
            dada_t = the_svc.EXE_SQL_CAL("", "SELECT * FROM   FLDQJC_BasicInformation " & _
                                         "WHERE   (year(TestDate)= '" & Format(Now, "yyyy") & "') and ReportTypeName='" & Replace(ReportType, "'", "''") & "' and  TestMark='1' and Operator='" & Replace(LoginName, "'", "''") & "'and DetectionUnit_Code='" & Replace(DetectionUnit_Code, "'", "''") & "' " & MainModule.global_sql & " order by CreateTime Desc", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            FLJC_BasicInformationDataGrid.ItemsSource = dada_t.Tables(0).DefaultView
            ' These two panels get whatever SelectedItem holds at this moment, just after the new
            ' ItemsSource is set. The other panels share the table's DefaultView.
            WrapPanel_State.DataContext = FLJC_BasicInformationDataGrid.SelectedItem
            WrapPanel_BasicInfo_1.DataContext = FLJC_BasicInformationDataGrid.SelectedItem
            ' All these panels bind to the same DefaultView, so their bound fields follow that
            ' view's current row together.
            WrapPanel02.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel01.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel03.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel04.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel05.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel06.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel07.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel08.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel09.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel_BasicInfo_2.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel11.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel9.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel15.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel14.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel16.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel17.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel18.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel19.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel20.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel21.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel_Flow.DataContext = dada_t.Tables(0).DefaultView


            WrapPanel25.DataContext = dada_t.Tables(0).DefaultView
            WrapPanel10.DataContext = dada_t.Tables(0).DefaultView

            Grid_BasinInfo_Right.DataContext = dada_t.Tables(0).DefaultView


            ' dt keeps the full reloaded table. Button_Filter_Click filters copies of it and never
            ' changes it.
            dt = dada_t.Tables(0)

            If FLJC_BasicInformationDataGrid.Items.Count > 0 Then

                ' Selecting the first row puts the newest record in front after a submit.
                FLJC_BasicInformationDataGrid.SelectedIndex = 0


            Else
                ' With no rows, these labels are blanked so the previous report's number and state
                ' are not left on screen.
                Label_Serialnumber.Content = Nothing
                Label5.Content = Nothing
                Label79.Content = Nothing
                Label75.Content = Nothing
                Label77.Content = Nothing
                Label73.Content = Nothing
                Label_state.Content = Nothing
                Label_whylock.Content = Nothing
            End If
            Me.Cursor = Cursors.Arrow

        Catch ex As Exception

            ' This catch covers the whole flow, including both dialogs and the reload, and puts
            ' the cursor back before the error box.
            Me.Cursor = Cursors.Arrow

            MsgBox("提交流程状态时出现错误，错误代码：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)


        End Try

    End Sub

#End Region

End Class
