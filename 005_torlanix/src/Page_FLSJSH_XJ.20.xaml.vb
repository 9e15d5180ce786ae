Partial Public Class Page_FLSJSH_XJ

    Inherits System.Windows.Controls.Page

End Class
