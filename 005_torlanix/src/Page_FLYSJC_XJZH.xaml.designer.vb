Option Strict On
Option Explicit On

Partial Public Class Page_FLYSJC_XJZH
    Inherits System.Windows.Controls.Page
    
    '''<summary>
    '''WrapPanel_Construction_Peson 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel_Construction_Peson As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label45 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label45 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox5 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox5 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label54 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label54 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox6 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox6 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label57 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label57 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox7 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox7 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel_DesignUnit 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel_DesignUnit As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label11 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_DUnit 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_DUnit As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel_DesignUnit_Peson 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel_DesignUnit_Peson As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label58 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label58 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox8 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox8 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label59 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label59 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox9 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox9 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label60 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label60 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox10 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox10 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label12 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label12 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_BUnit 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_BUnit As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel_ConstructUnit_Peson 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel_ConstructUnit_Peson As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label61 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label61 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox11 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label62 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label62 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox12 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox12 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label63 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label63 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox13 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox13 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel06 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel06 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label19 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label19 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_Environment 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_Environment As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''ComboBox_Environment 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents ComboBox_Environment As Global.System.Windows.Controls.ComboBox
    
    '''<summary>
    '''Label13 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label13 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_LightningFrequency 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_LightningFrequency As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label14 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label14 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_ProtectionGrade 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_ProtectionGrade As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''ComboBox_ProtectionGrade 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents ComboBox_ProtectionGrade As Global.System.Windows.Controls.ComboBox
    
    '''<summary>
    '''WrapPanel_JZW 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel_JZW As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label53 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label53 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_Scale 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_Scale As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label1 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_LPZ 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_LPZ As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''ComboBox_lpz 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents ComboBox_lpz As Global.System.Windows.Controls.ComboBox
    
    '''<summary>
    '''WrapPanel_CXS 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel_CXS As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label55 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label55 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TotalFloor 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_TotalFloor As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label56 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label56 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TheFloor 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_TheFloor As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel_Line2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel_Line2 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''WrapPanel_BasicInfo_2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel_BasicInfo_2 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''WrapPanel11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel11 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label26 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label26 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TestDate 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_TestDate As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''DatePicker_TestDate 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents DatePicker_TestDate As Global.System.Windows.Controls.DatePicker
    
    '''<summary>
    '''Label31 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label31 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TestNature 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_TestNature As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''ComboBox_TestNature 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents ComboBox_TestNature As Global.System.Windows.Controls.ComboBox
    
    '''<summary>
    '''Label30 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label30 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TestResult 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_TestResult As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''ComboBox_TestResult 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents ComboBox_TestResult As Global.System.Windows.Controls.ComboBox
    
    '''<summary>
    '''WrapPanel12 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel12 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label28 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label28 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_DangerNotice 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_DangerNotice As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''ComboBox_DangerNotice 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents ComboBox_DangerNotice As Global.System.Windows.Controls.ComboBox
    
    '''<summary>
    '''Label29 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label29 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_FJ_number 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_FJ_number As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''ComboBox_FJ_number 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents ComboBox_FJ_number As Global.System.Windows.Controls.ComboBox
    
    '''<summary>
    '''Label3 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label3 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_LastRecheckDate 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_LastRecheckDate As Global.System.Windows.Controls.TextBox
    
End Class
