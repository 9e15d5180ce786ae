' Declares the controls of a WPF window as Friend WithEvents fields, so that code in the same
' assembly can reach them and methods declared with Handles clauses on these fields receive their
' events. The fields cover text boxes and a combo box for entry, a DataGrid with its columns, a
' context menu with one item, a row of buttons each followed by an Image, and a TabItem holding a
' Grid with a second DataGrid and its columns. No field is assigned in this declaration, so each
' stays Nothing until an object is stored in it, and reading a member through it before then
' throws a NullReferenceException.
Partial Public Class Window_System_Limits
    Inherits System.Windows.Window

    ''' <summary>
    ''' Because every field is WithEvents, storing a new control in one detaches Handles-based
    ''' handlers from the old control and attaches them to the new one, so replacing a control keeps
    ''' its event wiring.
    ''' </summary>
    Friend WithEvents TextBox_Partment As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_Department As System.Windows.Controls.ComboBox

    Friend WithEvents Label_post As System.Windows.Controls.Label

    Friend WithEvents TextBox_Post As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_UserDepartmentID As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel_TempVar As System.Windows.Controls.WrapPanel

    Friend WithEvents TextBox7 As System.Windows.Controls.TextBox

    Friend WithEvents TextBox8 As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_userid As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_UserGreatTime As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_detectionunit_code As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_unit1 As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_name As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_PasswordVerify As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_Password As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_department1 As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_Post1 As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_User_GreatorID As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_User_Creatorname As System.Windows.Controls.TextBox

    ''' <summary>
    ''' Holding the column fields declared after this grid does not by itself put them in any grid;
    ''' a column shows only once it is in some DataGrid's Columns collection.
    ''' </summary>
    Friend WithEvents Limits_UserDataGrid As System.Windows.Controls.DataGrid

    Friend WithEvents NameColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents UnitColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DepartmentNameColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents PostColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents LogintimeColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents LastLoginTimeColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents LoginCountColumn As System.Windows.Controls.DataGridTextColumn

    ''' <summary>
    ''' Unlike the text columns around it, this column draws a CheckBox in each cell, so the value
    ''' bound to it should be Boolean or nullable Boolean.
    ''' </summary>
    Friend WithEvents IsadministratorColumn As System.Windows.Controls.DataGridCheckBoxColumn

    Friend WithEvents IsdowndataColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents CreattimeColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents ComputerNameColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents LoginTagColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents GreatorNameColumn1 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DetectionUnit_CodeColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DetectionUnitColumn As System.Windows.Controls.DataGridTextColumn

    ''' <summary>
    ''' A DataGridTemplateColumn has no Binding property; its cells come from its CellTemplate, so
    ''' it cannot be given a binding path the way the text columns can.
    ''' </summary>
    Friend WithEvents _DownTimeColumn As System.Windows.Controls.DataGridTemplateColumn

    Friend WithEvents ComputerSerialNumberColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents GreatorSNColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents IdColumn As System.Windows.Controls.DataGridTextColumn

    ''' <summary>
    ''' The menu item declared next appears only if it is in this menu's Items and the menu is set
    ''' as some element's ContextMenu.
    ''' </summary>
    Friend WithEvents User_Group As System.Windows.Controls.ContextMenu

    Friend WithEvents User_Group_Manger As System.Windows.Controls.MenuItem

    Friend WithEvents wrapPanel29 As System.Windows.Controls.WrapPanel

    ''' <summary>
    ''' Each button field in this group is followed by an Image field, and the declaration keeps
    ''' that pairing through Button1 and Image17.
    ''' </summary>
    Friend WithEvents Button_AddNew As System.Windows.Controls.Button

    Friend WithEvents Image1 As System.Windows.Controls.Image

    Friend WithEvents Button_Edit As System.Windows.Controls.Button

    Friend WithEvents image2 As System.Windows.Controls.Image

    Friend WithEvents Button_Save As System.Windows.Controls.Button

    Friend WithEvents image3 As System.Windows.Controls.Image

    Friend WithEvents Button_Cancel As System.Windows.Controls.Button

    Friend WithEvents image4 As System.Windows.Controls.Image

    Friend WithEvents Button_Dele As System.Windows.Controls.Button

    Friend WithEvents image5 As System.Windows.Controls.Image

    Friend WithEvents Button_Manager As System.Windows.Controls.Button

    Friend WithEvents image6 As System.Windows.Controls.Image

    Friend WithEvents Button1 As System.Windows.Controls.Button

    Friend WithEvents Image17 As System.Windows.Controls.Image

    Friend WithEvents TabItem_Group As System.Windows.Controls.TabItem

    Friend WithEvents Limits_Group_Grid As System.Windows.Controls.Grid

    ''' <summary>
    ''' This grid's columns are declared separately from those of Limits_UserDataGrid, so changes to
    ''' one set of columns leave the other grid unchanged.
    ''' </summary>
    Friend WithEvents Limits_GroupDataGrid As System.Windows.Controls.DataGrid

    Friend WithEvents GroupNmaeColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents GroupDescriptionColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents GroupIDColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents SortIDColumn1 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents GreatorIDColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents GreatorNameColumn As System.Windows.Controls.DataGridTextColumn
End Class
