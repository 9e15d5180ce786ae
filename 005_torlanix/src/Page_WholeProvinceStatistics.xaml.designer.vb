Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page
    
    Friend WithEvents WrapPanel_具体行业类别 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents TextBox_IndustryType As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_IndustryType As System.Windows.Controls.ComboBox
    
    Friend WithEvents Button_Preferences As System.Windows.Controls.Button
    
    Friend WithEvents Expander_统计范围 As System.Windows.Controls.Expander
    
    Friend WithEvents WrapPanel2 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents RadioButton_统计范围_全省 As System.Windows.Controls.RadioButton
    
    Friend WithEvents RadioButton_统计范围_地区 As System.Windows.Controls.RadioButton
    
    Friend WithEvents TextBox_City As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_City As System.Windows.Controls.ComboBox
    
    Friend WithEvents RadioButton_统计范围_机构 As System.Windows.Controls.RadioButton
    
    Friend WithEvents TextBox_Unit As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_Unit As System.Windows.Controls.ComboBox
    
    Friend WithEvents Expander_检测统计 As System.Windows.Controls.Expander
    
    Friend WithEvents WrapPanel32 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents WrapPanel8 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents RadioButton_Table As System.Windows.Controls.RadioButton
    
    Friend WithEvents RadioButton_Histogram As System.Windows.Controls.RadioButton
    
    Friend WithEvents WrapPanel40 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents CheckBox_DQJC_JC_Clear As System.Windows.Controls.CheckBox
    
    Friend WithEvents Button_检测统计 As System.Windows.Controls.Button
    
    Friend WithEvents Server_JC As System.Windows.Controls.MenuItem
    
    Friend WithEvents WrapPanel37 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Button1 As System.Windows.Controls.Button
    
    Friend WithEvents Button2 As System.Windows.Controls.Button
    
    Friend WithEvents ProgressBar1 As System.Windows.Controls.ProgressBar
    
    Friend WithEvents TextBlock1 As System.Windows.Controls.TextBlock
    
    Friend WithEvents TextBlock2 As System.Windows.Controls.TextBlock
    
    Friend WithEvents Button3 As System.Windows.Controls.Button
    
    Friend WithEvents Grid12 As System.Windows.Controls.Grid
    
    Friend WithEvents WrapPanel6 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Expander_建档统计时段 As System.Windows.Controls.Expander
    
    Friend WithEvents WrapPanel34 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents WrapPanel38 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents RadioButton_建档按整月统计 As System.Windows.Controls.RadioButton
    
    Friend WithEvents RadioButton_建档按日期统计 As System.Windows.Controls.RadioButton
    
    Friend WithEvents WrapPanel39 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label3 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_建档_起始时间 As System.Windows.Controls.TextBox
    
    Friend WithEvents DatePicker_建档_起始时间 As System.Windows.Controls.DatePicker
    
    Friend WithEvents WrapPanel41 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label17 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_建档_截止日期 As System.Windows.Controls.TextBox
    
    Friend WithEvents DatePicker_建档_截止时间 As System.Windows.Controls.DatePicker
    
    Friend WithEvents WrapPanel42 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label18 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox3 As System.Windows.Controls.TextBox
    
    Friend WithEvents Expander_建档场所类别 As System.Windows.Controls.Expander
    
    Friend WithEvents WrapPanel43 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents RadioButton_建档_爆炸火灾场所 As System.Windows.Controls.RadioButton
    
    Friend WithEvents RadioButton_建档_所有行业 As System.Windows.Controls.RadioButton
    
    Friend WithEvents RadioButton_建档_行业类别 As System.Windows.Controls.RadioButton
    
    Friend WithEvents WrapPanel44 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents TextBox_建档_行业类别 As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_建档_行业类别 As System.Windows.Controls.ComboBox
End Class
