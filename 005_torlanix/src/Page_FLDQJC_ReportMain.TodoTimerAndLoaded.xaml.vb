Imports System.Windows.Controls.Primitives
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Resources
Imports System.Windows.Markup
Imports System.Collections.Concurrent
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows.Threading
Public Class Page_FLDQJC_ReportMain
    ''' <summary>
    ''' Shared and untyped, so it holds the "shortcutItemStyle" resource of whichever instance
    ''' loaded last.
    ''' </summary>
    Public Shared The_Resource
    Public Shared is_me As Boolean = False
    Dim The_number As Integer 
    ''' <summary>
    ''' Ticks run DateTime_Timer_2. The timer starts only at the end of a successful Loaded and
    ''' stops on Unloaded.
    ''' </summary>
    Private WithEvents ToDo_Timer As New System.Windows.Threading.DispatcherTimer
    Dim the_svc As New SVC.Service1
    ''' <summary>
    ''' Passed as the compression flags of the report-type query.
    ''' </summary>
    Dim sp As Boolean = True  '是否启用压缩返回值
    Dim txtMsg As String = "" 'SQL或者返回的错误信息
    ''' <summary>
    ''' The service writes the row count back here. Both queries share this field, so it is reset to
    ''' 0 before the second query.
    ''' </summary>
    Dim txtAffectRows As Integer = 0
    ''' <summary>
    ''' Starts with 17 entries (0 to 16). Entries not filled from the database keep Nothing strings.
    ''' </summary>
    Dim the_style_of_registertype(16) As style_of_registertype
    ''' <summary>
    ''' The flags are stored as text and compared to "FALSE" exactly, so any other spelling counts
    ''' as not false.
    ''' </summary>
    Public Structure style_of_registertype
        Public Controls_Name As String '控件名称
        Public Isvisible As String '是否可见  TRUE  FALSE
        Public Isenable As String '是否可用  TRUE  FALSE
        Public The_Info As String '描述

    End Structure
    Dim the_style_of_daset As DataSet = Nothing
    ''' <summary>
    ''' Holds one tile per report type. It is sized one larger than the row count, and the extra
    ''' last slot stays Nothing.
    ''' </summary>
    Private site_seed() As Site_type
    Public Shared Page_Close As Window '用于FRM_Page_Close窗口
    Public Shared top_rule As Integer
    Private the_name As Integer = 0 '传镇政府名称的参数
    ''' <summary>
    ''' Returns the The_Info text of the first entry that has this control name and Isenable
    ''' "FALSE". An empty result means no such entry exists. Unfilled entries have Isenable Nothing,
    ''' which is not equal to "FALSE", so they never match.
    ''' </summary>
    Public Function the_fuc_of_registertype_is_on(ByVal control_name As String) As String
        For Each x As style_of_registertype In the_style_of_registertype
            If control_name = x.Controls_Name And x.Isenable = "FALSE" Then
                Return x.The_Info
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Every 500 ms, each count is compared as a number. For example, "3" shows the red badge with
    ''' the label "3", and "0" hides the badge. The loop stops at Length-2, so the last count has no
    ''' tile to update.
    ''' </summary>
    Public Sub DateTime_Timer_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToDo_Timer.Tick '第二届用户智能待办数量查询
        Try
            For i As Integer = 0 To Class_ToDo.the_site_type_todo.Length - 2
                If Class_ToDo.the_site_type_todo(i).ToString > 0 Then
                    site_seed(i).redbo.Visibility = Visibility.Visible
                    site_seed(i).laa.Content = Class_ToDo.the_site_type_todo(i).ToString
                Else
                    site_seed(i).redbo.Visibility = Windows.Visibility.Hidden
                End If
            Next
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub Page_FLDQJC_ReportMain_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            ToDo_Timer.Interval = TimeSpan.FromMilliseconds(500)
            ' The top margin is 80 plus the shared top_rule. For example, a top_rule of 20 gives a
            ' margin of 100.
            WrapPanel8.Margin = New Thickness(29, 80 + top_rule, 12, 0)
            The_Resource = Me.FindResource("shortcutItemStyle")
            Dim Authorize_info As String '权限内容
            Dim role_pravilege_name As String
            Dim role_pravilege_type As Integer
            Dim names As String
            Dim testmark As String
            If SYS_IsRegister.AuthorizeMode = "A1" Then
                role_pravilege_name = ""
                role_pravilege_type = 0
                names = MainModule.LoginName
                testmark = "< 13  and testmark>0"
            End If
            ' Loads the permission rows for the current RegisterType. Single quotes in it are
            ' doubled so the value stays inside the SQL string literal.
            the_style_of_daset = the_svc.SQL_UserRegister("", "select * from The_Style_Of_RegisterType where RegisterType= '" & Replace(MainModule.RegisterType, "'", "''") & "' and Menu_Level='3' and Discribe_About like '%定期检测三级菜单%'", txtMsg, txtAffectRows, True, False, True, Nothing)
            ' No permission rows means the process is killed at once. Nothing after Kill runs, and
            ' the page is not built.
            If txtAffectRows > 0 Then
                Dim i As Integer
                ' Keeps at least 17 entries and grows when there are more rows. For example, 20
                ' rows give upper bound 19. With 5 rows, entries 5 to 16 keep their earlier
                ' values.
                ReDim Preserve the_style_of_registertype(Math.Max(16, txtAffectRows - 1))
                For i = 0 To txtAffectRows - 1
                    the_style_of_registertype(i).Controls_Name = the_style_of_daset.Tables(0).Rows(i).Item("Controls_Name").ToString()
                    the_style_of_registertype(i).Isvisible = the_style_of_daset.Tables(0).Rows(i).Item("Isvisible").ToString()
                    the_style_of_registertype(i).Isenable = the_style_of_daset.Tables(0).Rows(i).Item("Isenable").ToString()
                    the_style_of_registertype(i).The_Info = the_style_of_daset.Tables(0).Rows(i).Item("The_Info").ToString()
                Next
            Else
                MsgBox("获取平台权限异常，请重新进入平台！", MsgBoxStyle.Information, Title:="提示")
                Dim mystr As System.Diagnostics.Process
                mystr = System.Diagnostics.Process.GetCurrentProcess
                mystr.Kill()
            End If
            txtAffectRows = 0
            ' The second query returns the report types as ID and name pairs. txtAffectRows then
            ' holds their count.
            Dim the_set_ds As DataSet = the_svc.EXE_SQL_CAL("", "select ReportTypeID,ReportTypeName from DD_ReportType where ReportType='定期检测' ", txtMsg, txtAffectRows, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
            If txtAffectRows = 0 Then
                MsgBox("模板加载失败，请重新进入此模块", MsgBoxStyle.Information, Title:="提示")
                Exit Sub
            End If
            ' For 14 rows this makes 15 slots (0 to 14). The loop fills slots 0 to 13, which
            ' matches the timer's upper bound of Length-2 = 13.
            ReDim site_seed(txtAffectRows)
            For r As Integer = 0 To txtAffectRows - 1
                site_seed(r) = New Site_type
                ' Tiles are added in the order of the query rows. Each tile gets its report ID,
                ' its name and the whole permission array.
                WrapPanel8.Children.Add(site_seed(r).Get_site(the_set_ds.Tables(0).Rows(r).Item("ReportTypeID").ToString(), the_set_ds.Tables(0).Rows(r).Item("ReportTypeName").ToString(), the_style_of_registertype))
                ' The count label stays blank until the first tick fills it in.
                site_seed(r).laa.Content = ""
                ' Each of the sixteen tests fires only when an entry and the row carry the same
                ' listed name and Isvisible is "FALSE". A report name outside this list is never
                ' hidden. Hidden keeps the tile's space in the WrapPanel.
                For Each w As style_of_registertype In the_style_of_registertype
                    If w.Controls_Name = "电子信息系统" And w.Isvisible = "FALSE" And the_set_ds.Tables(0).Rows(r).Item("ReportTypeName").ToString() = "电子信息系统" Then
                        site_seed(r).bo.Visibility = Windows.Visibility.Hidden
                    End If
                    If w.Controls_Name = "风力发电站" And w.Isvisible = "FALSE" And the_set_ds.Tables(0).Rows(r).Item("ReportTypeName").ToString() = "风力发电站" Then
                        site_seed(r).bo.Visibility = Windows.Visibility.Hidden
                    End If
                    If w.Controls_Name = "管道设施" And w.Isvisible = "FALSE" And the_set_ds.Tables(0).Rows(r).Item("ReportTypeName").ToString() = "管道设施" Then
                        site_seed(r).bo.Visibility = Windows.Visibility.Hidden
                    End If
                    If w.Controls_Name = "建（构）筑物" And w.Isvisible = "FALSE" And the_set_ds.Tables(0).Rows(r).Item("ReportTypeName").ToString() = "建（构）筑物" Then
                        site_seed(r).bo.Visibility = Windows.Visibility.Hidden
                    End If
                    If w.Controls_Name = "金属塔体" And w.Isvisible = "FALSE" And the_set_ds.Tables(0).Rows(r).Item("ReportTypeName").ToString() = "金属塔体" Then
                        site_seed(r).bo.Visibility = Windows.Visibility.Hidden
                    End If
                    If w.Controls_Name = "其它场所" And w.Isvisible = "FALSE" And the_set_ds.Tables(0).Rows(r).Item("ReportTypeName").ToString() = "其它场所" Then
                        site_seed(r).bo.Visibility = Windows.Visibility.Hidden
                    End If
                    If w.Controls_Name = "汽车加气站" And w.Isvisible = "FALSE" And the_set_ds.Tables(0).Rows(r).Item("ReportTypeName").ToString() = "汽车加气站" Then
                        site_seed(r).bo.Visibility = Windows.Visibility.Hidden
                    End If
                    If w.Controls_Name = "汽车油气合建站" And w.Isvisible = "FALSE" And the_set_ds.Tables(0).Rows(r).Item("ReportTypeName").ToString() = "汽车油气合建站" Then
                        site_seed(r).bo.Visibility = Windows.Visibility.Hidden
                    End If
                    If w.Controls_Name = "汽车加油站" And w.Isvisible = "FALSE" And the_set_ds.Tables(0).Rows(r).Item("ReportTypeName").ToString() = "汽车加油站" Then
                        site_seed(r).bo.Visibility = Windows.Visibility.Hidden
                    End If
                    If w.Controls_Name = "石油库罐区" And w.Isvisible = "FALSE" And the_set_ds.Tables(0).Rows(r).Item("ReportTypeName").ToString() = "石油库罐区" Then
                        site_seed(r).bo.Visibility = Windows.Visibility.Hidden
                    End If
                    If w.Controls_Name = "石油库装卸区" And w.Isvisible = "FALSE" And the_set_ds.Tables(0).Rows(r).Item("ReportTypeName").ToString() = "石油库装卸区" Then
                        site_seed(r).bo.Visibility = Windows.Visibility.Hidden
                    End If
                    If w.Controls_Name = "通信基站" And w.Isvisible = "FALSE" And the_set_ds.Tables(0).Rows(r).Item("ReportTypeName").ToString() = "通信基站" Then
                        site_seed(r).bo.Visibility = Windows.Visibility.Hidden
                    End If
                    If w.Controls_Name = "通用类" And w.Isvisible = "FALSE" And the_set_ds.Tables(0).Rows(r).Item("ReportTypeName").ToString() = "通用类" Then
                        site_seed(r).bo.Visibility = Windows.Visibility.Hidden
                    End If
                    If w.Controls_Name = "危险化学品运输车" And w.Isvisible = "FALSE" And the_set_ds.Tables(0).Rows(r).Item("ReportTypeName").ToString() = "危险化学品运输车" Then
                        site_seed(r).bo.Visibility = Windows.Visibility.Hidden
                    End If
                    If w.Controls_Name = "银行营业网点" And w.Isvisible = "FALSE" And the_set_ds.Tables(0).Rows(r).Item("ReportTypeName").ToString() = "银行营业网点" Then
                        site_seed(r).bo.Visibility = Windows.Visibility.Hidden
                    End If
                    If w.Controls_Name = "贮气站" And w.Isvisible = "FALSE" And the_set_ds.Tables(0).Rows(r).Item("ReportTypeName").ToString() = "贮气站" Then
                        site_seed(r).bo.Visibility = Windows.Visibility.Hidden
                    End If
                Next
            Next
            ' Starts only after every tile exists, so the tick never reads an unfilled site_seed
            ' slot below the row count.
            ToDo_Timer.Start()
        Catch ex As Exception
            ' Any failure while loading lands here with the message shown, and the timer is left
            ' stopped.
            MsgBox("加载资源文件时出现错误！原因：" & ex.Message, MsgBoxStyle.Information, Title:="提示")
        End Try

    End Sub

    Private Sub Page_FLDQJC_ReportMain_Unloaded(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded
        ' Stops the timer so it does not tick after the page has left the visual tree.
        ToDo_Timer.Stop()
    End Sub

End Class
