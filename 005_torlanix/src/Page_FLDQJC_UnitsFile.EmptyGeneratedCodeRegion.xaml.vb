Imports System.Drawing.Printing
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports C1.C1Excel
Imports System.Windows
Imports System.Windows.Controls
Imports C1.WPF.FlexGrid
Imports C1.WPF.DataGrid
Imports TX.Framework.WPF.Controls
Imports TX.Framework.WPF.Services
Imports TXTextControl
Imports System.Drawing
Imports TXTextControl.Web
Imports C1.WPF.FlexGrid.Cells
Imports TX.Framework.WPF.Documents
Imports TX.Framework.WPF.Helpers
Imports C1.WPF
Imports System.Windows.Threading
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates


Partial Public Class Page_FLDQJC_UnitsFile
   Inherits System.Windows.Controls.Page
    Implements System.Windows.Markup.IComponentConnector
    
    #Region "自动生成代码"
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    
    #End Region
End Class
