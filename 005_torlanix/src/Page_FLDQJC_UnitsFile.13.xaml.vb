Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Every control is a Friend WithEvents field, so any Handles clause naming it is wired to
    ''' whatever instance the field holds. Assigning a new control here moves those handlers to it.
    ''' Assigning Nothing detaches them.
    ''' </summary>


































    ''' <summary>
    ''' The build date has two separate controls, this DatePicker and TextBox_BRBuildDate. Each
    ''' holds its own value.
    ''' </summary>

















End Class
