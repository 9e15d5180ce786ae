' Shows a window whose label displays a caller-supplied title. The constructor stores the title,
' and the Loaded handler later copies it into Label1.
Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives

Partial Public Class Window_public_progresslist_CYVEVAN
    Private cdo As New Class_DataOpt(SYS_DBConnection.ConntionString_SQL)
    Private DaSet As DataSet

    Private txtMsg, txtAffectRows As Object
    Private WithEvents timer As System.Windows.Threading.DispatcherTimer
    Dim cost_time As Integer = 0
    Dim time1 As Double = 0
    Dim time2 As Double = 0



    Dim title_name As String = ""

    '定时器
    Private Sub timer_tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer.Tick
        Try
        Catch ex As Exception
        End Try

    End Sub


    Private Sub province_wait_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Label1.Content = title_name
    End Sub

    ''' <summary>
    ''' The title is kept in a field because Label1 is set only once the window has loaded.
    ''' </summary>
    Public Sub New(ByVal title_s As String)
        InitializeComponent()

        title_name = title_s

    End Sub


End Class
