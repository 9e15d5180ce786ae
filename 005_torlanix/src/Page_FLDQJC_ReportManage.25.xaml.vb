Imports System.Windows.Controls

Partial Public Class Page_FLDQJC_ReportManage
    Inherits Page

End Class
