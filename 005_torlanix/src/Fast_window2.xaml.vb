Imports System.Windows.Threading
Imports MapInfo.Geometry
Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports System.Windows.Ink
Imports System.Printing
Imports MapInfo.Mapping
Imports MapInfo.Data
Imports MapInfo.Tools
Imports System.Windows.Media.Animation
Imports System.Windows.Forms

''' <summary>
''' A WPF dialog that reads an integer: Button1 parses TextBox1 into the shared the_number and sets
''' have_number before closing, while Button2 just closes. Callers read both shared fields after the
''' window closes.
''' </summary>
Public Class Fast_Window2
    Inherits Window
    ''' <summary>
    ''' Only Button1_Click sets this, and nothing here clears it, so a True left from an earlier
    ''' opening persists.
    ''' </summary>
    Public Shared have_number As Boolean = False
    ''' <summary>
    ''' TryParse writes 0 here even when parsing fails, so this value is meaningful only when
    ''' have_number is True.
    ''' </summary>
    Public Shared the_number As Integer = 0
    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        ' Empty, non-numeric or out-of-range text leaves have_number False and the window open.
        If Not Int32.TryParse(TextBox1.Text, the_number) Then Return
        have_number = True

        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Cancel path, which leaves both shared fields unchanged.
        Me.Close()
    End Sub

    Private Sub Fast_Window2_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

    End Sub
End Class
