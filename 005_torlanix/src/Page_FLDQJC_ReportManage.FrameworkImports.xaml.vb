Imports torlanix.Excel
Imports TX.Framework.WPF.View
Imports TX.Framework.WPF.ViewModel
Imports TX.Framework.WPF.Services
Imports TX.Framework.WPF.Helpers
Imports C1.WPF.FlexGrid
Imports C1.C1Excel
Imports TXTextControl
Imports TXTextControl.DocumentServer
Imports System.Data.SqlClient

Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page

End Class
