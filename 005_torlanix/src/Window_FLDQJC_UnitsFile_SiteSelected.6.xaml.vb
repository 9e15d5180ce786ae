Partial Public Class Window_FLDQJC_UnitsFile_SiteSelected
    Inherits System.Windows.Window

End Class
