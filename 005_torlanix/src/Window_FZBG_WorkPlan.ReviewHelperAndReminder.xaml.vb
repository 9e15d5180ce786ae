' Runs the task review flow and the helper and reminder settings of the work plan window. A review
' request loads the selected task's progress rows into the progress grid. Only a task awaiting
' review goes further: the carried-out tab opens with extra radio buttons, buttons and panels. The
' close button on that tab reloads the task lists for the login user and returns to the Done tab.
' Helper selection uses a modal person picker, with data passed through the shared Tab_RBNumber,
' TeskID and Name_XBRY values. The reminder interval is kept in the ReminderTime child of the
' MemoryRecord root in set.xml; checking the checkbox reads it and the time button rewrites it.
Imports torlanix.PublicClass
Imports torlanix.SVC
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Windows
Imports System.Windows.Controls
Imports Microsoft.Office.Interop
Imports torlanix.Window_FZBHC_Files.WithIntercomWindow
Imports MapInfo.Geometry
Imports System.Threading
Imports C1.WPF.C1Chart

Partial Public Class Window_FZBG_WorkPlan
    Inherits System.Windows.Window










































    Private Sub ShowTaskReview(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        MsgBox(DataGrid_DwTaskAP.SelectedItem("CompletionStatus").ToString)
        ' Str is the filter fragment that DataInformation uses; single quotes in the ID are
        ' doubled so a value like O'Neil stays inside the SQL literal.
        Str = " And TaskId='" & Replace(DataGrid_DwTaskAP.SelectedItem("DW_ID").ToString, "'", "''") & "'"
        DataInformation("DwTaskProgress", "Select")
        ' DataInformation fills Daset_DTP for the DwTaskProgress select, so the grid is bound only
        ' after that call.
        DataGrid_DwTaskProgress.ItemsSource = Daset_DTP.Tables(0).DefaultView
        If (Daset_DTP.Tables(0).Rows.Count > 0) Then

        End If
        ' The statuses not started, in progress and done only show a notice and leave the layout
        ' as it is; a status not listed here matches no case and does nothing.
        Select Case DataGrid_DwTaskAP.SelectedItem("CompletionStatus").ToString
            Case "未开始"
                MsgBox("该工作任务还未开始!", MsgBoxStyle.Information, "提示！")
                Exit Sub
            Case "正在进行"
                MsgBox("该工作任务正进进行未完成!", MsgBoxStyle.Information, "提示！")
                Exit Sub
            Case "等待审核"
                ' Switches to review mode: the carried-out tab is shown and selected, the explain
                ' box is made shorter, and WrapPanel29 takes the place of WrapPanel25.
                TabItem_CarriedOut.Visibility = Windows.Visibility.Visible
                TabItem_CarriedOut.Focus()
                TabItem_CarriedOut.IsSelected = True
                Label28.Visibility = Windows.Visibility.Collapsed
                Label29.Visibility = Windows.Visibility.Visible
                TextBox_Explain.Height = 155
                RadioButton_TG.Visibility = Windows.Visibility.Visible
                RadioButton_WTG.Visibility = Windows.Visibility.Visible
                TextBox_Note.Width = 290
                Button_WorkOK1.Visibility = Windows.Visibility.Visible
                Button_WorkQC.Visibility = Windows.Visibility.Visible
                WrapPanel29.Visibility = Windows.Visibility.Visible
                WrapPanel25.Visibility = Windows.Visibility.Collapsed
            Case "完成"
                MsgBox("该工作任务已办结!", MsgBoxStyle.Information, "提示！")
                Exit Sub
        End Select
    End Sub
#Region"Grid_DwTaskCarriedOut_Click"
    Private Sub Button_WorkQC_Click(sender As Object, e As RoutedEventArgs) Handles Button_WorkQC.Click
        Try
            Me.Cursor = System.Windows.Input.Cursors.Wait
            ' Str is set again before each DataInformation call, so both loads use the same
            ' filter: status '4' is left out and only tasks created by or assigned to LoginName
            ' are kept.
            Str = "And  CompletionStatus<>'4' and (CreateName='" & Replace(LoginName, "'", "''") & "'  or UserName='" & Replace(LoginName, "'", "''") & "')"
            DataInformation("DwTask", "Select")
            Str = "And  CompletionStatus<>'4' and (CreateName='" & Replace(LoginName, "'", "''") & "'  or UserName='" & Replace(LoginName, "'", "''") & "')"
            DataInformation("DwTask", "DwTask_AP")
            ' Undoes the layout set up by ShowTaskReview and returns to the normal task tabs with
            ' Done selected.
            TabItem_CarriedOut.Visibility = Windows.Visibility.Collapsed
            TabItem_CreatPW.Visibility = Windows.Visibility.Collapsed
            WrapPanel29.Visibility = Windows.Visibility.Collapsed

            TabItem_ToDo.Visibility = Windows.Visibility.Visible
            TabItem_Assisting.Visibility = Windows.Visibility.Visible
            TabItem_Done.Visibility = Windows.Visibility.Visible

            TabItem_Done.Focus()
            TabItem_Done.IsSelected = True
            Me.Cursor = System.Windows.Input.Cursors.Arrow
        Catch ex As Exception
            ' The cursor is also reset here so that a failed load does not leave the wait cursor
            ' showing.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub
#End Region
    Sub New()
        InitializeComponent()
    End Sub
#Region"工作任务分配"
    Private the_svc As New SVC.Service1
    Dim strSQL As String = ""
    Dim txtAffectRows As Integer = 0
    Dim DaSet As New DataSet
    Dim DaSet_AP As New DataSet
    Dim Daset_DTP As New DataSet
    Dim DaSet_XB As New DataSet
    Dim sp As Boolean = True
    Dim dc(23) As DataColumn
#Region "任务名称"

#End Region
#End Region
    '定义DataTable()
    Dim dc_AP(23) As DataColumn
    Dim dc_XB(23) As DataColumn

    ''' <summary>
    ''' A timer built with only a callback has an infinite due time and period, so Help_WorkPlan
    ''' runs only after Change is called on it.
    ''' </summary>
    Dim WorkPlan1 As New System.Threading.Timer(New TimerCallback(AddressOf Help_WorkPlan))
#Region"协办人员"
    Private Sub Button_XBRY_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_XBRY.Click
        ' Tab_RBNumber and TeskID are set before the modal dialog opens so the picker can read
        ' them; Name_XBRY is read back after ShowDialog returns.
        Tab_RBNumber = "3"
        TeskID = DataGrid_DwTask_DB.SelectedItem("DW_ID").ToString
        Dim WindowFZBG_RYBM As New Window_FZBG_RYBM
        WindowFZBG_RYBM.ShowDialog()
        ' In VB string comparison Nothing equals an empty string, so a null name and an empty name
        ' both skip the text box update.
        If Name_XBRY = Nothing Then
            GoTo NoHelperChosen
        End If
        TextBox_XBRY.Text = Name_XBRY
        Exit Sub
NoHelperChosen:
    End Sub
#End Region
    '将设置任务提醒时间读出
    Private Sub CheckBox1_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles CheckBox1.Checked
        Dim doc As New Xml.XmlDocument()
        ' With no resolver, loading does not fetch external entities or DTDs referenced in
        ' set.xml.
        doc.XmlResolver = Nothing
        doc.Load("set.xml")
        Dim xnl As Xml.XmlNodeList = doc.SelectSingleNode("MemoryRecord").ChildNodes
        ' If there are several ReminderTime elements, the last one sets the text.
        For Each xn As Xml.XmlNode In xnl
            If xn.Name = "ReminderTime" Then
                TextBox_Time.Text = xn.InnerText
            End If
        Next
    End Sub
    '选择信息发送方式
    Private Sub CheckBox1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles CheckBox1.Click
        ' IsChecked is a nullable Boolean; an indeterminate state matches neither test and leaves
        ' visibility unchanged.
        If CheckBox1.IsChecked = True Then
            TextBox_Time.Visibility = Windows.Visibility.Visible
            Label32.Visibility = Windows.Visibility.Visible
            Button_Time.Visibility = Windows.Visibility.Visible
        End If
        If CheckBox1.IsChecked = False Then
            TextBox_Time.Visibility = Windows.Visibility.Collapsed
            Label32.Visibility = Windows.Visibility.Collapsed
            Button_Time.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub
    '任务提醒时间设置
    Private Sub Button_Time_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Time.Click
        Dim num As Integer
        Dim memoryRecordDoc As Xml.XmlDocument
        ' Only whole numbers pass: "30" is accepted, while "3.5" or "abc" shows the notice and
        ' puts focus back in the box.
        If Integer.TryParse(TextBox_Time.Text, num) Then

        Else
            MsgBox("输入时间格式不正确请重新输入！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
            TextBox_Time.Focus()
            Exit Sub
        End If
            memoryRecordDoc = New Xml.XmlDocument()
            memoryRecordDoc.XmlResolver = Nothing
            memoryRecordDoc.Load("set.xml")
            Dim xnl As Xml.XmlNodeList = memoryRecordDoc.SelectSingleNode("MemoryRecord").ChildNodes
            For Each xn As Xml.XmlNode In xnl
                If xn.Name = "ReminderTime" Then
                    ' The box text itself is stored, not num, and the file is saved once for each
                    ' matching element.
                    xn.InnerText = TextBox_Time.Text
                    memoryRecordDoc.Save("set.xml")
                End If
            Next
        ' The new interval is only written to disk here; as the message says, it takes effect
        ' after the next login.
        MsgBox("设置成功，请退出平台重新登陆后生效！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示！")
    End Sub

End Class
