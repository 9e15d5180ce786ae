Partial Public Class Page_FLYSJC_XJZH
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' These fields are Friend, so any code in the same assembly can reach these controls, not only
    ''' this page. Declaring them WithEvents lets methods bind to their events through Handles
    ''' clauses. Assigning a different object to a field detaches those handlers from the old
    ''' control and attaches them to the new one. Renaming a field means renaming it in every
    ''' Handles clause that names it.
    ''' </summary>
    Friend WithEvents Button_TestItemCancel_M As System.Windows.Controls.Button
    ''' <summary>
    ''' Each of these fields holds Nothing until some code assigns a control to it, so touching a
    ''' member of one before then throws a NullReferenceException, and a Handles clause naming the
    ''' field only starts receiving events from that assignment on.
    ''' </summary>
    Friend WithEvents Button_TestItem_dele_M As System.Windows.Controls.Button
    Friend WithEvents Button_TestItemEdit_M As System.Windows.Controls.Button
    Friend WithEvents Button_TestItemAdd_M As System.Windows.Controls.Button
    Friend WithEvents Button_TestItemCheck_M As System.Windows.Controls.Button
    ''' <summary>
    ''' A TextBox field gives code direct access to its Text, but the declaration sets no format or
    ''' length rule, so code that parses the value must cope with empty or malformed text.
    ''' </summary>
    Friend WithEvents TextBox_TemplateTag_M As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_TestItem_ItemID As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_TestItemSerialNumber As System.Windows.Controls.TextBox
    Friend WithEvents TextBlock22 As System.Windows.Controls.TextBlock
    Friend WithEvents TabItem_TestItemYHInput As System.Windows.Controls.TabItem
    Friend WithEvents Grid_YH As System.Windows.Controls.Grid
    Friend WithEvents Border_YH_Right As System.Windows.Controls.Border
    Friend WithEvents Grid3 As System.Windows.Controls.Grid
    Friend WithEvents WrapPanel10 As System.Windows.Controls.WrapPanel
    ''' <summary>
    ''' Whether checking one of these two RadioButtons clears the other depends on a shared
    ''' GroupName or a shared parent panel, and these declarations set neither.
    ''' </summary>
    Friend WithEvents RadioButton_TestHiddenDanger_Date As System.Windows.Controls.RadioButton
    Friend WithEvents RadioButton_TestHiddenDanger_Item As System.Windows.Controls.RadioButton
    Friend WithEvents ComboBox_YHDate As System.Windows.Controls.ComboBox
    Friend WithEvents TextBox_TestHiddenDanger_Serialnumber As System.Windows.Controls.TextBox
    Friend WithEvents TabControl2 As System.Windows.Controls.TabControl
    Friend WithEvents TabItem1 As System.Windows.Controls.TabItem
    ''' <summary>
    ''' The DataGrid and its three text columns are separate fields, and a DataGridTextColumn is not
    ''' part of the visual tree, so these fields are the direct way to reach a column's Header or
    ''' Binding from code.
    ''' </summary>
    Friend WithEvents FLYSJC_TestHiddenDangerDataGrid As System.Windows.Controls.DataGrid
    Friend WithEvents HiddenDangerItemColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents RecheckValueColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents RecheckResultColumn As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' Menu items are declared WithEvents like the buttons, so their Click events can be handled
    ''' through Handles clauses too.
    ''' </summary>
    Friend WithEvents FLYSJC_XJ_YHMenu As System.Windows.Controls.ContextMenu
    ''' <summary>
    ''' These items belong to a ContextMenu, which opens in its own popup outside the page's visual
    ''' tree, so their bindings do not pick up the page's DataContext the way ordinary child
    ''' controls do.
    ''' </summary>
    Friend WithEvents FLYSJC_XJ_YHMenu_Add As System.Windows.Controls.MenuItem
    Friend WithEvents FLYSJC_XJ_YHMenu_Dele As System.Windows.Controls.MenuItem
    Friend WithEvents WrapPanel_YH_Main As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBox_YHID As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_YHItem As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_YHStandard As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_YHFJDate As System.Windows.Controls.TextBox
    ''' <summary>
    ''' TextBox_YHFJDate and DatePicker_YHFJDate are distinct controls, and nothing in these
    ''' declarations links their values, so an edit in one is not seen by code that reads the other.
    ''' </summary>
    Friend WithEvents DatePicker_YHFJDate As System.Windows.Controls.DatePicker
    Friend WithEvents TextBox_YHValue As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_YHResult As System.Windows.Controls.TextBox
    Friend WithEvents Button_YHSave As System.Windows.Controls.Button
    Friend WithEvents Button_YHdele As System.Windows.Controls.Button
    Friend WithEvents Button_YHAddnew As System.Windows.Controls.Button
    Friend WithEvents Button_YHCheck As System.Windows.Controls.Button
    Friend WithEvents TextBox_YHSerialNumber As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_HiddenDangerID As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_serialnumber_yh As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_yhitemid As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_Greattime As System.Windows.Controls.TextBox
    ''' <summary>
    ''' From here on, the fields repeat the kinds of controls declared above for a second tab: a
    ''' DataGrid with three text columns, a context menu with two items and a panel of text boxes. A
    ''' change to one set may need the matching change in the other.
    ''' </summary>
    Friend WithEvents TabItem2 As System.Windows.Controls.TabItem
    Friend WithEvents FLYSJC_TestHiddenDangerDataGrid_Last As System.Windows.Controls.DataGrid
    Friend WithEvents DataGridTextColumn19 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn20 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn21 As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' ContextMenu1, with MenuItem1 and MenuItem2, is a separate menu object from FLYSJC_XJ_YHMenu,
    ''' so a Handles clause on one menu's items does not fire for the other's.
    ''' </summary>
    Friend WithEvents ContextMenu1 As System.Windows.Controls.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Controls.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Controls.MenuItem
    Friend WithEvents WrapPanel9 As System.Windows.Controls.WrapPanel
    ''' <summary>
    ''' Only three text boxes carry the _Last suffix, against the larger set of YH text boxes above,
    ''' so code that copies values between the two sets has fewer targets here.
    ''' </summary>
    Friend WithEvents TextBox_YHID_Last As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_YHItem_Last As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_YHStandard_Last As System.Windows.Controls.TextBox

End Class
