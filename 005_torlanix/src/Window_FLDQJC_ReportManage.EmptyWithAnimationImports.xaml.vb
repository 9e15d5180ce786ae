Imports System.Windows
Imports System.Windows.Media.Animation
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports C1.WPF.FlexGrid
Imports Microsoft.Windows.Controls

Partial Public Class Window_FLDQJC_ReportManage
    Inherits Window

End Class
