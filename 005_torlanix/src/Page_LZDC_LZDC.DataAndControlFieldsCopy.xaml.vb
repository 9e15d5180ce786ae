Imports System.Data
Imports torlanix.SVC
Imports C1.WPF
Imports C1.WPF.FlexGrid
Imports System.Data.SqlClient
Imports MapInfo.Data
Imports MapInfo.Geometry
Imports MapInfo.Mapping
Imports MapInfo.Styles
Imports MapInfo.Engine
Imports MapInfo.Tools
Imports Microsoft.Reporting.WinForms
Imports TXTextControl
Partial Public Class Page_LZDC_LZDC
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' c_ds and LZDC_Basic start as Nothing. Reading their Tables before a DataSet is assigned
    ''' raises a NullReferenceException.
    ''' </summary>
    Private c_ds As DataSet
    ''' <summary>
    ''' LZDC_Basic is a separate field from c_ds, so it can point to a different DataSet; tables
    ''' loaded through one are visible through the other only if both are given the same instance.
    ''' </summary>
    Private LZDC_Basic As DataSet
    ''' <summary>
    ''' isaddoredit is a String and starts as Nothing, not an empty string. A comparison such as
    ''' isaddoredit = "x" is False in that state, and isaddoredit.Length throws.
    ''' </summary>
    Dim isaddoredit As String

    ''' <summary>
    ''' report_number also starts as Nothing, so code reading it should handle the unassigned case.
    ''' </summary>
    Dim report_number As String

    ''' <summary>
    ''' Every control field below is declared WithEvents, so a handler with a Handles clause naming
    ''' the field follows whatever object the field holds; assigning a new control moves those
    ''' handlers to it, and setting the field to Nothing detaches them without error.
    ''' </summary>
    Friend WithEvents TextBlock85 As System.Windows.Controls.TextBlock
    ''' <summary>
    ''' ComboBox_gpse is a different field from ComboBox_gps_n and ComboBox_gps_e declared further
    ''' down, so reading or changing one has no effect on the others.
    ''' </summary>
    Friend WithEvents ComboBox_gpse As System.Windows.Controls.ComboBox
    Friend WithEvents TextBlock86 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox69 As System.Windows.Controls.TextBox
    ''' <summary>
    ''' Button1 has no other qualifier in its name, so a search for its Click handler has to go by
    ''' the field name rather than by any label text.
    ''' </summary>
    Friend WithEvents Button1 As System.Windows.Controls.Button
    ''' <summary>
    ''' The WrapPanel numbers do not follow declaration order (5, 6, 7, then 36, then 8 onward), so
    ''' the number says nothing about where a panel sits relative to its neighbours.
    ''' </summary>
    Friend WithEvents WrapPanel5 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock14 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox13 As System.Windows.Controls.TextBox
    Friend WithEvents TextBlock16 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox12 As System.Windows.Controls.TextBox
    Friend WithEvents TextBlock8 As System.Windows.Controls.TextBlock
    ''' <summary>
    ''' TextBox1 appears after TextBox13 and TextBox12, so the TextBox numbers, like the panel
    ''' numbers, do not give the order of the fields.
    ''' </summary>
    Friend WithEvents TextBox1 As System.Windows.Controls.TextBox
    Friend WithEvents TextBlock96 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox77 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel6 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock17 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox72 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel7 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock90 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox76 As System.Windows.Controls.TextBox
    Friend WithEvents TextBlock95 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox73 As System.Windows.Controls.TextBox
    ''' <summary>
    ''' WrapPanel36 is declared between WrapPanel7 and WrapPanel8, which breaks the otherwise rising
    ''' sequence in this part of the list.
    ''' </summary>
    Friend WithEvents WrapPanel36 As System.Windows.Controls.WrapPanel
    Friend WithEvents Border5 As System.Windows.Controls.Border
    ''' <summary>
    ''' Label3 is a Label, not a TextBlock; a Label is a ContentControl and can carry an access key
    ''' that moves focus to a target control, which a TextBlock cannot.
    ''' </summary>
    Friend WithEvents Label3 As System.Windows.Controls.Label
    Friend WithEvents WrapPanel8 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock21 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox3 As System.Windows.Controls.TextBox
    Friend WithEvents TextBlock11 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox7 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel9 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock18 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox16 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel10 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock19 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox6 As System.Windows.Controls.TextBox
    Friend WithEvents TextBlock3 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox9 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel11 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock88 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox14 As System.Windows.Controls.TextBox
    Friend WithEvents TextBlock23 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox15 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel12 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock13 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox11 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel13 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock15 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox17 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel14 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock89 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox18 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel15 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock97 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox70 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel16 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock98 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox71 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel17 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock99 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox78 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel18 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock100 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox79 As System.Windows.Controls.TextBox
    ''' <summary>
    ''' dcfx and lzls are the only TabItem fields here, so code that switches tabs in this page can
    ''' address only these two by field.
    ''' </summary>
    Friend WithEvents dcfx As System.Windows.Controls.TabItem
    Friend WithEvents Grid1 As System.Windows.Controls.Grid
    ''' <summary>
    ''' A WPF ToolBar moves items that do not fit into its overflow area, so a button declared below
    ''' may be reachable only through the overflow drop-down when the window is narrow.
    ''' </summary>
    Friend WithEvents ToolBar2 As System.Windows.Controls.ToolBar
    ''' <summary>
    ''' Each toolbar button from here to button_dele1 is declared directly before one Image field
    ''' (button_first1 then image11, button_last1 then image14, and so on), with the exception noted
    ''' at image13.
    ''' </summary>
    Friend WithEvents button_first1 As System.Windows.Controls.Button
    Friend WithEvents image11 As System.Windows.Controls.Image
    ''' <summary>
    ''' image13 is a TextBlock despite its name. The Image that follows button_next1 is imagen13, so
    ''' the two names are easy to confuse.
    ''' </summary>
    Friend WithEvents image13 As System.Windows.Controls.TextBlock
    Friend WithEvents Button_previous1 As System.Windows.Controls.Button
    Friend WithEvents image12 As System.Windows.Controls.Image
    ''' <summary>
    ''' TextBox4 and TextBlock9 are declared between the previous and next buttons, so they sit
    ''' inside the button group rather than with the form fields.
    ''' </summary>
    Friend WithEvents TextBox4 As System.Windows.Controls.TextBox
    Friend WithEvents TextBlock9 As System.Windows.Controls.TextBlock
    Friend WithEvents button_next1 As System.Windows.Controls.Button
    Friend WithEvents imagen13 As System.Windows.Controls.Image
    Friend WithEvents button_last1 As System.Windows.Controls.Button
    Friend WithEvents image14 As System.Windows.Controls.Image
    ''' <summary>
    ''' The add, edit, save, cancel and delete buttons carry the suffix 1 like the navigation
    ''' buttons, so their handlers must name the suffixed fields to fire.
    ''' </summary>
    Friend WithEvents button_AddNew1 As System.Windows.Controls.Button
    Friend WithEvents image15 As System.Windows.Controls.Image
    Friend WithEvents button_edit1 As System.Windows.Controls.Button
    Friend WithEvents image16 As System.Windows.Controls.Image
    ''' <summary>
    ''' button_save1 and button_cancel1 are distinct fields; their handlers can run in any order the
    ''' user clicks them, so neither can assume the other ran first.
    ''' </summary>
    Friend WithEvents button_save1 As System.Windows.Controls.Button
    Friend WithEvents image17 As System.Windows.Controls.Image
    Friend WithEvents button_cancel1 As System.Windows.Controls.Button
    Friend WithEvents image18 As System.Windows.Controls.Image
    ''' <summary>
    ''' button_dele1 is the last button in this group; image19 after it is its paired Image.
    ''' </summary>
    Friend WithEvents button_dele1 As System.Windows.Controls.Button
    Friend WithEvents image19 As System.Windows.Controls.Image
    ''' <summary>
    ''' FL_LZDCDataGrid, FL_LZDCDataGrid1 and FL_LZDCDataGrid2 are separate WPF DataGrid instances,
    ''' one per toolbar set. Each needs its own ItemsSource.
    ''' </summary>
    Friend WithEvents FL_LZDCDataGrid1 As System.Windows.Controls.DataGrid
    ''' <summary>
    ''' A DataGridTextColumn is not a visual element and has no DataContext of its own, so its
    ''' Binding is resolved against each row's item in FL_LZDCDataGrid1's ItemsSource, not against
    ''' the page.
    ''' </summary>
    Friend WithEvents Lightningstroke_UnitnameColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Border7 As System.Windows.Controls.Border
    Friend WithEvents Grid6 As System.Windows.Controls.Grid
    ''' <summary>
    ''' If a WrapPanel is placed inside ScrollViewer1 with horizontal scrolling enabled, it receives
    ''' unbounded width and lays all children out in one row instead of wrapping.
    ''' </summary>
    Friend WithEvents ScrollViewer1 As System.Windows.Controls.ScrollViewer
    Friend WithEvents WrapPanel2 As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel19 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock24 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox99 As System.Windows.Controls.TextBox
    ''' <summary>
    ''' TextBox_Detection1 and TextBox_DetectionCode1 are declared back to back with no TextBlock
    ''' between them, unlike most TextBox fields here, which follow a TextBlock.
    ''' </summary>
    Friend WithEvents TextBox_Detection1 As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_DetectionCode1 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel20 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock25 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox29 As System.Windows.Controls.TextBox
    ''' <summary>
    ''' Button_Maps is declared among the WrapPanel20 fields, between TextBox29 and the two
    ''' coordinate-style combo boxes.
    ''' </summary>
    Friend WithEvents Button_Maps As System.Windows.Controls.Button
    Friend WithEvents TextBlock26 As System.Windows.Controls.TextBlock
    ''' <summary>
    ''' ComboBox_gps_n and ComboBox_gps_e are separate WithEvents fields, so a SelectionChanged
    ''' handler wired to one does not fire for the other.
    ''' </summary>
    Friend WithEvents ComboBox_gps_n As System.Windows.Controls.ComboBox
    Friend WithEvents TextBlock30 As System.Windows.Controls.TextBlock
    Friend WithEvents ComboBox_gps_e As System.Windows.Controls.ComboBox
    Friend WithEvents TextBlock38 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox30 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel21 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock27 As System.Windows.Controls.TextBlock
    ''' <summary>
    ''' Button17 and Button18 each follow a TextBlock, so their order in this list is label, button,
    ''' label, button.
    ''' </summary>
    Friend WithEvents Button17 As System.Windows.Controls.Button
    Friend WithEvents TextBlock28 As System.Windows.Controls.TextBlock
    Friend WithEvents Button18 As System.Windows.Controls.Button
    Friend WithEvents TextBlock35 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox20 As System.Windows.Controls.TextBox
    Friend WithEvents TextBlock34 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox21 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel22 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock29 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox31 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel23 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock31 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox24 As System.Windows.Controls.TextBox
    Friend WithEvents TextBlock32 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox23 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel24 As System.Windows.Controls.WrapPanel
    ''' <summary>
    ''' TextBlock108 breaks the nearby numbering, which runs in the 30s, so its number does not
    ''' place it next to TextBlock37 in the list.
    ''' </summary>
    Friend WithEvents TextBlock108 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox25 As System.Windows.Controls.TextBox
    Friend WithEvents TextBlock37 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox26 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel25 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock36 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox28 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel26 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock33 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox32 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel27 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock56 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox54 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel28 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock76 As System.Windows.Controls.TextBlock
    Friend WithEvents TextBox44 As System.Windows.Controls.TextBox
    ''' <summary>
    ''' lzls is the second TabItem field; the fields declared between dcfx and lzls come after dcfx
    ''' in the list, but the list alone does not show which tab hosts each control.
    ''' </summary>
    Friend WithEvents lzls As System.Windows.Controls.TabItem

End Class
