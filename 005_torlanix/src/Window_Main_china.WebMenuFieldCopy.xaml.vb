Imports C1.WPF

Partial Public Class Window_Main_china
    Inherits Window


#Region "change9"
    
    ''' <summary>
    ''' WithEvents lets methods of this class handle the menu item's events through Handles clauses.
    ''' </summary>
    Friend WithEvents Menu_LNFL_WEB As System.Windows.Controls.MenuItem
#End Region
End Class
