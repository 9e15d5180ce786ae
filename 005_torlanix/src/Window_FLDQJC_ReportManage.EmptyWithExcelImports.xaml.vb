Imports Microsoft.Win32
Imports System
Imports System.Data.SqlClient
Imports System.Windows

Imports C1.WPF
Imports C1.WPF.Excel
Imports C1.C1Excel

Imports FLGL_DBMS2014

''' <summary>
''' Window_FLDQJC_ReportManage.xaml 的交互逻辑
''' </summary>
Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window

End Class
