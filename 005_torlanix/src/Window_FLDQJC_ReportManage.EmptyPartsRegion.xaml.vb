Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports C1.WPF.FlexGrid
Imports C1.WPF.Excel
Imports C1.WPF
Imports System.Windows.Media.Animation
Imports C1.WPF.Pdf
Imports System.Windows.Threading

Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window


#Region "部件定义"

#End Region

End Class
