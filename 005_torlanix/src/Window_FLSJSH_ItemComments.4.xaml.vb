Partial Public Class Window_FLSJSH_ItemComments
    Inherits System.Windows.Window

End Class
