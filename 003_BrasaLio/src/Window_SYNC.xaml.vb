Imports System.IO
Imports System.Windows
Imports System.Xml
Imports System.Xml.XPath

Public Partial Class Window_SYNC
	Inherits Window

	Public Sub New()
		InitializeComponent()
	End Sub
	
	''' <summary>
	''' Fills user, password and ID from successive lines of SYNC_Config.txt, checking EndOfStream
	''' before each read so that a shorter file fills only the leading fields. Any failure, such as
	''' a missing file, is shown in a message box.
	''' </summary>
	Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
		Try
			Dim sr As StreamReader = New StreamReader(AppDomain.CurrentDomain.BaseDirectory + "/SYNC_Config.txt")
			If sr.EndOfStream = False Then
				textBox_user.Text = sr.ReadLine()
			End If
			If sr.EndOfStream = False Then
				passwordBox1.Password = sr.ReadLine()
			End If
			If sr.EndOfStream = False Then
				textBox_ID.Text = sr.ReadLine()
			End If
			sr.Close()

		Catch ex As Exception
			MsgBox(ex.Message)
		End Try
	End Sub
	
	''' <summary>
	''' Writes the three fields in the order Window_Loaded reads them. An empty field is stored as
	''' the text "NULL", which is later loaded back as that literal text. It then points every
	''' endpoint address in BrasaLio.exe.config at the local machine.
	''' </summary>
	Private Sub button1_Click(sender As Object, e As RoutedEventArgs) Handles button1.Click
		Dim sw As StreamWriter = New StreamWriter(AppDomain.CurrentDomain.BaseDirectory + "/SYNC_Config.txt")
		If textBox_user.Text = "" Then
			sw.WriteLine("NULL")
		Else
			sw.WriteLine(textBox_user.Text)
		End If
		If passwordBox1.Password = "" Then
			sw.WriteLine("NULL")
		Else
			sw.WriteLine(passwordBox1.Password)
		End If
		If textBox_ID.Text = "" Then
			sw.WriteLine("NULL")
		Else
			sw.WriteLine(textBox_ID.Text)
		End If


		Try
			Dim xmlDoc As XmlDocument = New XmlDocument()
			' With no resolver, the load does not fetch external resources that the document
			' references.
			xmlDoc.XmlResolver = Nothing
			xmlDoc.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BrasaLio.exe.config"))
			Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("endpoint")
			For Each node As XmlElement In nodeList
				node.SetAttribute("address", "http://127.0.0.1:9001/entry/Soap")
			Next
			xmlDoc.Save(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BrasaLio.exe.config"))

		Catch ex As Exception
			MsgBox(ex.Message)
		End Try


		' The settings file is written out only here, after the config update; its catch does not
		' skip this.
		sw.Close()
	End Sub
	
	Private Sub button12_Click(sender As Object, e As RoutedEventArgs) Handles button12.Click
		Dim sw As StreamWriter = New StreamWriter(AppDomain.CurrentDomain.BaseDirectory + "/SYNC_Config.txt")
		If textBox_user.Text = "" Then
			sw.WriteLine("NULL")
		Else
			sw.WriteLine(textBox_user.Text)
		End If
		If passwordBox1.Password = "" Then
			sw.WriteLine("NULL")
		Else
			sw.WriteLine(passwordBox1.Password)
		End If
		If textBox_ID.Text = "" Then
			sw.WriteLine("NULL")
		Else
			sw.WriteLine(textBox_ID.Text)
		End If


		Try
			Dim xmlDoc As XmlDocument = New XmlDocument()
			xmlDoc.XmlResolver = Nothing
			xmlDoc.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BrasaLio.exe.config"))
			Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("endpoint")
			For Each node As XmlElement In nodeList
				node.SetAttribute("address", "http://" & TextBox_IP2.Text & ":9001/entry/Soap")
			Next
			xmlDoc.Save(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BrasaLio.exe.config"))

		Catch ex As Exception
			MsgBox(ex.Message)
		End Try


		sw.Close()
	End Sub

	
	''' <summary>
	''' Closes the window without writing either file.
	''' </summary>
	Private Sub button2_Click(sender As Object, e As RoutedEventArgs) Handles button2.Click
		Me.Close()
	End Sub
	
	Private Sub button22_Click(sender As Object, e As RoutedEventArgs) Handles button22.Click
		Me.Close()
	End Sub
End Class
