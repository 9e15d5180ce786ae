Partial Public Class Page_FZBG_Equipment
    Inherits System.Windows.Controls.Page
    
    Friend WithEvents Label19 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox18 As System.Windows.Controls.TextBox
    
    Friend WithEvents Label12 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_leave_date As System.Windows.Controls.TextBox
    
    Friend WithEvents DatePicker_leave_date As System.Windows.Controls.DatePicker
    
    Friend WithEvents Label17 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox16 As System.Windows.Controls.TextBox
    
    Friend WithEvents Label9 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox8 As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel8 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label10 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox9 As System.Windows.Controls.TextBox
    
    Friend WithEvents Label15 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox14 As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel9 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label11 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox10 As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel11 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label23 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_accept_date As System.Windows.Controls.TextBox
    
    Friend WithEvents DatePicker_accept_date As System.Windows.Controls.DatePicker
    
    Friend WithEvents Label22 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox21 As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel12 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label24 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_user_date As System.Windows.Controls.TextBox
    
    Friend WithEvents DatePicker_user_date As System.Windows.Controls.DatePicker
    
    Friend WithEvents Label25 As System.Windows.Controls.Label
    
    Friend WithEvents CheckBox1 As System.Windows.Controls.CheckBox
    
    Friend WithEvents Label4 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox3 As System.Windows.Controls.TextBox
    
    Friend WithEvents DatePicker1 As System.Windows.Controls.DatePicker
    
    Friend WithEvents Label20 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox19 As System.Windows.Controls.TextBox
    
    Friend WithEvents DatePicker2 As System.Windows.Controls.DatePicker
    
    Friend WithEvents Label21 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox20 As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel7 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label8 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_unit As System.Windows.Controls.TextBox
    
    Friend WithEvents Label2 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_Department1 As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox3 As System.Windows.Controls.ComboBox
    
    Friend WithEvents WrapPanel13 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label26 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_dumping_date As System.Windows.Controls.TextBox
    
    Friend WithEvents DatePicker_dumping_date As System.Windows.Controls.DatePicker
    
    Friend WithEvents WrapPanel15 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label27 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox26 As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox5 As System.Windows.Controls.TextBox
    
    Friend WithEvents TabItem2 As System.Windows.Controls.TabItem
    
    Friend WithEvents Grid1 As System.Windows.Controls.Grid
    
    Friend WithEvents Button_AddEquipMent As System.Windows.Controls.Button
    
    Friend WithEvents Button_DeleEquipMent As System.Windows.Controls.Button
    
    Friend WithEvents Border3 As System.Windows.Controls.Border
    
    Friend WithEvents EquipmentDataGrid1 As System.Windows.Controls.DataGrid
    
    Friend WithEvents DataGridTextColumn1 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn2 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn3 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn4 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn5 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn6 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn7 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn8 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn9 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn10 As System.Windows.Controls.DataGridTextColumn
End Class
