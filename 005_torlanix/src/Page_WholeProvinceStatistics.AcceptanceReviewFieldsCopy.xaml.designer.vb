Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page
    
    Friend WithEvents ComboBox_XJYS_ReportTypeName As System.Windows.Controls.ComboBox
    
    Friend WithEvents RadioButton_XJYS_QSDW_UnitName As System.Windows.Controls.RadioButton
    
    Friend WithEvents WrapPanel21 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label11 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_XJYS_DetectionUnit As System.Windows.Controls.TextBox
    
    Friend WithEvents Button_XJYS_DetectionUnit As System.Windows.Controls.Button
    
    Friend WithEvents Expander6 As System.Windows.Controls.Expander
    
    Friend WithEvents WrapPanel23 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents WrapPanel11 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents RadioButton_XJYS_Table As System.Windows.Controls.RadioButton
    
    Friend WithEvents RadioButton_XJYS_Histogram As System.Windows.Controls.RadioButton
    
    Friend WithEvents RadioButton22 As System.Windows.Controls.RadioButton
    
    Friend WithEvents WrapPanel24 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents CheckBox_ys As System.Windows.Controls.CheckBox
    
    Friend WithEvents Button_XJYS_Find As System.Windows.Controls.Button
    
    Friend WithEvents Border12 As System.Windows.Controls.Border
    
    Friend WithEvents TabControl2 As System.Windows.Controls.TabControl
    
    Friend WithEvents TabItem2 As System.Windows.Controls.TabItem
    
    Friend WithEvents Grid4 As System.Windows.Controls.Grid
    
    Friend WithEvents WindowsFormsHost2 As System.Windows.Forms.Integration.WindowsFormsHost
    
    Friend WithEvents ReportViewer1 As Microsoft.Reporting.WinForms.ReportViewer
    
    Friend WithEvents TabItem2s As System.Windows.Controls.TabItem
    
    Friend WithEvents Grid4s As System.Windows.Controls.Grid
    
    Friend WithEvents WindowsFormsHost2s As System.Windows.Forms.Integration.WindowsFormsHost
    
    Friend WithEvents ReportViewer1s As Microsoft.Reporting.WinForms.ReportViewer
    
    Friend WithEvents TabItem3 As System.Windows.Controls.TabItem
    
    Friend WithEvents Grid5 As System.Windows.Controls.Grid
    
    Friend WithEvents WindowsFormsHost3 As System.Windows.Forms.Integration.WindowsFormsHost
    
    Friend WithEvents ReportViewer2 As Microsoft.Reporting.WinForms.ReportViewer
    
    Friend WithEvents TabItem_SJPJ As System.Windows.Controls.TabItem
    
    Friend WithEvents Grid9 As System.Windows.Controls.Grid
    
    Friend WithEvents ScrollViewer3 As System.Windows.Controls.ScrollViewer
    
    Friend WithEvents TabControl_设计评价计类别 As System.Windows.Controls.TabControl
    
    Friend WithEvents TabItem82 As System.Windows.Controls.TabItem
    
    Friend WithEvents WrapPanel15 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Expander7 As System.Windows.Controls.Expander
    
    Friend WithEvents WrapPanel19 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents WrapPanel20 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label8 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_SJSH_StateDateTime As System.Windows.Controls.TextBox
    
    Friend WithEvents DatePicker_SJSH_StateDate As System.Windows.Controls.DatePicker
    
    Friend WithEvents WrapPanel25 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label10 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_SJSH_EndDateTime As System.Windows.Controls.TextBox
    
    Friend WithEvents DatePicker_SJSH_EndDate As System.Windows.Controls.DatePicker
    
    Friend WithEvents WrapPanelpj33 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label5 As System.Windows.Controls.Label
    
    Friend WithEvents textbox_sj_historytime As System.Windows.Controls.TextBox
    
    Friend WithEvents Expander_SJPJ_FW As System.Windows.Controls.Expander
    
    Friend WithEvents wrapPanel7 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents RadioButton_设计评价统计范围_全省 As System.Windows.Controls.RadioButton
    
    Friend WithEvents RadioButton_设计评价统计范围_地区 As System.Windows.Controls.RadioButton
    
    Friend WithEvents TextBox_SJPJ_City As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_SJPJ_City As System.Windows.Controls.ComboBox
    
    Friend WithEvents RadioButton_设计评价统计范围_具体机构 As System.Windows.Controls.RadioButton
    
    Friend WithEvents TextBox_SJPJ_Unit As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_SJPJ_Unit As System.Windows.Controls.ComboBox
    
    Friend WithEvents Expander_设计评价统计范围 As System.Windows.Controls.Expander
    
    Friend WithEvents WrapPanel26 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents RadioButton_SJSH_QSDQ As System.Windows.Controls.RadioButton
    
End Class
