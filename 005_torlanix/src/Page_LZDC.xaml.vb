Imports MapInfo.MapXtreme.ChartControls
Imports System.Data.OleDb
Imports System
Imports MapInfo.MapXtreme
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports MapInfo.MapXtreme.MdiInterface
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media.Animation
Imports System.Data.SqlClient
Imports MapInfo.Geometry
Imports System.Web
Imports System.Web.Services
Imports System.Data.SqlServerCe
Imports Microsoft.Win32
Imports System.Object
Imports MapInfo.Mapping
Imports MapInfo.MapXtreme.IO
Imports MapInfo.Data
Imports MapInfo.Styles
Imports System.Windows.Media.Imaging.BitmapEncoder
Imports MapInfo.EnvironmentalServices
Imports System.Windows.Threading
Imports System.Printing
Imports System.Drawing.Printing
Imports System.Windows.Xps
Imports System.Windows.Xps.Serialization
Imports System.Windows.Markup
Imports System.Web.HttpUtility
Imports System.Security.Cryptography
Imports MapInfo.Layouts
Imports C1.WPF
Imports C1.WPF.C1Chart
Imports C1.WPF.FlexGrid
Imports C1.WPF.Excel
Imports C1.C1Excel
Imports C1.WPF.PdfViewer


Partial Public Class Page_LZDC_LZDC
    Inherits System.Windows.Controls.Page

End Class
