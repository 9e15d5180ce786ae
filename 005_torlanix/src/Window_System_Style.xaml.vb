' Lets the user restyle the application's controls by editing files on disk and then calling
' MainModule.ZT_Style to reapply them. On load the window stores itself in the shared
' MainModule.StyleValue, and every ZT_Style call in this class is passed that value. StyleNumber
' picks which one of six control panels is visible. The scheme buttons re-enable a panel's color
' buttons, and the TabControl ones also write a scheme number into set.xml. The color handlers
' turn a WinForms ColorDialog choice into a WPF brush string, update a flag under the MemoryRecord
' root of set.xml, and only then edit setters or brushes in a XAML resource dictionary whose path
' comes from a per-control field.
Imports MapInfo
Imports System.Data.OleDb
Imports System.Xml
Imports Microsoft.Win32
Imports C1.WPF.DataGrid
Imports C1.WPF
Imports MapInfo.Data
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows
Imports System.Windows.Forms

''' <summary>
''' Appearance settings window. Each Font/Color handler follows the same pattern: ask for a color,
''' write a scheme flag into set.xml, write the color into one style resource file, then call
''' ZT_Style. Cancelling the color dialog changes nothing.
''' </summary>
Public Class Window_System_Style


    ''' <summary>
    ''' Runs when the window is shown: title bar first, then the style refresh, then the choice of
    ''' which control panel to show and which buttons to lock.
    ''' </summary>
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Builds the custom title bar; the caption reads as appearance style settings, and the
        ' other arguments are passed through to MainModule as they stand.
        MainModule.CreateWindowTitleBar1(Me, Grid_Main, Grid_Name, Nothing, "外观样式设置", 0, 2, bg_Img, Rectangle_Root, 0, 35, "", Nothing, "0")
        ' Must come before ZT_Style, because ZT_Style is handed MainModule.StyleValue rather than
        ' Me; swapped, it would receive whatever window was stored before, or Nothing.
        MainModule.StyleValue = Me
        MainModule.ZT_Style(MainModule.StyleValue)
        '根据文件判断默认显示方式
        Select Case StyleNumber
            ' StyleNumber is matched as text, so "1" to "6" each show exactly one of the six
            ' panels and hide the other five. Any other value leaves every panel as the XAML set
            ' it and focuses nothing. Case "1" shows the TabControl panel.
            Case "1"
                Tab_Style.Visibility = Windows.Visibility.Visible
                But_Style.Visibility = Windows.Visibility.Hidden
                Te_Style.Visibility = Windows.Visibility.Hidden
                La_Style.Visibility = Windows.Visibility.Hidden
                DG_Style.Visibility = Windows.Visibility.Hidden
                Teb_Style.Visibility = Windows.Visibility.Hidden
                Tab_Style.Focus()
                ' The TabControl font and color buttons start locked and are unlocked by any of
                ' the three TabControl scheme buttons, so a scheme is picked before a color.
                Button_TabFontStyle.IsEnabled = False
                Button_TabColorStyle.IsEnabled = False
            ' Case "2" shows the Button panel.
            Case "2"
                Tab_Style.Visibility = Windows.Visibility.Hidden
                But_Style.Visibility = Windows.Visibility.Visible
                Te_Style.Visibility = Windows.Visibility.Hidden
                La_Style.Visibility = Windows.Visibility.Hidden
                DG_Style.Visibility = Windows.Visibility.Hidden
                Teb_Style.Visibility = Windows.Visibility.Hidden
                But_Style.Focus()
                ' Unlocked again by Button_TBProGramme1; the second scheme button is hidden here,
                ' so the first is the one left to click.
                Button_TbColorStyle.IsEnabled = False
                Button_TbFontStyle.IsEnabled = False
                Button_TBProGramme2.Visibility = Windows.Visibility.Hidden
            ' Case "3" shows the TextBox panel, again with its color buttons locked and its second
            ' scheme button hidden.
            Case "3"
                Tab_Style.Visibility = Windows.Visibility.Hidden
                But_Style.Visibility = Windows.Visibility.Hidden
                Te_Style.Visibility = Windows.Visibility.Visible
                La_Style.Visibility = Windows.Visibility.Hidden
                DG_Style.Visibility = Windows.Visibility.Hidden
                Teb_Style.Visibility = Windows.Visibility.Hidden
                Te_Style.Focus()
                Button_TeFontStyle.IsEnabled = False
                Button_TeColorStyle.IsEnabled = False
                Button_TeProGramme2.Visibility = Windows.Visibility.Hidden
            ' Case "4" shows the Label panel.
            Case "4"
                Tab_Style.Visibility = Windows.Visibility.Hidden
                But_Style.Visibility = Windows.Visibility.Hidden
                Te_Style.Visibility = Windows.Visibility.Hidden
                La_Style.Visibility = Windows.Visibility.Visible
                DG_Style.Visibility = Windows.Visibility.Hidden
                Teb_Style.Visibility = Windows.Visibility.Hidden
                La_Style.Focus()
                ' Either Label scheme handler unlocks these two buttons, but the second scheme
                ' button is hidden here, so only the first is clickable.
                Button_LabelColor.IsEnabled = False
                Button_LabelFontColor.IsEnabled = False
                Button_LaProGramme2.Visibility = Windows.Visibility.Hidden
            ' Case "5" shows the DataGrid panel with its color buttons locked.
            Case "5"
                Tab_Style.Visibility = Windows.Visibility.Hidden
                But_Style.Visibility = Windows.Visibility.Hidden
                Te_Style.Visibility = Windows.Visibility.Hidden
                La_Style.Visibility = Windows.Visibility.Hidden
                DG_Style.Visibility = Windows.Visibility.Visible
                Teb_Style.Visibility = Windows.Visibility.Hidden
                DG_Style.Focus()
                Button_DGColorStyle.IsEnabled = False
                Button_DGFontStyle.IsEnabled = False
                Button_DGProGramme2.Visibility = Windows.Visibility.Hidden
            ' Case "6" shows the Teb_Style panel and, unlike the other cases, locks no buttons and
            ' hides no scheme button.
            Case "6"
                Tab_Style.Visibility = Windows.Visibility.Hidden
                But_Style.Visibility = Windows.Visibility.Hidden
                Te_Style.Visibility = Windows.Visibility.Hidden
                La_Style.Visibility = Windows.Visibility.Hidden
                DG_Style.Visibility = Windows.Visibility.Hidden
                Teb_Style.Visibility = Windows.Visibility.Visible
                Teb_Style.Focus()
        End Select
    End Sub
#Region "TextBox分类"

#End Region
    ''' <summary>
    ''' Only unlocks the Button font and color buttons; no file is written until a color is chosen
    ''' in the font handler.
    ''' </summary>
    Private Sub Button_TBProGramme1_Click(sender As Object, e As RoutedEventArgs) Handles Button_TBProGramme1.Click
        Button_TbFontStyle.IsEnabled = True
        Button_TbColorStyle.IsEnabled = True
    End Sub
    ''' <summary>
    ''' Writes "0" to ButtonStyle in set.xml and recolors the Foreground setters of the Button style
    ''' in the file named by Button_FilePath.
    ''' </summary>
    Private Sub Button_TbFontStyle_Click(sender As Object, e As RoutedEventArgs) Handles Button_TbFontStyle.Click
        '修改set.xml文件设置为0（样式）
        Dim memoryRecordDoc As New XmlDocument
        ' The channels are held as Int32 and narrowed with CByte when the brush is built; each
        ' comes from a System.Drawing.Color byte, so the range is 0 to 255 and CByte cannot
        ' overflow.
        Dim bColor As Int32
        Dim gColor As Int32
        Dim rColor As Int32
        Dim aColor As Int32
        Dim documentRoot As XmlNodeList
        Dim elem As XmlNode
        ' A relative path, so set.xml is resolved against the process's current directory, which
        ' need not be the program's own folder.
        Dim FilePath As String = "set.xml"
        Dim FilePathChange As String = Button_FilePath
        Dim Style_ChangeNumber As String = ""

        ' A WinForms modal dialog shown from this WPF window; ShowDialog blocks until it closes.
        Dim CorDialog = New ColorDialog()
        CorDialog.ShowHelp = False
        Dim colorResult As System.Windows.Forms.DialogResult = CorDialog.ShowDialog
        If colorResult <> System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        ' With no resolver, external DTDs or entities named in set.xml are not fetched during the
        ' load.
        memoryRecordDoc.XmlResolver = Nothing
        ' A missing or malformed set.xml throws here. Nothing catches it, so the handler stops
        ' before either file is written.
        memoryRecordDoc.Load(FilePath)    '// 加载文件
        ' If the root element is not MemoryRecord, SelectSingleNode returns Nothing and reading
        ' ChildNodes throws.
        Dim nodes As XmlNodeList = memoryRecordDoc.SelectSingleNode("MemoryRecord").ChildNodes '// 检索任意数目的节点
        '保存节点到XmlNode
        For Each node As XmlNode In nodes
            ' Each direct child named ButtonStyle is set and the file is saved once per match;
            ' with no such child, set.xml is not written at all.
            If node.Name = "ButtonStyle" Then
                node.InnerText = "0"
                memoryRecordDoc.Save(FilePath)    '// 保存样式文件
            End If
        Next
        ' The color was confirmed before set.xml was changed. Cancelling the dialog leaves both
        ' files as they were.
        If (colorResult = System.Windows.Forms.DialogResult.OK) Then
            rColor = CorDialog.Color.R
            gColor = CorDialog.Color.G
            bColor = CorDialog.Color.B
            aColor = CorDialog.Color.A
            ' The brush's ToString gives the #AARRGGBB text that XAML accepts. For example A=255,
            ' R=255, G=0, B=0 becomes "#FFFF0000", and that text is written into the setter.
            Dim colorValue As Media.Brush = New Media.SolidColorBrush(Media.Color.FromArgb(CByte(aColor), CByte(rColor), CByte(gColor), CByte(bColor)))
            Dim doc As XmlDocument = New XmlDocument()
            doc.XmlResolver = Nothing
            ' Loaded only after set.xml was saved, so a missing or broken style file leaves the
            ' new flag in set.xml while the colors stay as they were.
            doc.Load(FilePathChange)    '控件样式
            Dim nsMgr As XmlNamespaceManager = New XmlNamespaceManager(doc.NameTable)
            nsMgr.AddNamespace("x", "http://schemas.micorsoft.com/winfx/2006/xaml")
            nsMgr.AddNamespace("sys", "clr-namespace:System;assembly=mscorlib")
            '将资源装在到XmlDocument
            documentRoot = doc.DocumentElement.ChildNodes
            For Each elem In documentRoot
                Style_ChangeNumber = ""
                Select Case elem.Name
                    Case "Style"
                        ' The attribute is looked up by its qualified name as written, so a match
                        ' needs the file to use the x prefix. A Style with only a TargetType and
                        ' no x:Key is skipped.
                        If elem.Attributes.Item("x:Key") IsNot Nothing Then
                            Style_ChangeNumber = elem.Attributes.Item("x:Key").Value.ToString
                            Select Case Style_ChangeNumber
                                ' The key text must be exactly {x:Type Button}, spacing included,
                                ' since it is compared as a plain string and not resolved as a
                                ' type.
                                Case "{x:Type Button}"
                                    Style_ChangeNumber = elem.InnerXml.ToString
                                    Dim childnodes As XmlNodeList = elem.ChildNodes
                                    ' Only the Style's direct children are visited, so setters
                                    ' inside triggers are not reached. The file is saved after
                                    ' each matching Style, so two Button styles mean two writes.
                                    For Each cNode As XmlNode In childnodes
                                        ' Children without a Property attribute, such as a
                                        ' comment or an element such as Style.Triggers, are
                                        ' skipped.
                                        If cNode.Attributes Is Nothing OrElse cNode.Attributes.Item("Property") Is Nothing Then Continue For
                                        Style_ChangeNumber = cNode.Attributes.Item("Property").Value.ToString
                                        Select Case Style_ChangeNumber
                                            Case "Foreground"
                                                ' Every setter whose Property is Foreground gets the
                                                ' same color. A Foreground setter with no Value
                                                ' attribute throws here, after set.xml was already
                                                ' saved.
                                                cNode.Attributes.Item("Value").Value = colorValue.ToString
                                        End Select
                                    Next
                                    '————————————保存修改后文档
                                    doc.Save(FilePathChange)
                            End Select
                        End If
                End Select
            Next
        End If
        ' This runs only after a color was confirmed, since Cancel leaves the handler earlier.
        ZT_Style(MainModule.StyleValue)
        ' Reached only when both files were handled without an exception; the message asks the
        ' user to reopen the current page to see the change.
        MsgBox("设置成功！请重新进行当前页面", MsgBoxStyle.Information, "提示！")
    End Sub
    ''' <summary>
    ''' Both Label scheme handlers do the same thing: they only unlock the Label color buttons and
    ''' write nothing.
    ''' </summary>
    Private Sub Button_LaProGramme1_Click(sender As Object, e As RoutedEventArgs) Handles Button_LaProGramme1.Click
        Button_LabelColor.IsEnabled = True
        Button_LabelFontColor.IsEnabled = True
    End Sub
    Private Sub Button_LaProGramme2_Click(sender As Object, e As RoutedEventArgs) Handles Button_LaProGramme2.Click
        Button_LabelColor.IsEnabled = True
        Button_LabelFontColor.IsEnabled = True
    End Sub
    ''' <summary>
    ''' Writes "1" to FontStyle in set.xml and recolors the Foreground setters of the Label style in
    ''' the file named by Label_FilePath.
    ''' </summary>
    Private Sub Button_LabelFontColor_Click(sender As Object, e As RoutedEventArgs) Handles Button_LabelFontColor.Click
        '修改set.xml文件设置为1（样式）
        Dim memoryRecordDoc As New XmlDocument
        Dim bColor As Int32
        Dim gColor As Int32
        Dim rColor As Int32
        Dim aColor As Int32
        Dim documentRoot As XmlNodeList
        Dim elem As XmlNode
        Dim FilePath As String = "set.xml"
        Dim FilePathChange As String = Label_FilePath
        Dim Style_ChangeNumber As String = ""

        Dim CorDialog = New ColorDialog()
        CorDialog.ShowHelp = False
        Dim colorResult As System.Windows.Forms.DialogResult = CorDialog.ShowDialog
        If colorResult <> System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        memoryRecordDoc.XmlResolver = Nothing
        ' As in the Button handler, a missing set.xml or a root other than MemoryRecord throws
        ' before any file is written.
        memoryRecordDoc.Load(FilePath)    '// 加载文件
        Dim nodes As XmlNodeList = memoryRecordDoc.SelectSingleNode("MemoryRecord").ChildNodes '// 检索任意数目的节点
        '保存节点到XmlNode
        For Each node As XmlNode In nodes
            ' Here the flag is FontStyle and its value "1"; any other children of MemoryRecord are
            ' saved back as loaded.
            If node.Name = "FontStyle" Then
                node.InnerText = "1"
                memoryRecordDoc.Save(FilePath)    '// 保存样式文件
            End If
        Next
        If (colorResult = System.Windows.Forms.DialogResult.OK) Then
            rColor = CorDialog.Color.R
            gColor = CorDialog.Color.G
            bColor = CorDialog.Color.B
            aColor = CorDialog.Color.A
            Dim colorValue As Media.Brush = New Media.SolidColorBrush(Media.Color.FromArgb(CByte(aColor), CByte(rColor), CByte(gColor), CByte(bColor)))
            Dim doc As XmlDocument = New XmlDocument()
            doc.XmlResolver = Nothing
            ' Loaded after set.xml was saved, so a failure from here on leaves FontStyle already
            ' changed.
            doc.Load(FilePathChange)    '控件样式
            Dim nsMgr As XmlNamespaceManager = New XmlNamespaceManager(doc.NameTable)
            nsMgr.AddNamespace("x", "http://schemas.micorsoft.com/winfx/2006/xaml")
            nsMgr.AddNamespace("sys", "clr-namespace:System;assembly=mscorlib")
            '将资源装在到XmlDocument
            documentRoot = doc.DocumentElement.ChildNodes
            For Each elem In documentRoot
                Style_ChangeNumber = ""
                Select Case elem.Name
                    Case "Style"
                        If elem.Attributes.Item("x:Key") IsNot Nothing Then
                            Style_ChangeNumber = elem.Attributes.Item("x:Key").Value.ToString
                            Select Case Style_ChangeNumber
                                ' Matches only a direct-child Style whose key text is exactly
                                ' {x:Type Label}.
                                Case "{x:Type Label}"
                                    Style_ChangeNumber = elem.InnerXml.ToString
                                    Dim childnodes As XmlNodeList = elem.ChildNodes
                                    For Each cNode As XmlNode In childnodes
                                        ' Only the setter whose Property is Foreground gets the
                                        ' chosen color. Each child must have a Property
                                        ' attribute, or this line throws.
                                        Select Case cNode.Attributes.Item("Property").Value
                                            Case "Foreground"
                                                Style_ChangeNumber = cNode.Attributes.Item("Value").Value.ToString
                                                ' With the earlier example the setter becomes
                                                ' Value="#FFFF0000". The old value read just above
                                                ' is replaced.
                                                cNode.Attributes.Item("Value").Value = colorValue.ToString
                                        End Select
                                    Next
                                    '————————————保存修改后文档
                                    doc.Save(FilePathChange)
                            End Select
                        End If
                End Select
            Next
        End If
        ' Runs only on the confirmed-color path, after both files are saved.
        ZT_Style(MainModule.StyleValue)
        MsgBox("设置成功！请重新进行当前页面", MsgBoxStyle.Information, "提示！")
    End Sub
#Region "TabControl分类"
    ''' <summary>
    ''' Chooses TabControl scheme 0. It unlocks the font and color buttons and writes "0" to
    ''' TabControlStyle at once, with no color dialog and no message. The second and third scheme
    ''' buttons write "1" and "2" the same way.
    ''' </summary>
    Private Sub Button_TabProGramme1_Click(sender As Object, e As RoutedEventArgs) Handles Button_TabProGramme1.Click
        Button_TabFontStyle.IsEnabled = True
        Button_TabColorStyle.IsEnabled = True
        '修改set.xml文件设置为0（样式）
        Dim memoryRecordDoc As New XmlDocument
        Dim FilePath As String = "set.xml"
        memoryRecordDoc.XmlResolver = Nothing
        memoryRecordDoc.Load(FilePath)    '// 加载文件
        ' Throws if set.xml is missing or its root is not MemoryRecord; the buttons above are
        ' unlocked even then.
        Dim nodes As XmlNodeList = memoryRecordDoc.SelectSingleNode("MemoryRecord").ChildNodes '// 检索任意数目的节点
        '保存节点到XmlNode
        For Each node As XmlNode In nodes
            If node.Name = "TabControlStyle" Then
                node.InnerText = "0"
                memoryRecordDoc.Save(FilePath)    '// 保存样式文件
            End If
        Next
        ' Refreshes through the shared window reference once set.xml has been saved.
        ZT_Style(MainModule.StyleValue)
    End Sub


    ''' <summary>
    ''' Writes "0" to ControlStyle and rewrites the Color attribute of the SolidColorBrush keyed
    ''' ForegroundBrush in the file named by Tab_FilePath. This handler edits a brush resource, not
    ''' a Style setter.
    ''' </summary>
    Private Sub Button_TabFontStyle_Click(sender As Object, e As RoutedEventArgs) Handles Button_TabFontStyle.Click
        '修改set.xml文件设置为0（样式）
        Dim memoryRecordDoc As New XmlDocument
        Dim bColor As Int32
        Dim gColor As Int32
        Dim rColor As Int32
        Dim aColor As Int32
        Dim documentRoot As XmlNodeList
        Dim elem As XmlNode
        Dim FilePath As String = "set.xml"
        Dim FilePathChange As String = Tab_FilePath
        Dim Style_ChangeNumber As String

        Dim CorDialog = New ColorDialog()
        CorDialog.ShowHelp = False
        Dim colorResult As System.Windows.Forms.DialogResult = CorDialog.ShowDialog
        If colorResult <> System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        memoryRecordDoc.XmlResolver = Nothing
        memoryRecordDoc.Load(FilePath)    '// 加载文件
        Dim nodes As XmlNodeList = memoryRecordDoc.SelectSingleNode("MemoryRecord").ChildNodes '// 检索任意数目的节点
        '保存节点到XmlNode
        For Each node As XmlNode In nodes
            ' The flag is ControlStyle, not the TabControlStyle that the scheme buttons write.
            If node.Name = "ControlStyle" Then
                node.InnerText = "0"
                memoryRecordDoc.Save(FilePath)    '// 保存样式文件
            End If
        Next
        If (colorResult = System.Windows.Forms.DialogResult.OK) Then
            rColor = CorDialog.Color.R
            gColor = CorDialog.Color.G
            bColor = CorDialog.Color.B
            aColor = CorDialog.Color.A
            Dim colorValue As Media.Brush = New Media.SolidColorBrush(Media.Color.FromArgb(CByte(aColor), CByte(rColor), CByte(gColor), CByte(bColor)))
            Dim doc As XmlDocument = New XmlDocument()
            doc.XmlResolver = Nothing
            doc.Load(FilePathChange)    '控件样式
            Dim nsMgr As XmlNamespaceManager = New XmlNamespaceManager(doc.NameTable)
            nsMgr.AddNamespace("x", "http://schemas.micorsoft.com/winfx/2006/xaml")
            nsMgr.AddNamespace("sys", "clr-namespace:System;assembly=mscorlib")
            '将资源装在到XmlDocument
            documentRoot = doc.DocumentElement.ChildNodes
            For Each elem In documentRoot
                Style_ChangeNumber = ""
                Select Case elem.Name
                    ' Only SolidColorBrush elements among the root's direct children are checked;
                    ' a ForegroundBrush nested deeper is not found.
                    Case "SolidColorBrush"
                        If elem.Attributes.Item("x:Key") IsNot Nothing Then
                            Style_ChangeNumber = elem.Attributes.Item("x:Key").Value.ToString
                            Select Case Style_ChangeNumber
                                Case "ForegroundBrush"
                                    Style_ChangeNumber = elem.InnerXml.ToString
                                    Dim childnodes As XmlNodeList = elem.ChildNodes
                                    ' Reading the old Color first means a ForegroundBrush without
                                    ' a Color attribute, such as one whose color is given as child
                                    ' content, throws before this file is changed.
                                    Style_ChangeNumber = elem.Attributes.Item("Color").Value.ToString()
                                    elem.Attributes.Item("Color").Value = colorValue.ToString
                                    ' Saved once per matching brush; with the earlier example the
                                    ' attribute becomes Color="#FFFF0000".
                                    doc.Save(FilePathChange)
                            End Select
                        End If
                End Select
            Next
        End If
        ZT_Style(MainModule.StyleValue)
        MsgBox("设置成功！请重新进行当前页面", MsgBoxStyle.Information, "提示！")

    End Sub

    ''' <summary>
    ''' Writes "0" to ControlStyle, the same flag the TabControl font handler writes, then walks the
    ''' TabItem style in the file named by Tab_FilePath.
    ''' </summary>
    Private Sub Button_TabColorStyle_Click(sender As Object, e As RoutedEventArgs) Handles Button_TabColorStyle.Click
        '修改set.xml文件设置为0（样式）
        Dim memoryRecordDoc As New XmlDocument
        Dim bColor As Int32
        Dim gColor As Int32
        Dim rColor As Int32
        Dim aColor As Int32
        Dim documentRoot As XmlNodeList
        Dim elem As XmlNode
        Dim FilePath As String = "set.xml"
        Dim FilePathChange As String = Tab_FilePath
        Dim Style_ChangeNumber As String = ""

        Dim CorDialog = New ColorDialog()
        CorDialog.ShowHelp = False
        Dim colorResult As System.Windows.Forms.DialogResult = CorDialog.ShowDialog
        If colorResult <> System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        memoryRecordDoc.XmlResolver = Nothing
        memoryRecordDoc.Load(FilePath)    '// 加载文件
        Dim nodes As XmlNodeList = memoryRecordDoc.SelectSingleNode("MemoryRecord").ChildNodes '// 检索任意数目的节点
        '保存节点到XmlNode
        For Each node As XmlNode In nodes
            ' Saved before the style file is opened, as in the other handlers.
            If node.Name = "ControlStyle" Then
                node.InnerText = "0"
                memoryRecordDoc.Save(FilePath)    '// 保存样式文件
            End If
        Next
        '——————————判断属性
        If (colorResult = System.Windows.Forms.DialogResult.OK) Then
            rColor = CorDialog.Color.R
            gColor = CorDialog.Color.G
            bColor = CorDialog.Color.B
            aColor = CorDialog.Color.A
            Dim colorValue As Media.Brush = New Media.SolidColorBrush(Media.Color.FromArgb(CByte(aColor), CByte(rColor), CByte(gColor), CByte(bColor)))
            Dim doc As XmlDocument = New XmlDocument()
            doc.XmlResolver = Nothing
            doc.Load(FilePathChange)    '控件样式
            Dim nsMgr As XmlNamespaceManager = New XmlNamespaceManager(doc.NameTable)
            nsMgr.AddNamespace("x", "http://schemas.micorsoft.com/winfx/2006/xaml")
            nsMgr.AddNamespace("sys", "clr-namespace:System;assembly=mscorlib")
            '将资源装在到XmlDocument
            documentRoot = doc.DocumentElement.ChildNodes
            For Each elem In documentRoot
                Style_ChangeNumber = ""
                Select Case elem.Name
                    Case "Style"
                        If elem.Attributes.Item("x:Key") IsNot Nothing Then
                            Style_ChangeNumber = elem.Attributes.Item("x:Key").Value.ToString
                            Select Case Style_ChangeNumber
                                ' Matches only the Style keyed exactly {x:Type TabItem} among the
                                ' root's direct children.
                                Case "{x:Type TabItem}"
                                    Style_ChangeNumber = elem.InnerXml.ToString
                                    Dim childnodes As XmlNodeList = elem.ChildNodes
                                    Dim childTemplatenodes As XmlNodeList
                                    For Each cNode As XmlNode In childnodes
                                        ' Unlike the Button handler there is no guard here, so a
                                        ' comment or any child without a Property attribute under
                                        ' the TabItem style throws.
                                        Style_ChangeNumber = cNode.Attributes.Item("Property").Value.ToString
                                        childTemplatenodes = cNode.ChildNodes
                                        Select Case Style_ChangeNumber
                                            Case "Template"
                                                For Each ccNode As XmlNode In childTemplatenodes
                                                Next
                                        End Select
                                    Next
                                    '————————————保存修改后文档
                                    doc.Save(FilePathChange)
                            End Select
                        End If
                End Select
            Next
        End If
        ' No confirmation message follows, unlike the font handlers.
        ZT_Style(MainModule.StyleValue)

    End Sub

    ''' <summary>
    ''' Scheme 1 for TabControl: the same steps as the first scheme button, with "1" written to
    ''' TabControlStyle.
    ''' </summary>
    Private Sub Button_TabProGramme2_Click(sender As Object, e As RoutedEventArgs) Handles Button_TabProGramme2.Click
        Button_TabFontStyle.IsEnabled = True
        Button_TabColorStyle.IsEnabled = True
        '——————————修改文件
        Dim memoryRecordDoc As New XmlDocument
        Dim FilePath As String = "set.xml"
        memoryRecordDoc.XmlResolver = Nothing
        memoryRecordDoc.Load(FilePath)
        Dim nodes As XmlNodeList = memoryRecordDoc.SelectSingleNode("MemoryRecord").ChildNodes '// 检索任意数目的节点
        For Each node As XmlNode In nodes
            ' Each TabControlStyle child gets the new number; with none present, set.xml is not
            ' saved.
            If node.Name = "TabControlStyle" Then
                node.InnerText = "1"
                memoryRecordDoc.Save(FilePath)
            End If
        Next
        '————————重新加载或引用
        ZT_Style(MainModule.StyleValue)
    End Sub

    ''' <summary>
    ''' Scheme 2 for TabControl: the same steps again, with "2" written.
    ''' </summary>
    Private Sub Button_TabProGramme3_Click(sender As Object, e As RoutedEventArgs) Handles Button_TabProGramme3.Click
        Button_TabFontStyle.IsEnabled = True
        Button_TabColorStyle.IsEnabled = True
        '——————————修改文件
        Dim memoryRecordDoc As New XmlDocument
        Dim FilePath As String = "set.xml"
        memoryRecordDoc.XmlResolver = Nothing
        memoryRecordDoc.Load(FilePath)
        Dim nodes As XmlNodeList = memoryRecordDoc.SelectSingleNode("MemoryRecord").ChildNodes '// 检索任意数目的节点
        For Each node As XmlNode In nodes
            ' As above, no matching child means no save.
            If node.Name = "TabControlStyle" Then
                node.InnerText = "2"
                memoryRecordDoc.Save(FilePath)
            End If
        Next
        '————————重新加载或引用
        ZT_Style(MainModule.StyleValue)
    End Sub
