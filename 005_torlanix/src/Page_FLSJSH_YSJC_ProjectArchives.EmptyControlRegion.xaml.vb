Imports System.Windows.Forms
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Automation
Imports C1.WPF.C1Chart
Imports System.Data.SqlClient
Imports System.Data.OleDb

Partial Public Class Page_FLSJSH_YSJC_ProjectArchives
    Inherits Page
#Region "控件属性定义"

#End Region

End Class
