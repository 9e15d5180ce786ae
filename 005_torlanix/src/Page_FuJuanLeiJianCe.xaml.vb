Imports Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient
Imports System.Windows.Resources

Imports System.Drawing


Imports System.Windows
Imports System.Windows.Controls
Imports C1.WPF.FlexGrid
Imports C1.WPF.Excel
Imports System.Web

Imports System.Windows.Ink

Imports System.Windows.Markup

Imports System.Drawing.Printing
Imports System.Printing

Imports System.Windows.Controls.Primitives


Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Threading

Imports System.Math


Imports System.CodeDom.Compiler

Imports C1.WPF.DataGrid
Imports C1.WPF.C1Chart
Imports C1.WPF.C1Chart.Extended

Imports Microsoft.Reporting.WinForms


Partial Public Class Page_FLDQJC_ReportManage
    Inherits Page

    ''' <summary>
    ''' Every field in this class is declared Friend WithEvents, so any code in the same assembly
    ''' can read or replace it. Methods whose Handles clause names the field are attached to
    ''' whatever object the field holds. Assigning a new control to the field detaches those
    ''' handlers from the old object and attaches them to the new one. Until the field is assigned
    ''' it is Nothing, and its handlers never run.
    ''' </summary>
    Friend WithEvents Label79 As System.Windows.Controls.Label
    Friend WithEvents Label74 As System.Windows.Controls.Label
    Friend WithEvents Label75 As System.Windows.Controls.Label
    Friend WithEvents Label76 As System.Windows.Controls.Label
    Friend WithEvents Label77 As System.Windows.Controls.Label
    Friend WithEvents Label72 As System.Windows.Controls.Label
    Friend WithEvents Label73 As System.Windows.Controls.Label
    Friend WithEvents Label97 As System.Windows.Controls.Label
    ''' <summary>
    ''' A WPF Label treats the first underscore in string content as an access-key marker and does
    ''' not draw it. Text such as an identifier containing underscores therefore loses a character
    ''' when shown here. A doubled underscore "__" is drawn as one, and a TextBlock shows
    ''' underscores as typed.
    ''' </summary>
    Friend WithEvents Label_state As System.Windows.Controls.Label
    Friend WithEvents Label98 As System.Windows.Controls.Label
    ''' <summary>
    ''' Label Content is typed as Object. Assigning a value that is not a string shows the result of
    ''' its ToString, and assigning Nothing leaves the label blank without an error.
    ''' </summary>
    Friend WithEvents Label_whylock As System.Windows.Controls.Label
    ''' <summary>
    ''' A Button whose IsEnabled is False raises no Click. A Click handler runs on the UI thread, so
    ''' lengthy work inside it, such as a database round trip, stops this page from redrawing or
    ''' taking input until the handler returns.
    ''' </summary>
    Friend WithEvents Button_lock As System.Windows.Controls.Button
    ''' <summary>
    ''' A MenuItem raises Click when it is chosen from its menu. If IsCheckable is True, IsChecked
    ''' is toggled before Click is raised, so a handler already sees the new checked state.
    ''' </summary>
    Friend WithEvents MenuItem1 As System.Windows.Controls.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Controls.MenuItem
    Friend WithEvents Button_unlock As System.Windows.Controls.Button
    Friend WithEvents MenuItem3 As System.Windows.Controls.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Controls.MenuItem
    ''' <summary>
    ''' A WrapPanel places its children left to right and starts a new line when the width runs out.
    ''' Setting a panel's Visibility to Collapsed removes it from layout, so the panels below move
    ''' up. Hidden keeps its space empty.
    ''' </summary>
    Friend WithEvents WrapPanel_State3 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label71 As System.Windows.Controls.Label
    ''' <summary>
    ''' TextChanged is raised for every change of Text, including assignments made from code. A
    ''' handler that writes back into this box or a linked one can therefore re-enter itself. When
    ''' Text is bound, the source is updated on LostFocus by default, not on each keystroke.
    ''' </summary>
    Friend WithEvents TextBox3 As System.Windows.Controls.TextBox
    Friend WithEvents TextBox4 As System.Windows.Controls.TextBox
    Friend WithEvents TextBox5 As System.Windows.Controls.TextBox
    Friend WithEvents TextBox6 As System.Windows.Controls.TextBox
    Friend WithEvents TextBox7 As System.Windows.Controls.TextBox
    Friend WithEvents TextBox8 As System.Windows.Controls.TextBox
    Friend WithEvents TextBox9 As System.Windows.Controls.TextBox
    ''' <summary>
    ''' A Border holds exactly one Child. Showing more than one element needs a panel inside it, and
    ''' replacing Child removes the previous element from the visual tree.
    ''' </summary>
    Friend WithEvents Border_fx As System.Windows.Controls.Border
    ''' <summary>
    ''' A TextBlock, unlike the Label fields, shows underscores literally and does no access-key
    ''' handling. Long text stays on one line and is cut off unless TextWrapping is set.
    ''' </summary>
    Friend WithEvents TextBlock_fx As System.Windows.Controls.TextBlock
    Friend WithEvents Button_Quality_inspection As System.Windows.Controls.Button
    Friend WithEvents WrapPanel_Line1 As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel_BasicInfo_1 As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel01 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label8 As System.Windows.Controls.Label
    Friend WithEvents TextBox_UnitName As System.Windows.Controls.TextBox
    Friend WithEvents Button_UnitFind As System.Windows.Controls.Button
    Friend WithEvents Label9 As System.Windows.Controls.Label
    Friend WithEvents TextBox_Industry_Type As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_UnitID As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel02 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label10 As System.Windows.Controls.Label
    Friend WithEvents TextBox_BranchName As System.Windows.Controls.TextBox
    Friend WithEvents Label11 As System.Windows.Controls.Label
    Friend WithEvents TextBox_branch_Type As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel03 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label12 As System.Windows.Controls.Label
    Friend WithEvents Label_SiteName As System.Windows.Controls.Label
    Friend WithEvents TextBox_SiteName As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_SiteID As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel04 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label45 As System.Windows.Controls.Label
    Friend WithEvents TextBox_SiteType As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel05 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label15 As System.Windows.Controls.Label
    Friend WithEvents TextBox_Province As System.Windows.Controls.TextBox
    Friend WithEvents Label16 As System.Windows.Controls.Label
    Friend WithEvents TextBox_City As System.Windows.Controls.TextBox
    Friend WithEvents Label17 As System.Windows.Controls.Label
    Friend WithEvents TextBox_District As System.Windows.Controls.TextBox
    Friend WithEvents Label18 As System.Windows.Controls.Label
    Friend WithEvents TextBox_SiteAddress As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel_YGC1 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label59 As System.Windows.Controls.Label
    Friend WithEvents TextBox_CarType As System.Windows.Controls.TextBox
    Friend WithEvents Label60 As System.Windows.Controls.Label
    Friend WithEvents TextBox_BrandType As System.Windows.Controls.TextBox
    Friend WithEvents Label61 As System.Windows.Controls.Label
    Friend WithEvents TextBox_ProductName As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel_YGC2 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label62 As System.Windows.Controls.Label
    ''' <summary>
    ''' If this text is converted with CDate or DateTime.Parse, the current culture decides the
    ''' order of day and month. The same text can therefore give different dates on machines with
    ''' different regional settings.
    ''' </summary>
    Friend WithEvents TextBox_RegistryDate As System.Windows.Controls.TextBox
    ''' <summary>
    ''' DatePicker.SelectedDate is Nullable(Of DateTime) and is Nothing when the picker is cleared
    ''' or never set. Reading .Value without checking HasValue throws InvalidOperationException.
    ''' </summary>
    Friend WithEvents DatePicker_RegisterDate As System.Windows.Controls.DatePicker
    Friend WithEvents Label63 As System.Windows.Controls.Label
    Friend WithEvents TextBox_VehicleCode As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel_YGC3 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label64 As System.Windows.Controls.Label
    ''' <summary>
    ''' Text read as a number behaves differently depending on the conversion. Val reads only a
    ''' leading number, always with "." as the separator, and ignores the rest. CDbl and
    ''' Double.Parse follow the current culture and throw on text they cannot read. For example,
    ''' Val("12.5t") gives 12.5, while CDbl("12.5t") throws InvalidCastException.
    ''' </summary>
    Friend WithEvents TextBox_FullyMass As System.Windows.Controls.TextBox
    Friend WithEvents Label65 As System.Windows.Controls.Label
    Friend WithEvents TextBox_GeneralMass As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel06 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label19 As System.Windows.Controls.Label
    Friend WithEvents TextBox_Environment As System.Windows.Controls.TextBox
    ''' <summary>
    ''' SelectionChanged is raised when code sets SelectedIndex, SelectedItem or ItemsSource, not
    ''' only when the user picks a value. Handlers on these combo boxes therefore also run during
    ''' programmatic loading, including when the selection becomes -1.
    ''' </summary>
    Friend WithEvents ComboBox_Environment As System.Windows.Controls.ComboBox
    Friend WithEvents Label_LightningFrequency As System.Windows.Controls.Label
    ''' <summary>
    ''' Double.TryParse returns False for unreadable text and sets its result to 0. A 0 obtained
    ''' that way cannot be told apart from a typed 0 unless the return value is checked.
    ''' </summary>
    Friend WithEvents TextBox_LightningFrequency As System.Windows.Controls.TextBox
    Friend WithEvents Button_Tool As System.Windows.Controls.Button
    Friend WithEvents Label14 As System.Windows.Controls.Label
    Friend WithEvents TextBox_ProtectionGrade As System.Windows.Controls.TextBox
    ''' <summary>
    ''' Inside a SelectionChanged handler, SelectedItem and SelectedIndex already hold the new
    ''' choice, but Text still holds the old one. Read the new value from SelectedItem or
    ''' e.AddedItems. Once ItemsSource is set, the Items collection cannot be changed directly, and
    ''' Items.Add throws.
    ''' </summary>
    Friend WithEvents ComboBox_ProtectionGrade As System.Windows.Controls.ComboBox
    Friend WithEvents Label27 As System.Windows.Controls.Label
    Friend WithEvents Label81 As System.Windows.Controls.Label
    Friend WithEvents TextBox_DetectionCycle As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel_JZW As System.Windows.Controls.WrapPanel
    Friend WithEvents Label53 As System.Windows.Controls.Label
    Friend WithEvents TextBox_Scale As System.Windows.Controls.TextBox
    Friend WithEvents Label1 As System.Windows.Controls.Label
    Friend WithEvents TextBox1 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel_CQZ As System.Windows.Controls.WrapPanel
    Friend WithEvents Label54 As System.Windows.Controls.Label
    Friend WithEvents TextBox_TestNature1 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel_CXS As System.Windows.Controls.WrapPanel
    Friend WithEvents Label55 As System.Windows.Controls.Label
    Friend WithEvents TextBox_TotalFloor As System.Windows.Controls.TextBox
    Friend WithEvents Label56 As System.Windows.Controls.Label
    Friend WithEvents TextBox_TheFloor As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel_TXJZ As System.Windows.Controls.WrapPanel
    Friend WithEvents Label57 As System.Windows.Controls.Label
    Friend WithEvents TextBox_JF_Scale As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel_YKGQ As System.Windows.Controls.WrapPanel
    Friend WithEvents Label58 As System.Windows.Controls.Label
    Friend WithEvents TextBox_SiteClass As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel07 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label20 As System.Windows.Controls.Label
    Friend WithEvents Label85 As System.Windows.Controls.Label
    Friend WithEvents TextBox_SiteGPS_N As System.Windows.Controls.TextBox
    Friend WithEvents Label47 As System.Windows.Controls.Label
    Friend WithEvents Label21 As System.Windows.Controls.Label
    Friend WithEvents TextBox_SiteGPS_E As System.Windows.Controls.TextBox
    Friend WithEvents Label48 As System.Windows.Controls.Label
    Friend WithEvents Label22 As System.Windows.Controls.Label
    Friend WithEvents TextBox_SiteGPS_H As System.Windows.Controls.TextBox
    Friend WithEvents Label49 As System.Windows.Controls.Label
    Friend WithEvents Button_map As System.Windows.Controls.Button
    Friend WithEvents WrapPanel08 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label23 As System.Windows.Controls.Label
    Friend WithEvents Label83 As System.Windows.Controls.Label
    Friend WithEvents TextBox_BrContactPerson As System.Windows.Controls.TextBox
    Friend WithEvents Label24 As System.Windows.Controls.Label
    ''' <summary>
    ''' If this text is converted to a number, any leading zeros and separators are lost. Keeping it
    ''' as a string preserves it exactly as typed.
    ''' </summary>
    Friend WithEvents TextBox_BrContactPerson_TEL As System.Windows.Controls.TextBox
    Friend WithEvents Label25 As System.Windows.Controls.Label
    Friend WithEvents TextBox_BrContactPerson_TEL1 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel09 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label226 As System.Windows.Controls.Label
    Friend WithEvents Label84 As System.Windows.Controls.Label
    Friend WithEvents TextBox_BrSafetyOfficer As System.Windows.Controls.TextBox
    Friend WithEvents Label227 As System.Windows.Controls.Label
    Friend WithEvents TextBox_BrSafetyOfficer_TEL As System.Windows.Controls.TextBox
    Friend WithEvents Label228 As System.Windows.Controls.Label
    Friend WithEvents TextBox_BrSafetyOfficer_TEL1 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel_Line2 As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel_BasicInfo_2 As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel11 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label26 As System.Windows.Controls.Label
    Friend WithEvents Label82 As System.Windows.Controls.Label
    Friend WithEvents TextBox_TestDate As System.Windows.Controls.TextBox
    ''' <summary>
    ''' A DatePicker shows SelectedDate in the current culture's short date pattern. Text typed into
    ''' it is parsed only when the control loses focus or Enter is pressed. SelectedDateChanged is
    ''' raised for assignments from code as well as for user picks.
    ''' </summary>
    Friend WithEvents DatePicker_TestDate As System.Windows.Controls.DatePicker
    Friend WithEvents Label6 As System.Windows.Controls.Label
    Friend WithEvents Label96 As System.Windows.Controls.Label
    Friend WithEvents TextBox_Validdate As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_addnewoperator As System.Windows.Controls.TextBox
    ''' <summary>
    ''' The same rules apply here as for the other ComboBox and DatePicker fields: SelectionChanged
    ''' fires on programmatic changes, and SelectedDate can be Nothing.
    ''' </summary>
    Friend WithEvents ComboBox_Validdate As System.Windows.Controls.ComboBox
    ''' <summary>
    ''' A date chosen from the calendar carries a midnight time. Comparing it with DateTime.Now
    ''' treats today as already past, while DateTime.Today compares the dates alone.
    ''' </summary>
    Friend WithEvents DatePicker_Validdate As System.Windows.Controls.DatePicker
    Friend WithEvents TextBox_addStartime As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_addstoptime As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_addcomputer As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel9 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label31 As System.Windows.Controls.Label
    Friend WithEvents Label86 As System.Windows.Controls.Label
    Friend WithEvents TextBox_TestNature As System.Windows.Controls.TextBox
    Friend WithEvents ComboBox_TestNature As System.Windows.Controls.ComboBox
    Friend WithEvents Label30 As System.Windows.Controls.Label
    Friend WithEvents Label95 As System.Windows.Controls.Label
    Friend WithEvents TextBox_TestResult As System.Windows.Controls.TextBox
    ''' <summary>
    ''' When nothing is selected, SelectedIndex is -1 and SelectedItem is Nothing. Code reading the
    ''' selection must check for that before casting or reading members.
    ''' </summary>
    Friend WithEvents ComboBox_TestResult As System.Windows.Controls.ComboBox
    Friend WithEvents Label36 As System.Windows.Controls.Label
    Friend WithEvents TextBox_Account As System.Windows.Controls.TextBox
    Friend WithEvents ComboBox_account As System.Windows.Controls.ComboBox
    Friend WithEvents Button_Account As System.Windows.Controls.Button
    Friend WithEvents WrapPanel12 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label28 As System.Windows.Controls.Label
    Friend WithEvents Label87 As System.Windows.Controls.Label
    Friend WithEvents TextBox_DangerNotice As System.Windows.Controls.TextBox
    Friend WithEvents ComboBox_DangerNotice As System.Windows.Controls.ComboBox
    Friend WithEvents Label29 As System.Windows.Controls.Label
    Friend WithEvents Label94 As System.Windows.Controls.Label
    Friend WithEvents TextBox_FJ_number As System.Windows.Controls.TextBox
    Friend WithEvents ComboBox_FJ_number As System.Windows.Controls.ComboBox
    Friend WithEvents Label3 As System.Windows.Controls.Label
    Friend WithEvents TextBox_LastRecheckDate As System.Windows.Controls.TextBox
    Friend WithEvents DatePicker_LastRecheckDate As System.Windows.Controls.DatePicker
    Friend WithEvents WrapPanel15 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label33 As System.Windows.Controls.Label
    Friend WithEvents TextBox_WeatherState As System.Windows.Controls.TextBox
    Friend WithEvents ComboBox_WeatherState As System.Windows.Controls.ComboBox
    Friend WithEvents Label34 As System.Windows.Controls.Label
    Friend WithEvents TextBox_SoilState As System.Windows.Controls.TextBox
    Friend WithEvents ComboBox_SoilState As System.Windows.Controls.ComboBox
    Friend WithEvents Label35 As System.Windows.Controls.Label
    Friend WithEvents TextBox34 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel14 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label32 As System.Windows.Controls.Label
    Friend WithEvents TextBox_TestCondition As System.Windows.Controls.TextBox
    Friend WithEvents Button_image As System.Windows.Controls.Button
    Friend WithEvents Button_cad As System.Windows.Controls.Button
    Friend WithEvents Button_Originalrecords As System.Windows.Controls.Button
    Friend WithEvents Button_ReportArchives As System.Windows.Controls.Button
    Friend WithEvents WrapPanel16 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label37 As System.Windows.Controls.Label
    Friend WithEvents Label88 As System.Windows.Controls.Label
    Friend WithEvents TextBox_TestBasis As System.Windows.Controls.TextBox
    Friend WithEvents Button_Standard As System.Windows.Controls.Button
    Friend WithEvents WrapPanel17 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label38 As System.Windows.Controls.Label
    Friend WithEvents Label89 As System.Windows.Controls.Label
    Friend WithEvents TextBox_TestEquipment As System.Windows.Controls.TextBox
    Friend WithEvents Button_TestEquipment As System.Windows.Controls.Button
    Friend WithEvents ComboBox_TestDate As System.Windows.Controls.ComboBox
    ''' <summary>
    ''' SelectionChanged is a bubbling routed event. A handler on this TabControl therefore also
    ''' receives SelectionChanged from ComboBoxes and DataGrids inside its tabs; checking
    ''' e.OriginalSource against the TabControl tells them apart. Only the selected tab's content is
    ''' in the visual tree, so elements on other tabs report ActualWidth and ActualHeight of 0 until
    ''' first shown.
    ''' </summary>
    Friend WithEvents TabControl_TestItemInput As System.Windows.Controls.TabControl
    ''' <summary>
    ''' A TabItem keeps its Content objects while another tab is selected, so values typed into its
    ''' boxes survive a tab switch. Loaded on those controls, however, fires again each time the tab
    ''' is shown, so work done in a Loaded handler repeats.
    ''' </summary>
    Friend WithEvents TabItem_TestItemDataTemplate As System.Windows.Controls.TabItem
    Friend WithEvents the_template As System.Windows.Controls.Grid
    Friend WithEvents Border_TestItemMain As System.Windows.Controls.Border
    ''' <summary>
    ''' When CanUserAddRows is True, the grid shows a blank new-row line, and SelectedItem can be
    ''' CollectionView.NewItemPlaceholder rather than a data item. A cell edit reaches the bound
    ''' item only when the edit is committed, by leaving the cell or row or by calling CommitEdit.
    ''' Reading the item while a cell is still being edited gives the old value.
    ''' </summary>
    Friend WithEvents TempLate_FLDQJC_DataGrid As System.Windows.Controls.DataGrid
    ''' <summary>
    ''' A DataGridTextColumn shows the value found by its Binding path on each item. If the path
    ''' names a property or column the item lacks, the binding fails silently: the cell stays empty
    ''' and only a trace message records the failure.
    ''' </summary>
    Friend WithEvents IDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemCategory2Column As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TestItemColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TestStandardColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents MeasureValueColumn As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' If AutoGenerateColumns is left True, the grid adds a column for every property of the items
    ''' in addition to the columns declared here, so the same data can appear twice.
    ''' </summary>
    Friend WithEvents TestItemUnitColumn As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' A ContextMenu opens in its own popup outside the page's visual tree. ElementName bindings
    ''' and inherited DataContext inside it do not resolve the way they do for controls placed on
    ''' the page.
    ''' </summary>
    Friend WithEvents FLDQJC_TestItme12 As System.Windows.Controls.ContextMenu
    ''' <summary>
    ''' The Click handler of a context-menu item is not told which grid row lay under the pointer.
    ''' The item it acts on has to come from the grid's own state, such as SelectedItem. The menu's
    ''' PlacementTarget names the element the menu was opened on.
    ''' </summary>
    Friend WithEvents FLDQJC_TestItem_edit2 As System.Windows.Controls.MenuItem
    Friend WithEvents WrapPanel_templatereport_Input As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel1 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBox_ItemId_T As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ItemCategory2_T As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_TestItem_T As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_TestStandard_T As System.Windows.Controls.TextBox
    ''' <summary>
    ''' With IsEditable True, Text can hold a value that is not in the list. SelectedItem is then
    ''' Nothing while Text is filled, so the two must not be assumed to agree.
    ''' </summary>
    Friend WithEvents comboBox_TestStandard_T As System.Windows.Controls.ComboBox
    Friend WithEvents TextBox_MeasureValue_T As System.Windows.Controls.TextBox
    Friend WithEvents comboBox_MeasureValue_T As System.Windows.Controls.ComboBox
    Friend WithEvents TextBox_TestItemUnit_T As System.Windows.Controls.TextBox
    Friend WithEvents comboBox_TestItemUnit_T As System.Windows.Controls.ComboBox
    Friend WithEvents Button_TestItemDetail_T As System.Windows.Controls.Button
    Friend WithEvents WrapPanel_Notes1 As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel22 As System.Windows.Controls.WrapPanel
    Friend WithEvents Button_TestItemSave_T As System.Windows.Controls.Button
    Friend WithEvents Button_TestItem_dele_T As System.Windows.Controls.Button
    Friend WithEvents Button_TestItemADD_T As System.Windows.Controls.Button
    Friend WithEvents Button_TestItemCheck_T As System.Windows.Controls.Button
    Friend WithEvents Button_Calculate_P1 As System.Windows.Controls.Button
    Friend WithEvents TextBox_TemplateTag_T As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_TestItemID As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_TestItemHight_T As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_IsCalculatedHeight_T As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ItemEnvironment_T As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_IsCalculatedEnvironment_T As System.Windows.Controls.TextBox
    ''' <summary>
    ''' For money, converting this text with CDec keeps decimal fractions exact. Double arithmetic
    ''' can turn 0.1 + 0.2 into 0.30000000000000004, which shows up when prices are summed or
    ''' compared for equality.
    ''' </summary>
    Friend WithEvents TextBox_ChargeUnitPrice_T As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ChargeUnit_T As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ChargeStandard_T As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ChargeStandardID_T As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ChargeItem_T As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ChargeTag_T As System.Windows.Controls.TextBox
    Friend WithEvents TextBlock2 As System.Windows.Controls.TextBlock
    Friend WithEvents TabItem_TempItemLastData As System.Windows.Controls.TabItem
    Friend WithEvents Grid9 As System.Windows.Controls.Grid
    Friend WithEvents Border2 As System.Windows.Controls.Border
    ''' <summary>
    ''' Setting IsReadOnly on the grid blocks editing in every column, whatever each column's own
    ''' IsReadOnly setting is.
    ''' </summary>
    Friend WithEvents FLDQJC_TestItemLastYearDataGrid As System.Windows.Controls.DataGrid
    Friend WithEvents DataGridTextColumn13 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn14 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn15 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn16 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn17 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn18 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents WrapPanel24 As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel_Notes2 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock12 As System.Windows.Controls.TextBlock
    Friend WithEvents WrapPanel27 As System.Windows.Controls.WrapPanel
    Friend WithEvents Button_TestItemSave_L As System.Windows.Controls.Button
    Friend WithEvents TextBox_TemplateTag_L As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_TestItemID_L As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ItemID As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_Serialnumber_Last As System.Windows.Controls.TextBox
    Friend WithEvents TabItem_TestItemEdit As System.Windows.Controls.TabItem
    Friend WithEvents Border_TestItemEdit As System.Windows.Controls.Border
    ''' <summary>
    ''' With row virtualization, DataGridRow containers exist only for rows near the visible area.
    ''' ItemContainerGenerator.ContainerFromItem returns Nothing for an item scrolled out of view,
    ''' so per-row visual changes must be driven by data or styles rather than by looping over rows.
    ''' </summary>
    Friend WithEvents FLDQJC_TestItemDataGrid As System.Windows.Controls.DataGrid
    Friend WithEvents DataGridTextColumn7 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn8 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn9 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn10 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn11 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn12 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents WrapPanel_M As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel3 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBox_ItemId_M As System.Windows.Controls.TextBox
    Friend WithEvents ComboBox_TestStandard_M As System.Windows.Controls.ComboBox
    Friend WithEvents ComboBox_MeasureValue_M As System.Windows.Controls.ComboBox
    Friend WithEvents TextBox_TestItemUnit_M As System.Windows.Controls.TextBox
    Friend WithEvents ComboBox_TestItemUnit_M As System.Windows.Controls.ComboBox
    Friend WithEvents TextBox_TestItemID_ADD As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_Serialnumber_add As System.Windows.Controls.TextBox
    Friend WithEvents Button_TestItemEdit_Charge As System.Windows.Controls.Button
    Friend WithEvents WrapPanel_Notes As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel13 As System.Windows.Controls.WrapPanel
    Friend WithEvents Button_TestItemSave_M As System.Windows.Controls.Button
    Friend WithEvents Button_TestItemCancel_M As System.Windows.Controls.Button
    Friend WithEvents Button_TestItem_dele_M As System.Windows.Controls.Button
    Friend WithEvents Button_TestItemEdit_M As System.Windows.Controls.Button
    Friend WithEvents Button_TestItemAdd_M As System.Windows.Controls.Button
    Friend WithEvents Button_TestItemCheck_M As System.Windows.Controls.Button
    Friend WithEvents Button_TestItem_Sync As System.Windows.Controls.Button
    Friend WithEvents Button_TestItem_SyncCharge As System.Windows.Controls.Button
    Friend WithEvents Button_Calculate_P As System.Windows.Controls.Button
    Friend WithEvents Button_Findvalue As System.Windows.Controls.Button
    Friend WithEvents TextBox_TemplateTag_M As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_TestItemHight As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_IsCalculatedHeight As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ItemEnvironment As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_IsCalculatedEnvironment As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ChargeUnitPrice As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ChargeUnit As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ChargeStandard As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ChargeStandardID As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ChargeItem As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ChargeTag As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_SiteYear_M As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_EntyPersonnel_M As System.Windows.Controls.TextBox
    Friend WithEvents Button_YHdele_Last As System.Windows.Controls.Button
    Friend WithEvents Button_YHAddnew_Last As System.Windows.Controls.Button
    Friend WithEvents Button_YHCheck_Last As System.Windows.Controls.Button
    Friend WithEvents TextBox_yhsiteyearid_Last As System.Windows.Controls.TextBox
    Friend WithEvents Border_YH_Left As System.Windows.Controls.Border
    ''' <summary>
    ''' With SelectionMode Extended, several rows can be selected at once. SelectedItem then holds
    ''' only one of them, and SelectedItems must be used to act on all of them. Replacing
    ''' ItemsSource clears the selection and raises SelectionChanged.
    ''' </summary>
    Friend WithEvents FLDQJC_TestItemDataGrid_YH As System.Windows.Controls.DataGrid
    Friend WithEvents DataGridTextColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn3 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn4 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn5 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn6 As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' As a ContextMenu, this menu shares the popup and binding limits of the other context menus.
    ''' </summary>
    Friend WithEvents FLDQJC_YHADD_MainMenu As System.Windows.Controls.ContextMenu
    Friend WithEvents FLDQJC_YHADD_AddMenu As System.Windows.Controls.MenuItem
    Friend WithEvents TabItem_Report As System.Windows.Controls.TabItem
    Friend WithEvents Grid7 As System.Windows.Controls.Grid
    Friend WithEvents Border8 As System.Windows.Controls.Border
    Friend WithEvents Grid11 As System.Windows.Controls.Grid
    Friend WithEvents DataGrid1 As System.Windows.Controls.DataGrid
    Friend WithEvents DataGridTextColumn19 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Border10 As System.Windows.Controls.Border
    Friend WithEvents Grid12 As System.Windows.Controls.Grid
    Friend WithEvents Button4 As System.Windows.Controls.Button
    Friend WithEvents Button1 As System.Windows.Controls.Button
    Friend WithEvents Border_Report As System.Windows.Controls.Border
    Friend WithEvents TabItem_XCJL As System.Windows.Controls.TabItem
    Friend WithEvents Grid19 As System.Windows.Controls.Grid
    ''' <summary>
    ''' A Windows Forms control is shown in WPF only as the Child of a WindowsFormsHost. WinForms
    ''' content is drawn in its own window region, so WPF elements placed over the host area are
    ''' hidden beneath it.
    ''' </summary>
    Friend WithEvents windowsFormsHost2 As System.Windows.Forms.Integration.WindowsFormsHost
    ''' <summary>
    ''' ReportViewer is the Windows Forms control from Microsoft.Reporting.WinForms, not a WPF
    ''' control. After its LocalReport data sources or parameters change, RefreshReport must be
    ''' called before the new content is rendered. Its events arrive through WithEvents like those
    ''' of the WPF controls.
    ''' </summary>
    Friend WithEvents ReportViewer2 As Microsoft.Reporting.WinForms.ReportViewer
    Friend WithEvents TabItem_Main As System.Windows.Controls.TabItem
    Friend WithEvents Grid6 As System.Windows.Controls.Grid
    ''' <summary>
    ''' A BitmapImage created from a file path keeps the file open unless CacheOption is OnLoad,
    ''' which blocks overwriting or deleting that file while the image is shown. An Image with no
    ''' Source takes no space in layout unless Width and Height are set.
    ''' </summary>
    Friend WithEvents Image_reportimage As System.Windows.Controls.Image
    Friend WithEvents Grid8 As System.Windows.Controls.Grid
    ''' <summary>
    ''' The operation log grid follows the same DataGrid rules: a placeholder row can appear in
    ''' SelectedItem when adding rows is allowed.
    ''' </summary>
    Friend WithEvents Public_OperationRecordDataGrid As System.Windows.Controls.DataGrid
    ''' <summary>
    ''' IDColumn1 is a separate column object from IDColumn. A WPF DataGridColumn instance can
    ''' belong to only one DataGrid's Columns collection, so each grid needs its own column fields.
    ''' </summary>
    Friend WithEvents IDColumn1 As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' Clicking a column header sorts only the grid's view of the items. The order of the
    ''' underlying collection is unchanged, so code that indexes into that collection does not see
    ''' the displayed order.
    ''' </summary>
    Friend WithEvents SortIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ReportIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SerialNumberColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BusinessTypeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BusinessType1Column As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents OperationTypeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents OperationContentColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents _OperatorColumn As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' A DataGridTemplateColumn has no Binding; its cells come from CellTemplate. Header-click
    ''' sorting works only if SortMemberPath is set, and copying cells to the clipboard uses
    ''' ClipboardContentBinding rather than the template.
    ''' </summary>
    Friend WithEvents StartTimeColumn As System.Windows.Controls.DataGridTemplateColumn
    ''' <summary>
    ''' A template column's cells do not switch to an editor unless CellEditingTemplate is set.
    ''' Without it, double-clicking keeps showing the CellTemplate.
    ''' </summary>
    Friend WithEvents StopTimeColumn As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents ComputerColumn As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' A DataGridTextColumn shows its text on one line, so long notes are cut off at the column
    ''' edge unless an ElementStyle sets TextWrapping on the cell's TextBlock.
    ''' </summary>
    Friend WithEvents NotesColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BeforeStateColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents AfterStateColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TabItem_cad As System.Windows.Controls.TabItem
    Friend WithEvents Grid14 As System.Windows.Controls.Grid
    Friend WithEvents Border_ As System.Windows.Controls.Border

End Class
