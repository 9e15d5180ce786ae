Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page

    Friend WithEvents Label104 As System.Windows.Controls.Label

    Friend WithEvents TextBox_SiteUnitId As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_SiteDetectionCode As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_SiteDetectionUnit As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_SiteUnitname As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_SiteBranchName As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_Site_Industryid As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_Site_IndustryName As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_sitebranchtypeid As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_sitebranchtypename As System.Windows.Controls.TextBox

    Friend WithEvents Label106 As System.Windows.Controls.Label

    Friend WithEvents TextBox_SiteBranchID As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel_Site03 As System.Windows.Controls.WrapPanel

    Friend WithEvents Border3 As System.Windows.Controls.Border

    Friend WithEvents Label108 As System.Windows.Controls.Label

    Friend WithEvents Label64 As System.Windows.Controls.Label

    Friend WithEvents TextBox_siteTestmark As System.Windows.Controls.TextBox

    Friend WithEvents Label127 As System.Windows.Controls.Label

    Friend WithEvents Label110 As System.Windows.Controls.Label

    Friend WithEvents Label65 As System.Windows.Controls.Label

    Friend WithEvents Label5553 As System.Windows.Controls.Label

    Friend WithEvents Label163 As System.Windows.Controls.Label

    Friend WithEvents Label86 As System.Windows.Controls.Label

    Friend WithEvents DatePicker_sitecreatetime As System.Windows.Controls.DatePicker

    Friend WithEvents Label129 As System.Windows.Controls.Label

    Friend WithEvents WrapPanel_Site13_1 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label160 As System.Windows.Controls.Label

    Friend WithEvents TextBox_Site_StateNotes As System.Windows.Controls.TextBox

    Friend WithEvents Label124 As System.Windows.Controls.Label

    Friend WithEvents Label173 As System.Windows.Controls.Label

    Friend WithEvents TextBox_ljcs As System.Windows.Controls.TextBox

    Friend WithEvents Label125 As System.Windows.Controls.Label

    Friend WithEvents Label158 As System.Windows.Controls.Label

    Friend WithEvents Label126 As System.Windows.Controls.Label

    Friend WithEvents Label174 As System.Windows.Controls.Label

    Friend WithEvents Label67 As System.Windows.Controls.Label

End Class
