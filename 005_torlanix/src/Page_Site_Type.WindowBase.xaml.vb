Imports System.Data.SqlClient
Imports C1.WPF.FlexGrid

Imports System.Drawing.Imaging

Imports System.Xml.XPath
Imports MapInfo.Data



Imports System.Windows.Interop
Imports Microsoft.Reporting.WinForms
Imports C1.WPF.Excel
Imports Microsoft.Reporting.WebForms
Imports C1.WPF.DataGrid
Imports System.Web
Imports C1.WPF.C1Chart
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports TorlaNix.DBCONN.MDBSQL_FLDJC
Imports System.Windows.Forms.DataVisualization.Charting
Imports C1.WPF.Pdf
Imports TXTextControl
Imports System.Drawing.Printing

Imports C1.C1Excel
Imports DBCONN.OraHandler
Imports System.Management

Imports TorlaLia.SyncNavigator.ThirdPartyLib


Partial Public Class Page_Site_Type


    Inherits System.Windows.Window


End Class
