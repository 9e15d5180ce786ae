Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page
    Implements System.Windows.Markup.IComponentConnector

    ''' <summary>
    ''' Connect in IComponentConnector assigns these fields from the named XAML elements, so a field
    ''' renamed here must also be renamed in the XAML. WithEvents lets Handles clauses in the rest
    ''' of the class attach handlers to the control.
    ''' </summary>
    Friend WithEvents WrapPanel_UnitsFile15 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label31 As System.Windows.Controls.Label

    ''' <summary>
    ''' Each document row pairs a TextBox and a ComboBox with the same suffix. Keep the suffixes
    ''' matched when adding or renaming a pair.
    ''' </summary>
    Friend WithEvents TextBox_aqzrz As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_aqzrz As System.Windows.Controls.ComboBox

    Friend WithEvents Label32 As System.Windows.Controls.Label

    Friend WithEvents TextBox_ldyjjs As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_ldyjjs As System.Windows.Controls.ComboBox

    Friend WithEvents WrapPanel_UnitsFile16 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label30 As System.Windows.Controls.Label

    Friend WithEvents TextBox_fxpg As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_fxpg As System.Windows.Controls.ComboBox

    Friend WithEvents Label33 As System.Windows.Controls.Label

    Friend WithEvents TextBox_shys As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_shys As System.Windows.Controls.ComboBox

    Friend WithEvents WrapPanel_UnitsFile17 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label45 As System.Windows.Controls.Label

    Friend WithEvents TextBox_zhyjya As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_zhyjya As System.Windows.Controls.ComboBox

    Friend WithEvents Label46 As System.Windows.Controls.Label

    Friend WithEvents TextBox_flaqda As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_flaqda As System.Windows.Controls.ComboBox

    Friend WithEvents WrapPanel_UnitsFile18 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label47 As System.Windows.Controls.Label

    Friend WithEvents TextBox_aqjy As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_aqjy As System.Windows.Controls.ComboBox

    Friend WithEvents Label48 As System.Windows.Controls.Label

    Friend WithEvents TextBox_lzls As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_lzls As System.Windows.Controls.ComboBox

    Friend WithEvents WrapPanel_UnitsFile19 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label39 As System.Windows.Controls.Label

    ''' <summary>
    ''' This count is held as plain text, and a WPF TextBox does not limit input to digits, so any
    ''' numeric use must parse the value and handle bad text.
    ''' </summary>
    Friend WithEvents TextBox_BranchNumber As System.Windows.Controls.TextBox

    Friend WithEvents Labelunit103 As System.Windows.Controls.Label

    Friend WithEvents Label164 As System.Windows.Controls.Label

    Friend WithEvents TextBox_UnitDepartmentName As System.Windows.Controls.TextBox

    Friend WithEvents Button_UnitDepartment As System.Windows.Controls.Button

    ''' <summary>
    ''' This department ID sits beside the name box and button for the same department, so change
    ''' the two together.
    ''' </summary>
    Friend WithEvents TextBox_UnitDepartmentID As System.Windows.Controls.TextBox

    Friend WithEvents Label40 As System.Windows.Controls.Label

    ''' <summary>
    ''' Like the branch count, this is free text that needs parsing.
    ''' </summary>
    Friend WithEvents TextBox_SiteNumber As System.Windows.Controls.TextBox

    Friend WithEvents ToolBar1 As System.Windows.Controls.ToolBar

    ''' <summary>
    ''' Each toolbar button is paired with the Image that follows it.
    ''' </summary>
    Friend WithEvents button_first As System.Windows.Controls.Button

    Friend WithEvents imagen1 As System.Windows.Controls.Image

    Friend WithEvents Button_previous As System.Windows.Controls.Button

    Friend WithEvents imagen2 As System.Windows.Controls.Image

    Friend WithEvents Border_Count As System.Windows.Controls.Border

    Friend WithEvents wrapPanel30 As System.Windows.Controls.WrapPanel

    Friend WithEvents TextBlock_zong As System.Windows.Controls.TextBlock

    Friend WithEvents button_next As System.Windows.Controls.Button

    Friend WithEvents imagen3 As System.Windows.Controls.Image

    Friend WithEvents button_last As System.Windows.Controls.Button

    Friend WithEvents imagen4 As System.Windows.Controls.Image

    Friend WithEvents button_AddNew As System.Windows.Controls.Button

    Friend WithEvents Imagen5 As System.Windows.Controls.Image

    Friend WithEvents button_edit As System.Windows.Controls.Button

    Friend WithEvents imagen6 As System.Windows.Controls.Image

    Friend WithEvents button_save As System.Windows.Controls.Button

    Friend WithEvents imagen7 As System.Windows.Controls.Image

    Friend WithEvents button_cancel As System.Windows.Controls.Button

    Friend WithEvents imagen8 As System.Windows.Controls.Image

    Friend WithEvents button_dele As System.Windows.Controls.Button

    Friend WithEvents imagen9 As System.Windows.Controls.Image

End Class