#End Region

#Region "textbox分类"
    ''' <summary>
    ''' Only unlocks the TextBox font and color buttons.
    ''' </summary>
    Private Sub Button_TeProGramme1_Click(sender As Object, e As RoutedEventArgs) Handles Button_TeProGramme1.Click
        Button_TeFontStyle.IsEnabled = True
        Button_TeColorStyle.IsEnabled = True
    End Sub

    ''' <summary>
    ''' Writes "1" to the set.xml child named TextBoStyle and recolors Foreground setters of the
    ''' TextBox style in the file named by Text_FilePath.
    ''' </summary>
    Private Sub Button_TeFontStyle_Click(sender As Object, e As RoutedEventArgs) Handles Button_TeFontStyle.Click
        '修改set.xml文件设置为1（样式）
        Dim memoryRecordDoc As New XmlDocument
        Dim bColor As Int32
        Dim gColor As Int32
        Dim rColor As Int32
        Dim aColor As Int32
        Dim documentRoot As XmlNodeList
        Dim elem As XmlNode
        Dim FilePath As String = "set.xml"
        ' The TextBox style file path; it is loaded only after set.xml has been saved.
        Dim FilePathChange As String = Text_FilePath
        Dim Style_ChangeNumber As String = ""

        Dim CorDialog = New ColorDialog()
        CorDialog.ShowHelp = False
        Dim colorResult As System.Windows.Forms.DialogResult = CorDialog.ShowDialog
        If colorResult <> System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        memoryRecordDoc.XmlResolver = Nothing
        memoryRecordDoc.Load(FilePath)    '// 加载文件
        Dim nodes As XmlNodeList = memoryRecordDoc.SelectSingleNode("MemoryRecord").ChildNodes '// 检索任意数目的节点
        '保存节点到XmlNode
        For Each node As XmlNode In nodes
            ' The name is matched exactly as TextBoStyle; a child spelled any other way does not
            ' match, and set.xml is then left unsaved.
            If node.Name = "TextBoStyle" Then
                node.InnerText = "1"
                memoryRecordDoc.Save(FilePath)    '// 保存样式文件
            End If
        Next
        If (colorResult = System.Windows.Forms.DialogResult.OK) Then
            rColor = CorDialog.Color.R
            gColor = CorDialog.Color.G
            bColor = CorDialog.Color.B
            aColor = CorDialog.Color.A
            Dim colorValue As Media.Brush = New Media.SolidColorBrush(Media.Color.FromArgb(CByte(aColor), CByte(rColor), CByte(gColor), CByte(bColor)))
            Dim doc As XmlDocument = New XmlDocument()
            doc.XmlResolver = Nothing
            doc.Load(FilePathChange)    '控件样式
            Dim nsMgr As XmlNamespaceManager = New XmlNamespaceManager(doc.NameTable)
            nsMgr.AddNamespace("x", "http://schemas.micorsoft.com/winfx/2006/xaml")
            nsMgr.AddNamespace("sys", "clr-namespace:System;assembly=mscorlib")
            '将资源装在到XmlDocument
            documentRoot = doc.DocumentElement.ChildNodes
            Dim judgments As String = ""   '————————用于判断
            For Each elem In documentRoot
                Style_ChangeNumber = ""
                Select Case elem.Name
                    Case "Style"
                        If elem.Attributes.Item("x:Key") IsNot Nothing Then
                            Style_ChangeNumber = elem.Attributes.Item("x:Key").Value.ToString
                            Select Case Style_ChangeNumber
                                ' Matches only the Style keyed exactly {x:Type TextBox} among the
                                ' root's direct children.
                                Case "{x:Type TextBox}"
                                    Style_ChangeNumber = elem.InnerXml.ToString
                                    Dim childnodes As XmlNodeList = elem.ChildNodes
                                    For Each cNode As XmlNode In childnodes
                                        ' As in the Label handler, only the setter whose Property
                                        ' is Foreground is changed. Every child still needs a
                                        ' Property attribute, or this throws.
                                        Select Case cNode.Attributes.Item("Property").Value
                                            Case "Foreground"
                                                Style_ChangeNumber = cNode.Attributes.Item("Value").Value.ToString
                                                ' With the earlier example the setter becomes
                                                ' Value="#FFFF0000".
                                                cNode.Attributes.Item("Value").Value = colorValue.ToString
                                        End Select
                                    Next
                                    '————————————保存修改后文档
                                    doc.Save(FilePathChange)
                            End Select
                        End If
                End Select
            Next
        End If
        ' Refreshes through the shared window reference, then confirms; an exception in either
        ' file skips both.
        ZT_Style(MainModule.StyleValue)
        MsgBox("设置成功！请重新进行当前页面", MsgBoxStyle.Information, "提示！")
    End Sub
#End Region

#Region "DataGrid分类"
    ''' <summary>
    ''' Only unlocks the DataGrid buttons that case "5" of the loaded handler locked.
    ''' </summary>
    Private Sub Button_DGProGramme1_Click(sender As Object, e As RoutedEventArgs) Handles Button_DGProGramme1.Click
        Button_DGColorStyle.IsEnabled = True
        Button_DGFontStyle.IsEnabled = True
    End Sub
#End Region
End Class
