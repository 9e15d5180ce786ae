Namespace About_DataGrid
    ''' <summary>
    ''' Presses a key on the program's behalf: fresh(13) sends Enter, so a grid commits the cell being
    ''' edited before its read-only state is switched; printscr(44) sends Print Screen.
    ''' </summary>
    Public Class Refresh
        Private Declare Sub keybd_event Lib "user32" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)
        Private Const KEYEVENTF_KEYUP As Integer = &H2

        Public Shared Sub fresh(ByVal key As Integer)
            keybd_event(CByte(key), 0, 0, 0)
            keybd_event(CByte(key), 0, KEYEVENTF_KEYUP, 0)
        End Sub

        Public Shared Sub printscr(ByVal key As Integer)
            fresh(key)
        End Sub
    End Class
End Namespace
