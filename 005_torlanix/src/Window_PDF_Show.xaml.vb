' Shows a PDF file in a styled window, with the file path given to the constructor. When the
' window loads, it applies the shared style, sets up the main border and its glow, builds the
' title bar, and then opens the file in the viewer.
Imports System.Windows.Controls.Primitives
Imports Microsoft.Win32
Imports System.Drawing
Imports System.Data.SqlClient

Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Effects
Imports System.Windows.Controls
Imports C1.WPF.C1Chart
Imports C1.WPF.C1Chart.Extended
Imports C1.WPF.C1Chart.Animations

Imports System.Drawing.Printing
Imports System.Printing
Imports System.Windows.Xps
Imports System.Windows.Xps.Packaging
Public Class Window_PDF_Show

    ''' <summary>
    ''' This is set in the constructor, before Loaded can fire, so the path is ready when
    ''' LoadDocument runs.
    ''' </summary>
    Private filename As String
    Sub New(name As String)
        InitializeComponent()
        filename = name
    End Sub

    Private Sub Window_PDF_Show_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try

            StyleValue = Me
            ZT_Style(StyleValue)
            Border_Main.Opacity = 1
            Border_Main.CornerRadius = New CornerRadius(3)
            Border_Main.Margin = New Thickness(1)
            Border_Main.BorderThickness = New Thickness(1)
            ' A zero depth and direction with a 5-unit blur spreads the white shadow evenly around
            ' the border, like a glow.
            Dim shadow As New DropShadowEffect
            shadow.BlurRadius = "5"
            shadow.Color = System.Windows.Media.Color.FromArgb(255, 255, 255, 255)
            shadow.Direction = "0"
            shadow.ShadowDepth = "0"
            Border_Main.Effect = shadow
            CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, "", 0, 0, Nothing, Nothing, 0, 35, "报告录入说明文档", Nothing, "0")
            ' Loading runs last, so an error in any earlier step skips it, and that error is shown
            ' in the message box instead.
            C1PdfViewer1.LoadDocument(filename)
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Exclamation, "提示")

        End Try
    End Sub

End Class
