Imports System.Windows
Imports System.Windows.Controls


Partial Public Class Page_LZDC_LZDC
    Inherits System.Windows.Controls.Page

End Class
