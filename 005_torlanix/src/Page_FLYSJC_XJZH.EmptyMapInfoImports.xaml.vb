Imports C1.WPF.C1Chart
Imports MapInfo
Imports System.Windows.Ink
Imports torlanix.Window_BarCode
Imports System.Drawing.Imaging
Imports torlanix.ReportClass1
Imports System.Security.Permissions
Imports System.Web.UI.WebControls
Imports TXTextControl.DocumentServer

Partial Public Class Page_FLYSJC_XJZH
    Inherits Page

End Class
