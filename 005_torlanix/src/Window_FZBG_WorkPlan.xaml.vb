' Sets up a work-plan window whose visible tabs depend on a shared mode flag that other code sets
' before the window opens. On load it applies the window style and title bar, and then shows the
' tabs for mode "1" to "4". In mode "2" it also builds a filter on the login name and loads task
' data through DataInformation. It then fills in the creator name and time and arms WorkPlan1,
' while Help_WorkPlan queues C_Time onto the UI thread.
Imports System.Data.SqlClient
Imports System.Windows.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Media.Animation
Imports System
Imports System.Threading
Imports C1.WPF
Partial Public Class Window_FZBG_WorkPlan
    Inherits System.Windows.Window
    Dim txtMsg As String
    Dim isaddoredit_1 As String
    Dim StrNumber As Integer
    Dim StartTime As String
    Dim EndTime As String
    Dim Importance As String
    ''' <summary>
    ''' Str holds condition text that starts with "And"; Window_Loaded sets it just before each
    ''' DataInformation call.
    ''' </summary>
    Dim DW_ID As Guid, ConvertGuid As Guid, PlanType As String, Str As String
    Dim dt As DataTable
    Dim dr As DataRow
    Dim dt1 As DataTable
    Dim dt_AP As DataTable
    Dim dr_AP As DataRow
    Dim dt_XB As DataTable
    Dim dr_XB As DataRow
    ''' <summary>
    ''' These Shared fields belong to the class, not to one window, so a value set before one window
    ''' opens stays for every later window until something resets it.
    ''' </summary>
    Public Shared TeskID As String               '记录单位任务的ID
    Public Shared Name_XBRY As String            '记录需要协办人员名字
    Public Shared DepartmentName As String       '记录部门名字
    Public Shared DepartmentID As String         '记录部门ID 
    Public Shared PersonnelName As String        '记录判别人员
    Public Shared PersonnelID As String          '记录判别人员
    Public Shared PersonnelDepName As String     '记录负责人员的部门名字
    Public Shared Tab_Number As String           '记录预警信息转发过来的标记号;1、创建任务；2、上报任务
    Public Shared Tab_RBNumber As String         '记录巡检填报任务的标记
    Private Sub Window_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            sp1 = False
            StyleValue = Me
            ZT_Style(StyleValue)
            Me.Style = Me.FindResource("NoResize_Window")
            CreateWindowTitleBar1(Me, Grid_Main, Grid_Name, Nothing, Nothing, 0, 2, Rectangle_Root, bg_Img, 0, 30, Nothing, False, "0")

            ' When no value was set before the window loads, the "2" branch below
            ' runs here.
            If String.IsNullOrEmpty(Tab_Number) Then Tab_Number = "2"

            Dim b As New ImageBrush
            b.ImageSource = New BitmapImage(New Uri("Images/黑色背景.jpg", UriKind.Relative))
            Grid_Name.Background = b
            Grid_Name.Opacity = 0.85

            ' Only "1" to "4" are handled; any other non-empty value matches no case, so tab
            ' visibility stays as the markup defines it.
            Select Case Tab_Number
                Case "1"
                    TabItem_CreatPW.Visibility = Windows.Visibility.Visible
                    TabItem_CreatPW.Focus()
                    TabItem_ToDo.Visibility = Windows.Visibility.Collapsed
                    TabItem_Done.Visibility = Windows.Visibility.Collapsed
                    TabItem_CarriedOut.Visibility = Windows.Visibility.Collapsed
                    Is_Edit(WrapPanel1, False)
                Case "2"
                    TabItem_CreatPW.Visibility = Windows.Visibility.Collapsed
                    TabItem_ToDo.Visibility = Windows.Visibility.Visible
                    TabItem_ToDo.Focus()
                    TabItem_ToDo.IsSelected = True
                    Button_CarriedOut.IsEnabled = False
                    TabItem_Done.Visibility = Windows.Visibility.Visible
                    TabItem_Assisting.Visibility = Windows.Visibility.Visible
                    TabItem_CarriedOut.Visibility = Windows.Visibility.Collapsed
                    ' Each single quote in LoginName is doubled so the name stays inside the
                    ' quoted literal, e.g. O'Hara becomes O''Hara; the filter drops rows with
                    ' CompletionStatus 4 and keeps rows whose CreateName or UserName equals the
                    ' login.
                    Str = "And  CompletionStatus<>'4' and (CreateName='" & Replace(LoginName, "'", "''") & "'  or UserName='" & Replace(LoginName, "'", "''") & "')"
                    DataInformation("DwTask", "Select")
                    ' The same filter is built again before the DwTask_AP and DwTask_XB loads, so
                    ' all three loads in this branch use identical conditions.
                    Str = "And  CompletionStatus<>'4' and (CreateName='" & Replace(LoginName, "'", "''") & "'  or UserName='" & Replace(LoginName, "'", "''") & "')"
                    DataInformation("DwTask", "DwTask_AP")
                    DataInformation("DwTask", "DwTask_XB")
                Case "3"
                    TabItem_CreatPW.Visibility = Windows.Visibility.Collapsed
                    TabItem_ToDo.Visibility = Windows.Visibility.Collapsed
                    TabItem_CarriedOut.Visibility = Windows.Visibility.Collapsed

                    TabItem_Done.Focus()
                    TabItem_Done.Visibility = Windows.Visibility.Visible
                Case "4"
                    TabItem_CreatPW.Visibility = Windows.Visibility.Collapsed
                    TabItem_ToDo.Visibility = Windows.Visibility.Collapsed
                    TabItem_CarriedOut.Focus()
                    TabItem_CarriedOut.Visibility = Windows.Visibility.Visible
                    TabItem_Done.Visibility = Windows.Visibility.Collapsed
                    Is_Edit(WrapPanel_Content, False)
            End Select
            ' IsChecked is a nullable Boolean; when it is Nothing the comparison is not True, so
            ' the time box, its label and its button stay visible.
            If CheckBox1.IsChecked = False Then
                TextBox_Time.Visibility = Windows.Visibility.Collapsed
                Label32.Visibility = Windows.Visibility.Collapsed
                Button_Time.Visibility = Windows.Visibility.Collapsed
            End If
            TextBox_CreateName.Text = LoginName
            ' Now is turned into text in the current culture's date format.
            TextBox_CreateTime.Text = Now
            ' Due time 900 and period 0: for a threading timer this fires once, about 900 ms after
            ' load, and does not repeat.
            WorkPlan1.Change(900, 0)
        Catch ex As Exception
            ' The cursor goes back to the arrow before the error dialog, titled with the software
            ' name, is shown.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub Help_WorkPlan(ByVal state As Object)
        ' This can run off the UI thread, so C_Time is queued on the window's Dispatcher;
        ' BeginInvoke returns at once without waiting for it.
        Dispatcher.BeginInvoke(New UpdateTimer(AddressOf C_Time))
    End Sub

End Class
