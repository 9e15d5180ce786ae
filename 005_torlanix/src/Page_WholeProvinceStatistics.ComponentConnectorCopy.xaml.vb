Imports torlanix.ClassHz
Imports torlanix.ClassLogMessage
Imports System.Windows.Forms.DataVisualization.Charts
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports C1.WPF.FlexGrid
Imports System.Windows.Controls.Primitives


Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page
    Implements System.Windows.Markup.IComponentConnector

End Class
