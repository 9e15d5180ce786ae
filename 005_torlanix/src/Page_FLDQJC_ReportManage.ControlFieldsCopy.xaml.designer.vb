Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page
    
    '''<summary>
    '''Label52 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label52 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Border4 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Border4 As Global.System.Windows.Controls.Border
    
    '''<summary>
    '''WrapPanel7 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel7 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''WrapPanel4 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel4 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label46 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label46 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''ComboBox_Filter_1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents ComboBox_Filter_1 As Global.System.Windows.Controls.ComboBox
    
    '''<summary>
    '''WrapPanel5 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel5 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label50 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label50 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''ComboBox_Filter_2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents ComboBox_Filter_2 As Global.System.Windows.Controls.ComboBox
    
    '''<summary>
    '''WrapPanel6 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel6 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label51 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label51 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_Filter 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_Filter As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel2 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''CheckBox1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents CheckBox1 As Global.System.Windows.Controls.CheckBox
    
    '''<summary>
    '''Button_Filter 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Button_Filter As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''Border7 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Border7 As Global.System.Windows.Controls.Border
    
    '''<summary>
    '''Grid13 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Grid13 As Global.System.Windows.Controls.Grid
    
    '''<summary>
    '''FLJC_BasicInformationDataGrid 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents FLJC_BasicInformationDataGrid As Global.System.Windows.Controls.DataGrid
    
    '''<summary>
    '''UnitNameColumn 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents UnitNameColumn As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''wrapPanel29 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents wrapPanel29 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''button_first 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents button_first As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''imagen1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents imagen1 As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''Button_previous 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Button_previous As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''imagen2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents imagen2 As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''Border_Count 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Border_Count As Global.System.Windows.Controls.Border
    
    '''<summary>
    '''wrapPanel30 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents wrapPanel30 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''TextBox_dq 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_dq As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBlock_zong1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBlock_zong1 As Global.System.Windows.Controls.TextBlock
    
    '''<summary>
    '''TextBlock_zong 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBlock_zong As Global.System.Windows.Controls.TextBlock
    
    '''<summary>
    '''button_next 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents button_next As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''imagen3 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents imagen3 As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''button_last 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents button_last As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''imagen4 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents imagen4 As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''button_AddNew 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents button_AddNew As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''imagen5 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents imagen5 As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''button_edit 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents button_edit As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''imagen6 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents imagen6 As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''button_save 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents button_save As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''imagen7 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents imagen7 As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''button_cancel 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents button_cancel As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''imagen8 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents imagen8 As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''button_dele 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents button_dele As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''imagen9 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents imagen9 As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''button_Copy 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents button_Copy As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''button_Find 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents button_Find As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''Button_OriginalRecord 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Button_OriginalRecord As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''imagen10 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents imagen10 As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''MenuItem_原始记录1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents MenuItem_原始记录1 As Global.System.Windows.Controls.MenuItem
    
    '''<summary>
    '''MenuItem_原始记录2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents MenuItem_原始记录2 As Global.System.Windows.Controls.MenuItem
    
    '''<summary>
    '''button_SYNC_Files 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents button_SYNC_Files As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''imagen12 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents imagen12 As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''button_BasicInfoLog 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents button_BasicInfoLog As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''imagen11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents imagen11 As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''Button_exit 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Button_exit As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''imagen13 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents imagen13 As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''TabItem_TestItemInput 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TabItem_TestItemInput As Global.System.Windows.Controls.TabItem
    
    '''<summary>
    '''border9 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents border9 As Global.System.Windows.Controls.Border
    
    '''<summary>
    '''Grid_Datainput 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Grid_Datainput As Global.System.Windows.Controls.Grid
    
    '''<summary>
    '''Border_TestItemImputType 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Border_TestItemImputType As Global.System.Windows.Controls.Border
    
    '''<summary>
    '''WrapPanel25 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel25 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''RadioButton_TestItemInput_template 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents RadioButton_TestItemInput_template As Global.System.Windows.Controls.RadioButton
    
    '''<summary>
    '''RadioButton_TestItemInput_LastYearData 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents RadioButton_TestItemInput_LastYearData As Global.System.Windows.Controls.RadioButton
    
End Class
