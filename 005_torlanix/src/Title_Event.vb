Imports System.Windows.Controls
Imports System.Windows
Imports System.Data.OleDb
Imports System.Windows.Media
Imports System.Data.Sql
Imports System.Data.Common
Imports System.Windows.Controls.Primitives
Imports System.Windows.Shapes
Imports System.Windows.Input
Imports System.Xml

''' <summary>
''' Drives the title bar of the main window passed to the constructor. It also builds the style and
''' help popups each time their buttons are clicked.
''' </summary>
Public Class Title_Event
    Dim WithEvents main_window As Window
    ''系统设置
    Dim WithEvents Button_Style As Button
    Dim WithEvents Button_About As Button
    ''窗体界面的关闭 最大化 最小化
    Dim WithEvents Button_MClose As Button
    Dim WithEvents Button_Maximized As Button
    Dim WithEvents Button_Minimized As Button
    Dim WithEvents Border_title As Border
    Dim WithEvents Button_Help As Button
    ''' <summary>
    ''' The desktop background rectangle that ChangeSkin fills with the chosen theme image.
    ''' </summary>
    Dim WithEvents Rectangle_Image1 As Rectangle
    ''-----------------------------------------------------------用于“风格设置”
    Dim WithEvents skinui As Primitives.Popup
    ''系统帮助
    Dim WithEvents skinui_Help As Primitives.Popup

    ''桌面窗体
    Dim GridDesktop
    ''背景图案
    Dim WithEvents ButtonStyle As New Button
    Dim WithEvents Buttonstyle1 As New Button
    Dim WithEvents Buttonstyle2 As New Button
    Dim WithEvents Buttonstyle3 As New Button
    Dim WithEvents Buttonstyle4 As New Button
    Dim WithEvents Buttonstyle5 As New Button

    ''标题
    Dim WithEvents La_ButtonStyle1 As New Button
    Dim WithEvents La_ButonStyleDefault As New Button
    Dim Style_Border As Border
    Dim style_Border1 As Border
    ''按钮
    Dim WithEvents Tb_ButtonStyle As New Button
    Dim WithEvents Tb_BuutonStyleDefault As New Button
    ''单行文本
    Dim WithEvents Ed_TboxButton As New Button
    Dim WithEvents Ed_TboxButtonDefault As New Button
    ''多行文本
    Dim WithEvents NEd_TboxButton As New Button
    Dim WithEvents NEd_TboxButtonDefault As New Button
    ''选项卡
    Dim WithEvents Tab_ButtonStyleDefault As New Button
    Dim WithEvents Tab_ButtonStyle As New Button
    ''帮助信息
    Dim Help_Border As Border
    Dim WithEvents Help_MenuItem1 As New MenuItem
    Dim WithEvents help_MenuItem2 As New MenuItem
    Dim WithEvents help_MenuItem3 As New MenuItem

    ''' <summary>
    ''' Storing each control in a WithEvents field is what attaches the Handles methods below, so a
    ''' control passed as Nothing simply gets no handlers. The ByRef parameters are only read, never
    ''' reassigned. Handle_Window1 is cast to Window when stored and throws InvalidCastException if
    ''' it is not one.
    ''' </summary>
    Public Sub New(ByRef Handle_Window1 As Object,
                         ByRef Border_Title1 As Border,
                         ByRef GridDesktop As Object,
                         ByRef Button_Style1 As Button,
                         ByRef Button_About As Button,
                         ByRef ButtonMClose As Button,
                         ByRef ButtonMaximized As Button,
                         ByRef ButtonMinimized As Button,
                         ByRef Rectangle_Image As Rectangle,
                         ByVal Button_Help1 As Button)
        ' The GridDesktop field is declared without a type, so it holds an Object and any member
        ' access on it is resolved at run time. The parameter has the same name as the field, so
        ' Me is what selects the field here.
        Me.GridDesktop = GridDesktop
        Me.main_window = Handle_Window1
        ' Button_Style is also used as the PlacementTarget of the style popup, so the popup opens
        ' next to whatever button is passed here.
        Me.Button_Style = Button_Style1
        Me.Button_About = Button_About
        Me.Button_MClose = ButtonMClose
        Me.Button_Maximized = ButtonMaximized
        Me.Button_Minimized = ButtonMinimized
        Me.Border_title = Border_Title1
        ' Rectangle_Image1 is the only desktop element that ChangeSkin repaints outside the popup,
        ' so it must be non-Nothing before any thumbnail is clicked.
        Me.Rectangle_Image1 = Rectangle_Image
        ' Button_Help is used as the PlacementTarget of the help popup, in the same way that
        ' Button_Style anchors the style popup.
        Me.Button_Help = Button_Help1
    End Sub

    ''**********************************************************************************************事件*****************************************************************************

    Private Sub Button_MClose_Click(sender As Object, e As RoutedEventArgs) Handles Button_MClose.Click
        ' Close goes through the window's normal Closing and Closed events, so any handler on
        ' main_window can still react to this button.
        main_window.Close()
    End Sub
    '系统设置事件-----------------------------------------------------------------------------------------------------
    Private Sub Button_Style_Click(sender As Object, e As RoutedEventArgs) Handles Button_Style.Click
        ' Stored first, because the reset handlers below pass StyleValue to ZT_Style. Their
        ' buttons exist only after this method has run, so StyleValue is always set before they
        ' can be clicked.
        StyleValue = Me
        '----------------------------------------------------------------------------------------------------------------

        Dim Grid_main As New Grid
        ' Grid_main sets the whole popup size at 380×320, and the TabControl below shares that 380
        ' width.
        Grid_main.HorizontalAlignment = Windows.HorizontalAlignment.Left
        Grid_main.Width = 380
        Grid_main.Height = 320


        ' Each opening replaces the border with a fresh one. ChangeSkin and Style_BackGround
        ' always paint the border from the most recent opening, because they read these fields.
        Style_Border = New Border


        style_Border1 = New Border
        ' Each opening builds fresh controls. Assigning them to the WithEvents fields moves the
        ' Handles bindings onto the new instances, which is what lets ChangeSkin and the reset
        ' handlers fire for the buttons in this popup.
        ButtonStyle = New Button
        ' Buttonstyle1 to Buttonstyle4 follow the same rebinding as ButtonStyle. Their Name, set
        ' further down, decides which Case in ChangeSkin they reach.
        Buttonstyle1 = New Button
        Buttonstyle2 = New Button
        Buttonstyle3 = New Button
        Buttonstyle4 = New Button
        Buttonstyle5 = New Button

        ' This local skinui hides the field of the same name, so the WithEvents field is not
        ' assigned by this method. Each popup instance lives only through its own IsOpen state.
        Dim skinui As New Primitives.Popup
        skinui.Child = Grid_main
        With skinui
            .Margin = New Thickness(0)
            ' Placement is measured from Button_Style, so the popup follows that button wherever
            ' the title bar lays it out.
            .PlacementTarget = Button_Style
            .PopupAnimation = PopupAnimation.None
            ' Closes the popup on any click outside it. A new popup is built on every click, so
            ' nothing else has to close it.
            .StaysOpen = False
            .SnapsToDevicePixels = True
            .ClipToBounds = True
            ' Lets the area outside the rounded corners stay transparent rather than filled.
            .AllowsTransparency = True
            ' Opens to the left of Button_Style, shifted 25 units down.
            .Placement = PlacementMode.Left
            .VerticalOffset = 25
        End With
        '-------------------------------------------------------------------------边框用圆角不好处理
        Dim CornerRadius As New CornerRadius
        ' All four corners get radius 10. CornerRadius is a structure, so each border below
        ' receives its own copy of these values.
        With CornerRadius
            .BottomLeft = 10
            .BottomRight = 10
            .TopLeft = 10
            .TopRight = 10
        End With
        '-------------------------------------------------------------------------母体边框
        Style_Border.BorderBrush = Brushes.Black
        Style_Border.BorderThickness = New Thickness(1)
        Style_Border.CornerRadius = CornerRadius
        Style_Border.Margin = New Thickness(0)
        '-------------------------------------------------------------------------
        style_Border1.BorderBrush = Brushes.Black
        style_Border1.BorderThickness = New Thickness(1)
        style_Border1.CornerRadius = CornerRadius
        style_Border1.Margin = New Thickness(0)
        '--------------------------------------------------------------------------------背景图片（不重复）
        Dim i As New ImageBrush
        ' The brush i has no ImageSource here, so it paints nothing. Style_BackGround later gives
        ' ButtonStyle through Buttonstyle4 their own image brushes, replacing i on those buttons.
        With i
            .AlignmentX = AlignmentX.Left
            .AlignmentY = AlignmentY.Top
            .Stretch = Stretch.None
            .TileMode = TileMode.Tile
            ' Viewport 583 by 601 is given in absolute units, so the tile size does not scale with
            ' the 100 by 60 thumbnail that uses the brush.
            .Viewport = New Rect(0, 0, 583, 601)
            .ViewportUnits = BrushMappingMode.Absolute
        End With
        '---------------------------------------------------------------------------------按钮样式
        Dim thumbnailStyle As Style = Application.Current.FindResource("ButtonStyle1")
        '---------------------------------------------------------------------------------------------图案1
        With ButtonStyle
            ' The Name is the key ChangeSkin switches on, so "defaultn" and "skin1" to "skin4"
            ' must match its Case labels exactly.
            .Name = "defaultn"
            .Content = ""
            .Height = 60
            .Width = 100
            .BorderBrush = Brushes.White
            ' Each thumbnail takes 100 width plus a 20 left margin, 120 in all. Four would need
            ' 480, so at most three share a row of the 380-wide popup.
            .Margin = New Thickness(20, 20, 0, 0)
            .Style = thumbnailStyle
            ' Only the first thumbnail sets SnapsToDevicePixels explicitly. The others keep the
            ' default that the style or the Button gives them.
            .SnapsToDevicePixels = False
            .Background = i
        End With
        '-------------------------------------------------------------------------------------图案2
        With Buttonstyle1
            .Name = "skin1"
            .Content = ""
            .Height = 60
            .Width = 100
            .BorderBrush = Brushes.White
            .Margin = New Thickness(20, 20, 0, 0)
            .Style = thumbnailStyle

            .Background = i
        End With
        '--------------------------------------------------------------------图案3
        With Buttonstyle2
            .Name = "skin2"
            .Content = ""
            .Height = 60
            .Width = 100
            .BorderBrush = Brushes.White
            .Margin = New Thickness(20, 20, 0, 0)
            .Style = thumbnailStyle

            .Background = i
        End With
        '-------------------------------------------------------------------------------------图案4
        With Buttonstyle3
            .Name = "skin3"
            .Content = ""
            .Height = 60
            .Width = 100
            .BorderBrush = Brushes.White
            .Margin = New Thickness(20, 20, 0, 0)
            .Style = thumbnailStyle

            .Background = i
        End With
        '-----------------------------------------------------------------------------图案5
        With Buttonstyle4
            .Name = "skin4"
            .Content = ""
            .Height = 60
            .Width = 100
            .BorderBrush = Brushes.White
            .Margin = New Thickness(20, 20, 0, 0)
            .Style = thumbnailStyle

            .Background = i
        End With
        '-----------------------------------------------------------------------------图案6
        With Buttonstyle5
            .Name = "skin5"
            .Content = ""
            .Height = 60
            .Width = 100
            .BorderBrush = Brushes.White
            .Margin = New Thickness(20, 20, 0, 0)
            .Style = thumbnailStyle

            .Background = i
        End With
        '-----------------------------------------------------------------------------

        Dim skinTabs As New TabControl
        Dim backgroundTab As New TabItem
        Dim appearanceTab As New TabItem
        Dim grid1 As New Grid
        Dim gird2 As New Grid
        With skinTabs
            .Margin = New Thickness(0)
            .Background = Brushes.Transparent
            .HorizontalAlignment = Windows.HorizontalAlignment.Left
            .VerticalAlignment = Windows.VerticalAlignment.Top
            ' 380 matches Grid_main.Width, so the tab strip spans the full popup width and the
            ' thumbnail rows wrap within it.
            .Width = 380

            .Items.Add(backgroundTab)
            .Items.Add(appearanceTab)
        End With
        backgroundTab.Content = grid1
        backgroundTab.Header = "窗体背景"
        grid1.Children.Add(Style_Border)

        appearanceTab.Content = gird2
        appearanceTab.Header = "外观样式"
        gird2.Children.Add(style_Border1)


        '-------------------------------------------------------------------------------------标题选择
        Dim Label_Title1 As New Label
        ' The title-row buttons are the only ones in this popup that get a Name. Their handlers
        ' find them through the WithEvents fields, not by name.
        La_ButtonStyle1 = New Button
        La_ButonStyleDefault = New Button
        Dim NStyleLable_title As New WrapPanel
        With Label_Title1
            .Content = "录入标题样式"
            .Foreground = Brushes.White
            .Width = 100
            .Height = 30
            .Margin = New Thickness(10, 10, 0, 0)
        End With
        With La_ButtonStyle1
            .Name = "La_ButtonStyle1"
            .Margin = New Thickness(20, 10, 0, 0)
            ' In every row, the first button opens Window_System_Style for that control kind, and
            ' the second resets that kind to the default from the default style file.
            .Content = "设置..."
            .Width = 60
            .Height = 30
        End With
        With La_ButonStyleDefault
            .Name = "La_ButonStyleDefault"

            .Margin = New Thickness(20, 10, 0, 0)
            .Content = "默认值"
            .Width = 60
            .Height = 30
        End With

        ''----------------------------------------------------------------------------------按钮选择
        Dim text2 As New TextBlock
        Dim Label_Textbutton As New Label
        Tb_BuutonStyleDefault = New Button
        Tb_ButtonStyle = New Button
        Dim NStyleLable_Button As New WrapPanel
        With Label_Textbutton
            .Content = "按钮样式"
            .Foreground = Brushes.White
            .Width = 100
            .Height = 30
            .Margin = New Thickness(10, 10, 0, 0)
        End With
        With Tb_ButtonStyle
            .Content = "设置..."
            .Width = 60
            .Height = 30
            .Margin = New Thickness(20, 10, 0, 0)
        End With
        With Tb_BuutonStyleDefault
            .Content = "默认值"
            .Width = 60
            .Height = 30
            .Margin = New Thickness(20, 10, 0, 0)
        End With
        ''-------------------------------------------------------------------------------------单行文本
        Dim TextBox3 As New TextBox
        Dim Label_textbox As New Label
        Ed_TboxButton = New Button
        Ed_TboxButtonDefault = New Button
        Dim NStyleLable_textbox As New WrapPanel
        With Label_textbox
            .Content = "文本框样式"
            .Foreground = Brushes.White
            .Width = 100
            .Height = 30
            .Margin = New Thickness(10, 10, 0, 0)
        End With
        With Ed_TboxButton
            .Content = "设置..."
            .Width = 60
            .Height = 30
            .Margin = New Thickness(20, 10, 0, 0)
        End With
        With Ed_TboxButtonDefault
            .Content = "默认值"
            .Width = 60
            .Height = 30
            .Margin = New Thickness(20, 10, 0, 0)
        End With
        '---------------------------------------------------------------------------------------多行文本
        Dim Label_Listboy As New Label

        Dim NTextBox3 As New TextBox
        NEd_TboxButton = New Button
        NEd_TboxButtonDefault = New Button
        Dim NStyleLable_List As New WrapPanel
        With Label_Listboy
            .Content = "列表样式"
            .Foreground = Brushes.White
            .Width = 100
            .Height = 30
            .Margin = New Thickness(10, 10, 0, 0)
        End With
        With NEd_TboxButton
            .Content = "设置..."
            .Width = 60
            .Height = 30
            .Margin = New Thickness(20, 10, 0, 0)
        End With
        With NEd_TboxButtonDefault
            .Content = "默认值"
            .Width = 60
            .Height = 30
            .Margin = New Thickness(20, 10, 0, 0)
        End With
        ' Both list-row buttons start disabled, so their Click events cannot fire from this popup
        ' until something sets IsEnabled back to True.
        NEd_TboxButton.IsEnabled = False
        NEd_TboxButtonDefault.IsEnabled = False
        '------------------------------------------------------------------------------------选项卡
        Dim G_wrppnael As New WrapPanel
        With G_wrppnael
            .Margin = New Thickness(0)
        End With
        Dim NStyleLable_Tab As New WrapPanel
        Dim selectitem As New Label
        Tab_ButtonStyleDefault = New Button
        Tab_ButtonStyle = New Button
        With selectitem
            .Content = "选项卡样式"
            .Foreground = Brushes.White
            .Width = 100
            .Height = 30
            .Margin = New Thickness(10, 10, 0, 0)
        End With
        With Tab_ButtonStyle
            .Content = "设置..."
            .Width = 60
            .Height = 30
            .Margin = New Thickness(20, 10, 0, 0)
        End With
        With Tab_ButtonStyleDefault
            .Content = "默认值"
            .Width = 60
            .Height = 30
            .Margin = New Thickness(20, 10, 0, 0)
            ' Only the default button of the tab row is disabled here. Tab_ButtonStyle stays
            ' usable, but Tab_ButtonStyleDefault_Click cannot be reached through this popup as
            ' built.
            .IsEnabled = False
        End With

        ' Each row is 110 (label plus margin) + 80 + 80 = 270 wide. Two rows would need 540, more
        ' than the 380 width, so the WrapPanel puts every row on its own line, in this order.
        G_wrppnael.Children.Add(NStyleLable_title)

        G_wrppnael.Children.Add(NStyleLable_Button)
        G_wrppnael.Children.Add(NStyleLable_textbox)
        G_wrppnael.Children.Add(NStyleLable_List)
        G_wrppnael.Children.Add(NStyleLable_Tab)
        ' Each row is filled after it has been added to G_wrppnael. Adding children later is fine,
        ' because layout runs only once the popup is shown.
        NStyleLable_title.Children.Add(Label_Title1)
        NStyleLable_title.Children.Add(La_ButtonStyle1)
        NStyleLable_title.Children.Add(La_ButonStyleDefault)
        NStyleLable_Button.Children.Add(Label_Textbutton)
        NStyleLable_Button.Children.Add(Tb_ButtonStyle)
        NStyleLable_Button.Children.Add(Tb_BuutonStyleDefault)

        NStyleLable_textbox.Children.Add(Label_textbox)
        NStyleLable_textbox.Children.Add(Ed_TboxButton)
        NStyleLable_textbox.Children.Add(Ed_TboxButtonDefault)

        NStyleLable_List.Children.Add(Label_Listboy)
        NStyleLable_List.Children.Add(NEd_TboxButton)
        NStyleLable_List.Children.Add(NEd_TboxButtonDefault)

        NStyleLable_Tab.Children.Add(selectitem)
        NStyleLable_Tab.Children.Add(Tab_ButtonStyle)
        NStyleLable_Tab.Children.Add(Tab_ButtonStyleDefault)

        '----------------------------------------------------------------------------
        Grid_main.Children.Add(skinTabs)
        Dim GridBackgroudStyleImagage As New Grid
        ' The first tab nests Style_Border, then a Grid, then the skin1 WrapPanel, then the
        ' thumbnails. The border's Background shows behind the thumbnails.
        Style_Border.Child = GridBackgroudStyleImagage

        Dim gird4 As New Grid
        style_Border1.Child = gird4

        '-----------------------
        Dim skin1 As New WrapPanel
        With skin1
            .Margin = New Thickness(0)
        End With
        Dim skin2 As New WrapPanel
        With skin2
            .Margin = New Thickness(0, 150, 0, 0)
        End With
        GridBackgroudStyleImagage.Children.Add(skin1)

        gird4.Children.Add(G_wrppnael)
        '-------------------------------------------------------------------------------------------------add SkinList
        skin1.Children.Add(ButtonStyle)
        skin1.Children.Add(Buttonstyle1)
        skin1.Children.Add(Buttonstyle2)
        skin1.Children.Add(Buttonstyle3)
        skin1.Children.Add(Buttonstyle4)
        '-------------------------------------------------------------------------------------------------设置背景
        Style_BackGround()
        ' This is the same Grid_main already set as Child when the popup was created, so the
        ' content does not change.
        skinui.Child = Grid_main
        ' Opening the popup starts layout of everything built above. With StaysOpen False, the
        ' next click outside it closes it again.
        skinui.IsOpen = True
        ' ZT_Style is called after the popup is open and receives the instance stored in
        ' StyleValue at the top of this method.
        ZT_Style(StyleValue)
    End Sub
    '-------------------------------------------------------------------------------------------------系统帮助
    Private Sub Button_Help_Click(sender As Object, e As RoutedEventArgs) Handles Button_Help.Click
        ' The help popup is rebuilt from scratch on each click, in the same way as the style
        ' popup. Nothing is kept between openings.
        Dim Helpmeun As New Menu
        ' New items are created on every click; the WithEvents field rebinds Help_MenuItem1_Click
        ' to the current first item.
        Help_MenuItem1 = New MenuItem
        help_MenuItem2 = New MenuItem
        help_MenuItem3 = New MenuItem

        Dim help_MenuItem4 As New MenuItem
        ' All three visible items share font size 14 and width 100. The width is what makes them
        ' stack inside the 102-wide grid.
        With Help_MenuItem1

            .FontSize = 14
            .ToolTip = "报告录入统一技术问题"
            .Header = "技术类问题"
            .Width = 100
        End With
        With help_MenuItem2

            .FontSize = 14
            .ToolTip = "防雷业务平台应用问题"
            .Header = "业务平台问题"
            .Width = 100
        End With
        With help_MenuItem3

            .FontSize = 14
            .ToolTip = "业务平台反馈"
            .Header = "问题反馈"
            .Width = 100
        End With


        With Helpmeun
            .HorizontalAlignment = Windows.HorizontalAlignment.Left
            .VerticalAlignment = Windows.VerticalAlignment.Center
            ' Only these three items are added to the menu. Their order here is the order in which
            ' they appear from top to bottom.
            .Items.Add(Help_MenuItem1)
            .Items.Add(help_MenuItem2)
            .Items.Add(help_MenuItem3)
        End With

        Dim Help_Grid As New Grid
        With Help_Grid
            .HorizontalAlignment = Windows.HorizontalAlignment.Left
            ' Menu lays out its items in a horizontal WrapPanel by default. At 102 wide, each
            ' 100-wide item wraps onto its own line, giving a vertical list.
            .Width = 102
            .Height = 70
        End With
        ' This local skinui_Help hides the field of the same name, so the WithEvents field is
        ' never assigned by this method.
        Dim skinui_Help As New Primitives.Popup
        skinui_Help.Child = Help_Grid
        With skinui_Help
            .Margin = New Thickness(0)
            .PlacementTarget = Button_Help
            .PopupAnimation = PopupAnimation.None
            .StaysOpen = False
            .SnapsToDevicePixels = True
            .ClipToBounds = True
            .AllowsTransparency = True
            .Placement = PlacementMode.Left
            .VerticalOffset = 25
        End With
        ' The help popup nests Help_Grid, then Help_Border, then H_Gird, then the menu. The border
        ' sets only a zero margin, so it draws no line of its own.
        Help_Border = New Border
        With Help_Border
            .Margin = New Thickness(0)
        End With
        Dim H_Gird As New Grid
        Help_Border.Child = H_Gird
        Help_Grid.Children.Add(Help_Border)

        H_Gird.Children.Add(Helpmeun)


        ' With StaysOpen False, a click outside closes this popup. So does a click on a menu item
        ' that opens Window_Feedback and takes the focus away.
        skinui_Help.IsOpen = True
    End Sub

    Private Sub Help_MenuItem1_Click(sender As Object, e As RoutedEventArgs) Handles Help_MenuItem1.Click
        Try
            ' Opened with Show, not ShowDialog, so the main window stays usable. Any failure while
            ' creating it is shown in a box titled with the software name instead of reaching the
            ' caller.
            Dim help_Tech As New Window_Feedback
            ' A new feedback window is created on each click. Earlier ones stay open, because
            ' nothing keeps a reference to close them.
            help_Tech.Show()

        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''************************按钮设置事件************************************************
    Private Sub Button_Maximized_Click(sender As Object, e As RoutedEventArgs) Handles Button_Maximized.Click
        ' The check reads WindowState at click time. A window minimized from elsewhere falls into
        ' the Else branch and is maximized.
        If Me.main_window.WindowState = WindowState.Maximized Then
            Me.main_window.WindowState = WindowState.Normal
            Me.main_window.WindowStartupLocation = WindowStartupLocation.CenterScreen
            ' WorkArea excludes the taskbar, so capping MaxHeight keeps the window from extending
            ' under it.
            Me.main_window.MaxHeight = SystemParameters.WorkArea.Height
            ' The 2-unit frame is the visible difference from the maximized state, because both
            ' branches apply the same shadow effect.
            Me.main_window.BorderThickness = New Thickness(2)
            ' The string values are converted to Double at run time, which compiles only with
            ' Option Strict off. Color 255,255,255,255 is opaque white, and Direction 270 casts
            ' the shadow below the window.
            Me.main_window.Effect = New System.Windows.Media.Effects.DropShadowEffect() With {.BlurRadius = "6", .Color = Color.FromArgb(255, 255, 255, 255), .Direction = "270", .Opacity = "0.95", .ShadowDepth = "1"}
            Me.main_window.WindowStartupLocation = WindowStartupLocation.CenterScreen

        Else
            ' The branch maximizes first and then caps MaxHeight at the work-area height. The
            ' order within this handler matters only for the order of the property changes.
            Me.main_window.WindowState = WindowState.Maximized
            Me.main_window.MaxHeight = SystemParameters.WorkArea.Height
            ' No frame while maximized; restoring puts a frame back around the window.
            Me.main_window.BorderThickness = New Thickness(0)
            ' This shadow is identical to the one in the restore branch, so toggling swaps only
            ' the border thickness and the window state.
            Me.main_window.Effect = New System.Windows.Media.Effects.DropShadowEffect() With {.BlurRadius = "6", .Color = Color.FromArgb(255, 255, 255, 255), .Direction = "270", .Opacity = "0.95", .ShadowDepth = "1"}
        End If
    End Sub

    Private Sub Button_Minimized_Click(sender As Object, e As RoutedEventArgs) Handles Button_Minimized.Click
        ' Only the state changes here. BorderThickness and Effect keep whatever the last maximize
        ' or restore set.
        Me.main_window.WindowState = WindowState.Minimized
    End Sub

    Private Sub Border_Title_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles Border_title.MouseLeftButtonDown
        ' Double-click toggles only while the maximize button is visible, so a window that hides
        ' that button cannot be maximized this way either.
        If e.ClickCount = 2 And Button_Maximized.Visibility = Visibility.Visible Then
            If Me.main_window.WindowState = WindowState.Maximized Then
                Me.main_window.WindowState = WindowState.Normal
                ' This mirrors the restore branch of Button_Maximized_Click. If either toggle is
                ' changed, the other should be changed in the same way so that both give the same
                ' result.
                Me.main_window.MaxHeight = SystemParameters.WorkArea.Height
                Me.main_window.WindowStartupLocation = WindowStartupLocation.CenterScreen
                Me.main_window.BorderThickness = New Thickness(2)
                Me.main_window.Effect = New System.Windows.Media.Effects.DropShadowEffect() With {.BlurRadius = "6", .Color = Color.FromArgb(255, 255, 255, 255), .Direction = "270", .Opacity = "0.95", .ShadowDepth = "1"}

            Else
                Me.main_window.WindowState = WindowState.Maximized
                Me.main_window.MaxHeight = SystemParameters.WorkArea.Height
                ' This mirrors the maximize branch of Button_Maximized_Click: no frame, the same
                ' shadow, and MaxHeight capped at the work area.
                Me.main_window.BorderThickness = New Thickness(0)
                Me.main_window.Effect = New System.Windows.Media.Effects.DropShadowEffect() With {.BlurRadius = "6", .Color = Color.FromArgb(255, 255, 255, 255), .Direction = "270", .Opacity = "0.95", .ShadowDepth = "1"}
            End If
        End If
    End Sub
    ''母体窗体移动

    Private Sub Window_Main_SizeChanged(sender As Object, e As SizeChangedEventArgs) Handles main_window.SizeChanged

        Try
        Catch ex As Exception
            GridDesktop.Width = 1020
        End Try

    End Sub
    '桌面窗体移动
    Private Sub WindowsMain_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles main_window.MouseDown
        ' Because WithEvents is set on main_window, a mouse press that bubbles up from any child
        ' lets the user drag the window, unless a child marks the event handled.
        Try
            ' DragMove throws InvalidOperationException unless the left button is down. MouseDown
            ' also fires for right and middle clicks, and the empty Catch swallows that case.
            main_window.DragMove()
        Catch ex As Exception

        End Try
    End Sub

    ''************************************皮肤显示**********

    Private Sub ButtonStyle_Click(sender As Object, e As RoutedEventArgs) Handles ButtonStyle.Click
        ' The sender is not used. The theme is chosen by the Name given to this field's current
        ' button when the popup was built.
        ChangeSkin(ButtonStyle.Name)
    End Sub

    Private Sub ButtonStyle1_Click(sender As Object, e As RoutedEventArgs) Handles Buttonstyle1.Click
        ChangeSkin(Buttonstyle1.Name)
    End Sub

    Private Sub ButtonStyle2_Click(sender As Object, e As RoutedEventArgs) Handles Buttonstyle2.Click
        ChangeSkin(Buttonstyle2.Name)
    End Sub

    Private Sub ButtonStyle3_Click(sender As Object, e As RoutedEventArgs) Handles Buttonstyle3.Click
        ChangeSkin(Buttonstyle3.Name)
    End Sub

    Private Sub ButtonStyle4_Click(sender As Object, e As RoutedEventArgs) Handles Buttonstyle4.Click
        ' Each thumbnail handler differs only in the field it reads. Buttonstyle4 carries "skin4",
        ' the last Case in ChangeSkin.
        ChangeSkin(Buttonstyle4.Name)
    End Sub


    ''' <summary>
    ''' The title-row Set button, like the other Set buttons, edits nothing itself. The dialog is
    ''' expected to read StyleNumber and do the work.
    ''' </summary>
    Private Sub La_ButtonStyle1_Click(sender As Object, e As RoutedEventArgs) Handles La_ButtonStyle1.Click

        ' StyleNumber is set before the dialog is created. Each row uses its own number: 4 for the
        ' title row, 2 for buttons, 3 for text boxes, 1 for tabs. ShowDialog blocks until the
        ' dialog closes.
        StyleNumber = "4"
        ' The local is named like its type and is typed by inference from New, so within this
        ' method the name refers to the dialog instance.
        Dim Window_System_Style = New Window_System_Style
        Window_System_Style.ShowDialog()
    End Sub

    Private Sub La_ButonStyleDefault_Click(sender As Object, e As RoutedEventArgs) Handles La_ButonStyleDefault.Click
        Try
            ' Node stays Nothing when the default file has no Style keyed {x:Type Label} with
            ' children. That Nothing is then written into the Foreground setter of the target
            ' file.
            Dim Node As String = Nothing
            Dim xmlDoc As New XmlDocument
            ' "set.xml" is a relative path, resolved against the process current directory. The
            ' style file below is located through ApplicationBase instead.
            xmlDoc.Load("set.xml")
            ' SelectSingleNode returns Nothing when the root is not MemoryRecord. The resulting
            ' NullReferenceException lands in the Catch and is shown to the user.
            Dim MyNode As XmlNodeList = xmlDoc.SelectSingleNode("MemoryRecord").ChildNodes
            For Each listner As XmlNode In MyNode

                If listner.Name = "FontStyle" Then

                    ' Each reset writes its own fixed value. For example, FontStyle and
                    ' TextBoxStyle get "1", and ButtonStyle and TabControlStyle get "0".
                    listner.InnerText = "1"
                    ' Saved once per matching element. If set.xml has no FontStyle element,
                    ' nothing is written and no element is added.
                    xmlDoc.Save("set.xml")
                End If
            Next
            '----------------------------------------------------------------------
            Dim workDoc As XmlDocument
            workDoc = New XmlDocument
            ' The path is built by plain concatenation, so ApplicationBase must end with a
            ' directory separator for the file name to join correctly.
            workDoc.Load(System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "resources\FontStyle\Default\Default1.xaml")

            Dim workNSMgr As XmlNamespaceManager = New XmlNamespaceManager(workDoc.NameTable)
            workNSMgr.AddNamespace("x", "http://schemas.micorsoft.com/winfx/2006/xaml")
            workNSMgr.AddNamespace("sys", "clr-namespace:System;assembly=mscorlib")
            ' Only direct children of the root element are scanned. A Style nested deeper, for
            ' example inside a merged dictionary, is not found.
            Dim MyNode_Style As XmlNodeList = workDoc.DocumentElement.ChildNodes
            For Each listner As XmlNode In MyNode_Style
                Dim _Name = listner.Name
                If _Name = "Style" Then
                    ' The attribute is looked up by its qualified name, so this matches only when
                    ' the file spells the prefix as "x".
                    If listner.Attributes("x:Key") IsNot Nothing Then
                        Dim X_Key As String = listner.Attributes("x:Key").Value.ToString
                        ' The key is compared as a literal string, so "{x:Type Label}" must appear
                        ' in the file with exactly this spelling and spacing.
                        If X_Key = "{x:Type Label}" Then
                            Dim Value_Group As String = listner.InnerXml.ToString
                            Dim setter = listner.ChildNodes
                            For Each x As XmlNode In setter
                                ' Node ends up holding the Value of the last setter only. A
                                ' comment node, or a child without a Value attribute, throws here,
                                ' and the Catch reports it.
                                X_Key = x.Attributes("Value").Value.ToString
                                Node = x.Attributes("Value").Value
                            Next
                        End If
                    End If
                End If
            Next
            '-----------------------------------------------------------------------------------
            Dim workDoc2 As XmlDocument
            workDoc2 = New XmlDocument
            ' Label_FilePath names the file that is actually edited. Only its Label style's
            ' Foreground setter changes, and the rest of the file is written back as loaded.
            workDoc2.Load(Label_FilePath)
            Dim workNSMgr2 As XmlNamespaceManager = New XmlNamespaceManager(workDoc2.NameTable)
            workNSMgr2.AddNamespace("x", "http://schemas.micorsoft.com/winfx/2006/xaml")
            workNSMgr2.AddNamespace("sys", "clr-namespace:System;assembly=mscorlib")

            Dim MyNode_Style2 As XmlNodeList = workDoc2.DocumentElement.ChildNodes
            For Each listner As XmlNode In MyNode_Style2
                Dim _Name = listner.Name
                If _Name = "Style" Then
                    If listner.Attributes("x:Key") IsNot Nothing Then
                        Dim X_Key As String = listner.Attributes("x:Key").Value.ToString
                        If X_Key = "{x:Type Label}" Then
                            Dim setter = listner.ChildNodes
                            For Each x As XmlNode In setter
                                ' Every child of the Label style must have a Property attribute. A
                                ' comment or a child without one throws here, after set.xml has
                                ' already been saved.
                                If x.Attributes("Property").Value = "Foreground" Then
                                    X_Key = x.Attributes("Value").Value.ToString
                                    x.Attributes("Value").Value = Node
                                End If
                            Next
                            ' The save happens inside the scan, once per Label style found. Two
                            ' matching styles mean two saves, and both get the same Node value.
                            workDoc2.Save(Label_FilePath)
                        End If
                    End If
                End If
            Next
            ' Re-applies styles through the instance saved in StyleValue. The message asks the
            ' user to reopen the current page before the change shows.
            ZT_Style(StyleValue)
            ' The message is shown only when every step above succeeds. Any exception skips it and
            ' shows the error box instead.
            MsgBox("设置成功！请重新进行当前页面", MsgBoxStyle.Information, "提示！")
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub Tb_ButtonStyle_Click(sender As Object, e As RoutedEventArgs) Handles Tb_ButtonStyle.Click

        ' "2" routes the dialog to button styles, in the same way as "4" for titles. The value is
        ' a string, not a number.
        StyleNumber = "2"
        Dim Window_System_Style = New Window_System_Style
        Window_System_Style.ShowDialog()
    End Sub

    Private Sub Tb_BuutonStyleDefault_Click(sender As Object, e As RoutedEventArgs) Handles Tb_BuutonStyleDefault.Click
        Try
            Dim Node As String = Nothing
            Dim xmlDoc As New XmlDocument
            ' The button reset follows the same three steps as the title reset: update set.xml,
            ' read a default value, write it into the target file. Only the element name, the key
            ' and the file differ.
            xmlDoc.Load("set.xml")
            Dim MyNode As XmlNodeList = xmlDoc.SelectSingleNode("MemoryRecord").ChildNodes
            For Each listner As XmlNode In MyNode

                If listner.Name = "ButtonStyle" Then

                    listner.InnerText = "0"
                    xmlDoc.Save("set.xml")
                End If
            Next
            '----------------------------------------------------------------------
            Dim workDoc As XmlDocument
            workDoc = New XmlDocument
            workDoc.Load(System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "resources\FontStyle\Default\Default1.xaml")

            Dim workNSMgr As XmlNamespaceManager = New XmlNamespaceManager(workDoc.NameTable)
            workNSMgr.AddNamespace("x", "http://schemas.micorsoft.com/winfx/2006/xaml")
            workNSMgr.AddNamespace("sys", "clr-namespace:System;assembly=mscorlib")
            Dim MyNode_Style As XmlNodeList = workDoc.DocumentElement.ChildNodes
            For Each listner As XmlNode In MyNode_Style
                Dim _Name = listner.Name
                If _Name = "Style" Then
                    If listner.Attributes("x:Key") IsNot Nothing Then
                        Dim X_Key As String = listner.Attributes("x:Key").Value.ToString
                        If X_Key = "{x:Type Button}" Then
                            Dim Value_Group As String = listner.InnerXml.ToString
                            Dim setter = listner.ChildNodes
                            For Each x As XmlNode In setter
                                ' As in the title reset, Node ends up holding the Value of the
                                ' last setter of the default Button style, whatever property that
                                ' setter targets.
                                X_Key = x.Attributes("Value").Value.ToString
                                Node = x.Attributes("Value").Value
                            Next
                        End If
                    End If
                End If
            Next
            '----------------------------------------------------------------------
            Dim workDoc2 As XmlDocument
            workDoc2 = New XmlDocument
            ' Button_FilePath is the file edited here. Its Button style's Foreground receives the
            ' value read above.
            workDoc2.Load(Button_FilePath)
            Dim workNSMgr2 As XmlNamespaceManager = New XmlNamespaceManager(workDoc2.NameTable)
            workNSMgr2.AddNamespace("x", "http://schemas.micorsoft.com/winfx/2006/xaml")
            workNSMgr2.AddNamespace("sys", "clr-namespace:System;assembly=mscorlib")
            Dim MyNode_Style2 As XmlNodeList = workDoc2.DocumentElement.ChildNodes
            For Each listner As XmlNode In MyNode_Style2
                Dim _Name = listner.Name
                If _Name = "Style" Then
                    If listner.Attributes("x:Key") IsNot Nothing Then
                        Dim X_Key As String = listner.Attributes("x:Key").Value.ToString
                        If X_Key = "{x:Type Button}" Then
                            Dim Value_Group = listner.InnerXml.ToString
                            Dim setter = listner.ChildNodes
                            For Each x As XmlNode In setter
                                ' Reading Property throws for a child that has no such attribute,
                                ' and the Catch then reports it. Nodes before it in the loop may
                                ' already be changed in memory, but they are not saved.
                                X_Key = x.Attributes("Property").Value.ToString

                                ' Only the Foreground setter of the Button style receives the
                                ' default value; the other setters keep theirs.
                                If X_Key = "Foreground" Then

                                    x.Attributes("Value").Value = Node
                                End If
                            Next
                            workDoc2.Save(Button_FilePath)
                        End If
                    End If
                End If
            Next
            ZT_Style(StyleValue)
            MsgBox("设置成功！请重新进行当前页面", MsgBoxStyle.Information, "提示！")
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub Ed_TboxButton_Click(sender As Object, e As RoutedEventArgs) Handles Ed_TboxButton.Click

        ' "3" routes the dialog to text box styles.
        StyleNumber = "3"
        Dim Window_System_Style = New Window_System_Style
        Window_System_Style.ShowDialog()
    End Sub

    Private Sub Ed_TboxButtonDefault_Click(sender As Object, e As RoutedEventArgs) Handles Ed_TboxButtonDefault.Click
        Try
            Dim Node As String = Nothing
            Dim xmlDoc As New XmlDocument
            ' This is the text box reset: it sets TextBoxStyle to "1", reads the default {x:Type
            ' TextBox} style and writes its last setter value into Text_FilePath.
            xmlDoc.Load("set.xml")
            Dim MyNode As XmlNodeList = xmlDoc.SelectSingleNode("MemoryRecord").ChildNodes
            For Each listner As XmlNode In MyNode

                If listner.Name = "TextBoxStyle" Then

                    listner.InnerText = "1"
                    xmlDoc.Save("set.xml")
                End If
            Next
            '----------------------------------------------------------------------
            Dim workDoc As XmlDocument
            workDoc = New XmlDocument
            workDoc.Load(System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "resources\FontStyle\Default\Default1.xaml")
            Dim workNSMgr As XmlNamespaceManager = New XmlNamespaceManager(workDoc.NameTable)
            workNSMgr.AddNamespace("x", "http://schemas.micorsoft.com/winfx/2006/xaml")
            workNSMgr.AddNamespace("sys", "clr-namespace:System;assembly=mscorlib")
            Dim MyNode_Style As XmlNodeList = workDoc.DocumentElement.ChildNodes
            For Each listner As XmlNode In MyNode_Style
                Dim _Name = listner.Name
                If _Name = "Style" Then
                    If listner.Attributes("x:Key") IsNot Nothing Then
                        Dim X_Key As String = listner.Attributes("x:Key").Value.ToString
                        If X_Key = "{x:Type TextBox}" Then
                            Dim Value_Group = listner.InnerXml.ToString
                            Dim setter = listner.ChildNodes
                            For Each x As XmlNode In setter
                                ' Node ends up holding the Value of the last setter in the default
                                ' TextBox style, as in the other resets.
                                X_Key = x.Attributes("Value").Value.ToString
                                Node = x.Attributes("Value").Value
                            Next
                        End If
                    End If
                End If
            Next
            '----------------------------------------------------------------------
            Dim workDoc2 As XmlDocument
            workDoc2 = New XmlDocument
            ' Text_FilePath is the file edited here. The loop below changes only the Foreground
            ' setter of its TextBox style.
            workDoc2.Load(Text_FilePath)
            Dim workNSMgr2 As XmlNamespaceManager = New XmlNamespaceManager(workDoc2.NameTable)
            workNSMgr2.AddNamespace("x", "http://schemas.micorsoft.com/winfx/2006/xaml")
            workNSMgr2.AddNamespace("sys", "clr-namespace:System;assembly=mscorlib")
            Dim MyNode_Style2 As XmlNodeList = workDoc2.DocumentElement.ChildNodes
            For Each listner As XmlNode In MyNode_Style2
                Dim _Name = listner.Name
                If _Name = "Style" Then
                    If listner.Attributes("x:Key") IsNot Nothing Then
                        Dim X_Key As String = listner.Attributes("x:Key").Value.ToString
                        If X_Key = "{x:Type TextBox}" Then
                            Dim setter = listner.ChildNodes
                            For Each x As XmlNode In setter
                                ' As with buttons, only the Foreground setter of the TextBox style
                                ' is replaced.
                                If x.Attributes("Property").Value = "Foreground" Then
                                    X_Key = x.Attributes("Value").Value.ToString
                                    x.Attributes("Value").Value = Node
                                End If
                            Next
                            ' The file is saved once per matching TextBox style, inside the scan.
                            workDoc2.Save(Text_FilePath)
                        End If
                    End If
                End If
            Next
            ZT_Style(StyleValue)
            MsgBox("设置成功！请重新进行当前页面", MsgBoxStyle.Information, "提示！")
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub Tab_ButtonStyle_Click(sender As Object, e As RoutedEventArgs) Handles Tab_ButtonStyle.Click

        ' "1" routes the dialog to tab styles.
        StyleNumber = "1"
        Dim Window_System_Style = New Window_System_Style
        Window_System_Style.ShowDialog()

    End Sub

    Private Sub Tab_ButtonStyleDefault_Click(sender As Object, e As RoutedEventArgs) Handles Tab_ButtonStyleDefault.Click
        Try
            Dim Node As String = Nothing
            Dim xmlDoc As New XmlDocument
            ' The tab reset sets TabControlStyle to "0", then copies the Color of the default
            ' ForegroundBrush into Tab_FilePath.
            xmlDoc.Load("set.xml")
            Dim MyNode As XmlNodeList = xmlDoc.SelectSingleNode("MemoryRecord").ChildNodes
            For Each listner As XmlNode In MyNode

                If listner.Name = "TabControlStyle" Then

                    listner.InnerText = "0"
                    xmlDoc.Save("set.xml")
                End If
            Next
            '----------------------------------------------------------------------
            Dim workDoc As XmlDocument
            workDoc = New XmlDocument
            workDoc.Load(System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "resources\FontStyle\Default\Default1.xaml")
            Dim workNSMgr As XmlNamespaceManager = New XmlNamespaceManager(workDoc.NameTable)
            workNSMgr.AddNamespace("x", "http://schemas.micorsoft.com/winfx/2006/xaml")
            workNSMgr.AddNamespace("sys", "clr-namespace:System;assembly=mscorlib")
            Dim MyNode_Style As XmlNodeList = workDoc.DocumentElement.ChildNodes
            For Each listner As XmlNode In MyNode_Style
                Dim _Name = listner.Name
                ' Unlike the other resets, the tab default comes from a brush resource, not a
                ' Style: the Color attribute of the SolidColorBrush keyed ForegroundBrush.
                If _Name = "SolidColorBrush" Then
                    If listner.Attributes("x:Key") IsNot Nothing Then
                        Dim X_Key As String = listner.Attributes("x:Key").Value.ToString
                        If X_Key = "ForegroundBrush" Then
                            Dim Value_Group = listner.InnerXml.ToString
                            Dim setter = listner.ChildNodes
                            ' A SolidColorBrush keyed ForegroundBrush with no Color attribute
                            ' throws here. If several match, Node keeps the Color of the last one.
                            X_Key = listner.Attributes("Color").Value.ToString
                            Node = listner.Attributes("Color").Value

                        End If
                    End If
                End If
            Next
            '-----------------------------------------------------------------
            Dim workDoc2 As XmlDocument
            workDoc2 = New XmlDocument
            workDoc2.Load(Tab_FilePath)
            Dim workNSMgr2 As XmlNamespaceManager = New XmlNamespaceManager(workDoc2.NameTable)
            workNSMgr2.AddNamespace("x", "http://schemas.micorsoft.com/winfx/2006/xaml")
            workNSMgr2.AddNamespace("sys", "clr-namespace:System;assembly=mscorlib")
            Dim MyNode_Style2 As XmlNodeList = workDoc2.DocumentElement.ChildNodes
            For Each listner As XmlNode In MyNode_Style2
                Dim _Name = listner.Name
                If _Name = "SolidColorBrush" Then
                    If listner.Attributes("x:Key") IsNot Nothing Then
                        Dim X_Key As String = listner.Attributes("x:Key").Value.ToString
                        If X_Key = "ForegroundBrush" Then
                            Dim Value_Group = listner.ChildNodes
                            X_Key = listner.Attributes("Color").Value.ToString
                            ' If the default file had no matching brush, Node is still Nothing
                            ' when it is assigned here.
                            listner.Attributes("Color").Value = Node
                            ' Saved as soon as a matching brush is changed, once per match.
                            workDoc2.Save(Tab_FilePath)
                        End If
                    End If
                End If
            Next
            Node = ""
            ZT_Style(StyleValue)

            MsgBox("设置成功！请重新进行当前页面", MsgBoxStyle.Information, "提示！")
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' StyleNumber is left as it is, so the dialog receives whatever value was set by the last Set
    ''' button clicked.
    ''' </summary>
    Private Sub NEd_TboxButton_Click(sender As Object, e As RoutedEventArgs) Handles NEd_TboxButton.Click

        Dim Window_System_Style = New Window_System_Style
        Window_System_Style.ShowDialog()
    End Sub
    ''换肤*******************************************************
    Private Sub ChangeSkin(ByVal B_StyleList As String)
        ' One brush is shared by the desktop rectangle and both popup borders, so all three always
        ' show the same image after a click.
        Dim mybrush As New ImageBrush
        ' A name with no Case leaves the brush without an image, and the code below still applies
        ' that empty brush to the desktop rectangle and both borders.
        Select Case B_StyleList
            ' Worked example: "skin2" loads the third image file, writes Theme "2" to set.xml and
            ' collapses both canvases. "defaultn" loads the first file, writes "0" and shows them.
            Case "defaultn"
                mybrush.ImageSource = bitmap_test.returnbitmap("Images/back_image/桌面背景1.dat")
                Dim doc As New XmlDocument
                ' Each Case loads and saves set.xml on its own. If set.xml has no Theme element,
                ' the image still changes but nothing is saved, so the next popup falls back to
                ' the stored value.
                doc.Load("set.xml")
                Dim MyNode As XmlNodeList = doc.SelectSingleNode("MemoryRecord").ChildNodes
                For Each listner As XmlNode In MyNode
                    If listner.Name = "Theme" Then
                        listner.InnerText = "0"
                        ' The save runs once for each Theme element found. The image shown and the
                        ' value saved use the same index, and Style_BackGround relies on that when
                        ' it maps Theme back to a file.
                        doc.Save("set.xml")
                    End If
                Next
                ' WINMAIN may be Nothing, so it is checked before its canvases are touched. Themes
                ' 0 and 1 show them; themes 2 to 4 collapse them.
                If Not IsNothing(Window_Main.WINMAIN) Then
                    Window_Main.WINMAIN.Canvas_msg.Visibility = Visibility.Visible
                    Window_Main.WINMAIN.Canvas_msg_X.Visibility = Visibility.Visible
                End If
            Case "skin1"
                ' The file for each theme number must match the one in Style_BackGround's Select
                ' Case and in its thumbnail assignments. A new theme needs all three places
                ' updated together.
                mybrush.ImageSource = bitmap_test.returnbitmap("Images/back_image/桌面背景2.dat")
                Dim doc As New XmlDocument
                doc.Load("set.xml")
                Dim MyNode As XmlNodeList = doc.SelectSingleNode("MemoryRecord").ChildNodes
                For Each listner As XmlNode In MyNode
                    If listner.Name = "Theme" Then
                        listner.InnerText = "1"
                        doc.Save("set.xml")
                    End If
                Next
                If Not IsNothing(Window_Main.WINMAIN) Then
                    Window_Main.WINMAIN.Canvas_msg.Visibility = Visibility.Visible
                    Window_Main.WINMAIN.Canvas_msg_X.Visibility = Visibility.Visible
                End If

            Case "skin2"
                mybrush.ImageSource = bitmap_test.returnbitmap("Images/back_image/桌面背景3.dat")
                Dim doc As New XmlDocument
                doc.Load("set.xml")
                Dim MyNode As XmlNodeList = doc.SelectSingleNode("MemoryRecord").ChildNodes
                For Each listner As XmlNode In MyNode
                    If listner.Name = "Theme" Then
                        listner.InnerText = "2"
                        doc.Save("set.xml")
                    End If
                Next
                If Not IsNothing(Window_Main.WINMAIN) Then
                    Window_Main.WINMAIN.Canvas_msg.Visibility = Visibility.Collapsed
                    Window_Main.WINMAIN.Canvas_msg_X.Visibility = Visibility.Collapsed
                End If

            Case "skin3"
                mybrush.ImageSource = bitmap_test.returnbitmap("Images/back_image/桌面背景4.dat")
                Dim doc As New XmlDocument
                doc.Load("set.xml")
                Dim MyNode As XmlNodeList = doc.SelectSingleNode("MemoryRecord").ChildNodes
                For Each listner As XmlNode In MyNode
                    If listner.Name = "Theme" Then
                        listner.InnerText = "3"
                        doc.Save("set.xml")
                    End If
                Next
                If Not IsNothing(Window_Main.WINMAIN) Then
                    Window_Main.WINMAIN.Canvas_msg.Visibility = Visibility.Collapsed
                    Window_Main.WINMAIN.Canvas_msg_X.Visibility = Visibility.Collapsed
                End If
            Case "skin4"
                mybrush.ImageSource = bitmap_test.returnbitmap("Images/back_image/桌面背景5.dat")
                Dim doc As New XmlDocument
                doc.Load("set.xml")
                Dim MyNode As XmlNodeList = doc.SelectSingleNode("MemoryRecord").ChildNodes
                For Each listner As XmlNode In MyNode
                    If listner.Name = "Theme" Then
                        listner.InnerText = "4"
                        doc.Save("set.xml")
                    End If
                Next
                If Not IsNothing(Window_Main.WINMAIN) Then
                    Window_Main.WINMAIN.Canvas_msg.Visibility = Visibility.Collapsed
                    Window_Main.WINMAIN.Canvas_msg_X.Visibility = Visibility.Collapsed
                End If
        End Select
        ' UniformToFill keeps the image's aspect ratio and covers the whole area, cropping
        ' whatever extends past it.
        mybrush.Stretch = Stretch.UniformToFill

        Rectangle_Image1.Fill = mybrush
        ' This sets the Stretch of the Rectangle shape itself, which is separate from the brush's
        ' own Stretch set above.
        Rectangle_Image1.Stretch = Stretch.UniformToFill

        ' Style_Border and style_Border1 are first created in Button_Style_Click. Called before
        ' that, these lines throw NullReferenceException.
        Style_Border.Background = mybrush
        style_Border1.Background = mybrush
    End Sub

    '*************************************************************************背景设置 >风格背景
    Private Sub Style_BackGround()
        Dim doc As New XmlDocument
        ' There is no Try here, so a missing set.xml or root throws back into Button_Style_Click.
        doc.Load("set.xml")
        ' The root element must be MemoryRecord. Otherwise SelectSingleNode gives Nothing and
        ' reading ChildNodes throws back into the popup builder.
        Dim MyNode As XmlNodeList = doc.SelectSingleNode("MemoryRecord").ChildNodes
        Dim bitmap_int As String = ""
        ' If Theme appears more than once, the last one wins. If it is missing, bitmap_int stays
        ' empty.
        For Each listner As XmlNode In MyNode
            If listner.Name = "Theme" Then
                bitmap_int = listner.InnerText
            End If
        Next
        ' Any value other than "0" to "4" is passed to returnbitmap unchanged.
        Select Case bitmap_int
            ' Worked example: a Theme of "3" maps to the fourth image file. That is the same file
            ' ChangeSkin loads for "skin3", which is also what writes "3".
            Case "0"
                bitmap_int = "Images/back_image/桌面背景1.dat"
            Case "1"
                bitmap_int = "Images/back_image/桌面背景2.dat"
            Case "2"
                bitmap_int = "Images/back_image/桌面背景3.dat"
            Case "3"
                bitmap_int = "Images/back_image/桌面背景4.dat"
            Case "4"
                bitmap_int = "Images/back_image/桌面背景5.dat"
        End Select
        Dim pbrush As New ImageBrush
        ' bitmap_int is passed on even when no Case matched. In that case it still holds the raw
        ' Theme text, or an empty string when Theme was missing.
        pbrush.ImageSource = bitmap_test.returnbitmap(bitmap_int)
        pbrush.Stretch = Stretch.UniformToFill
        ' Both borders share one brush, as in ChangeSkin, so the two tabs always show the same
        ' background.
        Style_Border.Background = pbrush
        style_Border1.Background = pbrush

        Dim Bitmain As New ImageBrush

        ' The previews use the same file order as the theme numbers: ButtonStyle shows theme 0 and
        ' Buttonstyle4 shows theme 4. Each thumbnail therefore previews the theme its Name selects
        ' in ChangeSkin.
        Bitmain.ImageSource = bitmap_test.returnbitmap("Images/back_image/桌面背景1.dat")
        Bitmain.Stretch = Stretch.UniformToFill
        ButtonStyle.Background = Bitmain

        Dim Bitmain2 As New ImageBrush
        Bitmain2.ImageSource = bitmap_test.returnbitmap("Images/back_image/桌面背景2.dat")
        Bitmain2.Stretch = Stretch.UniformToFill
        Buttonstyle1.Background = Bitmain2

        Dim Bitmain4 As New ImageBrush
        Bitmain4.ImageSource = bitmap_test.returnbitmap("Images/back_image/桌面背景3.dat")
        Bitmain4.Stretch = Stretch.UniformToFill
        Buttonstyle2.Background = Bitmain4

        Dim Bitmain5 As New ImageBrush
        Bitmain5.ImageSource = bitmap_test.returnbitmap("Images/back_image/桌面背景4.dat")
        Bitmain5.Stretch = Stretch.UniformToFill
        Buttonstyle3.Background = Bitmain5

        Dim Bitmain6 As New ImageBrush
        Bitmain6.ImageSource = bitmap_test.returnbitmap("Images/back_image/桌面背景5.dat")
        Bitmain6.Stretch = Stretch.UniformToFill
        ' Each preview brush is new on every opening, because the thumbnails themselves are
        ' recreated each time the popup is built.
        Buttonstyle4.Background = Bitmain6
    End Sub

End Class
