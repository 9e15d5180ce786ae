Partial Public Class Window_Main
    Inherits System.Windows.Window

    ''' <summary>
    ''' WithEvents lets Handles clauses in any part of Window_Main bind this menu item's events.
    ''' </summary>
    Friend WithEvents Menu_LNFL_WEB As System.Windows.Controls.MenuItem

End Class
