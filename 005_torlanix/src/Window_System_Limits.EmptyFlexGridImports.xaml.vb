Imports System.Windows
Imports System.Windows.Automation
Imports System.Windows.Controls
Imports System.IO.Ports
Imports System.Data.SqlClient
Imports System.Windows.Media.Animation
Imports C1.WPF
Imports C1.WPF.FlexGrid

Partial Public Class Window_System_Limits
    Inherits Window

End Class
