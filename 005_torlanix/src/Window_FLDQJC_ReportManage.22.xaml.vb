Imports System.Windows

Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window

End Class
