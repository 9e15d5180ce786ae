Imports System.Xml
Imports System.IO

Public Class Window_SYNC


    ''' <summary>
    ''' Restores the fields from SYNC_Config.txt in the application folder, which holds one value
    ''' per line in the order user, password, ID. If the file is missing, the fields keep their
    ''' designer values.
    ''' </summary>
    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Dim configPath As String = AppDomain.CurrentDomain.BaseDirectory & "/SYNC_Config.txt"
        If Not File.Exists(configPath) Then Exit Sub
        Dim PreADDS As StreamReader = New StreamReader(configPath)

        ' Each EndOfStream check stops reading once the lines run out. For example, a two-line
        ' file sets the user and password but leaves textBox_ID unchanged.
        If PreADDS.EndOfStream = False Then Me.textBox_user.Text = PreADDS.ReadLine()
        If PreADDS.EndOfStream = False Then Me.passwordBox1.Password = PreADDS.ReadLine()
        If PreADDS.EndOfStream = False Then Me.textBox_ID.Text = PreADDS.ReadLine()
        PreADDS.Close()

    End Sub


    ''' <summary>
    ''' Rewrites SYNC_Config.txt in the same line order that Window_Loaded reads. It then points
    ''' every endpoint address in FLGL_DBMS2014.exe.config at the host typed in TextBox_IP.
    ''' </summary>
    Private Sub button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button1.Click
        ' Opening the writer this way replaces any existing file, so the previous settings are
        ' gone from this point on.
        Dim outputFile As StreamWriter = New StreamWriter(AppDomain.CurrentDomain.BaseDirectory & "/SYNC_Config.txt")
        ' An empty field is saved as the text NULL so each value keeps its own line. On the next
        ' load that text is shown as-is, so an empty ID reloads as "NULL".
        If Me.textBox_user.Text = "" Then
            outputFile.WriteLine("NULL", False)
        Else
            outputFile.WriteLine(Me.textBox_user.Text)
        End If

        If Me.passwordBox1.Password = "" Then
            outputFile.WriteLine("NULL", False)
        Else
            outputFile.WriteLine(Me.passwordBox1.Password)
        End If

        If Me.textBox_ID.Text = "" Then
            outputFile.WriteLine("NULL", False)
        Else
            outputFile.WriteLine(Me.textBox_ID.Text)
        End If

        Try
            Dim xmlDoc As New XmlDocument()
            ' With no resolver, loading does not fetch any external resources that the config file
            ' refers to.
            xmlDoc.XmlResolver = Nothing
            '加载FLGL_DBMS2014.exe.config
            xmlDoc.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config"))
            Dim xmlNodeList As XmlNodeList = xmlDoc.GetElementsByTagName("endpoint")
            For Each node As XmlElement In xmlNodeList
                Dim xmlAtt = node.GetAttribute("address")
                node.SetAttribute("address", "http://" & Me.TextBox_IP.Text & ":9001/entry/Soap")
            Next
            '保存所作更改
            xmlDoc.Save(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config"))

        Catch ex As Exception
            ' A load or save error in the XML step is only shown in a message box. The settings
            ' lines written above are still kept.
            MsgBox(ex.Message)
        End Try
        ' Closing flushes the buffered lines to disk.
        outputFile.Close()
    End Sub

    ''' <summary>
    ''' Works like button1_Click, except the endpoint host comes from TextBox_IP2. Both buttons
    ''' write identical settings lines.
    ''' </summary>
    Private Sub button12_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button12.Click
        Dim outputFile As StreamWriter = New StreamWriter(AppDomain.CurrentDomain.BaseDirectory & "/SYNC_Config.txt")
        If Me.textBox_user.Text = "" Then
            outputFile.WriteLine("NULL", False)
        Else
            outputFile.WriteLine(Me.textBox_user.Text)
        End If

        If Me.passwordBox1.Password = "" Then
            outputFile.WriteLine("NULL", False)
        Else
            outputFile.WriteLine(Me.passwordBox1.Password)
        End If

        If Me.textBox_ID.Text = "" Then
            outputFile.WriteLine("NULL", False)
        Else
            outputFile.WriteLine(Me.textBox_ID.Text)
        End If

        Try
            Dim xmlDoc As New XmlDocument()
            xmlDoc.XmlResolver = Nothing
            '加载FLGL_DBMS2014.exe.config
            xmlDoc.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config"))
            Dim xmlNodeList As XmlNodeList = xmlDoc.GetElementsByTagName("endpoint")
            For Each node As XmlElement In xmlNodeList
                Dim xmlAtt = node.GetAttribute("address")
                node.SetAttribute("address", "http://" & Me.TextBox_IP2.Text & ":9001/entry/Soap")
            Next
            '保存所作更改
            xmlDoc.Save(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FLGL_DBMS2014.exe.config"))

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        outputFile.Close()
    End Sub
End Class
