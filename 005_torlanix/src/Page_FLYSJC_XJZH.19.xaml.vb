Partial Public Class Page_FLYSJC_XJZH
    Inherits System.Windows.Controls.Page

End Class
