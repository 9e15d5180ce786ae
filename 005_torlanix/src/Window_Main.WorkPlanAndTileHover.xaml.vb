Imports System.Data
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media

''' <summary>
''' The members Window_Main calls, and the handlers its XAML elements need, that stand in none of
''' its pieces (its older pieces, once the class Window_Main_china, hold the rest).
''' </summary>
Partial Public Class Window_Main
    Inherits System.Windows.Window

    ' Limits_Load (Window_Main.LimitsAndPageFade.xaml.vb) fills these fields; they were declared in the piece
    ' Window_Main_china.xaml.vb, which stays out of the build.
    Dim sp As Boolean = True
    Dim Sql As String = ""

#Region "工作计划"
    ''' <summary>
    ''' 任务提醒时间：the ReminderTime of set.xml (minutes, set in Window_FZBG_WorkPlan and read at
    ''' the next login) becomes the period of the WorkPlan timer. 0 reminds once, at login.
    ''' </summary>
    Private Sub WorkPan_Time()
        Dim minutes As Integer = 0
        Try
            Dim doc As New Xml.XmlDocument()
            doc.Load("set.xml")
            For Each xn As Xml.XmlNode In doc.SelectSingleNode("MemoryRecord").ChildNodes
                If xn.Name = "ReminderTime" Then
                    Integer.TryParse(xn.InnerText, minutes)
                End If
            Next
        Catch ex As Exception
            minutes = 0
        End Try
        If minutes > 0 Then
            WorkPlan_T = minutes * 60000
        Else
            WorkPlan_T = System.Threading.Timeout.Infinite
        End If
    End Sub

    ''' <summary>
    ''' 工作计划提醒：counts the unfinished tasks (DwTask, CompletionStatus other than 4) given to the
    ''' user and reminds him of them.
    ''' </summary>
    Private Sub WorkPlan_Process()
        Try
            Dim errstr As String = ""
            Dim rows As Integer = 0
            Dim Para1 As Boolean = True
            Dim ds As DataSet = the_svc.EXE_SQL_CAL("", "Select UserName From DwTask Where TestMark='1' And CompletionStatus<>'4'" & global_sql, errstr, rows, Para1, False, Para1, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            If ds Is Nothing OrElse ds.Tables.Count = 0 Then Exit Sub
            Dim number As Integer = 0
            For Each row As DataRow In ds.Tables(0).Rows
                If row("UserName").ToString = LoginName Then number += 1
            Next
            If number > 0 Then
                MsgBox("您有 " & number & " 项工作计划尚未完成，请在【辅助办公】-【工作计划】中及时处理！", MsgBoxStyle.Information, "工作计划提醒")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub
#End Region

#Region "桌面图标"
    ''' <summary>
    ''' Grows a desktop tile by the given scale about the centre of its icon, as the other tiles do.
    ''' </summary>
    Private Sub Tile_Zoom(ByVal tile As Border, ByVal icon As Image, ByVal scale As Double)
        StrCoordinate_xy = New ScaleTransform With {.ScaleX = scale, .ScaleY = scale}
        StrCoordinate_xy.CenterX = icon.Width / 2
        StrCoordinate_xy.CenterY = icon.Height / 2
        tile.RenderTransform = StrCoordinate_xy
    End Sub

    Private Sub Border_XXSJ_MouseEnter(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles Border_XXSJ.MouseEnter
        Tile_Zoom(Border_XXSJ, Image_桌面_市县数据, 1.15)
    End Sub

    Private Sub Border_XXSJ_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles Border_XXSJ.MouseLeave
        Tile_Zoom(Border_XXSJ, Image_桌面_市县数据, 1)
    End Sub

    Private Sub Border_Web_MouseEnter(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles Border_Web.MouseEnter
        Tile_Zoom(Border_Web, Image_桌面_减灾网, 1.15)
    End Sub

    Private Sub Border_Web_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles Border_Web.MouseLeave
        Tile_Zoom(Border_Web, Image_桌面_减灾网, 1)
    End Sub
#End Region

End Class
