Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Controls.Primitives
Imports Microsoft.Office.Interop
Imports TX.Text

Imports C1.WPF
Imports C1.WPF.FlexGrid
Imports System.Windows.Media.Animation
Imports torlanix.SVC

Public Class Page_FLSJSH_YSJC_ProjectArchives_TrackRecord

    ''' <summary>
    ''' Filled in once by the Loaded handler, which picks one of three ways to build it; it stays
    ''' empty if that handler fails before the branch is reached.
    ''' </summary>
    Dim ConntionString_SQL As String '用于保存数据库连接字符串

    ''' <summary>
    ''' Must be set by the caller before the window loads, because Loaded copies the item name and
    ''' description from it and Save reads its item ID; if it is left as Nothing, those reads throw
    ''' and the error lands in the surrounding Catch.
    ''' </summary>
    Public Page_FLSJSH_YSJC_ProjectArchives As Page_FLSJSH_YSJC_ProjectArchives = Nothing
    Dim _IsAddnew As Boolean '用于记录录入数据还是查看数据
    ''' <summary>
    ''' The service proxy that runs the insert on save, rather than a SqlConnection opened by this
    ''' window.
    ''' </summary>
    Dim the_svc As New torlanix.SVC.Service1

    ''' <summary>
    ''' IsAddnew defaults to True; the Loaded handler is the only place that enables Button_Save,
    ''' and it does so only when this flag is True.
    ''' </summary>
    Public Sub New(Optional IsAddnew As Boolean = True)
        _IsAddnew = IsAddnew
        InitializeComponent()
    End Sub

    Private Sub Page_FLSJSH_YSJC_ProjectArchives_TrackRecord_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            Call SetTheme(Me)  '设置窗体主题

            Border_Main.Background = Brushes.Black
            Border_Main.Opacity = 1
            Border_Main.CornerRadius = New CornerRadius(3)
            Border_Main.Margin = New Thickness(1)
            Border_Main.BorderThickness = New Thickness(1)
            Border_Main.Effect = New System.Windows.Media.Effects.DropShadowEffect With {.BlurRadius = "5", .Color = Color.FromArgb(255, 255, 255, 255), .Direction = "0", .ShadowDepth = "1"}

            ' The title bar must be created after the theme and border styling above and before
            ' the fields are filled, all inside one Try, so a failure here skips the rest of the
            ' setup.
            Call CreateWindowTitleBar(Me, grid_main, Nothing, Nothing, "", 0, 2, 35, "新、改、扩建项目防雷工作进展情况跟踪记录", Nothing) '创建窗口标题栏

            '如果是服务器版，则按照服务器配置信息进行连接
            If SYS_IsRegister.AuthorizeMode_Save = "A1" Then
                ' Any other mode value falls to the branch below, where Substring(0, 2) throws if
                ' current_detectioncode is shorter than two characters; that error goes to the
                ' message box and the fields are left unset.
                ConntionString_SQL = SYS_DBConnection.ConntionString_SQL
            Else '如果是单机版

                '根据报审编号判断是直接操作中心服务器还是报检单位服务器
                If current_detectioncode.Substring(0, 2) = "21" Then '直接操作中心服务器
                    ' For example, code "21xxxx" gives database FLGLDB_21xxxx on ServerName with
                    ' the plain User and DBPassword credentials.
                    ConntionString_SQL = "Data source=" & SYS_DBConnection.ServerName & ";database=FLGLDB_" & current_detectioncode & ";user id=" & SYS_DBConnection.User & ";password=" & SYS_DBConnection.DBPassword & ";connect timeout=1000"
                Else '操作报检单位服务器，从本地进行上传
                    ' For example, code "37xxxx" with DetectionUnit "U1" gives database
                    ' FLGLDB_37xxxx_U1 on CenterServer_ServerName with the CenterServer
                    ' credentials.
                    ConntionString_SQL = "Data source=" & SYS_DBConnection.CenterServer_ServerName & ";database=FLGLDB_" & current_detectioncode & "_" & SYS_DBConnection.DetectionUnit & ";user id=" & SYS_DBConnection.CenterServer_User & ";password=" & SYS_DBConnection.CenterServer_DBPassword & ";connect timeout=1000"
                End If
            End If

            '初始化界面内容
            TextBox_ItemName.Text = Page_FLSJSH_YSJC_ProjectArchives.TextBox_ItemName.Text
            TextBox_ItemDescribe.Text = Page_FLSJSH_YSJC_ProjectArchives.TextBox_ItemDescribe.Text
            ' Defaults the track time to the current moment as text; Save stores whatever text is
            ' here, so the format may later differ if the date picker rewrites it.
            TextBox_TrackTime.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")
            TextBox_TrackPeople.Text = LoginName
            TextBox_TrackCategory.Text = "报审"
            TextBox_TrackObject.Text = "建设单位"
            TextBox_way.Text = "电话沟通"

            If _IsAddnew = True Then
                Button_Save.IsEnabled = True
            End If

        Catch ex As Exception
            ' Puts the cursor back to the arrow in case it was changed before the failure.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    

    Private Sub Button_Cancel_Click(sender As Object, e As RoutedEventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub

    Private Sub Button_Save_Click(sender As Object, e As RoutedEventArgs) Handles Button_Save.Click

        Try

            '检测是否输入信息不完整
            If TextBox_ItemName.Text = "" Then
                ' Checks run top to bottom and stop at the first empty box, which gets focus. Only
                ' an exact empty string fails, so a box holding just spaces passes. TextBox_note
                ' is never checked and may be left blank.
                MsgBox("项目名称不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_ItemName.Focus()
                Exit Sub
                
            ElseIf TextBox_ItemDescribe.Text = "" Then
                MsgBox("项目内容不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_ItemDescribe.Focus()
                Exit Sub

            ElseIf TextBox_TrackTime.Text = "" Then
                MsgBox("跟踪时间不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TrackTime.Focus()
                Exit Sub

            ElseIf TextBox_TrackPeople.Text = "" Then
                MsgBox("跟踪人不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TrackPeople.Focus()
                Exit Sub

            ElseIf TextBox_TrackCategory.Text = "" Then
                MsgBox("跟踪类别不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TrackCategory.Focus()
                Exit Sub

            ElseIf TextBox_TrackDescribe.Text = "" Then
                MsgBox("情况描述不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TrackDescribe.Focus()
                Exit Sub

            ElseIf TextBox_TrackObject.Text = "" Then
                MsgBox("跟踪对象不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TrackObject.Focus()
                Exit Sub

            ElseIf TextBox_TrackObject_Name.Text = "" Then
                MsgBox("对方负责人不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TrackObject_Name.Focus()
                Exit Sub

            ElseIf TextBox_TrackObject_Post.Text = "" Then
                MsgBox("对方负责人职务不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TrackObject_Post.Focus()
                Exit Sub

            ElseIf TextBox_phone.Text = "" Then
                MsgBox("对方负责人电话不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_phone.Focus()
                Exit Sub


            ElseIf TextBox_tel.Text = "" Then
                MsgBox("对方负责人电话不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_tel.Focus()
                Exit Sub

            ElseIf TextBox_way.Text = "" Then
                MsgBox("洽谈方式不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_way.Focus()
                Exit Sub

            ElseIf TextBox_TrackObject_Reply.Text = "" Then
                MsgBox("对方答复不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_TrackObject_Reply.Focus()
                Exit Sub

            End If

            ' returnValue is the only output read afterwards; returnInt and IsTrue go into the
            ' call but their values are not checked here.
            Dim returnValue As String = ""
            Dim returnInt As Integer = 0
            Dim IsTrue As Boolean = True


            ' Each save inserts one new row with a fresh GUID as TrackRecordID. CreatTime holds
            ' only today's date, while TrackTime holds the user's text with its time part. Text
            ' fields pass through SqlText so that embedded quotes stay inside their literals.
            Dim sql As String = "insert into SJSH_YSJC_ProjectArchives_TrackRecord" & _
                                "(TrackRecordID, CreatTime, Creator, ItemID, ItemName, ItemDescribe, " & _
                                "TrackTime, TrackCategory, TrackDescribe, TrackPeople," & _
                                "TrackObject, TrackObject_Name, TrackObject_Post," & _
                                "TrackObject_Phone, TrackObject_Tel, TrackWay, TrackObject_Reply, Note, DetectionUnit_Code,LicenseNumber)" & _
                                "values ('" & Guid.NewGuid.ToString & "','" & Format(Now, "yyyy-MM-dd") & "','" & SqlText(LoginName) & "','" & SqlText(Page_FLSJSH_YSJC_ProjectArchives.TextBox_ItemID.Text) & "','" & _
                                SqlText(TextBox_ItemName.Text) & "','" & SqlText(TextBox_ItemDescribe.Text) & "','" & _
                                SqlText(TextBox_TrackTime.Text) & "','" & SqlText(TextBox_TrackCategory.Text) & "','" & SqlText(TextBox_TrackDescribe.Text) & "','" & _
                                SqlText(TextBox_TrackPeople.Text) & "','" & SqlText(TextBox_TrackObject.Text) & "','" & _
                                SqlText(TextBox_TrackObject_Name.Text) & "','" & SqlText(TextBox_TrackObject_Post.Text) & "','" & _
                                SqlText(TextBox_phone.Text) & "','" & SqlText(TextBox_tel.Text) & "','" & _
                                SqlText(TextBox_way.Text) & "','" & SqlText(TextBox_TrackObject_Reply.Text) & "','" & SqlText(TextBox_note.Text) & "','" & _
                                SYS_DBConnection.DetectionUnit_Code & "','" & LicenseNumber & "')"

            the_svc.EXE_SQL_CAL("", sql, returnValue, returnInt, IsTrue, False, IsTrue, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            ' Success means exactly this return text. Any other text, including an empty string,
            ' is shown as an error and the window stays open so the user can correct the data and
            ' save again.
            If returnValue = "执行成功！" Then
                MsgBox("保存成功！", MsgBoxStyle.Information, "提示")
            Else
                MsgBox("错误：" & returnValue, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "提示")
                Exit Sub
                
            End If

            ' The window is closed only after a confirmed save.
            Me.Close()

        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Doubles every single quote so the value can sit between quotes in the SQL text. For example,
    ''' O'Neil becomes O''Neil, which the server reads back as O'Neil.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' This handler and the three below copy a picked entry into the matching text box. When the
    ''' dropdown closes with nothing chosen, the Text is empty and the typed value is kept. The text
    ''' box, not the combo box, is what Save reads.
    ''' </summary>
    Private Sub ComboBox_TrackCategory_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_TrackCategory.DropDownClosed
        If ComboBox_TrackCategory.Text <> "" Then
            TextBox_TrackCategory.Text = ComboBox_TrackCategory.Text
        End If
    End Sub

    Private Sub ComboBox_way_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_way.DropDownClosed
        If ComboBox_way.Text <> "" Then
            TextBox_way.Text = ComboBox_way.Text
        End If
    End Sub

    Private Sub ComboBox_TrackObject_Post_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_TrackObject_Post.DropDownClosed
        If ComboBox_TrackObject_Post.Text <> "" Then
            TextBox_TrackObject_Post.Text = ComboBox_TrackObject_Post.Text
        End If
    End Sub

    Private Sub ComboBox_TrackObject_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_TrackObject.DropDownClosed
        If ComboBox_TrackObject.Text <> "" Then
            TextBox_TrackObject.Text = ComboBox_TrackObject.Text
        End If
    End Sub

    ''' <summary>
    ''' Rejects a date later than now: it shows a message and leaves the text box unchanged. Picking
    ''' today passes when its time part is midnight, since midnight is not later than now.
    ''' </summary>
    Private Sub DatePicker_TrackTime_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_TrackTime.CalendarClosed
        Try
            ' An empty picker, for example after the calendar is closed without a choice, is
            ' ignored.
            If Len(Trim(DatePicker_TrackTime.Text)) > 0 Then
                If CDate(DatePicker_TrackTime.Text) > Now Then
                    MsgBox("所选日期大于当前日期，日期选择错误！", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "提示")
                    Exit Sub
                End If

                ' Writes the date in the year/month/day style with a time part. When the picker
                ' text holds only a date, the time comes out as 00:00:00, e.g. 2020年03月05日
                ' 00:00:00.
                TextBox_TrackTime.Text = Format(CDate(DatePicker_TrackTime.Text), "yyyy年MM月dd日 HH:mm:ss")
                TextBox_TrackTime.Focus()
            End If
        Catch ex As Exception
            ' Reached when CDate cannot parse the picker text under the current culture; the user
            ' is asked to type the date by hand and focus moves to the time box.
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "错误")
            TextBox_TrackTime.Focus()
            Exit Sub
        End Try
    End Sub
End Class
