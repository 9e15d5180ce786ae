Imports System.Windows.Controls

Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page

End Class
