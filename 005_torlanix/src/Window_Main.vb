' Declares the fields through which the main window's code reaches its grids, panels, images, text
' blocks, menu buttons, frame, status bar and menu items. Each field is Friend WithEvents, so a
' method with a Handles clause naming it is bound to whatever object the field holds, and
' reassigning the field moves those handlers to the new object. Until assigned, each field is
' Nothing, so code that uses it must run after the assignment.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Xml.XPath
Imports System.Data.DataRowExtensions


Partial Public Class Window_Main
    Inherits System.Windows.Window

    ''' <summary>
    ''' The order in which these fields are declared has no effect on layout; it only fixes the
    ''' names code can use.
    ''' </summary>
    Friend WithEvents Grid_Main As System.Windows.Controls.Grid
    Friend WithEvents Rectangle_Root As System.Windows.Shapes.Rectangle
    Friend WithEvents bg_Img As System.Windows.Shapes.Rectangle
    Friend WithEvents Grid_Name As System.Windows.Controls.Grid
    Friend WithEvents Canvas_msg_X As System.Windows.Controls.Canvas
    Friend WithEvents Grid_桌面 As System.Windows.Controls.Grid
    Friend WithEvents WrapPanel_桌面图标 As System.Windows.Controls.WrapPanel
    Friend WithEvents Border_Home As System.Windows.Controls.Border
    Friend WithEvents StackPanel3 As System.Windows.Controls.StackPanel
    Friend WithEvents Image_桌面_平台首面 As System.Windows.Controls.Image
    Friend WithEvents TextBlock2 As System.Windows.Controls.TextBlock
    Friend WithEvents WrapPanel_ServiceModule As System.Windows.Controls.WrapPanel
    ''' <summary>
    ''' The Menu_Button fields share one type, so a single handler method can list several of them
    ''' in one Handles clause.
    ''' </summary>
    Friend WithEvents Menu_Button_SJSH As Menu_Button
    Friend WithEvents Menu_Button_YSJC As Menu_Button
    Friend WithEvents Menu_Button_DQJC As Menu_Button
    Friend WithEvents Menu_Button_FXPG As Menu_Button
    Friend WithEvents Menu_Button_LZDC As Menu_Button
    Friend WithEvents Menu_Button_CYVEVAN As Menu_Button
    Friend WithEvents Menu_Button_FZBG As Menu_Button
    Friend WithEvents Menu_Button_TJ As Menu_Button
    ''' <summary>
    ''' Each Border here is followed by a StackPanel, an Image and a TextBlock; this code declares
    ''' them side by side but does not nest them.
    ''' </summary>
    Friend WithEvents Border_JCYJ As System.Windows.Controls.Border
    Friend WithEvents StackPanel52 As System.Windows.Controls.StackPanel
    Friend WithEvents Image_桌面_雷电预警 As System.Windows.Controls.Image
    Friend WithEvents TextBlock64 As System.Windows.Controls.TextBlock
    Friend WithEvents Border_Statistic As System.Windows.Controls.Border
    Friend WithEvents StackPanel6 As System.Windows.Controls.StackPanel
    Friend WithEvents Image_桌面_全省统计 As System.Windows.Controls.Image
    Friend WithEvents TextBlock_tj_type As System.Windows.Controls.TextBlock
    Friend WithEvents Border_XXSJ As System.Windows.Controls.Border
    Friend WithEvents StackPanel23 As System.Windows.Controls.StackPanel
    Friend WithEvents Image_桌面_市县数据 As System.Windows.Controls.Image
    Friend WithEvents TextBlock31 As System.Windows.Controls.TextBlock
    Friend WithEvents Border_Web As System.Windows.Controls.Border
    Friend WithEvents StackPanel53 As System.Windows.Controls.StackPanel
    Friend WithEvents Image_桌面_减灾网 As System.Windows.Controls.Image
    Friend WithEvents TextBlock65 As System.Windows.Controls.TextBlock
    Friend WithEvents Menu_Button_SET As Menu_Button
    Friend WithEvents Menu_Button10 As Menu_Button
    ''' <summary>
    ''' A WPF Frame can show navigated pages or other content while the rest of the window stays in
    ''' place.
    ''' </summary>
    Friend WithEvents Frame1 As System.Windows.Controls.Frame
    Friend WithEvents Border_标题 As System.Windows.Controls.Border
    Friend WithEvents Label_Title As System.Windows.Controls.Label
    Friend WithEvents StatusBar1 As System.Windows.Controls.Primitives.StatusBar
    Friend WithEvents Menu1 As System.Windows.Controls.Menu
    Friend WithEvents MenuItem_system As System.Windows.Controls.MenuItem
    Friend WithEvents Image_Menu_主菜单 As System.Windows.Controls.Image
    Friend WithEvents Menu_PassWordSet As System.Windows.Controls.MenuItem
    Friend WithEvents Image_Menu_修改密码 As System.Windows.Controls.Image
    Friend WithEvents Menu_Register As System.Windows.Controls.MenuItem
    Friend WithEvents Image_Menu_注册 As System.Windows.Controls.Image
    ''' <summary>
    ''' Unlike the three menu items before it, Menu_repair has no Image field declared with it.
    ''' </summary>
    Friend WithEvents Menu_repair As System.Windows.Controls.MenuItem

End Class
