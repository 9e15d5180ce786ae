Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page
    
    '''<summary>
    '''Border_Units 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Border_Units As Global.System.Windows.Controls.Border
    
    '''<summary>
    '''ScrollViewer_UnitsFile 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents ScrollViewer_UnitsFile As Global.System.Windows.Controls.ScrollViewer
    
    '''<summary>
    '''WrapPanel_UnitsFile 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel_UnitsFile As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''WrapPanel_UnitsFile01 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel_UnitsFile01 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label34 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label34 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label41 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label41 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_Unitname 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_Unitname As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label36 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label36 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox15 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox15 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox_UnitID 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_UnitID As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox_UnitsfileDetectionCode 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_UnitsfileDetectionCode As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox_Unitsfile_Uploadtag 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_Unitsfile_Uploadtag As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox_UnitsfileDetection 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_UnitsfileDetection As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox_EntryPersonnel 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_EntryPersonnel As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel_UnitsFile02 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel_UnitsFile02 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label53 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label53 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox90 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox90 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label54 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label54 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox91 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox91 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel_UnitsFile03 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel_UnitsFile03 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label29 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label29 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label42 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label42 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_pro 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_pro As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label35 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label35 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_city 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_city As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label37 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label37 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_dis 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_dis As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label38 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label38 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Button_Pro 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Button_Pro As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''Label178 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label178 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label43 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label43 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_Address 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_Address As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label5 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label5 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox73 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox73 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel_UnitsFile04 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel_UnitsFile04 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label20 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label20 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label139 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label139 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_gpsn 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_gpsn As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label10 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label10 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label18 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label18 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_gpse 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_gpse As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label15 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label15 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label17 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label17 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_gpsh 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_gpsh As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label21 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label21 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Button_UnitsFileMap 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Button_UnitsFileMap As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''Label24 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label24 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox7 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox7 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel_UnitsFile05 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel_UnitsFile05 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label49 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label49 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label44 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label44 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_UnitNature 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_UnitNature As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''ComboBox_UnitNature 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents ComboBox_UnitNature As Global.System.Windows.Controls.ComboBox
    
    '''<summary>
    '''TextBox_IndustryID 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_IndustryID As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label50 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label50 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label57 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label57 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_industrytype 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_industrytype As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Button_IndustryType 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Button_IndustryType As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''Label55 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label55 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_registeredcapital 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_registeredcapital As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label51 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label51 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_BuildDate 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_BuildDate As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''DatePicker_BuildDate 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents DatePicker_BuildDate As Global.System.Windows.Controls.DatePicker
    
    '''<summary>
    '''WrapPanel_UnitsFile06 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel_UnitsFile06 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label555 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label555 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label161 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label161 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_UnitsFile_State 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_UnitsFile_State As Global.System.Windows.Controls.TextBox
    
End Class
