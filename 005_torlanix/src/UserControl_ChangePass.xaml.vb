' Declares an empty user control class that adds no behaviour of its own.
Imports System.Windows
Imports System.Windows.Controls
Public Class UserControl_ChangePass

End Class
