' Shows a fixed-size window and records a theme choice in set.xml. On load it sets the title icon,
' the border's opacity and corner radius, and the window size. Four buttons each write a different
' value (0 to 3) into the Theme element under the MemoryRecord root and save the file. Each click
' reloads set.xml from disk, so nothing is shared in memory between clicks. The close button just
' closes the window.
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Windows.Interop
Imports System.Windows.Media.Imaging
Imports MapInfo.Windows.Application
Imports MapInfo.Data

Public Class Window_System_Theme


    Private Sub Window_System_Theme_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        Try

            ' The icon path is built from the application base directory. Any exception in this
            ' block is shown in a message box, and the steps after the failing one are skipped.
            Me.Image_TitleIco.Source = New BitmapImage(New Uri(System.AppDomain.CurrentDomain.BaseDirectory & "/Ico/rsd.ico", UriKind.Absolute))
            '设置窗体内容透明度
            Me.Border_Main.Opacity = 1.0
            '设置窗体圆角
            Me.Border_Main.CornerRadius = New CornerRadius(2.0)
            ' Window size in WPF device-independent units.
            Me.Width = 610
            Me.Height = 450
            
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, vbCritical, "提示")
        End Try
    End Sub

    Private Sub Button_MClose_Click(sender As Object, e As RoutedEventArgs) Handles Button_MClose.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Dim m_xmldoc As System.Xml.XmlDocument
        Dim m_nodelist As System.Xml.XmlNodeList
        Dim m_node As System.Xml.XmlNode
        m_xmldoc = New System.Xml.XmlDocument
        ' With no resolver, external DTDs and entities are not fetched while loading.
        m_xmldoc.XmlResolver = Nothing
        ' The relative path resolves against the process's current directory, not the base
        ' directory used for the icon.
        m_xmldoc.Load("set.xml")
        ' If there is no MemoryRecord root, SelectSingleNode returns Nothing and ChildNodes
        ' throws, and this handler has no Try.
        m_nodelist = m_xmldoc.SelectSingleNode("MemoryRecord").ChildNodes 'Selectsinglenode()篇码定位按照节点名称，因此前面的技术中要求节点名称不能重复，如果有重复则不能使用本函数
        For Each m_node In m_nodelist '在SET节点下循环遍历子节点
            ' Every direct child named Theme is set, and the file is saved once per match. If
            ' there is no match, set.xml is left unchanged.
            If m_node.Name = "Theme" Then
                m_node.InnerText = "0"
                m_xmldoc.Save("set.xml")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same steps as Button1_Click, but writes "1".
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Dim m_xmldoc As System.Xml.XmlDocument
        Dim m_nodelist As System.Xml.XmlNodeList
        Dim m_node As System.Xml.XmlNode
        m_xmldoc = New System.Xml.XmlDocument
        m_xmldoc.XmlResolver = Nothing
        m_xmldoc.Load("set.xml")
        m_nodelist = m_xmldoc.SelectSingleNode("MemoryRecord").ChildNodes 'Selectsinglenode()篇码定位按照节点名称，因此前面的技术中要求节点名称不能重复，如果有重复则不能使用本函数
        For Each m_node In m_nodelist '在SET节点下循环遍历子节点
            If m_node.Name = "Theme" Then
                m_node.InnerText = "1"
                m_xmldoc.Save("set.xml")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same steps as Button1_Click, but writes "2".
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        Dim m_xmldoc As System.Xml.XmlDocument
        Dim m_nodelist As System.Xml.XmlNodeList
        Dim m_node As System.Xml.XmlNode
        m_xmldoc = New System.Xml.XmlDocument
        m_xmldoc.XmlResolver = Nothing
        m_xmldoc.Load("set.xml")
        m_nodelist = m_xmldoc.SelectSingleNode("MemoryRecord").ChildNodes 'Selectsinglenode()篇码定位按照节点名称，因此前面的技术中要求节点名称不能重复，如果有重复则不能使用本函数
        For Each m_node In m_nodelist '在SET节点下循环遍历子节点
            If m_node.Name = "Theme" Then
                m_node.InnerText = "2"
                m_xmldoc.Save("set.xml")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same steps as Button1_Click, but writes "3".
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As RoutedEventArgs) Handles Button4.Click
        Dim m_xmldoc As System.Xml.XmlDocument
        Dim m_nodelist As System.Xml.XmlNodeList
        Dim m_node As System.Xml.XmlNode
        m_xmldoc = New System.Xml.XmlDocument
        m_xmldoc.XmlResolver = Nothing
        m_xmldoc.Load("set.xml")
        m_nodelist = m_xmldoc.SelectSingleNode("MemoryRecord").ChildNodes 'Selectsinglenode()篇码定位按照节点名称，因此前面的技术中要求节点名称不能重复，如果有重复则不能使用本函数
        For Each m_node In m_nodelist '在SET节点下循环遍历子节点
            If m_node.Name = "Theme" Then
                m_node.InnerText = "3"
                m_xmldoc.Save("set.xml")
            End If
        Next
    End Sub
End Class
