Imports System.Data.SqlClient
Imports C1.WPF.C1Chart
Imports C1.WPF.C1Chart.Extended
Imports System.Windows
Imports System.Windows.Controls
Imports System.Printing

Partial Public Class Page_FLYSJC_XJZH
    Inherits System.Windows.Controls.Page

End Class
