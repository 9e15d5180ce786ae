Partial Public Class Page_FLSJSH_YSJC_ProjectArchives
    Inherits System.Windows.Controls.Page
    Implements System.Windows.Markup.IComponentConnector

End Class
