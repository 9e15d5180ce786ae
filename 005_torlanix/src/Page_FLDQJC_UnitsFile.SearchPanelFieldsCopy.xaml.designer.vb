Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page
    
    '''<summary>
    '''Label168 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label168 As System.Windows.Controls.Label
    
    '''<summary>
    '''ComboBox_Filter1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents ComboBox_Filter1 As System.Windows.Controls.ComboBox
    
    '''<summary>
    '''Label169 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label169 As System.Windows.Controls.Label
    
    '''<summary>
    '''ComboBox_Filter2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents ComboBox_Filter2 As System.Windows.Controls.ComboBox
    
    '''<summary>
    '''Label170 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label170 As System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_DetectionUnit 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_DetectionUnit As System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label171 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label171 As System.Windows.Controls.Label
    
    '''<summary>
    '''ComboBox_sitestates 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents ComboBox_sitestates As System.Windows.Controls.ComboBox
    
    '''<summary>
    '''Button_Filter 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Button_Filter As System.Windows.Controls.Button
    
    '''<summary>
    '''Expander1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Expander1 As System.Windows.Controls.Expander
    
    '''<summary>
    '''WrapPanel4 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel4 As System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''WrapPanel5 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel5 As System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label_检测周期 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label_检测周期 As System.Windows.Controls.Label
    
    '''<summary>
    '''Button_一年周期 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Button_一年周期 As System.Windows.Controls.Button
    
    '''<summary>
    '''TextBlock_一年 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBlock_一年 As System.Windows.Controls.TextBlock
    
    '''<summary>
    '''Button_半年周期 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Button_半年周期 As System.Windows.Controls.Button
    
    '''<summary>
    '''TextBlock_半年 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBlock_半年 As System.Windows.Controls.TextBlock
    
    '''<summary>
    '''Button1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Button1 As System.Windows.Controls.Button
    
    '''<summary>
    '''TextBlock1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBlock1 As System.Windows.Controls.TextBlock
    
    '''<summary>
    '''Label_检测状态 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label_检测状态 As System.Windows.Controls.Label
    
    '''<summary>
    '''Button_受检 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Button_受检 As System.Windows.Controls.Button
    
    '''<summary>
    '''TextBlock_受检 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBlock_受检 As System.Windows.Controls.TextBlock
    
    '''<summary>
    '''Button_拒检 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Button_拒检 As System.Windows.Controls.Button
    
    '''<summary>
    '''TextBlock_拒检 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBlock_拒检 As System.Windows.Controls.TextBlock
    
    '''<summary>
    '''Button_建档中 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Button_建档中 As System.Windows.Controls.Button
    
    '''<summary>
    '''TextBlock_建档中 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBlock_建档中 As System.Windows.Controls.TextBlock
    
    '''<summary>
    '''Button_停业 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Button_停业 As System.Windows.Controls.Button
    
    '''<summary>
    '''TextBlock_停业 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBlock_停业 As System.Windows.Controls.TextBlock
    
    '''<summary>
    '''Button_注销 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Button_注销 As System.Windows.Controls.Button
    
    '''<summary>
    '''TextBlock_注销 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBlock_注销 As System.Windows.Controls.TextBlock
    
    '''<summary>
    '''Button_作废 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Button_作废 As System.Windows.Controls.Button
    
    '''<summary>
    '''TextBlock_作废 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBlock_作废 As System.Windows.Controls.TextBlock
    
    '''<summary>
    '''WrapPanel8 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel8 As System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Border1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Border1 As System.Windows.Controls.Border
    
    '''<summary>
    '''WrapPanel1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel1 As System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label1 As System.Windows.Controls.Label
    
    '''<summary>
    '''ComboBox_QueryType 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents ComboBox_QueryType As System.Windows.Controls.ComboBox
    
    '''<summary>
    '''Label153 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label153 As System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_UnitsFile_Filter 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_UnitsFile_Filter As System.Windows.Controls.TextBox
    
    '''<summary>
    '''Button_Help 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Button_Help As System.Windows.Controls.Button
    
    '''<summary>
    '''Button_Find1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Button_Find1 As System.Windows.Controls.Button
End Class
