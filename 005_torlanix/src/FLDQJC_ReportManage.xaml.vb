' Declares the page's named controls as Friend WithEvents fields, so that other parts of this
' partial class can attach handlers to them with Handles clauses, and code in the same assembly
' can read or set them.
Partial Public Class Page_FLDQJC_ReportManage

    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Because each field is WithEvents, assigning a new control to it detaches every
    ''' Handles-clause handler from the old object and attaches it to the new one. Setting a field
    ''' to Nothing leaves those handlers attached to no control.
    ''' </summary>
    Friend WithEvents TextBox_CreatTime_M As System.Windows.Controls.TextBox

    Friend WithEvents TextBlock1 As System.Windows.Controls.TextBlock

    Friend WithEvents TabItem_TestItemYHInput As System.Windows.Controls.TabItem

    Friend WithEvents Grid_YH As System.Windows.Controls.Grid

    Friend WithEvents Border_YH_Right As System.Windows.Controls.Border

    Friend WithEvents Grid3 As System.Windows.Controls.Grid

    Friend WithEvents RadioButton_TestHiddenDanger_Item As System.Windows.Controls.RadioButton

    Friend WithEvents HiddenDangerItemColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents RecheckValueColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents RecheckResultColumn As System.Windows.Controls.DataGridTextColumn

    ''' <summary>
    ''' A ContextMenu field is followed by eight MenuItem fields. Each is a separate WithEvents
    ''' field, so a Handles clause on any item is wired only once that field is assigned.
    ''' </summary>
    Friend WithEvents FLDQJC_TestItme_hide As System.Windows.Controls.ContextMenu

    Friend WithEvents FLDQJC_TestItem_hide1 As System.Windows.Controls.MenuItem

    Friend WithEvents FLDQJC_TestItem_hide2 As System.Windows.Controls.MenuItem

    Friend WithEvents FLDQJC_TestItem_hide3 As System.Windows.Controls.MenuItem

    Friend WithEvents FLDQJC_TestItem_hide4 As System.Windows.Controls.MenuItem

    Friend WithEvents FLDQJC_TestItem_hide5 As System.Windows.Controls.MenuItem

    Friend WithEvents FLDQJC_TestItem_hide6 As System.Windows.Controls.MenuItem

    Friend WithEvents FLDQJC_TestItem_hide7 As System.Windows.Controls.MenuItem

    Friend WithEvents FLDQJC_TestItem_hide8 As System.Windows.Controls.MenuItem

    Friend WithEvents WrapPanel_YH_Main As System.Windows.Controls.WrapPanel

    Friend WithEvents TextBox_YHID As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_YHItem As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_YHStandard As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_YHFJDate As System.Windows.Controls.TextBox

    ''' <summary>
    ''' A TextBox and a DatePicker share the YHFJDate suffix. These declarations do not tie their
    ''' values together.
    ''' </summary>
    Friend WithEvents DatePicker_YHFJDate As System.Windows.Controls.DatePicker

    Friend WithEvents TextBox_YHValue As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_YHResult As System.Windows.Controls.TextBox

    ''' <summary>
    ''' Four buttons are declared in a row, from Button_YHSave to Button_YHCheck. Each can carry its
    ''' own Click handler through a Handles clause.
    ''' </summary>
    Friend WithEvents Button_YHSave As System.Windows.Controls.Button

    Friend WithEvents Button_YHdele As System.Windows.Controls.Button

    Friend WithEvents Button_YHAddnew As System.Windows.Controls.Button

    Friend WithEvents Button_YHCheck As System.Windows.Controls.Button

    Friend WithEvents TextBox_YHSerialNumber As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_HiddenDangerID As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_serialnumber_yh As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_greattime As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_yhsiteyearid As System.Windows.Controls.TextBox

    ''' <summary>
    ''' These three columns have numbered names. They are typed DataGridTextColumn like the named
    ''' columns above.
    ''' </summary>
    Friend WithEvents DataGridTextColumn20 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn21 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn22 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents WrapPanel23 As System.Windows.Controls.WrapPanel

    Friend WithEvents TextBox_YHStandard_Last As System.Windows.Controls.TextBox

    ''' <summary>
    ''' This button and the TextBox before it share the _Last suffix with TextBox_YHStandard and
    ''' Button_YHSave but are separate fields.
    ''' </summary>
    Friend WithEvents Button_YHSave_Last As System.Windows.Controls.Button

End Class
