' Implements a small picker dialog where the user chooses one of five combo boxes with radio
' buttons, then confirms or cancels. The constructor's type number is stored and used in Loaded to
' preselect the matching radio button. OK copies the checked combo's text into the shared
' the_value and sets confire to 1. Cancel sets confire to 0. Both close the window, and the caller
' reads these shared fields afterwards.
Imports System.Windows.Threading
Imports MapInfo.Geometry
Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports System.Windows.Media
Imports System.Windows.Ink
Imports System.Printing
Imports MapInfo.Mapping
Imports MapInfo.Data
Imports MapInfo.Tools
Imports System.Windows.Media.Animation
Imports System.Windows.Forms

Public Class Fast_window
    Inherits Window
    ''' <summary>
    ''' Because this is Shared, its value stays after the window closes and is shared by every
    ''' instance of the dialog.
    ''' </summary>
    Public Shared confire As Integer = 0
    Public Shared the_value As String = ""
    Private the_type As Integer = 0
    ''' <summary>
    ''' If no radio button is checked, the_value keeps the text left by an earlier use of the
    ''' dialog. RadioButton4 reads ComboBox5 and RadioButton5 reads ComboBox4.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        confire = 1
        If RadioButton1.IsChecked = True Then
            the_value = ComboBox1.Text
        End If
        If RadioButton2.IsChecked = True Then
            the_value = ComboBox2.Text
        End If
        If RadioButton3.IsChecked = True Then
            the_value = ComboBox3.Text
        End If
        If RadioButton4.IsChecked = True Then
            the_value = ComboBox5.Text
        End If
        If RadioButton5.IsChecked = True Then
            the_value = ComboBox4.Text
        End If
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        confire = 0
        Me.Close()
    End Sub
    Private Sub Fast_window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        MainModule.SetTheme(Me)
        Border_Main.Opacity = 1
        Border_Main.CornerRadius = New CornerRadius(3)
        Border_Main.Margin = New Thickness(1)
        Border_Main.BorderThickness = New Thickness(1)
        Border_Main.Effect = New System.Windows.Media.Effects.DropShadowEffect() With {.BlurRadius = "5", .Color = System.Windows.Media.Color.FromArgb(255, 255, 255, 255), .Direction = "0", .ShadowDepth = "0"}
        ' A type outside 0–4 leaves every radio button unchecked.
        Select Case the_type
            Case 0
                RadioButton1.IsChecked = True
            Case 1
                RadioButton2.IsChecked = True
            Case 2
                RadioButton3.IsChecked = True
            Case 3
                RadioButton4.IsChecked = True
            Case 4
                RadioButton5.IsChecked = True
        End Select
    End Sub
    Public Sub New(ByVal type As Integer)

        ' 首个调用语句是调用 InitializeComponent()，该调用为 
        '设计器所必需的。
        InitializeComponent()
        the_type = type
        ' 在 InitializeComponent() 调用之后添加初始化代码。

    End Sub


End Class
