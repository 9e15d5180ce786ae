Partial Public Class Window_FLDQJC_TestItemDetail
    Inherits System.Windows.Window

    Friend WithEvents border_main As System.Windows.Controls.Border

    Friend WithEvents grid_main As System.Windows.Controls.Grid

    Friend WithEvents Button_Cancel As System.Windows.Controls.Button

    Friend WithEvents Button_OK As System.Windows.Controls.Button

    Friend WithEvents Border1 As System.Windows.Controls.Border

    Friend WithEvents WrapPanel_main As System.Windows.Controls.WrapPanel

    Friend WithEvents WrapPanel1 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label8 As System.Windows.Controls.Label

    Friend WithEvents TextBox_SequenceNumber As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_SequenceNumber As System.Windows.Controls.ComboBox

    Friend WithEvents WrapPanel2 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label1 As System.Windows.Controls.Label

    Friend WithEvents TextBox_ItemCategory2 As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_ItemCategory2 As System.Windows.Controls.ComboBox

    Friend WithEvents WrapPanel3 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label2 As System.Windows.Controls.Label

    Friend WithEvents TextBox_TestItem As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_TestItem As System.Windows.Controls.ComboBox

    Friend WithEvents WrapPanel4 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label3 As System.Windows.Controls.Label

    Friend WithEvents TextBox_TestStandard As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_TestStandard As System.Windows.Controls.ComboBox

    Friend WithEvents WrapPanel5 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label4 As System.Windows.Controls.Label

    Friend WithEvents TextBox_MeasureValue As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_MeasureValue As System.Windows.Controls.ComboBox

    Friend WithEvents WrapPanel8 As System.Windows.Controls.WrapPanel

    Friend WithEvents TextBlock2 As System.Windows.Controls.TextBlock

    Friend WithEvents TextBlock1 As System.Windows.Controls.TextBlock

    Friend WithEvents WrapPanel6 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label5 As System.Windows.Controls.Label

    Friend WithEvents TextBox_TestItemUnit As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_TestItemUnit As System.Windows.Controls.ComboBox

    Friend WithEvents WrapPanel7 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label6 As System.Windows.Controls.Label

    Friend WithEvents CheckBox_ChargeTag As System.Windows.Controls.CheckBox

    Friend WithEvents Label7 As System.Windows.Controls.Label

    Friend WithEvents CheckBox1 As System.Windows.Controls.CheckBox

    Friend WithEvents CheckBox2 As System.Windows.Controls.CheckBox

    Friend WithEvents WrapPanel12 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label12 As System.Windows.Controls.Label

    Friend WithEvents TextBox_ChargeItem As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_ChargeItem As System.Windows.Controls.ComboBox

    Friend WithEvents WrapPanel14 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label14 As System.Windows.Controls.Label

    Friend WithEvents TextBox_ChargeStandard As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_ChargeStandardID As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel13 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label13 As System.Windows.Controls.Label

    Friend WithEvents TextBox_ChargeUnit As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel9 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label9 As System.Windows.Controls.Label

    Friend WithEvents CheckBox_IsCalculatedEnvironment As System.Windows.Controls.CheckBox

    Friend WithEvents Label17 As System.Windows.Controls.Label

    Friend WithEvents WrapPanel16 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label16 As System.Windows.Controls.Label

    Friend WithEvents TextBox_ItemEnvironment As System.Windows.Controls.TextBox

    Friend WithEvents RadioButton_ItemEnvironment1 As System.Windows.Controls.RadioButton

    Friend WithEvents RadioButton_ItemEnvironment2 As System.Windows.Controls.RadioButton

    Friend WithEvents WrapPanel10 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label10 As System.Windows.Controls.Label

    Friend WithEvents CheckBox_IsCalculatedHeight As System.Windows.Controls.CheckBox

    Friend WithEvents Label18 As System.Windows.Controls.Label

    Friend WithEvents WrapPanel11 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label11 As System.Windows.Controls.Label

    Friend WithEvents TextBox_Hight As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel15 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label15 As System.Windows.Controls.Label

    Friend WithEvents TextBox_ChargeUnitPrice As System.Windows.Controls.TextBox

    Friend WithEvents Border2 As System.Windows.Controls.Border
End Class
