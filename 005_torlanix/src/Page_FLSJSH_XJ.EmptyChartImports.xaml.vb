Imports System
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media.Animation
Imports C1.WPF.C1Chart
Imports C1.WPF.FlexGrid
Imports Microsoft.Win32
Imports C1.C1Excel
Imports System.Windows.Threading

Partial Public Class Page_FLSJSH_XJ
    Inherits Page

End Class
