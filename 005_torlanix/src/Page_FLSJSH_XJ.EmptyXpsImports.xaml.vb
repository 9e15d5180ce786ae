Imports TXTextControl

Imports C1.WPF

Imports System.Data.SqlClient

Imports System.Windows.Markup
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Xps.Packaging
Imports System.Windows.Controls.Primitives
Partial Public Class Page_FLSJSH_XJ
    Inherits Page

End Class
