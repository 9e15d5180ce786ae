Partial Public Class Window_FZBG_WorkPlan
    Inherits System.Windows.Window

    Friend WithEvents XH As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' Because each field is declared WithEvents, a method elsewhere in this partial class can bind
    ''' to its events through a Handles clause, and Visual Basic moves that binding whenever the
    ''' field is assigned a new control.
    ''' </summary>
    Friend WithEvents WrapPanel_Content As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel14 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label15 As System.Windows.Controls.Label
    Friend WithEvents TextBox_Explain As System.Windows.Controls.TextBox
    Friend WithEvents Label17 As System.Windows.Controls.Label
    Friend WithEvents Label18 As System.Windows.Controls.Label
    Friend WithEvents WrapPanel24 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label19 As System.Windows.Controls.Label
    Friend WithEvents TextBox_CreateName1 As System.Windows.Controls.TextBox
    Friend WithEvents Label20 As System.Windows.Controls.Label
    ''' <summary>
    ''' Both time fields are plain TextBox controls, so a time shown or typed here is held only as
    ''' text; nothing in these declarations enforces a date format.
    ''' </summary>
    Friend WithEvents TextBox_DTPCreateTime As System.Windows.Controls.TextBox
    Friend WithEvents Label22 As System.Windows.Controls.Label
    Friend WithEvents Label21 As System.Windows.Controls.Label
    Friend WithEvents TextBox_CreateNameID1 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel27 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBox_ccccCreateTime As System.Windows.Controls.TextBox
    Friend WithEvents Label28 As System.Windows.Controls.Label
    Friend WithEvents Label29 As System.Windows.Controls.Label
    ''' <summary>
    ''' Friend access makes these buttons reachable from any code in the same assembly, not only
    ''' from this window.
    ''' </summary>
    Friend WithEvents Button_WorkOK1 As System.Windows.Controls.Button
    Friend WithEvents Button_WorkQC As System.Windows.Controls.Button
    Friend WithEvents WrapPanel28 As System.Windows.Controls.WrapPanel
    Friend WithEvents Grid1 As System.Windows.Controls.Grid
    Friend WithEvents DataGrid_XB As System.Windows.Controls.DataGrid
End Class
