Partial Public Class Page_FZBG_Equipment
    Inherits System.Windows.Controls.Page

    Friend WithEvents TermofserviceColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents NotesColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents Is_useColumn As System.Windows.Controls.DataGridCheckBoxColumn

    Friend WithEvents DepartmentColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents Leave_dateColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents User_dateColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents Accept_dateColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents Made_venderColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents UnitColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents ToolBar1 As System.Windows.Controls.ToolBar

    Friend WithEvents button_first As System.Windows.Controls.Button

    Friend WithEvents imagen1 As System.Windows.Controls.Image

    Friend WithEvents Button_previous As System.Windows.Controls.Button

    Friend WithEvents imagen2 As System.Windows.Controls.Image

    Friend WithEvents Border_Count As System.Windows.Controls.Border

    Friend WithEvents wrapPanel30 As System.Windows.Controls.WrapPanel

    Friend WithEvents TextBox_dq As System.Windows.Controls.TextBox

    Friend WithEvents TextBlock_zong As System.Windows.Controls.TextBlock

    Friend WithEvents button_next As System.Windows.Controls.Button

    Friend WithEvents imagen3 As System.Windows.Controls.Image

    Friend WithEvents button_last As System.Windows.Controls.Button

    Friend WithEvents imagen4 As System.Windows.Controls.Image

    Friend WithEvents BZ_Add As System.Windows.Controls.Button

    Friend WithEvents imagen5 As System.Windows.Controls.Image

    Friend WithEvents BZ_Modify As System.Windows.Controls.Button

    Friend WithEvents imagen6 As System.Windows.Controls.Image

    Friend WithEvents BZ_Save As System.Windows.Controls.Button

    Friend WithEvents imagen7 As System.Windows.Controls.Image

    Friend WithEvents BZ_Cancel As System.Windows.Controls.Button

    Friend WithEvents imagen8 As System.Windows.Controls.Image

    Friend WithEvents BZ_Del As System.Windows.Controls.Button

    Friend WithEvents imagen9 As System.Windows.Controls.Image

    Friend WithEvents ComboBox1 As System.Windows.Controls.ComboBox

    Friend WithEvents TextBox6 As System.Windows.Controls.TextBox

    Friend WithEvents Button_exit As System.Windows.Controls.Button

    Friend WithEvents imagen10 As System.Windows.Controls.Image

    Friend WithEvents Border2 As System.Windows.Controls.Border

    Friend WithEvents ScrollViewer1 As System.Windows.Controls.ScrollViewer

    Friend WithEvents WrapPanel_Equipment As System.Windows.Controls.WrapPanel

    Friend WithEvents WrapPanel2 As System.Windows.Controls.WrapPanel

    Friend WithEvents TextBox_id As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_unitcode As System.Windows.Controls.TextBox

    Friend WithEvents Label3 As System.Windows.Controls.Label

    Friend WithEvents TextBox_FullName As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel18 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label28 As System.Windows.Controls.Label

    Friend WithEvents TextBox_Type As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox2 As System.Windows.Controls.ComboBox

    Friend WithEvents Label41 As System.Windows.Controls.Label

    Friend WithEvents TextBox4 As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel3 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label5 As System.Windows.Controls.Label

    Friend WithEvents TextBox_Type1 As System.Windows.Controls.TextBox

    Friend WithEvents Label6 As System.Windows.Controls.Label

    Friend WithEvents TextBox_Model As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel4 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label7 As System.Windows.Controls.Label

    Friend WithEvents TextBox_NO As System.Windows.Controls.TextBox

    Friend WithEvents Label14 As System.Windows.Controls.Label

    Friend WithEvents TextBox13 As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel5 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label16 As System.Windows.Controls.Label

    Friend WithEvents TextBox15 As System.Windows.Controls.TextBox

    Friend WithEvents Label13 As System.Windows.Controls.Label

    Friend WithEvents TextBox12 As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel10 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label18 As System.Windows.Controls.Label

    Friend WithEvents TextBox17 As System.Windows.Controls.TextBox

End Class
