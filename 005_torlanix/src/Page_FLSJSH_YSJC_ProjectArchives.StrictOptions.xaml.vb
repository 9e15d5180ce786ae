Option Strict On
Option Explicit On
Imports C1.WPF.C1Chart
Imports System.Data.SqlClient
Imports Microsoft.Reporting.WinForms
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class Page_FLSJSH_YSJC_ProjectArchives
    Inherits System.Windows.Controls.Page

End Class
