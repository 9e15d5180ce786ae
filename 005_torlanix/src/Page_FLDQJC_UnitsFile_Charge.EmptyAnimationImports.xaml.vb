Imports System.Windows.Controls.Primitives

Imports System.Windows.Media.Animation

Partial Public Class Page_FLDQJC_UnitsFile_Charge
    Inherits System.Windows.Controls.Page

End Class
