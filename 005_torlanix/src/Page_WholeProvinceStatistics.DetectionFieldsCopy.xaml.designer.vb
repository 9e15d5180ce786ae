Option Strict On
Option Explicit On


Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page
    
    '''<summary>
    '''WrapPanel331 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents WrapPanel331 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label161 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents Label161 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_上次统计时段1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents TextBox_上次统计时段1 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Expander_场所类别1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents Expander_场所类别1 As Global.System.Windows.Controls.Expander
    
    '''<summary>
    '''WrapPanel281 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents WrapPanel281 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''RadioButton_爆炸火灾场所1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents RadioButton_爆炸火灾场所1 As Global.System.Windows.Controls.RadioButton
    
    '''<summary>
    '''RadioButton_所有行业和场所1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents RadioButton_所有行业和场所1 As Global.System.Windows.Controls.RadioButton
    
    '''<summary>
    '''RadioButton_具体行业类别1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents RadioButton_具体行业类别1 As Global.System.Windows.Controls.RadioButton
    
    '''<summary>
    '''WrapPanel_具体行业类别1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents WrapPanel_具体行业类别1 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''TextBox_IndustryType1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents TextBox_IndustryType1 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''ComboBox_IndustryType1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents ComboBox_IndustryType1 As Global.System.Windows.Controls.ComboBox
    
    '''<summary>
    '''Button_Preferences1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents Button_Preferences1 As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''Expander_统计范围1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents Expander_统计范围1 As Global.System.Windows.Controls.Expander
    
    '''<summary>
    '''WrapPanel211 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents WrapPanel211 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''RadioButton_统计范围_全省1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents RadioButton_统计范围_全省1 As Global.System.Windows.Controls.RadioButton
    
    '''<summary>
    '''RadioButton_统计范围_地区1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents RadioButton_统计范围_地区1 As Global.System.Windows.Controls.RadioButton
    
    '''<summary>
    '''TextBox_City1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents TextBox_City1 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''ComboBox_City1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents ComboBox_City1 As Global.System.Windows.Controls.ComboBox
    
    '''<summary>
    '''RadioButton_统计范围_机构1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents RadioButton_统计范围_机构1 As Global.System.Windows.Controls.RadioButton
    
    '''<summary>
    '''TextBox_Unit1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents TextBox_Unit1 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''ComboBox_Unit1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents ComboBox_Unit1 As Global.System.Windows.Controls.ComboBox
    
    '''<summary>
    '''Expander_检测统计1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents Expander_检测统计1 As Global.System.Windows.Controls.Expander
    
    '''<summary>
    '''WrapPanel321 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents WrapPanel321 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''WrapPanel81 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents WrapPanel81 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''RadioButton_Table1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents RadioButton_Table1 As Global.System.Windows.Controls.RadioButton
    
    '''<summary>
    '''RadioButton_Histogram1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents RadioButton_Histogram1 As Global.System.Windows.Controls.RadioButton
    
    '''<summary>
    '''WrapPanel401 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents WrapPanel401 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''CheckBox_DQJC_JC_Clear1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents CheckBox_DQJC_JC_Clear1 As Global.System.Windows.Controls.CheckBox
    
    '''<summary>
    '''Button_检测统计1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents Button_检测统计1 As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''Server_JC1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents Server_JC1 As Global.System.Windows.Controls.MenuItem
    
    '''<summary>
    '''WrapPanel371 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents WrapPanel371 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Button21 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents Button21 As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''ProgressBar11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents ProgressBar11 As Global.System.Windows.Controls.ProgressBar
    
    '''<summary>
    '''TextBlock11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents TextBlock11 As Global.System.Windows.Controls.TextBlock
    
    '''<summary>
    '''TextBlock12 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents TextBlock12 As Global.System.Windows.Controls.TextBlock
    
    '''<summary>
    '''Button31 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents Button31 As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''TabItem11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents TabItem11 As Global.System.Windows.Controls.TabItem
    
    '''<summary>
    '''WrapPanel1111 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents WrapPanel1111 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Expander_统计时段11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents Expander_统计时段11 As Global.System.Windows.Controls.Expander
    
    '''<summary>
    '''WrapPanel1011 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents WrapPanel1011 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''WrapPanel2711 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents WrapPanel2711 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''RadioButton_DateTime_ZY11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents RadioButton_DateTime_ZY11 As Global.System.Windows.Controls.RadioButton
    
    '''<summary>
    '''RadioButton_DateTime_RQ11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents RadioButton_DateTime_RQ11 As Global.System.Windows.Controls.RadioButton
    
    '''<summary>
    '''WrapPanel3121 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents WrapPanel3121 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label1111 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents Label1111 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_DQJC_StartDateTime11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents TextBox_DQJC_StartDateTime11 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''DatePicker_DQJC_StartDateTime11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents DatePicker_DQJC_StartDateTime11 As Global.System.Windows.Controls.DatePicker
    
    '''<summary>
    '''WrapPanel4111 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents WrapPanel4111 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label211 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents Label211 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_DQJC_EndDateTime11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents TextBox_DQJC_EndDateTime11 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''DatePicker_DQJC_EndDateTime11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents DatePicker_DQJC_EndDateTime11 As Global.System.Windows.Controls.DatePicker
    
    '''<summary>
    '''WrapPanel3311 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents WrapPanel3311 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label1611 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents Label1611 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_上次统计时段11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents TextBox_上次统计时段11 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Expander_场所类别11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents Expander_场所类别11 As Global.System.Windows.Controls.Expander
    
    '''<summary>
    '''WrapPanel2811 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents WrapPanel2811 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''RadioButton_爆炸火灾场所11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents RadioButton_爆炸火灾场所11 As Global.System.Windows.Controls.RadioButton
    
    '''<summary>
    '''RadioButton_所有行业和场所11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents RadioButton_所有行业和场所11 As Global.System.Windows.Controls.RadioButton
    
    '''<summary>
    '''RadioButton_具体行业类别11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents RadioButton_具体行业类别11 As Global.System.Windows.Controls.RadioButton
    
    '''<summary>
    '''WrapPanel_具体行业类别11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents WrapPanel_具体行业类别11 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''TextBox_IndustryType11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents TextBox_IndustryType11 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''ComboBox_IndustryType11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents ComboBox_IndustryType11 As Global.System.Windows.Controls.ComboBox
    
    '''<summary>
    '''Button_Preferences11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents Button_Preferences11 As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''Expander_统计范围11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents Expander_统计范围11 As Global.System.Windows.Controls.Expander
    
    '''<summary>
    '''WrapPanel2111 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码后面文件。
    '''</remarks>
    Friend WithEvents WrapPanel2111 As Global.System.Windows.Controls.WrapPanel
    
End Class
