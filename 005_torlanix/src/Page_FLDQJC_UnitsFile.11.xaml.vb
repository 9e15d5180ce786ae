Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page
    Implements System.Windows.Markup.IComponentConnector

    ''' <summary>
    ''' Each field is filled in when the page's XAML is loaded and its named elements are connected,
    ''' so a field's name must match the element's x:Name. Until then the field is Nothing.
    ''' WithEvents lets handlers in the other part of this class use Handles clauses. Assigning a
    ''' new control to one of these fields moves those handlers to that control.
    ''' </summary>
    Friend WithEvents Combobox_State_Type As System.Windows.Controls.ComboBox

    Friend WithEvents CheckBox_UnitsFileIsclosing As System.Windows.Controls.CheckBox

    Friend WithEvents Label56 As System.Windows.Controls.Label

    Friend WithEvents TextBox_Creattime As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_Unitsfile_stateTag As System.Windows.Controls.TextBox

    Friend WithEvents Label52 As System.Windows.Controls.Label

    Friend WithEvents TextBox_Closingtime As System.Windows.Controls.TextBox

    ''' <summary>
    ''' This DatePicker is declared separately from TextBox_Closingtime. Nothing in these
    ''' declarations keeps the two values in step.
    ''' </summary>
    Friend WithEvents DatePicker_Closingtime As System.Windows.Controls.DatePicker

    Friend WithEvents WrapPanel_UnitsFile05_1 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label128 As System.Windows.Controls.Label

    Friend WithEvents TextBox_Unitsfile_StateNotes As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel_UnitsFile07 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label58 As System.Windows.Controls.Label

    Friend WithEvents TextBox94 As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel_UnitsFile08 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label23 As System.Windows.Controls.Label

    Friend WithEvents TextBox6 As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel_UnitsFile09 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label19 As System.Windows.Controls.Label

    Friend WithEvents TextBox1 As System.Windows.Controls.TextBox

    Friend WithEvents Label22 As System.Windows.Controls.Label

    Friend WithEvents TextBox2 As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel_UnitsFile10 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label2 As System.Windows.Controls.Label

    Friend WithEvents TextBox36 As System.Windows.Controls.TextBox

    Friend WithEvents Label3 As System.Windows.Controls.Label

    Friend WithEvents TextBox70 As System.Windows.Controls.TextBox

    Friend WithEvents Label4 As System.Windows.Controls.Label

    Friend WithEvents TextBox79 As System.Windows.Controls.TextBox

    Friend WithEvents Label6 As System.Windows.Controls.Label

    Friend WithEvents TextBox80 As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel_UnitsFile11 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label7 As System.Windows.Controls.Label

    Friend WithEvents Label140 As System.Windows.Controls.Label

    Friend WithEvents TextBox12 As System.Windows.Controls.TextBox

    Friend WithEvents Label8 As System.Windows.Controls.Label

    Friend WithEvents Label152 As System.Windows.Controls.Label

    Friend WithEvents TextBox26 As System.Windows.Controls.TextBox

    Friend WithEvents Label9 As System.Windows.Controls.Label

    Friend WithEvents Label142 As System.Windows.Controls.Label

    Friend WithEvents TextBox74 As System.Windows.Controls.TextBox

    Friend WithEvents Label11 As System.Windows.Controls.Label

    Friend WithEvents Label141 As System.Windows.Controls.Label

    Friend WithEvents TextBox84 As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel_UnitsFile12 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label12 As System.Windows.Controls.Label

    Friend WithEvents Label60 As System.Windows.Controls.Label

    Friend WithEvents TextBox_contPerson As System.Windows.Controls.TextBox

    Friend WithEvents Label13 As System.Windows.Controls.Label

    Friend WithEvents Label151 As System.Windows.Controls.Label

    Friend WithEvents TextBox13 As System.Windows.Controls.TextBox

    Friend WithEvents Label14 As System.Windows.Controls.Label

    Friend WithEvents Label61 As System.Windows.Controls.Label

    Friend WithEvents Label16 As System.Windows.Controls.Label

    Friend WithEvents Label143 As System.Windows.Controls.Label

    Friend WithEvents TextBox_contPerson_tel1 As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel_UnitsFile13 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label25 As System.Windows.Controls.Label

    ''' <summary>
    ''' Building area, height, floor area and staff count are plain TextBoxes. Their Text is a
    ''' string, so reading these fields as numbers needs a parse that handles empty or non-numeric
    ''' text.
    ''' </summary>
    Friend WithEvents TextBox_buildingarea As System.Windows.Controls.TextBox

    Friend WithEvents Label26 As System.Windows.Controls.Label

    Friend WithEvents TextBox_buildinghighest As System.Windows.Controls.TextBox

    Friend WithEvents Label27 As System.Windows.Controls.Label

    Friend WithEvents TextBox_floorarea As System.Windows.Controls.TextBox

    Friend WithEvents Label63 As System.Windows.Controls.Label

    Friend WithEvents TextBox_personnelnumber As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel_UnitsFile14 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label28 As System.Windows.Controls.Label

    Friend WithEvents TextBox17 As System.Windows.Controls.TextBox
End Class
