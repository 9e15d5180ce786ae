Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window

    ''' <summary>
    ''' Set while the grid's selection is changed by code rather than by the user.
    ''' </summary>
    Dim Invoke_Programmatically As Boolean

End Class
