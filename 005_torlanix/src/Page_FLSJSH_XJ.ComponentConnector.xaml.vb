Imports System.Data.SqlClient
Imports C1.WPF.FlexGrid
Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page
    Implements System.Windows.Markup.IComponentConnector


End Class
