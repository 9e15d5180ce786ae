Imports System.Data.SqlClient
Imports C1.C1Excel
Imports System.Windows.Threading

Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page

End Class
