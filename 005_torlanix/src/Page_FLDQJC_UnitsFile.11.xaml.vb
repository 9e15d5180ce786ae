Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page
    Implements System.Windows.Markup.IComponentConnector

    ''' <summary>
    ''' Each field is filled in when the page's XAML is loaded and its named elements are connected,
    ''' so a field's name must match the element's x:Name. Until then the field is Nothing.
    ''' WithEvents lets handlers in the other part of this class use Handles clauses. Assigning a
    ''' new control to one of these fields moves those handlers to that control.
    ''' </summary>







    ''' <summary>
    ''' This DatePicker is declared separately from TextBox_Closingtime. Nothing in these
    ''' declarations keeps the two values in step.
    ''' </summary>



















































    ''' <summary>
    ''' Building area, height, floor area and staff count are plain TextBoxes. Their Text is a
    ''' string, so reading these fields as numbers needs a parse that handles empty or non-numeric
    ''' text.
    ''' </summary>









End Class
