Imports System.Windows

''' <summary>
''' Shown modally by Window_Main's Closing when Window_Login.Log_Close is "1", that is when the
''' operator was sent to a registration dialog during login. Nothing in the code says what it
''' shows: it is a plain window the operator closes.
''' </summary>
Public Class Window_AutoRuning_DispathForm
    Inherits Window

    Public Sub New()
        Title = SoftWare_Name
        Width = 360
        Height = 160
        WindowStartupLocation = Windows.WindowStartupLocation.CenterScreen
    End Sub
End Class
