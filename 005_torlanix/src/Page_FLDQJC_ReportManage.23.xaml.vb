Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page

End Class
