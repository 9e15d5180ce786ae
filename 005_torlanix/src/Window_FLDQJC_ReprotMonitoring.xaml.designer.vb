Partial Public Class Window_FLDQJC_ReprotMonitoring
    Inherits System.Windows.Window
    
    '''<summary>
    '''border_main 控件。
    '''</summary>
    Friend WithEvents border_main As System.Windows.Controls.Border
    
    '''<summary>
    '''grid_main 控件。
    '''</summary>
    Friend WithEvents grid_main As System.Windows.Controls.Grid
    
    '''<summary>
    '''Grid_Main1 控件。
    '''</summary>
    Friend WithEvents Grid_Main1 As System.Windows.Controls.Grid
    
    '''<summary>
    '''FLDQJC_BasicInformationDataGrid 控件。
    '''</summary>
    Friend WithEvents FLDQJC_BasicInformationDataGrid As System.Windows.Controls.DataGrid
    
    '''<summary>
    '''abc 控件。
    '''</summary>
    Friend WithEvents abc As System.Windows.Controls.DataGridTemplateColumn
    
    '''<summary>
    '''UnitNameColumn 控件。
    '''</summary>
    Friend WithEvents UnitNameColumn As System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''BranchNameColumn 控件。
    '''</summary>
    Friend WithEvents BranchNameColumn As System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''SiteNameColumn 控件。
    '''</summary>
    Friend WithEvents SiteNameColumn As System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''SerialNumberColumn 控件。
    '''</summary>
    Friend WithEvents SerialNumberColumn As System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''ReportStateNameColumn 控件。
    '''</summary>
    Friend WithEvents ReportStateNameColumn As System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''SiteIDColumn 控件。
    '''</summary>
    Friend WithEvents SiteIDColumn As System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''UnitIDColumn 控件。
    '''</summary>
    Friend WithEvents UnitIDColumn As System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''BranchIDColumn 控件。
    '''</summary>
    Friend WithEvents BranchIDColumn As System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''ReportTypeNameColumn 控件。
    '''</summary>
    Friend WithEvents ReportTypeNameColumn As System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''ReportStateColumn 控件。
    '''</summary>
    Friend WithEvents ReportStateColumn As System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''ReportTypeColumn 控件。
    '''</summary>
    Friend WithEvents ReportTypeColumn As System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''Industry_TypeColumn 控件。
    '''</summary>
    Friend WithEvents Industry_TypeColumn As System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''ResponSiblePersonColumn 控件。
    '''</summary>
    Friend WithEvents ResponSiblePersonColumn As System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''CurrentStatusTagColumn 控件。
    '''</summary>
    Friend WithEvents CurrentStatusTagColumn As System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''CurrentStatusColumn 控件。
    '''</summary>
    Friend WithEvents CurrentStatusColumn As System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''_OperatorColumn 控件。
    '''</summary>
    Friend WithEvents _OperatorColumn As System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''FlowNameColumn 控件。
    '''</summary>
    Friend WithEvents FlowNameColumn As System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''TimeLimitColumn 控件。
    '''</summary>
    Friend WithEvents TimeLimitColumn As System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''RemainingProgressColumn 控件。
    '''</summary>
    Friend WithEvents RemainingProgressColumn As System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''WrapPanel2 控件。
    '''</summary>
    Friend WithEvents WrapPanel2 As System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''TextBlock5 控件。
    '''</summary>
    Friend WithEvents TextBlock5 As System.Windows.Controls.TextBlock
    
    '''<summary>
    '''Border3 控件。
    '''</summary>
    Friend WithEvents Border3 As System.Windows.Controls.Border
    
    '''<summary>
    '''TextBlock6 控件。
    '''</summary>
    Friend WithEvents TextBlock6 As System.Windows.Controls.TextBlock
    
    '''<summary>
    '''TextBlock7 控件。
    '''</summary>
    Friend WithEvents TextBlock7 As System.Windows.Controls.TextBlock
    
    '''<summary>
    '''Border4 控件。
    '''</summary>
    Friend WithEvents Border4 As System.Windows.Controls.Border
    
    '''<summary>
    '''TextBlock8 控件。
    '''</summary>
    Friend WithEvents TextBlock8 As System.Windows.Controls.TextBlock
End Class
