Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page

    Friend WithEvents Label136 As System.Windows.Controls.Label

    Friend WithEvents TextBox_VehicleCode As System.Windows.Controls.TextBox

    Friend WithEvents Label137 As System.Windows.Controls.Label

    Friend WithEvents TextBox10 As System.Windows.Controls.TextBox

    Friend WithEvents Label138 As System.Windows.Controls.Label

    Friend WithEvents TextBox11 As System.Windows.Controls.TextBox

    Friend WithEvents Label130 As System.Windows.Controls.Label

    Friend WithEvents TextBox63 As System.Windows.Controls.TextBox

    Friend WithEvents Label131 As System.Windows.Controls.Label

    Friend WithEvents TextBox64 As System.Windows.Controls.TextBox

    Friend WithEvents Label132 As System.Windows.Controls.Label

    Friend WithEvents TextBox65 As System.Windows.Controls.TextBox

    Friend WithEvents Label133 As System.Windows.Controls.Label

    Friend WithEvents TextBox66 As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel3 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label166 As System.Windows.Controls.Label

    Friend WithEvents Label176 As System.Windows.Controls.Label

    Friend WithEvents Grid1 As System.Windows.Controls.Grid

    Friend WithEvents TabItem1 As System.Windows.Controls.TabItem

    Friend WithEvents View_PP_name4 As System.Windows.Controls.MenuItem

    Friend WithEvents DataGridTextColumn1x As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn2x As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn3 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn4 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn5 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn6 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn7 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn8 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn9 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn10 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn11 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn12 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn13 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn14 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn15 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn16 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn17 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn18 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn19 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn20 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn21 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents Grid2 As System.Windows.Controls.Grid

    Friend WithEvents windowsFormsHost1 As System.Windows.Forms.Integration.WindowsFormsHost

    Friend WithEvents Expander_Find As System.Windows.Controls.Expander

    Friend WithEvents WrapPanel6 As System.Windows.Controls.WrapPanel

    Friend WithEvents WrapPanel10 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label165 As System.Windows.Controls.Label

    Friend WithEvents Label167 As System.Windows.Controls.Label

End Class
