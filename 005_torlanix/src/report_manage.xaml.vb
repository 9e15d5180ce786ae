' Declares the controls of a WPF window as fields of one partial class. Because each field is
' WithEvents, any method in the class can subscribe to that control's events with a Handles
' clause. The fields form two matching groups, and the second group repeats the first one's names
' with a _Last suffix. Each group has a DataGrid with three text columns, a WrapPanel, text boxes,
' a date picker and four buttons. Further fields hold a six-column grid, a context menu, a report
' tab and a Windows Forms host.
Imports System.Windows
Imports System.Windows.Controls
Imports C1.WPF.C1Input
Imports C1.WPF.FlexGrid
Imports C1.C1Excel
Imports System.Windows.Controls.DataVisualization.Charting
Imports System.Windows.Interop
Imports System.Data.SqlClient

Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window

    ''' <summary>
    ''' With WithEvents, Visual Basic moves every Handles-bound handler to the new object whenever
    ''' one of these fields is reassigned. Replacing a control at run time therefore keeps its
    ''' handlers, while setting the field to Nothing detaches them.
    ''' </summary>
    Friend WithEvents TabControl2 As System.Windows.Controls.TabControl
    Friend WithEvents TabItem1 As System.Windows.Controls.TabItem
    ''' <summary>
    ''' Its three declared columns come next, so a fourth column needs a matching field here before
    ''' its events can use Handles.
    ''' </summary>
    Friend WithEvents FLDQJC_TestHiddenDangerDataGrid As System.Windows.Controls.DataGrid
    Friend WithEvents HiddenDangerItemColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents RecheckValueColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents RecheckResultColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents WrapPanel_YH_Main As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBox_YHID As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_YHItem As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_YHStandard As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_YHFJDate As System.Windows.Controls.TextBox
    ''' <summary>
    ''' A TextBox and a DatePicker are both declared for the same date, so any change to how that
    ''' date is entered or shown must keep both controls consistent.
    ''' </summary>
    Friend WithEvents DatePicker_YHFJDate As System.Windows.Controls.DatePicker
    Friend WithEvents TextBox_YHValue As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_YHResult As System.Windows.Controls.TextBox
    Friend WithEvents Button_YHSave As System.Windows.Controls.Button
    Friend WithEvents Button_YHdele As System.Windows.Controls.Button
    Friend WithEvents Button_YHAddnew As System.Windows.Controls.Button
    Friend WithEvents Button_YHCheck As System.Windows.Controls.Button
    ''' <summary>
    ''' These five text boxes come after the buttons, and their names repeat the same identifiers
    ''' with different spellings, so check which one a handler reads before renaming either.
    ''' </summary>
    Friend WithEvents TextBox_YHSerialNumber As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_HiddenDangerID As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_serialnumber_yh As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_greattime As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_yhsiteyearid As System.Windows.Controls.TextBox
    Friend WithEvents TabItem2 As System.Windows.Controls.TabItem
    ''' <summary>
    ''' This field and all the _Last fields after it follow the first group's layout member for
    ''' member, so any change to one group usually has to be made in the other as well.
    ''' </summary>
    Friend WithEvents FLDQJC_TestHiddenDangerDataGrid_Last As System.Windows.Controls.DataGrid
    Friend WithEvents DataGridTextColumn20 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn21 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn22 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents WrapPanel23 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBox_YHID_Last As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_YHItem_Last As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_YHStandard_Last As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_YHFJDate_Last As System.Windows.Controls.TextBox
    Friend WithEvents DatePicker_YHFJDate_Last As System.Windows.Controls.DatePicker
    Friend WithEvents TextBox_YHValue_Last As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_YHResult_Last As System.Windows.Controls.TextBox
    Friend WithEvents Button_YHSave_Last As System.Windows.Controls.Button
    Friend WithEvents Button_YHdele_Last As System.Windows.Controls.Button
    Friend WithEvents Button_YHAddnew_Last As System.Windows.Controls.Button
    Friend WithEvents Button_YHCheck_Last As System.Windows.Controls.Button
    Friend WithEvents TextBox_YHSerialNumber_Last As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_HiddenDangerID_Last As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_serialnumber_yh_Last As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_greattime_Last As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_yhsiteyearid_Last As System.Windows.Controls.TextBox
    Friend WithEvents Border_YH_Left As System.Windows.Controls.Border
    ''' <summary>
    ''' This grid has six declared columns, unlike the three-column grids above.
    ''' </summary>
    Friend WithEvents FLDQJC_TestItemDataGrid_YH As System.Windows.Controls.DataGrid
    Friend WithEvents DataGridTextColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn3 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn4 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn5 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn6 As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' The context menu and its single MenuItem are declared here so that a click on the item can
    ''' be handled by name.
    ''' </summary>
    Friend WithEvents FLDQJC_YHADD_MainMenu As System.Windows.Controls.ContextMenu
    Friend WithEvents FLDQJC_YHADD_AddMenu As System.Windows.Controls.MenuItem
    Friend WithEvents TabItem_Report As System.Windows.Controls.TabItem
    Friend WithEvents Grid7 As System.Windows.Controls.Grid
    Friend WithEvents Border_Report As System.Windows.Controls.Border
    ''' <summary>
    ''' WindowsFormsHost embeds a Windows Forms control inside this WPF window, so that control
    ''' follows Windows Forms rules rather than WPF layout and events.
    ''' </summary>
    Friend WithEvents windowsFormsHost1 As System.Windows.Forms.Integration.WindowsFormsHost

End Class
