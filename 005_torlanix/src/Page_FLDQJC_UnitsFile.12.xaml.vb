Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page
    Implements System.Windows.Markup.IComponentConnector

    ''' <summary>
    ''' Connect in IComponentConnector assigns these fields from the named XAML elements, so a field
    ''' renamed here must also be renamed in the XAML. WithEvents lets Handles clauses in the rest
    ''' of the class attach handlers to the control.
    ''' </summary>


    ''' <summary>
    ''' Each document row pairs a TextBox and a ComboBox with the same suffix. Keep the suffixes
    ''' matched when adding or renaming a pair.
    ''' </summary>




























    ''' <summary>
    ''' This count is held as plain text, and a WPF TextBox does not limit input to digits, so any
    ''' numeric use must parse the value and handle bad text.
    ''' </summary>





    ''' <summary>
    ''' This department ID sits beside the name box and button for the same department, so change
    ''' the two together.
    ''' </summary>


    ''' <summary>
    ''' Like the branch count, this is free text that needs parsing.
    ''' </summary>


    ''' <summary>
    ''' Each toolbar button is paired with the Image that follows it.
    ''' </summary>





















End Class
