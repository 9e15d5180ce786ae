' A window that lists announcements of one category in a grid, shows the selected one's text, and
' lets the user publish a new announcement. The constructor stores the category number and a tab
' mode, and Window_Loaded uses both. Window_Loaded picks the visible tab and builds a four-column
' table. It then queries the central or local database, depending on the authorization mode and
' category, copies the rows into the table and binds it to the grid. It also fills the category
' combo box for the current mode and unit name. Publishing validates the inputs and inserts into
' the central or local database by category, judging success from the returned status text.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Media
Imports C1.WPF
Imports C1.WPF.FlexGrid
Imports C1.WPF.DataGrid

Public Class The_News_Config
    ''' <summary>
    ''' cdo uses the ConntionString_SQL database and cdo_province uses ConntionString_CenterServer;
    ''' each query picks one by category and authorization mode.
    ''' </summary>
    Dim cdo As New Class_DataOpt(SYS_DBConnection.ConntionString_SQL)
    Dim cdo_province As New Class_DataOpt(SYS_DBConnection.ConntionString_CenterServer)
	''''存储表格
    Dim The_News_Table As DataTable = New DataTable("t1")
    Dim daSet As New DataSet()
    ''' <summary>
    ''' Values 0, 1 and 2 choose the category to query; any other value runs no query, so
    ''' affectedRows stays 0 and the grid stays unbound.
    ''' </summary>
    Dim msg_typee As Integer = 0
    ''' <summary>
    ''' 0 shows only TabItem1; any other value shows only TabItem2.
    ''' </summary>
    Dim set_up As Integer = 0
    Public Sub New(ByVal mtype As Integer, ByVal setp As Integer)
        ' 此调用是设计器所必需的。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
        msg_typee = mtype
        set_up = setp
    End Sub
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        MainModule.SetTheme(Me)
        ''''菜单
        If set_up = 0 Then
            Me.TabControl1.SelectedIndex = 0
            TabItem1.Visibility = Windows.Visibility.Visible
            TabItem2.Visibility = Windows.Visibility.Collapsed
        Else
            TabItem1.Visibility = Windows.Visibility.Collapsed
            TabItem2.Visibility = Windows.Visibility.Visible
            Me.TabControl1.SelectedIndex = 1
        End If
        ''''表格数据 
        Dim affectedRows As Integer = 0
        Dim reStr As String = ""
        ' The array has five slots, but slot 0 is never filled, so the loop below adds exactly
        ' four columns.
        Dim mColumn(4) As DataColumn
        mColumn(1) = New DataColumn("msg_type", System.Type.GetType("System.String"))
        mColumn(2) = New DataColumn("CreateTime", System.Type.GetType("System.DateTime"))
        mColumn(3) = New DataColumn("Title", System.Type.GetType("System.String"))
        mColumn(4) = New DataColumn("Msg", System.Type.GetType("System.String"))
        For i As Integer = 1 To 4
            The_News_Table.Columns.Add(mColumn(i))
        Next
        ' In C3 or B2 mode, all three categories are read from the central server.
        If (SYS_IsRegister.AuthorizeMode = "C3" Or SYS_IsRegister.AuthorizeMode = "B2") Then ''''防雷中心
            If msg_typee = 0 Then
                daSet = cdo_province.ExecuteSQL("select * FROM The_News where msg_type='系统公告'", reStr, affectedRows)
            ElseIf msg_typee = 1 Then
                daSet = cdo_province.ExecuteSQL("select * FROM The_News where msg_type='全省公告'", reStr, affectedRows)
            ElseIf msg_typee = 2 Then
                daSet = cdo_province.ExecuteSQL("select * FROM The_News where msg_type='单位内部公告'", reStr, affectedRows)
            End If
            '''有新公告
            If (affectedRows > 0) Then
                For i2 As Integer = 0 To affectedRows - 1
                    Dim row1 = The_News_Table.NewRow()
                    ' A null source column is skipped, leaving DBNull in that cell of the new row.
                    If Not IsDBNull(daSet.Tables(0).Rows(i2)("msg_type")) Then
                        row1!msg_type = daSet.Tables(0).Rows(i2)("msg_type").ToString
                    End If
                    If Not IsDBNull(daSet.Tables(0).Rows(i2)("CreateTime")) Then
                        ' The value is turned into text and parsed back, so the parse follows the
                        ' current culture's date format.
                        row1!CreateTime = Convert.ToDateTime(daSet.Tables(0).Rows(i2)("CreateTime").ToString)
                    End If
                    If Not IsDBNull(daSet.Tables(0).Rows(i2)("Title")) Then
                        row1!Title = daSet.Tables(0).Rows(i2)("Title").ToString
                    End If
                    If Not IsDBNull(daSet.Tables(0).Rows(i2)("Msg")) Then
                        row1!Msg = daSet.Tables(0).Rows(i2)("Msg").ToString
                    End If

                    ''''添加这一行
                    The_News_Table.Rows.Add(row1)
                Next
                ' The grid is bound only when rows came back; with zero rows it shows nothing.
                Me.DataGrid_News.ItemsSource = The_News_Table.DefaultView
            ElseIf affectedRows = -1 Then
                MsgBox("数据库连接失败请重新打开！")
            End If
        Else '''其他用户
            If msg_typee = 0 Then
                daSet = cdo_province.ExecuteSQL("select * FROM The_News where msg_type='系统公告'", reStr, affectedRows)
            ElseIf msg_typee = 1 Then
                daSet = cdo_province.ExecuteSQL("select * FROM The_News where msg_type='全省公告'", reStr, affectedRows)
            ElseIf msg_typee = 2 Then
                ' Outside C3/B2 mode, only the unit-internal category (2) reads the local
                ' database; the other two still use the central server.
                daSet = cdo.ExecuteSQL("select * FROM The_News where msg_type='单位内部公告'", reStr, affectedRows)
            End If
            '''有新公告
            If (affectedRows > 0) Then
                For i2 As Integer = 0 To affectedRows - 1
                    Dim row1 = The_News_Table.NewRow()
                    If Not IsDBNull(daSet.Tables(0).Rows(i2)("msg_type")) Then
                        row1!msg_type = daSet.Tables(0).Rows(i2)("msg_type").ToString
                    End If
                    If Not IsDBNull(daSet.Tables(0).Rows(i2)("CreateTime")) Then
                        row1!CreateTime = Convert.ToDateTime(daSet.Tables(0).Rows(i2)("CreateTime").ToString)
                    End If
                    If Not IsDBNull(daSet.Tables(0).Rows(i2)("Title")) Then
                        row1!Title = daSet.Tables(0).Rows(i2)("Title").ToString
                    End If
                    If Not IsDBNull(daSet.Tables(0).Rows(i2)("Msg")) Then
                        row1!Msg = daSet.Tables(0).Rows(i2)("Msg").ToString
                    End If
                    ''''添加这一行
                    The_News_Table.Rows.Add(row1)
                Next
                Me.DataGrid_News.ItemsSource = The_News_Table.DefaultView
            ElseIf affectedRows = -1 Then
                MsgBox("数据库连接失败请重新打开！")
            End If
        End If
        Dim ComboBoxItem1 As New ComboBoxItem
        Dim ComboBoxItem2 As New ComboBoxItem
        Dim ComboBoxItem3 As New ComboBoxItem
        Dim ComboBoxItem4 As New ComboBoxItem
        ComboBoxItem1.Content = "全省公告"
        ComboBoxItem2.Content = "单位内部公告"
        ComboBoxItem3.Content = "系统公告"
        ComboBoxItem4.Content = "其他"
        ' For example, in B2 mode with any unit name other than "elnenor", none of these
        ' conditions holds and the combo box stays empty, so publishing fails the category check.
        If (SYS_IsRegister.AuthorizeMode = "C3") Then
            Me.ComboBox_type.Items.Add(ComboBoxItem1)
        End If
        If SYS_IsRegister.AuthorizeMode <> "C3" And SYS_IsRegister.AuthorizeMode <> "B2" Then
            Me.ComboBox_type.Items.Add(ComboBoxItem2)
        End If
        If SYS_DBConnection.DetectionUnit_Name = "elnenor" Then
            Me.ComboBox_type.Items.Add(ComboBoxItem3)
        End If

    End Sub
    ''' <summary>
    ''' Closes without saving anything typed.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs)
        Me.Close()
    End Sub

    Private Sub Button4_Click(sender As Object, e As RoutedEventArgs)
        Me.Close()
    End Sub

    Private Sub DataGrid_News_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles DataGrid_News.SelectionChanged
        ' The guard covers an empty grid and a cleared selection, where SelectedItem is Nothing.
        If DataGrid_News.Items.Count > 0 AndAlso DataGrid_News.SelectedItem IsNot Nothing Then
            Dim obj As Object = DataGrid_News.SelectedItem
            ' SelectedItem is a row view of The_News_Table, read late-bound; a null Msg gives an
            ' empty string because DBNull converts to "".
            Dim str As String = obj("Msg").ToString
            RichTextBox_Msg.FontSize = 15 '设置字体大小
            RichTextBox_Msg.Foreground = Brushes.White
            ' A new document replaces the previous message instead of appending to it.
            Dim doc As New FlowDocument()
            doc.Blocks.Add(New Paragraph(New Run(str)))
            RichTextBox_Msg.Document = doc
        End If

    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        If Me.TextBox_title.Text = "" Then
            MsgBox("标题不能为空！")
            Exit Sub
        End If
        ' Text is empty when no category has been chosen.
        If Me.ComboBox_type.Text = "" Then
            MsgBox("类别不能为！")
            Exit Sub
        End If
        ' Selecting everything makes Selection.Text the box's full plain text, which is used both
        ' for the check and as the inserted msg value.
        Me.RichTextBox_msg2.SelectAll()
        If Me.RichTextBox_msg2.Selection.Text = "" Then
            MsgBox("内容不能为空！")
            Exit Sub
        End If
        ' queryString receives ExecuteSQL's status text, which decides the result message below.
        Dim queryString As String = ""
        Dim affectedRows As Integer = 0
        ' System and province-wide announcements go to the central server; every other category goes to the local
        ' database. Quotes are doubled so each value stays inside its SQL literal.
        If Me.ComboBox_type.Text = "系统公告" Or Me.ComboBox_type.Text = "全省公告" Then
            cdo_province.ExecuteSQL("insert into The_News (Title,msg,msg_type) values ('" + Me.TextBox_title.Text.Replace("'", "''") + "','" + Me.RichTextBox_msg2.Selection.Text.Replace("'", "''") + "','" + Me.ComboBox_type.Text.Replace("'", "''") + "') ", queryString, affectedRows)
        Else
            cdo.ExecuteSQL("insert into The_News (Title,msg,msg_type) values ('" + Me.TextBox_title.Text.Replace("'", "''") + "','" + Me.RichTextBox_msg2.Selection.Text.Replace("'", "''") + "','" + Me.ComboBox_type.Text.Replace("'", "''") + "') ", queryString, affectedRows)
        End If
        ' Only this exact status string counts as success; any other text, including an error
        ' message, reports failure.
        If queryString = "执行成功！" Then
            MsgBox("发布成功！")
        Else
            MsgBox("发布失败请稍后再试！")
        End If
    End Sub
End Class
