Partial Public Class Page_FLDQJC_ReportStatistics
    Inherits System.Windows.Controls.Page

End Class
