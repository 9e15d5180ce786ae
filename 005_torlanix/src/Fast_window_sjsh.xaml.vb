' Shows a small themed dialog that lets the user pick one value and hands it back to the caller
' through two Shared fields. The integer passed to the constructor picks the mode: 0 shows seven
' labelled radio buttons, 1 shows two, and 2 shows only a date picker. The Loaded handler hides
' the controls of the other modes. The OK handler copies the chosen label text, or the picked
' date, into the_value and sets confire to 1. Cancel sets confire to 0, and the caller reads both
' fields after the window closes.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports Microsoft.Win32
Imports TORLANIX.MainModule
Public Class Fast_window_SJSH
    '窗口标题
    Public Shared confire As Integer = 0
    ''' <summary>
    ''' Holds the picked text. It is Shared and only overwritten when a branch below assigns it, so
    ''' a stale value survives if nothing is chosen.
    ''' </summary>
    Public Shared the_value As String = ""
    ''' <summary>
    ''' Mode from the constructor (0, 1 or 2). VB is case-insensitive, so The_type elsewhere is this
    ''' same field.
    ''' </summary>
    Private the_type As Integer = 0
    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Try
            ' Set before anything can throw. If the date parse below fails, the catch shows the
            ' error and the window stays open with confire already at 1.
            confire = 1
            '默认全面 1，模糊2,3
            If The_type = 2 Then
                ' Builds year-month-day joined by dashes without zero padding, so months and days
                ' below ten appear as one digit. CDate parses the picker text with current culture
                ' rules, and empty text throws.
                Dim CellArray(4) As String
                CellArray(0) = CDate(DatePicker1.Text).Year.ToString
                CellArray(1) = "-"
                CellArray(2) = CDate(DatePicker1.Text).Month.ToString
                CellArray(3) = "-"
                CellArray(4) = CDate(DatePicker1.Text).Day.ToString
                The_value = String.Concat(CellArray)
            End If
            If The_type = 1 Then
                ' In mode 1 only buttons 8 and 9 are read; the seven others are ignored even if
                ' checked.
                If RadioButton8.IsChecked = True Then
                    The_value = Label8.Content
                End If
                If RadioButton9.IsChecked = True Then
                    The_value = Label9.Content
                End If
            End If
            If The_type = 0 Then
                ' The checks run in order, so if several were checked the highest-numbered one
                ' wins. Label Content is an Object and is converted to String implicitly.
                If RadioButton1.IsChecked = True Then
                    The_value = Label1.Content
                End If
                If RadioButton2.IsChecked = True Then
                    The_value = Label2.Content
                End If
                If RadioButton3.IsChecked = True Then
                    The_value = Label3.Content
                End If
                If RadioButton4.IsChecked = True Then
                    The_value = Label4.Content
                End If
                If RadioButton5.IsChecked = True Then
                    The_value = Label5.Content
                End If
                If RadioButton6.IsChecked = True Then
                    The_value = Label6.Content
                End If
                If RadioButton7.IsChecked = True Then
                    The_value = Label7.Content
                End If
            End If
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try

    End Sub

    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Cancel leaves the_value untouched; callers must test confire before using it.
        confire = 0
        Me.Close()
    End Sub

    Private Sub Fast_window_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            ' The theme is applied first, and the mode-specific visibility below then overrides
            ' it.
            SetTheme(Me)
            If The_type = 2 Then
                RadioButton1.Visibility = Visibility.Hidden
                RadioButton2.Visibility = Visibility.Hidden
                RadioButton3.Visibility = Visibility.Hidden
                RadioButton4.Visibility = Visibility.Hidden
                RadioButton5.Visibility = Visibility.Hidden
                RadioButton6.Visibility = Visibility.Hidden
                RadioButton7.Visibility = Visibility.Hidden
                Label1.Visibility = Visibility.Hidden
                Label2.Visibility = Visibility.Hidden
                Label3.Visibility = Visibility.Hidden
                Label4.Visibility = Visibility.Hidden
                Label5.Visibility = Visibility.Hidden
                Label6.Visibility = Visibility.Hidden
                Label7.Visibility = Visibility.Hidden
                RadioButton8.Visibility = Visibility.Hidden
                RadioButton9.Visibility = Visibility.Hidden
                Label8.Visibility = Visibility.Hidden
                Label9.Visibility = Visibility.Hidden
                '查询上时间
                DatePicker1.Visibility = Visibility.Visible
            End If
            If The_type = 1 Then
                RadioButton1.Visibility = Visibility.Hidden
                RadioButton2.Visibility = Visibility.Hidden
                RadioButton3.Visibility = Visibility.Hidden
                RadioButton4.Visibility = Visibility.Hidden
                RadioButton5.Visibility = Visibility.Hidden
                RadioButton6.Visibility = Visibility.Hidden
                RadioButton7.Visibility = Visibility.Hidden
                Label1.Visibility = Visibility.Hidden
                Label2.Visibility = Visibility.Hidden
                Label3.Visibility = Visibility.Hidden
                Label4.Visibility = Visibility.Hidden
                Label5.Visibility = Visibility.Hidden
                Label6.Visibility = Visibility.Hidden
                Label7.Visibility = Visibility.Hidden
                ' Pre-checks the first option so that OK in mode 1 yields a value without user
                ' input.
                RadioButton8.IsChecked = True
                '时间模糊
                DatePicker1.Visibility = Visibility.Hidden
            End If
            If The_type = 0 Then
                RadioButton8.Visibility = Visibility.Hidden
                RadioButton9.Visibility = Visibility.Hidden
                Label8.Visibility = Visibility.Hidden
                Label9.Visibility = Visibility.Hidden
                DatePicker1.Visibility = Visibility.Hidden
            End If
            Border_Main.Opacity = 1
            Border_Main.CornerRadius = New CornerRadius(3)
            Border_Main.Margin = New Thickness(1)
            Border_Main.BorderThickness = New Windows.Thickness(1)
            ' A white shadow with zero depth and direction gives an even glow around the border.
            ' The string values are converted to Double.
            Border_Main.Effect = New System.Windows.Media.Effects.DropShadowEffect() With {.BlurRadius = "5",
                                              .Color = System.Windows.Media.Color.FromArgb(255, 255, 255, 255),
                                              .Direction = "0",
                                              .ShadowDepth = "0"}
            ' Only mode 0 has a visible effect here. In modes 1 and 2 the button checked is hidden
            ' and never read by OK. Cases 3 and 4 match no mode handled above.
            Select Case The_type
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
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Stores the mode before Loaded fires, since Loaded and OK both branch on it.
    ''' </summary>
    Public Sub New(ByVal type As Integer)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        The_type = type
        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub
End Class
