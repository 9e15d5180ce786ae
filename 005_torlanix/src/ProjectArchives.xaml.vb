' Declares a WPF page, derived from Page, and holds Friend WithEvents references to its buttons,
' images, labels, panels, grid, filter boxes, date pickers and radio buttons. Because each field
' is WithEvents, other parts of this partial class can bind handlers with Handles clauses, and
' assigning a different control to a field moves those handlers to it. Nothing here assigns the
' fields, so each stays Nothing until set, and its handlers cannot fire before then.
#Region "引用"
Imports System.Windows.Controls

#End Region
Partial Public Class Page_FLSJSH_YSJC_ProjectArchives
    Inherits Page

    Friend WithEvents image7 As Image
    ''' <summary>
    ''' Declaring a button WithEvents wires nothing by itself; its Click reaches code only through a
    ''' Handles clause or AddHandler elsewhere in the class.
    ''' </summary>
    Friend WithEvents Button_Cancel As Button
    Friend WithEvents image8 As Image
    Friend WithEvents Button_Dele As Button
    Friend WithEvents image9 As Image
    Friend WithEvents Button_Copy As Button
    Friend WithEvents image10 As Image
    Friend WithEvents Button_Report_XCJL As Button
    Friend WithEvents image11 As Image
    Friend WithEvents Button_Find As Button
    Friend WithEvents image12 As Image
    Friend WithEvents Button_SQB As Button
    Friend WithEvents image13 As Image
    Friend WithEvents Button_Exit As Button
    Friend WithEvents image14 As Image
    Friend WithEvents Label_SJSH As Label
    Friend WithEvents Border2 As Border
    Friend WithEvents Grid_ItemRight As Grid
    Friend WithEvents ItemDataGrid As DataGrid
    Friend WithEvents ItemNameColumn As DataGridTextColumn
    Friend WithEvents Border6 As Border
    Friend WithEvents Grid1 As Grid
    Friend WithEvents Label25 As Label
    Friend WithEvents Border4 As Border
    Friend WithEvents WrapPanel1 As WrapPanel
    Friend WithEvents WrapPanel3 As WrapPanel
    Friend WithEvents Label26 As Label
    Friend WithEvents ComboBox_QueryType As ComboBox
    Friend WithEvents WrapPanel5 As WrapPanel
    Friend WithEvents Label33 As Label
    Friend WithEvents ComboBox_Filter_2 As ComboBox
    Friend WithEvents WrapPanel9 As WrapPanel
    Friend WithEvents Label35 As Label
    Friend WithEvents TextBox_Filter As TextBox
    Friend WithEvents Button_Filter As Button
    Friend WithEvents TabItem_SJSH_Edit As TabItem
    Friend WithEvents Border5 As Border
    Friend WithEvents Grid4 As Grid
    Friend WithEvents Border7 As Border
    Friend WithEvents WrapPanel20 As WrapPanel
    Friend WithEvents Expander1 As Expander
    Friend WithEvents WrapPanel24 As WrapPanel
    Friend WithEvents WrapPanel71 As WrapPanel
    Friend WithEvents Label4 As Label
    ''' <summary>
    ''' Each of the two date fields has both a TextBox and a DatePicker, and nothing in these
    ''' declarations keeps their values in step.
    ''' </summary>
    Friend WithEvents TextBox_State_DateTime As TextBox
    Friend WithEvents DatePicker_State_DateTime As DatePicker
    Friend WithEvents WrapPanel75 As WrapPanel
    Friend WithEvents Label27 As Label
    Friend WithEvents TextBox_End_DateTime As TextBox
    Friend WithEvents DatePicker_End_DateTime As DatePicker
    Friend WithEvents Expander8 As Expander
    Friend WithEvents WrapPanel76 As WrapPanel
    ''' <summary>
    ''' WPF treats radio buttons that share a parent panel or a GroupName as mutually exclusive, so
    ''' their grouping depends on how they are placed in the layout.
    ''' </summary>
    Friend WithEvents RadioButton_SJSH_BGTJ As RadioButton
    Friend WithEvents RadioButton_SJSH_SHRY As RadioButton
    Friend WithEvents RadioButton_SJSH_QSFL As RadioButton
    Friend WithEvents WrapPanel_SJSH_LB As WrapPanel
    Friend WithEvents Label28 As Label
    ''' <summary>
    ''' A TextBox and a ComboBox are paired here and again for the next two fields, with no link
    ''' between their values in this code.
    ''' </summary>
    Friend WithEvents TextBox_SJSH_ReportTypeName As TextBox
    Friend WithEvents ComboBox_SJSH_ReportTypeName As ComboBox
    Friend WithEvents RadioButton_SJSH_XZ As RadioButton
    Friend WithEvents WrapPanel_SJSH_XZ As WrapPanel
    Friend WithEvents Label29 As Label
    Friend WithEvents TextBox_SJSH_XZ As TextBox
    Friend WithEvents ComboBox_SJSH_XZ As ComboBox
    Friend WithEvents WrapPanel_SJSH_DetectionUnit As WrapPanel
    Friend WithEvents Label30 As Label
    Friend WithEvents TextBox_SJSH_DetectionUnit As TextBox

End Class
