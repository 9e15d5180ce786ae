Partial Public Class Page_FLYSJC_XJZH
    Inherits System.Windows.Controls.Page

    Friend WithEvents TextBox_YHFJDate_Last As System.Windows.Controls.TextBox

    Friend WithEvents DatePicker_YHFJDate_Last As System.Windows.Controls.DatePicker

    Friend WithEvents TextBox_YHValue_Last As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_YHResult_Last As System.Windows.Controls.TextBox

    Friend WithEvents Button_YHSave_Last As System.Windows.Controls.Button

    Friend WithEvents Button_YHdele_Last As System.Windows.Controls.Button

    Friend WithEvents Button_YHAddnew_Last As System.Windows.Controls.Button

    Friend WithEvents Button_YHCheck_Last As System.Windows.Controls.Button

    Friend WithEvents TextBox_YHSerialNumber_Last As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_HiddenDangerID_Last As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_serialnumber_yh_Last As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_yhitemid_Last As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_Greattime_Last As System.Windows.Controls.TextBox

    Friend WithEvents Border_YH_Left As System.Windows.Controls.Border

    Friend WithEvents FLYSJC_TestItemDataGrid_YH As System.Windows.Controls.DataGrid

    Friend WithEvents DataGridTextColumn1 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn2 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn3 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn4 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn5 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataGridTextColumn6 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents FLDQJC_YHADD_MainMenu As System.Windows.Controls.ContextMenu

    Friend WithEvents FLDQJC_YHADD_AddMenu As System.Windows.Controls.MenuItem

    Friend WithEvents TabItem_Report As System.Windows.Controls.TabItem

    Friend WithEvents Grid7 As System.Windows.Controls.Grid

    Friend WithEvents Border11 As System.Windows.Controls.Border

    Friend WithEvents Grid11 As System.Windows.Controls.Grid

    Friend WithEvents Border7 As System.Windows.Controls.Border

    Friend WithEvents RadioButton_JSDW As System.Windows.Controls.RadioButton

    Friend WithEvents RadioButton_BA As System.Windows.Controls.RadioButton

    Friend WithEvents RadioButton_JCDW As System.Windows.Controls.RadioButton

    Friend WithEvents windowsFormsHost1 As System.Windows.Forms.Integration.WindowsFormsHost

    Friend WithEvents ReportViewer As Global.Microsoft.Reporting.WinForms.ReportViewer

    Friend WithEvents TabItem_XCJL As System.Windows.Controls.TabItem

    Friend WithEvents TabItem_Main As System.Windows.Controls.TabItem

    Friend WithEvents Grid6 As System.Windows.Controls.Grid

    Friend WithEvents Image_reportimage As System.Windows.Controls.Image

End Class
