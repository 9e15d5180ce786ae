' Handles the main window's title-bar buttons and the left-panel to-do clicks. Each to-do border
' and the title grid navigate by passing a page-building delegate and that page's name to the
' shared ShowContents method. The exit button swaps the running storyboards from the main view to
' the login view. The theme button opens a context menu taken from the window's resources. The
' close button clears the m_MainWin flag before closing the window.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Animation
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Windows.Threading
Imports C1.WPF.DateTimeEditors
Imports System.Drawing.Printing
Imports System.Management
Imports C1.WPF.Pdf

Partial Public Class Window_Main_china
    Inherits System.Windows.Window

#Region "主页-左侧-我的待办"
    Private Sub Button_ProblemFeedback_Click(sender As Object, e As RoutedEventArgs) Handles Button_ProblemFeedback.Click
        ' The window opens modally, so the main window stays inactive until it closes.
        Dim dianwei As New Window_DianWei()
        dianwei.ShowDialog()
    End Sub

    ''' <summary>
    ''' 双击事务多办跳转到相应的档案基本信息页面
    ''' </summary>
    Private Sub Border_SJPJ_DB_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Border_SJPJ_DB.MouseDown
        ' The delegate and the string name the same page. Every navigation handler in this file
        ' goes through ShowContents.
        ShowContents(AddressOf ContentsSJPJ, "ContentsSJPJ")
    End Sub

    Private Sub Border_YSJC_DB_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Border_YSJC_DB.MouseDown
        ShowContents(AddressOf ContentsYSJC, "ContentsYSJC")
    End Sub

    Private Sub Border_DQJC_DB_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Border_DQJC_DB.MouseDown
        ShowContents(AddressOf ContentsDQJC, "ContentsDQJC")
    End Sub

    Private Sub Border_FLDQJC_Return_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles Border_FLDQJC_Return.MouseLeftButtonDown
        ' The return button goes back to the same DQJC page that Border_DQJC_DB opens, rather than
        ' to a page of its own.
        ShowContents(AddressOf ContentsDQJC, "ContentsDQJC")
    End Sub

    ''' <summary>
    ''' 主页返回
    ''' </summary>
    Private Sub Grid_Title_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles Grid_Title.MouseLeftButtonDown
        ' A left click anywhere on the title grid returns to the main page.
        ShowContents(AddressOf ContentsMainPage, "ContentsMainPage")
    End Sub

#End Region

    Private Sub Button_UnitExit_Click(sender As Object, e As RoutedEventArgs) Handles Button_UnitExit.Click
        ' The main storyboard is stopped before the login storyboard begins, so only the login
        ' animation is left running.
        stb_main.Stop()
        stb_login.Begin()
    End Sub

#Region "右侧消息列表,目前可滚动文字改为消息列表(暂时没删除,以后扩展"
    ''' <summary>
    ''' 系统消息列表
    ''' </summary>
    Private Sub button_SystemNews_Click(sender As Object, e As RoutedEventArgs)

    End Sub
#End Region

#Region "弹出窗体调用Sub"
    ''' <summary>
    ''' Holds a single docid string property.
    ''' </summary>
    Private Class NotificaationPrintData
        Public Property docid As String
    End Class
#End Region

#Region "标题栏左上角图标和按钮事件"

    ''' <summary>
    ''' 选择主题
    ''' </summary>
    Private Sub Button_Style_Click(sender As Object, e As RoutedEventArgs) Handles Button_Style.Click
        Dim themeMenu As ContextMenu
        ' FindResource throws if no resource has the key "theChange". The result is assigned to a
        ' ContextMenu without an explicit cast.
        themeMenu = Me.FindResource("theChange")
        ' The placement target is set before IsOpen, so the menu appears at the style button.
        themeMenu.PlacementTarget = Button_Style
        themeMenu.IsOpen = True

    End Sub

    Private Sub Button_M_About_Click(sender As Object, e As RoutedEventArgs) Handles Button_M_About.Click
        Window_ABOUT.ShowDialog()
    End Sub

    Private Sub Button_M_Help_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Sub Button_Minimized_Click(sender As Object, e As RoutedEventArgs) Handles Button_Minimized.Click
        ' Passes this window and the code 2 to the shared helper TheWindowStateChange.
        TheWindowStateChange(Me, 2)
    End Sub

    Private Sub Button_Maximized_Click(sender As Object, e As RoutedEventArgs) Handles Button_Maximized.Click
        Dim ii As Integer
        ii = 1
        Select Case ii
            Case 1
                MsgBox("非常抱歉，暂时无法实现！")
        End Select
    End Sub

    Private Sub Button_MClose_Click(sender As Object, e As RoutedEventArgs) Handles Button_MClose.Click
        ' The flag is cleared first, so it already reads False when Close raises the window's
        ' closing events.
        m_MainWin = False
        Me.Close()
    End Sub

#End Region

#Region "跑马灯效果"
    Private Sub lbTest_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles lbTest.MouseLeftButtonDown
        Dim marquee As New RichTextBoxMarquee()
    End Sub

    Private Sub lbTest_MouseLeave(sender As Object, e As MouseEventArgs) Handles lbTest.MouseLeave

    End Sub

    Private Sub lbTest_MouseMove(sender As Object, e As MouseEventArgs) Handles lbTest.MouseMove

    End Sub
#End Region

End Class
