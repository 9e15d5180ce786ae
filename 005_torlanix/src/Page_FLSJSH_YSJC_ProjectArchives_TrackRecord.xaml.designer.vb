Partial Public Class Page_FLSJSH_YSJC_ProjectArchives_TrackRecord
    Inherits Global.System.Windows.Window
    
    '''<summary>
    '''Border_Main 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Border_Main As Global.System.Windows.Controls.Border
    
    '''<summary>
    '''grid_main 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents grid_main As Global.System.Windows.Controls.Grid
    
    '''<summary>
    '''WrapPanel1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel1 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''WrapPanel2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel2 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label_ItemName 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label_ItemName As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_ItemName 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_ItemName As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox_ItemID 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_ItemID As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox_UseType 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_UseType As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox_CreatTime 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_CreatTime As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox_Department 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_Department As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel3 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel3 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label1 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_ItemDescribe 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_ItemDescribe As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox2 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox3 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox3 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox4 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox4 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox5 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox5 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel4 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel4 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label2 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TrackTime 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_TrackTime As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox7 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox7 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox8 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox8 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox9 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox9 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox10 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox10 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''DatePicker_TrackTime 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents DatePicker_TrackTime As Global.System.Windows.Controls.DatePicker
    
    '''<summary>
    '''Label3 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label3 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TrackCategory 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_TrackCategory As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''ComboBox_TrackCategory 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents ComboBox_TrackCategory As Global.System.Windows.Controls.ComboBox
    
    '''<summary>
    '''WrapPanel5 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel5 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''TextBox12 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox12 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox13 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox13 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox14 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox14 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox15 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox15 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel7 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel7 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label14 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label14 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TrackPeople 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_TrackPeople As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label5 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label5 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TrackObject 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_TrackObject As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox22 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox22 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox23 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox23 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox24 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox24 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox25 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox25 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''ComboBox_TrackObject 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents ComboBox_TrackObject As Global.System.Windows.Controls.ComboBox
    
    '''<summary>
    '''WrapPanel6 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel6 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label4 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label4 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TrackDescribe 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_TrackDescribe As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox17 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox17 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox18 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox18 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox19 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox19 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox20 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox20 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel8 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel8 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label6 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label6 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TrackObject_Name 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_TrackObject_Name As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox27 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox27 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox28 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox28 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox29 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox29 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox30 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox30 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label7 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label7 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TrackObject_Post 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_TrackObject_Post As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''ComboBox_TrackObject_Post 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents ComboBox_TrackObject_Post As Global.System.Windows.Controls.ComboBox
    
    '''<summary>
    '''WrapPanel9 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel9 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''TextBox32 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox32 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox33 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox33 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox34 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox34 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox35 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox35 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel10 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel10 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label8 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label8 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_phone 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_phone As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox6 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox6 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox11 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox36 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox36 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox37 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox37 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label11 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_tel 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_tel As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel11 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''TextBox39 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox39 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox40 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox40 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox41 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox41 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox42 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox42 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label12 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label12 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_way 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_way As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''ComboBox_way 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents ComboBox_way As Global.System.Windows.Controls.ComboBox
    
    '''<summary>
    '''WrapPanel12 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel12 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label10 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label10 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TrackObject_Reply 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_TrackObject_Reply As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox44 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox44 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox45 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox45 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox46 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox46 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox47 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox47 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel13 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel13 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label9 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label9 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_note 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_note As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox50 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox50 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox51 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox51 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox52 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox52 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox53 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox53 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel14 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel14 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label13 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label13 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox16 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox16 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox21 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox21 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox26 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox26 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox31 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox31 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Button_Save 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Button_Save As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''Button_Cancel 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Button_Cancel As Global.System.Windows.Controls.Button
End Class
